''' <summary>
''' Defines two code records, each written as a single line. A text code carries a number, a name, a
''' line width, a height and a width. A spacing code carries a name and one value. Each Write
''' indents to the caller's level, scales every length by CADSTAR_Multiplier, rounds it with CInt
''' and leaves Indent unchanged. The constructors forward the format and unit settings and set the
''' definition type.
''' </summary>
Public Class CADSTARTextCode
    Inherits CADSTARCodeDefinition

#Region "Attributes"
    Private _TextCodeNumber As Integer
    Private _Name As String
    Private _LineWidth As Double
    Private _Height As Double
    Private _Width As Double
#End Region

#Region "Properties"
    Public Property TextCodeNumber() As Integer
        Get
            Return _TextCodeNumber
        End Get
        Set(ByVal value As Integer)
            _TextCodeNumber = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property LineWidth() As Double
        Get
            Return _LineWidth
        End Get
        Set(ByVal value As Double)
            _LineWidth = value
        End Set
    End Property
    Public Property Height() As Double
        Get
            Return _Height
        End Get
        Set(ByVal value As Double)
            _Height = value
        End Set
    End Property
    Public Property Width() As Double
        Get
            Return _Width
        End Get
        Set(ByVal value As Double)
            _Width = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' The number is prefixed with TC and the name is wrapped in double quotes. The three
        ' lengths follow in the order line width, height, width.
        CADSTARFile.WriteLine("(TEXTCODE" & " TC" & TextCodeNumber & " " & Chr(34) & Name & Chr(34) & " " & CInt(LineWidth * CADSTAR_Multiplier) & " " & CInt(Height * CADSTAR_Multiplier) & " " & CInt(Width * CADSTAR_Multiplier) & ")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Type tags the instance, so code handling CADSTARCodeDefinition values can tell a text
        ' code from the other kinds.
        Type = CADSTARCodeDefinitionType.Text
    End Sub
#End Region

End Class


''' <summary>
''' A spacing code has no number of its own and is identified by Name alone.
''' </summary>
Public Class CADSTARSpacingCode
    Inherits CADSTARCodeDefinition

#Region "Attributes"
    Private _Name As String
    Private _Value As Double
#End Region

#Region "Properties"
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property
    Public Property Value() As Double
        Get
            Return _Value
        End Get
        Set(ByVal value As Double)
            _Value = value
        End Set
    End Property
#End Region

#Region "Write Functions"
    Public Overrides Sub Write(ByVal CADSTARFile As System.IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)

        ' Unlike the other codes, the name is written without quotes, exactly as stored. A Value
        ' of 0 writes as 0.
        CADSTARFile.WriteLine("(SPACINGCODE " & Name & " " & CInt(Value * CADSTAR_Multiplier) & ")")
    End Sub
#End Region

#Region "Constructor"
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        Type = CADSTARCodeDefinitionType.Spacing
    End Sub
#End Region


End Class
