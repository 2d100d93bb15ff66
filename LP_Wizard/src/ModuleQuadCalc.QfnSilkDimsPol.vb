' Draws the top silkscreen outline of a QFN land pattern, adds its R1 and R2 dimensions and places
' a pin-1 polarity mark, all written into the shared LandPatrn record using the rules and draft
' settings in ThisDoc. AddQfnSilk sizes the outline from SilkRef. It then draws either one closed
' rectangle or four corner brackets, chamfering the bracket at the pin-1 corner. It calls
' AddSilkDims only after drawing brackets. AddSilkDims and AddSilkPol read LandPatrn.Dimens.R1 and
' R2, so they give meaningful results only after AddQfnSilk has set those values.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc
Imports LP_Wizard.Calculations

Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Chooses between a full rectangle and corner brackets by comparing the silk reference size
    ''' with the pad extents Z1max and Z2max. It ends by calling AddQFNAssyDot on every path,
    ''' including when brackets are suppressed by the outline warning.
    ''' </summary>
    Private Sub AddQfnSilk()
        Dim SilkO As Double

        'set silkscreen reference rectangle
        LandPatrn.Warn.SilkOtl = False

        ' SilkO is the clearance the outline needs around the pads: a silk-to-pad gap on each side
        ' plus one line width. For example, Silk2Pad 0.2 and SilkLn 0.12 give 0.52 before RoundUp
        ' to the XY grid.
        SilkO = 2.0 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
        SilkO = LP_Misc.Rounding.RoundUp(SilkO, ThisDoc.Proc.Setting.XYrnd)

        ' R1 and R2 are the outline's width and height, snapped to the silk rounding step, and are
        ' stored for the dimension and polarity routines to reuse.
        LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.halfR1 = Calculations.CalcHalf(LandPatrn.Dimens.R1)
        LandPatrn.Dimens.halfR2 = Calculations.CalcHalf(LandPatrn.Dimens.R2)

        ' A full rectangle is drawn when either side reaches its pad extent plus SilkO. For
        ' example, with Z1max 5 and SilkO 0.55, an R1 of 6 takes this path. Brackets are used only
        ' when both sides are smaller.
        If Not (LandPatrn.Dimens.R1 < LandPatrn.Dimens.Z1max + SilkO And LandPatrn.Dimens.R2 < LandPatrn.Dimens.Z2max + SilkO) Then

            Dim Pt As sLoc
            Dim Sz As sRect
            Dim i As Integer

            Pt.X = 0.0
            Pt.Y = 0.0
            Sz.size.W = LandPatrn.Dimens.R1
            Sz.size.H = LandPatrn.Dimens.R2

            ' The artwork array is grown to index i and slot i is filled, so GetArtworkSize must
            ' return the first unused index or an existing artwork is replaced.
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            ' The rectangle is centred on the origin with size R1 by R2. No dimensions are added
            ' on this path.
            LandPatrn.Artworks(i) = Artwork.CreateRect(LayerNumber.SST, Pt, "T", Sz, ThisDoc.Draft.SilkLn, "", False)

        Else
            Dim SilkWidth, SilkLength As Double
            Dim HalfX, HalfY As Double
            Dim Lines() As sPlySgmnt
            Dim SilkPos As sLoc
            Dim i, j As Integer
            Dim MaxSize As Double

            ' Each bracket leg is the outline size minus the pad extent and SilkO, rounded down to
            ' the silk step. When pads fill most of the outline, this leaves only short legs or a
            ' negative length.
            SilkWidth = LandPatrn.Dimens.R1 - PadExtentsA - SilkO
            HalfX = CalcHalf(LP_Misc.Rounding.RoundDown(SilkWidth, ThisDoc.Draft.SilkRnd))

            SilkLength = LandPatrn.Dimens.R2 - PadExtentsB - SilkO
            HalfY = CalcHalf(LP_Misc.Rounding.RoundDown(SilkLength, ThisDoc.Draft.SilkRnd))

            ' The local halfR2 is not the stored halfR2. It is reduced by the vertical leg HalfY,
            ' so SilkSpacing places each bracket start a leg length in from the top and bottom
            ' edges.
            Dim halfR1 As Double = LandPatrn.Dimens.halfR1
            Dim halfR2 As Double = LandPatrn.Dimens.halfR2 - HalfY
            Dim SilkSpacing As Double = LP_Misc.Rounding.Round5(halfR2)

            ' A negative leg means the pads leave no room for a bracket. The outline warning is
            ' raised and no brackets or dimensions are drawn.
            If (HalfX < 0) Then
                LandPatrn.Warn.SilkOtl = True
            ElseIf (HalfY < 0) Then
                LandPatrn.Warn.SilkOtl = True
            Else

                ReDim Lines(1)
                ' MaxSize serves both as the chamfer's fraction of the shorter leg and as the
                ' chamfer's upper limit.
                MaxSize = 0.8

                Dim SilkSize As Double
                ' The chamfer is 0.8 of the shorter leg, capped at 0.8. Legs of 0.5 and 0.75 give
                ' 0.4, while legs of 2 and 1.5 give 1.2, which is capped to 0.8.
                If (HalfX < HalfY) Then
                    SilkSize = MaxSize * HalfX
                Else
                    SilkSize = MaxSize * HalfY
                End If
                If SilkSize > MaxSize Then SilkSize = MaxSize

                ' Builds one polyline per corner in the order left-top, right-top, left-bottom,
                ' right-bottom. The X and Y signs of SilkPos and of the leg endpoints point each
                ' bracket toward the centre lines.
                For j = 0 To 3
                    Select Case j

                        Case 0  'left-top
                            SilkPos.X = -halfR1
                            SilkPos.Y = SilkSpacing
                            ' Only the corner that holds pin 1 gets three segments: a shortened
                            ' vertical leg, a diagonal chamfer of SilkSize and the horizontal leg.
                            ' The other corners get a plain L of two segments.
                            Select Case ThisDoc.Comp.Pins.Pin1Loc
                                Case CornerPins(0), CornerPins(7) 'left-top
                                    ' ReDim without Preserve allocates a new array, so the array
                                    ' passed to CreatePoly for the previous corner is not
                                    ' overwritten.
                                    ReDim Lines(2)
                                    For i = 0 To 2
                                        Lines(i).Type = Shape.Line.Name
                                    Next
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = HalfY - SilkSize
                                    Lines(1).Line.Endpoint.X = SilkSize
                                    Lines(1).Line.Endpoint.Y = HalfY
                                    Lines(2).Line.Endpoint.X = HalfX
                                    Lines(2).Line.Endpoint.Y = Lines(1).Line.Endpoint.Y
                                Case Else
                                    ReDim Lines(1)
                                    Lines(0).Type = Shape.Line.Name
                                    Lines(1).Type = Shape.Line.Name
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = HalfY
                                    Lines(1).Line.Endpoint.X = HalfX
                                    Lines(1).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y
                            End Select
                        Case 1  'right-top
                            SilkPos.X = halfR1
                            SilkPos.Y = SilkSpacing
                            Select Case ThisDoc.Comp.Pins.Pin1Loc
                                ' Indices 5 and 6 of CornerPins are treated as the right-top
                                ' corner, so the chamfer mirrors in X by using negative offsets.
                                Case CornerPins(5), CornerPins(6) 'Right-Top
                                    ReDim Lines(2)
                                    For i = 0 To 2
                                        Lines(i).Type = Shape.Line.Name
                                    Next
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = HalfY - SilkSize
                                    Lines(1).Line.Endpoint.X = -SilkSize
                                    Lines(1).Line.Endpoint.Y = HalfY
                                    Lines(2).Line.Endpoint.X = -HalfX
                                    Lines(2).Line.Endpoint.Y = Lines(1).Line.Endpoint.Y
                                Case Else
                                    ReDim Lines(1)
                                    Lines(0).Type = Shape.Line.Name
                                    Lines(1).Type = Shape.Line.Name
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = HalfY
                                    Lines(1).Line.Endpoint.X = -HalfX
                                    Lines(1).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y
                            End Select
                        Case 2  'left-bottom
                            SilkPos.X = -halfR1
                            SilkPos.Y = -SilkSpacing
                            Select Case ThisDoc.Comp.Pins.Pin1Loc
                                ' Indices 1 and 2 are treated as the left-bottom corner, where the
                                ' chamfer runs downward, so the Y offsets are negated.
                                Case CornerPins(1), CornerPins(2) 'Left-Bottom
                                    ReDim Lines(2)
                                    For i = 0 To 2
                                        Lines(i).Type = Shape.Line.Name
                                    Next
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = -HalfY + SilkSize
                                    Lines(1).Line.Endpoint.X = SilkSize
                                    Lines(1).Line.Endpoint.Y = -HalfY
                                    Lines(2).Line.Endpoint.X = HalfX
                                    Lines(2).Line.Endpoint.Y = Lines(1).Line.Endpoint.Y
                                Case Else
                                    ReDim Lines(1)
                                    Lines(0).Type = Shape.Line.Name
                                    Lines(1).Type = Shape.Line.Name
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = -HalfY
                                    Lines(1).Line.Endpoint.X = HalfX
                                    Lines(1).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y
                            End Select
                        Case 3  'rigth-bottom
                            SilkPos.X = halfR1
                            SilkPos.Y = -SilkSpacing
                            Select Case ThisDoc.Comp.Pins.Pin1Loc
                                ' Indices 3 and 4 are treated as the right-bottom corner, where
                                ' both X and Y offsets are negated.
                                Case CornerPins(3), CornerPins(4) 'Right-Bottom
                                    ReDim Lines(2)
                                    For i = 0 To 2
                                        Lines(i).Type = Shape.Line.Name
                                    Next
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = -HalfY + SilkSize
                                    Lines(1).Line.Endpoint.X = -SilkSize
                                    Lines(1).Line.Endpoint.Y = -HalfY
                                    Lines(2).Line.Endpoint.X = -HalfX
                                    Lines(2).Line.Endpoint.Y = Lines(1).Line.Endpoint.Y
                                Case Else
                                    ReDim Lines(1)
                                    Lines(0).Type = Shape.Line.Name
                                    Lines(1).Type = Shape.Line.Name
                                    Lines(0).Line.Endpoint.X = 0.0
                                    Lines(0).Line.Endpoint.Y = -HalfY
                                    Lines(1).Line.Endpoint.X = -HalfX
                                    Lines(1).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y
                            End Select
                    End Select
                    ' Uses the same append pattern as the rectangle branch. Each corner becomes
                    ' its own polyline artwork anchored at SilkPos.
                    i = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = Artwork.CreatePoly(LayerNumber.SST, SilkPos, "T", Lines, ThisDoc.Draft.SilkLn, 0.0, False, "", False)

                Next

                ' Dimensions are added only after brackets are drawn, not for the full rectangle
                ' or when the warning is raised.
                AddSilkDims()

            End If
        End If

        AddQFNAssyDot()

    End Sub
    ''' <summary>
    ''' Appends up to two dimension records on the top silk layer: R1 along the bottom edge and R2
    ''' along the right edge. Both use the current R1 and R2 halves directly rather than the stored
    ''' halfR1 and halfR2.
    ''' </summary>
    Private Sub AddSilkDims()
        Dim i As Integer
        ' placing dimension
        If LandPatrn.Dimens.R1 <> 0.0 Then
            ' The R1 dimension is skipped when R1 is zero or does not exceed the silk line width.
            Select Case LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn
                Case True
                    i = Artwork.GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(i)
                    LandPatrn.DimPts(i).iLyr = LayerNumber.SST
                    LandPatrn.DimPts(i).View = "T"
                    ' The points run along the bottom edge. For example, R1 6 and R2 4 give PtA
                    ' (-3,-2) and PtB (3,-2).
                    LandPatrn.DimPts(i).PtA.X = -LandPatrn.Dimens.R1 / 2.0
                    LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2.0
                    LandPatrn.DimPts(i).PtB.X = -LandPatrn.DimPts(i).PtA.X
                    LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
                    ' The horizontal dimension's alignment is negative, derived from V2 plus the
                    ' line width, and halved.
                    LandPatrn.DimPts(i).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2.0)
                    LandPatrn.DimPts(i).Offset = DimMod.Up
                    LandPatrn.DimPts(i).Extend = DimMod.Lt
                    LandPatrn.DimPts(i).Orient = DimMod.H
                    LandPatrn.DimPts(i).Value = "R1"
            End Select
        End If

        ' placing dimension
        If LandPatrn.Dimens.R2 <> 0.0 Then
            ' The R2 dimension is added whenever R2 is nonzero, with no line-width check.
            i = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.SST
            LandPatrn.DimPts(i).View = "T"
            ' The points run up the right edge from (R1/2, -R2/2) to (R1/2, R2/2), aligned by half
            ' of V1 plus the line width.
            LandPatrn.DimPts(i).PtA.X = LandPatrn.Dimens.R1 / 2.0
            LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2.0
            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
            LandPatrn.DimPts(i).PtB.Y = -LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2.0
            LandPatrn.DimPts(i).Offset = DimMod.Up
            LandPatrn.DimPts(i).Extend = DimMod.DnRt
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "R2"
        End If
    End Sub
    ''' <summary>
    ''' Places the pin-1 mark from ThisDoc.Comp.Pins.Pin1Loc. At the four corners PolShp chooses a
    ''' circle or a triangle. For edge positions a circle is drawn whatever PolShp is, and a
    ''' location matching no branch draws nothing.
    ''' </summary>
    Private Sub AddSilkPol(ByVal PolShp As Integer)
        'PolShp = 0 -  circle, PolShp=1 - triangle

        Dim T1 As sCirc
        Dim T2 As sLoc
        Dim Side As Double

        Dim halfX As Double = LandPatrn.Dimens.R1 / 2.0
        Dim halfY As Double = LandPatrn.Dimens.R2 / 2.0
        Dim SilkO As Double

        ' The mark size is 1.0 in millimetre or micrometre documents and 1.27 in any other unit.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            Side = 1.0
        Else
            Side = 1.27
        End If
        ' SilkO insets the circle's centre from the outline corner. In millimetres with SilkLn
        ' 0.12, it is 0.5 + 0.24 = 0.74, and T1.D is 0.5.
        SilkO = Side / 2.0 + 2.0 * ThisDoc.Draft.SilkLn
        T1.D = Side / 2.0
        Dim i As Integer

        ' Two corner codes map to each corner, one for each pin-numbering direction, and they are
        ' compared with the CornerPins constants.
        If ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLT Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTL Then
            'Left-Top
            T2.X = -halfX
            T2.Y = halfY
            Select Case PolShp
                Case 0
                    ' The circle moves SilkO inward on both axes from the outline corner, here
                    ' rightward and downward.
                    T2.X = T2.X + SilkO
                    T2.Y = T2.Y - SilkO
                    i = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
                Case 1
                    ' The triangle is placed at the outline corner itself without the inset. The
                    ' rotation is 0 here and 270, 180 and 90 at the other corners. Its result is
                    ' not appended to Artworks here.
                    Artwork.CreatePolTriangle(LayerNumber.SST, T2, 0, Side)
            End Select
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLB Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBL Then
            'Left-Bottom
            T2.X = -halfX
            T2.Y = -halfY
            Select Case PolShp
                Case 0
                    T2.X = T2.X + SilkO
                    T2.Y = T2.Y + SilkO
                    i = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
                Case 1
                    Artwork.CreatePolTriangle(LayerNumber.SST, T2, 270, Side)
            End Select

        ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBR Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRB Then
            'Right-bottom
            T2.X = halfX
            T2.Y = -halfY
            Select Case PolShp
                Case 0
                    T2.X = T2.X - SilkO
                    T2.Y = T2.Y + SilkO
                    i = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
                Case 1
                    Artwork.CreatePolTriangle(LayerNumber.SST, T2, 180, Side)
            End Select
        ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRT Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTR Then
            'Right-Top
            T2.X = halfX
            T2.Y = halfY
            Select Case PolShp
                Case 0
                    T2.X = T2.X - SilkO
                    T2.Y = T2.Y - SilkO
                    i = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
                Case 1
                    Artwork.CreatePolTriangle(LayerNumber.SST, T2, 90, Side)
            End Select
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > CornerPinsLT And ThisDoc.Comp.Pins.Pin1Loc < CornerPinsLB Then
            'Left
            T2.X = -halfX + SilkO
            ' The edge branches test Pin1Loc strictly between two corner constants, which relies
            ' on their numeric order around the outline. Here the range between the left-top and
            ' left-bottom codes selects the left edge's midpoint, inset by SilkO.
            T2.Y = 0.0
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > CornerPinsBL And ThisDoc.Comp.Pins.Pin1Loc < CornerPinsBR Then
            'Bottom
            T2.X = 0.0
            T2.Y = -halfY + SilkO
            ' A bottom-edge mark sits on the vertical centre line, SilkO above the bottom edge.
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > CornerPinsRB And ThisDoc.Comp.Pins.Pin1Loc < CornerPinsRT Then
            'Right
            T2.X = halfX - SilkO
            ' A right-edge mark sits on the horizontal centre line, SilkO inside the right edge.
            T2.Y = 0.0
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
        ElseIf ThisDoc.Comp.Pins.Pin1Loc > CornerPinsTR And ThisDoc.Comp.Pins.Pin1Loc < CornerPinsTL Then
            'Top
            T2.X = 0.0
            ' A top-edge mark is chosen by the range between the top-right and top-left codes and
            ' sits SilkO below the top edge.
            T2.Y = halfY - SilkO
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LayerNumber.SST, T2, "T", T1, T1.D, "", False)
        End If
    End Sub
End Module
