' Converts decal footprints into document geometries. The library-level ReadDecal unrolls
' padstacks, resets the shared counters through DecalInit, sizes b.geometry and calls the
' per-decal ReadDecal for each part that has a decal. The per-decal ReadDecal sets units and array
' sizes from the decal's collections, then runs the label, piece, terminal and padstack readers in
' that order; the pins array must be sized before readDecalPadstacks, which writes padstack names
' and angles into it. readDecalPadstacks serialises each padstack's stack lines to text, parses
' them word by word into padforms, registers pads and padstacks in the document and finally
' deletes pins whose padstacks were rejected. Class fields such as lastPadstack, currentLine and
' currentWord carry parser state between these calls.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Diagnostics.Trace
Imports XCAMDLL


Partial Public Class RSI

	'==================================================================================================================================================
	'   member 		:   RSI
	'	procedure	:	PUBLIC 	readDecal
	'   description :   read Ucamco Gerber RSI file lines and store them in xpad structure. Called when reading an a library from disk
	'==================================================================================================================================================


#Region "   Main loop for input file gets reference coordinates"

#End Region

#Region "   Decal Pass 2 parsing routines (Main)"
    ''' <summary>
    ''' Returns 1 when every padstack is processed, -53 when a stack line carries an unknown shape
    ''' word, and -109 when any runtime error reaches errorTrap.
    ''' </summary>
    Private Function readDecalPadstacks(ByRef b As doc, ByVal thisGeom As Integer, ByRef PartDecal As PadsPartDecal, ByVal Version As PrilaRo.PadsVersion) As Integer
        ' ni	1 20 Air Drill "PlasticSieve_AIR" Thru 1.2002
        ' n	29 0 20 1.8034 Square 1.8034 1.4034 1.8034 0.4 Donut 1.8034 0.403 0.801 Square 1.203
        ' n	76 0 20 2.2999 Square 2.2999 1.8999 2.2999 0.4
        ' n 5 0 21 "L1-L5" 1.5748 70 NoConnect Donut 0.6 1.4748 0.18 Thermal1.4748_0.2874 Round 0.5 2 Donut 0.6 1.4748 0.16 Thermal1.4748_0.219
        ' ni 6 0 22 .5 Oblong 0.5 0.4 Donut 0.2 0.3 Donut_t .5 .5 983 .018
        ' ni	1 0 13 .8 12 .3 12 .5
        '    end of footprint definition section

        On Error GoTo errorTrap

        Dim padCountDecal As Integer
        Dim padName As String

        Dim pcbPadCode As Integer
        Dim isNewPadForm As Boolean
        Dim padFlashLineExists As Boolean

        Dim thisPadstack As padstack
        Dim pinName As Integer, padShapeName As String
        Dim padThermalFixWidth As Double, padThermalFixGap As Double
        Dim pcbPadDiam As Double, pcbxoffset As Double, pcbyoffset As Double
        Dim pcbPadHeight As Double, pcbPadRotation As Double, pcbPadArea As Double
        Dim pcbMinHgt As Double
        Dim isPlated As Boolean
        Dim drillDiam As Double
        Dim slotLength As Double
        Dim slotOrientation As Double
        Dim slotOffset As Double
        Dim isCombinedPad As Boolean
        Dim padIndex As Integer
        Dim StartPadstackCount As Integer
        Dim layerMask As String
        Dim Pinlist As List(Of Integer)

        Dim NumPhysPaths As Integer
        Dim Padstacks As List(Of PadsPadstack)
        Dim pps As Integer, num_pps As Integer
        Dim sl As Integer
        Dim rotation As Double
        Dim TopSide As Double, BotSide As Double
        Dim padstackType As String

        Padstacks = PartDecal.Padstacks
        num_pps = Padstacks.Count
        layerMask = Nothing
        StartPadstackCount = lastPadstack + 1

        ' Pinlist stays Nothing until an invalid padstack appears, so the deletion pass after the
        ' loop runs only in that case.
        Pinlist = Nothing

        For pps = 0 To num_pps - 1                                                                  ' begin pass pps padstack within footprint

            padstackType = ""
            TopSide = 0
            BotSide = 0
            ' A PinNumber of 0 makes the padstack apply to every pin of the geometry; any other
            ' value is a 1-based pin number, used below as index pinName - 1.
            pinName = Padstacks.Item(pps).PinNumber

            If PadstackIsValid(PartDecal.Padstacks(pps)) Then

                NumPhysPaths = Padstacks.Item(pps).StackLines.Count                              ' nbr of physical TOP/layer/BOT trios attached to footprint.

                ' thisPadstack is declared once outside the loop, so a Plated value other than "N"
                ' or "P" leaves drill.Plated as the previous padstack set it.
                If Padstacks(pps).Plated = "N" Then
                    isPlated = False
                    thisPadstack.drill.Plated = isPlated
                ElseIf Padstacks(pps).Plated = "P" Then
                    isPlated = True
                    thisPadstack.drill.Plated = isPlated
                End If

                drillDiam = Round(Padstacks(pps).DrillSize, 4)
                ' And and AndAlso share one precedence level and group left to right, so
                ' CheckFiducial runs only when the first two tests pass; with 4 pins, pins 3 and 4
                ' can be fiducials. Fiducials and drill-less pads get drill size 0 and no plating.
                If (pinName >= PartDecal.Pins.Count - 1 And PartDecal.Pins.Count > 1 AndAlso CheckFiducial(PartDecal)) Then
                    thisPadstack.stackType = "FIDUCIAL"
                    thisPadstack.drill.drillSize = 0
                    thisPadstack.drill.Plated = False
                    padstackType = "FIDUCIAL"
                ElseIf drillDiam <= 0 Then
                    thisPadstack.stackType = "SMD"
                    thisPadstack.drill.drillSize = 0
                    thisPadstack.drill.Plated = False
                    padstackType = "SMD"
                Else
                    thisPadstack.stackType = "THRU"
                    thisPadstack.drill.drillSize = Round(drillDiam, 4)
                    padstackType = "THT"
                End If


                ' Slot values are rounded to 4 places; without a slot, angle and offset are zeroed
                ' so no value carries over from the previous padstack.
                If (Padstacks(pps).SlotLength > 0) Then
                    thisPadstack.drill.slotLength = thisPadstack.drill.drillSize
                    slotOrientation = Padstacks(pps).SlotOrientation
                    thisPadstack.drill.angle = Round(slotOrientation, 4)
                    slotLength = Padstacks(pps).SlotLength
                    thisPadstack.drill.slotLength = Round(slotLength, 4)
                    slotOffset = Padstacks(pps).SlotOffset
                    thisPadstack.drill.offset = Round(slotOffset, 4)
                Else
                    thisPadstack.drill.slotLength = 0
                    thisPadstack.drill.angle = 0
                    thisPadstack.drill.offset = 0
                End If

                ' padforms restarts with one element; isNewPadForm lets the first flashed layer
                ' fill element 0, and each later one grows the array by ReDim Preserve.
                ReDim thisPadstack.padforms(0)

                padCountDecal = 0                                   ' the index for thisPadstack.padforms
                padFlashLineExists = False
                isCombinedPad = False
                isNewPadForm = True

                Dim LastLineLayer As New ArrayList
                Dim LastLineDim As New ArrayList
                Dim CurrentLineDim As Double


                For sl = 0 To NumPhysPaths - 1
                    ' Each stack line is written out as text for the decal's version, and its
                    ' corner radius is kept at the same position in LastLineDim.
                    currentLine = Padstacks(pps).StackLines(sl).Write(Version)
                    CurrentLineDim = Padstacks(pps).StackLines(sl).CornerRadius

                    LastLineLayer.Add(currentLine)
                    LastLineDim.Add(CurrentLineDim)

                Next

                ' Only the line list is replaced by CheckStacks' result; LastLineDim is left as
                ' built, and the loop below pairs line sl with radius sl by position.
                LastLineLayer = New ArrayList(CheckStacks(LastLineLayer, LastLineDim))

                For sl = 0 To LastLineLayer.Count - 1
                    currentLine = LastLineLayer(sl)

                    CurrentLineDim = LastLineDim(sl)

                    ' Successive GetWord calls consume currentLine word by word: first the layer
                    ' code, then the pad size, then the shape name.
                    currentWord = GetWord(currentLine)
                    pcbPadCode = CShort(currentWord)                                                          ' PCB layer
                    currentWord = GetWord(currentLine)
                    pcbPadDiam = Round(CDbl(currentWord), 4)
                    ' The first line's size becomes TopSide and a layer code of 0 gives BotSide;
                    ' an SMD padstack with both still 0 is named "SMD Null" below.
                    If sl = 0 Then
                        TopSide = pcbPadDiam
                    End If
                    If pcbPadCode = 0 Then
                        BotSide = pcbPadDiam
                    End If

                    ' The padform is added to thisPadstack only when checkPadLayer returns True
                    ' for this layer; the line is still parsed either way.
                    padFlashLineExists = checkPadLayer(b, pcbPadCode, pcbPadDiam, thisGeom, padstackType)

                    currentWord = GetWord(currentLine)                                                        ' try to determine if the padform is any of the available pad shapes
                    padThermalFixWidth = 0
                    pcbPadHeight = 0
                    pcbxoffset = 0
                    pcbyoffset = 0
                    padThermalFixGap = 0
                    pcbMinHgt = 0

                    ' A corner radius that is neither 0 nor half the size turns the pad into
                    ' RndRect, e.g. size 1.0 with radius 0.1; radius 0.5 keeps the written shape.
                    ' The shape word is already consumed, so RndRect parsing goes on with the next
                    ' word.
                    If Not (CurrentLineDim = 0) And Not (CurrentLineDim = (pcbPadDiam / 2)) Then
                        padShapeName = "RndRect"
                    Else
                        padShapeName = currentWord
                    End If

                    ' pcbxoffset was just reset to 0, so Round, Square and Donut padforms get
                    ' rotation 0; the Oblong, RndRect and Rectangle cases replace it with the word
                    ' they read.
                    rotation = pcbxoffset

                    Select Case padShapeName
                        Case "Round", "Round_a"
                            '    1   0   12  .2 Round 0.2
                            padName = Left(padShapeName, 5)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##")
                            pcbPadArea = Round((pcbPadDiam / 2) ^ 2 * PI, 2)

                        Case "Round_t"
                            '  4  6 20 1.8001 Round_t 1.6 0.3 270 0.2
                            Dim testString As String
                            ' The word after the shape is skipped; the next two are the spoke
                            ' width and web gap, and a gap of 0 is raised to 0.01.
                            testString = GetWord(currentLine)
                            padThermalFixWidth = CDbl(GetWord(currentLine))
                            padThermalFixGap = CDbl(GetWord(currentLine))

                            If padThermalFixGap = 0.0 Then
                                padThermalFixGap = 0.01
                            End If
                            padName = "Therm Rnd 4X " & pcbPadDiam.ToString("####0.00##") & " Width " & padThermalFixWidth & " WebClear " & padThermalFixGap.ToString("####0.00##")
                            pcbPadArea = Round((pcbPadDiam / 2) ^ 2 * PI, 2)

                        Case "Square", "Square_a"
                            padName = Left(padShapeName, 6)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##")
                            ' Area is the side squared, e.g. 1.8034 gives 3.25.
                            pcbPadArea = Round(pcbPadDiam ^ 2, 2)

                        Case "Square_t"
                            '    3	0	7	Square_t		.1		.021		0.5		.1	Tar
                            Dim testString As String
                            testString = GetWord(currentLine)
                            padThermalFixWidth = CDbl(GetWord(currentLine))
                            padThermalFixGap = CDbl(GetWord(currentLine))
                            If padThermalFixGap = 0.0 Then
                                padThermalFixGap = 0.01
                            End If
                            padName = "Therm Sqr 4X " & pcbPadDiam.ToString("####0.00##") & " Width " & padThermalFixWidth & " WebClear " & padThermalFixGap.ToString("####0.00##")
                            pcbPadArea = Round(pcbPadDiam ^ 2, 2)

                        Case "Donut", "Donut_t", "Donut_a"
                            ' [pcb layer] [shape] [x-offset] [y-offset] [str1] [str2] [str3]
                            '     0	Donut	-0.25		0		32	26
                            pcbPadHeight = Round(CDbl(GetWord(currentLine)), 4)
                            If pcbPadHeight > pcbPadDiam Then
                                Dim temphold As Double
                                temphold = pcbPadDiam
                                pcbPadDiam = pcbPadHeight
                                pcbPadHeight = temphold
                                temphold = 0
                            End If

                            padName = Left(padShapeName, 5)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##") & " x " & pcbPadHeight.ToString("####0.00##")
                            pcbPadArea = Round((pcbPadDiam / 2) ^ 2 * PI - (pcbPadHeight / 2) ^ 2 * PI, 2) 'modify for square/rect


                        Case "Oblong", "Oblong_t", "Oblong_a"
                            ' [pcb layer] [shape] [x-offset] [y-offset] [x-size] [y-size] [rotation]
                            '-> in Ucamco, we always need a rectangle with the same height all around (y-size)
                            pcbPadHeight = pcbPadDiam
                            pcbxoffset = Round(CDbl(GetWord(currentLine)), 4)
                            pcbPadDiam = Round(CDbl(GetWord(currentLine)), 4)
                            pcbyoffset = Round(CDbl(GetWord(currentLine)), 4)

                            rotation = pcbxoffset
                            pcbxoffset = 0

                            padName = Left(padShapeName, 6)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##") & " x " & pcbPadHeight.ToString("####0.00##")
                            If Not (pcbyoffset = 0) Or Not (pcbMinHgt = 0) Then
                                padName = padName & " OFX" & pcbyoffset.ToString("####0.00##")
                                If pcbMinHgt <> 0 Then
                                    padName = padName & " OFY" & pcbMinHgt.ToString("####0.00##")
                                End If
                            End If

                            If pcbPadDiam > pcbPadHeight Then
                                ' Area is a rectangle plus two half circles: height 0.5, length
                                ' 1.5 gives (1.5 − 0.5)·0.5 + π·0.25² = 0.70.
                                pcbPadArea = Round(((pcbPadDiam - pcbPadHeight) * pcbPadHeight) + ((pcbPadHeight / 2) ^ 2 * PI), 2)
                            Else
                                pcbPadArea = Round(((pcbPadHeight - pcbPadDiam) * pcbPadDiam) + ((pcbPadDiam / 2) ^ 2 * PI), 2)
                            End If

                        Case "RndRect"

                            '          0 Round_t 30 20 90 5 SMD 3.0.2

                            pcbPadHeight = pcbPadDiam
                            pcbxoffset = Round(CDbl(GetWord(currentLine)), 4)
                            pcbPadDiam = Round(CDbl(GetWord(currentLine)), 4)
                            pcbyoffset = Round(CDbl(GetWord(currentLine)), 4)
                            rotation = pcbxoffset
                            pcbxoffset = 0
                            padName = Left(padShapeName, 6)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##") & " x " & pcbPadHeight.ToString("####0.00##")
                            If Not (pcbyoffset = 0) Or Not (pcbMinHgt = 0) Then
                                padName = padName & " OFX" & pcbyoffset.ToString("####0.00##")
                                If pcbMinHgt <> 0 Then
                                    padName = padName & " OFY" & pcbMinHgt.ToString("####0.00##")
                                End If
                            End If
                            If pcbPadDiam > pcbPadHeight Then
                                pcbPadArea = Round(((pcbPadDiam - pcbPadHeight) * pcbPadHeight) + ((pcbPadHeight / 2) ^ 2 * PI), 2) 'modify for square rect
                            Else
                                pcbPadArea = Round(((pcbPadHeight - pcbPadDiam) * pcbPadDiam) + ((pcbPadDiam / 2) ^ 2 * PI), 2) 'modify for square rect
                            End If

                        Case "Rectangle", "Rectangle_t", "Rectangle_a"
                            ' [pcb layer] [shape] [x-offset] [y-offset] [x-size] [y-size] [rotation]
                            ' -> in Ucamco, we always need a rectangle with the same height all around (y-size)
                            pcbPadHeight = pcbPadDiam
                            pcbxoffset = Round(CDbl(GetWord(currentLine)), 4)
                            pcbPadDiam = Round(CDbl(GetWord(currentLine)), 4)
                            ' A rectangle whose length equals its height is renamed Square, so its
                            ' name drops the " x height" part while the area stays length times
                            ' height.
                            If pcbPadDiam = pcbPadHeight Then padShapeName = "Square"
                            pcbyoffset = Round(CDbl(GetWord(currentLine)), 4) 'modify for square rect
                            rotation = pcbxoffset
                            pcbxoffset = 0

                            padName = Left(padShapeName, 9)
                            padName = padName & " " & pcbPadDiam.ToString("####0.00##")
                            If Not (padShapeName = "Square") Then padName = padName & " x " & pcbPadHeight.ToString("####0.00##")
                            If Not (pcbyoffset = 0) Or Not (pcbMinHgt = 0) Then
                                padName = padName & " OFX" & pcbyoffset.ToString("####0.00##")
                                If pcbMinHgt <> 0 Then
                                    padName = padName & " OFY" & pcbMinHgt.ToString("####0.00##")
                                End If
                            End If
                            pcbPadArea = Round(pcbPadDiam * pcbPadHeight, 2)

                        Case Else
                            ' Unknown shape words stop the whole decal with -53; padforms gathered
                            ' so far for this padstack are not registered.
                            Trace.TraceError("ERROR: Expected padform parameter missing, SHAPE, on line " & DecalLineNumber & ".")
                            Return -53
                    End Select

                    If padFlashLineExists Then
                        ' The corner radius is passed along with the dimensions; the returned
                        ' index is what the padform stores for this layer.
                        padIndex = getPadListIndex(b, padName, padShapeName, pcbPadDiam, pcbPadHeight, pcbyoffset, pcbMinHgt, pcbPadArea, CurrentLineDim)
                        If Not isNewPadForm Then
                            ReDim Preserve thisPadstack.padforms(padCountDecal)
                        End If
                        isNewPadForm = False
                        thisPadstack.padforms(padCountDecal).layer = pcbPadCode
                        thisPadstack.padforms(padCountDecal).padIndex = padIndex
                        thisPadstack.padforms(padCountDecal).rotation = rotation
                        padCountDecal = padCountDecal + 1
                    End If

                Next

                If padstackType = "" Then
                    padstackType = "SMD"
                End If


                ' The padstack's rotation comes from fixPadstackRotation over the collected
                ' padforms, rounded to 4 places, and is later written to the pin angle.
                pcbPadRotation = Round(fixPadstackRotation(thisPadstack), 4)

                ' A combined pad adds "C" to the type, so a through-hole padstack becomes "THTC "
                ' before the top pad name is appended.
                isCombinedPad = addComplexAprRef(b, thisPadstack, thisGeom, pinName - 1, pcbPadRotation)
                If isCombinedPad Then
                    padstackType = padstackType & "C"
                End If

                padstackType = padstackType & " "

                If padstackType.StartsWith("SMD") And TopSide = 0 And BotSide = 0 Then
                    padstackType = "SMD Null"
                Else
                    padstackType = padstackType & getTopPadName(b, thisPadstack)

                End If

                ' A user-supplied name overrides the generated type-plus-top-pad name.
                If Padstacks(pps).Username Is Nothing Then                                                          ' endif this padstack not in dictionary
                    ' if padstack is not in dictionary, it gets added. then add a new entry into the complex aperture list.
                    thisPadstack.padstackName = padstackType
                Else
                    thisPadstack.padstackName = Padstacks(pps).Username
                End If

                ' Pins take the name stored at b.padstacks(padIndex), the entry getPsIndex returns
                ' for this padstack.
                padIndex = getPsIndex(b, thisPadstack)

                ' Covers all cases where a pin/pad reference has been generated
                ' Option 1. all Fiducials
                ' Option 2. All thermal(antipad cases) where no FCF is read
                ' This causes all reads missing a symbols to have the padstack name 

                If pinName = 0 Then
                    ' With PinNumber 0, every pin of the geometry gets this padstack and angle.
                    For pinIndex = 0 To UBound(b.geometry(thisGeom).pins)
                        b.geometry(thisGeom).pins(pinIndex).padstackName = b.padstacks(padIndex).padstackName
                        b.geometry(thisGeom).pins(pinIndex).insertPoint.angle = pcbPadRotation
                    Next
                Else
                    'Replace standard with Pad name from the Decal Name
                    b.geometry(thisGeom).pins(pinName - 1).PinOption = PinOptionType.None


                    ' A first padform on layer code 0 marks the pin OppSide; otherwise it stays
                    ' None.
                    If thisPadstack.padforms(0).layer = "0" Then
                        b.geometry(thisGeom).pins(pinName - 1).PinOption = PinOptionType.OppSide
                    End If


                    b.geometry(thisGeom).pins(pinName - 1).padstackName = b.padstacks(padIndex).padstackName
                    b.geometry(thisGeom).pins(pinName - 1).insertPoint.angle = pcbPadRotation

                End If
            Else

                'Delete Any PAd Reference TO AN Invalid Padstack (Off Side with No Access)

                If Pinlist Is Nothing Then
                    ' Rejected padstacks are collected and their pins deleted only after the loop,
                    ' keeping the pins array as it was while the loop still indexes it by pinName
                    ' - 1.
                    Pinlist = New List(Of Integer)
                End If

                Pinlist.Add(pinName)

            End If

        Next

        If Not Pinlist Is Nothing Then

            For Each p As Integer In Pinlist
                ' DeletePin receives the pin number as stored in the padstack, not pinName - 1.
                DeletePin(b.geometry(thisGeom).pins, p)
            Next
        End If

        Return 1
errorTrap:
        Return -109
    End Function

    '==================================================================================================================================================
    '   sub 			:   DecalInit
    '==================================================================================================================================================
    Public Sub DecalInit()

        ' Called once per library, so padNum, lastPadstack and the first-item flags keep counting
        ' across every decal of that library rather than restarting per decal.
        AltDecimalSeparator = False

        padNum = -1
        isFirstPad = True
        isFirstComplex = True
        lastPadstack = -1
        isFirstPadstack = True

    End Sub
    '==================================================================================================================================================
    '   function 		:   ReadDecal
    '						
    '	description 	:	this is the main call to read a decal from file, either from with a library or from the UI
    '==================================================================================================================================================
    Public Function ReadDecal(ByRef b As doc, ByVal thisGeom As Integer, ByVal pPartDecal As PadsPartDecal) As Integer

        ' padstackCount restarts for each decal, unlike the counters reset in DecalInit.
        padstackCount = 0
        If pPartDecal IsNot Nothing AndAlso pPartDecal.CheckIfUnrollNecessary() Then
            pPartDecal.UnrollPadstacks()
        End If

        ' ReDim Preserve sets the upper bound to thisGeom, keeping earlier geometries and dropping
        ' any entries beyond this one.
        ReDim Preserve b.geometry(thisGeom)
        b.geometry(thisGeom).geomName = pPartDecal.Name
        ' Only Metric and Mils set the geometry unit. docUnits applies to the whole
        ' document, so the last decal read decides it, and any unlisted unit falls back to Metric.
        If pPartDecal.Units = PrilaRo.Units.Metric Then
            b.geometry(thisGeom).unit = "M"
            b.docUnits = PrilaRo.Units.Metric
        ElseIf pPartDecal.Units = PrilaRo.Units.Mils Then
            b.geometry(thisGeom).unit = "I"
            b.docUnits = PrilaRo.Units.Mils
        ElseIf pPartDecal.Units = PrilaRo.Units.Millimeters Then
            b.docUnits = PrilaRo.Units.Millimeters
        ElseIf pPartDecal.Units = PrilaRo.Units.Millimeters Then
            b.docUnits = PrilaRo.Units.Millimeters
        ElseIf pPartDecal.Units = PrilaRo.Units.Mils Then
            b.docUnits = PrilaRo.Units.Mils
        Else
            b.docUnits = PrilaRo.Units.Metric
        End If

        ' numLabels changes only when Labels exist; with 0 labels the ReDim to upper bound -1
        ' gives an empty attribs array.
        If pPartDecal.Labels IsNot Nothing Then b.geometry(thisGeom).numLabels = pPartDecal.Labels.Count

        ReDim Preserve b.geometry(thisGeom).attribs(b.geometry(thisGeom).numLabels - 1)

        ' Each count both sizes its array and decides below whether that reader runs.
        If pPartDecal.Pieces IsNot Nothing Then
            b.geometry(thisGeom).numPieces = pPartDecal.Pieces.Count
            ReDim b.geometry(thisGeom).pieces(b.geometry(thisGeom).numPieces - 1)
        End If
        If pPartDecal.Texts IsNot Nothing Then
            b.geometry(thisGeom).numText = pPartDecal.Texts.Count
            ReDim b.geometry(thisGeom).geomText(b.geometry(thisGeom).numText - 1)
        End If
        If pPartDecal.Pins IsNot Nothing Then
            b.geometry(thisGeom).numPins = pPartDecal.Pins.Count
            ReDim b.geometry(thisGeom).pins(b.geometry(thisGeom).numPins - 1)
        End If
        If pPartDecal.Padstacks IsNot Nothing Then b.geometry(thisGeom).numPadstacks = pPartDecal.Padstacks.Count

        ' maxLayers starts at 0 before any reader runs.
        b.geometry(thisGeom).maxLayers = 0
        If b.geometry(thisGeom).numLabels > 0 Then
            readDecalLabels(b, thisGeom, b.geometry(thisGeom).numAttrs, b.geometry(thisGeom).numLabels, pPartDecal)
        End If

        If b.geometry(thisGeom).numPieces > 0 Then
            readDecalPieces(b, thisGeom, pPartDecal.Pieces)
        End If
        If b.geometry(thisGeom).numPins > 0 Then

            readDecalTerminals(b, thisGeom, pPartDecal.Pins)
        End If

        ' Only the padstack reader's result is checked; a negative code is returned at once, and
        ' later decals are still read by the library loop.
        If b.geometry(thisGeom).numPadstacks > 0 Then
            Dim padstackResult As Integer = readDecalPadstacks(b, thisGeom, pPartDecal, pPartDecal.Version)
            If padstackResult < 0 Then Return padstackResult
        End If

        Return 1

    End Function

#End Region
#Region "   Decal Init Main Entry Point"

    Public Function ReadDecal(ByRef b As doc, ByVal pLibrary As PadsLibrary) As Integer
        '   -------------------------------------------------------------------------------------------------------------------------
        '   description :   reads the footprints from the file to the document.usage:
        '			    i = readDecal(b) where: 
        '		        b = document to store the footprints inmatrix form s = input file, which has been passed by File1_ok
        '
        '       returns :   -99 - program error
        '   -------------------------------------------------------------------------------------------------------------------------

        On Error GoTo errorTrap
        ' exitFlag is cleared before reading starts.
        exitFlag = False

        ' Padstacks are unrolled for the whole library up front, before any decal is read.
        pLibrary.UnrollPadstacks()

        b.LibraryName = pLibrary.Name

        ' Shared pad and padstack counters are reset once here, so numbering continues across all
        ' decals of this library.
        DecalInit()

        If pLibrary.Parts IsNot Nothing Then
            ' num advances only for parts that have a decal, so geometry indices stay contiguous
            ' when some parts lack one.
            Dim num = 0

            ReDim Preserve b.geometry(pLibrary.Parts.Count - 1)
            For Each DecalPar As PadsLibraryPart In pLibrary.Parts
                If DecalPar.PartDecal IsNot Nothing Then
                    ReadDecal(b, num, DecalPar.PartDecal)
                    ' Progress is reported after each decal against the total part count.
                    Call UpdateProgress_TS(pLibrary.Parts.Count, num)
                    num += 1
                End If
            Next

        End If



        ' Exit Function leaves the Integer default, so a normal run returns 0 and a trapped
        ' runtime error returns -99.
        Exit Function

errorTrap:

        Return -99              ' program error

    End Function
#End Region

End Class
