' Collects the points of an open polyline on one layer, with a line width, and writes them as one
' path(...) entry that wraps onto continuation lines. Points arrive through three Add overloads: a
' vertex list, a single vertex, or a ready-made point. A single vertex is turned into a
' PantheonPoint using this path's format and units, and the point list is created on the first
' Add.
Imports XCAMDLL
Imports PrilaRo

Public Class PantheonPartLinePath
    Inherits PantheonPartLine

#Region " Properties "

    Private _Layer As String
    Public Property Layer() As String
        Get
            Return _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property


    Private _LineWidth As Double
    Public Property LineWidth() As Double
        Get
            Return ConvertUnits(_LineWidth, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _LineWidth = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

    Private _Points As List(Of PantheonPoint)
    Public Property Points() As List(Of PantheonPoint)
        Get
            Return _Points
        End Get
        Set(ByVal value As List(Of PantheonPoint))
            _Points = value
        End Set
    End Property

#End Region

#Region " Add "

    Public Sub Add(ByVal xVertexes As List(Of XCAMVertex))

        For Each xVertex As XCAMVertex In xVertexes
            Add(xVertex)
        Next

    End Sub

    Public Sub Add(ByVal xVertex As XCAMVertex)

        Dim Point As New PantheonPoint(xVertex.X, xVertex.Y, Me.Format, Me.ReadUnits, Me.StoreUnits, Me.ExtractUnits)

        Add(Point)

    End Sub

    Public Sub Add(ByVal Point As PantheonPoint)
        ' The list is created lazily, so a path with no points writes only its header and the
        ' closing parenthesis.
        If Me.Points Is Nothing Then Me.Points = New List(Of PantheonPoint)
        Me.Points.Add(Point)
    End Sub

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal PartFile As System.IO.StreamWriter, ByRef Indent As Integer)
        '*******************************************************
        ' Format:
        ' Path("layer", linewidth, @solid,@circular, x, y, x, y)
        '*******************************************************

        PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.Write("path(""" & Me.Layer & """, " & Me.LineWidth & ", @solid, @circular")


        If Not Points Is Nothing Then
            ' n counts points from 1, and a line break is written before points 6, 12, 18 and so
            ' on, so the first line holds five points and each later line holds six. Indent is
            ' raised by 7 for each continuation and lowered again because it is ByRef, so the
            ' caller's value comes back unchanged.
            Dim n As Integer = 1
            For Each Point As PantheonPoint In Points
                PartFile.Write(",")

                ' Control Lines length
                If n Mod 6 = 0 Then
                    PartFile.WriteLine()
                    Indent += 7
                    PantheonFunctions.IndentAscii(PartFile, Indent)
                    Indent -= 7
                End If

                ' Coordinates are rounded to four decimals after conversion to ExtractUnits. The
                ' comma written before each point follows the header's @circular, so the header
                ' itself ends without a comma.
                PartFile.Write(" " & Math.Round(Point.X, 4) & ", " & Math.Round(Point.Y, 4))
                n += 1
            Next
        End If

        PartFile.WriteLine(")")

    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region

End Class
