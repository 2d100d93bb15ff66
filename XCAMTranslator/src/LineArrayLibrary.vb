Imports System.IO
Imports System.text.regularexpressions
Imports PrilaRo
''' <summary>
''' Shared base for library writers. Read stores a part and maps its layer numbers to names.
''' map_padstacks then groups identical pads into named padstacks. Subclasses supply the layer names
''' and write the padstack text.
''' </summary>
Public MustInherit Class LineArrayLibrary

	Public Property Config() As ConfigDLL.OutputFormatConfig
	Protected pData As PartData

	Protected padstack() As String
	Protected padstackname() As String
	Protected padstack_pin_numbers() As String
	Protected padstack_pin_rot() As String
	Protected write_padstack_counter As Integer, write_padstack_counter2 As Single
	Protected drillplated As String

	Public padstack_to_file As Boolean

	Private moment As DateTime
	Private year, month, day, hour, minute, second, millisecond As Integer
	Protected Date_time As String

	Protected MustOverride Function map_layers(ByVal layer_number As Integer) As String
	''' <summary>
	''' padstack_count is the index the new padstack was stored at. It is incremented only after
	''' this call returns.
	''' </summary>
	Protected MustOverride Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring$, ByVal mystring2$, ByVal mystring3$, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
	Protected MustOverride Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring$, ByVal mystring2$, ByVal mystring3$, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
	Public MustOverride Sub Write(ByVal LibDirectory As String, ByVal Extension As String)

	''' <summary>
	''' Index points at a pad record's header slot. The slots from Index to Index + layer count are
	''' read, and the header's own fields describe the whole pad. padstack_write and padstack_count
	''' are shared across all pads of one part.
	''' </summary>
	Protected Overridable Sub map_pad(ByRef padstack_write As String, ByVal Index As Integer, ByRef padstack_count As Integer)
		Dim XY_Count As Integer = 0

		Dim pad_counter As Integer = 0
		Dim pad_shape As String = Nothing
		Dim LineArray As ArrayList
		Dim true_false As Boolean
		Dim Pad_drill As Single
		Dim padrot As String = Nothing
		Dim pinnumber As String = Nothing
		Dim padstackname_tmp As String
		Dim pin_number_array As System.Text.StringBuilder
		Dim rot_array As System.Text.StringBuilder
		Dim rot_numbers As String
		Dim counter As Integer
		Dim str_pad_count As String
		Dim padlength As System.Text.StringBuilder
		Dim draw_string As System.Text.StringBuilder
		Dim PadLength_index As Integer = 6

		str_pad_count = pData.int_pad_number_count(Index + XY_Count)
		draw_string = New Text.StringBuilder
		draw_string.Append(pData.int_pad_layer_count(Index + XY_Count))
		draw_string.Append(" ")
		draw_string.Append(pData.int_pad_plated(Index + XY_Count))
		draw_string.Append(" ")
		draw_string.Append(pData.int_pad_drill(Index + XY_Count))
		Pad_drill = pData.int_pad_drill(Index + XY_Count)
		drillplated = pData.int_pad_plated(Index + XY_Count)
		pad_counter = 0
		' The upper bound is evaluated once, while XY_Count is still 0, so it is Index + the
		' header's layer count.
		For XY_Count = Index To Index + CInt(pData.int_pad_layer_count(Index + XY_Count))
			draw_string.Append(" ")
			draw_string.Append(pData.int_pad_Layer(XY_Count))
			draw_string.Append(" ")
			draw_string.Append(pData.int_pad_width(XY_Count))
			draw_string.Append(" ")
			draw_string.Append(pData.int_pad_shape(XY_Count))
			draw_string.Append(" ")
			draw_string.Append(pData.int_pad_length(XY_Count))
			' The rotation comes from the first slot after the header.
			If pad_counter = 1 Then
				padrot = (pData.int_pad_rot(XY_Count))
			End If
			pad_counter += 1
		Next XY_Count

		pad_shape = draw_string.ToString
		padlength = New Text.StringBuilder
		LineArray = pData.CreateLineArray(pad_shape)
		true_false = False

		' A drill of 0 marks an SMD pad, giving an "S" prefix. Otherwise the drill is scaled by
		' 100, so a drill of 0.04 gives "T4x".
		If Single.Parse(CStr(Pad_drill), Globalization.CultureInfo.InvariantCulture) = 0 Then
			'This is an SMD pad. Padstack drill size is 0.
			padlength.Append("Sx")
		Else
			padlength.Append("T" & Math.Round(Pad_drill * 100) & "x")
		End If
		' When the first size field is 0 but the one 8 fields later is not, the later group is
		' used and the name ends in "B" instead of "T".
		If Single.Parse(CStr(LineArray(PadLength_index)), Globalization.CultureInfo.InvariantCulture) = 0 And Single.Parse(CStr(LineArray(PadLength_index + 8)), Globalization.CultureInfo.InvariantCulture) <> 0 Then
			true_false = True
			PadLength_index += 8
		End If

		padlength.Append(LineArray(PadLength_index + 1))
		padlength.Append("x")
		padlength.Append((Math.Round(Single.Parse(CStr(LineArray(PadLength_index)), Globalization.CultureInfo.InvariantCulture) * 100)))
		padlength.Append("x")
		' Round ("R") shapes repeat the first size, so shape R with size 0.06 gives "Rx6x6".
		If CStr(LineArray(PadLength_index + 1)) = "R" Then
			padlength.Append((Math.Round(Single.Parse(CStr(LineArray(PadLength_index)), Globalization.CultureInfo.InvariantCulture) * 100)))
		Else
			padlength.Append((Math.Round(Single.Parse(CStr(LineArray(PadLength_index + 2)), Globalization.CultureInfo.InvariantCulture) * 100)))
		End If

		If true_false = False Then
			padlength.Append("T")
		Else
			padlength.Append("B")
		End If

		padstackname_tmp = padlength.ToString

		' A user name for this record replaces the generated one, but the "_n" suffix is still
		' added.
		If Not pData.UserNames Is Nothing Then
			If Not pData.UserNames(Index) Is Nothing Then
				padstackname_tmp = pData.UserNames(Index)
			End If
		End If

		Dim found As Boolean = False

		' The first pad skips the search. The arrays may be Nothing or still hold the previous
		' part's entries, and the ReDim below cuts them to one element.
		If padstack_count <> 0 Then
			counter = 0
			For Each mystring As String In padstack
				' Pads with the same shape string share one padstack. Each shape is stored once,
				' so at most one entry matches. The pin number and rotation are appended as comma
				' lists, for example "1,4,".
				If mystring = pad_shape Then
					pinnumber = padstack_pin_numbers(counter)
					pin_number_array = New Text.StringBuilder
					pin_number_array.Append(str_pad_count & ",")
					pinnumber = pinnumber & pin_number_array.ToString
					padstack_pin_numbers(counter) = pinnumber
					rot_numbers = padstack_pin_rot(counter)
					rot_array = New Text.StringBuilder
					rot_array.Append(padrot & ",")
					rot_numbers = rot_numbers & rot_array.ToString
					padstack_pin_rot(counter) = rot_numbers
					found = True
				End If
				counter += 1
			Next
		End If

		If found = False Then


			ReDim Preserve Me.padstack(padstack_count)
			Me.padstack(padstack_count) = pad_shape
			ReDim Preserve padstackname(padstack_count)
			' The count suffix keeps names unique even when sizes repeat, for example
			' "T4xRx6x6T_1".
			padstackname(padstack_count) = padstackname_tmp & "_" & padstack_count + 1
			ReDim Preserve padstack_pin_numbers(padstack_count)
			padstack_pin_numbers(padstack_count) = str_pad_count & ","
			ReDim Preserve padstack_pin_rot(padstack_count)
			padstack_pin_rot(padstack_count) = padrot & ","


			If padstack_to_file = False Then
				'The padstackname is a unique integer value. This can be determined
				'by setting the padstack_count variable to a maximum value of all
				'the other padstacks in the library. This is the suspected method
				'used by utility vendor to create unique padstck names.
				'Suspect that PCBMatrix got really lazy here by not wanting to 
				'use strings.
				write_padstack_to_array(Index, padstack_write, pad_shape, padstackname_tmp, pinnumber, Pad_drill, padstackname, padstack_count)
			Else 'user selected the "Create Directories for Cadence Libraries" radio button.
				'Create a padstack file for each individual footprint in the inner directory.
				write_padstack_to_file(Index, padstack_write, pad_shape, padstackname_tmp, pinnumber, Pad_drill, padstackname, padstack_count)
			End If
			padstack_count += 1
		End If


	End Sub

	Protected Function map_padstacks() As String
		Dim pad_counter As Integer = 0
		Dim padstack_write As String = ""
		Dim padstack_count As Integer = 0

		If Not pData.int_pad_layer_count Is Nothing Then
			write_padstack_counter = 0
			' Each pad record takes layer count + 2 slots, so the step must match that layout.
			Do While pad_counter < pData.int_pad_layer_count.Length 'verifies we have not reaced the end of the layer.
				map_pad(padstack_write, pad_counter, padstack_count)
				'increment pad_counter properly
				pad_counter = pad_counter + CInt(pData.int_pad_layer_count(pad_counter)) + 2
			Loop
		End If

		map_padstacks = padstack_write

	End Function

	''' <summary>
	''' Builds polygon strings from the int_AC_draw arrays. A nonzero count slot is a header holding
	''' the point count, layer and pin. It is followed by that many point slots with count 0, then
	''' one separator slot. The layer is compared against the mapped name "COND_A", so this must run
	''' after map_layers.
	''' </summary>
	Protected Sub map_associated_to_poly()

		'The X,Y array associated to DrawCount defines the x,y array associated to
		'a pad. The polygon array "int_AC_draw" structure is 'DrawCount, x, y, layer, pinnumber'.

		Dim DrawCount As Single = Nothing
		Dim tmp_layer As String = Nothing
		Dim tmp_pin As String = Nothing
		Dim XY_Count As Single
		Dim CurrentCount As Integer
		Dim tmp_x_y_string As String
		Dim counter, x_y_array_counter As Integer
		Dim my_string As System.Text.StringBuilder

		counter = 0
		x_y_array_counter = 0

		If Not pData.int_AC_draw_count Is Nothing Then
			XY_Count = pData.int_AC_draw_count.GetUpperBound(0)

			' The test is equality, so the header and skip strides must land exactly on upper
			' bound + 2.
			Do While Not counter = XY_Count + 2
				my_string = New Text.StringBuilder
				If (pData.int_AC_draw_count(counter) <> 0) Then

					If Not pData.int_AC_draw_layer(counter) = "COND_A" Then

						DrawCount = pData.int_AC_draw_count(counter)
						tmp_layer = pData.int_AC_draw_layer(counter)
						tmp_pin = pData.int_AC_draw_pin(counter)
						counter = counter + 1
					Else
						' A COND_A record is skipped whole: header, points and separator.
						counter = counter + (CInt(pData.int_AC_draw_count(counter)) + 2)
					End If
				Else

					Do While Not DrawCount = x_y_array_counter
						my_string.Append(Single.Parse(CStr(pData.int_AC_draw_x(counter)), Globalization.CultureInfo.InvariantCulture))
						my_string.Append(", ")
						my_string.Append(Single.Parse(CStr(pData.int_AC_draw_y(counter)), Globalization.CultureInfo.InvariantCulture))
						If Not counter = XY_Count Then
							' Commas go between points only. For 2 points the result is
							' "polygon("L", x1, y1, x2, y2)".
							If Not DrawCount = x_y_array_counter + 1 Then
								my_string.Append(", ")
							End If
						End If
						x_y_array_counter = x_y_array_counter + 1
						counter = counter + 1
					Loop

					tmp_x_y_string = my_string.ToString

					' CurrentCount starts at 0, so int_pad_poly and int_pad_polypin are rebuilt
					' from the first entry on every call.
					ReDim Preserve pData.int_pad_poly(CurrentCount)
					pData.int_pad_poly(CurrentCount) = "polygon(" & ControlChars.Quote & tmp_layer & ControlChars.Quote & ", " & tmp_x_y_string & ")"

					ReDim Preserve pData.int_pad_polypin(CurrentCount)
					pData.int_pad_polypin(CurrentCount) = CSng(tmp_pin)
					CurrentCount = CurrentCount + 1
					counter = counter + 1
					x_y_array_counter = 0

				End If
			Loop
		End If
	End Sub

	''' <summary>
	''' Layers not listed return Nothing. Top and bottom layers share one line type.
	''' </summary>
	Private Function map_linetype(ByVal layer_number As Integer) As String
		' Main Top and bottom silkscreen layer
		Select Case layer_number
			Case PCBVariables.usrPadsLayerSilk
				map_linetype = Config.Line_map_silk
			Case PCBVariables.usrPadsLayerSilkb
				map_linetype = Config.Line_map_silk
			Case PCBVariables.usrPadsLayerAssy
				'Defined as a line, only area_cadstar.
				map_linetype = Config.Line_map_assembly
			Case PCBVariables.usrPadsLayerAssyb
				'Defined as a line, only area_cadstar.
				map_linetype = Config.Line_map_assembly
			Case PCBVariables.usrPadsLayerCY
				'Defined as a line, only area_cadstar.
				map_linetype = Config.Line_map_courtyard
			Case 1 'OrCAD Quote Layer
				'OrCAD has quotes around text, these are stripped out in the parsing
				'routing. Therefore a text item surrounded by quotes would be mapped.
				'to a color or quote.
				map_linetype = Config.Line_map_silk
			Case Else
				'Here include all the other layers not listed.
		End Select
	End Function

	''' <summary>
	''' Rewrites the layer name arrays of pData in place. Pad and draw records map only their layer
	''' slots and step by count + 2. AC, text and label arrays map every nonzero slot.
	''' </summary>
	Public Sub map_layers()
		'Map the integers values to the text used to define the layer in .asc file.
		Dim layer, XY_Count, XY_Draw_Count As Integer

		If Not pData.int_pad_Layer_integer Is Nothing Then
			XY_Count = 0
			Do While XY_Count < pData.int_pad_Layer_integer.Length
				For layer = 1 To CInt(pData.int_pad_layer_count(XY_Count))
					pData.int_pad_Layer(XY_Count + layer) = map_layers(pData.int_pad_Layer_integer(XY_Count + layer))
				Next layer
				XY_Count = XY_Count + CInt(pData.int_pad_layer_count(XY_Count)) + 2
			Loop
		End If

		XY_Count = 0
		If Not pData.int_draw_layer_integer Is Nothing Then
			Do While XY_Count < pData.int_draw_layer_integer.Length
				XY_Draw_Count = CInt(pData.int_draw_count(XY_Count))
				pData.int_draw_layer(XY_Count) = map_layers(pData.int_draw_layer_integer(XY_Count))
				XY_Count = XY_Count + XY_Draw_Count + 2
			Loop
		End If

		XY_Count = 0
		If Not pData.int_AC_draw_layer_integer Is Nothing Then
			Do While Not XY_Count = pData.int_AC_draw_layer_integer.Length 'verifies we have not reaced the end of the layer.
				'Find first occurance of zero, this means the line and polygon
				'associated with the line has been read.
				If Not pData.int_AC_draw_layer_integer(XY_Count) = 0 Then
					pData.int_AC_draw_layer(XY_Count) = map_layers(pData.int_AC_draw_layer_integer(XY_Count))
				End If
				XY_Count = XY_Count + 1
			Loop
		End If

		XY_Count = 0
		If Not pData.int_text_layer_integer Is Nothing Then
			Do While Not XY_Count = pData.int_text_layer_integer.Length 'verifies we have not reaced the end of the layer.
				If Not pData.int_text_layer_integer(XY_Count) = 0 Then
					pData.int_text_layer(XY_Count) = map_layers(pData.int_text_layer_integer(XY_Count))
				End If
				XY_Count = XY_Count + 1
			Loop
		End If

		XY_Count = 0
		If Not pData.int_label_layer_integer Is Nothing Then
			Do While Not XY_Count = pData.int_label_layer_integer.Length 'verifies we have not reaced the end of the layer.
				If Not pData.int_label_layer_integer(XY_Count) = 0 Then
					pData.int_label_layer(XY_Count) = map_layers(pData.int_label_layer_integer(XY_Count))
				End If
				XY_Count = XY_Count + 1
			Loop
		End If

		XY_Count = 0
		If Not pData.int_draw_linetype Is Nothing Then
			' int_draw_layer_integer is read with this array's index, so it must be at least as
			' long as int_draw_linetype.
			Do While Not XY_Count = pData.int_draw_linetype.Length ' verifies we have not reaced the end of the layer.
				If Not pData.int_draw_layer_integer(XY_Count) = 0 Then
					pData.int_draw_linetype(XY_Count) = map_linetype(pData.int_draw_layer_integer(XY_Count))
				End If
				XY_Count = XY_Count + 1
			Loop
		End If
	End Sub

	''' <summary>
	''' Resets padstack state between parts. Setting the counter to Nothing makes it 0.
	''' </summary>
	Public Sub Clear()
		padstack = Nothing
		padstackname = Nothing
		padstack_pin_numbers = Nothing
		padstack_pin_rot = Nothing
		write_padstack_counter = Nothing
	End Sub

	''' <summary>
	''' Must run before map_padstacks or map_associated_to_poly, since both read the mapped names.
	''' </summary>
	Public Sub Read(ByVal Data As PartData)
		pData = Data
		map_layers()
	End Sub

	Public Sub New()
		moment = Date.Now
		year = moment.Year
		month = moment.Month
		day = moment.Day
		hour = moment.Hour
		minute = moment.Minute
		second = moment.Second
		millisecond = moment.Millisecond
		' The stamp is taken once per instance and its fields are not zero-padded.
		Date_time = year & "-" & month & "-" & day & "-" & hour & ":" & minute

		padstack_to_file = False
	End Sub

End Class
