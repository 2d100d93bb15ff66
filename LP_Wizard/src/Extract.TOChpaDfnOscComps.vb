' Fills the shared Globals.ThisDoc.Comp record from one split line of component text. There is one
' public entry point per package family: TO, chip array, DFN and oscillator. Each entry walks
' LineItem by position, converts each item with DoConvertions and writes the field that position
' maps to, and item 0 must match the family's Globals.CompType value. In chip array and oscillator
' lines a body style near the start, together with upperLimit, selects the position layout for the
' rest of the line. The public entry points pass errors to Utilities.ReportExceptionCatched rather
' than rethrowing them, so fields written before a failure stay on the record.
Partial Module Extract

#Region "Extract Component Data"

    ''' <summary>
    ''' Expects LineItem to hold upperLimit + 1 items, indexes 0 to 23, in a fixed order: type tag,
    ''' three pin settings, pin string, pitch, two counts, then dimension min/max values ending with
    ''' H1.max. Nothing is returned, and the result lives only in Globals.ThisDoc.Comp.
    ''' </summary>
    Public Sub ExtractTOComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' 23 is the only upper index listed for this family, and it matches the last case below,
        ' which writes H1.max.
        VerifyCompDataQuantity(upperLimit, 23, -1, -1, -1, -1)
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' The thermal tab flag is set before the loop, so it stays True even when a later item
            ' fails and the rest of the record is only partly filled.
            Globals.ThisDoc.Comp.Misc.hasThermalTab = True
            ' The loop is bounded by upperLimit, not by 23, so a shorter array raises an index
            ' error that the Catch reports, and any position above 23 would fall through the
            ' Select without effect.
            For i = 0 To upperLimit
                ' DoConvertions yields the item in string, integer and double form in s, j and k,
                ' and each case reads only the form its field needs.
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 0
                        ' Position 0 is the type tag; any value other than Globals.CompType.TOtl
                        ' aborts the loop before any pin or dimension is written, although
                        ' hasThermalTab is already set.
                        If s = Globals.CompType.TOtl Then
                            'do nothing, pass data check
                        Else
                            'data error happen
                            Throw New ArgumentOutOfRangeException()
                        End If
                    ' Positions 1 to 3 are integer pin settings taken from j.
                    Case 1
                        Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                    Case 2
                        Globals.ThisDoc.Comp.Pins.PinOrder = j
                    Case 3
                        Globals.ThisDoc.Comp.Pins.ShowType = j
                    Case 4
                        ' The pin string is kept as text in s; ReparsePinString gives the value
                        ' stored in SigPos, and the same text builds the show array on the Pins
                        ' record.
                        Globals.ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(s)
                        Calculations.CreateShowArray(Globals.ThisDoc.Comp.Pins, s)
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.Pitch = k
                    Case 6
                        Globals.ThisDoc.Comp.Pins.SigPos = j
                    Case 7
                        Globals.ThisDoc.Comp.Pins.SigTtl = j
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.L1.min = k
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.L1.max = k
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.T1.min = k
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.T1.max = k
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.W1.min = k
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.W1.max = k
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.T2.min = k
                    Case 15
                        Globals.ThisDoc.Comp.Dimens.T2.max = k
                    Case 16
                        Globals.ThisDoc.Comp.Dimens.W2.min = k
                    Case 17
                        Globals.ThisDoc.Comp.Dimens.W2.max = k
                    Case 18
                        Globals.ThisDoc.Comp.Dimens.T3.min = k
                    Case 19
                        Globals.ThisDoc.Comp.Dimens.A.min = k
                    Case 20
                        Globals.ThisDoc.Comp.Dimens.A.max = k
                    Case 21
                        Globals.ThisDoc.Comp.Dimens.B.min = k
                    Case 22
                        Globals.ThisDoc.Comp.Dimens.B.max = k
                    ' H1 carries only a maximum in this layout and is the last item of the line.
                    Case 23
                        Globals.ThisDoc.Comp.Dimens.H1.max = k
                End Select
            Next
        Catch exp As Exception
            ' Failures are reported here and not rethrown, so the caller gets no signal beyond the
            ' report that the record is incomplete.
            Utilities.ReportExceptionCatched(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the common head of a chip array line (type tag, land prefix, body style), then hands
    ''' the same LineItem to one of three body-style extractors, which continue from index 3.
    ''' </summary>
    Public Sub ExtractCHPAComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' 15 and 18 are the two upper indexes the extractors accept: 15 for the style 2 layout and
        ' 18 for the others.
        VerifyCompDataQuantity(upperLimit, 15, 18, -1, -1, -1)
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' Index 3 has no case here, so it is converted but ignored; the chosen extractor reads
            ' it again because every extractor loop starts at 3.
            For i = 0 To 3
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 0
                        ' The tag must equal Globals.CompType.CHPArray; otherwise nothing past the
                        ' tag is written, since LandPrefix and BodyStyle come later.
                        If s = Globals.CompType.CHPArray Then
                            'do nothing
                        Else
                            'data error happen
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ' The land prefix is stored as the raw text from s.
                        Globals.ThisDoc.Comp.LandPrefix = s
                    Case 2
                        Globals.ThisDoc.Comp.Misc.BodyStyle = j
                End Select
            Next
            ' BodyStyle, just read from position 2, picks the layout. Style 2 goes to the 16-item
            ' layout with fixed pin settings, and 3 or 4 go to the 19-item layout with A and B
            ' counts. Any other value, such as 0 or 1, goes to the 19-item layout with explicit
            ' pin settings; for example, BodyStyle 3 with upperLimit 18 runs ExtractCHPA4.
            Select Case Globals.ThisDoc.Comp.Misc.BodyStyle
                Case 2
                    ' A True return means the extractor's loop caught an error, and it is turned
                    ' into an exception so the shared Catch reports it.
                    If ExtractCHPA2X(upperLimit, LineItem) Then Throw New ArgumentOutOfRangeException()
                Case 3, 4
                    If ExtractCHPA4(upperLimit, LineItem) Then Throw New ArgumentOutOfRangeException()
                Case Else
                    If ExtractCHPA2(upperLimit, LineItem) Then Throw New ArgumentOutOfRangeException()
            End Select
        Catch exp As Exception
            ' Count mismatches thrown by the extractors land here. Conversion failures inside
            ' their loops set the returned flag, which is turned into a throw above.
            Utilities.ReportExceptionCatched(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Default chip array layout, indexes 3 to 18: pin location, order, show type, pin string,
    ''' pitch, counts, then L1, L2, T1 and W1 pairs and H1.max. Returns True when a conversion or
    ''' assignment inside the loop throws, and fields written before that point keep their new
    ''' values.
    ''' </summary>
    Private Function ExtractCHPA2(ByVal upperLimit As Integer, ByVal LineItem() As String) As Boolean
        Dim errorHappen As Boolean = False
        ' The count is checked before the Try, so any upperLimit other than 18 leaves as an
        ' exception to the caller instead of becoming the returned flag.
        If upperLimit <> 18 Then
            Throw New ArgumentOutOfRangeException()
        End If
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' The loop starts at 3 because ExtractCHPAComp has already consumed the tag, prefix
            ' and body style at positions 0 to 2.
            For i = 3 To upperLimit
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 3
                        Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                    Case 4
                        Globals.ThisDoc.Comp.Pins.PinOrder = j
                    Case 5
                        Globals.ThisDoc.Comp.Pins.ShowType = j
                    Case 6
                        ' As in the TO layout, the text in s is parsed for SigPos and is also used
                        ' to build the show array.
                        Globals.ThisDoc.Comp.Pins.SigPos = Calculations.ReparsePinString(s)
                        Calculations.CreateShowArray(Globals.ThisDoc.Comp.Pins, s)
                    Case 7
                        Globals.ThisDoc.Comp.Dimens.Pitch = k
                    Case 8
                        Globals.ThisDoc.Comp.Pins.SigPos = j
                        Calculations.CreateShowArray(Globals.ThisDoc.Comp.Pins, s)
                    Case 9
                        Globals.ThisDoc.Comp.Pins.Ttl = j
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.L1.min = k
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.L1.max = k
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.L2.min = k
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.L2.max = k
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.T1.min = k
                    Case 15
                        Globals.ThisDoc.Comp.Dimens.T1.max = k
                    Case 16
                        Globals.ThisDoc.Comp.Dimens.W1.min = k
                    Case 17
                        Globals.ThisDoc.Comp.Dimens.W1.max = k
                    Case 18
                        Globals.ThisDoc.Comp.Dimens.H1.max = k
                End Select
            Next
        Catch exp As Exception
            ' Any exception in the loop is swallowed here and reported only through the return
            ' value.
            errorHappen = True
        End Try
        Return errorHappen
    End Function

    ''' <summary>
    ''' Style 2 chip array layout, indexes 3 to 15, with no pin setting fields: pitch, pin count,
    ''' then L1, L2, T1, W1 and W2 pairs and H1.max. Pin location, order and show type are fixed
    ''' after the loop instead of being read.
    ''' </summary>
    Private Function ExtractCHPA2X(ByVal upperLimit As Integer, ByVal LineItem() As String) As Boolean
        Dim errorHappen As Boolean = False
        ' Only upperLimit 15 is accepted, and the check sits outside the Try, so the exception
        ' reaches ExtractCHPAComp's handler directly.
        If upperLimit <> 15 Then
            Throw New ArgumentOutOfRangeException()
        End If
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' The loop starts after the head read by ExtractCHPAComp and covers 13 items, 3 to 15.
            For i = 3 To upperLimit
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 3
                        Globals.ThisDoc.Comp.Dimens.Pitch = k
                    Case 4
                        ' The integer form of this item feeds SigPos and later SigTtl, while
                        ' CreateShowArray receives the raw text of the same item.
                        Globals.ThisDoc.Comp.Pins.SigPos = j
                        Calculations.CreateShowArray(Globals.ThisDoc.Comp.Pins, s)
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.L1.min = k
                    Case 6
                        Globals.ThisDoc.Comp.Dimens.L1.max = k
                    Case 7
                        Globals.ThisDoc.Comp.Dimens.L2.min = k
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.L2.max = k
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.T1.min = k
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.T1.max = k
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.W1.min = k
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.W1.max = k
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.W2.min = k
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.W2.max = k
                    Case 15
                        Globals.ThisDoc.Comp.Dimens.H1.max = k
                End Select
            Next
            ' These fixed settings and the SigTtl copy run only when every item has converted; an
            ' earlier failure leaves these fields at whatever values the record already held.
            Globals.ThisDoc.Comp.Pins.Pin1Loc = 1
            Globals.ThisDoc.Comp.Pins.PinOrder = 1
            Globals.ThisDoc.Comp.Pins.ShowType = 0
            ' SigTtl is copied from SigPos, so both hold the count read at position 4; an item of
            ' 8 gives 8 for each.
            Globals.ThisDoc.Comp.Pins.SigTtl = Globals.ThisDoc.Comp.Pins.SigPos
        Catch exp As Exception
            errorHappen = True
        End Try
        Return errorHappen
    End Function

    ''' <summary>
    ''' Style 3 and 4 chip array layout, indexes 3 to 18: pitch, counts A and B, then L1, L2, T1,
    ''' W1, T2 and W2 pairs and H1.max. SigPos is derived from A and B rather than read from the
    ''' line.
    ''' </summary>
    Private Function ExtractCHPA4(ByVal upperLimit As Integer, ByVal LineItem() As String) As Boolean
        Dim errorHappen As Boolean = False
        ' This layout expects upperLimit 18, the same count as ExtractCHPA2, so only BodyStyle
        ' tells the two layouts apart.
        If upperLimit <> 18 Then
            Throw New ArgumentOutOfRangeException()
        End If
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            For i = 3 To upperLimit
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 3
                        Globals.ThisDoc.Comp.Dimens.Pitch = k
                    Case 4
                        ' A and B come from the integer form of positions 4 and 5, and both must
                        ' be set before the SigPos formula after the loop.
                        Globals.ThisDoc.Comp.Pins.A = j
                    Case 5
                        Globals.ThisDoc.Comp.Pins.B = j
                    Case 6
                        Globals.ThisDoc.Comp.Dimens.L1.min = k
                    Case 7
                        Globals.ThisDoc.Comp.Dimens.L1.max = k
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.L2.min = k
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.L2.max = k
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.T1.min = k
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.T1.max = k
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.W1.min = k
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.W1.max = k
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.T2.min = k
                    Case 15
                        Globals.ThisDoc.Comp.Dimens.T2.max = k
                    Case 16
                        Globals.ThisDoc.Comp.Dimens.W2.min = k
                    Case 17
                        Globals.ThisDoc.Comp.Dimens.W2.max = k
                    Case 18
                        Globals.ThisDoc.Comp.Dimens.H1.max = k
                End Select
            Next
            ' As in the style 2 layout, pin location, order and show type are fixed rather than
            ' read, and they are applied only when the loop completes.
            Globals.ThisDoc.Comp.Pins.Pin1Loc = 1
            Globals.ThisDoc.Comp.Pins.PinOrder = 1
            Globals.ThisDoc.Comp.Pins.ShowType = 0
            ' Each of A and B is counted twice: A = 5 and B = 3 give 2*5 + 2*3 = 16, and the next
            ' line copies 16 to SigTtl.
            Globals.ThisDoc.Comp.Pins.SigPos = 2 * Globals.ThisDoc.Comp.Pins.A + 2 * Globals.ThisDoc.Comp.Pins.B
            Globals.ThisDoc.Comp.Pins.SigTtl = Globals.ThisDoc.Comp.Pins.SigPos

        Catch exp As Exception
            errorHappen = True
        End Try
        Return errorHappen
    End Function

    ''' <summary>
    ''' Reads a 20-item DFN line, indexes 0 to 19: tag, pin location and order, pitch, pin count, A
    ''' and B pairs, H1.max, then T1, W1, T2 and W2 pairs, with nominal-only S1 and TC at the end.
    ''' </summary>
    Public Sub ExtractDFNComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' 19 is the only upper index listed for this family, and it matches the last case below.
        VerifyCompDataQuantity(upperLimit, 19, -1, -1, -1, -1)
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' As in ExtractTOComp, positions are read in order up to upperLimit, so a failure
            ' stops at the first bad item and leaves the earlier fields written.
            For i = 0 To upperLimit
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 0
                        ' The tag must equal Globals.CompType.DFN, or nothing else on the line is
                        ' read.
                        If s = Globals.CompType.DFN Then
                            'do nothing, pass data check
                        Else
                            'data error happen
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                    Case 2
                        Globals.ThisDoc.Comp.Pins.PinOrder = j
                    Case 3
                        Globals.ThisDoc.Comp.Dimens.Pitch = k
                    Case 4
                        Globals.ThisDoc.Comp.Pins.SigPos = j
                    Case 5
                        Globals.ThisDoc.Comp.Dimens.A.min = k
                    Case 6
                        Globals.ThisDoc.Comp.Dimens.A.max = k
                    Case 7
                        Globals.ThisDoc.Comp.Dimens.B.min = k
                    Case 8
                        Globals.ThisDoc.Comp.Dimens.B.max = k
                    Case 9
                        Globals.ThisDoc.Comp.Dimens.H1.max = k
                    Case 10
                        Globals.ThisDoc.Comp.Dimens.T1.min = k
                    Case 11
                        Globals.ThisDoc.Comp.Dimens.T1.max = k
                    Case 12
                        Globals.ThisDoc.Comp.Dimens.W1.min = k
                    Case 13
                        Globals.ThisDoc.Comp.Dimens.W1.max = k
                    Case 14
                        Globals.ThisDoc.Comp.Dimens.T2.min = k
                    Case 15
                        Globals.ThisDoc.Comp.Dimens.T2.max = k
                    Case 16
                        Globals.ThisDoc.Comp.Dimens.W2.min = k
                    Case 17
                        Globals.ThisDoc.Comp.Dimens.W2.max = k
                    Case 18
                        ' S1 and TC take only a nominal value in this layout, not a min/max pair.
                        Globals.ThisDoc.Comp.Dimens.S1.nom = k
                    Case 19
                        Globals.ThisDoc.Comp.Dimens.TC.nom = k
                End Select
            Next
        Catch exp As Exception
            ' Errors are reported and swallowed here, so the record may hold a mix of new and
            ' earlier values.
            Utilities.ReportExceptionCatched(exp)
        End Try
    End Sub


    ''' <summary>
    ''' Oscillator lines have a tag and a body style, then one of seven layouts chosen by body style
    ''' and upperLimit together. A body style paired with an upper index it does not list is
    ''' rejected.
    ''' </summary>
    Public Sub ExtractOSCComp(ByVal upperLimit As Integer, ByVal LineItem() As String)
        ' The five values are every upper index that some branch below accepts: 10, 12, 14, 15 and
        ' 16. Passing this call is not enough, because each body style accepts only some of them.
        VerifyCompDataQuantity(upperLimit, 10, 12, 14, 15, 16)
        Dim i As Integer
        Dim j As Integer
        Dim k As Double
        Dim s As String
        Try
            ' Only the tag and body style are read up front; the chosen branch then walks LineItem
            ' again from index 2 with its own layout.
            For i = 0 To 1
                DoConvertions(LineItem(i), s, j, k)
                Select Case i
                    Case 0
                        If s = Globals.CompType.OSC Then
                            'do nothing, pass data check
                        Else
                            'data error happen
                            Throw New ArgumentOutOfRangeException()
                        End If
                    Case 1
                        ' BodyStyle comes from the integer form of position 1 and drives the
                        ' Select that follows.
                        Globals.ThisDoc.Comp.Misc.BodyStyle = j
                End Select
            Next
            ' Body styles 0 or 4, style 1 and all other styles each have their own accepted
            ' lengths.
            Select Case Globals.ThisDoc.Comp.Misc.BodyStyle
                Case 0, 4
                    ' SigPos is fixed at 4 for these styles and set before the length check, so it
                    ' is written even when the line is then rejected.
                    Globals.ThisDoc.Comp.Pins.SigPos = 4
                    ' Upper index 10 is the short form with no pin settings; 12 adds Pin1Loc and
                    ' PinOrder at positions 2 and 3 and shifts every later field two places.
                    If upperLimit = 10 Then
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 3
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.S1.min = k
                                Case 5
                                    Globals.ThisDoc.Comp.Dimens.S1.max = k
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.L2.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.L2.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.S2.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.S2.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k

                            End Select
                        Next
                    ElseIf upperLimit = 12 Then
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.PinOrder = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 5
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.S1.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.S1.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.L2.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.L2.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.S2.min = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.S2.max = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k
                            End Select
                        Next
                    Else
                        'data error happen
                        Throw New ArgumentOutOfRangeException()
                    End If
                ' Body style 1 reads pitch and pin count from the line instead of fixing SigPos.
                ' 12 is the short form, and 14 adds pin location and order in front, again
                ' shifting the rest by two.
                Case 1
                    If upperLimit = 12 Then
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Dimens.Pitch = k
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.SigPos = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 5
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.L2.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.L2.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.T1.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.T1.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.W1.min = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.W1.max = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k
                            End Select
                        Next
                    ElseIf upperLimit = 14 Then
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.PinOrder = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.Pitch = k
                                Case 5
                                    Globals.ThisDoc.Comp.Pins.SigPos = j
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.L2.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.L2.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.T1.min = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.T1.max = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.W1.min = k
                                Case 13
                                    Globals.ThisDoc.Comp.Dimens.W1.max = k
                                Case 14
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k
                            End Select
                        Next
                    Else
                        'data error happen
                        Throw New ArgumentOutOfRangeException()
                    End If
                ' All other body styles accept 14, 15 or 16. The 14 and 16 forms read a min/max
                ' pair that fills both TC and T1, then derive TC.nom; the 15 form reads TC.nom
                ' directly and sets no T1 or TC range.
                Case Else
                    If upperLimit = 14 Then
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Dimens.Pitch = k
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.SigPos = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 5
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 6
                                    ' One item sets both TC and T1, so the two ranges stay
                                    ' identical in this layout.
                                    Globals.ThisDoc.Comp.Dimens.TC.min = k
                                    Globals.ThisDoc.Comp.Dimens.T1.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.TC.max = k
                                    Globals.ThisDoc.Comp.Dimens.T1.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.W1.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.W1.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.A.min = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.A.max = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.B.min = k
                                Case 13
                                    Globals.ThisDoc.Comp.Dimens.B.max = k
                                Case 14
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k

                            End Select
                        Next
                        ' CalcNom receives max first, then min, and runs only after the loop has
                        ' read both ends of the TC range.
                        Globals.ThisDoc.Comp.Dimens.TC.nom = Calculations.CalcNom(Globals.ThisDoc.Comp.Dimens.TC.max, Globals.ThisDoc.Comp.Dimens.TC.min)
                    ElseIf upperLimit = 15 Then
                        ' Like the 16 form, but with a single nominal item at position 8, so every
                        ' later field sits one place earlier.
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.PinOrder = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.Pitch = k
                                Case 5
                                    Globals.ThisDoc.Comp.Pins.SigPos = j
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 8
                                    ' In the 15 form, T1 is not touched here, so it keeps whatever
                                    ' value the record already had.
                                    Globals.ThisDoc.Comp.Dimens.TC.nom = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.W1.min = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.W1.max = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.A.min = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.A.max = k
                                Case 13
                                    Globals.ThisDoc.Comp.Dimens.B.min = k
                                Case 14
                                    Globals.ThisDoc.Comp.Dimens.B.max = k
                                Case 15
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k
                            End Select
                        Next
                    ElseIf upperLimit = 16 Then
                        ' The 16 form is the 14 form with Pin1Loc and PinOrder added at positions
                        ' 2 and 3, which shifts every other field two places.
                        For i = 2 To upperLimit
                            DoConvertions(LineItem(i), s, j, k)
                            Select Case i
                                Case 2
                                    Globals.ThisDoc.Comp.Pins.Pin1Loc = j
                                Case 3
                                    Globals.ThisDoc.Comp.Pins.PinOrder = j
                                Case 4
                                    Globals.ThisDoc.Comp.Dimens.Pitch = k
                                Case 5
                                    Globals.ThisDoc.Comp.Pins.SigPos = j
                                Case 6
                                    Globals.ThisDoc.Comp.Dimens.L1.min = k
                                Case 7
                                    Globals.ThisDoc.Comp.Dimens.L1.max = k
                                Case 8
                                    Globals.ThisDoc.Comp.Dimens.TC.min = k
                                    Globals.ThisDoc.Comp.Dimens.T1.min = k
                                Case 9
                                    Globals.ThisDoc.Comp.Dimens.TC.max = k
                                    Globals.ThisDoc.Comp.Dimens.T1.max = k
                                Case 10
                                    Globals.ThisDoc.Comp.Dimens.W1.min = k
                                Case 11
                                    Globals.ThisDoc.Comp.Dimens.W1.max = k
                                Case 12
                                    Globals.ThisDoc.Comp.Dimens.A.min = k
                                Case 13
                                    Globals.ThisDoc.Comp.Dimens.A.max = k
                                Case 14
                                    Globals.ThisDoc.Comp.Dimens.B.min = k
                                Case 15
                                    Globals.ThisDoc.Comp.Dimens.B.max = k
                                Case 16
                                    Globals.ThisDoc.Comp.Dimens.H1.max = k
                            End Select
                        Next
                        ' Computed after the loop as in the 14 form, from the TC range read at
                        ' positions 8 and 9.
                        Globals.ThisDoc.Comp.Dimens.TC.nom = Calculations.CalcNom(Globals.ThisDoc.Comp.Dimens.TC.max, Globals.ThisDoc.Comp.Dimens.TC.min)
                    Else
                        'data error happen
                        Throw New ArgumentOutOfRangeException()
                    End If
            End Select
        Catch exp As Exception
            ' Tag mismatches and lengths a branch does not accept are both reported here, and by
            ' then the body style, and SigPos for styles 0 and 4, are already written.
            Utilities.ReportExceptionCatched(exp)
        End Try
    End Sub

#End Region


End Module
