' Common base for the outline kinds. It holds the outline Type, which each subclass sets in its
' own constructor, and requires every subclass to write itself to a cell stream at a given indent.
Imports PrilaRo
Public MustInherit Class ExpeditionOutline
	Inherits PCBAtom
	Private _Type As ExpeditionFunctions.ExpeditionOutlineType
	Public Property Type() As ExpeditionFunctions.ExpeditionOutlineType
		Get
			Return _Type
		End Get
		Set(ByVal Value As ExpeditionFunctions.ExpeditionOutlineType)
			_Type = Value
		End Set
	End Property
	Private _Path As ExpeditionPath
	Public MustOverride Sub Write(ByVal CellFile As System.IO.StreamWriter, ByRef Indent As Integer)
	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub
End Class
