' Holds an arc as a layer, a line width, and start, centre and end points, and writes it as a
' single arc(...) line in the part file. The points are PantheonPoint objects, so their
' coordinates come out in ExtractUnits. LineWidth has no unit conversion in this class and is
' written exactly as it was set.
Imports PrilaRo

Public Class PantheonPartLineArc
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
            Return _LineWidth
        End Get
        Set(ByVal value As Double)
            _LineWidth = value
        End Set
    End Property

    Private _StartPoint As PantheonPoint
    Public Property StartPoint() As PantheonPoint
        Get
            Return _StartPoint
        End Get
        Set(ByVal value As PantheonPoint)
            _StartPoint = value
        End Set
    End Property

    Private _Center As PantheonPoint
    Public Property Center() As PantheonPoint
        Get
            Return _Center
        End Get
        Set(ByVal value As PantheonPoint)
            _Center = value
        End Set
    End Property

    Private _EndPoint As PantheonPoint
    Public Property EndPoint() As PantheonPoint
        Get
            Return _EndPoint
        End Get
        Set(ByVal value As PantheonPoint)
            _EndPoint = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal PartFile As System.IO.StreamWriter, ByRef Indent As Integer)
        If Center Is Nothing Then Return
        If StartPoint Is Nothing Then Return
        If EndPoint Is Nothing Then Return

        PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.Write("arc(""" & Layer & """, " & LineWidth & ", @circular")
        PartFile.Write(", " & Me.StartPoint.X & ", " & Me.StartPoint.Y)
        PartFile.Write(", " & Me.Center.X & ", " & Me.Center.Y)
        PartFile.Write(", " & Me.EndPoint.X & ", " & Me.EndPoint.Y)

        PartFile.WriteLine(")")


    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region

End Class
