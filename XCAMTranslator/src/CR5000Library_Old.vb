' Writes one footprint as a nested, parenthesised text file opening with "(ftf" and, when
' Config.DirectImport is set, runs an external import tool on it. write_padstack_to_array, an
' override the base class calls, fills a PAD buffer passed in by the caller and appends padstack
' blocks to CR5000_padstack_join_write, which Write prints in the padstacks section and clears at
' its end. Write emits the header and layers, pads and padstacks, outlines from the draw arrays,
' surfaces and lines from the AC arrays, and one toeprint per pin. map_layers supplies layer
' names, and "X" is the name that the padstack loop and the drawing code skip.
Imports System.IO
Imports Scripting
Imports PrilaRo.PCBVariables

Public Class CR5000Library_Old
    Inherits LineArrayLibrary
    Dim CR5000_VERSION As String = "Rev10"
    ''' <summary>
    ''' Write clears this field through Me and otherwise works with a local array of the same name,
    ''' which shadows the field inside that method.
    ''' </summary>
    Dim padstack_rot_array() As String
    ''' <summary>
    ''' Collects padstack blocks across calls to write_padstack_to_array for the footprint being
    ''' written; each call whose first layer is TOP adds one complete "(padstack ...)" block. Write
    ''' prints the whole text once and then sets it to Nothing, so it must not be cleared between
    ''' those calls or earlier padstacks would be lost. Starting from Nothing is harmless because
    ''' &amp; treats Nothing as an empty string.
    ''' </summary>
    Dim CR5000_padstack_join_write As String
    ''' <summary>
    ''' Scale applied to every length before it is written: a width of 0.5 becomes 50000 and a
    ''' coordinate of -0.25 becomes -25000. It is a Single, so the products are computed in single
    ''' precision. Where the code calls Math.Round the result is a whole number; elsewhere the
    ''' product is printed as it stands.
    ''' </summary>
    Dim CR5000_multiply As Single = 100000
    ''' <summary>
    ''' Holds the text of one drawing item while Write builds it. It is reset to an empty string at
    ''' the start of each pass of the drawing loop and written to the file only after all of the
    ''' item's points have been added.
    ''' </summary>
    Dim CR5000_Line_Join As String
    Public CR5000Import As StreamWriter = Nothing 'Declare the Line file for CR5000
    ''' <summary>
    ''' When set, Write passes this path to the import tool as the output library in place of the
    ''' default built from LibraryName.
    ''' </summary>
    Public FTPLibrary As String = Nothing

    ''' <summary>
    ''' Builds the output for one padstack whose entries in pData's pad arrays start at
    ''' PadstackStart: that index holds the layer count, and the following indexes hold one layer
    ''' entry each. Nothing is emitted unless the first entry's layer is "TOP". For such a padstack
    ''' it appends PAD blocks to CR5000_padstack_write and one padstack block to
    ''' CR5000_padstack_join_write. The first entry's shape code picks the geometry kind for every
    ''' PAD the call writes, including inner layers.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_array(ByVal PadstackStart As Integer, ByRef CR5000_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
        Dim total_layers As Single
        Dim token As String, element() As String, pnumber As String
        Dim i As Integer, found As Boolean, padstack_pins() As String, pin As Single

        total_layers = pData.int_pad_Layer.GetUpperBound(0)
        element = Split(mystring, " ")
        ' The inner-layer loops in each shape branch start from here, so they read entries
        ' PadstackStart+4 onward. Entry +1 is written as the top pad, entry +2 as the bottom pad
        ' when drilled, and entry +3 is not written by this method. With a layer count of 5, the
        ' loop runs for i = 3 and 4 and writes entries +4 and +5.
        i = 3
        ' This test gates both buffers: for any other first-layer name the method adds nothing and
        ' only advances write_padstack_counter.
        If pData.int_pad_Layer(PadstackStart + 1) = "TOP" Then
            ' Oblong branch. The PAD name joins the shape code, the scaled width and the scaled
            ' length with "X", so width 0.5 and length 1.5 give "OFX50000X150000". The connect and
            ' noconnect entries below rebuild the same name, so any change to the name format must
            ' be made everywhere it is built.
            If pData.int_pad_shape(PadstackStart + 1) = "OF" Then
                CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                ' Both ctime and utime take Date_time, so the created and updated stamps of every
                ' PAD and padstack written in a call are identical.
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          (oblong" & vbNewLine
                ' The oblong is a stroke of this width between two points on the X axis at plus
                ' and minus (length - width) / 2, so the point spacing plus one width equals the
                ' pad length. With width 0.5 and length 1.5: 75000 - 25000 = 50000, giving PT
                ' -50000 0 and PT 50000 0.
                CR5000_padstack_write = CR5000_padstack_write & "            (width " & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            (PT -" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + 1) * CR5000_multiply / 2 & " 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            (PT " & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + 1) * CR5000_multiply / 2 & " 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          )" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        )" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "      )" & vbNewLine
                'Writing for FTF - Joined
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "(padstack " & mystring2 & "_" & write_padstack_counter + 1 & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (cuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (uuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (utime " & Date_time & ")" & vbNewLine
                ' drillplated comes from the base class. Only the exact value "N" gives NONPLATED;
                ' every other value, including Nothing, gives PLATED.
                If drillplated = "N" Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type NONPLATED)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type PLATED)" & vbNewLine
                ' A DrillSize of zero means no hole: the padstack is marked NONTHROUGH and no hole
                ' geometry follows. Otherwise the hole is a circle with radius DrillSize *
                ' CR5000_multiply / 2, passed through Math.Round, so a drill of 0.3 gives a radius
                ' of 15000. Math.Round sends exact halves to the even neighbour.
                If DrillSize = 0 Then
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode NONTHROUGH)" & vbNewLine
                Else
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode THROUGH)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(hole (footLayer HOLE)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "         " & "(geometry" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "           " & "(circle " & Math.Round(DrillSize * CR5000_multiply / 2) & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "             " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "           " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "         " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "       " & ")" & vbNewLine
                End If
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(panelUse NO)" & vbNewLine
                ' The top pad set always names Config.usrLayerNameElecT as its layer, not the
                ' layer stored for entry +1, which holds the marker "TOP". Connect and noconnect
                ' both refer to the same first-entry PAD.
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecT & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine

                ' Drilled padstacks also get a bottom side: a PAD whose geometry reads entry
                ' PadstackStart+2 and a padSet on Config.usrLayerNameElecB. The bottom PAD's name
                ' and both bottom pad references are built from entry +1's shape and sizes, while
                ' the width and end points of the oblong come from entry +2.
                If DrillSize <> 0 Then
                    'Writing for FTF
                    CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          (oblong" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            (width " & pData.int_pad_width(PadstackStart + 2) * CR5000_multiply & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            (PT -" & pData.int_pad_length(PadstackStart + 2) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + 2) * CR5000_multiply / 2 & " 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            (PT " & pData.int_pad_length(PadstackStart + 2) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + 2) * CR5000_multiply / 2 & " 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          )" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        )" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "      )" & vbNewLine

                    'Writing for FTF - Joined

                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecB & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                ' Extra layers are written only when the stored layer count exceeds 3. Entries
                ' whose layer is Nothing or "X" write nothing but still advance i, so every index
                ' up to the count is visited once.
                If pData.int_pad_layer_count(PadstackStart) > 3 Then
                    ' Do Until tests for equality, so i must reach the count in steps of one from
                    ' 3; the > 3 guard above ensures the count lies ahead of the start.
                    Do Until i = pData.int_pad_layer_count(PadstackStart)
                        'Writing for FTF
                        If pData.int_pad_Layer(PadstackStart + i + 1) = Nothing Then
                        ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = "X" Then
                        Else
                            CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          (oblong" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            (width " & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            (PT -" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply / 2 & " 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            (PT " & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply / 2 - pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply / 2 & " 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          )" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        )" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "      )" & vbNewLine

                            'Writing for FTF - Joined

                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & pData.int_pad_Layer(PadstackStart + i + 1) & ")" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                        End If
                        i = i + 1
                    Loop
                End If

            ElseIf pData.int_pad_shape(PadstackStart + 1) = "R" Then
                CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & "(photo FLASH)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & "(panelUse YES)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & "(geometry" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(circle " & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply / 2 & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "              " & "(pt 0 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                'Writing for FTF - Joined

                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "(padstack " & mystring2 & "_" & write_padstack_counter + 1 & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (cuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (uuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (utime " & Date_time & ")" & vbNewLine
                If drillplated = "N" Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type NONPLATED)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type PLATED)" & vbNewLine
                ' Here the throughMode choice and the hole block are two separate tests on
                ' DrillSize = 0; together they emit the same records as the single If-Else of the
                ' oblong branch.
                If DrillSize = 0 Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode NONTHROUGH)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode THROUGH)" & vbNewLine
                If DrillSize = 0 Then

                Else
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(hole (footLayer HOLE)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(geometry" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "           " & "(circle " & Math.Round(DrillSize * CR5000_multiply / 2) & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "                " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "              " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(panelUse NO)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecT & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine

                ' The bottom PAD of a drilled round padstack draws its circle from entry +2's
                ' width, so a width of 0.8 gives a radius of 40000, while its name is still built
                ' from entry +1.
                If DrillSize <> 0 Then
                    'Writing for FTF
                    CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(circle " & pData.int_pad_width(PadstackStart + 2) * CR5000_multiply / 2 & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                    'Writing for FTF - Joined

                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecB & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                ' As in the oblong branch, inner entries are drawn with this branch's geometry
                ' kind: an inner entry keeps its own shape letter in its PAD name but is still
                ' written as a circle.
                If pData.int_pad_layer_count(PadstackStart) > 3 Then
                    Do Until i = pData.int_pad_layer_count(PadstackStart)
                        'Writing for FTF
                        If pData.int_pad_Layer(PadstackStart + i + 1) = Nothing Then
                        ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = "X" Then
                        Else
                            CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          (circle " & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply / 2 & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            (pt 0 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          )" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        )" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "      )" & vbNewLine

                            'Writing for FTF - Joined

                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & pData.int_pad_Layer(PadstackStart + i + 1) & ")" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                        End If

                        i = i + 1
                    Loop

                End If

            ElseIf pData.int_pad_shape(PadstackStart + 1) = "S" Then
                CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "      " & "(photo FLASH)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 10000)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                'Writing for FTF - Joined

                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "(padstack " & mystring2 & "_" & write_padstack_counter + 1 & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (cuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (uuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (utime " & Date_time & ")" & vbNewLine
                If drillplated = "N" Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type NONPLATED)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type PLATED)" & vbNewLine
                If DrillSize = 0 Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode NONTHROUGH)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode THROUGH)" & vbNewLine
                If DrillSize = 0 Then

                Else
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(hole (footLayer HOLE)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(geometry" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "           " & "(circle " & Math.Round(DrillSize * CR5000_multiply / 2) & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "                " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "              " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(panelUse NO)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecT & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine

                If DrillSize <> 0 Then
                    'Writing for FTF
                    CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                    ' The bottom square takes entry +2's width for both of its sides.
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + 2) * CR5000_multiply & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_width(PadstackStart + 2) * CR5000_multiply & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                    'Writing for FTF - Joined
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecB & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                If pData.int_pad_layer_count(PadstackStart) > 3 Then
                    Do Until i = pData.int_pad_layer_count(PadstackStart)
                        'Writing for FTF
                        If pData.int_pad_Layer(PadstackStart + i + 1) = Nothing Then
                        ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = "X" Then
                        Else
                            CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine
                            'Writing for FTF - Joined

                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & pData.int_pad_Layer(PadstackStart + i + 1) & ")" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                        End If
                        i = i + 1
                    Loop

                End If

            Else
                CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "      " & "(photo FLASH)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & ")" & vbNewLine
                ' The height comes from the length, which makes this the only rectangle branch
                ' whose pads can be non-square.
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                'Writing for FTF - joined

                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "(padstack " & mystring2 & "_" & write_padstack_counter + 1 & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (cuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (uuser zuken)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (ctime " & Date_time & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & "; (utime " & Date_time & ")" & vbNewLine
                If drillplated = "N" Then CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type NONPLATED)" & vbNewLine _
                Else CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(type PLATED)" & vbNewLine
                If DrillSize = 0 Then
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode NONTHROUGH)" & vbNewLine
                Else
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(throughMode THROUGH)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(hole (footLayer HOLE)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(geometry" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & Chr(9) & "           " & "(circle " & Math.Round(DrillSize * CR5000_multiply / 2) & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "                " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "              " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If

                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(panelUse NO)" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecT & ")" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine

                If DrillSize <> 0 Then
                    'Writing for FTF
                    CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + 2) * CR5000_multiply & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_length(PadstackStart + 2) * CR5000_multiply & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                    CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                    'Writing for FTF - Joined
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & Config.usrLayerNameElecB & ")" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + 1) & "X" & pData.int_pad_width(PadstackStart + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + 1) * CR5000_multiply & "))" & vbNewLine
                    CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                End If
                If pData.int_pad_layer_count(PadstackStart) > 3 Then
                    Do Until i = pData.int_pad_layer_count(PadstackStart)
                        'Writing for FTF
                        If pData.int_pad_Layer(PadstackStart + i + 1) = Nothing Then
                        ElseIf pData.int_pad_Layer(PadstackStart + i + 1) = "X" Then
                        Else
                            CR5000_padstack_write = CR5000_padstack_write & "      (PAD " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(cuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(uuser zuken)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(ctime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ";(utime " & Date_time & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(photo FLASH)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(panelUse YES)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & "(geometry" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          " & "(rectangle" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(pt 0 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(width " & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(height " & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(rAngle 90.000000)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(outlineWidth 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillWidth 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "            " & "(fillAngle 0)" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "          " & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "        " & ")" & vbNewLine
                            CR5000_padstack_write = CR5000_padstack_write & "      " & ")" & vbNewLine

                            'Writing for FTF - joined

                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & "(padSet (footLayer " & pData.int_pad_Layer(PadstackStart + i + 1) & ")" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(connect   (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "            " & "(noconnect (pad " & pData.int_pad_shape(PadstackStart + i + 1) & "X" & pData.int_pad_width(PadstackStart + i + 1) * CR5000_multiply & "X" & pData.int_pad_length(PadstackStart + i + 1) * CR5000_multiply & "))" & vbNewLine
                            CR5000_padstack_join_write = CR5000_padstack_join_write & "          " & ")" & vbNewLine
                        End If
                        i = i + 1
                    Loop

                End If

            End If

            ' Closes the "(padstack" opened by whichever shape branch ran; placing it after the
            ' branches gives each block exactly one closing parenthesis.
            CR5000_padstack_join_write = CR5000_padstack_join_write & "        " & ")" & vbNewLine
            If pData.int_ac_used = True Then
                padstack_pins = Split(padstack_pin_numbers(padstack_count), ",")
                pin = 0
                found = False
                For Each pnumber In pData.int_pad_polypin
                    For Each token In padstack_pins
                        If token = pnumber Then
                        End If
                    Next token
                    pin = pin + 1
                Next
            End If
        End If
        ' The counter is raised on every call, TOP or not, so the suffixes count calls rather than
        ' written padstacks: if the second of three calls is not TOP, the written names end in _1
        ' and _3.
        write_padstack_counter = write_padstack_counter + 1

    End Sub
    ''' <summary>
    ''' This override has no body, so calling it writes nothing; the padstack text in this class
    ''' comes from the buffers that write_padstack_to_array fills.
    ''' </summary>
    Protected Overrides Sub write_padstack_to_file(ByVal PadstackStart As Integer, ByRef Cadstar_padstack_write As String, ByVal mystring As String, ByVal mystring2 As String, ByVal mystring3 As String, ByVal DrillSize As Single, ByVal padstackname() As String, ByVal padstack_count As Integer)
    End Sub


    ''' <summary>
    ''' Translates a numeric layer code into the name written to the file. The code -2 becomes the
    ''' marker "TOP" that write_padstack_to_array tests for; -1, 0, the 3D code and any unmatched
    ''' code become "X". The remaining codes are compared in order with the configured usrPadsLayer
    ''' values, and the first match returns its Config name. As a result, equal configured codes
    ''' resolve to the earlier test (silk before assembly), and a configured -2, -1 or 0 can never
    ''' return its Config name.
    ''' </summary>
    Protected Overrides Function map_layers(ByVal layer_number As Integer) As String
        Dim return_layer As String = Nothing
        'Begin:mapping of layers for pads
        If layer_number = -2 Then
            return_layer = "TOP"
        ElseIf layer_number = -1 Then
            return_layer = "X"
        ElseIf layer_number = 0 Then
            return_layer = "X"
        ElseIf layer_number = 0 Then
            return_layer = "X"
        ElseIf layer_number = usrPadsLayerSilk Then
            return_layer = Config.usrLayerNameSilk
        ElseIf layer_number = usrPadsLayerAssy Then
            return_layer = Config.usrLayerNameAssy
        ElseIf layer_number = usrPadsLayerCY Then
            return_layer = Config.usrLayerNameCY
        ElseIf layer_number = usrPadsLayerElecT Then
            return_layer = Config.usrLayerNameElecT
        ElseIf layer_number = usrPadsLayerElecB Then
            return_layer = Config.usrLayerNameElecB
        ElseIf layer_number = usrPadsLayerSmask Then
            return_layer = Config.usrLayerNameSmask
        ElseIf layer_number = usrPadsLayerPmask Then
            return_layer = Config.usrLayerNamePmask
        ElseIf layer_number = usrPadsLayerSmaskb Then
            return_layer = Config.usrLayerNameSmaskb
        ElseIf layer_number = usrPadsLayerPmaskb Then
            return_layer = Config.usrLayerNamePmaskb
        ElseIf layer_number = usrPadsLayer3D Then
            return_layer = "X"
        Else
            return_layer = "X"
        End If


        Return return_layer
    End Function

    ''' <summary>
    ''' Writes the whole footprint file in one pass, then optionally imports it. LibraryName names
    ''' the default output library and the warning and error files, and Extension is appended to the
    ''' written file's name. An error raised before the file is closed is rethrown after closing it;
    ''' an error during the import step ends the method normally once the buffers are cleared.
    ''' </summary>
    Public Overrides Sub Write(ByVal LibraryName As String, ByVal Extension As String)
        Dim poly_pin As String
        Dim Circle_Join_X As Double, Circle_Join_Y As Double
        Dim Circle_Mid_X, Circle_Mid_Y As Single
        Dim Radio_Angle As Double, Arc_Angle As Single
        Dim ArcDirection As String
        Dim counter_count As Integer
        Dim Line_Join_Layer As String, DrawNumber_int As Integer
        Dim Pad_center_x_y() As String
        Dim Pad_distance_we_calculated As Single
        Dim draw_number As Single, Draw_Layer As String, Draw_Pin As String, Draw_width As Single
        Dim AC_draw_number As Single, Stream_draw As String, counter_draw As Single
        Dim counter_rot, skip_draw_line_count As Integer
        Dim AcStart_X, AcStart_Y, AcEnd_X, AcEnd_Y, AngleByPass, AngleExtent, CircleCenterX, CircleCenterY As Single
        Dim Radius As Single
        Dim pivitO_X, pivitO_Y, Circle_div_part, Circle_div_Angle As Single
        Dim group_Line1, group_Line2 As String
        Dim groupname_Row() As String
        Dim Layertext As String
        ' These local arrays are indexed by pin number, from 0 to pin count + 1.
        ' padstack_rot_array holds each pin's padstack name and groupname_array its angle text.
        ' The toeprint loop reads slot PinCount + 1, so pins are treated as numbered from 1 and
        ' slot 0 is not read there.
        Dim padstack_rot_array(CInt(pData.int_pin_count) + 1) As String
        Dim groupname_array(CInt(pData.int_pin_count) + 1) As String
        Dim skip_first As Boolean = True
        Dim comp_pads_write As String
        Dim PinCount As Integer
        Dim FSO As New Scripting.FileSystemObject
        ' The file is created, replacing any existing one, under the name with '/' replaced by
        ' '_', the same name the import step uses. The import step builds its path with a fixed
        ' .ftf extension. Direct import therefore expects Extension to be ".ftf".
        Dim myfile As TextStream = FSO.CreateTextFile(Config.LibraryDirectory & "\" & Replace(pData.int_decalname, "/", "_") & Extension, True)
        ' Error handling starts only after the file exists, so a failure inside CreateTextFile is
        ' raised directly without passing through Write_Failed.
        On Error GoTo Write_Failed

        ' Me is needed because the local padstack_rot_array declared above hides the field within
        ' this method.
        Me.padstack_rot_array = Nothing
        ' Both mapping calls run before any output. map_padstacks returns the text for the pads
        ' section, and the padstacks section prints CR5000_padstack_join_write as it stands after
        ' these calls.
        map_associated_to_poly()
        comp_pads_write = map_padstacks()
        ' Storing the '/'-free name back into pData makes the footprint name written below match
        ' the file name. The change stays in pData after this method returns.
        pData.int_decalname = Replace(pData.int_decalname, "/", "_")
        ' The file is a single nested list: a header, the technology definitions, and then a
        ' footprint container holding the pads, the padstacks and the footprint itself.
        myfile.WriteLine("(ftf")
        myfile.WriteLine("  " & "(header")
        myfile.WriteLine("    " & "(version 2.0)")
        myfile.Write("    " & "(unit DBUNIT")
        myfile.WriteLine(")")
        myfile.WriteLine("    " & "(timeZone GMT0)")
        myfile.WriteLine("    " & "; (ctime " & Date_time & ")")
        myfile.WriteLine("    " & "; (utime " & Date_time & ")")
        myfile.WriteLine("    " & "; (cuser zuken)")
        myfile.WriteLine("    " & "; (uuser ""Contoso CR5000 LP wizard"")")
        myfile.WriteLine("  " & ")")
        myfile.WriteLine("  " & "(technologyContainer")
        myfile.WriteLine("    " & "(technology FootprintDB")
        ' Layer types are declared for each configured layer name plus a fixed HOLE layer. HOLE is
        ' the footLayer that write_padstack_to_array names for drill holes, and the configured
        ' names are the ones the pad sets and map_layers return.
        myfile.WriteLine("      " & "(footprintLayer")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameElecT & " (type" & " CONDUCTIVE" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameElecB & " (type" & " CONDUCTIVE" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameSmask & " (type" & " SOLDERRESIST" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameSmaskb & " (type" & " SOLDERRESIST" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameCY & " (type" & " COMPAREA" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameSilk & " (type" & " SYMBOLMARK" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNameAssy & " (type" & " SYMBOLMARK" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNamePmask & " (type" & " METALMASK" & "))")
        myfile.WriteLine("        " & "(layer " & Config.usrLayerNamePmaskb & " (type" & " METALMASK" & "))")
        myfile.WriteLine("        " & "(layer HOLE (type" & " HOLE" & "))")
        myfile.WriteLine("      " & ")")
        myfile.WriteLine("    " & ")")
        ' A second technology with one undefined layer is written unchanged for every footprint.
        myfile.WriteLine("    " & "(technology ToEditPad")
        myfile.WriteLine("      " & "(footprintLayer")
        myfile.WriteLine("        " & "(layer unnamed (type UNDEFINED))")
        myfile.WriteLine("      " & ")")
        myfile.WriteLine("    " & ")")
        myfile.WriteLine("  " & ")")
        myfile.WriteLine("  " & "(footprintContainer")
        ' Every padstack is put in the single group named default, which each toeprint below names
        ' when it places its padstack.
        myfile.WriteLine("    " & "(padstackGroups")
        myfile.WriteLine("      " & "(padstackGroup default)")
        myfile.WriteLine("    " & ")")
        myfile.WriteLine("    " & "(pads")
        myfile.WriteLine(comp_pads_write)
        myfile.WriteLine("      " & ")")
        myfile.WriteLine("      " & "(padstacks")
        ' This buffer is printed once per footprint. Because it is cleared only at the end of
        ' Write, it holds exactly the padstacks appended since the previous Write finished.
        myfile.WriteLine(CR5000_padstack_join_write)
        myfile.WriteLine("        " & ")")
        myfile.WriteLine("      " & "(footprints")
        myfile.WriteLine("        " & "(footprint " & pData.int_decalname)
        myfile.WriteLine("          " & "; (cuser zuken)")
        myfile.WriteLine("          " & "; (uuser zuken)")
        myfile.WriteLine("          " & "; (ctime " & Date_time & ")")
        myfile.WriteLine("          " & "; (utime " & Date_time & ")")
        ' These footprint attributes are fixed; nothing in pData changes polarity or panel use.
        myfile.WriteLine("          " & "(polarity YES)")
        myfile.WriteLine("          " & "(panelUse NO)")
        myfile.WriteLine("          " & "(heelprint")
        myfile.WriteLine("            " & "(layout")
        ' PinCount is reused as a general counter: first as the padstack index in the loop below,
        ' then as a position in the draw arrays, then in the AC arrays, and last as the pin index
        ' for toeprints. Each use begins by setting it to 0.
        PinCount = 0

        ' Spreads each padstack's pin list onto per-pin slots. padstack_pin_numbers(k) is a
        ' comma-separated list of the pins using padstack k, and padstack_pin_rot(k) lists their
        ' angles in the same order. For k = 0 with "1,2," and "90,90", slots 1 and 2 receive
        ' padstackname(0) and "90", and the empty token after the trailing comma is skipped. A
        ' non-numeric pin token, or one above pin count + 1, raises an error that goes to
        ' Write_Failed.
        For Each group_Line1 In padstack_pin_numbers
            counter_rot = 0
            Pad_center_x_y = Split(group_Line1, ",")
            groupname_Row = Split(padstack_pin_rot(PinCount), ",")
            For Each group_Line2 In Pad_center_x_y
                If group_Line2 <> "" Then
                    padstack_rot_array(group_Line2) = padstackname(PinCount)
                    groupname_array(group_Line2) = groupname_Row(counter_rot)
                    ' The first angle seen, which belongs to the first pin of padstack 0, becomes
                    ' the default angle for any pin that no list mentions. The default stays 0 if
                    ' padstack 0 lists no pins, and non-numeric angle text there fails the
                    ' conversion and goes to Write_Failed.
                    If PinCount = 0 Then
                        If counter_rot = 0 Then
                            Pad_distance_we_calculated = groupname_Row(counter_rot)
                        End If
                    End If
                    counter_rot = counter_rot + 1
                End If
            Next
            PinCount = PinCount + 1
        Next
        ' Pins that no list mentions fall back to the first padstack name and the default angle,
        ' so every slot, including slot 0, holds a value before the toeprints are written.
        PinCount = 0
        For Each poly_pin In padstack_rot_array
            If poly_pin = "" Then
                padstack_rot_array(PinCount) = padstackname(0)
            End If
            PinCount = PinCount + 1
        Next
        PinCount = 0
        For Each poly_pin In groupname_array
            If poly_pin = "" Then
                ' The default angle is a Single stored back as text, so an angle read as "90.0" is
                ' written for unlisted pins as "90".
                groupname_array(PinCount) = Pad_distance_we_calculated
            End If
            PinCount = PinCount + 1
        Next
        If pData.int_draw_Linemap IsNot Nothing Then
            For Each Line_Join_Layer In pData.int_draw_Linemap
            Next

        End If
        Stream_draw = Nothing
        Draw_Layer = Nothing
        'Begin: Writing lines, circles and outlines
        AngleByPass = 0
        AngleExtent = 5
        PinCount = 0
        skip_draw_line_count = 0
        ' The draw arrays run in parallel. Each item is a header entry whose int_draw_count is its
        ' point count n, followed by n point entries, and the first of these must have count 0.
        ' For a header at index h, the next header is read at h + n + 2. The loop ends when
        ' PinCount equals the upper bound + 2, that is, when the last item's last point sits
        ' exactly at the upper bound.
        If pData.int_draw_count IsNot Nothing Then
            DrawNumber_int = pData.int_draw_count.GetUpperBound(0)
            Do Until PinCount = DrawNumber_int + 2
                CR5000_Line_Join = ""

                ' A count of 0 marks a point entry. Jumping to Create_Line continues the item
                ' already loaded instead of reading a new header.
                If pData.int_draw_count(PinCount) = 0 Then GoTo Create_Line
                ' The header supplies the type, point count, layer and width for the whole item;
                ' these values stay in the variables while GoTo passes consume the item's points.
                Stream_draw = pData.int_draw_type(PinCount)
                draw_number = pData.int_draw_count(PinCount)
                Draw_Layer = pData.int_draw_layer(PinCount)
                Draw_width = pData.int_draw_width(PinCount)
                If Draw_Layer <> "X" AndAlso Stream_draw <> "KPTCIR" Then
                    If Stream_draw = "CIRCLE" Then
                        AngleExtent = AngleExtent + 1
                    End If

                End If
                ' After a header, PinCount steps to the first point, and Continue Do restarts the
                ' loop, which clears CR5000_Line_Join and then finds count 0 at that point.
                AngleByPass = AngleByPass + 1
                PinCount = PinCount + 1
                Continue Do
' Reached only by GoTo from Create_Line while skip_draw_line_count is below draw_number - 1. Each
' type branch below consumes points, advancing PinCount and skip_draw_line_count together.
Next_line:
                ' A circle is stored as the two ends of a diameter, and equal y values mean the
                ' diameter is horizontal: the radius is half the x distance and the centre lies
                ' midway between the points. Points (0, 0) and (1, 0) give radius 0.5 and centre
                ' (0.5, 0), written as r 50000 with begin and end both at (100000, 0), a full turn
                ' from the rightmost point back to itself.
                If Stream_draw = "CIRCLE" Then
                    If pData.int_draw_y(PinCount + 1) = pData.int_draw_y(PinCount) Then
                        If Draw_Layer <> "X" Then
                            If pData.int_draw_x(PinCount + 1) > pData.int_draw_x(PinCount) Then

                                Radius = (pData.int_draw_x(PinCount + 1) - pData.int_draw_x(PinCount)) / 2
                                Circle_Mid_X = pData.int_draw_x(PinCount) + Radius
                            Else
                                Radius = (pData.int_draw_x(PinCount) - pData.int_draw_x(PinCount + 1)) / 2
                                Circle_Mid_X = pData.int_draw_x(PinCount + 1) + Radius
                            End If
                            Circle_Mid_Y = pData.int_draw_y(PinCount)
                            Radius = Math.Round(Radius * CR5000_multiply)
                            Circle_Mid_X = Math.Round(Circle_Mid_X * CR5000_multiply)
                            Circle_Mid_Y = Math.Round(Circle_Mid_Y * CR5000_multiply)
                            myfile.WriteLine("              " & "(layer (footLayer " & Draw_Layer & ")")
                            myfile.WriteLine("                " & "(line")
                            myfile.WriteLine("                  " & "(geometry")
                            myfile.WriteLine("                    " & "(line")
                            myfile.WriteLine("                      " & "(vertex")
                            myfile.WriteLine("                        " & "(arc CW")
                            myfile.WriteLine("                          " & "(r " & Radius & ")")
                            myfile.WriteLine("                          " & "(begin")
                            myfile.WriteLine("                            " & "(pt " & CStr(Math.Round(Circle_Mid_X + Radius)) & " " & CStr(Math.Round(Circle_Mid_Y)))
                            myfile.WriteLine("                              " & "(width " & CStr(Math.Round(Draw_width * CR5000_multiply)) & ")")
                            myfile.WriteLine("                            " & ")")
                            myfile.WriteLine("                          " & ")")
                            myfile.WriteLine("                          " & "(center -1 0)")
                            myfile.WriteLine("                          " & "(end")
                            myfile.WriteLine("                            " & "(pt " & CStr(Math.Round(Circle_Mid_X + Radius)) & " " & CStr(Math.Round(Circle_Mid_Y)))
                            myfile.WriteLine("                              " & "(width " & CStr(Math.Round(Draw_width * CR5000_multiply)) & ")")
                            myfile.WriteLine("                            " & ")")
                            myfile.WriteLine("                          " & ")")
                            myfile.WriteLine("                        " & ")")
                            myfile.WriteLine("                      " & ")")
                            myfile.WriteLine("                    " & ")")
                            myfile.WriteLine("                  " & ")")
                            myfile.WriteLine("                " & ")")
                            myfile.WriteLine("              " & ")")
                        End If
                        ' Both circle points are consumed in a single pass: one step here, then
                        ' the + 2 at Create_Line lands on the next header. On a layer named "X"
                        ' nothing is written, but the same steps are taken, which keeps later
                        ' items aligned.
                        skip_draw_line_count = skip_draw_line_count + 1
                        PinCount = PinCount + 1

                    Else
                        ' Otherwise the diameter is taken as vertical: the radius comes from the y
                        ' distance, and the centre's x is taken from the first point alone, so any
                        ' difference in x between the two points is ignored.
                        If Draw_Layer <> "X" Then
                            If pData.int_draw_y(PinCount + 1) > pData.int_draw_y(PinCount) Then

                                Radius = (pData.int_draw_y(PinCount + 1) - pData.int_draw_y(PinCount)) / 2
                                Circle_Mid_Y = pData.int_draw_y(PinCount) + Radius
                            Else
                                Radius = (pData.int_draw_y(PinCount) - pData.int_draw_y(PinCount + 1)) / 2
                                Circle_Mid_Y = pData.int_draw_y(PinCount + 1) + Radius
                            End If
                            Circle_Mid_X = pData.int_draw_x(PinCount)
                            Radius = Math.Round(Radius * CR5000_multiply)
                            Circle_Mid_X = Math.Round(Circle_Mid_X * CR5000_multiply)
                            Circle_Mid_Y = Math.Round(Circle_Mid_Y * CR5000_multiply)
                            myfile.WriteLine("              " & "(layer (footLayer " & Draw_Layer & ")")
                            myfile.WriteLine("                " & "(line")
                            myfile.WriteLine("                  " & "(geometry")
                            myfile.WriteLine("                    " & "(line")
                            myfile.WriteLine("                      " & "(vertex")
                            myfile.WriteLine("                        " & "(arc CW")
                            myfile.WriteLine("                          " & "(r " & Radius & ")")
                            myfile.WriteLine("                          " & "(begin")
                            myfile.WriteLine("                            " & "(pt " & CStr(Math.Round(Circle_Mid_X + Radius)) & " " & CStr(Math.Round(Circle_Mid_Y)))
                            myfile.WriteLine("                              " & "(width " & CStr(Math.Round(Draw_width * CR5000_multiply)) & ")")
                            myfile.WriteLine("                            " & ")")
                            myfile.WriteLine("                          " & ")")
                            myfile.WriteLine("                           " & "(center -1 0)")
                            myfile.WriteLine("                          " & "(end")
                            myfile.WriteLine("                            " & "(pt " & CStr(Math.Round(Circle_Mid_X + Radius)) & " " & CStr(Math.Round(Circle_Mid_Y)))
                            myfile.WriteLine("                              " & "(width " & CStr(Math.Round(Draw_width * CR5000_multiply)) & ")")
                            myfile.WriteLine("                            " & ")")
                            myfile.WriteLine("                          " & ")")
                            myfile.WriteLine("                        " & ")")
                            myfile.WriteLine("                      " & ")")
                            myfile.WriteLine("                    " & ")")
                            myfile.WriteLine("                  " & ")")
                            myfile.WriteLine("                " & ")")
                            myfile.WriteLine("              " & ")")
                        End If
                        skip_draw_line_count = skip_draw_line_count + 1
                        PinCount = PinCount + 1
                    End If
                ElseIf Stream_draw = "CLOSED" Then
                    'Checking wheather the layer is AC layer
                    If Draw_Layer = Config.usrLayerNameCY Then
                        CR5000_Line_Join = CR5000_Line_Join & "              " & "(layer (footLayer " & Draw_Layer & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                " & "(area" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & "(upperHeight 0)" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & "(lowerHeight 0)" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & "(geometry" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                    " & "(surface" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & "(outlineWidth 0)" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & "(fillWidth 0)" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & "(fillAngle 0.000000)" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & "(vertex" & vbNewLine
                        Do Until draw_number - 1 = skip_draw_line_count
                            'Begin Drawing of lines
                            If Draw_Layer <> "X" Then
                                ' A point whose int_draw_AA is non-zero is an arc: int_draw_AB
                                ' gives the start angle in degrees and int_draw_AA the sweep, with
                                ' a negative sweep meaning clockwise. The centre is the midpoint
                                ' of (AX1, AY1) and (AX2, AY2), and the radius is the distance
                                ' from that centre to the point's own x and y. The arc is replaced
                                ' by ten points spaced AA / 10 apart, and the point's own
                                ' coordinates are not written.
                                If pData.int_draw_AA(PinCount) <> 0 Then
                                    CircleCenterX = pData.int_draw_x(PinCount)
                                    CircleCenterY = pData.int_draw_y(PinCount)
                                    AngleByPass = pData.int_draw_AB(PinCount)
                                    AngleExtent = pData.int_draw_AA(PinCount)
                                    AcStart_X = pData.int_draw_AX1(PinCount)
                                    AcStart_Y = pData.int_draw_AY1(PinCount)
                                    AcEnd_X = pData.int_draw_AX2(PinCount)
                                    AcEnd_Y = pData.int_draw_AY2(PinCount)
                                    pivitO_X = (AcStart_X + AcEnd_X) / 2
                                    pivitO_Y = (AcStart_Y + AcEnd_Y) / 2

                                    ' A negative sweep selects clockwise and is then made
                                    ' positive, so the step size below is always positive and the
                                    ' direction alone decides whether the angle falls or rises.
                                    If AngleExtent < 0 Then
                                        ArcDirection = "CW"
                                        Radio_Angle = AngleByPass
                                        AngleExtent = -(AngleExtent)
                                    Else
                                        ArcDirection = "CCW"
                                        Radio_Angle = AngleByPass
                                    End If

                                    ' Two identical wrap steps bring the start angle into the
                                    ' range 0 to 360 for inputs from -720 up to 1080. For example,
                                    ' 800 becomes 440 and then 80, and -500 becomes -140 and then
                                    ' 220.
                                    If Radio_Angle > 360 Then
                                        Radio_Angle = Radio_Angle - 360
                                    ElseIf Radio_Angle < 0 Then
                                        Radio_Angle = Radio_Angle + 360
                                    End If
                                    If Radio_Angle > 360 Then
                                        Radio_Angle = Radio_Angle - 360
                                    ElseIf Radio_Angle < 0 Then
                                        Radio_Angle = Radio_Angle + 360
                                    End If

                                    ' Worked case: a bounding pair (-1, -1) and (1, 1) gives the
                                    ' centre (0, 0), and a point at (1, 0) gives radius 1. With AB
                                    ' 0 and AA 90 the step is 9, so points are written at 9, 18
                                    ' and so on up to 90 degrees, and the last one is PT 0 100000.
                                    Radius = Math.Sqrt((pivitO_X - CircleCenterX) * (pivitO_X - CircleCenterX) + (pivitO_Y - CircleCenterY) * (pivitO_Y - CircleCenterY))
                                    Circle_div_part = AngleExtent / 10
                                    Circle_div_Angle = 0
                                    Arc_Angle = Radio_Angle
                                    ' Circle_div_Angle counts from 0 to 10. The pass at 0 only
                                    ' advances the angle, and each of the ten later passes writes
                                    ' one point, so the final point lies exactly at the start
                                    ' angle plus the sweep.
                                    Do Until Circle_div_Angle = 11
                                        If Circle_div_Angle <> 0 Then
                                            ' The running angle is wrapped once per point because
                                            ' the quadrant tests below expect a value between 0
                                            ' and 360.
                                            If Arc_Angle > 360 Then
                                                Arc_Angle = Arc_Angle - 360
                                            ElseIf Arc_Angle < 0 Then
                                                Arc_Angle = Arc_Angle + 360
                                            End If

                                            Circle_Join_X = Math.Cos(Arc_Angle / 180 * Math.PI) * Radius
                                            Circle_Join_Y = Math.Sin(Arc_Angle / 180 * Math.PI) * Radius

                                            ' counter_count records the quadrant of the current
                                            ' angle. Each test overrides the one before it, so a
                                            ' boundary angle such as 90 or 180 belongs to the
                                            ' higher range.
                                            counter_count = 0
                                            ' For clockwise arcs the quadrant numbers run the
                                            ' other way, from 4 for 0 to 90 down to 1 for 270 and
                                            ' above. Only the counter-clockwise branch below then
                                            ' adjusts the signs.
                                            If ArcDirection = "CW" Then    'Clock Wiese
                                                If Arc_Angle >= 0 Then : counter_count = 4 : End If
                                                If Arc_Angle >= 90 Then : counter_count = 3 : End If
                                                If Arc_Angle >= 180 Then : counter_count = 2 : End If
                                                If Arc_Angle >= 270 Then : counter_count = 1 : End If

                                            Else    'C-Clock wise
                                                If Arc_Angle >= 0 Then : counter_count = 1 : End If
                                                If Arc_Angle >= 90 Then : counter_count = 2 : End If
                                                If Arc_Angle >= 180 Then : counter_count = 3 : End If
                                                If Arc_Angle >= 270 Then : counter_count = 4 : End If

                                                ' The forced signs are the ones cos and sin already
                                                ' have in each quadrant: both positive in 1, x
                                                ' negative in 2, both negative in 3, and y negative
                                                ' in 4. They take effect only where a near-zero
                                                ' result has the opposite sign, as at exactly 90
                                                ' degrees, where cos gives about 6e-17 and quadrant
                                                ' 2 makes it negative.
                                                If counter_count = 1 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                                ElseIf counter_count = 2 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                                ElseIf counter_count = 3 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                                ElseIf counter_count = 4 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                                End If
                                            End If
                                            ' Each point is the offset from the arc centre plus
                                            ' that centre, scaled and rounded to a whole number.
                                            ' In the area form each point is a bare PT with no
                                            ' width.
                                            CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((Circle_Join_X + pivitO_X) * CR5000_multiply, 0) & " " & Math.Round((Circle_Join_Y + pivitO_Y) * CR5000_multiply, 0) & ")" & vbNewLine
                                        End If

                                        If ArcDirection = "CW" Then
                                            Arc_Angle = Arc_Angle - Circle_div_part
                                        Else
                                            Arc_Angle = Arc_Angle + Circle_div_part
                                        End If
                                        Circle_div_Angle = Circle_div_Angle + 1
                                    Loop
                                Else
                                    ' A straight point is written at its own scaled, rounded
                                    ' coordinates: (0.25, -0.5) becomes PT 25000 -50000.
                                    CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((pData.int_draw_x(PinCount)) * CR5000_multiply, 0) & " " & Math.Round(pData.int_draw_y(PinCount) * CR5000_multiply, 0) & ")" & vbNewLine
                                End If
                            End If
                            ' skip_draw_line_count counts the entries taken from the arrays, not
                            ' the points written: an arc entry counts once even though it writes
                            ' ten points.
                            skip_draw_line_count = skip_draw_line_count + 1
                            PinCount = PinCount + 1
                        Loop
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                    " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                " & ")" & vbNewLine
                        ' The last closing line has no line break because WriteLine adds one when
                        ' the block is written to the file.
                        CR5000_Line_Join = CR5000_Line_Join & "              " & ")"
                    Else
                        ' Closed outlines on any other layer become a polyline with the item's
                        ' width on every vertex, using all n stored points, unlike the area form
                        ' above.
                        CR5000_Line_Join = CR5000_Line_Join & "              " & "(layer (footLayer " & Draw_Layer & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                " & "(line" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & "(geometry" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                    " & "(line" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & "(vertex" & vbNewLine
                        Do Until draw_number = skip_draw_line_count
                            'Begin Drawing of lines
                            If Draw_Layer <> "X" Then
                                If pData.int_draw_AA(PinCount) <> 0 Then
                                    CircleCenterX = pData.int_draw_x(PinCount)
                                    CircleCenterY = pData.int_draw_y(PinCount)
                                    AngleByPass = pData.int_draw_AB(PinCount)
                                    AngleExtent = pData.int_draw_AA(PinCount)
                                    AcStart_X = pData.int_draw_AX1(PinCount)
                                    AcStart_Y = pData.int_draw_AY1(PinCount)
                                    AcEnd_X = pData.int_draw_AX2(PinCount)
                                    AcEnd_Y = pData.int_draw_AY2(PinCount)
                                    pivitO_X = (AcStart_X + AcEnd_X) / 2
                                    pivitO_Y = (AcStart_Y + AcEnd_Y) / 2

                                    If AngleExtent < 0 Then
                                        ArcDirection = "CW"
                                        Radio_Angle = AngleByPass
                                        AngleExtent = -(AngleExtent)
                                    Else
                                        ArcDirection = "CCW"
                                        Radio_Angle = AngleByPass
                                    End If

                                    If Radio_Angle > 360 Then
                                        Radio_Angle = Radio_Angle - 360
                                    ElseIf Radio_Angle < 0 Then
                                        Radio_Angle = Radio_Angle + 360
                                    End If
                                    If Radio_Angle > 360 Then
                                        Radio_Angle = Radio_Angle - 360
                                    ElseIf Radio_Angle < 0 Then
                                        Radio_Angle = Radio_Angle + 360
                                    End If

                                    Radius = Math.Sqrt((pivitO_X - CircleCenterX) * (pivitO_X - CircleCenterX) + (pivitO_Y - CircleCenterY) * (pivitO_Y - CircleCenterY))
                                    Circle_div_part = AngleExtent / 10
                                    Circle_div_Angle = 0
                                    Arc_Angle = Radio_Angle
                                    Do Until Circle_div_Angle = 11
                                        If Circle_div_Angle <> 0 Then
                                            If Arc_Angle > 360 Then
                                                Arc_Angle = Arc_Angle - 360
                                            ElseIf Arc_Angle < 0 Then
                                                Arc_Angle = Arc_Angle + 360
                                            End If

                                            Circle_Join_X = Math.Cos(Arc_Angle / 180 * Math.PI) * Radius
                                            Circle_Join_Y = Math.Sin(Arc_Angle / 180 * Math.PI) * Radius

                                            counter_count = 0
                                            If ArcDirection = "CW" Then    'Clock Wiese
                                                If Arc_Angle >= 0 Then : counter_count = 4 : End If
                                                If Arc_Angle >= 90 Then : counter_count = 3 : End If
                                                If Arc_Angle >= 180 Then : counter_count = 2 : End If
                                                If Arc_Angle >= 270 Then : counter_count = 1 : End If

                                            Else    'C-Clock wise
                                                If Arc_Angle >= 0 Then : counter_count = 1 : End If
                                                If Arc_Angle >= 90 Then : counter_count = 2 : End If
                                                If Arc_Angle >= 180 Then : counter_count = 3 : End If
                                                If Arc_Angle >= 270 Then : counter_count = 4 : End If

                                                If counter_count = 1 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                                ElseIf counter_count = 2 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                                ElseIf counter_count = 3 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                                ElseIf counter_count = 4 Then
                                                    If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                    If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                                End If
                                            End If
                                            CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((Circle_Join_X + pivitO_X) * CR5000_multiply) & " " & Math.Round((Circle_Join_Y + pivitO_Y) * CR5000_multiply) & vbNewLine
                                            CR5000_Line_Join = CR5000_Line_Join & "                          " & "(width " & Math.Round(Draw_width * CR5000_multiply) & ")" & vbNewLine
                                            CR5000_Line_Join = CR5000_Line_Join & "                        " & ")" & vbNewLine
                                        End If

                                        If ArcDirection = "CW" Then
                                            Arc_Angle = Arc_Angle - Circle_div_part
                                        Else
                                            Arc_Angle = Arc_Angle + Circle_div_part
                                        End If
                                        Circle_div_Angle = Circle_div_Angle + 1
                                    Loop
                                Else
                                    CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((pData.int_draw_x(PinCount)) * CR5000_multiply, 0) & " " & Math.Round(pData.int_draw_y(PinCount) * CR5000_multiply, 0) & vbNewLine
                                    CR5000_Line_Join = CR5000_Line_Join & "                          " & "(width " & Math.Round(Draw_width * CR5000_multiply) & ")" & vbNewLine
                                    CR5000_Line_Join = CR5000_Line_Join & "                        " & ")" & vbNewLine
                                End If
                            End If
                            skip_draw_line_count = skip_draw_line_count + 1
                            PinCount = PinCount + 1
                        Loop
                        ' The loop has taken points h+1 to h+n and left PinCount one past them.
                        ' Stepping both counters back by one makes Create_Line find
                        ' skip_draw_line_count equal to draw_number - 1 and move on, giving the
                        ' same net step to h + n + 2 as the area form.
                        skip_draw_line_count = skip_draw_line_count - 1
                        PinCount = PinCount - 1
                        CR5000_Line_Join = CR5000_Line_Join & "                      " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                    " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                  " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "                " & ")" & vbNewLine
                        CR5000_Line_Join = CR5000_Line_Join & "              " & ")"
                    End If
                    ' Closed items on a layer named "X" are still consumed above but are never
                    ' written.
                    If Draw_Layer <> "X" Then
                        myfile.WriteLine(CR5000_Line_Join)
                    End If


                ElseIf Stream_draw = "OPEN" Then
                    ' Open outlines use the same straight-point and arc handling as the closed
                    ' polyline, with each vertex carrying the item's width.
                    CR5000_Line_Join = CR5000_Line_Join & "              " & "(layer (footLayer " & Draw_Layer & ")" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                " & "(line" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                  " & "(geometry" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                    " & "(line" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                      " & "(vertex" & vbNewLine
                    Do Until draw_number = skip_draw_line_count
                        'Begin Drawing of lines
                        If Draw_Layer <> "X" Then
                            If pData.int_draw_AA(PinCount) <> 0 Then
                                CircleCenterX = pData.int_draw_x(PinCount)
                                CircleCenterY = pData.int_draw_y(PinCount)
                                AngleByPass = pData.int_draw_AB(PinCount)
                                AngleExtent = pData.int_draw_AA(PinCount)
                                AcStart_X = pData.int_draw_AX1(PinCount)
                                AcStart_Y = pData.int_draw_AY1(PinCount)
                                AcEnd_X = pData.int_draw_AX2(PinCount)
                                AcEnd_Y = pData.int_draw_AY2(PinCount)
                                pivitO_X = (AcStart_X + AcEnd_X) / 2
                                pivitO_Y = (AcStart_Y + AcEnd_Y) / 2

                                If AngleExtent < 0 Then
                                    ArcDirection = "CW"
                                    Radio_Angle = AngleByPass
                                    AngleExtent = -(AngleExtent)
                                Else
                                    ArcDirection = "CCW"
                                    Radio_Angle = AngleByPass
                                End If

                                If Radio_Angle > 360 Then
                                    Radio_Angle = Radio_Angle - 360
                                ElseIf Radio_Angle < 0 Then
                                    Radio_Angle = Radio_Angle + 360
                                End If
                                If Radio_Angle > 360 Then
                                    Radio_Angle = Radio_Angle - 360
                                ElseIf Radio_Angle < 0 Then
                                    Radio_Angle = Radio_Angle + 360
                                End If

                                Radius = Math.Sqrt((pivitO_X - CircleCenterX) * (pivitO_X - CircleCenterX) + (pivitO_Y - CircleCenterY) * (pivitO_Y - CircleCenterY))
                                Circle_div_part = AngleExtent / 10
                                Circle_div_Angle = 0
                                Arc_Angle = Radio_Angle
                                Do Until Circle_div_Angle = 11
                                    If Circle_div_Angle <> 0 Then
                                        If Arc_Angle > 360 Then
                                            Arc_Angle = Arc_Angle - 360
                                        ElseIf Arc_Angle < 0 Then
                                            Arc_Angle = Arc_Angle + 360
                                        End If

                                        Circle_Join_X = Math.Cos(Arc_Angle / 180 * Math.PI) * Radius
                                        Circle_Join_Y = Math.Sin(Arc_Angle / 180 * Math.PI) * Radius

                                        counter_count = 0
                                        If ArcDirection = "CW" Then    'Clock Wiese
                                            If Arc_Angle >= 0 Then : counter_count = 4 : End If
                                            If Arc_Angle >= 90 Then : counter_count = 3 : End If
                                            If Arc_Angle >= 180 Then : counter_count = 2 : End If
                                            If Arc_Angle >= 270 Then : counter_count = 1 : End If

                                        Else    'C-Clock wise
                                            If Arc_Angle >= 0 Then : counter_count = 1 : End If
                                            If Arc_Angle >= 90 Then : counter_count = 2 : End If
                                            If Arc_Angle >= 180 Then : counter_count = 3 : End If
                                            If Arc_Angle >= 270 Then : counter_count = 4 : End If

                                            If counter_count = 1 Then
                                                If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                            ElseIf counter_count = 2 Then
                                                If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                If Circle_Join_Y < 0 Then : Circle_Join_Y = -(Circle_Join_Y) : Else : Circle_Join_Y = Circle_Join_Y : End If
                                            ElseIf counter_count = 3 Then
                                                If Circle_Join_X < 0 Then : Circle_Join_X = Circle_Join_X : Else : Circle_Join_X = -(Circle_Join_X) : End If
                                                If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                            ElseIf counter_count = 4 Then
                                                If Circle_Join_X < 0 Then : Circle_Join_X = -(Circle_Join_X) : Else : Circle_Join_X = Circle_Join_X : End If
                                                If Circle_Join_Y < 0 Then : Circle_Join_Y = Circle_Join_Y : Else : Circle_Join_Y = -(Circle_Join_Y) : End If
                                            End If
                                        End If
                                        CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((Circle_Join_X + pivitO_X) * CR5000_multiply, 0) & " " & Math.Round((Circle_Join_Y + pivitO_Y) * CR5000_multiply, 0) & vbNewLine
                                        CR5000_Line_Join = CR5000_Line_Join & "                          " & "(width " & Math.Round(Draw_width * CR5000_multiply) & ")" & vbNewLine
                                        CR5000_Line_Join = CR5000_Line_Join & "                        " & ")" & vbNewLine
                                    End If

                                    If ArcDirection = "CW" Then
                                        Arc_Angle = Arc_Angle - Circle_div_part
                                    Else
                                        Arc_Angle = Arc_Angle + Circle_div_part
                                    End If
                                    Circle_div_Angle = Circle_div_Angle + 1
                                Loop
                            Else
                                CR5000_Line_Join = CR5000_Line_Join & "                        " & "(PT " & Math.Round((pData.int_draw_x(PinCount)) * CR5000_multiply, 0) & " " & Math.Round(pData.int_draw_y(PinCount) * CR5000_multiply, 0) & vbNewLine
                                CR5000_Line_Join = CR5000_Line_Join & "                          " & "(width " & Math.Round(Draw_width * CR5000_multiply) & ")" & vbNewLine
                                CR5000_Line_Join = CR5000_Line_Join & "                        " & ")" & vbNewLine
                            End If
                        End If
                        skip_draw_line_count = skip_draw_line_count + 1
                        PinCount = PinCount + 1
                    Loop
                    skip_draw_line_count = skip_draw_line_count - 1
                    PinCount = PinCount - 1
                    CR5000_Line_Join = CR5000_Line_Join & "                      " & ")" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                    " & ")" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                  " & ")" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "                " & ")" & vbNewLine
                    CR5000_Line_Join = CR5000_Line_Join & "              " & ")"

                    ' Open outlines on the Config.usrLayerNameCY layer are built but not written,
                    ' whereas closed outlines on that layer become areas.
                    If Draw_Layer <> "X" Then
                        If Draw_Layer <> Config.usrLayerNameCY Then
                            myfile.WriteLine(CR5000_Line_Join)
                        End If

                    End If


                Else
                    ' Any other drawing type, including KPTCIR, writes nothing. Each pass consumes
                    ' one entry, and Create_Line repeats the pass until draw_number - 1 entries
                    ' are taken, so the item still advances to h + n + 2.
                    skip_draw_line_count = skip_draw_line_count + 1
                    PinCount = PinCount + 1
                End If
' This is the shared continuation point. While fewer than draw_number - 1 entries have been
' counted, control returns to Next_line for the current item's type; otherwise PinCount moves on
' by two to the next header and the count restarts at zero.
Create_Line:
                If draw_number - 1 <> skip_draw_line_count Then GoTo Next_line
                PinCount = PinCount + 2
                skip_draw_line_count = 0
                If Draw_Layer <> "X" Then
                    If Stream_draw <> "KPTCIR" Then

                    End If
                End If

            Loop
        End If
        'STARTS AC
        PinCount = 0
        skip_draw_line_count = 0
        counter_draw = 0
        If pData.int_AC_draw_count IsNot Nothing Then
            DrawNumber_int = pData.int_AC_draw_count.GetUpperBound(0)
            Do Until PinCount = DrawNumber_int + 2
                Dim pin_strbul As New System.Text.StringBuilder
                'Start putting X Y
                If pData.int_AC_draw_type(PinCount) = "COPCLS" Then
                    If pData.int_AC_draw_count(PinCount) = 0 Then
                        'skipping the flag until the done
                    Else
                        AC_draw_number = pData.int_AC_draw_count(PinCount)
                        Draw_Layer = pData.int_AC_draw_layer(PinCount)
                        Draw_Pin = pData.int_AC_draw_pin(PinCount)
                        Draw_width = pData.int_AC_draw_width(PinCount)
                        'Start writing AC
                        myfile.WriteLine("              " & "(layer (footLayer " & Draw_Layer & ")")
                        myfile.WriteLine("                " & "(surface")
                        myfile.WriteLine("                  " & "(geometry")
                        myfile.WriteLine("                    " & "(surface")
                        myfile.WriteLine("                      " & "(outlineWidth 0)")
                        myfile.WriteLine("                      " & "(fillWidth 0)")
                        myfile.WriteLine("                      " & "(fillAngle 0.000000)")
                        myfile.WriteLine("                      " & "(vertex")
                        'Loop statring fro x Y cordinates
                        PinCount = PinCount + 1
                        Do Until AC_draw_number = skip_draw_line_count
                            myfile.WriteLine("                        " & "(Pt " & Math.Round(pData.int_AC_draw_x(PinCount) * CR5000_multiply, 0) & " " & Math.Round(pData.int_AC_draw_y(PinCount) * CR5000_multiply, 0) & ")")
                            skip_draw_line_count = skip_draw_line_count + 1
                            PinCount = PinCount + 1
                        Loop
                        'end putting X Y
                        myfile.WriteLine("                      " & ")")
                        myfile.WriteLine("                    " & ")")
                        myfile.WriteLine("                  " & ")")
                        myfile.WriteLine("                " & ")")
                        myfile.WriteLine("              " & ")")
                        counter_draw = counter_draw + 1
                        PinCount = PinCount + 1
                        skip_draw_line_count = 0
                    End If
                Else
                    If pData.int_AC_draw_count(PinCount) = 0 Then
                        'skipping the flag until the done
                    Else
                        AC_draw_number = pData.int_AC_draw_count(PinCount)
                        Draw_Layer = pData.int_AC_draw_layer(PinCount)
                        Draw_Pin = pData.int_AC_draw_pin(PinCount)
                        Draw_width = pData.int_AC_draw_width(PinCount)
                        'Start writing AC
                        myfile.WriteLine("              " & "(layer (footLayer " & Draw_Layer & ")")
                        myfile.WriteLine("                " & "(line")
                        myfile.WriteLine("                  " & "(geometry")
                        myfile.WriteLine("                    " & "(line")
                        myfile.WriteLine("                      " & "(vertex")
                        'Loop statring fro x Y cordinates
                        PinCount = PinCount + 1
                        Do Until AC_draw_number = skip_draw_line_count
                            myfile.WriteLine("                        " & "(Pt " & Math.Round(pData.int_AC_draw_x(PinCount) * CR5000_multiply, 0) & " " & Math.Round(pData.int_AC_draw_y(PinCount) * CR5000_multiply, 0))
                            myfile.WriteLine("                          " & "(width " & Math.Round(Draw_width * CR5000_multiply) & ")")
                            myfile.WriteLine("                        " & ")")
                            skip_draw_line_count = skip_draw_line_count + 1
                            PinCount = PinCount + 1
                        Loop
                        'end putting X Y
                        myfile.WriteLine("                      " & ")")
                        myfile.WriteLine("                    " & ")")
                        myfile.WriteLine("                  " & ")")
                        myfile.WriteLine("                " & ")")
                        myfile.WriteLine("              " & ")")
                        counter_draw = counter_draw + 1
                        PinCount = PinCount + 1
                        skip_draw_line_count = 0
                    End If
                End If
            Loop
        End If

        ' These two lines close the layout and heelprint lists opened before the drawings, so
        ' everything from the drawing and AC loops sits inside them.
        myfile.WriteLine("            " & ")")
        myfile.WriteLine("          " & ")")
        PinCount = 0

        'Begin: Getting Start-End X and Y points for drawing pin


        myfile.WriteLine("        " & "(toeprint")
        ' One toeprint is written per element of int_pin_x. PinCount is the index into int_pin_x
        ' and int_pin_y, and the per-pin slot arrays are read one higher because they were filled
        ' by pin number starting at 1.
        For Each poly_pin In pData.int_pin_x

            ' With no alphanumeric pins, every pin is numbered PinCount + 1. Otherwise the first
            ' int_part_alphapin_count pins take their names from alpha_array and the rest keep
            ' numbers, so with a count of 2 and three pins the names are alpha_array(0),
            ' alpha_array(1) and 3.
            If pData.int_part_alphapin_count = 0 Then
                myfile.WriteLine("          " & "(pin " & PinCount + 1)
            Else
                If PinCount < pData.int_part_alphapin_count Then
                    myfile.WriteLine("          " & "(pin " & pData.alpha_array(PinCount))
                Else
                    myfile.WriteLine("          " & "(pin " & PinCount + 1)
                End If
            End If


            ' The pin position is written twice, once as the pin's point and once as the padstack
            ' placement, both scaled and rounded; a pin at (1.5, -0.5) gives PT 150000 -50000.
            myfile.WriteLine("            " & "(PT " & Math.Round(pData.int_pin_x(PinCount) * CR5000_multiply) & " " & Math.Round(pData.int_pin_y(PinCount) * CR5000_multiply) & ")")

            myfile.WriteLine("            " & "(layout")
            myfile.WriteLine("              " & "(layer (FPADSTACK)")
            myfile.WriteLine("                " & "(fpadstack")
            myfile.WriteLine("                  " & "(PT " & Math.Round(pData.int_pin_x(PinCount) * CR5000_multiply) & " " & Math.Round(pData.int_pin_y(PinCount) * CR5000_multiply) & ")")
            ' The angle and the padstack come from slot PinCount + 1, the pin number used when the
            ' slots were filled, and the angle is written as the text stored there.
            myfile.WriteLine("                  " & "(angle " & groupname_array(PinCount + 1) & ")")
            myfile.WriteLine("                  " & "(padstackGroup default (padstack " & padstack_rot_array(PinCount + 1) & "))")
            myfile.WriteLine("                " & ")")
            myfile.WriteLine("              " & ")")
            myfile.WriteLine("            " & ")")
            myfile.WriteLine("          " & ")")
            PinCount = PinCount + 1

        Next
        'Begin: Getting Start-End X and Y points for Labels
        If pData.int_label_layer IsNot Nothing Then
            PinCount = 0
            For Each Layertext In pData.int_label_layer
                If pData.labeltextstring(PinCount) = "REF-DES" Then
                    If Layertext = "LayerNumRef 6" Then
                    End If
                End If
                If pData.labeltextstring(PinCount) = "PART-TYPE" Then
                    'Can not write the Part-type it complets the Library
                End If
                PinCount = PinCount + 1
            Next
        End If
        ' These lines close, in order, the toeprint list, the footprint, the footprints list, the
        ' footprint container, and the outer "(ftf" list.
        myfile.WriteLine("               " & ")")
        myfile.WriteLine("           " & ")")
        myfile.WriteLine("       " & ")")
        myfile.WriteLine("   " & ")")
        myfile.WriteLine(")")
        ' The file is closed here so that its content is complete on disk before the import tool
        ' reads it.
        myfile.Close()
        ' From here on, any run-time error jumps to Not_Loded, which clears the buffers and
        ' returns normally, so import failures are not raised to the caller.
        On Error GoTo Not_Loded
        'Import into the library and delete the ASCII file, if configured
        If Config.DirectImport Then
            ' This is the default output library, LibraryName plus ".ftp" in the library
            ' directory, used when FTPLibrary is Nothing.
            Dim FTFFile As String = Config.LibraryDirectory & "\" & LibraryName & ".ftp"
            Dim cmd As String
            If FTPLibrary Is Nothing Then
                ' Every path in the command is quoted, so paths containing spaces stay whole. The
                ' command names the file just written after -r, the output library after -o,
                ' overwrite mode, and warning and error files named after LibraryName in the
                ' library directory.
                cmd = """" & Config.ftin_path & """" & " -r """ & Config.LibraryDirectory & "\" & pData.int_decalname & ".ftf""" & " -o """ & FTFFile & """" & " -m overwrite  -w """ & Config.LibraryDirectory & "\" & LibraryName & ".wrn""" & " -e """ & Config.LibraryDirectory & "\" & LibraryName & ".err"""
            Else
                cmd = """" & Config.ftin_path & """" & " -r """ & Config.LibraryDirectory & "\" & pData.int_decalname & ".ftf""" & " -o """ & FTPLibrary & """" & " -m overwrite  -w """ & Config.LibraryDirectory & "\" & LibraryName & ".wrn""" & " -e """ & Config.LibraryDirectory & "\" & LibraryName & ".err"""
            End If
            ' The tool runs only when its path exists as a file and the library directory exists;
            ' otherwise a message box names the missing path and the written file is kept.
            If File.Exists(Config.ftin_path) Then
                If Directory.Exists(Config.LibraryDirectory) Then
                    ' Shell with Wait set to True blocks until the tool exits, so the existence
                    ' check that follows sees the tool's result.
                    Shell(cmd, AppWinStyle.MinimizedFocus, True)
                    ' The written .ftf is deleted only when a .ftp named after the footprint,
                    ' rather than after LibraryName or FTPLibrary, exists in the library
                    ' directory.
                    If File.Exists(Config.LibraryDirectory & "\" & pData.int_decalname & ".ftp") Then
                        Kill(Config.LibraryDirectory & "\" & pData.int_decalname & ".ftf")
                    End If
                Else
                    MsgBox(Config.LibraryDirectory & My.Resources.NotFoundCreatingASCII, MsgBoxStyle.Critical)
                End If


            Else
                MsgBox(Config.ftin_path & My.Resources.NotFoundCreatingASCII, MsgBoxStyle.Critical)
            End If
        End If
' This label is reached by falling through on success and by a jump on any import error. Clearing
' CR5000_padstack_join_write here is what keeps one footprint's padstacks out of the next file.
Not_Loded:
        CR5000_Line_Join = Nothing
        comp_pads_write = Nothing
        CR5000_padstack_join_write = Nothing

        CR5000_padstack_join_write = Nothing
        Exit Sub
' Reached when writing the file fails; the stream is closed and the error passed on.
Write_Failed:
        myfile.Close()
        Throw Err.GetException()

    End Sub

    ''' <summary>
    ''' Config must be assigned before any other member runs, since map_layers,
    ''' write_padstack_to_array and Write all read layer names, paths and switches from it.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        Config = ConfigFormat

    End Sub
End Class
