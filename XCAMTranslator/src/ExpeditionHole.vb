' Models one hole of a padstack: a hole shape, positive and negative tolerances, and plated,
' drilled and user-name flags, with unit settings passed to PCBAtom by the constructor.
' GenerateName builds a name from the shape's size and the Plated flag, so Shape and Plated must
' be set before it is called. Write emits the .HOLE block, hands the shape lines to the shape
' object, rebuilds the option list on each call and leaves Indent as it found it.
Option Explicit On
Option Strict On

Imports PrilaRo

Public Class ExpeditionHole
	Inherits PCBAtom

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Name As String
	''' <summary>
	''' May be Nothing; GenerateName then leaves Name as Nothing and Write emits no shape lines.
	''' </summary>
	Private _Shape As ExpeditionHoleShape
	Private _PositiveTolerance As Double
	Private _NegativeTolerance As Double
	''' <summary>
	''' Rebuilt from Plated, Drilled and UserGeneratedName by GenerateHoleOptions on every Write, so
	''' it reflects the flags at write time.
	''' </summary>
	Private _HoleOptions As String
	Private _Plated As Boolean
	Private _Drilled As Boolean
	Private _UserGeneratedName As Boolean

	'*************************************************************************
	'Name:		Name
	'Purpose:	Stores the name of the hole
	'*************************************************************************
	Public Property Name() As String
		Get
			Return _Name
		End Get
		Set(ByVal Value As String)
			_Name = Value
		End Set
	End Property

	Public Property Shape() As ExpeditionHoleShape
		Get
			Return _Shape
		End Get
		Set(ByVal Value As ExpeditionHoleShape)
			_Shape = Value
		End Set
	End Property

	Public Property PositiveTolerance() As Double
		Get
			Return _PositiveTolerance
		End Get
		Set(ByVal Value As Double)
			_PositiveTolerance = Value
		End Set
	End Property

	Public Property NegativeTolerance() As Double
		Get
			Return _NegativeTolerance
		End Get
		Set(ByVal Value As Double)
			_NegativeTolerance = Value
		End Set
	End Property

	Public Property Plated() As Boolean
		Get
			Return _Plated
		End Get
		Set(ByVal Value As Boolean)
			_Plated = Value
		End Set
	End Property

	Public Property Drilled() As Boolean
		Get
			Return _Drilled
		End Get
		Set(ByVal Value As Boolean)
			_Drilled = Value
		End Set
	End Property

	Public Property UserGeneratedName() As Boolean
		Get
			Return _UserGeneratedName
		End Get
		Set(ByVal Value As Boolean)
			_UserGeneratedName = Value
		End Set
	End Property

	Private Sub GenerateHoleOptions()

		'****************************************************************************************
		'Function:	GenerateHoleOptions
		'Purpose:	Generate hole options 
		'****************************************************************************************
		'
		' Plated (PLATED vs NON_PLATED)
		' Drilled (DRILLED)
		' User Generated Name (There is no known XCAM counterpart for this option)
		'
		If Plated Then
			' One of PLATED or NON_PLATED always starts the list, so later flags can be appended
			' with a leading comma.
			_HoleOptions = "PLATED"
		Else
			_HoleOptions = "NON_PLATED"
		End If

		If Drilled Then
			_HoleOptions &= ", DRILLED"
		End If

		If UserGeneratedName Then
			_HoleOptions &= ", USER_GENERATED_NAME"
		End If

	End Sub

	Public Sub GenerateName()

		' Cleared first so a missing shape does not keep an earlier name. If Type matches neither
		' case, Name stays Nothing and the suffix below makes it just ", plated" or ",
		' non-plated".
		Name = Nothing

		If Shape Is Nothing Then Exit Sub

		Select Case Shape.Type
			Case ExpeditionHoleShapeType.Round
				Dim RoundHole As ExpeditionHoleRound = CType(Shape, ExpeditionHoleRound)
				' Example: diameter 0.8 with millimeter StoreUnits rounds to 5 places, formats as
				' "0.80" and, if plated, gives "THT 0.80 Hole dia, plated".
				Name = "THT " & RoundValue(RoundHole.Diameter, StoreUnits).ToString("####0.00####") & " Hole dia"

			Case ExpeditionHoleShapeType.Slot
				Dim SlotHole As ExpeditionHoleSlot = CType(Shape, ExpeditionHoleSlot)
				Name = "THT_SLOT " & RoundValue(SlotHole.Width, StoreUnits).ToString("####0.00####") & " X " & RoundValue(SlotHole.Height, StoreUnits).ToString("####0.00####")

		End Select

		If Plated Then
			Name &= ", plated"
		Else
			Name &= ", non-plated"
		End If

	End Sub

	Public Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine(".HOLE """ & Name & """")
		' Indent is ByRef: raised here for the nested lines and lowered at the end, so the
		' caller's value is unchanged on return.
		Indent += 1

		If Not Shape Is Nothing Then
			Shape.Write(PadstackFile, Indent)
		End If

		' Pos/negative tolerance
		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..POSITIVE_TOLERANCE " & PositiveTolerance.ToString("####0.00####"))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..NEGATIVE_TOLERANCE " & NegativeTolerance.ToString("####0.00####"))

		' GenerateHoleOptions always leaves _HoleOptions set, so the HOLE_OPTIONS line is written
		' on every call.
		GenerateHoleOptions()
		If Not _HoleOptions Is Nothing Then
			ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
			PadstackFile.WriteLine("..HOLE_OPTIONS " & _HoleOptions)
		End If

		PadstackFile.WriteLine()

		Indent -= 1

	End Sub

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

	End Sub

End Class
