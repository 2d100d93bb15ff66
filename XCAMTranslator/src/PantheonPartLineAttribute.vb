' Represents one named attribute line in a Pantheon part and writes it at the current indent in
' the form attribute("Name", "Value", param, actual).
Imports PrilaRo

Public Class PantheonPartLineAttribute
    Inherits PantheonPartLine

#Region " Properties "

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property


    Private _Value As String
    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    Private _Param As PantheonParamType
    Public Property Param() As PantheonParamType
        Get
            Return _Param
        End Get
        Set(ByVal value As PantheonParamType)
            _Param = value
        End Set
    End Property

    Private _ActualValue As String
    Public Property ActualValue() As String
        Get
            Return _ActualValue
        End Get
        Set(ByVal value As String)
            _ActualValue = value
        End Set
    End Property
#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal PartFile As System.IO.StreamWriter, ByRef Indent As Integer)

        PantheonFunctions.IndentAscii(PartFile, Indent)

        PartFile.Write("attribute(""" & Name & """")
        PartFile.Write(", """)
        If Value IsNot Nothing Then
            PartFile.Write(Value)
        End If
        PartFile.Write("""")
        If Me.Param = PantheonParamType.None Then
            PartFile.Write(", @no_param")
        ElseIf Me.Param = PantheonParamType.Coord Then
            PartFile.Write(", @coord")
        End If
        If Me.ActualValue <> Nothing Then
            PartFile.Write(", " & Me.ActualValue)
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
