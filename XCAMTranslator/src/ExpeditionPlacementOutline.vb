' Writes a placement outline into a cell file as a ..PLACEMENT_OUTLINE header, followed by HEIGHT
' and UNDERSIDE_SPACE lines and the optional path, all one indent level deeper than the header.
Imports PrilaRo
Public Class ExpeditionPlacementOutline
	Inherits ExpeditionOutline
	Private _Height As Double
	Public Property Height() As Double
		Get
			Return _Height
		End Get
		Set(ByVal Value As Double)
			_Height = Value
		End Set
	End Property
	Private _UndersideSpace As Double
	Public Property UndersideSpace() As Double
		Get
			Return _UndersideSpace
		End Get
		Set(ByVal Value As Double)
			_UndersideSpace = Value
		End Set
	End Property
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
		CellFile.WriteLine("..PLACEMENT_OUTLINE")
		Indent += 1
		' Height and UndersideSpace are always written, zero included, exactly as stored, with no
		' unit conversion here.
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("...HEIGHT " & Height)
		ExpeditionFunctions.IndentAscii(CellFile, Indent)
		CellFile.WriteLine("...UNDERSIDE_SPACE " & UndersideSpace)
		' A Nothing path is skipped. The decrement after it restores the caller's ByRef Indent.
		If Not (Path Is Nothing) Then Path.Write(CellFile, Indent)
		Indent -= 1
	End Sub
	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		Type = ExpeditionFunctions.ExpeditionOutlineType.Placement
	End Sub
End Class
