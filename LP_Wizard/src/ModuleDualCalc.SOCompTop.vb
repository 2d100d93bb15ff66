' Adds top-view component artwork for dual-row small-outline parts to the shared LandPatrn arrays:
' body outlines, one lead shape per visible pin, a thermal tab, and the dimensions and note that
' label them. One routine branches on ThisDoc.Calctype. SON parts draw leads either as plain
' rectangles or as open outlines closed by a semicircular end. Other types draw rectangular leads
' between the body edge and the lead tip, while the lead loops record the highest lead Y on each
' side for the L span dimension. Afterwards SOT223 gets a W2 dimension, SON a tab built through
' CreateHiddenTabChamfer or a rectangle with Tt/Wt dimensions and a legend note, and SO a plain
' tab with the same two dimensions; all sizes come from ThisDoc.Comp and module-level values such
' as AatK, BatK, TabY and ChamferSide.
Imports LPCore.Data
Imports LP_Misc.Rounding

Partial Module ModuleDualCalc

#Region "Generate Land Pattern"

    ''' <summary>
    ''' Appends to LandPatrn.Comp, LandPatrn.DimPts and, for SON, LandPatrn.Cmnts without clearing
    ''' them, so each call adds another set of shapes. It reads LandPatrn.Pins for visibility, pin
    ''' mapping and location, so those must already be filled in before it runs.
    ''' </summary>
    Private Sub AddSOCompTop()

        ' L1side, L2side and lPinCenters are scratch values whose meaning changes by branch: an
        ' inward pad offset, a half lead width, a lead centre X, or a dimension tip X.
        Dim L1side As Double
        Dim L2side As Double
        Dim lPinCenters As Double     'length of pin centers

        Dim iTabPins As Integer
        ' LocStart is the placement point handed to every Create call and is rewritten before each
        ' shape that needs a new position.
        Dim LocStart As Structures.sLoc
        Dim LeadTop As Structures.sRect
        Dim CompShape As Structures.sCirc
        Dim x As Double
        Dim y As Double
        ' y collects the greatest Y among negative-X (map 1..B) leads and y2 among the other side;
        ' both start at pin B's Y, so a side with no visible leads still yields a value for the L
        ' dimension.
        Dim y2 As Double
        Dim iOrient As Integer
        Dim iCnt As Integer
        Dim idx As Integer

        LocStart.X = 0
        LocStart.Y = 0

        'create comp shape
        LeadTop.size.W = ThisDoc.Comp.Dimens.A.nom
        LeadTop.size.H = ThisDoc.Comp.Dimens.B.nom
        iCnt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iCnt)
        LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop)

        ' A second outline of the same body using the AatK by BatK sizes.
        LeadTop.size.W = AatK
        LeadTop.size.H = BatK
        iCnt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iCnt)
        LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop)

        y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y
        y2 = y

        If ThisDoc.Calctype = CompType.SON Then

            ' SON leads run along X, so the lead width W1 becomes the rectangle height.
            LeadTop.size.H = ThisDoc.Comp.Dimens.W1.nom
            LeadTop.size.halfH = CalcHalf(LeadTop.size.H)

            If ThisDoc.Comp.Misc.LeadShp = LeadShp.Rect Then

                ' x is the centre X of a rectangular pad ending at the lead tip L1/2. Example
                ' L1=3.0, T1=0.5: x = 1.25, so the pad spans 1.0 to 1.5.
                x = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2

                'create AEC pads so they are centered on the center of the T1 dimension tolerances and length of pad is T1
                For idx = 1 To ThisDoc.Comp.Pins.SigPos

                    ' Pad 1 uses the T2 length and is moved toward X=0 by half the difference of
                    ' the T2 and T1 maxima, rounded by Round5; every later pad uses T1 with no
                    ' shift.
                    If idx = 1 Then
                        LeadTop.size.W = ThisDoc.Comp.Dimens.T2.nom
                        L2side = Round5((ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T1.max) / 2)
                    Else
                        LeadTop.size.W = ThisDoc.Comp.Dimens.T1.nom
                        L2side = 0
                    End If

                    ' Hidden pins get no artwork and leave y and y2 untouched.
                    If LandPatrn.Pins(idx).bShow = True Then
                        LocStart.Y = LandPatrn.Pins(idx).Loc.Y

                        'use the map to determine if the pad is on the top or bottom
                        If LandPatrn.Pins(idx).Map > 0 And LandPatrn.Pins(idx).Map < ThisDoc.Comp.Pins.B + 1 Then
                            LocStart.X = -x + L2side
                            If LocStart.Y > y Then
                                y = LocStart.Y
                            End If
                        Else
                            LocStart.X = x - L2side
                            If LocStart.Y > y2 Then
                                y2 = LocStart.Y
                            End If
                        End If

                        iCnt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iCnt)
                        LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop, , "H")

                    End If
                Next idx

            Else

                ' x places the start point halfH inside the lead's outer end. Example A=3.0,
                ' T1=0.4, W1=0.3: x = 1.5 - 0.4 + 0.15 = 1.25. The outline's reach of W - halfH =
                ' 0.25 lands on 1.5, the body edge, and the 0.15 radius cap reaches 1.1, so the
                ' lead covers T1.
                LeadTop.size.W = ThisDoc.Comp.Dimens.T1.nom
                LeadTop.size.halfW = CalcHalf(LeadTop.size.W)
                x = ThisDoc.Comp.Dimens.A.half - LeadTop.size.W + LeadTop.size.halfH
                L1side = ThisDoc.Comp.Dimens.B.half - LeadTop.size.W + LeadTop.size.halfH

                ' With pull-back set, both x and L1side move inward by PullBack, shortening the
                ' lead's reach toward the body edge.
                If ThisDoc.Comp.Misc.PullBack = True Then
                    x -= ThisDoc.Comp.Dimens.PullBack
                    L1side -= ThisDoc.Comp.Dimens.PullBack
                End If

                LeadTop.size.halfH = CalcHalf(LeadTop.size.H)

                ' CmpLine is an open three-segment outline from the start point: out along X by W
                ' - halfH, across by the lead width, then back to X=0. The open side at the start
                ' is closed later by the semicircular cap.
                Dim CmpLine(2) As Structures.sPlySgmnt
                For idx = 0 To 2
                    CmpLine(idx).Type = Shape.Line.Name
                Next idx

                '-------------------------------------------------
                'for hidden pins that are on the comp body we need 
                'to cut out a small section of the pad that 
                'represents the comp outline, always on the left 
                'side for the top pads
                CmpLine(0).Line.Endpoint.X = -(LeadTop.size.W - LeadTop.size.halfH)
                CmpLine(0).Line.Endpoint.Y = 0

                CmpLine(1).Line.Endpoint.X = CmpLine(0).Line.Endpoint.X
                CmpLine(1).Line.Endpoint.Y = -LeadTop.size.H

                CmpLine(2).Line.Endpoint.X = 0
                CmpLine(2).Line.Endpoint.Y = CmpLine(1).Line.Endpoint.Y

                'for visible pins that are NOT on the comp body we
                'need to cut out the overlap,  always on the left
                'side for the top pads
                L2side = Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T1.max)

                Dim CmpLine2(2) As Structures.sPlySgmnt
                For idx = 0 To 2
                    CmpLine2(idx).Type = Shape.Line.Name
                Next idx

                ' CmpLine2 is CmpLine lengthened by L2side on its far edge. It is used for pad 1
                ' only, whose start point is also moved inward by L2side, so the far edge stays
                ' where CmpLine would put it.
                CmpLine2(0).Line.Endpoint.X = -(LeadTop.size.W - LeadTop.size.halfH) - L2side
                CmpLine2(0).Line.Endpoint.Y = 0

                CmpLine2(1).Line.Endpoint.X = CmpLine2(0).Line.Endpoint.X
                CmpLine2(1).Line.Endpoint.Y = -LeadTop.size.H

                CmpLine2(2).Line.Endpoint.X = 0
                CmpLine2(2).Line.Endpoint.Y = CmpLine2(1).Line.Endpoint.Y

                'create the AEC pads, one pad for each lead, represented below as idx
                CompShape.D = LeadTop.size.H

                For idx = 1 To ThisDoc.Comp.Pins.SigPos

                    If LandPatrn.Pins(idx).bShow = True Then

                        If idx > 1 Then     'AEC pads 2 to n are not mapped to a pin so 
                            L2side = 0      'set this var to zero to prevent the chamfer routine from creating a chamfer
                        End If

                        ' Maps above B go to the positive-X side at 180 orientation; every other
                        ' map goes to the negative side at 0.
                        If LandPatrn.Pins(idx).Map > ThisDoc.Comp.Pins.B Then
                            LocStart.Y = LandPatrn.Pins(idx).Loc.Y
                            LocStart.X = x - L2side
                            If LocStart.Y > y2 Then
                                y2 = LocStart.Y
                            End If
                            ' The start Y is moved half a lead width off the pin centre, down on
                            ' the positive side and up on the other. Example pin Y 0.5, W1 0.3:
                            ' start Y is 0.35 on the right and 0.65 on the left.
                            LocStart.Y = LocStart.Y - ThisDoc.Comp.Dimens.W1.half
                            iOrient = 180
                        Else
                            LocStart.Y = LandPatrn.Pins(idx).Loc.Y
                            LocStart.X = -x + L2side
                            If LocStart.Y > y Then
                                y = LocStart.Y
                            End If
                            LocStart.Y = LocStart.Y + ThisDoc.Comp.Dimens.W1.half
                            iOrient = 0
                        End If


                        iCnt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iCnt)

                        ' Only pad 1 gets the lengthened outline; L2side is already zero for the
                        ' rest, so their start points are unshifted.
                        If idx = 1 Then
                            LandPatrn.Comp(iCnt) = CreatePoly(LayerNumber.Comp, LocStart, DimMod.Top, CmpLine2, , iOrient, False, "H")
                        Else
                            LandPatrn.Comp(iCnt) = CreatePoly(LayerNumber.Comp, LocStart, DimMod.Top, CmpLine, , iOrient, False, "H")
                        End If

                        ' Undoing the half-width offset returns the cap centre to the pin's Y. A
                        ' 180° sweep starting at 90 bulges toward negative X on the positive-side
                        ' leads, and a sweep starting at 270 bulges toward positive X on the
                        ' others, so each cap faces the body centre.
                        If LandPatrn.Pins(idx).Map > ThisDoc.Comp.Pins.B Then
                            LocStart.Y = LocStart.Y + LeadTop.size.halfH
                            CompShape.StartAngle = 90
                            CompShape.Sweep = 180
                        Else
                            LocStart.Y = LocStart.Y - LeadTop.size.halfH
                            CompShape.StartAngle = 270
                            CompShape.Sweep = 180
                        End If

                        iCnt = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iCnt)
                        LandPatrn.Comp(iCnt) = CreateCircle(LayerNumber.Comp, LocStart, DimMod.Top, CompShape)

                    End If
                Next idx
            End If

        Else

            ' Lead length is the overhang beyond the body, and lPinCenters sits midway along it.
            ' Example L1=6.0, A=4.0: W = 1.0 and lPinCenters = 2.5, between the body edge 2.0 and
            ' the tip 3.0.
            LeadTop.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
            lPinCenters = (ThisDoc.Comp.Dimens.A.nom + LeadTop.size.W) / 2

            For idx = 1 To ThisDoc.Comp.Pins.SigPos

                If LandPatrn.Pins(idx).bShow = True Then
                    ' Y is read from ThisDoc's pin at the mapped index, not from the LandPatrn
                    ' pin's own location.
                    LocStart.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(idx).Map).Loc.Y

                    ' Reset on every pass because the tab case below overwrites W.
                    LeadTop.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
                    ' A LandPatrn pin located exactly at (0,0) is drawn as the tab at the origin,
                    ' sized TabW.max by TabT.max, and does not affect y or y2.
                    If LandPatrn.Pins(idx).Loc.X = 0 And LandPatrn.Pins(idx).Loc.Y = 0 Then 'if the pin has been relocated then create the tab
                        LocStart.X = 0
                        LocStart.Y = 0
                        LeadTop.size.H = ThisDoc.Comp.Dimens.TabT.max
                        LeadTop.size.W = ThisDoc.Comp.Dimens.TabW.max

                    ElseIf LandPatrn.Pins(idx).Map > 0 And LandPatrn.Pins(idx).Map < ThisDoc.Comp.Pins.B + 1 Then    'top pin
                        LocStart.X = -lPinCenters
                        LeadTop.size.H = ThisDoc.Comp.Dimens.W1.nom
                        If LocStart.Y > y Then
                            y = LocStart.Y
                        End If
                    Else                                            'bottom pin
                        LocStart.X = lPinCenters
                        ' SOT223 positive-side leads use W2 and leave y2 alone; the L dimension
                        ' uses W2/2 on that side instead.
                        If ThisDoc.Calctype = CompType.SOT223 Then
                            LeadTop.size.H = ThisDoc.Comp.Dimens.W2.nom
                        Else
                            LeadTop.size.H = ThisDoc.Comp.Dimens.W1.nom
                            If LocStart.Y > y2 Then
                                y2 = LocStart.Y
                            End If
                        End If
                    End If

                    iCnt = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(iCnt)
                    LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop)

                End If
            Next idx

            ' pads
            lPinCenters = ThisDoc.Comp.Dimens.L1.nom / 2
            L1side = ThisDoc.Comp.Dimens.W1.nom / 2

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -lPinCenters
            LandPatrn.DimPts(iCnt).PtA.Y = -y - L1side
            LandPatrn.DimPts(iCnt).PtB.X = lPinCenters

            If ThisDoc.Calctype = CompType.SOT223 Then
                LandPatrn.DimPts(iCnt).PtB.Y = -(ThisDoc.Comp.Dimens.W2.nom / 2)
            Else
                LandPatrn.DimPts(iCnt).PtB.Y = -y2 - L1side
            End If

            ' The dimension line is placed a negative half of (V2 + CyLn) away from the points.
            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
            LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "L"

        End If

        ' SOT223 also gets a vertical W2 dimension at the positive lead tip X = L1/2, spanning
        ' ±W2/2.
        If ThisDoc.Calctype = CompType.SOT223 Then

            lPinCenters = ThisDoc.Comp.Dimens.L1.nom / 2
            L1side = ThisDoc.Comp.Dimens.W2.nom / 2

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = lPinCenters
            LandPatrn.DimPts(iCnt).PtA.Y = -L1side
            LandPatrn.DimPts(iCnt).PtB.X = lPinCenters
            LandPatrn.DimPts(iCnt).PtB.Y = L1side
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Dn
            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "W2"

        ElseIf ThisDoc.Calctype = CompType.SON Then

            ' The SON tab is LandPatrn's X2 wide and TabY high; LeadTop is handed to the tab
            ' routines in that size.
            LeadTop.size.W = LandPatrn.Dimens.X2
            LeadTop.size.H = TabY
            lPinCenters = LeadTop.size.W - ChamferSide
            L1side = LeadTop.size.H - ChamferSide

            ' The tPoly points are never drawn. They only supply the ends of the Tt dimension
            ' (points 2 to 3) and the Wt dimension (points 0 to 1) written after this block.
            Dim tPoly(3) As Structures.sPlySgmnt
            For idx = 0 To UBound(tPoly)
                tPoly(idx).Type = Shape.Line.Name
            Next idx

            ' Slot reserved here; the plain-rectangle cases below fill it with CreateRect.
            iCnt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCnt)

            iTabPins = ThisDoc.Comp.Pins.B 'the bottom pin is mapped to the center tab
            ' A nonzero TabF means a stepped tab. Pin1Loc picks the corner index 0 to 3 passed to
            ' CreateHiddenTabChamfer. Select Case takes the first matching Case, so if the values
            ' coincide, for instance B = 1, the earlier case wins.
            If ThisDoc.Comp.Dimens.TabF.nom > 0 Then 'Step tabs
                Select Case ThisDoc.Comp.Pins.Pin1Loc    'pin1 location
                    Case 1
                        CreateHiddenTabChamfer(LocStart, LeadTop, ChamferSide, 0, ThisDoc.Comp.Dimens.TabR.nom)
                        '----------------------------dimstartX,Y,EndX,Y
                        tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                        ' Wt is measured TabR below the top edge, clear of the rounded corner.
                        tPoly(0).Line.Endpoint.Y = halfTabY - ThisDoc.Comp.Dimens.TabR.nom
                        '          1---2
                        '          |   |--+     
                        '      0---+      |
                        '      | D        |
                        '      3----------+
                        tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        tPoly(1).Line.Endpoint.Y = tPoly(0).Line.Endpoint.Y
                        '       D = dash = interior edge of pad
                        tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                        tPoly(2).Line.Endpoint.Y = -halfTabY
                        tPoly(3).Line.Endpoint.X = tPoly(2).Line.Endpoint.X
                        tPoly(3).Line.Endpoint.Y = halfTabY
                    Case iTabPins
                        CreateHiddenTabChamfer(LocStart, LeadTop, ChamferSide, 1, ThisDoc.Comp.Dimens.TabR.nom)
                        '----------------------------dimstartX,Y,EndX,Y
                        tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                        ' Here the Wt start uses ChamferSide while its end uses TabR, matching
                        ' corner index 1.
                        tPoly(0).Line.Endpoint.Y = halfTabY - ChamferSide
                        '          1---2
                        '          |   | 
                        '      0---+   +----+
                        '      | D           |
                        '      3-------------+  D= dash = interior edge of pad
                        tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        tPoly(1).Line.Endpoint.Y = halfTabY - ThisDoc.Comp.Dimens.TabR.nom
                        tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                        tPoly(2).Line.Endpoint.Y = -halfTabY
                        tPoly(3).Line.Endpoint.X = tPoly(2).Line.Endpoint.X
                        tPoly(3).Line.Endpoint.Y = halfTabY
                    Case iTabPins + 1
                        CreateHiddenTabChamfer(LocStart, LeadTop, ChamferSide, 2, ThisDoc.Comp.Dimens.TabR.nom)
                        '----------------------------dimstartX,Y,EndX,Y
                        tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                        tPoly(0).Line.Endpoint.Y = halfTabY - ThisDoc.Comp.Dimens.TabR.nom
                        '          1---2
                        '          |   |  
                        '      0---+   +
                        '      | D       \
                        '      3----------+--+
                        '                 D= dash = interior edge of pad
                        tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        ' For corner index 2 the right end of Wt and the top of Tt are set back by
                        ' ChamferSide.
                        tPoly(1).Line.Endpoint.Y = halfTabY - ChamferSide
                        tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                        tPoly(2).Line.Endpoint.Y = -halfTabY
                        tPoly(3).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ChamferSide
                        tPoly(3).Line.Endpoint.Y = halfTabY
                    Case ThisDoc.Comp.Pins.SigPos
                        CreateHiddenTabChamfer(LocStart, LeadTop, ChamferSide, 3, ThisDoc.Comp.Dimens.TabR.nom)
                        '----------------------------dimstartX,Y,EndX,Y
                        tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                        tPoly(0).Line.Endpoint.Y = halfTabY - ThisDoc.Comp.Dimens.TabR.nom
                        '          1/--2
                        '          |   |      
                        '      0---+   +------+
                        '      | D            |
                        '      3-------------+  D= dash = interior edge of pad
                        tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        tPoly(1).Line.Endpoint.Y = tPoly(0).Line.Endpoint.Y
                        ' For corner index 3 the Tt line moves in by ChamferSide, and its top end
                        ' keeps the TabR setback.
                        tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ChamferSide
                        tPoly(2).Line.Endpoint.Y = -halfTabY
                        tPoly(3).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                        tPoly(3).Line.Endpoint.Y = halfTabY
                    ' Any other pin-1 location draws the tab at the origin: with a corner radius
                    ' through CreateHiddenTabChamfer with zero chamfer side, otherwise as a plain
                    ' rectangle in the reserved slot.
                    Case Else
                        LocStart.X = 0
                        LocStart.Y = 0
                        If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                            CreateHiddenTabChamfer(LocStart, LeadTop, 0, 1, ThisDoc.Comp.Dimens.TabR.nom)
                        Else
                            LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop, , "T")
                        End If
                        '          1/--2
                        '          | D |
                        '      0---+---+----+
                        '      | D        D |
                        '      3-----------4  D= dash = interior edge of pad
                        tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                        tPoly(0).Line.Endpoint.Y = halfTabY
                        tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        tPoly(1).Line.Endpoint.Y = tPoly(0).Line.Endpoint.Y
                        tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                        tPoly(2).Line.Endpoint.Y = -halfTabY
                        tPoly(3).Line.Endpoint.X = tPoly(2).Line.Endpoint.X
                        tPoly(3).Line.Endpoint.Y = halfTabY
                End Select

            Else
                ' Unstepped tab centred on the origin, rounded through the chamfer routine when
                ' TabR is positive.
                LocStart.X = 0
                LocStart.Y = 0
                If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                    CreateHiddenTabChamfer(LocStart, LeadTop, ChamferSide, 0, ThisDoc.Comp.Dimens.TabR.nom)
                    '----------------------------dimstartX,Y,EndX,Y
                    tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                    tPoly(0).Line.Endpoint.Y = halfTabY - ThisDoc.Comp.Dimens.TabR.nom
                    '          1----2
                    '          |    |\  
                    '      0---+    | +
                    '      | D      | |
                    '      3--------+-+
                    tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                    tPoly(1).Line.Endpoint.Y = tPoly(0).Line.Endpoint.Y
                    '       D = dash = interior edge of pad
                    tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2 - ThisDoc.Comp.Dimens.TabR.nom
                    tPoly(2).Line.Endpoint.Y = -halfTabY
                    tPoly(3).Line.Endpoint.X = tPoly(2).Line.Endpoint.X
                    tPoly(3).Line.Endpoint.Y = halfTabY
                Else
                    ' No radius: the tab is a plain rectangle, and both dimensions sit on its
                    ' outer edges, so they read X2 and TabY exactly.
                    LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop, , "T")
                    tPoly(0).Line.Endpoint.X = -LandPatrn.Dimens.halfX2
                    tPoly(0).Line.Endpoint.Y = halfTabY
                    '          1---------------2
                    '          |               |
                    '      0---+---------------+---+
                    '      |                       |
                    '      3-----------------------4
                    tPoly(1).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                    tPoly(1).Line.Endpoint.Y = tPoly(0).Line.Endpoint.Y
                    tPoly(2).Line.Endpoint.X = LandPatrn.Dimens.halfX2
                    tPoly(2).Line.Endpoint.Y = -halfTabY
                    tPoly(3).Line.Endpoint.X = tPoly(2).Line.Endpoint.X
                    tPoly(3).Line.Endpoint.Y = halfTabY
                End If
            End If

            ' Vertical Tt dimension from tPoly point 2 to point 3, offset to the right.
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = tPoly(2).Line.Endpoint.X
            LandPatrn.DimPts(iCnt).PtA.Y = tPoly(2).Line.Endpoint.Y
            LandPatrn.DimPts(iCnt).PtB.X = tPoly(3).Line.Endpoint.X
            LandPatrn.DimPts(iCnt).PtB.Y = tPoly(3).Line.Endpoint.Y
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Rt
            LandPatrn.DimPts(iCnt).ForceOut = False
            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "Tt"

            ' Horizontal Wt dimension from tPoly point 0 to point 1, aligned by half of V2 plus
            ' CyLn.
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = tPoly(0).Line.Endpoint.X
            LandPatrn.DimPts(iCnt).PtA.Y = tPoly(0).Line.Endpoint.Y
            LandPatrn.DimPts(iCnt).PtB.X = tPoly(1).Line.Endpoint.X
            LandPatrn.DimPts(iCnt).PtB.Y = tPoly(1).Line.Endpoint.Y
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Dn
            LandPatrn.DimPts(iCnt).Extend = DimMod.Rt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "Wt"

            ' Legend note placed below and left of the origin by the same half-offsets used for
            ' the dimensions, explaining the Ft and Rt labels.
            iCnt = GetCmntArtSize()
            ReDim Preserve LandPatrn.Cmnts(iCnt)
            LandPatrn.Cmnts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.Cmnts(iCnt).View = DimMod.Top
            '       |       |
            '       l--m--l----m--l
            '   i---+  |  +------+
            '   |   |  |  |      |
            '       |  |  |
            '       +--+--+
            LandPatrn.Cmnts(iCnt).Origin.X = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.Cmnts(iCnt).Origin.Y = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.Cmnts(iCnt).Justify = DimMod.Lt
            LandPatrn.Cmnts(iCnt).Align = DimMod.Up
            LandPatrn.Cmnts(iCnt).Value = "Ft=Tab Chamfer Side, Rt=Tab Corner Radius"

        ElseIf ThisDoc.Calctype = CompType.SO Then

            'create Comp Tab
            lPinCenters = LandPatrn.Dimens.X2 / 2
            L1side = TabY / 2

            'dimension the tab
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = lPinCenters
            LandPatrn.DimPts(iCnt).PtA.Y = -L1side
            LandPatrn.DimPts(iCnt).PtB.X = lPinCenters
            LandPatrn.DimPts(iCnt).PtB.Y = L1side
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Dn
            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "Tt"

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -lPinCenters
            LandPatrn.DimPts(iCnt).PtA.Y = L1side
            LandPatrn.DimPts(iCnt).PtB.X = lPinCenters
            LandPatrn.DimPts(iCnt).PtB.Y = L1side
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Dn
            LandPatrn.DimPts(iCnt).Extend = DimMod.Rt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "Wt"

            ' The SO tab is a plain X2 by TabY rectangle centred on the origin.
            LocStart.X = 0
            LocStart.Y = 0

            LeadTop.size.W = LandPatrn.Dimens.X2
            LeadTop.size.H = TabY

            iCnt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCnt)
            LandPatrn.Comp(iCnt) = CreateRect(LayerNumber.Comp, LocStart, DimMod.Top, LeadTop, , "T")

        End If

    End Sub

#End Region

End Module
