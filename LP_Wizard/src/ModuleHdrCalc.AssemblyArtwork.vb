' Draws the assembly-layer (ADT) artwork for header and D-sub land patterns: the body outline with
' its A and B dimensions, optional pad outlines, the D-sub shell, a pin-1 marker and the
' reference-designator text. Every routine adds items to the module's LandPatrn the same way: it
' takes an index from GetArtworkSize or GetDimArtSize, grows the array to that upper bound with
' ReDim Preserve, and writes the new item into that last slot. The routines read pin locations,
' row positions (TopRowY, BotRowY), Shell, BodyOffset and LandPatrn.Dimens, so these must already
' be computed when they run. The 0.4 margin in AddHdrAssyPin1 matches the inner rectangle drawn by
' CreateGenericAsyOtl.
Option Strict Off
Option Explicit On

Imports LP_Misc
Imports LPCore
Imports LPCore.Data
Imports LPCore.Data.Structures
Imports LP_Wizard.Calculations
Imports VB = Microsoft.VisualBasic

Partial Module ModuleHdrCalc

#Region "ASSEMBLY"
    ''' <summary>
    ''' Draws the body outline, then the horizontal A and vertical B dimensions. If the land setting
    ''' is 2 it also draws pad outlines. For a single-row SHDR with MountStyle 1 it adds an inner
    ''' rectangle. The local p ends up at the body centre in both outline branches, and the
    ''' dimension code relies on that.
    ''' </summary>
    Private Sub CreateGenericAsyOtl()
        Dim iArt As Integer
        Dim p As sLoc
        Dim Rect As sRect

        'Draw the generic body outline for the DB compt or the SBTL compt
        'if DSUB then
        Dim Circ As sCirc
        ' Rounded corners are used only for a DSUB whose MountStyle has bit value 2 set. Every
        ' other case, including all header types, takes the plain rectangle branch.
        If CalcType = CompType.DSUB And (ThisDoc.Comp.Misc.MountStyle And 2) = 2 Then
            Circ.R = 1.5
        Else
            Circ.R = 0
        End If
        If Circ.R > 0 Then
            Circ.D = 2 * Circ.R
            Dim Seg(7) As sPlySgmnt
            ' The polyline starts on the left edge, one radius above the bottom-left corner. It is
            ' placed from OriginOffset only, so BodyOffset is not applied in this branch.
            p.X = LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.A.half
            p.Y = LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.B.half + Circ.R
            ' The segments alternate between straight sides and 90-degree corner arcs starting at
            ' 180, 270, 0 and 90 degrees, which closes the four rounded corners in turn.
            Seg(0).Type = Shape.Line.Name
            Seg(0).Line.Endpoint.X = 0
            Seg(0).Line.Endpoint.Y = ThisDoc.Comp.Dimens.B.nom - Circ.D
            Seg(1).Type = Shape.Circ.Name
            Seg(1).Circ.D = Circ.D
            Seg(1).Circ.StartAngle = 180
            Seg(1).Circ.Sweep = 90
            Seg(2).Type = Shape.Line.Name
            Seg(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom - Circ.R
            Seg(2).Line.Endpoint.Y = Seg(0).Line.Endpoint.Y + Circ.R
            Seg(3).Type = Shape.Circ.Name
            Seg(3).Circ.D = Circ.D
            Seg(3).Circ.StartAngle = 270
            Seg(3).Circ.Sweep = 90
            Seg(4).Type = Shape.Line.Name
            Seg(4).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom
            Seg(4).Line.Endpoint.Y = 0
            Seg(5).Type = Shape.Circ.Name
            Seg(5).Circ.D = Circ.D
            Seg(5).Circ.StartAngle = 0
            Seg(5).Circ.Sweep = 90
            Seg(6).Type = Shape.Line.Name
            Seg(6).Line.Endpoint.X = Circ.R
            Seg(6).Line.Endpoint.Y = -Circ.R
            Seg(7).Type = Shape.Circ.Name
            Seg(7).Circ.D = Circ.D
            Seg(7).Circ.StartAngle = 90
            Seg(7).Circ.Sweep = 90
            ' Append pattern: the index from GetArtworkSize becomes the new upper bound, so the
            ' polyline lands in the last slot and earlier artwork is kept.
            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)
            LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.ADT, p, "T", Seg, ThisDoc.Draft.AsyLn, 0, True)
            ' The dimensions below take the body's size from Rect and its centre from p.
            Rect.size.W = ThisDoc.Comp.Dimens.A.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.B.nom
            Rect.size.halfH = Rect.size.H / 2
            ' Moves p from the polyline start to the body centre. For example, with A=10, B=6 and
            ' R=1.5 the start is (ox-5, oy-1.5), and it becomes (ox-5+5, oy-1.5-1.5+3) = (ox, oy).
            p.X = p.X + Rect.size.halfW
            p.Y = p.Y - Circ.R + Rect.size.halfH
        Else 'if generic rectangular body then...
            Rect.size.W = ThisDoc.Comp.Dimens.A.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.B.nom
            Rect.size.halfH = Rect.size.H / 2
            ' The plain body is centred on OriginOffset plus BodyOffset, unlike the rounded DSUB
            ' outline.
            p.X = LandPatrn.OriginOffset.X + BodyOffset.X
            p.Y = LandPatrn.OriginOffset.Y + BodyOffset.Y
            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)
            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, p, DimMod.Top, Rect, ThisDoc.Draft.AsyLn)
        End If

        'now add the dimension to match generic A
        iArt = GetDimArtSize()
        ' Same append pattern as the artwork list, but on the dimension point list.
        ReDim Preserve LandPatrn.DimPts(iArt)
        With LandPatrn.DimPts(iArt)
            .iLyr = LayerNumber.ADT
            .View = DimMod.Top
            .PtA.X = p.X - Rect.size.halfW
            ' Dimension Y values are the negated artwork Y, so PtA is the body's lower-left corner
            ' in dimension space and PtB lies one full width to its right.
            .PtA.Y = -p.Y - Rect.size.halfH
            .PtB.X = .PtA.X + Rect.size.W
            .PtB.Y = .PtA.Y
            ' n is not declared in this method, so the assignment writes a variable shared at
            ' module level. The A dimension line is aligned half of (V2 + body outline) beyond the
            ' courtyard centre.
            n = LandPatrn.OriginOffset.Y + CYOffset.Y
            .Align = -n - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
            .Offset = DimMod.Up
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "Anom"
        End With

        'now add the dimension to match generic B
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        With LandPatrn.DimPts(iArt)
            .iLyr = LayerNumber.ADT
            .View = DimMod.Top
            ' The B dimension is measured up the right-hand body edge, from the lower corner to
            ' the upper corner.
            .PtA.X = p.X + Rect.size.halfW
            .PtA.Y = -p.Y - Rect.size.halfH
            .PtB.X = .PtA.X
            .PtB.Y = .PtA.Y + Rect.size.H
            n = LandPatrn.OriginOffset.X + CYOffset.X
            ' Aligned to the right of the courtyard centre by half of (V1 + body outline),
            ' mirroring the A dimension.
            .Align = n + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
            .Offset = DimMod.Up
            .Extend = DimMod.DnRt
            .Orient = DimMod.V
            .Value = "Bnom"
        End With

        '--------------------------------------------------------------------------------------------------------------------
        ' PADS
        '--------------------------------------------------------------------------------------------------------------------
        If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
            ' Square pads use X1 for both sides and round pads use X1 as their diameter, unless a
            ' pin-name branch below changes Circ.D.
            With Rect.size
                .H = LandPatrn.Dimens.X1
                .W = LandPatrn.Dimens.X1
            End With
            Circ.D = LandPatrn.Dimens.X1
            Dim i As Integer
            ' Pin index 0 is never drawn, and pins with bShow False are skipped.
            For i = 1 To UBound(LandPatrn.Pins)
                If LandPatrn.Pins(i).bShow = True Then
                    p.X = LandPatrn.Pins(i).Loc.X
                    p.Y = LandPatrn.Pins(i).Loc.Y
                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)
                    ' Only pin 1 follows Pin1Shape, where 1 means square; the other pins follow
                    ' PadShape, except pins whose names start with M or K.
                    If i = 1 Then
                        If ThisDoc.Proc.Setting.Pin1Shape = 1 Then
                            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, p, DimMod.Top, Rect, ThisDoc.Draft.AsyLn)
                        Else
                            LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                        End If
                    Else
                        If LandPatrn.Pins(i).Name.StartsWith("M") Then
                            ' Pins named with a leading M get the larger of the two mounting-hole
                            ' diameters MDX1 and MX1.
                            If LandPatrn.Dimens.MDX1 > LandPatrn.Dimens.MX1 Then Circ.D = LandPatrn.Dimens.MDX1 Else Circ.D = LandPatrn.Dimens.MX1
                            LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                        ElseIf LandPatrn.Pins(i).Name.StartsWith("K") Then
                            Circ.D = LandPatrn.Dimens.KDX1
                            LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                        Else
                            If ThisDoc.Proc.Setting.PadShape = 1 Then
                                LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, p, DimMod.Top, Rect, ThisDoc.Draft.AsyLn)
                            Else
                                LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                            End If
                        End If
                    End If
                End If
            Next

            'do major and minor locator pads
            'only add these pins is the component actually has the major locator
            If ThisDoc.Comp.Dimens.Md.nom > 0 Then
                ' A plated mounting hole is drawn with MX1 and an unplated one with MDX1. Every
                ' entry from index 1 in Mtg gets the same circle.
                If ThisDoc.Comp.Misc.MPlate = True Then
                    Circ.D = LandPatrn.Dimens.MX1
                Else
                    Circ.D = LandPatrn.Dimens.MDX1
                End If
                Dim cnt As Integer
                For i = 1 To UBound(LandPatrn.Mtg)
                    p.X = LandPatrn.Mtg(i).Loc.X
                    p.Y = LandPatrn.Mtg(i).Loc.Y
                    cnt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(cnt)
                    LandPatrn.Artworks(cnt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                Next
            End If

            'do key pads
            'only add these pins if the component actually has the key pin/area
            If ThisDoc.Comp.Dimens.Kd1.nom > 0 Then
                Circ.D = LandPatrn.Dimens.KDX1
                ' Key 1 is drawn with KDX1. Key 2 is drawn with KDX2 only when Kd1 is also
                ' positive, because its test sits inside this block.
                i = 1 'primary location same for both document and library
                p.X = LandPatrn.Key(i).Loc.X
                p.Y = LandPatrn.Key(i).Loc.Y
                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)
                LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                If ThisDoc.Comp.Dimens.Kd2.nom > 0 Then
                    Circ.D = LandPatrn.Dimens.KDX2
                    i = 2
                    p.X = LandPatrn.Key(i).Loc.X
                    p.Y = LandPatrn.Key(i).Loc.Y
                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)
                    LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, p, DimMod.Top, Circ, ThisDoc.Draft.AsyLn)
                End If
            End If
        End If

        'if single row or dual row header then
        If CalcType = CompType.SHDR And ThisDoc.Comp.Misc.MountStyle = 1 Then
            'add a small rectangle 400 mils inside the generic body
            Rect.size.W = ThisDoc.Comp.Dimens.A.nom - 0.8
            ' Taking 0.8 off each size leaves a 0.4 margin on every side. AddHdrAssyPin1 subtracts
            ' the same 0.4 to keep its marker inside this rectangle.
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.B.nom - 0.8
            Rect.size.halfH = Rect.size.H / 2
            ' Uses the same centre as the plain body rectangle, so the two rectangles are
            ' concentric.
            p.X = LandPatrn.OriginOffset.X + BodyOffset.X
            p.Y = LandPatrn.OriginOffset.Y + BodyOffset.Y
            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)
            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, p, "T", Rect, ThisDoc.Draft.AsyLn)
        End If
    End Sub

    ''' <summary>
    ''' Draws the D-sub shell as one closed polyline on the assembly layer. Without MountStyle bit 2
    ''' it is a rounded rectangle; with it, the shell is a trapezoid with 10-degree slanted sides
    ''' and rounded corners.
    ''' </summary>
    Private Sub DrawDsubAsyShell()
        Dim iArt As Integer
        Dim Seg() As sPlySgmnt
        Dim p As sLoc
        Dim pArc As sLoc
        Dim GenericShell As sCirc
        Dim Arc As sArcData

        ' The slot is reserved before branching, and each branch fills it with its polyline.
        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        If (ThisDoc.Comp.Misc.MountStyle And 2) = 0 Then
            GenericShell.Sweep = 90
            GenericShell.D = 2
            GenericShell.R = GenericShell.D / 2
            Dim Rect As sRect
            ' The width is the shell width plus one corner diameter and the height is fixed at
            ' 5.84. For example, Shell.size.W=30 gives a width of 32 with radius-1 corners.
            Rect.size.W = Shell.size.W + GenericShell.D
            Rect.size.H = 5.84
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.halfH = Rect.size.H / 2
            ' The start point is one radius left of the shell's left edge, at the lower body edge
            ' B/2 below the body centre, rounded by Round5.
            p.X = Round5(LandPatrn.OriginOffset.X + BodyOffset.X - Shell.size.halfW - GenericShell.R)
            p.Y = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y - ThisDoc.Comp.Dimens.B.half)
            ReDim Seg(6)
            ' Corner arcs alternate positive and negative sweeps, so the outline runs along the
            ' corners in the order the line endpoints expect.
            Seg(0).Type = Shape.Circ.Name
            Seg(0).Circ.D = GenericShell.D
            Seg(0).Circ.StartAngle = 270
            Seg(0).Circ.Sweep = GenericShell.Sweep
            Seg(1).Type = Shape.Line.Name
            Seg(1).Line.Endpoint.X = GenericShell.R
            Seg(1).Line.Endpoint.Y = -Rect.size.H + GenericShell.R
            Seg(2).Type = Shape.Circ.Name
            Seg(2).Circ.D = GenericShell.D
            Seg(2).Circ.StartAngle = 180
            Seg(2).Circ.Sweep = -GenericShell.Sweep
            Seg(3).Type = Shape.Line.Name
            Seg(3).Line.Endpoint.X = Rect.size.W - GenericShell.D
            Seg(3).Line.Endpoint.Y = -Rect.size.H
            Seg(4).Type = Shape.Circ.Name
            Seg(4).Circ.D = GenericShell.D
            Seg(4).Circ.StartAngle = 90
            Seg(4).Circ.Sweep = -GenericShell.Sweep
            Seg(5).Type = Shape.Line.Name
            Seg(5).Line.Endpoint.X = Rect.size.W - GenericShell.R
            Seg(5).Line.Endpoint.Y = -GenericShell.R
            Seg(6).Type = Shape.Circ.Name
            Seg(6).Circ.D = GenericShell.D
            Seg(6).Circ.StartAngle = 180
            Seg(6).Circ.Sweep = GenericShell.Sweep
            LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.ADT, p, "T", Seg, ThisDoc.Draft.AsyLn, 0, True)
        Else
            ' IPC-7351: J.1.2
            ' shell is angled 10 degrees
            GenericShell.Sweep = 10
            ' In this branch Sweep holds the 10-degree side angle used by Calculations.Tan, not an
            ' arc sweep. The corner diameter is 5.
            GenericShell.D = 5
            GenericShell.R = GenericShell.D / 2
            ' The start is on the top edge of the shell, one radius in from its left end, so
            ' Seg(0) runs along the top between the two upper corner arcs.
            p.X = Round5(LandPatrn.OriginOffset.X - Shell.size.halfW + GenericShell.R)
            p.Y = Round5(LandPatrn.OriginOffset.Y + Shell.size.halfH)
            ReDim Seg(7)
            Seg(0).Type = Shape.Line.Name
            Seg(0).Line.Endpoint.X = Round5(Shell.size.W - GenericShell.D)
            Seg(0).Line.Endpoint.Y = 0
            Seg(1).Type = Shape.Circ.Name
            Seg(1).Circ.D = GenericShell.D
            Seg(1).Circ.StartAngle = 270
            ' The top corners sweep 100 degrees and the bottom corners 80 degrees. The four arcs
            ' total 360 degrees, as a trapezoid with 10-degree slanted sides needs.
            Seg(1).Circ.Sweep = 100
            Seg(2).Type = Shape.Line.Name
            ' The right side moves inward by (H - D) times the tangent of 10 degrees. For example,
            ' H=10 and D=5 give 5 × 0.176 ≈ 0.88.
            pArc.X = Round5(Seg(0).Line.Endpoint.X - (Shell.size.H - GenericShell.D) * Calculations.Tan(GenericShell.Sweep))
            pArc.Y = -Shell.size.H
            ' The right slanted line ends where an 80-degree arc starting at 270 from that
            ' lower-right point stops, so the side meets the bottom corner arc.
            Arc = GetArcData(pArc, GenericShell.D, 270, 80)
            Seg(2).Line.Endpoint.X = Arc.EndPt.X
            Seg(2).Line.Endpoint.Y = Arc.EndPt.Y
            Seg(3).Type = Shape.Circ.Name
            Seg(3).Circ.D = GenericShell.D
            Seg(3).Circ.StartAngle = 10
            Seg(3).Circ.Sweep = 80
            Seg(4).Type = Shape.Line.Name
            ' This endpoint uses the same inward offset as the right side, so the trapezoid is
            ' symmetric.
            Seg(4).Line.Endpoint.X = Round5((Shell.size.H - GenericShell.D) * Calculations.Tan(GenericShell.Sweep))
            Seg(4).Line.Endpoint.Y = -Shell.size.H
            Seg(5).Type = Shape.Circ.Name
            Seg(5).Circ.D = GenericShell.D
            Seg(5).Circ.StartAngle = 90
            Seg(5).Circ.Sweep = Seg(3).Circ.Sweep
            Seg(6).Type = Shape.Line.Name
            pArc.X = 0
            pArc.Y = 0
            ' The left slanted line ends where a 100-degree arc starting at 90 from the start
            ' point stops, which joins it to the closing top-left arc.
            Arc = GetArcData(pArc, GenericShell.D, 90, 100)
            Seg(6).Line.Endpoint.X = Arc.EndPt.X
            Seg(6).Line.Endpoint.Y = Arc.EndPt.Y
            Seg(7).Type = Shape.Circ.Name
            Seg(7).Circ.D = GenericShell.D
            Seg(7).Circ.StartAngle = 170
            Seg(7).Circ.Sweep = Seg(1).Circ.Sweep
            LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.ADT, p, "T", Seg, ThisDoc.Draft.AsyLn, 0, True)
        End If
    End Sub

    ''' <summary>
    ''' Draws a pin-1 marker for a D-sub in the gap between the body edge and either the shell
    ''' (MountStyle bit 2) or pad 1's row. The marker is skipped when the gap is smaller than the
    ''' silk-to-pad rule plus the line width.
    ''' </summary>
    Private Sub AddDsubAssyPin1()

        Dim iArt As Integer
        Dim vec, p As sLoc
        Dim yShell, Sz As Double
        Dim Rect As sRect
        Dim dPinY As Double
        Dim dMinGap As Double

        ' dPinY is the body centre Y. The body edges are dPinY plus or minus B/2.
        dPinY = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y)
        dMinGap = Round5(ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.AsyLn)
        yShell = ThisDoc.Comp.Dimens.B.half

        With LandPatrn
            Sz = .Dimens.halfX1
        End With

        'get the space available for the bar
        If (ThisDoc.Comp.Misc.MountStyle And 2) = 2 Then
            ' The exact equality with TopRowY selects the top edge. Any other pin-1 Y is treated
            ' as the bottom row.
            If LandPatrn.Pins(1).Loc.Y = TopRowY Then
                'looks like pin 1 is in the top left hand corner, so add a vertical bar above pad 1
                Rect.size.H = Round5(dPinY + yShell - (dPinY + Shell.size.halfH + dMinGap))
                Rect.Loc.Y = dPinY + yShell
            Else
                'because pin 1 is in the bottom left hand corner, since a bar brlow pad 2
                Rect.size.H = Round5(dPinY - Shell.size.halfH - dMinGap - (dPinY - yShell))
                Rect.Loc.Y = dPinY - yShell
            End If
        Else
            If LandPatrn.Pins(1).Loc.Y = TopRowY Then
                'looks like pin 1 is in the top left hand corner, so add a vertical bar above pad 1
                Rect.size.H = Round5(dPinY + yShell - (TopRowY + Sz + dMinGap))
                Rect.Loc.Y = dPinY + yShell
            Else
                'because pin 1 is in the bottom left hand corner, since a bar brlow pad 2
                Rect.size.H = Round5(BotRowY - Sz - dMinGap - (dPinY - yShell))
                Rect.Loc.Y = dPinY - yShell
            End If
        End If
        ' Abs makes the result independent of subtraction order, but an overlap also becomes a
        ' positive length here.
        Rect.size.H = Math.Abs(Rect.size.H)

        ' The height is capped at one pad width. For example, a gap of 2.9 with X1=1.6 gives 1.6,
        ' while a gap below dMinGap leaves no marker.
        If Rect.size.H > LandPatrn.Dimens.X1 Then
            Rect.size.H = LandPatrn.Dimens.X1
        ElseIf Rect.size.H < dMinGap Then
            Exit Sub
        End If

        Rect.size.W = LandPatrn.Dimens.X1
        Rect.size.halfW = Rect.size.W / 2

        ' The two strokes start half a pad width left and right of pad 1's X at the body edge,
        ' with opposite X components and the same Y component, so they mirror each other about pad
        ' 1.
        p.X = LandPatrn.Pins(1).Loc.X - Rect.size.halfW
        p.Y = Rect.Loc.Y
        vec.X = Rect.size.halfW
        ' Rect.Loc.Y is on the top edge when it is positive, so the stroke points down toward the
        ' pads; otherwise it points up.
        If p.Y > 0 Then
            vec.Y = -Rect.size.H
        Else
            vec.Y = Rect.size.H
        End If
        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, p, DimMod.Top, vec, ThisDoc.Draft.AsyLn)

        'add the top bar
        p.X = LandPatrn.Pins(1).Loc.X + Rect.size.halfW
        ' Only the X component changes for the second stroke; p.Y and vec.Y are reused from the
        ' first.
        vec.X = -Rect.size.halfW
        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, p, DimMod.Top, vec, ThisDoc.Draft.AsyLn)
    End Sub

    ''' <summary>
    ''' Header version of the pin-1 marker. It always measures the gap to pad 1's row, and it
    ''' shrinks the body edge by 0.4 for a single-row SHDR with MountStyle 1.
    ''' </summary>
    Private Sub AddHdrAssyPin1()

        Dim iArt As Integer
        Dim vec, p As sLoc
        Dim yShell As Double
        Dim Rect As sRect
        Dim dPinY As Double
        Dim dMinGap As Double
        Dim dMaxLen As Double

        dPinY = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y)
        dMinGap = Round5(ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.AsyLn)
        With LandPatrn
            ' Half the pad size X1 is the pad's extent from its row centre, used in the gap
            ' calculation. For example, dPinY=0, B/2=6, TopRowY=2, X1=1.6 and dMinGap=0.3 give 6 -
            ' (2+0.8+0.3) = 2.9.
            dMaxLen = .Dimens.X1 / 2

            yShell = ThisDoc.Comp.Dimens.B.half
            If CalcType = CompType.SHDR And ThisDoc.Comp.Misc.MountStyle = 1 Then
                'this reduction in the height is used because the small inner rectangle is always 400 mils
                'inside the component body border
                yShell -= 0.4
            End If

            If LandPatrn.Pins(1).Loc.Y = TopRowY Then
                'looks like pin 1 is in the top left hand corner, so add a vertical bar above pad 1
                Rect.size.H = Round5(dPinY + yShell - (TopRowY + dMaxLen + dMinGap))
                Rect.Loc.Y = dPinY + yShell
            Else
                'because pin 1 is in the bottom left hand corner, since a bar brlow pad 2
                Rect.size.H = Round5(BotRowY - dMaxLen - dMinGap - (dPinY - yShell))
                Rect.Loc.Y = dPinY - yShell
            End If
        End With
        ' As in the D-sub version, the gap is clamped to one pad width, and a gap under dMinGap
        ' ends the method with nothing drawn.
        Rect.size.H = Math.Abs(Rect.size.H)

        If Rect.size.H > LandPatrn.Dimens.X1 Then
            Rect.size.H = LandPatrn.Dimens.X1
        ElseIf Rect.size.H < dMinGap Then
            Exit Sub
        End If

        Rect.size.W = LandPatrn.Dimens.X1
        Rect.size.halfW = Rect.size.W / 2

        ' Mirrored strokes centred on pad 1's X, pointing away from the body edge toward the pad
        ' row.
        p.X = LandPatrn.Pins(1).Loc.X - Rect.size.halfW
        p.Y = Rect.Loc.Y
        vec.X = Rect.size.halfW
        If p.Y > 0 Then
            vec.Y = -Rect.size.H
        Else
            vec.Y = Rect.size.H
        End If
        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, p, DimMod.Top, vec, ThisDoc.Draft.AsyLn)

        'add the top bar
        p.X = LandPatrn.Pins(1).Loc.X + Rect.size.halfW
        vec.X = -Rect.size.halfW
        iArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArt)
        LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, p, DimMod.Top, vec, ThisDoc.Draft.AsyLn)
    End Sub

    ''' <summary>
    ''' Places strRefDes as assembly text at the body centre. It is rotated to run along the longer
    ''' land dimension, and its height fits the shorter dimension within the draft limits.
    ''' </summary>
    Public Sub AddGenericAsyText()
        ' Add the reference designator value on the assembly layer

        Dim nHeight, nWidth As Double
        Dim p As sLoc
        ' Centre uses OriginOffset plus BodyOffset, matching the plain body rectangle.
        p.X = LandPatrn.OriginOffset.X + BodyOffset.X
        p.Y = LandPatrn.OriginOffset.Y + BodyOffset.Y

        ' Determine max text area
        Dim dGap As Double = 4 * ThisDoc.Draft.AsyLn 'get gap between text and pins and component outline drawings
        Dim i As Integer
        Dim Rot As Integer, W As Double
        ' The text runs along the longer of V1 and V2, and its height is limited by the shorter
        ' one less a gap of four assembly line widths.
        If LandPatrn.Dimens.V2 > LandPatrn.Dimens.V1 Then
            'text is going to rotate in the y direction
            Rot = 90
            W = LandPatrn.Dimens.V1 - dGap
        Else
            'text is going to rotate in the x direction
            Rot = 0
            W = LandPatrn.Dimens.V2 - dGap
        End If

        ' See if text height is >  max
        If W > ThisDoc.Draft.AssyTxt.Hmax Then
            nHeight = ThisDoc.Draft.AssyTxt.Hmax
        ElseIf W < ThisDoc.Draft.AssyTxt.Hmin Then
            nHeight = ThisDoc.Draft.AssyTxt.Hmin
        Else
            nHeight = W
        End If

        ' Ratio is a percentage of the height. For example, V1=10, V2=20 and AsyLn=0.12 give Rot
        ' 90 and W=9.52; with Hmax=1.5 the height is 1.5, and Ratio 10 gives a width of 0.15.
        nWidth = ThisDoc.Draft.AssyTxt.Ratio * nHeight / 100
        nWidth = Round5(nWidth)

        ' The height can only be zero or negative when the Hmin or Hmax setting is, and then no
        ' text is added.
        If nHeight > 0 Then
            i = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = CreateText(LayerNumber.ADT, p, "T", nHeight, nWidth, Rot, strRefDes)
        End If
    End Sub
#End Region


End Module
