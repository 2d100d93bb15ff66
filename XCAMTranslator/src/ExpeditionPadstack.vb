' Defines the pad shapes a padstack can use: round, square, rectangle, oblong and rounded
' rectangle, each derived from ExpeditionPadShape and fixing its Type in the constructor. Every
' dimension is converted from ReadUnits to StoreUnits when set and from StoreUnits to ExtractUnits
' when read, so the backing fields hold store units. GenerateName builds a readable label, Write
' emits the matching keyword block, and paired = and <> operators compare two pads of the same
' shape by their dimensions.
Option Explicit On
Option Strict On

Imports PrilaRo

Public Class ExpeditionPadRound
	Inherits ExpeditionPadShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Diameter As Double

	'*************************************************************************
	'Name:		Diameter
	'Purpose:	Stores the pad diameter
	'*************************************************************************
	Public Property Diameter() As Double
		Get
			' Set stores the value converted from ReadUnits to StoreUnits; get converts it again
			' to ExtractUnits, so a value read back is in ExtractUnits, not in the units it was
			' written in.
			Return ConvertUnits(_Diameter, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Diameter = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property


	Public Overrides Function GenerateName() As String

		' Rounding precision is chosen from StoreUnits while Diameter returns ExtractUnits; with
		' millimeters throughout, diameter 1.5 gives "Round 1.50".
		GenerateName = "Round " & RoundValue(Diameter, StoreUnits).ToString("####0.00####")

	End Function

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..ROUND")
		' Raised for the dimension line and restored at the end, so the caller's Indent is
		' unchanged.
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' CStr writes the shortest form of the rounded number, so 1.5 appears here as "1.5" but as
		' "1.50" in GenerateName.
		PadstackFile.WriteLine("...DIAMETER " & CStr(RoundValue(Diameter, StoreUnits)))

		Indent -= 1

	End Sub

	Public Shared Operator =(ByVal FirstRound As ExpeditionPadRound, ByVal SecondRound As ExpeditionPadRound) As Boolean

		' Is Nothing tests references directly, so these checks never call this operator again;
		' And and Or evaluate both sides, which is harmless here. Two Nothing pads count as equal.
		If FirstRound Is Nothing And SecondRound Is Nothing Then Return True
		If FirstRound Is Nothing Or SecondRound Is Nothing Then Return False
		' Compares the converted getter values with exact Double equality: 1.0 and 1.0000001
		' differ here even though both names read "Round 1.00".
		If FirstRound.Diameter <> SecondRound.Diameter Then Return False

		Return True

	End Operator

	Public Shared Operator <>(ByVal FirstRound As ExpeditionPadRound, ByVal SecondRound As ExpeditionPadRound) As Boolean

		' Defined as the negation of =, which VB requires whenever = is overloaded; this keeps
		' both Nothing rules in one place.
		If FirstRound = SecondRound Then Return False
		Return True

	End Operator

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		' Type tells callers which subclass this is without a type check.
		Type = ExpeditionPadShapeType.Round

	End Sub

End Class

Public Class ExpeditionPadSquare
	Inherits ExpeditionPadShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Width As Double

	'*************************************************************************
	'Name:		Width
	'Purpose:	Stores the pad width
	'*************************************************************************
	Public Property Width() As Double
		Get
			' Same conversion pattern as the round pad: stored in StoreUnits, returned in
			' ExtractUnits.
			Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property


	Public Overrides Function GenerateName() As String

		' A square is described by one side; width 2 with millimeter units gives "Square 2.00".
		GenerateName = "Square " & RoundValue(Width, StoreUnits).ToString("####0.00####")

	End Function

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..SQUARE")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' Only WIDTH is written; the square's height is implied by it.
		PadstackFile.WriteLine("...WIDTH " & CStr(RoundValue(Width, StoreUnits)))

		Indent -= 1

	End Sub

	Public Shared Operator =(ByVal FirstSquare As ExpeditionPadSquare, ByVal SecondSquare As ExpeditionPadSquare) As Boolean

		' Same Nothing handling as the round pad: both Nothing is equal, exactly one Nothing is
		' unequal.
		If FirstSquare Is Nothing And SecondSquare Is Nothing Then Return True
		If FirstSquare Is Nothing Or SecondSquare Is Nothing Then Return False
		If FirstSquare.Width <> SecondSquare.Width Then Return False

		Return True

	End Operator

	Public Shared Operator <>(ByVal FirstSquare As ExpeditionPadSquare, ByVal SecondSquare As ExpeditionPadSquare) As Boolean

		If FirstSquare = SecondSquare Then Return False
		Return True

	End Operator

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		Type = ExpeditionPadShapeType.Square

	End Sub


End Class

Public Class ExpeditionPadRectangle
	Inherits ExpeditionPadShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Width As Double
	Private _Height As Double

	'*************************************************************************
	'Name:		Width
	'Purpose:	Stores the pad width
	'*************************************************************************
	Public Property Width() As Double
		Get
			' Width and Height each convert independently, so both must be set under the same
			' ReadUnits to stay consistent.
			Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Height() As Double
		Get
			Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Height = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Overrides Function GenerateName() As String

		' Width comes first: width 1.2 and height 0.6 with millimeter units give "Rectangle 1.20 x
		' 0.60".
		GenerateName = "Rectangle " & RoundValue(Width, StoreUnits).ToString("####0.00####") & " x " & RoundValue(Height, StoreUnits).ToString("####0.00####")

	End Function

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)
		
		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("..RECTANGLE")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' WIDTH precedes HEIGHT in the output, the same order as in GenerateName.
		PadstackFile.WriteLine("...WIDTH " & CStr(RoundValue(Width, StoreUnits)))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...HEIGHT " & CStr(RoundValue(Height, StoreUnits)))

		Indent -= 1

	End Sub

	Public Shared Operator =(ByVal FirstRectangle As ExpeditionPadRectangle, ByVal SecondRectangle As ExpeditionPadRectangle) As Boolean

		If FirstRectangle Is Nothing And SecondRectangle Is Nothing Then Return True
		If FirstRectangle Is Nothing Or SecondRectangle Is Nothing Then Return False
		' OrElse stops at the first differing dimension; a 1 x 2 rectangle does not equal a 2 x 1
		' one, since sides are matched by name, not sorted.
		If FirstRectangle.Width <> SecondRectangle.Width OrElse FirstRectangle.Height <> SecondRectangle.Height Then Return False

		Return True

	End Operator

	Public Shared Operator <>(ByVal FirstRectangle As ExpeditionPadRectangle, ByVal SecondRectangle As ExpeditionPadRectangle) As Boolean

		If FirstRectangle = SecondRectangle Then Return False
		Return True

	End Operator

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		Type = ExpeditionPadShapeType.Rectangle

	End Sub

	
End Class

Public Class ExpeditionPadOblong
	Inherits ExpeditionPadShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Width As Double
	Private _Height As Double

	'*************************************************************************
	'Name:		Width
	'Purpose:	Stores the pad width
	'*************************************************************************
	Public Property Width() As Double
		Get
			Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Height() As Double
		Get
			Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Height = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Overrides Function GenerateName() As String

		' Built like the rectangle label but prefixed "Oblong"; a 3 x 1.5 oblong in millimeter
		' units reads "Oblong 3.00 x 1.50".
		GenerateName = "Oblong " & RoundValue(Width, StoreUnits).ToString("####0.00####") & " x " & RoundValue(Height, StoreUnits).ToString("####0.00####")

	End Function

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' Only the keyword differs from the rectangle block; WIDTH and HEIGHT follow with the same
		' CStr formatting.
		PadstackFile.WriteLine("..OBLONG")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...WIDTH " & CStr(RoundValue(Width, StoreUnits)))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...HEIGHT " & CStr(RoundValue(Height, StoreUnits)))

		Indent -= 1

	End Sub

	Public Shared Operator =(ByVal FirstOblong As ExpeditionPadOblong, ByVal SecondOblong As ExpeditionPadOblong) As Boolean

		If FirstOblong Is Nothing And SecondOblong Is Nothing Then Return True
		If FirstOblong Is Nothing Or SecondOblong Is Nothing Then Return False
		' Width and height are compared separately and exactly, so an oblong with the two values
		' swapped counts as a different pad.
		If FirstOblong.Width <> SecondOblong.Width OrElse FirstOblong.Height <> SecondOblong.Height Then Return False

		Return True

	End Operator

	Public Shared Operator <>(ByVal FirstOblong As ExpeditionPadOblong, ByVal SecondOblong As ExpeditionPadOblong) As Boolean

		If FirstOblong = SecondOblong Then Return False
		Return True

	End Operator

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		Type = ExpeditionPadShapeType.Oblong

	End Sub

End Class

Public Class ExpeditionPadRoundedRectangle
	Inherits ExpeditionPadShape

	'******************************************************************************
	' Private memebers
	'******************************************************************************
	Private _Width As Double
	Private _Height As Double
	''' <summary>
	''' Corner radius, converted between units like width and height and written as the RADIUS line.
	''' </summary>
	Private _Radius As Double

	'*************************************************************************
	'Name:		Width
	'Purpose:	Stores the pad width
	'*************************************************************************
	Public Property Width() As Double
		Get
			Return ConvertUnits(_Width, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Width = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Height() As Double
		Get
			Return ConvertUnits(_Height, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Height = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Property Radius() As Double
		Get
			Return ConvertUnits(_Radius, StoreUnits, ExtractUnits)
		End Get
		Set(ByVal Value As Double)
			_Radius = ConvertUnits(Value, ReadUnits, StoreUnits)
		End Set
	End Property

	Public Overrides Function GenerateName() As String

		' Example: width 1, height 0.5 and radius 0.1 with millimeter units give "RndRec 1.00 x
		' 0.50 r 0.10".
		GenerateName = "RndRec " & RoundValue(Width, StoreUnits).ToString("####0.00####") & " x " & RoundValue(Height, StoreUnits).ToString("####0.00####") & " r " & RoundValue(Radius, StoreUnits).ToString("####0.00####")

	End Function

	Public Overrides Sub Write(ByVal PadstackFile As IO.StreamWriter, ByRef Indent As Integer)

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		' Written under the RADIUS_CORNER_RECTANGLE keyword, followed by WIDTH, HEIGHT and RADIUS
		' one indent deeper.
		PadstackFile.WriteLine("..RADIUS_CORNER_RECTANGLE")
		Indent += 1

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...WIDTH " & CStr(RoundValue(Width, StoreUnits)))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...HEIGHT " & CStr(RoundValue(Height, StoreUnits)))

		ExpeditionFunctions.IndentAscii(PadstackFile, Indent)
		PadstackFile.WriteLine("...RADIUS " & CStr(RoundValue(Radius, StoreUnits)))

		Indent -= 1

	End Sub

	Public Shared Operator =(ByVal FirstRoundRect As ExpeditionPadRoundedRectangle, ByVal SecondRoundRect As ExpeditionPadRoundedRectangle) As Boolean

		If FirstRoundRect Is Nothing And SecondRoundRect Is Nothing Then Return True
		If FirstRoundRect Is Nothing Or SecondRoundRect Is Nothing Then Return False

		' All three dimensions must match exactly; any mismatch falls through to the final False.
		If FirstRoundRect.Width = SecondRoundRect.Width Then
			If FirstRoundRect.Height = SecondRoundRect.Height Then
				If FirstRoundRect.Radius = SecondRoundRect.Radius Then
					Return True
				End If
			End If
		End If

		Return False

	End Operator

	Public Shared Operator <>(ByVal FirstRoundRect As ExpeditionPadRoundedRectangle, ByVal SecondRoundRect As ExpeditionPadRoundedRectangle) As Boolean

		If FirstRoundRect = SecondRoundRect Then Return False
		Return True

	End Operator

	Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)

		MyBase.New(Format, rUnits, sUnits, eUnits)

		Type = ExpeditionPadShapeType.RoundedRectangle

	End Sub


End Class
