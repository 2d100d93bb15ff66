' Builds the goal artwork for quad-style packages: a body rectangle, one land shape per shown pin
' placed on the side its Map value falls in, and an optional thermal tab. It also adds an optional
' body outline with its Amax and Bmax dimensions, and a separate goal set for LCC bodies. Each
' routine reads dimensions from ThisDoc.Comp, pin positions from LandPatrn.Pins or
' ThisDoc.Comp.Pins, and side boundaries from CornerPins. It then grows LandPatrn.Goals, Artworks
' or DimPts with ReDim Preserve and fills the new slot from an Artwork factory call. AddGoals cuts
' Goals back to one slot and AddLCCGoals erases it, so whichever of the two runs later decides the
' goals.
Imports LPCore.Data.Structures

Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Slot 0 always holds the body rectangle, A.nom by B.nom; each shown pin then appends one
    ''' goal, and a thermal tab, when present, is appended last. Hidden pins get no entry, so goal
    ''' indices do not line up with pin indices.
    ''' </summary>
    Private Sub AddGoals()
        Dim Cnt As Integer
        Dim Indx As Integer
        Dim PinLoc As sLoc
        Dim Size As sRect
        Dim Ang As Integer

        PinLoc.X = 0
        PinLoc.Y = 0
        Cnt = 0
        ' ReDim Preserve to upper bound 0 cuts goals from an earlier run down to one slot, which
        ' is then filled field by field rather than through a factory call.
        ReDim Preserve LandPatrn.Goals(Cnt)
        LandPatrn.Goals(Cnt).View = "T"
        LandPatrn.Goals(Cnt).Type = Shape.Rect.Name
        LandPatrn.Goals(Cnt).iLyr = LayerNumber.Goal
        LandPatrn.Goals(Cnt).Rect.Size.W = ThisDoc.Comp.Dimens.A.nom
        LandPatrn.Goals(Cnt).Rect.Size.H = ThisDoc.Comp.Dimens.B.nom

        Dim FirstX As Double = LandPatrn.Dimens.halfC1
        Dim FirstY As Double = LandPatrn.Dimens.halfC2

        Dim YPos As Double, YNeg As Double
        Dim XPos As Double, XNeg As Double

        ' The running extremes start from corner pin coordinates and are raised to the largest Y
        ' seen on the left and right sides and the largest X seen along the bottom and top.
        YPos = ThisDoc.Comp.Pins.Pin(CornerPins(1)).Loc.Y
        YNeg = YPos
        XPos = ThisDoc.Comp.Pins.Pin(CornerPins(7)).Loc.X
        XNeg = XPos

        ' QFN bodies branch on lead shape; every other CalcType takes the plain-rectangle path
        ' further down, where each land takes its pin's own rotation.
        If ThisDoc.Calctype = CompType.QFN Then
            Size.Size.W = ThisDoc.Comp.Dimens.T1.nom
            Size.Size.H = ThisDoc.Comp.Dimens.W1.nom

            Dim XPin As Double
            Dim YPin As Double
            Dim Line() As sPlySgmnt

            If ThisDoc.Comp.Misc.LeadShp = 3 Then

                ' The land centre sits half a land length inside the L1 or L2 span; for example,
                ' L1 = 5.0 and T1 = 0.8 give XPin = 2.1, so the land's outer end reaches 2.5. Both
                ' offsets subtract Size.W (T1) because each land is rotated to face its side.
                XPin = (ThisDoc.Comp.Dimens.L1.nom - Size.Size.W) / 2
                YPin = (ThisDoc.Comp.Dimens.L2.nom - Size.Size.W) / 2

                For Indx = 1 To ThisDoc.Comp.Pins.SigPos
                    If LandPatrn.Pins(Indx).bShow Then
                        ' The side is chosen by comparing Map with CornerPins, and the first
                        ' matching branch wins. A Map above CornerPins(1) and below CornerPins(2)
                        ' passes both the first and second tests, and it goes left. The top test
                        ' has no lower bound, so it relies on the earlier branches taking lower
                        ' values. Angles run 0, 270, 180 and 90 for left, bottom, right and top.
                        If LandPatrn.Pins(Indx).Map > 0 And LandPatrn.Pins(Indx).Map < CornerPins(2) Then

                            'On left side of pattern
                            PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                            PinLoc.X = -XPin


                            If PinLoc.Y > YPos Then
                                YPos = PinLoc.Y
                            End If
                            Ang = 0

                        ElseIf LandPatrn.Pins(Indx).Map > CornerPins(1) And LandPatrn.Pins(Indx).Map < CornerPins(4) Then

                            'Along bottom of pattern
                            PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                            PinLoc.Y = -YPin
                            If PinLoc.X > XNeg Then
                                XNeg = PinLoc.X
                            End If
                            Ang = 270
                        ElseIf LandPatrn.Pins(Indx).Map > CornerPins(3) And LandPatrn.Pins(Indx).Map < CornerPins(6) Then

                            'On right side of pattern
                            PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                            PinLoc.X = XPin
                            If PinLoc.Y > YNeg Then
                                YNeg = PinLoc.Y
                            End If
                            Ang = 180
                        ElseIf LandPatrn.Pins(Indx).Map <= CornerPins(7) Then

                            'Along top of pattern
                            PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                            PinLoc.Y = YPin
                            If PinLoc.X > XPos Then
                                XPos = PinLoc.X
                            End If
                            Ang = 90
                        End If
                        ' Cnt counts appended goals after the body rectangle in slot 0; each ReDim
                        ' Preserve grows the array by one so earlier goals survive.
                        Cnt = Cnt + 1
                        ReDim Preserve LandPatrn.Goals(Cnt)
                        LandPatrn.Goals(Cnt) = Artwork.CreateRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size)
                        LandPatrn.Goals(Cnt).Rot = Ang
                    End If
                Next Indx
            Else

                ' Rounded lands start from the body edge: XPin and YPin are half the body size,
                ' moved inward by PullBack when that option is set.
                XPin = ThisDoc.Comp.Dimens.A.half
                YPin = ThisDoc.Comp.Dimens.B.half

                If ThisDoc.Comp.Misc.PullBack Then XPin = XPin - ThisDoc.Comp.Dimens.PullBack : YPin = YPin - ThisDoc.Comp.Dimens.PullBack


                ' This outline template is shared by every pin: a straight edge to W minus the end
                ' radius, a 180-degree arc of diameter H for the rounded end, and an edge back at
                ' Y = -W1. CreatePoly applies the per-side angle. For example, T1 = 0.8 and W1 =
                ' 0.3 give a straight run to 0.65, and the arc's radius brings the length to 0.8.
                Size.Size.halfH = CalcHalf(Size.Size.H)
                ReDim Line(2)
                Line(0).Type = Shape.Line.Name
                Line(0).Line.Endpoint.X = Size.Size.W - Size.Size.halfH
                Line(0).Line.Endpoint.Y = 0
                Line(1).Type = Shape.Circ.Name
                Line(1).Circ.D = Size.Size.H
                Line(1).Circ.StartAngle = 270
                Line(1).Circ.Sweep = 180
                Line(2).Type = Shape.Line.Name
                Line(2).Line.Endpoint.X = 0
                Line(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom


                For Indx = 1 To ThisDoc.Comp.Pins.SigPos
                    If LandPatrn.Pins(Indx).bShow Then
                        If LandPatrn.Pins(Indx).Map > 0 And LandPatrn.Pins(Indx).Map < CornerPins(2) Then

                            'Start on left side of pattern

                            PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                            PinLoc.X = -XPin
                            If PinLoc.Y > YPos Then
                                YPos = PinLoc.Y
                            End If
                            ' The start point moves half a land width along the edge, in the
                            ' direction matching this side's rotation, because the template begins
                            ' at a corner of the land rather than its centre.
                            PinLoc.Y = PinLoc.Y + ThisDoc.Comp.Dimens.W1.half

                            Ang = 0

                        ElseIf LandPatrn.Pins(Indx).Map > CornerPins(1) And LandPatrn.Pins(Indx).Map < CornerPins(4) Then

                            'Bottom of pattern
                            PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                            PinLoc.Y = -YPin
                            If PinLoc.X > XNeg Then
                                XNeg = PinLoc.X
                            End If
                            PinLoc.X = PinLoc.X - ThisDoc.Comp.Dimens.W1.half
                            Ang = 270
                        ElseIf LandPatrn.Pins(Indx).Map > CornerPins(3) And LandPatrn.Pins(Indx).Map < CornerPins(6) Then

                            'Right side of pattern
                            PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                            PinLoc.X = XPin
                            If PinLoc.Y > YNeg Then
                                YNeg = PinLoc.Y
                            End If
                            PinLoc.Y = PinLoc.Y - ThisDoc.Comp.Dimens.W1.half
                            Ang = 180
                        ElseIf LandPatrn.Pins(Indx).Map <= CornerPins(7) Then

                            'Top side of pattern
                            PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                            PinLoc.Y = YPin
                            If PinLoc.X > XPos Then
                                XPos = PinLoc.X
                            End If
                            PinLoc.X = PinLoc.X + ThisDoc.Comp.Dimens.W1.half
                            Ang = 90
                        End If
                        Cnt = Cnt + 1
                        ReDim Preserve LandPatrn.Goals(Cnt)
                        LandPatrn.Goals(Cnt) = Artwork.CreatePoly(LayerNumber.Goal, PinLoc, DimMod.Top, Line, 0, Ang, True)
                    End If
                Next 'Indx
            End If 'Type of body

            'Thermal Tab
            If ThisDoc.Comp.Misc.hasThermalTab Then
                ' The tab is centred at the origin and sized X2 by Y2 from the land pattern
                ' dimensions.
                PinLoc.X = 0
                PinLoc.Y = 0
                Size.Size.W = LandPatrn.Dimens.X2
                Size.Size.H = LandPatrn.Dimens.Y2
                ' With TabF above zero, one tab corner is chamfered, and the corner index 0 to 3
                ' follows the pin 1 position. Example: B = 8, A = 8 and SigPos = 32 map Pin1Loc 1
                ' or 32 to 0, 8 or 9 to 1, 16 or 17 to 2, and 24 or 25 to 3. Any other position
                ' gets an unchamfered tab.
                If ThisDoc.Comp.Dimens.TabF.nom > 0 Then
                    XPin = Size.Size.W - ChamferSide
                    YPin = Size.Size.H - ChamferSide
                    ReDim Line(3)
                    For Indx = 0 To UBound(Line)
                        Line(Indx).Type = Shape.Line.Name
                    Next
                    ' The index comes from UBound rather than Cnt, so the tab is appended after
                    ' every goal already present.
                    Cnt = UBound(LandPatrn.Goals) + 1
                    ReDim Preserve LandPatrn.Goals(Cnt)
                    Indx = ThisDoc.Comp.Pins.B
                    Select Case ThisDoc.Comp.Pins.Pin1Loc
                        ' Select Case takes the first matching Case, so if side counts make two
                        ' lists share a value, the earlier corner index is used.
                        Case 1, ThisDoc.Comp.Pins.SigPos
                            LandPatrn.Goals(Cnt) = Artwork.CreateTabChamfer(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ChamferSide, 0, ThisDoc.Comp.Dimens.TabR.nom)
                        Case Indx, Indx + 1
                            LandPatrn.Goals(Cnt) = Artwork.CreateTabChamfer(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ChamferSide, 1, ThisDoc.Comp.Dimens.TabR.nom)
                        Case Indx + ThisDoc.Comp.Pins.A, Indx + 1 + ThisDoc.Comp.Pins.A
                            LandPatrn.Goals(Cnt) = Artwork.CreateTabChamfer(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ChamferSide, 2, ThisDoc.Comp.Dimens.TabR.nom)
                        Case ThisDoc.Comp.Pins.SigPos - ThisDoc.Comp.Pins.A, ThisDoc.Comp.Pins.SigPos - ThisDoc.Comp.Pins.A + 1
                            LandPatrn.Goals(Cnt) = Artwork.CreateTabChamfer(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ChamferSide, 3, ThisDoc.Comp.Dimens.TabR.nom)
                        Case Else
                            ' TabR above zero rounds the tab corners; zero or less gives a sharp
                            ' rectangle.
                            If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                                LandPatrn.Goals(Cnt) = Artwork.CreateRndRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ThisDoc.Comp.Dimens.TabR.nom)
                            Else
                                LandPatrn.Goals(Cnt) = Artwork.CreateRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size)
                            End If
                    End Select
                Else
                    Cnt = UBound(LandPatrn.Goals) + 1
                    ReDim Preserve LandPatrn.Goals(Cnt)
                    If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                        LandPatrn.Goals(Cnt) = Artwork.CreateRndRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0, ThisDoc.Comp.Dimens.TabR.nom)
                    Else
                        LandPatrn.Goals(Cnt) = Artwork.CreateRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size)
                    End If
                End If

            End If


        Else

            Size.Size.H = ThisDoc.Comp.Dimens.W1.nom
            Size.Size.W = ThisDoc.Comp.Dimens.T1.nom
            Size.Size.halfW = Size.Size.W / 2
            Dim XPin As Double
            Dim YPin As Double

            ' Non-QFN lands are plain T1 by W1 rectangles centred half a land length inside each
            ' span; for example, L1 = 4.0 and T1 = 0.6 put the left and right land centres at X =
            ' ±1.7.
            XPin = ThisDoc.Comp.Dimens.L1.half - Size.Size.halfW
            YPin = ThisDoc.Comp.Dimens.L2.half - Size.Size.halfW


            For Indx = 1 To ThisDoc.Comp.Pins.SigPos
                If LandPatrn.Pins(Indx).bShow Then
                    If LandPatrn.Pins(Indx).Map > 0 And LandPatrn.Pins(Indx).Map < CornerPins(2) Then

                        'On left side of pattern
                        PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                        PinLoc.X = -XPin


                        If PinLoc.Y > YPos Then
                            YPos = PinLoc.Y
                        End If
                    ElseIf LandPatrn.Pins(Indx).Map > CornerPins(1) And LandPatrn.Pins(Indx).Map < CornerPins(4) Then

                        'Along bottom of pattern
                        PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                        PinLoc.Y = -YPin
                        If PinLoc.X > XNeg Then
                            XNeg = PinLoc.X
                        End If
                    ElseIf LandPatrn.Pins(Indx).Map > CornerPins(3) And LandPatrn.Pins(Indx).Map < CornerPins(6) Then

                        'On right side of pattern
                        PinLoc.Y = LandPatrn.Pins(Indx).Loc.Y
                        PinLoc.X = XPin
                        If PinLoc.Y > YNeg Then
                            YNeg = PinLoc.Y
                        End If
                    ElseIf LandPatrn.Pins(Indx).Map <= CornerPins(7) Then

                        'Along top of pattern
                        PinLoc.X = LandPatrn.Pins(Indx).Loc.X
                        PinLoc.Y = YPin
                        If PinLoc.X > XPos Then
                            XPos = PinLoc.X
                        End If
                    End If
                    Cnt = Cnt + 1
                    ReDim Preserve LandPatrn.Goals(Cnt)
                    ' Orientation comes from the pin's own Rot; the side branches above only set
                    ' the position.
                    LandPatrn.Goals(Cnt) = Artwork.CreateRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size)
                    LandPatrn.Goals(Cnt).Rot = LandPatrn.Pins(Indx).Rot
                End If
            Next Indx

            'Thermal Tab
            If ThisDoc.Comp.Misc.hasThermalTab Then

                ' On this path the tab is a plain rectangle whatever TabF or TabR hold.
                Size.Size.W = LandPatrn.Dimens.X2
                Size.Size.H = LandPatrn.Dimens.Y2
                XPin = Size.Size.W - ChamferSide
                YPin = Size.Size.H - ChamferSide
                Cnt = UBound(LandPatrn.Goals) + 1
                ReDim Preserve LandPatrn.Goals(Cnt)
                PinLoc.X = 0
                PinLoc.Y = 0
                LandPatrn.Goals(Cnt) = Artwork.CreateRect(LayerNumber.Goal, PinLoc, DimMod.Top, Size, 0)
            End If

        End If 'QFN-DFN


    End Sub 'Add Goals

    ''' <summary>
    ''' When BdyOtl is above zero, this appends a maximum-size body rectangle centred at the origin,
    ''' passing BdyOtl to CreateRect, plus two dimension records measuring it. With BdyOtl at zero
    ''' or less, nothing is added.
    ''' </summary>
    Private Sub Add3DOtl()
        Dim Ind As Integer
        Dim Loc As sLoc
        Dim Size As sRect

        'Dims for Dfn/Qfn
        If ThisDoc.Draft.BdyOtl > 0 Then
            Loc.X = 0
            Loc.Y = 0
            Size.Size.W = ThisDoc.Comp.Dimens.A.max
            Size.Size.H = ThisDoc.Comp.Dimens.B.max
            ' The returned value serves both as the new upper bound and as the slot written, so
            ' the rectangle lands in the last slot after ReDim Preserve.
            Ind = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(Ind)
            LandPatrn.Artworks(Ind) = Artwork.CreateRect(LayerNumber.Otl, Loc, "T", Size, ThisDoc.Draft.BdyOtl)

            'Amax
            Ind = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Ind)
            LandPatrn.DimPts(Ind).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(Ind).View = "T"
            ' Amax spans the bottom edge; for example, A.max = 6 and B.max = 4 give (-3, -2) to
            ' (3, -2). Its Align is the negative of half of V2 plus BdyOtl, while Bmax below uses
            ' V1 with a positive sign.
            LandPatrn.DimPts(Ind).PtA.X = -Size.Size.W / 2
            LandPatrn.DimPts(Ind).PtA.Y = -Size.Size.H / 2
            LandPatrn.DimPts(Ind).PtB.X = -LandPatrn.DimPts(Ind).PtA.X
            LandPatrn.DimPts(Ind).PtB.Y = LandPatrn.DimPts(Ind).PtA.Y
            LandPatrn.DimPts(Ind).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
            LandPatrn.DimPts(Ind).Offset = DimMod.Up
            LandPatrn.DimPts(Ind).Extend = DimMod.Lt
            LandPatrn.DimPts(Ind).Orient = DimMod.H
            LandPatrn.DimPts(Ind).Value = "Amax"

            'Bmax gets added only for qfn/dfn
            Ind = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Ind)
            LandPatrn.DimPts(Ind).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(Ind).View = "T"
            ' Bmax runs up the right edge from the corner where Amax ends; in the same example,
            ' (3, -2) to (3, 2).
            LandPatrn.DimPts(Ind).PtA.X = Size.Size.W / 2
            LandPatrn.DimPts(Ind).PtA.Y = -Size.Size.H / 2
            LandPatrn.DimPts(Ind).PtB.X = LandPatrn.DimPts(Ind).PtA.X
            LandPatrn.DimPts(Ind).PtB.Y = -LandPatrn.DimPts(Ind).PtA.Y
            LandPatrn.DimPts(Ind).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
            LandPatrn.DimPts(Ind).Offset = DimMod.Up
            LandPatrn.DimPts(Ind).Extend = DimMod.DnRt
            LandPatrn.DimPts(Ind).Orient = DimMod.V
            LandPatrn.DimPts(Ind).Value = "Bmax"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the goals from an empty array in three passes. First come one notched land polygon
    ''' per shown pin or one edge line per hidden pin, then short lines filling the gaps between
    ''' neighbouring lands, then four corner polylines, the top-left one chamfered. The Line segment
    ''' array is reused across pins and corners, so later steps depend on what earlier ones left in
    ''' it.
    ''' </summary>
    Private Sub AddLCCGoals()
        Dim I As Integer
        Dim S As Integer

        Dim FirstX As Double = LandPatrn.Dimens.halfC1
        Dim FirstY As Double = LandPatrn.Dimens.halfC2
        Dim C As Integer
        Dim Widths As Double
        Dim Size As sLoc
        Dim Loc As sLoc
        Dim ExpVal As Double
        Dim PullBackL As Double, SideL As Double
        Dim PullBackW As Double, SideW As Double
        Dim Line() As sPlySgmnt
        Dim Angle As Integer

        Loc.X = 0
        Loc.Y = 0

        ' At first these are half of L1 and L2, the X of the left and right edges and the Y of the
        ' bottom and top edges; PullBackW is reassigned before the corner pieces.
        PullBackL = ThisDoc.Comp.Dimens.L1.nom / 2
        PullBackW = ThisDoc.Comp.Dimens.L2.nom / 2

        ReDim Line(4)
        Line(0).Type = Shape.Line.Name
        Line(1).Type = Shape.Circ.Name
        Line(2).Type = Shape.Line.Name
        Line(3).Type = Shape.Line.Name
        Line(4).Type = Shape.Line.Name

        ' Land template: from the start corner down by W1/6, then an arc starting at -Angle and
        ' sweeping 2 × Angle, then down to -W1, across by the land length, and back to Y = 0. The
        ' arc diameter D is the chord 2·W1/3 divided by Sin(Angle).
        Line(0).Line.Endpoint.X = 0
        Line(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        Angle = 60
        Line(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Sin(Angle)
        Line(1).Circ.StartAngle = -Angle
        Line(1).Circ.Sweep = 2 * Angle
        Line(2).Line.Endpoint.X = 0
        Line(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Line(3).Line.Endpoint.Y = Line(2).Line.Endpoint.Y
        Line(4).Line.Endpoint.Y = 0

        ' Erase empties Goals so only this routine's entries remain; each AddGoalArt result then
        ' serves as both the new upper bound and the slot written.
        Erase LandPatrn.Goals

        For S = 1 To ThisDoc.Comp.Pins.SigPos
            ' Pin 1's land uses T2 for its length, and every other pin uses T1. Both closing
            ' segments are reset for each pin because Line is shared across iterations.
            If S = 1 Then
                Line(3).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
            Else
                Line(3).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
            End If
            Line(4).Line.Endpoint.X = Line(3).Line.Endpoint.X

            ' Side ranges here include both corner pins, for example CornerPins(0) through
            ' CornerPins(1) for the left side. Loc starts at a land corner, half W1 from the pin
            ' centre. Size is the W1-long edge vector drawn instead of the polygon when the pin is
            ' hidden.
            If LandPatrn.Pins(S).Map >= CornerPins(0) And LandPatrn.Pins(S).Map <= CornerPins(1) Then

                Loc.Y = LandPatrn.Pins(S).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.X = -PullBackL

                Size.X = 0
                Size.Y = -ThisDoc.Comp.Dimens.W1.nom

                Angle = 0
            ElseIf LandPatrn.Pins(S).Map >= CornerPins(2) And LandPatrn.Pins(S).Map <= CornerPins(3) Then

                Loc.X = LandPatrn.Pins(S).Loc.X - ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.Y = -PullBackW

                Size.X = ThisDoc.Comp.Dimens.W1.nom
                Size.Y = 0

                Angle = 270
            ElseIf LandPatrn.Pins(S).Map >= CornerPins(4) And LandPatrn.Pins(S).Map <= CornerPins(5) Then

                Loc.Y = LandPatrn.Pins(S).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.X = PullBackL

                Size.X = 0
                Size.Y = ThisDoc.Comp.Dimens.W1.nom

                Angle = 180
            ElseIf LandPatrn.Pins(S).Map >= CornerPins(6) And LandPatrn.Pins(S).Map <= CornerPins(7) Then
                Loc.X = LandPatrn.Pins(S).Loc.X + ThisDoc.Comp.Dimens.W1.nom / 2
                Loc.Y = PullBackW

                Size.X = -ThisDoc.Comp.Dimens.W1.nom
                Size.Y = 0

                Angle = 90
            End If
            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            ' Every pin gets a goal entry here, shown or not, so entries stay in step with pin
            ' order.
            If LandPatrn.Pins(S).bShow Then
                LandPatrn.Goals(C) = Artwork.CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, Line, 0, Angle, True)
            Else
                LandPatrn.Goals(C) = Artwork.CreateLine(LayerNumber.Goal, Loc, DimMod.Top, Size)
            End If
        Next

        'Left Side

        ExpVal = LandPatrn.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom

        ' Gap lines start at pin 1's lower land edge and are Pitch minus W1 long; for example,
        ' Pitch 1.27 and W1 0.64 give 0.63. Each pass draws the gap on both the left and right
        ' edges, then moves down one pitch, B - 1 times.
        Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2


        For S = 1 To ThisDoc.Comp.Pins.B - 1
            Loc.X = -PullBackL
            Size.X = 0
            Size.Y = -ExpVal
            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            LandPatrn.Goals(C) = Artwork.CreateLine(LayerNumber.Goal, Loc, DimMod.Top, Size)

            Loc.X = PullBackL
            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            LandPatrn.Goals(C) = Artwork.CreateLine(LayerNumber.Goal, Loc, DimMod.Top, Size)

            Loc.Y = Loc.Y - LandPatrn.Dimens.Pitch
        Next S

        'Bottom

        Loc.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + 1).Loc.X + ThisDoc.Comp.Dimens.W1.nom / 2
        ' Bottom and top gaps start at the right edge of pin B + 1's land and step right one
        ' pitch, A - 1 times, each drawn at -PullBackW and +PullBackW.
        For S = 1 To ThisDoc.Comp.Pins.A - 1
            Loc.Y = -PullBackW
            Size.X = ExpVal
            Size.Y = 0

            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            LandPatrn.Goals(C) = Artwork.CreateLine(LayerNumber.Goal, Loc, DimMod.Top, Size)

            Loc.Y = PullBackW
            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            LandPatrn.Goals(C) = Artwork.CreateLine(LayerNumber.Goal, Loc, DimMod.Top, Size)

            Loc.X = Loc.X + LandPatrn.Dimens.Pitch
        Next S

        'Thermal Tab

        ExpVal = ((ThisDoc.Comp.Pins.A - 1) * LandPatrn.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom)
        ' The lands on a side span (count - 1) × Pitch + W1, and half of what remains of L1 or L2
        ' is the corner length. Example: A = 8, Pitch 1.27 and W1 0.64 give a span of 9.53, and L1
        ' = 11.43 then gives SideL = 0.95.
        SideL = (ThisDoc.Comp.Dimens.L1.nom - ExpVal) / 2

        ExpVal = ((ThisDoc.Comp.Pins.B - 1) * LandPatrn.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom)
        SideW = (ThisDoc.Comp.Dimens.L2.nom - ExpVal) / 2
        ' PullBackW now becomes half the B-side span, so each corner piece starts at the outermost
        ' land edge in Y; PullBackL still holds L1/2.
        PullBackW = ExpVal / 2


        ReDim Line(1)

        ' Corners must be built in order 0 to 3, since later cases overwrite only some values and
        ' keep the rest from the case before. Case 2 keeps the segment types and Line(0).X = 0
        ' from case 1. Case 3 keeps Loc.Y and Line(0).Y from case 2.
        For S = 0 To 3
            Select Case S
                Case 0
                    ' The top-left chamfer is 0.8 times the shorter corner length, capped at 0.8.
                    ' Sides of 0.95 give 0.76; sides of 1.5 would give 1.2, which is capped to
                    ' 0.8.
                    ExpVal = 0.8
                    If SideL < SideW Then
                        Widths = ExpVal * SideL
                    Else
                        Widths = ExpVal * SideW
                    End If
                    If Widths > ExpVal Then
                        Widths = ExpVal
                    End If
                    ' Three segments: up to where the chamfer starts, diagonally in by Widths,
                    ' then across to the end of the corner length.
                    ReDim Line(2)
                    Loc.X = -PullBackL
                    Loc.Y = PullBackW

                    For I = 0 To 2
                        Line(I).Type = Shape.Line.Name
                    Next I
                    Line(0).Line.Endpoint.X = 0
                    Line(0).Line.Endpoint.Y = SideW - Widths
                    Line(1).Line.Endpoint.X = Widths
                    Line(1).Line.Endpoint.Y = SideW
                    Line(2).Line.Endpoint.X = SideL
                    Line(2).Line.Endpoint.Y = Line(1).Line.Endpoint.Y

                Case 1
                    ' The other corners are plain L shapes: up or down by SideW, then across by
                    ' SideL toward the centre.
                    ReDim Line(1)
                    Loc.X = PullBackL
                    Loc.Y = PullBackW

                    Line(0).Type = Shape.Line.Name
                    Line(1).Type = Shape.Line.Name
                    Line(0).Line.Endpoint.X = 0
                    Line(0).Line.Endpoint.Y = SideW
                    Line(1).Line.Endpoint.X = -SideL
                    Line(1).Line.Endpoint.Y = Line(0).Line.Endpoint.Y

                Case 2
                    Loc.X = -PullBackL
                    Loc.Y = -PullBackW

                    Line(0).Line.Endpoint.Y = -SideW
                    Line(1).Line.Endpoint.X = SideL
                    Line(1).Line.Endpoint.Y = Line(0).Line.Endpoint.Y
                Case 3
                    Loc.X = PullBackL
                    Line(1).Line.Endpoint.X = -SideL
            End Select
            C = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(C)
            ' Unlike the land polygons, this CreatePoly call passes no rotation or trailing flag.
            LandPatrn.Goals(C) = Artwork.CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, Line)
        Next S

    End Sub 'Lccs

End Module
