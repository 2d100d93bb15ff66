' Holds a circle on a named layer as a centre point and a diameter, and writes it as circle("L",
' x, y, d). Diameter is converted from ReadUnits into StoreUnits when set and into ExtractUnits
' when read.
Imports PrilaRo

Public Class PantheonPartLineCircle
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

    Private _Center As PantheonPoint
    Public Property Center() As PantheonPoint
        Get
            Return _Center
        End Get
        Set(ByVal value As PantheonPoint)
            _Center = value
        End Set
    End Property

    Private _Diameter As Double
    Public Property Diameter() As Double
        Get
            Return ConvertUnits(_Diameter, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)
            _Diameter = ConvertUnits(value, ReadUnits, StoreUnits)
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal PartFile As System.IO.StreamWriter, ByRef Indent As Integer)

        ' Or evaluates both operands. Diameter does not depend on Center, so a missing centre
        ' still returns here before Center.X is read. A zero diameter is also skipped.
        If Me.Center Is Nothing Or Me.Diameter = 0.0 Then Return


        PantheonFunctions.IndentAscii(PartFile, Indent)
        PartFile.Write("circle(""" & Layer & """")
        PartFile.Write(", " & Me.Center.X & ", " & Me.Center.Y)


        PartFile.WriteLine(", " & Diameter & ")")

    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region


End Class
