' Turns board data into Allegro script commands and per-device text files. allegroWritePolyOpen
' writes a polygon as a circle, a polyline or arc segments. writeAllegroDeviceTypes writes one
' file for each device type and geometry name pair, with PACKAGE, CLASS, PINCOUNT, PINORDER and
' FUNCTION lines. The check*Subclass helpers map a layer name to a built-in subclass name, or
' clean it up and write script lines that define a custom subclass. getSubclass shares the
' dummyLayer flag with later calls, so the DUMMY subclass is defined in the script only on first
' use.
Option Compare Text

Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.strings

Partial Public Class AllegroLibrary_Old
 Inherits RSI

 ''' <summary>
 ''' write poly.
 ''' </summary>
 ''' <param name="scr">script file number</param>
 ''' <param name="poly">polygon information</param>
 ''' <returns> Returns Nothing </returns>
 Private Function allegroWritePolyOpen(ByRef scr As Integer, _
                                       ByRef poly As polygon, _
                                       ByRef subclass As String, _
                                       ByRef NumLineDraws As Integer) As Object

  ' A circle is a vertex array with upper bound 1 whose first vertex has a 360 degree arc sweep.
  If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
   'Write circle 
   'Changes made on September 11, 2013
   PrintLine(scr, "add circle")
   ' The mini form sets class, subclass and line width before the points are picked; the width is
   ' rounded to four decimals, so 0.123456 is written as 0.1235.
   PrintLine(scr, "setwindow form.mini")
   PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
   PrintLine(scr, "FORM mini subclass " & subclass)
   PrintLine(scr, "FORM mini line_width " & CStr(Round(poly.lineWidth, 4)))

   ' The window goes back to pcb before writeCirclePoints writes the coordinates.
   PrintLine(scr, "setwindow pcb")
   writeCirclePoints(scr, poly)

   ' "done" ends the add command, and the blank line separates it from the next command in the
   ' script.
   PrintLine(scr, "done")
   PrintLine(scr, "")

  ElseIf poly.simple Then 'Write polyline 
   ' Polygons flagged simple get the same form setup as circles, but use "add line" and straight
   ' segments from writePolyLines.
   PrintLine(scr, "add line")
   PrintLine(scr, "setwindow form.mini")
   PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
   PrintLine(scr, "FORM mini subclass " & subclass)
   PrintLine(scr, "FORM mini line_width " & CStr(Round(poly.lineWidth, 4)))
   PrintLine(scr, "setwindow pcb")
   ' NumLineDraws is ByRef, so the caller's counter goes up for each two-vertex polyline, which is
   ' a single segment.
   If poly.vertex.Length = 2 Then
    NumLineDraws += 1
   End If
   writePolyLines(scr, poly)

   PrintLine(scr, "done")
   PrintLine(scr, "")

  Else 'poly is not simple
   ' Other polygons go to writePolyArcLines with the subclass, and it writes its own commands.
   writePolyArcLines(scr, poly, subclass)

  End If

  ' Callers get no value back; the result is only the lines written to scr.
  Return Nothing
 End Function

 ''' <summary>
 ''' True when every vertex sits exactly on a corner of the bounding box and has no arc:
 ''' (0,0),(2,0),(2,1),(0,1) passes, but an added (1,0) fails because x=1 is neither 0 nor 2.
 ''' Coordinates are compared with exact equality, and the vertex count is not checked.
 ''' </summary>
 Private Function isPolyRect(ByVal aPoly As polygon) As Boolean

  Dim i As Integer
  Dim xmin As Double
  Dim xmax As Double
  Dim ymin As Double
  Dim ymax As Double

  ' The bounding box starts from vertex 0, so the loop below starts at index 1.
  xmax = aPoly.vertex(0).x_loc
  xmin = aPoly.vertex(0).x_loc
  ymax = aPoly.vertex(0).y_loc
  ymin = aPoly.vertex(0).y_loc

  For i = 1 To aPoly.vertex.GetUpperBound(0)
   If aPoly.vertex(i).x_loc > xmax Then
    xmax = aPoly.vertex(i).x_loc
   End If

   If aPoly.vertex(i).x_loc < xmin Then
    xmin = aPoly.vertex(i).x_loc
   End If

   If aPoly.vertex(i).y_loc > ymax Then
    ymax = aPoly.vertex(i).y_loc
   End If

   If aPoly.vertex(i).y_loc < ymin Then
    ymin = aPoly.vertex(i).y_loc
   End If
  Next i

  ' Second pass: each vertex must match a box edge in both x and y.
  For i = 0 To aPoly.vertex.GetUpperBound(0)
   If aPoly.vertex(i).x_loc <> xmin And aPoly.vertex(i).x_loc <> xmax Then
    Return False
   End If

   If aPoly.vertex(i).y_loc <> ymin And aPoly.vertex(i).y_loc <> ymax Then
    Return False
   End If

   If aPoly.vertex(i).arc.dA <> 0 Then
    Return False
   End If
  Next i

  Return True

 End Function

 ''' <summary>
 ''' writes allegro device files for the device types
 ''' </summary>
 ''' <param name="b">board with device types</param>
 ''' <returns> return 1 unless error occurs
 '''           In this case, return integer error code </returns>
 Private Function writeAllegroDeviceTypes(ByVal b As doc, ByVal UpperCase As Boolean) As Integer

  ' Any runtime error below jumps to error_handler, which logs and returns -104 instead of 1.
  On Error GoTo error_handler
  On Error GoTo error_handler

  Dim ptr As Integer
  Dim devName As String
  Dim j, g, i As Integer
  Dim adda As Integer
  Dim pinNum As Integer
  Dim NumPins As Integer
  Dim function_string As String
  Dim PinOrder_string As String
  Dim PinsSequentialize As Boolean
  Dim VisualBasicLib As String
  Dim pinIdx, k, n As Integer

  ' Each geometry name of a device type gives one file; the first uses the part type name and
  ' later ones add a suffix, so part R1 with three geometries gives R1, R1_1 and R1_2.
  For i = 0 To b.deviceTypes.GetUpperBound(0)
   For j = 0 To UBound(b.deviceTypes(i).geomName)
    If j > 0 Then
     devName = b.deviceTypes(i).parTypeName & "_" & CStr(j)
    Else
     devName = b.deviceTypes(i).parTypeName
    End If
    ' These reset for each file; -1 means no geometry pins or no device pin names yet.
    g = -1
    pinNum = -1

    ' Changes made on October 4, 2013
    'Have the device file names end in ".txt"
    If UpperCase = True Then
     ' Replace runs on devName only, so a "/" in the device name becomes "-" while outputDir
     ' is kept as given.
     VisualBasicLib = Path.Combine(outputDir, devName.ToUpper.Replace("/", "-") & ".txt".ToUpper)
    Else
     ' In this branch the name and the ".txt" extension are lowercased, whereas the other branch
     ' gives ".TXT".
     VisualBasicLib = Path.Combine(outputDir, devName.ToLower.Replace("/", "-") & ".txt".ToLower)
    End If

    'Changes made on September 17th, 2013
    ptr = FreeFile()
    ' Output mode creates the file or overwrites an existing one.
    FileOpen(ptr, VisualBasicLib, OpenMode.Output, , OpenShare.Shared)

    'Changes made on September 19th, 2013
    PrintLine(ptr, "(Device File: " & devName & ")")
    PrintLine(ptr, "")
    PrintLine(ptr, "PACKAGE " & b.deviceTypes(i).geomName(j))
    PrintLine(ptr, "CLASS IC")

    ' If the geometry is not found, only the header, a log line to Out and END are written; there
    ' is no PINCOUNT or pin list.
    adda = getGeomIndex(b, b.deviceTypes(i).geomName(j))
    If adda = -1 Then
     g = 0

     PrintLine(Out, "Geometry " & quoteString(b.deviceTypes(i).geomName(j)) & _
               " used by Device " & quoteString(b.deviceTypes(i).parTypeName) & _
               " not found.")

    Else

     ' g is the geometry's highest pin index, so the geometry has g+1 pins.
     g = UBound(b.geometry(adda).pins)

     ' Errors raised while testing pinName are skipped rather than sent to the handler; Or
     ' evaluates GetUpperBound even when pinName is Nothing. Fewer than two names counts as no
     ' names, and pinNum stays -1.
     On Error Resume Next

     If IsNothing(b.deviceTypes(i).pinName) Or b.deviceTypes(i).pinName.GetUpperBound(0) < 1 Then
      NumPins = g + 1
      PinsSequentialize = False

     Else
      pinNum = UBound(b.deviceTypes(i).pinName)

     End If

     On Error GoTo error_handler

     ' When the geometry has at least as many pins as there are names, its pin names are
     ' overwritten: indices up to pinNum take the device names, and the rest take the geometry pin
     ' number as text.
     If g >= pinNum And adda > -1 Then
      For pinIdx = 0 To g
       If pinIdx <= pinNum Then
        b.geometry(adda).pins(pinIdx).pinName = b.deviceTypes(i).pinName(pinIdx)
       Else
        b.geometry(adda).pins(pinIdx).pinName = CStr(b.geometry(adda).pins(pinIdx).pinNum)
       End If
      Next pinIdx
     End If

     On Error GoTo error_handler

     ' With g=3 and pinNum=3 there are 4 named pins. With g=5 and pinNum=3 there are 6 pins: four
     ' names, then "5" and "6". With g=2 and pinNum=3, or with pinNum -1, the pins are numbered
     ' 1..g+1.
     If pinNum = g Then
      NumPins = pinNum + 1
      PinsSequentialize = True

     ElseIf pinNum <> g Then
      NumPins = g + 1
      If (pinNum > 0) And (g >= pinNum) Then
       PinsSequentialize = True
      Else
       PinsSequentialize = False
      End If

     End If

     PrintLine(ptr, "PINCOUNT " & CStr(NumPins))

     'Calls it pin order, it should be pin names
     PinOrder_string = "PINORDER " & devName & " "

     'Prints pin numbers in order
     If PinsSequentialize Then
      For k = 0 To NumPins - 1
       ' Once a line reaches 70 characters, a comma is added, the line is printed and a new one is
       ' started. The check runs before each entry is added, so a line can pass 70 by one entry.
       If Len(PinOrder_string) >= 70 Then
        PinOrder_string = PinOrder_string & ","
        PrintLine(ptr, PinOrder_string)
        PinOrder_string = ""
       End If

       ' Positions beyond the named pins use the 1-based number k+1.
       If k <= pinNum Then
        PinOrder_string = PinOrder_string & "'" & b.deviceTypes(i).pinName(k) & "' "
       Else
        PinOrder_string = PinOrder_string & "'" & CStr(k + 1) & "' "
       End If

      Next k

      PrintLine(ptr, PinOrder_string)
      PinOrder_string = ""

     Else
      ' Without names, the pins are listed as 1..NumPins.
      For n = 1 To NumPins
       If Len(PinOrder_string) >= 70 Then
        PinOrder_string = PinOrder_string & ","
        PrintLine(ptr, PinOrder_string)
        PinOrder_string = ""
       End If

       PinOrder_string = PinOrder_string & "'" & CStr(n) & "' "
      Next n

      PrintLine(ptr, PinOrder_string)
      PinOrder_string = ""

     End If

     ' The FUNCTION line lists the same pins in the same order as PINORDER, under g1, with the
     ' same wrapping rule.
     function_string = "FUNCTION g1 " & devName & " "

     If PinsSequentialize Then
      For k = 0 To NumPins - 1
       If Len(function_string) >= 70 Then
        function_string = function_string & ","
        PrintLine(ptr, function_string)
        function_string = ""
       End If

       If k <= pinNum Then
        function_string = function_string & "'" & b.deviceTypes(i).pinName(k) & "' "
       Else
        function_string = function_string & "'" & CStr(k + 1) & "' "
       End If

      Next k

      PrintLine(ptr, function_string)
      function_string = ""

     Else
      For n = 1 To NumPins
       If Len(function_string) >= 70 Then
        function_string = function_string & ","
        PrintLine(ptr, function_string)
        function_string = ""
       End If

       function_string = function_string & "'" & CStr(n) & "' "
      Next n

      PrintLine(ptr, function_string)
      function_string = ""

     End If

    End If

    ' END is written for every file, including those whose geometry was missing.
    PrintLine(ptr, "")
    PrintLine(ptr, "END")
    FileClose(ptr)

   Next j

   ' Progress moves once per device type, not once per file.
   WriteProgress += 1
   UpdateProgress_TS(WriteTotalProgress, WriteProgress)
  Next i

  Return 1

error_handler:

  ' The message is the same for every error; the caller tells failure apart by -104.
  PrintLine(Out, "Unknown error in: mdlWriteAllegro.writeAllegroDeviceTypes")
  Return -104

 End Function

 ''' <summary>
 ''' Return the subclass name, creating a custom subclass if requested
 ''' </summary>
 Private Function checkSubclass(ByRef scr As Integer, _
                                ByRef target As String, _
                                ByRef createSubclass As Boolean) As String
  ' The listed names are built-in subclasses and come back uppercased as they are. Any other name
  ' is passed through fixAllegroStr, and its definition is written to scr only when createSubclass
  ' is set. Nothing here stops a repeat definition.
  Select Case UCase(target)
   Case "PASTEMASK_TOP"
    Return UCase(target)
   Case "ASSEMBLY_TOP"
    Return UCase(target)
   Case "ASSEMBLY_BOTTOM"
    Return UCase(target)
   Case "PLACE_BOUND_TOP"
    Return UCase(target)
   Case "PLACE_BOUND_BOTTOM"
    Return UCase(target)
   Case "PIN_NUMBER"
    Return UCase(target)
   Case "PAD_STACK_NAME"
    Return UCase(target)
   Case "SILKSCREEN_TOP"
    Return UCase(target)
   Case "SILKSCREEN_BOTTOM"
    Return UCase(target)
   Case "BODY_CENTER"
    Return UCase(target)
   Case "SOLDERMASK_TOP"
    Return UCase(target)
   Case "SOLDERMASK_BOTTOM"
    Return UCase(target)
   Case "DISPLAY_TOP"
    Return UCase(target)
   Case "DISPLAY_BOTTOM"
    Return UCase(target)
   Case "MODULES"
    Return UCase(target)
   Case Else
    Dim newTarget As String = fixAllegroStr(target, 4, True, aVersion)
    If createSubclass Then
     PrintLine(scr, "define subclass")
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass package_geometry pick")
     PrintLine(scr, "setwindow form.subclass_nonetch")
     PrintLine(scr, "FORM subclass_nonetch name " & newTarget)
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass done")
     PrintLine(scr, "setwindow pcb")
     PrintLine(scr, "")
    End If

    Return newTarget
  End Select

 End Function

 ''' <summary>
 ''' Create custom subclass names for the refdes layer
 ''' </summary>
 ''' <remarks>Changes made on September 20th, 2013</remarks>
 Private Function checkRefDesSubclass(ByRef scr As Integer,
                                      ByRef target As String,
                                      ByVal RefDesLayersUsed As List(Of String)) As String
  ' Same approach as checkSubclass for the reference designator class, with a shorter built-in
  ' list. A custom name is defined only when SubclassUsed reports it absent from RefDesLayersUsed.
  Select Case UCase(target)

   Case "ASSEMBLY_TOP"
    Return UCase(target)
   Case "ASSEMBLY_BOTTOM"
    Return UCase(target)
   Case "SILKSCREEN_TOP"
    Return UCase(target)
   Case "SILKSCREEN_BOTTOM"
    Return UCase(target)
   Case "DISPLAY_TOP"
    Return UCase(target)
   Case "DISPLAY_BOTTOM"
    Return UCase(target)
   Case Else
    Dim newTarget As String = fixAllegroStr(target, 4, True, aVersion)
    If SubclassUsed(RefDesLayersUsed, newTarget) = False Then
     PrintLine(scr, "define subclass")
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass ref_des pick")
     PrintLine(scr, "setwindow form.subclass_nonetch")
     PrintLine(scr, "FORM subclass_nonetch name " & newTarget)
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass done")
     PrintLine(scr, "setwindow pcb")
     PrintLine(scr, "")
    End If
    Return newTarget
  End Select

 End Function

 ''' <summary>
 ''' Create custom subclass names for the devicetype layer
 ''' </summary>
 ''' <remarks>Changes made on September 20th, 2013</remarks>
 Private Function checkDeviceTypeSubclass(ByRef scr As Integer,
                                          ByRef target As String,
                                          ByVal DeviceLayersUsed As List(Of String)) As String
  ' Same as checkRefDesSubclass, but it defines the subclass under the device_type class and
  ' checks DeviceLayersUsed.
  Select Case UCase(target)

   Case "ASSEMBLY_TOP"
    Return UCase(target)
   Case "ASSEMBLY_BOTTOM"
    Return UCase(target)
   Case "SILKSCREEN_TOP"
    Return UCase(target)
   Case "SILKSCREEN_BOTTOM"
    Return UCase(target)
   Case "DISPLAY_TOP"
    Return UCase(target)
   Case "DISPLAY_BOTTOM"
    Return UCase(target)
   Case Else
    Dim newTarget As String = fixAllegroStr(target, 4, True, aVersion)
    If SubclassUsed(DeviceLayersUsed, newTarget) = False Then
     PrintLine(scr, "define subclass")
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass device_type pick")
     PrintLine(scr, "setwindow form.subclass_nonetch")
     PrintLine(scr, "FORM subclass_nonetch name " & newTarget)
     PrintLine(scr, "setwindow form.subclass")
     PrintLine(scr, "FORM subclass done")
     PrintLine(scr, "setwindow pcb")
     PrintLine(scr, "")
    End If

    Return newTarget
  End Select

 End Function

 Private Sub setSubclass(ByRef scr As Integer)
  Dim target As String

  ' The results are discarded; the call only writes definitions into scr for the seven configured
  ' output layers that are not built-in names.
  target = checkSubclass(scr, outputCourtyardLayer, True)
  target = checkSubclass(scr, outputSilkscreenLayer, True)
  target = checkSubclass(scr, outputAssemblyLayer, True)
  target = checkSubclass(scr, output3DOutlineLayer, True)
  target = checkSubclass(scr, outputSoldermaskTopLayer, True)
  target = checkSubclass(scr, outputSoldermaskBottomLayer, True)
  target = checkSubclass(scr, outputPastemaskLayer, True)

 End Sub

 Private Function getSubclass(ByRef scr As Integer, ByRef layer As Integer) As String
  ' The configured pads layer values are tested before 1 and 2, so a configured value equal to 1
  ' or 2 maps to its output layer. These calls pass 0 and False and write nothing.
  Select Case layer
   Case padsCourtyardLayer
    Return Me.checkSubclass(0, outputCourtyardLayer, False)
   Case padsSilkscreenLayer
    Return Me.checkSubclass(0, outputSilkscreenLayer, False)
   Case padsAssemblyLayer
    Return Me.checkSubclass(0, outputAssemblyLayer, False)
   Case pads3DOutlineLayer
    Return Me.checkSubclass(0, output3DOutlineLayer, False)
   Case padsSoldermaskTopLayer
    Return Me.checkSubclass(0, outputSoldermaskTopLayer, False)
   Case padsSoldermaskBottomLayer
    Return Me.checkSubclass(0, outputSoldermaskBottomLayer, False)
   Case padsPastemaskLayer
    Return Me.checkSubclass(0, outputPastemaskLayer, False)

   Case 1
    Return "TOP"
   Case 2
    Return "BOTTOM"
   Case Else
    ' The first unknown layer defines DUMMY in scr and sets dummyLayer; later calls only return
    ' the cleaned name.
    If Not dummyLayer Then
     getSubclass = Me.checkSubclass(scr, "DUMMY", True)
     dummyLayer = True
    Else
     Return Me.checkSubclass(0, "DUMMY", False)
    End If

  End Select
 End Function

 Private Function getRefDesSubclass(ByRef layer As Integer) As String

  ' Same mapping as getSubclass, but with no TOP or BOTTOM cases; any other layer becomes DUMMY
  ' without defining it in the script.
  Select Case layer
   Case padsCourtyardLayer
    Return Me.checkSubclass(0, outputCourtyardLayer, False)
   Case padsSilkscreenLayer
    Return Me.checkSubclass(0, outputSilkscreenLayer, False)
   Case padsAssemblyLayer
    Return Me.checkSubclass(0, outputAssemblyLayer, False)
   Case pads3DOutlineLayer
    Return Me.checkSubclass(0, output3DOutlineLayer, False)
   Case padsSoldermaskTopLayer
    Return Me.checkSubclass(0, outputSoldermaskTopLayer, False)
   Case padsSoldermaskBottomLayer
    Return Me.checkSubclass(0, outputSoldermaskBottomLayer, False)
   Case padsPastemaskLayer
    Return Me.checkSubclass(0, outputPastemaskLayer, False)
   Case Else
    Return Me.checkSubclass(0, "DUMMY", False)

  End Select
 End Function


#Region "Devices"

#End Region

End Class
