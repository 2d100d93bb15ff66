''' <summary>
''' Holds one copper code definition and writes it as a single bracketed record. Write indents to
''' the caller's level and then emits COPPERCODE, the number prefixed with CC, the name in double
''' quotes, and the value scaled by CADSTAR_Multiplier and rounded to an integer by CInt. Indent is
''' only read here, never changed. The constructor passes the format and unit settings to the base
''' and tags the instance with the Copper definition type.
''' </summary>
Public Class CADSTARCopperCode
    Inherits CADSTARCodeDefinition

#Region "Attributes"
    Private _CopperCodeNumber As Integer
    Private _CopperCodeName As String
    Private _CopperCodeValue As Double
#End Region

#Region "Properties"
    Public Property CopperCodeNumber() As Integer
        Get
            Return _CopperCodeNumber
        End Get
        Set(ByVal value As Integer)
            _CopperCodeNumber = value
        End Set
    End Property
    Public Property CopperCodeName() As String
        Get
            Return _CopperCodeName
        End Get
        Set(ByVal value As String)
            _CopperCodeName = value
        End Set
    End Property
    Public Property CopperCodeValue() As Double
        Get
            Return _CopperCodeValue
        End Get
        Set(ByVal value As Double)
            _CopperCodeValue = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        CADSTARFile.WriteLine("(COPPERCODE" & " CC" & CopperCodeNumber & " " & Chr(34) & CopperCodeName & Chr(34) & " " & CInt(CopperCodeValue * CADSTAR_Multiplier) & ")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARCodeDefinitionType.Copper
    End Sub
#End Region


End Class
