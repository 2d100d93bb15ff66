' Wire instruction for an Eagle script: a line width and an ordered list of vertices, written as
' one "Wire" command. The width is formatted with the invariant culture, and long vertex lists are
' split across several lines.
Imports System.Math
Public Class EagleScriptWire : Inherits EagleScriptShape

#Region " Properties "

    Public Property LineWidth As Double

    Public Property Vertexes As List(Of EagleVertex)

#End Region

#Region " Add "

    Public Sub Add(ByVal Vertex As EagleVertex)
        If Vertexes Is Nothing Then Vertexes = New List(Of EagleVertex)
        Vertexes.Add(Vertex)
    End Sub

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Wire " & LineWidth.ToString(System.Globalization.CultureInfo.InvariantCulture))

        If Vertexes IsNot Nothing Then
            ' After every fourth vertex, unless it is the last, a "\" continuation ends the line
            ' and the next line starts with four spaces; 6 vertices give one break, after the 4th.
            Dim Count As Integer = 1

            For Each Vertex As EagleVertex In Vertexes
                ScriptStream.Write(" ")
                Vertex.Write(ScriptStream)

                If Count Mod 4 = 0 And Count <> Vertexes.Count Then
                    ScriptStream.WriteLine("\")
                    ScriptStream.Write("    ")
                End If

                Count += 1
            Next
        End If


        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tLineWidth As Double, ByVal tVertexes As List(Of EagleVertex), ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        LineWidth = tLineWidth
        ' The passed list is stored itself rather than copied, so Add on this wire also changes
        ' the caller's list.
        Vertexes = tVertexes

        ShapeType = EagleShapeType.Line
        Type = EagleScriptInstructionType.Wire
    End Sub

    Public Sub New(ByVal tLineWidth As Double, ByVal xVertexes As List(Of XCAMDLL.XCAMVertex), ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        LineWidth = tLineWidth

        ' Each XCAM vertex is wrapped in a new EagleVertex. A Nothing list leaves Vertexes as
        ' Nothing, and Write then emits only the width.
        If xVertexes IsNot Nothing Then
            For Each Vertex As XCAMDLL.XCAMVertex In xVertexes
                Add(New EagleVertex(Vertex))
            Next
        End If

        ShapeType = EagleShapeType.Line
        Type = EagleScriptInstructionType.Wire
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        Vertexes = Nothing


        ShapeType = EagleShapeType.Line
        Type = EagleScriptInstructionType.Wire
    End Sub

    Public Sub New()
        Vertexes = Nothing

        ShapeType = EagleShapeType.Line
        Type = EagleScriptInstructionType.Wire
    End Sub

#End Region

End Class
