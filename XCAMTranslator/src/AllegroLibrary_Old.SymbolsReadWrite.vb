' Writes Allegro script files that rebuild each document geometry as a package symbol, and reads a
' decal (.d) and part (.p) library pair into the document. Write takes the version and flags from
' the configuration, sets the progress total, and calls writeTargetData, which logs a start line
' and hands off to writeCadenceAllegro. writeAllegroSymbols writes one script per symbol, or
' groups symbols into numbered library scripts, and adds an allegro command for each script to the
' aBat batch file. The class fields ref, dev, numProperties and HasCY carry per-symbol state and
' are reset after every symbol. When import is enabled, Write then runs Allegroload.bat in the
' output directory.
Option Compare Text
Option Strict Off
Option Explicit On


Partial Public Class AllegroLibrary_Old
    Inherits RSI


    ''' <summary>
    ''' Writes one Allegro script pass for every geometry, returning 1 on success, or -104 after
    ''' logging to Out if any runtime error reaches ErrHnd. symFile is ByRef and is left holding the
    ''' .dra name of the last geometry processed.
    ''' </summary>
    Private Function writeAllegroSymbols(ByVal b As doc, ByRef symFile As String, ByVal LibraryGenerate As Boolean, ByVal UpperCase As Boolean) As Integer

        '':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        '' Write the symbols to file
        '':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

        On Error GoTo ErrHnd

        Dim iLib As Integer
        Dim symName As String

        Dim symFileName As String

        Dim iSym As Integer

        Dim maxNumberOfSymbol As Integer '' Larger than this, create a new library
        Dim fileNumSym As Integer '' keep track of the new file number
        Dim numSym As Integer
        Dim numGraphics As Integer
        Dim maxNumberOfGraphics As Integer ''Larger than this, create a new library

        Dim [lib] As Integer

        Dim symExtx As Double
        Dim symEnty As Double
        Dim symExtX2 As Double
        Dim symEnty2 As Double

        symExtx = 0
        symEnty = 0
        symExtX2 = 0
        symEnty2 = 0

        '' Write the libraries
        iLib = 1 '' begin with library number 1
        numSym = 0
        numGraphics = 0
        ' These limits decide when a library script is finished and a new numbered one begins; in
        ' per-symbol mode numSym and numGraphics still count, but each symbol has its own file
        ' anyway.
        maxNumberOfSymbol = 10
        fileNumSym = 10
        maxNumberOfGraphics = 75

        ' UBound on a Nothing geometry array raises an error, which jumps to ErrHnd and returns
        ' -104.
        For iSym = 0 To UBound(b.geometry)
            fileNumSym = 20
            symExtx = 0
            symEnty = 0
            symExtX2 = 0
            symEnty2 = 0
            symName = fixAllegroStr(b.geometry(iSym).geomName, 3, True, aVersion) '' these are the same for allegro 15.2 and 16.5

            If Not LibraryGenerate Then
                If UpperCase Then
                    ' Only the extension is case-converted separately, so a symbol "abc" becomes
                    ' "ABC.SCR" in upper case mode and "abc.scr" otherwise.
                    symFileName = System.IO.Path.Combine(outputDir, symName.ToUpper & ".scr".ToUpper)
                Else
                    symFileName = System.IO.Path.Combine(outputDir, symName.ToLower & ".scr".ToLower)
                End If
            Else
                If UpperCase Then
                    ' Library scripts are named after the library and its running number, so
                    ' library "mylib" with iLib 2 gives "MYLIB_2.SCR".
                    symFileName = System.IO.Path.Combine(outputDir, b.LibraryName.ToUpper & "_" & CStr(iLib) & ".scr".ToUpper)
                Else
                    symFileName = System.IO.Path.Combine(outputDir, b.LibraryName.ToLower & "_" & CStr(iLib) & ".scr".ToLower)
                End If
            End If
            ' the drawing name of the symbol, used in both modes
            If UpperCase Then
                symFile = symName.ToUpper & ".dra".ToUpper
            Else
                symFile = symName.ToLower & ".dra".ToLower
            End If

            ' In library mode a file is opened only for the first symbol of each library (numSym =
            ' 0); later symbols append to the same [lib] handle.
            If (Not LibraryGenerate) Or numSym = 0 Then
                [lib] = FreeFile()
                FileOpen([lib], symFileName, OpenMode.Output, OpenAccess.Default, OpenShare.Shared)

            End If
            fileNumSym = 30
            If Not LibraryGenerate Then
                ' can just do each symbol
                ' add the symbol name to the batch file
                If (allegroAsOrcad) Then
                    fileNumSym = 40
                    PrintLine(aBat, "allegro -orcad -s " & symName & ".scr")
                Else
                    fileNumSym = 50
                    PrintLine(aBat, "allegro -s " & symName & ".scr")
                End If
            Else
                ' Only the first symbol of a library adds a batch line, so each library script is
                ' run once, not once per symbol.
                If numSym = 0 Then

                    If (allegroAsOrcad) Then
                        fileNumSym = 40
                        PrintLine(aBat, "allegro -orcad -s " & b.LibraryName & "_" & CStr(iLib) & ".scr")
                    Else
                        fileNumSym = 50
                        PrintLine(aBat, "allegro -s " & b.LibraryName & "_" & CStr(iLib) & ".scr")
                    End If

                End If
            End If

            ' write the header info
            fileNumSym = 60
            ' Called for every symbol, including symbols appended to an already open library
            ' script, and is given the current numSym.
            writeAllegroHeader([lib], symFileName, LibraryGenerate, numSym)

            If LibraryGenerate Then
                ' In library mode the symbol name is written as a # line, followed by the blank
                ' separator the script needs between symbols.
                PrintLine([lib], "# " & symName)
                PrintLine([lib], "") '' need to have this separator
            End If

            PrintLine([lib], "setwindow pcb")
            PrintLine([lib], "new")
            PrintLine([lib], "newdrawfillin " & quoteString(symFile) & " " & quoteString("Package Symbol"))

            ' The Allegro 16.x versions set the drawing type through the prmedit form; every other
            ' version uses the older drawing form.
            If aVersion = PrilaRo.AllegroVersion.Allegro16_0 Or aVersion = PrilaRo.AllegroVersion.Allegro16_01 Or aVersion = PrilaRo.AllegroVersion.Allegro16_2 Or aVersion = PrilaRo.AllegroVersion.Allegro16_3 Or aVersion = PrilaRo.AllegroVersion.Allegro16_5 Then
                PrintLine([lib], "generaledit")
                PrintLine([lib], "prmed")
                PrintLine([lib], "setwindow Form.prmedit")
                PrintLine([lib], "FORM prmedit design")
            Else
                PrintLine([lib], "drawing param")
                PrintLine([lib], "setwindow Form.drawing")
                PrintLine([lib], "FORM drawing type Package")

            End If

            fileNumSym = 65

            ' get the extents for the sym
            getGeomExtents(b, b.geometry(iSym), symEnty, symExtx, symExtX2, symEnty2)

            fileNumSym = 66

            drawing_unit_size_header(b, [lib], symEnty, symExtx, symExtX2, symEnty2, numSym)
            PrintLine([lib], "setwindow pcb")

            ' Only the 16.x versions need generaledit again after the unit header, matching the
            ' version test above.
            If aVersion = PrilaRo.AllegroVersion.Allegro16_0 Or aVersion = PrilaRo.AllegroVersion.Allegro16_01 Or aVersion = PrilaRo.AllegroVersion.Allegro16_2 Or aVersion = PrilaRo.AllegroVersion.Allegro16_3 Or aVersion = PrilaRo.AllegroVersion.Allegro16_5 Then
                PrintLine([lib], "generaledit")
            End If

            setSubclass([lib]) ' set the subclass

            '' Write the allegro pins
            writeSymPins(b, [lib], b.geometry(iSym).pins)

            ' HasCY is a class field cleared before the graphics writers run for this symbol.
            HasCY = False

            ' Piece graphics are written only when the geometry has pieces, but complex pad
            ' outlines are always attempted; both receive numGraphics, the count that is tested
            ' against maxNumberOfGraphics.
            If b.geometry(iSym).numPieces > 0 Then
                fileNumSym = 70

                writeSymGraphics([lib], b.geometry(iSym).pieces, numGraphics)
            End If

            '' Write the complex pad outlines as drawing shapes
            writeComplexPadformGraphics(b, [lib], b.geometry(iSym).geomName, numGraphics)

            fileNumSym = 70

            If b.geometry(iSym).numText > 0 Then

                fileNumSym = 80

                '' Write the symbol text
                writeSymText(b, [lib], b.geometry(iSym).geomText)
            End If

            fileNumSym = 90

            ' Attributes are written when the geometry has any attributes or any labels.
            If (b.geometry(iSym).numAttrs + b.geometry(iSym).numLabels) > 0 Then
                fileNumSym = 100

                '' Write the symbol attributes
                writeSymAttribs(b, [lib], b.geometry(iSym).attribs)
            End If

            fileNumSym = 110
            Dim i2 As Integer
            If Not (b.deviceTypes Is Nothing) Then
            For i2 = 0 To UBound(b.deviceTypes)
                fileNumSym = 120
                ' Option Compare Text makes this name match case-insensitive, and Exit For means
                ' only the first matching device type adds its attributes.
                If b.deviceTypes(i2).parTypeName = b.geometry(iSym).parTypeName Then
                    fileNumSym = 130

                    '' note: reader puts all device type attributes into the geometry attributes
                    writeSymAttribs(b, [lib], b.deviceTypes(i2).attrs)
                    Exit For
                End If
            Next i2
            End If

            ''' these should go after and outside the reading of attributes' if statement
            fileNumSym = 140

            ' ref and dev are class fields reset to 0 at the end of every pass; while still zero
            ' here, a default REF label is placed on SILKSCREEN_TOP at (0.0, 0.5).
            If ref = 0 Then
                fileNumSym = 150
                PrintLine([lib], "Label refdes")
                PrintLine([lib], "setwindow Form.mini")
                PrintLine([lib], "FORM mini text_block 3")
                PrintLine([lib], "FORM mini angle 0.000")
                PrintLine([lib], "FORM mini mirror NO")
                PrintLine([lib], "FORM mini text_justification Center")
                PrintLine([lib], "FORM mini class REF DES")
                PrintLine([lib], "FORM mini subclass SILKSCREEN_TOP")
                PrintLine([lib], "setwindow pcb")
                PrintLine([lib], "pick 0.0 0.5")
                PrintLine([lib], "Text " & quoteString("REF"))
                PrintLine([lib], "done")
            End If

            fileNumSym = 160
            ' Same default handling for the device label, placed on ASSEMBLY_TOP at (0.0, -1.5) so
            ' it sits below REF.
            If dev = 0 Then
                fileNumSym = 170
                PrintLine([lib], "Label device")
                PrintLine([lib], "setwindow Form.mini")
                PrintLine([lib], "FORM mini text_block 3")
                PrintLine([lib], "FORM mini angle 0.000")
                PrintLine([lib], "FORM mini mirror NO")
                PrintLine([lib], "FORM mini text_justification Center")
                PrintLine([lib], "FORM mini class DEVICE TYPE")
                PrintLine([lib], "FORM mini subclass ASSEMBLY_TOP")
                PrintLine([lib], "setwindow pcb")
                PrintLine([lib], "pick 0.0 -1.5")
                PrintLine([lib], "Text " & quoteString("DEV"))
                PrintLine([lib], "done")
            End If

            '' The commands unique to a symbol
            fileNumSym = 180
            PrintLine([lib], "")


            '' Next, toggle off all classes in color dialog
            fileNumSym = 200
            ' The color dialog hides package pin numbers before the symbol is created.
            PrintLine([lib], "color")
            PrintLine([lib], "setwindow form.cvf_main")
            PrintLine([lib], "FORM cvf_main class_list Geometry")
            PrintLine([lib], "FORM cvf_main package_geometry/pin_number/visible NO")
            PrintLine([lib], "FORM cvf_main ok")
            PrintLine([lib], "setwindow pcb")

            '' Need to fillin the library name in Allegro
            fileNumSym = 210
            ' The symbol is created under its name in the same case as its file name.
            PrintLine([lib], "create symbol")

            If UpperCase Then
                PrintLine([lib], "fillin " & quoteString(symName.ToUpper))
            Else
                PrintLine([lib], "fillin " & quoteString(symName.ToLower))
            End If

            '' keep the drawing open unless a library limit or the last symbol is reached
            If LibraryGenerate _
                And numSym < maxNumberOfSymbol _
                And iSym + 1 <> UBound(b.geometry) - LBound(b.geometry) + 1 _
                And numGraphics < maxNumberOfGraphics Then

                ' The drawing is kept open and saved only in library mode while the library is
                ' under both limits and this is not the last geometry; with 5 geometries in a
                ' 0-based array the last pass is iSym = 4, where 4 + 1 = 4 - 0 + 1.
                PrintLine([lib], "save")
                PrintLine([lib], "")

            Else
                ' Otherwise the script leaves the drawing, answers the save prompt with an empty
                ' name and confirms the exit.
                PrintLine([lib], "setwindow pcb")
                PrintLine([lib], "exit")
                PrintLine([lib], "fillin " & quoteString(""))
                PrintLine([lib], "exit")

                PrintLine([lib], "fillin yes")
            End If

            ' The footer receives the same counters, so it can tell whether the library is at its
            ' symbol limit.
            writeAllegroFooter([lib], LibraryGenerate, numSym, maxNumberOfSymbol)

            ' Tests the same limits as the rollover below, plus the last geometry, so the file is
            ' closed when numSym and iLib move on to a new library or no symbols remain.
            If LibraryGenerate And (numSym >= maxNumberOfSymbol Or numGraphics >= maxNumberOfGraphics Or iSym + 1 = UBound(b.geometry) - LBound(b.geometry) + 1) Then
                ' only close the file
                FileClose([lib])
            End If

            ' With a limit of 10, numSym runs 0 through 10, so the eleventh symbol triggers the
            ' rollover and a library script holds up to 11 symbols unless the graphics limit of 75
            ' is reached first.
            If numSym >= maxNumberOfSymbol Or numGraphics >= maxNumberOfGraphics Then
                numSym = 0
                iLib = iLib + 1
                numGraphics = 0

            Else
                numSym = numSym + 1

            End If
            'reset props for next pass
            numProperties = -1
            ' Clearing ref and dev makes the next symbol start without labels, so the default
            ' labels are written again unless they are set during its pass.
            ref = 0
            dev = 0
            ' Progress advances once per geometry, toward the total from CalculateTotalProgress.
            WriteProgress = WriteProgress + 1
            UpdateProgress_TS(WriteTotalProgress, WriteProgress)

        Next iSym ' match start of line


        Return 1

' Any runtime error in the loop lands here, and the script file open at that moment stays as
' written so far.
ErrHnd:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeAllegroSymbols")
        Return -104


    End Function


    '* ----------------- Function :   read  -------------------
    '*                                                                   /
    '*   PARAMETERS :   Document                                       /
    '*   RETURNS    :                                                 /
    '*                                                               /
    '* ------------------------------------------------------------ /
    Public Function Read(ByRef b As doc, ByVal aOutputConfig As ConfigDLL.AllegroOutputConfig, ByVal LibraryName As String, ByVal LibraryDirectory As String) As Integer

        'read the decal file first
        getDecalFile(System.IO.Path.Combine(LibraryDirectory, LibraryName & ".d"))

        ' The decal and part files are taken from LibraryDirectory with the library name plus ".d"
        ' and ".p".
        getPartFile(System.IO.Path.Combine(LibraryDirectory, LibraryName & ".p"))
        ' Pad and padstack parse state is reset before ReadDecal, so a second Read starts fresh.
        padNum = -1
        isFirstPad = True
        isFirstComplex = True
        lastPadstack = -1
        isFirstPadstack = True

        '* Start Extracting information
        Dim iError As Integer
        Dim iErrorPart As Integer

        iError = 0
        iError = ReadDecal(b)
        ' On a decal error the part file is never read; ExitProcess gets the error code and Read
        ' returns 0, not RSI_OK.
        If iError < RSI_OK Then
            ExitProcess(iError)
            Read = 0
            Exit Function
        End If

        '' read the part file

        FileClose(decal)

        iErrorPart = 0
        iErrorPart = ReadPart(b)
        ' Part errors take the same path, and success is reported only after both files are read
        ' and closed.
        If iErrorPart < RSI_OK Then
            ExitProcess(iErrorPart)
            Read = 0
            Exit Function
        End If

        FileClose(part)
        Read = RSI_OK

    End Function

    ''' <summary>
    ''' Returns the code from writeCadenceAllegro, or -99 if a runtime error reaches ErrHnd.
    ''' </summary>
    Private Function writeTargetData(ByVal b As doc, ByVal LibraryGenerate As Boolean, ByVal UpperCase As Boolean) As Integer
        On Error GoTo ErrHnd

        Dim iError As Integer
        iError = 0

        ' Diagnostics.Trace
        ' keep only the most serious messages from the RSI function calls. Accumulate them into one message, to be displayed by the calling function (CAMCAD, etc.)
        '********************************************************

        Diagnostics.Trace.TraceError("Writing Cadence Allegro started: " & Today & " " & TimeOfDay)
        ' send that trace message to the output file
        PrintLine(Out, "Writing Cadence Allegro started: " & Today & " " & TimeOfDay)

        ' The start message goes both to the trace listeners and to the Out log before writing
        ' begins.
        iError = writeCadenceAllegro(b, LibraryGenerate, UpperCase)
        Return iError

ErrHnd:
        Return -99

    End Function
    '/**
    '** CalculateTotalProgress
    '**/
    Public Function CalculateTotalProgress(ByVal b As doc) As Integer

        Dim j As Integer
        Dim symCnt As Integer

        ' The total adds each device type's geomName.Length and the counts of complex pads,
        ' padstacks, device types and geometries; any array that is Nothing adds nothing.
        symCnt = 0
        If Not (b.deviceTypes Is Nothing) Then
            For j = 0 To UBound(b.deviceTypes)
                symCnt = symCnt + b.deviceTypes(j).geomName.Length
            Next j
        End If

        If Not (b.complexPads Is Nothing) Then
            symCnt = symCnt + b.complexPads.Length
        End If
        If Not (b.padstacks Is Nothing) Then
            '' Needed for the Complex padforms
            symCnt = symCnt + b.padstacks.Length

        End If
        If Not (b.deviceTypes Is Nothing) Then
            '' Needed for the pins
            symCnt = symCnt + b.deviceTypes.Length

        End If
        If Not (b.geometry Is Nothing) Then

            symCnt = symCnt + b.geometry.Length

        End If

        Return symCnt

    End Function
    ' ----------------- Function :   write  -------------------
    '                                                                   /
    '   PARAMETERS :   Document  b                                      /
    '   RETURNS    :       none                                                    /
    '                                                               /
    '   Write the allegro library form the tool database            /
    ' ------------------------------------------------------------ /
    Public Sub Write(ByRef b As doc, ByVal LibraryGenerate As Boolean, ByVal UpperCase As Boolean)
        '* Cast configuration into a Format specifc object
        Dim anAllegroConfig As ConfigDLL.AllegroOutputConfig
        ' Option Strict Off lets the general configuration be narrowed to the Allegro type without
        ' an explicit cast; a configuration of another type fails at run time.
        anAllegroConfig = Config

        WriteProgress = 0
        getTargetPath(anAllegroConfig.LibraryDirectory)
        aVersion = anAllegroConfig.Version
        allegroAsOrcad = anAllegroConfig.AllegroAsOrcad
        allegroImport = anAllegroConfig.AllegroImport
        ' The total is set before writing, because writeAllegroSymbols advances WriteProgress
        ' against it.
        WriteTotalProgress = CalculateTotalProgress(b)
        ' Pin names are updated in the document before any output is written.
        updatePinNames(b)

        '' write the target file
        Dim iError As Integer
        iError = 0
        iError = writeTargetData(b, LibraryGenerate, UpperCase)

        ' On a write error ExitProcess is called and the sub returns early, skipping the import
        ' step and the FileClose of Out.
        If iError < RSI_OK Then
            ExitProcess(iError)
            Exit Sub
        End If

        ' The batch file is started in outputDir, so the relative .scr names in its allegro lines
        ' resolve there.
        If allegroImport Then
            '' run the allegro load batch program
            Dim runAllegroLoad As System.Diagnostics.Process
            runAllegroLoad = New System.Diagnostics.Process

            runAllegroLoad.StartInfo.FileName = System.IO.Path.Combine(outputDir, "Allegroload.bat")
            runAllegroLoad.StartInfo.WorkingDirectory = outputDir
            runAllegroLoad.Start()
            ' Writing does not finish until the batch run ends, so the Allegro load completes
            ' before Out is closed.
            runAllegroLoad.WaitForExit()
            runAllegroLoad.Dispose()
        End If

        FileClose(Out)

    End Sub

    ''' <summary>
    ''' Only the configuration is stored here; Write later narrows it and reads the version,
    ''' directory and import flags from it.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As ConfigDLL.OutputFormatConfig)
        Config = ConfigFormat
    End Sub
End Class
