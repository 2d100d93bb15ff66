' A pour corner is an X Y pair alone on its line. Read parses it through the base class and then
' advances to the next line. Write ends the line after the pair.
Option Compare Text

Public Class PadsPourCorner
    Inherits PadsPourElement

    Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

        MyBase.Read(MyLine, Parser)
        MyLine = Parser.ReadLine()
        Read = True
    End Function
    Public Overrides Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

        MyBase.Write(StreamWrite)
        StreamWrite.WriteLine()
    End Sub

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
