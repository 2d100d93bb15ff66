' Converts the doc passed to Write into two text HKP library files: a padstack library holding
' pad, hole and padstack definitions, and a cell library with one package or mechanical cell per
' geometry. Write is the entry point. It sets the layer-number members and the progress total,
' then calls writeExpeditionPadstackHKP, and calls writeExpeditionCellHKP only if that returned a
' non-negative code. Pads and holes are defined before the padstacks that reference them. Each
' reference is rebuilt from the same pieces (pad name, rotation suffix, drill name,
' decimal-separator replacement), so every piece must be built the same way wherever it appears.
' Each file writer traps errors with On Error, logs a message to Out and returns its own negative
' code.
Option Compare Text
Option Explicit On
Imports XCAMDLL
Imports PrilaRo
Imports IPC7x51PadstackName
Imports PadsLayerNames
Imports System.IO
Imports ConfigDLL


''' <summary>
''' Uses members that are not declared in this class: outputDir, Out, AltDecimalSeparator,
''' WriteProgress, WriteTotalProgress and the pads*Layer numbers. Write assigns the layer numbers
''' before either library file is opened.
''' </summary>
Public Class ExpeditionLibrary_Old : Inherits RSI

    ''' <summary>
    ''' Set once by the constructor. Write casts it to ExpeditionOutputConfig to read
    ''' LibraryDirectory, so a config object of any other type makes that cast throw before anything
    ''' is written.
    ''' </summary>
    Private Config As OutputFormatConfig
    ''' <summary>
    ''' Assigned only in Write and appended to the .CREATOR line of every file header, so the file
    ''' writers below rely on being reached through Write.
    ''' </summary>
    Private rsicnvVersion As String
 
    ''' <summary>
    ''' Emits one polygon either as a filled area (…_SHAPE) or as a stroked outline (…_PATH). The
    ''' shape form is chosen when ForceShape is set, when the polygon is filled, or when it is
    ''' closed with zero line width. In either form, a first vertex whose arc sweep dA is exactly
    ''' 360 becomes a circle written from that arc's centre and radius. Anything else becomes a
    ''' polyarc listing XYR triples.
    ''' </summary>
    Private Sub writePolyShape(ByVal hkp As StreamWriter, ByVal poly As polygon, ByVal ForceShape As Boolean)
        Dim i As Integer
        ' Example: a closed, unfilled polygon with lineWidth 0.2 and ForceShape False becomes a
        ' POLYARC_PATH with WIDTH 0.2. The same polygon with lineWidth 0 becomes a POLYARC_SHAPE
        ' marked NOT_FILLED.
        If ForceShape Or (poly.filled Or (poly.closed And poly.lineWidth = 0)) Then
            ' vertex(0).arc is dereferenced here with no Nothing test, so every polygon passed to
            ' this method must carry an arc object on its first vertex, even when it is not a
            ' circle.
            If poly.vertex(0).arc.dA = 360 Then
                hkp.WriteLine("  ...CIRCLE_SHAPE")
                hkp.WriteLine("   ....XY ("  & CStr(poly.vertex(0).arc.cX) & ", " & CStr(poly.vertex(0).arc.cY) & ")")
                hkp.WriteLine("   ....RADIUS " & CStr(poly.vertex(0).arc.r))
                If poly.filled Then
                    hkp.WriteLine("   ....SHAPE_OPTIONS FILLED")
                Else
                    hkp.WriteLine("   ....SHAPE_OPTIONS NOT_FILLED")
                End If
            Else
                hkp.WriteLine("  ...POLYARC_SHAPE")
                If poly.filled Then
                    hkp.WriteLine("   ....SHAPE_OPTIONS FILLED")
                Else
                    hkp.WriteLine("   ....SHAPE_OPTIONS NOT_FILLED")
                End If
                ' Write rather than WriteLine keeps the first triple on the XYR line itself. Later
                ' triples start on new lines, indented to line up beneath it.
                hkp.Write("   ....XYR ")
                ' Every vertex gives one (x, y, 0.0) triple. A vertex whose arc has a nonzero
                ' sweep also gives a second triple holding the arc centre and a signed radius.
                For i = 0 To poly.vertex.GetUpperBound(0)
                    If i = 0 Then
                        hkp.WriteLine("(" & CStr(poly.vertex(i).x_loc) & ", " & CStr(poly.vertex(i).y_loc) & ", 0.0)")
                    Else
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).x_loc) & ", " & CStr(poly.vertex(i).y_loc) & ", 0.0)")
                    End If
                    ' The radius sign comes from the sweep: a negative dA writes r unchanged and a
                    ' positive dA writes -r. Example: dA 90, centre (1, 2), r 0.5 gives "(1, 2,
                    ' -0.5)". A sweep of exactly 0 adds no centre triple.
                    If Not IsNothing(poly.vertex(i).arc) And poly.vertex(i).arc.dA < 0 Then
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).arc.cX) & ", " & CStr(poly.vertex(i).arc.cY) & ", " & CStr(poly.vertex(i).arc.r) & ")")
                    ElseIf Not IsNothing(poly.vertex(i).arc) And poly.vertex(i).arc.dA > 0 Then
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).arc.cX) & ", " & CStr(poly.vertex(i).arc.cY) & ", " & CStr(-poly.vertex(i).arc.r) & ")")
                    End If
                Next
            End If
        Else
            ' The path form follows the same circle-versus-polyarc rule as the shape form. It
            ' carries the line width instead of a fill option.
            If poly.vertex(0).arc.dA = 360 Then
                hkp.WriteLine("  ...CIRCLE_PATH")
                hkp.WriteLine("   ....WIDTH " & CStr(poly.lineWidth))
                hkp.WriteLine("   ....XY ("  & CStr(poly.vertex(0).arc.cX) & ", " & CStr(poly.vertex(0).arc.cY) & ")")
                hkp.WriteLine("   ....RADIUS " & CStr(poly.vertex(0).arc.r))
            Else
                hkp.WriteLine("  ...POLYARC_PATH")
                hkp.WriteLine("   ....WIDTH " & CStr(poly.lineWidth))
                hkp.Write("   ....XYR ")
                ' The XYR layout and the radius sign rule are the same as in the shape branch
                ' above.
                For i = 0 To poly.vertex.GetUpperBound(0)
                    If i = 0 Then
                        hkp.WriteLine("(" & CStr(poly.vertex(i).x_loc) & ", " & CStr(poly.vertex(i).y_loc) & ", 0.0)")
                    Else
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).x_loc) & ", " & CStr(poly.vertex(i).y_loc) & ", 0.0)")
                    End If
                    If Not IsNothing(poly.vertex(i).arc) And poly.vertex(i).arc.dA < 0 Then
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).arc.cX) & ", " & CStr(poly.vertex(i).arc.cY) & ", " & CStr(poly.vertex(i).arc.r) & ")")
                    ElseIf Not IsNothing(poly.vertex(i).arc) And poly.vertex(i).arc.dA > 0 Then
                        hkp.WriteLine("           (" & CStr(poly.vertex(i).arc.cX) & ", " & CStr(poly.vertex(i).arc.cY) & ", " & CStr(-poly.vertex(i).arc.r) & ")")
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the body of one .PAD block; the caller has already written the .PAD name line. For
    ''' the plain shapes, dimA is the main size, dimB the second size, and dimC/dimD the x/y offset.
    ''' Returns 0 after a closing blank line. An unrecognised shape returns -121 and writes neither
    ''' a body nor the blank line.
    ''' </summary>
    Private Function writeExpeditionPadshape(ByRef b As doc, ByVal hkp As StreamWriter, ByVal padShape As pad) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        ' Option Compare Text makes these Case matches ignore letter case, so for example "round"
        ' is handled by the first Case.
        Select Case padShape.shape

            ' The "_a" variants of Round and Square are written exactly like the plain forms.
            Case Is = "Round", "Round_a"
                hkp.WriteLine(" ..ROUND")
                hkp.WriteLine("  ...DIAMETER " & CStr(padShape.dimA))
                hkp.WriteLine(" ..OFFSET (" & CStr(padShape.dimC) & ", " & CStr(padShape.dimD) & ")")
            Case Is = "Square", "Square_a"
                hkp.WriteLine(" ..SQUARE")
                hkp.WriteLine("  ...WIDTH " & CStr(padShape.dimA))
                hkp.WriteLine(" ..OFFSET (" & CStr(padShape.dimC) & ", " & CStr(padShape.dimD) & ")")
            Case Is = "Rectangle"
                hkp.WriteLine(" ..RECTANGLE")
                hkp.WriteLine("  ...WIDTH " & CStr(padShape.dimA))
                hkp.WriteLine("  ...HEIGHT " & CStr(padShape.dimB))
                hkp.WriteLine(" ..OFFSET (" & CStr(padShape.dimC) & ", " & CStr(padShape.dimD) & ")")
            Case Is = "Oblong"
                hkp.WriteLine(" ..OBLONG")
                hkp.WriteLine("  ...WIDTH " & CStr(padShape.dimA))
                hkp.WriteLine("  ...HEIGHT " & CStr(padShape.dimB))
                hkp.WriteLine(" ..OFFSET (" & CStr(padShape.dimC) & ", " & CStr(padShape.dimD) & ")")
            ' A rounded rectangle takes its corner radius from CornerRadius rather than from one
            ' of the dim fields.
            Case Is = "RndRect"
                hkp.WriteLine(" ..RADIUS_CORNER_RECTANGLE")
                hkp.WriteLine("  ...WIDTH " & CStr(padShape.dimA))
                hkp.WriteLine("  ...HEIGHT " & CStr(padShape.dimB))
                hkp.WriteLine("  ...RADIUS " & CStr(padShape.CornerRadius))
                hkp.WriteLine(" ..OFFSET (" & CStr(padShape.dimC) & ", " & CStr(padShape.dimD) & ")")
            ' The donut's clearance is the ring width, dimA − dimB. Example: dimA 2.0 and dimB 1.2
            ' give DIAMETER 2 and THERMAL_CLEARANCE 0.8. The offset is fixed at the origin and
            ' dimC/dimD are not used.
            Case Is = "Donut"
                hkp.WriteLine(" ..ROUND_DONUT")
                hkp.WriteLine("  ...DIAMETER " & CStr(padShape.dimA))
                hkp.WriteLine("  ...THERMAL_CLEARANCE " & CStr(padShape.dimA - padShape.dimB))
                hkp.WriteLine(" ..OFFSET (0.0, 0.0)")
            ' For round thermals, dimC is written directly as the clearance and dimD as the tie
            ' leg width. Square thermals use dimD for the tie leg in the same way but derive their
            ' clearance as dimA − dimB.
            Case Is = "Round_t"
                hkp.WriteLine(" ..4_WEB_ROUND_THERMAL_45")
                hkp.WriteLine("  ...DIAMETER " & CStr(padShape.dimA))
                hkp.WriteLine("  ...TIE_LEG_WIDTH " & CStr(padShape.dimD))
                hkp.WriteLine("  ...THERMAL_CLEARANCE " & CStr(padShape.dimC))
                hkp.WriteLine(" ..OFFSET (0.0, 0.0)")
            Case Is = "Square_t"
                hkp.WriteLine(" ..4_WEB_SQUARE_THERMAL_45")
                hkp.WriteLine("  ...WIDTH " & CStr(padShape.dimA))
                hkp.WriteLine("  ...TIE_LEG_WIDTH " & CStr(padShape.dimD))
                hkp.WriteLine("  ...THERMAL_CLEARANCE " & CStr(padShape.dimA - padShape.dimB))
                hkp.WriteLine(" ..OFFSET (0.0, 0.0)")
            ' Complex pads are found by comparing padName with each complexPads entry's shapeName.
            ' Every matching entry contributes all its polygons, each forced to shape form. With
            ' no match, only the CUSTOM header is written, followed by the blank line.
            Case Is = "COMPLEX"
                hkp.WriteLine(" ..CUSTOM")
                For i = 0 To b.complexPads.GetUpperBound(0)
                    If padShape.padName = b.complexPads(i).shapeName Then
                        For j = 0 To b.complexPads(i).shape.GetUpperBound(0)
                            writePolyShape(hkp, b.complexPads(i).shape(j), True)
                        Next j
                    End If
                Next i
            Case Else
                writeExpeditionPadshape = -121
                Exit Function
        End Select

        hkp.WriteLine("")
        writeExpeditionPadshape = 0
    End Function

    ''' <summary>
    ''' Writes a CUSTOM pad for pad pI turned by rot degrees, using each polygon's own filled flag.
    ''' COMPLEX pads are matched here by padIndex, whereas writeExpeditionPadshape matches them by
    ''' name. Returns -543 for other shapes without writing anything.
    ''' </summary>
    Private Function writeExpeditionRotatedPadshape(ByRef b As doc, ByVal hkp As StreamWriter, ByVal rot As Double, ByVal pI As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim thisPoly(0) As polygon
        Dim rotPoly As New polygon

        ' The shape is screened before anything is written, so a -543 return leaves the stream
        ' untouched. The caller can then write a different body under the .PAD line it has already
        ' emitted.
        Select Case b.padList(pI).shape
            Case "Square", "Rectangle", "Oblong", "Therm Sqr", "COMPLEX"
            Case Else
                writeExpeditionRotatedPadshape = -543
                Exit Function
        End Select

        hkp.WriteLine(" ..CUSTOM")

        Select Case b.padList(pI).shape
            Case "Square"
                ' The rotation is applied by the matching *AprPoly helper. Whatever polygon it
                ' leaves in thisPoly(0) becomes the single CUSTOM polygon; Therm Sqr reuses the
                ' square helper.
                Call squareAprPoly(b, pI, rot, thisPoly, 1)
                writePolyShape(hkp, thisPoly(0), False)
            Case "Rectangle"
                Call rectAprPoly(b, pI, rot, thisPoly, 1)
                writePolyShape(hkp, thisPoly(0), False)
            Case "Oblong"
                Call oblAprPoly(b, pI, rot, thisPoly, 1)
                writePolyShape(hkp, thisPoly(0), False)
            Case "Therm Sqr"
                Call squareAprPoly(b, pI, rot, thisPoly, 1)
                writePolyShape(hkp, thisPoly(0), False)
            Case "COMPLEX"
                ' Complex outlines are looked up by padIndex. Each polygon is rotated into rotPoly
                ' and written at once, before the next rotatePoly call fills rotPoly again.
                For i = 0 To b.complexPads.GetUpperBound(0)
                    If b.complexPads(i).padIndex = pI Then
                        For j = 0 To b.complexPads(i).shape.GetUpperBound(0)
                            Call rotatePoly(b.complexPads(i).shape(j), rot, rotPoly)
                            writePolyShape(hkp, rotPoly, False)
                        Next j
                    End If
                Next i
            Case Else
                writeExpeditionRotatedPadshape = -543
                Exit Function
        End Select

        hkp.WriteLine("")
        writeExpeditionRotatedPadshape = 0
    End Function

    Private Function getDrillName(ByVal drill As drillHole) As String
        Dim strDrillName As String

        strDrillName = "THT"

        ' The "_Slot " marker is added before the size, so slot names keep a space between
        ' "THT_Slot" and the number, while round-hole names have none.
        If drill.slotLength <> 0 Then
            strDrillName = strDrillName & "_Slot "
        End If

        If drill.drillSize <> 0 Then
            strDrillName = strDrillName & CStr(drill.drillSize)
        End If

        ' The second slot dimension is the overall length, slotLength + drillSize, matching the
        ' HEIGHT that writeExpeditionHole writes.
        If drill.slotLength <> 0 Then
            strDrillName = strDrillName & " x " & CStr(drill.slotLength + drill.drillSize)
            ' The slot angle is added only when it is nonzero. Round holes ignore any angle value.
            If drill.angle <> 0 Then
                strDrillName = strDrillName & " @" & CStr(drill.angle)
            End If
        Else
            strDrillName = strDrillName & " Hole dia"
        End If

        If drill.offset <> 0 Then
            strDrillName = strDrillName & " OFX" & CStr(drill.offset)
        End If

        ' Plating is part of the name, so a plated and a non-plated hole of the same size get
        ' separate .HOLE definitions.
        If Not drill.Plated Then
            strDrillName = strDrillName & ", non-plated"
        End If

        getDrillName = strDrillName
    End Function

    ''' <summary>
    ''' Returns True if drillName is already in drillNames; otherwise it adds the name and returns
    ''' False. The caller writes a .HOLE block only on a False result, so each distinct name is
    ''' defined once.
    ''' </summary>
    Private Function drillWritten(ByVal drillName As String, _
                                  ByRef drillNames() As String) As Boolean
        Dim i As Integer
        Dim UBoundDrillNames As Integer

        drillWritten = False

        ' On the first call the ByRef array is still Nothing. It is created here holding the name,
        ' and the result stays False so the first hole is written.
        If IsNothing(drillNames) Then
            ReDim drillNames(0)
            drillNames(0) = drillName
        Else
            UBoundDrillNames = drillNames.GetUpperBound(0)

            ' This is a linear search. Under Option Compare Text the "=" comparison ignores case,
            ' so two names that differ only in letter case count as the same hole.
            For i = 0 To UBoundDrillNames
                If drillNames(i) = drillName Then
                    drillWritten = True
                    Exit Function
                End If
            Next

            ReDim Preserve drillNames(i + 1)

            drillNames(i + 1) = drillName
        End If
    End Function

    ''' <summary>
    ''' Writes the body of one .HOLE block, whose name line the caller has already written. Slots
    ''' get WIDTH = drillSize and HEIGHT = slotLength + drillSize; for example, drillSize 1 and
    ''' slotLength 2 give 1 by 3.
    ''' </summary>
    Private Sub writeExpeditionHole(ByVal hkp As StreamWriter, ByVal drill As drillHole)

        If drill.slotLength <> 0 Then
            hkp.WriteLine(" ..SLOT")
            hkp.WriteLine("  ...WIDTH " & CStr(drill.drillSize))
            hkp.WriteLine("  ...HEIGHT " & CStr(drill.slotLength + drill.drillSize))
        Else
            hkp.WriteLine(" ..ROUND")
            hkp.WriteLine("  ...DIAMETER " & CStr(drill.drillSize))
        End If

        ' Both tolerances depend only on plating: 0.08 for plated holes and 0.05 for non-plated
        ' ones. HOLE_OPTIONS is started with Write and finished by the drilled/punched choice
        ' below.
        If drill.Plated Then
            hkp.WriteLine(" ..POSITIVE_TOLERANCE 0.08")
            hkp.WriteLine(" ..NEGATIVE_TOLERANCE 0.08")
            hkp.Write(" ..HOLE_OPTIONS PLATED, ")
        Else
            hkp.WriteLine(" ..POSITIVE_TOLERANCE 0.05")
            hkp.WriteLine(" ..NEGATIVE_TOLERANCE 0.05")
            hkp.Write(" ..HOLE_OPTIONS NON_PLATED, ")
        End If

        ' The finishing method depends only on drillSize. For example, 3.2 gives DRILLED and 8
        ' gives PUNCHED; a slot is judged by its width, not its length.
        If drill.drillSize <= 6.35 Then
            hkp.WriteLine("DRILLED, USER_GENERATED_NAME")
        Else
            hkp.WriteLine("PUNCHED, USER_GENERATED_NAME")
        End If

        hkp.WriteLine("")

    End Sub

    ''' <summary>
    ''' Writes one .PADSTACK block and refers to every pad and hole by name, so each name built here
    ''' must equal a .PAD or .HOLE name written earlier in the same file. Padforms are scanned
    ''' twice: complex pads first, then all other pads. Boolean flags let only the first pad found
    ''' for each slot (top, internal, bottom, masks, paste) be written, which gives complex pads
    ''' priority over simple pads on the same layer. Fallbacks then fill any required slot still
    ''' empty.
    ''' </summary>
    Private Sub writeExpeditionPadstack(ByRef b As doc, ByVal hkp As StreamWriter, ByVal thisPS As padstack)
        Dim i As Integer
        Dim padstackPadIndex As String = Nothing
        Dim padSTsoldermaskT As Boolean = False
        Dim padSTsoldermaskB As Boolean = False
        Dim padSTpastemask As Boolean = False
        Dim padSTimtPad As Boolean = False
        Dim padSTclPad As Boolean = False
        Dim padSTth As Boolean = False
        Dim padTPcomplex As Boolean = False
        Dim rot As Double
        Dim foundRot As Boolean
        Dim orig As Double
        Dim M_PI2 As Boolean
        Dim M_PI3 As Boolean
        Dim M_PI4 As Boolean
        Dim M_PI5 As Boolean
        Dim padSTbotPad As Boolean = False

        ' With AltDecimalSeparator set, '.' is passed through replaceChar2 with ','. The cell file
        ' does the same to its PADSTACK references, so both texts still agree.
        If AltDecimalSeparator Then
            hkp.WriteLine(".PADSTACK " & quoteString(replaceChar2(thisPS.padstackName, ".", ",")))
        Else
            hkp.WriteLine(".PADSTACK " & quoteString(thisPS.padstackName))
        End If

        ' SMD and fiducial stacks share one branch and differ only in the PADSTACK_TYPE line.
        ' Every pad slot in this branch is written for top and bottom at once, with the same pad
        ' name.
        If thisPS.stackType = "SMD" Or thisPS.stackType = "FIDUCIAL" Then
            If thisPS.stackType = "FIDUCIAL" Then
                hkp.WriteLine(" ..PADSTACK_TYPE FIDUCIAL")
                hkp.WriteLine(" ..TECHNOLOGY " & quoteString("(Default)"))
                hkp.WriteLine("  ...TECHNOLOGY_OPTIONS NONE")
            Else
                hkp.WriteLine(" ..PADSTACK_TYPE PIN_SMD")
                hkp.WriteLine(" ..TECHNOLOGY " & quoteString("(Default)"))
                hkp.WriteLine("  ...TECHNOLOGY_OPTIONS NONE")
            End If

            ' Expedition does not support COMPLEX PADS, must be top or bottom
            ' Try writing top complex pads first (or internal if that doesn't work) and try opposite layer.

            For i = thisPS.padforms.GetUpperBound(0) To 0 Step -1
                ' The complex pass runs from the last padform to the first. When several complex
                ' padforms share a layer, the one latest in the array claims the slot and the flag
                ' blocks the others.
                If b.padList(thisPS.padforms(i).padIndex).shape = "COMPLEX" Then

                    padstackPadIndex = b.padList(thisPS.padforms(i).padIndex).padName
                    ' A rotated complex pad is referenced as "padName angle", which is the name
                    ' writeExpeditionPadstackHKP gives the rotated .PAD for that angle.
                    If thisPS.padforms(i).rotation <> 0 AndAlso thisPS.padforms(i).rotation <> 0 Then
                        padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)
                    End If
                    If AltDecimalSeparator Then
                        padstackPadIndex = replaceChar2(padstackPadIndex, ".", ",")
                    End If
                    ' In this branch layers -2, 0 and 1 all map to the top/bottom pad pair for
                    ' complex pads. The simple-pad pass below accepts only -2 and 1.
                    If (CInt(thisPS.padforms(i).layer) = -2 Or CInt(thisPS.padforms(i).layer) = 0 _
                    Or CInt(thisPS.padforms(i).layer) = 1) And Not padSTimtPad Then

                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True

                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskTopLayer And Not padSTsoldermaskT Then

                        hkp.WriteLine("  ...TOP_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskT = True

                    ElseIf CInt(thisPS.padforms(i).layer) = padsPastemaskLayer And Not padSTpastemask Then

                        hkp.WriteLine("  ...TOP_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        padSTpastemask = True
                    End If
                End If
            Next i

            ' Then write other pads

            For i = 0 To thisPS.padforms.GetUpperBound(0)
                ' if the padshape of the pad is not "COMPLEX"
                If b.padList(thisPS.padforms(i).padIndex).shape <> "COMPLEX" Then

                    ' Simple pads are referenced by their padName; a rotated non-round pad gets its
                    ' angle appended.
                    padstackPadIndex = b.padList(thisPS.padforms(i).padIndex).padName

                    ' Simple pads get a rotation suffix only when they are rotated and not round,
                    ' donut or round thermal. Example: a pad named "Rect 1 x 2" on a padform
                    ' rotated 45 is referenced as "Rect 1 x 2 45".
                    If thisPS.padforms(i).rotation <> 0 Then
                        If b.padList(thisPS.padforms(i).padIndex).shape = "Round" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Donut" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Therm Rnd" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Round" Then
                            ' do nothing
                        ElseIf b.padList(thisPS.padforms(i).padIndex).shape = "Square" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Therm Sqr" Then

                            ' The loop folds the angle into the range [0, 180); for example, -90,
                            ' 270 and 450 all end as 90. The suffix itself uses the stored
                            ' rotation, the same value writeExpeditionPadstackHKP puts into its
                            ' rotated .PAD names.
                            orig = thisPS.padforms(i).rotation
                            M_PI2 = True

                            Do While M_PI2
                                If orig < 0 Then
                                    orig = orig + 180
                                ElseIf orig >= 180 Then
                                    orig = orig - 180
                                Else
                                    M_PI2 = False
                                End If
                            Loop
                            padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)

                        Else
                            ' This branch handles the remaining non-round shapes with the same
                            ' fold and the same suffix rule as squares.
                            orig = thisPS.padforms(i).rotation
                            M_PI3 = True

                            Do While M_PI3
                                If orig < 0 Then
                                    orig = orig + 180
                                ElseIf orig >= 180 Then
                                    orig = orig - 180
                                Else
                                    M_PI3 = False
                                End If
                            Loop
                            padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)
                        End If
                    End If

                    ' The separator replacement is applied after the suffix is added, so an angle
                    ' such as 22.5 also becomes "22,5", matching the .PAD line.
                    If AltDecimalSeparator Then
                        padstackPadIndex = replaceChar2(padstackPadIndex, ".", ",")
                    End If

                    ' The flags were already set by any complex pad for the same slot, so these
                    ' writes happen only for slots the complex pass left empty.
                    If (CInt(thisPS.padforms(i).layer) = -2 Or CInt(thisPS.padforms(i).layer) = 1) _
                    And Not padSTimtPad Then
                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskTopLayer And Not padSTsoldermaskT Then
                        hkp.WriteLine("  ...TOP_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskT = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsPastemaskLayer And Not padSTpastemask Then
                        hkp.WriteLine("  ...TOP_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        padSTpastemask = True
                    End If
                End If
            Next i

            ' Final check to make sure top paDShapes have been written...

            If Not padSTimtPad Then
                ' are there thermals in a Ground Plane?...
                ' check to see if the following pad for the top layer has been written
                For i = 0 To thisPS.padforms.GetUpperBound(0)
                    ' If no pad claimed the top slot, a padform on layer 0 triggers a write.
                    ' padstackPadIndex then still holds the name built for the last padform the
                    ' loops above visited.
                    If Not IsNothing(thisPS.padforms(i).layer) And CInt(thisPS.padforms(i).layer) = 0 _
                    And Not padSTimtPad Then
                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True
                    End If
                Next i

                ' if not, there are no pads for the top layer, the through hole should write a null top pad...
                ' this should only get called when "COMPLEX pads are not defined on > layer 0

                If Not padSTimtPad Then
                    ' "NULL" refers to the zero-sized round pad that writeExpeditionPadstackHKP
                    ' defines ahead of every other pad, so this reference always has a definition
                    ' earlier in the file.
                    hkp.WriteLine("  ...TOP_PAD " & quoteString("NULL"))
                    hkp.WriteLine("  ...BOTTOM_PAD " & quoteString("NULL"))
                    padSTimtPad = True
                End If
            End If
        Else
            ' Through-hole stacks write top, internal and bottom pads as separate slots and end
            ' with a hole reference.
            hkp.WriteLine(" ..PADSTACK_TYPE PIN_THROUGH")
            hkp.WriteLine(" ..TECHNOLOGY " & quoteString("(Default)"))
            hkp.WriteLine("  ...TECHNOLOGY_OPTIONS NONE")

            ' Expedition does not support COMPLEX PADS, must be top and bottom;
            ' @PADS only allows custom symbols for top, internal, or bottom
            ' So try writing Top first (or internal if that doesn't work) and write opposite layer.

            For i = 0 To thisPS.padforms.GetUpperBound(0)
                If b.padList(thisPS.padforms(i).padIndex).shape = "COMPLEX" Then

                    padstackPadIndex = b.padList(thisPS.padforms(i).padIndex).padName
                    If thisPS.padforms(i).rotation <> 0 Then
                        padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)
                    End If
                    If AltDecimalSeparator Then
                        padstackPadIndex = replaceChar2(padstackPadIndex, ".", ",")
                    End If

                    ' Complex pads map layer -2 to TOP_PAD, -1 to the internal pads, 0 to
                    ' BOTTOM_PAD, and the soldermask top and bottom layers each to their own slot.
                    If CInt(thisPS.padforms(i).layer) = -2 And Not padSTimtPad Then
                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True
                    ElseIf CInt(thisPS.padforms(i).layer) = -1 Then
                        If Not padSTclPad Then
                            hkp.WriteLine("  ...INTERNAL_PAD " & quoteString(padstackPadIndex))
                            padSTclPad = True
                        ElseIf Not padSTth Then
                            hkp.WriteLine("  ...THERMAL_PAD " & quoteString(padstackPadIndex))
                            padSTth = True
                        ElseIf padSTth Then
                            hkp.WriteLine("  ...CLEARANCE_PAD " & quoteString(padstackPadIndex))
                        Else
                            Throw New Exception
                        End If
                    ElseIf CInt(thisPS.padforms(i).layer) = 0 And Not padSTbotPad Then
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTbotPad = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskTopLayer And Not padSTsoldermaskT Then
                        hkp.WriteLine("  ...TOP_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskT = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskBottomLayer And Not padSTsoldermaskB Then
                        hkp.WriteLine("  ...BOTTOM_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskB = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsPastemaskLayer And Not padSTpastemask Then
                        hkp.WriteLine("  ...TOP_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        padSTpastemask = True
                    End If
                End If
            Next i
            ' The second pass handles non-complex pads. Naming follows the same rotation and
            ' separator rules as in the SMD branch, and slots taken in the complex pass stay as
            ' they are.
            For i = 0 To thisPS.padforms.GetUpperBound(0)
                ' if the padshape of the pad is not "COMPLEX"
                If b.padList(thisPS.padforms(i).padIndex).shape <> "COMPLEX" Then

                    padstackPadIndex = b.padList(thisPS.padforms(i).padIndex).padName

                    If thisPS.padforms(i).rotation <> 0 Then
                        If b.padList(thisPS.padforms(i).padIndex).shape = "Round" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Donut" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Therm Rnd" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Round" Then
                            ' do nothing
                        ElseIf b.padList(thisPS.padforms(i).padIndex).shape = "Square" _
                        Or b.padList(thisPS.padforms(i).padIndex).shape = "Therm Sqr" Then

                            orig = thisPS.padforms(i).rotation
                            M_PI4 = True

                            Do While M_PI4
                                If orig < 0 Then
                                    orig = orig + 180
                                ElseIf orig >= 180 Then
                                    orig = orig - 180
                                Else
                                    M_PI4 = False
                                End If
                            Loop
                            padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)
                        Else
                            orig = thisPS.padforms(i).rotation
                            M_PI5 = True

                            Do While M_PI5
                                If orig < 0 Then
                                    orig = orig + 180
                                ElseIf orig >= 180 Then
                                    orig = orig - 180
                                Else
                                    M_PI5 = False
                                End If
                            Loop
                            padstackPadIndex = padstackPadIndex & " " & CStr(thisPS.padforms(i).rotation)
                        End If
                    End If

                    If AltDecimalSeparator Then
                        padstackPadIndex = replaceChar2(padstackPadIndex, ".", ",")
                    End If

                    If CInt(thisPS.padforms(i).layer) = -2 And Not padSTimtPad Then
                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True
                    ElseIf CInt(thisPS.padforms(i).layer) = -1 Then
                        If Not padSTclPad Then
                            hkp.WriteLine("  ...INTERNAL_PAD " & quoteString(padstackPadIndex))
                            padSTclPad = True
                        ElseIf b.padList(thisPS.padforms(i).padIndex).padName.Substring(0,5) = "Therm" Then
                            hkp.WriteLine("  ...THERMAL_PAD " & quoteString(padstackPadIndex))
                        Else
                            hkp.WriteLine("  ...CLEARANCE_PAD " & quoteString(padstackPadIndex))
                        End If
                    ElseIf CInt(thisPS.padforms(i).layer) = 0 And Not padSTbotPad Then
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTbotPad = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskTopLayer And Not padSTsoldermaskT Then
                        hkp.WriteLine("  ...TOP_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskT = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsSoldermaskBottomLayer And Not padSTsoldermaskB Then
                        hkp.WriteLine("  ...BOTTOM_SOLDERMASK_PAD " & quoteString(padstackPadIndex))
                        padSTsoldermaskB = True
                    ElseIf CInt(thisPS.padforms(i).layer) = padsPastemaskLayer And Not padSTpastemask Then
                        hkp.WriteLine("  ...TOP_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        hkp.WriteLine("  ...BOTTOM_SOLDERPASTE_PAD " & quoteString(padstackPadIndex))
                        padSTpastemask = True
                    End If
                End If
            Next i

            ' Final check to make sure top and bottom pads have been written...

            If Not padSTimtPad Then
                ' are there thermals in a Ground Plane?...
                ' check to see if the following pad for the top layer has been written
                For i = 0 To thisPS.padforms.GetUpperBound(0)
                    ' Top-pad fallback: a padform on layer 0 causes the current padstackPadIndex,
                    ' the name from the last padform visited above, to be written as TOP_PAD.
                    ' Otherwise NULL is used.
                    If Not IsNothing(thisPS.padforms(i).layer) And CInt(thisPS.padforms(i).layer) = 0 _
                    And Not padSTimtPad Then
                        hkp.WriteLine("  ...TOP_PAD " & quoteString(padstackPadIndex))
                        padSTimtPad = True
                    End If
                Next i

                ' if not, there are no pads for the top layer, the through hole should write a null top pad...

                If Not padSTimtPad Then
                    hkp.WriteLine("  ...TOP_PAD " & quoteString("NULL"))
                    padSTimtPad = True
                End If
            End If

            ' The internal slot uses the same fallback as the top slot: first a layer-0 padform
            ' with the current name, then the NULL pad.
            If Not padSTclPad Then
                ' are there thermals in a Ground Plane?...
                ' check to see if the following pad for the internal layer has been written
                For i = 0 To thisPS.padforms.GetUpperBound(0)
                    If Not IsNothing(thisPS.padforms(i).layer) And CInt(thisPS.padforms(i).layer) = 0 _
                    And Not padSTclPad Then
                        hkp.WriteLine("  ...INTERNAL_PAD " & quoteString(padstackPadIndex))
                        padSTclPad = True
                    End If
                Next i

                ' if not, there are no pads for the internal layer, the through hole should write a null internal pad...
                If Not padSTclPad Then
                    hkp.WriteLine("  ...INTERNAL_PAD " & quoteString("NULL"))
                    padSTclPad = True
                End If
            End If

            ' The bottom slot uses the same fallback. Together with the two checks above, every
            ' through-hole padstack ends with a top, an internal and a bottom pad line.
            If Not padSTbotPad Then
                ' are there thermals in a Ground Plane?...
                ' check to see if the following pad for the bottom layer has been written
                For i = 0 To thisPS.padforms.GetUpperBound(0)
                    If Not IsNothing(thisPS.padforms(i).layer) And CInt(thisPS.padforms(i).layer) = 0 _
                    And Not padSTbotPad Then
                        hkp.WriteLine("  ...BOTTOM_PAD " & quoteString(padstackPadIndex))
                        padSTbotPad = True
                    End If
                Next i

                ' if not, there are no pads for the bottom layer, the through hole should write a null bottom pad...
                If Not padSTbotPad Then
                    hkp.WriteLine("  ...BOTTOM_PAD " & quoteString("NULL"))
                    padSTbotPad = True
                End If
            End If

            ' The hole name is built by getDrillName with the same separator treatment as the
            ' .HOLE definitions, so the reference matches a hole written earlier in the file.
            If AltDecimalSeparator Then
                hkp.WriteLine("  ...HOLE_NAME " & quoteString(replaceChar2(getDrillName(thisPS.drill), ".", ",")))
            Else
                hkp.WriteLine("  ...HOLE_NAME " & quoteString(getDrillName(thisPS.drill)))
            End If
        
            ' writing drill offset
            hkp.WriteLine("   ....OFFSET (" & CStr(thisPS.drill.offset) & ", 0)")

        End If

        ' The blank line closes the padstack block; the SMD and through-hole branches both end
        ' here.
        hkp.WriteLine("")

    End Sub

    ''' <summary>
    ''' Writes the whole padstack library file in a fixed order. First comes the header, then the
    ''' NULL pad, then one .PAD per pad and distinct rotation, then one .HOLE per distinct drill
    ''' name, and finally one .PADSTACK per padstack. b is taken ByRef and changed: padforms that
    ''' use a Rectangle or Oblong at about 90 degrees are moved onto a swapped-dimension pad, and
    ''' the padstack writer then sees those changes. Returns 0, or -118 after logging if an error is
    ''' trapped.
    ''' </summary>
    Private Function writeExpeditionPadstackHKP(ByRef b As doc, ByVal LibraryName As String) As Integer
        On Error GoTo ErrorHandler

        Dim thisSymbRot(-1) As Double

        Dim exitFunction As Integer
        Dim drillname As String
        Dim drillNames() As String = Nothing
        Dim hkp As StreamWriter
        Dim p As pad
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim uBoundRot As Integer
        Dim rot As Double
        Dim foundRot As Boolean
        Dim orig As Double
        Dim confirmNewPad As Boolean
        Dim M_PI1 As Boolean
        Dim M_PI6 As Boolean
        Dim pP As Integer
        Dim n As Integer
        Dim padName As Integer
        Dim pfIndex As Integer

        ' The output path comes from BuildHKPFilename with the "Padstack" kind, the library name
        ' and the document units. The On Error handler is already active, so a failure to open the
        ' file also goes to ErrorHandler.
        hkp = New StreamWriter(ExpeditionFunctions.BuildHKPFilename(outputDir, "Padstack", LibraryName, b.docUnits))

        hkp.WriteLine(".FILETYPE PADSTACK_LIBRARY")
        hkp.WriteLine(".VERSION " & quoteString("02.00"))
        hkp.WriteLine(".CREATOR " & quoteString("PCBMatrix LP Wizard v." & rsicnvVersion))
        ' The DATE line combines today's long-date text with the time of day, both formatted by
        ' the current culture.
        hkp.WriteLine(".DATE " & quoteString(Today.ToString("D") & " " & CStr(TimeOfDay())))
        hkp.WriteLine("")

        hkp.Write(".UNITS ")
        ' The unit keyword comes from docUnits. Any unit not listed falls back to MM, so
        ' coordinates are then read as millimetres.
        Select Case b.docUnits
            Case Units.Inches
                hkp.WriteLine("IN")
            Case Units.Mils
                hkp.WriteLine("TH")
            Case Units.microns
                hkp.WriteLine("UM")
            Case Units.Millimeters
                hkp.WriteLine("MM")
            Case Else
                hkp.WriteLine("MM")
        End Select
        hkp.WriteLine("")

        ' Initialize the padshape for the unconnected padstack
        p.padName = "NULL"
        ' The NULL pad is written before any other pad. Its name is what writeExpeditionPadstack
        ' uses when a required slot has no pad.
        p.shape = "Round"
        p.dimA = 0.1

        hkp.WriteLine(".PAD " & quoteString(p.padName))
        writeExpeditionPadshape(b, hkp, p)

        ' For each pad, thisSymbRot is rebuilt to hold the distinct rotations at which padforms
        ' use it. Slot 0 is always 0, so the unrotated pad is always written.
        For pP = 0 To b.padList.GetUpperBound(0)
            uBoundRot = 0
            ReDim Preserve thisSymbRot(uBoundRot)
            thisSymbRot(uBoundRot) = 0
            For n = 0 To b.padstacks.GetUpperBound(0)
                For i = 0 To b.padstacks(n).padforms.GetUpperBound(0)
                    ' Every padform of every padstack is scanned; only padforms pointing at this
                    ' pad with a nonzero rotation add an entry.
                    If b.padstacks(n).padforms(i).padIndex = pP And _
                    (b.padstacks(n).padforms(i).rotation <> 0) Then
                        ' Round, donut and round thermal pads look the same when rotated, so they
                        ' never add an entry. This matches the padstack writer, which gives them
                        ' no angle suffix.
                        If b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Round" _
                        Or b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Donut" _
                        Or b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Therm Rnd" _
                        Or b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Round" Then
                            ' do nothing
                        ElseIf b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Square" _
                        Or b.padList(b.padstacks(n).padforms(i).padIndex).shape = "Therm Sqr" Then
                            ' An entry is added only when this exact stored rotation is not
                            ' already listed. The comparison is exact, so 90 and 90.0001 produce
                            ' two rotated pads. The fold into [0, 180) does not change the stored
                            ' value.
                            rot = b.padstacks(n).padforms(i).rotation
                            M_PI1 = True
                            Do While M_PI1
                                If rot < 0 Then
                                    rot = rot + 180
                                ElseIf rot >= 180 Then
                                    rot = rot - 180
                                Else
                                    M_PI1 = False
                                End If
                            Loop
                            confirmNewPad = True
                            For j = 0 To uBoundRot
                                If thisSymbRot(j) = b.padstacks(n).padforms(i).rotation Then
                                    confirmNewPad = False
                                End If
                            Next
                            If confirmNewPad Then
                                uBoundRot = uBoundRot + 1
                                ReDim Preserve thisSymbRot(uBoundRot)
                                thisSymbRot(uBoundRot) = b.padstacks(n).padforms(i).rotation
                            End If
                        ElseIf Not b.padList(b.padstacks(n).padforms(i).padIndex).shape = "COMPLEX" Then
                            orig = b.padstacks(n).padforms(i).rotation
                            M_PI6 = True
                            Do While M_PI6
                                If orig < 0 Then
                                    orig = orig + 180
                                ElseIf orig >= 180 Then
                                    orig = orig - 180
                                Else
                                    M_PI6 = False
                                End If
                            Loop
                            confirmNewPad = True
                            For j = 0 To uBoundRot
                                If thisSymbRot(j) = b.padstacks(n).padforms(i).rotation Then
                                    confirmNewPad = False
                                End If
                            Next
                            If confirmNewPad Then
                                uBoundRot = uBoundRot + 1
                                ReDim Preserve thisSymbRot(uBoundRot)
                                thisSymbRot(uBoundRot) = b.padstacks(n).padforms(i).rotation
                            End If
                        Else
                            ' Only called when complex padshape is internal.
                            ' increase uBoundRot only once for complex pad rotations (unless differ from geom rotation)
                            foundRot = True
                            ' Rotated complex pads collect their distinct stored rotations in the
                            ' same way as the branches above.
                            For j = 0 To uBoundRot
                                If thisSymbRot(j) = b.padstacks(n).padforms(i).rotation Then
                                    foundRot = False
                                End If
                            Next
                            If foundRot Then
                                uBoundRot = uBoundRot + 1
                                ReDim Preserve thisSymbRot(uBoundRot)
                                thisSymbRot(uBoundRot) = b.padstacks(n).padforms(i).rotation
                            End If
                        End If
                    End If
                Next i
            Next n

            ' Every non-complex pad gets its .PAD blocks. A complex pad gets them only if its name
            ' starts with "COMPLEX"; StartsWith here is a .NET call and does not follow Option
            ' Compare Text.
            If b.padList(pP).shape <> "COMPLEX" Or (b.padList(pP).shape = "COMPLEX" And b.padList(pP).padName.StartsWith("COMPLEX")) Then
                For k = 0 To uBoundRot
                    ' The zero entry writes the pad under its plain name, with the separator
                    ' replacement used everywhere else.
                    If thisSymbRot(k) = 0 Then          ' write unrotated pad
                        If AltDecimalSeparator Then
                            hkp.WriteLine(".PAD " & quoteString(replaceChar2(b.padList(pP).padName, ".", ",")))
                        Else
                            hkp.WriteLine(".PAD " & quoteString(b.padList(pP).padName))
                        End If
                        writeExpeditionPadshape(b, hkp, b.padList(pP))
                    ElseIf (((b.padList(pP).shape = "Rectangle" Or b.padList(pP).shape = "Oblong") And (Math.Abs(thisSymbRot(k) - 90) <= 0.1))) Then
                        Dim switchPad As pad
                        switchPad.shape = b.padList(pP).shape
                        switchPad.dimA = b.padList(pP).dimB
                        switchPad.dimB = b.padList(pP).dimA
                        switchPad.dimC = b.padList(pP).dimC
                        switchPad.dimD = b.padList(pP).dimD
                        switchPad.area = Math.Round(b.padList(pP).area, 2)
                        ' The swapped pad's name uses the format "####0.00##", which keeps two to
                        ' four decimals. Example: an original 1.5 × 0.8 rectangle gives "Rectangle
                        ' 0.80 x 1.50", and a nonzero dimC of 0.125 adds "_OFX0.125".
                        switchPad.padName = switchPad.shape & " " & switchPad.dimA.ToString("####0.00##") & " x " & switchPad.dimB.ToString("####0.00##")
                        If switchPad.dimC <> 0 Or switchPad.dimD <> 0 Then
                            switchPad.padName = switchPad.padName & "_OFX" & switchPad.dimC.ToString("####0.00##")
                            If switchPad.dimD <> 0 Then
                                switchPad.padName = switchPad.padName & "_OFY" & switchPad.dimD.ToString("####0.00##")
                            End If
                        End If
                        Dim padFoundIndex As Integer = -1
                        Dim uBoundPad As Integer
                        uBoundPad = b.padList.GetUpperBound(0)
                        ' The upper bound is captured before the call, so a returned index beyond
                        ' it must be a slot the call added, and only then is a .PAD written here.
                        ' A pad already in the list gets its .PAD on its own pass of the pP loop.
                        ' That loop's bound was fixed when it started, so the added slots are
                        ' never visited by it.
                        padFoundIndex = getPadListIndex(b, switchPad.padName, switchPad.shape, switchPad.dimA, _
                                                        switchPad.dimB, switchPad.dimC, switchPad.dimD, switchPad.area, _
                                                        switchPad.CornerRadius)
                        If padFoundIndex > uBoundPad Then
                            If AltDecimalSeparator Then
                                hkp.WriteLine(".PAD " & quoteString(replaceChar2(b.padList(padFoundIndex).padName, ".", ",")))
                            Else
                                hkp.WriteLine(".PAD " & quoteString(b.padList(padFoundIndex).padName))
                            End If
                            writeExpeditionPadshape(b, hkp, b.padList(padFoundIndex))
                        End If
                            Dim doSMD As Boolean
                            Dim doTH As Boolean
                            ' Every padform that uses this pad at about 90 degrees is moved to the
                            ' swapped pad with rotation 0. Because b is ByRef and padstacks are
                            ' written only after this loop, those padstacks then reference the
                            ' swapped pad's plain name.
                            For m = 0 To b.padstacks.GetUpperBound(0)
                                doSMD = False
                                doTH = False
                                For pfIndex = 0 To b.padstacks(m).padforms.GetUpperBound(0)
                                    If b.padstacks(m).padforms(pfIndex).padIndex = pP And Math.Abs(b.padstacks(m).padforms(pfIndex).rotation - 90) <= 0.1 Then
                                        b.padstacks(m).padforms(pfIndex).padIndex = padFoundIndex
                                        b.padstacks(m).padforms(pfIndex).rotation = 0
                                        If CInt(b.padstacks(m).padforms(pfIndex).layer) = -2 _
                                         Or CInt(b.padstacks(m).padforms(pfIndex).layer) = 1 Then
                                            doSMD = True
                                        End If
                                    End If
                                    If b.padList(b.padstacks(m).padforms(pfIndex).padIndex).shape = "COMPLEX" Then
                                        doTH = True
                                    End If
                                Next pfIndex
                            Next m
                    Else
                        ' Other rotations are written under "name angle", the name the padstack
                        ' writer builds. If the rotated writer returns -543 for an unsupported
                        ' shape, the unrotated body is written under the rotated name instead.
                        If AltDecimalSeparator Then
                            hkp.WriteLine(".PAD " & quoteString(replaceChar2(b.padList(pP).padName & " " & CStr(thisSymbRot(k)), ".", ",")))
                        Else
                            hkp.WriteLine(".PAD " & quoteString(b.padList(pP).padName & " " & CStr(thisSymbRot(k))))
                        End If
                        If writeExpeditionRotatedPadshape(b, hkp, thisSymbRot(k), pP) = -543 Then
                            writeExpeditionPadshape(b, hkp, b.padList(pP))
                        End If
                    End If

                Next k
            End If

        Next pP

        ' Holes are defined after all pads and before any padstack. Padstacks with drillSize 0 get
        ' no hole. drillWritten stops a second .HOLE with the same name.
        For n = 0 To b.padstacks.GetUpperBound(0)

            If Not b.padstacks(n).drill.drillSize = 0 Then
                drillname = getDrillName(b.padstacks(n).drill)
                If Not drillWritten(drillname, drillNames) Then
                    If AltDecimalSeparator Then
                        hkp.WriteLine(".HOLE " & quoteString(replaceChar2(drillname, ".", ",")))
                    Else
                        hkp.WriteLine(".HOLE " & quoteString(drillname))
                    End If
                    writeExpeditionHole(hkp, b.padstacks(n).drill)
                End If
            End If

        Next

        ' Padstacks come last, so every pad and hole they name already appears above them. Each
        ' padstack adds one progress step.
        For n = 0 To b.padstacks.GetUpperBound(0)
            
            writeExpeditionPadstack(b, hkp, b.padstacks(n))

            WriteProgress = WriteProgress + 1

            UpdateProgress_TS(WriteTotalProgress, WriteProgress)

        Next

        exitFunction = 0

        GoTo exitPoint

' The error handler logs the failure and sets -118, then falls through to ExitPoint, which flushes
' and closes the file on both the success and error paths.
ErrorHandler:
        PrintLine(Out, "Unknown error in: mdlWriteExpedition.writeExpeditionPadstackHKP")
        exitFunction = -118
ExitPoint:
        hkp.Flush()
        hkp.Close()

        Return exitFunction
    End Function

    ''' <summary>
    ''' Reads the justification code as a 3-by-3 grid: codes 0–2 are BOTTOM, 3–5 CENTER and 6–8 TOP.
    ''' Example: 5 gives CENTER. Any other value gives BOTTOM.
    ''' </summary>
    Private Function getExpeditionVertJustification(ByVal j As Integer) As String
        Select Case j
            Case 0
                getExpeditionVertJustification = "BOTTOM"
            Case 1
                getExpeditionVertJustification = "BOTTOM"
            Case 2
                getExpeditionVertJustification = "BOTTOM"
            Case 3
                getExpeditionVertJustification = "CENTER"
            Case 4
                getExpeditionVertJustification = "CENTER"
            Case 5
                getExpeditionVertJustification = "CENTER"
            Case 6
                getExpeditionVertJustification = "TOP"
            Case 7
                getExpeditionVertJustification = "TOP"
            Case 8
                getExpeditionVertJustification = "TOP"
            Case Else
                getExpeditionVertJustification = "BOTTOM"
        End Select
    End Function

    ''' <summary>
    ''' Gives the column of the same grid: code mod 3 is LEFT, CENTER or RIGHT. Example: 5 gives
    ''' RIGHT, so together with the vertical mapping it means right-centre. Values outside 0–8 give
    ''' LEFT.
    ''' </summary>
    Private Function getExpeditionHorizJustification(ByVal j As Integer) As String
        Select Case j
            Case 0
                getExpeditionHorizJustification = "LEFT"
            Case 1
                getExpeditionHorizJustification = "CENTER"
            Case 2
                getExpeditionHorizJustification = "RIGHT"
            Case 3
                getExpeditionHorizJustification = "LEFT"
            Case 4
                getExpeditionHorizJustification = "CENTER"
            Case 5
                getExpeditionHorizJustification = "RIGHT"
            Case 6
                getExpeditionHorizJustification = "LEFT"
            Case 7
                getExpeditionHorizJustification = "CENTER"
            Case 8
                getExpeditionHorizJustification = "RIGHT"
            Case Else
                getExpeditionHorizJustification = "LEFT"
        End Select
    End Function

    ''' <summary>
    ''' Returns "GENERAL" whatever value is passed in.
    ''' </summary>
    Private Function getPackageGroup(ByVal PCBL As String) As String

        getPackageGroup = "GENERAL"

    End Function

    ''' <summary>
    ''' Calls getPinType once per pin of the geometry with that pin's padstack name; the ByRef
    ''' counters carry the tallies back. The caller sets both counters to zero before each call.
    ''' </summary>
    Private Sub CountPins(ByRef b As doc, ByRef pinTHT As Integer, ByRef pinSMD As Integer, ByVal thisGeom As Integer)
        Dim j As Integer
        For j = 0 To b.geometry(thisGeom).pins.GetUpperBound(0)
            getPinType(b, b.geometry(thisGeom).pins(j).padstackName, pinTHT, pinSMD)
        Next j
    End Sub

    ''' <summary>
    ''' Writes the cell library file with one cell per geometry. A geometry with pins becomes a
    ''' package cell (mount type, pins, attribute text); one without pins becomes a mechanical cell.
    ''' Free text and outline pieces follow for both kinds. Device types that list the geometry
    ''' supply its description and placement height. Returns 0, or -122 after logging if an error is
    ''' trapped.
    ''' </summary>
    Private Function writeExpeditionCellHKP(ByRef b As doc, ByVal LibraryName As String) As Integer
        On Error GoTo ErrorHandler

        Dim j As Integer
        Dim hkp As StreamWriter
        Dim deviceIndex As Integer
        Dim attribRW As Boolean
        Dim packageGroup As String
        Dim deviceMatch As Boolean
        Dim i As Integer
        Dim thisName As String
        Dim thisDevice As Integer
        Dim exitFunction As Integer
        Dim TH As Integer
        Dim SMD As Integer
        Dim foundHeight As Boolean

        hkp = New StreamWriter(ExpeditionFunctions.BuildHKPFilename(outputDir, "Cell", LibraryName, b.docUnits))

        hkp.WriteLine(".FILETYPE CELL_LIBRARY")
        hkp.WriteLine(".VERSION " & quoteString("02.00"))
        hkp.WriteLine(".CREATOR " & quoteString("PCBMatrix LP Wizard v." & rsicnvVersion))
        hkp.WriteLine(".DATE " & quoteString(Today.ToString("D") & " " & CStr(TimeOfDay())))
        hkp.WriteLine("")

        ' writing geometries
        For j = 0 To b.geometry.GetUpperBound(0)

            ' Units can change throughout an Expedition HKP file
            hkp.Write(".UNITS ")
            ' A .UNITS line is written before every cell, not just once per file. It uses the same
            ' mapping and the same MM fallback as the padstack file.
            Select Case b.docUnits
                Case Units.Inches
                    hkp.WriteLine("IN")
                Case Units.Mils
                    hkp.WriteLine("TH")
                Case Units.microns
                    hkp.WriteLine("UM")
                Case Units.Millimeters
                    hkp.WriteLine("MM")
                Case Else
                    hkp.WriteLine("MM")
            End Select
            hkp.WriteLine("")

            ' The mount type comes from the pin tallies. With no through-hole count it is SURFACE,
            ' even if nothing was counted. With no SMD count it is THROUGH, and otherwise MIXED.
            ' Example: 2 through-hole and 1 SMD pin give MIXED.
            If b.geometry(j).numPins > 0 Then
                hkp.WriteLine(".PACKAGE_CELL " & quoteString(b.geometry(j).geomName))
                TH = 0
                SMD = 0
                CountPins(b, TH, SMD, j)
                If TH = 0 Then
                    hkp.WriteLine(" ..MOUNT_TYPE SURFACE")
                ElseIf SMD = 0 Then
                    hkp.WriteLine(" ..MOUNT_TYPE THROUGH")
                Else
                    hkp.WriteLine(" ..MOUNT_TYPE MIXED")
                End If
                hkp.WriteLine(" ..NUMBER_LAYERS 2")
                hkp.WriteLine(" ..PACKAGE_GROUP GENERAL")
            End If

            packageGroup = ""

            deviceIndex = -1
            attribRW = False
            deviceMatch = False

            ' Every device type is scanned for this geometry name. The first "Description"
            ' attribute found in any match is written, attribRW stops any further ones, and
            ' deviceIndex ends as the last matching device, whose attributes later supply heights.
            For thisDevice = 0 To b.deviceTypes.GetUpperBound(0)
                For i = 0 To b.deviceTypes(thisDevice).geomName.GetUpperBound(0)
                    ' if one of the device types matches the geometry name then must be a Package Cell
                    If b.deviceTypes(thisDevice).geomName(i) = b.geometry(j).geomName Then
                        deviceIndex = thisDevice
                        For k = 0 To b.deviceTypes(thisDevice).attrs.GetUpperBound(0)
                            ' put in check for case where attribute appears more than once in a list...
                            ' added test for !attribRW - don't write again if already written...
                            ' needed for 2003 Visual Basic compiler
                            If b.deviceTypes(thisDevice).attrs(k).keyword = "Description" And Not attribRW Then
                                hkp.WriteLine(" ..DESCRIPTION " & quoteString(replaceStr2(b.deviceTypes(thisDevice).attrs(k).value, """", "IN")))
                                hkp.WriteLine("")
                                attribRW = True    ' do only once
                            ElseIf b.deviceTypes(thisDevice).attrs(k).keyword = "PCBL.Component" And Not deviceMatch Then
                                packageGroup = getPackageGroup(b.deviceTypes(thisDevice).attrs(k).value)
                                deviceMatch = True
                            End If
                        Next k
                    End If
                Next i
            Next thisDevice

            ' Without a matching description, the geometry name is used, so every cell gets a
            ' DESCRIPTION line.
            If Not attribRW Then
                hkp.WriteLine(" ..DESCRIPTION " & quoteString(b.geometry(j).geomName))
            End If

            If b.geometry(j).numPins > 0 Then
                For i = 0 To b.geometry(j).pins.GetUpperBound(0)
                    thisName = b.geometry(j).pins(i).padstackName
                    ' Pins whose padstack is "SMD Null", or whose padstack name starts with "THT
                    ' Round 0.00", are left out of the cell.
                    If Not (thisName = "SMD Null") Then
                        If Not (thisName.StartsWith("THT Round 0.00")) Then
                            ' A pin without a name is written under its pin number. A named pin
                            ' whose pinType is FIDUCIAL (matched ignoring case) is written as a
                            ' FIDUCIAL entry instead of a PIN.
                            If IsNothing(b.geometry(j).pins(i).pinName) Then
                                hkp.WriteLine(" ..PIN " & quoteString(CStr(b.geometry(j).pins(i).pinNum)))
                            Else
                                If b.geometry(j).pins(i).pinType = "FIDUCIAL" Then
                                    hkp.WriteLine(" ..FIDUCIAL")
                                Else
                                    hkp.WriteLine(" ..PIN " & quoteString(b.geometry(j).pins(i).pinName))
                                End If
                            End If
                            ' The PADSTACK reference gets the same separator replacement as the
                            ' .PADSTACK names in the padstack file, so the two agree.
                            hkp.WriteLine("  ...XY (" & CStr(b.geometry(j).pins(i).insertPoint.x_loc) & ", " & CStr(b.geometry(j).pins(i).insertPoint.y_loc) & ")")
                            If AltDecimalSeparator Then
                                hkp.WriteLine("  ...PADSTACK " & quoteString(replaceChar2(thisName, ".", ",")))
                            Else
                                hkp.WriteLine("  ...PADSTACK " & quoteString(thisName))
                            End If
                            hkp.WriteLine("  ...ROTATION " & CStr(b.geometry(j).pins(i).insertPoint.angle))
                            ' The options keyword depends on the pin name: a name starting with
                            ' "FID" writes FIDUCIAL_OPTIONS, anything else PIN_OPTIONS. The value
                            ' is OPP_SIDE for opposite-side pins and NONE otherwise.
                            If Not IsNothing(b.geometry(j).pins(i).pinName) AndAlso b.geometry(j).pins(i).pinName.StartsWith("FID") Then
                                hkp.Write("  ...FIDUCIAL_OPTIONS ")
                            Else
                                hkp.Write("  ...PIN_OPTIONS ")
                            End If
                            If b.geometry(j).pins(i).PinOption = PinOptionType.OppSide Then
                                hkp.WriteLine("OPP_SIDE")
                            Else
                                hkp.WriteLine("NONE")
                            End If
                            hkp.WriteLine("")
                        End If
                    End If
                Next



            Else
                hkp.WriteLine(".MECHANICAL_CELL " & quoteString(b.geometry(j).geomName))
                hkp.WriteLine(" ..NUMBER_LAYERS 2")
            End If

            ' Three spellings each are accepted for reference-designator and part-type keywords.
            ' Those two kinds get a TEXT header and their own TEXT_TYPE; any other keyword is
            ' written as USER_TYPE.
            If b.geometry(j).numAttrs + b.geometry(j).numLabels > 0 Then
                For i = 0 To b.geometry(j).attribs.GetUpperBound(0)
                    If b.geometry(j).attribs(i).keyword = "REF-DES" Or b.geometry(j).attribs(i).keyword = "Ref.Des." Or b.geometry(j).attribs(i).keyword = "Ref Des" Then
                        hkp.WriteLine(" ..TEXT ""Ref Des""")
                    ElseIf b.geometry(j).attribs(i).keyword = "PART-TYPE" Or b.geometry(j).attribs(i).keyword = "Part.Type." Or b.geometry(j).attribs(i).keyword = "Part Type" Then
                        hkp.WriteLine(" ..TEXT ""Part No""")
                    End If
                    If b.geometry(j).attribs(i).keyword = "REF-DES" Or b.geometry(j).attribs(i).keyword = "Ref.Des." Or b.geometry(j).attribs(i).keyword = "Ref Des" Then
                        hkp.WriteLine("  ...TEXT_TYPE REF_DES")
                    ElseIf b.geometry(j).attribs(i).keyword = "PART-TYPE" Or b.geometry(j).attribs(i).keyword = "Part.Type." Or b.geometry(j).attribs(i).keyword = "Part Type" Then
                        hkp.WriteLine("  ...TEXT_TYPE PARTNO")
                    Else
                        hkp.WriteLine("  ...TEXT_TYPE USER_TYPE")
                    End If
                    ' Position, layer, justification, size and font are written only for visible
                    ' attributes. The TEXT_LYR value depends on layer and keyword: text off the
                    ' silkscreen layer, and part numbers even on silkscreen, go to ASSEMBLY.
                    If b.geometry(j).attribs(i).visible Then
                        hkp.WriteLine("  ...DISPLAY_ATTR")
                        hkp.WriteLine("   ....XY (" & CStr(b.geometry(j).attribs(i).attribLoc.x_loc) & "," & CStr(b.geometry(j).attribs(i).attribLoc.y_loc) & ")")
                        If b.geometry(j).attribs(i).layer <> padsSilkscreenLayer Then
                            hkp.WriteLine("   ....TEXT_LYR ASSEMBLY")
                        ElseIf b.geometry(j).attribs(i).keyword = "PART-TYPE" Or b.geometry(j).attribs(i).keyword = "Part.Type." Or b.geometry(j).attribs(i).keyword = "Part Type" Then
                            hkp.WriteLine("   ....TEXT_LYR ASSEMBLY")
                        Else
                            hkp.WriteLine("   ....TEXT_LYR SILKSCREEN_MNT_SIDE")
                        End If
                        hkp.WriteLine("   ....HORZ_JUST " & getExpeditionHorizJustification(b.geometry(j).attribs(i).justification))
                        hkp.WriteLine("   ....VERT_JUST " & getExpeditionVertJustification(b.geometry(j).attribs(i).justification))
                        hkp.WriteLine("   ....HEIGHT " & CStr(b.geometry(j).attribs(i).textHeight))
                        ' Character width is set to 0.65 of the text height; for example, height
                        ' 1.5 gives width 0.975. The stroke width is the stored line width.
                        hkp.WriteLine("   ....WIDTH " & CStr(b.geometry(j).attribs(i).textHeight * 0.65))
                        hkp.WriteLine("   ....STROKE_WIDTH " & CStr(b.geometry(j).attribs(i).lineWidth))
                        hkp.WriteLine("   ....ROTATION " & CStr(b.geometry(j).attribs(i).attribLoc.angle))
                        hkp.WriteLine("   ....FONT " & quoteString("VeriBest Gerber 0"))
                        If b.geometry(j).attribs(i).mirrored Then
                            hkp.WriteLine("   ....TEXT_OPTIONS MIRRORED")
                        End If
                    End If
                    hkp.WriteLine("")
                Next

            End If

            ' Free geometry text is always USER_TYPE and always displayed, using the same layer,
            ' justification and size rules as the attributes.
            If b.geometry(j).numText > 0 Then
                For i = 0 To b.geometry(j).geomText.GetUpperBound(0)
                    hkp.WriteLine(" ..TEXT " & quoteString(b.geometry(j).geomText(i).textString))
                    hkp.WriteLine("  ...TEXT_TYPE USER_TYPE")
                    hkp.WriteLine("  ...DISPLAY_ATTR")
                    hkp.WriteLine("   ....XY (" & CStr(b.geometry(j).geomText(i).insertPoint.x_loc) & "," & CStr(b.geometry(j).geomText(i).insertPoint.y_loc) & ")")
                    If b.geometry(j).geomText(i).layer <> padsSilkscreenLayer Then
                        hkp.WriteLine("   ....TEXT_LYR ASSEMBLY")
                    Else
                        hkp.WriteLine("   ....TEXT_LYR SILKSCREEN_MNT_SIDE")
                    End If
                    hkp.WriteLine("   ....HORZ_JUST " & getExpeditionHorizJustification(b.geometry(j).geomText(i).justification))
                    hkp.WriteLine("   ....VERT_JUST " & getExpeditionVertJustification(b.geometry(j).geomText(i).justification))
                    hkp.WriteLine("   ....HEIGHT " & CStr(b.geometry(j).geomText(i).textHeight))
                    hkp.WriteLine("   ....WIDTH " & CStr(b.geometry(j).geomText(i).textHeight * 0.65))
                    hkp.WriteLine("   ....STROKE_WIDTH " & CStr(b.geometry(j).geomText(i).lineWidth))
                    hkp.WriteLine("   ....ROTATION " & CStr(b.geometry(j).geomText(i).insertPoint.angle))
                    hkp.WriteLine("   ....FONT " & quoteString("VeriBest Gerber 0"))
                    If b.geometry(j).geomText(i).mirrored Then
                        hkp.WriteLine("   ....TEXT_OPTIONS MIRRORED")
                    End If
                Next
            End If

            If b.geometry(j).numPieces > 0 Then
                For i = 0 To b.geometry(j).pieces.GetUpperBound(0)
                    ' Circle and closed-shape pieces on layer 1 become TRACE_VIA obstructs on the
                    ' mounting layer, drawn with the normal shape-or-path rule and a display width
                    ' of 0.
                    If (b.geometry(j).pieces(i).layer = 1) And (b.geometry(j).pieces(i).type = PadsPieceType.Kptcir Or _
                        b.geometry(j).pieces(i).type = PadsPieceType.Kptcls) Then
                        hkp.WriteLine(" ..OBSTRUCT TRACE_VIA")
                        If b.geometry(j).pieces(i).layer = 1 Then
                            hkp.WriteLine("  ...ROUTE_LYR MNT_LYR")
                        Else
                            hkp.WriteLine("  ...ROUTE_LYR ALL_LYRS")
                        End If
                        Call writePolyShape(hkp, b.geometry(j).pieces(i), False)
                        hkp.WriteLine("  ...DISPLAY_WIDTH 0")
                        hkp.WriteLine("")
                    ElseIf (b.geometry(j).pieces(i).layer = padsAssemblyLayer) Then
                        hkp.WriteLine(" ..ASSEMBLY_OUTLINE")
                        Call writePolyShape(hkp, b.geometry(j).pieces(i), False)
                        hkp.WriteLine("")
                    ElseIf (b.geometry(j).pieces(i).layer = padsSilkscreenLayer) Then
                        hkp.WriteLine(" ..SILKSCREEN_OUTLINE")
                        hkp.WriteLine("  ...SIDE MNT_SIDE")
                        Call writePolyShape(hkp, b.geometry(j).pieces(i), False)
                        hkp.WriteLine("")
                    ElseIf (b.geometry(j).pieces(i).layer = padsCourtyardLayer) Then
                        ' Only closed courtyard pieces become placement outlines, always written
                        ' as shapes. A HEIGHT line is added for each height attribute of the
                        ' matched device. If there is none, no HEIGHT line is written.
                        If b.geometry(j).pieces(i).closed Then
                            hkp.WriteLine(" ..PLACEMENT_OUTLINE")
                            If deviceIndex <> -1 Then
                                For k = 0 To b.deviceTypes(deviceIndex).attrs.GetUpperBound(0)
                                    If b.deviceTypes(deviceIndex).attrs(k).keyword = "Geometry.Height" _
                                    Or b.deviceTypes(deviceIndex).attrs(k).keyword = "Geometry-Height" Then
                                        hkp.WriteLine("  ...HEIGHT " & CStr(getHeight(b.deviceTypes(deviceIndex).attrs(k).value)))
                                    End If
                                Next k
                            End If
                            hkp.WriteLine("  ...UNDERSIDE_SPACE 0")
                            Call writePolyShape(hkp, b.geometry(j).pieces(i), True)
                            hkp.WriteLine("")
                        End If
                    ElseIf (b.geometry(j).pieces(i).layer = pads3DOutlineLayer) Then
                        ' Pieces on the 3D-outline layer also become placement outlines. Unlike
                        ' the courtyard case, a missing height attribute gives an explicit HEIGHT
                        ' 0.0.
                        hkp.WriteLine(" ..PLACEMENT_OUTLINE")
                        foundHeight = False
                        If deviceIndex <> -1 Then
                            For k = 0 To b.deviceTypes(deviceIndex).attrs.GetUpperBound(0)
                                If b.deviceTypes(deviceIndex).attrs(k).keyword = "Geometry.Height" _
                                Or b.deviceTypes(deviceIndex).attrs(k).keyword = "Geometry-Height" Then
                                    hkp.WriteLine("  ...HEIGHT " & CStr(getHeight(b.deviceTypes(deviceIndex).attrs(k).value)))
                                    foundHeight = True
                                End If
                            Next k
                        End If
                        If Not foundHeight Then
                            hkp.WriteLine("  ...HEIGHT 0.0")
                        End If
                        hkp.WriteLine("  ...UNDERSIDE_SPACE 0.0")
                        Call writePolyShape(hkp, b.geometry(j).pieces(i), True)
                        hkp.WriteLine("")
                    End If
                Next i
            End If
            hkp.WriteLine("")
            ' Each geometry adds one progress step, counted in CalculateTotalProgress together
            ' with the padstacks.
            WriteProgress = WriteProgress + 1

            UpdateProgress_TS(WriteTotalProgress, WriteProgress)
        Next j

        exitFunction = 0

        GoTo exitPoint

' The error handler logs the failure, sets -122 and falls through to ExitPoint so the file is
' still flushed and closed.
ErrorHandler:

        PrintLine(Out, "Unknown error in: mdlWriteExpedition.writeExpeditionCellHKP")
        exitFunction = - 122
ExitPoint:
        hkp.Flush()
        hkp.Close()

        Return exitFunction

    End Function

    ''' <summary>
    ''' Returns "X" whatever name is passed in.
    ''' </summary>
    Private Function getRefDesPrefix(ByVal deviceName As String) As String
        getRefDesPrefix = "X"
    End Function

    ''' <summary>
    ''' Writes a parts database file, PDB.hkp, with fixed MM units and one .Number block per device
    ''' type: name, description, properties, cells, one swap group and its pin slots. Pin lists come
    ''' from the device's pinName array. If that array is Nothing, they come from the pins of the
    ''' device's first geometry. Returns 0, or -119 after logging if an error is trapped.
    ''' </summary>
    Private Function writeExpeditionDeviceTypes(ByRef b As doc) As Integer
        On Error GoTo ErrorHandler

        Dim j As Integer
        Dim k As Integer
        Dim hkp As StreamWriter
        Dim geomIndex As Integer
        Dim i As Integer
        Dim thisName As String
        Dim uBoundPinName As Integer
        Dim exitFunction As Integer
        Dim q As String

        ' The path is outputDir joined with a backslash and a fixed file name, so unlike the other
        ' two files it does not depend on the library name or the units.
        hkp = New StreamWriter(outputDir & "\PDB.hkp")

        hkp.WriteLine(".Filetype ASCII_PDB")
        hkp.WriteLine(".Version " & quoteString("02.00"))
        hkp.WriteLine(".Units MM")
        hkp.WriteLine(".Notation NONE")
        hkp.WriteLine(".CREATOR " & quoteString("PCBMatrix LP Wizard v." & rsicnvVersion))
        hkp.WriteLine(".DATE " & quoteString(Today.ToString("D") & " " & CStr(TimeOfDay())))
        hkp.WriteLine("")

        For j = 0 To b.deviceTypes.GetUpperBound(0)

            ' The part type name is written both as the part number and as its name.
            hkp.WriteLine(".Number " & quoteString(b.deviceTypes(j).parTypeName))

            ' uniquePartName replaces the "partTypeName"
            hkp.WriteLine(" ..Name " & quoteString(b.deviceTypes(j).parTypeName))

            hkp.WriteLine(" ..Label " & quoteString(""))

            For k = 0 To b.deviceTypes(j).attrs.GetUpperBound(0)
                ' The Description attribute gives both the Desc line and the RefPrefix line. Every
                ' other attribute becomes a Prop line with keyword, value and the type "Text".
                If b.deviceTypes(j).attrs(k).keyword = "Description" Then
                    hkp.WriteLine(" ..Desc " & quoteString(replaceStr2(b.deviceTypes(j).attrs(k).value, """", "IN")))
                    hkp.WriteLine(" ..RefPrefix " & quoteString(getRefDesPrefix(b.deviceTypes(j).attrs(k).value)))
                Else
                    hkp.WriteLine(" ..Prop " & quoteString(b.deviceTypes(j).attrs(k).keyword) & " " & _
                            quoteString(replaceStr2(b.deviceTypes(j).attrs(k).value, """", "IN")) & " " & _
                            quoteString("Text"))
                End If
            Next k

            ' The first geometry name is the top cell and any further names become alternate
            ' cells, in array order.
            hkp.WriteLine(" ..TopCell " & quoteString(b.deviceTypes(j).geomName(0)))
            If b.deviceTypes(j).geomName.GetUpperBound(0) > 0 Then
                For k = 1 To b.deviceTypes(j).geomName.GetUpperBound(0)
                    hkp.WriteLine(" ..AltCell " & quoteString(b.deviceTypes(j).geomName(k)))
                Next k
            End If

            ' use FAKE information to get the program running...
            hkp.WriteLine(" ..SwapGroup " & quoteString("gate"))

            ' SwapIDs are numbered by pin position, and pins named with "FID" are skipped without
            ' reusing their number. Example: pins A, FID1, B give P0 and P2.
            If IsNothing(b.deviceTypes(j).pinName) Then
                geomIndex = getGeomIndex(b, b.deviceTypes(j).geomName(0))
                k = 0
                For i = 0 To b.geometry(geomIndex).pins.GetUpperBound(0)
                    thisName = "P" & CStr(k)

                    If IsNothing(b.geometry(geomIndex).pins(i).pinName) OrElse Not b.geometry(geomIndex).pins(i).pinName.StartsWith("FID") Then
                        hkp.WriteLine("  ...SwapID " & quoteString(thisName))
                    End If

                    k = k + 1
                Next
            Else
                k = 0
                For i = 0 To b.deviceTypes(j).pinName.GetUpperBound(0)
                    thisName = "P" & CStr(k)

                    If Not b.deviceTypes(j).pinName(i).StartsWith("FID") Then
                        hkp.WriteLine("  ...SwapID " & quoteString(thisName))
                    End If

                    k = k + 1
                Next
            End If

            ' PinNumbers follow the same skipping, counted from 1. For the same pins A, FID1, B
            ' they are "1" and "3".
            hkp.WriteLine(" ..Slots")
            hkp.WriteLine("  ...Slot_SwapGroup " & quoteString("gate"))

            If IsNothing(b.deviceTypes(j).pinName) Then
                geomIndex = getGeomIndex(b, b.deviceTypes(j).geomName(0))
                uBoundPinName = b.geometry(geomIndex).pins.GetUpperBound(0)
                For i = 0 To uBoundPinName
                    If IsNothing(b.geometry(geomIndex).pins(i).pinName) OrElse Not b.geometry(geomIndex).pins(i).pinName.StartsWith("FID") Then
                        hkp.WriteLine("   ....PinNumber " & quoteString(CStr(i + 1)))
                    End If
                Next i
            Else
                uBoundPinName = b.deviceTypes(j).pinName.GetUpperBound(0)
                For i = 0 To uBoundPinName
                    If Not b.deviceTypes(j).pinName(i).StartsWith("FID") Then
                        hkp.WriteLine("   ....PinNumber " & quoteString(CStr(i + 1)))
                    End If
                Next i
            End If
        Next j

        exitFunction = 0

        GoTo exitPoint

' The error handler logs the failure, sets -119 and falls through to ExitPoint to flush and close
' the file.
ErrorHandler:
        PrintLine(Out, "Unknown error in: mdlWriteExpedition.writeExpeditionDeviceTypes")
        exitFunction = - 119
ExitPoint:
        hkp.Flush()
        hkp.Close()

        Return exitFunction
    End Function

    ''' <summary>
    ''' Counts the progress steps: one per geometry name of each device type, plus one per padstack
    ''' and one per geometry. Arrays that are Nothing count as zero. Example: two device types with
    ''' 1 and 2 geometry names, 3 padstacks and 4 geometries give 10.
    ''' </summary>
    Public Function CalculateTotalProgress(ByVal b As doc) As Integer

        Dim gtp As Integer
        Dim i As Integer, j As Integer

        gtp = 0

        If Not (b.deviceTypes Is Nothing) Then

            For i = 0 To UBound(b.deviceTypes)

                For j = 0 To b.deviceTypes(i).geomName.Length - 1
                    gtp = gtp + 1
                Next
            Next
        End If

        If Not (b.padstacks Is Nothing) Then
            gtp = gtp + b.padstacks.Length
        End If

        If Not (b.geometry Is Nothing) Then
            gtp = gtp + b.geometry.Length
        End If

        CalculateTotalProgress = gtp

    End Function

    Public Function Write(ByRef b As doc, ByVal LibraryName As String) As Integer

        ' The constructor's config is cast here, so a config of another type throws before any
        ' file is opened.
        Dim ECfig As ExpeditionOutputConfig = CType(Config, ExpeditionOutputConfig)

        Dim exitFunction As Integer

        WriteProgress = 0

        ' The version string is set before either writer runs, because both put it into their
        ' .CREATOR lines.
        rsicnvVersion = "2009"

        ' The library directory from the config goes to getTargetPath before any output file is
        ' opened.
        getTargetPath(ECfig.LibraryDirectory)

        ' The layer-number members are set before writing because pads, text and pieces are
        ' matched against them, including the soldermask and paste slots in the padstack writer.
        padsAssemblyLayer = usrPadsLayerAssy
        padsSilkscreenLayer = usrPadsLayerSilk
        padsCourtyardLayer = usrPadsLayerCY
        padsSoldermaskTopLayer = usrPadsLayerSmask
        padsSoldermaskBottomLayer = usrPadsLayerSmaskb
        padsPastemaskLayer = usrPadsLayerPmask

        pads3DOutlineLayer = usrPadsLayer3D

        ' The progress total is set before any step is counted, while WriteProgress was reset to 0
        ' above.
        WriteTotalProgress = CalculateTotalProgress(b)

        ' Mentor Expedition Cell names limited to 31 characters in Workspace Manager 
        ' Extractor cell names limited to ### characters (but search fields start at 10; "Configure Columns" to increase width)
        ' IDF partID limited to code length (comma or quote delimited) and triple-quotes are not allowed.
        ' IPC-2581 PartNumbers do not have a character length, however can not contain spaces.

        ' Sometimes (in complex pad designs) there can be pads in padlist with same name but different
        ' shapes (since padname is based on shape & size).  An additional filter is used here because this
        ' causes warnings on import into layout.

        updatePinNames(b)

        ' The handler is turned on only after updatePinNames, so an error in that call reaches the
        ' caller as an exception and not as -99.
        On Error GoTo ErrorHandler

        PrintLine(Out, "Writing Mentor Expedition Started " & Today & " " & TimeOfDay)

        ' The padstack file is written first. A negative result returns at once, and the cell file
        ' is not written.
        exitFunction = writeExpeditionPadstackHKP(b, LibraryName)
        If exitFunction < 0 Then
            Return exitFunction
        End If

        ' The cell writer's code, 0 or -122, is what Write returns. It is returned after the end
        ' message is logged and Out is closed.
        exitFunction = writeExpeditionCellHKP(b, LibraryName)


        PrintLine(Out, "Writing Mentor Expedition Ended " & Today & " " & TimeOfDay)

        FileClose(Out)

        Return exitFunction

' Errors trapped in this method itself are logged and reported as -99, separate from the codes the
' file writers return.
ErrorHandler:
        PrintLine(Out, "Unknown error in: mdlWriteExpedition.writeMentorExpedition")
        Return - 99

    End Function

    ''' <summary>
    ''' Only stores the config. Write casts it and reads the library directory.
    ''' </summary>
    Public Sub New(ByVal ConfigFormat As OutputFormatConfig)
        MyBase.New()
        Config = ConfigFormat
    End Sub
End Class
