' Appends the top-view drawing of a quad package to the shared LandPatrn: body outlines, one lead
' shape per shown pin, a tab or pad outline, and the dimension and note records that label them.
' Every item is added the same way: a fresh index comes from GetCompArtSize, GetDimArtSize or
' GetCmntArtSize, the array is grown to that bound with ReDim Preserve, and the new element is
' written at that index, so items stay in creation order. Pins are sorted onto four sides by
' comparing each Map value against CornerPins, and the largest coordinate seen on each side feeds
' the lead-span dimensions. QFN parts get per-lead rectangles or rounded-end leads plus a tab
' outline with Tt and Wt dimensions. Other types get outer-lead rectangles with L1 and L2
' dimensions, and QFP also gets a plain pad rectangle.
Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures
Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Reads ThisDoc, LandPatrn.Pins and LandPatrn.Dimens (halfX2, X2, Y2, V1, V2) and writes
    ''' LandPatrn.Comp, DimPts and Cmnts, so pin locations and land dimensions must already be
    ''' filled in before it runs.
    ''' </summary>
    Private Sub AddQCompTop()

        Dim X As Double
        Dim Y As Double
        Dim Cir As sCirc
        Dim I As Integer
        Dim J As Integer
        Dim ArtPt As sLoc
        Dim R As sRect
        Dim Deg As Integer
        Dim Dtl(8) As sPlySgmnt

        ' The body outline is the nominal A by B rectangle centred on the origin, with no
        ' rotation.
        ArtPt.X = 0
        ArtPt.Y = 0
        R.size.W = ThisDoc.Comp.Dimens.A.nom
        R.size.H = ThisDoc.Comp.Dimens.B.nom
        I = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(I)
        LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "", False)

        'Outline for QFP
        If ThisDoc.Calctype = CompType.QFP Or ThisDoc.Calctype = CompType.PLC Then
            ' QFP and PLC get a second outline of AatK by BatK on the same centre, drawn before
            ' any leads.
            R.size.W = AatK : R.size.H = BatK
            I = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(I)
            LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "", False)
        End If

        X = LandPatrn.Dimens.halfC1
        Y = LandPatrn.Dimens.halfC2

        ' Both trackers start from a corner pin's coordinate, and each Old copy starts with the
        ' same value. In the loops they diverge: CmpHf1 keeps the largest Y on the left side,
        ' CmpHf1Old the largest Y on the right, CmpHf2 the largest X on the top and CmpHf2Old the
        ' largest X on the bottom. Only the non-QFN branch reads them afterwards.
        Dim CmpHf1 As Double = ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y
        Dim CmpHf1Old As Double = CmpHf1

        Dim CmpHf2 As Double = ThisDoc.Comp.Pins.Pin(CornerPins(7)).Loc.X
        Dim CmpHf2Old As Double = CmpHf2

        If ThisDoc.Calctype = CompType.QFN Then

            ' For QFN, R is one lead: T1 long and W1 wide, with the halves cached for the offsets
            ' below.
            R.size.W = ThisDoc.Comp.Dimens.T1.nom
            R.size.halfW = CalcHalf(R.size.W)
            R.size.H = ThisDoc.Comp.Dimens.W1.nom
            R.size.halfH = CalcHalf(R.size.H)

            If ThisDoc.Comp.Misc.LeadShp = 3 Then

                ' Lead centres sit half a lead length inside the L1 and L2 spans, e.g. L1 = 5 and
                ' T1 = 0.4 give X = 2.3, so the lead runs from 2.1 to 2.5. Y also subtracts the
                ' lead length (R.size.W), not the width.
                X = (ThisDoc.Comp.Dimens.L1.nom - R.size.W) / 2
                Y = (ThisDoc.Comp.Dimens.L2.nom - R.size.W) / 2

                For J = 1 To ThisDoc.Comp.Pins.SigPos
                    If LandPatrn.Pins(J).bShow Then

                        ' The side ranges overlap, so the ElseIf order decides: the first test
                        ' that holds wins. A pin that matches none keeps ArtPt and Deg from the
                        ' pin before it.
                        If LandPatrn.Pins(J).Map > 0 And LandPatrn.Pins(J).Map < CornerPins(2) Then
                            ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                            ArtPt.X = -X
                            If ArtPt.Y > CmpHf1 Then CmpHf1 = ArtPt.Y
                            Deg = 0
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(1) And LandPatrn.Pins(J).Map < CornerPins(4) Then
                            ArtPt.X = LandPatrn.Pins(J).Loc.X
                            ArtPt.Y = -Y
                            If ArtPt.X > CmpHf2Old Then CmpHf2Old = ArtPt.X
                            Deg = 270
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(3) And LandPatrn.Pins(J).Map < CornerPins(6) Then
                            ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                            ArtPt.X = X
                            If ArtPt.Y > CmpHf1Old Then CmpHf1Old = ArtPt.Y
                            Deg = 180
                        ElseIf LandPatrn.Pins(J).Map <= CornerPins(7) Then
                            ArtPt.X = LandPatrn.Pins(J).Loc.X
                            ArtPt.Y = Y
                            If ArtPt.X > CmpHf2 Then CmpHf2 = ArtPt.X
                            Deg = 90
                        End If

                        I = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(I)
                        LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "H", False)
                        ' CreateRect was given rotation 0, so the side angle is applied to the
                        ' stored element afterwards.
                        LandPatrn.Comp(I).Rot = Deg

                    End If

                Next J

            Else 'not leadshape = 3

                ' X is the line where the straight part of the rounded lead starts, e.g. A = 5, T1
                ' = 0.4 and W1 = 0.25 give 2.5 - 0.4 + 0.125 = 2.225. PullBack moves every side
                ' further inward by the same amount.
                X = ThisDoc.Comp.Dimens.A.half - R.size.W + R.size.halfH
                Y = ThisDoc.Comp.Dimens.B.half - R.size.W + R.size.halfH

                If ThisDoc.Comp.Misc.PullBack Then
                    X -= ThisDoc.Comp.Dimens.PullBack
                    Y -= ThisDoc.Comp.Dimens.PullBack
                End If

                R.size.halfH = CalcHalf(R.size.H)

                ' Three line segments form an open U: back along -X by the lead length less the
                ' end radius, down by the lead width, and back to 0. With T1 = 0.4 and W1 = 0.25
                ' the straight run is 0.275, and the 0.125-radius half circle added below brings
                ' the total to 0.4.
                ReDim Dtl(2)

                For I = 0 To 2 : Dtl(I).Type = Shape.Line.Name : Next I

                Dtl(0).Line.Endpoint.X = -(R.size.W - R.size.halfH)
                Dtl(0).Line.Endpoint.Y = 0
                Dtl(1).Line.Endpoint.X = Dtl(0).Line.Endpoint.X
                Dtl(1).Line.Endpoint.Y = -R.size.H
                Dtl(2).Line.Endpoint.X = 0
                Dtl(2).Line.Endpoint.Y = Dtl(1).Line.Endpoint.Y

                ' The closing arc has the lead width as its diameter, so it meets both long edges
                ' of the U.
                Cir.D = R.size.H

                For J = 1 To ThisDoc.Comp.Pins.SigPos
                    If LandPatrn.Pins(J).bShow Then

                        If LandPatrn.Pins(J).Map > 0 And LandPatrn.Pins(J).Map < CornerPins(2) Then
                            ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                            ArtPt.X = -X
                            If ArtPt.Y > CmpHf1 Then CmpHf1 = ArtPt.Y
                            ' The polygon origin is moved half a lead width off the pin centre
                            ' line, onto one long edge; the arc step below moves back by halfH to
                            ' recentre.
                            ArtPt.Y = ArtPt.Y + ThisDoc.Comp.Dimens.W1.half
                            Deg = 0
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(1) And LandPatrn.Pins(J).Map < CornerPins(4) Then
                            ArtPt.X = LandPatrn.Pins(J).Loc.X
                            ArtPt.Y = -Y
                            If ArtPt.X > CmpHf2Old Then CmpHf2Old = ArtPt.X
                            ArtPt.X = ArtPt.X - ThisDoc.Comp.Dimens.W1.half
                            Deg = 270
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(3) And LandPatrn.Pins(J).Map < CornerPins(6) Then
                            ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                            ArtPt.X = X
                            If ArtPt.Y > CmpHf1Old Then CmpHf1Old = ArtPt.Y
                            ArtPt.Y = ArtPt.Y - ThisDoc.Comp.Dimens.W1.half
                            Deg = 180
                        ElseIf LandPatrn.Pins(J).Map <= CornerPins(7) Then
                            ArtPt.X = LandPatrn.Pins(J).Loc.X
                            ArtPt.Y = Y
                            If ArtPt.X > CmpHf2 Then CmpHf2 = ArtPt.X
                            ArtPt.X = ArtPt.X + ThisDoc.Comp.Dimens.W1.half
                            Deg = 90
                        End If

                        I = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(I)
                        ' Unlike the rectangles, the polygon receives Deg directly through
                        ' CreatePoly.
                        LandPatrn.Comp(I) = CreatePoly(LayerNumber.Comp, ArtPt, DimMod.Top, Dtl, 0, Deg, False, "H", False)

                        ' The same side tests run again on the unchanged Map, so each pin lands on
                        ' the same side as above. Each side shifts the arc centre back by halfH
                        ' and uses a start angle 90 degrees from its neighbours, so the half disc
                        ' turns with the lead.
                        If LandPatrn.Pins(J).Map > 0 And LandPatrn.Pins(J).Map < CornerPins(2) Then
                            ArtPt.Y = ArtPt.Y - R.size.halfH
                            Cir.StartAngle = 270
                            Cir.Sweep = 180
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(1) And LandPatrn.Pins(J).Map < CornerPins(4) Then
                            ArtPt.X = ArtPt.X + R.size.halfH
                            Cir.StartAngle = 180
                            Cir.Sweep = 180
                        ElseIf LandPatrn.Pins(J).Map > CornerPins(3) And LandPatrn.Pins(J).Map < CornerPins(6) Then
                            ArtPt.Y = ArtPt.Y + R.size.halfH
                            Cir.StartAngle = 90
                            Cir.Sweep = 180
                        ElseIf LandPatrn.Pins(J).Map <= CornerPins(7) Then
                            ArtPt.X = ArtPt.X - R.size.halfH
                            Cir.StartAngle = 0
                            Cir.Sweep = 180
                        End If

                        I = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(I)
                        LandPatrn.Comp(I) = CreateCircle(LayerNumber.Comp, ArtPt, DimMod.Top, Cir, 0, "", False)

                    End If
                Next J
            End If

        Else 'Not QFN
            ' Outer leads: W is the part of the lead outside the body, (L1 - A) / 2, and X centres
            ' it between the body edge and the tip. For example, A = 10 and L1 = 12 give W = 1 and
            ' X = 5.5, spanning 5 to 6. Y uses B with the same W.
            R.size.H = ThisDoc.Comp.Dimens.W1.nom
            R.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2

            X = (ThisDoc.Comp.Dimens.A.nom + R.size.W) / 2
            Y = (ThisDoc.Comp.Dimens.B.nom + R.size.W) / 2

            For J = 1 To ThisDoc.Comp.Pins.SigPos

                If LandPatrn.Pins(J).bShow Then

                    If LandPatrn.Pins(J).Map > 0 And LandPatrn.Pins(J).Map < CornerPins(2) Then
                        ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                        ArtPt.X = -X
                        If ArtPt.Y > CmpHf1 Then CmpHf1 = ArtPt.Y
                    ElseIf LandPatrn.Pins(J).Map > CornerPins(1) And LandPatrn.Pins(J).Map < CornerPins(4) Then
                        ArtPt.X = LandPatrn.Pins(J).Loc.X
                        ArtPt.Y = -Y
                        If ArtPt.X > CmpHf2Old Then CmpHf2Old = ArtPt.X
                    ElseIf LandPatrn.Pins(J).Map > CornerPins(3) And LandPatrn.Pins(J).Map < CornerPins(6) Then
                        ArtPt.Y = LandPatrn.Pins(J).Loc.Y
                        ArtPt.X = X
                        If ArtPt.Y > CmpHf1Old Then CmpHf1Old = ArtPt.Y
                    ElseIf LandPatrn.Pins(J).Map <= CornerPins(7) Then
                        ArtPt.X = LandPatrn.Pins(J).Loc.X
                        ArtPt.Y = Y
                        If ArtPt.X > CmpHf2 Then CmpHf2 = ArtPt.X
                    End If

                    I = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(I)
                    LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "", False)
                    ' Rotation comes from the pin's own Rot, not from the side test.
                    LandPatrn.Comp(I).Rot = LandPatrn.Pins(J).Rot

                End If

            Next J

            ' L1 is drawn horizontally between -L1/2 and L1/2. Each end's Y is the negated largest
            ' pin Y on that side minus half a lead width, which for a row symmetric about the X
            ' axis is the outer edge of its lowest lead.
            X = ThisDoc.Comp.Dimens.L1.nom / 2
            Y = ThisDoc.Comp.Dimens.W1.nom / 2

            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = -X
            LandPatrn.DimPts(I).PtA.Y = -CmpHf1 - Y
            LandPatrn.DimPts(I).PtB.X = X
            LandPatrn.DimPts(I).PtB.Y = -CmpHf1Old - Y
            LandPatrn.DimPts(I).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(I).Offset = DimMod.Up
            LandPatrn.DimPts(I).Extend = DimMod.Lt
            LandPatrn.DimPts(I).Orient = DimMod.H
            LandPatrn.DimPts(I).Value = "L1"

            ' L2 is drawn vertically between -L2/2 and L2/2. Each end sits half a lead width past
            ' the rightmost lead on the bottom and on the top. The Offset adds DimMod.Rt to
            ' itself.
            X = ThisDoc.Comp.Dimens.W1.nom / 2
            Y = ThisDoc.Comp.Dimens.L2.nom / 2

            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = CmpHf2Old + X
            LandPatrn.DimPts(I).PtA.Y = -Y
            LandPatrn.DimPts(I).PtB.X = CmpHf2 + X
            LandPatrn.DimPts(I).PtB.Y = Y
            LandPatrn.DimPts(I).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(I).Offset = DimMod.Rt + DimMod.Rt
            LandPatrn.DimPts(I).Extend = DimMod.UpRt
            LandPatrn.DimPts(I).Orient = DimMod.V
            LandPatrn.DimPts(I).Value = "L2"

        End If

        If ThisDoc.Calctype = CompType.QFN Then
            ' The tab outline is sized by the land pattern's X2 by Y2, not by the component
            ' dimensions.
            R.size.W = LandPatrn.Dimens.X2
            R.size.H = LandPatrn.Dimens.Y2

            X = R.size.W - ChamferSide
            Y = R.size.H - ChamferSide

            ReDim Dtl(3)
            For I = 0 To UBound(Dtl) : Dtl(I).Type = Shape.Line.Name : Next I

            ' A slot is reserved before the branches. Only the plain-rectangle branches write into
            ' it here.
            I = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(I)

            Dim PtTL As sLoc
            Dim PtTR As sLoc
            Dim PtBL As sLoc
            Dim PtBR As sLoc

            ArtPt.X = 0
            ArtPt.Y = 0

            ' Pin1Loc picks the corner index, 0 to 3, passed to CreateHiddenTabChamfer, and both
            ' spellings of a corner give the same index. The four points are the ends of the Tt
            ' and Wt dimensions below, inset from the halfX2 and halfY2 extents by TabR or
            ' ChamferSide depending on the branch.
            If ThisDoc.Comp.Dimens.TabF.nom > 0 Then

                If ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLT Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTL Then
                    CreateHiddenTabChamfer(ArtPt, R, ChamferSide, 0, ThisDoc.Comp.Dimens.TabR.nom)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = PtTL.Y
                    PtBL.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = PtBL.X
                    PtBR.Y = LandPatrn.Dimens.halfY2
                ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLB Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBL Then
                    CreateHiddenTabChamfer(ArtPt, R, ChamferSide, 1, ThisDoc.Comp.Dimens.TabR.nom)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2 - ChamferSide
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = LandPatrn.Dimens.halfY2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBL.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = PtBL.X
                    PtBR.Y = LandPatrn.Dimens.halfY2
                ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBR Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRB Then
                    CreateHiddenTabChamfer(ArtPt, R, ChamferSide, 2, ThisDoc.Comp.Dimens.TabR.nom)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = LandPatrn.Dimens.halfY2 - ChamferSide
                    PtBL.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = LandPatrn.Dimens.halfX2 - ChamferSide
                    PtBR.Y = LandPatrn.Dimens.halfY2
                ElseIf ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRT Or ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTR Then
                    CreateHiddenTabChamfer(ArtPt, R, ChamferSide, 3, ThisDoc.Comp.Dimens.TabR.nom)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = PtTL.Y
                    PtBL.X = LandPatrn.Dimens.halfX2 - ChamferSide
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBR.Y = LandPatrn.Dimens.halfY2
                Else
                    ' When Pin1Loc is not a corner, a radius-only tab uses chamfer size 0 with
                    ' index 1; with no radius either, the plain rectangle fills the reserved slot.
                    ' The dimension ends then sit on the full extents.
                    ArtPt.X = 0
                    ArtPt.Y = 0
                    If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                        CreateHiddenTabChamfer(ArtPt, R, 0, 1, ThisDoc.Comp.Dimens.TabR.nom)
                    Else
                        LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "T", False)
                    End If
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = PtTL.Y
                    PtBL.X = LandPatrn.Dimens.halfX2
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = PtBL.X
                    PtBR.Y = LandPatrn.Dimens.halfY2
                End If

            Else 'not ThisDoc.Comp.Dimens.TabF.nom > 0

                ArtPt.X = 0
                ArtPt.Y = 0

                ' With no chamfer, a nonzero TabR still goes through CreateHiddenTabChamfer with
                ' the ChamferSide value and corner index 0.
                If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                    CreateHiddenTabChamfer(ArtPt, R, ChamferSide, 0, ThisDoc.Comp.Dimens.TabR.nom)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = PtTL.Y
                    PtBL.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = PtBL.X
                    PtBR.Y = LandPatrn.Dimens.halfY2
                Else
                    LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "T", False)
                    PtTL.X = -LandPatrn.Dimens.halfX2
                    PtTL.Y = LandPatrn.Dimens.halfY2
                    PtTR.X = LandPatrn.Dimens.halfX2
                    PtTR.Y = PtTL.Y
                    PtBL.X = LandPatrn.Dimens.halfX2
                    PtBL.Y = -LandPatrn.Dimens.halfY2
                    PtBR.X = PtBL.X
                    PtBR.Y = LandPatrn.Dimens.halfY2
                End If

            End If

            ' Tt is a vertical dimension from PtBL to PtBR; both share one X near the right extent
            ' and run from -halfY2 to halfY2. ForceOut is set explicitly only on this record.
            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = PtBL.X
            LandPatrn.DimPts(I).PtA.Y = PtBL.Y
            LandPatrn.DimPts(I).PtB.X = PtBR.X
            LandPatrn.DimPts(I).PtB.Y = PtBR.Y
            LandPatrn.DimPts(I).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(I).Offset = DimMod.Rt
            LandPatrn.DimPts(I).ForceOut = False
            LandPatrn.DimPts(I).Extend = DimMod.DnRt
            LandPatrn.DimPts(I).Orient = DimMod.V
            LandPatrn.DimPts(I).Value = "Tt"

            ' Wt is a horizontal dimension from PtTL to PtTR near the top extent, placed by V2
            ' where Tt uses V1.
            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = PtTL.X
            LandPatrn.DimPts(I).PtA.Y = PtTL.Y
            LandPatrn.DimPts(I).PtB.X = PtTR.X
            LandPatrn.DimPts(I).PtB.Y = PtTR.Y
            LandPatrn.DimPts(I).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(I).Offset = DimMod.Dn
            LandPatrn.DimPts(I).Extend = DimMod.Rt
            LandPatrn.DimPts(I).Orient = DimMod.H
            LandPatrn.DimPts(I).Value = "Wt"

            ' The note sits at the lower left, using the same V1, V2 and CyLn offsets as the
            ' dimension alignments, and gives the meaning of the Ft and Rt labels.
            I = GetCmntArtSize()
            ReDim Preserve LandPatrn.Cmnts(I)
            LandPatrn.Cmnts(I).iLyr = LayerNumber.Comp
            LandPatrn.Cmnts(I).View = DimMod.Top
            LandPatrn.Cmnts(I).Origin.X = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.Cmnts(I).Origin.Y = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.Cmnts(I).Justify = DimMod.Lt
            LandPatrn.Cmnts(I).Align = DimMod.Up
            LandPatrn.Cmnts(I).Value = "Ft=Tab Chamfer Side, Rt=Tab Corner Radius"

        ElseIf ThisDoc.Calctype = CompType.QFP Then

            ' For QFP the pad is a plain X2 by Y2 rectangle on the origin. PLC reaches neither
            ' this block nor the QFN one.
            ArtPt.X = 0
            ArtPt.Y = 0

            R.size.W = LandPatrn.Dimens.X2
            R.size.H = LandPatrn.Dimens.Y2

            I = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(I)
            LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, ArtPt, DimMod.Top, R, 0, "T", False)

            ' Tt runs up the right edge at x = X2/2 from -Y2/2 to Y2/2, and Wt runs along the top
            ' edge at y = Y2/2 from -X2/2 to X2/2.
            X = LandPatrn.Dimens.X2 / 2 : Y = LandPatrn.Dimens.Y2 / 2
            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = X
            LandPatrn.DimPts(I).PtA.Y = -Y
            LandPatrn.DimPts(I).PtB.X = X
            LandPatrn.DimPts(I).PtB.Y = Y
            LandPatrn.DimPts(I).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(I).Offset = DimMod.Rt
            LandPatrn.DimPts(I).Extend = DimMod.DnRt
            LandPatrn.DimPts(I).Orient = DimMod.V
            LandPatrn.DimPts(I).Value = "Tt"

            I = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(I)
            LandPatrn.DimPts(I).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(I).View = DimMod.Top
            LandPatrn.DimPts(I).PtA.X = -X
            LandPatrn.DimPts(I).PtA.Y = Y
            LandPatrn.DimPts(I).PtB.X = X
            LandPatrn.DimPts(I).PtB.Y = Y
            LandPatrn.DimPts(I).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(I).Offset = DimMod.Dn
            LandPatrn.DimPts(I).Extend = DimMod.Rt
            LandPatrn.DimPts(I).Orient = DimMod.H
            LandPatrn.DimPts(I).Value = "Wt"

        End If

    End Sub

End Module
