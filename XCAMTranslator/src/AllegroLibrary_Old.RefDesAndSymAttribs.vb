' Builds Allegro script (SCR) commands for reference-designator and device-type labels and for
' symbol properties, plus a throwaway board and the batch lines that run its scripts.
' writeSymAttribs walks a symbol's attributes and sends reference-designator and part-type entries
' to addRefDes and addDeviceType. Those two share per-call subclass lists, so each subclass gets
' only one label. Other attributes become Allegro properties, tracked in the class-level propName
' array and numProperties counter across calls. Option Compare Text makes every string "=" below
' case-insensitive, so "ref-des" matches "REF-DES".
Option Compare Text
Imports System.IO
Imports XCAMDLL
Imports PrilaRo
Imports LP_Misc
Imports System.Math
Imports Geometry
Partial Public Class AllegroLibrary_Old
    Inherits RSI
    'Local variables.
    Private Function addRefDes(ByVal b As doc, ByRef scr As Integer, _
        ByRef prop As attrib, ByRef RefDesLayersUsed As List(Of String)) As ErrObject
        'Create Allegro refdes text from supplied properites.
        Dim textJust As String
        ' Filled from get_textindex, which picks the text block from the attribute's text height.
        Dim TextBlockNum As String
        ' Subclass name that the label goes on, also used as the key for skipping repeats.
        Dim refDesSubclass As String
        ' Any runtime error logs the routine name to Out and leaves without writing further lines.
        On Error GoTo errorHandler
        ' The vertical justification is adjusted before the location is used, since the pick
        ' coordinates below come from attribLoc.
        correctVJust(prop.justification, prop.attribLoc, prop.textHeight)
        ' The layer is mapped to a REF DES subclass, then checked against the list of subclasses
        ' already written.
        refDesSubclass = checkRefDesSubclass(scr, getRefDesSubclass(prop.layer), RefDesLayersUsed)
        ' One label per subclass: when the subclass is already in the list, the whole branch is
        ' skipped and nothing is written.
        If SubclassUsed(RefDesLayersUsed, refDesSubclass) Then 'We have already dumped these props to SCR for this subclass.
        Else
            ' The caller starts the list as Nothing; because it is ByRef, the new list goes back
            ' to the caller and lasts for the remaining attributes of that symbol.
            If RefDesLayersUsed Is Nothing Then
                RefDesLayersUsed = New List(Of String)
            End If
            ' Recorded before writing, so a later attribute on the same subclass is skipped at the
            ' check above.
            RefDesLayersUsed.Add(refDesSubclass)
            TextBlockNum = get_textindex(b, prop.textHeight)
            textJust = getHJust(prop.justification)
            ' Capitalises only the first letter, e.g. "left" becomes "Left". An empty
            ' justification makes the Right length -1, which raises an error and goes to the
            ' handler.
            textJust = UCase(Left(textJust, 1)) & Right(textJust, Len(textJust) - 1)
            PrintLine(scr, "Label refdes")
            PrintLine(scr, "setwindow Form.mini")
            PrintLine(scr, "FORM mini text_block " & TextBlockNum)
            ' Angle rounded to four decimals, e.g. 89.999999 becomes 90.
            PrintLine(scr, "FORM mini angle " & Round(prop.attribLoc.angle, 4))
            PrintLine(scr, "FORM mini mirror NO")
            PrintLine(scr, "FORM mini text_justification " & textJust)
            PrintLine(scr, "FORM mini class REF DES")
            PrintLine(scr, "FORM mini subclass " & refDesSubclass)
            PrintLine(scr, "setwindow pcb")
            ' Places the label at the attribute location, rounded the same way.
            PrintLine(scr, "pick " & Round(prop.attribLoc.x_loc, 4) & " " & Round(prop.attribLoc.y_loc, 4))
            ' The label text is always the literal REF, not the attribute's value.
            PrintLine(scr, "Text " & quoteString("REF")) 'this does not like "\n" or ';'s.
            PrintLine(scr, "done")
            PrintLine(scr, "setwindow pcb")
            ' Counts the reference-designator labels written.
            [ref] = [ref] + 1
        End If
        Exit Function
errorHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.addRefDes")
        Err.Number = Err.Number
    End Function
    Private Function addDeviceType(ByVal b As doc, ByRef scr As Integer, _
        ByRef prop As attrib, ByRef DeviceLayersUsed As List(Of String)) As ErrObject

        'Create Allegro device type text from supplied properites.
        Dim textJust As String
        Dim TextBlockNum As String
        ' Same flow as addRefDes, but the label goes on the DEVICE TYPE class with the literal
        ' text DEV.
        Dim devSubclass As String
        On Error GoTo errorHandler
        correctVJust(prop.justification, prop.attribLoc, prop.textHeight)
        devSubclass = checkDeviceTypeSubclass(scr, getDeviceTypeSubclass(prop.layer), DeviceLayersUsed)
        ' A subclass already in DeviceLayersUsed is skipped, giving one device label per subclass.
        If SubclassUsed(DeviceLayersUsed, devSubclass) Then 'We have already dumped these props to SCR for this subclass.
        Else
            If DeviceLayersUsed Is Nothing Then
                DeviceLayersUsed = New List(Of String)
            End If
            DeviceLayersUsed.Add(devSubclass)
            TextBlockNum = get_textindex(b, prop.textHeight)
            textJust = getHJust(prop.justification)
            textJust = UCase(Left(textJust, 1)) & Right(textJust, Len(textJust) - 1)
            PrintLine(scr, "Label device")
            PrintLine(scr, "setwindow Form.mini")
            PrintLine(scr, "FORM mini text_block " & TextBlockNum)
            PrintLine(scr, "FORM mini angle " & Round(prop.attribLoc.angle, 4))
            PrintLine(scr, "FORM mini mirror NO")
            PrintLine(scr, "FORM mini text_justification " & textJust)
            PrintLine(scr, "FORM mini class DEVICE TYPE")
            PrintLine(scr, "FORM mini subclass " & devSubclass)
            PrintLine(scr, "setwindow pcb")
            PrintLine(scr, "pick " & Round(prop.attribLoc.x_loc, 4) & " " & Round(prop.attribLoc.y_loc, 4))
            PrintLine(scr, "Text " & quoteString("DEV")) 'this does not like "\n" or ';'s.
            PrintLine(scr, "done")
            PrintLine(scr, "setwindow pcb")
            ' Counts the device-type labels written.
            dev = dev + 1
        End If
        Exit Function
errorHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.addDeviceType")
        Err.Number = Err.Number
    End Function
    ''' <summary>
    ''' Returns 1 on success and -102 if any step raises an error.
    ''' </summary>
    Private Function writeUnnamedBrd(ByVal UpperCase As Boolean) As Integer
        'This file creates a dummy board.  This is necessary because comp_pin's get 
        'overwritten by diode_capacitors and there is no other way to place comp_pins.
        'We will later delete this board.
        Dim BrdScrFN As String
        Dim BrdScr As Integer
        Dim UnnamedBrdScrFN As String
        Dim UnnamedBrdScr As Integer
        'look for unnamed.brd.  If not, create a dummy (i.e. input.brd).    
        On Error GoTo errorhandler
        ' The board-creation script is written only when unnamed.brd is not already in the output
        ' folder.
        If Not File.Exists(outputDir & "\unnamed.brd") Then
            UnnamedBrdScrFN = outputDir & "\unnamedBrd.scr"
            UnnamedBrdScr = FreeFile()
            FileOpen(UnnamedBrdScr, UnnamedBrdScrFN, OpenMode.Output)
            ' The batch line to run unnamedbrd.scr is added in both branches, so the batch always
            ' runs this script.
            addBrdScr("unnamedbrd.scr", aBat, UpperCase, allegroAsOrcad)
            Call writeAllegroHeader([UnnamedBrdScr], [UnnamedBrdScrFN], False, 0)
            PrintLine(UnnamedBrdScr, "new")
            PrintLine(UnnamedBrdScr, "newdrawfillin " & quoteString("unnamed.brd") & " " & quoteString("Board"))
            ' The listed versions save the new board straight away. Any other version uses save_as
            ' and names the file in a fillin line.
            If aVersion = AllegroVersion.Allegro13_6 Or aVersion = AllegroVersion.Allegro14_0 Or aVersion = AllegroVersion.Allegro14_1 Or aVersion = AllegroVersion.Allegro14_2 _
            Or aVersion = AllegroVersion.Allegro15_0 Then
                PrintLine(UnnamedBrdScr, "save")
            Else
                PrintLine(UnnamedBrdScr, "save_as")
                PrintLine(UnnamedBrdScr, "fillin " & quoteString("unnamed.brd"))
            End If
            PrintLine(UnnamedBrdScr, "exit")
            writeAllegroFooter([UnnamedBrdScr], False, 0, 1)
            FileClose(UnnamedBrdScr)
        Else
            ' The board already exists, so only the batch line is added and no creation script is
            ' written.
            addBrdScr("unnamedbrd.scr", aBat, UpperCase, allegroAsOrcad)
        End If
        'We now have an input.brd and a unnamedBrd.scr, let's make a reload script.
        BrdScrFN = outputDir & "\reloadBrd.scr"
        BrdScr = FreeFile()
        FileOpen(BrdScr, BrdScrFN, OpenMode.Output)
        Call writeAllegroHeader([BrdScr], [BrdScrFN], False, 0)
        PrintLine(BrdScr, "open")
        PrintLine(BrdScr, "fillin " & Chr(34) & "unnamed.brd" & Chr(34))
        If aVersion = AllegroVersion.Allegro13_6 Or aVersion = AllegroVersion.Allegro14_0 Then
            PrintLine(BrdScr, "save")
            PrintLine(BrdScr, "fillin yes")
        ElseIf aVersion = AllegroVersion.Allegro14_1 Or aVersion = AllegroVersion.Allegro14_2 Or aVersion = AllegroVersion.Allegro15_0 Then
            PrintLine(BrdScr, "save")
            PrintLine(BrdScr, "fillin yes")
        Else
            PrintLine(BrdScr, "save_as")
            PrintLine(BrdScr, "fillin " & Chr(34) & "unnamed.brd" & Chr(34))
            PrintLine(BrdScr, "fillin yes")
        End If
        PrintLine(BrdScr, "exit")
        Call writeAllegroFooter([BrdScr], False, 0, 1)
        FileClose(BrdScr)
        Return 1
errorhandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeUnnamedBrd")
        Return -102
    End Function
    ''' <summary>
    ''' Writes SCR commands for each attribute of one symbol. Reference-designator and part-type
    ''' labels are written once per subclass, and each other property name only on its first
    ''' appearance across calls.
    ''' </summary>
    Private Sub writeSymAttribs(ByVal b As doc, ByRef scr As Integer, ByRef properties() As attrib)
        Dim i As Integer
        Dim c As Integer
        Dim isNewProperty As Boolean
        Dim doit As Boolean
        Dim HasHeightProperty As String


        On Error GoTo errorhandler

        doit = True
        isNewProperty = True
        ' Holds the value of a height attribute. It is set only when a height keyword is seen and
        ' is not cleared between attributes.
        HasHeightProperty = Nothing

        ' With no attributes nothing is written at all, not even blank lines.
        If properties Is Nothing Then
            Exit Sub
        End If
        ' Start as Nothing. addRefDes and addDeviceType create them on first use, and they last
        ' only for this call.
        Dim RefDesLayersUsed2 As List(Of String) = Nothing
        Dim DeviceLayersUsed2 As List(Of String) = Nothing

        For i = 0 To UBound(properties)
            isNewProperty = True
            doit = True
            ' Three spellings are accepted for each label kind. Anything else is treated as a
            ' general property.
            If properties(i).keyword = "REF-DES" Or properties(i).keyword = "Ref.Des." Or properties(i).keyword = "REF DES" Then
                Call addRefDes(b, [scr], properties(i), RefDesLayersUsed2)
            ElseIf properties(i).keyword = "PART-TYPE" Or properties(i).keyword = "Part.Type." Or properties(i).keyword = "PART TYPE" Then
                Call addDeviceType(b, [scr], properties(i), DeviceLayersUsed2)
            Else
                ' -1 means no property name has been recorded yet, so the array is created with a
                ' single slot.
                If numProperties = -1 Then
                    numProperties = numProperties + 1
                    ReDim propName(numProperties)
                    ' Height attributes are renamed to Package_Height_Max and marked as not new,
                    ' which skips the define-property block below, and their value is kept for the
                    ' package_height command.
                    If properties(i).keyword = "Geometry.Height" Or properties(i).keyword = "Geometry-Height" Then
                        properties(i).keyword = "Package_Height_Max"
                        isNewProperty = False
                        HasHeightProperty = properties(i).value
                    End If
                    propName(numProperties) = fixAllegroStr(properties(i).keyword, 5, True, aVersion)
                    doit = True
                Else
                    ' The stored names are scanned. A match clears doit, and then nothing but a
                    ' blank line is written for this attribute.
                    For c = 0 To numProperties
                        If propName(c) = fixAllegroStr(properties(i).keyword, 5, False, aVersion) Then doit = False
                    Next c
                    If doit Then
                        If properties(i).keyword = "Geometry.Height" Or properties(i).keyword = "Geometry-Height" Then
                            properties(i).keyword = "Package_Height_Max"
                            isNewProperty = False
                            HasHeightProperty = properties(i).value
                        End If
                        numProperties = numProperties + 1
                        ' Preserve keeps earlier names. The new name is always at index
                        ' numProperties, which the output below reads.
                        ReDim Preserve propName(numProperties)
                        propName(numProperties) = fixAllegroStr(properties(i).keyword, 5, True, aVersion)
                        doit = True
                    End If
                End If
                If doit Then
                    ' Declares the name as a STRING property that applies to shapes and symbols
                    ' before any value is set.
                    If isNewProperty Then
                        PrintLine(scr, "define property")
                        PrintLine(scr, "setwindow form.dpr_select")
                        PrintLine(scr, "FORM dpr_select name " & propName(numProperties).ToUpper())
                        PrintLine(scr, "setwindow form.dpr_define")
                        PrintLine(scr, "FORM dpr_define shapes_elem YES")
                        PrintLine(scr, "FORM dpr_define symbols_elem YES")
                        PrintLine(scr, "FORM dpr_define data_type STRING")
                        PrintLine(scr, "FORM dpr_define apply")
                        PrintLine(scr, "setwindow form.dpr_select")
                        PrintLine(scr, "FORM dpr_select done")
                        PrintLine(scr, "setwindow pcb")
                    End If
                    ' Turns visibility on for the listed colour classes before the property is
                    ' written.
                    PrintLine(scr, "setwindow form.vf_vis")
                    PrintLine(scr, "FORM vf_vis 1 all_colorvisible YES")
                    PrintLine(scr, "FORM vf_vis 2 all_colorvisible YES")
                    PrintLine(scr, "setwindow pcb")
                    PrintLine(scr, "")
                    PrintLine(scr, "Color")
                    PrintLine(scr, "setwindow Form.cvf_main")
                    PrintLine(scr, "FORM cvf_main class_list Components")
                    PrintLine(scr, "FORM cvf_main all_visible1 YES")
                    PrintLine(scr, "FORM cvf_main all_visible2 YES")
                    PrintLine(scr, "FORM cvf_main all_visible3 YES")
                    PrintLine(scr, "FORM cvf_main class_list Geometry")
                    PrintLine(scr, "FORM cvf_main all_visible5 YES")
                    PrintLine(scr, "FORM cvf_main class_list Stack-Up")
                    PrintLine(scr, "FORM cvf_main all_visible1 YES")
                    PrintLine(scr, "FORM cvf_main class_list Components")
                    PrintLine(scr, "FORM cvf_main class_list Manufacturing")
                    PrintLine(scr, "FORM cvf_main class_list Areas")
                    PrintLine(scr, "FORM cvf_main class_list Display")
                    PrintLine(scr, "FORM cvf_main ok") 'the "ok" command does not like "\n" or ';'s.

                    'This is currently a hack.  If we have Package_Height_Max symbol propety, then
                    'this String was previously taken out of the prop list and saved in a string
                    'so that it can be properly written to the Allegro SCR by using the 'package_height'
                    'command to force the antipad to be normal no matter what we are only doing with this
                    'hack is making sure that the symbol property does not get lost in the property list
                    'writing, as that is all we care about. Later on, these types are taken back out
                    'of the prop list and totally removed.

                    'If it is anything else (whether not a height property or does not have PCB data), then
                    'write it to the property list and then edit the property list to purge extraneous
                    'data that is created when odd placement rules are in effect

                    If propName(numProperties).ToUpper() = "PACKAGE_HEIGHT_MAX" And HasCY = True And HasHeightProperty <> "" Then
                        PrintLine(scr, "setwindow pcb")
                        PrintLine(scr, "package_height")
                        ' The height is applied at grid point 0,0 with the saved value as the
                        ' maximum height.
                        PrintLine(scr, "pick grid 0.0 0.0")
                        PrintLine(scr, "setwindow Form.mini")
                        PrintLine(scr, "FORM mini height_max " & HasHeightProperty)
                        PrintLine(scr, "done")
                    Else
                        PrintLine(scr, "setwindow pcb")
                        ' Sets the pick aperture used by the property-edit selection that follows.
                        PrintLine(scr, "trapsize 3")
                        ' Only these versions need generaledit before property edit.
                        If aVersion = AllegroVersion.Allegro13_6 Or aVersion = AllegroVersion.Allegro14_0 Or aVersion = AllegroVersion.Allegro14_1 Or aVersion = AllegroVersion.Allegro14_2 _
                        Or aVersion = AllegroVersion.Allegro15_0 Then
                            PrintLine(scr, "generaledit")
                        End If
                        PrintLine(scr, "property edit")
                        PrintLine(scr, "setwindow form.find")
                        ' Selects the drawing object by name, so the property goes on the drawing
                        ' itself and its value is written in double quotes.
                        PrintLine(scr, "FORM find name_type Drawing")
                        PrintLine(scr, "FORM find find_by_name")
                        PrintLine(scr, "setwindow form.findname")
                        PrintLine(scr, "FORM findname objlist " & Chr(39) & "Drawing Select" & Chr(39))
                        PrintLine(scr, "FORM findname done")
                        PrintLine(scr, "setwindow form.editprop1")
                        PrintLine(scr, "FORM editprop1 properties " & propName(numProperties))
                        PrintLine(scr, "setwindow form.editprop2")
                        PrintLine(scr, "FORM editprop2 " & propName(numProperties) & " ele_prop_value " & Chr(34) & properties(i).value & Chr(34))
                        PrintLine(scr, "setwindow form.editprop1")
                        PrintLine(scr, "FORM editprop1 done")
                        PrintLine(scr, "done")
                    End If
                End If
            End If
            ' A blank separator is written after every attribute, including labels and skipped
            ' duplicates.
            PrintLine(scr, "")
        Next i
        Exit Sub
errorhandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeSymAttribs")
        Err.Number = Err.Number
    End Sub
    ''' <summary>
    ''' Adds one batch line that runs a script in Allegro, e.g. "unnamedbrd.scr" with UpperCase
    ''' gives "allegro -s UNNAMEDBRD.SCR". AllegroAsOrcad adds the -orcad switch.
    ''' </summary>
    Private Sub addBrdScr(ByVal Text As String, ByVal aBat As Integer, ByVal UpperCase As Boolean, ByVal AllegroAsOrcad As Boolean)
        If AllegroAsOrcad Then
            If Not UpperCase Then
                PrintLine(aBat, "allegro -orcad -s " & Text)
            Else
                PrintLine(aBat, "allegro -orcad -s " & Text.ToUpper())
            End If
        Else
            If Not UpperCase Then
                PrintLine(aBat, "allegro -s " & Text)
            Else
                PrintLine(aBat, "allegro -s " & Text.ToUpper())
            End If
        End If
    End Sub
End Class
