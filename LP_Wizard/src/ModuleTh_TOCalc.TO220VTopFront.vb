' Builds the top and front component outlines and their dimension markers for a vertically mounted
' TO-220 style part. Each shape is appended to LandPatrn.Comp and each dimension to
' LandPatrn.DimPts. The top view walks the shown pins, drawing each lead's cross-section and a bar
' joining it to LeadWindow.Loc.X, then adds the tab, the chamfered body outline and the L, A and H
' dimensions. The front view draws the leads through AddFrontViewLeadV, with bend angles and call
' order picked from where pins 1 and 2 sit against the lead window, then adds the body, tab, shim
' line and K, T1 and S dimensions. Both subs rely on module state such as BodyLt, TabRt, TabTh,
' BoardTh and LastPinIsEven; only the top view sets LastPinIsEven, so the front view's lead order
' follows the pins last seen there.
Imports LPCore.Calculations
Imports LPCore.Data.Structures
Imports LPCore
Imports LP_Misc
Imports LPCore.Comparison
Imports LPCore.Drawing
Imports XCAM.Common
Imports LPCore.Geometry

Partial Module ModuleTh_TOCalc
    ' Note: D,T & N Dimens assigned before calling these subs.  Declared in
    ' calling sub to avoid using a form control for every dim property.

#Region " Module Dimensions "

#End Region

#Region " Add View"

#Region " Top View "

    ''' <summary>
    ''' Draws the top view: lead footprints and joining bars per shown pin, then the tab rectangle
    ''' and the body polygon, then the L, A and H dimensions, all on the component layer.
    ''' </summary>
    Private Sub AddTO220VCompTop()
        Dim iPin As Integer
        Dim i As Integer
        Dim Loc As sLoc
        Dim Lead As sLoc
        Dim tmp As sRect
        Dim SgmntArr() As sPlySgmnt
        Dim Edge As Double

        ' Consts is the X column that selects PinRefY: S1.nom when it is negative, otherwise 0.
        Dim Consts, PinRefY As Double

        ' PinRefY starts from the Y of pin SigPos in ThisDoc.Comp.Pins and can only grow in the
        ' loop; the L dimension later uses it as its far edge.
        PinRefY = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y

        If ThisDoc.Comp.Dimens.S1.nom < 0 Then
            Consts = ThisDoc.Comp.Dimens.S1.nom
        Else
            Consts = 0
        End If

        ' Every lead rectangle shares height W1; only the width and centre change from piece to
        ' piece.
        tmp.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' Walks pins 1 to SigPos of LandPatrn.Pins, skipping pins whose bShow is False, so hidden
        ' pins add no art and cannot move PinRefY.
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos

            If LandPatrn.Pins(iPin).bShow Then
                ' This is overwritten for each shown pin, so the value left behind comes from the
                ' last shown pin; AddTO220VCompFront reads it to order its lead calls.
                LastPinIsEven = nIsEven(LandPatrn.Pins(iPin).Map)
                Lead.Y = LandPatrn.Pins(iPin).Loc.Y
                tmp.size.W = ThisDoc.Comp.Dimens.T1.nom
                Lead.X = LandPatrn.Pins(iPin).Loc.X

                ' GetCompArtSize gives the slot to fill; ReDim Preserve grows LandPatrn.Comp to
                ' that index while keeping the shapes already added. The same three-step append is
                ' used for every shape below.
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "H", False)

                ' A pin whose X equals LeadWindow.Loc.X matches neither branch, so it gets only
                ' its T1 by W1 footprint and no joining bar.
                If LandPatrn.Pins(iPin).Loc.X < LeadWindow.Loc.X Then
                    ' if lead to left of window center
                    Edge = Round5(BodyLt + ThisDoc.Comp.Dimens.T1.half)

                    ' When the lead's left edge lies past BodyLt, the bar is split at BodyLt.
                    ' Ignoring rounding, with BodyLt -2, T1 0.8, window X 0 and pin X -2.54, Edge
                    ' is -1.6 and the first piece is 2.4 wide, centred at -0.8, spanning -2 to
                    ' 0.4.
                    If LandPatrn.Pins(iPin).Loc.X < Edge Then
                        ' if part of lead to left of body
                        tmp.size.W = Round5(LeadWindow.Loc.X - BodyLt + ThisDoc.Comp.Dimens.T1.half)
                        tmp.size.halfW = CalcHalf(tmp.size.W)
                        Lead.X = Round5(BodyLt + tmp.size.halfW)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "H", False)

                        ' The outer piece runs from the pin's left edge to BodyLt: in the same
                        ' example it is 0.94 wide, centred at -2.47, spanning -2.94 to -2. It is
                        ' drawn without the "H" argument, unlike the inner piece.
                        tmp.size.W = Round5(BodyLt - LandPatrn.Pins(iPin).Loc.X + ThisDoc.Comp.Dimens.T1.half)
                        tmp.size.halfW = CalcHalf(tmp.size.W)
                        Lead.X = Round5(BodyLt - tmp.size.halfW)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "", False)
                    Else
                        ' if pin totally left of body
                        tmp.size.W = Round5(LeadWindow.Loc.X - LandPatrn.Pins(iPin).Loc.X + ThisDoc.Comp.Dimens.T1.nom)
                        tmp.size.halfW = CalcHalf(tmp.size.W)

                        ' Taken when the pin X is at or right of Edge, so one "H" bar covers pin
                        ' left edge to window right edge. With pin X -1, window 0 and T1 0.8, the
                        ' width is 1.8 and the centre is -0.5, spanning -1.4 to 0.4.
                        Lead.X = Round5(LeadWindow.Loc.X - tmp.size.halfW + ThisDoc.Comp.Dimens.T1.half)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "H", False)
                    End If

                ElseIf LandPatrn.Pins(iPin).Loc.X > LeadWindow.Loc.X Then
                    'if lead to the right of window center

                    Edge = Round5(TabRt - ThisDoc.Comp.Dimens.T1.half)

                    ' Mirror of the left case about TabRt: a lead whose right edge passes TabRt is
                    ' split there into an "H" inner piece and a plain outer piece.
                    If LandPatrn.Pins(iPin).Loc.X > Edge Then
                        ' part of lead to right of body
                        tmp.size.W = Round5(TabRt - LeadWindow.Loc.X + ThisDoc.Comp.Dimens.T1.half)
                        tmp.size.halfW = CalcHalf(tmp.size.W)
                        Lead.X = Round5(TabRt - tmp.size.halfW)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "H", False)

                        ' The outer piece spans TabRt to the pin's right edge, so its width is pin
                        ' X minus TabRt plus half of T1.
                        tmp.size.W = Round5(LandPatrn.Pins(iPin).Loc.X - TabRt + ThisDoc.Comp.Dimens.T1.half)
                        tmp.size.halfW = CalcHalf(tmp.size.W)


                        Lead.X = Round5(TabRt + tmp.size.halfW)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "", False)
                    Else
                        ' pin totally right of body
                        tmp.size.W = Round5(LandPatrn.Pins(iPin).Loc.X - LeadWindow.Loc.X + ThisDoc.Comp.Dimens.T1.nom)
                        tmp.size.halfW = CalcHalf(tmp.size.W)
                        ' Spans window left edge to pin right edge. For example, with window 0,
                        ' pin X 1 and T1 0.8, the width is 1.8 and the centre is 0.5, spanning
                        ' -0.4 to 1.4.
                        Lead.X = Round5(LeadWindow.Loc.X + tmp.size.halfW - ThisDoc.Comp.Dimens.T1.half)

                        i = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(i)
                        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "H", False)
                    End If
                End If

                ' Among shown pins in the Consts column, PinRefY keeps the largest Y, which the L
                ' dimension then uses.
                If LandPatrn.Pins(iPin).Loc.X = Consts Then
                    If LandPatrn.Pins(iPin).Loc.Y > PinRefY Then PinRefY = LandPatrn.Pins(iPin).Loc.Y
                End If

            End If
        Next

        ' The tab is TabTh wide and A tall; centring it at TabRt minus half its width puts its
        ' right edge on TabRt.
        tmp.size.W = TabTh
        tmp.size.H = ThisDoc.Comp.Dimens.A.nom
        tmp.size.halfH = CalcHalf(tmp.size.H)
        tmp.size.halfW = CalcHalf(tmp.size.W)
        Lead.X = TabRt - tmp.size.halfW
        Lead.Y = LandPatrn.OriginOffset.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, Lead, DimMod.Top, tmp, 0, "", False)

        Lead.Y = 0
        Dim Angle As Double
        ' Angle is the height of each body chamfer. A is split as Angle + AatK + Angle, so A 10
        ' with AatK 8 gives Angle 1.
        Angle = CalcHalf((ThisDoc.Comp.Dimens.A.nom - AatK))

        ' Edge is how far the chamfer runs in X: half the body thickness less half the lead
        ' thickness.
        Edge = BodyTh / 2 - ThisDoc.Comp.Dimens.T1.half

        ' tmp.size.W still holds TabTh here, so the polygon starts at the tab's left side, at the
        ' bottom of the A span.
        Lead.X = Round5(TabRt - tmp.size.W)
        Lead.Y = LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.A.half

        ReDim SgmntArr(4)
        For iPin = 0 To 4
            SgmntArr(iPin).Type = Shape.Line.Name
        Next

        ' The five endpoints trace bottom edge, lower chamfer, flat side, upper chamfer and top
        ' edge. With A 10 and AatK 8, the corner Y values are 0, 1, 9 and 10, matching the tab
        ' height.
        SgmntArr(0).Line.Endpoint.X = -BodyTh + Edge
        SgmntArr(0).Line.Endpoint.Y = 0

        SgmntArr(1).Line.Endpoint.X = -BodyTh
        SgmntArr(1).Line.Endpoint.Y = Angle

        SgmntArr(2).Line.Endpoint.X = SgmntArr(1).Line.Endpoint.X
        SgmntArr(2).Line.Endpoint.Y = AatK + Angle

        SgmntArr(3).Line.Endpoint.X = SgmntArr(0).Line.Endpoint.X
        SgmntArr(3).Line.Endpoint.Y = ThisDoc.Comp.Dimens.A.nom

        SgmntArr(4).Line.Endpoint.X = 0
        SgmntArr(4).Line.Endpoint.Y = SgmntArr(3).Line.Endpoint.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, Lead, DimMod.Top, SgmntArr, 0, 0, False, "", False)

        If ThisDoc.Comp.Dimens.A.nom > ThisDoc.Comp.Dimens.A.nom Then
            Lead.X = ThisDoc.Comp.Dimens.H1.half - TabTh
            Lead.Y = tmp.size.halfH

            Loc.X = 0
            Loc.Y = CalcHalf(ThisDoc.Comp.Dimens.A.nom - ThisDoc.Comp.Dimens.A.nom)

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, Lead, DimMod.Top, Loc, 0, "")

            Lead.Y = -tmp.size.halfH
            Loc.Y = -Loc.Y

            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, Lead, DimMod.Top, Loc, 0, "")
        End If

        ' The L dimension runs horizontally from L1 left of TabRt to TabRt. Its start Y sits half
        ' a W1 past PinRefY, so it reaches the far edge of that pin row's footprint.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Top

            .PtA.X = Round5(TabRt - ThisDoc.Comp.Dimens.L1.nom)
            .PtA.Y = -PinRefY - ThisDoc.Comp.Dimens.W1.half

            .PtB.X = TabRt
            .PtB.Y = -LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.A.half

            ' The dimension line is set half of V2 plus CyLn away, corrected by the origin offset;
            ' the A and H dimensions place theirs the same way.
            .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2) - LandPatrn.OriginOffset.Y
            .Offset = DimMod.Up
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "L"
        End With

        ' The A dimension is vertical along TabRt and spans exactly A.nom from the bottom edge of
        ' the tab.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Top

            .PtA.X = TabRt
            .PtA.Y = -LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.A.half

            .PtB.X = TabRt
            .PtB.Y = .PtA.Y + ThisDoc.Comp.Dimens.A.nom

            .Align = ((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2) + LandPatrn.OriginOffset.X
            .Offset = DimMod.Rt
            .Extend = DimMod.UpRt
            .Orient = DimMod.V
            .Value = "A"
        End With

        ' Angle is reused here as a Y coordinate: the point where the upper chamfer meets the flat
        ' side, measured the same way as the A dimension's points.
        Angle = Round5(-LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.A.half - (ThisDoc.Comp.Dimens.A.nom - AatK) / 2)

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Top

            ' The H dimension spans BodyLt to TabRt, the full body-plus-tab depth in the top view.
            .PtA.X = BodyLt
            .PtA.Y = Angle

            .PtB.X = TabRt
            .PtB.Y = Round5(-LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.A.half)

            .Align = ((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2) - LandPatrn.OriginOffset.Y
            .Offset = DimMod.Dn
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "H"

        End With

        tmp.size.W = ThisDoc.Comp.Dimens.H1.max
        tmp.size.H = ThisDoc.Comp.Dimens.A.nom

        Lead.X = 0
        Lead.Y = 0
    End Sub

#End Region

#Region " Front View"

    ''' <summary>
    ''' Draws the front view: leads through AddFrontViewLeadV or a single rectangle, then the body
    ''' polygon, tab, shim line and the K, T1 and S dimensions.
    ''' </summary>
    Private Sub AddTO220VCompFront()
        Dim ctr As Integer
        Dim Lead, Body, Shim As sLoc
        Dim tmp, Tab As sRect
        Dim SgmntArr() As sPlySgmnt
        Dim iPin As Integer


        Dim LeadAngle As Double, Delta1, Delta2, MaxDelta As Double

        ' Negative infinity is passed as the angle for leads that must stay straight, per the
        ' comment.
        Dim Empty As Double = Double.NegativeInfinity  ' use to prevent raising V flag

        ' Add Leads

        If ThisDoc.Comp.Pins.SigPos < 2 Then
            ' A part with fewer than two signal pins gets one straight lead.
            AddFrontViewLeadV(1, Empty, False)

        ElseIf ThisDoc.Comp.Pins.Pin(1).Loc.X = LeadWindow.Loc.X _
            And ThisDoc.Comp.Pins.Pin(2).Loc.X = LeadWindow.Loc.X Then
            ' When pins 1 and 2 both sit on the window centre, one straight rectangle T1 wide is
            ' drawn. It is centred at half its height, so it spans from 0 up to K.min plus
            ' BoardTh.
            tmp.size.W = ThisDoc.Comp.Dimens.T1.nom
            tmp.size.H = ThisDoc.Comp.Dimens.K.min + BoardTh
            tmp.size.halfW = CalcHalf(tmp.size.W)
            tmp.size.halfH = CalcHalf(tmp.size.H)

            Lead.X = LeadWindow.Loc.X
            Lead.Y = tmp.size.halfH

            ctr = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ctr)
            LandPatrn.Comp(ctr) = CreateRect(LayerNumber.Comp, Lead, DimMod.Front, tmp, 0, "", False)

        ElseIf (ThisDoc.Comp.Pins.Pin(1).Loc.X = LeadWindow.Loc.X) _
            Or (ThisDoc.Comp.Pins.Pin(2).Loc.X = LeadWindow.Loc.X) Then

            ' With one pin on centre, no lead is bent; LastPinIsEven only decides which index is
            ' drawn once and which twice (True then False).
            If LastPinIsEven Then
                AddFrontViewLeadV(1, Empty, False)
                AddFrontViewLeadV(2, Empty, True)
                AddFrontViewLeadV(2, Empty, False)
            Else
                AddFrontViewLeadV(2, Empty, False)
                AddFrontViewLeadV(1, Empty, True)
                AddFrontViewLeadV(1, Empty, False)
            End If
        ElseIf ThisDoc.Comp.Pins.Pin(1).Loc.X < LeadWindow.Loc.X _
            And ThisDoc.Comp.Pins.Pin(2).Loc.X < LeadWindow.Loc.X Then
            ' Both pins lie left of the window. The larger distance decides the bend; on a tie,
            ' the Delta2 branch is taken.
            Delta1 = System.Math.Abs(LeadWindow.Loc.X - ThisDoc.Comp.Pins.Pin(1).Loc.X)
            Delta2 = System.Math.Abs(LeadWindow.Loc.X - ThisDoc.Comp.Pins.Pin(2).Loc.X)

            If Delta1 > Delta2 Then
                MaxDelta = Delta1
            Else
                MaxDelta = Delta2
            End If

            ' The bend angle comes from the farther distance plus one lead thickness. For example,
            ' Delta1 2.54 and Delta2 5.08 give GetBendAngle(5.08 + T1).
            LeadAngle = GetBendAngle((MaxDelta + ThisDoc.Comp.Dimens.T1.nom))

            ' In every sub-branch, exactly one of the two indexes gets LeadAngle and the other
            ' stays straight; which one gets it depends on both LastPinIsEven and which delta won.
            If LastPinIsEven Then
                If MaxDelta = Delta2 Then
                    AddFrontViewLeadV(1, LeadAngle, False)
                    AddFrontViewLeadV(2, Empty, True)
                    AddFrontViewLeadV(2, Empty, False)
                Else
                    AddFrontViewLeadV(1, Empty, False)
                    AddFrontViewLeadV(2, LeadAngle, True)
                    AddFrontViewLeadV(2, LeadAngle, False)
                End If
            Else
                If MaxDelta = Delta2 Then
                    AddFrontViewLeadV(2, Empty, False)
                    AddFrontViewLeadV(1, LeadAngle, True)
                    AddFrontViewLeadV(1, LeadAngle, False)
                Else
                    AddFrontViewLeadV(2, LeadAngle, False)
                    AddFrontViewLeadV(1, Empty, True)
                    AddFrontViewLeadV(1, Empty, False)
                End If
            End If

        ElseIf ThisDoc.Comp.Pins.Pin(1).Loc.X > LeadWindow.Loc.X _
            And ThisDoc.Comp.Pins.Pin(2).Loc.X > LeadWindow.Loc.X Then
            ' Same selection as the left-hand case, mirrored for pins right of the window.
            Delta1 = System.Math.Abs(ThisDoc.Comp.Pins.Pin(1).Loc.X - LeadWindow.Loc.X)
            Delta2 = System.Math.Abs(ThisDoc.Comp.Pins.Pin(2).Loc.X - LeadWindow.Loc.X)

            If Delta1 > Delta2 Then
                MaxDelta = Delta1
            Else
                MaxDelta = Delta2
            End If

            LeadAngle = GetBendAngle((MaxDelta + ThisDoc.Comp.Dimens.T1.nom))

            If LastPinIsEven Then
                If MaxDelta = Delta2 Then
                    AddFrontViewLeadV(1, LeadAngle, False)
                    AddFrontViewLeadV(2, Empty, True)
                    AddFrontViewLeadV(2, Empty, False)
                Else
                    AddFrontViewLeadV(1, Empty, False)
                    AddFrontViewLeadV(2, LeadAngle, True)
                    AddFrontViewLeadV(2, LeadAngle, False)
                End If
            Else
                If MaxDelta = Delta2 Then
                    AddFrontViewLeadV(2, Empty, False)
                    AddFrontViewLeadV(1, LeadAngle, True)
                    AddFrontViewLeadV(1, LeadAngle, False)
                Else
                    AddFrontViewLeadV(2, LeadAngle, False)
                    AddFrontViewLeadV(1, Empty, True)
                    AddFrontViewLeadV(1, Empty, False)
                End If
            End If

        ElseIf LastPinIsEven Then
            ' Pins on opposite sides of the window both stay straight; only the call order varies.
            AddFrontViewLeadV(1, Empty, False)
            AddFrontViewLeadV(2, Empty, True)
            AddFrontViewLeadV(2, Empty, False)
        Else
            AddFrontViewLeadV(2, Empty, False)
            AddFrontViewLeadV(1, Empty, True)
            AddFrontViewLeadV(1, Empty, False)
        End If

        ' The body outline starts at TabRt and sits at height K.min plus BoardTh, the standoff
        ' above the board.
        Body.X = TabRt
        Body.Y = ThisDoc.Comp.Dimens.K.min + BoardTh

        ReDim SgmntArr(3)
        For iPin = 0 To UBound(SgmntArr)
            SgmntArr(iPin).Type = Shape.Line.Name
        Next

        Dim Off, Pad As Double

        ' Off is the chamfer's X run and Pad is the chamfer height, since B.nom minus Pad equals
        ' BatK.
        Off = BodyTh / 2 - ThisDoc.Comp.Dimens.T1.half
        Pad = ThisDoc.Comp.Dimens.B.nom - BatK

        ' The closed outline goes left H1.max, up BatK, chamfers to B over Off, then returns along
        ' the top. With B 9 and BatK 8, Pad is 1 and the corners sit at Y 0, 8 and 9.
        SgmntArr(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.H1.max
        SgmntArr(0).Line.Endpoint.Y = 0

        SgmntArr(1).Line.Endpoint.X = SgmntArr(0).Line.Endpoint.X
        SgmntArr(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.B.nom - Pad

        SgmntArr(2).Line.Endpoint.X = SgmntArr(1).Line.Endpoint.X + Off
        SgmntArr(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.B.nom

        SgmntArr(3).Line.Endpoint.X = 0
        SgmntArr(3).Line.Endpoint.Y = SgmntArr(2).Line.Endpoint.Y

        ctr = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ctr)
        LandPatrn.Comp(ctr) = CreatePoly(LayerNumber.Comp, Body, DimMod.Front, SgmntArr, 0, 0, True, "", False)

        ' Add Tab

        Tab.size.W = TabTh
        ' The tab is TabTh wide and T2 tall. Its centre Y adds B and half of T2 to the body base,
        ' so it rests on the body's top edge.
        Tab.size.H = ThisDoc.Comp.Dimens.T2.nom
        Tab.size.halfH = CalcHalf(Tab.size.H)
        Tab.size.halfW = CalcHalf(Tab.size.W)
        Body.X = Round5(TabRt - Tab.size.halfW)
        Body.Y = Round5(Body.Y + ThisDoc.Comp.Dimens.B.nom + Tab.size.halfH)

        ctr = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ctr)
        LandPatrn.Comp(ctr) = CreateRect(LayerNumber.Comp, Body, DimMod.Front, Tab, 0, "", False)

        ' Plastic Shim Line

        Body.X = LandPatrn.OriginOffset.X - (LandPatrn.Dimens.V1 / 2)
        ' The shim line is drawn at board-top height with length V1, centred on the origin offset
        ' X.
        Body.Y = BoardTh

        Shim.X = LandPatrn.Dimens.V1
        Shim.Y = 0
        ctr = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ctr)
        LandPatrn.Comp(ctr) = CreateLine(LayerNumber.Comp, Body, DimMod.Front, Shim, 0, "H")

        ' Add K dimension

        ctr = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ctr)
        With LandPatrn.DimPts(ctr)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front

            ' The K dimension runs vertically at TabRt from minus BoardTh minus K.min up to minus
            ' BoardTh, so it spans exactly K.min.
            .PtA.X = TabRt
            .PtA.Y = -BoardTh - ThisDoc.Comp.Dimens.K.min
            .PtB.X = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2 + LandPatrn.OriginOffset.X
            .PtB.Y = .PtA.Y + ThisDoc.Comp.Dimens.K.min

            .Align = .PtB.X
            .Offset = DimMod.Rt
            .Extend = DimMod.DnRt

            .Orient = DimMod.V
            .Value = "K"
        End With

        ' Add T1 dimension

        Dim T1Win, Offset As Double
        ' T1Win is the left edge of pin 2 when S1 is negative, otherwise of pin 1; both the T1 and
        ' S dimensions start there.
        If ThisDoc.Comp.Dimens.S1.nom < 0 Then
            T1Win = Round5(ThisDoc.Comp.Pins.Pin(2).Loc.X - ThisDoc.Comp.Dimens.T1.half)
        Else
            T1Win = Round5(ThisDoc.Comp.Pins.Pin(1).Loc.X - ThisDoc.Comp.Dimens.T1.half)
        End If

        Offset = 0

        ctr = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ctr)
        With LandPatrn.DimPts(ctr)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front

            .PtA.X = T1Win
            .PtA.Y = Offset
            .PtB.X = T1Win + ThisDoc.Comp.Dimens.T1.nom
            .PtB.Y = Offset

            .Align = Offset
            .Offset = DimMod.Dn
            .Extend = DimMod.Lt

            .Orient = DimMod.H
            .Value = "T1"
        End With

        ' Add S dimension

        If ThisDoc.Comp.Pins.SigPos > 1 Then

            ' The S dimension is added only when there are at least two signal pins. It uses the
            ' magnitude of S1, so a negative pitch still measures rightward from T1Win.
            ctr = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(ctr)
            With LandPatrn.DimPts(ctr)
                .iLyr = LayerNumber.Comp
                .View = DimMod.Front

                .PtA.X = T1Win
                .PtA.Y = Offset
                .PtB.X = T1Win + System.Math.Abs(ThisDoc.Comp.Dimens.S1.nom)
                .PtB.Y = Offset

                .Align = Offset
                ' A doubled Dn offset sets this dimension one step further down than the T1
                ' dimension, which starts at the same point.
                .Offset = DimMod.Dn + DimMod.Dn
                .Extend = DimMod.Rt

                .Orient = DimMod.H
                .Value = "S"
            End With

        End If

    End Sub

#End Region

#End Region
End Module
