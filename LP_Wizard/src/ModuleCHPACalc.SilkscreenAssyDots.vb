' Builds the top silkscreen artwork for a land pattern: a body outline or four corner brackets,
' their R1/R2 dimensions, and a round pin-1 dot. Each item is appended to LandPatrn's Artworks or
' DimPts array. Add4SideSilk sizes the outline from the component body according to the SilkMap
' setting and stores the result in LandPatrn.Dimens.R1/R2. It then calls Add4SideSilkDims and
' Add4SideAssyDot, and both of those read R1/R2, so the values must be set first. Add2SideAssyDot
' places its dot from pin 1's position and the CornerPins numbers. All rules, rounding grids and
' settings come from ThisDoc.
Option Strict Off
Option Explicit On

Imports LPCore.ModEnums
Imports LPCore.Data.Structures
Imports LP_Misc
Imports LP_Wizard.Artwork
Imports LP_Wizard.Geometry
Imports LPCore.Geometry
Imports LP_Wizard.Markings
Imports XCAM

Partial Module ModuleCHPACalc
    
#Region "Declarations..."

    ''' <summary>
    ''' Pad span along X and along Y. Add4SideSilk subtracts them from R1 and R2 to find the room
    ''' left for each bracket arm, and uses PadExtentsB for the bracket start Y.
    ''' </summary>
    Private PadExtentsA As Double, _
            PadExtentsB As Double

#End Region
#Region "Silkscreen..."

    ''' <summary>
    ''' Places one pin-1 dot beside pin 1. Its X is H (half the nominal body length L1 plus
    ''' clearance) for the end pins of a side, otherwise S (half of C1+Y1 plus clearance). End pins
    ''' also shift Y by XX, which is half the pad length plus clearance. Example: Silk2Pad 0.2 and W
    ''' 0.125 give D 0.25 and N 0.45, so X1 1.0 gives XX 0.95.
    ''' </summary>
    Private Sub Add2SideAssyDot()

        Dim iLyr As Integer

        Dim iPin As Integer

        Dim W As Double, _
            H As Double, _
            S As Double, _
            N As Double

        Dim Circ As sCirc

        With ThisDoc

            'Set assy dot diameter and line width...
            If ThisDoc.Unit >= iUnit.Inches Then
                ' The dot diameter is twice W, so 0.254 or 0.25 depending on the unit setting.
                W = 0.127
            Else
                W = 0.125
            End If

            Circ.D = 2.0# * W

            Dim X As Double, Y As Double

            Dim Loc As sLoc

            'Set common center line location...
            X = LandPatrn.Dimens.R1 / 2.0#
            X = RoundOff(X, .Draft.SilkRnd / 2.0#)
            Y = LandPatrn.Dimens.R2 / 2.0#
            Y = RoundOff(Y, .Draft.SilkRnd / 2.0#)

            iPin = CInt(.Comp.Pins.SigPos / 2.0#)

            'Set common center line location...
            X = LandPatrn.Dimens.R1 / 2.0#
            X = RoundOff(X, .Draft.SilkRnd / 2.0#)
            Y = LandPatrn.Dimens.R2 / 2.0#
            Y = RoundOff(Y, .Draft.SilkRnd / 2.0#)

            ' This clearance is pad-to-silk spacing plus one dot diameter, and it is used for both
            ' XX and S.
            N = .Rule.Silk2Pad + Circ.D

            Dim XX As Double

            ' Body style 2 takes the pad size from X2, and any other style from X1.
            If .Comp.Misc.BodyStyle = 2 Then
                XX = LandPatrn.Dimens.X2
            Else
                XX = LandPatrn.Dimens.X1
            End If

            XX = XX / 2.0# + N
            S = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1) / 2.0# + N
            S = RoundUp(S, .Proc.Setting.XYrnd)

            ' H uses a second clearance that also adds half the silk line width, because H is
            ' measured from the body edge rather than from a pad.
            N = .Rule.Silk2Pad + .Draft.SilkLn / 2.0# + Circ.D
            H = .Comp.Dimens.L1.nom / 2.0# + N
            H = RoundUp(H, .Proc.Setting.XYrnd)

            ' Y starts at pin 1's own Y, and the branches below only add XX for end pins or
            ' replace X.
            Loc.Y = .Comp.Pins.Pin(.Comp.Pins.Pin1Loc).Loc.Y

            ' Pins numbered from 1 up to below CornerPins(2) put the dot on the negative-X side.
            ' Pin 1 and CornerPins(1) are the end pins there, and CornerPins(3) and CornerPins(2)
            ' are the end pins on the positive side. Example: pin 1 at y 2.0 gives the dot (-H,
            ' 2.0+XX).
            If .Comp.Pins.Pin1Loc > 0 And .Comp.Pins.Pin1Loc < CornerPins(2) Then
                If .Comp.Pins.Pin1Loc = 1 Then
                    Loc.X = -H
                    Loc.Y = Loc.Y + XX
                ElseIf .Comp.Pins.Pin1Loc = CornerPins(1) Then
                    Loc.X = -H
                    Loc.Y = Loc.Y - XX
                Else
                    Loc.X = -S
                End If
            ElseIf .Comp.Pins.Pin1Loc = CornerPins(3) Then
                Loc.X = H
                Loc.Y = Loc.Y + XX
            ElseIf .Comp.Pins.Pin1Loc = CornerPins(2) Then
                Loc.X = H
                Loc.Y = Loc.Y - XX
            Else
                ' Any other pin number, including ones past CornerPins(3), puts the dot at +S on
                ' pin 1's Y.
                Loc.X = S
            End If

            ' Only Y goes through Round5, because each X was already rounded up to the XY grid.
            Loc.Y = Round5(Loc.Y)

            Circ.D = 2.0# * W
            ' The index returned by GetArtworkSize becomes Artworks' new upper bound, and the
            ' circle is stored there while earlier items are kept.
            iLyr = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iLyr)
            LandPatrn.Artworks(iLyr) = CreateCircle(LayerNumber.SST, Loc, "T", Circ, Circ.D, "", False)

        End With

    End Sub

    ''' <summary>
    ''' Runs only when the silk line width is positive. If the rounded body clears the pad extents
    ''' plus H in either direction, one full rectangle is drawn. Otherwise four dimensioned corner
    ''' brackets are drawn, or SilkOtl is set if an arm would be negative. The pin-1 dot is added in
    ''' all three cases.
    ''' </summary>
    Private Sub Add4SideSilk()

        Dim i As Integer

        Dim iLyr As Integer

        Dim X As Double, Y As Double, H As Double, N As Double

        Dim SilkRect As sRect, Loc As sLoc

        Dim Ln() As sPlySgmnt

        With ThisDoc
            Select Case .Draft.SilkMap
                ' SilkMap 0 sizes the outline from the maximum body dimensions, 2 from the
                ' minimum, and any other value from the nominal.
                Case 0 : SilkRef.size.W = .Comp.Dimens.L1.max : SilkRef.size.H = .Comp.Dimens.L2.max
                Case 2 : SilkRef.size.W = .Comp.Dimens.L1.min : SilkRef.size.H = .Comp.Dimens.L2.min
                Case Else : SilkRef.size.W = .Comp.Dimens.L1.nom : SilkRef.size.H = .Comp.Dimens.L2.nom
            End Select


        End With

        With ThisDoc
            If .Draft.SilkLn > 0.0# Then

                ' Cleared each run so that a warning from an earlier size does not remain.
                LandPatrn.Warn.SilkOtl = False

                ' H is twice the pad-to-silk spacing plus one line width, rounded up to the silk
                ' grid. Example: Silk2Pad 0.2 and SilkLn 0.12 give 0.52, which becomes 0.55 on a
                ' 0.05 grid.
                N = 2.0# * .Rule.Silk2Pad + .Draft.SilkLn
                H = RoundUp(N, .Draft.SilkRnd)

                LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, .Draft.SilkRnd)
                N = .Comp.Dimens.L2.nom
                LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, .Draft.SilkRnd)

                ' The full rectangle is chosen unless both R1 and R2 fall short of their pad
                ' extent plus H.
                If Not ((LandPatrn.Dimens.R1 < LandPatrn.Dimens.Z1max + H) And _
                        (LandPatrn.Dimens.R2 < LandPatrn.Dimens.Z2max + H)) Then

                    Loc.X = 0.0#
                    Loc.Y = 0.0#

                    SilkRect.size.W = LandPatrn.Dimens.R1
                    SilkRect.size.H = LandPatrn.Dimens.R2

                    iLyr = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iLyr)
                    LandPatrn.Artworks(iLyr) = CreateRect(LayerNumber.SST, Loc, "T", SilkRect, .Draft.SilkLn, "", False)

                Else

                    ' Each bracket starts at the body's X edge, with Y set from PadExtentsB plus
                    ' H. X and Y are the arm lengths left between that band and the body edge.
                    ' Example: R1 5.0, PadExtentsA 4.0 and H 0.5 give X 0.25.
                    Loc.X = LandPatrn.Dimens.R1 / 2.0#
                    N = (PadExtentsB + H) / 2.0#
                    Loc.Y = RoundUp(N, .Proc.Setting.XYrnd)

                    N = (LandPatrn.Dimens.R1 - PadExtentsA - H) / 2.0#
                    X = RoundOff(N, .Proc.Setting.XYrnd)
                    N = (LandPatrn.Dimens.R2 - PadExtentsB - H) / 2.0#
                    Y = RoundOff(N, .Proc.Setting.XYrnd)

                    ' A negative arm length only raises the warning, so no brackets or dimensions
                    ' are drawn, though the dot is still added afterwards.
                    If X < 0.0# Then
                        LandPatrn.Warn.SilkOtl = True
                    ElseIf Y < 0.0# Then
                        LandPatrn.Warn.SilkOtl = True
                    Else

                        ReDim Ln(1)

                        ' Loc.X changes sign on every pass and Loc.Y changes sign at pass 2, which
                        ' visits all four corners. The arm endpoints are mirrored to match, and
                        ' the R1/R2 dimensions are added once after the fourth bracket.
                        For i = 0 To 3

                            Select Case i
                                Case 0 'Upper Left
                                    Loc.X = -Loc.X : Loc.Y = Loc.Y
                                    ' Pass 0 sets both segment types and the upper-left endpoints.
                                    ' Later passes keep them and change only the endpoint signs
                                    ' they need.
                                    Ln(0).Type = Shape.Line.Name : Ln(1).Type = Shape.Line.Name
                                    Ln(0).Line.Endpoint.X = 0.0# : Ln(0).Line.Endpoint.Y = Y
                                    Ln(1).Line.Endpoint.X = X : Ln(1).Line.Endpoint.Y = Ln(0).Line.Endpoint.Y
                                Case 1 'Upper Right
                                    Loc.X = -Loc.X
                                    Ln(1).Line.Endpoint.X = -X
                                Case 2 'Lower Left
                                    Loc.X = -Loc.X : Loc.Y = -Loc.Y
                                    Ln(0).Line.Endpoint.Y = -Y
                                    Ln(1).Line.Endpoint.X = X : Ln(1).Line.Endpoint.Y = Ln(0).Line.Endpoint.Y
                                Case 3 'Lower Right
                                    Loc.X = -Loc.X
                                    Ln(1).Line.Endpoint.X = -X
                            End Select

                            iLyr = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(iLyr)
                            LandPatrn.Artworks(iLyr) = CreatePoly(LayerNumber.SST, Loc, "T", Ln, .Draft.SilkLn, 0.0#, False, "", False)

                        Next : Call Add4SideSilkDims()

                    End If
                End If : Call Add4SideAssyDot()
            End If
        End With

    End Sub

    ''' <summary>
    ''' R1 is dimensioned along the rectangle's bottom edge with its alignment taken from V2, and R2
    ''' along the right edge with its alignment taken from V1. A zero R value skips its dimension,
    ''' and R1 is also skipped when it is not wider than the silk line.
    ''' </summary>
    Private Sub Add4SideSilkDims()

        Dim iLyr As Integer

        With LandPatrn.Dimens

            If .R1 <> 0.0# Then
                If .R1 > ThisDoc.Draft.SilkLn Then

                    ' As with artworks, the index returned by GetDimArtSize becomes DimPts' new
                    ' upper bound for this entry.
                    iLyr = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(iLyr)
                    LandPatrn.DimPts(iLyr).iLyr = LayerNumber.SST
                    LandPatrn.DimPts(iLyr).View = DimMod.Top

                    LandPatrn.DimPts(iLyr).PtA.X = -.R1 / 2.0#
                    LandPatrn.DimPts(iLyr).PtA.Y = -.R2 / 2.0#
                    LandPatrn.DimPts(iLyr).PtB.X = -LandPatrn.DimPts(iLyr).PtA.X
                    LandPatrn.DimPts(iLyr).PtB.Y = LandPatrn.DimPts(iLyr).PtA.Y

                    LandPatrn.DimPts(iLyr).Align = -(.V2 + ThisDoc.Draft.SilkLn) / 2.0#
                    LandPatrn.DimPts(iLyr).Offset = DimMod.Up
                    LandPatrn.DimPts(iLyr).Extend = DimMod.Lt
                    LandPatrn.DimPts(iLyr).Orient = DimMod.H
                    LandPatrn.DimPts(iLyr).Value = "R1"

                End If
            End If

            If .R2 <> 0.0# Then

                iLyr = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iLyr)
                LandPatrn.DimPts(iLyr).iLyr = LayerNumber.SST
                LandPatrn.DimPts(iLyr).View = "T"

                LandPatrn.DimPts(iLyr).PtA.X = .R1 / 2.0#
                LandPatrn.DimPts(iLyr).PtA.Y = -.R2 / 2.0#
                LandPatrn.DimPts(iLyr).PtB.X = LandPatrn.DimPts(iLyr).PtA.X
                LandPatrn.DimPts(iLyr).PtB.Y = -LandPatrn.DimPts(iLyr).PtA.Y

                LandPatrn.DimPts(iLyr).Align = (.V1 + ThisDoc.Draft.SilkLn) / 2.0#
                LandPatrn.DimPts(iLyr).Offset = DimMod.Up
                LandPatrn.DimPts(iLyr).Extend = DimMod.DnRt
                LandPatrn.DimPts(iLyr).Orient = DimMod.V
                LandPatrn.DimPts(iLyr).Value = "R2"

            End If

        End With

    End Sub

    ''' <summary>
    ''' Puts the pin-1 dot above and left of the outline at (-X, Y), where X is half of X2 plus
    ''' clearance and Y is half of R2 plus clearance, both rounded up. Example: Silk2Pad 0.2, SilkLn
    ''' 0.12 and dot 0.25 give N 0.51, so R2 4.0 gives Y 2.51 before rounding.
    ''' </summary>
    Private Sub Add4SideAssyDot()

        Dim iLyr As Integer

        Dim W As Double, _
            N As Double

        Dim Circ As sCirc

        With ThisDoc

            'Set assy dot diameter and line width...
            If ThisDoc.Unit >= iUnit.Inches Then
                W = 0.127
            Else
                W = 0.125
            End If

            Circ.D = 2.0# * W

            Dim X As Double, Y As Double
            Dim Loc As sLoc

            N = .Rule.Silk2Pad + .Draft.SilkLn / 2.0# + Circ.D
            X = LandPatrn.Dimens.X2 / 2.0# + N
            Y = LandPatrn.Dimens.R2 / 2.0# + N

            Loc.X = -RoundUp(X, .Proc.Setting.XYrnd)
            Loc.Y = RoundUp(Y, .Proc.Setting.XYrnd)

            Circ.D = 2.0# * W
            iLyr = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iLyr)
            LandPatrn.Artworks(iLyr) = CreateCircle(LayerNumber.SST, Loc, "T", Circ, Circ.D, "", False)

        End With

    End Sub

#End Region
#Region "Common Public Functions..."

    ''' <summary>
    ''' Returns 0 when the component pitch is below 0.8 and 1 otherwise, so a pitch of exactly 0.8
    ''' returns 1.
    ''' </summary>
    Public Function AsgnCHPAProc() As Integer

        With ThisDoc
            If .Comp.Dimens.Pitch < 0.8 Then
                AsgnCHPAProc = 0
            Else
                AsgnCHPAProc = 1
            End If
        End With

    End Function

#End Region

End Module 'ModuleCHPACalc
