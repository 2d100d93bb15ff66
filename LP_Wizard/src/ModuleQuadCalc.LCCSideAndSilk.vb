' Builds drawing data for a leadless part: a side view of the component with its dimension
' markers, and a top silkscreen outline. Two silk variants exist, one for a pattern with a tab and
' one without. Every routine reads settings from ThisDoc and appends to arrays in LandPatrn,
' growing each array with ReDim Preserve to the index its Get…Size helper returns. The silk
' routines depend on LandPatrn.Dimens G1min, G2min, X2 and Y2 already being filled in. They write
' R1 and R2 before calling AddSilkPol, AddSilkDims and AddPostAssyDot, so those three always see
' the outline just chosen.
Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Draws the side view on the Comp layer. It places the body outline, a line inset by Radius,
    ''' one lead rectangle per pin, a shorter overlay on shown pins and two end bands, then records
    ''' the L2, pitch and W dimension markers. It only reads ThisDoc; its output goes to
    ''' LandPatrn.Comp and LandPatrn.DimPts.
    ''' </summary>
    Private Sub AddLCCCompSide()
        Dim NumArts As Integer
        Dim Enh As Boolean = False
        Dim bFound As Boolean = False
        Dim Idx As Integer
        Dim Posn As LPCore.Data.Structures.sLoc
        Dim Line As LPCore.Data.Structures.sLoc
        Dim LeadLen As Double
        Dim LeadSpan As Double
        Dim PinOfst As Double
        Dim Rect As LPCore.Data.Structures.sRect
        Const Radius As Double = 0.2
        Dim GridSx As Double = Radius / 2
        ' Centring the body at half of H1.max puts its left edge on X = 0, where the pitch and W
        ' dimensions below are aligned.
        Posn.X = ThisDoc.Comp.Dimens.H1.max / 2
        Posn.Y = 0
        Rect.size.H = ThisDoc.Comp.Dimens.L2.nom
        Rect.size.W = ThisDoc.Comp.Dimens.H1.max
        NumArts = GetCompArtSize()
        ' The index from GetCompArtSize becomes the new upper bound, and Preserve keeps every
        ' element added earlier.
        ReDim Preserve LandPatrn.Comp(NumArts)
        LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "")
        Posn.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        ' The line starts at the top edge, Radius in from the right side, and its Line value of
        ' (0, -L2.nom) matches the body height.
        Posn.X = Rect.size.W - Radius

        Line.X = 0
        Line.Y = -ThisDoc.Comp.Dimens.L2.nom

        NumArts = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(NumArts)
        LandPatrn.Comp(NumArts) = CreateLine(LayerNumber.Comp, Posn, DimMod.Side, Line, 0, "")

        ' Lead rectangles are H1.max minus Radius wide and centred on half that width, so they run
        ' from X = 0 up to the inset line: with H1.max 0.9 they cover 0 to 0.7.
        Rect.size.W = ThisDoc.Comp.Dimens.H1.max - Radius
        Rect.size.H = ThisDoc.Comp.Dimens.W1.nom
        Posn.X = Rect.size.W / 2

        For Idx = 1 To ThisDoc.Comp.Pins.B
            Posn.Y = ThisDoc.Comp.Pins.Pin(Idx).Loc.Y
            If bFound = False Then
                bFound = True
                ' PinOfst is set on the first pass only, to the negated Y of pin 1, and later
                ' centres the W dimension; if Pins.B is below 1 the loop never runs and PinOfst
                ' stays 0.
                PinOfst = -Posn.Y
            End If

            NumArts = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(NumArts)
            ' Hidden pins still get a lead rectangle, but it is flagged "H"; shown pins get an
            ' unflagged one.
            If ThisDoc.Comp.Pins.Pin(Idx).bShow Then
                LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "")
            Else
                LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "H")
            End If


        Next

        Rect.size.H = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 ' remove the emboss 1/3 of legs to allow for radius on the end without an edge
        Posn.X = Rect.size.W / 2

        ' This second pass lays a rectangle with the trailing True flag over each shown lead, at
        ' the same X and width but two thirds the height: W1 0.3 gives 0.2, leaving 0.05 uncovered
        ' on each side.
        For Idx = 1 To ThisDoc.Comp.Pins.B
            Posn.Y = ThisDoc.Comp.Pins.Pin(Idx).Loc.Y

            'Don't erase silkscreen in the center of unprinted pins
            If ThisDoc.Comp.Pins.Pin(Idx).bShow Then
                NumArts = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(NumArts)
                LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "", True)
            End If
        Next

        'Draw the lines between the pads to look like a QFN 
        Dim Jndex As Double

        ' Jndex centres a band T1 tall against each end of the body: L2 4.0 and T1 0.5 give ±1.75,
        ' so the bands span 1.5 to 2.0 and -2.0 to -1.5 and meet the body edges at ±2.0.
        Jndex = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.T1.nom) / 2

        Rect.size.H = ThisDoc.Comp.Dimens.T1.nom
        Posn.Y = -Jndex

        NumArts = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(NumArts)
        LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "H")


        Posn.Y = Jndex
        NumArts = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(NumArts)
        LandPatrn.Comp(NumArts) = CreateRect(LayerNumber.Comp, Posn, DimMod.Side, Rect, 0, "H")

        ' The "L2" marker sits on the right edge at X = H1.max and spans ±B.nom/2, offset to the
        ' right.
        LeadLen = ThisDoc.Comp.Dimens.H1.max
        LeadSpan = ThisDoc.Comp.Dimens.B.nom / 2

        Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Idx)
        LandPatrn.DimPts(Idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Idx).View = DimMod.Side
        LandPatrn.DimPts(Idx).PtA.X = LeadLen
        LandPatrn.DimPts(Idx).PtA.Y = -LeadSpan
        LandPatrn.DimPts(Idx).PtB.X = LeadLen
        LandPatrn.DimPts(Idx).PtB.Y = LeadSpan
        LandPatrn.DimPts(Idx).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Idx).Offset = DimMod.Rt
        LandPatrn.DimPts(Idx).Extend = DimMod.UpRt
        LandPatrn.DimPts(Idx).Orient = DimMod.V
        LandPatrn.DimPts(Idx).Value = "L2"

        ' The pitch marker is added only when SigPos is at least 4. It runs between the negated Y
        ' of pins 1 and 2 on the X = 0 edge, pushed out by two left offsets so it clears the W
        ' marker.
        If ThisDoc.Comp.Pins.SigPos >= 4 Then
            LeadLen = 0.0
            Idx = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Idx)
            LandPatrn.DimPts(Idx).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(Idx).View = DimMod.Side
            LandPatrn.DimPts(Idx).PtA.X = LeadLen
            LandPatrn.DimPts(Idx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(Idx).PtB.X = LeadLen
            LandPatrn.DimPts(Idx).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(Idx).Align = LeadLen
            LandPatrn.DimPts(Idx).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(Idx).Extend = DimMod.DnLt
            LandPatrn.DimPts(Idx).Orient = DimMod.V
            LandPatrn.DimPts(Idx).Value = "P"
        End If

        LeadLen = 0
        LeadSpan = ThisDoc.Comp.Dimens.W1.nom / 2

        'Label the dimension W1 if the part has a center ground pad

        Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Idx)
        LandPatrn.DimPts(Idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Idx).View = DimMod.Side
        LandPatrn.DimPts(Idx).PtA.X = LeadLen
        ' The W marker spans W1.nom centred on PinOfst, so it uses the same negated-Y sign as the
        ' pitch marker.
        LandPatrn.DimPts(Idx).PtA.Y = PinOfst - LeadSpan
        LandPatrn.DimPts(Idx).PtB.X = LeadLen
        LandPatrn.DimPts(Idx).PtB.Y = PinOfst + LeadSpan
        LandPatrn.DimPts(Idx).Align = LeadLen
        LandPatrn.DimPts(Idx).Offset = DimMod.Lt
        LandPatrn.DimPts(Idx).Extend = DimMod.UpLt
        LandPatrn.DimPts(Idx).ForceOut = True
        LandPatrn.DimPts(Idx).Orient = DimMod.V
        If ThisDoc.Comp.Misc.hasThermalTab Then
            LandPatrn.DimPts(Idx).Value = "W1"
        Else
            LandPatrn.DimPts(Idx).Value = "W"
        End If

    End Sub

    ''' <summary>
    ''' Sizes the silk outline against both the pads and the tab. LoX and HiY are the outline
    ''' extents that clear the pads, and HghRec and LowRec are the extents around the tab. On a side
    ''' where the outline would fall inside the tab region, open pieces are drawn instead of a
    ''' closed rectangle. If both sides conflict, no outline is drawn and the warning is raised.
    ''' </summary>
    Private Sub AddSilkWithTab()

        ' The warning is cleared first and set again only in the branch where both axes conflict.
        LandPatrn.Warn.SilkOtl = False

        Dim NumArts As Integer
        Dim bArtTop As Boolean
        Dim bArtLft As Boolean
        Dim Idx As Integer
        Dim fAdjX As Double
        Dim fAdjY As Double
        Dim MinSpace As Double
        Dim LoX As Double
        Dim HiY As Double
        Dim LowRec As Double
        Dim HghRec As Double
        Dim Posn As LPCore.Data.Structures.sLoc
        Dim Rect As LPCore.Data.Structures.sRect
        Dim Poly() As LPCore.Data.Structures.sPlySgmnt
        Dim Jndex As Integer
        Dim Clearance1 As Double
        Dim Clearance2 As Double

        ' MinSpace is 1.0 for millimetre or micrometre documents and 1.27 otherwise, and it later
        ' gates the polarity mark.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            MinSpace = 1.0
        Else
            MinSpace = 1.27
        End If

        ' Silk legibility. We try to assure the artwork is buffered from the pad by common Silk-To-Pad
        ' clearance. Silkscreen is not allowed inside the Assy outline. PLP may have to exceed the Clearance
        ' to achieve the assy rule. 

        Clearance1 = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad)

        ' With SilkLn 0.15 and Silk2Pad 0.2, Clearance1 is 0.55, so a G1min of 3.0 gives 2.45
        ' before rounding down to SilkRnd. R1 keeps that full width and LoX holds its CalcHalf.
        LoX = LandPatrn.Dimens.G1min - Clearance1
        LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundDown(LoX, ThisDoc.Draft.SilkRnd)
        LoX = CalcHalf(LP_Misc.Rounding.RoundDown(LoX, ThisDoc.Draft.SilkRnd)) 'This variable is used everywhere below

        ' The tab extent adds the same clearance but rounds up, while the pad side rounds down.
        ' bArtLft is set when the outline's X extent ends inside the tab's.
        HiY = LandPatrn.Dimens.X2 + Clearance1
        HghRec = CalcHalf(LP_Misc.Rounding.RoundUp(HiY, ThisDoc.Draft.SilkRnd)) 'This variable is only used on next line

        'Use the equivalent of W/2
        If LoX < HghRec Then bArtLft = True Else bArtLft = False


        ' The Y axis repeats the same steps from G2min and Y2, giving R2, HiY, LowRec and bArtTop.
        HiY = LandPatrn.Dimens.G2min - Clearance1
        LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundDown(HiY, ThisDoc.Draft.SilkRnd)
        HiY = CalcHalf(LP_Misc.Rounding.RoundDown(HiY, ThisDoc.Draft.SilkRnd)) 'This variable is used everywhere below

        LowRec = LandPatrn.Dimens.Y2 + Clearance1
        LowRec = CalcHalf(LP_Misc.Rounding.RoundUp(LowRec, ThisDoc.Draft.SilkRnd)) 'This variable is only used on next line

        'Use the equivalent of W/2
        If HiY < LowRec Then bArtTop = True Else bArtTop = False


        ' fAdjX and fAdjY are the signed margins between the outline and tab extents, and they are
        ' negative on a conflicting axis. Clearance2 is the thin-gap threshold, four times line
        ' width plus pad clearance.
        fAdjX = LoX - HghRec : fAdjY = HiY - LowRec : Clearance2 = (4 * ThisDoc.Draft.SilkLn) + (4 * ThisDoc.Rule.Silk2Pad)

        ' Zeroing R1 and R2 here also skips the polarity block below.
        If bArtTop And bArtLft Then
            LandPatrn.Dimens.R1 = 0.0
            LandPatrn.Dimens.R2 = 0.0
            Idx = -1
            LandPatrn.Warn.SilkOtl = True
        ElseIf bArtTop Then

            'Some of the small capacitors were hitting this code, and the smaller tabs it wasn't set up to handle.
            If (LandPatrn.Dimens.G1min - LandPatrn.Dimens.X2) < Clearance2 Then
                Dim temparray(0) As LPCore.Data.Structures.sLoc

                ' Each piece is a vertical run of length R2 starting at Y = -HiY, one at X = -LoX
                ' and one at X = +LoX.
                Posn.X = -LoX : Posn.Y = -HiY : temparray(0).X = Posn.X : temparray(0).Y = Posn.Y + LandPatrn.Dimens.R2
                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)

                LandPatrn.Artworks(NumArts) = CreateLine(LayerNumber.SST, Posn, "T", temparray(0), ThisDoc.Draft.SilkLn, "")

                Posn.X = LoX : Posn.Y = -HiY : temparray(0).X = Posn.X : temparray(0).Y = Posn.Y + LandPatrn.Dimens.R2

                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)

                LandPatrn.Artworks(NumArts) = CreateLine(LayerNumber.SST, Posn, "T", temparray(0), ThisDoc.Draft.SilkLn, "")

                Idx = -1
            Else
                ' Otherwise two three-segment polylines start at (-HghRec, -HiY) and step using
                ' fAdjX and R2.
                ReDim Poly(2)
                Posn.X = -HghRec : Posn.Y = -HiY
                For Jndex = 0 To 2
                    Poly(Jndex).Type = Shape.Line.Name
                Next
                Poly(0).Line.Endpoint.X = -fAdjX : Poly(0).Line.Endpoint.Y = 0
                Poly(1).Line.Endpoint.X = -fAdjX : Poly(1).Line.Endpoint.Y = LandPatrn.Dimens.R2
                Poly(2).Line.Endpoint.X = 0 : Poly(2).Line.Endpoint.Y = LandPatrn.Dimens.R2

                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)
                LandPatrn.Artworks(NumArts) = CreatePoly(LayerNumber.SST, Posn, "T", Poly, ThisDoc.Draft.SilkLn)

                ' Negating the start point and every endpoint gives the second polyline as a 180°
                ' rotation of the first about the origin.
                Posn.X = -Posn.X : Posn.Y = -Posn.Y
                Poly(0).Line.Endpoint.X = fAdjX : Poly(0).Line.Endpoint.Y = 0
                Poly(1).Line.Endpoint.X = fAdjX : Poly(1).Line.Endpoint.Y = -LandPatrn.Dimens.R2
                Poly(2).Line.Endpoint.X = 0 : Poly(2).Line.Endpoint.Y = -LandPatrn.Dimens.R2


                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)
                LandPatrn.Artworks(NumArts) = CreatePoly(LayerNumber.SST, Posn, "T", Poly, ThisDoc.Draft.SilkLn)

            End If
        ElseIf bArtLft Then
            ' This is the same thin-gap test as the top case, measured on G2min against Y2.
            If (LandPatrn.Dimens.G2min - LandPatrn.Dimens.Y2) < Clearance2 Then

                Dim temparray(0) As LPCore.Data.Structures.sLoc

                ' These are horizontal runs of length R1 starting at X = -LoX, one at Y = -HiY and
                ' one at Y = +HiY, so the second is a mirror across the X axis rather than a
                ' rotation.
                Posn.X = -LoX : Posn.Y = -HiY : temparray(0).X = Posn.X + LandPatrn.Dimens.R1 : temparray(0).Y = Posn.Y
                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)

                LandPatrn.Artworks(NumArts) = CreateLine(LayerNumber.SST, Posn, "T", temparray(0), ThisDoc.Draft.SilkLn)

                ReDim temparray(0)
                Posn.X = -LoX : Posn.Y = HiY : temparray(0).X = Posn.X + LandPatrn.Dimens.R1 : temparray(0).Y = Posn.Y

                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)

                LandPatrn.Artworks(NumArts) = CreateLine(LayerNumber.SST, Posn, "T", temparray(0), ThisDoc.Draft.SilkLn)
            Else
                ReDim Poly(2)
                ' This branch follows the polyline scheme of the top case, starting at (-LoX,
                ' -LowRec) and stepping with fAdjY and R1, and the second polyline is again the
                ' 180° rotation.
                Posn.X = -LoX : Posn.Y = -LowRec
                For Jndex = 0 To 2
                    Poly(Jndex).Type = Shape.Line.Name
                Next
                Poly(0).Line.Endpoint.X = 0 : Poly(0).Line.Endpoint.Y = -fAdjY
                Poly(1).Line.Endpoint.X = LandPatrn.Dimens.R1 : Poly(1).Line.Endpoint.Y = -fAdjY
                Poly(2).Line.Endpoint.X = LandPatrn.Dimens.R1 : Poly(2).Line.Endpoint.Y = 0
                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)
                LandPatrn.Artworks(NumArts) = CreatePoly(LayerNumber.SST, Posn, "T", Poly, ThisDoc.Draft.SilkLn)

                Posn.X = -Posn.X : Posn.Y = -Posn.Y
                Poly(0).Line.Endpoint.X = 0 : Poly(0).Line.Endpoint.Y = fAdjY
                Poly(1).Line.Endpoint.X = -LandPatrn.Dimens.R1 : Poly(1).Line.Endpoint.Y = fAdjY
                Poly(2).Line.Endpoint.X = -LandPatrn.Dimens.R1 : Poly(2).Line.Endpoint.Y = 0


                NumArts = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(NumArts)
                LandPatrn.Artworks(NumArts) = CreatePoly(LayerNumber.SST, Posn, "T", Poly, ThisDoc.Draft.SilkLn)

            End If
        Else
            'Adding Silk to Component Pkg center section.
            Rect.size.W = LandPatrn.Dimens.R1
            Rect.size.H = LandPatrn.Dimens.R2
            NumArts = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(NumArts)
            ' Posn is never assigned in this method, so it keeps the structure default (0, 0), and
            ' the R1 by R2 rectangle is centred on the origin.
            LandPatrn.Artworks(NumArts) = CreateRect(LayerNumber.SST, Posn, "T", Rect, ThisDoc.Draft.SilkLn)
        End If

        ' The polarity mark is skipped when the outline was suppressed, or when both margins are
        ' below MinSpace. For example, in millimetres fAdjX 0.4 and fAdjY 0.6 skip it.
        If LandPatrn.Dimens.R1 <> 0 Then
            If Not (fAdjX < MinSpace And fAdjY < MinSpace) Then
                Clearance2 = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad) + MinSpace
                ' Clearance2 is reused as the emboss threshold: 0.15 + 0.4 + 1.0 = 1.55 in the
                ' example figures.
                If fAdjX > Clearance2 Or fAdjY > Clearance2 Then
                    Idx = 0   ' no need to emboss the artwork
                Else
                    Idx = 1   ' emboss the artwork
                End If
                AddSilkPol(Idx)
            End If
        End If

        ' Dimensions and the assembly dot are added on every path, including when the outline was
        ' suppressed.
        AddSilkDims()
        AddPostAssyDot()

    End Sub

    ''' <summary>
    ''' Draws a closed R1 by R2 outline at the origin when both pad gaps are wide enough, then picks
    ''' the polarity selector from the outline size and adds dimensions and the dot.
    ''' </summary>
    Private Sub AddSilkNoTab()
        LandPatrn.Warn.SilkOtl = False

        Dim NumArts As Integer
        Dim Clearance As Double
        Dim Circ As LPCore.Data.Structures.sCirc
        Dim RngClear As Double
        Dim Posn As LPCore.Data.Structures.sLoc
        Posn.X = 0 : Posn.Y = 0
        Dim Jndex As Integer
        Dim UnitSize As Double
        Dim Rect As LPCore.Data.Structures.sRect

        ' The entry threshold is rounded up to SilkRnd: Silk2Pad 0.2 and SilkLn 0.15 give 0.85.
        Clearance = (2 * ThisDoc.Rule.Silk2Pad) + (3 * ThisDoc.Draft.SilkLn)
        Clearance = LP_Misc.Rounding.RoundUp(Clearance, ThisDoc.Draft.SilkRnd)

        ' If either gap fails, nothing is drawn and R1 and R2 are not written here, so the
        ' selection below uses whatever values they already hold.
        If LandPatrn.Dimens.G1min > Clearance And LandPatrn.Dimens.G2min > Clearance Then
            ' The inner clearance is 0.2 + 0.3 = 0.5 in the example, so a G1min of 3.0 gives an R1
            ' of 2.5 before rounding down.
            Clearance = ThisDoc.Rule.Silk2Pad + (2 * ThisDoc.Draft.SilkLn)
            RngClear = LandPatrn.Dimens.G1min - Clearance
            LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundDown(RngClear, ThisDoc.Draft.SilkRnd)
            RngClear = LandPatrn.Dimens.G2min - Clearance
            LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundDown(RngClear, ThisDoc.Draft.SilkRnd)

            Rect.size.W = LandPatrn.Dimens.R1
            Rect.size.H = LandPatrn.Dimens.R2
            NumArts = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(NumArts)
            LandPatrn.Artworks(NumArts) = CreateRect(LayerNumber.SST, Posn, "T", Rect, ThisDoc.Draft.SilkLn)
        End If

        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            UnitSize = 1.0
        Else
            UnitSize = 1.27
        End If
        Circ.D = UnitSize / 2
        ' The selector is 0 only when R1 exceeds 3 units and R2 exceeds 4 units. In millimetres,
        ' R1 3.5 with R2 4.5 gives 0, while R2 3.9 gives 1, the value the tab routine uses to
        ' request embossed art.
        If LandPatrn.Dimens.R1 > (3 * UnitSize) And LandPatrn.Dimens.R2 > (4 * UnitSize) Then Jndex = 0 Else Jndex = 1
        ' Unlike the tab routine, this one always calls AddSilkPol.
        AddSilkPol(Jndex)
        AddSilkDims()
        AddPostAssyDot()
    End Sub

End Module
