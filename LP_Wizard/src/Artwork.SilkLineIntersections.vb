' Works out where silkscreen outlines cross pads and holes, so the silk can be broken around them.
' The rectangle checks store their two hits in the shared Calculations.IntrSect.Pt1 and Pt2.
' CreateXSeg then reads those points, clips them to the silk line and merges them into a sorted
' list of blocked segments through Add2XSeg, so a rectangle check must fill IntrSect before
' CreateXSeg runs. CheckLine returns the bounded intersection of two segments. CreateArc handles
' silk circles: it inflates every pin, mounting hole and key by a clearance, gathers the blocked
' angle ranges, and draws the pieces of arc that remain.
Imports LP_Misc.Rounding
Imports Constants = LP_Misc.Constants
Imports LPCore
Imports LPCore.Data.Structures

Partial Module Artwork

    ''' <summary>
    ''' Fills IntrSect.Pt1 and Pt2 without a general intersection. A horizontal line takes X from
    ''' edges 1 and 3 and keeps its own Y. Any other line keeps its own X and takes Y from edges 2
    ''' and 4. A point is Valid only when the line's fixed coordinate lies within the edge's span
    ''' per CheckPoint2; the line's own extent is not tested.
    ''' </summary>
    Public Sub oldChkRect2Line(ByRef rect As sRect, ByRef line1 As sLine)
        ' halfW and halfH are recomputed from W and H before the edges are built, and because rect
        ' is ByRef the caller's rect keeps the new values.
        rect.size.halfW = rect.size.W / 2
        rect.size.halfH = rect.size.H / 2
        Dim Edge As sLine
        ' Exact equality decides the horizontal case, so a slanted line falls into the Else branch
        ' and is treated like a vertical one.
        If line1.Startpoint.Y = line1.Endpoint.Y Then
            Edge = Calculations.Rect2Line(1, rect)
            Calculations.IntrSect.Pt1.X = Edge.Startpoint.X
            Calculations.IntrSect.Pt1.Y = line1.Startpoint.Y
            Calculations.IntrSect.Pt1.Valid = Calculations.CheckPoint2(Edge.Startpoint.Y, Edge.Endpoint.Y, line1.Startpoint.Y)
            Edge = Calculations.Rect2Line(3, rect)
            Calculations.IntrSect.Pt2.X = Edge.Startpoint.X
            Calculations.IntrSect.Pt2.Y = line1.Startpoint.Y
            Calculations.IntrSect.Pt2.Valid = Calculations.CheckPoint2(Edge.Startpoint.Y, Edge.Endpoint.Y, line1.Startpoint.Y)
        Else
            Edge = Calculations.Rect2Line(2, rect)
            Calculations.IntrSect.Pt1.X = line1.Startpoint.X
            Calculations.IntrSect.Pt1.Y = Edge.Startpoint.Y
            Calculations.IntrSect.Pt1.Valid = Calculations.CheckPoint2(Edge.Startpoint.X, Edge.Endpoint.X, line1.Startpoint.X)
            Edge = Calculations.Rect2Line(4, rect)
            Calculations.IntrSect.Pt2.X = line1.Startpoint.X
            Calculations.IntrSect.Pt2.Y = Edge.Startpoint.Y
            Calculations.IntrSect.Pt2.Valid = Calculations.CheckPoint2(Edge.Startpoint.X, Edge.Endpoint.X, line1.Startpoint.X)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same edge choice as oldChkRect2Line, but each point comes from CheckLine, so it is
    ''' Valid only if it lies on both the edge and line1's own extent. The results land in the
    ''' shared IntrSect.Pt1 and Pt2 for CreateXSeg to read next.
    ''' </summary>
    Public Sub ChkRect2Line(ByRef rect As sRect, ByRef line1 As sLine)
        rect.size.halfW = rect.size.W / 2
        rect.size.halfH = rect.size.H / 2
        Dim Edge As sLine
        If line1.Startpoint.Y = line1.Endpoint.Y Then
            Edge = Calculations.Rect2Line(1, rect)
            Calculations.IntrSect.Pt1 = CheckLine(line1, Edge)
            Edge = Calculations.Rect2Line(3, rect)
            Calculations.IntrSect.Pt2 = CheckLine(line1, Edge)
        Else
            Edge = Calculations.Rect2Line(2, rect)
            Calculations.IntrSect.Pt1 = CheckLine(line1, Edge)
            Edge = Calculations.Rect2Line(4, rect)
            Calculations.IntrSect.Pt2 = CheckLine(line1, Edge)
        End If
    End Sub

    ''' <summary>
    ''' Intersects two segments with the determinant form of the line-line formula, rounding each
    ''' intermediate with Round5, then marks the point Valid only if range tests place it on both
    ''' segments. Example: Line1 (0,1)-(4,1) and Line2 (2,0)-(2,3) give Det1 -4, Det2 6, DX1 -4, DX2
    ''' 0, DY1 0, DY2 -3 and Denom 12. So X = 24/12 = 2 and Y = 12/12 = 1.
    ''' </summary>
    Public Function CheckLine(ByVal Line1 As sLine, ByVal Line2 As sLine) As sLoc
        Dim Pt As sLoc
        Pt.Valid = False
        ' OrderPoints runs before the coordinates are read, so X1 to Y4 and the later range tests
        ' all use the ordered endpoints.
        Calculations.OrderPoints(Line1)
        Dim Checks() As Boolean
        Dim DX1, DX2, Denom, DY1, DY2 As Double
        Dim X1 As Double = Line1.Startpoint.X
        Dim X2 As Double = Line1.Endpoint.X
        Dim X3, X4, Det1, Det2 As Double
        Dim Y1 As Double = Line1.Startpoint.Y
        Dim Y2 As Double = Line1.Endpoint.Y
        Calculations.OrderPoints(Line2)
        X3 = Line2.Startpoint.X
        X4 = Line2.Endpoint.X
        Dim Y3 As Double = Line2.Startpoint.Y
        Dim Y4 As Double = Line2.Endpoint.Y
        Det1 = Round5(X1 * Y2 - X2 * Y1)
        Det2 = Round5(X3 * Y4 - X4 * Y3)
        DX1 = Round5(X1 - X2)
        DX2 = Round5(X3 - X4)
        DY1 = Round5(Y1 - Y2)
        DY2 = Round5(Y3 - Y4)
        ' Denom is zero when the two lines are parallel or collinear.
        Denom = Round5(DX1 * DY2 - DX2 * DY1)
        Pt.X = Round5((Det1 * DX2 - Det2 * DX1) / Denom)
        ' For Doubles, dividing by a zero Denom gives NaN or Infinity instead of throwing, and the
        ' point is returned with Valid still False.
        If Double.IsNaN(Pt.X) Or Double.IsInfinity(Pt.X) Then
            Return Pt
        End If
        Pt.Y = Round5((Det1 * DY2 - Det2 * DY1) / Denom)
        If Double.IsNaN(Pt.Y) Or Double.IsInfinity(Pt.Y) Then
            Return Pt
        End If
        ReDim Checks(3)
        ' When the point sits at Line1's start Y, as on a horizontal Line1, only Line2's Y span
        ' and Line1's X span are tested, and Checks(3) is forced True. In the example, Y 1 lies
        ' within 0..3 and X 2 lies within 0..4, so the point is Valid.
        Checks(0) = (Pt.Y = Line1.Startpoint.Y)
        If Checks(0) Then
            Checks(1) = Calculations.CheckPoint2(Line2.Startpoint.Y, Line2.Endpoint.Y, Pt.Y)
            Checks(2) = Calculations.CheckPoint2(Line1.Startpoint.X, Line1.Endpoint.X, Pt.X)
            Checks(3) = True
        Else
            ' The mirror case, met when the point sits at Line1's start X as on a vertical Line1:
            ' only Line2's X span and Line1's Y span are tested.
            Checks(0) = (Pt.X = Line1.Startpoint.X)
            If Checks(0) Then
                Checks(1) = Calculations.CheckPoint2(Line2.Startpoint.X, Line2.Endpoint.X, Pt.X)
                Checks(2) = Calculations.CheckPoint2(Line1.Startpoint.Y, Line1.Endpoint.Y, Pt.Y)
                Checks(3) = True
            Else
                ' A point on neither axis of Line1's start must fall inside both spans of both
                ' segments.
                Checks(0) = Calculations.CheckPoint2(Line1.Startpoint.X, Line1.Endpoint.X, Pt.X)
                Checks(1) = Calculations.CheckPoint2(Line1.Startpoint.Y, Line1.Endpoint.Y, Pt.Y)
                Checks(2) = Calculations.CheckPoint2(Line2.Startpoint.X, Line2.Endpoint.X, Pt.X)
                Checks(3) = Calculations.CheckPoint2(Line2.Startpoint.Y, Line2.Endpoint.Y, Pt.Y)
            End If
        End If
        If Checks(0) And Checks(1) And Checks(2) And Checks(3) Then
            Pt.Valid = True
        End If
        Return Pt
    End Function

    ''' <summary>
    ''' Builds the blocked stretch of Line from the IntrSect points left by ChkRect2Line, so it has
    ''' to run right after that call. It goes ahead if either point is Valid and uses both points'
    ''' coordinates as stored. After ordering, the stretch is clamped to Line's Y extent when Orient
    ''' is 1 and to its X extent otherwise, which relies on Line's start being the low end. Example:
    ''' for Line X 0..10, hits at -1 and 4 become 0..4.
    ''' </summary>
    Private Sub CreateXSeg(ByVal Orient As Integer, ByVal Line As sLine, ByRef XSegments As ArrayList)
        Dim Seg As sLine
        If Calculations.IntrSect.Pt1.Valid Or Calculations.IntrSect.Pt2.Valid Then
            Seg.Startpoint.X = Calculations.IntrSect.Pt1.X
            Seg.Startpoint.Y = Calculations.IntrSect.Pt1.Y
            Seg.Endpoint.X = Calculations.IntrSect.Pt2.X
            Seg.Endpoint.Y = Calculations.IntrSect.Pt2.Y
            Calculations.OrderPoints(Seg)
            If Orient = 1 Then
                If Seg.Startpoint.Y < Line.Startpoint.Y Then
                    Seg.Startpoint.Y = Line.Startpoint.Y
                End If
                If Seg.Endpoint.Y > Line.Endpoint.Y Then
                    Seg.Endpoint.Y = Line.Endpoint.Y
                End If
            Else
                If Seg.Startpoint.X < Line.Startpoint.X Then
                    Seg.Startpoint.X = Line.Startpoint.X
                End If
                If Seg.Endpoint.X > Line.Endpoint.X Then
                    Seg.Endpoint.X = Line.Endpoint.X
                End If
            End If
            Add2XSeg(XSegments, Seg, Orient)
        End If
    End Sub

    ''' <summary>
    ''' Keeps XSegments sorted by start, on X for Orient 0 and on Y otherwise, and merges the new
    ''' segment into the first entry it strictly overlaps, widening that entry in its slot. A
    ''' segment that only touches an entry or lies wholly inside one matches no merge test and is
    ''' inserted as its own entry. Example: entry 2..5 and new 1..3 meet the second test, and the
    ''' entry becomes 1..5.
    ''' </summary>
    Private Sub Add2XSeg(ByRef XSegments As ArrayList, ByVal XSeg As sLine, ByVal Orient As Integer)
        Dim i As Integer
        ' With an empty list iLast is -1, so neither loop runs; i stays 0, which is greater than
        ' -1, and the segment is appended.
        Dim iLast As Integer = XSegments.Count - 1
        Dim Existing, Current As sLine
        If Orient = 0 Then
            For i = 0 To iLast
                Existing = CType(XSegments(i), sLine)
                If XSeg.Startpoint.X < Existing.Startpoint.X And XSeg.Endpoint.X > Existing.Endpoint.X Then
                    Existing.Startpoint.X = XSeg.Startpoint.X
                    Existing.Endpoint.X = XSeg.Endpoint.X
                    ' Inserting at i and then removing the entry pushed to i + 1
                    ' replaces that slot with the widened segment.
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
                If XSeg.Startpoint.X < Existing.Startpoint.X And XSeg.Endpoint.X > Existing.Startpoint.X And XSeg.Endpoint.X < Existing.Endpoint.X Then
                    Existing.Startpoint.X = XSeg.Startpoint.X
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
                If XSeg.Startpoint.X > Existing.Startpoint.X And XSeg.Startpoint.X < Existing.Endpoint.X And XSeg.Endpoint.X > Existing.Endpoint.X Then
                    Existing.Endpoint.X = XSeg.Endpoint.X
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
            Next
            ' A For loop that ends without Exit For leaves i at iLast + 1, so this test means no
            ' merge happened; the segment is then placed before the first entry with a larger
            ' start.
            If i > iLast Then
                For i = 0 To iLast
                    Current = CType(XSegments(i), sLine)
                    If XSeg.Startpoint.X < Current.Startpoint.X Then
                        XSegments.Insert(i, XSeg)
                        Exit For
                    End If
                Next
            End If
            ' If i is still past the end, no entry starts after the new segment, so it goes last.
            If i > iLast Then
                XSegments.Add(XSeg)
            End If
        Else
            ' Same three merge tests as the Orient 0 branch, applied to Y.
            For i = 0 To iLast
                Existing = CType(XSegments(i), sLine)
                If XSeg.Startpoint.Y < Existing.Startpoint.Y And XSeg.Endpoint.Y > Existing.Endpoint.Y Then
                    Existing.Startpoint.Y = XSeg.Startpoint.Y
                    Existing.Endpoint.Y = XSeg.Endpoint.Y
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
                If XSeg.Startpoint.Y < Existing.Startpoint.Y And XSeg.Endpoint.Y > Existing.Startpoint.Y And XSeg.Endpoint.Y < Existing.Endpoint.Y Then
                    Existing.Startpoint.Y = XSeg.Startpoint.Y
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
                If XSeg.Startpoint.Y > Existing.Startpoint.Y And XSeg.Startpoint.Y < Existing.Endpoint.Y And XSeg.Endpoint.Y > Existing.Endpoint.Y Then
                    Existing.Endpoint.Y = XSeg.Endpoint.Y
                    XSegments.Insert(i, Existing)
                    XSegments.RemoveAt(i + 1)
                    Exit For
                End If
            Next
            If i > iLast Then
                For i = 0 To iLast
                    Current = CType(XSegments(i), sLine)
                    If XSeg.Startpoint.Y < Current.Startpoint.Y Then
                        XSegments.Insert(i, XSeg)
                        Exit For
                    End If
                Next
            End If
            If i > iLast Then
                XSegments.Add(XSeg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws silk circle circ1 as the arcs left after cutting out every angle range blocked by an
    ''' inflated pin, mounting hole or key, and returns True when no piece was drawn. ChkSilkArc2Pad
    ''' and ChkSilkArc2Rect collect the blocked ranges in XArcs, and RemoveXArcOverlaps runs before
    ''' the ranges are subtracted in list order from circ1, which is a ByVal working copy.
    ''' </summary>
    Public Function CreateArc(ByVal circ1 As sCirc) As Boolean
        Dim Arc As sCirc
        Dim ArcLen As Double
        Dim Arcs As ArrayList
        Dim PadCirc As sCirc
        Dim NoArc As Boolean
        Dim EndAngle, XEndAngle As Double
        Dim i, iStk, iArt As Integer
        Dim PadLoc As sLoc
        Dim MinLen As Double
        Dim PadRect As sRect
        ' This is half the silk width plus the silk-to-pad rule. It is rounded up to XYrnd and
        ' then doubled, because it is added to a full diameter or width and so must give one
        ' clearance on each side.
        Dim Clearance As Double = Round5(Globals.ThisDoc.Draft.SilkLn / 2 + Globals.ThisDoc.Rule.Silk2Pad)
        Clearance = 2 * RoundUp(Clearance, Globals.ThisDoc.Proc.Setting.XYrnd)
        ' A zero sweep is treated as a full circle.
        If circ1.Sweep = 0 Then
            circ1.Sweep = 360
        End If
        NoArc = True
        Dim XArc As sCirc
        Dim XArcs As New ArrayList

        'pins
        If Globals.LandPatrn.Pins IsNot Nothing Then
            ' The pin, mounting-hole and key arrays are walked from index 1, so element 0 is never
            ' checked here.
            For i = 1 To UBound(Globals.LandPatrn.Pins)
                ' The shared IntrSect flags are cleared before each pad so that a hit from the
                ' previous pad cannot carry over.
                Calculations.IntrSect.Pt.Valid = False
                Calculations.IntrSect.Pt1.Valid = False
                Calculations.IntrSect.Pt2.Valid = False
                PadLoc.X = Globals.LandPatrn.Pins(i).Loc.X
                PadLoc.Y = Globals.LandPatrn.Pins(i).Loc.Y
                iStk = Globals.LandPatrn.Pins(i).iStk
                ' Circular pad stacks are tested as circles; every other symbol is tested against
                ' the rectangle from GetPadRect.
                If Globals.LandPatrn.PadStacks(iStk).Sym = Globals.Shape.Circ.sym Then
                    PadCirc.D = Round5(Calculations.GetPadCirc(iStk) + Clearance)
                    PadCirc.R = Calculations.CalcHalf(PadCirc.D)
                    PadCirc.Loc.X = PadLoc.X
                    PadCirc.Loc.Y = PadLoc.Y
                    ChkSilkArc2Pad(circ1, PadCirc, XArcs)
                Else
                    PadRect.size = Calculations.GetPadRect(iStk)
                    PadRect.size.W = Round5(PadRect.size.W + Clearance)
                    PadRect.size.H = Round5(PadRect.size.H + Clearance)
                    PadRect.size.halfW = Calculations.CalcHalf(PadRect.size.W)
                    PadRect.size.halfH = Calculations.CalcHalf(PadRect.size.H)
                    PadRect.Loc.X = PadLoc.X
                    PadRect.Loc.Y = PadLoc.Y
                    ChkSilkArc2Rect(circ1, PadRect, XArcs)
                End If
            Next
        End If

        'mounting holes
        If Globals.LandPatrn.Mtg IsNot Nothing Then
            For i = 1 To UBound(Globals.LandPatrn.Mtg)
                Calculations.IntrSect.Pt.Valid = False
                Calculations.IntrSect.Pt1.Valid = False
                Calculations.IntrSect.Pt2.Valid = False
                PadLoc.X = Globals.LandPatrn.Mtg(i).Loc.X
                PadLoc.Y = Globals.LandPatrn.Mtg(i).Loc.Y
                iStk = Globals.LandPatrn.Mtg(i).iStk
                ' Plated holes are cleared by their pad circle, unplated ones by the hole diameter
                ' DX alone.
                If Globals.LandPatrn.PadStacks(iStk).Hole.Plate Then
                    PadCirc.D = Round5(Calculations.GetPadCirc(iStk) + Clearance)
                Else
                    PadCirc.D = Round5(Globals.LandPatrn.PadStacks(iStk).Hole.DX + Clearance)
                End If
                PadCirc.R = Calculations.CalcHalf(PadCirc.D)
                PadCirc.Loc.X = PadLoc.X
                PadCirc.Loc.Y = PadLoc.Y
                ChkSilkArc2Pad(circ1, PadCirc, XArcs)
            Next
        End If

        'keys
        If Globals.LandPatrn.Key IsNot Nothing Then
            For i = 1 To UBound(Globals.LandPatrn.Key)
                Calculations.IntrSect.Pt.Valid = False
                Calculations.IntrSect.Pt1.Valid = False
                Calculations.IntrSect.Pt2.Valid = False
                PadLoc.X = Globals.LandPatrn.Key(i).Loc.X
                PadLoc.Y = Globals.LandPatrn.Key(i).Loc.Y
                iStk = Globals.LandPatrn.Key(i).iStk
                ' Keys always use the hole diameter DX, whatever their pad.
                PadCirc.D = Round5(Globals.LandPatrn.PadStacks(iStk).Hole.DX + Clearance)
                PadCirc.R = Calculations.CalcHalf(PadCirc.D)
                PadCirc.Loc.X = PadLoc.X
                PadCirc.Loc.Y = PadLoc.Y
                ChkSilkArc2Pad(circ1, PadCirc, XArcs)
            Next
        End If

        RemoveXArcOverlaps(XArcs)
        Arcs = New ArrayList
        ArcLen = Calculations.ArcLength(circ1)
        If XArcs.Count > 0 Then
            For i = 0 To XArcs.Count - 1
                XArc = CType(XArcs(i), sCirc)
                ' A blocked range of 360 leaves nothing, and the zero ArcLen also stops the final
                ' remainder from being added.
                If XArc.Sweep = 360 Then
                    Arc = Nothing
                    ArcLen = 0
                    Exit For
                End If
                If ArcLen > 0 Then
                    EndAngle = Round5(circ1.StartAngle + circ1.Sweep)
                    XEndAngle = Round5(XArc.StartAngle + XArc.Sweep)
                    ' A range covering all of circ1's remaining span removes it. Example: circ1
                    ' start 0, sweep 360 (EndAngle 360) against a range from 90 to 120 meets the
                    ' middle case below. It emits 0..90 and leaves circ1 at start 120, sweep 240.
                    If XArc.StartAngle <= circ1.StartAngle And XEndAngle >= EndAngle Then
                        ArcLen = 0
                        Exit For
                    End If
                    ' The range covers circ1's start, so the start moves to the range's end.
                    If Not (XArc.StartAngle > circ1.StartAngle) And XEndAngle > circ1.StartAngle And XEndAngle < EndAngle Then
                        circ1.StartAngle = XEndAngle
                        circ1.Sweep = EndAngle - XEndAngle
                    ElseIf XArc.StartAngle > circ1.StartAngle And XEndAngle < EndAngle Then
                        Arc.StartAngle = circ1.StartAngle
                        Arc.Sweep = Round5(XArc.StartAngle - Arc.StartAngle)
                        Arcs.Add(Arc)
                        circ1.StartAngle = XEndAngle
                        circ1.Sweep = Round5(EndAngle - XEndAngle)
                    ElseIf XArc.StartAngle > circ1.StartAngle And XArc.StartAngle < EndAngle And Not (XEndAngle < EndAngle) Then
                        circ1.Sweep = Round5(XArc.StartAngle - circ1.StartAngle)
                    End If
                Else
                    ArcLen = 0
                    Exit For
                End If
                ' ArcLen is recomputed, so the next pass exits once nothing remains.
                ArcLen = Calculations.ArcLength(circ1)
            Next
        End If
        ' The part left after the last cut becomes the final piece.
        If ArcLen > 0 Then
            Arc.StartAngle = circ1.StartAngle
            Arc.Sweep = circ1.Sweep
            Arcs.Add(Arc)
        End If

        ' Only pieces longer than one silk line width are drawn.
        MinLen = 1 * Globals.ThisDoc.Draft.SilkLn
        For i = 0 To Arcs.Count - 1
            Arc = CType(Arcs(i), sCirc)
            ' Pieces carry only angles, so circ1's diameter is copied in before ArcLength and
            ' CreateCircle use them.
            Arc.D = circ1.D
            ArcLen = Calculations.ArcLength(Arc)
            If ArcLen > MinLen Then
                NoArc = False
                ' Artworks grows by one slot at the index from GetArtworkSize, and each piece is
                ' drawn centred on circ1.Loc.
                iArt = GetArtworkSize()
                ReDim Preserve Globals.LandPatrn.Artworks(iArt)
                Globals.LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.SST, circ1.Loc, "T", Arc, Globals.ThisDoc.Draft.SilkLn, "", False)
            End If
        Next
        Return NoArc
    End Function

End Module
