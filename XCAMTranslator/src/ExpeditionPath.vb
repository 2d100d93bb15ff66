' Abstract base for outline geometry paths, carrying a path Type and a bounding rectangle that
' subclasses recompute through UpdateExtents. Its equality operator first compares the properties
' every path shares, then hands off to the = comparison between the two paths cast to the concrete
' class picked by Type. The <> operator is defined as the negation of =.
Imports PrilaRo
Public MustInherit Class ExpeditionPath
	Inherits PCBAtom
	Private _Type As ExpeditionFunctions.ExpeditionPathType
	Public Property Type() As ExpeditionFunctions.ExpeditionPathType
		Get
			Return _Type
		End Get
		Set(ByVal Value As ExpeditionFunctions.ExpeditionPathType)
			_Type = Value
		End Set
	End Property
	Private _Extents As System.Drawing.RectangleF
	Public Property Extents() As System.Drawing.RectangleF
		Get
			Return _Extents
		End Get
		Set(ByVal Value As System.Drawing.RectangleF)
			_Extents = Value
		End Set
	End Property
	Public MustOverride Sub UpdateExtents()
	Public MustOverride Function NumVertexes() As Integer
	Public MustOverride Sub Write(ByVal CellFile As System.IO.StreamWriter, ByRef Indent As Integer)
	Public Shared Operator =(ByVal FirstPath As ExpeditionPath, ByVal SecondPath As ExpeditionPath) As Boolean
		Dim Result As Boolean = False
		' Two Nothing paths count as equal and exactly one Nothing as unequal, so the property
		' reads below never touch a null reference.
		If FirstPath Is Nothing And SecondPath Is Nothing Then
			Return True
		ElseIf FirstPath Is Nothing Or SecondPath Is Nothing Then
			Return False
		End If
		If Not (FirstPath.Type = SecondPath.Type) Then Return False
		If Not (FirstPath.ReadUnits = SecondPath.ReadUnits) Then Return False
		If Not (FirstPath.StoreUnits = SecondPath.StoreUnits) Then Return False
		If Not (FirstPath.ExtractUnits = SecondPath.ExtractUnits) Then Return False
		' Type was already found equal, so casting both paths by SecondPath.Type assumes each
		' subclass sets Type to match its own class; otherwise CType throws InvalidCastException.
		' A Type outside these three cases leaves Result False.
		Select Case SecondPath.Type
			Case ExpeditionFunctions.ExpeditionPathType.CirclePath
				Dim SecondCircle As ExpeditionCirclePath = CType(SecondPath, ExpeditionCirclePath)
				If SecondCircle = CType(FirstPath, ExpeditionCirclePath) Then Result = True
			Case ExpeditionFunctions.ExpeditionPathType.PolyArcPath
				Dim SecondPolyArc As ExpeditionPolyArcPath = CType(SecondPath, ExpeditionPolyArcPath)
				If SecondPolyArc = CType(FirstPath, ExpeditionPolyArcPath) Then Result = True
			Case ExpeditionFunctions.ExpeditionPathType.PolyArcShape
				Dim SecondShape As ExpeditionPolyArcShape = CType(SecondPath, ExpeditionPolyArcShape)
				If SecondShape = CType(FirstPath, ExpeditionPolyArcShape) Then Result = True
		End Select
		Return Result
	End Operator
	Public Shared Operator <>(ByVal FirstPath As ExpeditionPath, ByVal SecondPath As ExpeditionPath) As Boolean
		' This inherits the Nothing handling of =, so a Nothing path and a non-Nothing path are
		' unequal.
		If FirstPath = SecondPath Then Return False
		Return True
	End Operator
	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub
End Class
