' Writes a silkscreen outline into a cell file as a ..SILKSCREEN_OUTLINE header, an optional SIDE
' line and the optional path, nested one level under the header.
Imports PrilaRo
Public Class ExpeditionSilkscreenOutline
	Inherits ExpeditionOutline
	Private _Side As ExpeditionFunctions.ExpeditionSideType
	Public Property Side() As ExpeditionFunctions.ExpeditionSideType
		Get
			Return _Side
		End Get
		Set(ByVal Value As ExpeditionFunctions.ExpeditionSideType)
			_Side = Value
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
		CellFile.WriteLine("..SILKSCREEN_OUTLINE")
		Indent += 1
		' Side None writes no SIDE line at all.
		If Not (Side = ExpeditionFunctions.ExpeditionSideType.None) Then
			ExpeditionFunctions.IndentAscii(CellFile, Indent)
			CellFile.Write("...SIDE ")
			' Top maps to the keyword MNT_SIDE and Bottom to OPP_SIDE, and each ends the line
			' begun by the ...SIDE prefix.
			Select Case Side
				Case ExpeditionFunctions.ExpeditionSideType.Top
					CellFile.WriteLine("MNT_SIDE")
				Case ExpeditionFunctions.ExpeditionSideType.Bottom
					CellFile.WriteLine("OPP_SIDE")
			End Select
		End If
		' Indent goes back down afterward, so the caller sees its own depth again.
		If Not (Path Is Nothing) Then Path.Write(CellFile, Indent)
		Indent -= 1
	End Sub
	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		Type = ExpeditionFunctions.ExpeditionOutlineType.Silkscreen
	End Sub
End Class
