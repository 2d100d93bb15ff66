' Writes an assembly outline into a cell file: a ..ASSEMBLY_OUTLINE header, then its optional path
' nested one level deeper.
Imports PrilaRo
Public Class ExpeditionAssemblyOutline
	Inherits ExpeditionOutline
	Private _Path As ExpeditionPath
	Public Property Path() As ExpeditionPath
		Get
			Return _Path
		End Get
		Set(ByVal Value As ExpeditionPath)
			_Path = Value
		End Set
	End Property
	Public Overrides Sub Write(ByVal CellFile As System.IO.StreamWriter, ByRef Indent As Integer)
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("..ASSEMBLY_OUTLINE")
		' Indent is ByRef, so this raise and the matching drop leave the caller's depth unchanged.
		' With no path, only the header is written.
		Indent += 1
		If Not (Path Is Nothing) Then Path.Write(CellFile, Indent)
		Indent -= 1
	End Sub
	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		Type = ExpeditionFunctions.ExpeditionOutlineType.Assembly
	End Sub
End Class
