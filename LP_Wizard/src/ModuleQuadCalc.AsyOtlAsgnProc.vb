' Builds the assembly-layer artwork and dimensions for a quad land pattern, and picks a
' termination code for QFP and QFN parts. CreateAsyOtl reads the body size from ThisDoc for the
' chosen drafting map, rounds it into AssyRef, and, when the assembly line width is positive,
' appends an outline rectangle, two dimension records, a pin one mark and optionally pad outlines
' to LandPatrn. Every append grows LandPatrn.Artworks or LandPatrn.DimPts with ReDim Preserve at
' the index from GetArtworkSize or GetDimArtSize, so the order of calls is the order of stored
' items. AsgnQFPProc and AsgnQFNProc both write the shared iTerm and return it.
Option Explicit On
Imports LPCore.Data.Structures
Partial Module ModuleQuadCalc

#Region "Package TermCode Variables"

#End Region

    Private Sub CreateAsyOtl()

        Dim CirC As sCirc
        Dim i As Int32
        Dim ALoc As sLoc
        Dim iPad As Int32
        Dim ARect As sRect
        Dim iPad1Shape As Int32
        Dim Pad4x4 As Double
        Dim LType As Int32
        Dim RefDistX As Double
        Dim RefDistY As Double
        Dim dTemp As Double
        Dim RefTxt As String

        ' AssyMap chooses which body limit drives the outline: 0 uses the max A and B sizes, 2 the
        ' min, and any other value falls back to nominal; RefTxt carries the matching suffix that
        ' later labels both dimensions.
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                RefTxt = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                RefTxt = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                RefTxt = My.Resources.String_nom
        End Select

        'round off to get rid of math error
        AssyRef.size.W = LP_Misc.Rounding.RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = LP_Misc.Rounding.RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        ' Half sizes are taken after rounding, so they agree with the rounded width and height
        ' stored in AssyRef.
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
        ' With a line width of zero or less nothing is drawn on the assembly layer: no outline,
        ' dimensions, pin one mark or pad outlines.
        If ThisDoc.Draft.AsyLn > 0 Then
            ALoc.X = 0
            ALoc.Y = 0
            ' The array is grown to the returned index before the write; the same grow-then-assign
            ' order is repeated for every artwork and dimension record below.
            i = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = CreateRect(LayerNumber.ADT, ALoc, "T", AssyRef, ThisDoc.Draft.AsyLn, "", False)
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(i).View = "T"
            ' First dimension runs along the bottom edge: PtA is the lower-left corner and PtB
            ' mirrors its X, so W=10, H=6 gives (-5,-3) to (5,-3). It is aligned at minus half of
            ' V2 plus the line width and labelled "A" plus the suffix.
            LandPatrn.DimPts(i).PtA.X = -AssyRef.size.W / 2
            LandPatrn.DimPts(i).PtA.Y = -AssyRef.size.H / 2
            LandPatrn.DimPts(i).PtB.X = -LandPatrn.DimPts(i).PtA.X
            LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
            LandPatrn.DimPts(i).Offset = DimMod.Up
            LandPatrn.DimPts(i).Extend = DimMod.Lt
            LandPatrn.DimPts(i).Orient = DimMod.H
            LandPatrn.DimPts(i).Value = "A" & RefTxt
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(i).View = "T"
            ' Second dimension runs up the right edge, from (W/2,-H/2) to (W/2,H/2), aligned at
            ' half of V1 plus the line width and labelled "B" plus the same suffix.
            LandPatrn.DimPts(i).PtA.X = AssyRef.size.W / 2
            LandPatrn.DimPts(i).PtA.Y = -AssyRef.size.H / 2
            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
            LandPatrn.DimPts(i).PtB.Y = -LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(i).Offset = DimMod.Up
            LandPatrn.DimPts(i).Extend = DimMod.DnRt
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "B" & RefTxt

            '***************************
            'create pin 1 mark
            '***************************
            '*** defaults ***
            If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
                Pad4x4 = 1.0
            Else
                Pad4x4 = 1.27
            End If

            ' When G1min exceeds 3 and G2min exceeds 4 the mark is a circle (shape 0); otherwise
            ' it is a triangle (shape 1), whose size is clamped to the smaller nominal body side
            ' if either side is below Pad4x4, e.g. A=0.8, B=0.9 gives 0.8.
            If LandPatrn.Dimens.G1min > 3 And LandPatrn.Dimens.G2min > 4 Then
                iPad1Shape = 0
            Else
                iPad1Shape = 1
                If ThisDoc.Comp.Dimens.A.nom < Pad4x4 Or ThisDoc.Comp.Dimens.B.nom < Pad4x4 Then
                    If ThisDoc.Comp.Dimens.A.nom < ThisDoc.Comp.Dimens.B.nom Then
                        Pad4x4 = ThisDoc.Comp.Dimens.A.nom
                    Else
                        Pad4x4 = ThisDoc.Comp.Dimens.B.nom
                    End If
                End If
            End If

            ' Mark positions start from half the nominal body size, not the min or max size used
            ' for the outline.
            RefDistX = ThisDoc.Comp.Dimens.A.nom / 2
            RefDistY = ThisDoc.Comp.Dimens.B.nom / 2

            ' Any positive LandsOnAssembly pulls the reference corner in to half of G1min and
            ' G2min whenever those are smaller than the body halves.
            If ThisDoc.Proc.Setting.LandsOnAssembly > 0 Then
                dTemp = LandPatrn.Dimens.G1min / 2
                If dTemp < RefDistX Then
                    RefDistX = dTemp
                End If
                dTemp = LandPatrn.Dimens.G2min / 2
                If dTemp < RefDistY Then
                    RefDistY = dTemp
                End If
            End If

            ' Pin1Loc is compared against running sums of Pins.B and Pins.A to find the corner: 1
            ' or SigPos is top-left; B or B+1 bottom-left; B+A or B+A+1 bottom-right; 2B+A or
            ' 2B+A+1 top-right. With B=10 and A=8, 18 or 19 selects bottom-right. Circles are
            ' moved Pad4x4 inward on both axes; triangles stay at the corner with a rotation per
            ' corner.
            If (ThisDoc.Comp.Pins.Pin1Loc = 1 Or ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.SigPos) Then
                ALoc.X = -RefDistX
                ALoc.Y = RefDistY

                Select Case iPad1Shape
                    Case 0
                        ALoc.X += Pad4x4
                        ALoc.Y -= Pad4x4
                        CirC.D = Pad4x4
                        i = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
                    Case 1
                        CreatePolTriangle(LayerNumber.ADT, ALoc, 0, Pad4x4)
                End Select
            ElseIf ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B Or ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B + 1 Then
                ALoc.X = -RefDistX
                ALoc.Y = -RefDistY

                Select Case iPad1Shape
                    Case 0
                        ALoc.X += Pad4x4
                        ALoc.Y += Pad4x4
                        CirC.D = Pad4x4
                        i = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
                    Case 1
                        CreatePolTriangle(LayerNumber.ADT, ALoc, 270, Pad4x4)
                End Select
            ElseIf ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A Or ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + 1 Then
                ALoc.X = RefDistX
                ALoc.Y = -RefDistY

                Select Case iPad1Shape
                    Case 0
                        ALoc.X -= Pad4x4
                        ALoc.Y += Pad4x4
                        CirC.D = Pad4x4
                        i = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
                    Case 1
                        CreatePolTriangle(LayerNumber.ADT, ALoc, 180, Pad4x4)
                End Select
            ElseIf ThisDoc.Comp.Pins.Pin1Loc = (2 * ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A) Or ThisDoc.Comp.Pins.Pin1Loc = (2 * ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + 1) Then
                ALoc.X = RefDistX
                ALoc.Y = RefDistY

                Select Case iPad1Shape
                    Case 0
                        ALoc.X -= Pad4x4
                        ALoc.Y -= Pad4x4
                        CirC.D = Pad4x4
                        i = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
                    Case 1
                        CreatePolTriangle(LayerNumber.ADT, ALoc, 90, Pad4x4)
                End Select
            ElseIf ThisDoc.Comp.Pins.Pin1Loc > 1 And ThisDoc.Comp.Pins.Pin1Loc < ThisDoc.Comp.Pins.B Then
                ALoc.X = -RefDistX + Pad4x4
                ALoc.Y = LandPatrn.Pins(1).Loc.Y
                CirC.D = Pad4x4
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
            ElseIf ThisDoc.Comp.Pins.Pin1Loc > ThisDoc.Comp.Pins.B + 1 And ThisDoc.Comp.Pins.Pin1Loc < (ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A) Then
                ALoc.X = LandPatrn.Pins(1).Loc.X
                ALoc.Y = -RefDistY + Pad4x4
                CirC.D = Pad4x4
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
            ElseIf ThisDoc.Comp.Pins.Pin1Loc > ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + 1 And ThisDoc.Comp.Pins.Pin1Loc < (ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + ThisDoc.Comp.Pins.B) Then
                ALoc.X = RefDistX - Pad4x4
                ALoc.Y = LandPatrn.Pins(1).Loc.Y
                CirC.D = Pad4x4
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
            ElseIf ThisDoc.Comp.Pins.Pin1Loc > (ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + ThisDoc.Comp.Pins.B + 1) And ThisDoc.Comp.Pins.Pin1Loc < ThisDoc.Comp.Pins.SigPos Then
                ALoc.X = LandPatrn.Pins(1).Loc.X
                ALoc.Y = RefDistY - Pad4x4
                CirC.D = Pad4x4
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateCircle(LayerNumber.ADT, ALoc, "T", CirC, ThisDoc.Draft.AsyLn, "", False)
            End If

            '*************************
            'Create Land Pads On Assembly Outline
            '*************************
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                For iPad = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(iPad).bShow Then
                        ALoc.X = LandPatrn.Pins(iPad).Loc.X
                        ALoc.Y = LandPatrn.Pins(iPad).Loc.Y
                        ' Hidden pads and pads located exactly at the origin are skipped.
                        If Not (ALoc.X = 0 And ALoc.Y = 0) Then
                            '******************
                            'Choose Part And Land Pattern shape
                            '*******************
                            If iPad = 1 Then
                                LType = ThisDoc.Proc.Setting.Pin1Shape
                            Else
                                LType = ThisDoc.Proc.Setting.PadShape
                            End If
                            If LType = 1 And ThisDoc.Proc.Setting.CornerRad > 0 Then
                                LType = 2
                            End If
                            i = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(i)
                            If LType = 0 Then
                                ' Outline sizes are the pad Y1 by X1, each reduced by one line
                                ' width; for the oblong shape 0 they are never swapped and the pad
                                ' rotation is passed to CreateObl instead.
                                ARect.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                                ARect.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                LandPatrn.Artworks(i) = CreateObl(LayerNumber.ADT, ALoc, DimMod.Top, ARect, ThisDoc.Draft.AsyLn, LandPatrn.Pins(iPad).Rot)
                            Else
                                ' For the rectangle shapes W and H are swapped when the pad
                                ' rotation is nonzero, e.g. Y1=1.5, X1=0.4 gives a 1.5 by 0.4 box
                                ' at Rot 0 and 0.4 by 1.5 otherwise, before the line width is
                                ' taken off.
                                If LandPatrn.Pins(iPad).Rot = 0 Then
                                    ARect.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                                    ARect.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                Else
                                    ARect.size.H = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                                    ARect.size.W = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                                End If
                                If LType = 2 Then
                                    LandPatrn.Artworks(i) = CreateRndRect(LayerNumber.ADT, ALoc, DimMod.Top, ARect, ThisDoc.Draft.AsyLn, ThisDoc.Proc.Setting.CornerRad, False)
                                Else
                                    LandPatrn.Artworks(i) = CreateRect(LayerNumber.ADT, ALoc, DimMod.Top, ARect, ThisDoc.Draft.AsyLn, "", False)
                                End If
                            End If
                        End If
                    End If
                Next iPad
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the QFP code from two tests. S comes from CalcS on L1 and T1, and S.A.nom is
    ''' replaced by the midpoint of A min and max. If S1.min exceeds that midpoint or T1.range is
    ''' 1/2 or more, the code is 0 or 1, otherwise 2 or 3; within each pair a pitch above 25/40
    ''' (0.625) gives the odd code. Example: pitch 0.5, T1 range 0.3 and S1.min below the midpoint
    ''' gives 2.
    ''' </summary>
    Function AsgnQFPProc() As Int32
        Dim S As sCompDimens

        S = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        S.A.nom = (ThisDoc.Comp.Dimens.A.min + ThisDoc.Comp.Dimens.A.max) / 2

        'very small packages can only use MinL TermCode
        'or package range not less than 1/2 can only use MinL TermCode
        If S.S1.min > S.A.nom Or Not (S.T1.range < (1 / 2)) Then
            If ThisDoc.Comp.Dimens.Pitch > (25 / 40) Then
                iTerm = 1
            Else
                iTerm = 0
            End If
        Else
            If ThisDoc.Comp.Dimens.Pitch > (25 / 40) Then
                iTerm = 3
            Else
                iTerm = 2
            End If
        End If

        Return iTerm
    End Function
    ''' <summary>
    ''' Chooses the QFN code from lead shape and pull-back: LeadShp 4 gives 0 or 1, every other
    ''' shape gives 2 or 3, and PullBack set to True adds 1 within each pair.
    ''' </summary>
    Function AsgnQFNProc() As Int32

        If ThisDoc.Comp.Misc.LeadShp = 4 Then 'rectangular shape
            If ThisDoc.Comp.Misc.PullBack = False Then
                iTerm = 0
            Else
                iTerm = 1
            End If
        Else 'pill, square, round, or rhombus shape
            If ThisDoc.Comp.Misc.PullBack = False Then
                iTerm = 2
            Else
                iTerm = 3
            End If
        End If

        Return iTerm
    End Function


End Module
