Option Compare Text
Option Explicit On
Option Strict On

Imports PrilaRo
Imports XCAMDLL
Imports Geometry

''' <summary>
''' Shared helpers for writing the library files. The module uses Option Compare Text, so every
''' string "=" in it ignores case.
''' </summary>
Public Module ExpeditionFunctions

	'****************************************************************************************
	'Purpose:	An enumeration defining the element types in a Expedition file
	'****************************************************************************************
	Public Enum ExpeditionFileType
		Padstack
		Cell
	End Enum

	Public Enum ExpeditionFiducialOptionsType
		None
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the package group type
	'****************************************************************************************
	Public Enum ExpeditionPackageGroupType
		None
		General
	End Enum

	' Used to indicate whether or not component goes through the board or not
	Public Enum ExpeditionPackageMountType
		None
		SurfaceMount
		ThroughHole
		Mixed
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the padstack type
	'****************************************************************************************
	Public Enum ExpeditionPadstackType
		None
		SurfaceMount
		ThroughHole
		Fiducial
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the layer type
	'****************************************************************************************
	Public Enum ExpeditionLayerType
		None
		Assembly
		Silkscreen_MNT_Side
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the path type
	'****************************************************************************************
	Public Enum ExpeditionPathType
		None
		PolyArcPath
		PolyArcShape
		CirclePath
	End Enum

	Public Enum ExpeditionSideType
		None
		Top
		Bottom
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the pad shape type
	'****************************************************************************************
	Public Enum ExpeditionPadShapeType
		''' <summary>
		''' There is no None member, so an unset value of this type reads as Round, the first
		''' member.
		''' </summary>
		Round
		Square
		Rectangle
		Oblong
		RoundedRectangle
		DRectangle
		Donut
		FourWebRoundThermal45
		FourWebSquareThermal45
		Custom
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the outline type
	'****************************************************************************************
	Public Enum ExpeditionOutlineType
		None
		Assembly
		Placement
		Silkscreen
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the pin options type
	'****************************************************************************************
	Public Enum ExpeditionPinOptionsType
		None
	End Enum

	Public Enum ExpeditionShapeOptionsType
		None
		Filled
		NotFilled
	End Enum

	Public Enum ExpeditionTechnologyOptionsType
		None
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the justification type
	'****************************************************************************************
	Public Enum ExpeditionJustificationType
		None
		Bottom
		Top
		Center
		Left
		Right
	End Enum

	'****************************************************************************************
	'Purpose:	An enumeration defining the text type
	'****************************************************************************************
	Public Enum ExpeditionTextType
		None
		RefDes
		PartNumber
	End Enum


	''' <summary>
	''' Writes one space per indent level; zero or a negative Indent writes nothing. Indent is only
	''' read here, although it is passed ByRef.
	''' </summary>
	Public Sub IndentAscii(ByVal ExpeditionFile As IO.StreamWriter, ByRef Indent As Integer)

		Dim I As Integer

		For I = 1 To Indent Step 1
			ExpeditionFile.Write(" ")
		Next

	End Sub

	''' <summary>
	''' Sets Extents to the box round the coordinates, in the layout of XCAM.ExpandExtents: X the
	''' left edge, Y the top edge, Height running down from Y.
	''' </summary>
	Public Sub UpdateExtents(ByRef Extents As RectangleF, ByVal Coords As List(Of ExpeditionCoord))
		Dim Left As Double = Coords(0).X, Right As Double = Coords(0).X
		Dim Top As Double = Coords(0).Y, Bottom As Double = Coords(0).Y
		For Each Coord As ExpeditionCoord In Coords
			Left = Math.Min(Left, Coord.X) : Right = Math.Max(Right, Coord.X)
			Top = Math.Max(Top, Coord.Y) : Bottom = Math.Min(Bottom, Coord.Y)
		Next
		Extents = New RectangleF(CSng(Left), CSng(Top), CSng(Right - Left), CSng(Top - Bottom))
	End Sub

	''' <summary>
	''' Rounds to a number of decimals chosen by unit: five for inches and millimetres, two for all
	''' others. Example: 1.2345678 becomes 1.23457 in inches but 1.23 in thou. Math.Round rounds
	''' midpoints to even by default.
	''' </summary>
	Public Function RoundValue(ByVal Value As Double, ByVal tUnits As PrilaRo.Units) As Double

		Dim Precision As Integer

		Select Case tUnits

			Case Units.Mils
				Precision = 2

			Case Units.INCHES
				Precision = 5

			Case Units.Microns
				Precision = 2

			Case Units.METERS
				Precision = 2

			Case Units.Millimeters
				Precision = 5

			Case Else
				Precision = 2

		End Select

		RoundValue = Math.Round(Value, Precision)

	End Function

	''' <summary>
	''' Brings any angle into the range from 0 up to but not including 360. Examples: -450 becomes
	''' 270, 725 becomes 5, and both -360 and 360 become 0.
	''' </summary>
	Public Function ConstrainAngle(ByVal Angle As Double) As Double

		If Angle <= -360 Then
			While Angle <= -360
				Angle += 360
			End While
		ElseIf Angle >= 360 Then
			While Angle >= 360
				Angle -= 360
			End While
		End If

		' After the loops the angle lies strictly between -360 and 360, so one addition is enough
		' for negatives.
		If Angle < 0 Then Angle += 360

		ConstrainAngle = Angle

	End Function

	''' <summary>
	''' Builds "&lt;LibraryName&gt;&lt;suffix&gt;_&lt;HKPName&gt;.hkp" inside OutputDir. Example:
	''' library "Lib", name "Padstack" and inches give "Lib_in_Padstack.hkp".
	''' </summary>
	Public Function BuildHKPFilename(ByVal OutputDir As String, ByVal HKPName As String, ByVal LibraryName As String, ByVal DocUnits As Units) As String

		Dim HKPFilename As String

		' Create Full path & HKP file name
		HKPFilename = IO.Path.Combine(OutputDir, LibraryName)

		' Append units suffix
		Select Case DocUnits
			' Millimetres get no suffix, and neither does any unit not listed here.
			Case Units.Millimeters

			Case Units.INCHES
				HKPFilename &= "_in"

			Case Units.Microns
				HKPFilename &= "_um"

			Case Units.METERS
				HKPFilename &= "_m"

			Case Units.Mils
				HKPFilename &= "_th"
		End Select

		HKPFilename &= "_" & HKPName & ".hkp"

		' Return result to caller
		BuildHKPFilename = HKPFilename

	End Function


	''' <summary>
	''' Returns the first padstack whose name matches, ignoring case. Returns Nothing when the list
	''' is Nothing or nothing matches.
	''' </summary>
	Public Function FindPadstack(ByVal Padstacks As List(Of ExpeditionPadstack), ByVal Name As String) As ExpeditionPadstack

		Dim I As Integer
		Dim Found As Boolean

		' Initialize variables
		FindPadstack = Nothing
		Found = False

		' Test argument
		If Padstacks Is Nothing Then Exit Function

		' Iterate through the list of padstack
		I = 0
		Do While I < Padstacks.Count And Not Found

			' Get item at index in list
			Dim T As ExpeditionPadstack = Padstacks.Item(I)

			' Test argument
			If T.Name = Name Then
				Found = True
				FindPadstack = T
			End If

			' Increment counter
			I += 1
		Loop

	End Function
	''' <summary>
	''' Same lookup as FindPadstack, for holes. Once a match is found the loop exits on its next
	''' pass, so the first match is kept.
	''' </summary>
	Public Function FindHole(ByVal Holes As List(Of ExpeditionHole), ByVal Name As String) As ExpeditionHole

		Dim I As Integer
		Dim Found As Boolean

		' Initialize variables
		FindHole = Nothing
		Found = False

		' Test argument
		If Holes Is Nothing Then Exit Function

		' Iterate through the list of holes 
		For I = 0 To Holes.Count - 1 Step 1

			' Exit test
			If Found Then Exit For

			' Get item at index in list
			Dim T As ExpeditionHole = Holes.Item(I)

			' Test argument
			If T.Name = Name Then
				Found = True
				FindHole = T
			End If

		Next

	End Function
	''' <summary>
	''' Same lookup as FindPadstack, for pads.
	''' </summary>
	Public Function FindPad(ByVal Pads As List(Of ExpeditionPad), ByVal Name As String) As ExpeditionPad

		Dim I As Integer
		Dim Found As Boolean

		' Initialize variables
		FindPad = Nothing
		Found = False

		' Test argument
		If Pads Is Nothing Then Exit Function

		' Iterate through the list of pads
		I = 0
		Do While I < Pads.Count And Not Found

			' Get item at index in list
			Dim T As ExpeditionPad = Pads.Item(I)

			' Test argument
			If T.Name = Name Then
				Found = True
				FindPad = T
			End If

			' Increment counter
			I += 1
		Loop

	End Function
	''' <summary>
	''' Writes the ".UNITS" line and then a blank line. NONE writes nothing at all, and METERS or
	''' any other unlisted unit is written as MM.
	''' </summary>
	Public Sub WriteUnits(ByVal File As IO.StreamWriter, ByVal FileUnits As Units)

		If FileUnits = Units.NONE Then Exit Sub

		' Write Units
		File.Write(".UNITS ")

		Select Case FileUnits
			Case Units.Millimeters
				File.WriteLine("MM")

			Case Units.Microns
				File.WriteLine("UM")

			Case Units.INCHES
				File.WriteLine("IN")

			Case Units.Mils
				File.WriteLine("TH")

			Case Else
				File.WriteLine("MM")
		End Select

		' Write blank line
		File.WriteLine()

	End Sub


	''' <summary>
	''' Converts an XCAM outline into coordinates. A vertex with a non-zero RotationAngle ends an
	''' arc: half its diameter, signed by direction, is stored as Radius on the preceding vertex,
	''' and the vertex itself is added next. Example: a clockwise arc of diameter 2.0 gives Radius
	''' -1.0 on the start point.
	''' </summary>
	Public Sub GenerateVertexes(ByVal xVertexes As List(Of XCAMVertex), ByRef eVertexes As List(Of ExpeditionCoord), ByVal Format As PrilaRo.PCBFormat, ByVal ReadUnits As PrilaRo.Units, ByVal StoreUnits As PrilaRo.Units, ByVal ExtractUnits As PrilaRo.Units)

		Dim SweepAngleDirection As Integer
		Dim Vertex As XCAMVertex
		Dim NextVertex As XCAMVertex
		Dim eCoord As ExpeditionCoord

		SweepAngleDirection = 1

		If xVertexes Is Nothing Then Exit Sub

		' Clear, if list contains any elements
		eVertexes = Nothing

		For I As Integer = 0 To xVertexes.Count - 1 Step 1

			Vertex = xVertexes.Item(I)

			' The last vertex is always emitted as a plain point, since no vertex follows it to
			' describe an arc.
			If I + 1 = xVertexes.Count Then

				eCoord = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
				eCoord.X = Vertex.X
				eCoord.Y = Vertex.Y
				If eVertexes Is Nothing Then eVertexes = New List(Of ExpeditionCoord)
				eVertexes.Add(eCoord)

			Else

				NextVertex = xVertexes.Item(I + 1)

				If NextVertex.RotationAngle <> 0 Then

					eCoord = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
					eCoord.X = Vertex.X
					eCoord.Y = Vertex.Y
					If NextVertex.RotationDirection = Direction.ClockWise Then
						SweepAngleDirection = -1
					Else
						SweepAngleDirection = 1
					End If
					' Math.Abs makes the sign depend only on the direction: negative for
					' clockwise, positive otherwise.
					eCoord.Radius = Math.Abs(NextVertex.Diameter / 2) * SweepAngleDirection
					If eVertexes Is Nothing Then eVertexes = New List(Of ExpeditionCoord)
					eVertexes.Add(eCoord)

					If I + 2 >= xVertexes.Count OrElse xVertexes.Item(I + 2).RotationAngle = 0 Then
						eCoord = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
						eCoord.X = NextVertex.X
						eCoord.Y = NextVertex.Y
						If eVertexes Is Nothing Then eVertexes = New List(Of ExpeditionCoord)
						eVertexes.Add(eCoord)

						' The arc end point has already been added, so the loop skips it. If it was
						' the last vertex, the loop then ends without adding it again.
						I += 1
					End If

				Else

					eCoord = New ExpeditionCoord(Format, ReadUnits, StoreUnits, ExtractUnits)
					eCoord.X = Vertex.X
					eCoord.Y = Vertex.Y
					If eVertexes Is Nothing Then eVertexes = New List(Of ExpeditionCoord)
					eVertexes.Add(eCoord)

				End If

			End If

		Next I


	End Sub


End Module
