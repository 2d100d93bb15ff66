' Builds the top-layer goal artwork for a component with two rows of pins, in two styles. The
' artwork includes pin terminal outlines, the gaps between pins, and the body edges beyond the pin
' span. Each shape follows the same steps: choose a start point drnLoc, set segment endpoints in
' poly or a second point in minLoc as offsets from that start, get a slot from Artwork.AddGoalArt,
' grow LandPatrn.Goals to that slot, and store the result of CreatePoly or CreateLine. A pin whose
' Map lies between CornerPins(0) and CornerPins(1) belongs to the left row at -L1/2. Any other pin
' goes to the right row at +L1/2, drawn either turned by 180 or with its X offsets negated.
Imports LP_Misc

Partial Module ModuleCHPACalc


    ''' <summary>
    ''' For every signal pin, draws a notched edge across the pin width on its row side. It then
    ''' draws the gaps between neighbouring pins on both rows, a three-sided terminal outline for
    ''' each shown pin, and two brackets that close the body above and below the pin span.
    ''' </summary>
    Private Sub Add2VGoalsTop()
        Dim i, ArtPtr As Integer
        Dim half_span, dimX, dimY, widthX, clearY, drnX As Double
        Dim drnLoc As LPCore.Data.Structures.sLoc
        Dim minLoc As LPCore.Data.Structures.sLoc
        Dim sign, OneDegree As Integer
        Dim poly() As LPCore.Data.Structures.sPlySgmnt
        Dim ConstArg As Double

        drnLoc.X = 0 : drnLoc.Y = 0
        ValueToRound = LandPatrn.Dimens.C1 / 2
        widthX = Rounding.Round5(ValueToRound) 'm9/035887 - round width & clearance to nearest multiple of 5 mils
        ValueToRound = LandPatrn.Dimens.C2 / 2
        clearY = Rounding.Round5(ValueToRound)
        half_span = ThisDoc.Comp.Dimens.L1.nom / 2
        dimY = ThisDoc.Comp.Dimens.L2.nom / 2
        ' The notch runs from drnLoc down W1/6 by a line, then along a 120-degree arc, then down
        ' by a line to -W1.
        ReDim poly(2)
        poly(0).Type = Shape.Line.Name : poly(1).Type = Shape.Circ.Name : poly(2).Type = Shape.Line.Name
        poly(0).Line.Endpoint.X = 0
        poly(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        OneDegree = 60
        ' A circle of diameter 2*W1/3 divided by sin 60 has a 120-degree arc whose chord is
        ' 2*W1/3, so the arc covers exactly the middle two thirds of the pin width. For example,
        ' with W1 = 0.3 the chord is 0.2, running from -0.05 to -0.25, and the last line covers
        ' the remaining 0.05.
        poly(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(OneDegree)
        poly(1).Circ.StartAngle = -OneDegree
        poly(1).Circ.Sweep = 2 * OneDegree
        poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        minLoc.X = 0 : minLoc.Y = -ThisDoc.Comp.Dimens.W1.nom
        ' Goals are appended in pin order 1 to SigPos, so the order of shapes in Goals follows the
        ' pin numbering.
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).Map >= CornerPins(0) And LandPatrn.Pins(i).Map <= CornerPins(1) Then
                ' The left row starts at the pin's upper edge with a rotation value of 0. The
                ' right row starts at the lower edge with 180, so the same relative shape runs
                ' back across the pin. CreateLine gets no such value, so minLoc's sign is flipped
                ' by hand: -W1 on the left, +W1 on the right, and both lines span the full pin
                ' width.
                drnLoc.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = -half_span : sign = 0
                minLoc.Y = -ThisDoc.Comp.Dimens.W1.nom
            Else
                drnLoc.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = half_span : sign = 180
                minLoc.Y = ThisDoc.Comp.Dimens.W1.nom
            End If
            ' AddGoalArt returns the index for the new shape, and Goals must be grown to that
            ' index with ReDim Preserve before the assignment or the store falls outside the
            ' array. Every shape below repeats this pair of steps.
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            ' Shown pins get the notched shape, while hidden pins get only a straight line across
            ' their width.
            If LandPatrn.Pins(i).bShow Then
                LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
             poly, 0, sign)
            Else
                LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
             minLoc, 0)
            End If
        Next i
        'pitch line
        drnX = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' Starts at the lower edge of pin 1; each gap line runs down by Pitch minus W1. For
        ' example, with Pitch 1.27 and W1 0.4 each line is 0.87 long and the next one starts 1.27
        ' lower. There are B-1 gaps, so B below 2 draws nothing.
        drnLoc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        For i = 1 To ThisDoc.Comp.Pins.B - 1
            drnLoc.X = -half_span : minLoc.X = 0 : minLoc.Y = -drnX
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
            minLoc, 0)
            ' The right-row gap uses the same Y as the left one, so both rows are taken to share
            ' pin heights.
            drnLoc.X = half_span
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
            minLoc, 0)
            drnLoc.Y = drnLoc.Y - ThisDoc.Comp.Dimens.Pitch
        Next i
        'the power pins
        ReDim poly(2)
        ' Terminal outline: out T1 along X, down W1, and back to X 0, leaving the side at drnLoc
        ' open.
        For i = 0 To 2 : poly(i).Type = Shape.Line.Name : Next
        poly(0).Line.Endpoint.Y = 0 : poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
        poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
        ' Unlike the notch loop, hidden pins get nothing here.
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).bShow Then
                If LandPatrn.Pins(i).Map >= CornerPins(0) And LandPatrn.Pins(i).Map <= CornerPins(1) Then 'left
                    drnLoc.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = -half_span : sign = 0
                Else
                    drnLoc.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = half_span : sign = 180
                End If
                ArtPtr = Artwork.AddGoalArt()
                ReDim Preserve LandPatrn.Goals(ArtPtr)
                LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
                 poly, 0, sign)
            End If
        Next i
        'body outline
        dimX = ThisDoc.Comp.Dimens.L1.nom
        ' drnX is the pin span from the outer edge of the first pin to that of the last, and
        ' ConstArg is the body length left beyond it at each end. For example, with B=4, Pitch
        ' 1.27, W1 0.4 and L2 5.0, drnX = 4.21, ConstArg = 0.395 and dimY = 2.105.
        drnX = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        ConstArg = (ThisDoc.Comp.Dimens.L2.nom - drnX) / 2
        dimY = drnX / 2
        ReDim poly(2)
        ' The bracket starts at the upper end of the span on the left row, rises ConstArg, crosses
        ' the full width L1 and drops back to the span end on the right row.
        drnLoc.X = -half_span : drnLoc.Y = dimY
        poly(0).Type = Shape.Line.Name : poly(1).Type = Shape.Line.Name : poly(2).Type = Shape.Line.Name
        poly(0).Line.Endpoint.X = 0 : poly(0).Line.Endpoint.Y = ConstArg
        poly(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom : poly(1).Line.Endpoint.Y = poly(0).Line.Endpoint.Y
        poly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom : poly(2).Line.Endpoint.Y = 0
        ArtPtr = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(ArtPtr)
        LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
          poly, 0, 0)
        ' Mirrors the bracket below the span by negating the start Y and the first two Y offsets;
        ' the last segment ends at Y 0 and needs no change.
        drnLoc.Y = -dimY : poly(0).Line.Endpoint.Y = -poly(0).Line.Endpoint.Y : poly(1).Line.Endpoint.Y = poly(0).Line.Endpoint.Y
        ArtPtr = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(ArtPtr)
        LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
          poly, 0, 0)
    End Sub


    ''' <summary>
    ''' Draws the body ends beyond the outer pins, the gaps between pins on both rows, and an
    ''' outline plus a closing line for each signal pin. The corner pins, matched against
    ''' CornerPins(0) to CornerPins(3), use width W2 instead of W1.
    ''' </summary>
    Private Sub Add2XGoalsTop()
        Dim i, ArtPtr As Integer
        Dim half_span, dimX, dimY, widthX, clearY, drnX As Double
        Dim drnLoc As LPCore.Data.Structures.sLoc, minLoc As LPCore.Data.Structures.sLoc
        Dim sign As Integer
        Dim poly() As LPCore.Data.Structures.sPlySgmnt

        half_span = ThisDoc.Comp.Dimens.L1.nom / 2
        dimY = ThisDoc.Comp.Dimens.L2.nom / 2
        ' Pin(1).Loc.Y + W2/2 is the outer edge of pin 1, so this is the body length left over
        ' outside the pin span. It is rounded and then halved to give the clearance at each end.
        ' For example, L2 3.0, Y1 1.0 and W2 0.6 give 0.4, so clearY is 0.2 if rounding keeps 0.4.
        ValueToRound = ThisDoc.Comp.Dimens.L2.nom - 2 * _
             ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W2.nom
        clearY = Rounding.Round5(ValueToRound) / 2
        ' A positive clearance gets a stepped outline reaching the body end. Zero or negative
        ' means the body ends at or inside the outer pins, so only straight lines are drawn at the
        ' pin edges.
        If clearY > 0 Then
            ReDim poly(4)
            For i = 0 To UBound(poly) : poly(i).Type = Shape.Line.Name : Next
            ' Starts at the outer edge of pin 1. The path goes in by T1/2, out by clearY to the
            ' body end, across to L1 - T1/2, back by clearY, and on to L1.
            drnLoc.X = -half_span : drnLoc.Y = dimY - clearY
            poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2 : poly(0).Line.Endpoint.Y = 0
            poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.Y = clearY
            poly(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom / 2 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
            poly(3).Line.Endpoint.X = poly(2).Line.Endpoint.X : poly(3).Line.Endpoint.Y = poly(0).Line.Endpoint.Y
            poly(4).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom : poly(4).Line.Endpoint.Y = poly(0).Line.Endpoint.Y
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            ' Negating both start coordinates and passing 180 places the same outline at the
            ' opposite end.
            drnLoc.X = -drnLoc.X : drnLoc.Y = -drnLoc.Y
            poly(1).Line.Endpoint.Y = clearY : poly(2).Line.Endpoint.Y = clearY
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 180)
        Else 'clearY
            drnLoc.X = -half_span
            ' This Y is the outer edge of pin 1, and minLoc is an offset spanning the whole width
            ' L1.
            drnLoc.Y = (2 * ThisDoc.Comp.Pins.Pin(1).Loc.Y + ThisDoc.Comp.Dimens.W2.nom) / 2
            minLoc.X = ThisDoc.Comp.Dimens.L1.nom : minLoc.Y = 0
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              minLoc, 0)
            drnLoc.Y = -drnLoc.Y
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              minLoc, 0)
        End If
        'the power pins
        ReDim poly(2)
        For i = 0 To UBound(poly) : poly(i).Type = Shape.Line.Name : Next
        ' With two pins per row there is one gap, between two corner pins both W2 wide. For
        ' example, Y1 0.75, Y2 -0.75 and W2 0.6 give clearY 0.9 and a bracket from 0.45 down to
        ' -0.45.
        If ThisDoc.Comp.Pins.B = 2 Then
            drnLoc.X = -half_span
            clearY = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Pins.Pin(2).Loc.Y - ThisDoc.Comp.Dimens.W2.nom
            dimY = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W2.nom / 2 : drnLoc.Y = dimY
            poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2 : poly(0).Line.Endpoint.Y = 0
            poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.Y = -clearY
            poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            drnLoc.X = half_span
            ' Negating the X of the first two offsets makes the bracket turn inward from
            ' +half_span without any rotation.
            poly(0).Line.Endpoint.X = -poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
        Else '2 pin
            ' With more pins, each end gap lies between a corner pin of width W2 and its neighbour
            ' of width W1.
            clearY = ThisDoc.Comp.Pins.Pin(1).Loc.Y - _
               ThisDoc.Comp.Pins.Pin(2).Loc.Y - _
               ThisDoc.Comp.Dimens.W2.nom / 2 - _
               ThisDoc.Comp.Dimens.W1.nom / 2
            dimY = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W2.nom / 2
            'top pad
            drnLoc.X = -half_span : drnLoc.Y = -dimY
            poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2 : poly(0).Line.Endpoint.Y = 0
            poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.Y = clearY
            poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            drnLoc.X = half_span
            poly(0).Line.Endpoint.X = -poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            '-----------------------------
            'bottom pad
            drnLoc.X = -half_span : drnLoc.Y = dimY
            poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2 : poly(0).Line.Endpoint.Y = 0
            poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.Y = -clearY
            poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            drnLoc.X = half_span
            poly(0).Line.Endpoint.X = -poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
              poly, 0, 0)
            ' These are the inner gaps between pins i and i+1. Together with the two end gaps they
            ' make B-1 gaps; for B=3 this loop does not run.
            For i = 2 To ThisDoc.Comp.Pins.B - 2
                clearY = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
                ' dimY is the lower edge of pin i; its negation is the start of the mirrored gap,
                ' which rises by Pitch minus W1.
                dimY = ThisDoc.Comp.Pins.Pin(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                drnLoc.X = -half_span : drnLoc.Y = -dimY
                poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom / 2 : poly(0).Line.Endpoint.Y = 0 'to set up width
                poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.Y = clearY
                poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
                ArtPtr = Artwork.AddGoalArt()
                ReDim Preserve LandPatrn.Goals(ArtPtr)
                LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
                  poly, 0, 0)
                drnLoc.X = half_span
                poly(0).Line.Endpoint.X = -poly(0).Line.Endpoint.X : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
                ArtPtr = Artwork.AddGoalArt()
                ReDim Preserve LandPatrn.Goals(ArtPtr)
                LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
                  poly, 0, 0)
            Next i
        End If
        'signal pins
        half_span = ThisDoc.Comp.Dimens.L1.nom / 2
        ReDim poly(2)
        ' Same three-sided terminal shape as in Add2VGoalsTop. The Y offsets of poly(1) and
        ' poly(2) are rewritten for every pin below, because corner pins use W2.
        For i = 0 To 2 : poly(i).Type = Shape.Line.Name : Next
        poly(0).Line.Endpoint.Y = 0 : poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        poly(2).Line.Endpoint.X = 0 : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
        poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom : poly(1).Line.Endpoint.X = poly(0).Line.Endpoint.X
        minLoc.X = 0
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            ' The corner tests come before the range test. CornerPins(0) and (1) are left-row
            ' corners and (2) and (3) are right-row corners, while other pins use W1 and take
            ' their side from the range. minLoc.Y is read from poly(2) only after poly(2) has been
            ' updated for this pin.
            If LandPatrn.Pins(i).Map = CornerPins(0) Or LandPatrn.Pins(i).Map = CornerPins(1) Then
                poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
                drnLoc.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W2.nom / 2 : drnLoc.X = -half_span : sign = 0
                minLoc.Y = poly(2).Line.Endpoint.Y
            ElseIf LandPatrn.Pins(i).Map = CornerPins(2) Or LandPatrn.Pins(i).Map = CornerPins(3) Then
                poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
                drnLoc.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W2.nom / 2 : drnLoc.X = half_span : sign = 180
                minLoc.Y = -poly(2).Line.Endpoint.Y
            Else
                poly(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom : poly(2).Line.Endpoint.Y = poly(1).Line.Endpoint.Y
                If LandPatrn.Pins(i).Map >= CornerPins(0) And LandPatrn.Pins(i).Map <= CornerPins(1) Then
                    drnLoc.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = -half_span : sign = 0
                    minLoc.Y = poly(2).Line.Endpoint.Y
                Else
                    drnLoc.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2 : drnLoc.X = half_span : sign = 180
                    minLoc.Y = -poly(2).Line.Endpoint.Y
                End If
            End If
            ' The outline is drawn only for shown pins, but the closing line across the pin is
            ' always drawn. It completes the outline for a shown pin and stands alone for a hidden
            ' one.
            If LandPatrn.Pins(i).bShow Then
                ArtPtr = Artwork.AddGoalArt()
                ReDim Preserve LandPatrn.Goals(ArtPtr)
                LandPatrn.Goals(ArtPtr) = Artwork.CreatePoly(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
                  poly, 0, sign)
            End If
            ArtPtr = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtPtr)
            LandPatrn.Goals(ArtPtr) = Artwork.CreateLine(LPCore.LayerNumber.Top, drnLoc, DimMod.Top, _
                  minLoc, 0)
        Next i
    End Sub


End Module
