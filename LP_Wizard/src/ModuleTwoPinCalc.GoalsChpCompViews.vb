' Adds drawing data for two-terminal chip parts to the shared LandPatrn, reading sizes from
' ThisDoc.Comp.Dimens: a body outline polygon, the goal shapes, and the part drawn in top, front
' and side views with dimension records. Every routine appends in the same way: it asks a Get…Size
' helper for an index, grows the target array with ReDim Preserve to that bound, and fills that
' slot. Because each new slot is written right after its ReDim, running these routines one after
' another stacks their entries in LandPatrn.Comp, DimPts and Artworks. AddGoals is the exception:
' it resizes Goals directly to index 0.
Partial Module ModuleTwoPinCalc

    ''' <summary>
    ''' Draws a five-segment outline polygon sized from the largest body length A.max, then adds a
    ''' horizontal and a vertical dimension, both labelled ABmax.
    ''' </summary>
    Private Sub AddCAEBodyOtl()
        Dim A As Integer = 0
        Dim I As Integer
        Dim H As Double
        Dim HalfH As Double
        Dim QuarterH As Double
        Dim Loc As sLoc
        Dim Seg(0 To 4) As sPlySgmnt
        Dim D As String
        H = ThisDoc.Comp.Dimens.A.max
        HalfH = H / 2
        QuarterH = HalfH / 2
        ' Worked example with A.max = 4: HalfH = 2 and QuarterH = 1, so Loc = (-2, 1) and the
        ' segment endpoints are (1,1), (4,1), (4,-3), (1,-3), (0,-2).
        Loc.X = -HalfH
        Loc.Y = QuarterH
        For I = 0 To UBound(Seg)
            Seg(I).Type = Shape.Line.Name
        Next
        Seg(0).Line.Endpoint.X = QuarterH
        Seg(0).Line.Endpoint.Y = QuarterH
        Seg(1).Line.Endpoint.X = H
        Seg(1).Line.Endpoint.Y = QuarterH
        ' Seg(2) takes its X from Seg(1) and Seg(3) takes its Y from Seg(2), so these pairs of
        ' endpoints stay in step when H changes.
        Seg(2).Line.Endpoint.X = Seg(1).Line.Endpoint.X
        Seg(2).Line.Endpoint.Y = -HalfH - QuarterH
        Seg(3).Line.Endpoint.X = QuarterH
        Seg(3).Line.Endpoint.Y = Seg(2).Line.Endpoint.Y
        Seg(4).Line.Endpoint.X = 0
        Seg(4).Line.Endpoint.Y = -HalfH
        ' The returned value is used both as the new upper bound and as the slot written, so
        ' earlier artwork is kept and this polygon is added after it.
        A = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(A)
        ' The outline is drawn with the board-outline line width ThisDoc.Draft.BdyOtl.
        LandPatrn.Artworks(A) = CreatePoly(LayerNumber.Otl, Loc, DimMod.Top, Seg, ThisDoc.Draft.BdyOtl, 0, True,
                                           "", False)
        ' Both dimension records below carry this same label.
        D = "ABmax"
        A = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(A)
        LandPatrn.DimPts(A).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(A).View = "T"
        LandPatrn.DimPts(A).PtA.X = -HalfH
        LandPatrn.DimPts(A).PtA.Y = -QuarterH
        LandPatrn.DimPts(A).PtB.X = HalfH
        LandPatrn.DimPts(A).PtB.Y = -HalfH
        ' Places the horizontal dimension below centre, half of V2 plus the outline line width
        ' away from it.
        LandPatrn.DimPts(A).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(A).Offset = DimMod.Up
        LandPatrn.DimPts(A).Extend = DimMod.Lt
        LandPatrn.DimPts(A).Orient = DimMod.H
        LandPatrn.DimPts(A).Value = D
        A = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(A)
        LandPatrn.DimPts(A).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(A).View = "T"
        LandPatrn.DimPts(A).PtA.X = HalfH
        LandPatrn.DimPts(A).PtA.Y = -HalfH
        LandPatrn.DimPts(A).PtB.X = HalfH
        LandPatrn.DimPts(A).PtB.Y = HalfH
        ' The vertical dimension runs from -HalfH to +HalfH at X = +HalfH and is placed half of V1
        ' plus the outline line width to the right.
        LandPatrn.DimPts(A).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(A).Offset = DimMod.Up
        LandPatrn.DimPts(A).Extend = DimMod.DnRt
        LandPatrn.DimPts(A).Orient = DimMod.V
        LandPatrn.DimPts(A).Value = D
    End Sub

    ''' <summary>
    ''' Builds the goal shapes for the current calculation type: one body shape at Goals(0), then
    ''' one CreateGoals call for each of the two terminals. A stays 0, so Goals is resized to a
    ''' single element and the body goal always takes slot 0.
    ''' </summary>
    Private Sub AddGoals()
        Dim A As Integer = 0
        Dim I As Integer
        Dim Loc As sLoc
        Dim Part As sRect
        Dim Seg() As sPlySgmnt
        Dim H, HalfH As Double
        Select Case ThisDoc.Calctype
            ' Uses the same five-segment shape as AddCAEBodyOtl but from the nominal A, with H and
            ' HalfH standing for that routine's HalfH and QuarterH. A.nom = 4 gives Loc (-2,1) and
            ' endpoints (1,1), (4,1), (4,-3), (1,-3), (0,-2).
            Case CompType.CAE
                ReDim Seg(0 To 4)
                H = ThisDoc.Comp.Dimens.A.nom / 2
                HalfH = H / 2
                Loc.X = -H
                Loc.Y = HalfH
                For I = 0 To UBound(Seg)
                    Seg(I).Type = Shape.Line.Name
                Next
                Seg(0).Line.Endpoint.X = HalfH
                Seg(0).Line.Endpoint.Y = HalfH
                Seg(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom
                Seg(1).Line.Endpoint.Y = HalfH
                Seg(2).Line.Endpoint.X = Seg(1).Line.Endpoint.X
                Seg(2).Line.Endpoint.Y = -H - HalfH
                Seg(3).Line.Endpoint.X = HalfH
                Seg(3).Line.Endpoint.Y = Seg(2).Line.Endpoint.Y
                Seg(4).Line.Endpoint.X = 0
                Seg(4).Line.Endpoint.Y = -H
                ReDim Preserve LandPatrn.Goals(A)
                ' The body polygon goes on the Goal layer with zero line width.
                LandPatrn.Goals(A) = CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, Seg, 0, 0, True, "", False)
                ' Terminal centres lie at ±(L1/2 - T1/2), so each terminal's outer edge meets
                ' ±L1/2. For example, L1 = 3.2 and T1 = 0.5 give centres at ±1.35.
                H = (ThisDoc.Comp.Dimens.L1.nom / 2) - (ThisDoc.Comp.Dimens.T1.nom / 2)
                Loc.X = -H
                Loc.Y = 0
                Part.size.H = ThisDoc.Comp.Dimens.W1.nom
                Part.size.W = ThisDoc.Comp.Dimens.T1.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
                ' Only X changes for the second call, so the right terminal mirrors the left one
                ' with the same T1 by W1 size.
                Loc.X = H
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
            ' The body goal is a rectangle A wide and B high, filled in field by field rather than
            ' through CreatePoly. Its terminals are placed as in the CAE case.
            Case CompType.XTL
                Loc.X = 0
                Loc.Y = 0
                ReDim Preserve LandPatrn.Goals(A)
                LandPatrn.Goals(A).View = "T"
                LandPatrn.Goals(A).Type = Shape.Rect.Name
                LandPatrn.Goals(A).iLyr = LayerNumber.Goal
                LandPatrn.Goals(A).Rect.size.H = ThisDoc.Comp.Dimens.B.nom
                LandPatrn.Goals(A).Rect.size.W = ThisDoc.Comp.Dimens.A.nom
                H = (ThisDoc.Comp.Dimens.L1.nom / 2) - (ThisDoc.Comp.Dimens.T1.nom / 2)
                Loc.X = -H
                Loc.Y = 0
                Part.size.H = ThisDoc.Comp.Dimens.W1.nom
                Part.size.W = ThisDoc.Comp.Dimens.T1.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
                Loc.X = H
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
            ' Here the two terminals can differ: the left one uses T1 and W1, while the right one
            ' is recomputed from T2 and W2.
            Case CompType.MLD
                Loc.X = 0
                Loc.Y = 0
                ReDim Preserve LandPatrn.Goals(A)
                LandPatrn.Goals(A).View = "T"
                LandPatrn.Goals(A).Type = Shape.Rect.Name
                LandPatrn.Goals(A).iLyr = LayerNumber.Goal
                LandPatrn.Goals(A).Rect.size.H = ThisDoc.Comp.Dimens.B.nom
                ' The body width is the nominal A less a fixed 0.4.
                LandPatrn.Goals(A).Rect.size.W = ThisDoc.Comp.Dimens.A.nom - 0.4
                H = (ThisDoc.Comp.Dimens.L1.nom / 2) - (ThisDoc.Comp.Dimens.T1.nom / 2)
                Loc.X = -H
                Loc.Y = 0
                Part.size.H = ThisDoc.Comp.Dimens.W1.nom
                Part.size.W = ThisDoc.Comp.Dimens.T1.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
                H = (ThisDoc.Comp.Dimens.L1.nom / 2) - (ThisDoc.Comp.Dimens.T2.nom / 2)
                Loc.X = H
                Loc.Y = 0
                Part.size.H = ThisDoc.Comp.Dimens.W2.nom
                Part.size.W = ThisDoc.Comp.Dimens.T2.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
            ' Any other type uses L1 by W1 for the body, but places the terminals from A.half
            ' minus each terminal's half width rather than from L1.
            Case Else
                Loc.X = 0
                Loc.Y = 0
                ReDim Preserve LandPatrn.Goals(A)
                LandPatrn.Goals(A).View = "T"
                LandPatrn.Goals(A).Type = Shape.Rect.Name
                LandPatrn.Goals(A).iLyr = LayerNumber.Goal
                LandPatrn.Goals(A).Rect.size.H = ThisDoc.Comp.Dimens.W1.nom
                LandPatrn.Goals(A).Rect.size.W = ThisDoc.Comp.Dimens.L1.nom
                Loc.X = -(ThisDoc.Comp.Dimens.A.half - ThisDoc.Comp.Dimens.T1.half)
                Loc.Y = 0
                Part.size.H = ThisDoc.Comp.Dimens.W1.nom
                Part.size.W = ThisDoc.Comp.Dimens.T1.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
                Loc.X = (ThisDoc.Comp.Dimens.A.half - ThisDoc.Comp.Dimens.T2.half)
                ' Part.size.H is still W1 from above; only the width changes to T2 for the right
                ' terminal.
                Part.size.W = ThisDoc.Comp.Dimens.T2.nom
                CreateGoals(Loc, Shape.Rect.sym, Part.size, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Draws the top view as three rectangles: the body L1 by W1 centred at the origin, then the
    ''' left (T1) and right (T2) terminals, each flush with its own end of the body. A small marker
    ''' is added for the CapW CHP prefix.
    ''' </summary>
    Private Sub AddChpCompTop()
        Dim A As Integer
        Dim Part As sRect
        Dim Loc As sLoc
        ' *** Top artwork ***
        Loc.X = 0
        Loc.Y = 0
        Part.size.H = ThisDoc.Comp.Dimens.W1.nom
        Part.size.W = ThisDoc.Comp.Dimens.L1.nom
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, Part, 0, "", False)
        ' Centring a T1-wide terminal at -(L1/2 - T1/2) puts its outer edge exactly on the body's
        ' left end.
        Loc.X = -(ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T1.half)
        Loc.Y = 0
        Part.size.H = ThisDoc.Comp.Dimens.W1.nom
        Part.size.W = ThisDoc.Comp.Dimens.T1.nom
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, Part, 0, "", False)
        ' Loc.Y and Part.size.H carry over from the left terminal, so only X and width change.
        Loc.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.half
        Part.size.W = ThisDoc.Comp.Dimens.T2.nom
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, Part, 0, "", False)
        ' The marker is a fixed 0.5 square centred 0.25 beyond the left end. With L1 = 2 it is
        ' centred at X = -1.25 and spans -1.5 to -1.0, touching the body.
        If ThisDoc.Comp.LandPrefix = Family.CapW.CHPID Then
            Part.size.W = 0.5
            Part.size.H = Part.size.W
            Loc.X = -(ThisDoc.Comp.Dimens.L1.nom / 2) - (Part.size.W / 2)
            A = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(A)
            LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, Part, 0, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Draws the front view with the same three rectangles at height H1.max and the same optional
    ''' marker, then adds the T, T2, L and H dimensions.
    ''' </summary>
    Private Sub AddChpCompFront()
        Dim A As Integer
        Dim Part As sRect
        Dim Loc As sLoc
        Part.size.H = ThisDoc.Comp.Dimens.H1.max
        Part.size.W = ThisDoc.Comp.Dimens.L1.nom
        Loc.X = 0
        ' Centring at H1.max/2 puts the body between Y = 0 and Y = H1.max. Loc.Y is not changed
        ' again, so the terminals and the marker share this centre line.
        Loc.Y = ThisDoc.Comp.Dimens.H1.max / 2
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, Part, 0, "", False)
        Loc.X = -(ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T1.half)
        Part.size.W = ThisDoc.Comp.Dimens.T1.nom
        Part.size.H = ThisDoc.Comp.Dimens.H1.max
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, Part, 0, "", False)
        Loc.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.half
        Part.size.W = ThisDoc.Comp.Dimens.T2.nom
        A = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(A)
        LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, Part, 0, "", False)
        If ThisDoc.Comp.LandPrefix = Family.CapW.CHPID Then
            Part.size.W = 0.5
            Part.size.H = Part.size.W
            Loc.X = -(ThisDoc.Comp.Dimens.L1.nom / 2) - (Part.size.W / 2)
            A = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(A)
            LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, Part, 0, "", False)
        End If
        Dim PtX, PtY As Double
        PtY = 0
        ' The first terminal dimension spans the left terminal, from -L1/2 to -L1/2 + T1, along Y
        ' = 0.
        A = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(A)
        LandPatrn.DimPts(A).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(A).View = DimMod.Front
        LandPatrn.DimPts(A).PtA.X = -ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(A).PtA.Y = PtY
        LandPatrn.DimPts(A).PtB.X = LandPatrn.DimPts(A).PtA.X + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(A).PtB.Y = PtY
        LandPatrn.DimPts(A).Align = PtY
        LandPatrn.DimPts(A).Offset = DimMod.Dn
        LandPatrn.DimPts(A).Extend = DimMod.Lt
        LandPatrn.DimPts(A).Orient = DimMod.H
        LandPatrn.DimPts(A).Value = "T"
        ' For CHP the left label becomes T1 and a second record is added spanning the right
        ' terminal, labelled T2. For other types only one record, labelled T, is made.
        If CalcType = CompType.CHP Then
            LandPatrn.DimPts(A).Value += "1"
            A = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(A)
            LandPatrn.DimPts(A).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(A).View = DimMod.Front
            LandPatrn.DimPts(A).PtA.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.nom
            LandPatrn.DimPts(A).PtA.Y = PtY
            LandPatrn.DimPts(A).PtB.X = ThisDoc.Comp.Dimens.L1.half
            LandPatrn.DimPts(A).PtB.Y = PtY
            LandPatrn.DimPts(A).Align = PtY
            LandPatrn.DimPts(A).Offset = DimMod.Dn
            LandPatrn.DimPts(A).Extend = DimMod.Rt
            LandPatrn.DimPts(A).Orient = DimMod.H
            LandPatrn.DimPts(A).Value = "T2"
        End If
        ' The overall length dimension spans -L1/2 to +L1/2 along Y = -H1.max.
        PtX = ThisDoc.Comp.Dimens.L1.nom / 2
        PtY = -ThisDoc.Comp.Dimens.H1.max
        A = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(A)
        LandPatrn.DimPts(A).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(A).View = DimMod.Front
        LandPatrn.DimPts(A).PtA.X = -PtX
        LandPatrn.DimPts(A).PtA.Y = PtY
        LandPatrn.DimPts(A).PtB.X = PtX
        LandPatrn.DimPts(A).PtB.Y = PtY
        LandPatrn.DimPts(A).Align = PtY
        LandPatrn.DimPts(A).Offset = DimMod.Up
        LandPatrn.DimPts(A).Extend = DimMod.Rt
        LandPatrn.DimPts(A).Orient = DimMod.H
        LandPatrn.DimPts(A).Value = "L"
        ' MLF parts get no height dimension. For the others, a vertical dimension at the left end
        ' spans Y from -H1.max to 0.
        If ThisDoc.Calctype <> CompType.MLF Then
            PtX = -ThisDoc.Comp.Dimens.L1.nom / 2
            PtY = ThisDoc.Comp.Dimens.H1.max
            A = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(A)
            LandPatrn.DimPts(A).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(A).View = DimMod.Front
            LandPatrn.DimPts(A).PtA.X = PtX
            LandPatrn.DimPts(A).PtA.Y = -PtY
            LandPatrn.DimPts(A).PtB.X = PtX
            LandPatrn.DimPts(A).PtB.Y = 0
            ' When the 0.5 marker is drawn, the alignment moves 0.5 further left, to the marker's
            ' outer edge at -L1/2 - 0.5.
            If ThisDoc.Comp.LandPrefix = Family.CapW.CHPID Then PtX -= 0.5
            LandPatrn.DimPts(A).Align = PtX
            LandPatrn.DimPts(A).Offset = DimMod.Lt
            LandPatrn.DimPts(A).Extend = DimMod.UpLt
            LandPatrn.DimPts(A).Orient = DimMod.V
            LandPatrn.DimPts(A).Value = "H"
        End If
    End Sub

    ''' <summary>
    ''' Draws the side view and its W dimension. MLF parts are drawn as a circle of diameter W1;
    ''' other parts are drawn as a rectangle H1.max wide and W1 high. The CapW CHP prefix adds a 0.5
    ''' circle.
    ''' </summary>
    Private Sub AddChpCompSide()
        Dim A As Integer
        Dim C As sCirc
        Dim PtX As Double
        Dim Loc As sLoc
        Dim Part As sRect
        Dim OW, OW2 As Double
        Loc.Y = 0
        If ThisDoc.Calctype = CompType.MLF Then
            ' *** Side artwork ***
            C.D = ThisDoc.Comp.Dimens.W1.nom
            ' Centring at D/2 puts the circle between X = 0 and X = W1.
            Loc.X = C.D / 2
            A = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(A)
            LandPatrn.Comp(A) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Side, C, 0, "", False)
            OW = ThisDoc.Comp.Dimens.W1.nom
            OW2 = ThisDoc.Comp.Dimens.W1.nom / 2
            ' PtX = 1.2 × W1/2 = 0.6 × W1, which places the W dimension just past the circle. For
            ' example, W1 = 1.4 gives PtX = 0.84.
            PtX = OW2 + 0.2 * OW2
        Else
            ' *** Side artwork ***
            Part.size.W = ThisDoc.Comp.Dimens.H1.max
            Part.size.H = ThisDoc.Comp.Dimens.W1.nom
            ' The rectangle is centred at H1.max/2, so it spans X = 0 to H1.max. The W dimension
            ' sits at its far edge, PtX = H1.max.
            Loc.X = Part.size.W / 2
            A = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(A)
            LandPatrn.Comp(A) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, Part, 0, "", False)
            OW = ThisDoc.Comp.Dimens.H1.max
            OW2 = ThisDoc.Comp.Dimens.W1.nom / 2
            PtX = OW
        End If
        ' *** Side Dims ***
        A = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(A)
        LandPatrn.DimPts(A).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(A).View = DimMod.Side
        LandPatrn.DimPts(A).PtA.X = PtX
        LandPatrn.DimPts(A).PtA.Y = -OW2
        LandPatrn.DimPts(A).PtB.X = PtX
        LandPatrn.DimPts(A).PtB.Y = OW2
        LandPatrn.DimPts(A).Align = OW
        LandPatrn.DimPts(A).Offset = DimMod.Dn
        LandPatrn.DimPts(A).Extend = DimMod.DnLt
        LandPatrn.DimPts(A).Orient = DimMod.V
        LandPatrn.DimPts(A).Value = "W"
        ' The marker circle sits at OW/2 on the X axis, which is the middle of the side profile.
        If ThisDoc.Comp.LandPrefix = Family.CapW.CHPID Then
            C.D = 0.5
            Loc.X = OW / 2
            Loc.Y = 0
            A = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(A)
            LandPatrn.Comp(A) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Side, C, 0, "", False)
        End If
    End Sub

End Module
