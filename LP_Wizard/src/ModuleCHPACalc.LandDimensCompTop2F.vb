' Builds the top-view drawing data for a two-row land pattern by appending dimension records to
' LandPatrn.DimPts and outline shapes to LandPatrn.Comp. AddLandDimens writes pad size and pitch
' dimensions from pin locations and LandPatrn.Dimens, with one layout for body styles 3 and 4 and
' another for every other style. Add2FCompTop draws the body rectangle and an open box at each
' shown pin, then adds the T dimension. Both routines grow shared arrays in place, so what they
' add lands after whatever other code has already put there.
Imports LP_Wizard.Globals
Imports LP_Wizard.Load
Imports LPCore
Imports LPCore.Data.Constants
Imports LPCore.Data.Structures
Imports LPCore.LPMath

Partial Module ModuleCHPACalc

    ' ADDS THE REMAINING DIMENSIONS FOR THE LAND PATTERN
    Private Sub AddLandDimens()
        ' Pin and dimension positions are read with Y negated, while LandPatrn.Dimens sizes are
        ' added as given.
        Dim pin As Integer, j As Integer
        Dim i As Integer
        Dim x1 As Double, y1 As Double, x2 As Double

        ' Styles 3 and 4 dimension corner pin 2 plus one pad pair centred on the origin. Every
        ' other style dimensions pin B, pin 1 and, for style 2 only, pin 2.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case 3, 4
                ' DEFAULT THE VARIABLE THAT IS REFERENCED THE MOST TO ONE OF THE CORNER PINS
                x1 = ThisDoc.Comp.Pins.Pin(2).Loc.X
                ' y1 is the lower edge of pin 2's pad after the Y flip. For example, Loc.Y = 1.5
                ' and X1 = 0.6 give y1 = -1.5 - 0.3 = -1.8.
                y1 = -ThisDoc.Comp.Pins.Pin(2).Loc.Y - LandPatrn.Dimens.X1 / 2

                ' OVERALL LENGTH (C1)
                j = GetDimArtSize()
                ' The index from GetDimArtSize becomes the new upper bound, and Preserve keeps the
                ' records already stored. Each block below appends one dimension this way.
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                LandPatrn.DimPts(j).PtA.Y = y1
                ' The end points mirror each other across the origin, so C1 measures 2·|x1|. A pin
                ' at X = -2.5 gives a span from -2.5 to 2.5, which is 5.0.
                LandPatrn.DimPts(j).PtB.X = -x1
                LandPatrn.DimPts(j).PtB.Y = y1
                ' In every dimension here, Align is negative when Offset is Up or Lt and positive
                ' when it is Dn or Rt. Horizontal dimensions use V2 and vertical ones use V1, each
                ' added to CyLn and halved.
                LandPatrn.DimPts(j).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Up + DimMod.Up
                LandPatrn.DimPts(j).Extend = DimMod.Rt
                LandPatrn.DimPts(j).Orient = DimMod.H
                LandPatrn.DimPts(j).Value = "C1"

                ' PIN 2 TO PIN 3 DIMENSION IN X DIRECTION
                x1 = ThisDoc.Comp.Pins.Pin(2).Loc.X - LandPatrn.Dimens.Y1 / 2
                j = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                LandPatrn.DimPts(j).PtA.Y = y1
                LandPatrn.DimPts(j).PtB.X = x1
                ' X1 is drawn vertically from the pad's lower edge up through its full height.
                ' With y1 = -1.8 and X1 = 0.6, it runs from -1.8 to -1.2 at the pad's left edge.
                LandPatrn.DimPts(j).PtB.Y = y1 + LandPatrn.Dimens.X1
                LandPatrn.DimPts(j).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Lt
                LandPatrn.DimPts(j).Extend = DimMod.DnLt
                LandPatrn.DimPts(j).Orient = DimMod.V
                LandPatrn.DimPts(j).Value = "X1"

                ' PIN 2 TO 3 SPAN IN Y DIRECTION
                x1 = ThisDoc.Comp.Pins.Pin(2).Loc.X - LandPatrn.Dimens.Y1 / 2
                j = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                LandPatrn.DimPts(j).PtA.Y = y1
                ' Y1 runs horizontally across the pad width, starting at the same left edge the X1
                ' dimension uses.
                LandPatrn.DimPts(j).PtB.X = x1 + LandPatrn.Dimens.Y1
                LandPatrn.DimPts(j).PtB.Y = y1
                LandPatrn.DimPts(j).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Up
                LandPatrn.DimPts(j).Extend = DimMod.Lt
                LandPatrn.DimPts(j).Orient = DimMod.H
                LandPatrn.DimPts(j).ForceOut = True
                LandPatrn.DimPts(j).Value = "Y1"

                ' DEFAULT THE VARIABLES TO THE PAD CENTER OF THE REMAINING PINS
                x1 = LandPatrn.Dimens.X2 / 2
                ' From here on, positions come from LandPatrn.Dimens alone and no longer from pin
                ' locations, so the pads they describe sit symmetric about the origin.
                y1 = LandPatrn.Dimens.C2 / 2

                ' PAD X CENTER IN X DIRECTION
                j = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                LandPatrn.DimPts(j).PtA.Y = -y1
                LandPatrn.DimPts(j).PtB.X = x1
                ' C2 is drawn vertically from -C2/2 to C2/2 at x = X2/2.
                LandPatrn.DimPts(j).PtB.Y = y1
                LandPatrn.DimPts(j).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Rt
                LandPatrn.DimPts(j).Extend = DimMod.UpRt
                LandPatrn.DimPts(j).Orient = DimMod.V
                LandPatrn.DimPts(j).Value = "C2"

                ' PAD X CENTER IN Y DIRECTION
                x1 = -(LandPatrn.Dimens.X2 / 2)
                ' y1 moves to the top edge of a pad centred at C2/2 with height Y2. For example,
                ' C2 = 4 and Y2 = 1 give y1 = 2.5.
                y1 = y1 + LandPatrn.Dimens.Y2 / 2
                j = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                LandPatrn.DimPts(j).PtA.Y = y1
                LandPatrn.DimPts(j).PtB.X = x1 + LandPatrn.Dimens.X2
                LandPatrn.DimPts(j).PtB.Y = y1
                LandPatrn.DimPts(j).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Dn
                LandPatrn.DimPts(j).Extend = DimMod.Lt
                LandPatrn.DimPts(j).Orient = DimMod.H
                LandPatrn.DimPts(j).ForceOut = True
                LandPatrn.DimPts(j).Value = "X2"

                ' PAD X CENTER IN Y DIRECTION
                x1 = -LandPatrn.Dimens.X2 / 2
                j = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(j)
                LandPatrn.DimPts(j).iLyr = 0
                LandPatrn.DimPts(j).View = DimMod.Top
                LandPatrn.DimPts(j).PtA.X = x1
                ' The Y2 dimension goes down from that top edge by Y2. With the numbers above it
                ' spans 1.5 to 2.5 at x = -X2/2.
                LandPatrn.DimPts(j).PtA.Y = y1 - LandPatrn.Dimens.Y2
                LandPatrn.DimPts(j).PtB.X = x1
                LandPatrn.DimPts(j).PtB.Y = y1
                LandPatrn.DimPts(j).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(j).Offset = DimMod.Lt
                LandPatrn.DimPts(j).Extend = DimMod.DnLt
                LandPatrn.DimPts(j).Orient = DimMod.V
                LandPatrn.DimPts(j).Value = "Y2"

            Case Else
                ' Pin B is the reference for the pitch dimension C in every style that reaches
                ' this branch.
                pin = ThisDoc.Comp.Pins.B

                ' DEFAULT THE VARIABLES TO THE LEFT PIN
                If ThisDoc.Comp.Misc.BodyStyle = 2 Then
                    ' Style 2 takes the pad height of pin B from X2, and the other styles take it
                    ' from X1. Adding half of it puts y1 on the pad's upper edge.
                    y1 = -ThisDoc.Comp.Pins.Pin(pin).Loc.Y + LandPatrn.Dimens.X2 / 2
                    x2 = LandPatrn.Dimens.X2
                Else
                    y1 = -ThisDoc.Comp.Pins.Pin(pin).Loc.Y + LandPatrn.Dimens.X1 / 2
                    x2 = LandPatrn.Dimens.X1
                End If
                x1 = ThisDoc.Comp.Pins.Pin(pin).Loc.X

                ' PIN TO PIN SPACING IN X DIRECTION (C)
                i = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = 0
                LandPatrn.DimPts(i).View = DimMod.Top
                LandPatrn.DimPts(i).PtA.X = x1
                LandPatrn.DimPts(i).PtA.Y = y1
                ' As with C1, PtB mirrors PtA, so C is twice the distance of pin B from the Y
                ' axis.
                LandPatrn.DimPts(i).PtB.X = -x1
                LandPatrn.DimPts(i).PtB.Y = y1
                LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(i).Offset = DimMod.Dn
                LandPatrn.DimPts(i).Extend = DimMod.Rt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "C"

                ' LEFT PIN TO RIGHT PIN SPACING IN Y DIRECTION
                If ThisDoc.Comp.Misc.BodyStyle = 2 Then
                    ' y1 now sits on the lower edge of pin 1's pad. x2 keeps the height that the X
                    ' dimension below spans from this edge.
                    y1 = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.X2 / 2
                    x2 = LandPatrn.Dimens.X2
                Else
                    y1 = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.X1 / 2
                    x2 = LandPatrn.Dimens.X1
                End If
                x1 = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.Y1 / 2
                i = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = 0
                LandPatrn.DimPts(i).View = DimMod.Top
                LandPatrn.DimPts(i).PtA.X = x1
                LandPatrn.DimPts(i).PtA.Y = y1
                ' Y spans pin 1's pad width, from its left edge to its right edge.
                LandPatrn.DimPts(i).PtB.X = x1 + LandPatrn.Dimens.Y1
                LandPatrn.DimPts(i).PtB.Y = y1
                LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(i).Offset = DimMod.Up
                LandPatrn.DimPts(i).Extend = DimMod.Lt
                LandPatrn.DimPts(i).Orient = DimMod.H
                LandPatrn.DimPts(i).Value = "Y"

                ' LEFT PIN PAD LENGTH
                x1 = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.Y1 / 2
                i = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(i)
                LandPatrn.DimPts(i).iLyr = 0
                LandPatrn.DimPts(i).View = DimMod.Top
                LandPatrn.DimPts(i).PtA.X = x1
                LandPatrn.DimPts(i).PtA.Y = y1
                LandPatrn.DimPts(i).PtB.X = x1
                ' Because x2 follows the same body-style choice as y1, the X dimension covers
                ' exactly the pad height that was used to place it.
                LandPatrn.DimPts(i).PtB.Y = y1 + x2
                LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                LandPatrn.DimPts(i).Offset = DimMod.Lt
                LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LandPatrn.DimPts(i).Orient = DimMod.V
                LandPatrn.DimPts(i).Value = "X"

                ' RIGHT PIN PAD LENGTH
                If ThisDoc.Comp.Misc.BodyStyle = 2 Then
                    ' Under style 2, the X label just written becomes "X2", since pin 1's pad
                    ' height came from X2. Pin 2 then gets its own "X1" dimension.
                    LandPatrn.DimPts(i).Value = LandPatrn.DimPts(i).Value & "2"

                    ' DIMENSION DEFAULTS TO PIN 2
                    x1 = ThisDoc.Comp.Pins.Pin(2).Loc.X - LandPatrn.Dimens.Y1 / 2
                    ' Pin 2's lower edge is found with X1, matching the X1 span that follows.
                    y1 = -ThisDoc.Comp.Pins.Pin(2).Loc.Y - LandPatrn.Dimens.X1 / 2
                    i = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(i)
                    LandPatrn.DimPts(i).iLyr = 0
                    LandPatrn.DimPts(i).View = DimMod.Top
                    LandPatrn.DimPts(i).PtA.X = x1
                    LandPatrn.DimPts(i).PtA.Y = y1
                    LandPatrn.DimPts(i).PtB.X = x1
                    LandPatrn.DimPts(i).PtB.Y = y1 + LandPatrn.Dimens.X1
                    LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                    LandPatrn.DimPts(i).Offset = DimMod.Lt
                    LandPatrn.DimPts(i).Extend = DimMod.DnLt
                    LandPatrn.DimPts(i).Orient = DimMod.V
                    LandPatrn.DimPts(i).Value = "X1"
                End If

        End Select

    End Sub

    ' ADD COMPONENT TOP FIGURE CORNER PINS
    ' FOR 1:2 AND 2:1 CALCULATIONS THIS PROCEDURE REQUIRES CORNER PINS TO BE LOCATED IN Q2 AND Q3
    Private Sub Add2FCompTop()
        ' Loc is reused. It first places the body rectangle at the origin and is then overwritten
        ' for each pin shape.
        Dim pin As Integer
        Dim i As Integer
        Dim yline As Double, xline As Double, ang As Integer
        Dim Loc As sLoc, Rect As sRect
        Dim Polygon(2) As sPlySgmnt

        Loc.X = 0
        Loc.Y = 0
        ' The body rectangle is L1 wide and L2 high, passed with Loc at (0,0).
        Rect.size.W = ThisDoc.Comp.Dimens.L1.nom
        Rect.size.H = ThisDoc.Comp.Dimens.L2.nom

        ' ADD COMP AND MARKING ANGLES
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, Rect, 0, "", False)

        ' CONSTRUCT THE BOX CORNER PINS
        xline = ThisDoc.Comp.Dimens.L1.nom / 2
        ' The three segments all start out as lines and share one set of end points for every pin.
        For pin = 0 To 2
            Polygon(pin).Type = Shape.Line.Name
        Next pin
        ' The end points trace (T1,0), (T1,-W1) and (0,-W1). These are three sides of a T1 by W1
        ' box, and the side at x = 0 is not drawn.
        Polygon(0).Line.Endpoint.Y = 0
        Polygon(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Polygon(2).Line.Endpoint.X = 0
        Polygon(2).Line.Endpoint.Y = Polygon(1).Line.Endpoint.Y
        Polygon(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Polygon(1).Line.Endpoint.X = Polygon(0).Line.Endpoint.X

        ' ADD CORNER PINS
        For pin = 1 To ThisDoc.Comp.Pins.SigPos
            ' Pins whose bShow is False get no outline. Only positions 1 to SigPos are checked.
            If LandPatrn.Pins(pin).bShow Then
                ' Mapped numbers from CornerPins(0) through CornerPins(1) are placed on the left
                ' body edge. Every other pin goes on the right edge.
                If LandPatrn.Pins(pin).Map >= CornerPins(0) And LandPatrn.Pins(pin).Map <= CornerPins(1) Then
                    ' Starting W1/2 above the pin and running down W1 centres the box on the pin.
                    ' For example, a pin at Y = 1.0 with W1 = 0.4 gets a box from 1.2 to 0.8.
                    Loc.Y = LandPatrn.Pins(pin).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = -xline
                    ang = 0
                Else
                    Loc.Y = LandPatrn.Pins(pin).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = xline
                    ' The right-side box starts W1/2 below the pin and is passed at angle 180, the
                    ' opposite of the left-side case.
                    ang = 180
                End If
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Polygon, 0, ang, False, "H", False)
            End If
        Next pin

        ' T1 SPAN
        xline = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' The Y level is taken from pin CornerPins(1) in ThisDoc, with the same negation as the
        ' dimensions above.
        yline = -(ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2)
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        ' Unlike the land dimensions, this one goes on the component layer.
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = xline
        LandPatrn.DimPts(i).PtA.Y = yline
        LandPatrn.DimPts(i).PtB.X = xline + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(i).PtB.Y = yline
        ' Align here is V2/2 with no CyLn term. The value is still positive because Offset is Dn.
        LandPatrn.DimPts(i).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Rt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "T"

    End Sub

End Module
