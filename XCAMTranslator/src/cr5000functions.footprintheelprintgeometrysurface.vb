' Holds a filled surface shape for a footprint heelprint: an outline width, a fill width, a fill
' angle and one vertex object that carries the outline segments. Import builds that vertex from a
' list of vertices. Write emits a nested "(surface ...)" block and passes the same indent counter
' to the vertex, so the vertex nests one level deeper. The equality operators judge sameness by
' the vertex alone. The constructor tags the shape type as Surface and zeroes the three numbers.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports XCAMTranslator.LP_Functions
Imports XCAMTranslator.LP_Vertexes

Public Class CR5000FootprintHeelprintGeometrySurface
    Inherits CR5000FootprintHeelprintGeometryShape

    Private _OutlineWidth As Double
    Property OutlineWidth As Double
        Get
            Return _OutlineWidth
        End Get
        Set(ByVal value As Double)
            _OutlineWidth = value
        End Set
    End Property

    Private _FillWidth As Double
    Property FillWidth As Double
        Get
            Return _FillWidth
        End Get
        Set(ByVal value As Double)
            _FillWidth = value
        End Set
    End Property

    Private _FillAngle As Double
    Property FillAngle As Double
        Get
            Return _FillAngle
        End Get
        Set(ByVal value As Double)
            _FillAngle = value
        End Set
    End Property

    Private _Vertex As CR5000FootprintHeelprintGeometryVertex
    Property Vertex As CR5000FootprintHeelprintGeometryVertex
        Get
            Return _Vertex
        End Get
        Set(ByVal value As CR5000FootprintHeelprintGeometryVertex)
            _Vertex = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the three surface numbers to zero; the constructor calls it, so a new surface writes
    ''' zeros until a caller sets them.
    ''' </summary>
    Sub GenerateDefaultInfo()
        OutlineWidth = 0
        FillWidth = 0
        FillAngle = 0
    End Sub

    ''' <summary>
    ''' Each call builds a fresh vertex with this shape's format and unit settings, so a second
    ''' Import replaces the earlier outline instead of adding to it; LineWidth is handed down to
    ''' every point and arc end the vertex creates.
    ''' </summary>
    Overrides Sub Import(LineWidth As Double,
                         xVertexes As List(Of XCAMDLL.XCAMVertex))
        Vertex = New CR5000FootprintHeelprintGeometryVertex(Format,
                                                          ReadUnits,
                                                          StoreUnits,
                                                          ExtractUnits)
        Vertex.Import(LineWidth, xVertexes)
    End Sub

    ''' <summary>
    ''' Indent is ByRef and shared with the nested writers; the increase here is undone before the
    ''' closing parenthesis, so the caller gets back the value it passed in.
    ''' </summary>
    Overrides Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(surface")
        Indent += 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The widths are written with plain Double-to-string conversion, unscaled and unrounded,
        ' unlike point coordinates, which are multiplied and rounded.
        CR5000File.WriteLine("(outlineWidth " & OutlineWidth & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(fillWidth " & FillWidth & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The format keeps six to eight decimals: 45 gives 45.000000 and 12.123456789 gives
        ' 12.12345679; ToString uses the current culture's decimal separator.
        CR5000File.WriteLine("(fillAngle " & FillAngle.ToString("##0.000000##") & ")")

        ' A surface with no imported vertex writes only its three numbers inside the block.
        If Vertex Is Nothing = False Then
            Vertex.Write(CR5000File, Indent)
        End If

        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstSurface As CR5000FootprintHeelprintGeometrySurface,
                             ByVal SecondSurface As CR5000FootprintHeelprintGeometrySurface) As Boolean
        ' Only the vertex takes part in equality; OutlineWidth, FillWidth and FillAngle are
        ' ignored. When both vertices are Nothing, the chain falls through to the vertex operator,
        ' which treats two Nothing values as equal.
        If FirstSurface Is Nothing = True And SecondSurface Is Nothing = True Then
            Return True
        ElseIf FirstSurface Is Nothing = True And SecondSurface Is Nothing = False OrElse
               FirstSurface Is Nothing = False And SecondSurface Is Nothing = True Then
            Return False
        ElseIf FirstSurface.Vertex Is Nothing = True And SecondSurface.Vertex Is Nothing = False OrElse
               FirstSurface.Vertex Is Nothing = False And SecondSurface.Vertex Is Nothing = True Then
            Return False
        Else
            If FirstSurface.Vertex <> SecondSurface.Vertex Then
                Return False
            Else
                Return True
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstSurface As CR5000FootprintHeelprintGeometrySurface,
                             ByVal SecondSurface As CR5000FootprintHeelprintGeometrySurface) As Boolean
        ' This is the negation of =, so the two operators cannot disagree.
        If FirstSurface = SecondSurface Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat,
                   ByVal rUnits As PrilaRo.Units,
                   ByVal sUnits As PrilaRo.Units,
                   ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Type belongs to the base shape and lets callers tell a surface apart from the other
        ' heelprint shapes.
        Type = CR5000FootprintHeelprintGeometryType.Surface
        GenerateDefaultInfo()
    End Sub

End Class
