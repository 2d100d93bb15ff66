' Writes the symbol-drawing part of an Allegro script for a footprint: graphic outlines, complex
' pad shapes, pins and text, each as script commands printed to the open file number scr. Graphic
' pieces are sorted by subclass, fill, closure and line width into filled shapes, keepouts,
' unfilled shapes or open polylines. Complex pads are rotated and moved to their pin's insert
' point and then drawn through the same graphics path. Pins go out as a single "add pin" command
' in which form fields are reissued only when a value changes. Option Compare Text makes every
' string = and <> here case-insensitive, including subclass and pin-type checks.
Option Compare Text

Imports XCAMTranslator
Imports PrilaRo
Imports XCAMDLL
Imports System.Text.RegularExpressions

Partial Public Class AllegroLibrary_Old
    Inherits RSI

#Region "Write Allegro"

    ''' <summary>
    ''' Maps a source layer number to an output subclass through checkSubclass, always passing 0 and
    ''' False; any layer not matched falls back to checkSubclass with "DUMMY".
    ''' </summary>
    Private Function getDeviceTypeSubclass(ByRef layer As Integer) As String
        Select Case layer
            Case padsCourtyardLayer
                getDeviceTypeSubclass = checkSubclass(0, outputCourtyardLayer, False)
            Case padsSilkscreenLayer
                getDeviceTypeSubclass = checkSubclass(0, outputSilkscreenLayer, False)
            Case padsAssemblyLayer
                getDeviceTypeSubclass = checkSubclass(0, outputAssemblyLayer, False)
            Case pads3DOutlineLayer
                getDeviceTypeSubclass = checkSubclass(0, output3DOutlineLayer, False)
            Case padsSoldermaskTopLayer
                getDeviceTypeSubclass = checkSubclass(0, outputSoldermaskTopLayer, False)
            Case padsSoldermaskBottomLayer
                getDeviceTypeSubclass = checkSubclass(0, outputSoldermaskBottomLayer, False)
            Case padsPastemaskLayer
                getDeviceTypeSubclass = checkSubclass(0, outputPastemaskLayer, False)
            Case Else
                getDeviceTypeSubclass = checkSubclass(0, "DUMMY", False)
        End Select
    End Function

    ''' <summary>
    ''' Draws each piece with a nonzero layer (layer 0 converts to False and is skipped). The
    ''' branches are tested in order: filled pieces, and closed PLACE_BOUND_TOP pieces, become
    ''' filled PACKAGE GEOMETRY shapes and set HasCY. Closed zero-width pieces on TOP or BOTTOM
    ''' become unfilled route and via keepouts. Other closed zero-width pieces become unfilled
    ''' PACKAGE GEOMETRY shapes. Everything else, including closed pieces with a nonzero width, goes
    ''' out as an open polyline that updates NumLineDraws.
    ''' </summary>
    Private Function writeSymGraphics(ByRef scr As Integer, ByRef pieces() As polygon, ByRef NumLineDraws As Integer) As ErrObject
        On Error GoTo ErrHandler
        Dim polyIndex As Integer
        Dim thisSubclass As String
        thisSubclass = "DUMMY"
        For polyIndex = 0 To UBound(pieces)
            If pieces(polyIndex).layer Then
                thisSubclass = getSubclass(scr, pieces(polyIndex).layer)
                If pieces(polyIndex).filled Or (thisSubclass = "PLACE_BOUND_TOP" And pieces(polyIndex).closed) Then
                    HasCY = True
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, True, "PACKAGE GEOMETRY")
                ElseIf pieces(polyIndex).closed And pieces(polyIndex).lineWidth = 0.0 And thisSubclass = "TOP" Then
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, False, "ROUTE KEEPOUT")
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, False, "VIA KEEPOUT")
                ElseIf pieces(polyIndex).closed And pieces(polyIndex).lineWidth = 0.0 And thisSubclass = "BOTTOM" Then
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, False, "ROUTE KEEPOUT")
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, False, "VIA KEEPOUT")
                ElseIf pieces(polyIndex).closed And pieces(polyIndex).lineWidth = 0.0 And thisSubclass <> "PLACE_BOUND_TOP" Then
                    allegroWriteShape(scr, pieces(polyIndex), thisSubclass, False, "PACKAGE GEOMETRY")
                Else
                    allegroWritePolyOpen(scr, pieces(polyIndex), thisSubclass, NumLineDraws)
                End If
            End If
        Next polyIndex
        Exit Function
' The first error logs to Out and ends the loop, so pieces after the failing one are not written.
ErrHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeSymGraphics")
        Err.Number = Err.Number
    End Function

    ''' <summary>
    ''' Moves pad shapes from pad-local coordinates to symbol coordinates before drawing them.
    ''' Rotation is applied first and translation second, so each shape turns about its own origin
    ''' and not about the symbol origin. With a zero offset and zero angle the copy is drawn
    ''' unchanged.
    ''' </summary>
    Private Function writeSymComplexPadGraphics(ByRef scr As Integer, ByRef pieces() As polygon, ByVal pinLocation As x_y_loc, ByRef NumLineDraws As Integer) As ErrObject
        On Error GoTo ErrHandler
        Dim padIndex As Integer, polyIndex As Integer
        Dim thisSubclass As String
        Dim rPoly As polygon
        thisSubclass = "DUMMY"
        rPoly = Nothing
        Dim rotatedPads() As polygon
        rotatedPads = pieces.Clone()
        ' Transforms only when some part of the insert point is nonzero, so pads at the origin
        ' skip both loops.
        If pinLocation.x_loc <> 0 Or pinLocation.y_loc <> 0 Or pinLocation.angle <> 0 Then
            If pinLocation.angle <> 0 Then
                For padIndex = 0 To rotatedPads.GetUpperBound(0)
                    rotatePoly(rotatedPads(padIndex), pinLocation.angle, rPoly)
                    rotatedPads(padIndex) = rPoly
                Next padIndex
            End If
            If pinLocation.x_loc <> 0 Or pinLocation.y_loc <> 0 Then
                For padIndex = 0 To UBound(rotatedPads)
                    For polyIndex = 0 To UBound(rotatedPads(padIndex).vertex)
                        ' Worked example: vertex (0.5, 0) with pin offset (10, 5) becomes (10.5,
                        ' 5); the sums are rounded to 4 decimals, the same precision used for pin
                        ' picks.
                        rotatedPads(padIndex).vertex(polyIndex).x_loc = Math.Round(rotatedPads(padIndex).vertex(polyIndex).x_loc + pinLocation.x_loc, 4)
                        rotatedPads(padIndex).vertex(polyIndex).y_loc = Math.Round(rotatedPads(padIndex).vertex(polyIndex).y_loc + pinLocation.y_loc, 4)
                    Next polyIndex
                Next padIndex
            End If
        End If

        writeSymGraphics(scr, rotatedPads, NumLineDraws)
        Exit Function
ErrHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeSymComplexPadGraphics")
        Err.Number = Err.Number
    End Function

    ''' <summary>
    ''' Writes each pin as two separate "add pin" commands: one sets every form field, including
    ''' pad, pin number, rotation and zero offsets, and the next picks the location. Pins whose
    ''' padstack name becomes "SMD_Null" are skipped. The pin name is used when present, otherwise
    ''' the pin number.
    ''' </summary>
    Private Sub writePins_Old(ByVal b As doc, ByRef scr As Integer, ByRef pins() As pinLoc)
        Dim thisPinName As String, pinNumStr As String
        Dim pinIndex As Integer
        For pinIndex = 0 To UBound(pins)
            thisPinName = fixAllegroStr(pins(pinIndex).padstackName, 2, False, aVersion)
            If thisPinName <> "SMD_Null" Then
                If Len(pins(pinIndex).pinName) > 0 Then
                    pinNumStr = pins(pinIndex).pinName
                Else
                    pinNumStr = pins(pinIndex).pinNum
                End If
                PrintLine(scr, "add pin")
                PrintLine(scr, "setwindow form.mini")
                ' Allegro16_0 uses the field name padname, and other versions use pad_name.
                If aVersion <> AllegroVersion.Allegro16_0 Then
                    PrintLine(scr, "FORM mini pad_name " & fixAllegroStr(pins(pinIndex).padstackName, 2, False, aVersion))
                Else
                    PrintLine(scr, "FORM mini padname " & fixAllegroStr(pins(pinIndex).padstackName, 2, False, aVersion))
                End If
                PrintLine(scr, "FORM mini next_pin_number " & pinNumStr)
                PrintLine(scr, "FORM mini rotate_pin " & CStr(Math.Round(pins(pinIndex).insertPoint.angle, 2)))
                If aVersion <> AllegroVersion.Allegro16_0 Then
                    PrintLine(scr, "FORM mini offsetx 0.00")
                    PrintLine(scr, "FORM mini offsety 0.00")
                End If
                PrintLine(scr, "setwindow pcb")
                PrintLine(scr, "done")
                PrintLine(scr, "add pin")
                PrintLine(scr, "pick " & CStr(Math.Round(pins(pinIndex).insertPoint.x_loc, 4)) & " " & CStr(Math.Round(pins(pinIndex).insertPoint.y_loc, 4)))
                PrintLine(scr, "done")
                PrintLine(scr, "")
            End If
        Next pinIndex
    End Sub

    ''' <summary>
    ''' Returns the successor of a pin name that is either all digits or letters followed by digits.
    ''' Examples: "12" gives "13", "A9" gives "A10", and "007" gives "8" because leading zeros are
    ''' lost in the Integer conversion. An empty name, or one such as "A1B" or "1A" that matches
    ''' neither pattern, gives Nothing. A digit run too large for Integer throws during conversion.
    ''' </summary>
    Private Function GenerateNextPinName(ByVal CurrentPinName As String) As String
        Dim NonNumericPartern As String = "^([a-zA-Z]+)([0-9]+)$"
        Dim FullNumericPartern As String = "^([0-9]+)$"
        GenerateNextPinName = Nothing

        If CurrentPinName = "" Then Exit Function

        Dim pinMatch As Match

        pinMatch = Regex.Match(CurrentPinName, FullNumericPartern)
        If pinMatch.Success Then
            Dim grp As Group, Caps As CaptureCollection, Cap As Capture
            grp = pinMatch.Groups(1)
            Caps = grp.Captures
            Cap = Caps(0)
            Dim NextPinNUm As Integer = Cap.ToString
            NextPinNUm = NextPinNUm + 1
            GenerateNextPinName = CStr(NextPinNUm)
        End If
        ' Nothing and "" compare equal here, so the letters-plus-digits pattern is tried only when
        ' the all-digits pattern did not match.
        If GenerateNextPinName = Nothing Then

            pinMatch = Regex.Match(CurrentPinName, NonNumericPartern)
            If pinMatch.Success Then
                Dim grp As Group, Caps As CaptureCollection, Cap As Capture
                grp = pinMatch.Groups(1)
                Caps = grp.Captures
                Cap = Caps(0)
                Dim NonNumericWord As String = Cap.ToString

                grp = pinMatch.Groups(2)
                Caps = grp.Captures
                Cap = Caps(0)
                Dim NextPinNUm As Integer = Cap.ToString
                NextPinNUm = NextPinNUm + 1

                GenerateNextPinName = NonNumericWord & CStr(NextPinNUm)
            End If
        End If

    End Function
    ''' <summary>
    ''' Writes all pins inside a single "add pin" command, where each pin contributes one "pick".
    ''' Before a pick, form.mini fields are written only for values that differ from the previous
    ''' pin: padstack, pin number, rotation and pin type. State carried between iterations: pinAccum
    ''' (last pad name), pinNameSMD (last electrical pin name), oldRotation (last electrical angle,
    ''' -1000 meaning none yet) and pinType.
    ''' </summary>
    Private Sub writePins_New(ByVal b As doc, ByRef scr As Integer, ByRef pins() As pinLoc)
        Dim pinNameGlobal As String = Nothing
        Dim pinNameSMD As String = ""
        Dim pinAccum As String = ""
        Dim pinType As String = ""
        Dim pinSMD As Boolean = False
        Dim oldRotation As Double = -1000.0

        Dim IssueAddPin_ForNextPin As Boolean = True
        Dim bHasSetWindowPCB As Boolean = False

        For pinIndex As Integer = 0 To UBound(pins)

            Dim ThisPadName As String
            ThisPadName = fixAllegroStr(pins(pinIndex).padstackName, 2, False, aVersion)


            ' Padstacks that become "SMD_Null" are skipped entirely and do not change any carried
            ' state.
            If ThisPadName <> "SMD_Null" Then

                'Add New Pin Needs a Fresh Start on NEW PinRef
                If IssueAddPin_ForNextPin Then
                    PrintLine(scr, "add pin")
                End If

                'pinNumber Global Changes Constantly Each Pin 
                If pins(pinIndex).pinType = "ELECTRICAL" Then
                    If pins(pinIndex).pinName.Length > 0 Then
                        pinNameGlobal = pins(pinIndex).pinName
                    Else
                        pinNameGlobal = pins(pinIndex).pinNum
                    End If
                End If

                ' The pin number is written only when it breaks the +1 sequence from the previous
                ' electrical pin. For pins 1, 2, 3, 5, only 1 and 5 get next_pin_number. The first
                ' pin always gets it because the successor of "" is Nothing.
                Dim NextPinName As String = GenerateNextPinName(pinNameSMD)  'Generate Next Pin Based on Current

                ' This condition repeats the individual change tests below, so "setwindow
                ' form.mini" is printed before any FORM line they emit. bHasSetWindowPCB then
                ' makes sure "setwindow pcb" follows before the pick.
                If (pinAccum <> ThisPadName) Or _
                        (NextPinName <> pinNameGlobal And pins(pinIndex).pinType = "ELECTRICAL") Or _
                         (oldRotation <> Math.Round(pins(pinIndex).insertPoint.angle, 2)) Or _
                         (pinType <> pins(pinIndex).pinType) Then

                    PrintLine(scr, "setwindow form.mini")
                    bHasSetWindowPCB = True
                End If

                If pinAccum <> ThisPadName Then
                    pinAccum = ThisPadName
                    If aVersion <> AllegroVersion.Allegro16_0 Then
                        PrintLine(scr, "FORM mini pad_name " & pinAccum)
                    Else
                        PrintLine(scr, "FORM mini padname " & pinAccum)
                    End If
                    bHasSetWindowPCB = True
                End If

                pinNameSMD = pinNameGlobal

                If NextPinName <> pinNameGlobal And pins(pinIndex).pinType = "ELECTRICAL" Then
                    PrintLine(scr, "FORM mini next_pin_number " & pinNameSMD)
                    bHasSetWindowPCB = True
                End If

                ' Rotation is issued as an increment from the previous electrical pin's angle.
                ' Example: pins at 90 then 180 give "iangle 90" twice. The first electrical pin
                ' measures from 0, so an angle of 0 still emits "iangle 0".
                If oldRotation <> Math.Round(pins(pinIndex).insertPoint.angle, 2) And pins(pinIndex).pinType = "ELECTRICAL" Then
                    If oldRotation = -1000.0 Then oldRotation = 0.0

                    'Use the incremental angle
                    PrintLine(scr, "rotate")
                    PrintLine(scr, "iangle " & CStr(Math.Round((pins(pinIndex).insertPoint.angle - oldRotation), 2)))

                    oldRotation = Math.Round(pins(pinIndex).insertPoint.angle, 2) 'OldRot - Did Reset for Next Pin
                    bHasSetWindowPCB = True
                End If


                ' The first written pin always differs from the empty starting pinType, so the
                ' mechanical flag is set once at the start and again only when the type changes.
                ' FIDUCIAL is treated as mechanical.
                If (pinType <> pins(pinIndex).pinType) Then
                    pinType = pins(pinIndex).pinType
                    If pins(pinIndex).pinType = "MECHANICAL" Or pins(pinIndex).pinType = "FIDUCIAL" Then
                        PrintLine(scr, "FORM mini pintype_mechanical YES")
                    Else
                        PrintLine(scr, "FORM mini pintype_mechanical NO")
                    End If
                    bHasSetWindowPCB = True
                End If

                ' Offsets are reset only on the pin that opened the "add pin" command, and never
                ' for Allegro16_0.
                If aVersion <> AllegroVersion.Allegro16_0 And IssueAddPin_ForNextPin And pins(pinIndex).pinType = "ELECTRICAL" Then
                    PrintLine(scr, "FORM mini offsetx 0.00")
                    PrintLine(scr, "FORM mini offsety 0.00")
                    bHasSetWindowPCB = True
                End If

                If bHasSetWindowPCB Then
                    PrintLine(scr, "setwindow pcb")
                    bHasSetWindowPCB = False
                End If

                PrintLine(scr, "pick " & CStr(Math.Round(pins(pinIndex).insertPoint.x_loc, 4)) & " " & CStr(Math.Round(pins(pinIndex).insertPoint.y_loc, 4)))

                ' Clearing this after the first written pin keeps all later pins in the same "add
                ' pin" command.
                IssueAddPin_ForNextPin = False

            End If
        Next pinIndex
        ' "done" is written only if at least one pin was written; when every pin is SMD_Null,
        ' nothing at all is printed.
        If Not IssueAddPin_ForNextPin Then
            PrintLine(scr, "done")
            PrintLine(scr, "")
        End If
    End Sub
    ''' <summary>
    ''' Pins always go through writePins_New. Errors raised there or in GenerateNextPinName, such as
    ''' an oversized pin number, come back here and are logged to Out, leaving the pin command
    ''' unfinished.
    ''' </summary>
    Private Sub writeSymPins(ByVal b As doc, ByRef scr As Integer, ByRef pins() As pinLoc)
        On Error GoTo ErrHandler
        writePins_New(b, scr, pins)
        Exit Sub
ErrHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeSymPins")
        Err.Number = Err.Number
    End Sub

    ''' <summary>
    ''' Justification codes 0 to 8 form a 3 by 3 grid: j Mod 3 selects the column (0 left, 1 center,
    ''' 2 right), and j \ 3 selects the row handled by correctVJust. Example: 5 gives "right". Codes
    ''' outside 0 to 8 give "center".
    ''' </summary>
    Private Function getHJust(ByRef j As Integer) As String
        Select Case j
            Case 0, 3, 6
                getHJust = "left"
            Case 1, 4, 7
                getHJust = "center"
            Case 2, 5, 8
                getHJust = "right"
            Case Else
                getHJust = "center"
        End Select
    End Function

    ''' <summary>
    ''' Same column mapping as getHJust, with capitalized words as used for the FORM
    ''' text_justification field.
    ''' </summary>
    Private Function getScriptHJust(ByRef j As Integer) As String
        Select Case j
            Case 0, 3, 6
                getScriptHJust = "Left"
            Case 1, 4, 7
                getScriptHJust = "Center"
            Case 2, 5, 8
                getScriptHJust = "Right"
            Case Else
                getScriptHJust = "Center"
        End Select
    End Function
    ''' <summary>
    ''' Moves the insert point in place, because thisLoc is ByRef, to account for vertical
    ''' justification. Row 0 (codes 0 to 2) is unchanged, row 1 shifts by half the height and row 2
    ''' by the full height. The shift runs along the text angle plus 270 degrees, which is
    ''' perpendicular to the baseline.
    ''' </summary>
    Private Sub correctVJust(ByRef j As Integer, ByRef thisLoc As x_y_loc, ByRef height As Double)
        Dim shift As Double, thisAngle As Double
        Select Case j
            Case 0, 1, 2
                Exit Sub
            Case 3, 4, 5
                shift = height / 2.0
            Case 6, 7, 8
                shift = height
            Case Else
                Exit Sub
        End Select
        ' Only values at or above 360 are reduced. A negative text angle still gives a usable
        ' direction, for example -30 becomes 240.
        thisAngle = 270.0 + thisLoc.angle
        While thisAngle >= 360.0
            thisAngle = thisAngle - 360.0
        End While
        ' Worked example: angle 0, code 7, height 2 gives direction 270, so x stays the same and y
        ' drops by 2.
        thisLoc.x_loc = thisLoc.x_loc + Math.Cos(d2r(thisAngle)) * shift
        thisLoc.y_loc = thisLoc.y_loc + Math.Sin(d2r(thisAngle)) * shift
    End Sub

    ''' <summary>
    ''' For each text item, the position is corrected first, then one "add text" command sets class,
    ''' subclass, mirror, angle, text block (chosen by text height) and justification, picks the
    ''' point and enters the quoted string. The insert points in textString are changed by
    ''' correctVJust, so a second pass over the same array would shift them again.
    ''' </summary>
    Private Sub writeSymText(ByVal b As doc, ByRef scr As Integer, ByRef textString() As textLoc)
        On Error GoTo ErrHandler

        Dim thisMirror As String, thisLayer As String, thisText As String

        PrintLine(scr, "")
        For index As Integer = 0 To UBound(textString)
            correctVJust(textString(index).justification, textString(index).insertPoint, textString(index).textHeight)
            If textString(index).mirrored Then
                thisMirror = "t"
            Else
                thisMirror = "nil"
            End If
            thisLayer = getSubclass(scr, textString(index).layer)
            thisText = quoteString(get_textindex(b, textString(index).textHeight))
            PrintLine(scr, "add text")
            PrintLine(scr, "setwindow form.mini")
            PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
            PrintLine(scr, "FORM mini subclass " & thisLayer)
            If textString(index).mirrored Then
                PrintLine(scr, "FORM mini mirror YES")
            Else
                PrintLine(scr, "FORM mini mirror NO")
            End If
            PrintLine(scr, "FORM mini angle " & CStr(Math.Round(textString(index).insertPoint.angle, 2)))
            PrintLine(scr, "FORM mini text_block " & thisText)
            PrintLine(scr, "FORM mini text_justification " & getScriptHJust(textString(index).justification))
            PrintLine(scr, "setwindow pcb")
            ' Text picks are rounded to 2 decimals, unlike pin picks, which use 4.
            PrintLine(scr, "pick " & CStr(Math.Round(textString(index).insertPoint.x_loc, 2)) & " " & CStr(Math.Round(textString(index).insertPoint.y_loc, 2)))
            PrintLine(scr, "text " & sQuoteString(textString(index).textString))
            PrintLine(scr, "done")
        Next index
        Exit Sub
ErrHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeSymText")
        Err.Number = Err.Number
    End Sub

    ''' <summary>
    ''' Draws the complex pads that belong to geomName at their pin positions. A pad qualifies if it
    ''' has several shapes, or a single shape that is a 5-vertex rectangle, a full-circle arc or a
    ''' 2-vertex point pad. Other single-shape pads are not drawn here.
    ''' </summary>
    Private Sub writeComplexPadformGraphics(ByRef b As doc, ByRef scr As Integer, ByRef geomName As String, ByRef NumLineDraws As Integer)
        On Error GoTo ErrHandler
        ' This replaces the ErrHandler target at once. An error while the loop bounds are
        ' evaluated, such as complexPads being Nothing, therefore jumps straight to Finish and
        ' exits without logging.
        On Error GoTo Finish
        Dim padIndex As Integer
        Dim IsPolyRect_Flag As Boolean
        Dim IsCircle_Flag As Boolean
        Dim IsPointPad_Flag As Boolean

        For padIndex = 0 To UBound(b.complexPads)
            ' Inside the loop, errors are logged instead. After logging, execution falls through
            ' to Finish and the sub ends, so later pads are skipped.
            On Error GoTo ErrHandler
            Dim b4 As Boolean
            b4 = False

            IsPolyRect_Flag = True
            If UBound(b.complexPads(padIndex).shape) = 0 And UBound(b.complexPads(padIndex).shape(0).vertex) = 4 Then
                IsPolyRect_Flag = isPolyRect(b.complexPads(padIndex).shape(0))
            Else
                IsPolyRect_Flag = False
            End If
            ' Any pad that passes this circle test also passes the point-pad test below, since
            ' both require a single shape with two vertices.
            If UBound(b.complexPads(padIndex).shape) = 0 And UBound(b.complexPads(padIndex).shape(0).vertex) = 1 And b.complexPads(padIndex).shape(0).vertex(0).arc.dA = 360 Then
                IsCircle_Flag = True
            Else
                IsCircle_Flag = False
            End If

            If UBound(b.complexPads(padIndex).shape) = 0 And UBound(b.complexPads(padIndex).shape(0).vertex) = 1 Then
                IsPointPad_Flag = True
            Else
                IsPointPad_Flag = False
            End If

            If IsPolyRect_Flag = True Or IsCircle_Flag = True Or IsPointPad_Flag = True Then
                b4 = True
            End If

            If b.complexPads(padIndex).geomName = geomName And (UBound(b.complexPads(padIndex).shape) > 0 Or b4) Then
                ' pinNum is used directly as the index into the geometry's pins array to find the
                ' rotation and offset for this pad.
                Dim pinLocation As x_y_loc = b.geometry(getGeomIndex(b, b.complexPads(padIndex).geomName)).pins(b.complexPads(padIndex).pinNum).insertPoint
                writeSymComplexPadGraphics(scr, b.complexPads(padIndex).shape, pinLocation, NumLineDraws)
            End If

        Next padIndex
        Exit Sub
ErrHandler:
        PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeComplexPadformGraphics")
        Err.Number = Err.Number
Finish:
    End Sub

    ''' <summary>
    ''' Linear search that stops at the first match. A Nothing or empty list gives False, and the
    ''' match ignores case because of Option Compare Text.
    ''' </summary>
    Private Function SubclassUsed(ByVal RefDesLayersUsed As Generic.List(Of String), ByVal subclass As String) As Boolean
        SubclassUsed = False
        If RefDesLayersUsed Is Nothing Then Exit Function

        Dim i As Integer = 0
        Do While (i < RefDesLayersUsed.Count) And Not SubclassUsed
            Dim Layer As String = RefDesLayersUsed.Item(i)
            If subclass = Layer Then
                SubclassUsed = True
            End If
            i = i + 1
        Loop
    End Function

#End Region

End Class
