' Polygon or outline instruction for an Eagle script. Vertices are collected, either passed in as
' EagleVertex objects or copied from XCAM vertices, and Write emits them as one logical command.
' Filled chooses the "Polygon" command; otherwise the same data goes out as "Wire".
Imports System.Math

Public Class EagleScriptPolygon : Inherits EagleScriptShape

#Region " Properties "

    Public Property LineWidth As Double

    Public Property Filled As Boolean

    Public Property Vertexes As List(Of EagleVertex)

#End Region

#Region " Add "

    Public Sub Add(ByVal Vertex As EagleVertex)
        ' The list is created on the first Add, so a shape that never receives a vertex keeps
        ' Vertexes as Nothing.
        If Vertexes Is Nothing Then Vertexes = New List(Of EagleVertex)
        Vertexes.Add(Vertex)
    End Sub

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        If Filled Then
            ScriptStream.Write("Polygon")
        Else
            ScriptStream.Write("Wire")
        End If

        ScriptStream.Write(" " & LineWidth)

        If Vertexes IsNot Nothing Then
            ' Count starts at 1 so that a "\" continuation and a line break follow every fourth
            ' vertex except the last. With 9 vertices the breaks come after the 4th and the 8th;
            ' with 8, only after the 4th. Continuation lines start with seven spaces.
            Dim Count As Integer = 1

            For Each Vertex As EagleVertex In Vertexes
                ScriptStream.Write(" ")
                Vertex.Write(ScriptStream)
                If Count Mod 4 = 0 And Count <> Vertexes.Count Then
                    ScriptStream.WriteLine("\")
                    ScriptStream.Write("       ")
                End If
                Count += 1
            Next
        End If

        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tLayer As EagleLayer, ByVal eVertexes As List(Of EagleVertex))
        MyBase.New(tLayer)
        ' The caller's list is stored as it is, so later Add calls on this shape also change that
        ' list.
        Vertexes = eVertexes
        ShapeType = EagleShapeType.Polygon
        Type = EagleScriptInstructionType.Polygon
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer, ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), ByVal tLineWidth As Double, ByVal tFilled As Boolean)
        MyBase.New(tLayer)

        If xVertexes IsNot Nothing Then
            For Each Vertex As XCAMDLL.XCAMVertex In xVertexes
                Add(New EagleVertex(Vertex))
            Next
        End If

        LineWidth = tLineWidth
        Filled = tFilled

        ShapeType = EagleShapeType.Polygon
        Type = EagleScriptInstructionType.Polygon

    End Sub

    ''' <summary>
    ''' With this overload LineWidth stays at zero and Filled stays False, so Write emits "Wire 0"
    ''' followed by the vertices.
    ''' </summary>
    Public Sub New(ByVal tLayer As EagleLayer, ByVal xVertexes As List(Of XCAMDLL.XCAMVertex))
        MyBase.New(tLayer)

        If xVertexes IsNot Nothing Then
            For Each Vertex As XCAMDLL.XCAMVertex In xVertexes
                Add(New EagleVertex(Vertex))
            Next
        End If

        ShapeType = EagleShapeType.Polygon
        Type = EagleScriptInstructionType.Polygon
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        ShapeType = EagleShapeType.Polygon
        Type = EagleScriptInstructionType.Polygon
    End Sub

    Public Sub New()

        ShapeType = EagleShapeType.Polygon
        Type = EagleScriptInstructionType.Polygon
    End Sub

#End Region

End Class
