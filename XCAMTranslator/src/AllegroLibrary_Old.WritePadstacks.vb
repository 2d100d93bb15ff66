' Generates one pad designer script file for each padstack of a translated board document, and
' adds a line to the batch file aBat that runs the pad designer in script mode on that file.
' writeAllegroPadstacks walks b.padstacks in order. For each padstack it writes a header, units
' and editor settings, then takes either a surface-mount branch or a through-hole branch. Both
' branches map each padform's layer to a grid row, and map its pad from b.padList, or a named
' shape from b.complexPads, to geometry lines. Output depends on shared state: outputDir, aBat,
' aVersion, Out and the progress counters. Because of Option Compare Text, every string comparison
' here ignores case, including the skip list and the Select Case on shape names.
Option Compare Text

Imports System.IO
Imports XCAMDLL

Partial Public Class AllegroLibrary_Old
    Inherits RSI

    ''' <summary>
    ''' Returns 1 once every padstack has been handled and -103 when ErrHandler2 catches an error;
    ''' an error caught under ErrHandler leaves the Integer default 0. Processing stops at the first
    ''' caught error, so later padstacks get no script. UpperCase only sets the case of the file
    ''' name and of the batch line; the name inside the script keeps the case returned by
    ''' fixAllegroStr.
    ''' </summary>
    Private Function writeAllegroPadstacks(ByRef b As doc, ByVal UpperCase As Boolean) As Integer
        'This subroutine writes all individual padstacks to Allegro padstack designer
        On Error GoTo ErrHandler

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim n As Integer = 0
        Dim ps As String
        Dim psr As String
        ' Set in the surface-mount branch when some padform sits on layer maxLayers or 0, the
        ' layers this code treats as bottom.
        Dim tH As Boolean
        ' Set when some padform sits on layer 1 or -2, the layers treated as top. It outranks tH
        ' in row selection, so when both are present only the TOP row is selected by name.
        Dim toeprint As Boolean
        ' Ensures that only the first inner padform of a padstack with no top or bottom form
        ' selects the inner row.
        Dim sld As Boolean
        Dim complex As Boolean
        ' True for a Rectangle or Oblong rotated 90 or 270 degrees; it swaps width with height and
        ' x offset with y offset.
        Dim tst As Boolean
        Dim API As String
        Dim a As Double
        Dim b1 As Double
        Dim units As String
        Dim p As Integer
        ' Holds the editor geometry name for the current padform and is reused across padforms and
        ' padstacks.
        Dim padshape As String = Nothing
        ' Set in the through-hole branch when a pad's dimA is below the drill size; it adds extra
        ' lines after pse_save.
        Dim changed As Boolean

        'Get padstacks from the PADstacks array and write them to a Allegro Padstack file
        For i = 0 To UBound(b.padstacks)
            ' Each padstack resets the handler to ErrHandler2, because the complex-pad search
            ' below points it at other targets.
            On Error GoTo ErrHandler2
            psr = b.padstacks(i).padstackName
            ' The cleaned name feeds the file name, the batch line and the fillin after pse_new,
            ' so all three agree apart from case.
            psr = fixAllegroStr(psr, 2, True, aVersion)

            ' These names are matched regardless of case. A skipped padstack gets no file and no
            ' batch line, but it still advances progress.
            If psr = "c100-3" Or psr = "c345" Or psr = "c660" Or psr = "C505-2" Then
                GoTo nothinghere
            End If
            If psr = "SMD Null" Then
                GoTo nothinghere
            End If
            If UpperCase Then
                ' Only the file path is combined with outputDir; the batch line below carries just
                ' the file name.
                ps = Path.Combine(outputDir, psr.ToUpper + ".psr".ToUpper)
            Else
                ps = Path.Combine(outputDir, psr.ToLower + ".psr".ToLower)
            End If

            ' FreeFile gives an unused file number. ErrHandler2 uses k to close the script if an
            ' error follows.
            k = FreeFile()
            FileOpen(k, ps, OpenMode.Output, OpenAccess.Default, OpenShare.Shared)
            If UpperCase Then
                ' Chr(34) quotes the file name, so a name containing spaces stays one argument to
                ' pad_designer.
                PrintLine(aBat, "pad_designer -s " & Chr(34) & psr.ToUpper + ".psr".ToUpper & Chr(34))
            Else
                PrintLine(aBat, "pad_designer -s " & Chr(34) & psr.ToLower + ".psr".ToLower & Chr(34))
            End If

            changed = False

            'Write Pad Info header to File
            writeAllegroHeader(k, ps, False, 0)

            'Bring form wndow up
            PrintLine(k, "setwindow form.padedit")
            PrintLine(k, "")
            ' pse_new starts a new padstack, and the following fillin supplies the cleaned name.
            PrintLine(k, "pse_new")
            PrintLine(k, "fillin " & Chr(34) & psr & Chr(34))

            ' Any unit not listed falls back to Millimeter, so an unrecognised docUnits still
            ' writes "FORM padedit units Millimeter".
            units = Nothing
            'Write documents units
            If b.docUnits = PrilaRo.Units.Millimeters Then
                units = "Millimeter"
            ElseIf b.docUnits = PrilaRo.Units.Mils Then
                units = "Mils"
            ElseIf b.docUnits = PrilaRo.Units.Microns Then
                units = "Micron"
            ElseIf b.docUnits = PrilaRo.Units.Inches Then
                units = "Inch"
            ElseIf b.docUnits = PrilaRo.Units.Centimeters Then
                units = "Centimeter"
            Else
                units = "Millimeter"
            End If
            Print(k, "FORM padedit units ")
            PrintLine(k, units)

            'Determine about of spacing in fillin statement
            If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) And _
                (Not aVersion = PrilaRo.AllegroVersion.Allegro16_2) And _
                (Not aVersion = PrilaRo.AllegroVersion.Allegro16_3) And _
                (Not aVersion = PrilaRo.AllegroVersion.Allegro16_5) Then
                ' The extra fillin yes is written only for versions outside the six listed and
                ' only for non-inch units. For example, Millimeters on an unlisted version writes
                ' it, but Mils never does.
                If Not b.docUnits = PrilaRo.Units.Inches And Not b.docUnits = PrilaRo.Units.Mils Then
                    PrintLine(k, "fillin yes")
                End If
            End If
            'Set the decimal places to 4 for good measure in the dimesions
            PrintLine(k, "FORM padedit decimal_places 4 ")

            PrintLine(k, "FORM padedit inner_layer_opt YES")
            'Start the template. If pad is through hole call through_hole library funtion.
            If b.padstacks(i).stackType = "SMD" Or b.padstacks(i).stackType = "FIDUCIAL" Then
                ' Only the first padform decides this switch. Layer -2 writes single, layer 0
                ' writes blind_buried, and any other first layer writes neither.
                If CInt(b.padstacks(i).padforms(0).layer) = -2 Then
                    PrintLine(k, "FORM padedit single YES")
                ElseIf CInt(b.padstacks(i).padforms(0).layer) = 0 Then
                    PrintLine(k, "FORM padedit blind_buried YES")
                End If
                PrintLine(k, "FORM padedit layers")
                toeprint = False
                tH = False
                ' This first pass only records which outer layers occur, so the second pass can
                ' prefer top over bottom when choosing rows.
                For j = 0 To UBound(b.padstacks(i).padforms)
                    If b.padstacks(i).padforms(j).layer = 1 Or b.padstacks(i).padforms(j).layer = -2 Then
                        toeprint = True
                    ElseIf b.padstacks(i).padforms(j).layer = b.geometry(0).maxLayers Or b.padstacks(i).padforms(j).layer = 0 Then
                        tH = True
                    End If
                Next

                sld = False
                For j = 0 To UBound(b.padstacks(i).padforms)
                    complex = False
                    ' A COMPLEX pad is written only when its index is found in complexPads and
                    ' that entry is a single closed, filled shape with a shapeName. The entry must
                    ' also not have exactly two vertices, not start with a 360 degree arc, and not
                    ' be a rectangle polygon. Any other COMPLEX padform is skipped entirely.
                    ' Non-complex shapes bypass the search and reach completecomplex directly.
                    If b.padList(b.padstacks(i).padforms(j).padIndex).shape = "COMPLEX" Then
                        'Determine if we can do the complex thing here, if it needs an API replace then do that
                        On Error GoTo smdnext
                        ' If UBound on complexPads fails, the error goes to smdnext and this
                        ' padform is skipped. Inside the loop, Resume Next makes an error while
                        ' testing an entry continue with the following statement.
                        For p = 0 To UBound(b.complexPads)
                            On Error Resume Next
                            'Determine if the current padindex contains a complex pad
                            If b.padstacks(i).padforms(j).padIndex = b.complexPads(p).padIndex Then
                                If UBound(b.complexPads(p).shape) = 0 And b.complexPads(p).shape(0).closed And _
                                        b.complexPads(p).shape(0).filled And _
                                        Not UBound(b.complexPads(p).shape(0).vertex) = 1 And _
                                        Not b.complexPads(p).shape(0).vertex(0).arc.dA = 360 And _
                                        Not isPolyRect(b.complexPads(p).shape(0)) And _
                                        Not IsNothing(b.complexPads(p).shapeName) Then
                                    complex = True
                                    padshape = b.complexPads(p).shapeName
                                    GoTo completecomplex
                                End If
                                GoTo smdnext
                            End If
                        Next p
                        GoTo smdnext
                    End If
completecomplex:
                    ' Restores the padstack-wide handler once the complex search has finished or
                    ' been bypassed.
                    On Error GoTo ErrHandler2
                    ' Newer versions select grid rows by name; 14.2, 15.0 and 16.0 use numeric
                    ' rows 1, 4, 5 and 6 with a quoted subclass. A bottom padform in a padstack
                    ' that also has a top form matches no branch, so no row line is written and
                    ' its geometry lines follow the last selected row.
                    If (b.padstacks(i).padforms(j).layer = 1 Or _
                        b.padstacks(i).padforms(j).layer = -2) And toeprint = True Then
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row begin_layer")
                            PrintLine(k, "FORM padedit grid change begin_layer,begin_layer TOP")
                        Else
                            PrintLine(k, "FORM padedit grid row 1")
                            PrintLine(k, "FORM padedit grid change begin_layer_subclass_name 'TOP'")
                        End If
                    ElseIf (b.padstacks(i).padforms(j).layer = b.geometry(0).maxLayers Or _
                        b.padstacks(i).padforms(j).layer = 0) And toeprint = False And tH = True Then
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row end_layer")
                            PrintLine(k, "FORM padedit grid change end_layer,end_layer BOTTOM")
                        Else
                            PrintLine(k, "FORM padedit grid row 1")
                            PrintLine(k, "FORM padedit grid change end_layer_subclass_name 'BOTTOM'")
                        End If
                    ElseIf b.padstacks(i).padforms(j).layer = padsSoldermaskTopLayer Then
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row SOLDERMASK_TOP")
                        Else
                            PrintLine(k, "FORM padedit grid row 4")
                        End If
                    ElseIf b.padstacks(i).padforms(j).layer = padsSoldermaskBottomLayer Then
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row SOLDERMASK_BOTTOM")
                        Else
                            PrintLine(k, "FORM padedit grid row 5")
                        End If
                    ElseIf b.padstacks(i).padforms(j).layer = padsPastemaskLayer Then
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row PASTEMASK_TOP")
                        Else
                            PrintLine(k, "FORM padedit grid row 6")
                        End If
                    ElseIf (b.padstacks(i).padforms(j).layer = -1 Or _
                            (b.padstacks(i).padforms(j).layer > 1 And _
                            b.padstacks(i).padforms(j).layer < b.geometry(0).maxLayers)) _
                            And toeprint = False And tH = False And sld = False Then
                        ' Reached only when the padstack has no top or bottom form. The inner row
                        ' is begin_layer with subclass INNER, and sld stops a second inner padform
                        ' from selecting it again.
                        If (Not aVersion = PrilaRo.AllegroVersion.Allegro14_2) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro15_0) And _
                            (Not aVersion = PrilaRo.AllegroVersion.Allegro16_0) Then
                            PrintLine(k, "FORM padedit grid row begin_layer")
                            PrintLine(k, "FORM padedit grid change begin_layer,1 INNER")
                        Else
                            PrintLine(k, "FORM padedit grid row 1")
                            PrintLine(k, "FORM padedit grid change begin_layer_subclass_name 'INNER'")
                        End If
                        sld = True
                    End If

                    tst = False
                    ' A complex pad is written as a named shape, with no width, height or offsets.
                    If complex Then
                        PrintLine(k, "FORM padedit geometry Shape")
                        PrintLine(k, "FORM padedit shapename " & padshape)
                    Else
                        Select Case b.padList(b.padstacks(i).padforms(j).padIndex).shape
                            Case "Round"
                                padshape = "Circle"
                            Case "Square"
                                padshape = "Square"
                            Case "Rectangle"
                                padshape = "Rectangle"
                                ' Example: dimA 1.2 and dimB 0.6 at rotation 90 give width 0.6,
                                ' height 1.2, x_offset dimD and y_offset dimC. A rotation such as
                                ' 45 or 180 leaves tst False, and the pad is written unswapped.
                                If b.padstacks(i).padforms(j).rotation = 90 Or _
                                    b.padstacks(i).padforms(j).rotation = 270 Then
                                    tst = True
                                End If
                            Case "Oblong"
                                padshape = "Oblong"
                                If b.padstacks(i).padforms(j).rotation = 90 Or _
                                    b.padstacks(i).padforms(j).rotation = 270 Then
                                    tst = True
                                End If
                            ' Donut writes an antipad circle sized by dimB with offsets dimC and
                            ' dimD, then jumps to fugu to write the regular circle sized by dimA.
                            Case "Donut"
                                padshape = "Circle"
                                PrintLine(k, "FORM padedit geometry_ant " & padshape)
                                PrintLine(k, "FORM padedit width_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit height_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit x_offset_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimC.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit y_offset_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimD.ToString("####0.0###"))
                                GoTo fugu
                            ' Both thermal shapes write a thermal entry sized by dimB, then leave
                            ' the Select into fugu, so they also get a regular pad sized by dimA.
                            ' Therm Rnd jumps into the Therm Sqr case to share these lines.
                            Case "Therm Rnd"
                                padshape = "Circle"
                                GoTo donut
                            Case "Therm Sqr"
                                padshape = "Square"
donut:
                                PrintLine(k, "FORM padedit geometry_th " & padshape)
                                PrintLine(k, "FORM padedit width_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit height_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit x_offset_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimC.ToString("####0.0###"))
                                PrintLine(k, "FORM padedit y_offset_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimD.ToString("####0.0###"))
                            ' An unrecognised shape writes no geometry for this padform, though a
                            ' row line may already have been written above.
                            Case Else
                                GoTo smdnext
                        End Select

fugu:
                        PrintLine(k, "FORM padedit geometry " & padshape)

                        'Write pad to Allegro command file
                        If Not tst = True Then
                            ' The format ####0.0### gives at least one digit before the point and
                            ' one to four after it. For example, 0.5 prints as 0.5 and 1.23456 as
                            ' 1.2346.
                            PrintLine(k, "FORM padedit width " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit width " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                        End If

                        ' Circle and Square are written with equal sides from dimA. Otherwise
                        ' height is dimB, unless tst swaps it to dimA.
                        If padshape = "Circle" Or padshape = "Square" Then
                            PrintLine(k, "FORM padedit height " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        ElseIf tst = True Then
                            PrintLine(k, "FORM padedit height " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit height " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                        End If
                        If Not tst = True Then
                            PrintLine(k, "FORM padedit x_offset " & b.padList(b.padstacks(i).padforms(j).padIndex).dimC.ToString("####0.0###"))
                            PrintLine(k, "FORM padedit y_offset " & b.padList(b.padstacks(i).padforms(j).padIndex).dimD.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit x_offset " & b.padList(b.padstacks(i).padforms(j).padIndex).dimD.ToString("####0.0###"))
                            PrintLine(k, "FORM padedit y_offset " & b.padList(b.padstacks(i).padforms(j).padIndex).dimC.ToString("####0.0###"))
                        End If
                    End If
smdnext:
                Next j
            Else
                'Prepare through hole pad
                PrintLine(k, "FORM padedit through_hole YES")

                ' A slot is written as an oval hole with its length in x and the drill size in y;
                ' a round drill writes only the x size.
                If b.padstacks(i).drill.slotLength > 0 Then
                    PrintLine(k, "FORM padedit hole_type Oval Slot")
                    PrintLine(k, "FORM padedit hole_size_x " & b.padstacks(i).drill.slotLength.ToString("####0.0###"))
                    PrintLine(k, "FORM padedit hole_size_y " & b.padstacks(i).drill.drillSize.ToString("####0.0###"))
                Else
                    PrintLine(k, "FORM padedit hole_type Circle")
                    PrintLine(k, "FORM padedit hole_size_x " & b.padstacks(i).drill.drillSize.ToString("####0.0###"))
                End If

                If b.padstacks(i).drill.Plated Then
                    API = "Plated"
                Else
                    API = "Non-Plated"
                End If
                PrintLine(k, "FORM padedit plating " & API)

                ' A nonzero angle turns the polar drill offset into x and y, with d2r converting
                ' degrees. For example, offset 0.5 at angle 90 gives x about 0, printed 0.0, and y
                ' 0.5; at angle 180 it gives x -0.5.
                If b.padstacks(i).drill.angle = 0 Then
                    PrintLine(k, "FORM padedit hole_x_offset " & b.padstacks(i).drill.offset.ToString("####0.0###"))
                    PrintLine(k, "FORM padedit hole_y_offset 0.0")
                Else
                    a = Math.Cos(d2r(b.padstacks(i).drill.angle)) * b.padstacks(i).drill.offset
                    b1 = Math.Sin(d2r(b.padstacks(i).drill.angle)) * b.padstacks(i).drill.offset

                    PrintLine(k, "FORM padedit hole_x_offset " & a.ToString("####0.0###"))
                    PrintLine(k, "FORM padedit hole_y_offset " & b1.ToString("####0.0###"))
                End If
                PrintLine(k, "")
                PrintLine(k, "setwindow form.padedit")
                PrintLine(k, "FORM padedit layers")
                ' Here only 14.2 uses numeric rows and quoted subclasses, while the surface-mount
                ' branch also treats 15.0 and 16.0 that way. Top and bottom rows are always set
                ' before the per-padform rows.
                If Not aVersion = PrilaRo.AllegroVersion.Allegro14_2 Then
                    PrintLine(k, "FORM padedit grid row begin_layer")
                    PrintLine(k, "FORM padedit grid change begin_layer,begin_layer TOP")
                    PrintLine(k, "FORM padedit grid row end_layer")
                    PrintLine(k, "FORM padedit grid change end_layer,end_layer BOTTOM")
                Else
                    PrintLine(k, "FORM padedit grid row 1")
                    PrintLine(k, "FORM padedit grid change begin_layer_subclass_name 'TOP'")
                    PrintLine(k, "FORM padedit grid row 3")
                    PrintLine(k, "FORM padedit grid change end_layer_subclass_name 'BOTTOM'")
                End If
                For j = 0 To UBound(b.padstacks(i).padforms)
                    complex = False
                    ' This complex test matches the surface-mount one except that it has no
                    ' isPolyRect check, so rectangle polygons are accepted here.
                    If b.padList(b.padstacks(i).padforms(j).padIndex).shape = "COMPLEX" Then
                        'Find out if we can do the complex thing in normal allegro or if it needs an API replace
                        On Error GoTo 221117
                        For l = 0 To UBound(b.complexPads)
                            On Error Resume Next
                            If b.padstacks(i).padforms(j).padIndex = b.complexPads(l).padIndex Then
                                If UBound(b.complexPads(l).shape) = 0 And b.complexPads(l).shape(0).closed And _
                                        b.complexPads(l).shape(0).filled And _
                                        Not UBound(b.complexPads(l).shape(0).vertex) = 1 And _
                                        Not b.complexPads(l).shape(0).vertex(0).arc.dA = 360 And _
                                        Not IsNothing(b.complexPads(l).shapeName) Then
                                    complex = True
                                    padshape = b.complexPads(l).shapeName
                                    GoTo completecomplex2
                                End If
                                GoTo 221117
                            End If
                        Next l
                        GoTo 221117
                    End If
completecomplex2:
                    ' Restores the padstack-wide handler after the complex search.
                    On Error GoTo ErrHandler2
                    ' Rows are numeric here for every version: 1 for layers 1 or -2, 3 for
                    ' maxLayers or 0, 4, 5 and 6 for soldermask top, soldermask bottom and paste,
                    ' and 2 for layer -1 and inner layers. A layer matching none writes no row
                    ' line.
                    If b.padstacks(i).padforms(j).layer = 1 Or _
                        b.padstacks(i).padforms(j).layer = -2 Then
                        PrintLine(k, "FORM padedit grid row 1")
                    ElseIf b.padstacks(i).padforms(j).layer = b.geometry(0).maxLayers Or _
                        b.padstacks(i).padforms(j).layer = 0 Then
                        PrintLine(k, "FORM padedit grid row 3")
                    ElseIf b.padstacks(i).padforms(j).layer = padsSoldermaskTopLayer Then
                        PrintLine(k, "FORM padedit grid row 4")
                    ElseIf b.padstacks(i).padforms(j).layer = padsSoldermaskBottomLayer Then
                        PrintLine(k, "FORM padedit grid row 5")
                    ElseIf b.padstacks(i).padforms(j).layer = padsPastemaskLayer Then
                        PrintLine(k, "FORM padedit grid row 6")
                    ElseIf b.padstacks(i).padforms(j).layer = -1 Or _
                            (b.padstacks(i).padforms(j).layer > 1 And _
                            b.padstacks(i).padforms(j).layer < b.geometry(0).maxLayers) Then
                        PrintLine(k, "FORM padedit grid row 2")
                    End If

                    If complex Then
                        PrintLine(k, "FORM padedit geometry Shape")
                        PrintLine(k, "FORM padedit shapename " & padshape)
                    Else
                        ' This test runs before the shape is checked, so even a padform with an
                        ' unrecognised shape can set changed. A pad exactly equal to the drill
                        ' size does not set it.
                        If b.padList(b.padstacks(i).padforms(j).padIndex).dimA < b.padstacks(i).drill.drillSize Then
                            changed = True
                        End If

                        ' The suffix _t writes only a thermal entry and _a only an antipad entry.
                        ' Plain names go to fugu11 for the regular pad. Donut maps to Circle and
                        ' is sized by dimA alone.
                        Select Case b.padList(b.padstacks(i).padforms(j).padIndex).shape
                            Case "Round"
                                padshape = "Circle"
                            Case "Round_t"
                                padshape = "Circle"
                                GoTo thermal
                            Case "Round_a"
                                padshape = "Circle"
                                GoTo antipad
                            Case "Square"
                                padshape = "Square"
                            Case "Square_t"
                                padshape = "Square"
                                GoTo thermal
                            Case "Square_a"
                                padshape = "Square"
                                GoTo antipad
                            Case "Rectangle"
                                padshape = "Rectangle"
                            Case "Rectangle_t"
                                padshape = "Rectangle"
                                GoTo thermal
                            Case "Rectangle_a"
                                padshape = "Rectangle"
                                GoTo antipad
                            Case "Oblong"
                                padshape = "Oblong"
                            Case "Oblong_t"
                                padshape = "Oblong"
                                GoTo thermal
                            Case "Oblong_a"
                                padshape = "Oblong"
                                GoTo antipad
                            Case "Donut"
                                padshape = "Circle"
                            Case "Donut_t"
                                padshape = "Circle"
                                GoTo thermal
                            Case "Donut_a"
                                padshape = "Circle"
                                GoTo antipad
                            Case Else
                                GoTo 221117
                        End Select
                        GoTo fugu11

antipad:
                        PrintLine(k, "FORM padedit geometry_ant " & padshape)
                        ' Antipads use the same sizing rule as regular pads, dimA for both sides
                        ' of Circle and Square and dimB for the other height, always centred.
                        PrintLine(k, "FORM padedit width_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        If padshape = "Circle" Or padshape = "Square" Then
                            PrintLine(k, "FORM padedit height_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit height_ant " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                        End If
                        PrintLine(k, "FORM padedit x_offset_ant 0.0")
                        PrintLine(k, "FORM padedit y_offset_ant 0.0")
                        GoTo 221117

thermal:
                        PrintLine(k, "FORM padedit geometry_th " & padshape)
                        PrintLine(k, "FORM padedit width_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        If padshape = "Circle" Or padshape = "Square" Then
                            PrintLine(k, "FORM padedit height_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit height_th " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                        End If
                        PrintLine(k, "FORM padedit x_offset_th 0.0")
                        PrintLine(k, "FORM padedit y_offset_th 0.0")

                        GoTo 221117
fugu11:
                        ' Through-hole pads are always centred and never swapped: the offsets are
                        ' fixed at 0.0 and rotation is not consulted.
                        PrintLine(k, "FORM padedit geometry " & padshape)

                        'Write pad to Allegro command file
                        PrintLine(k, "FORM padedit width " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        If padshape = "Circle" Or padshape = "Square" Then
                            PrintLine(k, "FORM padedit height " & b.padList(b.padstacks(i).padforms(j).padIndex).dimA.ToString("####0.0###"))
                        Else
                            PrintLine(k, "FORM padedit height " & b.padList(b.padstacks(i).padforms(j).padIndex).dimB.ToString("####0.0###"))
                        End If
                        PrintLine(k, "FORM padedit x_offset 0.0")
                        PrintLine(k, "FORM padedit y_offset 0.0")
                    End If
221117:
                Next j
            End If

            'Write pad to super command file
            PrintLine(k, "pse_save")
            ' When some pad was smaller than its drill, the script adds two fillin yes lines and a
            ' close of the text window after pse_save, then returns to the padedit form. Without
            ' the flag these lines are omitted.
            If changed Then
                PrintLine(k, "fillin yes")
                PrintLine(k, "setwindow text")
                PrintLine(k, "close")
                PrintLine(k, "fillin yes")
                PrintLine(k, "setwindow form.padedit")
            End If
            PrintLine(k, "pse_exit")
            PrintLine(k, "")
            PrintLine(k, "# end of padstack script")

            ' The file is closed before nothinghere, so a skipped name never opens a file.
            FileClose(k)
nothinghere:
            ' Progress advances once per padstack, whether it was written or skipped.
            WriteProgress = WriteProgress + 1
            UpdateProgress_TS(WriteTotalProgress, WriteProgress)
        Next i

        writeAllegroPadstacks = 1
        Exit Function

ErrHandler2:
        ' Closes the current script before logging. The loop is not resumed, so the remaining
        ' padstacks are not processed.
        If k > 0 Then FileClose(k)
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeAllegroPadstacks")
        writeAllegroPadstacks = -103
' Errors under the first handler land here directly, leaving 0 as the result; ErrHandler2 falls
' through to this label, keeping -103.
ErrHandler:
    End Function

End Class
