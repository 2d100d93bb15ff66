''' <summary>
''' Turns the part data held in pData into text library files: padstacks go either inline or into a
''' pins folder, and the component with its pins, graphics, polygons and reference text goes into a
''' comps folder. Write drives the whole run: it sets the folders, writes the attribute file,
''' renames shape codes, gets the padstack text from map_padstacks, then writes the component.
''' map_pad builds a space-separated signature for each pad, reuses an earlier padstack with the
''' same signature, or names and emits a new one. The arrays padstack, padstackname,
''' padstack_pin_numbers and padstack_pin_rot share one index, which Write uses to give each pin its
''' padstack and rotation.
''' </summary>
Public Class PantheonLibrary_Old
    Inherits XCAMTranslator.LineArrayLibrary
    Dim padstack_rot_array() As String
    Dim Pantheon_Line_Join As String
    ''' <summary>
    ''' Set by Write to the 'pins' folder under the library directory; write_padstack_to_file
    ''' creates it if needed and writes its files there.
    ''' </summary>
    Dim PinPath As String
    ''' <summary>
    ''' Set by Write to the 'comps' folder under the library directory; the attribute file and the
    ''' main component file are written there.
    ''' </summary>
    Dim CompPath As String
    ''' <summary>
    ''' Revision appended to every padstack name and pin file name; map_pad sets it to 0 before
    ''' naming, so names end in '_0'.
    ''' </summary>
    Dim pin_rev As Single
    ''' <summary>
    ''' Revision placed after the dot in the main component file name; UpdateAttributeFile resets it
    ''' to 1, so the file ends in '.1'.
    ''' </summary>
    Dim Part_rev_level As Single = 1
    ''' <summary>
    ''' Handles the pad whose records start at Index. It builds the pad's signature and picks a
    ''' name, then either adds the pad to an existing padstack with the same signature or creates a
    ''' new one. padstack_count is the number of padstacks so far. It grows by one only when a new
    ''' padstack is made, after that padstack's Part text has been appended to
    ''' Pantheon_padstack_write or written to files.
    ''' </summary>
    Protected Overrides Sub map_pad(ByRef Pantheon_padstack_write As String, ByVal Index As Integer, ByRef padstack_count As Integer)
        'new map pad which uses a lineArray
        Dim k, l As Integer
        Dim padrot As Boolean
        Dim x_offset, y_offset As Single
        Dim PadstackDone As Boolean
        Dim donestring As String
        Dim Complete As Boolean
        Dim Thelineallayers As ArrayList
        Dim Myline As String
        Dim Theline As String
        Dim MyPin As String
        Dim Drill_str As System.Text.StringBuilder
        Dim Drill_true As Boolean
        Dim Pad_num As String
        Dim shape As String
        Dim pad_diameter As Single
        x_offset = 1
        Dim rot_string As String = Nothing
        PadstackDone = True
        donestring = Nothing
        Drill_str = New System.Text.StringBuilder
        Drill_true = False
        ' k has not been assigned yet, so it is zero and Index + k is Index. The first three
        ' signature fields therefore come from the record at Index: its layer count, plating and
        ' drill values.
        Pad_num = (pData.int_pad_number_count(Index + k))
        Drill_str.Append(pData.int_pad_layer_count(Index + k))
        Drill_str.Append(" ")
        Drill_str.Append(pData.int_pad_plated(Index + k))
        Drill_str.Append(" ")
        Drill_str.Append(pData.int_pad_drill(Index + k))

        ' The drill value decides the name prefix, the attributes written, and whether the surface
        ' or through-hole geometry rules apply.
        pad_diameter = pData.int_pad_drill(Index + k)
        drillplated = pData.int_pad_plated(Index + k)

        ' The limit is computed once, before k takes the value Index, so it is Index plus the
        ' layer count of the record at Index. Each record from Index through that limit adds five
        ' fields: layer, width, rotation, shape and length. With a count of 2, records Index to
        ' Index+2 are appended, giving 3 + 15 fields.
        For k = Index To (Index + pData.int_pad_layer_count(Index + k))
            Drill_str.Append(" ")
            Drill_str.Append(pData.int_pad_Layer(k))
            Drill_str.Append(" ")
            Drill_str.Append(pData.int_pad_width(k))
            Drill_str.Append(" ")
            Drill_str.Append(pData.int_pad_rot(k))
            Drill_str.Append(" ")
            Drill_str.Append(pData.int_pad_shape(k))
            Drill_str.Append(" ")
            Drill_str.Append(pData.int_pad_length(k))
            ' rot_string takes the rotation of the record at Index, but only once the loop reaches
            ' Index + 1. With a layer count of 0 the loop ends first and rot_string stays Nothing,
            ' so the stored rotation entry is just ','.
            If k = Index + 1 Then
                rot_string = pData.int_pad_rot(Index)
            End If
        Next
        ' Myline is the pad's signature. Two pads with the same drill and identical per-layer
        ' fields give equal strings and are merged into one padstack below.
        Myline = Drill_str.ToString
        Dim MySubPadstackName As System.Text.StringBuilder
        MySubPadstackName = New System.Text.StringBuilder
        Thelineallayers = pData.CreateLineArray(Myline)
        '##padstackname modified, changed to match old wizard
        If System.Single.Parse(CStr(pad_diameter), System.Globalization.CultureInfo.InvariantCulture) = 0 Then
            MySubPadstackName.Append("Surf_")
        Else
            MySubPadstackName.Append("Thru_" & pad_diameter * 100 & "x")
        End If

        ' Entry 9 of the array that CreateLineArray builds from the signature follows the prefix.
        ' Then come '_', entry 7 times 100, 'x' and entry 10 times 100. With entry 7 = 1.6 and
        ' entry 10 = 0, the tail reads '_160x0'.
        MySubPadstackName.Append(Thelineallayers(9)) 'dh_code
        MySubPadstackName.Append("_")
        MySubPadstackName.Append(CSng(Thelineallayers(7)) * 100)
        MySubPadstackName.Append("x")
        MySubPadstackName.Append(CSng(Thelineallayers(10)) * 100)
        MyPin = MySubPadstackName.ToString
        ' A user name supplied for Index replaces the computed name. If the next record's rotation
        ' is non-zero, 'f' and that rotation rounded to a whole number are added, so 'P1' at 90
        ' becomes 'P1f90'.
        If Not pData.UserNames Is Nothing Then
            If Not pData.UserNames(Index) Is Nothing Then 'user supplied username in input file, used instead of the calculated padstackname
                MyPin = pData.UserNames(Index)
                If Not pData.int_pad_rot(Index + 1) = 0 Then

                    MyPin = MyPin & "f" & CInt(Math.Round(pData.int_pad_rot(Index + 1), 0))
                End If
            End If
        End If
        Complete = False
        Dim testline, padstacklist As String
        Dim MyPadstack_counter As Integer
        ' When padstacks already exist, each stored signature is compared to Myline as an exact
        ' string. A match adds this pad to that padstack instead of creating one.
        ' MyPadstack_counter follows the same index as padstack, so it also addresses
        ' padstack_pin_numbers and padstack_pin_rot.
        If padstack_count <> 0 Then
            MyPadstack_counter = 0
            For Each padstk In Me.padstack
                testline = padstk
                ' Pin lists are comma-terminated strings: appending pad 7 to '3,5,' gives
                ' '3,5,7,'. Write later splits the list on commas and skips the empty last
                ' element.
                If testline = Myline Then
                    donestring = padstack_pin_numbers(MyPadstack_counter)
                    Dim PadNumSb As New System.Text.StringBuilder
                    PadNumSb.Append(Pad_num & ",")
                    donestring = donestring & PadNumSb.ToString
                    padstack_pin_numbers(MyPadstack_counter) = donestring
                    'also update the pad rot information if the padstacks have matched
                    padstacklist = padstack_pin_rot(MyPadstack_counter)
                    Dim PadRotSb As New System.Text.StringBuilder
                    PadRotSb.Append(rot_string & ",")
                    padstacklist = padstacklist & PadRotSb.ToString
                    padstack_pin_rot(MyPadstack_counter) = padstacklist
                    Complete = True
                End If
                MyPadstack_counter += 1
            Next
        End If
        ' Reset for every pad, so every new padstack name and pin file name built below ends in
        ' '_0'.
        pin_rev = 0
        Drill_true = False
        PadstackDone = False
        ' A new padstack extends all four parallel arrays at index padstack_count together.
        ' Leaving one out would break the index pairing that Write relies on.
        If Not Complete Then
            ReDim Preserve Me.padstack(padstack_count)
            Me.padstack(padstack_count) = Myline

            If pin_rev <> 0 Then
                Select Case MsgBox("Padstack Exists in Library: " & MyPin & "_" & pin_rev - 1 & "_igf" & vbCrLf & "...Update Part to Rev ." & pin_rev & " Or Choose No To Overwrite", MsgBoxStyle.YesNo)

                    Case Is = MsgBoxResult.No
                        pin_rev = pin_rev - 1
                End Select
            End If
            ReDim Preserve padstackname(padstack_count)
            ' The stored name is the base name plus '_' and the revision: a user name 'P1f90'
            ' becomes 'P1f90_0', and a computed name becomes 'Thru_150x..._0'.
            padstackname(padstack_count) = MyPin & "_" & pin_rev
            ReDim Preserve padstack_pin_numbers(padstack_count)
            ' The new padstack's pin list starts with just this pad, comma-terminated; its
            ' rotation list gets the matching entry below.
            padstack_pin_numbers(padstack_count) = Pad_num & ","

            ReDim Preserve padstack_pin_rot(padstack_count)
            padstack_pin_rot(padstack_count) = rot_string & ","
            ' padstack_to_file decides where the Part text goes. Either it is appended to the
            ' ByRef string, which Write later places inline, or it becomes separate files under
            ' PinPath.
            If Not padstack_to_file Then
                write_padstack_to_array(Index, Pantheon_padstack_write, Myline, MyPin, donestring, pad_diameter, padstackname, padstack_count)
            Else

                write_padstack_to_file(Index, Pantheon_padstack_write, Myline, MyPin, donestring, pad_diameter, padstackname, padstack_count)
            End If

            ' The count is raised only after the arrays and the output were written at the old
            ' index; the caller sees the new value through ByRef.
            padstack_count = padstack_count + 1
        End If
    End Sub
    ''' <summary>
    ''' Writes one padstack as two files in PinPath, both named from mystring2 and pin_rev: a short
    ''' attribute file and a '.1' file holding a full database with one Part block. Geometry is read
    ''' from pData records PadstackStart+1, +4, +5 and +6, not from mystring. CreateTextFile is
    ''' called with overwrite set, so files of the same name are replaced.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
        If Not System.IO.Directory.Exists(PinPath) Then
            System.IO.Directory.CreateDirectory(PinPath)
        End If
        Dim Pantheon_padstack_write_file As Scripting.TextStream

        Dim Pantheon_split_padstack() As String
        Dim layer_count As Single
        Dim fileSystemObject2 As New Scripting.FileSystemObject
        Dim filesystemobject3 As Scripting.FileSystemObject
        ' First file, '<name>_<rev>_igf', holds two attribute lines, the second stamped with the
        ' current time.
        Pantheon_padstack_write_file = fileSystemObject2.CreateTextFile(System.IO.Path.Combine(PinPath, mystring2 & "_" & pin_rev & "_igf"), True)
        Pantheon_padstack_write_file.WriteLine("#ATTRIBUTE (Intercept Technology Inc.)")
        Pantheon_padstack_write_file.WriteLine(" 1 " & DateTime.Now & "New")
        Pantheon_padstack_write_file.Close()
        filesystemobject3 = New Scripting.FileSystemObject

        ' Second file, the same name with '.1' added, holds the database that wraps the Part
        ' block.
        Pantheon_padstack_write_file = filesystemobject3.CreateTextFile(System.IO.Path.Combine(PinPath, mystring2 & "_" & pin_rev & "_igf.1"), True)

        Pantheon_padstack_write_file.WriteLine("//PCB Matrix Pantheon LP Wizard Output")
        Pantheon_padstack_write_file.WriteLine("//")
        Pantheon_padstack_write_file.WriteLine("//Developed By")
        Pantheon_padstack_write_file.WriteLine("//")
        Pantheon_padstack_write_file.WriteLine("//www.wellero.com")
        Pantheon_padstack_write_file.WriteLine("//")
        Pantheon_padstack_write_file.WriteLine("Part_database()")
        Pantheon_padstack_write_file.WriteLine("  {")
        Pantheon_padstack_write_file.WriteLine("    database_units(@millimeters)")
        Pantheon_padstack_write_file.WriteLine("    part_objects()")
        Pantheon_padstack_write_file.WriteLine("     {")
        ' Upper bound of the layer array. The optional records +4, +5 and +6 are read only when
        ' their index does not exceed it, which keeps short arrays from raising index errors.
        layer_count = pData.int_pad_Layer.GetUpperBound(0)
        Pantheon_split_padstack = Split(mystring, " ")
        Pantheon_padstack_write_file.WriteLine("    Part(""" & mystring2 & "_" & pin_rev & """, @pin, @millimeters)")
        Pantheon_padstack_write_file.WriteLine("      {")
        ' A drill size of 0 writes the surface marker. Any other size writes the drill size
        ' attribute followed by the through-hole marker.
        If (DrillSize = 0) Then
            Pantheon_padstack_write_file.WriteLine("        attribute(""TERMINAL_SURFACE_DEFINITION"", """", @no_param)")
        Else
            Pantheon_padstack_write_file.WriteLine("        attribute(""TERMINAL_DRILL_SIZE"", """", @coord, " & DrillSize & ")")
            Pantheon_padstack_write_file.WriteLine("        attribute(""TERMINAL_THRUHOLE_DEFINITION"", """", @no_param)")
        End If
        ' write_padstack_counter is shared with the base class. This method adds one here and one
        ' at the end, and Write resets it to 0.
        write_padstack_counter += 1
        ' Surface pads get geometry only when record PadstackStart+1 is on TOP; otherwise the Part
        ' holds attributes only. The shape branch is chosen as oval, then circle, then rotation
        ' 90, then anything else.
        If DrillSize = 0 Then
            If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then
                If pData.int_pad_shape(PadstackStart + 1) = "oval" Then
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        ' An oval is a stroke of the pad width with round ends, whose endpoints
                        ' sit half the length minus half the width from the centre. Width 0.6 and
                        ' length 1.6 give ±0.5, so at rotation 90 the stroke runs from (0, -0.5)
                        ' to (0, 0.5) and spans 1.6 overall.
                        Pantheon_padstack_write_file.WriteLine("        apath(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")") 'add the +1 for sub_shape change

                        ' Records +4, +5 and +6 are further layers of the same pad. Each is
                        ' written only when it is in range and its layer name is set, using the
                        ' same endpoint formula with its own width and length.
                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          bpath(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & pData.int_pad_width(PadstackStart + 4) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 4) / 2 + (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 4) / 2 - (pData.int_pad_width(PadstackStart + 4) / 2)) & ")")
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          cpath(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & pData.int_pad_width(PadstackStart + 5) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 5) / 2 + pData.int_pad_width(PadstackStart + 5) / 2) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 5) / 2 - (pData.int_pad_width(PadstackStart + 5) / 2)) & ")")
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          dpath(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & pData.int_pad_width(PadstackStart + 6) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 6) / 2 + (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 6) / 2 - (pData.int_pad_width(PadstackStart + 6) / 2)) & ")")
                            End If
                        End If
                    Else

                        ' At any rotation other than 90, the oval lies along X, from (-0.5, 0) to
                        ' (0.5, 0) for the sizes above, with a trailing 0.
                        Pantheon_padstack_write_file.WriteLine("        epath(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)") 'add the +1 for sub_shape change

                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          fpath(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & pData.int_pad_width(PadstackStart + 4) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 4) / 2 + (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 4) / 2 - (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0)")
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          gpath(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & pData.int_pad_width(PadstackStart + 5) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 5) / 2 + pData.int_pad_width(PadstackStart + 5) / 2) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 5) / 2 - (pData.int_pad_width(PadstackStart + 5) / 2)) & ", 0)")
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write_file.WriteLine("          hpath(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & pData.int_pad_width(PadstackStart + 6) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 6) / 2 + (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 6) / 2 - (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0)")
                            End If
                        End If
                    End If
                ElseIf pData.int_pad_shape(PadstackStart + 1) = "circle" Then

                    ' For circles the shape name itself is the keyword, centred at the origin with
                    ' the width as the size. The extra layers use their own shape names.
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")")
                    If PadstackStart + 4 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 4) & ")")
                        End If
                    End If
                    If PadstackStart + 5 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 5) & ")")
                        End If
                    End If
                    If PadstackStart + 6 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 6) & ")")
                        End If
                    End If
                ElseIf pData.int_pad_rot(PadstackStart + 1) = 90 Then
                    ' For other shapes at rotation 90, the first record writes length, width and
                    ' 90. The extra layers write width, length and 0, swapping the sides instead
                    ' of rotating.
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")")

                    If PadstackStart + 4 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 4) & ", " & pData.int_pad_length(PadstackStart + 4) & ", 0)")
                        End If
                    End If
                    If PadstackStart + 5 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 5) & ", " & pData.int_pad_length(PadstackStart + 5) & ", 0)")
                        End If
                    End If
                    If PadstackStart + 6 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 6) & ", " & pData.int_pad_length(PadstackStart + 6) & ", 0)")
                        End If
                    End If

                Else
                    ' At any other rotation every layer writes length, then width, with angle 0.
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")")
                    If PadstackStart + 4 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 4) & ", " & pData.int_pad_width(PadstackStart + 4) & ", " & 0 & ")")
                        End If
                    End If
                    If PadstackStart + 5 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 5) & ", " & pData.int_pad_width(PadstackStart + 5) & ", " & 0 & ")")
                        End If
                    End If
                    If PadstackStart + 6 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                            Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 6) & ", " & pData.int_pad_width(PadstackStart + 6) & ", " & 0 & ")")
                        End If
                    End If
                End If
            End If
        Else
            ' Through-hole pads also need record PadstackStart+1 on TOP. That one record is
            ' written four times, once per fixed layer name, and records +4 to +6 are not used.
            If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then

                If pData.int_pad_shape(PadstackStart + 1) = "oval" Then
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        ' Here the endpoint with the positive offset comes first, so for the
                        ' example sizes the stroke is listed from (0, 0.5) to (0, -0.5). The
                        ' in-memory writer lists the negative end first.
                        Pantheon_padstack_write_file.WriteLine("        path(""SIGNAL"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ")")
                        Pantheon_padstack_write_file.WriteLine("        path(""POWER"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ")")
                        Pantheon_padstack_write_file.WriteLine("        path(""SOLDER_MASK"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ")")
                        Pantheon_padstack_write_file.WriteLine("        path(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ")")
                    Else

                        Pantheon_padstack_write_file.WriteLine("        path(""SIGNAL"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)")
                        Pantheon_padstack_write_file.WriteLine("        path(""POWER"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)")
                        Pantheon_padstack_write_file.WriteLine("        path(""SOLDER_MASK"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)")
                        Pantheon_padstack_write_file.WriteLine("        path(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)")
                    End If
                ElseIf pData.int_pad_shape(PadstackStart + 1) = "circle" Then

                    ' A through-hole circle writes the same centred circle of the pad width on
                    ' each of the four fixed layers.
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")")
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")")
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")")
                    Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")")

                ElseIf (pData.int_pad_shape(PadstackStart + 1) = "square") Then

                    ' A square becomes a rectangle that uses the width for both sides, with angle
                    ' 90.
                    Pantheon_padstack_write_file.WriteLine("        rectangle(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")")
                    Pantheon_padstack_write_file.WriteLine("        rectangle(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")")
                    Pantheon_padstack_write_file.WriteLine("        rectangle(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")")
                    Pantheon_padstack_write_file.WriteLine("        rectangle(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")")

                Else
                    ' At rotation 90 width and length are swapped and the angle written is 0.
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")")

                    Else

                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")")
                        Pantheon_padstack_write_file.WriteLine("        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")")

                    End If
                End If
            End If
        End If
        ' Closes the Part, the part objects block and the database in that order before the stream
        ' is closed.
        Pantheon_padstack_write_file.WriteLine("      }")
        Pantheon_padstack_write_file.WriteLine("   }")
        Pantheon_padstack_write_file.WriteLine("}")
        write_padstack_counter += 1
        Pantheon_padstack_write_file.Close()
    End Sub
    ''' <summary>
    ''' Turns a 'square' record at PadstackEntry into a 'rectangle' with equal sides, so the generic
    ''' shape writer can print it with length and width. Indexes above arraysize_ac are ignored. The
    ''' change is made in pData itself, so anything reading those records later sees the rectangle.
    ''' </summary>
    Private Sub ChangeSquaresToRectangles(ByVal PadstackEntry As Integer, ByVal arraysize_ac As Integer)
        If PadstackEntry <= arraysize_ac Then
            If pData.int_pad_shape(PadstackEntry) = "square" Then
                pData.int_pad_shape(PadstackEntry) = "rectangle"
                ' Length wins when it is non-zero: length 1.0 and width 1.2 give 1.0 by 1.0, while
                ' length 0 and width 1.2 give 1.2 by 1.2. Equal sides are left as they are.
                If Not pData.int_pad_length(PadstackEntry) = pData.int_pad_width(PadstackEntry) Then
                    If Not pData.int_pad_length(PadstackEntry) = 0 Then
                        pData.int_pad_width(PadstackEntry) = pData.int_pad_length(PadstackEntry)
                    Else
                        pData.int_pad_length(PadstackEntry) = pData.int_pad_width(PadstackEntry)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same shape rules as write_padstack_to_file, but appends the Part block to the ByRef
    ''' Pantheon_padstack_write string, with CRLF line ends and no database wrapper. Write places
    ''' that text inside its own part objects block. Surface pads of other shapes are first
    ''' normalised with ChangeSquaresToRectangles.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef Pantheon_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
        Dim layer_count As Integer
        ' The extra records +4, +5 and +6 are written only when their index is at or below this
        ' bound.
        layer_count = pData.int_pad_Layer.GetUpperBound(0) 'check the number of layers required, for upper bound
        Dim pantheon_padstack_split() As String
        pantheon_padstack_split = Split(mystring, " ")
        ' Each call adds exactly one Part block; it is opened here and closed at the end with a
        ' single brace line.
        Pantheon_padstack_write = Pantheon_padstack_write & "    Part(""" & mystring2 & "_" & pin_rev & """, @pin, @millimeters)" & vbCrLf
        Pantheon_padstack_write = Pantheon_padstack_write & "      {" & vbCrLf
        If (DrillSize = 0) Then

            Pantheon_padstack_write = Pantheon_padstack_write & "        attribute(""TERMINAL_SURFACE_DEFINITION"", """", @no_param)" & vbCrLf
        Else

            Pantheon_padstack_write = Pantheon_padstack_write & "        attribute(""TERMINAL_DRILL_SIZE"", """", @coord, " & DrillSize & ")" & vbCrLf
            Pantheon_padstack_write = Pantheon_padstack_write & "        attribute(""TERMINAL_THRUHOLE_DEFINITION"", """", @no_param)" & vbCrLf
        End If
        write_padstack_counter += 1
        If DrillSize = 0 Then
            ' As in the file writer, surface geometry is emitted only when record PadstackStart+1
            ' is on TOP.
            If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then
                If pData.int_pad_shape(PadstackStart + 1) = "oval" Then
                    'zpath is "top", upath is "bottom, ypath is the underneath layer.
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        ' Vertical oval at rotation 90: for width 0.6 and length 1.6 the stroke
                        ' goes from (0, -0.5) to (0, 0.5).
                        Pantheon_padstack_write = Pantheon_padstack_write & "        zpath(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")" & vbCrLf

                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          ypath(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & pData.int_pad_width(PadstackStart + 4) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 4) / 2 + (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 4) / 2 - (pData.int_pad_width(PadstackStart + 4) / 2)) & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          xpath(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & pData.int_pad_width(PadstackStart + 5) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 5) / 2 + (pData.int_pad_width(PadstackStart + 5) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 5) / 2 - (pData.int_pad_width(PadstackStart + 5) / 2)) & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          wpath(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & pData.int_pad_width(PadstackStart + 6) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 6) / 2 + (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 6) / 2 - (pData.int_pad_width(PadstackStart + 6) / 2)) & ")" & vbCrLf
                            End If
                        End If
                    Else

                        ' Horizontal oval at any other rotation: from (-0.5, 0) to (0.5, 0) for
                        ' the same sizes, followed by 0.
                        Pantheon_padstack_write = Pantheon_padstack_write & "        vpath(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)" & vbCrLf 'add the +1 for sub_shape change


                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          upath(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & pData.int_pad_width(PadstackStart + 4) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 4) / 2 + (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 4) / 2 - (pData.int_pad_width(PadstackStart + 4) / 2)) & ", 0)" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          tpath(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & pData.int_pad_width(PadstackStart + 5) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 5) / 2 + pData.int_pad_width(PadstackStart + 5) / 2) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 5) / 2 - (pData.int_pad_width(PadstackStart + 5) / 2)) & ", 0)" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "          spath(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & pData.int_pad_width(PadstackStart + 6) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 6) / 2 + (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 6) / 2 - (pData.int_pad_width(PadstackStart + 6) / 2)) & ", 0)" & vbCrLf
                            End If
                        End If
                    End If
                ElseIf pData.int_pad_shape(PadstackStart + 1) = "circle" Then

                    ' Circles are centred at the origin with the width as size, and each extra
                    ' layer uses its own shape name.
                    Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")" & vbCrLf
                    If PadstackStart + 4 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                            Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 4) & ")" & vbCrLf
                        End If
                    End If
                    If PadstackStart + 5 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                            Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 5) & ")" & vbCrLf
                        End If
                    End If
                    If PadstackStart + 6 <= layer_count Then

                        If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                            Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 6) & ")" & vbCrLf
                        End If
                    End If
                Else
                    ' These calls change pData shapes and sizes before the text is built, so a
                    ' square record prints as a rectangle. An index past the layer bound is
                    ' skipped inside the helper.
                    ChangeSquaresToRectangles(PadstackStart + 1, layer_count)
                    ChangeSquaresToRectangles(PadstackStart + 4, layer_count)
                    ChangeSquaresToRectangles(PadstackStart + 5, layer_count)
                    ChangeSquaresToRectangles(PadstackStart + 6, layer_count)
                    ' Unlike the file writer, every layer at rotation 90 writes length, width and
                    ' 90 here.
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")" & vbCrLf
                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 4) & ", " & pData.int_pad_width(PadstackStart + 4) & ", " & 90 & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 5) & ", " & pData.int_pad_width(PadstackStart + 5) & ", " & 90 & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 6) & ", " & pData.int_pad_width(PadstackStart + 6) & ", " & 90 & ")" & vbCrLf
                            End If
                        End If
                    Else

                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""PAD"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        If PadstackStart + 4 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 4) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 4) & "(""" & pData.int_pad_Layer(PadstackStart + 4) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 4) & ", " & pData.int_pad_width(PadstackStart + 4) & ", " & 0 & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 5 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 5) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 5) & "(""" & pData.int_pad_Layer(PadstackStart + 5) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 5) & ", " & pData.int_pad_width(PadstackStart + 5) & ", " & 0 & ")" & vbCrLf
                            End If
                        End If
                        If PadstackStart + 6 <= layer_count Then

                            If Not pData.int_pad_Layer(PadstackStart + 6) = Nothing Then
                                Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 6) & "(""" & pData.int_pad_Layer(PadstackStart + 6) & """, " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 6) & ", " & pData.int_pad_width(PadstackStart + 6) & ", " & 0 & ")" & vbCrLf
                            End If
                        End If
                    End If
                End If

            End If
        Else
            ' Through-hole pads again need record PadstackStart+1 on TOP and write that record
            ' once for each fixed layer name.
            If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then

                If pData.int_pad_shape(PadstackStart + 1) = "oval" Then
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        ' Through-hole ovals list the negative endpoint first; the four entries
                        ' differ only in layer name.
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""SIGNAL"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""POWER"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""SOLDER_MASK"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, 0.0, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ")" & vbCrLf
                    Else

                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""SIGNAL"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)" & vbCrLf 'add the +1 for sub_shape change
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""POWER"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)" & vbCrLf 'add the +1 for sub_shape change
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""SOLDER_MASK"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)" & vbCrLf 'add the +1 for sub_shape change
                        Pantheon_padstack_write = Pantheon_padstack_write & "        path(""PAD"", " & pData.int_pad_width(PadstackStart + 1) & ", @solid, @circular, " & (-pData.int_pad_length(PadstackStart + 1) / 2 + (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0.0, " & (pData.int_pad_length(PadstackStart + 1) / 2 - (pData.int_pad_width(PadstackStart + 1) / 2)) & ", 0)" & vbCrLf 'add the +1 for sub_shape change

                    End If
                ElseIf pData.int_pad_shape(PadstackStart + 1) = "circle" Then

                    Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ")" & vbCrLf

                ElseIf (pData.int_pad_shape(PadstackStart + 1) = "square") Then

                    ' Squares print as rectangles that use the width for both sides, with angle
                    ' 90.
                    Pantheon_padstack_write = Pantheon_padstack_write & "        rectangle(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        rectangle(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        rectangle(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")" & vbCrLf
                    Pantheon_padstack_write = Pantheon_padstack_write & "        rectangle(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 90 & ")" & vbCrLf

                Else
                    ' At rotation 90 width and length are swapped and the angle is written as 0.
                    If pData.int_pad_rot(PadstackStart + 1) = 90 Then

                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                    Else

                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SIGNAL"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""POWER"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""SOLDER_MASK"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                        Pantheon_padstack_write = Pantheon_padstack_write & "        " & pData.int_pad_shape(PadstackStart + 1) & "(""COMPONENT_BODY_OUTLINE"", " & 0 & ", " & 0 & ", " & pData.int_pad_length(PadstackStart + 1) & ", " & pData.int_pad_width(PadstackStart + 1) & ", " & 0 & ")" & vbCrLf
                    End If
                End If
            End If
        End If
        ' Only the Part is closed here; the database and object braces come from Write.
        Pantheon_padstack_write = Pantheon_padstack_write & "      }" & vbCrLf
        write_padstack_counter += 1
    End Sub
    ''' <summary>
    ''' Translates a numeric layer number into the layer name used in output, mostly from the
    ''' configured names.
    ''' </summary>
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String
        Dim map_layer_string As String = Nothing
        ' Tests run in order, so the fixed values -2, -1 and 0 take precedence over any configured
        ' layer number.
        If layer_number = -2 Then
            map_layer_string = "TOP"
        ElseIf layer_number = -1 Then
            map_layer_string = "X"
        ElseIf layer_number = 0 Then
            map_layer_string = "X"
        ElseIf layer_number = 0 Then
            map_layer_string = "X"
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerElecT Then
            map_layer_string = "PAD"
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSilk Then
            map_layer_string = Config.usrLayerNameSilk
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerAssy Then
            map_layer_string = Config.usrLayerNameAssy
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerCY Then
            map_layer_string = Config.usrLayerNameCY
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSmask Then
            map_layer_string = Config.usrLayerNameSmask '"SMASK_TOP
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerPmask Then
            map_layer_string = Config.usrLayerNamePmask 'PMASK_TOP
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerSmaskb Then
            map_layer_string = Config.usrLayerNameSmaskb '"SMASK_BOT
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayerPmaskb Then
            map_layer_string = Config.usrLayerNamePmaskb 'PMASK_BOT
        ElseIf layer_number = PrilaRo.PCBVariables.usrPadsLayer3D Then
            ' 3D defaults to 'X' and takes the configured name only when one is set.
            map_layer_string = "X" '3D
            If Not Config.usrLayerName3D Is Nothing Then
                map_layer_string = Config.usrLayerName3D
            End If
        Else
            ' Unmatched numbers become 'X', the layer name for which Write emits no drawing line.
            map_layer_string = "X"
        End If
        Return map_layer_string

    End Function
    ''' <summary>
    ''' Resets Part_rev_level to 1, which Write uses in the main file name. Then writes a two-line
    ''' attribute file '&lt;part&gt;_igf' in CompPath with the current time, replacing any file of
    ''' that name. CompPath must already exist; Write creates it before calling this.
    ''' </summary>
    Private Sub UpdateAttributeFile()
        Part_rev_level = 1
        Dim vbcall As Object = CreateObject("scripting.filesystemobject")

        Dim writefile As Scripting.TextStream
        Dim FileSystemObject As New Scripting.FileSystemObject

        writefile = FileSystemObject.CreateTextFile(System.IO.Path.Combine(CompPath, pData.int_part_name & "_igf"), True)
        writefile.WriteLine("#ATTRIBUTE (Intercept Technology Inc.)")
        writefile.WriteLine(" 1 " & DateTime.Now)
        writefile.Close()

    End Sub
    ''' <summary>
    ''' Rewrites the short shape codes in pData as the words the padstack writers test and print,
    ''' e.g. 'OF' to 'oval' and 'R' to 'circle'. Entries that are Nothing are left untouched.
    ''' </summary>
    Private Sub UpdatePadstacks()
        Dim M As Integer
        For M = 0 To pData.int_pad_shape.Length - 1
            If Not pData.int_pad_shape(M) Is Nothing Then
                Select Case pData.int_pad_shape(M)
                    Case Is = "OF"
                        pData.int_pad_shape(M) = "oval"
                    Case Is = "RF"
                        pData.int_pad_shape(M) = "rectangle"
                    Case Is = "R"
                        pData.int_pad_shape(M) = "circle"
                    Case Is = "S"
                        pData.int_pad_shape(M) = "square"
                    Case Is = "RA"
                        pData.int_pad_shape(M) = "circle"
                    Case Is = "SA"
                        pData.int_pad_shape(M) = "Square"
                    ' Any other value becomes 'Rectangle', including a word that was already
                    ' translated. Running this twice would turn 'oval' into 'Rectangle', so it
                    ' belongs once per data set, before map_padstacks.
                    Case Else
                        pData.int_pad_shape(M) = "Rectangle"

                End Select
            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes the whole library for the current pData into LibDirectory. Padstacks go to 'pins'
    ''' when padstack_to_file is set and inline otherwise; the component goes to 'comps'. Extension
    ''' is placed between the part name and the revision suffix.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibDirectory As String, ByVal Extension As String)
        ' Both arrays are indexed by pin number, which starts at 1, so they get pin count + 2
        ' slots, numbered 0 to pin count + 1. Slot 1 also supplies the default padstack.
        Dim Pantheon_Pads(CInt(pData.int_pin_count) + 1) As String
        Dim Pantheon_Pin_Rot(CInt(pData.int_pin_count) + 1) As String
        Dim firstpin As Boolean = True
        Dim counter As Integer
        Dim count As Integer

        Dim counter2 As Integer

        Dim org_x, org_y As Single
        Dim testline As String
        Dim closeoff_padx As Double
        Dim closeoff_pady As Double
        Dim angle As Single
        Dim startangle As Single
        Dim draw_startangle As Single
        Dim stopangle As Double
        Dim radius As Single
        Dim centerarc_x, centerarc_y As Single
        Dim AY1 As Single
        Dim AX1 As Single
        Dim AY2 As Single
        Dim AX2 As Single
        Dim AA As Single
        Dim CIRCLE_def As Single
        Dim arraysize_acwrite As Single
        Dim Totram_Attribute_file As Scripting.TextStream
        Dim fileSystemObject3 As Scripting.FileSystemObject
        Dim counter4 As Integer
        Dim Pantheon_Test_pin_string() As String
        Dim Pantheon_Pin_Rot_string() As String
        Dim pin_count As Integer
        Dim pin_rot As Single
        Dim bittest As Integer
        Dim bittest2 As Integer
        Dim bittest3 As Integer
        Dim PantheonStartingPadstack As String
        Dim Arc_draw_string As String
        ' Kept in fields because write_padstack_to_file and UpdateAttributeFile read them.
        PinPath = IO.Path.Combine(LibDirectory, "pins")
        CompPath = IO.Path.Combine(LibDirectory, "comps")
        If Not System.IO.Directory.Exists(PinPath) And padstack_to_file Then
            System.IO.Directory.CreateDirectory(PinPath)
        End If
        If Not System.IO.Directory.Exists(CompPath) Then
            System.IO.Directory.CreateDirectory(CompPath)
        End If
        ' The order matters here. The attribute file needs CompPath to exist, shape codes must be
        ' words before padstacks are built, and the loop below reads the padstack arrays that
        ' map_pad fills.
        UpdateAttributeFile()
        UpdatePadstacks()
        map_associated_to_poly()
        PantheonStartingPadstack = map_padstacks()

        ' bittest is the padstack index, shared by the name, pin and rotation arrays. For each
        ' padstack, the comma list of pin numbers is split, and every non-empty entry is used
        ' directly as an index. Pantheon_Pads gets the padstack name at that index, and
        ' Pantheon_Pin_Rot gets the rotation at the same list position.
        For Each pin_number_padstack In padstack_pin_numbers
            pin_count = 0
            Pantheon_Test_pin_string = Split(pin_number_padstack, ",")
            Pantheon_Pin_Rot_string = Split(padstack_pin_rot(bittest), ",")
            For Each pin_number In Pantheon_Test_pin_string
                If Not pin_number = "" Then
                    Pantheon_Pads(pin_number) = padstackname(bittest)
                    Pantheon_Pin_Rot(pin_number) = (Pantheon_Pin_Rot_string(pin_count))
                    ' The rotation of the first pin of padstack 0 becomes the fallback for pins
                    ' that no padstack names.
                    If (bittest = 0 AndAlso pin_count = 0) Then
                        pin_rot = Pantheon_Pin_Rot_string(pin_count)
                    End If
                    pin_count += 1
                End If
            Next
            bittest += 1
        Next
        bittest2 = 0
        ' Slots no padstack claimed, including slot 0 and the extra last slot, get padstack 0's
        ' name. Example: padstack 0 is 'A_0' with pins '1,2,', padstack 1 is 'B_0' with '3,', and
        ' the pin count is 3. Slots 0 and 4 stay empty until this loop fills them with 'A_0'.
        For Each testpin In Pantheon_Pads
            If testpin = "" Then
                Pantheon_Pads(bittest2) = padstackname(0)
            End If
            bittest2 += 1
        Next

        bittest3 = 0
        For Each testpin In Pantheon_Pin_Rot
            If testpin = "" Then
                Pantheon_Pin_Rot(bittest3) = pin_rot
            End If
            bittest3 += 1
        Next

        fileSystemObject3 = New Scripting.FileSystemObject
        ' The main file is CompPath plus '<part name><Extension>.<Part_rev_level>', so part 'P1'
        ' with Extension 'X' gives 'P1X.1'. An existing file is replaced.
        Totram_Attribute_file = fileSystemObject3.CreateTextFile(System.IO.Path.Combine(CompPath, pData.int_part_name & Extension & "." & Part_rev_level), True)

        Totram_Attribute_file.WriteLine("//PCB Matrix Pantheon LP Wizard Output")
        Totram_Attribute_file.WriteLine("//")
        Totram_Attribute_file.WriteLine("//Developed By")
        Totram_Attribute_file.WriteLine("//")
        Totram_Attribute_file.WriteLine("//www.wellero.com")
        Totram_Attribute_file.WriteLine("//")
        Totram_Attribute_file.WriteLine("Part_database()")
        Totram_Attribute_file.WriteLine("  {")
        Totram_Attribute_file.WriteLine("    database_units(@millimeters)")
        Totram_Attribute_file.WriteLine("    Part_objects()")
        Totram_Attribute_file.WriteLine("      {")
        ' When padstacks are not written to their own files, their Part blocks from map_padstacks
        ' go inside this part objects block, ahead of the component.
        If Not padstack_to_file Then
            Totram_Attribute_file.WriteLine(PantheonStartingPadstack)
        End If
        count = 0
        Dim PadstackCounter As Integer
        PadstackCounter = 0
        write_padstack_counter = 0
        write_padstack_counter2 = 0
        Dim testhold As String
        Dim pantheonpadstackstring() As String
        If count = 1000 Then

            For Each testhold In padstack
                pantheonpadstackstring = Split(padstack(write_padstack_counter))
                Totram_Attribute_file.WriteLine("      Part(""" & padstackname(write_padstack_counter) & """, @pin, @millimeters)")
                Totram_Attribute_file.WriteLine("        {")
                Totram_Attribute_file.WriteLine("        attribute(""TERMINAL_SURFACE_DEFINITION"", """", @noparam)")
                If pantheonpadstackstring(7) = "TOP" Then

                    Totram_Attribute_file.WriteLine("          " & pantheonpadstackstring(9) & "(""PAD"" " & 0 & ", " & 0 & ", " & pantheonpadstackstring(10) & ", " & pantheonpadstackstring(8) & ", " & pData.int_pad_rot(write_padstack_counter) & ")")

                End If
                Totram_Attribute_file.WriteLine("          " & pantheonpadstackstring(9) & "(""SOLDER_MASK"" " & 0 & ", " & 0 & ", " & pantheonpadstackstring(10) & ", " & pantheonpadstackstring(8) & ", " & pData.int_pad_rot(write_padstack_counter) & ")")
                Totram_Attribute_file.WriteLine("          " & pantheonpadstackstring(9) & "(""PASTE_MASK"" " & 0 & ", " & 0 & ", " & pantheonpadstackstring(10) & ", " & pantheonpadstackstring(8) & ", " & pData.int_pad_rot(write_padstack_counter) & ")")


                write_padstack_counter2 += 1
                write_padstack_counter += 1
                Totram_Attribute_file.WriteLine("      }")
                Totram_Attribute_file.WriteLine("   }")
                Totram_Attribute_file.WriteLine("}")
            Next

        End If
        ' The component Part starts here; its default padstack is the one assigned to pin 1.
        Totram_Attribute_file.WriteLine("       part(""" & pData.int_part_name & """,@component,@millimeters)")
        Totram_Attribute_file.WriteLine("      {")
        Totram_Attribute_file.WriteLine("        attribute(""COMPONENT_DEFAULT_PADSTACK"",""" & Pantheon_Pads(1) & """, @no_param)")
        Totram_Attribute_file.WriteLine("        attribute(""COMPONENT_LAYOUT_TYPE"", ""SURFACE"", @no_param)")
        Totram_Attribute_file.WriteLine("        attribute(""COMPONENT_LAYOUT_SURFACE"", ""BOTH"", @no_param)")
        ' Height is written only when the part data flags it.
        If pData.int_part_geometryheight_att Then
            Totram_Attribute_file.WriteLine("        attribute(""COMPONENT_HEIGHT"", """ & pData.int_part_geometryheight & ",0.0"", @no_param)")
        End If


        counter4 = 0

        ' With no alphanumeric pins, pins are named 1, 2, 3 and so on; otherwise names come from
        ' alpha_array. In both cases int_pin_x gives the count and the positions use the 0-based
        ' index. The padstack and rotation come from the 1-based slot, so position 0 pairs with
        ' slot 1.
        If pData.int_part_alphapin_count = 0 Then

            For Each PinLoc As String In pData.int_pin_x
                Totram_Attribute_file.WriteLine("        pin(""" & counter4 + 1 & """, """ & Pantheon_Pads(counter4 + 1) & """, " & pData.int_pin_x(counter4) & ", " & pData.int_pin_y(counter4) & "," & Pantheon_Pin_Rot(counter4 + 1) & ", @no_mirror)")
                counter4 += 1
            Next
        Else

            For Each PinLoc As String In pData.int_pin_x
                Totram_Attribute_file.WriteLine("        pin(""" & pData.alpha_array(counter4) & """, """ & Pantheon_Pads(counter4 + 1) & """, " & pData.int_pin_x(counter4) & ", " & pData.int_pin_y(counter4) & "," & Pantheon_Pin_Rot(counter4 + 1) & ", @no_mirror)")
                counter4 += 1
            Next

        End If


        Dim graphline_type, Graphline_layer As String
        Dim change_byte As Single
        Dim linewidth As Single
        Dim label_counter As Integer
        graphline_type = Nothing
        Graphline_layer = Nothing
        counter = 0
        counter2 = 0

        ' Drawing records form a flat list. A record with a non-zero int_draw_count is a header
        ' holding type, layer, width and the number of point records after it. Records with a zero
        ' count are points, each a plain x, y or an arc when int_draw_AA is non-zero. Each group
        ' becomes one output line.
        If Not pData.int_draw_count Is Nothing Then
            arraysize_acwrite = pData.int_draw_count.GetUpperBound(0)
            ' The loop ends only when counter equals the upper bound plus 2 exactly.
            Do Until counter = arraysize_acwrite + 2
                Dim myDrawLine As New System.Text.StringBuilder

                ' A header's values are kept in variables that outlive the iteration. The code
                ' then steps to the next record and restarts the loop, so a fresh StringBuilder
                ' collects the group.
                If Not (pData.int_draw_count(counter) = 0) Then

                    graphline_type = pData.int_draw_type(counter) 'line or arc
                    change_byte = pData.int_draw_count(counter)
                    Graphline_layer = pData.int_draw_layer(counter)
                    linewidth = pData.int_draw_width(counter)

                    counter += 1
                    Continue Do
                Else
                    ' A point record jumps to the group-complete test, which sends it back to the
                    ' point code while fewer than change_byte points have been taken.
                    GoTo Skipif
                End If
' counter is the record being read; counter2 counts the points already taken in the current group.
NextArcDraw:
                If Not pData.int_draw_AA(counter) = 0 Then

                    org_x = pData.int_draw_x(counter)
                    org_y = pData.int_draw_y(counter)
                    CIRCLE_def = pData.int_draw_AB(counter)
                    AA = pData.int_draw_AA(counter)
                    AX1 = pData.int_draw_AX1(counter)
                    AY1 = pData.int_draw_AY1(counter)
                    AX2 = pData.int_draw_AX2(counter)
                    AY2 = pData.int_draw_AY2(counter)
                    ' The arc centre is the midpoint of the two corner points, and the radius is
                    ' its distance to the record's x, y. Corners (-1, -1) and (1, 1) with x, y at
                    ' (1, 0) give centre (0, 0) and radius 1.
                    centerarc_x = (AX1 + AX2) / 2
                    centerarc_y = (AY1 + AY2) / 2
                    ' The sign of int_draw_AA gives the direction, negative meaning clockwise, and
                    ' its size gives the sweep. int_draw_AB, held in stopangle, is the angle the
                    ' points start from.
                    If AA < 0 Then
                        Arc_draw_string = "CW"
                        stopangle = CIRCLE_def
                        AA = -AA
                    Else
                        Arc_draw_string = "CCW"
                        stopangle = CIRCLE_def
                    End If
                    ' At most two 360-degree corrections are applied, so -30 becomes 330 and 400
                    ' becomes 40.
                    If stopangle > 360 Then
                        stopangle = stopangle - 360

                    ElseIf stopangle < 0 Then
                        stopangle = stopangle + 360
                    End If
                    If stopangle > 360 Then
                        stopangle = stopangle - 360
                    ElseIf stopangle < 0 Then
                        stopangle = stopangle + 360
                    End If
                    radius = Math.Sqrt(((centerarc_x - org_x) * (centerarc_x - org_x)) + ((centerarc_y - org_y) * (centerarc_y - org_y)))
                    ' The sweep is split into ten steps. The first pass only advances the angle,
                    ' and passes 1 to 10 each emit a point. AB = 0 and AA = 90 give points at 9,
                    ' 18 ... 90 degrees; with centre (0, 0) and radius 1 the first point is
                    ' 0.98769, 0.15643.
                    angle = AA / 10
                    startangle = 0
                    draw_startangle = stopangle
                    While Not startangle = 11
                        If Not startangle = 0 Then
                            Dim quadrant As Integer
                            ' Each step wraps the angle back into the 0 to 360 range once before
                            ' the trig calls.
                            If draw_startangle > 360 Then
                                draw_startangle = draw_startangle - 360

                            ElseIf draw_startangle < 0 Then
                                draw_startangle = draw_startangle + 360
                            End If
                            ' Degrees are converted to radians for Cos and Sin, giving offsets
                            ' from the arc centre.
                            closeoff_padx = Math.Cos(draw_startangle / 180 * 3.141592653589793) * radius
                            closeoff_pady = Math.Sin(draw_startangle / 180 * 3.141592653589793) * radius
                            quadrant = 0
                            ' A quadrant is worked out from the angle in both directions, but the
                            ' sign correction below runs only in the counter-clockwise branch.
                            If Arc_draw_string = "CW" Then
                                If draw_startangle >= 0 Then
                                    quadrant = 4
                                End If
                                If draw_startangle >= 90 Then
                                    quadrant = 3
                                End If
                                If draw_startangle >= 180 Then
                                    quadrant = 2
                                End If
                                If draw_startangle >= 270 Then
                                    quadrant = 1
                                End If
                            Else
                                If draw_startangle >= 0 Then
                                    quadrant = 1
                                End If
                                If draw_startangle >= 90 Then
                                    quadrant = 2
                                End If
                                If draw_startangle >= 180 Then
                                    quadrant = 3
                                End If
                                If draw_startangle >= 270 Then
                                    quadrant = 4
                                End If
                                ' For counter-clockwise arcs the signs are forced to match the
                                ' quadrant. Quadrant 1 makes x and y positive, 2 makes x negative,
                                ' 3 makes both negative and 4 makes y negative. So a value right
                                ' on an axis, such as Cos of 90 degrees, takes its quadrant's
                                ' sign.
                                If quadrant = 1 Then
                                    If closeoff_padx < 0 Then
                                        closeoff_padx = -closeoff_padx
                                    Else
                                        closeoff_padx = closeoff_padx
                                    End If
                                    If closeoff_pady < 0 Then
                                        closeoff_pady = -closeoff_pady
                                    Else
                                        closeoff_pady = closeoff_pady
                                    End If
                                ElseIf quadrant = 2 Then
                                    If closeoff_padx < 0 Then
                                        closeoff_padx = closeoff_padx
                                    Else
                                        closeoff_padx = -closeoff_padx
                                    End If
                                    If closeoff_pady < 0 Then
                                        closeoff_pady = -closeoff_pady
                                    Else
                                        closeoff_pady = closeoff_pady
                                    End If
                                ElseIf quadrant = 3 Then
                                    If closeoff_padx < 0 Then
                                        closeoff_padx = closeoff_padx
                                    Else
                                        closeoff_padx = -closeoff_padx
                                    End If
                                    If closeoff_pady < 0 Then

                                        closeoff_pady = closeoff_pady
                                    Else
                                        closeoff_pady = -closeoff_pady
                                    End If
                                ElseIf quadrant = 4 Then
                                    If closeoff_padx < 0 Then
                                        closeoff_padx = -closeoff_padx
                                    Else
                                        closeoff_padx = closeoff_padx
                                    End If
                                    If closeoff_pady < 0 Then
                                        closeoff_pady = closeoff_pady
                                    Else

                                        closeoff_pady = -closeoff_pady
                                    End If
                                End If
                            End If
                            ' Points are offset by the arc centre and rounded to five decimals. A
                            ' ', ' follows each of the first nine points only, so the arc itself
                            ' leaves no trailing separator.
                            myDrawLine.Append(Math.Round(closeoff_padx + centerarc_x, 5))
                            myDrawLine.Append(", ")
                            myDrawLine.Append(Math.Round(closeoff_pady + centerarc_y, 5))
                            If startangle < 10 Then
                                myDrawLine.Append(", ")
                            End If
                        End If

                        If Arc_draw_string = "CW" Then
                            draw_startangle = draw_startangle - angle
                        Else
                            draw_startangle = draw_startangle + angle
                        End If
                        startangle = startangle + 1
                    End While
                Else
                    ' A plain point is appended as x, y without change.
                    myDrawLine.Append(pData.int_draw_x(counter))
                    myDrawLine.Append(", ")
                    myDrawLine.Append(pData.int_draw_y(counter))
                End If
                ' A separator follows a point unless it is the group's last (change_byte =
                ' counter2 + 1) or counter is at the upper bound. Three points therefore give 'x1,
                ' y1, x2, y2, x3, y3'.
                If Not (counter = arraysize_acwrite) Then
                    If Not (change_byte = counter2 + 1) Then

                        myDrawLine.Append(", ")
                    End If
                End If
                counter2 += 1
                counter += 1
Skipif:

                ' While counter2 is below change_byte, the next record is taken as another point;
                ' once they are equal, the collected text is written.
                If Not change_byte = counter2 Then
                    GoTo NextArcDraw
                End If
                testline = myDrawLine.ToString
                ' A CIRCLE group writes an arc from the first point through the second and back to
                ' the first, using the first four comma-separated numbers.
                If graphline_type = "CIRCLE" Then
                    Dim splitarray() As String
                    splitarray = Split(testline, ", ")
                    Totram_Attribute_file.WriteLine("        arc(""" & Graphline_layer & """, " & linewidth & ", @circular, " & splitarray(0) & ", " & splitarray(1) & ", " & splitarray(2) & ", " & splitarray(3) & ", " & splitarray(0) & ", " & splitarray(1) & ")")
                ElseIf graphline_type = "CLOSED" Then
                    If Graphline_layer = Config.usrLayerNameCY Then
                        Totram_Attribute_file.WriteLine("        graph_attribute(""" & Graphline_layer & """, """", " & testline & ")")
                    ElseIf Graphline_layer = "3D" Then
                    ElseIf Graphline_layer = "X" Then
                    Else
                        Totram_Attribute_file.WriteLine("        path(""" & Graphline_layer & """, " & linewidth & ", @solid, @circular, " & testline & ")")
                    End If
                Else
                    ' Open lines on the CY layer are written to PLACE, 'X' produces nothing, and
                    ' other layers get a path under their own name.
                    If Graphline_layer = Config.usrLayerNameCY Then

                        Totram_Attribute_file.WriteLine("        path(""PLACE"", " & linewidth & ", @solid, @circular, " & testline & ")")
                    ElseIf Graphline_layer = "X" Then
                    Else
                        Totram_Attribute_file.WriteLine("        path(""" & Graphline_layer & """, " & linewidth & ", @solid, @circular, " & testline & ")")
                    End If
                End If
                ' After a group is written, counter moves one more record on and counter2
                ' restarts. With a header at 0 and points at 1 and 2, the line is written with
                ' counter at 3, and the next pass starts at 4.
                counter += 1
                counter2 = 0
            Loop
        End If

        ' When int_ac_used is set, each prepared text in int_pad_poly is written as it is;
        ' int_pad_polypin only sets how many entries are taken.
        If pData.int_ac_used Then
            counter4 = 0
            For Each ac_text As String In pData.int_pad_polypin
                Totram_Attribute_file.WriteLine("      " & pData.int_pad_poly(counter4))

                counter4 += 1
            Next
        End If
        If Not pData.int_label_layer Is Nothing Then
            label_counter = 0
            If Not pData.int_label_layer Is Nothing Then
                For Each label_layer In pData.int_label_layer
                    ' Only labels whose text is one of these three spellings are written, using
                    ' the '^$ref' placeholder and the label's position, height, rotation and
                    ' width. All other labels are dropped.
                    If pData.labeltextstring(label_counter) = "REF-DES" Or pData.labeltextstring(label_counter) = "Ref.Des." Or pData.labeltextstring(label_counter) = "Ref Des" Then
                        Totram_Attribute_file.WriteLine("        text(""" & label_layer & """, ""^$ref"", " & pData.int_label_x(label_counter) & ", " & pData.int_label_y(label_counter) & ", " & pData.int_label_height(label_counter) & ", @CC, " & pData.int_label_Rotation(label_counter) & ", 0.75, " & pData.int_label_width(label_counter) & ", ""std"", 0, @nomirror, @right_reading, @no_multiline)")
                    End If
                    label_counter += 1
                Next
            End If
        End If


        ' Closes the component Part, the part objects block and the database, then closes the
        ' file.
        Totram_Attribute_file.WriteLine("      }")
        Totram_Attribute_file.WriteLine("   }")
        Totram_Attribute_file.WriteLine("}")
        Totram_Attribute_file.Close()
    End Sub
    ''' <summary>
    ''' Config supplies the layer names used by map_layers and Write, so it is set right after the
    ''' base constructor runs.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        MyBase.New()
        Config = ConfigFormat
    End Sub
End Class
