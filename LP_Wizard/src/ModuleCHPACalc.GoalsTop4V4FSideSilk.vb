Option Strict Off
Option Explicit On

Imports LPCore.LayerNumber
Imports LP_Misc.Rounding
Imports LPCore.Data.Structures

Partial Module ModuleCHPACalc


#Region "   --- CHP A/B Module Level Variables --- "

#End Region

#Region "   --- CHP A/B Macros --- "

    Private Sub Add4VGoalsTop()
        ' Add a set of four triangular vertical goals
        ' Note: This is intended for use in creating C-Series CHP landpatterns

        Dim i, j, k As Integer
        Dim TriPts() As sPlySgmnt
        Dim pt As sLoc
        pt.X = 0
        pt.Y = 0
        Dim ptLast, ptCap As sLoc
        Dim W, L As Double


        Dim Angle As Integer
        Dim CapPoly() As sPlySgmnt

        ' Set-up dimensions to be used to create polygonal shapes
        L = ThisDoc.Comp.Dimens.L1.nom / 2
        W = ThisDoc.Comp.Dimens.L2.nom / 2

        ReDim TriPts(2)
        TriPts(0).Type = Shape.Line.Name
        TriPts(1).Type = Shape.Circ.Name
        TriPts(2).Type = Shape.Line.Name
        TriPts(0).Line.Endpoint.X = 0
        TriPts(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        Angle = 60
        ' The diameter is divided by Sin(Angle) so that the 2*Angle arc spans a chord of 2*W1/3.
        ' For W1 = 0.6, D is about 0.462 and the chord is 0.4. Angle must still be 60 here and for
        ' CapPoly below, because the pin loop overwrites it with each goal's rotation.
        TriPts(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(Angle)
        TriPts(1).Circ.StartAngle = -Angle
        TriPts(1).Circ.Sweep = 2 * Angle
        TriPts(2).Line.Endpoint.X = 0
        TriPts(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom

        ReDim CapPoly(2)
        CapPoly(0).Type = Shape.Line.Name
        CapPoly(1).Type = Shape.Circ.Name
        CapPoly(2).Type = Shape.Line.Name
        CapPoly(0).Line.Endpoint.X = 0
        CapPoly(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom / 6
        CapPoly(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W2.nom / 3 / Calculations.Sin(Angle)
        CapPoly(1).Circ.StartAngle = -Angle
        CapPoly(1).Circ.Sweep = 2 * Angle
        CapPoly(2).Line.Endpoint.X = 0
        CapPoly(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        ptCap.X = 0
        ptCap.Y = -ThisDoc.Comp.Dimens.W1.nom

        ' Place pin 1 and pin 2 side goals
        j = ThisDoc.Comp.Pins.B + 2
        ' Map sorts pins by side: 1 is the top pin, 2 to B+1 are the left pins, j (B+2) is the
        ' bottom pin, and any larger value is a right pin. Top and bottom goals use the W2 shapes,
        ' left and right goals the W1 shapes.
        For k = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(k).Map = 1 Then
                ' Place goals below top side pin
                pt.X = LandPatrn.Pins(k).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                pt.Y = W
                Angle = 90
            ElseIf LandPatrn.Pins(k).Map > 1 And LandPatrn.Pins(k).Map < j Then
                ' Place goals to the right of left side pins
                pt.Y = LandPatrn.Pins(k).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                pt.X = -L
                Angle = 0
            ElseIf LandPatrn.Pins(k).Map = j Then
                ' Place goals above bottom side pins
                pt.X = LandPatrn.Pins(k).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                pt.Y = -W
                Angle = 270
            Else
                ' Place goals to the left of right side pins
                pt.Y = LandPatrn.Pins(k).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                pt.X = L
                Angle = 180
            End If
            ' AddGoalArt gives the next goal index, and ReDim Preserve grows Goals to it without
            ' dropping the goals already placed.
            i = AddGoalArt()
            ReDim Preserve LandPatrn.Goals(i)

            ' Hidden pins still get a goal in this loop, a straight line to ptCap marking a via in
            ' pad, instead of a shaped goal.
            If LandPatrn.Pins(k).bShow = True Then
                If LandPatrn.Pins(k).Map = 1 Or LandPatrn.Pins(k).Map = j Then
                    ' Create a cap goal
                    LandPatrn.Goals(i) = CreatePoly( _
                    Goal, pt, DimMod.Top, CapPoly, 0, Angle, False, "", False)
                Else
                    ' Create a tab goal
                    LandPatrn.Goals(i) = CreatePoly( _
                    Goal, pt, DimMod.Top, TriPts, 0, Angle, False, "", False)
                End If
            Else
                ' Create a via in pad goal.
                LandPatrn.Goals(i) = CreateLine( _
                Goal, pt, DimMod.Top, ptCap, 0, "")
            End If
        Next k

        ' Add goals along the right-side of the left pins
        ' and the left side of the right pins
        Dim MyPitch As Double
        ' MyPitch is the gap between neighbouring pins of a row; for Pitch 0.8 and W1 0.5 each gap
        ' line is 0.3 long.
        MyPitch = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' Start at the lower edge of pin 2, the first left-side pin. The right-row lines reuse the
        ' same Y, so they assume the right pins sit at the same heights as the left pins.
        pt.Y = ThisDoc.Comp.Pins.Pin(2).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        ' One line is made per gap between the B pins of a row; with B below 2 no gap lines are
        ' made.
        For k = 1 To ThisDoc.Comp.Pins.B - 1
            ' Add goals along right-side of left pins
            pt.X = -L
            ptLast.X = 0
            ptLast.Y = -MyPitch
            i = AddGoalArt()
            ReDim Preserve LandPatrn.Goals(i)
            LandPatrn.Goals(i) = CreateLine( _
            Goal, pt, DimMod.Top, ptLast, 0, "")

            ' Add goals along left-side of right pins
            pt.X = L
            i = AddGoalArt()
            ReDim Preserve LandPatrn.Goals(i)
            LandPatrn.Goals(i) = CreateLine( _
            Goal, pt, DimMod.Top, ptLast, 0, "")

            pt.Y = pt.Y - ThisDoc.Comp.Dimens.Pitch
        Next k

        ' *******************************************************************
        ' Add Additional Capacitor Goals Along Top Side Pins
        ReDim TriPts(2)
        ' ReDim without Preserve has reset every segment, so no arc data from the first shapes
        ' carries into these rectangles.
        For k = 0 To 2
            TriPts(k).Type = Shape.Line.Name
        Next k
        TriPts(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        TriPts(0).Line.Endpoint.Y = 0
        TriPts(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        TriPts(2).Line.Endpoint.X = 0
        TriPts(2).Line.Endpoint.Y = TriPts(1).Line.Endpoint.Y
        ReDim CapPoly(2)
        For k = 0 To 2
            CapPoly(k).Type = Shape.Line.Name
        Next k
        CapPoly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
        CapPoly(0).Line.Endpoint.Y = 0
        CapPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        CapPoly(2).Line.Endpoint.X = 0
        CapPoly(2).Line.Endpoint.Y = CapPoly(1).Line.Endpoint.Y

        For k = 1 To ThisDoc.Comp.Pins.SigPos
            ' Segment 1's X is only filled here, copied from segment 0, so each rectangle is T1
            ' (or T2) deep.
            TriPts(1).Line.Endpoint.X = TriPts(0).Line.Endpoint.X
            CapPoly(1).Line.Endpoint.X = CapPoly(0).Line.Endpoint.X
            ' Unlike the first loop, hidden pins get no rectangle here.
            If LandPatrn.Pins(k).bShow = True Then
                If LandPatrn.Pins(k).Map = 1 Then
                    ' Place tant. cap goals below top side pin
                    pt.X = LandPatrn.Pins(k).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                    pt.Y = W
                    Angle = 90
                ElseIf LandPatrn.Pins(k).Map > 1 And LandPatrn.Pins(k).Map < j Then
                    ' Place goals to the right of left side pins
                    pt.Y = LandPatrn.Pins(k).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    pt.X = -L
                    Angle = 0
                ElseIf LandPatrn.Pins(k).Map = j Then
                    ' Place tant. cap goals above bottom side pins
                    pt.X = LandPatrn.Pins(k).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                    pt.Y = -W
                    Angle = 270
                Else
                    ' Place goals to the left of right side pins
                    pt.Y = LandPatrn.Pins(k).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    pt.X = L
                    Angle = 180
                End If

                ' Add the new tantalum cap goal
                i = AddGoalArt()
                ReDim Preserve LandPatrn.Goals(i)

                If LandPatrn.Pins(k).Map = 1 Or LandPatrn.Pins(k).Map = j Then
                    LandPatrn.Goals(i) = CreatePoly( _
                    Goal, pt, DimMod.Top, CapPoly, 0, Angle, False, "", False)
                Else
                    LandPatrn.Goals(i) = CreatePoly( _
                    Goal, pt, DimMod.Top, TriPts, 0, Angle, False, "", False)
                End If

            End If
        Next k

        ' *******************************************************************
        ' Add Channels Between Pins
        ' Dimension the outer extents of the filled tantalum "channels"
        Dim ChnW, ChnL, Poly1PtA, Poly1PtB, Poly2PtA As Double
        Dim ChnPts() As sPlySgmnt
        ChnW = ThisDoc.Comp.Dimens.W2.nom
        ' The channel length across the body is L1 less W2, halved per side; for L1 = 3 and W2 =
        ' 0.6, Poly1PtA is 1.2.
        ChnL = ThisDoc.Comp.Dimens.L1.nom - ChnW
        Poly1PtA = ChnL / 2
        ' ChnW is reused here: it held W2 above and now holds the span of one row of B pins. For B
        ' = 4, Pitch 0.8 and W1 0.5 the span is 2.9 and Poly2PtA is 1.45; with L2 = 4, Poly1PtB is
        ' 1.1, so each channel is 0.55 tall.
        ChnW = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + _
               ThisDoc.Comp.Dimens.W1.nom
        Poly1PtB = ThisDoc.Comp.Dimens.L2.nom - ChnW
        Poly2PtA = ChnW / 2

        ' Dimension and create the four channel polygons
        ReDim ChnPts(1)
        ' Cases 1 and 3 change only X values and reuse pt.Y and ChnPts(0) as left by cases 0 and
        ' 2, so the four cases must run in this order.
        For k = 0 To 3
            Select Case k
                Case 0
                    ' Set up dimensions for the upper left-hand channel
                    pt.X = -L
                    pt.Y = Poly2PtA
                    ChnPts(0).Type = Shape.Line.Name
                    ChnPts(1).Type = Shape.Line.Name
                    ChnPts(0).Line.Endpoint.X = 0
                    ChnPts(0).Line.Endpoint.Y = Poly1PtB / 2
                    ChnPts(1).Line.Endpoint.X = Poly1PtA
                    ChnPts(1).Line.Endpoint.Y = ChnPts(0).Line.Endpoint.Y
                Case 1
                    ' Set up dimensions for the upper right-hand channel
                    pt.X = L
                    ChnPts(1).Line.Endpoint.X = -Poly1PtA
                Case 2
                    ' Set up dimensions for the lower left-hand channel
                    pt.X = -L
                    pt.Y = -Poly2PtA
                    ChnPts(0).Line.Endpoint.Y = -Poly1PtB / 2
                    ChnPts(1).Line.Endpoint.X = Poly1PtA
                    ChnPts(1).Line.Endpoint.Y = ChnPts(0).Line.Endpoint.Y
                Case 3
                    ' Set up dimensions for the lower right-hand channel
                    pt.X = L
                    ChnPts(1).Line.Endpoint.X = -Poly1PtA
            End Select
            ' Create the polygon
            i = AddGoalArt()
            ReDim Preserve LandPatrn.Goals(i)
            LandPatrn.Goals(i) = CreatePoly( _
            Goal, pt, DimMod.Top, ChnPts, 0, 0, False, "", False)
        Next k
        ' End Add Channels Between Pins
        ' *******************************************************************

    End Sub

    Private Sub Add4FGoalsTop()
        ' Add a set of four rectangular vertical goals
        ' Add triangular goals along top and left vertical pins

        Dim i, j, k As Integer
        Dim pt, Pin As sLoc
        Dim bSide() As sPlySgmnt
        Dim Angle As Integer
        Dim capSide() As sPlySgmnt
        Dim rect As sRect
        Dim L, W As Double

        ' Create body goal
        pt.X = 0
        pt.Y = 0
        ' The body goal covers the nominal L1 by L2 outline centred on the origin; the side
        ' rectangles below are placed on its half sizes.
        rect.size.W = ThisDoc.Comp.Dimens.L1.nom
        rect.size.H = ThisDoc.Comp.Dimens.L2.nom
        rect.size.halfW = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        rect.size.halfH = CalcHalf(ThisDoc.Comp.Dimens.L2.nom)
        i = AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = CreateRect( _
        LayerNumber.Goal, pt, DimMod.Top, rect, 0, "", False)

        ' Set-up dimensions to be used to create polygonal shapes
        L = ThisDoc.Comp.Dimens.L1.nom / 2
        W = ThisDoc.Comp.Dimens.L2.nom / 2

        Pin.X = 0
        Pin.Y = -ThisDoc.Comp.Dimens.W1.nom
        j = ThisDoc.Comp.Pins.B + 2

        ReDim bSide(2)
        For k = 0 To UBound(bSide)
            bSide(k).Type = Shape.Line.Name
        Next k
        bSide(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        bSide(0).Line.Endpoint.Y = 0
        bSide(1).Line.Endpoint.X = bSide(0).Line.Endpoint.X
        bSide(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        bSide(2).Line.Endpoint.X = 0
        bSide(2).Line.Endpoint.Y = bSide(1).Line.Endpoint.Y

        ReDim capSide(2)
        For k = 0 To UBound(capSide)
            capSide(k).Type = Shape.Line.Name
        Next k
        capSide(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
        capSide(0).Line.Endpoint.Y = 0
        capSide(1).Line.Endpoint.X = capSide(0).Line.Endpoint.X
        capSide(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        capSide(2).Line.Endpoint.X = 0
        capSide(2).Line.Endpoint.Y = capSide(1).Line.Endpoint.Y

        ' Place pin 1 and pin 2 side goals
        For k = 1 To ThisDoc.Comp.Pins.SigPos
            bSide(1).Line.Endpoint.X = bSide(0).Line.Endpoint.X
            capSide(1).Line.Endpoint.X = capSide(0).Line.Endpoint.X
            ' Only shown pins get a side goal, and these goals go on the BodyGoal layer rather
            ' than Goal.
            If LandPatrn.Pins(k).bShow = True Then
                If LandPatrn.Pins(k).Map = 1 Then
                    ' Place goals below top side pin
                    pt.X = LandPatrn.Pins(k).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                    pt.Y = rect.size.halfH
                    Angle = 90
                ElseIf LandPatrn.Pins(k).Map > 1 And LandPatrn.Pins(k).Map < j Then
                    ' Place goals to the right of left side pins
                    pt.Y = LandPatrn.Pins(k).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    pt.X = -rect.size.halfW
                    Angle = 0
                ElseIf LandPatrn.Pins(k).Map = j Then
                    ' Place goals above bottom side pins
                    pt.X = LandPatrn.Pins(k).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                    pt.Y = -rect.size.halfH
                    Angle = 270
                Else
                    ' Place goals to the left of right side pins
                    pt.Y = LandPatrn.Pins(k).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    pt.X = rect.size.halfW
                    Angle = 180
                End If

                i = AddGoalArt()
                ReDim Preserve LandPatrn.Goals(i)

                If LandPatrn.Pins(k).Map = 1 Or LandPatrn.Pins(k).Map = j Then
                    LandPatrn.Goals(i) = CreatePoly( _
                    LayerNumber.Goal, pt, DimMod.Top, capSide, 0, Angle, False, "", False)
                Else
                    LandPatrn.Goals(i) = CreatePoly( _
                    LayerNumber.Goal, pt, DimMod.Top, bSide, 0, Angle, False, "", False)
                End If
            End If
        Next k

    End Sub

    Private Sub Add2SideSilk()
        ' Add silk screen lines to draw a box around the component.
        Dim i, j As Integer
        Dim halfSilkLn, NomHalfR1 As Double
        Dim P As sLoc
        Dim Pts() As sLoc
        Dim Segs() As sPlySgmnt
        Dim SilkRect As sRect


        ' Determine the silk reference dimensions A and B, using either the
        ' max, nominal, or min rule of the component.
        Select Case ThisDoc.Draft.SilkMap
            ' SilkMap 0 picks max and 2 picks min; any other value, including an out-of-range one,
            ' falls to nominal.
            Case 0
                ' Calculate maximum dimensions
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
            Case 2
                ' Calculate minimum dimensions
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
            Case Else
                ' Calculate nominal dimensions
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End Select

        ' With SilkLn zero or negative nothing is drawn, R1 and R2 keep their previous values, and
        ' no dimensions or assembly dot are added.
        If ThisDoc.Draft.SilkLn > 0 Then
            ' Compare the silk x-dimension with that of the mounting area (Z1max)
            ' Silk must be outside of the pad area to avoid DRC interference.
            LandPatrn.Dimens.R1 = RoundOff( _
            SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = RoundOff( _
            SilkRef.size.H, ThisDoc.Draft.SilkRnd)

            ' Despite its name, this is the full clearance: the line width plus twice the
            ' silk-to-pad rule. For SilkLn 0.12 and Silk2Pad 0.2 it is 0.52.
            halfSilkLn = _
            ThisDoc.Draft.SilkLn + _
            2 * ThisDoc.Rule.Silk2Pad
            Dim minY As Double
            ' minY is the pad extent plus the clearance, rounded up so that rounding never shrinks
            ' the clearance; NomHalfR1 is what remains of R2 after it.
            minY = RoundUp(PadExtentsB + halfSilkLn, ThisDoc.Draft.SilkRnd)
            NomHalfR1 = LandPatrn.Dimens.R2 - minY

            ' A full rectangle is used only when the rounded outline clears Z1max by the clearance
            ' along X.
            If (LandPatrn.Dimens.R1 >= _
            LandPatrn.Dimens.Z1max + halfSilkLn) Then
                ' If there is room in the x dimension to place a silk
                ' outline, then place a generic silk outline as a rectangle.
                P.X = 0
                P.Y = 0
                SilkRect.size.W = LandPatrn.Dimens.R1
                SilkRect.size.H = LandPatrn.Dimens.R2
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateRect( _
                LayerNumber.SST, P, "T", SilkRect, ThisDoc.Draft.SilkLn, "", False)

            ElseIf (NomHalfR1 > ThisDoc.Draft.SilkLn) Then
                ' If enough height remains outside the pads, two open brackets are drawn at top
                ' and bottom instead of a closed box, and the outline warning is cleared.
                LandPatrn.Warn.SilkOtl = False
                halfSilkLn = _
                ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
                ' The segment Y values NomHalfR1/2, NomHalfR1/2 and 0 trace a bracket of height
                ' NomHalfR1/2 and width R1, starting at the left end.
                P.X = -LandPatrn.Dimens.R1 / 2
                P.Y = minY / 2
                ReDim Segs(2)
                For j = 0 To 2
                    Segs(j).Type = Shape.Line.Name
                Next j
                Segs(0).Line.Endpoint.X = 0
                Segs(0).Line.Endpoint.Y = NomHalfR1 / 2
                Segs(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
                Segs(2).Line.Endpoint.X = Segs(1).Line.Endpoint.X
                Segs(2).Line.Endpoint.Y = Segs(1).Line.Endpoint.Y - Segs(0).Line.Endpoint.Y
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreatePoly( _
                LayerNumber.SST, P, "T", Segs, ThisDoc.Draft.SilkLn, 0, False, "", False)
                ' Negating P.Y and every segment Y mirrors the same bracket below the X axis; both
                ' must flip together.
                P.Y = -P.Y
                ' Mirror on the x-axis
                Segs(0).Line.Endpoint.Y = -Segs(0).Line.Endpoint.Y
                Segs(1).Line.Endpoint.Y = -Segs(1).Line.Endpoint.Y
                Segs(2).Line.Endpoint.Y = -Segs(2).Line.Endpoint.Y
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreatePoly( _
                LayerNumber.SST, P, "T", Segs, ThisDoc.Draft.SilkLn, 0, False, "", False)

                If ((LandPatrn.Dimens.G1min > 3 * polsize) And _
                (LandPatrn.Dimens.R2 > 4 * polsize)) Then
                    j = 0
                ElseIf (NomHalfR1 > 2 * polsize) Then
                    j = 1
                End If

                ' Otherwise place the silk between the pads
            Else
                ' Place generic outline
                P.X = 0
                P.Y = 0
                ' When neither fits, the outline height falls back to the rounded L2.max, and minY
                ' is half of it rounded to half the silk grid.
                LandPatrn.Dimens.R2 = RoundOff( _
                ThisDoc.Comp.Dimens.L2.max, ThisDoc.Draft.SilkRnd)
                minY = LandPatrn.Dimens.R2 / 2
                minY = RoundOff( _
                minY, ThisDoc.Draft.SilkRnd / 2)

                ' Use G1min and ThisDoc.Draft.SilkLn to determine if silk line has to be broken
                ' up or can be carried across the part.
                ' Place generic silk outline
                halfSilkLn = _
                2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                ' This is the threshold for a box between the pad rows: two clearances plus three
                ' line widths, rounded up. For Silk2Pad 0.2 and SilkLn 0.12 that is 0.76 before
                ' rounding.
                halfSilkLn = RoundUp(halfSilkLn, ThisDoc.Draft.SilkRnd)
                If LandPatrn.Dimens.G1min > halfSilkLn Then
                    halfSilkLn = _
                    ThisDoc.Rule.Silk2Pad + 2 * ThisDoc.Draft.SilkLn
                    ' The box width is G1min less one clearance and two line widths, rounded on
                    ' the XY grid rather than the silk grid; with G1min 1.5 and the values above
                    ' it is 1.06.
                    NomHalfR1 = LandPatrn.Dimens.G1min - halfSilkLn
                    LandPatrn.Dimens.R1 = RoundOff( _
                    NomHalfR1, ThisDoc.Proc.Setting.XYrnd)
                    SilkRect.size.W = LandPatrn.Dimens.R1
                    SilkRect.size.H = LandPatrn.Dimens.R2
                    i = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = CreateRect( _
                    LayerNumber.SST, P, "T", SilkRect, ThisDoc.Draft.SilkLn, "", False)
                Else
                    ' This is the narrower fallback: a single centre line needs only two
                    ' clearances plus one line width.
                    halfSilkLn = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                    halfSilkLn = RoundUp(halfSilkLn, ThisDoc.Draft.SilkRnd)
                    If LandPatrn.Dimens.G1min >= halfSilkLn Then
                        P.X = 0
                        P.Y = -minY
                        ' R1 equals the line width so that Add2SideSilkDims skips the R1 dimension
                        ' for this single line.
                        LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                        ReDim Pts(0)

                        Pts(0).X = P.X
                        Pts(0).Y = LandPatrn.Dimens.R2
                        i = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(i)
                        LandPatrn.Artworks(i) = CreateLine( _
                        LayerNumber.SST, P, "T", Pts(0), ThisDoc.Draft.SilkLn, "")
                    Else
                        ' Eliminate the silk here
                        LandPatrn.Warn.SilkOtl = True
                        ' Zero R1 and R2 make Add2SideSilkDims add no dimensions.
                        LandPatrn.Dimens.R1 = 0
                        LandPatrn.Dimens.R2 = 0
                    End If
                End If
            End If
            Add2SideSilkDims()
            Add2SideAssyDot()
        End If

    End Sub

    Private Sub Add2SideSilkDims()
        ' Add dimensions R1, R2 to the silkscreen outline

        Dim i As Integer
        ' R1 is dimensioned only when it is nonzero and wider than the silk line, so the
        ' single-line case is skipped.
        If LandPatrn.Dimens.R1 <> 0 Then
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
                i = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = LayerNumber.SST
                LandPatrn.DimPts(i).View = "T"
                LandPatrn.DimPts(i).PtA.X = -LandPatrn.Dimens.R1 / 2
                LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2
                LandPatrn.DimPts(i).PtB.X = -LandPatrn.DimPts(i).PtA.X
                LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
                ' The dimension line sits below the outline, at half of V2 plus the line width.
                LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2
                LandPatrn.DimPts(i).Offset = DimMod.Up
                LandPatrn.DimPts(i).Extend = DimMod.Lt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "R1"
            End If
        End If
        ' R2 is dimensioned up the edge at X = R1/2 whenever it is nonzero, including the
        ' single-line case.
        If LandPatrn.Dimens.R2 <> 0 Then
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.SST
            LandPatrn.DimPts(i).View = "T"
            LandPatrn.DimPts(i).PtA.X = LandPatrn.Dimens.R1 / 2
            LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.R2 / 2
            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
            LandPatrn.DimPts(i).PtB.Y = -LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
            LandPatrn.DimPts(i).Offset = DimMod.Up
            LandPatrn.DimPts(i).Extend = DimMod.DnRt
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "R2"
        End If

    End Sub

#End Region

End Module
