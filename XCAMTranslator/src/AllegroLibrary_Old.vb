' Writes pieces of an Allegro command script to an open file number: a header and footer around
' the script, the drawing units and padded extents, and path or pick commands for circles and
' polygons. Helper functions map a text height to a size index from 1 to 16 and turn arbitrary
' names into names Allegro accepts. The Allegro version decides which form command is written and
' how long names may be. fixAllegroStr rebuilds the accepted-character table through
' setUpChrArrays on every call and reports renames to Out. With Option Compare Text, string = and
' <> comparisons in this file ignore case.
Option Compare Text

Imports Units = PrilaRo.Units
Imports AllegroVersion = PrilaRo.AllegroVersion

Partial Public Class AllegroLibrary_Old
	Inherits RSI

	Private Config As ConfigDLL.OutputFormatConfig
	Private aBat As Integer
	''' <summary>
	''' Character codes of the 68 characters fixAllegroStr keeps (letters, digits and + - _ # , .),
	''' at indexes 0 to 67 once setUpChrArrays has run.
	''' </summary>
	Private accChr() As Integer
	Private ref As Integer
	Private dev As Integer
	Private numProperties As Integer 'maximum number of properties per part session.
	Private propName() As String 'holds property name
	Private dummyLayer As Boolean
	'Used only for Design Adapt. Will hold true if we are making a
	'new layer. This IS a global variable.

	''' <summary>
	''' Convert and return the value for 'set text_size'.
	''' <para>See Cadence command "set_text_size" on page 4-178 of 
	''' their Command Reference Manual</para>
	''' </summary>
	Private Function get_textindex(ByVal b As doc, ByRef textHeight As Double) As String
		' Stays "0" only when the document units are none of the five handled below.
		Dim textIndex As String = "0"
		Dim set1 As Double
		Dim set2 As Double
		Dim set3 As Double
		Dim set4 As Double
		Dim set5 As Double
		Dim set6 As Double
		Dim set7 As Double
		Dim set8 As Double
		Dim set9 As Double
		Dim set10 As Double
		Dim set11 As Double
		Dim set12 As Double
		Dim set13 As Double
		Dim set14 As Double
		Dim set15 As Double

		' The fifteen thresholds are the same heights in each unit. The mil row divided by 1000
		' gives inches and times 0.0254 gives millimetres. Microns are millimetres times 1000, and
		' centimetres are millimetres over ten rounded to four places, so boundaries can differ
		' slightly between units.
		If b.docUnits = Units.Millimeters Then
			set1 = 0.7874
			set2 = 1.27
			set3 = 1.6002
			set4 = 1.905
			set5 = 2.032
			set6 = 2.3876
			set7 = 2.54
			set8 = 3.175
			set9 = 3.9624
			set10 = 4.445
			set11 = 4.7752
			set12 = 5.08
			set13 = 5.715
			set14 = 6.35
			set15 = 12.7
		ElseIf b.docUnits = Units.Mils Then
			set1 = 31.0
			set2 = 50.0
			set3 = 63.0
			set4 = 75.0
			set5 = 80.0
			set6 = 94.0
			set7 = 100.0
			set8 = 125.0
			set9 = 156.0
			set10 = 175.0
			set11 = 188.0
			set12 = 200.0
			set13 = 225.0
			set14 = 250.0
			set15 = 500.0
		ElseIf b.docUnits = Units.Inches Then
			set1 = 0.031
			set2 = 0.05
			set3 = 0.063
			set4 = 0.075
			set5 = 0.08
			set6 = 0.094
			set7 = 0.1
			set8 = 0.125
			set9 = 0.156
			set10 = 0.175
			set11 = 0.188
			set12 = 0.2
			set13 = 0.225
			set14 = 0.25
			set15 = 0.5
		ElseIf b.docUnits = Units.Microns Then
			set1 = 787.4
			set2 = 1270.0
			set3 = 1600.2
			set4 = 1905.0
			set5 = 2032.0
			set6 = 2387.6
			set7 = 2540.0
			set8 = 3175.0
			set9 = 3962.4
			set10 = 4445.0
			set11 = 4775.2
			set12 = 5080.0
			set13 = 5715.0
			set14 = 6350.0
			set15 = 12700.0
		ElseIf b.docUnits = Units.Centimeters Then
			set1 = 0.0787
			set2 = 0.127
			set3 = 0.16
			set4 = 0.1905
			set5 = 0.2032
			set6 = 0.2388
			set7 = 0.254
			set8 = 0.3175
			set9 = 0.3962
			set10 = 0.4445
			set11 = 0.4775
			set12 = 0.508
			set13 = 0.5715
			set14 = 0.635
			set15 = 1.27
		Else
			Return textIndex
		End If
		' Comparisons are strict, so a height equal to a threshold falls into the next index. Zero
		' or negative heights give "1", and anything at or above the last threshold gives "16".
		' For example, 2.0 millimetres passes 0.7874, 1.27, 1.6002 and 1.905 and first falls below
		' 2.032, giving "5".
		If textHeight < set1 Then
			textIndex = "1"
		ElseIf textHeight < set2 Then
			textIndex = "2"
		ElseIf textHeight < set3 Then
			textIndex = "3"
		ElseIf textHeight < set4 Then
			textIndex = "4"
		ElseIf textHeight < set5 Then
			textIndex = "5"
		ElseIf textHeight < set6 Then
			textIndex = "6"
		ElseIf textHeight < set7 Then
			textIndex = "7"
		ElseIf textHeight < set8 Then
			textIndex = "8"
		ElseIf textHeight < set9 Then
			textIndex = "9"
		ElseIf textHeight < set10 Then
			textIndex = "10"
		ElseIf textHeight < set11 Then
			textIndex = "11"
		ElseIf textHeight < set12 Then
			textIndex = "12"
		ElseIf textHeight < set13 Then
			textIndex = "13"
		ElseIf textHeight < set14 Then
			textIndex = "14"
		ElseIf textHeight < set15 Then
			textIndex = "15"
		Else : textIndex = "16"
		End If
		Return textIndex
	End Function

	''' <summary>
	''' Write Allegro File Header
	''' </summary>
	Private Sub writeAllegroHeader(ByRef scr As Integer, ByRef fileName As String, ByVal LibraryGenerate As Boolean, ByVal NumLandPatternsInFile As Integer)
		' In library mode the header is written only while NumLandPatternsInFile is 0; otherwise
		' every script gets one.
		If LibraryGenerate = False Or NumLandPatternsInFile = 0 Then
			PrintLine(scr, "# Allegro script")
			PrintLine(scr, "#   file: " & fileName)
			' The time uses unpadded 12-hour hour, minute and second fields with no AM/PM marker,
			' and the year follows it.
			PrintLine(scr, "#   start time: " & Today.ToString("ddd, MMM d") & " " & TimeOfDay.ToString("h:m:s") & " " & Today.ToString("yyyy"))
			PrintLine(scr, "version " & PrilaRo.PCBFunctions.ConvertAllegroVersionToString(aVersion))
			PrintLine(scr, "")
		End If
	End Sub

	''' <summary>
	''' Write Allegro File Footer
	''' </summary>
	Private Sub writeAllegroFooter(ByRef scr As Integer, ByVal LibraryGenerate As Boolean, ByVal NumLandPatternsInFile As Integer, ByVal MaxLandPatternsInFile As Integer)
		' Counterpart of the header test: in library mode the stop time is written only when
		' NumLandPatternsInFile equals MaxLandPatternsInFile.
		If LibraryGenerate = False Or NumLandPatternsInFile = MaxLandPatternsInFile Then
			PrintLine(scr, "")
			PrintLine(scr, "#   stop time: " & Today.ToString("ddd, MMM d") & " " & TimeOfDay.ToString("h:m:s") & " " & Today.ToString("yyyy"))
			PrintLine(scr, "")
		End If
	End Sub

	''' <summary>
	''' This code fills the accChr Array with the ASCII values of only 
	''' the accepted characters.
	''' </summary>
	Private Sub setUpChrArrays()
		Dim accStr As String
		Dim i As Integer
		accStr = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789+-_#,."
		ReDim accChr(Len(accStr) - 1)
		For i = 0 To UBound(accChr)
			' Each pass takes the code of the first remaining character and drops that character
			' from accStr, so accChr keeps the order of accStr.
			accChr(i) = Asc(Left(accStr, 1)) : accStr = Right(accStr, Len(accStr) - 1)
		Next i
	End Sub

	''' <summary>
	''' Cleanup text for Allegro. <para></para>
	''' If objType = 1 then objType is padshape so name gets shorted to 20 chars. <para></para>
	''' If objType = 2 then objType is padstack so name gets shorted to 18 or 31 chars. <para></para>
	''' If objType = 3 then objType is geometry so name gets shorted to 18, 31 or 255 chars <para></para>
	''' </summary>
	Private Function fixAllegroStr(ByRef fixMe As String, ByRef objType As Integer, ByRef reportRename As Boolean, ByVal aVersion As AllegroVersion) As String
		Dim fixedStr As String
		Dim prevStr As String
		Dim i As Integer
		Dim slot As Integer
		Dim strRenamed As Boolean
		Dim oneChar As Integer
		Dim report As String
		Dim newLen As Integer
		strRenamed = False
		' The accepted-character table is rebuilt on every call before the filter below reads it.
		Call setUpChrArrays()
		fixMe = LTrim(RTrim(fixMe))

		'First, check for blank characters or period
		fixedStr = fixMe
		prevStr = fixedStr
		fixedStr = Me.replaceChar(fixedStr, " ", "_")
		If fixedStr <> prevStr Then
			strRenamed = True
		End If
		prevStr = fixedStr
		fixedStr = Me.replaceStr(fixedStr, ".", "-")
		If fixedStr <> prevStr Then
			strRenamed = True
		End If
		prevStr = fixedStr

		fixedStr = ""
		' Len(prevStr) is read once when the loop starts, so each pass can consume prevStr from
		' the front. Any character not in accChr becomes "#": for example, "Pad 1.0/x" becomes
		' "Pad_1-0/x" after the steps above and "Pad_1-0#x" here.
		For i = 1 To Len(prevStr)
			oneChar = Asc(Left(prevStr, 1))
			prevStr = Right(prevStr, Len(prevStr) - 1)
			For slot = 0 To UBound(accChr)
				If oneChar = accChr(slot) Then
					fixedStr = fixedStr & Chr(oneChar)
					oneChar = -1
					Exit For
				End If
			Next slot
			If oneChar <> -1 Then
				'The character is not acceptable! just make it a pound sign
				fixedStr = fixedStr & "#" : strRenamed = True
			End If
		Next i

		'Now that we have a full string, check the string for its length
		If objType = 1 Then
			'This is a pad shape that needs to be shortened.
			prevStr = fixedStr
			' Pad shapes drop every "#", then their underscores if still over 20 characters. A
			' name that is still too long keeps its first and last 10 characters, so a
			' 26-character name loses its middle 6.
			fixedStr = Me.removeChar(fixedStr, "#")
			If fixedStr <> prevStr Then
				strRenamed = True
			End If
			If Len(fixedStr) > 20 Then
				prevStr = fixedStr
				fixedStr = Me.removeChar(fixedStr, "_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > 20 Then
				prevStr = fixedStr
				fixedStr = Me.removeChar(fixedStr, "_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > 20 Then
				prevStr = fixedStr
				fixedStr = Left(fixedStr, 10) & Right(fixedStr, 10)
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
		End If
		If objType = 3 Then
			' Geometry names may be 31 characters for the 15.x versions listed, 255 for the 16.x
			' versions and 18 for any other version.
			If aVersion = AllegroVersion.Allegro15_0 Or aVersion = AllegroVersion.Allegro15_1 Or aVersion = AllegroVersion.Allegro15_2 Or aVersion = AllegroVersion.Allegro15_5 Or aVersion = AllegroVersion.Allegro15_51 Or aVersion = AllegroVersion.Allegro15_7 Then
				newLen = 31
			ElseIf aVersion = AllegroVersion.Allegro16_0 Or aVersion = AllegroVersion.Allegro16_01 Or aVersion = AllegroVersion.Allegro16_2 Or aVersion = AllegroVersion.Allegro16_3 Or aVersion = AllegroVersion.Allegro16_5 Then
				newLen = 255
			Else
				newLen = 18
			End If
			prevStr = fixedStr
			' Characters are stripped in stages before the final cut: "#" always, then "_" and
			' then "-" only if the name is still over the limit.
			fixedStr = Me.removeChar(fixedStr, "#")
			If fixedStr <> prevStr Then
				strRenamed = True
			End If
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				fixedStr = Me.removeChar(fixedStr, "_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				fixedStr = Me.removeChar(fixedStr, "-")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			' With the 18-character limit this keeps 12 leading characters, the underscore and the
			' last 5.
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				' The result is 31 characters, or newLen if that is smaller: the first part,
				' an underscore, and the last 5.
				fixedStr = Left(fixedStr, Math.Min(newLen, 31) - 6) & "_" & Right(fixedStr, 5)
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
		End If
		'objType = 2 Padstack
		'objType = 5 Cline or Route
		If objType = 2 Or objType = 5 Then
			prevStr = fixedStr
			fixedStr = Me.replaceChar(fixedStr, ",.#", "---") 'replace , . # with -
			If fixedStr <> prevStr Then
				strRenamed = True
			End If
			' Padstack and property names are limited to 18 characters, or 31 for the 16.x
			' versions listed.
			If aVersion = AllegroVersion.Allegro15_0 Or aVersion = AllegroVersion.Allegro15_1 Or aVersion = AllegroVersion.Allegro15_2 Or aVersion = AllegroVersion.Allegro15_5 Or aVersion = AllegroVersion.Allegro15_51 Or aVersion = AllegroVersion.Allegro15_7 Then
				newLen = 18
			ElseIf aVersion = AllegroVersion.Allegro16_0 Or aVersion = AllegroVersion.Allegro16_01 Or aVersion = AllegroVersion.Allegro16_2 Or aVersion = AllegroVersion.Allegro16_3 Or aVersion = AllegroVersion.Allegro16_5 Then
				newLen = 31
			Else
				newLen = 18
			End If
			' Shortening goes from least to most destructive, and each step runs only if the name
			' is still too long. For example, under a 15.x version "SMD_Rectangle_1-20x0-60mm" (25
			' characters) becomes "S_Rectangle_1-20x0-60mm" (23) and then "S_Rct_1-20x0-60mm"
			' (17), which fits.
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				fixedStr = Me.replaceStr(fixedStr, "SMDC_", "SC_")
				fixedStr = Me.replaceStr(fixedStr, "THTC_", "TC_")
				fixedStr = Me.replaceStr(fixedStr, "SMD_", "S_")
				fixedStr = Me.replaceStr(fixedStr, "THT_", "T_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				' Order matters here. "Round_Antipad_" must be handled before "Round_", and
				' "Therm_Rnd_" only matches after "Round_" has become "Rnd_", so "Therm_Round_"
				' ends as "TRd_".
				fixedStr = Me.replaceStr(fixedStr, "Round_Antipad_", "ARd_")
				fixedStr = Me.replaceStr(fixedStr, "Square_Antipad_", "ASq_")
				fixedStr = Me.replaceStr(fixedStr, "Round_", "Rnd_")
				fixedStr = Me.replaceStr(fixedStr, "Square_", "Sqr_")
				fixedStr = Me.replaceStr(fixedStr, "Donut_", "Dnt_")
				fixedStr = Me.replaceStr(fixedStr, "Oblong_", "Obl_")
				fixedStr = Me.replaceStr(fixedStr, "Rectangle_", "Rct_")
				fixedStr = Me.replaceStr(fixedStr, "Therm_Rnd_", "TRd_")
				fixedStr = Me.replaceStr(fixedStr, "Therm_Sqr_", "TSq_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				fixedStr = Me.removeChar(fixedStr, "_")
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
			If Len(fixedStr) > newLen Then
				prevStr = fixedStr
				' The last resort keeps the final newLen characters, dropping the start of the
				' name rather than its end.
				fixedStr = Right(fixedStr, newLen)
				If fixedStr <> prevStr Then
					strRenamed = True
				End If
			End If
		End If

		' Renames are logged only when requested. Assigning the integer keeps the type number as
		' the label for any objType other than 1 to 5.
		If strRenamed And reportRename Then
			report = objType
			If objType = 1 Then report = "PadShape"
			If objType = 2 Then report = "Padstack"
			If objType = 3 Then report = "Geometry"
			If objType = 4 Then report = "SUBCLASS"
			If objType = 5 Then report = "PROPERTY"
			' The report goes to file number Out, not to the scr number the script commands use.
			PrintLine(Out, report & " renamed from: " & Me.quoteString(fixMe) & " to: " & quoteString(fixedStr))
		End If
		fixAllegroStr = fixedStr
	End Function

	''' <summary>
	''' Pad the extents of the drawing and write its units and size
	''' </summary>
	Private Sub drawing_unit_size_header(ByVal b As doc, ByRef scr As Integer, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByVal NumPartsInFile As Integer)
		Dim padding As Double
		Dim stratWidth As String
		Dim stratHeight As String
		Dim stratUnit As String
		Dim BoxWidth As Double
		Dim BoxHeight As Double

		' A 5 mm margin, converted to the document units, is added on every side. The extents are
		' ByRef, so the caller's values are widened too.
		padding = PrilaRo.PCBFunctions.ConvertUnits(5.0#, Units.Millimeters, b.docUnits)
		xmin = xmin - padding
		xmax = xmax + padding
		ymin = ymin - padding
		ymax = ymax + padding

		BoxWidth = Math.Abs(xmax - xmin)
		BoxHeight = Math.Abs(ymax - ymin)

		' The format keeps two to four decimals, so 20 prints as "20.00" and 12.34567 as
		' "12.3457".
		stratWidth = BoxWidth.ToString("0.00##")
		stratHeight = BoxHeight.ToString("0.00##")

		stratUnit = Nothing
		' Units other than the five named fall back to the Millimeter keyword.
		If b.docUnits = Units.Millimeters Then
			stratUnit = "Millimeter"
		ElseIf b.docUnits = Units.Mils Then
			stratUnit = "Mils"
		ElseIf b.docUnits = Units.Microns Then
			stratUnit = "Micron"
		ElseIf b.docUnits = Units.Inches Then
			stratUnit = "Inch"
		ElseIf b.docUnits = Units.Centimeters Then
			stratUnit = "Centimeter"
		Else : stratUnit = "Millimeter"
		End If

		'Write "prmedit" or "drawing" depending on version
		If aVersion = AllegroVersion.Allegro16_0 Or aVersion = AllegroVersion.Allegro16_01 Or aVersion = AllegroVersion.Allegro16_2 Or aVersion = AllegroVersion.Allegro16_3 Or aVersion = AllegroVersion.Allegro16_5 Then
			' The 16.x versions get prmedit commands that move the origin by the negated padded
			' minimum. For example, x extents of -3 to 7 mm become -8 to 12, giving width "20.00"
			' and move_x "8.00".
			Print(scr, "FORM prmedit units ")
			PrintLine(scr, stratUnit)
			PrintLine(scr, "FORM prmedit accuracy 4")
			PrintLine(scr, "FORM prmedit size Other")
			PrintLine(scr, "FORM prmedit width " & stratWidth)
			PrintLine(scr, "FORM prmedit height " & stratHeight)
			PrintLine(scr, "FORM prmedit move_x " & (xmin * -1).ToString("0.00##"))
			PrintLine(scr, "FORM prmedit move_y " & (ymin * -1).ToString("0.00##"))
			PrintLine(scr, "FORM prmedit done")
		Else
			Print(scr, "FORM drawing units ")
			PrintLine(scr, stratUnit)
			PrintLine(scr, "FORM drawing accuracy 4")
			PrintLine(scr, "FORM drawing size Other")
			PrintLine(scr, "FORM drawing width " & stratWidth)
			PrintLine(scr, "FORM drawing height " & stratHeight)
			' Other versions write the padded minimum directly as the drawing corner, with default
			' number formatting rather than the fixed-decimal format above.
			PrintLine(scr, "FORM drawing x " & xmin)
			PrintLine(scr, "FORM drawing y " & ymin)
			PrintLine(scr, "FORM drawing done")
		End If
	End Sub

	''' <summary>
	'''  Write skill circle code 
	''' </summary>
	Private Sub writeSkillCirclePath(ByRef scr As Integer, ByRef poly As polygon, ByRef width As Double)
		Dim skillDone As String
		' The circle comes entirely from the centre and radius of vertex 0's arc. A nonzero width
		' is rounded to four decimals; otherwise a literal 0.0 width is written.
		If width <> 0 Then
			skillDone = " ), " & Math.Round(width, 4) & ")"
			PrintLine(scr, "skill path = axlPathStartCircle( (list " & poly.vertex(0).arc.cX & ":" & poly.vertex(0).arc.cY & " " & poly.vertex(0).arc.r & skillDone)
		Else
			skillDone = " ) 0.0 )"
			PrintLine(scr, "skill path = axlPathStartCircle( (list " & poly.vertex(0).arc.cX & ":" & poly.vertex(0).arc.cY & " " & poly.vertex(0).arc.r & skillDone)
		End If
	End Sub

	''' <summary>
	''' Emits two picks: the centre, then the point one radius to its right, which sets the circle's
	''' size for the command in progress.
	''' </summary>
	Private Sub writeCirclePoints(ByRef scr As Integer, ByRef poly As polygon)
		PrintLine(scr, "pick " & poly.vertex(0).arc.cX & " " & poly.vertex(0).arc.cY)
		PrintLine(scr, "pick " & poly.vertex(0).arc.cX + poly.vertex(0).arc.r & " " & poly.vertex(0).arc.cY)
	End Sub

	''' <summary>
	'''  This writes the code for a filled circle.
	''' </summary>
	Private Sub writeFilledCirclePath(ByRef scr As Integer, ByRef poly As polygon, ByRef width As Double)
		' Adds a filled circle shape using the same centre-then-radius picks as writeCirclePoints,
		' closed by done; width is not used.
		PrintLine(scr, "shape add circle")
		PrintLine(scr, "sewindow pcb")
		PrintLine(scr, "pick " & poly.vertex(0).arc.cX & " " & poly.vertex(0).arc.cY)
		PrintLine(scr, "pick " & poly.vertex(0).arc.cX + poly.vertex(0).arc.r & " " & poly.vertex(0).arc.cY)
		PrintLine(scr, "done")
	End Sub

	''' <summary>
	''' Write skill path 
	''' </summary>
	Private Sub writeSkillPolyPath(ByRef scr As Integer, ByRef poly As polygon, ByRef width As Double)
		Dim i As Integer
		Dim last As circlePart
		Dim skillDone As String

		'Vertex 0 Creates the Path... Start the Path.
		i = 0
		Dim this As x_y_arc
		'Assume line - in reality, it has to make sure it isn't an arc.
		If width <> 0 Then
			' Only the start call carries the width rounded to four places; the segment calls
			' below write it unrounded.
			skillDone = " ), " & Math.Round(width, 4) & ")"
		Else
			skillDone = " ) )"
		End If
		PrintLine(scr, "skill path = axlPathStart( ( list " & poly.vertex(i).x_loc & ":" & poly.vertex(i).y_loc & skillDone)
		' last holds the arc of the previous vertex, because an arc stored on a vertex describes
		' the segment leaving that vertex, not the one arriving at it.
		last = poly.vertex(i).arc
		' Each later vertex ends one segment. If the previous vertex's arc has a nonzero dA, an
		' arc to this vertex around that arc's centre is written; otherwise a straight line is.
		' The last vertex's arc is never read, and the path is not closed back to vertex 0 here.
		For i = 1 To UBound(poly.vertex)
			this = poly.vertex(i)
			'See if the previous one was an arc.
			If Not (last.dA = 0) Then
				PrintLine(scr, "skill path = axlPathArcCenter( path, " & width & ", " & poly.vertex(i).x_loc & ":" & poly.vertex(i).y_loc & ", t, " & last.cX & ":" & last.cY & " )")
				last = poly.vertex(i).arc
			Else
				PrintLine(scr, "skill path = axlPathLine( path, " & width & ", " & poly.vertex(i).x_loc & ":" & poly.vertex(i).y_loc & " )")
				last = poly.vertex(i).arc
			End If
		Next i
	End Sub

End Class
