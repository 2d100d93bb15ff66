' Reads part-decal labels, drawing pieces and terminals into the geometry table of the doc passed
' as b. Each reader takes its input either from already-parsed lists of piece and pin objects or
' straight from decal text, using the shared cursor currentLine/currentWord, the exitFlag end
' marker and DecalLineNumber. The text readers pull lines in sequence from that one cursor, so
' they must be called in the order their sections appear. Most of them write into the geometry
' selected by the class field thisGeom. Each reader returns 1 on success or a distinct negative
' code naming the missing field. Small helpers detect fiducial terminals, suffix padstack names
' with a dominant rotation, test padstack sizes and remove a pin from an array.
Imports XCAMTranslator
Imports Geometry
Imports ReadsettingsNS
Imports CompPinMapNS
Imports Cow
Imports LayerNumbers
Imports CAMCAD

Partial Public Class RSI

    ' pad stuff

#Region "READ FUNCTIONS"

#Region "READ decal FUNCTIONS"

    'Used to be in readDecal, before restructure
    Private Function readDecalLabels(ByRef b As doc, ByRef i As Integer, ByRef j As Integer) As Integer
        ' Reads j label records from the decal text into attribs(i) through attribs(i + j - 1) of
        ' the geometry at the class field thisGeom. Each record is one line of numeric fields
        ' followed by a second line holding the label text. Any missing field stops reading and
        ' returns a code from -24 to -34, leaving earlier labels already written.
        Dim k As Integer
        Dim l As Integer
        Dim lastLabel As Integer

        Dim temp As Integer
        Dim flagCount As Short
        flagCount = 0

        ' Inclusive upper index, e.g. i = 2 and j = 3 give lastLabel 4, so attribs 2, 3 and 4 are
        ' filled; j = 0 reads nothing and returns 1.
        lastLabel = i + j - 1
        l = i
        While l <= lastLabel
            ' Blank lines before a record are skipped until a line yields a first word or the
            ' input ends.
            GetNextDecalLine()
            Do While currentWord = "" And Not exitFlag
                GetNextDecalLine()
            Loop

            ' exitFlag here means the text ran out before all j labels were read.
            If exitFlag Then
                Trace.TraceError("Error reading Decal Label at line " & DecalLineNumber & ".")
                readDecalLabels = -24
                Return readDecalLabels
            End If

            ' Fields come in fixed order on one line: X, Y, rotation, mirror, height, width,
            ' layer, justification, flags; X and Y pass through convertX/convertY while the others
            ' are stored as read (rounded to 4 places where numeric). CDbl/CShort throw on
            ' non-numeric text, so only empty words are caught as missing.
            b.geometry(thisGeom).attribs(l).attribLoc.x_loc = convertX(b, CDbl(currentWord))
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, Y.")
                readDecalLabels = -25
                Return readDecalLabels
            End If
            b.geometry(thisGeom).attribs(l).attribLoc.y_loc = convertY(b, CDbl(currentWord))
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, ROTATION.")
                readDecalLabels = -26
                Return readDecalLabels
            End If
            b.geometry(thisGeom).attribs(l).attribLoc.angle = Math.Round(CDbl(currentWord), 4)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, MIRROR.")
                readDecalLabels = -27
                Return readDecalLabels
            End If
            ' CBool accepts numeric text, so "0" gives False and any other number gives True.
            b.geometry(thisGeom).attribs(l).mirrored = CBool(currentWord)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, HEIGHT.")
                readDecalLabels = -28
                Return readDecalLabels
            End If
            b.geometry(thisGeom).attribs(l).textHeight = Math.Round(CDbl(currentWord), 4)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, WIDTH.")
                readDecalLabels = -29
                Return readDecalLabels
            End If
            b.geometry(thisGeom).attribs(l).lineWidth = Math.Round(CDbl(currentWord), 4)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, LAYER.")
                readDecalLabels = -30
                Return readDecalLabels
            End If
            b.geometry(thisGeom).attribs(l).layer = CShort(currentWord)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, JUSTIFICATION.")
                readDecalLabels = -31
                Return readDecalLabels
            End If

            ' Justification codes are folded into one range: 32 and above drop by 26, 16 to 31
            ' drop by 13, lower values pass unchanged; e.g. 34 becomes 8 and 18 becomes 5.
            k = CShort(currentWord)
            If k >= 32 Then
                k = k - 26
            Else
                If k >= 16 Then
                    k = k - 13
                End If
            End If
            b.geometry(thisGeom).attribs(l).justification = k

            k = 0
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Label parameter missing, FLAGS.")
                readDecalLabels = -32
                Return readDecalLabels
            End If

            ' Flags are peeled bit by bit from 128 down to 1; e.g. 40 = 32 + 8 sets visible,
            ' rightReading and orthogonal. Only bits 32, 16 and 8 change the attribute; the others
            ' are just removed.
            temp = CShort(currentWord)
            If temp >= 128 Then
                temp = temp - 128 'reverse (mirror) reading.  assume not applicable
            End If
            If temp >= 64 Then
                temp = temp - 64 ' use laser marking font
            End If
            If temp >= 32 Then
                temp = temp - 32
                ' These flags are only ever set to True here, so a False needs the attribute's
                ' prior state to already be False.
                b.geometry(thisGeom).attribs(l).visible = True
            End If
            If temp >= 16 Then
                temp = temp - 16
                b.geometry(thisGeom).attribs(l).rightReading = True
                b.geometry(thisGeom).attribs(l).orthogonal = False
            End If
            If temp >= 8 Then
                temp = temp - 8
                b.geometry(thisGeom).attribs(l).rightReading = True
                b.geometry(thisGeom).attribs(l).orthogonal = True
            End If
            If temp >= 4 Then
                flagCount = 2
                temp = temp - 4 'ORIENTED NORMAL TO LINE, use laser marking font
            End If
            If temp >= 2 Then
                flagCount = 1
                temp = temp - 2 'ORIENTED NORMAL TO COPPER, use laser marking font
            End If
            If temp >= 1 Then
                temp = temp - 1
            End If
            ' Any value from 0 to 255 peels down to zero; values of 256 or more, or negative
            ' values, leave a remainder and fail with -33.
            If temp <> 0 Then  'there is some junk in the flags.
                Trace.TraceError("Error reading Decal Label FLAGS at line " & DecalLineNumber & ".")
                readDecalLabels = -33
                Return readDecalLabels
            End If

            ' The label text is the whole following line, read without splitting into words.
            GetWholeDecalLine()
            If exitFlag Then
                Trace.TraceError("Error reading Decal Label at line " & DecalLineNumber & ".")
                readDecalLabels = -34
                Return readDecalLabels
            End If

            currentLine = LTrim(RTrim(currentLine))
            b.geometry(thisGeom).attribs(l).keyword = currentLine
            ' keyword keeps the trimmed text as read, while value is that text passed through
            ' replaceStr2 with the double-quote character and "IN".
            b.geometry(thisGeom).attribs(l).value = replaceStr2(currentLine, """", "IN")
            l = l + 1
        End While
        readDecalLabels = 1

    End Function

    ''' <summary>
    ''' Converts a pre-parsed list of pieces for geometry thisGeom into polygons. Copper pieces tied
    ''' to a pin become complex pad shapes; all other pieces become geometry polygons indexed by a
    ''' running count. Coordinates are used as given, rounded to 4 places, with no convertX/convertY
    ''' step.
    ''' </summary>
    Private Function readDecalPieces(ByRef b As doc, ByVal thisGeom As Integer, ByVal Pieces As List(Of PadsPiece)) As Integer
        Dim test, test1, end2 As Integer
        Dim i, j, k, x As Integer
        Dim thisPadNum As Integer
        Dim lineWidth As Double
        Dim layer As Integer
        Dim pieceType As String
        Dim pieceSize As Integer
        Dim shapeFlag As Boolean
        Dim filledFlag As Boolean
        Dim padFlag As Boolean
        Dim pieceIsDark As Boolean
        Dim pieceIsPad As Boolean
        Dim aPad As Integer
        Dim k1 As Integer
        Dim thisRestriction As String
        Dim arcSize As Integer

        ' 032010
        Dim PieceCount As Integer = 0
        Dim NumElements As Integer = 0
        Dim aPiece As polygon

        Dim myPadstackName As String

        end2 = Pieces.Count

        ' Starts at -1 so that the first non-pad piece gets index 0 when addGeomPoly is called.
        PieceCount = -1
        For x = 0 To (end2 - 1)
            pieceIsPad = False
            pieceIsDark = False
            shapeFlag = False
            filledFlag = False

            pieceType = Pieces(x).ConvertType

            ' A piece with no element list is skipped completely and does not advance PieceCount.
            If Not Pieces(x).Elements Is Nothing Then

                pieceSize = Pieces(x).Elements.Count
                lineWidth = Pieces(x).LineWidth
                layer = Pieces(x).Layer

                thisPadNum = Pieces(x).ACPin
                ' A copper piece with a non-zero ACPin is treated as part of pin thisPadNum rather
                ' than as drawing. checkPadLayer decides whether its layer gives a dark pad, and
                ' padNum counts every such pad.
                If pieceType = "COPCLS" Or pieceType = "COPOPN" Or pieceType = "COPCIR" Then
                    If thisPadNum <> 0 Then
                        pieceIsPad = True
                        pieceIsDark = checkPadLayer(b, layer, 1, thisGeom, "SMD")  ' for complex pads let pin type = smd (1)
                        padNum = padNum + 1
                        ' The geometry's piece total is reduced by one and its pieces array shrunk
                        ' to match, because this piece will not be added through addGeomPoly; the
                        ' ReDim is skipped when the count reaches 0.
                        b.geometry(thisGeom).numPieces = b.geometry(thisGeom).numPieces - 1
                        If b.geometry(thisGeom).numPieces > 0 Then
                            ReDim Preserve b.geometry(thisGeom).pieces(b.geometry(thisGeom).numPieces - 1)
                        End If
                        If pieceIsDark Then aPad = getComplexPad(b, b.geometry(thisGeom).geomName, thisPadNum, layer)
                    Else
                        PieceCount = PieceCount + 1
                    End If
                ElseIf pieceType = "KPTCLS" Or pieceType = "KPTCIR" Then
                    PieceCount = PieceCount + 1
                    thisRestriction = Pieces(x).Restrictions
                Else
                    PieceCount = PieceCount + 1
                End If

                ' Copper closed and circle pieces are closed and filled; keepout and plain
                ' CLOSED/CIRCLE pieces are closed but unfilled; any other type, including COPOPN,
                ' stays an open unfilled outline.
                If (pieceType = "COPCLS") Or (pieceType = "COPCIR") Then
                    shapeFlag = True
                    filledFlag = True
                ElseIf (pieceType = "KPTCLS") Or (pieceType = "KPTCIR") Then
                    shapeFlag = True
                    filledFlag = False
                ElseIf (pieceType = "CLOSED") Or (pieceType = "CIRCLE") Then
                    shapeFlag = True
                    filledFlag = False
                End If

                aPiece.layer = layer
                aPiece.type = Pieces(x).Type
                aPiece.lineWidth = lineWidth
                aPiece.closed = shapeFlag
                aPiece.filled = filledFlag
                ' aPiece is reused across iterations, and every field written below is reset here,
                ' with the vertex array resized to the element count.
                ReDim aPiece.vertex(pieceSize - 1)
                aPiece.simple = True

                Dim eles As List(Of PadsElement) = Pieces(x).Elements
                For k = 0 To pieceSize - 1
                    aPiece.vertex(k).x_loc = Math.Round(eles(k).X, 4)
                    aPiece.vertex(k).y_loc = Math.Round(eles(k).Y, 4)

                    ' A circle is given by two points on a horizontal diameter and is turned into
                    ' a full 360-degree arc stored on vertex 0. E.g. x0 = 0, x1 = 10, y1 = 5 gives
                    ' r = 5, centre (5, 5), and vertex 0 moved to x = 10.
                    If k = 1 And ((pieceType = "CIRCLE") Or (pieceType = "COPCIR") Or (pieceType = "KPTCIR")) Then

                        'point 0 is the end point 
                        aPiece.vertex(0).arc.r = Math.Abs((aPiece.vertex(1).x_loc - aPiece.vertex(0).x_loc) / 2)
                        If aPiece.vertex(0).x_loc < aPiece.vertex(1).x_loc Then
                            aPiece.vertex(0).arc.cX = aPiece.vertex(0).x_loc + aPiece.vertex(0).arc.r
                            aPiece.vertex(0).x_loc = aPiece.vertex(1).x_loc
                        ElseIf aPiece.vertex(0).x_loc > aPiece.vertex(1).x_loc Then
                            aPiece.vertex(0).arc.cX = aPiece.vertex(1).x_loc + aPiece.vertex(0).arc.r
                        End If
                        aPiece.vertex(0).arc.cY = aPiece.vertex(1).y_loc

                        aPiece.vertex(0).arc.dA = 360

                    End If

                    ' An arc element marks the polygon as not simple. Its centre is the midpoint
                    ' of the two corner points and its radius is half their X span. E.g. AX1 = -2
                    ' and AX2 = 2 give cX = 0 and r = 2.
                    If eles(k).Type = PadsElementType.Arc Then
                        Dim peArc As PadsArc = CType(eles(k), PadsArc)
                        aPiece.simple = False
                        aPiece.vertex(k).arc.sa = peArc.AB  'start angle
                        aPiece.vertex(k).arc.dA = Math.Round(peArc.AA, 4) 'delta angle
                        Dim x1, y1, x2, y2 As Double
                        x1 = Math.Round(peArc.AX1, 4)
                        y1 = Math.Round(peArc.AY1, 4)
                        x2 = Math.Round(peArc.AX2, 4)
                        y2 = Math.Round(peArc.AY2, 4)
                        aPiece.vertex(k).arc.cX = Math.Round((x1 + x2) / 2, 4)
                        aPiece.vertex(k).arc.cY = Math.Round((y1 + y2) / 2, 4)
                        aPiece.vertex(k).arc.r = Math.Round((x2 - x1) / 2, 4)
                    End If

                Next

                ' Dark pad pieces go to the complex pad found earlier and non-pad pieces go to the
                ' geometry. A pad piece on a layer that is not dark is dropped, although it still
                ' lowered the piece count.
                If (pieceIsPad = True) And (pieceIsDark = True) Then
                    addPadComplexPoly(b, aPiece, aPad)
                ElseIf pieceIsPad = False Then
                    addGeomPoly(b, aPiece, thisGeom, PieceCount)
                End If
                pieceIsPad = False
                pieceIsDark = False
            End If

        Next
        readDecalPieces = 1
    End Function

    ''' <summary>
    ''' Reads numPieces piece records straight from the decal text into the geometry at the class
    ''' field thisGeom. Each record is a header line (type, coordinate count, width, layer, then an
    ''' optional pin number or required restriction), followed by one line per coordinate.
    ''' Classification and shape handling match the list-based overload, but X and Y go through
    ''' convertX/convertY. Failures return -35 to -40.
    ''' </summary>
    Private Function readDecalPieces(ByRef b As doc, ByRef numPieces As Integer) As Integer
        Dim test, test1, end2 As Integer
        Dim i, j, k, x As Integer
        Dim layer As Integer
        Dim jj As String
        Dim pieceCoordinates As Integer
        Dim pieceWidth, startAngle, xArc1, yArc1, xArc2, yArc2 As Double
        Dim pieceType As String
        Dim pieceSize As Integer
        Dim shapeFlag As Boolean
        Dim filledFlag As Boolean
        Dim padFlag As Boolean
        Dim pieceIsDark As Boolean
        Dim lineWidth As Double
        Dim pieceIsPad As Boolean
        Dim aPad As Integer
        Dim aPiece As polygon
        Dim thisRestriction As String
        Dim pieceCount As Integer = -1
        Dim thisPadNum As Integer
        Dim j1 As Integer

        For j = 0 To numPieces - 1
            pieceIsPad = False
            pieceIsDark = False
            shapeFlag = False
            filledFlag = False
            padFlag = False
            ' Blank lines are skipped before each header only; coordinate lines below are not
            ' allowed to be blank.
            Do
                GetNextDecalLine()
            Loop While currentWord = "" And Not exitFlag

            If exitFlag Then
                Trace.TraceError("Error reading Decal Attribute at line " & DecalLineNumber & ".")
                readDecalPieces = -35
                Return readDecalPieces
            End If

            pieceType = currentWord
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Piece parameter missing, NUMCOORD.")
                readDecalPieces = -36
                Return readDecalPieces
            End If
            pieceSize = CShort(currentWord)

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Piece parameter missing, WIDTH.")
                readDecalPieces = -37
                Return readDecalPieces
            End If
            lineWidth = Math.Round(CDbl(currentWord), 4)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Piece parameter missing, LAYER.")
                readDecalPieces = -38
                Return readDecalPieces
            End If
            layer = CShort(currentWord)
            ' On copper pieces a fifth word is optional. If it is absent, the piece is ordinary
            ' drawing; if it is present, it is the pin number and makes the piece a pad.
            If (pieceType = "COPCLS") Or (pieceType = "COPOPN") Or (pieceType = "COPCIR") Then
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    pieceCount = pieceCount + 1
                Else
                    pieceIsPad = True
                    pieceIsDark = checkPadLayer(b, layer, 1, thisGeom, "SMD")  ' for complex pads let pin type = smd (1)
                    padNum = padNum + 1
                    ' The pin number in the text is zero-based, so a word of "0" selects pad 1.
                    thisPadNum = CInt(currentWord) + 1
                    'Number the pads based on pad number - have to add 1 to offset from base 0

                    b.geometry(thisGeom).numPieces = b.geometry(thisGeom).numPieces - 1
                    If b.geometry(thisGeom).numPieces > 0 Then
                        ReDim Preserve b.geometry(thisGeom).pieces(b.geometry(thisGeom).numPieces - 1)
                    End If

                    If pieceIsDark Then aPad = getComplexPad(b, b.geometry(thisGeom).geomName, thisPadNum, layer)

                End If
            ElseIf (pieceType = "KPTCLS") Or (pieceType = "KPTCIR") Then
                pieceCount = pieceCount + 1
                ' Keepout pieces must carry a restriction word or reading fails with -39.
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected " & pieceType & " Piece parameter missing, RESTRICTIONS.")
                    readDecalPieces = -39
                    Return readDecalPieces
                End If
                thisRestriction = currentWord
            Else
                pieceCount = pieceCount + 1
            End If

            If (pieceType = "COPCLS") Or (pieceType = "COPCIR") Then
                shapeFlag = True
                filledFlag = True
            ElseIf (pieceType = "KPTCLS") Or (pieceType = "KPTCIR") Then
                shapeFlag = True
                filledFlag = False
            ElseIf (pieceType = "CLOSED") Or (pieceType = "CIRCLE") Then
                shapeFlag = True
                filledFlag = False
            End If

            aPiece.layer = layer
            aPiece.lineWidth = lineWidth
            aPiece.closed = shapeFlag
            aPiece.filled = filledFlag
            ReDim aPiece.vertex(pieceSize - 1)
            aPiece.simple = True


            ' Each coordinate line is X Y, optionally followed by start angle, delta angle and two
            ' corner points when that vertex begins an arc; a missing part of either returns -40.
            For k = 0 To pieceSize - 1
                GetNextDecalLine()
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected Piece Coordinate missing.")
                    readDecalPieces = -40
                    Return readDecalPieces
                End If
                aPiece.vertex(k).x_loc = convertX(b, CDbl(currentWord))
                currentWord = GetWord(currentLine)
                If currentWord = "" Then
                    Trace.TraceError("ERROR: Expected Piece Coordinate missing.")
                    readDecalPieces = -40
                    Return readDecalPieces
                End If
                aPiece.vertex(k).y_loc = convertY(b, CDbl(currentWord))

                If k = 1 And ((pieceType = "CIRCLE") Or (pieceType = "COPCIR") Or (pieceType = "KPTCIR")) Then
                    'point 0 is the end point 
                    aPiece.vertex(0).arc.r = Math.Abs((aPiece.vertex(1).x_loc - aPiece.vertex(0).x_loc) / 2)
                    If aPiece.vertex(0).x_loc < aPiece.vertex(1).x_loc Then
                        aPiece.vertex(0).arc.cX = aPiece.vertex(0).x_loc + aPiece.vertex(0).arc.r
                        aPiece.vertex(0).x_loc = aPiece.vertex(1).x_loc
                    ElseIf aPiece.vertex(0).x_loc > aPiece.vertex(1).x_loc Then
                        aPiece.vertex(0).arc.cX = aPiece.vertex(1).x_loc + aPiece.vertex(0).arc.r
                    End If
                    aPiece.vertex(0).arc.cY = aPiece.vertex(1).y_loc

                    aPiece.vertex(0).arc.dA = 360


                End If

                ' Any word after Y means the vertex is an arc, so all five remaining arc values
                ' become required.
                currentWord = GetWord(currentLine)  'arc flag.  Gives start angle.
                If currentWord <> "" Then
                    aPiece.simple = False
                    aPiece.vertex(k).arc.sa = CDbl(currentWord) 'start angle
                    currentWord = GetWord(currentLine)
                    If currentWord = "" Then
                        Trace.TraceError("ERROR: Expected Piece arc coordinate delta angle data missing, AA.")
                        readDecalPieces = -40
                        Return readDecalPieces
                    End If
                    aPiece.vertex(k).arc.dA = Math.Round(CDbl(currentWord), 4) 'delta angle

                    currentWord = GetWord(currentLine)
                    If currentWord = "" Then
                        Trace.TraceError("ERROR: Expected Arc Piece x1 data missing, AA.")
                        readDecalPieces = -40
                        Return readDecalPieces
                    End If
                    xArc1 = convertX(b, CDbl(currentWord))
                    currentWord = GetWord(currentLine)
                    If currentWord = "" Then
                        Trace.TraceError("ERROR: Expected Arc Piece y1 data missing, AA.")
                        readDecalPieces = -40
                        Return readDecalPieces
                    End If
                    yArc1 = convertY(b, CDbl(currentWord))

                    currentWord = GetWord(currentLine)
                    If currentWord = "" Then
                        Trace.TraceError("ERROR: Expected Arc Piece x2 data missing, AA.")
                        readDecalPieces = -40
                        Return readDecalPieces
                    End If
                    xArc2 = convertX(b, CDbl(currentWord))
                    currentWord = GetWord(currentLine)
                    If currentWord = "" Then
                        Trace.TraceError("ERROR: Expected Arc Piece y2 data missing, AA.")
                        readDecalPieces = -40
                        Return readDecalPieces
                    End If
                    yArc2 = convertY(b, CDbl(currentWord))

                    aPiece.vertex(k).arc.cX = Math.Round((xArc1 + xArc2) / 2, 4)
                    aPiece.vertex(k).arc.cY = Math.Round((yArc1 + yArc2) / 2, 4)
                    aPiece.vertex(k).arc.r = Math.Round((xArc2 - xArc1) / 2, 4)
                End If

            Next

            If (pieceIsPad = True) And (pieceIsDark = True) Then
                addPadComplexPoly(b, aPiece, aPad)
            ElseIf pieceIsPad = False Then
                addGeomPoly(b, aPiece, thisGeom, pieceCount)
            End If
            pieceIsPad = False
            pieceIsDark = False

        Next
        readDecalPieces = 1

    End Function

    ' 032010
    Private Function readDecalTerminals(ByRef b As doc, ByVal thisGeom As Integer, ByRef Pins As List(Of PadsPin)) As Integer
        ' Fills the pins of geometry thisGeom from a parsed pin list in list order. Pins are
        ' numbered and named 1, 2, 3..., and pinType is copied from the source. The pins array
        ' must already hold at least Pins.Count entries.
        Dim x1, end2, end1 As Integer
        Dim i As Integer
        Dim jj As String

        end2 = Pins.Count

        For i = 0 To (end2 - 1)
            b.geometry(thisGeom).pins(i).pinNum = i + 1
            b.geometry(thisGeom).pins(i).pinName = CStr(i + 1)
            b.geometry(thisGeom).pins(i).pinType = Pins(i).Type

            ' Positions and label positions are rounded to 4 places but not run through
            ' convertX/convertY, and both angles are forced to 0.
            b.geometry(thisGeom).pins(i).insertPoint.x_loc = Math.Round(Pins(i).X, 4)
            b.geometry(thisGeom).pins(i).insertPoint.y_loc = Math.Round(Pins(i).Y, 4)
            b.geometry(thisGeom).pins(i).insertPoint.angle = 0

            b.geometry(thisGeom).pins(i).pinLabel.x_loc = Math.Round(Pins(i).tX, 4)
            b.geometry(thisGeom).pins(i).pinLabel.y_loc = Math.Round(Pins(i).tY, 4)
            b.geometry(thisGeom).pins(i).pinLabel.angle = 0
        Next

        readDecalTerminals = 1
    End Function

    ''' <summary>
    ''' Reads numTerminals terminal lines from the decal text into the pins of the geometry at the
    ''' class field thisGeom. Each line must begin with "T" and carry pin X and Y followed by label
    ''' X and Y, all converted with convertX/convertY. Only pinNum and the two points are set here;
    ''' pinName and pinType are not touched.
    ''' </summary>
    Private Function readDecalTerminals(ByRef b As doc, ByRef numTerminals As Integer) As Integer
        Dim x1, end2, end1 As Integer
        Dim i As Integer
        Dim jj As Char

        For i = 0 To numTerminals - 1
            GetWholeDecalLine()
            jj = CChar(Left(currentLine, 1))
            If jj <> "T" Then
                Trace.TraceError("ERROR: Expected Terminal location on line " & DecalLineNumber & ".")
                readDecalTerminals = -41
                Return readDecalTerminals
            End If

            ' Only the leading "T" is cut off, so "T10 20 12 22" leaves "10 20 12 22" for GetWord;
            ' blank lines are not skipped and fail the "T" test with -41.
            currentLine = Right(currentLine, Len(currentLine) - 1)
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Terminal X location on line " & DecalLineNumber & ".")
                readDecalTerminals = -42
                Return readDecalTerminals
            End If
            ' Pin numbers follow line order, starting at 1.
            b.geometry(thisGeom).pins(i).pinNum = i + 1

            b.geometry(thisGeom).pins(i).insertPoint.x_loc = convertX(b, CDbl(currentWord))
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Terminal Y location on line " & DecalLineNumber & ".")
                readDecalTerminals = -43
                Return readDecalTerminals
            End If
            b.geometry(thisGeom).pins(i).insertPoint.y_loc = convertY(b, CDbl(currentWord))
            b.geometry(thisGeom).pins(i).insertPoint.angle = 0

            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Terminal Pin Label X location on line " & DecalLineNumber & ".")
                readDecalTerminals = -44
                Return readDecalTerminals
            End If
            b.geometry(thisGeom).pins(i).pinLabel.x_loc = convertX(b, CDbl(currentWord))
            currentWord = GetWord(currentLine)
            If currentWord = "" Then
                Trace.TraceError("ERROR: Expected Terminal PinLabel Y location on line " & DecalLineNumber & ".")
                readDecalTerminals = -45
                Return readDecalTerminals
            End If
            b.geometry(thisGeom).pins(i).pinLabel.y_loc = convertY(b, CDbl(currentWord))
            b.geometry(thisGeom).pins(i).pinLabel.angle = 0

        Next

        readDecalTerminals = 1
    End Function

#End Region
    ' 032010
    Private Function CheckFiducial(ByRef PartDecal As PadsPartDecal) As Boolean

        ' Decides whether a decal's last two terminals are fiducials. It is true when either has
        ' type "FIDUCIAL", or when a name starting with "BGA" has those two terminals mirrored
        ' through the origin. It indexes Count - 2, so the decal needs at least two pins;
        ' otherwise the result is False.
        Dim Terminal1 As PadsPin
        Dim Terminal2 As PadsPin

        Dim Pins As List(Of PadsPin) = PartDecal.Pins

        Terminal1 = Pins(Pins.Count - 2)
        Terminal2 = Pins(Pins.Count - 1)

        If (Terminal1.Type = "FIDUCIAL") Or (Terminal2.Type = "FIDUCIAL") Then
            CheckFiducial = True
        ElseIf PartDecal.Name.Length >= 3 Then
            If PartDecal.Name.Substring(0, 3) = "BGA" Then
                ' Both X and Y must sum to zero and differ, e.g. (-5, 3) and (5, -3) pass, while
                ' (0, 0) paired with (0, 0) fails because the coordinates do not differ.
                If ((Terminal1.X + Terminal2.X) = 0) And ((Terminal1.X - Terminal2.X) <> 0) And (((Terminal1.Y + Terminal2.Y) = 0) And ((Terminal1.Y - Terminal2.Y) <> 0)) Then
                    CheckFiducial = True
                Else
                    CheckFiducial = False
                End If
            End If
        End If


    End Function

    Private Sub AddRotation(ByRef Rotations() As Double, ByRef NumRotations() As Integer, ByVal Rotation As Double)

    End Sub

    ''' <summary>
    ''' Returns the entry of Rotations whose matching NumRotations count is largest, reading the two
    ''' arrays as parallel. Nothing or an all-zero count array gives 0.
    ''' </summary>
    Private Function DetermineMostUsedRotation(ByRef Rotations() As Double, ByRef NumRotations() As Integer) As Double

        Dim i As Integer
        Dim j As Integer
        Dim MaxRotationCount As Double = 0
        Dim MaxRotation As Double = 0

        If Not NumRotations Is Nothing Then
            i = 0
            For Each thisVal As Double In NumRotations
                ' The comparison is strict, so ties keep the earlier rotation: counts {2, 5, 5}
                ' against rotations {0, 90, 180} return 90.
                If thisVal > MaxRotationCount Then
                    MaxRotation = Rotations(i)
                    MaxRotationCount = thisVal
                End If
                i = i + 1
            Next
        End If

        DetermineMostUsedRotation = MaxRotation

    End Function

    ''' <summary>
    ''' Gathers the rotation of every padform in the padstack and, when the dominant rotation is
    ''' non-zero, appends it to the padstack name. A padstack without padforms keeps its name.
    ''' </summary>
    Private Sub AdjustPadstackNameForRotation(ByVal thisPadstack As padstack)

        Dim Rotations() As Double = Nothing
        Dim NumRotations() As Integer = Nothing
        Dim thisRotation As Double

        If Not thisPadstack.padforms Is Nothing Then
            For Each thisPadform As padform In thisPadstack.padforms
                AddRotation(Rotations, NumRotations, thisPadform.rotation)
            Next
            thisRotation = DetermineMostUsedRotation(Rotations, NumRotations)
            ' The suffix uses the rotation rounded to whole degrees, e.g. a name of "P1" with 89.6
            ' becomes "P1_r90".
            If thisRotation <> 0 Then
                thisPadstack.padstackName = thisPadstack.padstackName & "_r" & CStr(Math.Round(thisRotation, 0))
            End If
        End If

    End Sub

    ' 032010
    Private Function PadstackIsValid(Padstack As PadsPadstack) As Boolean

        ' Reports whether any stack line has a non-zero size and stops scanning at the first one
        ' it finds. A Nothing padstack, a Nothing line list or all-zero sizes give False.
        Dim isValid As Boolean = False
        Dim i As Integer

        If Not Padstack Is Nothing Then
            If Not Padstack.StackLines Is Nothing Then
                i = 0
                Do While Not isValid And i < Padstack.StackLines.Count
                    Dim StackLine As PadsStackLine
                    StackLine = Padstack.StackLines(i)
                    If StackLine.Size <> 0 Then
                        isValid = True
                    End If
                    i = i + 1
                Loop
            End If
        End If

        PadstackIsValid = isValid

    End Function

    ''' <summary>
    ''' Removes the pin at one-based position aPin by copying the others into an array one shorter
    ''' and replacing the caller's array. E.g. four pins with aPin = 2 keep old entries 0, 2 and 3
    ''' as new entries 0, 1 and 2.
    ''' </summary>
    Private Sub DeletePin(ByRef GeomPins() As pinLoc, ByVal aPin As Integer)

        Dim tempPins(GeomPins.Length - 2) As pinLoc
        Dim i As Integer
        Dim j As Integer

        For i = 1 To aPin - 1
            tempPins(i - 1) = GeomPins(i - 1)
        Next

        For j = aPin + 1 To GeomPins.Length
            tempPins(j - 2) = GeomPins(j - 1)
        Next

        GeomPins = tempPins

    End Sub

#End Region

End Class
