' Writes one footprint as a parenthesised library text, reading all geometry from the shared pData
' arrays and the padstack lists. Write emits fixed header, layer, code and attribute sections,
' then the symbol with its drawn figures, copper-area figures, texts and pads, and finally closes
' the output. Every length is multiplied by CADSTAR_multiply and every coordinate is also shifted
' by CADSTAR_Offset, so a point at (1, 2) is written as (10100000, 10200000). Line codes from LC5
' and text codes from TC8 are numbered early in Write, and the figure and text loops later rely on
' that same order. write_padstack_to_array builds one PADCODE block per call into a string the
' caller holds and advances write_padstack_counter; map_layers turns layer numbers into the layer
' codes, or "X", that the drawing code tests in order to skip items.
Imports PrilaRo.PCBVariables

''' <summary>
''' Reads footprint data through pData and the padstack lists, and turns it into one library file
''' for each call to Write.
''' </summary>
Public Class CADSTARLibrary_Old
    Inherits LineArrayLibrary

    ''' <summary>
    ''' Reset to Nothing at the start of each Write.
    ''' </summary>
    Private padstack_rot_array() As String
    Private CADSTAR_VERSION As String
    ''' <summary>
    ''' Added to every scaled x and y, and used on its own as the symbol origin and the
    ''' text-location points, so a source coordinate of 0 is written as 10000000.
    ''' </summary>
    Private CADSTAR_Offset As Single = 10000000.0
    ''' <summary>
    ''' Scale for every length: widths, coordinates, drill sizes, text heights and the part height
    ''' are all multiplied by it, so 0.25 becomes 25000.
    ''' </summary>
    Private CADSTAR_multiply As Single = 100000.0
    ''' <summary>
    ''' Collects the point list of one drawn outline before it is written; Write resets it to an
    ''' empty string at the start of each pass of its drawing loop.
    ''' </summary>
    Private CADSTAR_Line_Join As String


    ''' <summary>
    ''' Appends one PADCODE block to CADSTAR_padstack_write, named from mystring2 and the next
    ''' counter value: mystring2 "P" with write_padstack_counter 3 gives PADCODE P_4 "P_4". Shape
    ''' and size come from the pData pad arrays at PadstackStart + 1, and up to three further layer
    ''' assignments come from the entries at + 4, + 5 and + 6. The shape at + 1 alone decides which
    ''' keyword all of them use.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef CADSTAR_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

        ' Upper bound of int_pad_Layer; the + 4, + 5 and + 6 checks compare against it so a
        ' padstack near the end of the arrays never reads past the last entry.
        Dim LastPadstackArray As Single = pData.int_pad_Layer.GetUpperBound(0)
        Dim myarray() As String = Split(mystring)
        ' The name appears twice, bare and in quotes; the block stays open until the closing
        ' parenthesis appended after the shape section.
        CADSTAR_padstack_write = CADSTAR_padstack_write & "   (PADCODE " & mystring2 & "_" & write_padstack_counter + 1 & " " & Chr(34) & mystring2 & "_" & write_padstack_counter + 1 & Chr(34) & Chr(13) & Chr(10)
        ' The shape section and the closing parenthesis are added only when the first pad entry is
        ' on "TOP", the code map_layers gives for -2; for any other layer the block keeps just its
        ' opening line, while the counter below still advances.
        If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then
            ' An "OF" pad becomes a FINGER with the width and, twice, half of length minus width:
            ' width 0.5 and length 1.5 give (FINGER 50000 50000 50000, each value rounded to one
            ' decimal after scaling.
            If pData.int_pad_shape(PadstackStart + 1) = "OF" Then
                ' This text ends without a line break, so the ORIENT text below continues the same
                ' output line; the indented closing parenthesis after the drill then closes the
                ' FINGER.
                CADSTAR_padstack_write = CADSTAR_padstack_write & "    (FINGER " & Math.Round(pData.int_pad_width(PadstackStart + 1) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 1) - pData.int_pad_width(PadstackStart + 1)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 1) - pData.int_pad_width(PadstackStart + 1)) / 2) * CADSTAR_multiply, 1)
                CADSTAR_padstack_write = CADSTAR_padstack_write & "      (ORIENT 00000)" & Chr(13) & Chr(10)
                ' A drill is written only for a non-zero DrillSize, scaled and rounded to one
                ' decimal, so 0.8 becomes (DRILL 80000).
                If DrillSize <> 0 Then
                    CADSTAR_padstack_write = CADSTAR_padstack_write & " (DRILL " & Math.Round((DrillSize * CADSTAR_multiply), 1) & ")" & Chr(13) & Chr(10)
                End If
                CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)

                ' Each of the entries at + 4, + 5 and + 6 adds a PADREASSIGN for its own layer
                ' with the same shape at that entry's size, but only when the entry lies inside
                ' the arrays, is set and is not "X", the code map_layers gives to skipped layers.
                If (PadstackStart + 4 <= LastPadstackArray) Then
                    ' VB string comparison treats Nothing and the empty string as equal, so an
                    ' empty layer text is skipped the same way as a missing one.
                    If pData.int_pad_Layer(PadstackStart + 4) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 4) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 4) & Chr(13) & Chr(10)
                            ' The reassigned FINGER uses the width and length of its own entry,
                            ' not those of the first pad.
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (FINGER " & Math.Round(pData.int_pad_width(PadstackStart + 4) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 4) - pData.int_pad_width(PadstackStart + 4)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 4) - pData.int_pad_width(PadstackStart + 4)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                ' Same test and output as for + 4, now for the entry at + 5.
                If (PadstackStart + 5 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 5) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 5) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 5) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (FINGER " & Math.Round(pData.int_pad_width(PadstackStart + 5) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 5) - pData.int_pad_width(PadstackStart + 5)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 5) - pData.int_pad_width(PadstackStart + 5)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                ' Same again for the entry at + 6.
                If (PadstackStart + 6 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 6) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 6) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 6) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (FINGER " & Math.Round(pData.int_pad_width(PadstackStart + 6) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 6) - pData.int_pad_width(PadstackStart + 6)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 6) - pData.int_pad_width(PadstackStart + 6)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
            ElseIf pData.int_pad_shape(PadstackStart + 1) = "R" Then
                ' Width 0.6 gives (ROUND 60000); unlike FINGER and RECTANGLE, this line closes
                ' itself and ends its line.
                CADSTAR_padstack_write = CADSTAR_padstack_write & "    (ROUND " & Math.Round(pData.int_pad_width(PadstackStart + 1) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                If DrillSize <> 0 Then
                    CADSTAR_padstack_write = CADSTAR_padstack_write & " (DRILL " & Math.Round((DrillSize * CADSTAR_multiply), 1) & ")" & Chr(13) & Chr(10)
                End If
                ' Reassigned round pads also carry only their own width.
                If (PadstackStart + 4 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 4) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 4) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 4) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (ROUND " & Math.Round(pData.int_pad_width(PadstackStart + 4) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 5 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 5) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 5) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 5) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (ROUND " & Math.Round(pData.int_pad_width(PadstackStart + 5) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 6 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 6) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 6) <> "X" Then
                            ' In the round branch only, a + 6 entry on "TOP" is reassigned to LAY5
                            ' instead of the name TOP; the other shapes write the layer text as it
                            ' stands.
                            If pData.int_pad_Layer(PadstackStart + 6) <> "TOP" Then
                                CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 6) & Chr(13) & Chr(10)
                            Else
                                CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN LAY5" & Chr(13) & Chr(10)
                            End If
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (ROUND " & Math.Round(pData.int_pad_width(PadstackStart + 6) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
            ElseIf pData.int_pad_shape(PadstackStart + 1) = "S" Then
                CADSTAR_padstack_write = CADSTAR_padstack_write & "    (SQUARE " & Math.Round(pData.int_pad_width(PadstackStart + 1) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                If DrillSize <> 0 Then
                    CADSTAR_padstack_write = CADSTAR_padstack_write & " (DRILL " & Math.Round((DrillSize * CADSTAR_multiply), 1) & ")" & Chr(13) & Chr(10)
                End If
                ' Reassigned square pads use the width of their own entry.
                If (PadstackStart + 4 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 4) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 4) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 4) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (SQUARE " & Math.Round(pData.int_pad_width(PadstackStart + 4) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 5 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 5) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 5) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 5) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (SQUARE " & Math.Round(pData.int_pad_width(PadstackStart + 5) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 6 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 6) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 6) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 6) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (SQUARE " & Math.Round(pData.int_pad_width(PadstackStart + 6) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
            Else
                ' Any shape code other than OF, R and S becomes a RECTANGLE with the same three
                ' values as FINGER. The text has no line break, so a drill, when present,
                ' continues this line, and the ORIENT line follows after the drill's own line
                ' break; without a drill ORIENT continues the rectangle line.
                CADSTAR_padstack_write = CADSTAR_padstack_write & "    (RECTANGLE " & Math.Round(pData.int_pad_width(PadstackStart + 1) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 1) - pData.int_pad_width(PadstackStart + 1)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 1) - pData.int_pad_width(PadstackStart + 1)) / 2) * CADSTAR_multiply, 1) & Chr(13) & Chr(10)
                If DrillSize <> 0 Then
                    CADSTAR_padstack_write = CADSTAR_padstack_write & " (DRILL " & Math.Round((DrillSize * CADSTAR_multiply), 1) & ")" & Chr(13) & Chr(10)
                End If
                CADSTAR_padstack_write = CADSTAR_padstack_write & "      (ORIENT 00000)" & Chr(13) & Chr(10)
                CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                ' Reassigned rectangles use the width and length of their own entry, with the same
                ' half-difference rule: width 1 and length 3 give RECTANGLE 100000 100000 100000.
                If (PadstackStart + 4 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 4) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 4) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 4) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (RECTANGLE " & Math.Round(pData.int_pad_width(PadstackStart + 4) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 4) - pData.int_pad_width(PadstackStart + 4)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 4) - pData.int_pad_width(PadstackStart + 4)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 5 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 5) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 5) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 5) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (RECTANGLE " & Math.Round(pData.int_pad_width(PadstackStart + 5) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 5) - pData.int_pad_width(PadstackStart + 5)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 5) - pData.int_pad_width(PadstackStart + 5)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
                If (PadstackStart + 6 <= LastPadstackArray) Then
                    If pData.int_pad_Layer(PadstackStart + 6) <> Nothing Then
                        If pData.int_pad_Layer(PadstackStart + 6) <> "X" Then
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      (PADREASSIGN " & pData.int_pad_Layer(PadstackStart + 6) & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "    (RECTANGLE " & Math.Round(pData.int_pad_width(PadstackStart + 6) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 6) - pData.int_pad_width(PadstackStart + 6)) / 2) * CADSTAR_multiply, 1) & " " & Math.Round(((pData.int_pad_length(PadstackStart + 6) - pData.int_pad_width(PadstackStart + 6)) / 2) * CADSTAR_multiply, 1) & ")" & Chr(13) & Chr(10)
                            CADSTAR_padstack_write = CADSTAR_padstack_write & "      )" & Chr(13) & Chr(10)
                        End If
                    End If
                End If
            End If
            ' Closes the PADCODE block opened by the first line.
            CADSTAR_padstack_write = CADSTAR_padstack_write & "   )" & Chr(13) & Chr(10)
            If pData.int_ac_used = True Then
                Dim mypadstackpinnumbers() As String = Split(padstack_pin_numbers(padstack_count), ",")
                Dim anti_count_netname As Single = 0
                Dim anti_counter2 As Boolean = False
                Dim netname, mynetname As String
                For Each netname In pData.int_pad_polypin
                    For Each mynetname In mypadstackpinnumbers
                        If mynetname = netname Then
                        End If
                    Next
                    anti_count_netname = anti_count_netname + 1
                Next
            End If
        End If


        ' Advanced on every call, whatever the layer or shape, so consecutive calls produce
        ' PADCODE names one apart, in call order.
        write_padstack_counter = write_padstack_counter + 1

    End Sub

    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef CADSTAR_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)

    End Sub

    ''' <summary>
    ''' Turns a layer number into the configured display name used inside circle LINECODE names.
    ''' Select Case takes the first matching case, and a number not listed gives Nothing, which
    ''' concatenates as an empty string in build_linemap.
    ''' </summary>
    Private Function map_layername(ByVal layer_number As Integer) As String

        Dim mylayer_name As String = Nothing
        Select Case layer_number
            Case usrPadsLayerSilk
                mylayer_name = Config.usrLayerNameSilk
            Case usrPadsLayerSilkb
                mylayer_name = Config.usrLayerNameSilkb
            Case usrPadsLayerAssy
                mylayer_name = Config.usrLayerNameAssy
            Case usrPadsLayerAssyb
                mylayer_name = Config.usrLayerNameAssyb
            Case usrPadsLayerCY
                mylayer_name = Config.usrLayerNameCY
            ' Number 1 also gets the silk name, unless one of the usrPadsLayer constants above
            ' already equals 1, in which case that earlier case is the one taken.
            Case 1
                mylayer_name = Config.usrLayerNameSilk
        End Select
        map_layername = mylayer_name

    End Function

    ''' <summary>
    ''' Turns a layer number into the layer code written into pad and figure records. -2 gives
    ''' "TOP", which write_padstack_to_array tests for; -1, 0 and usrPadsLayer3D give "X", which
    ''' build_linemap, write_padstack_to_array and the drawing loop in Write treat as an item to
    ''' skip. A number not listed gives Nothing.
    ''' </summary>
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String
        Dim layer_name As String = Nothing
        Select Case layer_number
            Case -2
                layer_name = "TOP"
            Case -1
                layer_name = "X"
            Case 0
                layer_name = "X"
            ' Documentation and mask layers take their codes from Config, so the codes written
            ' follow the output configuration rather than fixed values.
            Case usrPadsLayerSilk
                layer_name = Config.Layer_map_silk
            Case usrPadsLayerSilkb
                layer_name = Config.Layer_map_silkb
            Case usrPadsLayerAssy
                layer_name = Config.Layer_map_assembly
            Case usrPadsLayerAssyb
                layer_name = Config.Layer_map_assemblyb
            Case usrPadsLayerCY
                layer_name = Config.Layer_map_courtyard
            Case 1
                layer_name = Config.Layer_map_silk
            Case usrPadsLayerSmask
                layer_name = Config.Layer_map_Soldermask
            Case usrPadsLayerSmaskb
                layer_name = Config.Layer_map_Soldermaskb
            Case usrPadsLayerPmask
                layer_name = Config.Layer_map_Pastemask
            Case usrPadsLayerPmaskb
                layer_name = Config.Layer_map_Pastemaskb
            Case usrPadsLayer3D
                layer_name = "X"
            ' 24 and 28 map straight to LAY21 and LAY10, two of the layers declared in the header
            ' Write emits.
            Case 24
                layer_name = "LAY21"
            Case 28
                layer_name = "LAY10"
        End Select
        map_layers = layer_name
    End Function

    ''' <summary>
    ''' Creates one LINECODE opening text for each CIRCLE drawing entry not on layer "X", numbered
    ''' LC5 upward after the four fixed line codes Write emits first. Write adds the STYLE and
    ''' closing lines to each, and later numbers circle figures LC5, LC6 and so on in its own walk,
    ''' so the order and the skip rules here must stay matched with that loop.
    ''' </summary>
    Private Sub build_linemap(ByRef int_draw_linemap() As String)

        Dim jj As Integer = 0
        Dim ii As Integer = 0
        ' With no drawing entries the array is left as passed in.
        If pData.int_draw_count IsNot Nothing Then

            ' Visits every index of int_draw_count, header and point entries alike; int_draw_layer
            ' and int_draw_type are read at the same index, so they must be at least as long.
            Do Until ii = pData.int_draw_count.Length
                If Not pData.int_draw_layer(ii) = "X" Then
                    If pData.int_draw_type(ii) = "CIRCLE" Then
                        ' ReDim Preserve grows the array by one slot for each circle and keeps the
                        ' earlier entries.
                        ReDim Preserve int_draw_linemap(jj)
                        ' The quoted name joins the layer name, " Circle ", the scaled width and
                        ' jj with no separator, so a width of 0.25 on the first circle gives a
                        ' name ending in "Circle 250000"; the line width then follows as 25000.
                        int_draw_linemap(jj) = "(LINECODE LC" & jj + 5 & " " & Chr(34) & map_layername(pData.int_draw_layer_integer(ii)) & " Circle " & pData.int_draw_width(ii) * CADSTAR_multiply & jj & Chr(34) & " " & pData.int_draw_width(ii) * CADSTAR_multiply
                        jj = jj + 1
                    End If
                End If
                ii = ii + 1
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole library file for the current pData footprint in one pass: pin-to-padstack
    ''' tables first, then header, layer definitions, codes, technology and hierarchy, then the
    ''' symbol with its figures, copper-area figures, texts, pads and text locations, and finally
    ''' the file is closed. Line codes, text codes and figure numbers are set up by an earlier
    ''' section and relied on by a later one, so the order of these steps matters.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibDirectory As String, ByVal Extension As String)
        ' take the padstacks and turn them into arrays
        Dim firstpadrotation As Single
        Dim CADSTAR_Linemap As String
        Dim pinname As String
        Dim outline_AX1, outline_AY1, outline_AX2, outline_AY2 As Single
        Dim figure_laynum As String
        Dim aC As Double
        Dim shift_X, shift_y As Single
        Dim arc_centerX, arc_centerY, arc_radius As Single
        Dim aA As String
        Dim d22 As String
        Dim outlinex1 As Single
        Dim RotateArcPoint_X, RotateArcPoint_Y As Double
        Dim mystring1 As String
        Dim M As Integer
        Dim figurecodenum As Single
        Dim arc_half As Single
        ' Both tables are indexed by pin number from 0 to int_pin_count + 1, so every pin number
        ' in padstack_pin_numbers must fall in that range; the pad loop reads entries 1 to
        ' int_pin_count.
        Dim pin_padstackname() As String = New String(CInt(pData.int_pin_count) + 1) {}
        Dim padstackrot() As String = New String(CInt(pData.int_pin_count) + 1) {}
        Dim WLAYERCATEGORY As Integer
        Dim set_once As Boolean = True
        Dim PartFormattedDecalName As String
        Dim FileSystemObject As New Scripting.FileSystemObject
        Dim writeobject_1 As Scripting.TextStream
        Dim L As Integer
        Dim mypadstackname As String
        Dim circle_x, circle_y, circle_radius As Single
        Dim closed_direction, open_direction As String
        Dim closed_side, open_side As Integer
        ' Overwrites any existing file and writes ASCII, because the last argument is False. The
        ' name uses int_decalname with "/" replaced by "_", as the SYMDEF name below does.
        writeobject_1 = FileSystemObject.CreateTextFile(LibDirectory & "\" & Replace(pData.int_decalname, "/", "_") & Extension, True, False)
        ' mystring1 keeps the first point of a closed outline so it can be repeated at the end; it
        ' starts empty for each file.
        mystring1 = Nothing
        padstack_rot_array = Nothing
        ' The circle line codes must exist before CODEDEFS is written; they are stored in
        ' pData.int_draw_Linemap and emitted there.
        build_linemap(pData.int_draw_Linemap)
        map_associated_to_poly()
        ' The text map_padstacks returns is held in myarray_num and written later inside CODEDEFS,
        ' after the spacing codes; the loop below then reads padstack_pin_numbers,
        ' padstack_pin_rot and padstackname by the same index L.
        Dim myarray_num As String = map_padstacks()
        ' The stored name gets the same replacement as the file name, so the SYMDEF name below
        ' matches it.
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")
        Dim tempname As String
        ' Each padstack entry L lists its pins as comma-separated numbers, with rotations at the
        ' same positions in padstack_pin_rot(L): pins "1,3" with rotations "0,90" give pin 1
        ' padstackname(L) at 0 and pin 3 at 90. Empty tokens are skipped without using up a
        ' rotation. L starts at 0, its declared default.
        For Each tempname In padstack_pin_numbers
            Dim padcount As Integer = 0
            Dim mystringpartnum() As String = Split(tempname, ",")
            Dim ROT_Switch() As String = Split(padstack_pin_rot(L), ",")
            ' Each pin token is a string converted to an Integer index, so a token that is not a
            ' number raises a conversion error.
            For Each pinnumber In mystringpartnum
                If pinnumber <> "" Then
                    pin_padstackname(pinnumber) = padstackname(L)
                    padstackrot(pinnumber) = ROT_Switch(padcount)
                    ' The first rotation of the first padstack becomes the default for pins that
                    ' no padstack names.
                    If L = 0 AndAlso padcount = 0 Then
                        firstpadrotation = ROT_Switch(padcount)
                    End If
                    padcount = padcount + 1
                End If
            Next
            L += 1
        Next
        L = 0
        ' Any slot no padstack filled, including slots 0 and int_pin_count + 1, falls back to the
        ' first padstack's name.
        For Each mypadstackname In pin_padstackname
            If mypadstackname = "" Then
                pin_padstackname(L) = padstackname(0)
            End If
            L = L + 1
        Next
        L = 0
        ' Likewise any slot without a rotation takes firstpadrotation, which stays 0, the Single
        ' default, when the padstack lists are empty.
        For Each mypadstackname In padstackrot
            If mypadstackname = "" Then
                padstackrot(L) = firstpadrotation
            End If
            L = L + 1
        Next

        '01 - write header etc 
        writeobject_1.WriteLine()
        ' The header and layer sections are fixed text except for the layer names that Config may
        ' override.
        writeobject_1.WriteLine("(CADSTARPCB")
        writeobject_1.WriteLine(" (HEADER")
        writeobject_1.WriteLine("  (FORMAT LIBRARY 2 9)")
        writeobject_1.WriteLine("  (JOBFILE " & Chr(34) & "C:\\Program Files\\Zuken\\CADSTAR Express 7.0\\Library\\pcb.lib" & Chr(34) & ")")
        writeobject_1.WriteLine("  (JOBTITLE " & Chr(34) & Chr(34) & ")")
        writeobject_1.WriteLine("  (GENERATOR " & Chr(34) & "PCB Matrix LP wizard" & Chr(34) & ")")
        writeobject_1.WriteLine("  (RESOLUTION")
        writeobject_1.WriteLine("   (METRIC HUNDREDTH MICRON)")
        writeobject_1.WriteLine("  )")
        writeobject_1.WriteLine("  (TIMESTAMP 2005 9 20 22 31 16)")
        writeobject_1.WriteLine(" )")
        writeobject_1.WriteLine(" (ASSIGNMENTS")
        writeobject_1.WriteLine("  (LAYERDEFS")
        ' The stack names each of the layers LAY5 to LAY21 defined below, in stack order; LAY0 to
        ' LAY4 are defined but not stacked.
        writeobject_1.WriteLine("   (LAYERSTACK LAY20 LAY21 LAY14 LAY12 LAY6 LAY7 LAY16 LAY9 LAY5 LAY11")
        writeobject_1.WriteLine("     LAY10 LAY13 LAY17 LAY19 LAY8 LAY15 LAY18")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY0 " & Chr(34) & "(All Layers)" & Chr(34))
        writeobject_1.WriteLine("    (ALLLAYER)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY1 " & Chr(34) & "(All Electrical Layers)" & Chr(34))
        writeobject_1.WriteLine("    (ALLELEC)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY2 " & Chr(34) & "(All Documentation Layers)" & Chr(34))
        writeobject_1.WriteLine("    (ALLDOC)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY3 " & Chr(34) & "(Undefined)" & Chr(34))
        writeobject_1.WriteLine("    (NOLAYER)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY4 " & Chr(34) & "(Component Copper)" & Chr(34))
        writeobject_1.WriteLine("    (ASSCOMPCOPP)")
        writeobject_1.WriteLine("   )")
        'Layer 5
        If Not Config.usrLayerNameElecT Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY5 " & Chr(34) & Config.usrLayerNameElecT & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY5 " & Chr(34) & "Top Elec" & Chr(34))
        End If
        writeobject_1.WriteLine("    (ELEC 1")
        writeobject_1.WriteLine("     (BIAS UNBIASED)")
        writeobject_1.WriteLine("    )")
        writeobject_1.WriteLine("    (DESCRIPTION " & Chr(34) & "Componentside" & Chr(34) & ")")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY6 " & Chr(34) & "Top Glue Spot" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("   )")
        'Layer 7          
        If Not Config.usrLayerNamePmask Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY7 " & Chr(34) & Config.usrLayerNamePmask & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY7 " & Chr(34) & "Top Paste" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_PASTE)")
        writeobject_1.WriteLine("   )")
        ' The swap pair is written from both sides, LAY7 to LAY17 here and the reverse after the
        ' LAY17 definition.
        writeobject_1.WriteLine("   (SWAPPAIR LAY7 LAY17)")
        'Layer 8            
        If Not Config.usrLayerNameAssyb Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY8 " & Chr(34) & Config.usrLayerNameAssyb & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY8 " & Chr(34) & "Bottom Assembly" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_ASSEMBLY)")
        writeobject_1.WriteLine("   )")
        'Layer 9
        If Not Config.usrLayerNameSmask Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY9 " & Chr(34) & Config.usrLayerNameSmask & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY9 " & Chr(34) & "Top Solder Resist" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_SOLDERRESIST)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY10 " & Chr(34) & "Bottom Solder Resist" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_SOLDERRESIST)")
        writeobject_1.WriteLine("   )")
        'Layer 11
        If Not Config.usrLayerNameElecB Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY11 " & Chr(34) & Config.usrLayerNameElecB & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY11 " & Chr(34) & "Bottom Elec" & Chr(34))
        End If
        writeobject_1.WriteLine("    (ELEC 2")
        writeobject_1.WriteLine("     (BIAS UNBIASED)")
        writeobject_1.WriteLine("    )")
        writeobject_1.WriteLine("    (DESCRIPTION " & Chr(34) & "Solderside" & Chr(34) & ")")
        writeobject_1.WriteLine("   )")
        'Layer 12
        If Not Config.usrLayerNameAssy Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY12 " & Chr(34) & Config.usrLayerNameAssy & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY12 " & Chr(34) & "Top Assembly" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_ASSEMBLY)")
        writeobject_1.WriteLine("   )")
        'Layer 13
        If Not Config.usrLayerNameSilkb Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY13 " & Chr(34) & Config.usrLayerNameSilkb & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY13 " & Chr(34) & "Bottom Silk" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_SILKSCREEN)")
        writeobject_1.WriteLine("   )")
        'Layer 14
        If Not Config.usrLayerNameCY Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY14 " & Chr(34) & Config.usrLayerNameCY & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY14 " & Chr(34) & "Top Placement" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_PLACEMENT)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY15 " & Chr(34) & "Bottom Placement" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_PLACEMENT)")
        writeobject_1.WriteLine("   )")
        'Layer 16     
        If Not Config.usrLayerNameSilk Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY16 " & Chr(34) & Config.usrLayerNameSilk & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY16 " & Chr(34) & "Top Silk" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_SILKSCREEN)")
        writeobject_1.WriteLine("   )")
        'Layer 17          
        If Not Config.usrLayerNamePmaskb Is Nothing Then
            writeobject_1.WriteLine("   (LAYER LAY17 " & Chr(34) & Config.usrLayerNamePmaskb & Chr(34))
        Else
            writeobject_1.WriteLine("   (LAYER LAY17 " & Chr(34) & "Bottom Paste" & Chr(34))
        End If
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("    (LASUBTYP LAYERSUBTYPE_PASTE)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (SWAPPAIR LAY17 LAY7)")
        writeobject_1.WriteLine("   (LAYER LAY18 " & Chr(34) & "thm_power_b" & Chr(34))
        writeobject_1.WriteLine("    (DOC)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY19 " & Chr(34) & "Bottom Glue Spot" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 2)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY20 " & Chr(34) & "Top Profiling Plated" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LAYER LAY21 " & Chr(34) & "Top Profiling Non-Plated" & Chr(34))
        writeobject_1.WriteLine("    (NONELEC 1)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("  )")
        'linecodes
        writeobject_1.WriteLine("  (CODEDEFS")
        ' LC1 to LC4 are fixed; build_linemap numbers its circle codes from LC5 so they never
        ' clash, and the copper-area figures later use LC4.
        writeobject_1.WriteLine("   (LINECODE LC1 " & Chr(34) & "Placement Outline" & Chr(34) & " 1000")
        writeobject_1.WriteLine("    (STYLE SOLID)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LINECODE LC2 " & Chr(34) & "Silkscreen Outline" & Chr(34) & " 20000")
        writeobject_1.WriteLine("    (STYLE SOLID)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LINECODE LC3 " & Chr(34) & "Assembly Outline" & Chr(34) & " 10000")
        writeobject_1.WriteLine("    (STYLE SOLID)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (LINECODE LC4 " & Chr(34) & "Line 15" & Chr(34) & " 40000")
        writeobject_1.WriteLine("    (STYLE SOLID)")
        writeobject_1.WriteLine("   )")

        ' Each stored opening text is completed here with the STYLE line and its closing
        ' parenthesis.
        If Not pData.int_draw_Linemap Is Nothing Then
            For Each CADSTAR_Linemap In pData.int_draw_Linemap
                writeobject_1.WriteLine(CADSTAR_Linemap)
                writeobject_1.WriteLine("    (STYLE SOLID)")
                writeobject_1.WriteLine("   )")
            Next
        End If
        writeobject_1.WriteLine("   (HATCHCODE HC0 " & Chr(34) & "Hatching" & Chr(34))
        writeobject_1.WriteLine("    (HATCH 101600")
        writeobject_1.WriteLine("     (ORIENT 45000) 25400")
        writeobject_1.WriteLine("    )")
        writeobject_1.WriteLine("    (HATCH 101600")
        writeobject_1.WriteLine("     (ORIENT 315000) 25400")
        writeobject_1.WriteLine("    )")
        writeobject_1.WriteLine("   )")

        ' TC0 to TC7 are fixed; the loop below adds one text code per text item from TC8 up,
        ' matching the TEXT items written after the figures.
        writeobject_1.WriteLine("   (TEXTCODE TC0 " & Chr(34) & "(Pin Name/Number)" & Chr(34) & " 1000 100000 100000)")
        writeobject_1.WriteLine("   (TEXTCODE TC1 " & Chr(34) & "Placement Text" & Chr(34) & " 1000 100000 100000)")
        writeobject_1.WriteLine("   (TEXTCODE TC2 " & Chr(34) & "Component Name" & Chr(34) & " 1000 60000 40000)")
        writeobject_1.WriteLine("   (TEXTCODE TC3 " & Chr(34) & "Silkscreen Text" & Chr(34) & " 1000 100000 10000)")
        writeobject_1.WriteLine("   (TEXTCODE TC4 " & Chr(34) & "Assembly Text" & Chr(34) & " 1000 100000 10000)")
        writeobject_1.WriteLine("   (TEXTCODE TC5 " & Chr(34) & "Text Size 80/57/8" & Chr(34) & " 1000 203200 144780)")
        writeobject_1.WriteLine("   (TEXTCODE TC6 " & Chr(34) & "Annotation Text" & Chr(34) & " 1000 101600 101600)")
        writeobject_1.WriteLine("   (TEXTCODE TC7 " & Chr(34) & "Text Size 50/50/10" & Chr(34) & " 1000 127000 127000)")
        Dim q8 As Single = 8
        Dim text_ref As Integer = 0

        If Not pData.int_text_string Is Nothing Then
            For Each int_text_string In pData.int_text_string
                ' The name uses the height rounded to a whole number and the sizes use it scaled:
                ' height 2.5 gives the name "Text Size 2/2/10 " and sizes 250000 250000, because
                ' Math.Round rounds halves to even.
                writeobject_1.WriteLine("   (TEXTCODE " & "TC" & q8 & " " & Chr(34) & "Text Size " & Math.Round(pData.int_text_height(text_ref)) & "/" & Math.Round(pData.int_text_height(text_ref)) & "/10 " & Chr(34) & " " & 1000 & " " & Math.Round(pData.int_text_height(text_ref) * CADSTAR_multiply) & " " & Math.Round(pData.int_text_height(text_ref) * CADSTAR_multiply) & ")")

                q8 = q8 + 1
                text_ref = text_ref + 1
            Next
        End If
        writeobject_1.WriteLine("   (COPPERCODE CC0 " & Chr(34) & "10" & Chr(34) & " 25400)")
        writeobject_1.WriteLine("   (COPPERCODE CC1 " & Chr(34) & "12" & Chr(34) & " 30480)")
        writeobject_1.WriteLine("   (COPPERCODE CC2 " & Chr(34) & "20" & Chr(34) & " 50800)")
        writeobject_1.WriteLine("   (COPPERCODE CC3 " & Chr(34) & "16" & Chr(34) & " 40640)")
        writeobject_1.WriteLine("   (COPPERCODE CC4 " & Chr(34) & "39" & Chr(34) & " 99060)")
        writeobject_1.WriteLine("   (COPPERCODE CC5 " & Chr(34) & "Keepout" & Chr(34) & " 2540)")
        writeobject_1.WriteLine("   (SPACINGCODE P_P 100000)")
        writeobject_1.WriteLine("   (SPACINGCODE P_C 100000)")
        writeobject_1.WriteLine("   (SPACINGCODE C_C 100000)")
        writeobject_1.WriteLine("   (SPACINGCODE H_H 100000)")

        ' The padstack text from map_padstacks goes here, inside CODEDEFS.
        writeobject_1.WriteLine(myarray_num)

        writeobject_1.WriteLine("   (ATTRNAME AT0 " & Chr(34) & "thm_power_diss" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER COMPONENT)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (ATTRNAME AT1 " & Chr(34) & "Manufacturer's Part Number" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER ALL_ITEMS)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (ATTRNAME AT2 " & Chr(34) & "assembly_name" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER ALL_ITEMS)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (ATTRNAME AT3 " & Chr(34) & "Value" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER COMPONENT)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (ATTRNAME AT4 " & Chr(34) & "placement" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER ALL_ITEMS)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (ATTRNAME AT5 " & Chr(34) & "silkscrn_name" & Chr(34))
        writeobject_1.WriteLine("    (ATTROWNER ALL_ITEMS)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("  )")

        ' Technology settings, design origin and design area are fixed for every file.
        writeobject_1.WriteLine("  (TECHNOLOGY")
        writeobject_1.WriteLine("   (UNITS MM)")
        writeobject_1.WriteLine("   (UNITSPRECISION 2)")
        writeobject_1.WriteLine("   (INTERLINEGAP 0)")
        writeobject_1.WriteLine("   (BARLINEGAP 0)")
        writeobject_1.WriteLine("   (ANGULARPRECISION 1)")
        writeobject_1.WriteLine("   (MAXPHYSLAYER 2)")
        writeobject_1.WriteLine("   (DESIGNORIGIN (PT 0 0))")
        writeobject_1.WriteLine("   (DESIGNAREA (PT 0 0) (PT 100000000 100000000))")
        writeobject_1.WriteLine("   (DESIGNLIMIT (PT 100000000 100000000))")
        writeobject_1.WriteLine("  )")
        writeobject_1.WriteLine(" )")

        writeobject_1.WriteLine(" (LIBRARY")
        writeobject_1.WriteLine("  (HIERARCHY")
        writeobject_1.WriteLine("   (ROOTFOLDER F0 " & Chr(34) & "root" & Chr(34))
        writeobject_1.WriteLine("    (SYMDEFLIST L0)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (FOLDER F1 F0 " & Chr(34) & "Temporary Library" & Chr(34))
        writeobject_1.WriteLine("    (SYMDEFLIST)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("   (FOLDER F2 F0 " & Chr(34) & "PCB Matrix LP Wizard Output" & Chr(34))
        writeobject_1.WriteLine("    (SYMDEFLIST)")
        writeobject_1.WriteLine("   )")
        writeobject_1.WriteLine("  )")

        ' WLAYERCATEGORY holds the name's length; the name must not be empty, because removing at
        ' length - 1 would then throw.
        WLAYERCATEGORY = pData.int_decalname.Length
        PartFormattedDecalName = pData.int_decalname.Remove(WLAYERCATEGORY - 1, 1)
        ' A final N, M or L is split off and written as the second quoted field, so "QFP64N"
        ' becomes "QFP64" "N"; any other name goes whole with an empty second field. Every branch
        ' puts the origin at (CADSTAR_Offset, CADSTAR_Offset), the point all scaled coordinates
        ' are shifted by.
        If pData.int_decalname.EndsWith("N") Then
            writeobject_1.WriteLine("  " & "(SYMDEF L0 " & Chr(34) & PartFormattedDecalName & Chr(34) & " " & Chr(34) & "N" & Chr(34) & " (PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & ")")
        ElseIf pData.int_decalname.EndsWith("M") Then
            writeobject_1.WriteLine("  " & "(SYMDEF L0 " & Chr(34) & PartFormattedDecalName & Chr(34) & " " & Chr(34) & "M" & Chr(34) & " (PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & ")")
        ElseIf pData.int_decalname.EndsWith("L") Then
            writeobject_1.WriteLine("  " & "(SYMDEF L0 " & Chr(34) & PartFormattedDecalName & Chr(34) & " " & Chr(34) & "L" & Chr(34) & " (PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & ")")
        Else
            writeobject_1.WriteLine("  " & "(SYMDEF L0 " & Chr(34) & pData.int_decalname & Chr(34) & " " & Chr(34) & Chr(34) & " (PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & ")")
        End If
        ' The value from GetHeight is scaled like every other length and rounded to a whole number
        ' for SYMHEIGHT.
        Dim totalheight As Double = PrilaRo.PCBFunctions.GetHeight(pData.int_part_geometryheight)
        writeobject_1.WriteLine("   (SYMHEIGHT " & Math.Round(totalheight * CADSTAR_multiply, 0) & ")")

        Dim draw_type As String = Nothing
        Dim draw_count As Single = 0
        Dim draw_layer As String = Nothing
        Dim draw_width As Single = 0
        ' Holds an upper bound, so the loops below end when the index reaches that bound plus two.
        Dim totaldrawcounter As Single
        Dim drawcounter As Integer = 0
        Dim counter_X As Integer = 0
        ' q numbers circle figures from LC5, the same start build_linemap uses for its line codes.
        Dim q As Single = 5
        ' The int_draw arrays form a flat list: an entry with a non-zero int_draw_count opens a
        ' figure and gives its point count, and the entries after it are its points. Each pass
        ' either opens a figure at a header or consumes a whole point run; after a run the index
        ' moves on by two more, so a figure with its header at 0 and count 3 hands over to index
        ' 5.
        If Not pData.int_draw_count Is Nothing Then
            totaldrawcounter = pData.int_draw_count.GetUpperBound(0)

            ' The loop ends only when the index lands exactly on the upper bound plus two, which
            ' the header + count + 2 stride gives when the last figure's final point is the last
            ' entry.
            Do Until drawcounter = totaldrawcounter + 2
                ' Each pass starts with an empty point buffer.
                CADSTAR_Line_Join = ""
                If pData.int_draw_count(drawcounter) <> 0 Then
                    draw_type = pData.int_draw_type(drawcounter)
                    draw_count = pData.int_draw_count(drawcounter)
                    draw_layer = pData.int_draw_layer(drawcounter)
                    draw_width = pData.int_draw_width(drawcounter)


                    ' A FIGURE is opened only for items not on "X" and not of type KPTCIR, KPTCLS
                    ' or COPCIR; the closing parenthesis after the point run uses the same tests,
                    ' so the two stay paired.
                    If draw_layer <> "X" Then
                        If draw_type <> "KPTCIR" Then
                            If draw_type <> "KPTCLS" Then
                                If draw_type <> "COPCIR" Then
                                    If draw_type <> "CIRCLE" Then
                                        ' Non-circle figures take their line code from
                                        ' int_draw_linetype at the header entry.
                                        writeobject_1.WriteLine("   (FIGURE FIG" & figurecodenum & " " & pData.int_draw_linetype(drawcounter) & " " & draw_layer & "")
                                    Else
                                        ' Circles take the next LC number from q, so the nth
                                        ' circle figure here uses the nth circle code from
                                        ' build_linemap.
                                        writeobject_1.WriteLine("   (FIGURE FIG" & figurecodenum & " " & "LC" & q & " " & draw_layer & "")
                                        q = q + 1
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Figure numbers advance for skipped headers too, so FIG numbers can have
                    ' gaps; the copper-area figures continue from the last value.
                    figurecodenum = figurecodenum + 1
                    drawcounter = drawcounter + 1
                    Continue Do
                End If
                ' Consumes count - 1 entries; the CIRCLE and CLOSED branches stop at that count
                ' themselves, and the OPEN branch winds its counters back by one so that this test
                ' is met.
                Do Until draw_count - 1 = counter_X
                    If draw_type = "CIRCLE" Then
                        ' A circle is given by two points: half their y distance is the radius, or
                        ' half their x distance when the y values are equal.
                        circle_radius = (pData.int_draw_y(drawcounter + 1) - pData.int_draw_y(drawcounter)) / 2
                        If circle_radius = 0 Then
                            If draw_layer <> "X" Then
                                ' With equal y values the outline starts at the first point itself
                                ' and runs to x + 2r, so that point is taken as the circle's
                                ' leftmost point: points (0, 0) and (2, 0) give radius 100000 and
                                ' a start at (10000000, 10000000).
                                circle_radius = (pData.int_draw_x(drawcounter + 1) - pData.int_draw_x(drawcounter)) / 2
                                circle_x = pData.int_draw_x(drawcounter)
                                circle_y = pData.int_draw_y(drawcounter)
                                circle_radius = circle_radius * CADSTAR_multiply
                                circle_x = circle_x * CADSTAR_multiply + CADSTAR_Offset
                                circle_y = circle_y * CADSTAR_multiply + CADSTAR_Offset
                                writeobject_1.WriteLine("        (OUTLINE (PT " & Math.Round(circle_x, 0) & " " & Math.Round(circle_y, 0) & ")")
                                ' Two clockwise semicircles, out to x + 2r and back to the start,
                                ' draw the full circle; the radius here is already scaled.
                                writeobject_1.WriteLine("        (CWSEMI (PT " & Math.Round(circle_x + circle_radius * 2, 0) & " " & Math.Round(circle_y, 0) & "))")
                                writeobject_1.WriteLine("        (CWSEMI (PT " & Math.Round(circle_x, 0) & " " & Math.Round(circle_y, 0) & "))")
                                writeobject_1.WriteLine("        )")
                            End If
                            ' counter_X moves by one per circle, so a two-point circle (count 2)
                            ' ends this loop after one pass.
                            counter_X = counter_X + 1
                            drawcounter = drawcounter + 1
                        Else
                            If draw_layer <> "X" Then
                                circle_radius = (pData.int_draw_y(drawcounter + 1) - pData.int_draw_y(drawcounter)) / 2
                                circle_x = pData.int_draw_x(drawcounter)
                                circle_y = pData.int_draw_y(drawcounter)
                                circle_radius = circle_radius * CADSTAR_multiply
                                ' Here the start is moved left by one radius from the first
                                ' point's x and up by one radius from its y. Points (1, 0) and
                                ' (1, 2) give radius 100000 and a start at (10000000, 10100000).
                                circle_x = circle_x * CADSTAR_multiply + CADSTAR_Offset - circle_radius
                                circle_y = circle_y * CADSTAR_multiply + CADSTAR_Offset + circle_radius
                                writeobject_1.WriteLine("        (OUTLINE (PT " & Math.Round(circle_x, 0) & " " & Math.Round(circle_y, 0) & ")")
                                writeobject_1.WriteLine("        (CWSEMI (PT " & Math.Round(circle_x + circle_radius * 2, 0) & " " & Math.Round(circle_y, 0) & "))")
                                writeobject_1.WriteLine("        (CWSEMI (PT " & Math.Round(circle_x, 0) & " " & Math.Round(circle_y, 0) & "))")
                                writeobject_1.WriteLine("        )")
                            End If
                            counter_X = counter_X + 1
                            drawcounter = drawcounter + 1
                        End If
                    ElseIf draw_type = "CLOSED" Then
                        ' A closed outline gathers all its points in CADSTAR_Line_Join, repeats
                        ' the first point at the end through mystring1, and is written as one
                        ' OUTLINE line.
                        CADSTAR_Line_Join = CADSTAR_Line_Join & "    (OUTLINE "
                        Do Until draw_count - 1 = counter_X
                            If draw_layer <> "X" Then
                                ' A non-zero int_draw_AA marks the entry as an arc; the entry's
                                ' own x and y are then a point on the arc, not its centre.
                                If pData.int_draw_AA(drawcounter) <> 0 Then
                                    ' When an arc opens the outline, its own point is written
                                    ' first and saved as the closing point.
                                    If counter_X = 0 Then
                                        CADSTAR_Line_Join = CADSTAR_Line_Join & "(PT " & Math.Round(pData.int_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                        mystring1 = "(PT " & Math.Round(pData.int_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                    End If
                                    arc_centerX = pData.int_draw_x(drawcounter)
                                    arc_centerY = pData.int_draw_y(drawcounter)
                                    ' int_draw_AB is the arc's start angle in degrees; arc_radius
                                    ' only holds it until the real radius is computed below.
                                    arc_radius = pData.int_draw_AB(drawcounter)
                                    aA = pData.int_draw_AA(drawcounter)
                                    outline_AX1 = pData.int_draw_AX1(drawcounter)
                                    outline_AY1 = pData.int_draw_AY1(drawcounter)
                                    outline_AX2 = pData.int_draw_AX2(drawcounter)
                                    outline_AY2 = pData.int_draw_AY2(drawcounter)
                                    ' The centre is the midpoint of the corners (AX1, AY1) and
                                    ' (AX2, AY2); corners (-1, -1) and (1, 1) give (0, 0).
                                    shift_X = (outline_AX1 + outline_AX2) / 2
                                    shift_y = (outline_AY1 + outline_AY2) / 2
                                    ' A negative sweep in int_draw_AA means clockwise; the sweep
                                    ' is made positive and the direction kept in closed_direction.
                                    If CSng(aA) < 0 Then
                                        closed_direction = "CW"
                                        aC = arc_radius
                                        aA = -CSng(aA)
                                    Else
                                        closed_direction = "CCW"
                                        aC = arc_radius
                                    End If

                                    ' Two single wrap steps bring the start angle into 0 to 360
                                    ' for inputs from -720 to 720: 400 becomes 40, and -400
                                    ' becomes -40 and then 320.
                                    If aC > 360 Then
                                        aC = aC - 360
                                    ElseIf aC < 0 Then
                                        aC = aC + 360
                                    End If
                                    If aC > 360 Then
                                        aC = aC - 360
                                    ElseIf aC < 0 Then
                                        aC = aC + 360
                                    End If
                                    ' The radius is the distance from the arc point to the centre:
                                    ' point (1, 0) with centre (0, 0) gives 1.
                                    arc_radius = Math.Sqrt((shift_X - arc_centerX) * (shift_X - arc_centerX) + (shift_y - arc_centerY) * (shift_y - arc_centerY))
                                    ' Each step is a tenth of the sweep. M runs 0 to 9 and M = 0
                                    ' writes nothing, so nine inner points are written: a
                                    ' 90-degree sweep from 0 gives points at 9, 18 and so on up to
                                    ' 81 degrees, short of the end angle.
                                    arc_half = CSng(aA) / 10
                                    M = 0
                                    Dim R As Single = aC
                                    Do Until M = 10
                                        If M <> 0 Then
                                            ' R is wrapped once per step before use, so it stays
                                            ' in 0 to 360 while each step is under 360.
                                            If R > 360 Then
                                                R = R - 360
                                            ElseIf R < 0 Then
                                                R = R + 360
                                            End If

                                            ' Point at angle R relative to the centre; degrees are
                                            ' turned into radians for Cos and Sin.
                                            RotateArcPoint_X = Math.Cos((R / 180) * Math.PI) * arc_radius
                                            RotateArcPoint_Y = Math.Sin((R / 180) * Math.PI) * arc_radius
                                            closed_side = 0
                                            ' Quadrant of R, numbered 4 down to 1 for clockwise
                                            ' and 1 to 4 for counter-clockwise. Only the
                                            ' counter-clockwise branch then forces signs, and
                                            ' those match the signs cos and sin already have
                                            ' there: R = 135 gives about (-0.71r, 0.71r), which
                                            ' side 2 leaves unchanged.
                                            If closed_direction = "CW" Then
                                                '4321
                                                If R >= 0 Then
                                                    closed_side = 4
                                                End If
                                                If R >= 90 Then
                                                    closed_side = 3
                                                End If
                                                If R >= 180 Then
                                                    closed_side = 2
                                                End If
                                                If R >= 270 Then
                                                    closed_side = 1
                                                End If
                                            Else

                                                '1234
                                                If R >= 0 Then
                                                    closed_side = 1
                                                End If
                                                If R >= 90 Then
                                                    closed_side = 2
                                                End If
                                                If R >= 180 Then
                                                    closed_side = 3
                                                End If
                                                If R >= 270 Then
                                                    closed_side = 4
                                                End If
                                                If closed_side = 1 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    End If
                                                ElseIf closed_side = 2 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    End If
                                                ElseIf closed_side = 3 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    End If
                                                ElseIf closed_side = 4 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    End If
                                                End If
                                            End If
                                            ' The point is shifted to the centre, scaled and
                                            ' offset: centre (0, 0), radius 1 and R = 90 give
                                            ' (10000000, 10100000).
                                            CADSTAR_Line_Join = CADSTAR_Line_Join & "(PT " & Math.Round((RotateArcPoint_X + shift_X) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round((RotateArcPoint_Y + shift_y) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                        End If
                                        ' R steps after every pass, M = 0 included, so the first
                                        ' written point is one step past the start angle.
                                        If closed_direction = "CW" Then
                                            R = R - arc_half
                                        Else
                                            R = R + arc_half
                                        End If
                                        M = M + 1
                                    Loop
                                Else
                                    ' A plain point is written as it stands; when it is the first
                                    ' one it is also saved to close the outline.
                                    If counter_X = 0 Then
                                        mystring1 = "(PT " & Math.Round(pData.int_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                    End If
                                    CADSTAR_Line_Join = CADSTAR_Line_Join & "(PT " & Math.Round(pData.int_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                End If
                            End If
                            counter_X = counter_X + 1
                            drawcounter = drawcounter + 1
                        Loop
                        ' Repeating the saved first point closes the outline before its closing
                        ' parenthesis.
                        CADSTAR_Line_Join = CADSTAR_Line_Join & mystring1
                        CADSTAR_Line_Join = CADSTAR_Line_Join & ")"
                        ' Items on "X" are still walked so the index advances past them, but
                        ' nothing is written.
                        If draw_layer <> "X" Then
                            writeobject_1.WriteLine(CADSTAR_Line_Join)
                        End If
                    ElseIf draw_type = "OPEN" Then
                        ' An open shape consumes all count points, one more than a closed outline,
                        ' and its arcs get ten inner points with M running to 10, so a 90-degree
                        ' sweep from 0 reaches 90.
                        CADSTAR_Line_Join = CADSTAR_Line_Join & "    (OPENSHAPE "
                        Do Until draw_count = counter_X
                            If draw_layer <> "X" Then
                                If pData.int_draw_AA(drawcounter) <> 0 Then
                                    arc_centerX = pData.int_draw_x(drawcounter)
                                    arc_centerY = pData.int_draw_y(drawcounter)
                                    arc_radius = pData.int_draw_AB(drawcounter)
                                    aA = pData.int_draw_AA(drawcounter)
                                    outline_AX1 = pData.int_draw_AX1(drawcounter)
                                    outline_AY1 = pData.int_draw_AY1(drawcounter)
                                    outline_AX2 = pData.int_draw_AX2(drawcounter)
                                    outline_AY2 = pData.int_draw_AY2(drawcounter)
                                    shift_X = (outline_AX1 + outline_AX2) / 2
                                    shift_y = (outline_AY1 + outline_AY2) / 2
                                    If CSng(aA) < 0 Then
                                        open_direction = "CW"
                                        aC = arc_radius
                                        aA = -CSng(aA)
                                    Else
                                        open_direction = "CCW"
                                        aC = arc_radius
                                    End If

                                    If aC > 360 Then
                                        aC = aC - 360
                                    ElseIf aC < 0 Then
                                        aC = aC + 360
                                    End If
                                    If aC > 360 Then
                                        aC = aC - 360
                                    ElseIf aC < 0 Then
                                        aC = aC + 360
                                    End If
                                    ' Same radius rule as for closed outlines: the distance from
                                    ' the arc point to the midpoint of the corners.
                                    arc_radius = Math.Sqrt((shift_X - arc_centerX) * (shift_X - arc_centerX) + (shift_y - arc_centerY) * (shift_y - arc_centerY))
                                    arc_half = CSng(aA) / 10
                                    M = 0
                                    Dim R As Single = aC
                                    Do Until M = 11
                                        If M <> 0 Then
                                            If R > 360 Then
                                                R = R - 360
                                            ElseIf R < 0 Then
                                                R = R + 360
                                            End If

                                            RotateArcPoint_X = Math.Cos((R / 180) * Math.PI) * arc_radius
                                            RotateArcPoint_Y = Math.Sin((R / 180) * Math.PI) * arc_radius
                                            open_side = 0
                                            If open_direction = "CW" Then
                                                '4321
                                                If R >= 0 Then
                                                    open_side = 4
                                                End If
                                                If R >= 90 Then
                                                    open_side = 3
                                                End If
                                                If R >= 180 Then
                                                    open_side = 2
                                                End If
                                                If R >= 270 Then
                                                    open_side = 1
                                                End If
                                            Else

                                                '1234
                                                If R >= 0 Then
                                                    open_side = 1
                                                End If
                                                If R >= 90 Then
                                                    open_side = 2
                                                End If
                                                If R >= 180 Then
                                                    open_side = 3
                                                End If
                                                If R >= 270 Then
                                                    open_side = 4
                                                End If
                                                If open_side = 1 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    End If
                                                ElseIf open_side = 2 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    End If
                                                ElseIf open_side = 3 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    End If
                                                ElseIf open_side = 4 Then
                                                    If RotateArcPoint_X < 0 Then
                                                        RotateArcPoint_X = -RotateArcPoint_X
                                                    Else
                                                        RotateArcPoint_X = RotateArcPoint_X
                                                    End If
                                                    If RotateArcPoint_Y < 0 Then
                                                        RotateArcPoint_Y = RotateArcPoint_Y
                                                    Else
                                                        RotateArcPoint_Y = -RotateArcPoint_Y
                                                    End If
                                                End If
                                            End If
                                            ' Each inner arc point is shifted, scaled and offset
                                            ' the same way as in closed outlines.
                                            CADSTAR_Line_Join = CADSTAR_Line_Join & "(PT " & Math.Round((RotateArcPoint_X + shift_X) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round((RotateArcPoint_Y + shift_y) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                        End If
                                        If open_direction = "CW" Then
                                            R = R - arc_half
                                        Else
                                            R = R + arc_half
                                        End If
                                        M = M + 1
                                    Loop
                                Else
                                    CADSTAR_Line_Join = CADSTAR_Line_Join & "(PT " & Math.Round(pData.int_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                                End If
                            End If
                            counter_X = counter_X + 1
                            drawcounter = drawcounter + 1
                        Loop
                        ' Winding both counters back by one meets the count - 1 test of the
                        ' enclosing loop; without it that loop would keep stepping past the run.
                        counter_X = counter_X - 1
                        drawcounter = drawcounter - 1
                        CADSTAR_Line_Join = CADSTAR_Line_Join & ")"
                        If draw_layer <> "X" Then
                            writeobject_1.WriteLine(CADSTAR_Line_Join)
                            ' Cleared after writing; it is also reset at the top of the next pass.
                            CADSTAR_Line_Join = Nothing
                        End If
                    Else
                        ' Other types, such as KPTCIR, KPTCLS and COPCIR, are stepped over one
                        ' entry at a time without output.
                        counter_X = counter_X + 1
                        drawcounter = drawcounter + 1
                    End If
                Loop
                ' Steps over the extra entry after the run to land on the next header.
                drawcounter = drawcounter + 2
                counter_X = 0
                ' The closing parenthesis is written under the same tests that opened the FIGURE.
                If draw_layer <> "X" Then
                    If draw_type <> "KPTCIR" Then
                        If draw_type <> "KPTCLS" Then
                            If draw_type <> "COPCIR" Then
                                writeobject_1.WriteLine("   )")
                            End If
                        End If
                    End If
                End If
            Loop

        End If

        Dim arc_direction As String
        Dim side As Integer
        draw_count = 0
        drawcounter = 0
        counter_X = 0
        Dim aXX As Single = 0
        ' Copper-area figures live in the parallel int_AC_draw arrays with the same
        ' header-and-points layout. Each becomes a FIGURE on line code LC4, holding an OPENSHAPE
        ' for type COPOPN and a SOLID for any other type; figure numbers continue from the drawing
        ' loop.
        If Not pData.int_AC_draw_count Is Nothing Then
            ' Seeds draw_count and draw_layer from the first plain drawing entry; both are
            ' replaced as soon as an AC header is read.
            If Not pData.int_draw_count Is Nothing Then
                draw_type = pData.int_draw_type(drawcounter)
                draw_count = pData.int_draw_count(drawcounter)
                draw_layer = pData.int_draw_layer(drawcounter)
                outlinex1 = pData.int_draw_width(drawcounter)
            End If

            totaldrawcounter = pData.int_AC_draw_count.GetUpperBound(0)

            Do Until drawcounter = totaldrawcounter + 2

                If pData.int_AC_draw_count(drawcounter) <> 0 Then

                    draw_count = pData.int_AC_draw_count(drawcounter)
                    draw_layer = pData.int_AC_draw_layer(drawcounter)
                    figure_laynum = pData.int_AC_draw_pin(drawcounter)
                    d22 = ""
                    ' The layer is written as stored in int_AC_draw_layer, not passed through
                    ' map_layers here.
                    writeobject_1.WriteLine("   (FIGURE FIG" & figurecodenum & " " & "LC4" & " " & draw_layer)
                    If pData.int_AC_draw_type(drawcounter) = "COPOPN" Then
                        d22 = d22 & "     (OPENSHAPE "
                    Else
                        d22 = d22 & "     (SOLID "
                    End If
                    figurecodenum = figurecodenum + 1
                    drawcounter = drawcounter + 1
                    Continue Do
                End If

                ' All count points are consumed here, one pass per entry.
                Do Until draw_count = counter_X
                    ' Arc entries follow the same centre, radius and direction rules as in the
                    ' drawing loop and give ten inner points with M running to 10; the GoTo skips
                    ' the plain-point text, so an arc entry adds no point of its own.
                    If pData.int_AC_draw_AA(drawcounter) <> 0 Then

                        arc_centerX = pData.int_AC_draw_x(drawcounter)
                        arc_centerY = pData.int_AC_draw_y(drawcounter)
                        arc_radius = pData.int_AC_draw_AB(drawcounter)
                        aA = pData.int_AC_draw_AA(drawcounter)
                        outline_AX1 = pData.int_AC_draw_AX1(drawcounter)
                        outline_AY1 = pData.int_AC_draw_AY1(drawcounter)
                        outline_AX2 = pData.int_AC_draw_AX2(drawcounter)
                        outline_AY2 = pData.int_AC_draw_AY2(drawcounter)
                        shift_X = (outline_AX1 + outline_AX2) / 2
                        shift_y = (outline_AY1 + outline_AY2) / 2
                        ' A negative sweep again means clockwise and is made positive before
                        ' stepping.
                        If CSng(aA) < 0 Then
                            arc_direction = "CW"
                            aC = arc_radius
                            aA = -CSng(aA)
                        Else
                            arc_direction = "CCW"
                            aC = arc_radius
                        End If

                        If aC > 360 Then
                            aC = aC - 360
                        ElseIf aC < 0 Then
                            aC = aC + 360
                        End If
                        If aC > 360 Then
                            aC = aC - 360
                        ElseIf aC < 0 Then
                            aC = aC + 360
                        End If
                        ' The distance from the arc point to the corner midpoint becomes the
                        ' radius; the start angle has already moved into aC.
                        arc_radius = Math.Sqrt((shift_X - arc_centerX) * (shift_X - arc_centerX) + (shift_y - arc_centerY) * (shift_y - arc_centerY))
                        arc_half = CSng(aA) / 10
                        M = 0
                        Dim R As Single = aC
                        Do Until M = 11
                            If M <> 0 Then
                                If R > 360 Then
                                    R = R - 360
                                ElseIf R < 0 Then
                                    R = R + 360
                                End If

                                RotateArcPoint_X = Math.Cos((R / 180) * Math.PI) * arc_radius
                                RotateArcPoint_Y = Math.Sin((R / 180) * Math.PI) * arc_radius
                                side = 0
                                If arc_direction = "CW" Then
                                    '4321
                                    If R >= 0 Then
                                        side = 4
                                    End If
                                    If R >= 90 Then
                                        side = 3
                                    End If
                                    If R >= 180 Then
                                        side = 2
                                    End If
                                    If R >= 270 Then
                                        side = 1
                                    End If
                                Else

                                    '1234
                                    If R >= 0 Then
                                        side = 1
                                    End If
                                    If R >= 90 Then
                                        side = 2
                                    End If
                                    If R >= 180 Then
                                        side = 3
                                    End If
                                    If R >= 270 Then
                                        side = 4
                                    End If
                                    If side = 1 Then
                                        If RotateArcPoint_X < 0 Then
                                            RotateArcPoint_X = -RotateArcPoint_X
                                        Else
                                            RotateArcPoint_X = RotateArcPoint_X
                                        End If
                                        If RotateArcPoint_Y < 0 Then
                                            RotateArcPoint_Y = -RotateArcPoint_Y
                                        Else
                                            RotateArcPoint_Y = RotateArcPoint_Y
                                        End If
                                    ElseIf side = 2 Then
                                        If RotateArcPoint_X < 0 Then
                                            RotateArcPoint_X = RotateArcPoint_X
                                        Else
                                            RotateArcPoint_X = -RotateArcPoint_X
                                        End If
                                        If RotateArcPoint_Y < 0 Then
                                            RotateArcPoint_Y = -RotateArcPoint_Y
                                        Else
                                            RotateArcPoint_Y = RotateArcPoint_Y
                                        End If
                                    ElseIf side = 3 Then
                                        If RotateArcPoint_X < 0 Then
                                            RotateArcPoint_X = RotateArcPoint_X
                                        Else
                                            RotateArcPoint_X = -RotateArcPoint_X
                                        End If
                                        If RotateArcPoint_Y < 0 Then
                                            RotateArcPoint_Y = RotateArcPoint_Y
                                        Else
                                            RotateArcPoint_Y = -RotateArcPoint_Y
                                        End If
                                    ElseIf side = 4 Then
                                        If RotateArcPoint_X < 0 Then
                                            RotateArcPoint_X = -RotateArcPoint_X
                                        Else
                                            RotateArcPoint_X = RotateArcPoint_X
                                        End If
                                        If RotateArcPoint_Y < 0 Then
                                            RotateArcPoint_Y = RotateArcPoint_Y
                                        Else
                                            RotateArcPoint_Y = -RotateArcPoint_Y
                                        End If
                                    End If
                                End If
                                d22 = d22 & "(PT " & Math.Round((RotateArcPoint_X + shift_X) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round((RotateArcPoint_Y + shift_y) * CADSTAR_multiply + CADSTAR_Offset, 0) & ")"
                            End If
                            If arc_direction = "CW" Then
                                R = R - arc_half
                            Else
                                R = R + arc_half
                            End If
                            M = M + 1
                        Loop
                        GoTo BYPASSARC2
                    End If
                    ' Plain points here end with a space, unlike the points in the drawing loop.
                    d22 = d22 & "(PT " & Math.Round(pData.int_AC_draw_x(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_AC_draw_y(drawcounter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ") "
BYPASSARC2:
                    counter_X = counter_X + 1
                    drawcounter = drawcounter + 1
                Loop

                d22 = d22 & ")"
                writeobject_1.WriteLine(d22)
                writeobject_1.WriteLine("   )")
                aXX = aXX + 1
                ' This step plus the one taken at the header gives the same header + count + 2
                ' stride: header 0 with count 3 ends its run at 4 and moves on to 5.
                drawcounter = drawcounter + 1
                counter_X = 0
            Loop
        End If

        ' y6 starts at 8 so each text uses the TC code written for it in CODEDEFS, in the same
        ' order.
        Dim y6 As Single = 8
        Dim text_ref_2 As Integer = 0

        If Not pData.int_text_string Is Nothing Then
            For Each int_text_string In pData.int_text_string
                ' The text is written between quotes as stored; its position is scaled and offset,
                ' and Math.Round without digits gives whole numbers.
                writeobject_1.WriteLine("   (TEXT TX" & text_ref_2 & " " & Chr(34) & int_text_string & Chr(34) & " TC" & y6 & " " & pData.int_text_layer(text_ref_2) & " (PT " & Math.Round(pData.int_text_x(text_ref_2) * CADSTAR_multiply + CADSTAR_Offset) & " " & Math.Round(pData.int_text_y(text_ref_2) * CADSTAR_multiply + CADSTAR_Offset) & "))")

                text_ref_2 = text_ref_2 + 1
                y6 = y6 + 1
            Next
        End If


        Dim pin_counter As Integer = 0
        ' One PAD per int_pin_x entry, numbered from 1. Coordinates come from index pin_counter,
        ' while the padstack name and rotation use pin_counter + 1 because those tables are
        ' indexed by pin number.
        For Each startpoint_X In pData.int_pin_x
            pinname = CStr(startpoint_X)
            ' Pin 1 at (0.5, -1) is written at (10050000, 9900000) with pin_padstackname(1) on
            ' layer TOP.
            writeobject_1.WriteLine("   (PAD " & pin_counter + 1 & " " & "(PT " & Math.Round(pData.int_pin_x(pin_counter) * CADSTAR_multiply + CADSTAR_Offset, 0) & " " & Math.Round(pData.int_pin_y(pin_counter) * CADSTAR_multiply + CADSTAR_Offset, 0) & ") " & pin_padstackname(pin_counter + 1) & " TOP")
            ' The rotation text is multiplied by 1000 and rounded. "90" becomes 90000, and a
            ' fractional "22.5" becomes 22500.
            writeobject_1.WriteLine("     (ORIENT " & Math.Round(CSng(padstackrot(pin_counter + 1)) * 1000, 0) & ")")
            ' Every pad gets the same four exit directions.
            writeobject_1.WriteLine("    (EXITS N E S W)")
            writeobject_1.WriteLine("   )")

            pin_counter = pin_counter + 1
        Next
        Dim layer_text As String
        Dim pin_Count2 As Integer
        If Not pData.int_label_layer Is Nothing Then
            pin_Count2 = 0

            For Each layer_text In pData.int_label_layer

                If pData.labeltextstring(pin_Count2) = "REF-DES" Then
                    If layer_text = "LayerNumRef 6" Then

                    End If

                End If


                If pData.labeltextstring(pin_Count2) = "PART-TYPE" Then

                End If

                pin_Count2 = pin_Count2 + 1
            Next
        End If


        ' Component and part name locations sit at the symbol origin on LAY16 and LAY12, the top
        ' silk and top assembly layers declared above, with text codes TC3 and TC4.
        writeobject_1.WriteLine("   (TEXTLOC COMP_NAME TC3 LAY16 " & "(PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & "))")
        writeobject_1.WriteLine("   (TEXTLOC PART_NAME TC4 LAY12 " & "(PT " & Math.Round(CADSTAR_Offset, 0) & " " & Math.Round(CADSTAR_Offset, 0) & "))")

        ' Closes the SYMDEF, the LIBRARY section and the outer block in that order, then the file.
        writeobject_1.WriteLine("  )")
        writeobject_1.WriteLine(" )")
        writeobject_1.WriteLine(")")
        writeobject_1.WriteLine()
        writeobject_1.Close()

    End Sub

    ''' <summary>
    ''' Stores the output configuration that Write, map_layers and map_layername read for layer
    ''' names and codes, so it is set before any of them can run.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        MyBase.New()

        Me.Config = ConfigFormat
        CADSTAR_VERSION = "7.0"

    End Sub
End Class
