' Defines the shapes a hole can carry: an abstract base holding the shape type, and round and slot
' forms that each set that type in their constructor and write their own nested block.
' ExpeditionHole selects behaviour by reading Type and casting, so each subclass must set Type to
' match itself. Write raises Indent for the dimension lines and lowers it again, leaving the
' caller's value unchanged.
Option Explicit On
Option Strict On

Imports PrilaRo

Public MustInherit Class ExpeditionHoleShape
	Inherits PCBAtom

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Type As ExpeditionHoleShapeType

	''' <summary>
	''' Called by the owning hole after its .HOLE header, with Indent already one level deeper than
	''' that header.
	''' </summary>
	MustOverride Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

	'*************************************************************************
	'Name:		Type
	'Purpose:	Stores the type of hole shape
	'*************************************************************************
	Public Property Type() As ExpeditionHoleShapeType
		Get
			Return _Type
		End Get
		Set(ByVal Value As ExpeditionHoleShapeType)
			_Type = Value
		End Set
	End Property

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)


	End Sub

End Class

Public Class ExpeditionHoleRound
	Inherits ExpeditionHoleShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Diameter As Double

	'*************************************************************************
	'Name:		Diameter
	'Purpose:	Stores the hole diameter
	'*************************************************************************
	Public Property Diameter() As Double
		Get
			' Stored and returned as given, with no unit conversion on get or set.
			Return _Diameter
		End Get
		Set(ByVal Value As Double)
			_Diameter = Value
		End Set
	End Property


	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..ROUND")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' Rounded to the StoreUnits precision, then formatted with at least two decimals: 1.5
		' prints as "1.50", 0.123456 in millimeters as "0.12346".
		PadstackFile.WriteLine("...DIAMETER " & RoundValue(Diameter, StoreUnits).ToString("####0.00####"))

		Indent -= 1

	End Sub

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		' Setting Type here is what lets ExpeditionHole.GenerateName cast Shape to this class.
		Type = ExpeditionHoleShapeType.Round

	End Sub

End Class

Public Class ExpeditionHoleSlot
	Inherits ExpeditionHoleShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Width As Double
	Private _Height As Double

	'*************************************************************************
	'Name:		Width
	'Purpose:	Stores the slot width
	'*************************************************************************
	Public Property Width() As Double
		Get
			Return _Width
		End Get
		Set(ByVal Value As Double)
			_Width = Value
		End Set
	End Property

	Public Property Height() As Double
		Get
			Return _Height
		End Get
		Set(ByVal Value As Double)
			_Height = Value
		End Set
	End Property

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..SLOT")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' Width and Height are formatted without RoundValue, so up to six decimals of the stored
		' value can appear.
		PadstackFile.WriteLine("...WIDTH " & Width.ToString("####0.00####"))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...HEIGHT " & Height.ToString("####0.00####"))

		Indent -= 1

	End Sub

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		Type = ExpeditionHoleShapeType.Slot

	End Sub

End Class
