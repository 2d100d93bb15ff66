''' <summary>
''' Writes a fixed padstackGroups block containing a single group named default. It holds no state,
''' indents its one child by two spaces, and restores the caller's ByRef Indent before the closing
''' line.
''' </summary>
Public Class CR5000FootprintPadstackGroup
    Inherits PrilaRo.PCBAtom

    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(padstackGroups")
        Indent = Indent + 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(padstackGroup default)")
        Indent = Indent - 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
