' Builds the silkscreen artwork for the current land pattern, working on the shared LandPatrn,
' ThisDoc and SilkRef. AddSilk picks the body size from the component's A and B dimensions, rounds
' it into LandPatrn.Dimens.R1 and R2, and appends one of three things to LandPatrn.Artworks: a
' full outline, top and bottom brackets, or gap lines with short edge lines. When a silk line
' width is set, it then calls AddSilkPol for the pin 1 marker, AddSilkDims for the R1 and R2
' dimension entries, and AddAssyDot, in that order. AddSilkPol and AddSilkDims read R1 and R2, so
' AddSilk must set them first. Every new artwork or dimension entry goes into its array at the
' index returned by GetArtworkSize or GetDimArtSize, after a ReDim Preserve.
Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Properties
Imports LPCore.Data.Structures
Imports LPCore.Enums
Imports LPCore.LPMath
Imports LP_Misc

Partial Module ModuleOSCCalc

    ''' <summary>
    ''' Works in coordinates centred on the origin, with the body R1 wide in X and R2 tall in Y. It
    ''' tries the closed rectangle first, then the brackets, then the gap lines. Line and polygon
    ''' endpoints are offsets from the start location passed in, as the bracket arithmetic below
    ''' shows.
    ''' </summary>
    Private Sub AddSilk()
        '================================================================================
        ' Adds Package Silkscreen to artwork array
        '================================================================================
        Dim ArtSize As Integer
        Dim AddVal As Double
        Dim ShortR2 As Double
        ' StubLt, AddVal and LineLn are reused for different lengths in each branch, so read each
        ' use from its latest assignment.
        Dim StubLt As Double
        Dim TotalStub As Double
        Dim LoopCtr As Integer
        Dim LineLn As Double
        Dim HalfLineLn As Double
        Dim PinY As Double
        Dim BodyLoc(1) As sLoc
        Dim BodyPts(2) As sPlySgmnt
        Dim TextPt As sLoc


        ' R1 and R2 are zeroed here and set again only when SilkLn is positive, so with no silk
        ' line they stay zero for later readers.
        LandPatrn.Warn.SilkOtl = False
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0

        'assign silk ref to appropriate value
        Select Case ThisDoc.Draft.SilkMap
            ' SilkMap picks which tolerance of the body drives the outline: 0 takes the maximum, 2
            ' the minimum, and any other value the nominal.
            Case 0  'max
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max

            Case 2  'min
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min

            Case Else   'nom
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom

        End Select

        ' A zero or negative line width skips the outline, marker, dimension and assembly-dot
        ' work; only the text block at the end can still be added.
        If ThisDoc.Draft.SilkLn > 0 Then

            'Round off dimensions
            LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            ' R1 and R2 hold the rounded sizes; SilkRef keeps the unrounded ones, which the text
            ' call at the end uses.
            LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)

            'Determine half values
            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
            LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

            'Calculate Stub Length
            AddVal = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad)
            ' ShortR2 is the smallest Y span that clears the pads: pad extent plus one line width
            ' and a clearance on each side, rounded up. Example: PadExtentsB 3.1, SilkLn 0.2,
            ' Silk2Pad 0.2 and SilkRnd 0.1 give AddVal 0.6 and ShortR2 3.7.
            ShortR2 = RoundUp(PadExtentsB + AddVal, ThisDoc.Draft.SilkRnd)
            ' The body height left beyond that clearance, split between top and bottom; it is
            ' negative when the body is shorter than the pads.
            StubLt = LandPatrn.Dimens.R2 - ShortR2

            'Add Component Outline
            If Not (LandPatrn.Dimens.R1 < LandPatrn.Dimens.Z1max + AddVal) Then
                '----------------------------------------------------------------------------
                ' | Add Component Body Outline                                           |
                '----------------------------------------------------------------------------
                BodyLoc(0).X = 0
                BodyLoc(0).Y = 0

                ' Reached when R1 is at least Z1max plus AddVal, that is when the body clears the
                ' outer pad edges with room for a line and a clearance; the rectangle is centred
                ' at full rounded size.
                Dim silkOutline As New sRect
                silkOutline.size.W = LandPatrn.Dimens.R1
                silkOutline.size.H = LandPatrn.Dimens.R2

                ArtSize = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(ArtSize)
                LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.SST, BodyLoc(0), "T",
                                                         silkOutline, ThisDoc.Draft.SilkLn, "", False)
            Else
                ' The brackets need the stub beyond the pad clearance to be longer than one line
                ' width; otherwise the gap-line branch runs instead.
                If StubLt > ThisDoc.Draft.SilkLn Then
                    LandPatrn.Warn.SilkOtl = False
                    '----------------------------------------------------------------------------
                    ' | Add Component Body Outline                                           |
                    '----------------------------------------------------------------------------
                    BodyLoc(0).X = -LandPatrn.Dimens.halfR1
                    ' The top bracket starts at the left edge at ShortR2/2, then rises StubLt/2,
                    ' crosses R1 and drops back, so its top lands at R2/2. Example: R2 6 and
                    ' ShortR2 4 give start Y 2, StubLt 2 and a top edge at 3.
                    BodyLoc(0).Y = CalcHalf(ShortR2)
                    ' ReDim without Preserve clears the three segments before their Type and
                    ' endpoints are filled.
                    ReDim BodyPts(2)

                    'Top Half
                    For LoopCtr = 0 To 2
                        BodyPts(LoopCtr).Type = Shape.Line.Name
                    Next
                    BodyPts(0).Line.Endpoint.X = 0
                    BodyPts(0).Line.Endpoint.Y = StubLt / 2
                    BodyPts(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    BodyPts(1).Line.Endpoint.Y = BodyPts(0).Line.Endpoint.Y
                    BodyPts(2).Line.Endpoint.X = BodyPts(1).Line.Endpoint.X
                    ' Subtracting the rise returns the last segment to the start height, so the
                    ' bracket stays open toward the pads.
                    BodyPts(2).Line.Endpoint.Y = BodyPts(1).Line.Endpoint.Y - BodyPts(0).Line.Endpoint.Y

                    ArtSize = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(ArtSize)
                    LandPatrn.Artworks(ArtSize) = CreatePoly(LayerNumber.SST, BodyLoc(0), "T",
                                                             BodyPts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    'Bottom Half
                    BodyLoc(0).Y = -BodyLoc(0).Y
                    ' Negating the start Y and every endpoint Y mirrors the top bracket about the
                    ' X axis; the X values are reused unchanged.
                    BodyPts(0).Line.Endpoint.Y = -BodyPts(0).Line.Endpoint.Y
                    BodyPts(1).Line.Endpoint.Y = -BodyPts(1).Line.Endpoint.Y
                    BodyPts(2).Line.Endpoint.Y = -BodyPts(2).Line.Endpoint.Y

                    ArtSize = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(ArtSize)
                    LandPatrn.Artworks(ArtSize) = CreatePoly(LayerNumber.SST, BodyLoc(0), "T",
                                                             BodyPts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    '------------------------------------------------------------------------------------------
                    ' | Add Pin 1 Marker                                                                     |
                    '------------------------------------------------------------------------------------------
                    StubLt = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
                    ' The gap lines are added only if that gap exceeds three line widths and two
                    ' clearances.
                    AddVal = 3 * ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
                    If StubLt > AddVal Then

                        ' Half a line width plus one clearance, the distance each line end keeps
                        ' from a pad edge.
                        LineLn = ThisDoc.Draft.SilkLn / 2 + ThisDoc.Rule.Silk2Pad
                        BodyLoc(0).X = -LandPatrn.Dimens.halfR1
                        ' The top end sits below pin 1's pad and is rounded down; the bottom end
                        ' sits above pin 2's pad and is rounded up, so rounding only shortens the
                        ' line. Example: pins at Y 1.27 and -1.27, halfX1 0.4 and LineLn 0.2 give
                        ' ends 0.67 and -0.67.
                        BodyLoc(0).Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1 - LineLn
                        TextPt.Y = RoundDown(BodyLoc(0).Y, ThisDoc.Proc.Setting.XYrnd)
                        BodyLoc(0).Y = ThisDoc.Comp.Pins.Pin(2).Loc.Y + LandPatrn.Dimens.halfX1 + LineLn
                        StubLt = RoundUp(BodyLoc(0).Y, ThisDoc.Proc.Setting.XYrnd)
                        ' The line length is the top end minus the bottom end, which assumes pin 2
                        ' lies one pitch below pin 1.
                        LineLn = TextPt.Y - StubLt

                        ReDim BodyLoc(0)
                        ' Runs Pins.B - 1 passes, drawing a left and a right line on each pass.
                        ' TextPt carries the top end of the current line; a Pins.B of 1 or less
                        ' draws nothing.
                        For LoopCtr = 1 To ThisDoc.Comp.Pins.B - 1

                            TextPt.X = -LandPatrn.Dimens.halfR1
                            'Left Side Vertical Line
                            BodyLoc(0).X = 0
                            BodyLoc(0).Y = -LineLn
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, TextPt, "T",
                                                                     BodyLoc(0), ThisDoc.Draft.SilkLn, "")

                            ' Flipping X mirrors the line to the right edge; the next pass resets
                            ' X to the left edge.
                            TextPt.X = -TextPt.X
                            'Right Side Vertical Line
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, TextPt, "T",
                                                                    BodyLoc(0), ThisDoc.Draft.SilkLn, "")

                            ' Only Y moves between passes, so every line keeps the same length.
                            TextPt.Y = TextPt.Y - ThisDoc.Comp.Dimens.Pitch
                        Next
                    End If
                Else
                    '------------------------------------------------------------------------------------------
                    ' | Add Pin 1 Marker                                                                     |
                    '------------------------------------------------------------------------------------------
                    LineLn = ThisDoc.Rule.Silk2Pad * 2 + ThisDoc.Draft.SilkLn * 3
                    ' AddVal, three line widths and two clearances rounded up, is reserved at both
                    ' ends of the pad gap here. It is reused below as the threshold for the short
                    ' top and bottom lines.
                    AddVal = RoundUp(LineLn, ThisDoc.Draft.SilkRnd)
                    StubLt = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1 - (2 * AddVal)

                    ' Gap lines here are drawn only for BodyStyle 1. The length is Pitch less
                    ' X1, one line width and two clearances, rounded down so it never eats
                    ' into the clearance.
                    If ThisDoc.Comp.Misc.BodyStyle = 1 And StubLt > (ThisDoc.Draft.SilkLn * 2) Then

                        StubLt = RoundDown(ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1 -
                                           ThisDoc.Draft.SilkLn - 2 * ThisDoc.Rule.Silk2Pad, ThisDoc.Draft.SilkRnd)

                        'Center loop on distance between pitch and marker width
                        LineLn = StubLt / 2
                        ' Each line is centred on the midpoint between a pin and the next.
                        ' Example: Pitch 2.54, X1 0.8, SilkLn 0.2, Silk2Pad 0.1 and SilkRnd
                        ' 0.05 give StubLt 1.3. With pin 1 at Y 1.27, the line runs from 0.65
                        ' down to -0.65.
                        PinY = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.Pitch / 2
                        For LoopCtr = 1 To ThisDoc.Comp.Pins.B - 1

                            ' The top end is half the length above PinY, and the line runs down by
                            ' the full StubLt, so it is symmetric about the gap midpoint. Round5
                            ' is reapplied on every pass.
                            TextPt.Y = Round5(PinY + LineLn)

                            'Left Side Vertical Line
                            TextPt.X = -LandPatrn.Dimens.halfR1
                            ' Shrinks BodyLoc to one element holding the downward offset, which
                            ' the left and right lines share.
                            ReDim BodyLoc(0)
                            BodyLoc(0).X = 0
                            BodyLoc(0).Y = -StubLt
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, TextPt, "T",
                                                                     BodyLoc(0), ThisDoc.Draft.SilkLn, "")

                            'Right Side Vertical Line
                            TextPt.X = LandPatrn.Dimens.halfR1
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, TextPt, "T",
                                                                     BodyLoc(0), ThisDoc.Draft.SilkLn, "")

                            'Reset Y for next pin
                            PinY = Round5(PinY - ThisDoc.Comp.Dimens.Pitch)

                        Next
                    End If

                    '------------------------------------------------------------------------------------------
                    ' | Add Package Outline if gap is large enough                                           |
                    '------------------------------------------------------------------------------------------
                    TotalStub = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + LandPatrn.Dimens.X1
                    ' TotalStub spans one pad column, Pins.B - 1 pitches plus one X1, and StubLt
                    ' is how far R2 exceeds it. Example: Pins.B 4, Pitch 1.27 and X1 0.6 give
                    ' TotalStub 4.41, so an R2 of 5 leaves 0.59.
                    StubLt = LandPatrn.Dimens.R2 - TotalStub
                    LineLn = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
                    ' Full-width lines need the leftover to exceed two line widths plus two
                    ' clearances. With SilkLn 0.2 and Silk2Pad 0.1 that limit is 0.6, so the 0.59
                    ' above falls through to the shorter lines.
                    If StubLt > (2 * (ThisDoc.Draft.SilkLn + ThisDoc.Rule.Silk2Pad)) Then

                        '------------------------------------------------------------------------------------------
                        ' | Add horizontal lines                                                                 |
                        '------------------------------------------------------------------------------------------

                        'Line can overlap leads
                        BodyLoc(0).X = -LandPatrn.Dimens.halfR1
                        ' Both lines run the full R1 from the left edge; only the start Y changes
                        ' between the calls, +halfR2 then -halfR2.
                        BodyLoc(0).Y = LandPatrn.Dimens.halfR2
                        ReDim BodyPts(0)
                        BodyPts(0).Line.Endpoint.X = LandPatrn.Dimens.R1
                        BodyPts(0).Line.Endpoint.Y = 0

                        ArtSize = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(ArtSize)
                        LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, BodyLoc(0), "T",
                                                                 BodyPts(0).Line.Endpoint, ThisDoc.Draft.SilkLn, "")

                        BodyLoc(0).Y = -LandPatrn.Dimens.halfR2
                        ArtSize = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(ArtSize)
                        LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, BodyLoc(0), "T",
                                                                 BodyPts(0).Line.Endpoint, ThisDoc.Draft.SilkLn, "")
                    Else
                        ' Otherwise, short lines centred on X = 0 are tried, using C1 - Y1 as
                        ' their room, and they are drawn only when it exceeds AddVal.
                        StubLt = LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1

                        If StubLt > AddVal Then

                            ' The length is that room less LineLn, rounded down, and the start is
                            ' moved left by half of it. Example: room 2, SilkLn 0.2, Silk2Pad 0.1
                            ' and SilkRnd 0.05 give length 1.6, starting at X -0.8.
                            StubLt = RoundDown(LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1 - LineLn,
                                               ThisDoc.Draft.SilkRnd)
                            'Line can overlap leads
                            HalfLineLn = StubLt / 2
                            BodyLoc(0).X = -HalfLineLn
                            BodyLoc(0).Y = LandPatrn.Dimens.halfR2

                            ReDim BodyPts(0)
                            BodyPts(0).Line.Endpoint.X = StubLt
                            BodyPts(0).Line.Endpoint.Y = 0
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, BodyLoc(0), "T",
                                                                     BodyPts(0).Line.Endpoint, ThisDoc.Draft.SilkLn, "")
                            BodyLoc(0).Y = -LandPatrn.Dimens.halfR2
                            ArtSize = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(ArtSize)
                            LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.SST, BodyLoc(0), "T",
                                                                     BodyPts(0).Line.Endpoint, ThisDoc.Draft.SilkLn, "")
                        End If


                    End If
                End If
            End If

            ' Runs only after R1 and R2 are final, and only inside the line-width block.
            AddSilkPol()
            AddSilkDims()
            AddAssyDot()
        End If

        '========================================
        ' | Add Silk Screen Text Artwork                           |
        '========================================
        If ThisDoc.Draft.SilkTxt.H > 0 Then
            ' The text is sized from the unrounded SilkRef values, and it is added even when
            ' SilkLn is zero.
            AddSilkText(SilkRef.size.W, SilkRef.size.H)
        End If

    End Sub

    ''' <summary>
    ''' Appends dimension entries on the silk layer: R1 along the bottom edge and R2 up the right
    ''' edge, each measured between outline corners. A zero R1 or R2 adds no entry for that size.
    ''' </summary>
    Private Sub AddSilkDims()
        '================================================================================
        ' Adds Silk outline dimensions to DimPt array
        '

        Dim DimSize As Integer

        If LandPatrn.Dimens.R1 <> 0 Then
            ' R1 is also skipped when it is no wider than one line width.
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
                DimSize = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(DimSize)
                LandPatrn.DimPts(DimSize).iLyr = LayerNumber.SST
                LandPatrn.DimPts(DimSize).View = "T"
                ' PtA is the bottom-left corner and PtB the bottom-right corner.
                LandPatrn.DimPts(DimSize).PtA.X = -LandPatrn.Dimens.R1 / 2
                LandPatrn.DimPts(DimSize).PtA.Y = -LandPatrn.Dimens.R2 / 2
                LandPatrn.DimPts(DimSize).PtB.X = -LandPatrn.DimPts(DimSize).PtA.X
                LandPatrn.DimPts(DimSize).PtB.Y = LandPatrn.DimPts(DimSize).PtA.Y
                ' Example: a V2 of 8 and a SilkLn of 0.2 give an Align of -4.1.
                LandPatrn.DimPts(DimSize).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                LandPatrn.DimPts(DimSize).Offset = DimMod.Up
                LandPatrn.DimPts(DimSize).Extend = DimMod.Lt
                LandPatrn.DimPts(DimSize).Orient = DimMod.H
                LandPatrn.DimPts(DimSize).Value = "R1"
            End If
        End If
        ' Unlike R1, R2 has no line-width check.
        If LandPatrn.Dimens.R2 <> 0 Then

            DimSize = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(DimSize)
            LandPatrn.DimPts(DimSize).iLyr = LayerNumber.SST
            LandPatrn.DimPts(DimSize).View = "T"
            ' Runs from the bottom-right corner to the top-right corner; Align takes V1 here, with
            ' a positive sign.
            LandPatrn.DimPts(DimSize).PtA.X = LandPatrn.Dimens.R1 / 2
            LandPatrn.DimPts(DimSize).PtA.Y = -LandPatrn.Dimens.R2 / 2
            LandPatrn.DimPts(DimSize).PtB.X = LandPatrn.DimPts(DimSize).PtA.X
            LandPatrn.DimPts(DimSize).PtB.Y = -LandPatrn.DimPts(DimSize).PtA.Y
            LandPatrn.DimPts(DimSize).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
            LandPatrn.DimPts(DimSize).Offset = DimMod.Up
            LandPatrn.DimPts(DimSize).Extend = DimMod.DnRt
            LandPatrn.DimPts(DimSize).Orient = DimMod.V
            LandPatrn.DimPts(DimSize).Value = "R2"

        End If


    End Sub

    ''' <summary>
    ''' Places a pin 1 marker on the silk layer: a circle when there is ample room, a triangle when
    ''' room is tight, or nothing at all. It first sizes the marker, then tests the room past the
    ''' pads, picks a corner from the pin 1 map, and draws.
    ''' </summary>
    Private Sub AddSilkPol()
        '=====================================================================================
        ' Add Silkscreen Pol for Inspection
        '=======================================================================================
        Dim ArtSize As Integer
        Dim PolSize As sCirc
        Dim PolLoc As sLoc
        Dim GapLim As Double
        Dim SilkKof As Double
        ' 0 selects a circle and 1 a triangle; PolRot gives the triangle's rotation in degrees.
        Dim PolVert As Integer
        Dim PolRot As Integer
        Dim SilkLtLim As Double
        Dim PolLt As Double


        ' Inch and mil units take 1.27; all others take 1.
        If ThisDoc.Unit >= iUnit.Inches Then
            'Minimum size Polygon for Inspection
            PolLt = 1.27
        Else
            'Minimum size Polygon for Inspection
            PolLt = 1
        End If
        'are pads less than 1 mm?
        '-----------------------
        If LandPatrn.Dimens.R1 < PolLt Or LandPatrn.Dimens.R2 < PolLt Then
            ' A side below the minimum shrinks the marker to the shorter side less one line width.
            ' Example in mm: R1 0.8, R2 1.6 and SilkLn 0.2 give 0.6. A result of zero or less
            ' draws nothing unless the fallback below resets it.
            If LandPatrn.Dimens.R1 < LandPatrn.Dimens.R2 Then
                PolLt = LandPatrn.Dimens.R1 - ThisDoc.Draft.SilkLn
            Else
                PolLt = LandPatrn.Dimens.R2 - ThisDoc.Draft.SilkLn
            End If


        End If

        '--------------------------------
        'doesg silk fit next to pad ?
        '--------------------------------
        GapLim = LandPatrn.Dimens.Gmin - (2 * (PolLt + ThisDoc.Rule.Silk2Pad))
        ' The Y room past the pads after one marker size and two clearances. Example: R2 6,
        ' PadExtentsB 3, PolLt 1 and Silk2Pad 0.2 give 1.6.
        SilkKof = LandPatrn.Dimens.R2 - PadExtentsB - (PolLt + (2 * ThisDoc.Rule.Silk2Pad))


        If (SilkKof > PolLt And LandPatrn.Dimens.R1 > PolLt) Or
           (LandPatrn.Dimens.R1 < LandPatrn.Dimens.Gmin And LandPatrn.Dimens.R2 > PolLt) Then


            ' A circle needs both R1 and the height past the pads to exceed four marker sizes.
            ' With PolLt 1, R1 10 and a height of 5 give a circle; an R1 of 3 gives a triangle.
            If LandPatrn.Dimens.R1 > 4 * PolLt And LandPatrn.Dimens.R2 - PadExtentsB > 4 * PolLt Then

                PolVert = 0

            Else

                PolVert = 1

            End If

        Else

            ' In the fallback, more than two line widths plus a clearance of room gets a triangle
            ' three line widths long; less room exits with no marker.
            If SilkKof > (2 * ThisDoc.Draft.SilkLn + ThisDoc.Rule.Silk2Pad) Then
                PolVert = 1

                'use shorter line-width for Pol
                PolLt = 3 * ThisDoc.Draft.SilkLn
            Else

                Exit Sub

            End If
        End If

        ' These now hold the half sizes, which are the corner coordinates; SilkKof's earlier room
        ' value is no longer needed.
        SilkLtLim = LandPatrn.Dimens.R1 / 2
        SilkKof = LandPatrn.Dimens.R2 / 2

        'Assign Location for pin 1
        Select Case ThisDoc.Comp.Misc.BodyStyle
            ' Maps 1 to 4 select the top-left corner at 0 degrees, bottom-left at 270,
            ' bottom-right at 180 and top-right at 90. A circle is moved one unit inward on both
            ' axes.
            Case 0, 4

                Select Case LandPatrn.Pins(1).Map

                    Case 1 'pin 1
                        PolLoc.X = -SilkLtLim
                        PolLoc.Y = SilkKof
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X + 1
                            PolLoc.Y = PolLoc.Y - 1
                        End If
                        PolRot = 0

                    Case 2 'pin 2
                        PolLoc.X = -SilkLtLim
                        PolLoc.Y = -(SilkKof)
                        If PolVert = 0 Then

                            PolLoc.X = PolLoc.X + 1
                            PolLoc.Y = PolLoc.Y + 1
                        End If
                        PolRot = 270
                    Case 3 'pin 3
                        PolLoc.X = (SilkLtLim)
                        PolLoc.Y = -(SilkKof)
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X - 1
                            PolLoc.Y = PolLoc.Y + 1
                        End If
                        PolRot = 180

                    Case 4 'pin 4
                        PolLoc.X = SilkLtLim
                        PolLoc.Y = SilkKof
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X - 1
                            PolLoc.Y = PolLoc.Y - 1
                        End If
                        PolRot = 90

                End Select

            Case Else
                ' These styles use the same corners, keyed to 1, Pins.B, Pins.B + 1 and SigPos.
                ' Select Case takes the first match, so if two values are equal the earlier corner
                ' wins.
                Select Case LandPatrn.Pins(1).Map
                    Case 1 'pin 1
                        PolLoc.X = -SilkLtLim
                        PolLoc.Y = SilkKof
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X + 1
                            PolLoc.Y = PolLoc.Y - 1
                        End If
                        PolRot = 0
                    Case ThisDoc.Comp.Pins.B 'last pin pin 3
                        PolLoc.X = -SilkLtLim
                        PolLoc.Y = -(SilkKof)
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X + 1
                            PolLoc.Y = PolLoc.Y + 1
                        End If
                        PolRot = 270

                    Case ThisDoc.Comp.Pins.B + 1  'pin on the right
                        PolLoc.X = (SilkLtLim)
                        PolLoc.Y = -(SilkKof)
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X - 1
                            PolLoc.Y = PolLoc.Y + 1
                        End If
                        PolRot = 180

                    Case ThisDoc.Comp.Pins.SigPos 'pin on the right
                        PolLoc.X = SilkLtLim
                        PolLoc.Y = SilkKof
                        If PolVert = 0 Then
                            PolLoc.X = PolLoc.X - 1
                            PolLoc.Y = PolLoc.Y - 1
                        End If
                        PolRot = 90


                    ' For any other map, a circle sits at that pin's Y, one unit inward from the
                    ' side given by the sign of pin 1's X. With LandsOnAssembly 1 or 2, X comes
                    ' from the pad X and halfY1; otherwise from the outline edge. A triangle gets
                    ' size 0 here and is not drawn.
                    Case Else

                        If PolVert = 0 Then
                            If LandPatrn.Pins(1).Loc.X < 0 Then
                                PolLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(1).Map).Loc.Y
                                PolLoc.X = 1
                                If ThisDoc.Proc.Setting.LandsOnAssembly = 1 Or ThisDoc.Proc.Setting.LandsOnAssembly =
                                    2 Then
                                    PolLoc.X = PolLoc.X + LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1
                                Else
                                    PolLoc.X = PolLoc.X - SilkLtLim
                                End If
                            Else
                                PolLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(1).Map).Loc.Y
                                PolLoc.X = PolLoc.X - 1
                                If ThisDoc.Proc.Setting.LandsOnAssembly = 1 Or ThisDoc.Proc.Setting.LandsOnAssembly =
                                    2 Then
                                    PolLoc.X = PolLoc.X + LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1
                                Else
                                    PolLoc.X = PolLoc.X + SilkLtLim
                                End If
                            End If
                        Else
                            PolLt = 0

                        End If


                End Select
        End Select

        Select Case PolVert

            Case 0
                'Large Enough to display Circle in CAD
                PolSize.D = PolLt / 2
                ' PolSize.D gets half the marker size and is also passed as the line width; zero
                ' or less draws nothing.
                If PolSize.D > 0 Then
                    ArtSize = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(ArtSize)
                    LandPatrn.Artworks(ArtSize) = CreateCircle(LayerNumber.SST, PolLoc, "T", PolSize, PolSize.D, "", False)

                End If

            Case Else

                ' A zero or negative size, from the shrinking step or the unmatched map, adds no
                ' triangle.
                If PolLt > 0 Then
                    CreatePolTriangle(LayerNumber.SST, PolLoc, PolRot, PolLt)
                End If

        End Select
    End Sub

End Module
