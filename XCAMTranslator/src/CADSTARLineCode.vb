' Writes one LINECODE definition: an "LC" code from its number, a quoted name, the width scaled by
' CADSTAR_Multiplier to an integer, and a nested STYLE clause. The constructor sets the inherited
' Type to Line.
Imports PrilaRo
Public Class CADSTARLineCode
    Inherits CADSTARCodeDefinition

#Region "Properties"
    Public Property LineCodeNumber() As Integer
    Public Property LineCodeName() As String
    Public Property LineCodeValue() As Double
    Public Property LineCodeStyle() As CADSTARLineCodeStyle
#End Region

#Region "Public Methods"
    Public Overrides Sub Write(ByVal CADSTARFile As IO.StreamWriter, ByRef Indent As Integer)
        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        ' CInt rounds the scaled width; for example, 0.2 × 100000 gives 20000. A value above about
        ' 21474.8 exceeds the Integer range, and CInt throws an OverflowException.
        CADSTARFile.WriteLine("(LINECODE LC" & LineCodeNumber & " """ & LineCodeName & """ " & CInt(LineCodeValue * CADSTAR_Multiplier))
        Indent += 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.Write("(STYLE")

        ' Only the Solid style adds a keyword; any other style writes a bare "(STYLE)".
        Select Case LineCodeStyle
            Case CADSTARLineCodeStyle.Solid
                CADSTARFile.Write(" SOLID")
        End Select

        CADSTARFile.WriteLine(")")
        Indent -= 1

        CADSTARFunctions.IndentAscii(CADSTARFile, Indent)
        CADSTARFile.WriteLine(")")
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As PrilaRo.Units, _
                                ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = CADSTARCodeDefinitionType.Line
    End Sub
#End Region
End Class
