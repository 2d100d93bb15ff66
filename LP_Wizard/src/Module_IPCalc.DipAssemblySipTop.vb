' Builds the drawing geometry for DIP and SIP land patterns: polarity marks, assembly dots,
' outlines and dimension callouts on the silkscreen, assembly and component layers. Every routine
' reads its sizes from ThisDoc and LandPatrn.Dimens and appends its results to the
' LandPatrn.Artworks, LandPatrn.DimPts or LandPatrn.Comp arrays. Each append asks Artwork for the
' current size, grows the array to that index with ReDim Preserve and stores the new item there.
' The corner holding pin 1 is found by comparing Pin1Loc with 1, Pins.B, Pins.B + 1 and
' Pins.SigPos. Module state is shared between routines: CreateDipAsyOtl can shrink polsize, and
' AddSipCompTop writes CornerPinW, x and y.
Imports System.Math
Imports LPCore.Data.Structures
Imports LPCore.LayerNumber
Imports LP_Misc.Rounding

Partial Module Module_IPCalc

#Region "DIP Calculations"


    ''' <summary>
    ''' Draws the silkscreen pin-1 mark at whichever outline corner holds pin 1. PolShp 0 gives a
    ''' circle and 1 gives a triangle, and any other value draws nothing. md1 and md2 are half of R1
    ''' and R2, so the corners sit at (±md1, ±md2).
    ''' </summary>
    Private Sub AddDipSilkPol(ByVal PolShp As Integer)
        Dim md1, md2 As Double, pol As sLoc, cir As sCirc
        Dim i, PinB, GndPos As Integer
        md1 = LandPatrn.Dimens.R1 / 2.0#
        md2 = LandPatrn.Dimens.R2 / 2.0#
        PinB = ThisDoc.Comp.Pins.B
        GndPos = ThisDoc.Comp.Pins.Pin1Loc
        ' Select Case takes the first match, so if Pins.B, Pins.B + 1 or SigPos equals an earlier
        ' case value, only the earlier corner is drawn. A Pin1Loc that matches no case adds no
        ' artwork.
        Select Case GndPos
            Case 1 'topleft
                pol.X = -md1
                pol.Y = md2

                Select Case PolShp
                    Case 0 ' Circle
                        ' The circle centre is moved one polsize inward on each axis, and the
                        ' value passed as the diameter is polsize / 2. For example, with R1 = 10,
                        ' R2 = 8 and polsize = 0.5, the centre is (-4.5, 3.5).
                        pol.X = pol.X + polsize
                        pol.Y = pol.Y - polsize
                        cir.D = polsize / 2.0#
                        i = Artwork.GetArtworkSize()
                        ' The array grows to the index returned by GetArtworkSize, and the new
                        ' circle is stored in that new slot.
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.SST, pol, "T", cir, cir.D, "", False)

                    Case 1 ' Triangle
                        ' The triangle sits exactly on the corner. The rotation is 0, 270, 180 or
                        ' 90 for the top-left, bottom-left, bottom-right and top-right corners.
                        CreatePolTriangle(LayerNumber.SST, pol, 0.0#, polsize)
                End Select

            Case PinB 'bottom left
                pol.X = -md1
                pol.Y = -md2

                Select Case PolShp
                    Case 0 ' Circle
                        pol.X = pol.X + polsize
                        pol.Y = pol.Y + polsize
                        cir.D = polsize / 2.0#
                        i = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.SST, pol, "T", cir, cir.D, "", False)

                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.SST, pol, 270.0#, polsize)
                End Select

            Case PinB + 1 'bottom right
                pol.X = md1
                pol.Y = -md2

                Select Case PolShp
                    Case 0 ' Circle
                        ' Right-hand corners move inward in the negative X direction, and bottom
                        ' corners move inward in the positive Y direction.
                        pol.X = pol.X - polsize
                        pol.Y = pol.Y + polsize
                        cir.D = polsize / 2.0#
                        i = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.SST, pol, "T", cir, cir.D, "", False)

                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.SST, pol, 180.0#, polsize)
                End Select

            Case ThisDoc.Comp.Pins.SigPos 'top right
                pol.X = md1
                pol.Y = md2

                Select Case PolShp
                    Case 0 ' Circle
                        pol.X = pol.X - polsize
                        pol.Y = pol.Y - polsize
                        cir.D = polsize / 2.0#
                        i = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.SST, pol, "T", cir, cir.D, "", False)

                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.SST, pol, 90.0#, polsize)
                End Select
        End Select
    End Sub


    ''' <summary>
    ''' Adds the R1 and R2 callouts to the silkscreen outline: R1 runs along the bottom edge and R2
    ''' runs up the right edge. A zero dimension adds no callout.
    ''' </summary>
    Private Sub AddDipSilkDims()
        Dim i As Integer
        If LandPatrn.Dimens.R1 <> 0 Then
            ' R1 is labelled only when it is wider than the silk line width, so a very narrow
            ' outline gets no width callout.
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
                i = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.SST
                LandPatrn.DimPts(i).View = "T"
                ' With R1 = 10 and R2 = 8, the callout runs from (-5, -4) to (5, -4). Align is
                ' placed below the pattern at half of (V2 + SilkLn).
                LandPatrn.DimPts(i).PtA.X = -LandPatrn.Dimens.R1 / 2.0#
                LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2.0#
                LandPatrn.DimPts(i).PtB.X = -LandPatrn.DimPts(i).PtA.X
                LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
                LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2.0#
                LandPatrn.DimPts(i).Offset = DimMod.Up
                LandPatrn.DimPts(i).Extend = DimMod.Lt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "R1"
            End If
        End If

        If LandPatrn.Dimens.R2 <> 0 Then
            i = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.SST
            LandPatrn.DimPts(i).View = "T"
            ' The vertical callout runs from (R1/2, -R2/2) to (R1/2, R2/2). Its Align is to the
            ' right, at half of (V1 + SilkLn).
            LandPatrn.DimPts(i).PtA.X = LandPatrn.Dimens.R1 / 2.0#
            LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2.0#
            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
            LandPatrn.DimPts(i).PtB.Y = -LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2.0#
            LandPatrn.DimPts(i).Offset = DimMod.Up
            LandPatrn.DimPts(i).Extend = DimMod.DnRt
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "R2"
        End If
    End Sub


    ''' <summary>
    ''' Places a silkscreen dot beside pin 1, clear of both its pad and the body edge. The corner is
    ''' chosen from Pin1Loc, and any other position falls back to a point just outside pin 1 along
    ''' X.
    ''' </summary>
    Private Sub AddDipPostAssyDot()
        Dim i, PinB, GndPos As Integer, diameter As Double, x As Double, pol As sLoc
        Dim csize As sCirc, Extent, maxext, dx, rW, rL As Double

        rW = LandPatrn.Dimens.R1 / 2.0#
        rW = RoundOff(rW, (ThisDoc.Draft.SilkRnd / 2.0#))
        rL = LandPatrn.Dimens.R2 / 2.0#
        rL = RoundOff(rL, (ThisDoc.Draft.SilkRnd / 2.0#))
        PinB = ThisDoc.Comp.Pins.B

        ' Inch and mil units take 0.127 and others 0.125, so the dot is 0.254 or 0.25 across.
        If ThisDoc.Unit >= iUnit.Inches Then
            diameter = 0.127
        Else
            diameter = 0.125
        End If
        ' The dot spans twice the base diameter. dx is the pad-to-silk clearance plus one dot
        ' width, and it is the standoff used for every position below.
        csize.D = 2.0# * diameter

        dx = ThisDoc.Rule.Silk2Pad + csize.D

        GndPos = ThisDoc.Comp.Pins.Pin1Loc
        Select Case GndPos
            Case 1 'Pin1 - topleft
                ' In Y the dot clears pin 1's pad by halfX1 + dx. It is rounded up for top corners
                ' and down for bottom corners, so rounding never pulls it back toward the pad.
                x = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + dx
                pol.Y = RoundUp(x, ThisDoc.Proc.Setting.XYrnd)
                ' On the left side the smaller X wins: either the body half-width plus dx, or pin
                ' 1's outer pad edge plus one dot width. For example, with A = 6, dx = 0.5, pin 1
                ' at X = -3.8 and Y1 = 1.6, Extent is -3.5 and maxext is -4.35, so maxext is used.
                Extent = -(ThisDoc.Comp.Dimens.A.nom / 2.0#) - dx
                maxext = LandPatrn.Pins(1).Loc.X - (LandPatrn.Dimens.Y1 / 2.0#) + csize.D
                If Extent < maxext Then
                    pol.X = RoundDown(Extent, ThisDoc.Proc.Setting.XYrnd)
                Else
                    pol.X = RoundUp(maxext, ThisDoc.Proc.Setting.XYrnd)
                End If

            Case PinB 'bottom left
                x = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - dx
                pol.Y = RoundDown(x, ThisDoc.Proc.Setting.XYrnd)
                Extent = -(ThisDoc.Comp.Dimens.A.nom / 2.0#) - dx
                maxext = LandPatrn.Pins(1).Loc.X - (LandPatrn.Dimens.Y1 / 2.0#) + csize.D
                If Extent < maxext Then
                    pol.X = RoundDown(Extent, ThisDoc.Proc.Setting.XYrnd)
                Else
                    pol.X = RoundUp(maxext, ThisDoc.Proc.Setting.XYrnd)
                End If

            Case PinB + 1 'bottom right
                x = 0.25
                x = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - dx
                pol.Y = RoundDown(x, ThisDoc.Proc.Setting.XYrnd)

                ' On the right side the test is mirrored, and the larger of the two X values wins.
                Extent = (ThisDoc.Comp.Dimens.A.nom / 2.0#) + dx
                maxext = LandPatrn.Pins(1).Loc.X + (LandPatrn.Dimens.Y1 / 2.0#) - csize.D
                If Extent > maxext Then
                    pol.X = RoundDown(Extent, ThisDoc.Proc.Setting.XYrnd)
                Else
                    pol.X = RoundUp(maxext, ThisDoc.Proc.Setting.XYrnd)
                End If

            Case ThisDoc.Comp.Pins.SigPos 'top right
                x = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + dx
                pol.Y = RoundUp(x, ThisDoc.Proc.Setting.XYrnd)

                Extent = (ThisDoc.Comp.Dimens.A.nom / 2.0#) + dx
                maxext = LandPatrn.Pins(1).Loc.X + (LandPatrn.Dimens.halfY1) - csize.D
                If Extent > maxext Then
                    pol.X = RoundDown(Extent, ThisDoc.Proc.Setting.XYrnd)
                Else
                    pol.X = RoundUp(maxext, ThisDoc.Proc.Setting.XYrnd)
                End If

            Case Else 'other

                ' For a pin 1 that is not in a corner, Y comes unrounded from the component pin at
                ' Pin1Loc. X is placed beyond pin 1's pad on the side where pin 1 lies.
                pol.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
                If LandPatrn.Pins(1).Loc.X < 0 Then
                    x = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 - dx
                    pol.X = RoundDown(x, ThisDoc.Proc.Setting.XYrnd)
                Else
                    x = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 + dx
                    pol.X = RoundDown(x, ThisDoc.Proc.Setting.XYrnd)
                End If

        End Select

        csize.D = 2.0# * diameter
        i = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(i)
        ' The dot uses the dot width as its line width.
        LandPatrn.Artworks(i) = CreateCircle(LayerNumber.SST, pol, "T", csize, csize.D)

    End Sub


    ''' <summary>
    ''' Draws the assembly-layer outline with its pin-1 mark, the optional pad outlines, and the A
    ''' and B callouts. The body size comes from the max, min or nominal dimensions according to
    ''' AssyMap.
    ''' </summary>
    Private Sub CreateDipAsyOtl()
        Dim i, j, k As Integer, hW, hL As Double, msg As String
        Dim pol As sLoc, otl As sRect, cir As sCirc, offset As Double = 0.25

        ' An AssyMap of 0 selects max, 2 selects min, and any other value selects nominal. msg
        ' holds the matching resource text, which is later appended to the A and B labels.
        Select Case ThisDoc.Draft.AssyMap
            Case 0 'Max
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                msg = My.Resources.String_max
            Case 2 'Min
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                msg = My.Resources.String_min
            Case Else 'Nom
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                msg = My.Resources.String_nom
        End Select
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

        ' AssyRef.size is set and rounded before this exit, so it holds the body size even when
        ' AsyLn is zero or less and nothing is drawn.
        If ThisDoc.Draft.AsyLn <= 0 Then Exit Sub

        ' polsize is shared module state, so shrinking it to the smaller body side here also
        ' changes the mark size in any later call that reads polsize.
        If AssyRef.size.W < polsize Or AssyRef.size.H < polsize Then
            If AssyRef.size.W < AssyRef.size.H Then
                polsize = AssyRef.size.W
            Else
                polsize = AssyRef.size.H
            End If
        End If
        ' A circle is used only when the body is more than 3 marks wide and 4 marks tall;
        ' otherwise a triangle is used. For example, W = 6, H = 10 and polsize = 1.5 pass the
        ' test, because 6 > 4.5 and 10 > 6.
        If AssyRef.size.W > (3 * polsize) And AssyRef.size.H > (4 * polsize) Then
            k = 0
        Else
            k = 1
        End If

        hW = AssyRef.size.W / 2.0#
        hL = AssyRef.size.H / 2.0#

        ' i holds Pins.B only for the corner matching below, and it is reused later as the pad
        ' loop counter.
        i = ThisDoc.Comp.Pins.B

        Select Case ThisDoc.Comp.Pins.Pin1Loc
            Case 1  'topleft
                pol.X = -hW
                pol.Y = hL

                Select Case k
                    Case 0 'Cornerok
                        'Add offset for lines
                        pol.X = pol.X + 1
                        pol.Y = pol.Y - 1
                        cir.D = polsize
                        j = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(j)
                        LandPatrn.Artworks(j) = CreateCircle(LayerNumber.ADT, pol, "T", cir, ThisDoc.Draft.AsyLn)
                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.ADT, pol, 0.0#, polsize)
                End Select

            Case i 'bottom left
                pol.X = -hW
                pol.Y = -hL

                Select Case k
                    Case 0 'Cornerok
                        'Add offset for lines
                        pol.X = pol.X + 1
                        pol.Y = pol.Y + 1
                        cir.D = polsize
                        j = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(j)
                        LandPatrn.Artworks(j) = CreateCircle(LayerNumber.ADT, pol, "T", cir, ThisDoc.Draft.AsyLn)
                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.ADT, pol, 270.0#, polsize)
                End Select

            Case i + 1 'bottom right
                pol.X = hW
                pol.Y = -hL

                Select Case k
                    Case 0 'Cornerok
                        'Add offset for lines
                        pol.X = pol.X - 1
                        pol.Y = pol.Y + 1
                        cir.D = polsize
                        j = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(j)
                        LandPatrn.Artworks(j) = CreateCircle(LayerNumber.ADT, pol, "T", cir, ThisDoc.Draft.AsyLn)
                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.ADT, pol, 180.0#, polsize)
                End Select

            Case ThisDoc.Comp.Pins.SigPos 'top right
                pol.X = hW
                pol.Y = hL

                Select Case k
                    Case 0 'Cornerok
                        'Add offset for lines
                        pol.X = pol.X - 1
                        pol.Y = pol.Y - 1
                        cir.D = polsize
                        j = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(j)
                        LandPatrn.Artworks(j) = CreateCircle(LayerNumber.ADT, pol, "T", cir, ThisDoc.Draft.AsyLn)
                    Case 1 ' Triangle
                        CreatePolTriangle(LayerNumber.ADT, pol, 90.0#, polsize)
                End Select

        End Select

        'Draw box on all pads
        If ThisDoc.Proc.Setting.LandsOnAssembly = LndOnAsy.outline Then
            ' Each pad outline is the pad size reduced by one line width. A round outline uses the
            ' reduced Y1 as its diameter.
            otl.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
            otl.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
            cir.D = otl.size.W
            ' The loop starts at index 1, so Pins(0) never gets an outline. Pads with bShow False
            ' are skipped.
            For i = 1 To UBound(LandPatrn.Pins)
                If LandPatrn.Pins(i).bShow Then
                    pol.X = LandPatrn.Pins(i).Loc.X
                    pol.Y = LandPatrn.Pins(i).Loc.Y
                    If i = 1 Then
                        ' Pin 1 may have its own shape. Any shape other than PadShape.Rect is
                        ' drawn as a circle.
                        k = ThisDoc.Proc.Setting.Pin1Shape
                    Else
                        k = ThisDoc.Proc.Setting.PadShape
                    End If
                    j = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(j)
                    If k = PadShape.Rect Then
                        LandPatrn.Artworks(j) = CreateRect(LayerNumber.ADT, pol, DimMod.Top, otl, ThisDoc.Draft.AsyLn)
                    Else
                        LandPatrn.Artworks(j) = CreateCircle(LayerNumber.ADT, pol, DimMod.Top, cir, ThisDoc.Draft.AsyLn)
                    End If
                End If
            Next
        End If

        'Draw outline for the assembly operation
        pol.X = 0.0#
        pol.Y = 0.0#
        ' otl is reset to the body size here, so the callouts below measure the body and not the
        ' pads.
        otl.size.W = AssyRef.size.W
        otl.size.H = AssyRef.size.H
        j = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(j)
        LandPatrn.Artworks(j) = CreateRect(LayerNumber.ADT, pol, DimMod.Top, otl, ThisDoc.Draft.AsyLn)

        'Dim Measurement
        j = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(j)
        LandPatrn.DimPts(j).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(j).View = "T"
        LandPatrn.DimPts(j).PtA.X = -(otl.size.W / 2.0#)
        LandPatrn.DimPts(j).PtA.Y = -(otl.size.H / 2.0#)
        LandPatrn.DimPts(j).PtB.X = -LandPatrn.DimPts(j).PtA.X
        LandPatrn.DimPts(j).PtB.Y = LandPatrn.DimPts(j).PtA.Y
        ' This mirrors the silkscreen callouts but uses AsyLn for the offset. The horizontal A
        ' callout sits below the body and the vertical B callout sits to its right.
        LandPatrn.DimPts(j).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2.0#
        LandPatrn.DimPts(j).Offset = DimMod.Up
        LandPatrn.DimPts(j).Extend = DimMod.Lt
        LandPatrn.DimPts(j).Orient = DimMod.H
        LandPatrn.DimPts(j).Value = "A" & msg

        j = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(j)
        LandPatrn.DimPts(j).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(j).View = "T"
        LandPatrn.DimPts(j).PtA.X = otl.size.W / 2.0#
        LandPatrn.DimPts(j).PtA.Y = -(otl.size.H / 2.0#)
        LandPatrn.DimPts(j).PtB.X = LandPatrn.DimPts(j).PtA.X
        LandPatrn.DimPts(j).PtB.Y = -LandPatrn.DimPts(j).PtA.Y
        LandPatrn.DimPts(j).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2.0#
        LandPatrn.DimPts(j).Offset = DimMod.Up
        LandPatrn.DimPts(j).Extend = DimMod.DnRt
        LandPatrn.DimPts(j).Orient = DimMod.V
        LandPatrn.DimPts(j).Value = "B" & msg

    End Sub

#End Region

#Region "SIP Calculations"

    ''' <summary>
    ''' Draws the component-layer view of a SIP: the nominal A × B body at the origin, one rectangle
    ''' per visible lead, and the A and B callouts.
    ''' </summary>
    Private Sub AddSipCompTop()
        Dim i, j As Integer, pol, cornerpin As sLoc, comp As sRect

        pol.X = 0.0#
        pol.Y = 0.0#
        comp.size.W = ThisDoc.Comp.Dimens.A.nom
        comp.size.H = ThisDoc.Comp.Dimens.B.nom
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, pol, DimMod.Top, comp, 0.0#)

        ' Every lead rectangle is T1 wide and centred at X = 0. Only its Y position and height
        ' vary.
        comp.size.W = ThisDoc.Comp.Dimens.T1.nom
        pol.X = 0.0#
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            cornerpin.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.X
            cornerpin.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.Y
            ' A lead is drawn only when its land sits exactly on the mapped component pin position
            ' and is marked shown. The equality is exact, so any small offset skips the lead.
            If LandPatrn.Pins(i).Loc.X = cornerpin.X And LandPatrn.Pins(i).Loc.Y = cornerpin.Y And LandPatrn.Pins(i).bShow Then
                pol.Y = cornerpin.Y
                ' A lead that shares a Y with corner pin 0 or 1 is (W1 + W2) / 2 tall, and that
                ' height is saved in CornerPinW for use elsewhere. y is module state and is
                ' overwritten again below.
                If cornerpin.Y = CornerPins(0).Y Or cornerpin.Y = CornerPins(1).Y Then
                    comp.size.H = (ThisDoc.Comp.Dimens.W2.nom + ThisDoc.Comp.Dimens.W1.nom) / 2.0#
                    CornerPinW = comp.size.H
                    comp.size.halfH = comp.size.H / 2.0#
                    y = comp.size.H / 2.0#

                    If cornerpin.X = CornerPins(0).X And cornerpin.Y = CornerPins(0).Y Then
                        ' The centre shifts by halfH - W1/2, so one edge stays at the W1 lead
                        ' edge. For example, with W1 = 0.5 and W2 = 1.0, H is 0.75 and the shift
                        ' is 0.125. Corners 0 and 2 shift down, and the others shift up.
                        pol.Y = pol.Y - comp.size.halfH + ThisDoc.Comp.Dimens.W1.half
                    ElseIf cornerpin.X = CornerPins(1).X And cornerpin.Y = CornerPins(1).Y Then
                        pol.Y = pol.Y + comp.size.halfH - ThisDoc.Comp.Dimens.W1.half
                    ElseIf cornerpin.X = CornerPins(2).X And cornerpin.Y = CornerPins(2).Y Then
                        pol.Y = pol.Y - comp.size.halfH + ThisDoc.Comp.Dimens.W1.half
                    Else
                        pol.Y = pol.Y + comp.size.halfH - ThisDoc.Comp.Dimens.W1.half
                    End If
                Else
                    ' Any other lead uses the full W2 as its height.
                    comp.size.H = ThisDoc.Comp.Dimens.W2.nom
                End If
                j = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(j)
                LandPatrn.Comp(j) = CreateRect(LayerNumber.Comp, pol, DimMod.Top, comp, 0.0#, "H")
            End If
        Next

        'Dim Measurement
        y = -ThisDoc.Comp.Dimens.B.half
        ' x and y are module-level variables holding half of B and A. With A = 10 and B = 4,
        ' callout A runs from (-5, -2) to (5, -2), and callout B runs from (5, -2) to (5, 2).
        x = ThisDoc.Comp.Dimens.A.half
        j = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(j)
        LandPatrn.DimPts(j).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(j).View = DimMod.Top
        LandPatrn.DimPts(j).PtA.X = -x
        LandPatrn.DimPts(j).PtA.Y = y
        LandPatrn.DimPts(j).PtB.X = x
        LandPatrn.DimPts(j).PtB.Y = y
        LandPatrn.DimPts(j).Align = y
        LandPatrn.DimPts(j).Offset = DimMod.Up
        LandPatrn.DimPts(j).Extend = DimMod.Lt
        LandPatrn.DimPts(j).Orient = DimMod.H
        LandPatrn.DimPts(j).Value = "A"

        j = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(j)
        LandPatrn.DimPts(j).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(j).View = DimMod.Top
        LandPatrn.DimPts(j).PtA.X = x
        LandPatrn.DimPts(j).PtA.Y = y
        LandPatrn.DimPts(j).PtB.X = x
        LandPatrn.DimPts(j).PtB.Y = -y
        LandPatrn.DimPts(j).Align = x
        LandPatrn.DimPts(j).Offset = DimMod.Rt
        LandPatrn.DimPts(j).Extend = DimMod.UpRt
        LandPatrn.DimPts(j).Orient = DimMod.V
        LandPatrn.DimPts(j).Value = "B"
    End Sub

#End Region

End Module
