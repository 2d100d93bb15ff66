' Stores an ordered list of outline segments (points and arcs) and turns imported artwork into
' that list. One Import overload turns a circle into a single arc whose begin and end coincide.
' The other walks a vertex list, folding each begin-center-end triple into an arc and each
' remaining vertex into a point. Write emits the segments in list order inside a "(vertex ...)"
' block, and equality compares the lists element by element through the segment operators, so
' order matters. Segments starts as Nothing and is created lazily by Add.
Option Strict On
Option Explicit On

Imports System.IO

Public Class CR5000FootprintHeelprintGeometryVertex
    Inherits PrilaRo.PCBAtom

    Private _Segments As List(Of CR5000FootprintSegment)
    Property Segments As List(Of CR5000FootprintSegment)
        Get
            Return _Segments
        End Get
        Set(ByVal value As List(Of CR5000FootprintSegment))
            _Segments = value
        End Set
    End Property

    ''' <summary>
    ''' The list is created on first use, so a vertex that never had Add called keeps Segments as
    ''' Nothing, a case that Write and = both handle.
    ''' </summary>
    Overloads Sub Add(Segment As CR5000FootprintSegment)
        If Segments Is Nothing Then
            Segments = New List(Of CR5000FootprintSegment)
        End If

        Segments.Add(Segment)
    End Sub

    Overloads Sub Import(LineWidth As Double,
                         xCircleArtwork As XCAMDLL.XCAMCircleArtwork)
        ' Artwork without a primitive, or with a primitive that is not a circle, adds nothing.
        If xCircleArtwork.Primitive Is Nothing = False AndAlso
           xCircleArtwork.Primitive.Type = XCAMDLL.XCAMPrimitiveType.Circle Then
            Dim Circle As XCAMDLL.XCAMCircle = CType(xCircleArtwork.Primitive, XCAMDLL.XCAMCircle)

            Dim Arc As CR5000FootprintArc
            Arc = New CR5000FootprintArc(Format,
                                         ReadUnits,
                                         StoreUnits,
                                         ExtractUnits)
            ' The circle case sets no direction from the source, so the arc is always clockwise.
            Arc.Direction = PrilaRo.Direction.Clockwise
            Arc.Radius = Circle.Diameter / 2
            Arc.ArcBegin = New CR5000FootprintPoint(Format,
                                                    ReadUnits,
                                                    StoreUnits,
                                                    ExtractUnits)
            ' The arc starts and ends at the rightmost point of the circle. For a circle at (10,
            ' 5) with diameter 4, the radius is 2, the begin is (12, 5), the center offset is (-2,
            ' 0) and the end is (12, 5).
            Arc.ArcBegin.X = xCircleArtwork.X + Arc.Radius
            Arc.ArcBegin.Y = xCircleArtwork.Y
            Arc.ArcBegin.Width = LineWidth
            ' The center is stored as an offset from the begin point, not as an absolute position;
            ' here it always works out to (-radius, 0).
            Arc.CenterX = xCircleArtwork.X - Arc.ArcBegin.X
            Arc.CenterY = xCircleArtwork.Y - Arc.ArcBegin.Y
            Arc.ArcEnd = New CR5000FootprintPoint(Format,
                                                  ReadUnits,
                                                  StoreUnits,
                                                  ExtractUnits)
            Arc.ArcEnd.X = xCircleArtwork.X + Arc.Radius
            Arc.ArcEnd.Y = xCircleArtwork.Y
            Arc.ArcEnd.Width = LineWidth

            Add(Arc)
        End If
    End Sub

    Overloads Sub Import(LineWidth As Double,
                         xVertexes As List(Of XCAMDLL.XCAMVertex))
        For VertexIndex As Integer = 0 To xVertexes.Count - 1
            Dim xVertex As XCAMDLL.XCAMVertex = xVertexes(VertexIndex)

            ' When the vertex two places ahead has a nonzero rotation angle, this vertex is the
            ' arc's begin, the next one its center and the one after that its end; radius and
            ' direction come from the end vertex.
            If xVertexes.Count > 2 AndAlso
               VertexIndex + 2 < xVertexes.Count AndAlso
               xVertexes(VertexIndex + 2).RotationAngle <> 0 Then

                Dim Arc As New CR5000FootprintArc(Format,
                                                  ReadUnits,
                                                  StoreUnits,
                                                  ExtractUnits)
                Arc.Radius = xVertexes(VertexIndex + 2).Diameter / 2
                Arc.Direction = xVertexes(VertexIndex + 2).RotationDirection
                Arc.ArcBegin = New CR5000FootprintPoint(Format,
                                                        ReadUnits,
                                                        StoreUnits,
                                                        ExtractUnits)
                Arc.ArcBegin.X = xVertexes(VertexIndex).X
                Arc.ArcBegin.Y = xVertexes(VertexIndex).Y
                Arc.ArcBegin.Width = LineWidth
                ' As in the circle case, the center is an offset from the begin point: a begin of
                ' (0, 0) and a center vertex at (3, 4) give CenterX 3 and CenterY 4.
                Arc.CenterX = xVertexes(VertexIndex + 1).X - xVertexes(VertexIndex).X
                Arc.CenterY = xVertexes(VertexIndex + 1).Y - xVertexes(VertexIndex).Y
                Arc.ArcEnd = New CR5000FootprintPoint(Format,
                                                      ReadUnits,
                                                      StoreUnits,
                                                      ExtractUnits)
                Arc.ArcEnd.X = xVertexes(VertexIndex + 2).X
                Arc.ArcEnd.Y = xVertexes(VertexIndex + 2).Y
                Arc.ArcEnd.Width = LineWidth
                Add(Arc)

                ' Together with the loop's own step, this skips the center and end vertices
                ' already used. With vertices A, B, C (arc) and D, index 0 builds the arc A-B-C,
                ' and the next pass handles D at index 3.
                VertexIndex += 2
            ElseIf LineWidth <> 0 Or
                   VertexIndex + 1 <> xVertexes.Count Then
                ' Any vertex not consumed by an arc becomes a point, except that with a LineWidth
                ' of zero the final vertex in the list is left out.
                Dim Point As New CR5000FootprintPoint(Format,
                                                      ReadUnits,
                                                      StoreUnits,
                                                      ExtractUnits)
                Point.X = xVertex.X
                Point.Y = xVertex.Y
                Point.Width = LineWidth
                Add(Point)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each segment writes itself two spaces deeper than the vertex line; a vertex with no segments
    ''' still writes an empty "(vertex" block.
    ''' </summary>
    Overloads Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(vertex")
        Indent += 2

        If Segments Is Nothing = False Then
            For Each Segment As CR5000FootprintSegment In Segments
                Segment.Write(CR5000File, Indent)
            Next
        End If

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstVertex As CR5000FootprintHeelprintGeometryVertex,
                             ByVal SecondVertex As CR5000FootprintHeelprintGeometryVertex) As Boolean
        If FirstVertex Is Nothing = True And SecondVertex Is Nothing = True Then
            Return True
        ElseIf FirstVertex Is Nothing = True And SecondVertex Is Nothing = False OrElse
               FirstVertex Is Nothing = False And SecondVertex Is Nothing = True Then
            Return False
        ElseIf FirstVertex.Segments Is Nothing = True And SecondVertex.Segments Is Nothing = True Then
            Return True
        ElseIf FirstVertex.Segments Is Nothing = True And SecondVertex.Segments Is Nothing = False OrElse
               FirstVertex.Segments Is Nothing = False And SecondVertex.Segments Is Nothing = True Then
            Return False
        Else
            ' Lists of different length differ; otherwise segments are compared pairwise by
            ' position, and the first mismatch ends the comparison.
            If FirstVertex.Segments.Count <> SecondVertex.Segments.Count Then
                Return False
            Else
                For SegmentIndex As Integer = 0 To FirstVertex.Segments.Count - 1
                    Dim FirstSegment As CR5000FootprintSegment = FirstVertex.Segments(SegmentIndex)
                    Dim SecondSegment As CR5000FootprintSegment = SecondVertex.Segments(SegmentIndex)

                    If FirstSegment <> SecondSegment Then
                        Return False
                    End If
                Next

                Return True
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstVertex As CR5000FootprintHeelprintGeometryVertex,
                              ByVal SecondVertex As CR5000FootprintHeelprintGeometryVertex) As Boolean
        If FirstVertex = SecondVertex Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat,
                   ByVal rUnits As PrilaRo.Units,
                   ByVal sUnits As PrilaRo.Units,
                   ByVal eUnits As PrilaRo.Units)
        ' This only passes the format and unit settings on; Segments stays Nothing until Add or
        ' Import runs.
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
