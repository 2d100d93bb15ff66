' Reads footprint (decal) records and part-type records into the shared doc structure b, filling
' b.geometry and b.deviceTypes. ReadDecal walks a decal file one record at a time: it sizes each
' geometry's arrays from the header counts, then hands the sections to helper readers in the order
' they appear in the file. The three ReadPart overloads fill b.deviceTypes from either a text Part
' file or PadsLibrary objects. Each then finds the geometry whose name matches and gives it the
' part-type name and pin names, so b.geometry must already be filled by ReadDecal. The readers
' share parser state held in class fields (currentWord, currentLine, exitFlag, RemarkChar,
' WordSepChar2), and each method sets and resets that state around its own reads.
Imports System.IO
Imports XCAMDLL
Imports XCAMTranslator
Partial Public Class RSI
    Protected Debug As Boolean = True
    Protected pluginVersion As String = "3.10"

    ''' <summary>
    ''' Each Integer layer number is paired with the String output layer name declared right after
    ''' it, for silkscreen, courtyard, assembly, 3D outline, both soldermasks and pastemask.
    ''' </summary>
    Public padsSilkscreenLayer As Integer = 26
    Public outputSilkscreenLayer As String = "SILKSCREEN_TOP"
    Public padsCourtyardLayer As Integer = 20
    Public outputCourtyardLayer As String = "PLACE_BOUND_TOP"
    Public padsAssemblyLayer As Integer = 27
    Public outputAssemblyLayer As String = "ASSEMBLY_TOP"
    Public pads3DOutlineLayer As Integer = 25
    Public output3DOutlineLayer As String = "DISPLAY_TOP"
    Public padsSoldermaskTopLayer As Integer = 21
    Public outputSoldermaskTopLayer As String = "SOLDERMASK_TOP"
    Public padsSoldermaskBottomLayer As Integer = 28
    Public outputSoldermaskBottomLayer As String = "SOLDERMASK_BOTTOM"
    Public padsPastemaskLayer As Integer = 23
    Public outputPastemaskLayer As String = "PASTEMASK_TOP"

    ''' <summary>
    ''' Returns 1 once every decal is read and -12 when the file holds no decal. A bad header field
    ''' gives -13 or -16 to -21, a helper's failure passes on its own negative code, and any other
    ''' runtime error gives -99. The -12 case returns directly, so it never goes through Fail.
    ''' </summary>
    Protected Function ReadDecal(ByRef b As doc) As Integer
        Trace.TraceError("Reading Decal started: " & Today & " " & TimeOfDay)
        On Error GoTo Fail
        exitFlag = False
        RemarkChar = "*"  'Allow import of Designs with commented lines denoted by *.

        ' Reads lines until one yields a first word or the input ends. RemarkChar is "*" only
        ' during this search, so commented lines are skipped here and nowhere else.
        Do
            GetNextDecalLine()
        Loop While currentWord = "" And exitFlag = False

        RemarkChar = ""  'Do not allow import of designs with commented lines.
        If exitFlag = True Then
            Trace.TraceError("ERROR: No decals found.")
            Return -12
        End If

        Dim numberGeoms As Integer = 0

        'Begin import of new Decals. Extract Decal from decal file.
        padstackCount = 0

        ' Each pass handles one decal, whose header is currentLine and whose name is already in
        ' currentWord. thisGeom is a class field, not a local, and the helper readers below are
        ' given counts but no geometry index.
        Do
            thisGeom = numberGeoms
            numberGeoms += 1
            ' Grows the array by one and keeps earlier decals. For example, on the third decal
            ' thisGeom is 2 and the bounds become 0 to 2.
            ReDim Preserve b.geometry(thisGeom)
            Dim i As Integer
            b.geometry(thisGeom).geomName = currentWord
            b.geometry(thisGeom).unit = GetWord(currentLine).ToUpper
            If b.geometry(thisGeom).unit <> "I" And b.geometry(thisGeom).unit <> "M" Then
                Trace.TraceError("ERROR: Expected parameter missing or incorrect, UNITS.")
                ReadDecal = -13
                Throw New ArgumentOutOfRangeException()
            End If
            Trace.TraceError(" Decal found: " & b.geometry(thisGeom).geomName)

            ' Header fields are consumed strictly in order: name, units, time, revision, then the
            ' counts for attributes, labels, pieces, text, terminals and stacks. Removing one of
            ' these GetWord calls would shift every later count.
            currentWord = GetWord(currentLine)  'Skip time field.
            currentWord = GetWord(currentLine)  'Skip revision number field.

            'extent values. We won't check this field and we won't import this data.
            b.geometry(thisGeom).xOffset = 0
            b.geometry(thisGeom).yOffset = 0


            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, ATTRS.")
                ReadDecal = -16
                Throw New ArgumentOutOfRangeException()
            Else
                ' The string is converted implicitly to the numeric field. A non-numeric word
                ' raises a runtime error, and ReadDecal is still 0 at that point, so Fail turns it
                ' into -99.
                b.geometry(thisGeom).numAttrs = currentWord
            End If

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, LABELS.")
                ReadDecal = -17
                Throw New ArgumentOutOfRangeException()
            Else
                b.geometry(thisGeom).numLabels = currentWord
            End If

            ' Attributes and labels share one attribs array, with attributes first;
            ' readDecalLabels also receives numAttrs, the count of slots ahead of the labels. For
            ' example, 3 attributes and 2 labels give attribs(0 to 4). A total of zero leaves
            ' attribs as it was.
            If b.geometry(thisGeom).numAttrs + b.geometry(thisGeom).numLabels > 0 Then
                ReDim Preserve b.geometry(thisGeom).attribs( _
                    b.geometry(thisGeom).numAttrs + _
                    b.geometry(thisGeom).numLabels - 1)
            End If

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, PIECES.")
                ReadDecal = -18
                Throw New ArgumentOutOfRangeException()
            Else
                b.geometry(thisGeom).numPieces = currentWord
            End If
            ' Zero pieces skips the ReDim, so pieces stays unallocated. The same holds for
            ' geomText and pins below.
            If b.geometry(thisGeom).numPieces > 0 Then
                ReDim Preserve b.geometry(thisGeom).pieces(b.geometry(thisGeom).numPieces - 1)
            End If

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, TEXT.")
                ReadDecal = -19
                Throw New ArgumentOutOfRangeException()
            Else
                b.geometry(thisGeom).numText = currentWord
            End If
            If b.geometry(thisGeom).numText > 0 Then
                ReDim Preserve b.geometry(thisGeom).geomText(b.geometry(thisGeom).numText - 1)
            End If


            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, TERMINALS.")
                ReadDecal = -20
                Throw New ArgumentOutOfRangeException()
            Else
                b.geometry(thisGeom).numPins = currentWord
            End If
            If b.geometry(thisGeom).numPins > 0 Then
                ReDim b.geometry(thisGeom).pins(b.geometry(thisGeom).numPins - 1)
            End If

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected parameter missing, STACKS.")
                ReadDecal = -21
                Throw New ArgumentOutOfRangeException()
            Else
                b.geometry(thisGeom).numPadstacks = currentWord
            End If

            ' maxLayers is reset for each new geometry before the padstack section is read.
            b.geometry(thisGeom).maxLayers = 0
            Dim retVal As Integer = 0

            'Start Reading the Decal File at the next line.

            If b.geometry(thisGeom).numAttrs > 0 Then
                'Read Part File Attributes in case they are needed below.
                Trace.TraceError("Reading Attributes")
                ' The helpers are called in the file's section order: attributes, labels, pieces,
                ' text, terminals, padstacks. Each reads from the shared line position, so
                ' reordering them would misread every section after the change. A negative result
                ' is copied into ReadDecal before the throw, so Fail returns it unchanged.
                retVal = readDecalAttrs(b, b.geometry(thisGeom).numAttrs)  'Bug2190.
                If retVal < 0 Then
                    Trace.TraceError("Error reading Decal Attributes.")
                    ReadDecal = retVal
                    Throw New ArgumentOutOfRangeException()
                End If
                Trace.TraceError(CStr(b.geometry(thisGeom).numAttrs) & " attribute records read")
            End If
            'This read is necessary to read Pin Labels below.
            retVal = 0
            If b.geometry(thisGeom).numLabels > 0 Then
                Trace.TraceError("Reading Labels")
                retVal = readDecalLabels(b, b.geometry(thisGeom).numAttrs, b.geometry(thisGeom).numLabels)  'Bug2190.
                If retVal < 0 Then
                    Trace.TraceError("Error reading Decal Labels.")
                    ReadDecal = retVal
                    Throw New ArgumentOutOfRangeException()
                End If
                Trace.TraceError(CStr(b.geometry(thisGeom).numLabels) & " label records read")
            End If

            retVal = 0
            If b.geometry(thisGeom).numPieces > 0 Then
                Trace.TraceError("Reading Graphics")
                retVal = readDecalPieces(b, b.geometry(thisGeom).numPieces)
                If retVal < 0 Then
                    Trace.TraceError("Error reading Decal Pieces.")
                    ReadDecal = retVal
                    Throw New ArgumentOutOfRangeException()
                End If

                Trace.TraceError(CStr(b.geometry(thisGeom).numPieces) & " graphic records read")
            End If

            'We will skip any TEXT entries, no RSI equivilant.
            If b.geometry(thisGeom).numText > 0 Then
                Trace.TraceError("Reading Text")
                ' Text entries are consumed and thrown away at two lines each. For example,
                ' numText = 2 reads past four lines.
                For i = 1 To b.geometry(thisGeom).numText
                    GetNextDecalLine()
                    GetNextDecalLine()
                Next
                Trace.TraceError(CStr(b.geometry(thisGeom).numPieces) & " graphic records read")
            End If

            retVal = 0
            If b.geometry(thisGeom).numPins > 0 Then
                Trace.TraceError("Reading Terminals")
                retVal = readDecalTerminals(b, b.geometry(thisGeom).numPins)  'Bug2190.
                If retVal < 0 Then
                    Trace.TraceError("Error reading Decal Terminals.")
                    ReadDecal = retVal
                    Throw New ArgumentOutOfRangeException()
                End If
                Trace.TraceError(CStr(b.geometry(thisGeom).numPins) & " terminal records read")
            End If

            retVal = 0
            If b.geometry(thisGeom).numPadstacks > 0 Then
                Trace.TraceError("Reading Padstacks")
                retVal = readDecalPadstacks(b, b.geometry(thisGeom).numPadstacks)  'Bug2190.
                If retVal < 0 Then
                    Trace.TraceError("Error reading Decal Padstacks.")
                    ReadDecal = retVal
                    Throw New ArgumentOutOfRangeException()
                End If
                Trace.TraceError(CStr(b.geometry(thisGeom).numPadstacks) & " padstack records read")
            End If

            ' Moves to the next non-blank line, whose first word becomes the next decal's name.
            ' When the input ends first, exitFlag stops the outer loop.
            RemarkChar = "*"  'Allow import of Designs with commented lines denoted by *.
            Do
                GetNextDecalLine()
            Loop While currentWord = "" And exitFlag = False

            RemarkChar = ""  'Do not allow import of designs with commented lines.

        Loop While exitFlag = False

        ' Success is reported as 1. Every failure path yields a negative value.
        ReadDecal = 1

        Trace.TraceError("Reading Decal ended: " & Today & " " & TimeOfDay)
        Exit Function

' Any runtime error, including the Throw statements above, lands here. The method then returns the
' error code already set, or -99 if none was set, and logs the last footprint line number read.
Fail:
        If ReadDecal >= 0 Then ReadDecal = -99
        Trace.TraceError("ERROR Reading Decal: " & CStr(DecalLineNumber))
        Exit Function
    End Function

    ''' <summary>
    ''' Fills slot numDevices of b.deviceTypes, which the caller must already have sized, from one
    ''' library part type. The part type's own Name is used as its only geometry name. No return
    ''' value is set, so the Integer default 0 comes back, and the library overload ignores it.
    ''' </summary>
    Public Function ReadPart(ByRef b As doc, numDevices As Integer, pPartType As PadsPartType) As Integer

        b.deviceTypes(numDevices).parTypeName = pPartType.Name
        ReDim b.deviceTypes(numDevices).geomName(0)
        b.deviceTypes(numDevices).geomName(0) = pPartType.Name

        Dim partUnits As String
        If pPartType.Units = PrilaRo.Units.Metric Then
            partUnits = "M"
        ElseIf pPartType.Units = PrilaRo.Units.Mils Then
            partUnits = "I"
        End If

        Dim partType As String = pPartType.FamilyType

        Dim numberAttribs As Integer = 0
        Dim numberGates As Integer = 0
        Dim numberAlphaPins As Integer = 0
        Dim numberSigPins As Integer = 0

        ' A collection that is Nothing counts as zero entries, so a missing list does not raise an
        ' error here.
        If Not pPartType.Attributes Is Nothing Then
            numberAttribs = pPartType.Attributes.Count
        End If

        If Not pPartType.Gates Is Nothing Then
            numberGates = pPartType.Gates.Count
        End If

        If Not pPartType.SignalPins Is Nothing Then
            numberSigPins = pPartType.SignalPins.Count
        End If

        If Not pPartType.AlphaPins Is Nothing Then
            numberAlphaPins = pPartType.AlphaPins.Count
        End If

        If numberAttribs > 0 Then
            ReDim Preserve b.deviceTypes(numDevices).attrs(numberAttribs - 1)
            Dim t As Integer
            For t = 0 To numberAttribs - 1
                b.deviceTypes(numDevices).attrs(t).keyword = pPartType.Attributes(t).Name
                b.deviceTypes(numDevices).attrs(t).value = pPartType.Attributes(t).Value
            Next
        Else
            ' Empty rather than Nothing, as the Part-file ReadPart below leaves it: the writers loop
            ' over it.
            ReDim b.deviceTypes(numDevices).attrs(-1)
        End If

        ' Pin names are copied in collection order. An AlphaPins collection that exists but is
        ' empty gives pinName bounds of -1, an empty array, rather than Nothing.
        If Not pPartType.AlphaPins Is Nothing Then
            ReDim b.deviceTypes(numDevices).pinName(numberAlphaPins - 1)
            Dim t As Integer
            For t = 0 To numberAlphaPins - 1
                b.deviceTypes(numDevices).pinName(t) = pPartType.AlphaPins(t)
            Next
        End If


        Dim geomCount As Integer = 0
        Dim gFoundFlag As Boolean = False

        ' For each geometry name of the device (only one here), scans b.geometry for the first
        ' geometry with that name and stamps it with the part-type name. Pin names are copied only
        ' when both arrays have the same upper bound. For example, 8 names against pins(0 to 7)
        ' are copied, but 7 names leave the pins untouched. b.geometry must be allocated, because
        ' its Length is read.
        Do While geomCount <> b.deviceTypes(numDevices).geomName.Length

            Dim t As Integer = 0
            gFoundFlag = False

            Do Until t = b.geometry.Length Or gFoundFlag = True

                If b.deviceTypes(numDevices).geomName(geomCount) = b.geometry(t).geomName Then
                    b.geometry(t).parTypeName = b.deviceTypes(numDevices).parTypeName
                    If Not (b.deviceTypes(numDevices).pinName Is Nothing) Then
                        If UBound(b.deviceTypes(numDevices).pinName) = UBound(b.geometry(t).pins) Then

                            For k = 0 To UBound(b.deviceTypes(numDevices).pinName)
                                b.geometry(t).pins(k).pinName = b.deviceTypes(numDevices).pinName(k)
                            Next
                        End If
                    End If
                    ' Setting the flag ends the scan, so if two geometries share a name, only the
                    ' earlier one is updated.
                    gFoundFlag = True
                End If

                t = t + 1

            Loop

            geomCount = geomCount + 1

        Loop

    End Function

    ''' <summary>
    ''' Sizes deviceTypes to the library's part count and fills slots in order. Parts whose PartType
    ''' is Nothing are skipped without using a slot. For example, with 5 parts and one skipped,
    ''' slots 0 to 3 are filled and slot 4 keeps its default values. Returns 1, even when Parts is
    ''' Nothing, or -99 on a runtime error.
    ''' </summary>
    Public Function ReadPart(ByRef b As doc, pLibrary As PadsLibrary) As Integer
        On Error GoTo Fail
        exitFlag = False
        Dim currentDeviceType As Integer = 0
        If Not pLibrary.Parts Is Nothing Then
            ReDim Preserve b.deviceTypes(pLibrary.Parts.Count - 1)
            For Each libraryPart As PadsLibraryPart In pLibrary.Parts

                If Not libraryPart.PartType Is Nothing Then
                    ReadPart(b, currentDeviceType, libraryPart.PartType)
                    currentDeviceType += 1
                    ' Progress is reported as the total part count against the number of slots
                    ' filled so far.
                    UpdateProgress_TS(pLibrary.Parts.Count, currentDeviceType)
                End If

            Next
        End If
        ReadPart = 1

        Exit Function
Fail:
        ReadPart = -99
    End Function
    ''' <summary>
    ''' Parses a text Part file into b.deviceTypes. Returns 1 on success, -54 for a bad unit, -55
    ''' for a missing type or attribute count, -56 to -61 for gate, signal, pin-name or line-format
    ''' errors, and -99 for a runtime error.
    ''' </summary>
    Protected Function ReadPart(ByRef b As doc) As Integer
        Trace.TraceError("Reading Part started: " & Today & " " & TimeOfDay)
        On Error GoTo Fail
        exitFlag = False
        Dim i As Integer
        Dim CurLine As Integer = 0
        ' Starts at -1 so the first increment below gives index 0.
        Dim numberDeviceTypes As Integer = -1
        'Import entire Part file.

        RemarkChar = "*"  'Allow import of Designs with commented lines denoted by *.
        Do
            GetNextPartLine()
        Loop While currentWord = "" And exitFlag = False
        RemarkChar = ""  'Do not allow import of designs with commented lines.

        'Begin import of new Decals. Extract Decal from decal file.
        Do
            ' The part name is saved before currentWord is overwritten by the geometry fields.
            ' ReDim Preserve keeps the devices read so far and grows the array by one.
            Dim currentWordsave As String = currentWord
            numberDeviceTypes = numberDeviceTypes + 1
            ReDim Preserve b.deviceTypes(numberDeviceTypes)
            b.deviceTypes(numberDeviceTypes).parTypeName = currentWordsave
            ' With ":" set as the second separator, the geometry field can list several names. The
            ' loop keeps appending a name while Seperated stays True after a GetWord.
            WordSepChar2 = ":"
            ReDim b.deviceTypes(numberDeviceTypes).geomName(0)
            currentWord = GetWord(currentLine)  'Skip device type field.
            b.deviceTypes(numberDeviceTypes).geomName(0) = currentWord
            Do While Seperated = True
                ReDim Preserve b.deviceTypes(numberDeviceTypes).geomName( _
                    UBound(b.deviceTypes(numberDeviceTypes).geomName) + 1)
                currentWord = GetWord(currentLine)
                b.deviceTypes(numberDeviceTypes).geomName( _
                    UBound(b.deviceTypes(numberDeviceTypes).geomName)) = currentWord
            Loop
            ' Cleared so that the fields after the geometry list split only on the normal
            ' separator.
            WordSepChar2 = ""
            'units field.
            Dim unit As String
            currentWord = GetWord(currentLine)
            If currentWord <> "I" And currentWord <> "M" Then
                Trace.TraceError("Error reading Part parameter, UNIT.")
                Return (-54)
            Else
                unit = currentWord
            End If

            'Part type field.
            Dim partType As String
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("Error reading Part parameter, TYPE.")
                Return (-55)
            Else
                partType = currentWord
            End If

            Dim numberAttribs As Integer
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("Error reading Part parameter, ATTRS.")
                Return (-55)
            Else
                ' CShort limits every count to the Short range. A non-numeric or too-large word
                ' raises an error, which Fail reports as -99.
                numberAttribs = CShort(currentWord)
            End If

            Dim numberGates As Integer
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("Error reading Part parameter, GATES.")
                Return (-56)
            Else
                numberGates = CShort(currentWord)
            End If

            Dim numberSigPins As Integer
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("Error reading Part parameter, SIGNALS.")
                Return (-57)
            Else
                numberSigPins = CShort(currentWord)
            End If

            Dim numberAlphaPins As Integer
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("Error reading Part parameter, ALPINNM.")
                Return (-58)
            Else
                numberAlphaPins = CShort(currentWord)
            End If

            'Read Part file attributes.
            ReDim Preserve b.deviceTypes(numberDeviceTypes).attrs(numberAttribs - 1)
            For CurLine = 0 To numberAttribs - 1
                GetWholePartLine()
                ' An attribute line must begin with a double quote. GetWord takes the keyword, and
                ' whatever remains of the line, trimmed at both ends, becomes the value.
                If Left(currentLine, 1) <> Chr(34) Then 'Starts with a ".
                    'The current line is not an Attribute line.
                    Trace.TraceError("Error: Expected Attribute data reading Part file on line " & PartLineNumber & ".")
                    Return -59
                Else
                    'The current line is an Attribute line.
                    b.deviceTypes(numberDeviceTypes).attrs(CurLine).keyword = GetWord(currentLine)
                    b.deviceTypes(numberDeviceTypes).attrs(CurLine).value = RTrim(LTrim(currentLine))
                End If
            Next

            'Read and skip over Part file gate.
            Dim numberFields As Integer, alphabetic As String, temp As String, missingFields As Integer
            Dim currentGate As Integer
            ' Gate records are checked and skipped, not stored. After the G: line, whole lines are
            ' read until the counter reaches numberFields. Each line adds one, and each pass of
            ' the inner loop adds one more. That pass uses two GetWord calls, because the loop
            ' condition itself consumes a word.
            For currentGate = 1 To numberGates
                GetWholePartLine()
                If Left(currentLine, 2) <> "G:" Then 'Starts with a "G:".
                    'Current line is not a Gate line.
                    Trace.TraceError("Error: Expected Gate data reading Part file on line " & PartLineNumber & ".")
                    Return -60
                Else
                    'Current line is a Gate line.
                    temp = GetWord(currentLine)  '"G:"
                    alphabetic = GetWord(currentLine)
                    numberFields = GetWord(currentLine)
                    missingFields = 0
                    Do
                        GetWholePartLine()
                        missingFields = missingFields + 1
                        Do While GetWord(currentLine) <> ""
                            GetWord(currentLine)
                            missingFields = missingFields + 1
                        Loop
                    Loop While numberFields > missingFields
                End If
            Next

            Dim sigPinLine As Integer
            sigPinLine = 1
            ' SIGPIN lines are only checked for their prefix, in any letter case, and then
            ' discarded.
            Do While sigPinLine <= numberSigPins
                GetWholePartLine()
                If UCase(Left(currentLine, 6)) <> "SIGPIN" Then 'May be lower case.
                    'Current line is not a SigPin line.
                    Trace.TraceError("Error: Expected SIGPIN data reading Part file on line " & PartLineNumber & ".")
                    Return -61
                End If
                sigPinLine = sigPinLine + 1
            Loop

            i = 0
            ' Pin names can span several lines. Words are taken until the line is used up or
            ' numberAlphaPins names have been read, and pinName grows one slot per name. For
            ' example, 4 names split as "1 2 3" and "4" fill pinName(0 to 3).
            Do While numberAlphaPins > i
                GetWholePartLine()
                Do While currentLine <> "" And numberAlphaPins > i
                    ReDim Preserve b.deviceTypes(numberDeviceTypes).pinName(i)
                    b.deviceTypes(numberDeviceTypes).pinName(i) = GetWord(currentLine)
                    i = i + 1
                Loop

            Loop

            'Add partType and part name to geometry array.
            Dim geomCount As Integer = 0
            Dim gFoundFlag As Boolean = False

            ' The same first-match name lookup as the library overload, except that a geometry
            ' with no pins array is skipped here instead of reaching UBound.
            Do While geomCount <> b.deviceTypes(numberDeviceTypes).geomName.Length

                Dim j As Integer = 0
                gFoundFlag = False

                Do Until j = b.geometry.Length Or gFoundFlag = True

                    If b.deviceTypes(numberDeviceTypes).geomName(geomCount) = b.geometry(j).geomName Then
                        b.geometry(j).parTypeName = b.deviceTypes(numberDeviceTypes).parTypeName

                        If Not (b.deviceTypes(numberDeviceTypes).pinName Is Nothing) AndAlso Not (b.geometry(j).pins Is Nothing) Then
                            If UBound(b.deviceTypes(numberDeviceTypes).pinName) = _
                                UBound(b.geometry(j).pins) Then

                                For k = 0 To UBound(b.deviceTypes(numberDeviceTypes).pinName)
                                    b.geometry(j).pins(k).pinName = b.deviceTypes(numberDeviceTypes).pinName(k)
                                Next
                            End If
                        End If
                        gFoundFlag = True
                    End If

                    j = j + 1

                Loop

                geomCount = geomCount + 1

            Loop

            ' Moves to the next non-blank line, which begins the next part record, or sets
            ' exitFlag at the end of the input.
            RemarkChar = "*"  'Allow import of Designs with commented lines denoted by *.
            Do
                GetNextPartLine()
            Loop While currentWord = "" And exitFlag = False
            RemarkChar = ""  'Do not allow import of designs with commented lines.

        Loop While exitFlag = False

        Dim retVal As Integer
        retVal = 1
        ReadPart = retVal

        Trace.TraceError("Reading Part ended: " & Today & " " & TimeOfDay)
        Exit Function

Fail:
        ReadPart = -99
    End Function


    ''' <summary>
    ''' Holds a rectangle's left, right, top and bottom edges as Double values.
    ''' </summary>
    Protected Structure ExtentRec
        Dim left_Renamed As Double  'DO NOT call this variable left or it causes an error!!!
        Dim right_Renamed As Double  'DO NOT call this variable right or it causes an error!!!
        Dim top As Double
        Dim bottom As Double
    End Structure

    ''' <summary>
    ''' Takes a total and a count done so far, the same argument order the library ReadPart passes
    ''' to UpdateProgress_TS.
    ''' </summary>
    Public Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)
End Class
