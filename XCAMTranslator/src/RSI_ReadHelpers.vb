Option Strict Off
Option Explicit On

''' <summary>
''' Reader helpers of RSI that the decal and part readers (RSI.CheckStacksPadstacksLabels.vb to
''' RSI.ReadDecalAndPart.vb) call: the word splitter for the text files, coordinate conversion, and
''' the routines that build padstacks, pads and complex pads in the doc.
''' </summary>
Partial Public Class RSI

    ''' <summary>
    ''' Return value of the read and write steps when they succeed; failures are below it.
    ''' </summary>
    Protected Const RSI_OK As Integer = 1

    ''' <summary>
    ''' Pad layer codes as IsFidPin compares them: Surface is the top pad layer, Bottom the bottom.
    ''' </summary>
    Protected Enum LayerType
        Surface = -2
        Bottom = 0
    End Enum

    ''' <summary>
    ''' Takes the next word off the front of Line and returns it; Line keeps the rest, trimmed. Words
    ''' end at a space, a tab, WordSepChar or WordSepChar2; ending at WordSepChar2 sets Seperated, so
    ''' "A:B" gives "A" with Seperated True, then "B". A word starting with a double quote runs to
    ''' the next double quote and is returned without the quotes. An empty line, or a line starting
    ''' with RemarkChar while one is set, gives "" and leaves Line empty.
    ''' </summary>
    Protected Function GetWord(ByRef Line As String) As String
        Dim i As Integer = 0
        Seperated = False
        Line = Trim(Replace(Line & "", vbTab, " "))
        If Line = "" Then Return ""
        If RemarkChar <> "" AndAlso Line.StartsWith(RemarkChar) Then
            Line = ""
            Return ""
        End If
        If Line.StartsWith(Chr(34)) Then
            i = Line.IndexOf(Chr(34), 1)
            If i < 0 Then i = Line.Length
            GetWord = Line.Substring(1, i - 1)
            Line = Trim(Mid(Line, i + 2))
            Return GetWord
        End If
        Do While i < Line.Length
            Dim c As String = Line.Substring(i, 1)
            If c = " " Or (WordSepChar <> "" And c = WordSepChar) Then Exit Do
            If WordSepChar2 <> "" And c = WordSepChar2 Then
                Seperated = True
                Exit Do
            End If
            i += 1
        Loop
        GetWord = Line.Substring(0, i)
        Line = Trim(Mid(Line, i + 2))
    End Function

    ''' <summary>
    ''' X read from the decal file, taken relative to the footprint's xOffset and rounded to 4 places
    ''' like every other coordinate of the reader.
    ''' </summary>
    Protected Function convertX(ByRef b As doc, ByVal X As Double) As Double
        Return Math.Round(X - b.geometry(thisGeom).xOffset, 4)
    End Function

    Protected Function convertY(ByRef b As doc, ByVal Y As Double) As Double
        Return Math.Round(Y - b.geometry(thisGeom).yOffset, 4)
    End Function

    ''' <summary>
    ''' Decal attributes are written in the same two-line form as labels (position line, then the
    ''' text), so they are read by the label reader into attribs(0) to attribs(numAttrs - 1).
    ''' </summary>
    Protected Function readDecalAttrs(ByRef b As doc, ByVal numAttrs As Integer) As Integer
        Return readDecalLabels(b, 0, numAttrs)
    End Function

    ''' <summary>
    ''' True when a padform of this size on this layer is kept. A size of zero or less gives no
    ''' flash, and an SMD pin has no inner-layer pad.
    ''' </summary>
    Protected Function checkPadLayer(ByRef b As doc, ByVal layer As Integer, ByVal size As Double, ByVal geom As Integer, ByVal pinType As String) As Boolean
        If size <= 0 Then Return False
        If layer = PadLayer.InnerLayer And (pinType & "").StartsWith("SMD") Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Looks in PadList for a round (RT) or square (ST) thermal line, "layer inner RT|ST angle outer
    ''' spokewidth spokes", on the layer of PadString, the padform just sorted into row LayerCheck, and
    ''' puts it in slot 1 of that row as "layer outer Round_t|Square_t angle spokewidth gap", the gap
    ''' being (outer - inner) / 2.
    ''' </summary>
    Protected Sub Perform_Thermal(ByVal PadString As String, ByRef Pad(,) As String, ByVal PadList As ArrayList, ByVal LayerCheck As Integer)
        Dim Layer As String = GetWord(PadString)
        For Each Item As String In PadList
            Dim Line As String = Item
            If GetWord(Line) = Layer Then
                Dim Inner As Double = CDbl(GetWord(Line))
                Dim Shape As String = GetWord(Line)
                If Shape = "RT" Or Shape = "ST" Then
                    Dim Angle As String = GetWord(Line)
                    Dim Outer As Double = CDbl(GetWord(Line))
                    Dim SpokeWidth As String = GetWord(Line)
                    Pad(LayerCheck, 1) = Layer & " " & Outer.ToString("0.0###") & IIf(Shape = "RT", " Round_t ", " Square_t ") & Angle & " " & SpokeWidth & " " & ((Outer - Inner) / 2).ToString("0.0###")
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks in PadList for a round (RA) or square (SA) antipad line on the layer of PadString and
    ''' puts it in slot 2 of row LayerCheck as "layer size Round_a|Square_a".
    ''' </summary>
    Protected Sub Perform_Antipad(ByVal PadString As String, ByRef Pad(,) As String, ByVal PadList As ArrayList, ByVal LayerCheck As Integer)
        Dim Layer As String = GetWord(PadString)
        For Each Item As String In PadList
            Dim Line As String = Item
            If GetWord(Line) = Layer Then
                Dim Size As Double = CDbl(GetWord(Line))
                Dim Shape As String = GetWord(Line)
                If Shape = "RA" Or Shape = "SA" Then
                    Pad(LayerCheck, 2) = Layer & " " & Size.ToString("0.0###") & IIf(Shape = "RA", " Round_a", " Square_a")
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The rotation of the first padform becomes the padstack's rotation, which the pins get; every
    ''' padform keeps only its rotation relative to it.
    ''' </summary>
    Protected Function fixPadstackRotation(ByRef aPadstack As padstack) As Double
        Dim Rotation As Double = 0
        If aPadstack.padforms IsNot Nothing AndAlso aPadstack.padforms.Length > 0 Then
            Rotation = aPadstack.padforms(0).rotation
            For i As Integer = 0 To UBound(aPadstack.padforms)
                aPadstack.padforms(i).rotation -= Rotation
            Next
        End If
        Return Rotation
    End Function

    ''' <summary>
    ''' Index in b.padstacks of the padstack with this name; a name not there yet is added at
    ''' lastPadstack + 1.
    ''' </summary>
    Protected Function getPsIndex(ByRef b As doc, ByRef aPadstack As padstack) As Integer
        If Not isFirstPadstack Then
            For i As Integer = 0 To lastPadstack
                If b.padstacks(i).padstackName = aPadstack.padstackName Then Return i
            Next
        End If
        isFirstPadstack = False
        lastPadstack += 1
        ReDim Preserve b.padstacks(lastPadstack)
        b.padstacks(lastPadstack) = aPadstack
        Return lastPadstack
    End Function

    ''' <summary>
    ''' Index in b.complexPads of the complex pad of this geometry, pin and layer; one not there yet
    ''' is added with no shapes and no pad (padIndex -1).
    ''' </summary>
    Protected Function getComplexPad(ByRef b As doc, ByVal geomName As String, ByVal pinNum As Integer, ByVal layer As Integer) As Integer
        Dim i As Integer
        If isFirstComplex Then
            ReDim b.complexPads(0)
            isFirstComplex = False
        Else
            For i = 0 To UBound(b.complexPads)
                If b.complexPads(i).geomName = geomName And b.complexPads(i).pinNum = pinNum And b.complexPads(i).layer = layer Then Return i
            Next
            ReDim Preserve b.complexPads(UBound(b.complexPads) + 1)
        End If
        i = UBound(b.complexPads)
        b.complexPads(i).geomName = geomName
        b.complexPads(i).pinNum = pinNum
        b.complexPads(i).layer = layer
        b.complexPads(i).padIndex = -1
        Return i
    End Function

    ''' <summary>
    ''' Adds a copper piece to the shapes of complex pad aPad.
    ''' </summary>
    Protected Sub addPadComplexPoly(ByRef b As doc, ByVal aPoly As polygon, ByVal aPad As Integer)
        If b.complexPads(aPad).shape Is Nothing Then
            ReDim b.complexPads(aPad).shape(0)
        Else
            ReDim Preserve b.complexPads(aPad).shape(UBound(b.complexPads(aPad).shape) + 1)
        End If
        b.complexPads(aPad).shape(UBound(b.complexPads(aPad).shape)) = aPoly
    End Sub

    ''' <summary>
    ''' Stores a piece as piece number pieceNum of the geometry.
    ''' </summary>
    Protected Sub addGeomPoly(ByRef b As doc, ByVal aPoly As polygon, ByVal geom As Integer, ByVal pieceNum As Integer)
        b.geometry(geom).pieces(pieceNum) = aPoly
    End Sub

    ''' <summary>
    ''' Attaches the complex pads read for this pin of the geometry to the padstack. Their shapes are
    ''' moved into pin coordinates (less the pin location, turned back by the padstack rotation rot,
    ''' which the writers apply again with the pin), each gets a COMPLEX pad in padList named after
    ''' its shapeName, and a padform on its layer. Returns True when one was attached.
    ''' </summary>
    Protected Function addComplexAprRef(ByRef b As doc, ByRef aPadstack As padstack, ByVal geom As Integer, ByVal pinNum As Integer, ByVal rot As Double) As Boolean
        Dim Attached As Boolean = False
        If isFirstComplex Then Return False
        Dim c As Double = Math.Cos(d2r(-rot))
        Dim s As Double = Math.Sin(d2r(-rot))
        For i As Integer = 0 To UBound(b.complexPads)
            If b.complexPads(i).geomName = b.geometry(geom).geomName And b.complexPads(i).pinNum = pinNum And b.complexPads(i).padIndex < 0 And b.complexPads(i).shape IsNot Nothing Then
                Dim Pin As x_y_loc = b.geometry(geom).pins(pinNum).insertPoint
                For Each Poly As polygon In b.complexPads(i).shape
                    For v As Integer = 0 To UBound(Poly.vertex)
                        Dim x As Double = Poly.vertex(v).x_loc - Pin.x_loc
                        Dim y As Double = Poly.vertex(v).y_loc - Pin.y_loc
                        Poly.vertex(v).x_loc = Math.Round(x * c - y * s, 4)
                        Poly.vertex(v).y_loc = Math.Round(x * s + y * c, 4)
                        x = Poly.vertex(v).arc.cX - Pin.x_loc
                        y = Poly.vertex(v).arc.cY - Pin.y_loc
                        If Poly.vertex(v).arc.dA <> 0 Then
                            Poly.vertex(v).arc.cX = Math.Round(x * c - y * s, 4)
                            Poly.vertex(v).arc.cY = Math.Round(x * s + y * c, 4)
                            Poly.vertex(v).arc.sa -= rot
                        End If
                    Next
                Next
                b.complexPads(i).shapeName = b.geometry(geom).geomName & "_" & CStr(pinNum + 1) & "_" & CStr(b.complexPads(i).layer)
                b.complexPads(i).padIndex = getPadListIndex(b, b.complexPads(i).shapeName, "COMPLEX", 0, 0, 0, 0, 0, 0)
                If aPadstack.padforms Is Nothing Then
                    ReDim aPadstack.padforms(0)
                ElseIf aPadstack.padforms(0).layer IsNot Nothing Then
                    ReDim Preserve aPadstack.padforms(UBound(aPadstack.padforms) + 1)
                End If
                aPadstack.padforms(UBound(aPadstack.padforms)).layer = CStr(b.complexPads(i).layer)
                aPadstack.padforms(UBound(aPadstack.padforms)).padIndex = b.complexPads(i).padIndex
                aPadstack.padforms(UBound(aPadstack.padforms)).rotation = 0
                Attached = True
            End If
        Next
        Return Attached
    End Function

End Class
