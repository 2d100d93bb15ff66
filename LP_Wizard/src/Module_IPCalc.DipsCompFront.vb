' Builds the front-view outline of the component and its dimension markers for the land pattern,
' choosing one of three lead styles by Comp.Misc.LeadShp. Every shape is appended to
' Globals.LandPatrn.Comp and every dimension to Globals.LandPatrn.DimPts by the same
' grow-then-fill step, so the arrays only grow and earlier entries are kept. Sizes come from the
' component's nominal, min and max values in Globals.ThisDoc.Comp and from spacings such as
' halfC1, V1, Z1max, G1min and X1 read from Globals.LandPatrn.Dimens. Artwork heights are positive
' above Y 0, while the dimension points use the same heights negated.
Option Strict On
Option Explicit On

Imports LP_Wizard.Artwork
Imports LPCore.Data.Structures

Partial Module Module_IPCalc

#Region " Methods "
    ''' <summary>
    ''' Shape 0 draws a body with pads on top, standoffs and U-shaped leads; shape 1 draws a notched
    ''' body with pointed leads; any other value draws a notched body with rectangular leads and an
    ''' extra T dimension.
    ''' </summary>
    Private Sub AddDipsCompFront()
        Dim c As Integer
        Dim i As Integer
        Dim FrptA As sLoc
        Dim Rect As sRect
        Dim Pts() As sPlySgmnt
        Dim T1on2 As Double
        Dim LeadLength As Double
        Dim Build As Double

        T1on2 = Globals.ThisDoc.Comp.Dimens.T1.nom / 2
        Select Case Globals.ThisDoc.Comp.Misc.LeadShp
            ' The body height H1.max - K.min - d2.nom leaves room for the K.min standoffs below
            ' and a d2-high pad band above, so the three parts stacked from h2.max reach h2.max +
            ' H1.max.
            Case 0
                ' Component body
                Rect.size.H = Globals.ThisDoc.Comp.Dimens.H1.max - Globals.ThisDoc.Comp.Dimens.K.min - Globals.ThisDoc.Comp.Dimens.d2.nom
                Rect.size.W = Globals.ThisDoc.Comp.Dimens.A.nom
                Rect.size.halfH = Rect.size.H / 2
                Rect.size.halfW = Rect.size.W / 2
                FrptA.X = 0
                FrptA.Y = Globals.ThisDoc.Comp.Dimens.h2.max + Globals.ThisDoc.Comp.Dimens.K.min + Rect.size.halfH
                ' The value from GetCompArtSize becomes the new upper bound and the slot at that
                ' index is filled; ReDim Preserve keeps the shapes already added. The same three
                ' lines follow every shape below.
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)
                ' Build holds the body's top edge, h2.max + H1.max - d2.nom, so the pads are
                ' centred half a pad height above it.
                Build = FrptA.Y + Rect.size.halfH

                Rect.size.H = Globals.ThisDoc.Comp.Dimens.d2.nom
                ' Pads are d2 high and 3·d2 wide, centred over the lead positions ±halfC1; Rect is
                ' reused and only FrptA.X changes between the left and right copy.
                Rect.size.W = 3 * Globals.ThisDoc.Comp.Dimens.d2.nom
                Rect.size.halfH = Rect.size.H / 2
                Rect.size.halfW = Rect.size.W / 2
                FrptA.X = -Globals.LandPatrn.Dimens.halfC1
                FrptA.Y = Build + Rect.size.halfH
                ' Left pad
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)
                ' Right pad
                FrptA.X = Globals.LandPatrn.Dimens.halfC1
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)

                Rect.size.H = Globals.ThisDoc.Comp.Dimens.K.min
                ' Standoffs fill the band from h2.max to h2.max + K.min and are 2.5·d2 wide,
                ' narrower than the pads.
                Rect.size.W = 2.5 * Globals.ThisDoc.Comp.Dimens.d2.nom
                Rect.size.halfH = Rect.size.H / 2
                Rect.size.halfW = Rect.size.W / 2
                FrptA.X = -Globals.LandPatrn.Dimens.halfC1
                FrptA.Y = Globals.ThisDoc.Comp.Dimens.h2.max + Rect.size.halfH
                ' Left standoff
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)
                ' Right standoff
                FrptA.X = Globals.LandPatrn.Dimens.halfC1
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)

                ' Leads
                ReDim Pts(2)
                ' Each lead polyline starts d2/2 left of its lead centre at height h2.max.
                ' Endpoints are offsets from FrptA, not from the previous point, as the outline in
                ' Case Else shows: its Pts(1) at A.nom from a start at -A/2 lands on +A/2.
                FrptA.X = -Globals.LandPatrn.Dimens.halfC1 - Globals.ThisDoc.Comp.Dimens.d2.half
                FrptA.Y = Globals.ThisDoc.Comp.Dimens.h2.max

                Pts(0).Type = Globals.Shape.Line.Name
                Pts(0).Line.Endpoint.X = 0
                ' Dropping by h2.max - d2/2 brings the lead to Y = d2/2, where the half circle of
                ' diameter d2 turns it; with h2.max 3 and d2 0.5 the drop ends at Y 0.25.
                Pts(0).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.h2.max + Globals.ThisDoc.Comp.Dimens.d2.half

                ' Start angle 180 with sweep -180 draws the rounded bottom of the lead.
                Pts(1).Type = Globals.Shape.Circ.Name
                Pts(1).Circ.D = Globals.ThisDoc.Comp.Dimens.d2.nom
                Pts(1).Circ.StartAngle = 180
                Pts(1).Circ.Sweep = -180

                Pts(2).Type = Globals.Shape.Line.Name
                ' The last endpoint (d2, 0) is back at the start height, one lead width to the
                ' right.
                Pts(2).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.d2.nom
                Pts(2).Line.Endpoint.Y = 0

                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreatePoly(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Pts, 0, 0, True, "", False)

                ' The right lead reuses Pts; starting d2/2 left of +halfC1 centres it on the right
                ' pad.
                FrptA.X = Globals.LandPatrn.Dimens.halfC1 - Globals.ThisDoc.Comp.Dimens.d2.half
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreatePoly(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Pts, 0, 0, True, "", False)

                ' Dimensions
                ' A
                Build = -Globals.ThisDoc.Comp.Dimens.h2.max - Globals.ThisDoc.Comp.Dimens.H1.max + Globals.ThisDoc.Comp.Dimens.d2.nom
                ' Build is the body top negated, -(h2.max + H1.max - d2.nom), so A lies level with
                ' the body's upper edge in the dimension frame, and its Align sits a further d2 in
                ' the negative direction.
                LeadLength = Globals.ThisDoc.Comp.Dimens.A.half

                c = GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(c)
                With Globals.LandPatrn.DimPts(c)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Front
                    .PtA.X = -LeadLength
                    .PtA.Y = Build
                    .PtB.X = LeadLength
                    .PtB.Y = Build
                    .Align = Build - Globals.ThisDoc.Comp.Dimens.d2.nom
                    .Offset = Globals.DimMod.Up
                    .Extend = Globals.DimMod.Rt
                    .Orient = Globals.DimMod.H
                    .Value = "A"
                End With

                ' K
                c = GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(c)
                With Globals.LandPatrn.DimPts(c)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Front
                    .PtA.X = Globals.ThisDoc.Comp.Dimens.A.half
                    ' K spans -h2.max - K.min to -h2.max, the standoff band negated; in X it runs
                    ' from the body edge A/2 out to the standoff's outer edge halfC1 + 1.25·d2.
                    .PtA.Y = -Globals.ThisDoc.Comp.Dimens.h2.max - Globals.ThisDoc.Comp.Dimens.K.min
                    .PtB.X = Globals.LandPatrn.Dimens.halfC1 + 1.25 * Globals.ThisDoc.Comp.Dimens.d2.nom
                    .PtB.Y = -Globals.ThisDoc.Comp.Dimens.h2.max
                    .Align = Globals.LandPatrn.Dimens.V1 / 2
                    .Offset = Globals.DimMod.Rt
                    .Extend = Globals.DimMod.UpRt
                    .Orient = Globals.DimMod.V
                    .Value = "K"
                End With

            Case Else
                ' Component
                ReDim Pts(6)
                ' Seven line segments trace the body: up H1.max, across A.nom, down, in by
                ' LeadLength, up K.min, across, and down again, leaving a K.min-high notch in the
                ' underside.
                For i = 0 To UBound(Pts)
                    Pts(i).Type = Globals.Shape.Line.Name
                Next

                ' LeadLength is how far the body reaches past Z1max on each side: with A.nom 10
                ' and Z1max 8 it is 1, so the notch runs from X -4 to 4.
                LeadLength = (Globals.ThisDoc.Comp.Dimens.A.nom - Globals.LandPatrn.Dimens.Z1max) / 2
                Pts(0).Line.Endpoint.X = 0
                Pts(0).Line.Endpoint.Y = Globals.ThisDoc.Comp.Dimens.H1.max

                Pts(1).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.A.nom
                Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                Pts(2).Line.Endpoint.X = Pts(1).Line.Endpoint.X
                Pts(2).Line.Endpoint.Y = 0

                Pts(3).Line.Endpoint.X = Pts(2).Line.Endpoint.X - LeadLength
                Pts(3).Line.Endpoint.Y = Pts(2).Line.Endpoint.Y

                Pts(4).Line.Endpoint.X = Pts(3).Line.Endpoint.X
                Pts(4).Line.Endpoint.Y = Globals.ThisDoc.Comp.Dimens.K.min

                Pts(5).Line.Endpoint.X = LeadLength
                Pts(5).Line.Endpoint.Y = Pts(4).Line.Endpoint.Y

                Pts(6).Line.Endpoint.X = LeadLength
                Pts(6).Line.Endpoint.Y = Pts(2).Line.Endpoint.Y

                FrptA.X = -Globals.ThisDoc.Comp.Dimens.A.half
                FrptA.Y = Globals.ThisDoc.Comp.Dimens.h2.max
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreatePoly(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Pts, 0, 0, True, "", False)

                ' Component Pin 1/ Lead 1 Indicator
                Rect.size.H = Globals.ThisDoc.Comp.Dimens.K.min
                ' The pin 1 marker fills the notch height from h2.max to h2.max + K.min, is G1min
                ' - X1 wide and is centred at X 0.
                Rect.size.W = Globals.LandPatrn.Dimens.G1min - Globals.LandPatrn.Dimens.X1
                Rect.size.halfH = Rect.size.H / 2
                Rect.size.halfW = Rect.size.W / 2

                FrptA.X = 0
                FrptA.Y = Globals.ThisDoc.Comp.Dimens.h2.max + Rect.size.halfH
                c = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(c)
                Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)

                ' Shape 1 gets pointed leads built from polylines; any other non-zero shape gets
                ' rectangles.
                If Globals.ThisDoc.Comp.Misc.LeadShp = 1 Then
                    ReDim Pts(3)
                    For i = 0 To 3
                        Pts(i).Type = Globals.Shape.Line.Name
                    Next

                    ' Build is the notch top, h2.max + K.min, where each pointed lead starts.
                    Build = Globals.ThisDoc.Comp.Dimens.h2.max + Globals.ThisDoc.Comp.Dimens.K.min

                    FrptA.X = -Globals.LandPatrn.Dimens.halfC1 - Globals.ThisDoc.Comp.Dimens.W1.half
                    FrptA.Y = Build

                    Pts(0).Line.Endpoint.X = 0
                    ' From a start at -halfC1 - W1/2 the lead goes down to Y = W1/2, in to a tip
                    ' at (-halfC1, 0), up to W1/2 on the far side and then up to Build, so the tip
                    ' is a 45-degree point centred on the lead.
                    Pts(0).Line.Endpoint.Y = -Build + (Globals.ThisDoc.Comp.Dimens.W1.half)

                    Pts(1).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.W1.half
                    Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y - (Globals.ThisDoc.Comp.Dimens.W1.half)

                    Pts(2).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.W1.nom
                    Pts(2).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                    Pts(3).Line.Endpoint.X = Pts(2).Line.Endpoint.X
                    Pts(3).Line.Endpoint.Y = 0

                    c = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(c)
                    Globals.LandPatrn.Comp(c) = CreatePoly(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Pts, 0, 0, True, "", False)

                    ' Subtracting W1/2 puts the right lead's tip at +halfC1.
                    FrptA.X = Globals.LandPatrn.Dimens.halfC1 - Globals.ThisDoc.Comp.Dimens.W1.half
                    c = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(c)
                    Globals.LandPatrn.Comp(c) = CreatePoly(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Pts, 0, 0, True, "", False)
                Else
                    ' Rectangular leads T1 wide are centred at ±halfC1 and run from Y 0 up to the
                    ' notch top, h2.max + K.min.
                    LeadLength = Globals.LandPatrn.Dimens.halfC1
                    Rect.size.H = Globals.ThisDoc.Comp.Dimens.h2.max + Globals.ThisDoc.Comp.Dimens.K.min
                    Rect.size.halfH = Rect.size.H / 2
                    ' halfW is set here as well, so the leads use T1/2 rather than the marker's
                    ' half-width left in Rect from above.
                    Rect.size.W = Globals.ThisDoc.Comp.Dimens.T1.nom
                    Rect.size.halfW = Rect.size.W / 2

                    FrptA.X = -LeadLength
                    ' Centring at halfH puts the bottom of each lead on Y 0.
                    FrptA.Y = Rect.size.halfH
                    c = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(c)
                    Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)

                    FrptA.X = LeadLength
                    c = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(c)
                    Globals.LandPatrn.Comp(c) = CreateRect(LPCore.LayerNumber.Comp, FrptA, Globals.DimMod.Front, Rect, 0, "", False)
                End If

                ' Dimensions
                ' A
                Build = -Globals.ThisDoc.Comp.Dimens.h2.max - Globals.ThisDoc.Comp.Dimens.H1.max
                ' Here A is measured at -(h2.max + H1.max), the body top negated, and Align equals
                ' that same value, with no d2 offset as in Case 0.
                LeadLength = Globals.ThisDoc.Comp.Dimens.A.half

                c = GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(c)
                With Globals.LandPatrn.DimPts(c)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Front
                    .PtA.X = -LeadLength
                    .PtA.Y = Build
                    .PtB.X = LeadLength
                    .PtB.Y = Build
                    .Align = Build
                    .Offset = Globals.DimMod.Up
                    .Extend = Globals.DimMod.Rt
                    .Orient = Globals.DimMod.H
                    .Value = "A"
                End With

                ' H
                c = GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(c)
                With Globals.LandPatrn.DimPts(c)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Front
                    .PtA.X = -Globals.ThisDoc.Comp.Dimens.A.half
                    .PtA.Y = -Globals.ThisDoc.Comp.Dimens.h2.max - Globals.ThisDoc.Comp.Dimens.H1.max
                    .PtB.X = .PtA.X
                    .PtB.Y = -Globals.ThisDoc.Comp.Dimens.h2.max
                    ' H runs along the left body edge from the negated top to -h2.max, aligned at
                    ' -V1/2 with the label to the left, mirroring K on the right at +V1/2.
                    .Align = -Globals.LandPatrn.Dimens.V1 / 2
                    .Offset = Globals.DimMod.Lt
                    .Extend = Globals.DimMod.DnLt
                    .Orient = Globals.DimMod.V
                    .Value = "H"
                End With

                ' K
                Build = -Globals.ThisDoc.Comp.Dimens.h2.max - Globals.ThisDoc.Comp.Dimens.K.min
                ' K spans the notch band negated, at X = A/2 carried over in LeadLength from the A
                ' dimension.
                c = GetDimArtSize()
                ReDim Preserve Globals.LandPatrn.DimPts(c)
                With Globals.LandPatrn.DimPts(c)
                    .iLyr = LPCore.LayerNumber.Comp
                    .View = Globals.DimMod.Front
                    .PtA.X = LeadLength
                    .PtA.Y = Build
                    .PtB.X = LeadLength
                    .PtB.Y = -Globals.ThisDoc.Comp.Dimens.h2.max
                    .Align = Globals.LandPatrn.Dimens.V1 / 2
                    .Offset = Globals.DimMod.Rt
                    .Extend = Globals.DimMod.UpRt
                    .Orient = Globals.DimMod.V
                    .Value = "K"
                End With

                ' Left lead dimension
                If Globals.ThisDoc.Comp.Misc.LeadShp <> 1 Then
                    ' T
                    LeadLength = -Globals.LandPatrn.Dimens.halfC1 - Globals.ThisDoc.Comp.Dimens.T1.half
                    ' Only rectangular leads get a T dimension; it spans the left lead's width at
                    ' Y 0, from -halfC1 - T1/2 to -halfC1 + T1/2.
                    Build = 0
                    c = GetDimArtSize()
                    ReDim Preserve Globals.LandPatrn.DimPts(c)
                    With Globals.LandPatrn.DimPts(c)
                        .iLyr = LPCore.LayerNumber.Comp
                        .View = Globals.DimMod.Front
                        .PtA.X = LeadLength
                        .PtA.Y = Build
                        .PtB.X = LeadLength + Globals.ThisDoc.Comp.Dimens.T1.nom
                        .PtB.Y = Build
                        .Align = 0
                        .Offset = Globals.DimMod.Dn
                        .Extend = Globals.DimMod.Rt
                        .Orient = Globals.DimMod.H
                        .Value = "T"
                    End With
                End If
        End Select
    End Sub

#End Region

End Module
