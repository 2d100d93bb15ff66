''' <summary>
''' Builds vertex outlines for rectangles with straight, chamfered or rounded corners, and for
''' circles, arcs, lines and primitive-based polygons. It also runs the reverse step, sorting a
''' vertex list back into a line, circle, square, rectangle or general polygon. Every generator
''' starts from an empty reference and grows it through AddVertex, and the Type property is read at
''' call time to decide whether arc centers, sampled arc points or neither are written. The
''' rectangle generator starts and ends at the southern midpoint, visits the corners clockwise from
''' lower-left, and rotates the finished list about its origin last. DetermineShape dispatches on
''' vertex count and hands longer lists to DetermineRect, which walks consecutive segments through
''' the Process routines; those routines share heading, winding, distance, edge and corner state as
''' ByRef locals of DetermineRect.
''' </summary>
Public Class XCAMVertexGenerator

#Region " Properties "

    ''' <summary>
    ''' Backing storage for Type; being public, it can also be written directly, which changes the
    ''' output mode just as the property setter does.
    ''' </summary>
    Public _Type As XCAMVertexType

    ''' <summary>
    ''' Selects how curved corners and arcs are written: StartPoint_Center_Angle_EndPoint adds
    ''' circle-center vertices, and AllPoints replaces centers with points sampled along the arc.
    ''' With any other value the per-corner routines emit only the points that lie on the outline.
    ''' Generators read this at call time, so set it before generating.
    ''' </summary>
    Public Property Type() As XCAMVertexType
        Get
            Return _Type
        End Get
        Set(ByVal value As XCAMVertexType)
            _Type = value
        End Set
    End Property

#End Region

#Region " Generate Vertexes "

#Region " Add Vertex To List "

    ''' <summary>
    ''' Appends to the list. Because Vertexes is ByRef, the list is created on first use and the
    ''' caller's variable receives it. Every generator starts with Nothing and relies on this. A
    ''' routine that receives the list ByVal only sees the additions if the list already exists
    ''' before the call.
    ''' </summary>
    Private Sub AddVertex(ByRef Vertexes As List(Of XCAMVertex), ByVal Vertex As XCAMVertex)

        'Creates a new list if it doesn't exist
        If Vertexes Is Nothing Then
            Vertexes = New List(Of XCAMVertex)
        End If

        Vertexes.Add(Vertex)

    End Sub

#End Region

#Region " Corner Calculations "

    ''' <summary>
    ''' The corner helpers treat Origin as the rectangle's center, with Length along X and Width
    ''' along Y. For Origin (10,5), Length 8 and Width 4, the lower-left corner is (10-4, 5-2) =
    ''' (6,3). The other three corners flip the sign of the half-length, the half-width or both,
    ''' giving (6,7), (14,7) and (14,3).
    ''' </summary>
    Private Function LowerLeftCorner(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2, Origin.Y - Width / 2)

    End Function

    Private Function UpperLeftCorner(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2, Origin.Y + Width / 2)

    End Function

    Private Function UpperRightCorner(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2, Origin.Y + Width / 2)

    End Function

    Private Function LowerRightCorner(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2, Origin.Y - Width / 2)

    End Function

    ''' <summary>
    ''' These are the midpoints of the left, right and bottom edges. With the same example the
    ''' western midpoint is (6,5), the eastern (14,5) and the southern (10,3). The southern midpoint
    ''' is where every non-straight outline starts and ends.
    ''' </summary>
    Private Function WesternMidPoint(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2, Origin.Y)

    End Function

    Private Function EasternMidPoint(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2, Origin.Y)

    End Function

    Private Function SouthernMidPoint(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X, Origin.Y - Width / 2)

    End Function

#End Region

#Region " Corner Circle Center Calculation "

    ''' <summary>
    ''' The centers of the corner circles sit CornerLength in from both edges that meet at the
    ''' corner. With Origin (10,5), Length 8, Width 4 and CornerLength 1, the lower-left center is
    ''' (7,4), the upper-left (7,6), the upper-right (13,6) and the lower-right (13,4).
    ''' </summary>
    Private Function LowerLeftCircleCenter(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2 + CornerLength, Origin.Y - Width / 2 + CornerLength)

    End Function

    Private Function UpperLeftCircleCenter(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2 + CornerLength, Origin.Y + Width / 2 - CornerLength)

    End Function

    Private Function UpperRightCircleCenter(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2 - CornerLength, Origin.Y + Width / 2 - CornerLength)

    End Function

    Private Function LowerRightCircleCenter(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2 - CornerLength, Origin.Y - Width / 2 + CornerLength)

    End Function

#End Region

#Region " Face / Edge Calculations "

    ''' <summary>
    ''' These are the points where a corner treatment meets an edge, CornerLength along that edge
    ''' from the corner. The first word names the edge and the second names the corner end. With the
    ''' example above, SouthernEdge_WesternCornerLength gives (7,3) and
    ''' WesternEdge_SouthernCornerLength gives (6,4). Both lie exactly CornerLength from the
    ''' lower-left center (7,4), so they are the two ends of a quarter circle with radius
    ''' CornerLength.
    ''' </summary>
    Private Function SouthernEdge_WesternCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2 + CornerLength, Origin.Y - Width / 2)

    End Function

    Private Function WesternEdge_SouthernCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2, Origin.Y - Width / 2 + CornerLength)

    End Function

    ''' <summary>
    ''' The same pattern continues clockwise around the outline. With the example,
    ''' WesternEdge_NorthernCornerLength is (6,6), NorthernEdge_WesternCornerLength (7,7),
    ''' NorthernEdge_EasternCornerLength (13,7), EasternEdge_NorthernCornerLength (14,6),
    ''' EasternEdge_SouthernCornerLength (14,4) and SouthernEdge_EasternCornerLength (13,3).
    ''' </summary>
    Private Function WesternEdge_NorthernCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2, Origin.Y + Width / 2 - CornerLength)

    End Function

    Private Function NorthernEdge_WesternCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X - Length / 2 + CornerLength, Origin.Y + Width / 2)

    End Function

    Private Function NorthernEdge_EasternCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2 - CornerLength, Origin.Y + Width / 2)

    End Function

    Private Function EasternEdge_NorthernCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2, Origin.Y + Width / 2 - CornerLength)

    End Function

    Private Function EasternEdge_SouthernCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2, Origin.Y - Width / 2 + CornerLength)

    End Function

    Private Function SouthernEdge_EasternCornerLength(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerLength As Double) As XCAMPoint

        Return New XCAMPoint(Origin.X + Length / 2 - CornerLength, Origin.Y - Width / 2)

    End Function

#End Region

#Region " Rectangular Shaped Objects "

#Region " Lower Left "

    ''' <summary>
    ''' Emits the lower-left corner, the first corner visited after the southern midpoint. If the
    ''' switch is off or the style is Straight, it writes the sharp corner. Otherwise it writes the
    ''' point on the southern edge, then the circle center or sampled arc points depending on Type,
    ''' then the point on the western edge. The path therefore runs clockwise around the corner,
    ''' from bottom to left.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_LowerLeft(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                       ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal LowerLeftSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        ' A Straight style overrides the switch, so a corner whose switch is on is still drawn
        ' sharp.
        If LowerLeftSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then

            xVertex = New XCAMVertex(LowerLeftCorner(Origin, Length, Width))
            AddVertex(Vertexes, xVertex)

        Else

            'Southern Edge_Western Corner Length
            xVertex = New XCAMVertex(SouthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength))
            AddVertex(Vertexes, xVertex)

            ' A center vertex is written only for rounded corners in center mode. A chamfered
            ' corner in that mode gets just its two edge points, which make the straight bevel
            ' between them.
            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                xVertex = New XCAMVertex(LowerLeftCircleCenter(Origin, Length, Width, CornerLength))
                AddVertex(Vertexes, xVertex)

            ElseIf Type = XCAMVertexType.AllPoints Then

                'Get Plot Values
                Dim Circ As Geometry.Circle
                Dim AngleInterval As Double
                Dim dDiameter As Double
                Dim Start_Angle As Double
                Dim Sweep_Angle As Double
                Dim CurrentPoint As XCAMVertex
                Dim Center As New XCAMPoint(LowerLeftCircleCenter(Origin, Length, Width, CornerLength))
                Dim EndPoint As XCAMPoint = SouthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength)

                ' The radius is recovered as the distance from the center to the southern-edge
                ' point, which equals CornerLength. For center (7,4) and end point (7,3) the
                ' diameter is 2.
                dDiameter = Geometry.Point.Distance(New Geometry.Point(Center.X, Center.Y), New Geometry.Point(EndPoint.X, EndPoint.Y)) * 2
                ' Angles are in degrees, measured counter-clockwise from +X about the corner
                ' center. The southern-edge point sits at 270 degrees and the western-edge point
                ' at 180, so a sweep of -90 runs clockwise from the first to the second.
                Start_Angle = 270
                Sweep_Angle = -90
                ' The step is one tenth of the sweep, which is -9 degrees for this corner.
                AngleInterval = Sweep_Angle / 10

                If Sweep_Angle > 0 Then AngleInterval = AngleInterval * -1

                ' The loop starts one step past the start angle and stops two steps short of the
                ' end. Here that gives 261, 252, ..., 198, eight points in all. The southern-edge
                ' vertex already added supplies the arc's start, and the western-edge vertex added
                ' after the loop supplies its end at 180 degrees.
                For i As Double = (Start_Angle + AngleInterval) To (Start_Angle + Sweep_Angle - (AngleInterval * 2)) Step AngleInterval

                    ' Each sample is the center plus radius times (cos θ, sin θ), with θ converted
                    ' from degrees to radians.
                    xVertex = New XCAMVertex(Center.X + (dDiameter / 2) * System.Math.Cos(i * System.Math.PI / 180), _
                                             Center.Y + (dDiameter / 2) * System.Math.Sin(i * System.Math.PI / 180))
                    AddVertex(Vertexes, xVertex)

                Next

            End If

            'Western Edge_Southern Corner Length
            xVertex = New XCAMVertex(WesternEdge_SouthernCornerLength(Origin, Length, Width, CornerLength))
            ' Outside AllPoints mode the exit vertex carries RotationAngle -90, the same value as
            ' the corner's sweep. In AllPoints mode it is left unset, and the sampled points carry
            ' the curve instead.
            If Type <> XCAMVertexType.AllPoints Then xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

        End If

    End Sub

#End Region

#Region " Upper Left "

    ''' <summary>
    ''' Emits the upper-left corner, the second on the clockwise path, and mirrors the lower-left
    ''' routine. The entry point is on the western edge, CornerLength below the top. Then come a
    ''' center or arc samples, and the exit point is on the northern edge, CornerLength right of the
    ''' left side. The arc runs from 180 to 90 degrees around the upper-left center, so sampling
    ''' yields 171, 162, ..., 108.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_UpperLeft(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                       ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal UpperLeftSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        If UpperLeftSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then

            xVertex = New XCAMVertex(UpperLeftCorner(Origin, Length, Width))
            AddVertex(Vertexes, xVertex)

        Else

            'Add corner
            xVertex = New XCAMVertex(WesternEdge_NorthernCornerLength(Origin, Length, Width, CornerLength))
            AddVertex(Vertexes, xVertex)

            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                xVertex = New XCAMVertex(UpperLeftCircleCenter(Origin, Length, Width, CornerLength))
                AddVertex(Vertexes, xVertex)

            ElseIf Type = XCAMVertexType.AllPoints Then

                'Get Plot Values
                Dim Circ As Geometry.Circle
                Dim Start_Angle As Double
                Dim Sweep_Angle As Double
                Dim dDiameter As Double
                Dim AngleInterval As Double
                Dim CurrentPoint As XCAMVertex
                Dim Center As XCAMPoint
                Dim EndPoint As XCAMPoint

                Circ = New Geometry.Circle
                Start_Angle = 180
                Sweep_Angle = -90
                EndPoint = WesternEdge_NorthernCornerLength(Origin, Length, Width, CornerLength)
                Center = New XCAMPoint(UpperLeftCircleCenter(Origin, Length, Width, CornerLength))
                ' As in the lower-left routine, the diameter is twice the distance from the center
                ' to the entry point, which is 2 times CornerLength.
                dDiameter = Geometry.Point.Distance(New Geometry.Point(Center.X, Center.Y), New Geometry.Point(EndPoint.X, EndPoint.Y)) * 2
                AngleInterval = Sweep_Angle / 10
                If Sweep_Angle > 0 Then AngleInterval = AngleInterval * -1

                For i As Double = (Start_Angle + AngleInterval) To (Start_Angle + Sweep_Angle - (AngleInterval * 2)) Step AngleInterval

                    xVertex = New XCAMVertex(Center.X + (dDiameter / 2) * System.Math.Cos(i * System.Math.PI / 180), _
                                             Center.Y + (dDiameter / 2) * System.Math.Sin(i * System.Math.PI / 180))
                    AddVertex(Vertexes, xVertex)

                Next

            End If

            'Add corner
            xVertex = New XCAMVertex(NorthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength))
            ' Outside AllPoints mode the exit vertex gets the same -90 marker as the other
            ' corners.
            If Type <> XCAMVertexType.AllPoints Then xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

        End If

    End Sub


#End Region

#Region " Upper Right "

    ''' <summary>
    ''' Emits the upper-right corner, the third on the path. The entry point is on the northern edge
    ''' and the exit point is on the eastern edge. The arc runs from 90 down to 0 degrees around the
    ''' upper-right center. Sampling yields 81, 72, ..., 18, all above and to the right of the
    ''' center, before the eastern-edge point closes the quarter circle.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_UpperRight(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                        ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal UpperRightSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        If UpperRightSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then

            xVertex = New XCAMVertex(UpperRightCorner(Origin, Length, Width))
            AddVertex(Vertexes, xVertex)

        Else

            'Add corner
            xVertex = New XCAMVertex(NorthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength))
            AddVertex(Vertexes, xVertex)

            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                xVertex = New XCAMVertex(UpperRightCircleCenter(Origin, Length, Width, CornerLength))
                AddVertex(Vertexes, xVertex)

            ElseIf Type = XCAMVertexType.AllPoints Then

                'Get Plot Values
                Dim Circ As Geometry.Circle
                Dim Start_Angle As Double
                Dim Sweep_Angle As Double
                Dim dDiameter As Double
                Dim AngleInterval As Double
                Dim CurrentPoint As XCAMVertex
                Dim Center As XCAMPoint
                Dim EndPoint As XCAMPoint

                Circ = New Geometry.Circle
                Start_Angle = 90
                Sweep_Angle = -90
                EndPoint = NorthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength)
                Center = New XCAMPoint(UpperRightCircleCenter(Origin, Length, Width, CornerLength))
                dDiameter = Geometry.Point.Distance(New Geometry.Point(Center.X, Center.Y), New Geometry.Point(EndPoint.X, EndPoint.Y)) * 2
                AngleInterval = Sweep_Angle / 10

                If Sweep_Angle > 0 Then AngleInterval = AngleInterval * -1

                For i As Double = (Start_Angle + AngleInterval) To (Start_Angle + Sweep_Angle - (AngleInterval * 2)) Step AngleInterval

                    xVertex = New XCAMVertex(Center.X + (dDiameter / 2) * System.Math.Cos(i * System.Math.PI / 180), _
                                             Center.Y + (dDiameter / 2) * System.Math.Sin(i * System.Math.PI / 180))
                    AddVertex(Vertexes, xVertex)

                Next

            End If

            'Add corner
            xVertex = New XCAMVertex(EasternEdge_NorthernCornerLength(Origin, Length, Width, CornerLength))
            If Type <> XCAMVertexType.AllPoints Then xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

        End If

    End Sub

#End Region

#Region " Lower Right "

    ''' <summary>
    ''' Emits the lower-right corner, the last before the outline returns to the southern midpoint.
    ''' The entry point is on the eastern edge and the exit point is on the southern edge. The arc
    ''' goes from 0 to -90 degrees and is sampled at -9, -18, ..., -72. Negative angles need no
    ''' special handling, because only their cosine and sine are used.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_LowerRight(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                        ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal LowerRightSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        ' If the style is Straight or the switch is off, this writes the sharp lower-right corner,
        ' which is (14,3) in the earlier example.
        If LowerRightSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then


            xVertex = New XCAMVertex(LowerRightCorner(Origin, Length, Width))
            AddVertex(Vertexes, xVertex)

        Else

            'Add corner
            xVertex = New XCAMVertex(EasternEdge_SouthernCornerLength(Origin, Length, Width, CornerLength))
            AddVertex(Vertexes, xVertex)

            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                xVertex = New XCAMVertex(LowerRightCircleCenter(Origin, Length, Width, CornerLength))
                AddVertex(Vertexes, xVertex)

            ElseIf Type = XCAMVertexType.AllPoints Then

                'Get Plot Values
                Dim Circ As Geometry.Circle
                Dim Start_Angle As Double
                Dim Sweep_Angle As Double
                Dim dDiameter As Double
                Dim AngleInterval As Double
                Dim CurrentPoint As XCAMVertex
                Dim Center As XCAMPoint
                Dim EndPoint As XCAMPoint

                Circ = New Geometry.Circle
                Start_Angle = 0
                Sweep_Angle = -90
                EndPoint = EasternEdge_SouthernCornerLength(Origin, Length, Width, CornerLength)
                Center = New XCAMPoint(LowerRightCircleCenter(Origin, Length, Width, CornerLength))
                dDiameter = Geometry.Point.Distance(New Geometry.Point(Center.X, Center.Y), New Geometry.Point(EndPoint.X, EndPoint.Y)) * 2
                AngleInterval = Sweep_Angle / 10
                If Sweep_Angle > 0 Then AngleInterval = AngleInterval * -1

                For i As Double = (Start_Angle + AngleInterval) To (Start_Angle + Sweep_Angle - (AngleInterval * 2)) Step AngleInterval

                    ' Angles from -9 to -72 degrees have a positive cosine and a negative sine, so
                    ' these samples fall below and to the right of the lower-right center.
                    xVertex = New XCAMVertex(Center.X + (dDiameter / 2) * System.Math.Cos(i * System.Math.PI / 180), _
                                             Center.Y + (dDiameter / 2) * System.Math.Sin(i * System.Math.PI / 180))
                    AddVertex(Vertexes, xVertex)

                Next

            End If

            'Add corner
            xVertex = New XCAMVertex(SouthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength))
            If Type <> XCAMVertexType.AllPoints Then xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

        End If

    End Sub
#End Region

#Region " Generate Vertexes Of Left Corners "

    ''' <summary>
    ''' Handles the left side in one pass when the caller finds Width equal to CornerLength/2, and
    ''' covers the four combinations of the two switches. Operator precedence matters in the first
    ''' test: And binds tighter than Or, so the test reads as (both switches off) Or Straight. A
    ''' Straight style therefore always takes the sharp-corner branch, whatever the switches say.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_LeftCorners(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                         ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal LowerLeftSwitch As Boolean, _
                                                         ByVal UpperLeftSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        If LowerLeftSwitch = False And UpperLeftSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then

            'Don't draw the western edge, just draw the corners
            AddVertex(Vertexes, New XCAMVertex(LowerLeftCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(UpperLeftCorner(Origin, Length, Width)))


        ElseIf LowerLeftSwitch = True And UpperLeftSwitch = False Then

            'Lower Left Corner Enabled
            'Draw the Western edge of the rectangle up to the midpoint, where the diamond begins.
            AddVertex(Vertexes, New XCAMVertex(WesternEdge_SouthernCornerLength(Origin, Length, Width, CornerLength)))

            ' Only the lower-left corner is treated in this branch. The path goes up the western
            ' edge to the end of the treatment, adds the center in center mode, then the western
            ' midpoint, and finishes at the sharp upper-left corner.
            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                AddVertex(Vertexes, New XCAMVertex(LowerLeftCircleCenter(Origin, Length, Width, CornerLength)))

            End If

            'Draw the Midpoint, then crosshatch down to the corner.
            xVertex = New XCAMVertex(WesternMidPoint(Origin, Length, Width))
            ' Unlike the per-corner routines, this marker is set whatever Type is, so AllPoints
            ' output also carries it here.
            xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

            'Draw the Upper left Corner
            AddVertex(Vertexes, New XCAMVertex(UpperLeftCorner(Origin, Length, Width)))

        ElseIf LowerLeftSwitch = False And UpperLeftSwitch = True Then

            'Upper Left Corner Enabled
            'Draw the Lower left corner
            AddVertex(Vertexes, New XCAMVertex(LowerLeftCorner(Origin, Length, Width)))

            'Draw the Western Edge & midpoint
            AddVertex(Vertexes, New XCAMVertex(WesternMidPoint(Origin, Length, Width)))

            ' Only the upper-left corner is treated in this branch. The order is the sharp
            ' lower-left corner, the western midpoint, the upper-left center in center mode, the
            ' northern-edge point with RotationAngle -90, and finally the sharp upper-left corner.
            If (CornerStyle = XCAMCornerStyle.Round) And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                AddVertex(Vertexes, New XCAMVertex(UpperLeftCircleCenter(Origin, Length, Width, CornerLength)))

            End If

            'Draw the Northern Edge and Cross hatch down to the corner
            xVertex = New XCAMVertex(NorthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength))
            xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

            'Draw the Upper Left Corner
            AddVertex(Vertexes, New XCAMVertex(UpperLeftCorner(Origin, Length, Width)))


        ElseIf LowerLeftSwitch = True And UpperLeftSwitch = True Then

            'Lower & Upper Left Corners Enabled
            'Draw the Southern edge to the western corner
            If CornerStyle = XCAMCornerStyle.Chamfer Then

                ' Both left corners are chamfered. The path touches the southern edge, the western
                ' midpoint and the northern edge, so the left side becomes two bevels that meet at
                ' the midpoint.
                AddVertex(Vertexes, New XCAMVertex(SouthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength)))
                AddVertex(Vertexes, New XCAMVertex(WesternMidPoint(Origin, Length, Width)))
                AddVertex(Vertexes, New XCAMVertex(NorthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength)))

            ElseIf CornerStyle = XCAMCornerStyle.Round Then

                ' Both left corners are rounded. A single center, the lower-left one, sits between
                ' the southern-edge and northern-edge points, and the exit point carries
                ' RotationAngle -180. This output is the same in every Type mode.
                AddVertex(Vertexes, New XCAMVertex(SouthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength)))
                AddVertex(Vertexes, New XCAMVertex(LowerLeftCircleCenter(Origin, Length, Width, CornerLength)))
                xVertex = New XCAMVertex(NorthernEdge_WesternCornerLength(Origin, Length, Width, CornerLength))
                xVertex.RotationAngle = -180
                AddVertex(Vertexes, xVertex)

            End If

        End If

    End Sub

#End Region

#Region " Generate Vertexes Of Right Corners "

    ''' <summary>
    ''' Right-side counterpart for the same Width = CornerLength/2 case. It visits the upper-right
    ''' corner before the lower-right one, because the outline is traversed clockwise. The first
    ''' test again parses as (both switches off) Or Straight. The upper-right switch is the first
    ''' parameter, and the caller passes CornerSwitches(1) and then CornerSwitches(3).
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_RightCorners(ByRef Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                          ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal UpperRightSwitch As Boolean, _
                                                          ByVal LowerRightSwitch As Boolean)

        Dim xVertex As XCAMVertex = Nothing

        If UpperRightSwitch = False And LowerRightSwitch = False Or CornerStyle = XCAMCornerStyle.Straight Then

            AddVertex(Vertexes, New XCAMVertex(UpperRightCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(LowerRightCorner(Origin, Length, Width)))

        ElseIf UpperRightSwitch = True And LowerRightSwitch = False Then

            'Upper Right Corner Enabled 

            'Draw the eastern edge
            AddVertex(Vertexes, New XCAMVertex(NorthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength)))

            ' Only the upper-right corner is treated in this branch. The order is the
            ' northern-edge point, the center in center mode, the eastern midpoint with
            ' RotationAngle -90 set in every mode, and then the sharp lower-right corner.
            If CornerStyle = XCAMCornerStyle.Round And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                AddVertex(Vertexes, New XCAMVertex(UpperRightCircleCenter(Origin, Length, Width, CornerLength)))

            End If

            xVertex = New XCAMVertex(EasternMidPoint(Origin, Length, Width))
            xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

            'Draw the Lower Right Corner
            AddVertex(Vertexes, New XCAMVertex(LowerRightCorner(Origin, Length, Width)))

        ElseIf UpperRightSwitch = False And LowerRightSwitch = True Then

            'Lower Right Corner Enabled

            'Draw the Eastern Edge
            AddVertex(Vertexes, New XCAMVertex(UpperRightCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(EasternMidPoint(Origin, Length, Width)))

            ' Only the lower-right corner is treated in this branch. The order is the sharp
            ' upper-right corner, the eastern midpoint, the center in center mode, the
            ' southern-edge point with RotationAngle -90, and then the sharp lower-right corner.
            If CornerStyle = XCAMCornerStyle.Round And Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then

                AddVertex(Vertexes, New XCAMVertex(LowerRightCircleCenter(Origin, Length, Width, CornerLength)))

            End If

            xVertex = New XCAMVertex(SouthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength))
            xVertex.RotationAngle = -90
            AddVertex(Vertexes, xVertex)

            'Draw Lower Right Corner
            AddVertex(Vertexes, New XCAMVertex(LowerRightCorner(Origin, Length, Width)))

        ElseIf UpperRightSwitch = True And LowerRightSwitch = True Then

            'Upper & Lower Right Corners Enabled

            If CornerStyle = XCAMCornerStyle.Chamfer Then

                'Draw the Northern edge and midpoint
                AddVertex(Vertexes, New XCAMVertex(NorthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength)))
                ' Both right corners are chamfered, so the east side becomes two bevels that meet
                ' at the eastern midpoint.
                AddVertex(Vertexes, New XCAMVertex(EasternMidPoint(Origin, Length, Width)))

                'Draw the southern eastern corner length
                AddVertex(Vertexes, New XCAMVertex(SouthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength)))

            ElseIf CornerStyle = XCAMCornerStyle.Round Then

                ' Both right corners are rounded. This mirrors the left side, using the
                ' upper-right center and a -180 marker on the southern-edge point.
                AddVertex(Vertexes, New XCAMVertex(NorthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength)))

                AddVertex(Vertexes, New XCAMVertex(UpperRightCircleCenter(Origin, Length, Width, CornerLength)))

                xVertex = New XCAMVertex(SouthernEdge_EasternCornerLength(Origin, Length, Width, CornerLength))
                xVertex.RotationAngle = -180
                AddVertex(Vertexes, xVertex)

            End If

        End If

    End Sub

#End Region

#Region " Generate Vertexes Of All Corners "

    ''' <summary>
    ''' Used when both Length and Width equal CornerLength/2. Vertexes is passed ByVal, which works
    ''' only because the caller has already created the list by adding the first southern midpoint.
    ''' If the list did not exist yet, the new list that AddVertex creates would be lost when this
    ''' routine returned.
    ''' </summary>
    Private Sub GenerateVertexes_4SidedShape_AllCorners(ByVal Vertexes As List(Of XCAMVertex), ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, _
                                                        ByVal CornerLength As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal CornerSwitches As List(Of Boolean))

        Dim xVertex As XCAMVertex = Nothing

        'If we are left with only one spot to plot a vertex...plot the origin and write it in
        If (CornerStyle = XCAMCornerStyle.Round) Or Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then AddVertex(Vertexes, New XCAMVertex(Origin))

        ' RotationAngle -360 marks a full turn at the southern midpoint. The caller then appends
        ' one more plain southern midpoint. The finished list is S, an optional origin, S(-360),
        ' S.
        xVertex = New XCAMVertex(SouthernMidPoint(Origin, Length, Width))
        xVertex.RotationAngle = -360
        AddVertex(Vertexes, xVertex)

    End Sub

#End Region

    ''' <summary>
    ''' Builds a closed outline for a rectangle centered on Origin and returns it rotated by
    ''' Rotation degrees about Origin. CornerSwitches is indexed as 0 upper-left, 1 upper-right, 2
    ''' lower-left and 3 lower-right. It must hold at least four entries whenever CornerStyle is not
    ''' Straight and the all-corners case is not taken; a shorter list makes the List indexer throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GenerateVertexes_4SidedShape(ByVal Origin As XCAMPoint, ByVal Rotation As Double, ByVal Length As Double, ByVal Width As Double, _
                                                 ByVal CornerStyle As XCAMCornerStyle, ByVal CornerLength As Double, ByVal CornerSwitches As List(Of Boolean)) As List(Of XCAMVertex)

        Dim Vertexes As List(Of XCAMVertex) = Nothing

        ' Straight rectangles skip the midpoint scheme. They get five vertices: lower-left,
        ' upper-left, upper-right, lower-right and lower-left again, a clockwise path that closes
        ' on its start. With Origin (10,5), Length 8 and Width 4 these are (6,3), (6,7), (14,7),
        ' (14,3), (6,3).
        If CornerStyle = XCAMCornerStyle.Straight Then

            AddVertex(Vertexes, New XCAMVertex(LowerLeftCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(UpperLeftCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(UpperRightCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(LowerRightCorner(Origin, Length, Width)))
            AddVertex(Vertexes, New XCAMVertex(LowerLeftCorner(Origin, Length, Width)))

        Else

            'Draw the South Center Point
            AddVertex(Vertexes, New XCAMVertex(SouthernMidPoint(Origin, Length, Width)))

            ' The case is chosen by exact comparison of doubles. Length 4, Width 4 and
            ' CornerLength 8 satisfy both tests and go to the all-corners routine. Length 10,
            ' Width 4 and CornerLength 8 match only the width test and use the left and right
            ' routines. Anything else, such as Width 4 with CornerLength 1, visits the four
            ' corners one at a time in clockwise order.
            If Length = CornerLength / 2 And Width = CornerLength / 2 Then

                GenerateVertexes_4SidedShape_AllCorners(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches)

            ElseIf Width = CornerLength / 2 Then

                'Generate Left
                GenerateVertexes_4SidedShape_LeftCorners(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(2), CornerSwitches(0))

                'Generate Right
                GenerateVertexes_4SidedShape_RightCorners(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(1), CornerSwitches(3))

            Else

                'Lower Left
                GenerateVertexes_4SidedShape_LowerLeft(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(2))

                'Upper Left
                GenerateVertexes_4SidedShape_UpperLeft(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(0))

                'Upper Right
                GenerateVertexes_4SidedShape_UpperRight(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(1))

                'Lower Right
                GenerateVertexes_4SidedShape_LowerRight(Vertexes, Origin, Length, Width, CornerLength, CornerStyle, CornerSwitches(3))

            End If

            'Draw the South Center Point
            AddVertex(Vertexes, New XCAMVertex(SouthernMidPoint(Origin, Length, Width)))

        End If

        'Rotate
        If Vertexes IsNot Nothing Then

            ' Rotation is applied last, after every vertex exists, so all vertices turn about the
            ' same pivot, Origin. A rotation of zero skips the Rotate call for each vertex.
            For Each xVertex As XCAMVertex In Vertexes

                If Rotation <> 0 Then xVertex.Rotate(Origin, Rotation)

            Next

        End If

        ' The result is never Nothing, because every branch adds at least one vertex.
        Return Vertexes


    End Function

#End Region

#Region " Circle "

    ''' <summary>
    ''' Describes a circle with two vertices: its center and the point on the circumference at angle
    ''' 0. Origin (2,3) with Diameter 4 gives (2,3) and (4,3).
    ''' </summary>
    Public Function GenerateVertexes_Circle(ByVal Origin As XCAMPoint, ByVal Rotation As Double, ByVal Diameter As Double, ByVal LineWidth As Double, ByVal Filled As Boolean) As List(Of XCAMVertex)

        Dim Vertexes As List(Of XCAMVertex) = Nothing

        AddVertex(Vertexes, New XCAMVertex(Origin))
        AddVertex(Vertexes, New XCAMVertex(Origin.X + Diameter / 2, Origin.Y))

        Return Vertexes

    End Function

    ''' <summary>
    ''' Describes an arc by its center and its end point. The end vertex carries the signed sweep, a
    ''' rotation direction, the end angle normalised to the range 0 to 360, and the diameter. For
    ''' example, center (0,0), diameter 4, start 30 and sweep 60 give an end angle of 90, an end
    ''' point of (0,2) up to rounding, CounterClockwise direction and AbsoluteAngle 90.
    ''' </summary>
    Public Function GenerateVertexes_Arc(ByVal xCenter As XCAMPoint, ByVal dDiameter As Double, ByVal dStartAngle As Double, ByVal dSweepAngle As Double) As List(Of XCAMVertex)

        Dim Vertexes As List(Of XCAMVertex) = Nothing
        Dim xVertex As XCAMVertex

        AddVertex(Vertexes, New XCAMVertex(xCenter))

        Dim r As Double
        Dim Radians As Double

        r = dDiameter / 2
        ' The end angle is start plus sweep, converted to radians for Cos and Sin.
        Radians = (dStartAngle + dSweepAngle) * Math.PI / 180

        xVertex = New XCAMVertex(xCenter.X + (r * System.Math.Cos(Radians)), _
                                 xCenter.Y + (r * System.Math.Sin(Radians)))

        xVertex.RotationAngle = dSweepAngle

        ' A positive sweep is counter-clockwise and a negative one is clockwise, following the
        ' usual mathematical angle convention. A zero sweep leaves RotationDirection as the
        ' constructor set it.
        If dSweepAngle > 0 Then
            xVertex.RotationDirection = PrilaRo.Direction.CounterClockwise
        ElseIf dSweepAngle < 0 Then
            xVertex.RotationDirection = PrilaRo.Direction.Clockwise
        End If

        ' Only the end angle is normalised here; RotationAngle above keeps the raw signed sweep. A
        ' start of 300 with a sweep of 120 gives RotationAngle 120 but AbsoluteAngle 60.
        xVertex.AbsoluteAngle = ConstrainAngle(dStartAngle + dSweepAngle)
        xVertex.Diameter = dDiameter

        AddVertex(Vertexes, xVertex)

        Return Vertexes

    End Function

#End Region

#Region " Line "

    ''' <summary>
    ''' EndPoint is a displacement from Origin, not an absolute point. Origin (1,1) with EndPoint
    ''' (3,4) gives the vertices (1,1) and (4,5). DetermineShape reverses this for two-vertex lists
    ''' by subtracting the first vertex from the second, which recovers (3,4).
    ''' </summary>
    Public Function GenerateVertexes_Line(ByVal Origin As XCAMPoint, ByVal EndPoint As XCAMPoint, ByVal Rotation As Double) As List(Of XCAMVertex)

        Dim Vertexes As List(Of XCAMVertex) = Nothing

        AddVertex(Vertexes, New XCAMVertex(Origin.X, Origin.Y))
        AddVertex(Vertexes, New XCAMVertex(Origin.X + EndPoint.X, Origin.Y + EndPoint.Y))

        Return Vertexes

    End Function

#End Region

    ''' <summary>
    ''' Normalises an angle in degrees to the range 0 inclusive to 360 exclusive. It adds or
    ''' subtracts 360 repeatedly, then lifts any remaining negative value. For example, 420 becomes
    ''' 60, 720 becomes 0, -360 becomes 0, and -450 becomes -90 and then 270. The loops run once per
    ''' full turn in the input, so their cost grows with the angle's size.
    ''' </summary>
    Private Function ConstrainAngle(ByVal Angle As Double) As Double

        If Angle <= -360 Then
            While Angle <= -360
                Angle = Angle + 360
            End While
        ElseIf Angle >= 360 Then
            While Angle >= 360
                Angle = Angle - 360
            End While
        End If

        ' After either loop, or when neither loop ran, the value lies strictly between -360 and
        ' 360, so a single addition is enough for negatives.
        If Angle < 0 Then Angle = Angle + 360

        Return Angle

    End Function

#Region " Poly "

    ''' <summary>
    ''' Walks the primitives of a poly, starting each one at the vertex where the previous one
    ''' ended, beginning at Origin. Lines are relative displacements. Circle primitives are arcs
    ''' whose start lies on the previous vertex. Type decides whether an arc becomes sampled points,
    ''' a center plus an end point, or an end point alone. Primitives of any other type add nothing
    ''' and leave the chaining point unchanged.
    ''' </summary>
    Public Function GenerateVertexes_Poly(ByVal Origin As XCAMPoint, ByVal Rotation As Double, ByVal xPoly As XCAMPoly, ByVal LineWidth As Double, ByVal Filled As Boolean) As List(Of XCAMVertex)

        Dim Vertexes As List(Of XCAMVertex) = Nothing
        Dim xVertex As XCAMVertex

        xVertex = New XCAMVertex(Origin)
        AddVertex(Vertexes, xVertex)

        If xPoly.Primitives IsNot Nothing Then

            ' PreviousVertex begins at Origin, so the first primitive chains from there. If
            ' Primitives is Nothing, the result is just the origin vertex.
            Dim PreviousVertex As XCAMVertex = xVertex
            For Each Primitive As XCAMPrimitive In xPoly.Primitives

                If Primitive.Type = XCAMPrimitiveType.Line Then

                    Dim xLine As XCAMLine = CType(Primitive, XCAMLine)

                    ' Line primitives store their end as an offset. With the previous vertex at
                    ' (2,3) and an EndPointX/EndPointY of (4,0), the new vertex is (6,3).
                    xVertex = New XCAMVertex(PreviousVertex.X + xLine.EndPointX, PreviousVertex.Y + xLine.EndPointY)
                    AddVertex(Vertexes, xVertex)

                ElseIf Primitive.Type = XCAMPrimitiveType.Circle Then

                    Dim xCircle As XCAMCircle = CType(Primitive, XCAMCircle)
                    ' Works back from the previous vertex to the arc's center. The previous vertex
                    ' is taken to lie on the circle at StartAngle, so the center is that point
                    ' minus the radius vector at StartAngle. A previous vertex of (5,0) with
                    ' diameter 4 and StartAngle 0 gives the center (3,0).
                    Dim CirclePoint As New XCAMVertex(PreviousVertex.X - (xCircle.Diameter / 2) * System.Math.Cos(xCircle.StartAngle * System.Math.PI / 180), _
                                                      PreviousVertex.Y - (xCircle.Diameter / 2) * System.Math.Sin(xCircle.StartAngle * System.Math.PI / 180))

                    If Type = XCAMVertexType.AllPoints Then

                        Dim Circ As New Geometry.Circle
                        Dim AngleInterval As Double

                        ' The step is one tenth of the sweep and takes the sweep's sign, so the
                        ' For loop runs in the direction of travel. A sweep of 90 from 0 samples
                        ' 9, 18, ..., 72, and a sweep of -90 samples -9, -18, ..., -72. The exact
                        ' end angle is added after the loop.
                        AngleInterval = System.Math.Abs(xCircle.SweepAngle) / 10
                        If xCircle.SweepAngle < 0 Then AngleInterval = AngleInterval * -1

                        For i As Double = (xCircle.StartAngle + AngleInterval) To (xCircle.StartAngle + xCircle.SweepAngle - (AngleInterval * 2)) Step AngleInterval

                            xVertex = New XCAMVertex(CirclePoint.X + (xCircle.Diameter / 2) * System.Math.Cos(i * System.Math.PI / 180), _
                                                     CirclePoint.Y + (xCircle.Diameter / 2) * System.Math.Sin(i * System.Math.PI / 180))
                            AddVertex(Vertexes, xVertex)

                        Next

                        ' The exact end of the arc becomes xVertex and is appended by the shared
                        ' AddVertex after this If. It then serves as the chaining point for the
                        ' next primitive.
                        xVertex = New XCAMVertex(CirclePoint.X + (xCircle.Diameter / 2) * System.Math.Cos((xCircle.StartAngle + xCircle.SweepAngle) * System.Math.PI / 180), _
                                                 CirclePoint.Y + (xCircle.Diameter / 2) * System.Math.Sin((xCircle.StartAngle + xCircle.SweepAngle) * System.Math.PI / 180))

                    Else

                        ' In center mode the center goes in before the end point, giving start,
                        ' center, end. This is the layout that DetermineShape's three-vertex
                        ' circle test reads: a start, a center, then an end that carries a
                        ' rotation direction.
                        If Type = XCAMVertexType.StartPoint_Center_Angle_EndPoint Then AddVertex(Vertexes, CirclePoint)

                        xVertex = New XCAMVertex(CirclePoint.X + (xCircle.Diameter / 2) * System.Math.Cos((xCircle.StartAngle + xCircle.SweepAngle) * System.Math.PI / 180), _
                                                 CirclePoint.Y + (xCircle.Diameter / 2) * System.Math.Sin((xCircle.StartAngle + xCircle.SweepAngle) * System.Math.PI / 180))
                        ' As in GenerateVertexes_Arc, the end vertex keeps the raw signed sweep, a
                        ' direction taken from the sweep's sign, the normalised end angle and the
                        ' diameter.
                        xVertex.RotationAngle = xCircle.SweepAngle

                        If xCircle.SweepAngle > 0 Then
                            xVertex.RotationDirection = PrilaRo.Direction.CounterClockwise
                        ElseIf xCircle.SweepAngle < 0 Then
                            xVertex.RotationDirection = PrilaRo.Direction.Clockwise
                        End If

                        xVertex.AbsoluteAngle = ConstrainAngle(xCircle.StartAngle + xCircle.SweepAngle)
                        xVertex.Diameter = xCircle.Diameter

                    End If

                    AddVertex(Vertexes, xVertex)

                End If

                ' This is updated for every primitive, so each line or arc starts where the last
                ' one ended.
                PreviousVertex = xVertex

            Next

        End If

        Return Vertexes

    End Function

#End Region

#End Region

#Region " Determine Shape "

#Region " Shape Process Functions "

#Region " 90 Degree Angle Path Turns "

    ''' <summary>
    ''' Handles a vertical segment that follows a north-east diagonal. If no winding is set yet, a
    ''' rise sets the heading to North, fixes counter-clockwise winding, counts a heading change and
    ''' adds the rise to the northward distance. It also flags the south-east corner as beveled and
    ''' stores this X as the east edge. A drop ends the trace. If the winding is already
    ''' counter-clockwise, the same updates are applied; clockwise or any other winding ends the
    ''' trace.
    ''' </summary>
    Private Function ProcessNorthEastToNorthTurn(ByVal xVertex As XCAMVertex, _
                                                 ByVal PreviousVertex As XCAMVertex, _
                                                 ByRef NorthDistanceTravelled As Double, _
                                                 ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                                 ByRef EastEdge As Double, _
                                                 ByRef Compass As CompassDirection, _
                                                 ByRef NumCompassChanges As Integer, _
                                                 ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
                SouthEastCornerSwitch = OptionalBoolean.oTrue
                EastEdge = xVertex.X

            ElseIf xVertex.Y < PreviousVertex.Y Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            PolygonContinues = False

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            'Reset Counters
            Compass = CompassDirection.North
            PathDirection = PrilaRo.Direction.CounterClockwise
            NumCompassChanges += 1
            NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
            SouthEastCornerSwitch = OptionalBoolean.oTrue
            EastEdge = xVertex.X

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment that follows a north-east diagonal. If no winding is set yet, a
    ''' move right sets the heading to East, fixes clockwise winding, counts a change and adds the
    ''' run to the eastward distance. It also flags the north-west corner and stores this Y as the
    ''' north edge. A move left ends the trace. Clockwise winding repeats the update;
    ''' counter-clockwise or any other winding ends it.
    ''' </summary>
    Private Function ProcessNorthEastToEastTurn(ByVal xVertex As XCAMVertex, _
                                                ByVal PreviousVertex As XCAMVertex, _
                                                ByRef EastDistanceTravelled As Double, _
                                                ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                                ByRef NorthEdge As Double, _
                                                ByRef Compass As CompassDirection, _
                                                ByRef NumCompassChanges As Integer, _
                                                ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1

                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                NorthWestCornerSwitch = OptionalBoolean.oTrue
                NorthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            'Reset Counters
            Compass = CompassDirection.East
            PathDirection = PrilaRo.Direction.Clockwise
            NumCompassChanges += 1
            EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
            NorthWestCornerSwitch = OptionalBoolean.oTrue
            NorthEdge = xVertex.Y

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            PolygonContinues = False

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a vertical segment that follows a north-west diagonal. If no winding is set yet, a
    ''' rise sets the heading to North, fixes clockwise winding, adds the rise to the northward
    ''' distance, flags the south-west corner and stores this X as the west edge. A drop ends the
    ''' trace. Clockwise winding repeats the update; counter-clockwise or any other winding ends the
    ''' trace.
    ''' </summary>
    Private Function ProcessNorthWestToNorthTurn(ByVal xVertex As XCAMVertex, _
                                                 ByVal PreviousVertex As XCAMVertex, _
                                                 ByRef NorthDistanceTravelled As Double, _
                                                 ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                                 ByRef WestEdge As Double, _
                                                 ByRef Compass As CompassDirection, _
                                                 ByRef NumCompassChanges As Integer, _
                                                 ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
                SouthWestCornerSwitch = OptionalBoolean.oTrue
                WestEdge = xVertex.X

            ElseIf xVertex.Y < PreviousVertex.Y Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            Compass = CompassDirection.North
            PathDirection = PrilaRo.Direction.Clockwise
            NumCompassChanges += 1
            NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
            SouthWestCornerSwitch = OptionalBoolean.oTrue
            WestEdge = xVertex.X

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            PolygonContinues = False

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment that follows a north-west diagonal. If no winding is set yet, a
    ''' move left sets the heading to West, fixes counter-clockwise winding, adds the leftward run
    ''' to the westward distance, flags the north-east corner and stores this Y as the north edge.
    ''' Counter-clockwise winding repeats the update; clockwise or any other winding ends the trace.
    ''' </summary>
    Private Function ProcessNorthWestToWestTurn(ByVal xVertex As XCAMVertex, _
                                                ByVal PreviousVertex As XCAMVertex, _
                                                ByRef WestDistanceTravelled As Double, _
                                                ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                                ByRef NorthEdge As Double, _
                                                ByRef Compass As CompassDirection, _
                                                ByRef NumCompassChanges As Integer, _
                                                ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                NorthEastCornerSwitch = OptionalBoolean.oTrue
                NorthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            PolygonContinues = False

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            Compass = CompassDirection.West
            PathDirection = PrilaRo.Direction.CounterClockwise
            NumCompassChanges += 1
            WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
            NorthEastCornerSwitch = OptionalBoolean.oTrue
            NorthEdge = xVertex.Y

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a vertical segment that follows a south-east diagonal. With clockwise winding it
    ''' sets the heading to South, counts a change, adds the drop to the southward distance, flags
    ''' the north-east corner and stores this X as the east edge. Counter-clockwise or any other
    ''' winding ends the trace.
    ''' </summary>
    Private Function ProcessSouthEastToSouthTurn(ByVal xVertex As XCAMVertex, _
                                         ByVal PreviousVertex As XCAMVertex, _
                                         ByRef SouthDistanceTravelled As Double, _
                                         ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                         ByRef EastEdge As Double, _
                                         ByRef Compass As CompassDirection, _
                                         ByRef NumCompassChanges As Integer, _
                                         ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
                NorthEastCornerSwitch = OptionalBoolean.oTrue
                EastEdge = xVertex.X

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            Compass = CompassDirection.South
            PathDirection = PrilaRo.Direction.Clockwise
            NumCompassChanges += 1
            SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
            NorthEastCornerSwitch = OptionalBoolean.oTrue
            EastEdge = xVertex.X

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            PolygonContinues = False

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment that follows a south-east diagonal. If no winding is set yet, a
    ''' move right sets the heading to East, fixes counter-clockwise winding, adds the run to the
    ''' eastward distance, flags the south-west corner and stores this Y as the south edge. A move
    ''' left ends the trace. Counter-clockwise winding repeats the update; clockwise or any other
    ''' winding ends it.
    ''' </summary>
    Private Function ProcessSouthEastToEastTurn(ByVal xVertex As XCAMVertex, _
                                            ByVal PreviousVertex As XCAMVertex, _
                                            ByRef EastDistanceTravelled As Double, _
                                            ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                            ByRef SouthEdge As Double, _
                                            ByRef Compass As CompassDirection, _
                                            ByRef NumCompassChanges As Integer, _
                                            ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                SouthWestCornerSwitch = OptionalBoolean.oTrue
                SouthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            PolygonContinues = False

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            'Reset Counters
            Compass = CompassDirection.East
            PathDirection = PrilaRo.Direction.CounterClockwise
            NumCompassChanges += 1
            EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
            SouthWestCornerSwitch = OptionalBoolean.oTrue
            SouthEdge = xVertex.Y

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a vertical segment that follows a south-west diagonal. With clockwise winding it
    ''' sets the heading to South, counts a change, adds the drop to the southward distance, flags
    ''' the north-west corner and stores this X as the west edge. Counter-clockwise or any other
    ''' winding ends the trace.
    ''' </summary>
    Private Function ProcessSouthWestToSouthTurn(ByVal xVertex As XCAMVertex, _
                                         ByVal PreviousVertex As XCAMVertex, _
                                         ByRef SouthDistanceTravelled As Double, _
                                         ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                         ByRef WestEdge As Double, _
                                         ByRef Compass As CompassDirection, _
                                         ByRef NumCompassChanges As Integer, _
                                         ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
                NorthWestCornerSwitch = OptionalBoolean.oTrue
                WestEdge = xVertex.X

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            Compass = CompassDirection.South
            PathDirection = PrilaRo.Direction.Clockwise
            NumCompassChanges += 1
            SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
            NorthWestCornerSwitch = OptionalBoolean.oTrue
            WestEdge = xVertex.X

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            PolygonContinues = False

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment that follows a south-west diagonal. If no winding is set yet, a
    ''' move left sets the heading to West, fixes clockwise winding, adds the leftward run to the
    ''' westward distance, flags the south-east corner and stores this Y as the south edge.
    ''' Clockwise winding repeats the update; counter-clockwise or any other winding ends the trace.
    ''' </summary>
    Private Function ProcessSouthWestToWestTurn(ByVal xVertex As XCAMVertex, _
                                                ByVal PreviousVertex As XCAMVertex, _
                                                ByRef WestDistanceTravelled As Double, _
                                                ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                                ByRef SouthEdge As Double, _
                                                ByRef Compass As CompassDirection, _
                                                ByRef NumCompassChanges As Integer, _
                                                ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                SouthEastCornerSwitch = OptionalBoolean.oTrue
                SouthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                PolygonContinues = False

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            Compass = CompassDirection.West
            PathDirection = PrilaRo.Direction.Clockwise
            NumCompassChanges += 1
            WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
            SouthEastCornerSwitch = OptionalBoolean.oTrue
            SouthEdge = xVertex.Y

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            PolygonContinues = False

        Else

            PolygonContinues = False

        End If


        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment while the heading is North, which is a square turn at the top
    ''' of a side. Moving right is a right turn (clockwise, at the north-west corner) and moving
    ''' left is a left turn (counter-clockwise, at the north-east corner). The first such turn fixes
    ''' the winding. A turn that agrees with the winding counts a change, adds the distance, sets
    ''' the passed corner's length and Straight style, and stores this Y as the north edge.
    ''' </summary>
    Private Function ProcessNorth90DegreeTurn(ByVal xVertex As XCAMVertex, _
                                                    ByVal PreviousVertex As XCAMVertex, _
                                                    ByRef WestDistanceTravelled As Double, _
                                                    ByRef EastDistanceTravelled As Double, _
                                                    ByRef NorthWestCornerLength As Double, _
                                                    ByRef NorthEastCornerLength As Double, _
                                                    ByRef NorthWestCornerStyle As XCAMCornerStyle, _
                                                    ByRef NorthEastCornerStyle As XCAMCornerStyle, _
                                                    ByRef NorthEdge As Double, _
                                                    ByRef Compass As CompassDirection, _
                                                     ByRef NumCompassChanges As Integer, _
                                                    ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                ' The north-west corner length becomes the whole eastward distance travelled so
                ' far. In the rectangle traced under DetermineRect this is 4.
                NorthWestCornerLength = EastDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                NorthEastCornerLength = WestDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xVertex.Y

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                NorthWestCornerLength = EastDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xVertex.Y

            End If

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                NorthEastCornerLength = WestDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xVertex.Y

            End If

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a horizontal segment while the heading is South. Moving west is a right turn
    ''' (clockwise, at the south-east corner) and moving east is a left turn (counter-clockwise, at
    ''' the south-west corner). An agreeing turn counts a change, adds the distance, sets the passed
    ''' corner's length and Straight style, and stores this Y as the south edge. In the traced
    ''' rectangle, the step (4,0) to (0,0) lands here with clockwise winding and gives West, a
    ''' westward distance of 4 and SouthEdge 0.
    ''' </summary>
    Private Function ProcessSouth90DegreeTurn(ByVal xVertex As XCAMVertex, _
                                                ByVal PreviousVertex As XCAMVertex, _
                                                ByRef WestDistanceTravelled As Double, _
                                                ByRef EastDistanceTravelled As Double, _
                                                ByRef SouthWestCornerLength As Double, _
                                                ByRef SouthEastCornerLength As Double, _
                                                ByRef SouthWestCornerStyle As XCAMCornerStyle, _
                                                ByRef SouthEastCornerStyle As XCAMCornerStyle, _
                                                ByRef SouthEdge As Double, _
                                                ByRef Compass As CompassDirection, _
                                                 ByRef NumCompassChanges As Integer, _
                                                ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                SouthWestCornerLength = EastDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xVertex.Y

            ElseIf xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                SouthEastCornerLength = WestDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xVertex.Y

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            If xVertex.X < PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.West
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                WestDistanceTravelled = WestDistanceTravelled + (PreviousVertex.X - xVertex.X)
                SouthEastCornerLength = WestDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xVertex.Y

            End If

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                EastDistanceTravelled = EastDistanceTravelled + (xVertex.X - PreviousVertex.X)
                SouthWestCornerLength = EastDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xVertex.Y

            End If

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a vertical segment while the heading is East. A rise is a left turn
    ''' (counter-clockwise, at the south-east corner) and a drop is a right turn (clockwise, at the
    ''' north-east corner). An agreeing turn counts a change, adds the rise or drop to the northward
    ''' or southward distance, stores a corner length with Straight style, and stores this X as the
    ''' east edge. The first turn fixes the winding.
    ''' </summary>
    Private Function ProcessEast90DegreeTurn(ByVal xVertex As XCAMVertex, _
                                                  ByVal PreviousVertex As XCAMVertex, _
                                                  ByRef NorthDistanceTravelled As Double, _
                                                  ByRef SouthDistanceTravelled As Double, _
                                                  ByRef NorthEastCornerLength As Double, _
                                                  ByRef SouthEastCornerLength As Double, _
                                                  ByRef NorthEastCornerStyle As XCAMCornerStyle, _
                                                  ByRef SouthEastCornerStyle As XCAMCornerStyle, _
                                                  ByRef EastEdge As Double, _
                                                  ByRef Compass As CompassDirection, _
                                                   ByRef NumCompassChanges As Integer, _
                                                  ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                NorthDistanceTravelled = NorthDistanceTravelled + (xVertex.Y - PreviousVertex.Y)
                SouthEastCornerLength = NorthDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xVertex.X

            ElseIf xVertex.Y < PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
                NorthEastCornerLength = NorthDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xVertex.X

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            If xVertex.Y < PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled = SouthDistanceTravelled + (PreviousVertex.Y - xVertex.Y)
                ' The north-east corner length takes the southward distance so far, which is 2 in
                ' the traced rectangle, where the step (4,2) to (4,0) arrives with clockwise
                ' winding.
                NorthEastCornerLength = SouthDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xVertex.X

            End If

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                NorthDistanceTravelled = NorthDistanceTravelled + (xVertex.Y - PreviousVertex.Y)
                SouthEastCornerLength = NorthDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xVertex.X

            End If

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Handles a vertical segment while the heading is West. A rise is a right turn (clockwise, at
    ''' the south-west corner) and a drop is a left turn (counter-clockwise, at the north-west
    ''' corner). An agreeing turn counts a change, adds to the northward or southward distance, and
    ''' stores this X as the west edge. The first turn fixes the winding.
    ''' </summary>
    Private Function ProcessWest90DegreeTurn(ByVal xVertex As XCAMVertex, _
                                                  ByVal PreviousVertex As XCAMVertex, _
                                                  ByRef NorthDistanceTravelled As Double, _
                                                  ByRef SouthDistanceTravelled As Double, _
                                                  ByRef NorthWestCornerLength As Double, _
                                                  ByRef SouthWestCornerLength As Double, _
                                                  ByRef NorthWestCornerStyle As XCAMCornerStyle, _
                                                  ByRef SouthWestCornerStyle As XCAMCornerStyle, _
                                                  ByRef WestEdge As Double, _
                                                  ByRef Compass As CompassDirection, _
                                                   ByRef NumCompassChanges As Integer, _
                                                  ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If PathDirection = PrilaRo.Direction.None Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
                ' The south-west corner length becomes the whole northward distance so far, with
                ' Straight style.
                SouthWestCornerLength = NorthDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xVertex.X

            ElseIf xVertex.Y < PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += PreviousVertex.Y - xVertex.Y
                NorthWestCornerLength = NorthDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xVertex.X

            End If

        ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

            If xVertex.Y > PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.North
                PathDirection = PrilaRo.Direction.Clockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y
                SouthWestCornerLength = NorthDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xVertex.X

            End If

        ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

            If xVertex.Y < PreviousVertex.Y Then

                'Reset Counters
                Compass = CompassDirection.South
                PathDirection = PrilaRo.Direction.CounterClockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += PreviousVertex.Y - xVertex.Y
                NorthWestCornerLength = NorthDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xVertex.X

            End If

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

#End Region

#Region " 45 Degree Angle Lines "

    ''' <summary>
    ''' Records the totals for a move up and to the right: the run goes to the eastward distance,
    ''' the rise goes to the northward distance, and the heading becomes NorthEast. It never stops
    ''' the trace, because its callers decide when a diagonal is allowed. A diagonal from (0,0) to
    ''' (2,2) adds 2 to each total.
    ''' </summary>
    Private Function Process45DegreeAngle(ByVal xVertex As XCAMVertex, _
                                          ByVal PreviousVertex As XCAMVertex, _
                                          ByRef NorthDistanceTravelled As Double, _
                                          ByRef EastDistanceTravelled As Double, _
                                          ByRef Compass As CompassDirection) As Boolean

        Dim PolygonContinues As Boolean = True

        EastDistanceTravelled += xVertex.X - PreviousVertex.X
        NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y

        Compass = CompassDirection.NorthEast

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Records a move up and to the left. The leftward run goes into the westward-distance
    ''' parameter and the rise into the northward one, both as positive amounts, and the heading
    ''' becomes NorthWest.
    ''' </summary>
    Private Function Process135DegreeAngle(ByVal xVertex As XCAMVertex, _
                                            ByVal PreviousVertex As XCAMVertex, _
                                            ByRef NorthDistanceTravelled As Double, _
                                            ByRef WestDistanceTravelled As Double, _
                                            ByRef Compass As CompassDirection) As Boolean

        Dim PolygonContinues As Boolean = True


        WestDistanceTravelled += PreviousVertex.X - xVertex.X
        NorthDistanceTravelled += xVertex.Y - PreviousVertex.Y

        Compass = CompassDirection.NorthWest

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Records a move down and to the left. Both the leftward run and the drop are added as
    ''' positive amounts, and the heading becomes SouthWest.
    ''' </summary>
    Private Function Process225DegreeAngle(ByVal xVertex As XCAMVertex, _
                                           ByVal PreviousVertex As XCAMVertex, _
                                           ByRef SouthDistanceTravelled As Double, _
                                           ByRef WestDistanceTravelled As Double, _
                                           ByRef Compass As CompassDirection) As Boolean

        Dim PolygonContinues As Boolean = True

        'Determine the change in direction.
        WestDistanceTravelled += PreviousVertex.X - xVertex.X
        SouthDistanceTravelled += PreviousVertex.Y - xVertex.Y

        Compass = CompassDirection.SouthWest

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Records a move down and to the right. The run and the drop are added as positive amounts,
    ''' and the heading becomes SouthEast.
    ''' </summary>
    Private Function Process315DegreeAngle(ByVal xVertex As XCAMVertex, _
                                           ByVal PreviousVertex As XCAMVertex, _
                                           ByRef SouthDistanceTravelled As Double, _
                                           ByRef EastDistanceTravelled As Double, _
                                           ByRef Compass As CompassDirection) As Boolean

        Dim PolygonContinues As Boolean = True

        'Determine the change in direction.
        EastDistanceTravelled += xVertex.X - PreviousVertex.X
        SouthDistanceTravelled += PreviousVertex.Y - xVertex.Y

        Compass = CompassDirection.SouthEast

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Decides whether a north-east diagonal may continue the outline, based on the heading before
    ''' it. As the first segment it only records the move. After East it is the bevel at the
    ''' south-east corner of a counter-clockwise path, so it fixes or confirms that winding and
    ''' flags the corner. After North it is the bevel at the north-west corner of a clockwise path,
    ''' and it flags that corner. After West or South, or against the established winding, the trace
    ''' ends.
    ''' </summary>
    Private Function Process45DegreeDiagonal(ByVal xVertex As XCAMVertex, _
                                             ByVal PreviousVertex As XCAMVertex, _
                                             ByRef NorthDistanceTravelled As Double, _
                                             ByRef EastDistanceTravelled As Double, _
                                             ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                             ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                             ByRef Compass As CompassDirection, _
                                             ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If Compass = CompassDirection.None Then

            PolygonContinues = Process45DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

        ElseIf Compass = CompassDirection.West Then

            'If we were travelling West then traveling East will 
            'just create a point
            PolygonContinues = False

        ElseIf Compass = CompassDirection.East Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process45DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

                SouthEastCornerSwitch = OptionalBoolean.oTrue
                PathDirection = PrilaRo.Direction.CounterClockwise

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = Process45DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

                SouthEastCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = False

            Else

                PolygonContinues = False

            End If

        ElseIf Compass = CompassDirection.North Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process45DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

                NorthWestCornerSwitch = OptionalBoolean.oTrue
                PathDirection = PrilaRo.Direction.Clockwise

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = False

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = Process45DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

                NorthWestCornerSwitch = OptionalBoolean.oTrue
                PathDirection = PrilaRo.Direction.Clockwise

            Else

                'Might have another direction other than clockwise/counter-clockwise.
                PolygonContinues = False

            End If

        ElseIf Compass = CompassDirection.South Then

            'If we were traveling South then branching off into a 45-degree bevel
            'would create a point instead of a rectangle.

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Decides whether a north-west diagonal may continue the outline. After West it is the bevel
    ''' at the south-west corner of a clockwise path. After North it is the bevel at the north-east
    ''' corner of a counter-clockwise path. Each case fixes or confirms its winding and flags its
    ''' corner. After East or South, against the winding, or from any other heading, the trace ends.
    ''' </summary>
    Private Function Process135DegreeDiagonal(ByVal xVertex As XCAMVertex, _
                                     ByVal PreviousVertex As XCAMVertex, _
                                     ByRef NorthDistanceTravelled As Double, _
                                     ByRef EastDistanceTravelled As Double, _
                                     ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                     ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                     ByRef Compass As CompassDirection, _
                                     ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If Compass = CompassDirection.None Then

            PolygonContinues = Process135DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

        ElseIf Compass = CompassDirection.West Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process135DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.Clockwise
                SouthWestCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = False

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = Process135DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                SouthWestCornerSwitch = OptionalBoolean.oTrue

            Else

                'Might have another direction other than clockwise/counter-clockwise.
                PolygonContinues = False

            End If

        ElseIf Compass = CompassDirection.East Then

            'If we were travelling East then traveling 135 degrees to the west will 
            'just create a point
            PolygonContinues = False

        ElseIf Compass = CompassDirection.North Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process135DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.CounterClockwise
                NorthEastCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = Process135DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                NorthEastCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = False

            Else

                PolygonContinues = False

            End If


        ElseIf Compass = CompassDirection.South Then

            'If we were traveling South then branching off into a 135-degree bevel
            'would create a point instead of a rectangle.
            PolygonContinues = False

        Else

            'Abnormal Compass Source
            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Decides whether a south-west diagonal may continue the outline. After West it is the bevel
    ''' at the north-west corner of a counter-clockwise path. After South it is the bevel at the
    ''' south-east corner of a clockwise path. Each case fixes or confirms its winding and flags its
    ''' corner. After East or North, against the winding, or from any other heading, the trace ends.
    ''' </summary>
    Private Function Process225DegreeDiagonal(ByVal xVertex As XCAMVertex, _
                                           ByVal PreviousVertex As XCAMVertex, _
                                           ByRef NorthDistanceTravelled As Double, _
                                           ByRef EastDistanceTravelled As Double, _
                                           ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                           ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                           ByRef Compass As CompassDirection, _
                                           ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If Compass = CompassDirection.None Then

            PolygonContinues = Process225DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

        ElseIf Compass = CompassDirection.West Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process225DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.CounterClockwise
                NorthWestCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = Process225DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                NorthWestCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = False

            Else

                PolygonContinues = False

            End If

        ElseIf Compass = CompassDirection.East Then

            'If we were initially traveling east than branching off into a
            '225-degree angle would just create another point.
            PolygonContinues = False

        ElseIf Compass = CompassDirection.North Then

            PolygonContinues = False


        ElseIf Compass = CompassDirection.South Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process225DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.Clockwise
                SouthEastCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = False

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = Process225DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                SouthEastCornerSwitch = OptionalBoolean.oTrue

            Else

                PolygonContinues = False

            End If

        Else

            PolygonContinues = False

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Decides whether a south-east diagonal may continue the outline. After East it is the bevel
    ''' at the north-east corner of a clockwise path. After South it is the bevel at the south-west
    ''' corner of a counter-clockwise path. Each case fixes or confirms its winding and flags its
    ''' corner. After West or North, or against the winding, the trace ends.
    ''' </summary>
    Private Function Process315DegreeDiagonal(ByVal xVertex As XCAMVertex, _
                                              ByVal PreviousVertex As XCAMVertex, _
                                     ByRef NorthDistanceTravelled As Double, _
                                     ByRef EastDistanceTravelled As Double, _
                                     ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                     ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                     ByRef Compass As CompassDirection, _
                                     ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If Compass = CompassDirection.None Then

            PolygonContinues = Process315DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)

        ElseIf Compass = CompassDirection.West Then

            'If we were traveling West then heading east for 
            'a polygon will always just create a point.
            PolygonContinues = False

        ElseIf Compass = CompassDirection.East Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process315DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.Clockwise
                NorthEastCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = False

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = Process315DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                NorthEastCornerSwitch = OptionalBoolean.oTrue

            Else

                PolygonContinues = False

            End If

        ElseIf Compass = CompassDirection.North Then

            PolygonContinues = False

        ElseIf Compass = CompassDirection.South Then

            If PathDirection = PrilaRo.Direction.None Then

                PolygonContinues = Process315DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = PrilaRo.Direction.CounterClockwise
                SouthWestCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.CounterClockwise Then

                PolygonContinues = Process315DegreeAngle(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                SouthWestCornerSwitch = OptionalBoolean.oTrue

            ElseIf PathDirection = PrilaRo.Direction.Clockwise Then

                PolygonContinues = False

            Else

                PolygonContinues = False

            End If

        End If

        Return PolygonContinues

    End Function

#End Region

#Region " 45 Degree Slope Lines "

    ''' <summary>
    ''' A slope of +1 means either up-right or down-left, and the sign of the X change picks which.
    ''' Equal X never reaches here, because DetermineRect catches vertical segments first.
    ''' </summary>
    Private Function ProcessPositiveSlopeDiagonal(ByVal xVertex As XCAMVertex, _
                                                  ByVal PreviousVertex As XCAMVertex, _
                                                  ByRef NorthDistanceTravelled As Double, _
                                                  ByRef EastDistanceTravelled As Double, _
                                                  ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                                  ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                                  ByRef Compass As CompassDirection, _
                                                  ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If xVertex.X > PreviousVertex.X Then

            PolygonContinues = Process45DegreeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, NorthWestCornerSwitch, SouthEastCornerSwitch, Compass, PathDirection)

        Else

            PolygonContinues = Process225DegreeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, NorthWestCornerSwitch, SouthEastCornerSwitch, Compass, PathDirection)

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' A slope of -1 means either up-left, when X decreases, or down-right, when X increases.
    ''' </summary>
    Private Function ProcessNegativeSlopeDiagonal(ByVal xVertex As XCAMVertex, _
                                                  ByVal PreviousVertex As XCAMVertex, _
                                                  ByRef NorthDistanceTravelled As Double, _
                                                  ByRef EastDistanceTravelled As Double, _
                                                  ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                                  ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                                  ByRef Compass As CompassDirection, _
                                                  ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        If xVertex.X < PreviousVertex.X Then

            PolygonContinues = Process135DegreeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, NorthEastCornerSwitch, SouthWestCornerSwitch, Compass, PathDirection)

        Else

            PolygonContinues = Process315DegreeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, NorthEastCornerSwitch, SouthWestCornerSwitch, Compass, PathDirection)

        End If

        Return PolygonContinues

    End Function

#End Region


    ''' <summary>
    ''' Routes a vertical segment according to the current heading. The first segment sets North or
    ''' South. A segment along the current heading adds to its distance, and one that reverses it
    ''' ends the trace. A segment that follows a horizontal or diagonal heading goes to the matching
    ''' turn routine. Every state value is ByRef, so these routines update DetermineRect's locals
    ''' directly.
    ''' </summary>
    Private Function ProcessVerticalLine(ByVal xVertex As XCAMVertex, _
                                         ByVal PreviousVertex As XCAMVertex, _
                                         ByRef NorthDistanceTravelled As Double, _
                                         ByRef SouthDistanceTravelled As Double, _
                                         ByRef WestEdge As Double, _
                                         ByRef EastEdge As Double, _
                                         ByRef NorthWestCornerLength As Double, _
                                         ByRef NorthEastCornerLength As Double, _
                                         ByRef SouthWestCornerLength As Double, _
                                         ByRef SouthEastCornerLength As Double, _
                                         ByRef NorthWestCornerStyle As XCAMCornerStyle, _
                                         ByRef SouthWestCornerStyle As XCAMCornerStyle, _
                                         ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                         ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                         ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                         ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                         ByRef Compass As CompassDirection, _
                                         ByRef NumCompassChanges As Integer, _
                                         ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        'Process vertical line.
        If Compass = CompassDirection.None Then

            'No compass direction has been originated, this is the start of the shape.

            'Did we start on the lower left corner by heading north?
            If xVertex.Y > PreviousVertex.Y Then

                ' The first segment sets only the heading and its distance; the winding stays
                ' unset until the first turn. A zero-length segment matches neither test and
                ' changes nothing.
                Compass = CompassDirection.North
                NorthDistanceTravelled += (xVertex.Y - PreviousVertex.Y)
                NumCompassChanges += 1

                'Did we start on the upper left corner by heading south?
            ElseIf xVertex.Y < PreviousVertex.Y Then

                Compass = CompassDirection.South
                SouthDistanceTravelled += (PreviousVertex.Y - xVertex.Y)
                NumCompassChanges += 1

            End If

            'We are already going west.
        ElseIf Compass = CompassDirection.West Then

            PolygonContinues = ProcessWest90DegreeTurn(xVertex, PreviousVertex, NorthDistanceTravelled, SouthDistanceTravelled, NorthWestCornerLength, SouthWestCornerLength, NorthWestCornerStyle, SouthWestCornerStyle, WestEdge, Compass, NumCompassChanges, PathDirection)


            'We are already going east.
        ElseIf Compass = CompassDirection.East Then

            PolygonContinues = ProcessEast90DegreeTurn(xVertex, PreviousVertex, NorthDistanceTravelled, SouthDistanceTravelled, NorthEastCornerLength, SouthEastCornerLength, NorthWestCornerStyle, SouthWestCornerStyle, EastEdge, Compass, NumCompassChanges, PathDirection)

            'If we are currently going northwards, positive direction is north.
        ElseIf Compass = CompassDirection.North Then

            'Process northern trace
            If xVertex.Y > PreviousVertex.Y Then
                ' Continuing North adds to the same side's length. Any step that does not rise
                ' ends the trace, including a zero-length one.
                NorthDistanceTravelled += (xVertex.Y - PreviousVertex.Y)
            Else
                PolygonContinues = False
            End If


        ElseIf Compass = CompassDirection.South Then

            'Process southern trace
            If xVertex.Y < PreviousVertex.Y Then
                ' Continuing South adds to the same side's length. Any step that does not fall
                ' ends the trace.
                SouthDistanceTravelled += (PreviousVertex.Y - xVertex.Y)
            Else
                PolygonContinues = False
            End If

            'We Are Already travelling Diagonally. Lets see if we continue.
        ElseIf Compass = CompassDirection.NorthEast Then

            PolygonContinues = ProcessNorthEastToNorthTurn(xVertex, PreviousVertex, NorthDistanceTravelled, SouthEastCornerSwitch, EastEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.NorthWest Then

            PolygonContinues = ProcessNorthWestToNorthTurn(xVertex, PreviousVertex, NorthDistanceTravelled, SouthWestCornerSwitch, WestEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.SouthEast Then

            PolygonContinues = ProcessSouthEastToSouthTurn(xVertex, PreviousVertex, SouthDistanceTravelled, NorthEastCornerSwitch, EastEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.SouthWest Then

            PolygonContinues = ProcessSouthWestToSouthTurn(xVertex, PreviousVertex, SouthDistanceTravelled, NorthWestCornerSwitch, WestEdge, Compass, NumCompassChanges, PathDirection)

        End If

        Return PolygonContinues

    End Function

    ''' <summary>
    ''' Horizontal counterpart of ProcessVerticalLine. The first segment sets East or West, a move
    ''' along the heading adds to its distance, and a reversal ends the trace. A segment that
    ''' follows North, South or a diagonal heading goes to the matching turn routine.
    ''' </summary>
    Private Function ProcessHorizontalLine(ByVal xVertex As XCAMVertex, _
                                           ByVal PreviousVertex As XCAMVertex, _
                                           ByRef WestDistanceTravelled As Double, _
                                           ByRef EastDistanceTravelled As Double, _
                                           ByRef NorthEdge As Double, _
                                           ByRef SouthEdge As Double, _
                                           ByRef NorthWestCornerLength As Double, _
                                           ByRef NorthEastCornerLength As Double, _
                                           ByRef SouthWestCornerLength As Double, _
                                           ByRef SouthEastCornerLength As Double, _
                                           ByRef NorthWestCornerStyle As XCAMCornerStyle, _
                                           ByRef NorthEastCornerStyle As XCAMCornerStyle, _
                                           ByRef SouthWestCornerStyle As XCAMCornerStyle, _
                                           ByRef SouthEastCornerStyle As XCAMCornerStyle, _
                                           ByRef NorthWestCornerSwitch As OptionalBoolean, _
                                           ByRef NorthEastCornerSwitch As OptionalBoolean, _
                                           ByRef SouthWestCornerSwitch As OptionalBoolean, _
                                           ByRef SouthEastCornerSwitch As OptionalBoolean, _
                                           ByRef Compass As CompassDirection, _
                                           ByRef NumCompassChanges As Integer, _
                                           ByRef PathDirection As PrilaRo.Direction) As Boolean

        Dim PolygonContinues As Boolean = True

        'Process horizontal trace
        If Compass = CompassDirection.None Then

            'No compass direction has been originated, this is the start of the shape.
            If xVertex.X > PreviousVertex.X Then

                'Reset Counters
                Compass = CompassDirection.East
                EastDistanceTravelled += xVertex.X - PreviousVertex.X
                NumCompassChanges += 1

            ElseIf xVertex.X < PreviousVertex.X Then

                Compass = CompassDirection.West
                WestDistanceTravelled += PreviousVertex.X - xVertex.X
                NumCompassChanges += 1

            End If

        ElseIf Compass = CompassDirection.West Then

            'We are already going west. Heading back east ends the trace.
            If xVertex.X > PreviousVertex.X Then

                ' A step back east while heading West ends the trace. An equal X, meaning a
                ' zero-length step, falls to the Else branch and adds nothing.
                PolygonContinues = False

            Else

                'Program continues heading west.
                WestDistanceTravelled += PreviousVertex.X - xVertex.X

            End If

        ElseIf Compass = CompassDirection.East Then

            'We are already going east. Heading back west ends the trace.
            If xVertex.X < PreviousVertex.X Then

                ' A step back west while heading East ends the trace; an equal X adds zero.
                PolygonContinues = False

            Else

                'Program continues heading east.
                EastDistanceTravelled += xVertex.X - PreviousVertex.X

            End If

        ElseIf Compass = CompassDirection.North Then

            PolygonContinues = ProcessNorth90DegreeTurn(xVertex, PreviousVertex, WestDistanceTravelled, EastDistanceTravelled, NorthWestCornerLength, NorthEastCornerLength, NorthWestCornerStyle, NorthEastCornerStyle, NorthEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.South Then

            PolygonContinues = ProcessSouth90DegreeTurn(xVertex, PreviousVertex, WestDistanceTravelled, EastDistanceTravelled, SouthWestCornerLength, SouthEastCornerLength, SouthWestCornerStyle, SouthEastCornerStyle, SouthEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.NorthEast Then

            PolygonContinues = ProcessNorthEastToEastTurn(xVertex, PreviousVertex, EastDistanceTravelled, NorthWestCornerSwitch, NorthEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.NorthWest Then

            PolygonContinues = ProcessNorthWestToWestTurn(xVertex, PreviousVertex, WestDistanceTravelled, NorthEastCornerSwitch, NorthEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.SouthEast Then

            PolygonContinues = ProcessSouthEastToEastTurn(xVertex, PreviousVertex, EastDistanceTravelled, SouthWestCornerSwitch, SouthEdge, Compass, NumCompassChanges, PathDirection)

        ElseIf Compass = CompassDirection.SouthWest Then

            PolygonContinues = ProcessSouthWestToWestTurn(xVertex, PreviousVertex, WestDistanceTravelled, SouthEastCornerSwitch, SouthEdge, Compass, NumCompassChanges, PathDirection)

        End If

        Return PolygonContinues

    End Function

#End Region

    ''' <summary>
    ''' Walks the vertex list one segment at a time and reports a square or rectangle when the path
    ''' is a closed loop of axis-aligned sides, optionally cut by 45-degree bevels. The loop must
    ''' make exactly four heading changes, and opposite sides must travel equal distances. Anything
    ''' else yields PrimitiveType None. Only vertices without a rotation direction take part, and
    ''' the first vertex that has one stops the walk, so a list holding arc end points is never
    ''' reported as a rectangle.
    ''' </summary>
    Private Function DetermineRect(ByVal xVertexes As List(Of XCAMVertex)) As XCAMShapeInfo

        Dim WestDistanceTravelled As Double
        Dim EastDistanceTravelled As Double
        Dim NorthDistanceTravelled As Double
        Dim SouthDistanceTravelled As Double
        ' Compass is the current heading, and PathDirection is the winding once the first turn
        ' fixes it. NumCompassChanges counts the first heading plus each square turn; diagonals
        ' change Compass but do not add to the count.
        Dim Compass As CompassDirection
        Dim PathDirection As PrilaRo.Direction
        Dim NumCompassChanges As Integer
        'Corner Switches
        Dim NorthWestCornerSwitch As OptionalBoolean
        ' A switch is set to oTrue when a bevel is seen at that corner. Lengths and styles are set
        ' at square turns. The values not set by the routines keep their type defaults.
        Dim NorthEastCornerSwitch As OptionalBoolean
        Dim SouthWestCornerSwitch As OptionalBoolean
        Dim SouthEastCornerSwitch As OptionalBoolean
        'Corner Lengths
        Dim NorthWestCornerLength As Double
        Dim NorthEastCornerLength As Double
        Dim SouthWestCornerLength As Double
        Dim SouthEastCornerLength As Double
        'Corner Style
        Dim NorthWestCornerStyle As XCAMCornerStyle
        Dim NorthEastCornerStyle As XCAMCornerStyle
        Dim SouthWestCornerStyle As XCAMCornerStyle
        Dim SouthEastCornerStyle As XCAMCornerStyle
        'Outer Edges
        Dim EastEdge As Double
        ' The edges record the X of the east and west sides and the Y of the north and south sides
        ' as the turn routines pass them. They give the center at the end.
        Dim NorthEdge As Double
        Dim WestEdge As Double
        Dim SouthEdge As Double

        Dim PreviousVertex As XCAMVertex = Nothing
        Dim LoopIndex As Integer = 0
        Dim PolygonContinues As Boolean
        Dim PolygonCompleted As Boolean
        Dim SquareSize As Double

        SquareSize = 0
        Compass = CompassDirection.None
        PathDirection = PrilaRo.Direction.None
        PolygonCompleted = False
        NumCompassChanges = 0
        NorthDistanceTravelled = 0
        SouthDistanceTravelled = 0
        EastDistanceTravelled = 0
        WestDistanceTravelled = 0
        NorthEdge = 0
        SouthEdge = 0
        EastEdge = 0
        WestEdge = 0
        PolygonContinues = True

        ' The result starts as None and is filled in only when every rectangle test passes.
        Dim xFeatureInfo As New XCAMShapeInfo
        Dim FeatureCornerStyle As XCAMCornerStyle = XCAMCornerStyle.Straight
        Dim CornerLength As Double = 0

        xFeatureInfo.PrimitiveType = XCAMPrimitiveType.None

        If xVertexes IsNot Nothing Then

            ' The first vertex must have no rotation direction, and it also serves as
            ' PreviousPolyVertex, the point the path must return to. Reading index 0 assumes a
            ' non-empty list, which DetermineShape ensures by calling this only for five or more
            ' vertices.
            If xVertexes(LoopIndex).RotationDirection = PrilaRo.Direction.None Then

                Dim PreviousPolyVertex As XCAMVertex
                PreviousPolyVertex = xVertexes(LoopIndex)

                ' The walk stops at the end of the list or as soon as any routine returns False.
                ' Worked trace for (0,0), (0,2), (4,2), (4,0), (0,0): the first vertex only sets
                ' PreviousVertex. Then the heading becomes North with 2, a right turn to East with
                ' 4 fixes clockwise winding, a turn to South adds 2, and a final turn to West adds
                ' 4. That makes four heading changes.
                While LoopIndex < xVertexes.Count And PolygonContinues = True

                    Dim xVertex As XCAMVertex
                    xVertex = xVertexes(LoopIndex)

                    'It's important to determine if a vertex is sitting on the rotational origin
                    'or just apparently at the rotational origin but with instructions to travel somewhere.
                    If LoopIndex <> xVertexes.Count AndAlso xVertex.RotationDirection = PrilaRo.Direction.None Then

                        If PreviousVertex IsNot Nothing Then

                            'We are currently testing a closed polygon.
                            If xVertex.X = PreviousPolyVertex.X And xVertex.Y = PreviousPolyVertex.Y And LoopIndex + 1 = xVertexes.Count Then
                                ' The loop counts as closed only when the last vertex coincides
                                ' exactly with the first. Reaching the start earlier does not set
                                ' this, and a walk that stops before the end leaves it False.
                                PolygonCompleted = True
                            End If


                            'Determine the turn by comparing the xVertex to the previous one.

                            'Process Vertical Path Trace.
                            If xVertex.X = PreviousVertex.X Then

                                ' Exactly equal X means vertical and exactly equal Y means
                                ' horizontal, tested in that order, so a zero-length segment is
                                ' handled as vertical.
                                PolygonContinues = ProcessVerticalLine(xVertex, PreviousVertex, NorthDistanceTravelled, SouthDistanceTravelled, _
                                                                       WestEdge, EastEdge, NorthWestCornerLength, NorthEastCornerLength, _
                                                                       SouthWestCornerLength, SouthEastCornerLength, NorthWestCornerStyle, _
                                                                       SouthWestCornerStyle, NorthWestCornerSwitch, NorthEastCornerSwitch, _
                                                                       SouthWestCornerSwitch, SouthEastCornerSwitch, Compass, NumCompassChanges, _
                                                                       PathDirection)


                                'Process Horizontal Path Trace
                            ElseIf xVertex.Y = PreviousVertex.Y Then

                                PolygonContinues = ProcessHorizontalLine(xVertex, PreviousVertex, WestDistanceTravelled, EastDistanceTravelled, _
                                                                         NorthEdge, SouthEdge, NorthWestCornerLength, NorthEastCornerLength, _
                                                                         SouthWestCornerLength, SouthEastCornerLength, NorthWestCornerStyle, _
                                                                         NorthEastCornerStyle, SouthWestCornerStyle, SouthEastCornerStyle, _
                                                                         NorthWestCornerSwitch, NorthEastCornerSwitch, SouthWestCornerSwitch, _
                                                                         SouthEastCornerSwitch, Compass, NumCompassChanges, PathDirection)

                                'Process Positive Slope Traces
                            ElseIf xVertex.Slope(PreviousVertex) = 1 Then

                                ' Diagonals are accepted only when Slope reports exactly +1 or -1.
                                ' Any other direction, such as a 30-degree edge, ends the trace,
                                ' and DetermineShape then reports the list as a poly.
                                PolygonContinues = ProcessPositiveSlopeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, _
                                                                                NorthWestCornerSwitch, SouthEastCornerSwitch, Compass, _
                                                                                PathDirection)

                                'Process Negative Slope Traces
                            ElseIf xVertex.Slope(PreviousVertex) = -1 Then

                                PolygonContinues = ProcessNegativeSlopeDiagonal(xVertex, PreviousVertex, NorthDistanceTravelled, EastDistanceTravelled, _
                                                                                NorthEastCornerSwitch, SouthWestCornerSwitch, Compass, _
                                                                                PathDirection)

                            Else

                                PolygonContinues = False

                            End If

                        End If

                    Else
                        'No Path Direction
                        PolygonContinues = False

                    End If

                    'The previous vertex is used to detect the direction change.
                    PreviousVertex = xVertex
                    ' PreviousVertex advances even on the pass that ended the trace; the While
                    ' test then exits.
                    LoopIndex += 1

                End While

            End If

        End If

        'Round Values to avoid any errors
        NorthDistanceTravelled = System.Math.Round(NorthDistanceTravelled, 5)
        ' Rounding to five decimals lets totals that differ only by floating-point noise compare
        ' equal. For example, 1.9999999999 and 2.0000000001 both become 2.
        SouthDistanceTravelled = System.Math.Round(SouthDistanceTravelled, 5)
        EastDistanceTravelled = System.Math.Round(EastDistanceTravelled, 5)
        WestDistanceTravelled = System.Math.Round(WestDistanceTravelled, 5)

        ' The equality tests are exact on the rounded totals. In the trace, north and south are
        ' both 2 and east and west are both 4, with four heading changes and a closed loop, so the
        ' result is a Rectangle. A diagonal adds to two totals at once, which lets beveled corners
        ' still balance.
        If PolygonCompleted = True And NumCompassChanges = 4 And NorthDistanceTravelled = SouthDistanceTravelled And WestDistanceTravelled = EastDistanceTravelled Then

            'if the length is equal to the width, it's a square instead of a rect
            If NorthDistanceTravelled = WestDistanceTravelled Then
                xFeatureInfo.PrimitiveType = XCAMPrimitiveType.Square
                ' For a square, Size takes the eastward total.
                xFeatureInfo.Size = EastDistanceTravelled
            Else
                xFeatureInfo.PrimitiveType = XCAMPrimitiveType.Rectangle
                ' Length comes from the horizontal travel and Width from the vertical travel,
                ' which are 4 and 2 in the trace.
                xFeatureInfo.Length = EastDistanceTravelled
                xFeatureInfo.Width = SouthDistanceTravelled
            End If

            'Give A Corner Lengths List
            xFeatureInfo.CornerLengths = XCAMFunctions.BuildCornerLengths(NorthWestCornerLength, NorthEastCornerLength, _
                                                                          SouthWestCornerLength, SouthEastCornerLength)

            'Give A Corner Styles List
            xFeatureInfo.CornerStyles = XCAMFunctions.BuildCornerStyles(NorthWestCornerStyle, NorthEastCornerStyle, _
                                                                        SouthWestCornerStyle, SouthEastCornerStyle)

            'Give The Corner Switches List
            xFeatureInfo.CornerSwitches = XCAMFunctions.BuildCornerSwitches(NorthWestCornerSwitch, NorthEastCornerSwitch, _
                                                                            SouthWestCornerSwitch, SouthEastCornerSwitch)
            ' The center is the mean of the recorded edges. In the trace, EastEdge is 4, NorthEdge
            ' is 2 and SouthEdge is 0, giving X = (0 + 4)/2 = 2 and Y = (2 + 0)/2 = 1.
            xFeatureInfo.X = (WestEdge + EastEdge) / 2
            xFeatureInfo.Y = (NorthEdge + SouthEdge) / 2

        End If

        Return xFeatureInfo

    End Function

    ''' <summary>
    ''' Classifies a vertex list by its length. An empty list gives None, one vertex throws, two
    ''' vertices make a line, three may make a circle, four give None, and five or more go through
    ''' the rectangle test with a poly as the fallback. The Line case reads back the layout written
    ''' by GenerateVertexes_Line. The Circle case reads the start, center and end layout that
    ''' GenerateVertexes_Poly writes in center mode.
    ''' </summary>
    Public Function DetermineShape(ByVal xVertexes As List(Of XCAMVertex)) As XCAMShapeInfo

        Dim xShape As New XCAMShapeInfo

        xShape.PrimitiveType = XCAMPrimitiveType.None

        ' Nothing or an empty list returns the None result without touching any vertex.
        If xVertexes Is Nothing OrElse xVertexes.Count = 0 Then Return xShape

        Dim Vertex1 As XCAMVertex = xVertexes(0)

        ' Vertex1 is read before the count check. A single-vertex list falls to the final Else and
        ' throws a plain Exception, so callers must pass either zero vertices or at least two.
        If xVertexes.Count > 1 Then

            Dim Vertex2 As XCAMVertex = xVertexes(1)

            If xVertexes.Count = 2 Then

                'Line
                xShape.PrimitiveType = XCAMPrimitiveType.Line
                ' X and Y hold the start point, and EndPointX/EndPointY hold the displacement to
                ' the second vertex, so (1,1) and (4,5) give an EndPoint of (3,4).
                xShape.X = Vertex1.X
                xShape.Y = Vertex1.Y
                xShape.EndPointX = Vertex2.X - Vertex1.X
                xShape.EndPointY = Vertex2.Y - Vertex1.Y

            ElseIf xVertexes.Count = 3 Then

                Dim Vertex3 As XCAMVertex = xVertexes(2)

                ' A circle needs the third vertex to carry a rotation direction and to land
                ' exactly on the first, a full turn back to the start. Otherwise the three
                ' vertices give None.
                If Vertex3.RotationDirection <> PrilaRo.Direction.None Then

                    If Vertex1.X = Vertex3.X And Vertex1.Y = Vertex3.Y Then

                        'Circle
                        xShape.PrimitiveType = XCAMPrimitiveType.Circle
                        ' The radius is measured along one axis, from the first vertex to the
                        ' second, which is the center. A start at (5,0) with center (3,0) gives a
                        ' Diameter of |3 - 5| times 2 = 4. The Y difference is used only when the
                        ' two vertices share an X.
                        If Vertex2.X - Vertex1.X = 0 Then
                            xShape.Diameter = System.Math.Abs(Vertex2.Y - Vertex1.Y) * 2
                        Else
                            xShape.Diameter = System.Math.Abs(Vertex2.X - Vertex1.X) * 2
                        End If

                        ' The reported center is the second vertex.
                        xShape.X = Vertex2.X
                        xShape.Y = Vertex2.Y

                    End If

                End If

            ElseIf xVertexes.Count = 4 Then

                'Dot
                xShape.PrimitiveType = XCAMPrimitiveType.None

            Else

                'Complex Shape
                xShape = DetermineRect(xVertexes)
                ' DetermineRect returns a new XCAMShapeInfo that replaces xShape. When it finds no
                ' rectangle, the whole list is kept as a Poly, so the vertices are still available
                ' to the caller.
                If xShape.PrimitiveType = XCAMPrimitiveType.None Then

                    xShape.PrimitiveType = XCAMPrimitiveType.Poly
                    xShape.Vertexes = xVertexes

                End If

            End If

        Else
            'Single Vertex
            Throw New Exception
        End If

        Return xShape

    End Function

#End Region

End Class
