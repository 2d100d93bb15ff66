' Writes Allegro script commands to an open file number, one PrintLine per command, that draw
' polygon outlines as shapes, line and arc segments, or SKILL-created objects. A polygon counts as
' a circle when it has exactly two vertices and the first carries a 360 sweep; otherwise any
' vertex with a nonzero sweep starts an arc ending at the next vertex. Versions 13.6 and 14.0 use
' the add/"shape fill" command forms, later versions "shape add", a form fill setting and "done".
' Option Compare Text makes the subclass tests case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports XCAMTranslator.Types

Partial Public Class AllegroLibrary_Old
    Inherits RSI

#Region " Variable Declarations and Type Definitions "

#End Region

#Region " Functions "

#Region " Write Functions "

    ''' <summary>
    ''' Draws a solid shape on etch/top: the version picks the start command, later versions also
    ''' get a static solid fill type, WritePolyShape supplies the picks, and 13.6/14.0 end with
    ''' "shape fill" while later versions end with "done".
    ''' </summary>
    Private Sub writeFilledPolyPath(ByRef scr As Integer, ByRef poly As polygon, ByRef width As Double)
        If aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or _
        aVersion = PrilaRo.AllegroVersion.Allegro14_0 Then

            PrintLine(scr, "add fshape")
        Else
            PrintLine(scr, "shape add")
        End If
        PrintLine(scr, "setwindow form.mini")
        PrintLine(scr, "FORM mini class etch")
        PrintLine(scr, "FORM mini subclass top")

        If Not aVersion = PrilaRo.AllegroVersion.Allegro13_6 And _
           Not aVersion = PrilaRo.AllegroVersion.Allegro13_6 And Not aVersion = PrilaRo.AllegroVersion.Allegro14_0 Then
            PrintLine(scr, "FORM mini dyns_fill_type Static solid")
        End If

        PrintLine(scr, "setwindow pcb")
        WritePolyShape(scr, poly)

        If aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or _
                aVersion = PrilaRo.AllegroVersion.Allegro14_0 Then
            PrintLine(scr, "shape fill")
        Else
            PrintLine(scr, "done")
        End If
    End Sub


    ''' <summary>
    ''' Emits one pick per vertex, but an arc vertex becomes three picks: its start, the next vertex
    ''' as end, and the arc's midpoint, found by rotating the start about the centre by half the
    ''' sweep with rotatePoint2. Example: a sweep of 90 gives a rotation of 45, the halfway point of
    ''' the arc.
    ''' </summary>
    Private Sub WritePolyShape(ByRef scr As Integer, ByRef poly As polygon)
        Dim arc As circlePart, i As Integer, pt As x_y_loc, s As String, div2 As Boolean = False
        ' Starting at -1 with the increment at the top of the loop makes the first pass handle
        ' index 0 and the last pass UBound.
        i = -1
        Do While i < UBound(poly.vertex)
            i = i + 1
            s = CStr(poly.vertex(i).x_loc) & " " & CStr(poly.vertex(i).y_loc)
            If poly.vertex(i).arc.dA <> 0 Then
                ' div2 is True when the previous vertex was an arc whose end pick already placed
                ' this vertex, so picking it again would repeat the point.
                If Not div2 Then
                    PrintLine(scr, "pick " & s)
                End If
                PrintLine(scr, "setwindow form.mini")
                PrintLine(scr, "FORM mini dyns_lock_mode Arc")
                PrintLine(scr, "setwindow pcb")
                With arc
                    .x = poly.vertex(i).x_loc
                    .y = poly.vertex(i).y_loc
                    .cX = poly.vertex(i).arc.cX
                    .cY = poly.vertex(i).arc.cY
                    .dA = poly.vertex(i).arc.dA / 2
                End With
                pt = rotatePoint2(arc)
                s = CStr(pt.x_loc) & " " & CStr(pt.y_loc)
                ' Reads vertex i + 1, so an arc vertex must not be the last element; the end point
                ' is picked before the midpoint.
                PrintLine(scr, "pick " & CStr(poly.vertex(i + 1).x_loc) & " " & CStr(poly.vertex(i + 1).y_loc))
                PrintLine(scr, "pick " & s)
                div2 = True
            Else
                If Not div2 Then
                    PrintLine(scr, "pick " & s)
                End If
                ' A straight vertex clears the flag, so the vertex after it is picked normally.
                div2 = False
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Picks each vertex in array order with no arc handling and emits no command header or
    ''' terminator around the picks.
    ''' </summary>
    Private Sub writePolyLines(ByRef scr As Integer, ByRef poly As polygon)
        Dim i As Integer

        For i = 0 To UBound(poly.vertex)
            PrintLine(scr, "pick " & poly.vertex(i).x_loc & " " & poly.vertex(i).y_loc)
        Next
    End Sub

    ''' <summary>
    ''' Splits the outline into separate commands on PACKAGE GEOMETRY with the given subclass and
    ''' the line width rounded to four places: each arc vertex becomes its own "add rarc" given by
    ''' centre, start and angle, and each run of straight vertices becomes one "add line" whose
    ''' picks run until an arc or the last vertex.
    ''' </summary>
    Private Sub writePolyArcLines(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String)
        Dim a As Double
        Dim s As String
        Dim i As Integer
        ' addLine True means no line command is open, so the next straight vertex must open one;
        ' False means picks are going into an open line.
        Dim addLine As Boolean = True

        i = -1
        Do While i < UBound(poly.vertex)
            i += 1
            s = poly.vertex(i).x_loc & " " & poly.vertex(i).y_loc

            If Not poly.vertex(i).arc.dA = 0 Then
                ' An open line is ended at the arc's start vertex, so the line and the arc meet
                ' there.
                If Not addLine Then
                    addLine = True
                    PrintLine(scr, "pick " & s)
                    PrintLine(scr, "done")
                    PrintLine(scr, "")
                End If

                PrintLine(scr, "add rarc")
                PrintLine(scr, "setwindow form.mini")
                PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
                PrintLine(scr, "FORM mini subclass " & subclass)
                PrintLine(scr, "FORM mini line_width " & Math.Round(poly.lineWidth, 4))
                PrintLine(scr, "setwindow pcb")
                ' Centre first, then start point; the end is given by the angle command instead of
                ' a pick.
                PrintLine(scr, "pick " & poly.vertex(i).arc.cX & " " & poly.vertex(i).arc.cY)
                PrintLine(scr, "pick " & s)

                ' a is arc.sa plus arc.dA; a negative dA shifts it down by 360, then one
                ' correction folds values beyond ±360 back. Example: sa 300, dA 90 gives 390,
                ' reduced to 30; sa 30, dA -90 gives -60, then -420, then -60 again.
                a = poly.vertex(i).arc.dA + poly.vertex(i).arc.sa
                If poly.vertex(i).arc.dA < 0 Then a -= 360

                If a < -360 Then
                    a += 360
                ElseIf a > 360 Then
                    a -= 360
                End If
                ' Rounded to four places, then printed with one to three decimals by "0.0##", so
                ' 30 prints as 30.0 and 12.34567 as 12.346.
                a = Math.Round(a, 4)

                PrintLine(scr, "angle " & a.ToString("0.0##"))
                PrintLine(scr, "done")
                PrintLine(scr, "")
            Else
                If addLine Then
                    ' A last straight vertex reached with no line open is dropped, since a single
                    ' remaining point gives no segment.
                    If i = UBound(poly.vertex) Then Exit Do
                    addLine = False
                    PrintLine(scr, "add line")
                    PrintLine(scr, "setwindow form.mini")
                    PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
                    PrintLine(scr, "FORM mini subclass " & subclass)
                    PrintLine(scr, "FORM mini line_width " & Math.Round(poly.lineWidth, 4))
                    PrintLine(scr, "setwindow pcb")
                End If

                PrintLine(scr, "pick " & s)

                ' The last vertex closes the open line; when the last vertex is an arc, no line is
                ' left open because the arc branch closes any line before drawing.
                If i = UBound(poly.vertex) Then
                    PrintLine(scr, "done")
                    PrintLine(scr, "")
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Builds a path with width 0, then emits axlDBCreateShape with t on etch/top; the path builder
    ''' runs first because the emitted call reads the SKILL variable path.
    ''' </summary>
    Private Sub allegroWriteSkillComplex(ByRef scr As Integer, ByRef poly As polygon)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            ' If shapes, pins or padstack geometry is case, line width is ignored (width = 0)
            writeSkillCirclePath(scr, poly, 0)
        Else
            ' If shapes, pins or padstack geometry is case, line width is ignored (width = 0)
            writeSkillPolyPath(scr, poly, 0)
        End If
        PrintLine(scr, "")
        PrintLine(scr, "skill myShape = axlDBCreateShape(path, t, " + quoteString("etch/top") + ")")
        PrintLine(scr, "")
    End Sub

    ''' <summary>
    ''' Picks the circle or polygon writer for a width-0 filled shape. And evaluates both sides, so
    ''' the vertex array needs at least one element even when UBound is not 1.
    ''' </summary>
    Private Sub allegroWriteComplex(ByRef scr As Integer, ByRef poly As polygon)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeFilledCirclePath(scr, poly, 0)
        Else
            writeFilledPolyPath(scr, poly, 0)
        End If
    End Sub

    Private Sub allegroWriteSkillShapeFill(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeSkillCirclePath(scr, poly, 0)
        Else
            writeSkillPolyPath(scr, poly, 0)
        End If
        PrintLine(scr, "")
        ' Creates an open shape on PACKAGE GEOMETRY/subclass with t and passes it straight to
        ' axlDBCreateCloseShape in one SKILL expression, so the open shape exists only as that
        ' call's argument.
        PrintLine(scr, "skill myShape = axlDBCreateCloseShape( axlDBCreateOpenShape(path, t, " & quoteString("PACKAGE GEOMETRY/" & subclass) & ") t)")
        PrintLine(scr, "")
    End Sub

    ''' <summary>
    ''' Writes a circle in class allegroClass, or a polygon in PACKAGE GEOMETRY, with the fill taken
    ''' from isFilled.
    ''' </summary>
    Private Sub allegroWriteShape(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String, ByVal isFilled As Boolean, ByVal allegroClass As String)
        'writes polygon, circle, arc, or otherwise to script file, given a polygon and subclass
        'declarations for allegroWriteShape
        Dim asubclass As String

        ' check to see if the shape is a circle
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            ' Circles use "shape add circle" in every version, always set the fill type explicitly
            ' and take their points from writeCirclePoints.
            PrintLine(scr, "shape add circle")
            PrintLine(scr, "setwindow form.mini")
            PrintLine(scr, "FORM mini class " & allegroClass)
            PrintLine(scr, "FORM mini subclass " & subclass)

            If isFilled Then
                PrintLine(scr, "FORM mini dyns_fill_type Static solid")
            Else
                PrintLine(scr, "FORM mini dyns_fill_type unfilled")
            End If

            PrintLine(scr, "setwindow pcb")
            writeCirclePoints(scr, poly)
            PrintLine(scr, "done")
        Else 'write asGeometry polygon
            'check if BOTTOM subclasses CLASSES MUST BE CHECKED
            If (aVersion = PrilaRo.AllegroVersion.Allegro16_0 Or _
                 aVersion = PrilaRo.AllegroVersion.Allegro16_01 Or aVersion = PrilaRo.AllegroVersion.Allegro16_3 Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled) Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled)) _
                 And (subclass = "PLACE_BOUND_TOP" Or subclass = "PLACE_BOUND_BOTTOM") Then

                ' Reached only for 16.0, 16.01, 16.3 or filled 16.5 shapes on PLACE_BOUND_TOP or
                ' PLACE_BOUND_BOTTOM; these get an extra copy on the matching DFA_BOUND subclass
                ' before the main shape below.
                If aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 _
                Or aVersion = PrilaRo.AllegroVersion.Allegro14_0 Then
                    If isFilled Then
                        PrintLine(scr, "add fshape")
                    Else
                        PrintLine(scr, "add shape")
                    End If
                Else
                    PrintLine(scr, "shape add")
                End If
                PrintLine(scr, "setwindow form.mini")
                PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
                ' Any subclass reaching this block that is not PLACE_BOUND_BOTTOM is
                ' PLACE_BOUND_TOP, so the else maps to DFA_BOUND_TOP.
                If subclass = "PLACE_BOUND_BOTTOM" Then
                    asubclass = "DFA_BOUND_BOTTOM"
                Else
                    asubclass = "DFA_BOUND_TOP"
                End If
                PrintLine(scr, "FORM mini subclass " & asubclass)
                ' This condition repeats the one that admitted the block, so the DFA copy is
                ' always given static solid fill, no grid and line lock.
                If (aVersion = PrilaRo.AllegroVersion.Allegro16_0 Or _
                    aVersion = PrilaRo.AllegroVersion.Allegro16_01 Or _
                    aVersion = PrilaRo.AllegroVersion.Allegro16_3 Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled) Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled)) Then
                    PrintLine(scr, "FORM mini dyns_fill_type Static solid")
                    PrintLine(scr, "FORM mini dyns_grid None")
                    PrintLine(scr, "FORM mini dyns_lock_mode Line")
                ElseIf (aVersion = PrilaRo.AllegroVersion.Allegro16_0 Or _
                     aVersion = PrilaRo.AllegroVersion.Allegro16_01 Or _
                     aVersion = PrilaRo.AllegroVersion.Allegro16_3 Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled) Or _
                 (aVersion = PrilaRo.AllegroVersion.Allegro16_5 And isFilled)) Then
                    PrintLine(scr, "FORM mini dyns_fill_type unfilled")
                    PrintLine(scr, "FORM mini dyns_lock_mode line")
                End If
                PrintLine(scr, "setwindow pcb")
                WritePolyShape(scr, poly)

                If (aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or _
                    aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or _
                    aVersion = PrilaRo.AllegroVersion.Allegro14_0) And isFilled Then
                    PrintLine(scr, "shape fill")
                Else
                    PrintLine(scr, "done")
                End If
                PrintLine(scr, "")
            End If 'END check if BOTTOM subclasses

            ' The main shape is written for every non-circle polygon, whether or not the DFA copy
            ' was written above.
            If aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 _
                Or aVersion = PrilaRo.AllegroVersion.Allegro14_0 Then
                If isFilled Then
                    PrintLine(scr, "add fshape")
                Else
                    PrintLine(scr, "add shape")
                End If
            Else
                PrintLine(scr, "shape add")
            End If
            PrintLine(scr, "setwindow form.mini")
            PrintLine(scr, "FORM mini class PACKAGE GEOMETRY")
            PrintLine(scr, "FORM mini subclass " & subclass)

            ' Later versions set the fill in the form; 13.6 and 14.0 carry it in the command name
            ' instead, add fshape or add shape.
            If Not aVersion = PrilaRo.AllegroVersion.Allegro13_6 And aVersion <> PrilaRo.AllegroVersion.Allegro13_6 And _
               aVersion <> PrilaRo.AllegroVersion.Allegro14_0 And isFilled Then
                PrintLine(scr, "FORM mini dyns_fill_type Static solid")
                PrintLine(scr, "FORM mini dyns_grid None")
                PrintLine(scr, "FORM mini dyns_lock_mode Line")
            ElseIf aVersion <> PrilaRo.AllegroVersion.Allegro13_6 And aVersion <> PrilaRo.AllegroVersion.Allegro13_6 And _
                   aVersion <> PrilaRo.AllegroVersion.Allegro14_0 And Not isFilled Then
                PrintLine(scr, "FORM mini dyns_fill_type unfilled")
                PrintLine(scr, "FORM mini dyns_lock_mode line")
            End If

            PrintLine(scr, "setwindow pcb")
            WritePolyShape(scr, poly)

            ' Only a filled 13.6 or 14.0 shape ends with "shape fill"; every other case ends with
            ' "done".
            If (aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or aVersion = PrilaRo.AllegroVersion.Allegro13_6 Or _
                aVersion = PrilaRo.AllegroVersion.Allegro14_0) And isFilled Then
                PrintLine(scr, "shape fill")
            Else
                PrintLine(scr, "done")
            End If
        End If
        ' A blank line follows every shape, circle or not.
        PrintLine(scr, "")
    End Sub


    ''' <summary>
    ''' Builds the same path as the fill variant but passes nil instead of t to axlDBCreateOpenShape
    ''' and does not close the result.
    ''' </summary>
    Private Sub allegroWriteSkillShapeClosed(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeSkillCirclePath(scr, poly, 0)
        Else
            writeSkillPolyPath(scr, poly, 0)
        End If
        PrintLine(scr, "")
        PrintLine(scr, "skill myShape = axlDBCreateOpenShape(path, nil, " & quoteString("PACKAGE GEOMETRY/" & subclass) & ")")
        PrintLine(scr, "")
    End Sub

    ''' <summary>
    ''' Creates two shapes from the same outline and subclass, one on ROUTE KEEPOUT and one on VIA
    ''' KEEPOUT.
    ''' </summary>
    Private Sub allegroWriteSkillKeepoutClosed(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeSkillCirclePath(scr, poly, 0)
        Else
            writeSkillPolyPath(scr, poly, 0)
        End If
        PrintLine(scr, "")
        PrintLine(scr, "skill myShape = axlDBCreateShape(path, t, " & quoteString("ROUTE KEEPOUT/" & subclass) & ")")
        PrintLine(scr, "")

        ' The path is written again before the second create call, so the VIA KEEPOUT shape is
        ' built from a fresh path.
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeSkillCirclePath(scr, poly, 0)
        Else
            writeSkillPolyPath(scr, poly, 0)
        End If
        PrintLine(scr, "")
        PrintLine(scr, "skill myShape = axlDBCreateShape(path, t, " & quoteString("VIA KEEPOUT/" & subclass) & ")")
        PrintLine(scr, "")
    End Sub

    ''' <summary>
    ''' Unlike the shape writers, passes the polygon's own line width to the path builder and ends
    ''' with axlDBCreatePath, giving a drawn path of that width on PACKAGE GEOMETRY/subclass rather
    ''' than a shape.
    ''' </summary>
    Private Sub allegroWriteSkillPolyOpen(ByRef scr As Integer, ByRef poly As polygon, ByRef subclass As String)
        ' If polygon is a circle, write a circle to the file
        If UBound(poly.vertex) = 1 And poly.vertex(0).arc.dA = 360 Then
            writeSkillCirclePath(scr, poly, poly.lineWidth)
        Else
            writeSkillPolyPath(scr, poly, poly.lineWidth)
        End If
        PrintLine(scr, "")
        PrintLine(scr, "skill axlDBCreatePath(path " & quoteString("PACKAGE GEOMETRY/" & subclass) & ")")
        PrintLine(scr, "")
    End Sub

#End Region

#End Region

End Class
