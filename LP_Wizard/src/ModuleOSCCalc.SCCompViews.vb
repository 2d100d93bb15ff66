' Draws the top, front and side views of a side-castellated component as artwork and dimension
' records. Every shape is appended to LandPatrn.Comp and every dimension to LandPatrn.DimPts, so
' the views share those arrays and their entries follow call order. Sizes come from
' ThisDoc.Comp.Dimens. Pin positions come from LandPatrn.Pins in the top view and from
' ThisDoc.Comp.Pins elsewhere. The module-level CornerPins range decides which pins are on the
' left edge. The top view is built from castellated pin notches, straight edge segments between
' pins, inner terminal outlines and end caps, which together outline the body.
Imports LP_Misc

Partial Module ModuleOSCCalc

#Region "Global Variables"

#End Region

    'Subroutine Name: AddSCCompTop
    'Description: Adds Side Castellated Component.
    Private Sub AddSCCompTop()

        '------------------------------------------------------------------------
        'BEGIN DECLARATIONS
        '------------------------------------------------------------------------
        Dim nID As Integer
        Dim iID As Integer
        Dim iStart As Integer
        Dim Circ As Integer
        Dim B2Left As Double
        Dim B2Rt As Double
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim ShowLine As LPCore.Data.Structures.sLoc
        Dim Base As Double
        Dim Dist As Double
        Dim Span As Double
        Dim Gap As Double
        Dim BodyLen As Double
        Dim Lead() As LPCore.Data.Structures.sPlySgmnt

        'END DECLARATIONS
        '------------------------------------------------------------------------

        Loc.X = 0
        Loc.Y = 0

        'Calculate edge points.
        ValueToRound = LandPatrn.Dimens.C1 / 2
        ' Rounds half of each land-pattern C dimension through the module-level ValueToRound
        ' holder.
        B2Rt = Rounding.Round5(ValueToRound)

        ValueToRound = LandPatrn.Dimens.C2 / 2
        B2Left = Rounding.Round5(ValueToRound)

        ' Base is the half-length of the body across X and places the left and right pin columns
        ' at -Base and +Base.
        Base = ThisDoc.Comp.Dimens.L1.nom / 2
        Dist = ThisDoc.Comp.Dimens.L2.nom / 2

        'Assign the shape of a castellated pin.
        ReDim Lead(2)

        'Define each of the shapes ply segments.
        Lead(0).Type = Shape.Line.Name
        Lead(1).Type = Shape.Circ.Name
        Lead(2).Type = Shape.Line.Name

        'The endpoint of the first line defines the width of the circle.
        'The edge of the circle defines the end of the line.
        Lead(0).Line.Endpoint.X = 0
        ' This first line runs W1/6 down the edge. The arc and the last line then cover the rest
        ' of the pin width.
        Lead(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6

        'Calculate needed dimensions for circular arc.
        Circ = 60
        ' D is chosen so that an arc sweeping 2*Circ (120 degrees) has a chord of 2*W1/3, because
        ' chord = D*sin(60). With W1 = 0.9, the first line is 0.15, the chord is 0.6 and D is
        ' about 0.693. That leaves a last 0.15 to reach -W1.
        Lead(1).Circ.D = ((2 * ThisDoc.Comp.Dimens.W1.nom) / 3) / Calculations.Sin(Circ)
        Lead(1).Circ.StartAngle = -Circ
        Lead(1).Circ.Sweep = 2 * Circ

        'The second endpoint of the last line defines the bottom of the shape.
        Lead(2).Line.Endpoint.X = 0
        Lead(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        ShowLine.X = 0
        ' ShowLine holds the straight segment drawn in place of a notch. Its Y is overwritten per
        ' pin below, so its value carries over between iterations.
        ShowLine.Y = -ThisDoc.Comp.Dimens.W1.nom

        'Create each of the shapes.
        For iID = 1 To ThisDoc.Comp.Pins.SigPos
            ' A pin whose Map is within CornerPins(0)..CornerPins(1) goes on the left column and
            ' is drawn downward from its top edge. Any other pin goes on the right column,
            ' starting at its bottom edge and rotated 180, so the notch still faces inward.
            If LandPatrn.Pins(iID).Map >= CornerPins(0) And LandPatrn.Pins(iID).Map <= CornerPins(1) Then
                Loc.Y = LandPatrn.Pins(iID).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.X = -Base
                iStart = 0
            Else
                Loc.Y = LandPatrn.Pins(iID).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.X = Base
                iStart = 180
            End If

            ' Appending follows the same steps throughout. The index from GetCompArtSize becomes
            ' the new upper bound, ReDim Preserve keeps earlier artwork, and the new shape goes in
            ' that slot.
            nID = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(nID)

            If LandPatrn.Pins(iID).bShow Then
                LandPatrn.Comp(nID) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Lead, , iStart)
            Else
                ' A hidden pin gets a plain edge line of length W1 instead of a notch. It points
                ' down on the left column and up on the rotated right column, matching the
                ' direction the notch would have run.
                ShowLine.Y = If(iStart = 180, ThisDoc.Comp.Dimens.W1.nom, -ThisDoc.Comp.Dimens.W1.nom)
                LandPatrn.Comp(nID) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Top, ShowLine)
            End If
        Next

        ' Span is the bare edge between two adjacent pins. For example, Pitch 1.2 and W1 0.9 give
        ' 0.3.
        Span = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' This walk starts at the bottom edge of pin 1 and steps down by Pitch. It therefore
        ' assumes pin 1 is the topmost pin and that the pins descend evenly. It draws the B-1 gaps
        ' on both columns with the same downward segment.
        Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - (ThisDoc.Comp.Dimens.W1.nom / 2)

        For iID = 1 To ThisDoc.Comp.Pins.B - 1
            Loc.X = -Base
            ShowLine.X = 0
            ShowLine.Y = -Span
            nID = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(nID)
            LandPatrn.Comp(nID) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Top, ShowLine)

            Loc.X = Base
            nID = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(nID)
            LandPatrn.Comp(nID) = Artwork.CreateLine(LayerNumber.Comp, Loc, DimMod.Top, ShowLine)
            Loc.Y = Loc.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        'Create an offset version of the old part.
        ReDim Lead(2)

        'Define each of the shapes ply segments.
        For iID = 0 To 2
            Lead(iID).Type = Shape.Line.Name
        Next

        ' The three lines form an open U from the edge: T1 inward, W1 down, then back to the edge.
        ' This outlines the terminal behind each castellation.
        Lead(0).Line.Endpoint.Y = 0
        Lead(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Lead(2).Line.Endpoint.X = 0
        Lead(2).Line.Endpoint.Y = Lead(1).Line.Endpoint.Y

        Lead(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Lead(1).Line.Endpoint.X = Lead(0).Line.Endpoint.X

        'Create each of the shapes.  Offset them with a hole.
        For iID = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(iID).bShow = True Then
                ' Uses the same left/right and rotation choice as the notch loop, so each terminal
                ' outline lines up with its notch. Hidden pins get no terminal.
                If LandPatrn.Pins(iID).Map >= CornerPins(0) And LandPatrn.Pins(iID).Map <= CornerPins(1) Then
                    Loc.Y = LandPatrn.Pins(iID).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = -Base
                    iStart = 0
                Else
                    Loc.Y = LandPatrn.Pins(iID).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    Loc.X = Base
                    iStart = 180
                End If

                nID = Artwork.GetCompArtSize
                ReDim Preserve LandPatrn.Comp(nID)
                LandPatrn.Comp(nID) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Lead, , iStart, False, "H")
            End If
        Next

        'Create an outline
        '   From: pin 1 edge.
        '   To: pin 2 edge (mirrored around mid point between pins 1 & 2)
        BodyLen = ThisDoc.Comp.Dimens.L1.nom
        ' Span is the full height of one pin column, from the top edge of the first pin to the
        ' bottom edge of the last. Gap is what remains at each end of L2. For example, B = 2,
        ' Pitch 2.54, W1 1 and L2 5 give Span 3.54 and Gap 0.73.
        Span = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        Gap = (ThisDoc.Comp.Dimens.L2.nom - Span) / 2
        Dist = Span / 2

        ReDim Lead(2)

        ' The top cap starts at the upper end of the left column. It rises Gap, crosses L1 and
        ' drops back to the right column. This closes the outline that the pin and gap segments
        ' leave open.
        Loc.X = -Base
        Loc.Y = Dist

        Lead(0).Type = Shape.Line.Name
        Lead(1).Type = Shape.Line.Name
        Lead(2).Type = Shape.Line.Name

        Lead(0).Line.Endpoint.X = 0
        Lead(0).Line.Endpoint.Y = Gap
        Lead(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Lead(1).Line.Endpoint.Y = Lead(0).Line.Endpoint.Y
        Lead(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Lead(2).Line.Endpoint.Y = 0

        nID = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(nID)
        LandPatrn.Comp(nID) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Lead)
        Loc.Y = -Dist

        'More outline.
        Lead(0).Line.Endpoint.Y = -Lead(0).Line.Endpoint.Y
        Lead(1).Line.Endpoint.Y = Lead(0).Line.Endpoint.Y
        nID = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(nID)
        LandPatrn.Comp(nID) = Artwork.CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Lead)

        'BUILD DIMENSIONS
        Base = -ThisDoc.Comp.Dimens.L1.nom / 2
        Dist = -(ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2)

        nID = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(nID)
        LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nID).View = DimMod.Top
        LandPatrn.DimPts(nID).PtA.X = Base
        LandPatrn.DimPts(nID).PtA.Y = Dist
        LandPatrn.DimPts(nID).PtB.X = Base + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(nID).PtB.Y = Dist
        LandPatrn.DimPts(nID).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(nID).Offset = DimMod.Dn
        LandPatrn.DimPts(nID).Extend = DimMod.Rt
        LandPatrn.DimPts(nID).Orient = DimMod.H
        LandPatrn.DimPts(nID).Value = "T"
    End Sub
    Private Sub AddSCCompFront()
        '------------------------------------------------------------------------
        'BEGIN DECLARATIONS
        '------------------------------------------------------------------------
        Dim nID As Integer
        Dim FilletRadius As Double
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim LP As LPCore.Data.Structures.sRect
        Dim YLoc As Double
        Dim XLoc As Double
        'END DECLARATIONS
        '------------------------------------------------------------------------

        FilletRadius = -1

        'Create the outline.
        LP.size.H = ThisDoc.Comp.Dimens.H1.max
        ' The rectangle is centred at Y = H/2, so the body spans from Y = 0 up to H1.max across
        ' the full length L1.
        LP.size.W = ThisDoc.Comp.Dimens.L1.nom
        Loc.X = 0
        Loc.Y = LP.size.H / 2

        nID = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(nID)
        LandPatrn.Comp(nID) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Front, LP, , "")

        YLoc = ThisDoc.Comp.Dimens.H1.max
        XLoc = ThisDoc.Comp.Dimens.L1.nom / 2

        nID = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(nID)
        LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nID).View = "F"
        ' The dimension points use negated Y relative to the rectangle, as the other dimension
        ' records in this module also do. L1 is measured along the H1.max level and H along the
        ' left edge.
        LandPatrn.DimPts(nID).PtA.X = -XLoc
        LandPatrn.DimPts(nID).PtA.Y = -YLoc
        LandPatrn.DimPts(nID).PtB.X = XLoc
        LandPatrn.DimPts(nID).PtB.Y = -YLoc
        LandPatrn.DimPts(nID).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(nID).Offset = DimMod.Up
        LandPatrn.DimPts(nID).Extend = DimMod.Rt
        LandPatrn.DimPts(nID).Orient = DimMod.H
        LandPatrn.DimPts(nID).Value = "L1"

        nID = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(nID)
        LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nID).View = DimMod.Front
        LandPatrn.DimPts(nID).PtA.X = -XLoc
        LandPatrn.DimPts(nID).PtA.Y = -YLoc
        LandPatrn.DimPts(nID).PtB.X = -XLoc
        LandPatrn.DimPts(nID).PtB.Y = 0
        LandPatrn.DimPts(nID).Align = -XLoc
        LandPatrn.DimPts(nID).Offset = DimMod.Lt
        LandPatrn.DimPts(nID).Extend = DimMod.UpLt
        LandPatrn.DimPts(nID).Orient = DimMod.V
        LandPatrn.DimPts(nID).Value = "H"
    End Sub
    Private Sub AddSCCompSide()
        '------------------------------------------------------------------------
        'BEGIN DECLARATIONS
        '------------------------------------------------------------------------
        Dim BodyPin As Boolean
        Dim nID As Integer
        Dim iID As Integer
        Dim pID As Integer
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim LP As LPCore.Data.Structures.sRect
        Dim YLoc As Double
        Dim XLoc As Double
        Dim Padding As Double
        Dim isFirstPad As Boolean

        'END DECLARATIONS
        '------------------------------------------------------------------------

        'FIRST OUTLINE THE OUTSIDE SHAPE.
        isFirstPad = False
        BodyPin = False

        'Locate the first pin
        Loc.X = ThisDoc.Comp.Dimens.H1.max / 2
        Loc.Y = 0

        LP.size.H = ThisDoc.Comp.Dimens.L2.nom
        LP.size.W = ThisDoc.Comp.Dimens.H1.max

        nID = Artwork.GetCompArtSize
        ReDim Preserve LandPatrn.Comp(nID)
        LandPatrn.Comp(nID) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, LP, , "")

        'Next, outline each of the pins.
        LP.size.W = ThisDoc.Comp.Dimens.H1.max
        LP.size.H = ThisDoc.Comp.Dimens.W1.nom

        Loc.X = LP.size.W / 2

        ' Each of the first B pins gets a full-width rectangle of height W1 at its Y position,
        ' stacked across the same height as the body.
        For iID = 1 To ThisDoc.Comp.Pins.B
            pID = iID
            Loc.Y = ThisDoc.Comp.Pins.Pin(pID).Loc.Y

            'Do this once to find the height of the body.
            If isFirstPad = False Then
                isFirstPad = True
                Padding = -Loc.Y
            End If

            nID = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(nID)
            LandPatrn.Comp(nID) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, LP)
        Next

        'Now outline the body of the oscillator.
        LP.size.H = (2 * ThisDoc.Comp.Dimens.W1.nom) / 3
        Loc.X = LP.size.W / 2

        For iID = 1 To ThisDoc.Comp.Pins.B
            pID = iID
            ' With BodyStyle 3 each rectangle shifts to the next pin. The last pass reads
            ' Pin(B+1), so that style needs one more pin entry than B.
            If ThisDoc.Comp.Misc.BodyStyle = 3 Then pID = pID + 1
            Loc.Y = ThisDoc.Comp.Pins.Pin(pID).Loc.Y
            nID = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(nID)
            LandPatrn.Comp(nID) = Artwork.CreateRect(LayerNumber.Comp, Loc, DimMod.Side, LP, , "", True)
        Next

        'POSITION DIMENSIONS
        'DETERMINE THE ROWWISE SPACING.
        If ThisDoc.Comp.Pins.B > 1 Then
            pID = 1
            YLoc = 0

            nID = Artwork.GetDimArtSize
            ReDim Preserve LandPatrn.DimPts(nID)
            LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(nID).View = DimMod.Side
            LandPatrn.DimPts(nID).PtA.X = YLoc
            LandPatrn.DimPts(nID).PtA.Y = -ThisDoc.Comp.Pins.Pin(pID).Loc.Y
            LandPatrn.DimPts(nID).PtB.X = YLoc
            LandPatrn.DimPts(nID).PtB.Y = -ThisDoc.Comp.Pins.Pin(pID + 1).Loc.Y
            LandPatrn.DimPts(nID).Align = YLoc
            LandPatrn.DimPts(nID).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(nID).Extend = DimMod.DnLt
            LandPatrn.DimPts(nID).Orient = DimMod.V
            LandPatrn.DimPts(nID).ForceOut = True
            LandPatrn.DimPts(nID).Value = "P"
        End If

        'DETERMINE W
        XLoc = 0
        YLoc = ThisDoc.Comp.Dimens.W1.nom / 2

        nID = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(nID)
        LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nID).View = DimMod.Side
        LandPatrn.DimPts(nID).PtA.X = XLoc
        ' W spans Padding plus or minus W1/2, which covers exactly the width of pin 1 in the
        ' negated dimension coordinates.
        LandPatrn.DimPts(nID).PtA.Y = Padding - YLoc
        LandPatrn.DimPts(nID).PtB.X = XLoc
        LandPatrn.DimPts(nID).PtB.Y = Padding + YLoc
        LandPatrn.DimPts(nID).Align = XLoc
        LandPatrn.DimPts(nID).Offset = DimMod.Lt
        LandPatrn.DimPts(nID).Extend = DimMod.UpLt
        LandPatrn.DimPts(nID).ForceOut = True
        LandPatrn.DimPts(nID).Orient = DimMod.V
        LandPatrn.DimPts(nID).Value = "W"

        'DETERMINE L2
        XLoc = ThisDoc.Comp.Dimens.H1.max
        YLoc = ThisDoc.Comp.Dimens.L2.nom / 2

        nID = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(nID)
        LandPatrn.DimPts(nID).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nID).View = DimMod.Side
        LandPatrn.DimPts(nID).PtA.X = XLoc
        LandPatrn.DimPts(nID).PtA.Y = -YLoc
        LandPatrn.DimPts(nID).PtB.X = XLoc
        LandPatrn.DimPts(nID).PtB.Y = YLoc
        LandPatrn.DimPts(nID).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(nID).Offset = DimMod.Rt
        LandPatrn.DimPts(nID).Extend = DimMod.UpRt
        LandPatrn.DimPts(nID).Orient = DimMod.V
        LandPatrn.DimPts(nID).Value = "L2"
    End Sub
End Module
