' Models a line geometry shape as one vertex child and writes it as a "(line" block. Import
' creates the Vertex with this object's format and unit settings, and Write nests it one level
' deeper.
Imports System.Math

Imports PrilaRo
Imports XCAMDLL


Public Class CR5000FootprintHeelprintGeometryLine
    Inherits CR5000FootprintHeelprintGeometryShape

    Public Property Vertex() As CR5000FootprintHeelprintGeometryVertex

    ''' <summary>
    ''' Replaces any existing Vertex with a new one, so a repeated import does not add to old data.
    ''' The line width and circle artwork are passed on unchanged.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xCircleArtwork As XCAMCircleArtwork)

        Vertex = New CR5000FootprintHeelprintGeometryVertex(Format, ReadUnits, StoreUnits, ExtractUnits)
        Vertex.Import(LineWidth, xCircleArtwork)

    End Sub
    Public Overrides Sub Import(ByVal LineWidth As Double, ByVal xVertexes As List(Of XCAMVertex))
        Vertex = New CR5000FootprintHeelprintGeometryVertex(Format, ReadUnits, StoreUnits, ExtractUnits)
        Vertex.Import(LineWidth, xVertexes)
    End Sub
    ''' <summary>
    ''' Indent is ByRef and shared with the caller. It is raised by two for the nested vertex block
    ''' and lowered again, so the caller's level is back at its entry value when the closing
    ''' parenthesis is written.
    ''' </summary>
    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(line")

        Indent += 2

        If Vertex IsNot Nothing Then
            Vertex.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub
    Public Shared Overloads Operator =(ByVal FirstLine As CR5000FootprintHeelprintGeometryLine, ByVal SecondLine As CR5000FootprintHeelprintGeometryLine) As Boolean
        If FirstLine Is Nothing And SecondLine Is Nothing Then Return True
        If FirstLine Is Nothing And SecondLine IsNot Nothing Then Return False
        If FirstLine IsNot Nothing And SecondLine Is Nothing Then Return False

        If FirstLine.Vertex Is Nothing And SecondLine.Vertex IsNot Nothing Then Return False
        If FirstLine.Vertex IsNot Nothing And SecondLine.Vertex Is Nothing Then Return False
        ' Reached when both vertexes are present or both are absent. The comparison itself is left
        ' to the vertex type's own operator.
        If FirstLine.Vertex <> SecondLine.Vertex Then Return False

        Return True

    End Operator

    Public Shared Overloads Operator <>(ByVal FirstLine As CR5000FootprintHeelprintGeometryLine, ByVal SecondLine As CR5000FootprintHeelprintGeometryLine) As Boolean
        If FirstLine = SecondLine Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Setting Type here lets the base shape's equality operator choose the Line branch and
        ' cast to this class.
        Type = CR5000FootprintHeelprintGeometryType.Line
    End Sub



End Class
