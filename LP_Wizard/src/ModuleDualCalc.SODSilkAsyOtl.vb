' Builds the assembly and silkscreen artwork for small-outline land patterns, and picks a terminal
' class for them. AddSOD is the driver. It calls CreateAsyOtl to size AssyRef from the component's
' A and B limits and to draw the assembly outline, pin-1 mark, optional land outlines and A/B
' dimensions. It then adds the polarity marker and assembly text. Next it chooses one of several
' silkscreen layouts from the silk size, the gap G1min and the clearance rules, then adds the dot,
' silk dimensions and silk text. Each shape is appended by growing LandPatrn.Artworks (or
' LandPatrn.DimPts) with ReDim Preserve to the index GetArtworkSize (or GetDimArtSize) returns,
' before assigning it. AsgnSOProc stands apart: it sets the shared iTerm from lead span, body
' width, tolerance and pitch.
Imports System.Math
Imports LP_Misc.Rounding
Imports LPCore
Imports LPCore.Artwork
Imports LPCore.Data.Structures

Partial Module ModuleDualCalc





    ''' <summary>
    ''' Runs the assembly layer first, then the silkscreen. The silk part writes R1/R2 back into
    ''' LandPatrn.Dimens and may raise Warn.SilkOtl before AddPostAssyDot and AddSilkDims run.
    ''' </summary>
    Private Sub AddSOD()

        Dim artIdx As Integer
        Dim pinIdx As Integer
        Dim F1 As Double = 0.25
        Dim pt1 As sLoc
        Dim vX As Double
        Dim pt2 As sLoc
        Dim point(0) As sLoc
        Dim tmpVal As Double
        Dim vY As Double
        Dim RectRef2 As sRect
        Dim ptArray() As sPlySgmnt
        Dim wT As Double
        Dim UnitValue As Double
        ' AssyRef is sized only inside CreateAsyOtl, so it must run before the polarity call. The
        ' marker goes at the bottom corner on the side PinPol picks: PinPol 2 gives +halfW with a
        ' negative AsyLn, any other value gives -halfW with a positive one.
        If ThisDoc.Draft.AsyLn > 0 Then
            CreateAsyOtl()
            pt2.Y = -AssyRef.size.halfH
            If ThisDoc.Comp.Pins.PinPol = 2 Then
                pt2.X = +AssyRef.size.halfW
                tmpVal = -ThisDoc.Draft.AsyLn
            Else
                pt2.X = -AssyRef.size.halfW
                tmpVal = +ThisDoc.Draft.AsyLn
            End If
            AddAsyPolarity(pt2, AssyRef.size.H, tmpVal)
        End If
        ' Uses AssyRef's W and H, which this method refreshes only when AsyLn > 0.
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then
            AddAsyText(AssyRef.size.W, AssyRef.size.H)
        End If


        If ThisDoc.Draft.SilkLn > 0 Then
            ' The warning is cleared on each run; only the last fallback branch below sets it
            ' again.
            LandPatrn.Warn.SilkOtl = False
            ' R1/R2 become the silk width and height rounded to the silk grid; vX and vY are their
            ' halves and mark the outline edges.
            LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
            vX = CalcHalf(RoundOff(LandPatrn.Dimens.R1, ThisDoc.Draft.SilkRnd))
            vY = CalcHalf(RoundOff(LandPatrn.Dimens.R2, ThisDoc.Draft.SilkRnd))
            ' wT is the band needed to clear the pads: the silk-to-pad rule on both sides plus one
            ' line width, rounded up to the grid. Example: Silk2Pad 0.2 and SilkLn 0.12 give 0.52,
            ' which a 0.05 grid rounds up to 0.55.
            wT = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
            wT = RoundUp(wT, ThisDoc.Draft.SilkRnd)
            tmpVal = CalcHalf(RoundOff(wT / 2, ThisDoc.Draft.SilkRnd))
            ' UnitValue is the length of the pin-1 band drawn later as side-by-side lines: 0.5
            ' when the unit is Inches or beyond, 0.635 otherwise.
            If ThisDoc.Unit >= iUnit.Inches Then
                UnitValue = 0.5
            Else
                UnitValue = 0.635
            End If
            ' Three layouts are tried in order. If the silk height exceeds X1 by more than wT, the
            ' outline wraps around; else if the gap G1min is wider than wT, silk goes inside the
            ' gap; else two horizontal lines are drawn, or none.
            If LandPatrn.Dimens.R2 - LandPatrn.Dimens.X1 > wT Then
                ' With more than 1 unit of spare height, brackets are drawn at top and bottom;
                ' otherwise two lines of width R1 are drawn.
                If LandPatrn.Dimens.R2 - LandPatrn.Dimens.X1 > 1 Then
                    ' tmpVal is now half of X1 + wT, the height where each bracket's legs stop.
                    tmpVal = CalcHalf(RoundOff(wT + LandPatrn.Dimens.X1, ThisDoc.Draft.SilkRnd))
                    pt1.X = -vX
                    pt1.Y = tmpVal
                    ' Read as offsets from pt1, the three segments go up to vY, across the width
                    ' R1, and back down to tmpVal on the right, giving the top bracket.
                    ReDim ptArray(2)
                    For artIdx = 0 To 2
                        ptArray(artIdx).Type = Shape.Line.Name
                    Next
                    ptArray(0).Line.Endpoint.X = 0
                    ptArray(0).Line.Endpoint.Y = vY - tmpVal
                    ptArray(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    ptArray(1).Line.Endpoint.Y = ptArray(0).Line.Endpoint.Y
                    ptArray(2).Line.Endpoint.X = ptArray(1).Line.Endpoint.X
                    ptArray(2).Line.Endpoint.Y = 0
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreatePoly(LayerNumber.SST, pt1, "T", ptArray, ThisDoc.Draft.SilkLn, 0, False, "", False)
                    ' Negating pt1.Y and the first two endpoints mirrors the bracket to the
                    ' bottom. The last endpoint has Y 0, so it needs no change.
                    pt1.Y = -pt1.Y
                    ptArray(0).Line.Endpoint.Y = -ptArray(0).Line.Endpoint.Y
                    ptArray(1).Line.Endpoint.Y = -ptArray(1).Line.Endpoint.Y
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreatePoly(LayerNumber.SST, pt1, "T", ptArray, ThisDoc.Draft.SilkLn, 0, False, "", False)
                    ' tmpVal is how far from the centre a line can sit while keeping Silk2Pad from
                    ' the inner edge at G1min/2.
                    wT = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                    tmpVal = LandPatrn.Dimens.G1min / 2 - ThisDoc.Rule.Silk2Pad - ThisDoc.Draft.SilkLn / 2
                    ' If that leaves less than wT to the silk edge at R1/2, the start is pulled
                    ' inward to R1/2 - wT. The value is rounded down and placed at negative X.
                    If LandPatrn.Dimens.R1 / 2 - tmpVal < wT Then
                        ValueToRound = LandPatrn.Dimens.R1 / 2 - wT
                    Else
                        ValueToRound = tmpVal
                    End If
                    pt1.X = -RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    wT = UnitValue / 2
                    ' The pin-1 band is drawn only when tmpVal exceeds half a UnitValue.
                    If tmpVal > wT Then
                        ' The line count is UnitValue / SilkLn converted to Integer, which rounds
                        ' to nearest (ties to even). For example, 0.635 / 0.2 = 3.175 gives 3
                        ' lines.
                        artIdx = UnitValue / ThisDoc.Draft.SilkLn
                        ' PinPol 2 mirrors the start to the right side and steps leftward, so in
                        ' both cases the band grows toward the centre.
                        If ThisDoc.Comp.Pins.PinPol = 2 Then
                            pt1.X = -pt1.X
                            vX = -ThisDoc.Draft.SilkLn
                        Else
                            vX = ThisDoc.Draft.SilkLn
                        End If
                        ' Every line gets the same start Y of -R2/2 and the same pt2; only X moves
                        ' by vX per line.
                        pt1.Y = -LandPatrn.Dimens.R2 / 2
                        pt2.X = 0
                        pt2.Y = LandPatrn.Dimens.R2
                        ' The For limit is read once when the loop starts, so reusing artIdx for
                        ' the artwork index inside does not change the count.
                        For pinIdx = 1 To artIdx
                            artIdx = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(artIdx)
                            LandPatrn.Artworks(artIdx) = CreateLine(LayerNumber.SST, pt1, "T", pt2, ThisDoc.Draft.SilkLn, "")
                            pt1.X = pt1.X + vX
                        Next
                    End If
                Else
                    ' One SilkSgmnt value serves both lines; only the start Y flips between +vY
                    ' and -vY.
                    Dim SilkSgmnt(0) As sLoc
                    pt1.X = -vX
                    pt1.Y = vY
                    SilkSgmnt(0).X = LandPatrn.Dimens.R1
                    SilkSgmnt(0).Y = 0
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateLine(LayerNumber.SST, pt1, "T", SilkSgmnt(0), ThisDoc.Draft.SilkLn, "")
                    pt1.Y = -pt1.Y
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateLine(LayerNumber.SST, pt1, "T", SilkSgmnt(0), ThisDoc.Draft.SilkLn, "")


                    ' Here the band is drawn only if G1min exceeds UnitValue less two line widths.
                    tmpVal = UnitValue - 2 * ThisDoc.Draft.SilkLn


                    If LandPatrn.Dimens.G1min > tmpVal Then
                        artIdx = UnitValue / ThisDoc.Draft.SilkLn
                        ' The start X is the left inner edge (-G1min/2) plus clearance and half a
                        ' line, rounded down, then mirrored for PinPol 2 as in the branch above.
                        ValueToRound = -(LandPatrn.Dimens.G1min / 2) + ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2
                        pt1.X = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                        If ThisDoc.Comp.Pins.PinPol = 2 Then
                            pt1.X = -pt1.X
                            vX = -ThisDoc.Draft.SilkLn
                        Else
                            vX = ThisDoc.Draft.SilkLn

                        End If

                        pt1.Y = -LandPatrn.Dimens.R2 / 2
                        pt2.X = 0
                        pt2.Y = LandPatrn.Dimens.R2
                        For pinIdx = 1 To artIdx
                            artIdx = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(artIdx)
                            LandPatrn.Artworks(artIdx) = CreateLine(LayerNumber.SST, pt1, "T", pt2, ThisDoc.Draft.SilkLn, "")
                            pt1.X = pt1.X + vX
                        Next
                    End If
                End If
            ElseIf LandPatrn.Dimens.G1min > wT Then
                ' Inside the gap, a box needs clearance on both sides plus three line widths. For
                ' example, Silk2Pad 0.2 and SilkLn 0.12 give 0.76 before rounding up.
                wT = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                wT = RoundUp(wT, ThisDoc.Draft.SilkRnd)

                If LandPatrn.Dimens.G1min > wT Then
                    ' R1 becomes the gap less both clearances and one line, rounded down so the
                    ' box does not grow into the clearance.
                    tmpVal = LandPatrn.Dimens.G1min - 2 * ThisDoc.Rule.Silk2Pad - ThisDoc.Draft.SilkLn
                    LandPatrn.Dimens.R1 = RoundDown(tmpVal, ThisDoc.Draft.SilkRnd)
                    pt1.X = 0
                    pt1.Y = 0

                    ' The rectangle is centred at the origin, with width R1 - wT/2 and the full
                    ' silk height R2.
                    RectRef2.size.W = LandPatrn.Dimens.R1 - wT / 2
                    RectRef2.size.H = LandPatrn.Dimens.R2


                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateRect(LayerNumber.SST, pt1, "T", RectRef2, ThisDoc.Draft.SilkLn, "", False)
                Else
                    ' When the gap is too narrow for a box, R1 records one line width and a single
                    ' line is drawn at X 0 from -vY.
                    LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                    RectRef2.size.H = LandPatrn.Dimens.R2
                    ReDim point(0)
                    pt1.X = 0
                    pt1.Y = -vY
                    point(0).X = pt1.X
                    point(0).Y = vY
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateLine(LayerNumber.SST, pt1, "T", point(0), ThisDoc.Draft.SilkLn, "")
                End If
            Else
                ' Last resort: horizontal lines need clearance plus two line widths, and are used
                ' only if V2 exceeds X1 by more than that.
                wT = 2 * ThisDoc.Rule.Silk2Pad + 2 * ThisDoc.Draft.SilkLn
                wT = RoundUp(wT, ThisDoc.Draft.SilkRnd)
                If LandPatrn.Dimens.V2 - LandPatrn.Dimens.X1 > wT Then
                    ' R2 is reset to X1 + wT and vY is recomputed from it, so the lines sit at
                    ' half of that height, not at the original silk height.
                    LandPatrn.Dimens.R2 = LandPatrn.Dimens.X1 + wT
                    vY = CalcHalf(RoundOff(LandPatrn.Dimens.R2, ThisDoc.Draft.SilkRnd))
                    ReDim point(0)
                    pt1.X = -vX
                    pt1.Y = vY
                    point(0).X = +vX
                    point(0).Y = vY
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateLine(LayerNumber.SST, pt1, "T", point(0), ThisDoc.Draft.SilkLn, "")
                    pt1.X = -vX
                    pt1.Y = -vY
                    point(0).X = +vX
                    point(0).Y = -vY
                    pinIdx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(pinIdx)
                    LandPatrn.Artworks(pinIdx) = CreateLine(LayerNumber.SST, pt1, "T", point(0), ThisDoc.Draft.SilkLn, "")

                Else
                    ' No layout fits, so the warning is raised, R1/R2 are zeroed and nothing is
                    ' drawn.
                    LandPatrn.Warn.SilkOtl = True
                    LandPatrn.Dimens.R1 = 0
                    LandPatrn.Dimens.R2 = 0
                End If
            End If
            ' Both run after the chosen layout, so they see the final R1/R2 and warning state.
            AddPostAssyDot()
            AddSilkDims()
        End If
        If ThisDoc.Draft.SilkTxt.H > 0 Then
            Call AddSilkText(SilkRef.size.W, SilkRef.size.H)
        End If
    End Sub

    ''' <summary>
    ''' Sizes AssyRef from the limits chosen by AssyMap. When AsyLn &gt; 0 it draws the pin-1 mark,
    ''' optional land outlines, the body rectangle and the A/B dimensions on the assembly layer.
    ''' </summary>
    Private Sub CreateAsyOtl()

        Dim pt As sLoc
        Dim F1 As Double = 0.25
        Dim artIdx As Integer
        Dim intIdx As Integer
        Dim polGeom As Integer
        Dim dim1 As Double
        Dim dim2 As Double
        Dim strType As String
        Dim circ0 As sCirc
        Dim RectRef2 As sRect


        ' AssyMap 0 takes max, 2 takes min, and any other value takes nom; strType is the matching
        ' label appended to the A and B dimension text.
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                strType = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                strType = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                strType = My.Resources.String_nom
        End Select
        ' W and H are rounded to the assembly grid before halving, so the outline and its
        ' dimensions agree.
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
        If ThisDoc.Draft.AsyLn > 0 Then
            ' SOD and SODFL get no mark here; AddSOD adds theirs through AddAsyPolarity.
            If Not (ThisDoc.Calctype = CompType.SOD Or ThisDoc.Calctype = CompType.SODFL) Then
                ' polsize is not local to this method, so shrinking it to the smaller body side
                ' here also changes it for later uses.
                If AssyRef.size.W < polsize Or AssyRef.size.H < polsize Then
                    If AssyRef.size.W < AssyRef.size.H Then
                        polsize = AssyRef.size.W
                    Else
                        polsize = AssyRef.size.H
                    End If
                End If
                ' A circle is used only when the body is more than 3 marks wide and more than 4
                ' tall. For example, polsize 0.5 needs W > 1.5 and H > 2.
                If AssyRef.size.W > 3 * polsize And AssyRef.size.H > 4 * polsize Then
                    polGeom = 0  'circle
                Else
                    polGeom = 1  'triangle
                End If
                dim1 = AssyRef.size.halfW
                dim2 = AssyRef.size.halfH
                ' For SOJ with lands on the assembly, the mark's X uses G1min/2 instead of the
                ' body half width.
                If ThisDoc.Calctype = CompType.SOJ And ThisDoc.Proc.Setting.LandsOnAssembly > 0 Then
                    dim1 = LandPatrn.Dimens.G1min / 2
                End If
                intIdx = ThisDoc.Comp.Pins.B
                ' Case values are checked in order, so Pin1Loc 1 is matched first even if Pins.B
                ' or SigPos equal 1. Each case picks a body corner and a triangle rotation (0,
                ' 270, 180, 90), and moves the circle 1 unit inward on each axis.
                Select Case ThisDoc.Comp.Pins.Pin1Loc

                    Case 1
                        pt.X = -dim1
                        pt.Y = dim2
                        Select Case polGeom
                            Case 0  'circle
                                pt.X = pt.X + 1
                                pt.Y = pt.Y - 1
                                circ0.D = polsize

                                artIdx = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(artIdx)
                                LandPatrn.Artworks(artIdx) = CreateCircle(LayerNumber.ADT, pt, "T", circ0, ThisDoc.Draft.AsyLn, "", False)

                            Case 1  'triangle
                                CreatePolTriangle(LayerNumber.ADT, pt, 0, polsize)
                        End Select
                    Case intIdx
                        pt.X = -dim1
                        pt.Y = -dim2
                        Select Case polGeom
                            Case 0  'circle
                                pt.X = pt.X + 1
                                pt.Y = pt.Y + 1
                                circ0.D = polsize
                                artIdx = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(artIdx)
                                LandPatrn.Artworks(artIdx) = CreateCircle(LayerNumber.ADT, pt, "T", circ0, ThisDoc.Draft.AsyLn, "", False)
                            Case 1  'triangle
                                CreatePolTriangle(LayerNumber.ADT, pt, 270, polsize)
                        End Select

                    Case intIdx + 1
                        pt.X = dim1
                        pt.Y = -dim2
                        Select Case polGeom
                            Case 0  'circle
                                pt.X = pt.X - 1
                                pt.Y = pt.Y + 1
                                circ0.D = polsize
                                artIdx = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(artIdx)
                                LandPatrn.Artworks(artIdx) = CreateCircle(LayerNumber.ADT, pt, "T", circ0, ThisDoc.Draft.AsyLn, "", False)
                            Case 1  'triangle
                                CreatePolTriangle(LayerNumber.ADT, pt, 180, polsize)
                        End Select
                    Case ThisDoc.Comp.Pins.SigPos
                        pt.X = dim1
                        pt.Y = dim2
                        Select Case polGeom
                            Case 0  'circle
                                pt.X = pt.X - 1
                                pt.Y = pt.Y - 1
                                circ0.D = polsize

                                artIdx = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(artIdx)
                                LandPatrn.Artworks(artIdx) = CreateCircle(LayerNumber.ADT, pt, "T", circ0, ThisDoc.Draft.AsyLn, "", False)

                            Case 1  'triangle
                                CreatePolTriangle(LayerNumber.ADT, pt, 90, polsize)

                        End Select
                End Select

            End If
            ' LandsOnAssembly 2 adds an outline for each shown pin, sized from the land dimensions
            ' less one assembly line width.
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                Dim asyOtl2 As sRect
                asyOtl2.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                ' Index 0 is never visited, and pins at the origin are left out.
                For intIdx = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(intIdx).bShow Then
                        pt.X = LandPatrn.Pins(intIdx).Loc.X
                        pt.Y = LandPatrn.Pins(intIdx).Loc.Y
                        If Not (pt.X = 0 And pt.Y = 0) Then
                            ' SOT143 and SOT223 use a rectangle, or a rounded one when CornerRad >
                            ' 0. X2 replaces X1 for SOT143FatPin, or for any SOT223 pin with X >
                            ' 0. Other types take PadShape, or Pin1Shape for the pin named "1",
                            ' and shape 1 becomes rounded when CornerRad > 0.
                            If ThisDoc.Calctype = CompType.SOT143 Then
                                polGeom = If(ThisDoc.Proc.Setting.CornerRad > 0, 2, 1)
                                If intIdx = SOT143FatPin Then
                                    If ThisDoc.Calctype = CompType.SOT143 Then
                                        asyOtl2.size.H = LandPatrn.Dimens.X2 - ThisDoc.Draft.AsyLn
                                    Else
                                        asyOtl2.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                    End If
                                Else
                                    asyOtl2.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                End If
                            ElseIf ThisDoc.Calctype = CompType.SOT223 Then
                                polGeom = If(ThisDoc.Proc.Setting.CornerRad > 0, 2, 1)
                                If pt.X > 0 Then
                                    asyOtl2.size.H = LandPatrn.Dimens.X2 - ThisDoc.Draft.AsyLn
                                Else
                                    asyOtl2.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                End If
                            Else
                                polGeom = If(Not LandPatrn.Pins(intIdx).Name = "1", ThisDoc.Proc.Setting.PadShape, ThisDoc.Proc.Setting.Pin1Shape)
                                If polGeom = 1 And ThisDoc.Proc.Setting.CornerRad > 0 Then
                                    polGeom = 2
                                End If
                                asyOtl2.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                            End If
                            artIdx = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(artIdx)
                            ' Shape 1 is a rectangle, 2 a rounded rectangle with CornerRad, and
                            ' any other value an oblong turned by the pin's rotation.
                            Select Case polGeom
                                Case 1
                                    LandPatrn.Artworks(artIdx) = CreateRect(LayerNumber.ADT, pt, DimMod.Top, asyOtl2, ThisDoc.Draft.AsyLn, "", False)
                                Case 2
                                    LandPatrn.Artworks(artIdx) = CreateRndRect(LayerNumber.ADT, pt, DimMod.Top, asyOtl2, ThisDoc.Draft.AsyLn, ThisDoc.Proc.Setting.CornerRad, False)
                                Case Else
                                    LandPatrn.Artworks(artIdx) = CreateObl(LayerNumber.ADT, pt, DimMod.Top, asyOtl2, ThisDoc.Draft.AsyLn, LandPatrn.Pins(intIdx).Rot)
                            End Select
                        End If
                    End If
                Next
            End If
            pt.X = 0
            pt.Y = 0

            ' The body outline is a W × H rectangle centred at the origin.
            RectRef2.size.W = AssyRef.size.W
            RectRef2.size.H = AssyRef.size.H
            artIdx = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(artIdx)
            LandPatrn.Artworks(artIdx) = CreateRect(LayerNumber.ADT, pt, DimMod.Top, RectRef2, ThisDoc.Draft.AsyLn, "", False)
            ' The A dimension spans the bottom edge from (-W/2, -H/2) to (W/2, -H/2), aligned at
            ' -(V2 + AsyLn)/2. The B dimension below spans the right edge from (W/2, -H/2) to
            ' (W/2, H/2), aligned at (V1 + AsyLn)/2.
            artIdx = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(artIdx)
            LandPatrn.DimPts(artIdx).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(artIdx).View = "T"
            LandPatrn.DimPts(artIdx).PtA.X = -RectRef2.size.W / 2
            LandPatrn.DimPts(artIdx).PtA.Y = -RectRef2.size.H / 2
            LandPatrn.DimPts(artIdx).PtB.X = -LandPatrn.DimPts(artIdx).PtA.X
            LandPatrn.DimPts(artIdx).PtB.Y = LandPatrn.DimPts(artIdx).PtA.Y
            LandPatrn.DimPts(artIdx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(artIdx).Offset = DimMod.Up
            LandPatrn.DimPts(artIdx).Extend = DimMod.Lt
            LandPatrn.DimPts(artIdx).Orient = DimMod.H
            LandPatrn.DimPts(artIdx).Value = "A" & strType

            artIdx = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(artIdx)
            LandPatrn.DimPts(artIdx).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(artIdx).View = "T"
            LandPatrn.DimPts(artIdx).PtA.X = RectRef2.size.W / 2
            LandPatrn.DimPts(artIdx).PtA.Y = -RectRef2.size.H / 2
            LandPatrn.DimPts(artIdx).PtB.X = LandPatrn.DimPts(artIdx).PtA.X
            LandPatrn.DimPts(artIdx).PtB.Y = -LandPatrn.DimPts(artIdx).PtA.Y
            LandPatrn.DimPts(artIdx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(artIdx).Offset = DimMod.Up
            LandPatrn.DimPts(artIdx).Extend = DimMod.DnRt
            LandPatrn.DimPts(artIdx).Orient = DimMod.V
            LandPatrn.DimPts(artIdx).Value = "B" & strType
        End If
    End Sub


    ''' <summary>
    ''' Sets the shared iTerm and returns it. The result is 0 or 1 when the minimum S1 exceeds the
    ''' nominal body width or the T1 range is not below 0.5, and 2 or 3 otherwise; the higher value
    ''' of each pair is for pitch above 0.625.
    ''' </summary>
    Public Function AsgnSOProc() As Integer
        Dim RectRef As Globals.sCompDimens
        ' CalcS derives the S1 and T1 limits from L1 and T1; only A.nom is filled in here, as the
        ' midpoint of A min and max.
        RectRef = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)

        RectRef.A.nom = (ThisDoc.Comp.Dimens.A.min + ThisDoc.Comp.Dimens.A.max) / 2
        ' Example: A from 5.8 to 6.2 gives A.nom 6.0. With S1.min 3.9 and T1.range 0.3 the Else
        ' branch runs, and pitch 1.27 yields 3.
        If RectRef.S1.min > RectRef.A.nom Or Not RectRef.T1.range < 0.5 Then
            If ThisDoc.Comp.Dimens.Pitch > 0.625 Then
                iTerm = 1
            Else
                iTerm = 0
            End If
        Else
            If ThisDoc.Comp.Dimens.Pitch > 0.625 Then
                iTerm = 3
            Else
                iTerm = 2
            End If
        End If

        Return iTerm
    End Function

End Module
