' Builds the drawn artwork for a generic header or DSUB footprint. It covers the component-layer
' circles and body outline, the assembly and silkscreen outlines, the reference-designator text,
' and finally shifts the pattern origin. UpdateGenericArt drives the sequence and calls
' AddGenericCompTop and, for DSUB parts, DrawDsubCompShell, plus many module-level helpers. All
' three routines read the shared ThisDoc, LandPatrn, BodyOffset and CalcType state. Each drawn
' item is appended to LandPatrn.Comp or LandPatrn.Artworks by growing the array with ReDim
' Preserve at the index the size helper returns, so earlier items are kept.
Imports LPCore.Data.Structures
Imports LPCore
Imports LP_Misc.Rounding

Partial Module ModuleHdrCalc

    ''' <summary>
    ''' Runs the whole artwork pass in a fixed order: body-dependent layers first, then center
    ''' lines, text and the pad check, and last the origin shift by CYOffset. The shift comes last,
    ''' so every item above is placed with the unshifted origin.
    ''' </summary>
    Private Sub UpdateGenericArt()

        Dim Ht As Double
        Dim Line As Double
        Dim cArc As sCirc
        Dim P1 As sLoc
        Dim S As sRect
        Dim Sw As Double
        Dim i As Integer

        ' A nominal body width A of zero or less means no body, and only the pin, hole and V1/V2
        ' outline art is drawn.
        If ThisDoc.Comp.Dimens.A.nom > 0 Then                'Body is present, draw shell

            Call AddGenericCompTop(True)                        'create component top layer

            If CalcType = CompType.DSUB Then
                Call DrawDsubCompShell()
            End If

            ' Each drafting option is enabled by a positive line width or height, so a zero value
            ' skips that layer entirely.
            If ThisDoc.Draft.BdyOtl > 0 Then
                Call AddGeneric3DOtl()
            End If

            If ThisDoc.Draft.AsyLn > 0 Then
                Call CreateGenericAsyOtl()                      'create assembly outline

                Select Case CalcType
                    Case CompType.DSUB
                        Call DrawDsubAsyShell()             'draw dsub shell around assembly outline
                        Call AddDsubAssyPin1()              'create pin 1 on assembly layer

                    Case CompType.SHDR
                        Call AddHdrAssyPin1()

                End Select

            End If

            LandPatrn.Warn.SilkOtl = False                  'assume plastic body not rectangular
            If ThisDoc.Draft.SilkLn > 0 Then
                ' The silk height passed on to CreateGenericSilkLines is four times the silk line
                ' width, e.g. 0.2 gives 0.8.
                Ht = 4 * ThisDoc.Draft.SilkLn
                S.size.W = LandPatrn.Dimens.R1
                S.size.H = LandPatrn.Dimens.R2
                S.size.halfW = CalcHalf(S.size.W)
                S.size.halfH = CalcHalf(S.size.H)
                ' The halves are written back into LandPatrn.Dimens because the corner arcs below
                ' and possibly other routines read halfR1/halfR2 rather than S.
                LandPatrn.Dimens.halfR1 = S.size.halfW
                LandPatrn.Dimens.halfR2 = S.size.halfH

                P1.X = Round5(LandPatrn.OriginOffset.X + BodyOffset.X)
                P1.Y = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y)
                ' Bit value 2 of MountStyle marks the tapered DSUB shell, the same test used in
                ' AddGenericCompTop and DrawDsubCompShell; Line then doubles as the silk corner
                ' radius.
                If CalcType = CompType.DSUB And (ThisDoc.Comp.Misc.MountStyle And 2) = 2 Then  'taper shell is present
                    Line = 1.5                               'don't draw top line
                Else
                    Line = 0
                End If

                Call CreateGenericSilkLines(P1, S, BodyOffset, CYOffset, Ht, Line)

                ' With a 1.5 corner inset, a radius-1.5 arc is placed at each corner, centered
                ' Line in from both edges. Example: R1 = 12, R2 = 8, P1 = (0,0) gives centers
                ' (-4.5,2.5), (4.5,2.5), (4.5,-2.5), (-4.5,-2.5) with start angles 180, 270, 0,
                ' 90.
                If Line > 0 Then
                    cArc.R = Line                           'chamfer the corners
                    cArc.D = 2 * cArc.R
                    cArc.StartAngle = 180
                    cArc.Sweep = 90
                    cArc.Loc.X = Round5(LandPatrn.Dimens.halfR1 * -1 + Line + P1.X)
                    cArc.Loc.Y = Round5(LandPatrn.Dimens.halfR2 - Line + P1.Y)
                    Call CreateArc(cArc)
                    ' Only the coordinate that changes is rewritten between arcs, so the corners
                    ' are visited top-left, top-right, bottom-right, bottom-left, and each arc
                    ' reuses the other coordinate from the previous one.
                    cArc.StartAngle = 270
                    cArc.Loc.X = Round5(LandPatrn.Dimens.halfR1 - Line + P1.X)
                    Call CreateArc(cArc)
                    cArc.StartAngle = 0
                    cArc.Loc.Y = Round5(LandPatrn.Dimens.halfR2 * -1 + Line + P1.Y)
                    Call CreateArc(cArc)
                    cArc.StartAngle = 90
                    cArc.Loc.X = Round5(LandPatrn.Dimens.halfR1 * -1 + Line + P1.X)
                    Call CreateArc(cArc)
                End If

                ' Silk dimensions use the same center P1 and rectangle S as the silk lines, so
                ' both must be set before this call.
                Call AddGenericSilkDimens(P1, S, CYOffset, 0)

                Call AddHdrPostAssyDot()

            End If

        Else                                                'Body is not present, don't draw shell but keep Dxx dimensions
            ' Without a body, AddGenericCompTop draws the V1 by V2 rectangle instead of the A by B
            ' outline, so the Dxx circles are still produced.
            Call AddGenericCompTop(False)
        End If

        If ThisDoc.Draft.CyLn > 0 Then                     'center lines are present
            Call AddGenericCY(ThisDoc.Draft.XonCY)
        End If

        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then              'assy text is allowed
            Call AddGenericAsyText()
        End If

        If ThisDoc.Draft.SilkTxt.H > 0 Then                'silk text is present
            'determine silk text location
            P1.X = Round5(LandPatrn.OriginOffset.X + BodyOffset.X)
            ' The refdes goes on the side away from pin 1. If pin 1 sits on the bottom row, the
            ' text goes below the body, otherwise above. Example: R2 = 8, text height 1, Silk2Pad
            ' 0.2 puts the text center 4 + 0.5 + 0.2 = 4.7 from the body center.
            If LandPatrn.Pins(1).Loc.Y = BotRowY Then
                P1.Y = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y - LandPatrn.Dimens.R2 / 2 - ThisDoc.Draft.SilkTxt.H / 2 - ThisDoc.Rule.Silk2Pad)
            Else
                P1.Y = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y + LandPatrn.Dimens.R2 / 2 + ThisDoc.Draft.SilkTxt.H / 2 + ThisDoc.Rule.Silk2Pad)
            End If

            ' Stroke width is the height scaled by a percentage ratio, e.g. ratio 10 and height
            ' 1.5 give 0.15 before rounding.
            Sw = ThisDoc.Draft.SilkTxt.Ratio * ThisDoc.Draft.SilkTxt.H / 100
            Sw = Round5(Sw)

            'add silk text layer refdes
            If ThisDoc.Draft.SilkTxt.H > 0 Then
                ' The text is appended at the index from GetArtworkSize, after the array is grown
                ' to that index.
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateText(LayerNumber.SST, P1, "T", ThisDoc.Draft.SilkTxt.H, Sw, 0, strRefDes)
            End If
        End If

        ' The pad-to-pad check runs after all artwork is placed and before the origin is moved.
        Call ChkPads2Pads()

        ' OriginOffset changes only here, after it has served as the reference for every item
        ' above.
        LandPatrn.OriginOffset.X = Round5(LandPatrn.OriginOffset.X + CYOffset.X)
        LandPatrn.OriginOffset.Y = Round5(LandPatrn.OriginOffset.Y + CYOffset.Y)

        'indicate footprint is complete
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub
    ''' <summary>
    ''' Places a Comp-layer circle at each shown pin, mounting hole and keypin, then one body
    ''' outline drawn from OriginOffset plus BodyOffset. The pin, hole and keypin circles are
    ''' located directly from their Loc values because O is still zero at that point.
    ''' </summary>
    Private Sub AddGenericCompTop(ByVal DrawBody As Boolean)
        'adds top layer footprint
        'DrawBody indicates to draw the body outline

        Dim i As Integer
        Dim Idx As Integer
        Dim cCirc As sCirc
        Dim P1 As sLoc
        Dim R1 As sRect
        Dim O As sLoc
        Dim Poly() As sPlySgmnt

        ' All pin circles share the nominal D2 diameter; cCirc is reused afterwards for holes,
        ' keys and the body corner radius.
        cCirc.D = ThisDoc.Comp.Dimens.d2.nom            'D2 dimension diameter
        O.X = 0
        O.Y = 0

        ' Arrays are walked from index 1, so an element at index 0 never gets a circle.
        For i = 1 To UBound(LandPatrn.Pins)             'pin 0 is not used
            If LandPatrn.Pins(i).bShow Then
                P1.X = O.X + LandPatrn.Pins(i).Loc.X
                P1.Y = O.Y + LandPatrn.Pins(i).Loc.Y
                Idx = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Idx)
                LandPatrn.Comp(Idx) = CreateCircle(LayerNumber.Comp, P1, "T", cCirc, 0, "", False)
            End If
        Next i

        If LandPatrn.Mtg IsNot Nothing Then                     'mounting holes are present
            cCirc.D = ThisDoc.Comp.Dimens.Md.nom
            For i = 1 To UBound(LandPatrn.Mtg)
                If LandPatrn.Mtg(i).bShow Then
                    P1.X = O.X + LandPatrn.Mtg(i).Loc.X
                    P1.Y = O.Y + LandPatrn.Mtg(i).Loc.Y
                    Idx = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Idx)
                    LandPatrn.Comp(Idx) = CreateCircle(LayerNumber.Comp, P1, "T", cCirc, 0, "", False)
                End If

            Next i
        End If

        If LandPatrn.Key IsNot Nothing Then                     'keypins are present
            For i = 1 To UBound(LandPatrn.Key)
                If LandPatrn.Key(i).bShow Then
                    ' The first keypin uses Kd1 and every later one Kd2.
                    If i = 1 Then
                        cCirc.D = ThisDoc.Comp.Dimens.Kd1.nom
                    Else
                        cCirc.D = ThisDoc.Comp.Dimens.Kd2.nom
                    End If
                    P1.X = O.X + LandPatrn.Key(i).Loc.X
                    P1.Y = O.Y + LandPatrn.Key(i).Loc.Y
                    Idx = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Idx)
                    LandPatrn.Comp(Idx) = CreateCircle(LayerNumber.Comp, P1, "T", cCirc, 0, "", False)
                End If
            Next i
        End If

        O.X = LandPatrn.OriginOffset.X + BodyOffset.X   'draw rectangular outline coordinates and dimensions
        O.Y = LandPatrn.OriginOffset.Y + BodyOffset.Y

        If DrawBody Then
            ' Only a DSUB with MountStyle bit 2 gets rounded body corners of radius 1.5; every
            ' other case takes the rectangular branch.
            If CalcType = CompType.DSUB And (ThisDoc.Comp.Misc.MountStyle And 2) = 2 Then  'taper shell is present
                cCirc.R = 1.5
            Else
                cCirc.R = 0
            End If
            If cCirc.R > 0 Then        'draw tapered body outline

                ' For the rounded outline, O is recomputed from OriginOffset alone, at the left
                ' edge and one radius above the bottom edge. The segment endpoints, read as
                ' offsets from O, then trace the outline: left edge, top-left arc, top edge,
                ' top-right arc, right edge, bottom-right arc, bottom edge, bottom-left arc.
                cCirc.D = 2 * cCirc.R
                ReDim Poly(7)
                O.X = LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.A.half
                O.Y = LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.B.half + cCirc.R

                Poly(0).Type = Shape.Line.Name
                Poly(0).Line.Endpoint.X = 0
                ' Example: B = 8, radius 1.5 gives a left edge 5 long. The following arc reaches
                ' the top at offset Y 6.5, which is B/2 above the body center. Poly(2) then stops
                ' 1.5 short of the right edge at X = A - 1.5.
                Poly(0).Line.Endpoint.Y = ThisDoc.Comp.Dimens.B.nom - cCirc.D
                Poly(1).Type = Shape.Circ.Name
                Poly(1).Circ.D = cCirc.D
                Poly(1).Circ.StartAngle = 180
                Poly(1).Circ.Sweep = 90

                Poly(2).Type = Shape.Line.Name
                Poly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom - cCirc.R
                Poly(2).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y + cCirc.R
                Poly(3).Type = Shape.Circ.Name
                Poly(3).Circ.D = cCirc.D
                Poly(3).Circ.StartAngle = 270
                Poly(3).Circ.Sweep = 90

                Poly(4).Type = Shape.Line.Name
                Poly(4).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom
                Poly(4).Line.Endpoint.Y = 0
                Poly(5).Type = Shape.Circ.Name
                Poly(5).Circ.D = cCirc.D
                Poly(5).Circ.StartAngle = 0
                Poly(5).Circ.Sweep = 90

                Poly(6).Type = Shape.Line.Name
                Poly(6).Line.Endpoint.X = cCirc.R
                Poly(6).Line.Endpoint.Y = -cCirc.R
                Poly(7).Type = Shape.Circ.Name
                Poly(7).Circ.D = cCirc.D
                Poly(7).Circ.StartAngle = 90
                Poly(7).Circ.Sweep = 90

                Idx = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Idx)
                ' The closed flag is True here, so the last arc joins back to O.
                LandPatrn.Comp(Idx) = CreatePoly(LayerNumber.Comp, O, "T", Poly, 0, 0, True, "", False)
            Else    'draw rectangular body outline

                R1.size.W = ThisDoc.Comp.Dimens.A.nom
                R1.size.H = ThisDoc.Comp.Dimens.B.nom
                R1.size.halfW = R1.size.W / 2
                R1.size.halfH = R1.size.H / 2

                Idx = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Idx)
                LandPatrn.Comp(Idx) = CreateRect(LayerNumber.Comp, O, "T", R1, 0, "", False)
            End If

            ' A shrouded header with MountStyle exactly 1 gets a second rectangle 0.8 smaller in
            ' each direction about the same center O. This reuses R1 from the rectangular branch,
            ' since a DSUB never reaches this test.
            If CalcType = CompType.SHDR And ThisDoc.Comp.Misc.MountStyle = 1 Then   'is a tapered housing
                R1.size.W = R1.size.W - 0.8                 'inset outline 0.4mm on each side
                R1.size.H = R1.size.H - 0.8
                Idx = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Idx)
                LandPatrn.Comp(Idx) = CreateRect(LayerNumber.Comp, O, "T", R1, 0, "", False)
            End If
        Else
            ' The no-body outline takes its size from the land-pattern V1/V2 values rather than
            ' the A/B component dimensions.
            R1.size.W = LandPatrn.Dimens.V1
            R1.size.H = LandPatrn.Dimens.V2

            Idx = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(Idx)
            LandPatrn.Comp(Idx) = CreateRect(LayerNumber.Comp, O, "T", R1, 0, "H", False)
        End If

    End Sub
    ''' <summary>
    ''' Draws the DSUB metal shell on the Comp layer as a single polyline. It is either an open
    ''' square-cornered shape 5.84 tall, or a closed tapered outline with 2.5-radius corners when
    ''' MountStyle bit 2 is set.
    ''' </summary>
    Private Sub DrawDsubCompShell()

        Dim Idx As Integer
        Dim cCirc As sCirc
        Dim O As sLoc
        Dim P1 As sLoc
        Dim Poly() As sPlySgmnt
        Dim R1 As sRect
        Dim aData As sArcData

        ' The slot is reserved up front and filled by whichever branch runs; the optional enlarged
        ' outline later takes a new slot.
        Idx = GetCompArtSize()                              'draw outline
        ReDim Preserve LandPatrn.Comp(Idx)

        'like the assy outline, the shell of the DSUB is drawn as a whole.

        If (ThisDoc.Comp.Misc.MountStyle And 2) = 0 Then   'not a taper so draw simple corners
            ' Square shell: corner radius 1, width Shell.W + 2, fixed height 5.84. Example:
            ' Shell.W = 30 gives a width of 32, with the start point 16 left of the body center.
            cCirc.Sweep = 90
            cCirc.D = 2
            cCirc.R = cCirc.D / 2

            R1.size.W = Shell.size.W + cCirc.D
            R1.size.H = 5.84
            R1.size.halfW = R1.size.W / 2
            R1.size.halfH = R1.size.H / 2

            O.X = Round5(LandPatrn.OriginOffset.X + BodyOffset.X - Shell.size.halfW - cCirc.R)
            O.Y = Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y - ThisDoc.Comp.Dimens.B.half)

            ' Seven segments alternate arcs and lines; the closed flag passed below is False, so
            ' the outline is left open.
            ReDim Poly(6)

            Poly(0).Type = Shape.Circ.Name
            Poly(0).Circ.D = cCirc.D
            Poly(0).Circ.StartAngle = 270
            Poly(0).Circ.Sweep = cCirc.Sweep

            Poly(1).Type = Shape.Line.Name
            Poly(1).Line.Endpoint.X = cCirc.R
            Poly(1).Line.Endpoint.Y = (-R1.size.H) + cCirc.R

            Poly(2).Type = Shape.Circ.Name
            Poly(2).Circ.D = cCirc.D
            Poly(2).Circ.StartAngle = 180
            Poly(2).Circ.Sweep = -cCirc.Sweep

            Poly(3).Type = Shape.Line.Name
            Poly(3).Line.Endpoint.X = R1.size.W - cCirc.D
            Poly(3).Line.Endpoint.Y = -R1.size.H

            Poly(4).Type = Shape.Circ.Name
            Poly(4).Circ.D = cCirc.D
            Poly(4).Circ.StartAngle = 90
            Poly(4).Circ.Sweep = -cCirc.Sweep

            Poly(5).Type = Shape.Line.Name
            Poly(5).Line.Endpoint.X = R1.size.W - cCirc.R
            Poly(5).Line.Endpoint.Y = -cCirc.R

            Poly(6).Type = Shape.Circ.Name
            Poly(6).Circ.D = cCirc.D
            Poly(6).Circ.StartAngle = 180
            Poly(6).Circ.Sweep = cCirc.Sweep

            LandPatrn.Comp(Idx) = CreatePoly(LayerNumber.Comp, O, "T", Poly, 0, 0, False, "", False)

        Else    'shell has a 2 degree taper

            ' Tapered shell: corner diameter 5 (radius 2.5). cCirc.Sweep is reused as the taper
            ' angle fed to Tan for the slanted sides, while the corner arcs sweep 100 and 80 so
            ' the two sweeps on each side add up to 180.
            cCirc.Sweep = 10
            cCirc.D = 5
            cCirc.R = cCirc.D / 2

            R1.size.W = Shell.size.W
            R1.size.halfW = Shell.size.halfW
            R1.size.H = Shell.size.H
            R1.size.halfH = Shell.size.halfH

            ' O is the top-left point where the top edge starts, one radius in from the shell's
            ' left side, so the top line is W - D long, e.g. 30 - 5 = 25.
            O.X = Round5(LandPatrn.OriginOffset.X - R1.size.halfW + cCirc.R)
            O.Y = Round5(LandPatrn.OriginOffset.Y + R1.size.halfH)

            ReDim Poly(7)

            Poly(0).Type = Shape.Line.Name
            Poly(0).Line.Endpoint.X = Round5(R1.size.W - cCirc.D)
            Poly(0).Line.Endpoint.Y = 0

            Poly(1).Type = Shape.Circ.Name
            Poly(1).Circ.D = cCirc.D
            Poly(1).Circ.StartAngle = 270
            Poly(1).Circ.Sweep = 100

            Poly(2).Type = Shape.Line.Name
            ' The lower-right corner center is pulled inward by (H - D) times the taper tangent.
            ' GetArcData gives where that arc starts, so the slanted line ends exactly at the next
            ' arc.
            P1.X = Round5(Poly(0).Line.Endpoint.X - (R1.size.H - cCirc.D) * Tan(cCirc.Sweep))
            P1.Y = -R1.size.H
            aData = GetArcData(P1, cCirc.D, 270, 80)
            Poly(2).Line.Endpoint.X = aData.EndPt.X
            Poly(2).Line.Endpoint.Y = aData.EndPt.Y

            Poly(3).Type = Shape.Circ.Name
            Poly(3).Circ.D = cCirc.D
            Poly(3).Circ.StartAngle = 10
            Poly(3).Circ.Sweep = 80

            Poly(4).Type = Shape.Line.Name
            ' The lower-left corner is offset the same taper distance from the left side,
            ' mirroring the right side.
            Poly(4).Line.Endpoint.X = Round5((R1.size.H - cCirc.D) * Tan(cCirc.Sweep))
            Poly(4).Line.Endpoint.Y = -R1.size.H

            Poly(5).Type = Shape.Circ.Name
            Poly(5).Circ.D = cCirc.D
            Poly(5).Circ.StartAngle = 90
            Poly(5).Circ.Sweep = Poly(3).Circ.Sweep

            Poly(6).Type = Shape.Line.Name
            P1.X = 0
            P1.Y = 0
            ' The last slanted line ends where an arc from O, starting at 90 with a 100 sweep,
            ' would end, so the final 170-degree arc closes back onto the top edge.
            aData = GetArcData(P1, cCirc.D, 90, 100)
            Poly(6).Line.Endpoint.X = aData.EndPt.X
            Poly(6).Line.Endpoint.Y = aData.EndPt.Y

            Poly(7).Type = Shape.Circ.Name
            Poly(7).Circ.D = cCirc.D
            Poly(7).Circ.StartAngle = 170
            Poly(7).Circ.Sweep = Poly(1).Circ.Sweep

            ' The closed flag is True for the tapered shell.
            LandPatrn.Comp(Idx) = CreatePoly(LayerNumber.Comp, O, "T", Poly, 0, 0, True, "", False)

            ' With PinOrder 8, a second outline with the same geometry is added, grown 0.8 in
            ' width, height and corner diameter (0.4 per side). Example: D 5 becomes 5.8, so the
            ' radius is 2.9.
            If ThisDoc.Comp.Pins.PinOrder = 8 Then  'mounting holes are always 2.00mm away
                cCirc.Sweep = 10
                cCirc.D = cCirc.D + 0.8
                cCirc.R = cCirc.D / 2

                R1.size.W = R1.size.W + 0.8
                R1.size.H = R1.size.H + 0.8
                R1.size.halfW = CalcHalf(R1.size.W)
                R1.size.halfH = CalcHalf(R1.size.H)

                O.X = Round5(LandPatrn.OriginOffset.X - R1.size.halfW + cCirc.R)
                O.Y = Round5(LandPatrn.OriginOffset.Y + R1.size.halfH)

                ' Poly is redimensioned without Preserve, so the segments are rebuilt from the
                ' enlarged R1 and cCirc values.
                ReDim Poly(7)

                Poly(0).Type = Shape.Line.Name
                Poly(0).Line.Endpoint.X = Round5(R1.size.W - cCirc.D)
                Poly(0).Line.Endpoint.Y = 0

                Poly(1).Type = Shape.Circ.Name
                Poly(1).Circ.D = cCirc.D
                Poly(1).Circ.StartAngle = 270
                Poly(1).Circ.Sweep = 100

                Poly(2).Type = Shape.Line.Name
                P1.X = Round5(Poly(0).Line.Endpoint.X - (R1.size.H - cCirc.D) * Tan(cCirc.Sweep))
                P1.Y = -R1.size.H
                aData = GetArcData(P1, cCirc.D, 270, 80)
                Poly(2).Line.Endpoint.X = aData.EndPt.X
                Poly(2).Line.Endpoint.Y = aData.EndPt.Y

                Poly(3).Type = Shape.Circ.Name
                Poly(3).Circ.D = cCirc.D
                Poly(3).Circ.StartAngle = 10
                Poly(3).Circ.Sweep = 80

                Poly(4).Type = Shape.Line.Name
                Poly(4).Line.Endpoint.X = Round5((R1.size.H - cCirc.D) * Tan(cCirc.Sweep))
                Poly(4).Line.Endpoint.Y = -R1.size.H

                Poly(5).Type = Shape.Circ.Name
                Poly(5).Circ.D = cCirc.D
                Poly(5).Circ.StartAngle = 90
                Poly(5).Circ.Sweep = Poly(3).Circ.Sweep

                Poly(6).Type = Shape.Line.Name
                P1.X = 0
                P1.Y = 0
                aData = GetArcData(P1, cCirc.D, 90, 100)
                Poly(6).Line.Endpoint.X = aData.EndPt.X
                Poly(6).Line.Endpoint.Y = aData.EndPt.Y

                Poly(7).Type = Shape.Circ.Name
                Poly(7).Circ.D = cCirc.D
                Poly(7).Circ.StartAngle = 170
                Poly(7).Circ.Sweep = Poly(1).Circ.Sweep

                ' The enlarged outline is appended as a separate Comp item after the main shell.
                Idx = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Idx)
                LandPatrn.Comp(Idx) = CreatePoly(LayerNumber.Comp, O, "T", Poly, 0, 0, True, "", False)
            End If
        End If

    End Sub

End Module
