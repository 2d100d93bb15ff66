Imports LP_Wizard.LPWMath
Imports LPCore
Imports LPCore.Data
Imports LP_Misc

Partial Module ModuleCHPACalc

#Region "CHIP ARRAY"

    ''' <summary>Adds two voltage comparators to top view (AAV Option)</summary>
    Private Sub Add2VCompTop()

        Dim iPins As Integer
        Dim iNumV As Integer
        Dim sLoc As structures.sLoc
        Dim Theta As Double
        Dim PinLoc, PinEndLoc As structures.sLoc
        Dim HalfL1, HalfL2 As Double
        Dim HalfT1, HalfT2 As Double
        Dim i As Integer
        Dim sPoly() As structures.sPlySgmnt
        Dim PinRefLoc As structures.sLoc
        Dim HalfE As Double

        'This subroutine creates two voltage comparators

        Const LineIdx As Integer = 0
        Const CircIdx As Integer = 1
        Const NumV As Integer = 1 'One vertical formed by two circular arcs connected by two small lines
        Const NumPoly As Integer = NumV * 3
        Const H As Integer = 0
        Const V As Integer = 1

        PinRefLoc.X = 0#
        PinRefLoc.Y = 0#

        'Rounding down half C1
        ValueToRound = LandPatrn.Dimens.C1 / 2
        HalfL1 = LP_Misc.Rounding.Round5(ValueToRound)

        'Rounding down half of C2
        ValueToRound = LandPatrn.Dimens.C2 / 2
        HalfL2 = LP_Misc.Rounding.Round5(ValueToRound)

        HalfL1 = ThisDoc.Comp.Dimens.L1.nom / 2
        HalfL2 = ThisDoc.Comp.Dimens.L2.nom / 2

        ReDim sPoly(NumPoly - 1)

        'Centerline
        sPoly(LineIdx).Type = Shape.Line.Name
        sPoly(CircIdx).Type = Shape.Circ.Name
        sPoly(LineIdx + NumV * 2).Type = Shape.Line.Name

        'Small line from centerline
        sPoly(LineIdx).Line.Endpoint.X = 0.0#
        sPoly(LineIdx).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom / 6

        'Circle
        Theta = 60
        sPoly(CircIdx).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(Theta)
        sPoly(CircIdx).Circ.StartAngle = -Theta
        sPoly(CircIdx).Circ.Sweep = 2 * Theta

        'From circle to  centerline
        sPoly(LineIdx + NumV * 2).Line.Endpoint.X = 0.0#
        sPoly(LineIdx + NumV * 2).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom

        'Set polygon initial location
        PinEndLoc.X = 0.0#
        PinEndLoc.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom

        'Loop on pins
        For iPins = 1 To ThisDoc.Comp.Pins.SigPos
            'Initial relative location from pin 1
            If LandPatrn.Pins(iPins).Map >= CornerPins(0) And LandPatrn.Pins(iPins).Map <= CornerPins(1) Then
                PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y + Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                PinLoc.X = -HalfL1
                Theta = 0.0#
            Else 'Pins in the right side of the package
                PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                PinLoc.X = HalfL1
                Theta = 180
            End If
            ' i is the slot the new item is written to once the array has been resized to hold it.
            i = GetCompArtSize()
            'Add one new polygon
            ReDim Preserve LandPatrn.Comp(i)
            ' A hidden pin gets a plain line of length W1 in place of the arc, so the centre line
            ' stays continuous.
            If LandPatrn.Pins(iPins).bShow Then
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly, 0, Theta)
            Else
                LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc, 0)
            End If
        Next iPins

        'Adds small vertical lines
        Theta = ThisDoc.Comp.Dimens.Pitch - Globals.ThisDoc.Comp.Dimens.W1.nom
        'Preparing initial vertical line locations from from pin 1
        PinLoc.Y = Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2

        ' B pins per side leave B - 1 gaps; with B of 1 or less no joining lines are drawn.
        For iPins = 1 To Globals.ThisDoc.Comp.Pins.B - 1
            'For the pin on the left side (lowest)
            PinLoc.X = -HalfL1
            PinEndLoc.X = 0.0#
            PinEndLoc.Y = -Theta
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc)
            'For the pin on the right side (highest)
            PinLoc.X = HalfL1 'Start point
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc)
            'Change initial location in Y
            PinLoc.Y = PinLoc.Y - ThisDoc.Comp.Dimens.Pitch
        Next iPins

        ' Polyline endpoints are offsets from PinLoc: out T1, down W1, back to the centre line,
        ' giving an open terminal rectangle.
        ReDim sPoly(2)
        'Centerline (Line #1)
        For i = 0 To 2
            sPoly(i).Type = Shape.Line.Name
        Next i

        sPoly(0).Line.Endpoint.Y = 0.0#   'From centerline to T1
        sPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom 'From T1 to W1 (Line #2)
        sPoly(2).Line.Endpoint.X = 0.0#   'From W1 to centerline (Line #3)
        sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
        sPoly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom  'From centerline to T1
        sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X 'From T1 to W1 (Line #2)

        'Create a track to the left and to the right
        For iPins = 1 To ThisDoc.Comp.Pins.SigPos
            ' Only shown pins get a terminal outline.
            If LandPatrn.Pins(iPins).bShow Then
                'Initial relative location from pin 1
                If LandPatrn.Pins(iPins).Map >= CornerPins(0) And LandPatrn.Pins(iPins).Map <= CornerPins(1) Then
                    PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y + Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = -HalfL1
                    Theta = 0.0#
                Else 'Pins to the right side of the package
                    PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = HalfL1
                    Theta = 180 'Pins in the right side
                End If
                i = GetCompArtSize()
                'Add one new polygon
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly, 0, Theta, , "H")
            End If 'PIN SHOW
        Next iPins

        'Horizontal line over the component
        HalfT1 = ThisDoc.Comp.Dimens.L1.nom
        ' Span from the outer edge of the first terminal to the outer edge of the last. For B = 4,
        ' Pitch = 0.5, W1 = 0.3 this is 1.8; with L2 = 2.0, HalfE is 0.1 and HalfL2 is 0.9.
        HalfT2 = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + _
                  ThisDoc.Comp.Dimens.W1.nom
        HalfE = (ThisDoc.Comp.Dimens.L2.nom - HalfT2) / 2
        HalfL2 = HalfT2 / 2

        ReDim sPoly(2)
        'Set the initial polygon point
        PinLoc.X = -HalfL1
        PinLoc.Y = HalfL2

        'Set points for secondary lines
        sPoly(0).Type = Shape.Line.Name
        sPoly(1).Type = Shape.Line.Name
        sPoly(2).Type = Shape.Line.Name
        sPoly(0).Line.Endpoint.X = 0.0#  'From centerline to E (Line #1)
        ' HalfE is the body margin beyond the outermost terminals. The outline rises by it,
        ' crosses L1 and drops back to the opposite edge.
        sPoly(0).Line.Endpoint.Y = HalfE
        sPoly(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        'From E to 2L (Line #2)
        sPoly(1).Line.Endpoint.Y = sPoly(0).Line.Endpoint.Y
        sPoly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom 'From 2L to Centerline (Line #3)
        sPoly(2).Line.Endpoint.Y = 0.0#

        i = GetCompArtSize()
        'Add one new polygon
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

        'Moving to the other side
        PinLoc.Y = -HalfL2  'Initial polygon point
        ' Mirrors the end line about the X axis for the other end of the body.
        sPoly(0).Line.Endpoint.Y = -sPoly(0).Line.Endpoint.Y
        sPoly(1).Line.Endpoint.Y = sPoly(0).Line.Endpoint.Y

        i = GetCompArtSize()
        'Add one new polygon
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

        'Locations for the rectangles
        HalfL1 = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' Negated Y of the corner pin's inner terminal edge, so the T marker sits at the opposite
        ' end.
        HalfL2 = -(Globals.ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2)

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        'Adds one horizontal triangle to dimension T1
        LandPatrn.DimPts(i).PtA.X = HalfL1
        LandPatrn.DimPts(i).PtA.Y = HalfL2
        LandPatrn.DimPts(i).PtB.X = HalfL1 + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(i).PtB.Y = HalfL2
        ' Places the T marker half of V2 away from the measured edge.
        LandPatrn.DimPts(i).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Rt
        LandPatrn.DimPts(i).Orient = DimMod.H 'Replaces the vertical line
        LandPatrn.DimPts(i).Value = "T"

    End Sub


    ''' <summary>Adds two voltage comparators to top view (two Op Amps Option)</summary>
    Private Sub Add2XCompTop()

        Dim iPins, iNumV As Integer
        Dim sLoc As structures.sLoc
        Dim PinLoc, PinEndLoc As structures.sLoc
        Dim HalfL1, HalfL2, HalfT1, HalfT2 As Double
        Dim i As Integer
        Dim Theta As Integer
        Dim sPoly() As structures.sPlySgmnt
        Dim HalfE As Double

        'This subroutine creates two operational amplifiers

        Const LineIdx As Integer = 0
        Const CircIdx As Integer = 1
        Const NumV As Integer = 1
        Const NumPoly As Integer = NumV * 3
        Const H As Integer = 0
        Const V As Integer = 1

        HalfL1 = Globals.ThisDoc.Comp.Dimens.L1.nom / 2
        HalfL2 = Globals.ThisDoc.Comp.Dimens.L2.nom / 2

        ' Body length less the span from the outer edge of pin 1 to the outer edge of its mirror
        ' pin, halved after Round5 to give the margin at each end. For L2 = 2.0, Pin(1).Y = 0.75,
        ' W2 = 0.3: 2.0 - 1.5 - 0.3 = 0.2, about 0.1 per end.
        ValueToRound = Globals.ThisDoc.Comp.Dimens.L2.nom - 2 * ThisDoc.Comp.Pins.Pin(1).Loc.Y - Globals.ThisDoc.Comp.Dimens.W2.nom
        Dim VertPinsSpacing As Double = LP_Misc.Rounding.Round5(ValueToRound) / 2


        'Substrate Top Surface
        'FIRST OP AMP OUTLINE
        If VertPinsSpacing <= 0 Then
            PinLoc.X = -HalfL1
            PinLoc.Y = (2 * Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y + Globals.ThisDoc.Comp.Dimens.W2.nom) / 2
            PinEndLoc.X = Globals.ThisDoc.Comp.Dimens.L1.nom
            PinEndLoc.Y = 0
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc)
            PinLoc.Y = -PinLoc.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc)

        Else
            ReDim sPoly(4)
            For i = 0 To UBound(sPoly)
                sPoly(i).Type = Shape.Line.Name
            Next i
            'Set the initial polygon point
            PinLoc.X = -HalfL1
            ' Starts VertPinsSpacing below the top edge, steps in by T1/2, rises to the edge,
            ' crosses to L1 - T1/2, drops back and runs out to L1.
            PinLoc.Y = HalfL2 - VertPinsSpacing
            sPoly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2
            sPoly(0).Line.Endpoint.Y = 0.0#
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X ' 2nd Line
            sPoly(1).Line.Endpoint.Y = VertPinsSpacing
            sPoly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom / 2 '3rd Line
            sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
            sPoly(3).Line.Endpoint.X = sPoly(2).Line.Endpoint.X ' 4th line
            sPoly(3).Line.Endpoint.Y = sPoly(0).Line.Endpoint.Y
            sPoly(4).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.L1.nom ' 5th line
            sPoly(4).Line.Endpoint.Y = sPoly(0).Line.Endpoint.Y

            i = GetCompArtSize()
            'Add first op amp 1
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

            'Add band polygon that correspond to the second op amp
            PinLoc.X = -PinLoc.X
            PinLoc.Y = -PinLoc.Y 'Initial polygon point
            sPoly(1).Line.Endpoint.Y = VertPinsSpacing
            sPoly(2).Line.Endpoint.Y = VertPinsSpacing

            i = GetCompArtSize()
            'Add one new polygon
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly, 0, 180)

        End If

        'Small line from centerline
        ReDim sPoly(2)
        For i = 0 To UBound(sPoly)
            sPoly(i).Type = Shape.Line.Name
        Next i

        'Two small lines to the left and two small lines to the right
        If Globals.ThisDoc.Comp.Pins.B = 2 Then
            PinLoc.X = -HalfL1
            ' Reuses VertPinsSpacing; the body-margin value is no longer needed past this point.
            VertPinsSpacing = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Pins.Pin(2).Loc.Y - _
                Globals.ThisDoc.Comp.Dimens.W2.nom
            HalfL2 = ThisDoc.Comp.Pins.Pin(1).Loc.Y - Globals.ThisDoc.Comp.Dimens.W2.nom / 2
            PinLoc.Y = HalfL2  'Initial polygon point
            sPoly(0).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.T1.nom / 2
            sPoly(0).Line.Endpoint.Y = 0.0#
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.Y = -VertPinsSpacing
            sPoly(2).Line.Endpoint.X = 0.0#
            sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)
            PinLoc.X = HalfL1
            ' Negating X makes the same shape point inward from the right edge.
            sPoly(0).Line.Endpoint.X = -sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)
        Else
            'Bottom
            Dim TerminalLineLength As Double
            ' Gap between the W2-wide corner terminal and its W1-wide neighbour. For pins at Y
            ' 0.75 and 0.25, W2 = 0.3, W1 = 0.2: 0.5 - 0.15 - 0.1 = 0.25.
            TerminalLineLength = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Pins.Pin(2).Loc.Y - _
                Globals.ThisDoc.Comp.Dimens.W2.nom / 2 - _
                Globals.ThisDoc.Comp.Dimens.W1.nom / 2

            HalfL2 = ThisDoc.Comp.Pins.Pin(1).Loc.Y - Globals.ThisDoc.Comp.Dimens.W2.nom / 2
            PinLoc.X = -HalfL1
            PinLoc.Y = -HalfL2  'Initial polygon point
            sPoly(0).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.T1.nom / 2
            sPoly(0).Line.Endpoint.Y = 0.0#
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.Y = TerminalLineLength
            sPoly(2).Line.Endpoint.X = 0.0#
            sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

            PinLoc.X = HalfL1
            sPoly(0).Line.Endpoint.X = -sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

            PinLoc.X = -HalfL1
            PinLoc.Y = HalfL2
            sPoly(0).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.T1.nom / 2
            sPoly(0).Line.Endpoint.Y = 0.0#
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.Y = -TerminalLineLength
            sPoly(2).Line.Endpoint.X = 0.0#
            sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

            PinLoc.X = HalfL1
            sPoly(0).Line.Endpoint.X = -sPoly(0).Line.Endpoint.X
            sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

            'Intermediate pins
            For iPins = 2 To Globals.ThisDoc.Comp.Pins.B - 2
                TerminalLineLength = Globals.ThisDoc.Comp.Dimens.Pitch - Globals.ThisDoc.Comp.Dimens.W1.nom
                HalfL2 = Globals.ThisDoc.Comp.Pins.Pin(iPins).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2

                PinLoc.X = -HalfL1
                PinLoc.Y = -HalfL2  'Initial polygon point
                sPoly(0).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.T1.nom / 2
                sPoly(0).Line.Endpoint.Y = 0.0#
                sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
                sPoly(1).Line.Endpoint.Y = TerminalLineLength
                sPoly(2).Line.Endpoint.X = 0.0#
                sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)

                PinLoc.X = HalfL1
                sPoly(0).Line.Endpoint.X = -sPoly(0).Line.Endpoint.X
                sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly)
            Next iPins
        End If

        'Add small terminal lines at each pin
        HalfL1 = Globals.ThisDoc.Comp.Dimens.L1.nom / 2
        ReDim sPoly(2)
        For i = 0 To 2
            sPoly(i).Type = Shape.Line.Name
        Next i

        'Centerline
        sPoly(0).Line.Endpoint.Y = 0.0#   'From centerline to T1
        sPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom 'From T1 to W1 (Line #2)
        sPoly(2).Line.Endpoint.X = 0.0#   'From W1 to centerline (Line #3)
        sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
        sPoly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom  'From centerline to T1
        sPoly(1).Line.Endpoint.X = sPoly(0).Line.Endpoint.X 'From T1 to W1 (Line #2)

        'Set polygon initial location
        PinEndLoc.X = 0
        'Loop on pins
        For iPins = 1 To ThisDoc.Comp.Pins.SigPos
            'Initial relative location from pin 1
            If LandPatrn.Pins(iPins).Map = CornerPins(0) Or LandPatrn.Pins(iPins).Map = CornerPins(1) Then
                'Small lines for signal pins of the Op Amp 1
                sPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom 'From T1 to W1 (Line #2)
                sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
                PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y + Globals.ThisDoc.Comp.Dimens.W2.nom / 2
                PinLoc.X = -HalfL1
                Theta = 0.0#
                ' The end point of the line drawn below, at the far edge of the terminal.
                PinEndLoc.Y = sPoly(2).Line.Endpoint.Y
            ElseIf LandPatrn.Pins(iPins).Map = CornerPins(2) Or LandPatrn.Pins(iPins).Map = CornerPins(3) Then
                'Small lines for signal pins of the Op Amp 2
                sPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom 'From T1 to W1 (Line #2)
                sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
                PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y - Globals.ThisDoc.Comp.Dimens.W2.nom / 2
                PinLoc.X = HalfL1
                Theta = 180 'Pins in the right side
                PinEndLoc.Y = -sPoly(2).Line.Endpoint.Y
            Else
                'Small lines for all other pins
                sPoly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom 'From T1 to W1 (Line #2)
                sPoly(2).Line.Endpoint.Y = sPoly(1).Line.Endpoint.Y
                If LandPatrn.Pins(iPins).Map > CornerPins(0) And LandPatrn.Pins(iPins).Map < CornerPins(1) Then
                    PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y + Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = -HalfL1
                    Theta = 0.0#
                    PinEndLoc.Y = sPoly(2).Line.Endpoint.Y
                Else
                    PinLoc.Y = LandPatrn.Pins(iPins).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = HalfL1
                    Theta = 180 'Pins in the right side
                    PinEndLoc.Y = -sPoly(2).Line.Endpoint.Y
                End If
            End If 'PinMap

            ' Only shown pins get the terminal outline, but the line below is drawn for every pin.
            If LandPatrn.Pins(iPins).bShow Then
                'Add one new polygon
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, sPoly, 0, Theta, , "H")
            End If

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LPCore.LayerNumber.Comp, PinLoc, DimMod.Top, PinEndLoc)
        Next iPins

        'Dimension DimT1 and Extended line of W1
        'Locations for the rectangles
        HalfL1 = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' Uses W2 because the corner pin's terminal is W2 wide, unlike the W1 used in
        ' Add2VCompTop.
        HalfL2 = -(Globals.ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y - Globals.ThisDoc.Comp.Dimens.W2.nom / 2)

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        'Adds one horizontal triangle
        LandPatrn.DimPts(i).PtA.X = HalfL1
        LandPatrn.DimPts(i).PtA.Y = HalfL2
        LandPatrn.DimPts(i).PtB.X = HalfL1 + Globals.ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(i).PtB.Y = HalfL2
        LandPatrn.DimPts(i).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Rt
        LandPatrn.DimPts(i).Orient = DimMod.H 'Replaces the vertical line
        LandPatrn.DimPts(i).Value = "T"

    End Sub

#End Region

End Module
