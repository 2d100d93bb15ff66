' Writes one footprint from the shared part data in pData as an ASCII library text file built from
' nested parenthesised records. Write opens the output file, calls the inherited
' map_associated_to_poly and map_padstacks, and writes the padstack text they return. map_pad
' groups pads with identical layer, size, shape and drill descriptions into padstacks and calls
' write_padstack_to_array once for each new group. The padstack, padstackname,
' padstack_pin_numbers and padstack_pin_rot arrays stay aligned by index, and Write expects them
' to be filled before it maps each pin to a padstack name and rotation. Write then emits the
' headers, default styles, pads, text, drawn lines and arcs, polygons, labels, attributes and the
' component pin map, in that order.
Option Strict Off
Option Explicit On

''' <summary>
''' Library writer that supplies the padstack, layer-mapping and file-writing steps for
''' LineArrayLibrary; pData, Config, the padstack arrays and the counters it uses are declared
''' outside this class and shared between map_pad, write_padstack_to_array and Write.
''' </summary>
Public Class PcadLibrary
    Inherits LineArrayLibrary
    ''' <summary>
    ''' Reset to Nothing at the start of every Write call.
    ''' </summary>
    Dim padstack_rot_array As String()
    ''' <summary>
    ''' Set once by the constructor; the value "2004" makes circles come out as triplePointArc
    ''' records instead of Arc records, and the value is also appended to the program name in the
    ''' file header.
    ''' </summary>
    Dim PCAD_VERSION As String

    ''' <summary>
    ''' Appends one padStyleDef block for a new padstack to the ByRef PCAD_padstack_write string.
    ''' mystring2 is the short name built by map_pad and mystring is its full pad description.
    ''' Shapes are emitted only when the pad entry right after PadstackStart is on layer TOP.
    ''' write_padstack_counter goes up on every call, so the "_n" suffix here matches the one
    ''' map_pad stores in padstackname only while each new padstack triggers exactly one call.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef PCAD_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
        Dim count As Single = pData.int_pad_Layer.GetUpperBound(0)
        Dim mystring4() As String = Split(mystring, " ")
        Dim onepadshape As String
        Dim onepin As String
        Dim pad_rotation As Single
        Dim polypad As Boolean


        ' Example: mystring2 "SxRx150x150" with write_padstack_counter 0 opens the block
        ' "SxRx150x150_1"; Chr(34) supplies the double quotes around the name.
        PCAD_padstack_write = PCAD_padstack_write & "  (padStyleDef " & Chr(34) & mystring2 & "_" & write_padstack_counter + 1 & Chr(34) & vbCrLf
        ' DrillSize is concatenated with the current culture's number format, whereas the oval
        ' sizes below are formatted with the invariant culture.
        PCAD_padstack_write = PCAD_padstack_write & "    (holeDiam " & DrillSize & " mm)" & vbCrLf
        ' Layer range 1 to 2 is the span the per-layer padShape records below refer to.
        PCAD_padstack_write = PCAD_padstack_write & "    (startRange 1)" & vbCrLf
        PCAD_padstack_write = PCAD_padstack_write & "    (endRange 2)" & vbCrLf

        ' Entry PadstackStart is the pad's header row; the first layer row after it is the one
        ' map_pad also treats as the top layer when it reads the rotation.
        If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then

            ' Shape code "OF" becomes an Oval whose width is the pad length and whose height is
            ' the pad width, both rounded to 2 decimals; for example, a length of 1.234 is written
            ' as "1.23 mm".
            If pData.int_pad_shape(PadstackStart + 1) = "OF" Then
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 1) (padShapeType Oval)" & " (shapeWidth " & Math.Round(pData.int_pad_length(PadstackStart + 1), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & " mm" & ") )" & vbCrLf
                ' Only drilled pads repeat the shape on layer 2; surface pads get the zero-size
                ' placeholder further down instead.
                If DrillSize <> 0 Then
                    PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 2) (padShapeType Oval)" & " (shapeWidth " & Math.Round(pData.int_pad_length(PadstackStart + 1), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2).ToString(System.Globalization.CultureInfo.InvariantCulture) & " mm" & ") )" & vbCrLf
                End If
            ElseIf pData.int_pad_shape(PadstackStart + 1) = "R" Then
                ' "R" becomes an Ellipse with the pad width as both width and height, which gives
                ' a round pad of that diameter.
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 1) (padShapeType Ellipse)" & " (shapeWidth " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf
                If DrillSize <> 0 Then
                    PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 2) (padShapeType Ellipse)" & " (shapeWidth " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf

                End If
            ElseIf pData.int_pad_shape(PadstackStart + 1) = "S" Then

                ' "S" becomes a square Rect with the pad width on both sides.
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 1) (padShapeType Rect)" & " (shapeWidth " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf
                If DrillSize <> 0 Then
                    PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 2) (padShapeType Rect)" & " (shapeWidth " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf
                End If
            Else

                ' Any other shape code falls back to a Rect of length by width.
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 1) (padShapeType Rect)" & " (shapeWidth " & Math.Round(pData.int_pad_length(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf

                If DrillSize <> 0 Then
                    PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 2) (padShapeType Rect)" & " (shapeWidth " & Math.Round(pData.int_pad_length(PadstackStart + 1), 2) & " mm" & ") (shapeHeight " & Math.Round(pData.int_pad_width(PadstackStart + 1), 2) & " mm" & ") )" & vbCrLf
                End If

            End If


            ' A pad with drill 0 still gets a layer-2 entry, but with zero size, so layer 2 is
            ' always listed whichever branch ran above.
            If DrillSize = 0 Then
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 2) (padShapeType Ellipse)" & " (shapeWidth 0.0) (shapeHeight 0.0) )" & vbCrLf
            End If

            ' Adds a NoConnect record for layer reference 8 unless the pad description passed in
            ' already contains that text; Contains is case sensitive, so only the exact spelling
            ' "LayerNumRef 8" suppresses it.
            If Not mystring.Contains("LayerNumRef 8") Then
                PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerNumRef 8) (padShapeType NoConnect)" & " (shapeWidth 0.0) (shapeHeight 0.0) )" & vbCrLf
            End If


            ' These three layer-type records are the same for every padstack and match the ones in
            ' the "(Default)" pad style that Write emits.
            PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerType Signal) (padShapeType Rect) (shapeWidth 0.0) (shapeHeight 0.0) )" & vbCrLf
            PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerType Plane) (padShapeType NoConnect) (shapeWidth 0.0) (shapeHeight 0.0) )" & vbCrLf
            PCAD_padstack_write = PCAD_padstack_write & "    (padShape (layerType NonSignal) (padShapeType Oval)" & " (shapeWidth 0 mm)" & " (shapeHeight 0 mm)" & " )" & vbCrLf
            ' Closes the padStyleDef opened at the top of this method.
            PCAD_padstack_write = PCAD_padstack_write & "  )" & vbCrLf

            ' padstack_pin_numbers holds comma-terminated pin lists, so "3,7," splits into "3",
            ' "7" and a trailing empty string. These loops count int_pad_polypin entries into
            ' polypadstack and reset polypad; nothing in them is appended to the output text.
            If pData.int_ac_used = True Then
                Dim arraypadstack() As String = Split(padstack_pin_numbers(padstack_count), ",")
                Dim polypadstack As Single = 0
                Dim these_pads As String
                Dim these_pads_val As String
                polypad = False
                For Each these_pads_val In pData.int_pad_polypin
                    For Each these_pads In arraypadstack
                        If these_pads = these_pads_val Then ' do nothing
                        End If
                    Next
                    polypadstack = polypadstack + 1
                Next these_pads_val
            End If
            ' End if TOP
        End If

        ' The counter advances whether or not the TOP branch ran.
        write_padstack_counter = write_padstack_counter + 1
    End Sub

    ''' <summary>
    ''' Empty body: a call to this override writes nothing.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

    End Sub

    ''' <summary>
    ''' Builds a space-separated description of the pad that starts at Index and uses it as the key
    ''' for padstack sharing. If an earlier padstack has the same description, this pin and its
    ''' rotation are appended to that padstack's lists. Otherwise a new padstack entry, short name,
    ''' pin list and rotation list are added, its padStyleDef is appended through
    ''' write_padstack_to_array, and the ByRef padstack_count rises by one.
    ''' </summary>
    Protected Overrides Sub map_pad(ByRef PCAD_padstack_write As String, ByVal Index As Integer, ByRef padstack_count As Integer)
        Dim onepadshape As String
        Dim onepin As String
        Dim pad_rotation As Single
        Dim polypad As Boolean
        Dim array_counter As Integer = 0
        Dim PCAD_column_counter As Integer = 0
        Dim padstack_array As ArrayList
        Dim alpha_numeric_name As String = Nothing
        Dim padstack_type As String
        Dim padstack_sb As System.Text.StringBuilder
        Dim drilllegacy As Single = 1
        Dim rot As String = Nothing

        padstack_type = Nothing
        padstack_sb = New System.Text.StringBuilder
        ' array_counter is still 0 here, so these reads all come from the header row at Index,
        ' which carries the pin number, layer count, plating flag and drill.
        onepin = pData.int_pad_number_count(Index + array_counter)
        padstack_sb.Append(pData.int_pad_layer_count(Index + array_counter))
        padstack_sb.Append(" ")
        padstack_sb.Append(pData.int_pad_plated(Index + array_counter))

        padstack_sb.Append(" ")
        padstack_sb.Append(pData.int_pad_drill(Index + array_counter))
        drilllegacy = pData.int_pad_drill(Index + array_counter)
        ' drillplated is not declared in this method; the plating flag of the current pad is left
        ' there for other code.
        drillplated = pData.int_pad_plated(Index + array_counter)
        ' A For loop evaluates its upper bound once, while array_counter is still 0, so the bound
        ' uses the layer count at Index; the range includes Index itself. Example: Index 10 with
        ' layer count 2 appends rows 10, 11 and 12, which is layer count + 1 rows.
        For array_counter = Index To Index + pData.int_pad_layer_count(Index + array_counter) Step +1
            padstack_sb.Append(" ")
            padstack_sb.Append(pData.int_pad_Layer(array_counter))
            padstack_sb.Append(" ")
            padstack_sb.Append(pData.int_pad_width(array_counter))
            padstack_sb.Append(" ")
            padstack_sb.Append(pData.int_pad_shape(array_counter))
            padstack_sb.Append(" ")
            padstack_sb.Append(pData.int_pad_length(array_counter))

            ' Only the row directly after the header supplies the rotation that is recorded for
            ' this pin.
            If array_counter = Index + 1 Then ' this should be the TOP layer
                rot = pData.int_pad_rot(array_counter)
            End If
        Next

        ' The whole description, header values plus every layer row, is the matching key, so two
        ' pads share a padstack only when every appended value is equal.
        padstack_type = padstack_sb.ToString
        Dim layer_count As New System.Text.StringBuilder
        ' The short name is built from elements 6, 7 and 8 of the array that CreateLineArray
        ' returns for the description; element 7 is compared against the shape codes R and S.
        padstack_array = pData.CreateLineArray(padstack_type)
        ' A drill of 0 gives the prefix "Sx"; any other drill gives "Tx".
        If Single.Parse(drilllegacy, System.Globalization.CultureInfo.InvariantCulture) = 0 Then ' Smd vs Tht
            layer_count.Append("Sx")
        Else
            layer_count.Append("Tx") ' tht
        End If
        layer_count.Append(padstack_array(7)) ' silhouette
        layer_count.Append("x")
        ' Sizes are scaled by 100 before they go into the name; for example, 1.5 becomes 150, so a
        ' round surface pad of 1.5 yields "SxRx150x150".
        layer_count.Append(Single.Parse(padstack_array(6), System.Globalization.CultureInfo.InvariantCulture) * 100)
        layer_count.Append("x")
        ' Round and square shapes repeat element 6 for the second size; other shapes use element
        ' 8, so an oblong pad gets two different numbers.
        If CStr(padstack_array(7)) = "R" Then
            layer_count.Append(Single.Parse(padstack_array(6), System.Globalization.CultureInfo.InvariantCulture) * 100)
        ElseIf CStr(padstack_array(7)) = "S" Then
            layer_count.Append(Single.Parse(padstack_array(6), System.Globalization.CultureInfo.InvariantCulture) * 100)
        Else
            layer_count.Append(Single.Parse(padstack_array(8), System.Globalization.CultureInfo.InvariantCulture) * 100)
        End If

        alpha_numeric_name = layer_count.ToString
        Dim foundpad As Boolean = False

        ' When padstack_count is 0 no padstack exists yet, so the search is skipped and the pad
        ' always creates the first entry.
        If padstack_count <> 0 Then
            Dim padstackname As String
            Dim counter As Integer = 0


            ' The loop does not stop at a match. A new entry is added only when no match exists,
            ' so as long as padstack is filled only here, at most one entry can match. counter is
            ' the shared index into the parallel arrays.
            For Each padstackname In padstack
                If padstackname = padstack_type Then
                    Dim previous_amt As String = padstack_pin_numbers(counter)
                    Dim add_these As New System.Text.StringBuilder
                    ' Each pin is stored with a trailing comma; a padstack first used by pin 1 and
                    ' then by pin 4 ends up with the list "1,4,".
                    add_these.Append(onepin + ",")
                    previous_amt = previous_amt + add_these.ToString
                    padstack_pin_numbers(counter) = previous_amt
                    Dim previous_padstack_rot_amt As String = padstack_pin_rot(counter)
                    Dim add_these_rots As New System.Text.StringBuilder
                    ' Rotations are appended in the same order as pins, so the n-th non-empty item
                    ' of padstack_pin_rot lines up with the n-th pin in padstack_pin_numbers;
                    ' Write relies on this pairing.
                    add_these_rots.Append(rot + ",")
                    previous_padstack_rot_amt = previous_padstack_rot_amt + add_these_rots.ToString
                    padstack_pin_rot(counter) = previous_padstack_rot_amt
                    foundpad = True
                End If
                counter = counter + 1
            Next padstackname

        End If

        If foundpad = False Then
            ' ReDim Preserve grows each array to index padstack_count, so the four arrays stay the
            ' same length only while padstack_count equals their current element count.
            ReDim Preserve padstack(padstack_count)
            padstack(padstack_count) = padstack_type ' This should be padstack string
            ReDim Preserve padstackname(padstack_count)
            ' Example: short name "TxOFx180x120" stored as the third padstack becomes
            ' "TxOFx180x120_3"; the numeric suffix keeps names unique when two descriptions
            ' produce the same short name.
            padstackname(padstack_count) = alpha_numeric_name + "_" + (padstack_count + 1).ToString ' shortened PCAD padstack name, with a number added to keep it unique
            ReDim Preserve padstack_pin_numbers(padstack_count)
            padstack_pin_numbers(padstack_count) = onepin + ","

            ReDim Preserve padstack_pin_rot(padstack_count)
            padstack_pin_rot(padstack_count) = rot + ","

            ' Called before padstack_count is incremented, with the header index, so
            ' write_padstack_to_array reads the top-layer shape from row Index + 1.
            write_padstack_to_array(Index, PCAD_padstack_write, padstack_type, alpha_numeric_name, onepadshape, drilllegacy, padstackname, padstack_count)
            padstack_count = padstack_count + 1

        End If

    End Sub


    ''' <summary>
    ''' Translates a numeric layer into an output layer name; "X" is the marker that Write treats as
    ''' a layer whose drawings are skipped. The first matching branch wins, so the configured silk,
    ''' assembly, CY and paste-mask numbers are tested before the literal 1 and 24. For example, if
    ''' usrPadsLayerCY were 1, layer 1 would map to the CY name rather than the silk name.
    ''' </summary>
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String
        If layer_number = -2 Then
            map_layers = "TOP"
        ElseIf layer_number = -1 Then
            map_layers = "X"
        ElseIf layer_number = 0 Then
            map_layers = "X"
        ElseIf layer_number = 0 Then
            map_layers = "BOTTOM"
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSilk Then
            map_layers = Config.usrLayerNameSilk
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerAssy Then
            map_layers = Config.usrLayerNameAssy
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerCY Then
            map_layers = Config.usrLayerNameCY
        ElseIf layer_number = 1 Then
            map_layers = Config.usrLayerNameSilk
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerPmask Then
            map_layers = Config.usrLayerNamePmask
        ElseIf layer_number = 24 Then
            map_layers = Config.usrLayerNameAssy
        Else
            map_layers = "X"
        End If

    End Function

    ''' <summary>
    ''' Scans the drill sizes of the given part and returns True only when every pad has drill 0,
    ''' including when the array is empty. The flag is set by the first nonzero drill, which also
    ''' ends the scan, and the result is its negation. The parameter shadows the shared pData field.
    ''' </summary>
    Private Function CheckIfSMD(ByVal pData As PartData) As Boolean

        Dim Counter As Integer = 0
        Dim IsContainsSMD As Boolean = False

        'check whether if part contains either smd or tht. if part contains even small number of THT pads, whole part is set as THT.
        While Counter < pData.int_pad_drill.Length And IsContainsSMD = False
            If pData.int_pad_drill(Counter) <> 0 Then
                IsContainsSMD = True
            End If
            Counter = Counter + 1
        End While

        Return Not (IsContainsSMD)

    End Function

    ''' <summary>
    ''' Produces the whole library file for the current part in one pass. Later sections depend on
    ''' earlier state: padstack names and rotations must be mapped to pins before the pad list is
    ''' written, and each record opened here is closed in order down to the final ")". Many locals
    ''' are reused as scratch values across the drawing, polygon, label and pin sections.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibDirectory As String, ByVal Extension As String)
        Dim j As Double
        Dim i As Double
        Dim t1 As Single
        Dim t2 As Single
        Dim xsize1 As Single
        Dim ysize1 As Single
        Dim ax1 As Single
        Dim ay1 As Single
        Dim ax2 As Single
        Dim ay2 As Single
        Dim xsize2 As Single
        Dim ysize2 As Single
        Dim acx As Single
        Dim acy As Single
        Dim ar As Single
        Dim a1 As Single
        Dim b1 As Single
        Dim pin_row_count As Integer
        ' Both arrays are indexed by pin number and have int_pin_count + 2 elements, indices 0 to
        ' pin_count + 1; the pad list reads indices 1 to pin_count.
        Dim arraypadstack(CInt(pData.int_pin_count) + 1) As String
        Dim arraypadstackrot(CInt(pData.int_pin_count) + 1) As String
        Dim oldpadstack_rot As Single
        Dim padstack_rot_count As Integer
        Dim oldpadstack As String
        Dim t3 As Single
        Dim t3str As String
        Dim isthis_top As Boolean = True
        Dim t4 As Integer
        Dim t5, t5str, t6, t6str, t7, t7str, t8 As String
        Dim lineLayer5 As String
        Dim t9, t10 As Single
        Dim A As Single
        Dim t11 As Single
        Dim t12, t13 As String
        Dim Pcb_Lib_PadCode As String
        Dim B As Single
        Dim PadsPCBDecals_PinY As String
        Dim PadsPCBDecals_PinYx As String
        Dim PadsPCBDecals_PinYx2 As String
        Dim oFOA As New Scripting.FileSystemObject
        Dim r1 As Single

        Dim r2, ri, ll, gg1, gg2 As Single
        Dim my_string As String
        Dim my_count As Integer
        Dim my_padcode As Single
        Dim pxy As String
        Dim padcode_rot As String
        Dim pad_rotation As Single
        Dim fs_polycount As Single
        Dim fs_polycount2 As Single
        Dim fs_polycode As String
        Dim fs_polyxsize As Single
        Dim layer_count As Single
        Dim layer_counter As Integer
        Dim t11str As String
        Dim t10str As String
        Dim symcode As String
        Dim symboltype As String
        Dim padcode As Single
        Dim zpcode As String
        Dim padstack_string As String
        Dim padstack_name As String
        Dim oStream As Scripting.TextStream
        Dim t1str As String
        Dim pc As Integer
        Dim pc_str As String
        Dim t2str As String
        Dim t4str As String
        Dim direction As String
        Dim A1str As String
        Dim Bstr As String
        Dim t11str2 As String
        Dim arc_angle As Double
        Dim arc_x As Single
        Dim arc_y As Single
        Dim newpoint1 As System.Drawing.PointF
        Dim newpoint2 As System.Drawing.PointF
        Dim array_counter As Integer
        Dim PCAD_column_counter As Integer

        ' The file is created or overwritten; "/" in the part name becomes "_" so the name cannot
        ' add a folder level. For example, part "SO/8" writes "SO_8" followed by Extension in
        ' LibDirectory.
        oStream = oFOA.CreateTextFile(LibDirectory & "\" & Replace(pData.int_decalname, "/", "_") & Extension, True) ' open the footprint output file

        padstack_rot_array = Nothing
        ' map_associated_to_poly runs before map_padstacks; the text that map_padstacks returns is
        ' held until the pad-style section is written further down.
        map_associated_to_poly()
        padstack_name = map_padstacks() ' write out pads, then the footprint

        ' The output file is already open at this point, and its path used the same "/"
        ' replacement. This one changes the names written inside the file.
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")

        ' padstack_rot_count serves as the padstack index in this loop and is reused as a plain
        ' position counter in the two gap-filling loops after it.
        padstack_rot_count = 0

        ' For each padstack, its comma-separated pin list and rotation list are walked together.
        ' Example: pins "1,4," with rotations "0,90," set arraypadstack(1) and arraypadstack(4) to
        ' that padstack's name, arraypadstackrot(1) to "0" and arraypadstackrot(4) to "90". pc
        ' counts only non-empty pins, which keeps the pin and rotation positions aligned.
        For Each mypadstack In padstack_pin_numbers
            pc = 0
            Dim oneline As String()
            oneline = Split(mypadstack, ",")
            Dim onerot As String()
            onerot = Split(padstack_pin_rot(padstack_rot_count), ",")

            For Each onestring In oneline
                If onestring <> "" Then

                    ' The pin number string is converted to an array index implicitly under Option
                    ' Strict Off; a pin number above int_pin_count + 1 would fall outside the
                    ' array.
                    arraypadstack(onestring) = padstackname(padstack_rot_count)
                    arraypadstackrot(onestring) = onerot(pc)
                    ' The first rotation of the first padstack becomes the fallback for pins that
                    ' no list mentions; if there are no pins at all, it stays 0.
                    If padstack_rot_count = 0 AndAlso pc = 0 Then oldpadstack_rot = onerot(pc)
                    pc = pc + 1
                End If
            Next onestring

            padstack_rot_count = padstack_rot_count + 1
        Next mypadstack
        padstack_rot_count = 0
        ' Any pin slot that no padstack claimed, index 0 included, gets the first padstack's name,
        ' so every padStyleRef written later names a defined style.
        For Each one In arraypadstack
            If one = "" Then arraypadstack(padstack_rot_count) = padstackname(0)
            padstack_rot_count = padstack_rot_count + 1

        Next

        padstack_rot_count = 0
        ' Unclaimed rotations get the fallback rotation converted back to text.
        For Each onerot In arraypadstackrot
            If onerot = "" Then arraypadstackrot(padstack_rot_count) = CStr(oldpadstack_rot)
            padstack_rot_count = padstack_rot_count + 1
        Next

        ' The first line names the library as a ".lia" path under LibDirectory with the cleaned
        ' part name, independent of the Extension used for the actual file.
        oStream.WriteLine("ACCEL_ASCII " & Chr(34) & LibDirectory & "\" & pData.int_decalname & ".lia" & Chr(34))
        oStream.WriteLine("")

        ' The header uses millimetres as file units, which is why every coordinate and size below
        ' carries " mm".
        oStream.WriteLine("(asciiHeader")
        oStream.WriteLine("  (asciiVersion 3 0)")
        oStream.WriteLine("  (timeStamp 2005 8 30 13 17 40 )")
        ' The program name is "PCAD" followed by the version passed to the constructor.
        oStream.WriteLine("  (program " & Chr(34) & "PCAD" & PCAD_VERSION & Chr(34) & " " & Chr(34) & Chr(34) & ")")
        oStream.WriteLine("  (copyright " & Chr(34) & Chr(34) & ")")
        oStream.WriteLine("  (headerString " & Chr(34) & Chr(34) & ")")
        oStream.WriteLine("  (fileUnits mm)")
        oStream.WriteLine("  (guidString " & Chr(34) & "{00000000-0000-0000-0000-000000000000}" & Chr(34) & ")")
        oStream.WriteLine(")")
        oStream.WriteLine("")
        ' This library record stays open until the final ")" written just before the stream is
        ' closed.
        oStream.WriteLine("(library " & Chr(34) & "PCBL_WIZARD" & Chr(34))
        ' A fixed "(Default)" pad style with zero sizes is always present, ahead of the
        ' part-specific styles.
        oStream.WriteLine("  (padStyleDef " & Chr(34) & "(Default)" & Chr(34))
        oStream.WriteLine("    (holeDiam 0 mm)")
        oStream.WriteLine("    (startRange 1)")
        oStream.WriteLine("    (endRange 2)")
        oStream.WriteLine("    (padShape (layerNumRef 1) (padShapeType Rect) (shapeWidth 0 mm) (shapeHeight 0 mm) )")
        oStream.WriteLine("    (padShape (layerNumRef 2) (padShapeType Ellipse) (shapeWidth 0.0) (shapeHeight 0.0) )")
        oStream.WriteLine("    (padShape (layerType Signal) (padShapeType Rect) (shapeWidth 0.0) (shapeHeight 0.0) )")
        oStream.WriteLine("    (padShape (layerType Plane) (padShapeType NoConnect) (shapeWidth 0.0) (shapeHeight 0.0) )")
        oStream.WriteLine("    (padShape (layerType NonSignal) (padShapeType Oval)" & " (shapeWidth 0 mm)" & " (shapeHeight 0 mm)" & " )")
        oStream.WriteLine("  )")
        ' Inserts the padStyleDef blocks returned by map_padstacks; the names in them are the ones
        ' the pads reference through padStyleRef.
        oStream.WriteLine(padstack_name)
        ' A fixed default via style; the part itself places no vias.
        oStream.WriteLine("  (viaStyleDef " & Chr(34) & "(Default)" & Chr(34))
        oStream.WriteLine("    (holeDiam 0)")
        oStream.WriteLine("    (startRange 1)")
        oStream.WriteLine("    (endRange 2)")
        oStream.WriteLine("    (viaShape (layerNumRef 1) (viaShapeType Ellipse) (shapeWidth 50) (shapeHeight 50) )")
        oStream.WriteLine("    (viaShape (layerNumRef 2) (viaShapeType Ellipse) (shapeWidth 50) (shapeHeight 50) )")
        oStream.WriteLine("    (viaShape (layerType Signal) (viaShapeType Ellipse) (shapeWidth 50) (shapeHeight 50) )")
        oStream.WriteLine("    (viaShape (layerType Plane) (viaShapeType NoConnect) (shapeWidth 0.0) (shapeHeight 0.0) )")
        oStream.WriteLine("    (viaShape (layerType NonSignal) (viaShapeType Ellipse) (shapeWidth 0) (shapeHeight 0) )")
        oStream.WriteLine("  )")

        ' The "(Default)" text style defined here is the one referenced by every text item and
        ' attribute written below.
        oStream.WriteLine("  (textStyleDef " & Chr(34) & "(Default)" & Chr(34))
        oStream.WriteLine("    (font")
        oStream.WriteLine("      (fontType Stroke)")
        oStream.WriteLine("      (fontFamily SanSerif)")
        oStream.WriteLine("      (fontFace " & Chr(34) & "Quality" & Chr(34) & ")")
        oStream.WriteLine("      (fontHeight 2 mm) ")
        oStream.WriteLine("      (strokeWidth 0.2 mm) ")
        oStream.WriteLine("    )")
        oStream.WriteLine("    (textStyleAllowTType False)")
        oStream.WriteLine("    (textStyleDisplayTType False)")
        oStream.WriteLine("  )")
        oStream.WriteLine("  (textStyleDef " & Chr(34) & "(DefaultTTF)" & Chr(34))
        oStream.WriteLine("    (font")
        oStream.WriteLine("      (fontType Stroke)")
        oStream.WriteLine("      (fontFamily SanSerif)")
        oStream.WriteLine("      (fontFace " & Chr(34) & "QUALITY" & Chr(34) & ")")
        oStream.WriteLine("      (fontHeight 2.0 mm)")
        oStream.WriteLine("      (strokeWidth 0.2 mm)")
        oStream.WriteLine("    )")
        oStream.WriteLine("    (font")
        oStream.WriteLine("      (fontType TrueType)")
        oStream.WriteLine("      (fontFamily Modern)")
        oStream.WriteLine("      (fontFace " & Chr(34) & "Arial" & Chr(34) & ")")
        oStream.WriteLine("      (fontHeight 2.0)")
        oStream.WriteLine("      (strokeWidth 0.2 mm)")
        oStream.WriteLine("      (fontWeight 400)")
        oStream.WriteLine("      (fontCharSet 0)")
        oStream.WriteLine("      (fontOutPrecision 7)")
        oStream.WriteLine("      (fontClipPrecision 32)")
        oStream.WriteLine("      (fontQuality 1)")
        oStream.WriteLine("      (fontPitchAndFamily 6)")
        oStream.WriteLine("    )")
        oStream.WriteLine("    (textStyleAllowTType True)")
        oStream.WriteLine("    (textStyleDisplayTType True)")
        oStream.WriteLine("  )")


        ' The part name is used for the pattern, its graphics and the component, and the compDef
        ' further down links back to the pattern through this same name.
        oStream.WriteLine("  (patternDefExtended " & Chr(34) & pData.int_decalname & Chr(34))
        oStream.WriteLine("    (originalName " & Chr(34) & pData.int_decalname & Chr(34) & ")")


        oStream.WriteLine("    (patternGraphicsNameRef " & Chr(34) & pData.int_decalname & Chr(34) & ")")
        oStream.WriteLine("")
        oStream.WriteLine("    (patternGraphicsDef")
        oStream.WriteLine("      (patternGraphicsNameDef " & Chr(34) & pData.int_decalname & Chr(34) & ")")

        ' The multiLayer record holds the pads and, for parts with no drilled pads, the pick and
        ' glue points.
        oStream.WriteLine("      (multiLayer")
        pin_row_count = 0
        ' One pad per X coordinate, numbered from 1; its style and rotation come from the
        ' pin-indexed arrays at pin_row_count + 1, while the coordinates come from the zero-based
        ' int_pin_x and int_pin_y. The coordinates are concatenated with the current culture's
        ' number format.
        For Each PadsPCBDecals_PinYx2 In pData.int_pin_x
            oStream.WriteLine("        (pad (padNum " & (pin_row_count + 1).ToString & ")" & " (padStyleRef " & Chr(34) & arraypadstack(pin_row_count + 1) & Chr(34) & ") (pt " & pData.int_pin_x(pin_row_count) & " mm " & pData.int_pin_y(pin_row_count) & " mm" & ") (rotation " & arraypadstackrot(pin_row_count + 1) & ")" & " )")
            pin_row_count = pin_row_count + 1
        Next PadsPCBDecals_PinYx2

        ' Parts whose pads all have drill 0 also get pick and glue points at the origin.
        If CheckIfSMD(pData) Then
            oStream.WriteLine("        (pickpoint (pt 0.0 0.0) )")
            oStream.WriteLine("        (gluepoint (pt 0.0 0.0) )")
        End If
        ' OUTPUT TEXT FILE STUFF
        oStream.WriteLine("      )")
        layer_count = 8
        Dim text_count = 0

        ' Each text item gets its own layerContents record on the layer from int_text_layer at the
        ' same index; x, y and layer are parallel arrays walked by text_count, and the extent is
        ' written as 0.
        If Not pData.int_text_string Is Nothing Then
            For Each text_this In pData.int_text_string

                oStream.WriteLine(" (layerContents  (LayerNumRef " & pData.int_text_layer(text_count) & ")")
                ' Text coordinates are written without " mm" and without rounding, unlike the
                ' other geometry in this file.
                oStream.WriteLine("(text (pt " & pData.int_text_x(text_count) & " " & pData.int_text_y(text_count) & ") " & Chr(34) & text_this & Chr(34) & " (textStyleRef " & Chr(34) & "(Default)" & Chr(34) & ") (extent " & 0 & " mm " & 0 & ") " & ")")

                oStream.WriteLine("     )")
                layer_count = layer_count + 1
                text_count = text_count + 1
            Next text_this
        End If

        ' These are scratch values shared by the drawing and polygon sections, so they are reset
        ' before drawing starts.
        t12 = Nothing
        t1 = 0
        t2 = 0
        t3str = Nothing
        array_counter = 0
        PCAD_column_counter = 0

        'DRAW CODE

        If Not pData.int_draw_count Is Nothing Then
            ' Layout of the drawing arrays: a header row with a nonzero count, then count point
            ' rows whose count is 0. The header sets the type, point count, layer and width, and
            ' the point rows are drawn as count − 1 segments between consecutive points. Example:
            ' header at row 0 with count 3 draws rows 1→2 and 2→3, and the next header is expected
            ' at row 5.
            t10 = pData.int_draw_count.GetUpperBound(0)
            ' The loop ends only when array_counter lands exactly on upper bound + 2, which
            ' happens after the final shape skips past its last point and one further row.
            While array_counter <> t10 + 2
                Dim PCAD_padstack_write As New System.Text.StringBuilder

                ' A zero count marks a point row, so control jumps straight to the segment loop; a
                ' nonzero count is a header, which is read and then moves on to the next row.
                If pData.int_draw_count(array_counter) = 0 Then GoTo EndOfLoop1
                t12 = pData.int_draw_type(array_counter)
                t1 = pData.int_draw_count(array_counter)
                t3str = pData.int_draw_layer(array_counter)
                t2 = pData.int_draw_width(array_counter)

                ' Layers mapped to "X" get no layerContents wrapper, and every shape test below
                ' skips writing for them, so their geometry is dropped.
                If t3str <> "X" Then oStream.WriteLine("      (layerContents (" & t3str & ")")

                array_counter = array_counter + 1
                Continue While

EndOfLoop1:
                ' Runs count − 1 times; a shape with count 1 draws nothing. Each pass uses the row
                ' at array_counter and the row after it.
                Do Until t1 - 1 = PCAD_column_counter
                    If t12 = "CIRCLE" Then ' circle?
                        ' A circle is given by two points on a diameter. If their Y values differ,
                        ' half that difference is the radius and the centre lies above the first
                        ' point; otherwise half the X difference is used and the centre lies to
                        ' the right of it. Example: (0,0) and (2,0) give radius 1 and centre
                        ' (1,0).
                        xsize1 = (pData.int_draw_y(array_counter + 1) - pData.int_draw_y(array_counter)) / 2
                        If xsize1 = 0 Then ' round hole
                            xsize1 = (pData.int_draw_x(array_counter + 1) - pData.int_draw_x(array_counter)) / 2
                            xsize2 = pData.int_draw_x(array_counter) + xsize1
                            ysize2 = pData.int_draw_y(array_counter)
                            If t3str <> "X" Then

                                ' x − x − x equals −x, so this turns a negative radius, from
                                ' points given right-to-left, into a positive one; −1 becomes 1.
                                If xsize1 < 0 Then xsize1 = xsize1 - xsize1 - xsize1
                                ' With version "2004" a circle becomes a triplePointArc from the
                                ' centre and two copies of the point one radius to its right;
                                ' otherwise it becomes an Arc with a 360-degree sweep around the
                                ' centre.
                                If PCAD_VERSION = "2004" Then
                                    oStream.WriteLine("        (triplePointArc (pt " & Math.Round(xsize2, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(pt " & Math.Round(xsize2 + xsize1, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(pt " & Math.Round(xsize2 + xsize1, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(width " & Math.Round(t2, 3) & " mm) )")
                                Else

                                    oStream.WriteLine("        (Arc (pt " & Math.Round(xsize2, 3) & " mm " & Math.Round(ysize2, 3) & " mm) (radius " & Math.Round(xsize1, 3) & " mm) (startAngle 0.0) (sweepAngle 360.0) (width " & Math.Round(t2, 3) & " mm) )")

                                End If
                            End If

                        Else

                            ' Vertical-diameter case: the centre keeps the first point's X and
                            ' moves by the half Y difference; example: (0,0) and (0,4) give centre
                            ' (0,2) and radius 2.
                            xsize2 = pData.int_draw_x(array_counter)
                            ysize2 = pData.int_draw_y(array_counter) + xsize1
                            If xsize1 < 0 Then xsize1 = -xsize1

                            If t3str <> "X" Then
                                If PCAD_VERSION = "2004" Then
                                    oStream.WriteLine("        (triplePointArc (pt " & Math.Round(xsize2, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(pt " & Math.Round(xsize2 + xsize1, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(pt " & Math.Round(xsize2 + xsize1, 3) & " mm " & Math.Round(ysize2, 3) & " mm) " & "(width " & Math.Round(t2, 3) & " mm) )")
                                Else

                                    oStream.WriteLine("        (Arc (pt " & Math.Round(xsize2, 3) & " mm " & Math.Round(ysize2, 3) & " mm) (radius " & Math.Round(xsize1, 3) & " mm) (startAngle 0.0) (sweepAngle 360.0) (width " & Math.Round(t2, 3) & " mm) )")

                                End If
                            End If

                        End If

                    ElseIf t12 = "CLOSED" Then
                        ' For a closed shape a nonzero int_draw_AA marks an arc segment: AA is the
                        ' signed sweep in degrees, where negative means clockwise, AB is the start
                        ' angle, and the midpoint of the AX1/AY1 and AX2/AY2 corners is the
                        ' centre. The arc is approximated by 10 straight chords.
                        If t3str <> "X" Then
                            If pData.int_draw_AA(array_counter) <> 0 Then ' only arcs are shapes right now, just need to have arc parameters as circle center for shapes, and balloons for shapes
                                a1 = pData.int_draw_x(array_counter)
                                b1 = pData.int_draw_y(array_counter)
                                t3 = pData.int_draw_AB(array_counter)
                                ar = pData.int_draw_AA(array_counter)
                                ax1 = pData.int_draw_AX1(array_counter)
                                ay1 = pData.int_draw_AY1(array_counter)
                                ax2 = pData.int_draw_AX2(array_counter)
                                ay2 = pData.int_draw_AY2(array_counter)
                                acx = (ax1 + ax2) / 2
                                acy = (ay1 + ay2) / 2

                                ' The sign of the sweep chooses the direction, and ar keeps only
                                ' its size for computing the step.
                                If ar < 0 Then
                                    direction = "CW"
                                    arc_angle = t3
                                    ar = -ar
                                Else
                                    direction = "CCW"
                                    arc_angle = t3
                                End If

                                ' Two identical passes fold the start angle into 0..360 for inputs
                                ' up to one extra turn beyond a single correction; for example,
                                ' −450 becomes −90 after the first pass and 270 after the second.
                                If arc_angle > 360 Then
                                    arc_angle = arc_angle - 360
                                ElseIf arc_angle < 0 Then
                                    arc_angle = arc_angle + 360
                                End If

                                If arc_angle > 360 Then
                                    arc_angle = arc_angle - 360
                                ElseIf arc_angle < 0 Then
                                    arc_angle = arc_angle + 360
                                End If
                                ' The radius is the distance from the centre to the segment's
                                ' first point, which is also the arc's start point.
                                r1 = Math.Sqrt((acx - a1) * (acx - a1) + (acy - b1) * (acy - b1))

                                ' The step is one tenth of the sweep. The loop runs 11 times with
                                ' ri 0 to 10: the first pass only advances the angle, and the next
                                ' ten each draw one chord. Example: start 0 and sweep 90
                                ' counter-clockwise draw chords ending at angles 9, 18, …, 90.
                                r2 = ar / 10
                                ri = 0
                                ll = arc_angle

                                arc_x = a1
                                arc_y = b1

                                While ri <> 11
                                    If ri = 0 Then GoTo nomoves2

                                    If ll > 360 Then
                                        ll = ll - 360
                                    ElseIf ll < 0 Then
                                        ll = ll + 360
                                    End If

                                    ' Offset of the next arc point from the centre, with the angle
                                    ' converted from degrees to radians.
                                    j = Math.Cos((ll / 180) * Math.PI) * r1
                                    i = Math.Sin((ll / 180) * Math.PI) * r1

                                    t4 = 0
                                    ' For clockwise arcs only t4 is set here; j and i keep the
                                    ' signs that cos and sin already gave them.
                                    If direction = "CW" Then

                                        If ll >= 0 Then t4 = 4 ' change 1 to 3
                                        If ll >= 90 Then t4 = 3 ' change 2 to 4
                                        If ll >= 180 Then t4 = 2 ' change 3 to 1
                                        If ll >= 270 Then t4 = 1 ' change 4 to 2

                                    Else

                                        ' For counter-clockwise arcs the quadrant of ll sets the
                                        ' signs of j and i: both positive in the first quadrant, j
                                        ' negative in the second, both negative in the third, i
                                        ' negative in the fourth. For example, ll = 120 is in
                                        ' quadrant 2, where cos is −0.5 and sin is +0.87, so both
                                        ' signs are kept as they are.
                                        If ll >= 0 Then t4 = 1
                                        If ll >= 90 Then t4 = 2
                                        If ll >= 180 Then t4 = 3
                                        If ll >= 270 Then t4 = 4
                                        If t4 = 1 Then
                                            If j < 0 Then
                                                j = -j
                                            Else
                                                j = j
                                            End If
                                            If i < 0 Then
                                                i = -i
                                            Else
                                                i = i
                                            End If
                                        ElseIf t4 = 2 Then
                                            If j < 0 Then
                                                j = j
                                            Else
                                                j = -j
                                            End If
                                            If i < 0 Then
                                                i = -i
                                            Else
                                                i = i
                                            End If
                                        ElseIf t4 = 3 Then
                                            If j < 0 Then
                                                j = j
                                            Else
                                                j = -j
                                            End If
                                            If i < 0 Then
                                                i = i
                                            Else
                                                i = -i
                                            End If
                                        ElseIf t4 = 4 Then
                                            If j < 0 Then
                                                j = -j
                                            Else
                                                j = j
                                            End If
                                            If i < 0 Then
                                                i = i
                                            Else
                                                i = -i
                                            End If
                                        End If

                                    End If
                                    ' Each chord starts where the previous one ended; the first
                                    ' one starts at the arc's start point (a1, b1).
                                    oStream.WriteLine("        (Line (pt " & Math.Round(arc_x, 4) & " mm " & Math.Round(arc_y, 4) & " mm ) (pt " & Math.Round(j + acx, 4) & " mm " & Math.Round(i + acy, 4) & " mm) " & "(Width " & Math.Round(t2, 4) & " mm) )")

                                    ' The end point is stored after the same 4-decimal rounding
                                    ' used in the output, so the next chord starts at exactly the
                                    ' written coordinates.
                                    arc_x = Math.Round(j + acx, 4)
                                    arc_y = Math.Round(i + acy, 4)
nomoves2:

                                    ' The angle is stepped only after the point has been used; the
                                    ' folding to 0..360 happens at the top of the next pass.
                                    If direction = "CW" Then
                                        ll = ll - r2
                                    Else

                                        ll = ll + r2
                                    End If
                                    ri = ri + 1
                                End While

                            Else

                                ' Straight segments of closed shapes are rounded to 3 decimals
                                ' first, and a segment whose rounded end points coincide is not
                                ' written.
                                newpoint1.X = Math.Round(pData.int_draw_x(array_counter), 3)
                                newpoint1.Y = Math.Round(pData.int_draw_y(array_counter), 3)
                                newpoint2.X = Math.Round(pData.int_draw_x(array_counter + 1), 3)
                                newpoint2.Y = Math.Round(pData.int_draw_y(array_counter + 1), 3)
                                If newpoint1.X = newpoint2.X And newpoint1.Y = newpoint2.Y Then
                                Else


                                    oStream.WriteLine("        (Line (pt " & newpoint1.X.ToString & " mm " & newpoint1.Y.ToString & " mm ) (pt " & newpoint2.X.ToString & " mm " & newpoint2.Y.ToString & " mm) " & "(Width " & Math.Round(t2, 3) & " mm) )")

                                End If

                            End If
                        End If
                    ElseIf t12 = "OPEN" Then

                        ' Open shapes use the same 10-chord arc method as closed shapes; their
                        ' straight segments are written without the zero-length check.
                        If t3str <> "X" Then

                            If pData.int_draw_AA(array_counter) <> 0 Then
                                a1 = pData.int_draw_x(array_counter)
                                b1 = pData.int_draw_y(array_counter)
                                t3 = pData.int_draw_AB(array_counter)
                                ar = pData.int_draw_AA(array_counter)
                                ax1 = pData.int_draw_AX1(array_counter)
                                ay1 = pData.int_draw_AY1(array_counter)
                                ax2 = pData.int_draw_AX2(array_counter)
                                ay2 = pData.int_draw_AY2(array_counter)
                                acx = (ax1 + ax2) / 2
                                acy = (ay1 + ay2) / 2


                                arc_angle = Math.Atan((acx - a1) / (acy - b1) * (180 / Math.PI))
                                arc_angle = Math.Atan((a1 - acx) / (b1 - acy) * (180 / Math.PI))

                                ' As in the closed case, the start angle is taken from AB, so the
                                ' values computed on the two lines above are replaced here.
                                If ar < 0 Then
                                    direction = "CW"
                                    arc_angle = t3
                                    ar = -ar
                                Else
                                    direction = "CCW"
                                    arc_angle = t3
                                End If

                                If arc_angle > 360 Then
                                    arc_angle = arc_angle - 360
                                ElseIf arc_angle < 0 Then
                                    arc_angle = arc_angle + 360
                                End If

                                If arc_angle > 360 Then
                                    arc_angle = arc_angle - 360
                                ElseIf arc_angle < 0 Then
                                    arc_angle = arc_angle + 360
                                End If
                                ' Radius from the centre to the arc's start point, as in the
                                ' closed-shape branch.
                                r1 = Math.Sqrt((acx - a1) * (acx - a1) + (acy - b1) * (acy - b1))

                                r2 = ar / 10
                                ri = 0
                                ll = arc_angle

                                arc_x = a1
                                arc_y = b1

                                ' Same 11-pass loop: the first pass only advances the angle, and
                                ' ten chords follow.
                                While ri <> 11
                                    If ri = 0 Then GoTo nomoves

                                    If ll > 360 Then
                                        ll = ll - 360
                                    ElseIf ll < 0 Then
                                        ll = ll + 360
                                    End If

                                    j = Math.Cos((ll / 180) * Math.PI) * r1
                                    i = Math.Sin((ll / 180) * Math.PI) * r1

                                    t4 = 0
                                    If direction = "CW" Then

                                        If ll >= 0 Then t4 = 4 ' change 1 to 3
                                        If ll >= 90 Then t4 = 3 ' change 2 to 4
                                        If ll >= 180 Then t4 = 2 ' change 3 to 1
                                        If ll >= 270 Then t4 = 1 ' change 4 to 2

                                    Else

                                        If ll >= 0 Then t4 = 1
                                        If ll >= 90 Then t4 = 2
                                        If ll >= 180 Then t4 = 3
                                        If ll >= 270 Then t4 = 4
                                        If t4 = 1 Then
                                            If j < 0 Then
                                                j = -j
                                            Else
                                                j = j
                                            End If
                                            If i < 0 Then
                                                i = -i
                                            Else
                                                i = i
                                            End If
                                        ElseIf t4 = 2 Then
                                            If j < 0 Then
                                                j = j
                                            Else
                                                j = -j
                                            End If
                                            If i < 0 Then
                                                i = -i
                                            Else
                                                i = i
                                            End If
                                        ElseIf t4 = 3 Then
                                            If j < 0 Then
                                                j = j
                                            Else
                                                j = -j
                                            End If
                                            If i < 0 Then
                                                i = i
                                            Else
                                                i = -i
                                            End If
                                        ElseIf t4 = 4 Then
                                            If j < 0 Then
                                                j = -j
                                            Else
                                                j = j
                                            End If
                                            If i < 0 Then
                                                i = i
                                            Else
                                                i = -i
                                            End If
                                        End If

                                    End If


                                    oStream.WriteLine("        (Line (pt " & Math.Round(arc_x, 4) & " mm " & Math.Round(arc_y, 4) & " mm ) (pt " & Math.Round(j + acx, 4) & " mm " & Math.Round(i + acy, 4) & " mm) " & "(Width " & Math.Round(t2, 4) & " mm) )")

                                    arc_x = Math.Round(j + acx, 4)
                                    arc_y = Math.Round(i + acy, 4)
nomoves:

                                    If direction = "CW" Then
                                        ll = ll - r2
                                    Else

                                        ll = ll + r2
                                    End If
                                    ri = ri + 1
                                End While

                            Else

                                ' Straight open segment from this point row to the next, rounded
                                ' to 3 decimals.
                                oStream.WriteLine("        (Line (pt " & System.Math.Round(pData.int_draw_x(array_counter), 3).ToString & " mm " & System.Math.Round(pData.int_draw_y(array_counter), 3).ToString & " mm ) (pt " & System.Math.Round(pData.int_draw_x(array_counter + 1), 3).ToString & " mm " & System.Math.Round(pData.int_draw_y(array_counter + 1), 3).ToString & " mm) " & "(Width " & System.Math.Round(t2, 3) & " mm) )")

                            End If

                        End If

                    End If

                    ' Both counters move one row per segment, so after the loop array_counter
                    ' points at the shape's last point row.
                    PCAD_column_counter = PCAD_column_counter + 1
                    array_counter = array_counter + 1
                Loop

                ' Skipping two rows passes over the last point and one further row, so with header
                ' h and count n the next header is expected at h + n + 2.
                array_counter = array_counter + 2
                PCAD_column_counter = 0

                ' Closes the layerContents opened for this shape's header, again only when the
                ' layer is not "X".
                If t3str <> "X" Then oStream.WriteLine("      )")
            End While
        End If

        t1 = 0
        array_counter = 0
        PCAD_column_counter = 0
        layer_count = 0

        ' Filled polygons use the same header-then-points layout as the drawings. Each header
        ' starts a pcbPoly, its points are written rounded to 3 decimals, and the record is closed
        ' before the next header.
        If Not pData.int_AC_draw_count Is Nothing Then
            t9 = pData.int_AC_draw_count.GetUpperBound(0)
            Dim current_layer As String
            ' As above, the loop ends only when array_counter lands exactly on upper bound + 2.
            While array_counter <> t9 + 2
                Dim PCAD_padstack_write As New System.Text.StringBuilder


                ' A zero count marks a point row; a nonzero count is a header that supplies the
                ' point count and the layer.
                If pData.int_AC_draw_count(array_counter) = 0 Then GoTo EndOfLoop5
                t1 = pData.int_AC_draw_count(array_counter)
                lineLayer5 = pData.int_AC_draw_layer(array_counter)
                symcode = pData.int_AC_draw_pin(array_counter)
                ' Only the first polygon opens a layerContents, on its own layer; all later
                ' polygons go into that same record, which is closed once after the loop.
                If isthis_top = True Then
                    isthis_top = False
                    oStream.WriteLine("      (layerContents  (" & lineLayer5 & ") ")
                End If
                ' Each header row opens one pcbPoly record.
                oStream.WriteLine("        (pcbPoly")
                array_counter = array_counter + 1
                Continue While

EndOfLoop5:
                ' Writes count − 1 points per polygon. Example: a header at row 0 with count 5
                ' writes rows 1 to 4, and the next header is expected at row 7.
                Do Until t1 = PCAD_column_counter + 1
                    oStream.WriteLine("          (pt " & Math.Round(pData.int_AC_draw_x(array_counter), 3) & " mm " & Math.Round(pData.int_AC_draw_y(array_counter), 3) & " mm" & ")")
                    PCAD_column_counter = PCAD_column_counter + 1
                    array_counter = array_counter + 1
                Loop


                oStream.WriteLine("        )")
                layer_count = layer_count + 1
                ' Same two-row skip as in the drawing loop, passing the row that follows the last
                ' written point and one more.
                array_counter = array_counter + 2
                PCAD_column_counter = 0
            End While

            ' Closes the single polygon layerContents opened for the first polygon.
            oStream.WriteLine("      )")
        End If

        ' Pads are written out, lines are written out
        ' Now we only have part attributes left, or refdes/parttype(used for logic text)

        If Not pData.int_label_layer Is Nothing Then
            ' Labels
            pc = 0
            ' Labels are parallel arrays indexed by pc. Three spellings are recognised for each
            ' label kind. Reference-designator labels are written only when their layer equals the
            ' configured silk layer, while part-type labels are written on whatever layer they
            ' carry; any other label text is skipped.
            For Each lineLayer3 In pData.int_label_layer
                ' Only if it matches labeltextoff do we write out TO THE REFDES LAYER ONLY
                If pData.labeltextstring(pc) = "REF-DES" Or pData.labeltextstring(pc) = "Ref.Des." Or pData.labeltextstring(pc) = "Ref Des" Then
                    ' A reference-designator label on any other layer produces no output.
                    If lineLayer3 = Config.Layer_map_silk Then
                        oStream.WriteLine("      (layerContents (" & lineLayer3 & ")")

                        oStream.WriteLine("        (attr " & Chr(34) & "REFDES" & Chr(34) & " " & Chr(34) & Chr(34) & " (pt " & Math.Round(pData.int_label_x(pc), 3) & " mm " & Math.Round(pData.int_label_y(pc), 3) & " mm" & ") (isVisible True) (textStyleRef " & Chr(34) & "(Default)" & Chr(34) & ") )")
                        oStream.WriteLine("      )")

                    End If
                End If

                ' Part-type labels become a visible "TYPE" attribute at the label position.
                If pData.labeltextstring(pc) = "PART-TYPE" Or pData.labeltextstring(pc) = "Part.Type." Or pData.labeltextstring(pc) = "Part Type" Then
                    oStream.WriteLine("      (layerContents (" & lineLayer3 & ")")

                    oStream.WriteLine("        (attr " & Chr(34) & "TYPE" & Chr(34) & " " & Chr(34) & Chr(34) & " (pt " & Math.Round(pData.int_label_x(pc), 3) & " mm " & Math.Round(pData.int_label_y(pc), 3) & " mm" & ") (isVisible True) (textStyleRef " & Chr(34) & "(Default)" & Chr(34) & ") )")
                    oStream.WriteLine("      )")
                End If
                pc = pc + 1
            Next
        End If
        ' Every part attribute is written into its own layerContents on the configured silk layer,
        ' with names and values taken from parallel arrays by position.
        If Not pData.int_part_attributes_name Is Nothing Then
            ' part attributes
            pc = 0
            For Each lineLayer4 In pData.int_part_attributes_name
                oStream.WriteLine("      (layerContents (" & Config.Layer_map_silk & ")") ' just writes out the part attributes to the layer

                ' The stored name is compared with its surrounding double quotes included; when it
                ' matches, the attribute is written as "ComponentHeight", and its value comes from
                ' int_part_geometryheight rather than from the value array.
                If lineLayer4 = Chr(34) & "Geometry.Height" & Chr(34) Then
                    oStream.WriteLine("        (attr " & Chr(34) & "ComponentHeight" & Chr(34) & " " & Chr(34) & pData.int_part_geometryheight & Chr(34) & " (textStyleRef " & Chr(34) & "(Default)" & Chr(34) & ")  )")

                Else
                    ' All other attributes keep their stored name and value, wrapped in quotes.
                    oStream.WriteLine("        (attr " & Chr(34) & pData.int_part_attributes_name(pc) & Chr(34) & " " & Chr(34) & pData.int_part_attributes_value(pc) & Chr(34) & " (textStyleRef " & Chr(34) & "(Default)" & Chr(34) & ") )")

                End If


                oStream.WriteLine("      )")
                pc = pc + 1
            Next
        End If

        ' Closes patternGraphicsDef and then patternDefExtended, both opened before the pad list.
        oStream.WriteLine("    )")
        oStream.WriteLine("  )")
        ' The component definition repeats the part name used for the pattern so that
        ' attachedPattern below can refer to it.
        oStream.WriteLine("  (compDef " & Chr(34) & pData.int_decalname & Chr(34))
        oStream.WriteLine("    (originalName " & Chr(34) & pData.int_decalname & Chr(34) & ")")
        oStream.WriteLine("    (compHeader ")
        oStream.WriteLine("      (sourceLibrary " & Chr(34) & "PCB Matrix" & Chr(34) & ")")
        ' The pin count comes from int_pin_count, while the pin records below are written once per
        ' int_pin_x entry; the two should agree.
        oStream.WriteLine("      (numPins " & pData.int_pin_count & ")")
        oStream.WriteLine("      (numParts 0)")
        oStream.WriteLine("      (alts (ieeeAlt False) (deMorganAlt False))")
        oStream.WriteLine("      (refDesPrefix " & Chr(34) & Chr(34) & ")")
        oStream.WriteLine("      (numType Numeric)")
        oStream.WriteLine("    )")

        'write out instances of the pins

        If pData.int_part_alphapin_count = 0 Then
            ' With no alphanumeric pins, component pins are named "1" to "n" in pad order.
            pin_row_count = 0
            For Each PadsPCBDecals_PinYx In pData.int_pin_x
                oStream.WriteLine("    (compPin " & Chr(34) & (pin_row_count + 1).ToString & Chr(34) & " (partNum 1) (symPinNum 1) (gateEq 1) (pinEq 0) )")
                pin_row_count = pin_row_count + 1
            Next

        Else
            ' With alphanumeric pins, each component pin takes its name from alpha_array at the
            ' same position, and its pinName is the 1-based number.
            pin_row_count = 0
            For Each PadsPCBDecals_PinYx In pData.int_pin_x
                oStream.WriteLine("(compPin " & Chr(34) & pData.alpha_array(pin_row_count) & Chr(34) & "    (pinName " & Chr(34) & (pin_row_count + 1).ToString & Chr(34) & ") (partNum 1) (symPinNum 1) (gateEq 1) (pinEq 0) )")
                pin_row_count = pin_row_count + 1
            Next
        End If

        ' Links the component to pattern number 1, whose name is the part name used for
        ' patternDefExtended.
        oStream.WriteLine("    (attachedPattern (patternNum 1) (patternName " & Chr(34) & pData.int_decalname & Chr(34) & ")")
        oStream.WriteLine("    (numPads " & pData.int_pin_count & ")")
        oStream.WriteLine("    (padPinMap ")


        ' The pad-to-pin map must use the same naming choice as the compPin records above, so it
        ' repeats the same test on int_part_alphapin_count.
        If pData.int_part_alphapin_count = 0 Then

            pin_row_count = 0
            For Each PadsPCBDecals_PinYx In pData.int_pin_x
                oStream.WriteLine("      (padNum " & (pin_row_count + 1).ToString & ") (compPinRef " & Chr(34) & (pin_row_count + 1).ToString & Chr(34) & ")")
                pin_row_count = pin_row_count + 1
            Next

        Else

            ' Pad n maps to the alphanumeric name at position n − 1, matching the compPin names
            ' written above.
            pin_row_count = 0
            For Each PadsPCBDecals_PinYx In pData.int_pin_x
                oStream.WriteLine("      (padNum " & (pin_row_count + 1).ToString & ") (compPinRef " & Chr(34) & pData.alpha_array(pin_row_count) & Chr(34) & ")")
                pin_row_count = pin_row_count + 1
            Next

        End If
        oStream.WriteLine("    )")
        oStream.WriteLine("  )")

        oStream.WriteLine("  )")


        oStream.WriteLine(")")
        ' Closing the stream flushes everything written; an exception anywhere above leaves it
        ' open.
        oStream.Close()

    End Sub
    ''' <summary>
    ''' Stores the version text that Write checks and puts in the header, and the output
    ''' configuration whose layer names and silk layer are used by map_layers and Write.
    ''' </summary>
    Public Sub New(ByVal Version As String, ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        MyBase.New()
        PCAD_VERSION = Version

        Config = ConfigFormat
    End Sub

End Class
