' Builds artwork outlines for a rectangle centred on a point: one shape with a single chamfered
' corner, optionally with the other corners rounded, and one plain rounded rectangle.
' CreateTabChamfer and CreateRndRect each build an array of line and arc segments whose endpoints
' are offsets from one start point, pass it to CreatePoly and return the result.
' CreateHiddenTabChamfer returns nothing; it appends its pieces straight onto the shared
' Globals.LandPatrn.Comp array, so each call grows that array. In the tab routines fLoc picks the
' chamfered corner by mirroring one default layout across the X axis, the Y axis or both.
Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module Artwork

    ''' <summary>
    ''' Returns a closed outline of Rect whose (-X, +Y) corner, by default, is cut by a chamfer of
    ''' ChamferSide on each leg; a nonzero Rad rounds the other corners. The incoming Origin is
    ''' discarded: both coordinates are recomputed, so the outline is always centred on (0, 0)
    ''' rather than on the caller's point.
    ''' </summary>
    Public Function CreateTabChamfer(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal Rect As sRect, ByVal W As Double, ByVal ChamferSide As Double, ByVal fLoc As Integer, ByVal Rad As Double, Optional ByVal Fill As Boolean = False) As sArt

        Dim Temp As sArt
        Dim S As sPlySgmnt()
        Dim Idx As Integer
        Dim SIdx As Integer

        ' Half sizes are recomputed from W and H so that every start point below uses values that
        ' match the current size.
        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W)
        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H)
        ' The path always starts on the left edge; X is fixed here for every branch and Y is set
        ' inside each branch.
        Origin.X = -Rect.size.halfW

        If Rad = 0 Then

            Origin.Y = Round5(Rect.size.halfH - ChamferSide)

            ' Each endpoint is an offset from Origin, not from the previous point. With W = 4, H =
            ' 2, ChamferSide = 0.5 (halfW 2, halfH 1) the start is (-2, 0.5) and the vertices fall
            ' at (-1.5, 1), (2, 1), (2, -1), (-2, -1) and back at (-2, 0.5).
            ReDim S(4)
            For Idx = 0 To UBound(S)
                S(Idx).Type = Shape.Line.Name
            Next

            S(0).Line.Endpoint.X = ChamferSide
            S(0).Line.Endpoint.Y = ChamferSide
            S(1).Line.Endpoint.X = Rect.size.W
            S(1).Line.Endpoint.Y = S(0).Line.Endpoint.Y
            S(2).Line.Endpoint.X = S(1).Line.Endpoint.X
            S(2).Line.Endpoint.Y = (S(0).Line.Endpoint.Y - Rect.size.H)
            S(3).Line.Endpoint.X = 0
            S(3).Line.Endpoint.Y = S(2).Line.Endpoint.Y
            S(4).Line.Endpoint.X = S(3).Line.Endpoint.X
            S(4).Line.Endpoint.Y = 0

            ' fLoc moves the chamfer by reflecting the whole path: case 1 negates every Y, case 2
            ' negates X and Y, and case 3 negates X. Any other value keeps the default (-X, +Y)
            ' corner. S(4) has Y = 0, so case 1 leaves it alone.
            Select Case fLoc
                Case 1   '//top/left
                    Origin.Y = -Origin.Y
                    S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                    S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                    S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                Case 2   '//bottom/left
                    Origin.X = -Origin.X
                    Origin.Y = -Origin.Y
                    S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                    S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                    S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                    S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                    S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                    S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                    S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                    S(4).Line.Endpoint.X = -S(4).Line.Endpoint.X
                    S(4).Line.Endpoint.Y = -S(4).Line.Endpoint.Y
                Case 3   '//bottom/right
                    Origin.X = -Origin.X
                    S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                    S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                    S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                    S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                    S(4).Line.Endpoint.X = -S(4).Line.Endpoint.X
            End Select

        Else

            ' A radius with no chamfer gives a fully rounded rectangle. fLoc is not consulted in
            ' this branch, and Rad is not capped here as it is in CreateRndRect.
            If ChamferSide = 0 Then

                ' The start is the point on the left edge where the top-left arc begins.
                Origin.Y = Round5(Rect.size.halfH - Rad)

                ' Arcs and lines alternate: each arc is a quarter turn of diameter 2*Rad, and each
                ' line ends where the next arc begins. For W = 4, H = 2, Rad = 0.25 the start is
                ' (-2, 0.75) and the line ends land at (1.75, 1), (2, -0.75), (-1.75, -1) and (-2,
                ' 0.75).
                ReDim S(7)
                S(0).Type = Shape.Circ.Name
                S(0).Circ.D = 2 * Rad
                S(0).Circ.StartAngle = 180
                S(0).Circ.Sweep = 90
                S(1).Type = Shape.Line.Name
                S(1).Line.Endpoint.X = Round5(Rect.size.W - Rad)
                S(1).Line.Endpoint.Y = Rad
                S(2).Type = Shape.Circ.Name
                S(2).Circ.D = S(0).Circ.D
                S(2).Circ.StartAngle = 270
                S(2).Circ.Sweep = S(0).Circ.Sweep
                S(3).Type = Shape.Line.Name
                S(3).Line.Endpoint.X = Rect.size.W
                ' The offset Rad - H + Rad stops the right edge one radius above the bottom edge.
                S(3).Line.Endpoint.Y = Round5(S(1).Line.Endpoint.Y - Rect.size.H + Rad)
                S(4).Type = Shape.Circ.Name
                S(4).Circ.D = S(0).Circ.D
                S(4).Circ.StartAngle = 0
                S(4).Circ.Sweep = S(0).Circ.Sweep
                S(5).Type = Shape.Line.Name
                S(5).Line.Endpoint.X = Rad
                S(5).Line.Endpoint.Y = Round5(S(1).Line.Endpoint.Y - Rect.size.H)
                S(6).Type = Shape.Circ.Name
                S(6).Circ.D = S(0).Circ.D
                S(6).Circ.StartAngle = 90
                S(6).Circ.Sweep = S(0).Circ.Sweep
                S(7).Type = Shape.Line.Name
                S(7).Line.Endpoint.X = 0
                S(7).Line.Endpoint.Y = 0

            Else

                ' Chamfer plus rounding: the chamfered corner keeps a straight cut in S(0), and
                ' the other three corners get quarter arcs in S(2), S(4) and S(6).
                Origin.Y = Round5(Rect.size.halfH - ChamferSide)

                ReDim S(7)
                S(0).Type = Shape.Line.Name
                S(0).Line.Endpoint.X = ChamferSide
                S(0).Line.Endpoint.Y = ChamferSide
                S(1).Type = Shape.Line.Name
                S(1).Line.Endpoint.X = Round5(Rect.size.W - Rad)
                S(1).Line.Endpoint.Y = S(0).Line.Endpoint.Y
                S(2).Type = Shape.Circ.Name
                S(2).Circ.D = 2 * Rad
                S(2).Circ.StartAngle = 270
                S(2).Circ.Sweep = 90
                S(3).Type = Shape.Line.Name
                S(3).Line.Endpoint.X = Rect.size.W
                S(3).Line.Endpoint.Y = Round5(S(1).Line.Endpoint.Y - Rect.size.H + Rad)
                S(4).Type = Shape.Circ.Name
                S(4).Circ.D = S(2).Circ.D
                S(4).Circ.StartAngle = 0
                S(4).Circ.Sweep = 90
                S(5).Type = Shape.Line.Name
                S(5).Line.Endpoint.X = Rad
                S(5).Line.Endpoint.Y = Round5(S(1).Line.Endpoint.Y - Rect.size.H)
                S(6).Type = Shape.Circ.Name
                S(6).Circ.D = S(2).Circ.D
                S(6).Circ.StartAngle = 90
                S(6).Circ.Sweep = 90
                S(7).Type = Shape.Line.Name
                S(7).Line.Endpoint.X = 0
                S(7).Line.Endpoint.Y = 0

                ' Reflecting an arc also reverses its direction, so besides flipping line
                ' coordinates each start angle is remapped. Negating Y (case 1) maps angle A to -A
                ' (270 to 90, 0 stays 0, 90 to 270) and negates the sweep. Negating both (case 2)
                ' adds 180 and keeps the sweep. Negating X (case 3) maps A to 180 - A (0 to 180,
                ' while 90 and 270 stay) and negates the sweep.
                Select Case fLoc
                    Case 1   '//top/left
                        Origin.Y = -Origin.Y
                        S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                        S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                        S(2).Circ.StartAngle = 90
                        S(2).Circ.Sweep = -90
                        S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                        S(4).Circ.StartAngle = 0
                        S(4).Circ.Sweep = -90
                        S(5).Line.Endpoint.Y = -S(5).Line.Endpoint.Y
                        S(6).Circ.StartAngle = 270
                        S(6).Circ.Sweep = -90
                    Case 2   '//bottom/left
                        Origin.X = -Origin.X
                        Origin.Y = -Origin.Y
                        S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                        S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                        S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                        S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                        S(2).Circ.StartAngle = 90
                        S(2).Circ.Sweep = 90
                        S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                        S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                        S(4).Circ.StartAngle = 180
                        S(4).Circ.Sweep = 90
                        S(5).Line.Endpoint.X = -S(5).Line.Endpoint.X
                        S(5).Line.Endpoint.Y = -S(5).Line.Endpoint.Y
                        S(6).Circ.StartAngle = 270
                        S(6).Circ.Sweep = 90
                    Case 3   '//bottom/right
                        Origin.X = -Origin.X
                        S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                        S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                        S(2).Circ.StartAngle = 270
                        S(2).Circ.Sweep = -90
                        S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                        S(4).Circ.StartAngle = 180
                        S(4).Circ.Sweep = -90
                        S(5).Line.Endpoint.X = -S(5).Line.Endpoint.X
                        S(6).Circ.StartAngle = 90
                        S(6).Circ.Sweep = -90
                End Select

            End If

        End If

        ' Origin is handed to CreatePoly as the start point. The returned artwork's Rect size is
        ' then set to the full input width and height.
        Temp = CreatePoly(iLyr, Origin, View, S, W, 0, True, "", Fill)
        Temp.Rect.size.W = Rect.size.W
        Temp.Rect.size.H = Rect.size.H

        CreateTabChamfer = Temp

    End Function

    ''' <summary>
    ''' Draws the same outline as CreateTabChamfer on the Comp layer in the top view with zero
    ''' width. The pieces are appended to Globals.LandPatrn.Comp instead of returned. With no radius
    ''' it adds one closed polyline; with a radius it adds separate polylines, arcs and lines.
    ''' </summary>
    Public Sub CreateHiddenTabChamfer(ByVal Origin As sLoc, ByVal Rect As sRect, ByVal ChamferSide As Double, ByVal fLoc As Integer, ByVal Rad As Double)

        Dim Temp As sArt
        Dim S As sPlySgmnt()
        Dim Idx As Integer
        Dim SIdx As Integer
        Dim C As sCirc
        Dim L As sLoc
        Dim PIdx As Integer

        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W)
        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H)
        Origin.X = -Rect.size.halfW
        ' Only the Rad = 0 branch uses this Y; the radius branches overwrite Origin before each
        ' piece.
        Origin.Y = Round5(Rect.size.halfH - ChamferSide)

        If Rad = 0 Then

            ReDim S(4)
            For Idx = 0 To UBound(S)
                S(Idx).Type = Shape.Line.Name
            Next

            S(0).Line.Endpoint.X = ChamferSide
            S(0).Line.Endpoint.Y = ChamferSide
            S(1).Line.Endpoint.X = Rect.size.W
            S(1).Line.Endpoint.Y = S(0).Line.Endpoint.Y
            S(2).Line.Endpoint.X = S(1).Line.Endpoint.X
            S(2).Line.Endpoint.Y = (S(0).Line.Endpoint.Y - Rect.size.H)
            S(3).Line.Endpoint.X = 0
            S(3).Line.Endpoint.Y = S(2).Line.Endpoint.Y
            S(4).Line.Endpoint.X = S(3).Line.Endpoint.X
            S(4).Line.Endpoint.Y = 0

            Select Case fLoc
                Case 1   '//top/left
                    Origin.Y = -Origin.Y
                    S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                    S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                    S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                Case 2   '//bottom/left
                    Origin.X = -Origin.X
                    Origin.Y = -Origin.Y
                    S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                    S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                    S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                    S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                    S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                    S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                    S(3).Line.Endpoint.Y = -S(3).Line.Endpoint.Y
                    S(4).Line.Endpoint.X = -S(4).Line.Endpoint.X
                    S(4).Line.Endpoint.Y = -S(4).Line.Endpoint.Y
                Case 3   '//bottom/right
                    Origin.X = -Origin.X
                    S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                    S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                    S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                    S(3).Line.Endpoint.X = -S(3).Line.Endpoint.X
                    S(4).Line.Endpoint.X = -S(4).Line.Endpoint.X
            End Select

            ' Every piece uses the same append steps: take the index from GetCompArtSize, grow the
            ' shared array to that upper bound with ReDim Preserve so earlier entries are kept and
            ' the slot exists, then store the piece there.
            PIdx = GetCompArtSize()

            ReDim Preserve Globals.LandPatrn.Comp(PIdx)
            Globals.LandPatrn.Comp(PIdx) = CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, S, 0, 0, True, "T", False)

        Else

            ' Both R and D are filled, so every arc and every straight-edge length (W - C.D, H -
            ' C.D) uses the same diameter.
            C.R = Rad
            C.D = 2 * C.R

            ' With a chamfer, the two edges that meet at the cut go into one open polyline. The
            ' remaining corners and edges are added one by one below, each guarded by fLoc.
            If ChamferSide > 0 Then

                ' The open path starts on the left edge where the bottom-left arc ends. For W = 4,
                ' H = 2, Rad = 0.25, ChamferSide = 0.5 it begins at (-2, -0.75) and its offsets
                ' reach (-2, 0.5), (-1.5, 1) and (1.75, 1).
                Origin.Y = -Rect.size.halfH + Rad

                ReDim S(2)
                S(0).Type = Shape.Line.Name
                S(0).Line.Endpoint.X = 0
                S(0).Line.Endpoint.Y = Rect.size.H - Rad - ChamferSide
                S(1).Type = Shape.Line.Name
                S(1).Line.Endpoint.X = ChamferSide
                S(1).Line.Endpoint.Y = S(0).Line.Endpoint.Y + ChamferSide
                S(2).Type = Shape.Line.Name
                S(2).Line.Endpoint.X = Rect.size.W - Rad
                S(2).Line.Endpoint.Y = S(1).Line.Endpoint.Y

                ' Only lines are reflected here, so no angles need remapping; fLoc picks corners
                ' exactly as in CreateTabChamfer.
                Select Case fLoc
                    Case 1   '//top/left
                        Origin.Y = -Origin.Y
                        S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                        S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                        S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    Case 2   '//bottom/left
                        Origin.X = -Origin.X
                        Origin.Y = -Origin.Y
                        S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                        S(0).Line.Endpoint.Y = -S(0).Line.Endpoint.Y
                        S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                        S(1).Line.Endpoint.Y = -S(1).Line.Endpoint.Y
                        S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                        S(2).Line.Endpoint.Y = -S(2).Line.Endpoint.Y
                    Case 3   '//bottom/right
                        Origin.X = -Origin.X
                        S(0).Line.Endpoint.X = -S(0).Line.Endpoint.X
                        S(1).Line.Endpoint.X = -S(1).Line.Endpoint.X
                        S(2).Line.Endpoint.X = -S(2).Line.Endpoint.X
                End Select

                PIdx = GetCompArtSize()

                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                ' This path does not return to its start point, and this call passes False where
                ' the other CreatePoly calls in the module pass True.
                Globals.LandPatrn.Comp(PIdx) = CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, S, 0, 0, False, "T", False)

                ' Each corner arc is centred one radius inside its corner. An arc is skipped only
                ' at the corner that fLoc chamfers: 0 the (-X, +Y) corner, 3 (+X, +Y), 1 (-X, -Y),
                ' 2 (+X, -Y). A value outside 0 to 3 draws all four arcs.
                If fLoc <> 0 Then
                    Origin.X = -Rect.size.halfW + Rad
                    Origin.Y = Rect.size.halfH - Rad
                    C.StartAngle = 180
                    C.Sweep = 90
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)
                End If

                If fLoc <> 3 Then
                    Origin.X = Rect.size.halfW - Rad
                    Origin.Y = Rect.size.halfH - Rad
                    C.StartAngle = 0
                    C.Sweep = -90
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)
                End If

                If fLoc <> 1 Then
                    Origin.X = -Rect.size.halfW + Rad
                    Origin.Y = -Rect.size.halfH + Rad
                    C.StartAngle = 180
                    C.Sweep = -90
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)
                End If

                If fLoc <> 2 Then
                    Origin.X = Rect.size.halfW - Rad
                    Origin.Y = -Rect.size.halfH + Rad
                    C.StartAngle = 0
                    C.Sweep = 90
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)
                End If

                ' These are the straight edges the polyline does not cover: the horizontal edge
                ' and the vertical edge opposite the chamfer. Each is shortened by C.D so that it
                ' stops where the arcs start. For fLoc outside 0 to 3, none of these four lines is
                ' drawn.
                If fLoc = 0 Or fLoc = 3 Then
                    Origin.X = -Rect.size.halfW + Rad
                    Origin.Y = -Rect.size.halfH
                    ' The length is W - 2*Rad. With W = 4 and Rad = 0.25, the line runs 3.5
                    ' starting from x = -1.75.
                    L.X = Rect.size.W - C.D
                    L.Y = 0
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")
                End If

                If fLoc = 1 Or fLoc = 2 Then
                    Origin.X = -Rect.size.halfW + Rad
                    Origin.Y = Rect.size.halfH
                    L.X = Rect.size.W - C.D
                    L.Y = 0
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")
                End If

                If fLoc = 0 Or fLoc = 1 Then
                    Origin.X = Rect.size.halfW
                    Origin.Y = -Rect.size.halfH + Rad
                    L.X = 0
                    L.Y = Rect.size.H - C.D
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")
                End If

                If fLoc = 2 Or fLoc = 3 Then
                    Origin.X = -Rect.size.halfW
                    Origin.Y = -Rect.size.halfH + Rad
                    L.X = 0
                    L.Y = Rect.size.H - C.D
                    PIdx = GetCompArtSize()
                    ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                    Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")
                End If

            Else

                ' No chamfer (ChamferSide zero or negative) gives four arcs and four lines, and
                ' fLoc is ignored. Each later corner only flips signs of the previous Origin, so
                ' the order must stay: (-X, +Y), then (+X, +Y), then (-X, -Y), then (+X, -Y).
                Origin.X = -Rect.size.halfW + Rad
                Origin.Y = Rect.size.halfH - Rad
                C.StartAngle = 180
                C.Sweep = 90
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)

                Origin.X = -Origin.X
                C.StartAngle = 0
                C.Sweep = -90
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)

                Origin.X = -Origin.X
                Origin.Y = -Origin.Y
                C.StartAngle = 180
                C.Sweep = -90
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)

                Origin.X = -Origin.X
                C.StartAngle = 0
                C.Sweep = 90
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateCircle(LayerNumber.Comp, Origin, DimMod.Top, C, 0, "T", False)

                ' The left and right edges share one vertical L, and the top and bottom edges
                ' share one horizontal L. The second edge of each pair only flips one coordinate
                ' of Origin.
                Origin.X = -Rect.size.halfW
                Origin.Y = -Rect.size.halfH + Rad
                L.X = 0
                L.Y = Rect.size.H - C.D
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")

                Origin.X = -Origin.X
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")

                Origin.X = -Rect.size.halfW + Rad
                Origin.Y = Rect.size.halfH
                L.X = Rect.size.W - C.D
                L.Y = 0
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")

                Origin.Y = -Origin.Y
                PIdx = GetCompArtSize()
                ReDim Preserve Globals.LandPatrn.Comp(PIdx)
                Globals.LandPatrn.Comp(PIdx) = CreateLine(LayerNumber.Comp, Origin, DimMod.Top, L, 0, "T")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Unlike the tab routines, Origin here is the rectangle's centre and is kept; the start point
    ''' is offset from it. Rad is capped at halfH, so at that cap the vertical edges shrink to zero
    ''' length and the arcs on each end meet.
    ''' </summary>
    Public Function CreateRndRect(ByVal iLyr As LayerNumber, ByVal Origin As sLoc, ByVal View As String, ByVal Rect As sRect, ByVal W As Double, ByVal Rad As Double, Optional ByVal Fill As Boolean = False) As sArt

        Dim S(7) As sPlySgmnt

        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W)
        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H)
        Origin.X = Origin.X - Rect.size.halfW

        ' Example: with W = 4, H = 2 and Rad = 1.5, Rad becomes 1. S(3) then ends at (4, 0), level
        ' with the start, so the right edge has no length. Width is not used for the cap.
        If Rad > Rect.size.halfH Then Rad = Rect.size.halfH
        Origin.Y = Origin.Y + (Rect.size.halfH - Rad)

        S(0).Type = Shape.Circ.Name
        S(0).Circ.D = 2 * Rad
        S(0).Circ.StartAngle = 180
        S(0).Circ.Sweep = 90
        S(1).Type = Shape.Line.Name
        S(1).Line.Endpoint.X = Rect.size.W - Rad
        S(1).Line.Endpoint.Y = Rad
        S(2).Type = Shape.Circ.Name
        S(2).Circ.D = 2 * Rad
        S(2).Circ.StartAngle = 270
        S(2).Circ.Sweep = 90
        S(3).Type = Shape.Line.Name
        S(3).Line.Endpoint.X = Rect.size.W
        ' The offset -H + 2*Rad stops the right edge one radius above the bottom edge.
        S(3).Line.Endpoint.Y = -Rect.size.H + S(0).Circ.D
        S(4).Type = Shape.Circ.Name
        S(4).Circ.D = 2 * Rad
        S(4).Circ.StartAngle = 0
        S(4).Circ.Sweep = 90
        S(5).Type = Shape.Line.Name
        S(5).Line.Endpoint.X = Rad
        ' S(3) is reused, so the bottom edge ends at height -H + Rad from the start, which is the
        ' bottom line, one radius in from the left edge.
        S(5).Line.Endpoint.Y = S(3).Line.Endpoint.Y - Rad
        S(6).Type = Shape.Circ.Name
        S(6).Circ.D = 2 * Rad
        S(6).Circ.StartAngle = 90
        S(6).Circ.Sweep = 90
        S(7).Type = Shape.Line.Name
        S(7).Line.Endpoint.X = 0
        S(7).Line.Endpoint.Y = 0

        ' The closed-path call has the same form as in CreateTabChamfer, but here the result's
        ' Rect size is left as CreatePoly set it.
        CreateRndRect = CreatePoly(iLyr, Origin, View, S, W, 0, True, "", Fill)

    End Function

End Module
