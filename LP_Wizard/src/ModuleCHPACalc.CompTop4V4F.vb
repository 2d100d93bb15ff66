' Builds top-view component artwork for a four-sided package whose leads are grouped by map value:
' map 1 is the top lead, 2 to B+1 the left column, B+2 the bottom lead, and any other value the
' right column. Both routines append to LandPatrn.Comp in the same way. They take the next index
' from GetCompArtSize and grow the array with ReDim Preserve before filling it, and they finish by
' adding T1 and T2 dimension records to LandPatrn.DimPts. The V routine assembles the housing edge
' from pieces: per-lead arc profiles, segments between leads and corner segments, followed by the
' lead feet. The F routine draws one rectangle for the housing and then the feet. Both read
' LandPatrn.Pins for indices 1 to SigPos and ThisDoc.Comp.Dimens, so those must be filled first.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Wizard.Calculations
Imports LP_Wizard.Artwork

Partial Module ModuleCHPACalc
    ''' <summary>
    ''' Draws the V outline in three passes (per-lead profiles, gaps between side leads, the four
    ''' corners), then the lead feet, then the two dimensions; each pass appends, so the artwork
    ''' order follows the pass order.
    ''' </summary>
    Private Sub Add4VCompTop()
        Dim Circ, ArtSize, Pad, iPad As Integer
        Dim LineEnd As sLoc
        Dim PadSize As Double
        Dim Pin As New sLoc
        Pin.X = 0
        Pin.Y = 0
        Dim GapSize, PadHalfGap As Double
        Dim Rotate As Integer

        ' Half body lengths: left and right leads sit at X = ±HousingHalfW1, top and bottom leads
        ' at Y = ±HousingHalfW2. Both variables are reused later for other values, so read each
        ' use against its latest assignment.
        Dim HousingHalfW1 As Double = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim HousingHalfW2 As Double = ThisDoc.Comp.Dimens.L2.nom / 2
        ' Profile for a side lead of width W1, in the lead's local frame before rotation, with
        ' endpoints relative to the anchor: a line down to -W1/6, an arc, then a line to -W1. The
        ' arc therefore bridges the middle of the lead width between the two short lines.
        Dim Poly2D(2) As sPlySgmnt
        Poly2D(0).Type = Shape.Line.Name
        Poly2D(1).Type = Shape.Circ.Name
        Poly2D(2).Type = Shape.Line.Name
        Poly2D(0).Line.Endpoint.X = 0
        Poly2D(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        ' Circ serves as both the start half-angle and half the sweep, so the arc runs from -Circ
        ' to +Circ, symmetric about the local axis; the diameter is scaled from the same angle.
        Circ = 60
        Poly2D(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Sin(Circ)
        Poly2D(1).Circ.StartAngle = -Circ
        Poly2D(1).Circ.Sweep = 2 * Circ
        Poly2D(2).Line.Endpoint.X = 0
        Poly2D(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom

        ' Same profile for the top and bottom leads, using their width W2.
        Dim Poly2D4(2) As sPlySgmnt
        Poly2D4(0).Type = Shape.Line.Name
        Poly2D4(1).Type = Shape.Circ.Name
        Poly2D4(2).Type = Shape.Line.Name
        Poly2D4(0).Line.Endpoint.X = 0
        Poly2D4(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom / 6
        Poly2D4(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W2.nom / 3 / Sin(Circ)
        Poly2D4(1).Circ.StartAngle = -Circ
        Poly2D4(1).Circ.Sweep = 2 * Circ
        Poly2D4(2).Line.Endpoint.X = 0
        Poly2D4(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom

        ' A hidden pin gets a plain line across the lead width instead of the arc profile, so the
        ' housing edge stays closed. Its direction is set per side below.

        iPad = ThisDoc.Comp.Pins.B + 2
        ' Each branch anchors the outline at one lead edge on the housing and rotates it so the
        ' outline runs around the body in one direction: top right-to-left, left column downward,
        ' bottom left-to-right, right column upward. LineEnd points the same way for hidden pins.
        For Pad = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(Pad).Map = 1 Then
                Pin.X = LandPatrn.Pins(Pad).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                Pin.Y = HousingHalfW2
                Rotate = 90
                LineEnd.X = -ThisDoc.Comp.Dimens.W2.nom
                LineEnd.Y = 0
            ElseIf LandPatrn.Pins(Pad).Map > 1 And LandPatrn.Pins(Pad).Map < iPad Then
                Pin.Y = LandPatrn.Pins(Pad).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                Pin.X = -HousingHalfW1
                Rotate = 0
                LineEnd.X = 0
                LineEnd.Y = -ThisDoc.Comp.Dimens.W1.nom
            ElseIf LandPatrn.Pins(Pad).Map = iPad Then
                Pin.X = LandPatrn.Pins(Pad).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                Pin.Y = -HousingHalfW2
                Rotate = 270
                LineEnd.X = ThisDoc.Comp.Dimens.W2.nom
                LineEnd.Y = 0
            Else
                Pin.Y = LandPatrn.Pins(Pad).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                Pin.X = HousingHalfW1
                Rotate = 180
                LineEnd.X = 0
                LineEnd.Y = ThisDoc.Comp.Dimens.W1.nom
            End If

            ' ReDim Preserve up to ArtSize makes that index valid while keeping earlier artwork.
            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            ' Shown and hidden pins alike add exactly one entry in this pass, so each signal
            ' position covers its stretch of the edge.
            If LandPatrn.Pins(Pad).bShow Then
                ' Top and bottom leads take the W2 profile; both side columns take the W1 profile.
                If LandPatrn.Pins(Pad).Map = 1 Or LandPatrn.Pins(Pad).Map = iPad Then
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Pin, DimMod.Top, Poly2D4, 0, Rotate, False, "", False)
                Else
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Pin, DimMod.Top, Poly2D, 0, Rotate, False, "", False)
                End If
            Else
                LandPatrn.Comp(ArtSize) = CreateLine(LayerNumber.Comp, Pin, DimMod.Top, LineEnd, 0, "")
            End If
        Next

        ' Length of housing edge between two neighbouring side leads, e.g. pitch 0.65 and W1 0.3
        ' give 0.35.
        PadSize = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' Starts at the lower edge of pin 2's lead, taken from ThisDoc.Comp.Pins rather than
        ' LandPatrn.Pins. The right edge reuses the same Y values, so the two columns are treated
        ' as level.
        Pin.Y = ThisDoc.Comp.Pins.Pin(2).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        ' B leads leave B-1 gaps per side; each iteration draws the left and right gap at the same
        ' height, then steps one pitch down.
        For Pad = 1 To ThisDoc.Comp.Pins.B - 1
            Pin.X = -HousingHalfW1
            LineEnd.X = 0
            LineEnd.Y = -PadSize
            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            LandPatrn.Comp(ArtSize) = CreateLine(LayerNumber.Comp, Pin, DimMod.Top, LineEnd, 0, "")
            Pin.X = HousingHalfW1
            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            LandPatrn.Comp(ArtSize) = CreateLine(LayerNumber.Comp, Pin, DimMod.Top, LineEnd, 0, "")
            Pin.Y = Pin.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        ' ReDim without Preserve clears the old arc profile. Its three lines go out T1, across the
        ' lead width and back to X = 0, leaving the fourth side open on the housing edge.
        ReDim Poly2D(2)
        For Pad = 0 To 2
            Poly2D(Pad).Type = Shape.Line.Name
        Next Pad

        Poly2D(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Poly2D(0).Line.Endpoint.Y = 0
        Poly2D(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Poly2D(2).Line.Endpoint.X = 0
        Poly2D(2).Line.Endpoint.Y = Poly2D(1).Line.Endpoint.Y

        ' Same foot outline for top and bottom leads, using T2 and W2.
        ReDim Poly2D4(2)
        For Pad = 0 To 2
            Poly2D4(Pad).Type = Shape.Line.Name
        Next Pad

        Poly2D4(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
        Poly2D4(0).Line.Endpoint.Y = 0
        Poly2D4(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        Poly2D4(2).Line.Endpoint.X = 0
        Poly2D4(2).Line.Endpoint.Y = Poly2D4(1).Line.Endpoint.Y

        For Pad = 1 To ThisDoc.Comp.Pins.SigPos
            Poly2D(1).Line.Endpoint.X = Poly2D(0).Line.Endpoint.X
            Poly2D4(1).Line.Endpoint.X = Poly2D4(0).Line.Endpoint.X
            ' Only shown pins get a foot. Anchors and rotations repeat the first pass, so each
            ' foot lines up with the profile drawn there.
            If LandPatrn.Pins(Pad).bShow Then
                If LandPatrn.Pins(Pad).Map = 1 Then
                    Pin.X = LandPatrn.Pins(Pad).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                    Pin.Y = HousingHalfW2
                    Rotate = 90
                ElseIf LandPatrn.Pins(Pad).Map > 1 And LandPatrn.Pins(Pad).Map < iPad Then
                    Pin.Y = LandPatrn.Pins(Pad).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    Pin.X = -HousingHalfW1
                    Rotate = 0
                ElseIf LandPatrn.Pins(Pad).Map = iPad Then
                    Pin.X = LandPatrn.Pins(Pad).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                    Pin.Y = -HousingHalfW2
                    Rotate = 270
                Else
                    Pin.Y = LandPatrn.Pins(Pad).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    Pin.X = HousingHalfW1
                    Rotate = 180
                End If
                ArtSize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(ArtSize)
                If LandPatrn.Pins(Pad).Map = 1 Or LandPatrn.Pins(Pad).Map = iPad Then
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Pin, DimMod.Top, Poly2D4, 0, Rotate, False, "H", False)
                Else
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Pin, DimMod.Top, Poly2D, 0, Rotate, False, "H", False)
                End If
            End If
        Next

        ' Corner geometry. GapSize is the horizontal run from a side wall to the edge of a
        ' centered W2-wide lead; PadHalfGap is the vertical run from the end of the side column to
        ' the top or bottom wall. Example: L1 = 10, W2 = 2 gives GapSize 4; B = 3, pitch 1, W1 0.5
        ' gives a column of 2.5, so L2 = 10 gives PadHalfGap 3.75 and a half column of 1.25.
        PadSize = ThisDoc.Comp.Dimens.W2.nom
        GapSize = (ThisDoc.Comp.Dimens.L1.nom - PadSize) / 2
        PadSize = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        PadHalfGap = (ThisDoc.Comp.Dimens.L2.nom - PadSize) / 2
        HousingHalfW2 = PadSize / 2
        ' Two segments per corner: a vertical line to the housing corner, then a horizontal line
        ' toward the center.
        ReDim Poly2D(1)
        ' Cases 1 and 3 only mirror X and reuse the Y values and first segment set in the case
        ' before them, so the cases must run in this order.
        For Pad = 0 To 3
            Select Case Pad
                Case 0
                    Pin.X = -HousingHalfW1
                    Pin.Y = HousingHalfW2
                    Poly2D(0).Type = Shape.Line.Name
                    Poly2D(1).Type = Shape.Line.Name
                    Poly2D(0).Line.Endpoint.X = 0
                    Poly2D(0).Line.Endpoint.Y = PadHalfGap
                    Poly2D(1).Line.Endpoint.X = GapSize
                    Poly2D(1).Line.Endpoint.Y = Poly2D(0).Line.Endpoint.Y
                Case 1
                    Pin.X = HousingHalfW1
                    Poly2D(1).Line.Endpoint.X = -GapSize
                Case 2
                    Pin.X = -HousingHalfW1
                    Pin.Y = -HousingHalfW2
                    Poly2D(0).Line.Endpoint.Y = -PadHalfGap
                    Poly2D(1).Line.Endpoint.X = GapSize
                    Poly2D(1).Line.Endpoint.Y = Poly2D(0).Line.Endpoint.Y
                Case 3
                    Pin.X = HousingHalfW1
                    Poly2D(1).Line.Endpoint.X = -GapSize
            End Select

            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Pin, DimMod.Top, Poly2D, 0, 0, False, "", False)
        Next

        ' The T1 dimension spans from the left housing wall across one foot length, at the lower
        ' edge of the middle pin with that Y negated.
        HousingHalfW1 = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' CInt rounds half to even, so SigPos 10 gives pin 5 and SigPos 9 gives 4.5, which rounds
        ' to pin 4.
        Pad = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        HousingHalfW2 = -(ThisDoc.Comp.Pins.Pin(Pad).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2)
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtA.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).PtB.X = HousingHalfW1 + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(ArtSize).PtB.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "T1"

        Pad = ThisDoc.Comp.Pins.B + 2
        ' The T2 dimension runs vertically from the top wall down by T2, at X = W2/2, the right
        ' edge of a W2-wide lead centered on the Y axis.
        HousingHalfW1 = ThisDoc.Comp.Dimens.W2.nom / 2
        HousingHalfW2 = ThisDoc.Comp.Dimens.L2.nom / 2
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtA.Y = HousingHalfW2 - ThisDoc.Comp.Dimens.T2.nom
        LandPatrn.DimPts(ArtSize).PtB.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtB.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.Dimens.V1 / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Extend = DimMod.UpRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "T2"
    End Sub

    ''' <summary>
    ''' Flat variant: a plain rectangle replaces the composed outline, and the lead feet and
    ''' dimensions match the V routine.
    ''' </summary>
    Private Sub Add4FCompTop()
        Dim ArtSize, PadNum, iPad As Integer
        Dim Pad As sLoc
        Dim Hinge As New sLoc
        Hinge.X = 0
        Hinge.Y = 0

        ' Rectangle centered on Hinge, which is still at the origin here; Hinge is then reused as
        ' the anchor for each lead foot.
        Dim Housing As New sRect
        Housing.size.W = ThisDoc.Comp.Dimens.L1.nom
        Housing.size.H = ThisDoc.Comp.Dimens.L2.nom
        Housing.size.halfW = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        Housing.size.halfH = CalcHalf(ThisDoc.Comp.Dimens.L2.nom)
        ArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ArtSize)
        LandPatrn.Comp(ArtSize) = Artwork.CreateRect(LayerNumber.Comp, Hinge, DimMod.Top, Housing, 0, "", False)

        Dim Rotate As Integer
        Dim HousingHalfW1 As Double = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim HousingHalfW2 As Double = ThisDoc.Comp.Dimens.L2.nom / 2
        Pad.X = 0
        Pad.Y = -ThisDoc.Comp.Dimens.W1.nom
        iPad = ThisDoc.Comp.Pins.B + 2
        ' Foot outline for side leads: out T1, across W1, back to X = 0, with the open side on the
        ' housing wall.
        Dim Poly2D(2) As sPlySgmnt
        For PadNum = 0 To UBound(Poly2D)
            Poly2D(PadNum).Type = Shape.Line.Name
        Next
        Poly2D(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Poly2D(0).Line.Endpoint.Y = 0
        Poly2D(1).Line.Endpoint.X = Poly2D(0).Line.Endpoint.X
        Poly2D(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Poly2D(2).Line.Endpoint.X = 0
        Poly2D(2).Line.Endpoint.Y = Poly2D(1).Line.Endpoint.Y

        ' Foot outline for the top and bottom leads, using T2 and W2.
        Dim Poly2D4(2) As sPlySgmnt
        For PadNum = 0 To UBound(Poly2D4)
            Poly2D4(PadNum).Type = Shape.Line.Name
        Next
        Poly2D4(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
        Poly2D4(0).Line.Endpoint.Y = 0
        Poly2D4(1).Line.Endpoint.X = Poly2D4(0).Line.Endpoint.X
        Poly2D4(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        Poly2D4(2).Line.Endpoint.X = 0
        Poly2D4(2).Line.Endpoint.Y = Poly2D4(1).Line.Endpoint.Y

        ' Same map-to-side rules and anchors as the V routine, but here the housing wall comes
        ' from Housing.size. Hidden pins draw nothing, because the rectangle already closes the
        ' edge.
        For PadNum = 1 To ThisDoc.Comp.Pins.SigPos
            Poly2D(1).Line.Endpoint.X = Poly2D(0).Line.Endpoint.X
            Poly2D4(1).Line.Endpoint.X = Poly2D4(0).Line.Endpoint.X
            If LandPatrn.Pins(PadNum).bShow Then
                If LandPatrn.Pins(PadNum).Map = 1 Then
                    Hinge.X = LandPatrn.Pins(PadNum).Loc.X + ThisDoc.Comp.Dimens.W2.nom / 2
                    Hinge.Y = Housing.size.halfH
                    Rotate = 90
                ElseIf LandPatrn.Pins(PadNum).Map > 1 And LandPatrn.Pins(PadNum).Map < iPad Then
                    Hinge.Y = LandPatrn.Pins(PadNum).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    Hinge.X = -Housing.size.halfW
                    Rotate = 0
                ElseIf LandPatrn.Pins(PadNum).Map = iPad Then
                    Hinge.X = LandPatrn.Pins(PadNum).Loc.X - ThisDoc.Comp.Dimens.W2.nom / 2
                    Hinge.Y = -Housing.size.halfH
                    Rotate = 270
                Else
                    Hinge.Y = LandPatrn.Pins(PadNum).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    Hinge.X = Housing.size.halfW
                    Rotate = 180
                End If
                ArtSize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(ArtSize)
                If LandPatrn.Pins(PadNum).Map = 1 Or LandPatrn.Pins(PadNum).Map = iPad Then
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Hinge, DimMod.Top, Poly2D4, 0, Rotate, False, "H", False)
                Else
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, Hinge, DimMod.Top, Poly2D, 0, Rotate, False, "H", False)
                End If
            End If
        Next

        ' The dimensions are placed exactly as in the V routine: T1 at the middle pin's lead edge,
        ' picked by CInt with half-to-even rounding, and T2 at the right edge of the top lead.
        HousingHalfW1 = -Housing.size.halfW
        PadNum = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        HousingHalfW2 = -(ThisDoc.Comp.Pins.Pin(PadNum).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2)
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtA.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).PtB.X = HousingHalfW1 + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(ArtSize).PtB.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "T1"

        PadNum = ThisDoc.Comp.Pins.B + 2
        HousingHalfW1 = ThisDoc.Comp.Dimens.W2.nom / 2
        HousingHalfW2 = ThisDoc.Comp.Dimens.L2.nom / 2
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtA.Y = HousingHalfW2 - ThisDoc.Comp.Dimens.T2.nom
        LandPatrn.DimPts(ArtSize).PtB.X = HousingHalfW1
        LandPatrn.DimPts(ArtSize).PtB.Y = HousingHalfW2
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.Dimens.V1 / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Extend = DimMod.UpRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "T2"
    End Sub
End Module
