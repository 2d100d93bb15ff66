Imports System.IO
Imports System.Math
Imports System.Xml.XPath
Imports PCBStructures

Partial Public Class RSI


    '   This function sorts the padforms of a padstack into a layer array (internal, top, bottom, topmask, bottommask,
    '   pastemask and assembly), builds the padform strings with their width and shape names and passes them on to the
    '   thermal and antipad routines. Thermal and antipad entries do not create a padstack entry of their own.

    Private Function CheckStacks(ByVal PadList As ArrayList, ByRef CornerRadiusList As ArrayList) As ArrayList
        ' Seven layer rows with three slots each. This loop only fills slot 0, so a second padform
        ' on the same layer replaces the first; the collection loop below reads every slot.
        Dim Pad(6, 2) As String
        Dim StackCR(6, 2) As Double

        Dim Thermal As String = Nothing
        Dim CR As Double
        Dim SoldermaskCR As Double
        Dim TempCR As Double
        Dim ThermalCR As Double
        Dim PadWidth As Double
        Dim TempList As ArrayList
        Dim MultiPartPad As Integer
        Dim LayerCheck As Integer
        Dim LayerNum As Integer
        Dim AssemblyMask As String = Nothing
        Dim PaintMask As String = Nothing
        Dim ShapeCode As String
        Dim GetWordString As String    'a var for the getword function
        ' Same value as topLayer in readDecalPadstacks; here it sorts into the pastemask row,
        ' there it is renamed to padsPastemaskLayer.
        Dim topLayer As Integer = 22

        'first I need to loop through all of the padcodes and sort them into the layer array.
        On Error GoTo Cleanup

        ' Any conversion error jumps to Cleanup, which falls out of the function and returns
        ' Nothing; readDecalPadstacks then fails when wrapping that result and returns -109.
        For count = 0 To PadList.Count - 1
            currentLine = PadList(count)
            GetWordString = GetWord(currentLine)
            ' The first field must be an integer layer number. The Case order decides ties, so if
            ' a public layer field equals -2, -1, 0 or another listed field, the earlier Case wins
            ' and the later one is never reached.
            LayerNum = GetWordString
            CR = 0
            Select Case LayerNum
                Case -2
                    LayerCheck = 0  'internal planes
                Case -1
                    LayerCheck = 1  'top layer
                Case 0
                    LayerCheck = 2  'bottom layer
                Case padsSoldermaskTopLayer
                    LayerCheck = 3  'topmask
                Case padsSoldermaskBottomLayer
                    LayerCheck = 4  'bottommask
                Case padsPastemaskLayer
                    LayerCheck = 5
                Case topLayer
                    LayerCheck = 5  'pastemask
                Case padsAssemblyLayer
                    LayerCheck = 6
                Case Else
                    GoTo NextLoop
            End Select

            PadWidth = GetWord(currentLine)
            ' The output string keeps the original layer word, then the normalized width, e.g.
            ' 1.50000 becomes "1.5" and 60 becomes "60.0".
            GetWordString &= " " & PadWidth.ToString("0.0###")

            ShapeCode = GetWord(currentLine)

            If ShapeCode = "R" Then 'round solid padform
                Thermal = "Round"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                ' TempCR is not reset per line, so a thermal or antipad line computes CR against
                ' the width of whichever solid padform was read before it; thermal lines must
                ' follow their solid padform.
                TempCR = PadWidth

            ElseIf ShapeCode = "S" Then 'square solid padform
                Thermal = "Square"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                TempCR = PadWidth

            ElseIf ShapeCode = "O" Then 'annular padform
                Thermal = "Annular"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                TempCR = PadWidth

            ElseIf ShapeCode = "A" Then 'donut padform
                Thermal = "Donut"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                TempCR = PadWidth

            ElseIf ShapeCode = "RF" Then 'rectangular padform
                Thermal = "Rectangle"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                ' The three fields after RF and OF are copied through in order; readDecalPadstacks
                ' reads them back as rotation, length and offset.
                AssemblyMask = GetWord(currentLine) 'get fill status
                GetWordString &= " " & AssemblyMask

                SoldermaskCR = GetWord(currentLine) 'soldermask corner radius
                TempCR = SoldermaskCR
                GetWordString &= " " & SoldermaskCR.ToString("0.0###")

                PaintMask = GetWord(currentLine)    'paint or silk
                GetWordString &= " " & PaintMask

            ElseIf ShapeCode = "OF" Then 'oblong padform
                Thermal = "Oblong"
                MultiPartPad = 0
                GetWordString &= " " & Thermal

                AssemblyMask = GetWord(currentLine) 'get fill status
                GetWordString &= " " & AssemblyMask

                SoldermaskCR = GetWord(currentLine) 'soldermask corner radius
                TempCR = SoldermaskCR
                GetWordString &= " " & SoldermaskCR.ToString("0.0###")

                PaintMask = GetWord(currentLine)    'paint or silk
                GetWordString &= " " & PaintMask

            ElseIf ShapeCode = "RT" Then 'round thermal 
                MultiPartPad = 1

                'we don't care about anything right now. Just need to get it off the"currentline" string and then
                'end the loop.
                GetWord(currentLine)
                ThermalCR = GetWord(currentLine)
                GetWord(currentLine)
                GetWord(currentLine)

                'set this to not create a padstack entry at the end
                GetWordString = ""

            ElseIf ShapeCode = "ST" Then 'square thermal
                MultiPartPad = 1

                'we don't care about anything right now. Just need to get it off the"currentline" string and then
                'end the loop.
                GetWord(currentLine)
                ThermalCR = GetWord(currentLine)
                GetWord(currentLine)
                GetWord(currentLine)

                CR = Round(ThermalCR - TempCR, 4)

                'set this to not create a padstack entry at the end
                GetWordString = ""

            ElseIf ShapeCode = "RA" Then 'round antipad 
                MultiPartPad = 2
                ThermalCR = PadWidth
                CR = Round(ThermalCR - TempCR, 4)

                'set this to not create a padstack entry at the end
                GetWordString = ""

            ElseIf ShapeCode = "SA" Then 'square antipad
                MultiPartPad = 2
                ThermalCR = PadWidth
                CR = Round(ThermalCR - TempCR, 4)

                'set this to not create a padstack entry at the end
                GetWordString = ""


            Else
                GetWordString = ""

            End If


            'MultiPartPad = 0 means we have a single path padform with a soldermask
            'MultiPartPad = 1 means we have a LPC-style thermal padform [antipad & thermal combined]
            'MultiPartPad = 2 means we have a LPC-style antipad padform (only antipad shape present)

            If GetWordString <> "" Then
                Pad(LayerCheck, 0) = GetWordString
                If Not CornerRadiusList Is Nothing Then
                    ' CornerRadiusList is indexed by input position, so it must have one entry per
                    ' PadList line.
                    StackCR(LayerCheck, 0) = CornerRadiusList(count)
                End If

                'perform_thermal will get the antipad information for multi-part padstacks.
                Perform_Thermal(GetWordString, Pad, PadList, LayerCheck)
                Perform_Antipad(GetWordString, Pad, PadList, LayerCheck)
            End If
NextLoop:
        Next

        'Moves the sorted padforms into the current array in layer order.
        PadList = New ArrayList
        TempList = New ArrayList
        ' Rows are read in index order, so the result is always internal, top, bottom, topmask,
        ' bottommask, pastemask, assembly; lines on any other layer were dropped.
        For count = 0 To 6
            For temp3 = 0 To 2

                If Pad(count, temp3) <> Nothing Then
                    PadList.Add(Pad(count, temp3))
                    If Not CornerRadiusList Is Nothing Then
                        TempList.Add(StackCR(count, temp3))
                    End If

                End If
            Next
        Next

        If Not CornerRadiusList Is Nothing Then
            CornerRadiusList = TempList
        End If

        Return PadList
Cleanup:
    End Function

    ''' <summary>
    ''' Returns 1 on success, a negative code for the first missing or bad field, or -109 when any
    ''' runtime error occurs, such as a bad number or an out-of-range pin.
    ''' </summary>
    Private Function readDecalPadstacks(ByRef b As doc, ByRef nPadstacks As Integer) As Integer
        On Error GoTo Cleanup

        Dim ssLS As Integer
        Dim PadName As String
        Dim curShapeType As String
        Dim drillSize As Double
        Dim rotation As Double
        Dim slotLength As Double
        Dim slotAngle As Double
        Dim slotOffset As Double
        Dim padXAxis As Double
        Dim padYAxis As Double
        Dim padXOffset As Double
        Dim padYOffset As Double
        Dim padThermalLeader2 As Double
        Dim padArea As Double
        Dim plated As Boolean
        Dim PadCreated As Boolean
        Dim shape_num As Integer
        Dim xloop As Integer
        Dim yloop As Integer
        Dim thisPad As padstack
        Dim pad_name_index As Integer
        Dim nextPadstack As Integer = lastPadstack + 1
        Dim topLayer As Integer = 22
        Dim stackRotation As Double
        Dim complexRotation As Double
        Dim totalLayers As Integer
        Dim pinNum As Integer
        Dim curLayerString As String

        ' One padstack object is reused for every padstack in the loop; only padforms is reset per
        ' padstack below.
        thisPad = New padstack

        For xloop = 1 To nPadstacks
            'xloop is the total number of pad stacks. for each pad stack,
            'we need to read the first line, which contains the information
            'about the pads as a whole. Each loop will be for each LAYER within the padstack.
            curLayerString = ""

            GetNextDecalLine()
            If currentWord <> "PAD" Then
                Trace.TraceError("ERROR: Expected Padstack Definition on line " & DecalLineNumber & ".")
                Return -46
            End If

            'Get PAD parameter.
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected padstack parameter missing, PIN, on line " & DecalLineNumber & ".")
                Return -47
            End If
            ' CShort throws on values outside the Int16 range, which lands in Cleanup.
            pinNum = CShort(currentWord)

            'Get NUMLAYERS parameter.
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected padstack parameter missing, NUMLAYERS, on line " & DecalLineNumber & ".")
                Return -48
            End If
            totalLayers = CShort(currentWord)

            'Get PLATED parameter.
            currentWord = GetWord(currentLine)
            If UCase(currentWord) = "N" Then
                plated = False
                thisPad.drill.Plated = plated
            ElseIf UCase(currentWord) = "P" Then
                plated = True
                thisPad.drill.Plated = plated
            Else
                Trace.TraceError("ERROR: Expected padstack parameter missing, PLATED, on line " & DecalLineNumber & ".")
                Return -49
            End If

            'Get DRILL parameter.
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected padstack parameter missing, DRILL, on line " & DecalLineNumber & ".")
                Return -50
            End If
            ' Zero, "-0" or a negative drill means SMD; the size is stored as 0 and the pad is
            ' unplated even if PLATED was P.
            If CDbl(currentWord) <= 0 Then
                '-0, 0, or negative drill size is an SMD pad
                drillSize = CDbl(currentWord)
                thisPad.stackType = "SMD"
                thisPad.drill.drillSize = 0
                thisPad.drill.Plated = False
                thisPad.drill.slotLength = 0
                curLayerString = "SMD"
            Else
                '0 < drill size is THT
                drillSize = CDbl(currentWord)
                thisPad.stackType = "THRU"
                thisPad.drill.drillSize = Round(drillSize, 4)
                ' An unslotted hole gets a slot length equal to its diameter; a slot read below
                ' overwrites it.
                thisPad.drill.slotLength = thisPad.drill.drillSize
                curLayerString = "THT"
            End If
            currentWord = GetWord(currentLine)

            'Check for a slotted drill.
            If currentWord <> "" Then
                slotAngle = CDbl(currentWord)
                thisPad.drill.angle = Round(slotAngle, 4)

                'Get DRLLEN parameter.
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected padstack parameter missing, DRLLEN, on line " & DecalLineNumber & ".")
                    Return -51
                End If
                slotLength = CDbl(currentWord)
                thisPad.drill.slotLength = Round(slotLength, 4)

                'Get DRLOFF parameter.
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected padstack parameter missing, DRLOFF, on line " & DecalLineNumber & ".")
                    Return -52
                End If
                slotOffset = CDbl(currentWord)
                thisPad.drill.offset = Round(slotOffset, 4)
            Else
                thisPad.drill.angle = 0
                thisPad.drill.offset = 0
            End If

            'size the padforms structure, it grows with each padform added.
            ReDim thisPad.padforms(0)
            shape_num = 0

            'Loop through the pad stacks. Each loop will be a unique LAYER
            'within the padstack, each padform has a separate line of code.

            Dim firstMultiPad As Boolean = True 'flags first padform written to the padstack
            Dim createComplexPad As Boolean = False    'flags whether to add the complex term in layer name
            PadCreated = False
            Dim shapeString As New ArrayList

            'The width of the first padstack shape is kept here, it decides whether an SMD padstack is a Null padstack.
            Dim basePadX As Double

            'Go through this loop to read the padstack lines and check them.
            For xloop2 = 0 To totalLayers - 1
                GetWholeDecalLine()
                ' The full line is stored before its words are consumed, so CheckStacks sees every
                ' field. This pass only checks that LAYER, WIDTH and SHAPE exist.
                shapeString.Add(currentLine)
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected padform parameter missing, LAYER, on line " & DecalLineNumber & ".")
                    Return -52
                End If

                'Get WIDTH parameter.
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected padform parameter missing, WIDTH, on line " & DecalLineNumber & ".")
                    Return -53
                End If

                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected padform parameter missing, SHAPE, on line " & DecalLineNumber & ".")
                    Return -53
                End If

            Next

            'Sort the padstack into layer order.
            shapeString = New ArrayList(CheckStacks(shapeString, Nothing))

            'Loop through the pad forms and add to the correct layers.
            For xloop2 = 0 To shapeString.Count - 1

                currentLine = shapeString(xloop2)
                currentWord = GetWord(currentLine)
                ' The first field is the raw layer number that CheckStacks kept at the front.
                ssLS = CShort(currentWord)
                'replace the bottom mask code with the topmask code, since there is no bottom mask in RSI.
                If ssLS = padsSoldermaskBottomLayer Then
                    ssLS = padsSoldermaskTopLayer
                End If

                ' Layer 22 is folded into padsPastemaskLayer, matching CheckStacks, which sorts it
                ' into the pastemask row.
                If ssLS = topLayer Then
                    ssLS = padsPastemaskLayer
                End If

                currentWord = GetWord(currentLine)
                padXAxis = Round(CDbl(currentWord), 4)

                ' After sorting, the first padform is the lowest filled row, so basePadX is the
                ' internal plane width if present, otherwise the top layer width, and so on.
                If xloop2 = 0 Then
                    'This is the first pass through the layers of the padstack. Set the basePadX variable
                    basePadX = padXAxis
                End If

                ' The layer check runs before the shape is parsed, and only its result decides
                ' whether this padform is kept.
                PadCreated = checkPadLayer(b, ssLS, padXAxis, thisGeom, curLayerString)

                'read the padform shape
                currentWord = GetWord(currentLine)

                ' Reset per padform because Round, Square and Donut leave some of these untouched.
                padThermalLeader2 = 0
                rotation = 0
                complexRotation = 0
                padYAxis = 0
                padXOffset = 0
                padYOffset = 0

                curShapeType = currentWord
                Select Case curShapeType
                    Case "Round", "Round_t", "Round_a"
                        ' Left strips the _t or _a suffix, so "Round_t" of width 1.5 gives "Round
                        ' 1.50"; its area is 0.75^2 * PI = 1.77.
                        PadName = Left(curShapeType, 5)
                        PadName = PadName & " " & padXAxis.ToString("####0.00##")
                        padArea = Round(((padXAxis / 2) ^ 2) * PI, 2)
                    Case "Square", "Square_t", "Square_a"
                        PadName = Left(curShapeType, 6)
                        PadName = PadName & " " & padXAxis.ToString("####0.00##")
                        padArea = Round(padXAxis ^ 2, 2)
                    Case "Donut", "Donut_t", "Donut_a"
                        padYAxis = Round(CDbl(GetWord(currentLine)), 4)

                        If padYAxis > padXAxis Then
                            'the larger value is the outer diameter.
                            Dim temp As Double = padXAxis
                            padXAxis = padYAxis
                            padYAxis = temp
                            temp = Nothing
                        End If
                        PadName = Left(curShapeType, 5)
                        PadName = PadName & " " & padXAxis.ToString("####0.00##") & " x " & padYAxis.ToString("####0.00##")
                        ' Ring area, e.g. outer 2 and inner 1 gives PI - 0.25 * PI = 2.36.
                        padArea = Round(((padXAxis / 2) ^ 2 * PI) - ((padYAxis / 2) ^ 2 * PI), 2)
                    Case "Oblong", "Oblong_t", "Oblong_a"
                        ' For Oblong and Rectangle the first width becomes Y; the following fields
                        ' are rotation, X length and X offset.
                        padYAxis = padXAxis
                        rotation = Round(CDbl(GetWord(currentLine)), 4)
                        padXAxis = Round(CDbl(GetWord(currentLine)), 4)
                        padXOffset = Round(CDbl(GetWord(currentLine)), 4)
                        complexRotation = rotation
                        ' The rotation moves to the padform through complexRotation, so the pad
                        ' shape itself is named and sized unrotated.
                        rotation = 0
                        PadName = Left(curShapeType, 6)
                        PadName = PadName & " " & padXAxis.ToString("####0.00##") & " x " & padYAxis.ToString("####0.00##")
                        If padXOffset <> 0 Or padYOffset <> 0 Then
                            PadName = PadName & " OFX" & padXOffset.ToString("####0.00##")
                            If padYOffset <> 0 Then
                                PadName = PadName & " OFY" & padYOffset.ToString("####0.00##")
                            End If
                        End If
                        If padXAxis > padYAxis Then
                            ' Stadium area: the straight part plus one full circle of the short
                            ' side, e.g. 3 x 1 gives 2 * 1 + 0.25 * PI = 2.79.
                            padArea = Round((padXAxis - padYAxis) * padYAxis + (padYAxis / 2) ^ 2 * PI, 2)
                        Else
                            padArea = Round((padYAxis - padXAxis) * padXAxis + (padXAxis / 2) ^ 2 * PI, 2)
                        End If
                    Case "Rectangle", "Rectangle_t", "Rectangle_a"
                        padYAxis = padXAxis
                        rotation = Round(CDbl(GetWord(currentLine)), 4)
                        padXAxis = Round(CDbl(GetWord(currentLine)), 4)
                        ' A rectangle with equal sides is renamed Square, so 1.2 by 1.2 becomes
                        ' "Square 1.20" without an " x " part, and getPadListIndex receives shape
                        ' Square.
                        If padXAxis = padYAxis Then
                            'this is a square...
                            curShapeType = "Square"
                        End If
                        padXOffset = Round(CDbl(GetWord(currentLine)), 4)
                        complexRotation = rotation
                        rotation = 0
                        PadName = Left(curShapeType, 9)
                        PadName = PadName & " " & padXAxis.ToString("####0.00##")
                        If curShapeType <> "Square" Then
                            PadName = PadName & " x " & padYAxis.ToString("####0.00##")
                        End If
                        If padXOffset <> 0 Or padYOffset <> 0 Then
                            PadName = PadName & " OFX" & padXOffset.ToString("####0.00##")
                            If padYOffset <> 0 Then
                                PadName = PadName & " OFY" & padYOffset.ToString("####0.00##")
                            End If
                        End If
                        padArea = Round(padXAxis * padYAxis, 2)

                    Case Else
                        Trace.TraceError("ERROR: Expected padform parameter missing, SHAPE, on line " & DecalLineNumber & ".")
                        Return -53
                End Select

                If PadCreated Then
                    pad_name_index = getPadListIndex(b, PadName, curShapeType, padXAxis, padYAxis, padXOffset, padYOffset, padArea, 0)

                    ' padforms(0) already exists after the reset, so the first kept padform fills
                    ' it and only later ones grow the array.
                    If Not firstMultiPad Then
                        ReDim Preserve thisPad.padforms(shape_num)
                    End If

                    firstMultiPad = False

                    thisPad.padforms(shape_num).layer = CStr(ssLS)
                    thisPad.padforms(shape_num).padIndex = pad_name_index   'non-padstack padform index.
                    thisPad.padforms(shape_num).rotation = complexRotation

                    shape_num += 1
                End If
            Next

            'Determine the padstack name. If the padstack doesn't have any layers by now then it is an SMD without a pin number.
            If curLayerString = "" Then
                curLayerString = "SMD"
            End If

            ' Rotation is fixed before addComplexAprRef, which takes it as input.
            stackRotation = Round(fixPadstackRotation(thisPad), 4)

            'Determine the CAM350 padstack and layer names and whether a special layer needs to be added.
            createComplexPad = addComplexAprRef(b, thisPad, thisGeom, pinNum, stackRotation)
            If createComplexPad Then
                curLayerString &= "C"
            End If
            ' The name is built as SMD or THT, then C for a complex pad, then a space and
            ' getTopPadName's result.
            curLayerString &= " "

            ' An SMD padstack whose first sorted padform has zero width gets the fixed name "SMD
            ' Null", dropping any C.
            If curLayerString.StartsWith("SMD") And basePadX = 0 Then
                curLayerString = "SMD Null"
            Else
                curLayerString &= getTopPadName(b, thisPad)
            End If
            thisPad.padstackName = curLayerString
            pad_name_index = getPsIndex(b, thisPad)

            ' Pin numbers are 1-based and 0 applies to every pin. Assignments follow file order,
            ' so a later padstack overwrites pins set by an earlier one; a pin number past the pin
            ' array raises an error and returns -109.
            If pinNum = 0 Then
                'applys a non-pinned padstack to every pin of the geometry.
                For yloop = 0 To UBound(b.geometry(thisGeom).pins)
                    b.geometry(thisGeom).pins(yloop).padstackName = b.padstacks(pad_name_index).padstackName
                    b.geometry(thisGeom).pins(yloop).insertPoint.angle = stackRotation
                Next
            Else
                'applys the pinned padstack to its pin.
                b.geometry(thisGeom).pins(pinNum - 1).padstackName = b.padstacks(pad_name_index).padstackName
                b.geometry(thisGeom).pins(pinNum - 1).insertPoint.angle = stackRotation
            End If
        Next

        Return 1

Cleanup:
        Return -109
    End Function

    ''' <summary>
    ''' Returns 1, or -33 when a label's flag field leaves a remainder. There is no error handler
    ''' here, so conversion or index errors go to the caller.
    ''' </summary>
    Private Function readDecalLabels(ByRef b As doc, ByVal thisGeom As Integer, ByRef NumAttributes As Integer, ByRef NumLabels As Integer, ByVal PartDecal As PadsPartDecal) As Integer

        Dim alignment As Integer = 0
        Dim currentAttribute As Integer = NumAttributes
        Dim totalAttributes As Integer = NumAttributes + NumLabels - 1
        Dim justification As Integer
        Dim testSelection As Integer

        ' Labels and attribs share the index xloop, so Labels must hold entries up to
        ' NumAttributes + NumLabels - 1. With NumLabels 0 nothing is written and 1 is returned.
        For xloop = currentAttribute To totalAttributes
            'textbox coordinates
            b.geometry(thisGeom).attribs(xloop).attribLoc.x_loc = (Round(PartDecal.Labels(xloop).X, 4))
            b.geometry(thisGeom).attribs(xloop).attribLoc.y_loc = (Round(PartDecal.Labels(xloop).Y, 4))
            b.geometry(thisGeom).attribs(xloop).attribLoc.angle = (Round(PartDecal.Labels(xloop).Rotation, 4))


            b.geometry(thisGeom).attribs(xloop).mirrored = PartDecal.Labels(xloop).Mirror

            b.geometry(thisGeom).attribs(xloop).textHeight = (Round(PartDecal.Labels(xloop).Height, 4))
            b.geometry(thisGeom).attribs(xloop).lineWidth = (Round(PartDecal.Labels(xloop).Width, 4))
            b.geometry(thisGeom).attribs(xloop).layer = PartDecal.Labels(xloop).Layer

            ' Values from 32 drop by 26 and from 16 by 13, e.g. 33 becomes 7 and 18 becomes 5;
            ' values below 16 pass unchanged.
            justification = CShort(PartDecal.Labels(xloop).Unknown1)
            If justification >= 32 Then
                justification -= 26
            ElseIf justification >= 16 Then
                justification -= 13
            End If
            b.geometry(thisGeom).attribs(xloop).justification = justification

            justification = 0

            ' The flag field is tested from the largest threshold down, subtracting as it goes;
            ' each test assumes the larger ones already ran, so the order of the checks must stay.
            testSelection = CShort(PartDecal.Labels(xloop).Unknown2)

            'Multi Layer
            If testSelection >= 128 Then
                testSelection -= 128 'bit 8
            End If

            'Ignore Mirror Left/Right
            If testSelection >= 64 Then
                testSelection -= 64
            End If

            'Label Type
            If testSelection >= 32 Then
                testSelection -= 32 'bit 6
                b.geometry(thisGeom).attribs(xloop).visible = True 'text is only visible with a label
            End If

            'Text box Mirror left/right
            If testSelection >= 16 Then
                testSelection -= 16
                b.geometry(thisGeom).attribs(xloop).rightReading = True
                b.geometry(thisGeom).attribs(xloop).orthogonal = False
            End If

            'Justificaiton
            If testSelection >= 8 Then
                testSelection -= 8
                b.geometry(thisGeom).attribs(xloop).rightReading = True
                b.geometry(thisGeom).attribs(xloop).orthogonal = True
            End If

            'Alignment
            If testSelection >= 4 Then
                '100 Center Middle
                testSelection -= 4
                alignment = 2
            End If

            'Alignment
            If testSelection >= 2 Then
                '010 Center Bottom
                testSelection -= 2
                alignment = 1
            End If

            'Alignment
            If testSelection >= 1 Then
                '001 Center Top
                testSelection -= 1
            End If

            ' On a remainder, attributes for earlier labels stay written, and this label keeps the
            ' fields set above but gets no keyword or value.
            If testSelection <> 0 Then
                'if we end with 0 then we have decoded it correctly.
                readDecalLabels = -33
                Exit Function
            End If

            ' Keyword and value both take the label text.
            b.geometry(thisGeom).attribs(xloop).keyword = PartDecal.Labels(xloop).Text
            b.geometry(thisGeom).attribs(xloop).value = PartDecal.Labels(xloop).Text

        Next

        readDecalLabels = 1
    End Function
End Class
