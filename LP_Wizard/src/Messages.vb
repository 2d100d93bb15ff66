' Validates text entries and builds message boxes, returning a localized resource message that is
' empty when the entry is valid. Most numeric checks call ChkIsNum first and exit on its message,
' so CDbl runs only on text that IsNumeric accepted. ChkMinMax and ChkTol chain these checks and
' return an sErrHndl. Its Desc holds the first failure and its focus holds the field that caused
' it, so a caller can report the error and focus that field. The Message* routines show MsgBox
' dialogs and reduce the user's answer to a one-letter code.
Imports LP_Misc.Rounding
Imports LPCore.Globals_LPCore

Module Messages


    Public ErrHndl As sErrHndl

    Enum Ignor
        M = -1 'Ignore Minus. Do not use strMin or strMax
        P = 1 'Ignore Plus. Do not use strMin or strMax
        None = 0 'Ignore neither
    End Enum

    ''' <summary>
    ''' Desc is empty when every check passed; otherwise it holds the first failing check's message,
    ''' and focus identifies the field it belongs to.
    ''' </summary>
    Structure sErrHndl
        Dim Desc As String
        Dim focus As Integer
    End Structure

    ''' <summary>
    ''' Values of sErrHndl.focus as ChkTol sets them: the nominal, minus or plus field that failed.
    ''' </summary>
    Enum Focus
        Nom = 0
        Min = 1
        Max = 2
    End Enum

    ''' <summary>
    ''' Min must be non-blank, numeric and at least zero; Max must be non-blank, numeric and above
    ''' zero. Equal values pass, because only dMax &lt; dMin fails. For example, Min "2" and Max
    ''' "1.5" returns the exceed message with focus 1.
    ''' </summary>
    Public Function ChkMinMax(ByVal strMin As String, ByVal strMax As String) As sErrHndl

        Dim dMin As Double = 0                                      'Assume Min and Max are not optional for this rtn
        Dim dMax As Double = 0

        ChkMinMax.Desc = ""
        ChkMinMax.focus = 0
        ' Blank is tested before the numeric test so that an empty field gets the blank message
        ' rather than the numeric one.
        ChkMinMax.Desc = Messages.ChkNotNothing(strMin)
        If ChkMinMax.Desc <> "" Then Exit Function
        ChkMinMax.Desc = Messages.ChkNotNeg(strMin)
        If ChkMinMax.Desc <> "" Then Exit Function
        dMin = CDbl(strMin)

        ChkMinMax.focus = 1
        ChkMinMax.Desc = Messages.ChkNotNothing(strMax)
        If ChkMinMax.Desc <> "" Then Exit Function
        ChkMinMax.Desc = Messages.ChkNotZero(strMax)
        If ChkMinMax.Desc <> "" Then Exit Function
        dMax = CDbl(strMax)

        ChkMinMax.focus = 1
        If dMax < dMin Then
            ChkMinMax.Desc = My.Resources.MaximumMustExceedMinimumOrNominal
            Exit Function
        End If

    End Function

    Public Function ChkIsEven(ByVal strInput As String) As String

        ' Negatives and zero are rejected before conversion. CInt then rounds fractions to the
        ' nearest even whole number, so "6.5" is tested as 6.
        ChkIsEven = ChkNotNeg(strInput)
        If ChkIsEven <> "" Then Exit Function
        ChkIsEven = ChkNotZero(strInput)
        If ChkIsEven <> "" Then Exit Function

        Dim iValue As Integer
        Dim iEven As Integer
        Dim iOdd As Integer
        iValue = CInt(strInput)
        ' Halves the value and compares RoundDown against RoundUp; the message is set only when
        ' the two results differ. For 7 the half is 3.5.
        iEven = CInt(RoundDown(iValue / 2, 1))
        iOdd = CInt(RoundUp(iValue / 2, 1))
        If Not iEven = iOdd Then ChkIsEven = My.Resources.EntryMustBeAnEvenNumber


    End Function

    Public Function ChkIsInteger(ByVal strInput As String) As String

        ChkIsInteger = ""

        If LP_Misc.Utility.IsInteger(strInput) = False Then ChkIsInteger = My.Resources.EntryMustBeInteger
    End Function

    Public Function ChkNotNothing(ByVal strInput As String) As String

        ' The VB Trim returns an empty string for Nothing, so Nothing and whitespace-only text
        ' both count as blank.
        strInput = Trim(strInput)

        ChkNotNothing = ""
        If strInput = "" Then ChkNotNothing = My.Resources.EntryCannotBeBlank

    End Function

    Public Function ChkNotNeg(ByVal strInput As String) As String

        ChkNotNeg = ChkIsNum(strInput)
        If ChkNotNeg <> "" Then Exit Function

        Dim dtmp As Double = CDbl(strInput)
        ' Zero passes; only values strictly below zero fail.
        If dtmp < 0 Then ChkNotNeg = My.Resources.EntryCanNotBeNegative

    End Function
    ''' <summary>
    ''' The mask must be numeric, but a non-numeric ball size skips the comparison and passes. Mask
    ''' -0.3 with ball 0.5 fails, because 0.3 is more than 0.25; exactly half passes.
    ''' </summary>
    Public Function ChkMask2BallSize(ByVal strMask As String, ByVal strBall As String) As String

        ChkMask2BallSize = ChkIsNum(strMask)
        If ChkMask2BallSize <> "" Then Exit Function
        Dim dMask As Double = CDbl(strMask)

        If IsNumeric(strBall) = True Then
            Dim dBall As Double = CDbl(strBall)
            If Math.Abs(dMask) > 0.5 * dBall Then ChkMask2BallSize = My.Resources.EntryMustBeLessThanTheHalfBallSize
        End If

    End Function


    Public Function ChkNotPos(ByVal strInput As String) As String

        ChkNotPos = ChkIsNum(strInput)
        If ChkNotPos <> "" Then Exit Function

        Dim dtmp As Double = CDbl(strInput)
        ' Zero passes, so this accepts a minus tolerance of 0.
        If dtmp > 0 Then ChkNotPos = My.Resources.EntryCanNotBePositive

    End Function

    Public Function ChkIsNum(ByVal strInput As String) As String

        ChkIsNum = ""
        ' Every numeric check relies on this test before calling CDbl.
        If IsNumeric(strInput) = False Then ChkIsNum = My.Resources.EntryMustBeNumeric

    End Function

    Public Function ChkIsBetween(ByVal strInput As String, ByVal Min As Integer, ByVal Max As Integer) As String

        ChkIsBetween = ChkIsNum(strInput)
        If ChkIsBetween <> "" Then Exit Function

        ' Rounding (halves to even, as CInt) comes before the inclusive range test, so 10.4 with
        ' Max 10 passes; an entry past the Integer range fails the test instead of throwing.
        Dim dtmp As Double = Math.Round(CDbl(strInput))
        If dtmp < Min Or dtmp > Max Then ChkIsBetween = String.Format(My.Resources.EntryMustBeBetweenMinAndMax, Min, Max)

    End Function

    Public Function ChkPosPct(ByVal strInput As String) As String

        ChkPosPct = ChkIsNum(strInput)
        If ChkPosPct <> "" Then Exit Function

        ' Rounding makes 0.6 pass as 1 and 100.4 pass as 100. Midpoint 0.5 rounds to even, giving
        ' 0, so it fails.
        Dim dtmp As Double = Math.Round(CDbl(strInput))
        If dtmp < 1 Or dtmp > 100 Then ChkPosPct = My.Resources.EntryMustBeBetween1And100

    End Function

    Public Function ChkBGAPct(ByVal strInput As String) As String

        ChkBGAPct = ChkIsNum(strInput)
        If ChkBGAPct <> "" Then Exit Function

        ' The range is -100 to 100 inclusive, tested after rounding.
        Dim dtmp As Double = Math.Round(CDbl(strInput))
        If dtmp < -100 Or dtmp > 100 Then ChkBGAPct = My.Resources.EntryMustBeWithin100

    End Function

    ''' <summary>
    ''' Despite the name, this rejects negatives as well as zero: "-2" fails with the
    ''' greater-than-zero message.
    ''' </summary>
    Public Function ChkNotZero(ByVal strInput As String) As String

        ChkNotZero = ChkIsNum(strInput)
        If ChkNotZero = "" Then
            Dim dtmp As Double = CDbl(strInput)
            If dtmp <= 0 Then ChkNotZero = My.Resources.EntryMustBeGreaterThanZero
        End If

    End Function

    ''' <summary>
    ''' Ignor.M skips the minus tolerance and Ignor.P skips the plus tolerance. Ignor.P also allows
    ''' a zero nominal. On success Desc is empty, and focus is left at the last field that was
    ''' checked.
    ''' </summary>
    Public Function ChkTol(ByVal nom As String, ByVal tolm As String, ByVal tolp As String, ByVal ignor As Ignor) As sErrHndl

        If ignor = Ignor.P Then
            ChkTol.Desc = ChkNotNeg(nom)           'nom must be >= zero
        Else
            ChkTol.Desc = ChkNotZero(nom)           'nom must be > zero
        End If

        ChkTol.focus = Focus.Nom
        If ChkTol.Desc <> "" Then Exit Function

        'At this point nom > 0 else exit
        Dim dnom As Double = CDbl(nom)
        ' Only reachable with Ignor.P, where a zero nominal passes ChkNotNeg. The function returns
        ' with no error and both tolerances are left unchecked.
        If dnom = 0 Then Exit Function

        If ignor <> Ignor.M Then                                    'Don't ignor tolm
            ChkTol.focus = Focus.Min
            ChkTol.Desc = ChkNotPos(tolm)                          'tolm <= 0
            If ChkTol.Desc <> "" Then Exit Function                 'tolm <> a pos/neg number
            Dim dtola As Double = Math.Abs(CDbl(tolm))      'Don't care if neg/pos value
            ' The magnitude must be strictly below nominal: nom 1 with tolm -1 fails, while -0.99
            ' passes.
            If dnom <= dtola Then
                ChkTol.Desc = My.Resources.NegativeToleranceMustBeLessThanNominalValue
                Exit Function
            End If
        End If

        If ignor <> Ignor.P Then
            ChkTol.focus = Focus.Max
            ' The plus tolerance must be zero or more and also strictly below nominal.
            ChkTol.Desc = ChkNotNeg(tolp)
            If ChkTol.Desc <> "" Then Exit Function
            Dim dtolp As Double = Math.Abs(CDbl(tolp))
            If dnom <= dtolp Then ChkTol.Desc = My.Resources.PositiveToleranceMustBeLessThanNominalValue
        End If

    End Function

    ''' <summary>
    ''' A value equal to m passes. On failure, m's text is appended to the message.
    ''' </summary>
    Public Function ChkGreaterThan(ByVal Num As String, ByVal m As Double) As String

        ChkGreaterThan = ChkIsNum(Num)
        If String.IsNullOrEmpty(ChkGreaterThan) = True Then
            Dim dNum As Double = CDbl(Num)
            If dNum < m Then
                ChkGreaterThan = My.Resources.EntryMustBeEqualToOrGreaterThan & m.ToString()
            Else
                ChkGreaterThan = ""
            End If
        End If
        Return ChkGreaterThan

    End Function

    Public Function Chk4IllegalChr(ByVal strCheck As String, ByVal Allow As String) As String

        Dim chr As String
        Dim asc As Integer

        Chk4IllegalChr = ""

        For i = 0 To strCheck.Length - 1

            chr = Mid(strCheck, i + 1, 1)
            asc = Strings.Asc(chr)

            ' VB And binds tighter than Or. Digits, A-Z, underscore (95) and a-z are legal;
            ' backquote (96) and anything outside those ranges are illegal unless the character
            ' appears in Allow.
            If (asc < 48 Or asc > 57 And asc < 65 Or asc > 90 And asc < 95 Or asc = 96 Or asc > 122) _
            AndAlso Allow.IndexOf(chr) < 0 Then
                ' Only the first illegal character is reported. A space is shown as "[spc]" so it
                ' is visible in the message, and an empty strCheck returns "".
                If asc = 32 Then chr = "[spc]"
                Chk4IllegalChr = My.Resources.EntryContainsAnIllegalCharacter + chr
                Exit For
            End If
        Next i

    End Function

    Public Function ChkMask2LandSize(ByVal strMask As String, ByVal strCoord As String, _
     ByVal dSize As Double) As String

        ChkMask2LandSize = ChkIsNum(strMask)
        If ChkMask2LandSize <> "" Then Exit Function
        Dim dMask As Double = Math.Abs(CDbl(strMask))
        Dim dLand As Double = dSize / 2
        ' A zero mask always passes. Otherwise the mask's magnitude must be strictly under half of
        ' dSize: with dSize 1.2, a mask of 0.6 fails and 0.59 passes.
        If dMask > 0 And dMask >= dLand Then ChkMask2LandSize = My.Resources.EntryMustBeLessThanTheHalfLand & strCoord & My.Resources.Size

    End Function

    Public Sub MessageInvalidInput(ByVal Input As String)

        MsgBox(String.Format("Invalid entry for {0}.", Input), MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageInvalidRoundoff(ByVal Input As String)

        MsgBox(My.Resources.RoundoffFor + Input + My.Resources.MustBeBetween001And05, MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Function MessageSaveChanges() As String

        ' Returns the same "Y", "N" or "C" code that MessageYNC produces.
        Return (MessageYNC(My.Resources.SaveChanges1))

    End Function

    Public Sub MessageErrCompParse(ByVal strPart As String, ByVal strData As String)

        MsgBox(My.Resources.ErrorParsingComponentDataStringFor + strPart + ":" + vbCrLf + strData, _
            MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageErrProcParse(ByVal strPart As String, ByVal strData As String)

        MsgBox(My.Resources.ErrorParsingProcessDataStringFor + strPart + ":" + vbCrLf + strData, _
            MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageErrDataXfer()

        MsgBox(My.Resources.DataTransferErrorUnableToViewSelection, MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageFileNotFound(ByVal Filename As String)

        ' Uses FormHdrText as the caption, whereas the other boxes in this module use ProductID.
        MsgBox(My.Resources.FileNotFound + Filename, MsgBoxStyle.Exclamation, FormHdrText)

    End Sub

    Public Function MessageMakeNewFile(ByVal Filename As String) As String

        Return (MessageYN(My.Resources.FileDoesNotExist + vbCrLf + Filename + vbCrLf + My.Resources.CreateNewFile))

    End Function

    Public Sub MessageErrorFileSave()

        MsgBox(My.Resources.ErrorSavingData, MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageUnrFileFormat()

        MsgBox(My.Resources.UnrecognizedFormat, MsgBoxStyle.Exclamation, ProductID)

    End Sub

    Public Sub MessageErrFileOpen(ByVal Filename As String)

        MsgBox(My.Resources.ErrorOpeningFile + Filename + "." + vbCrLf + My.Resources.FileMayBeInUseByAnotherProgram, MsgBoxStyle.Exclamation, ProductID)

    End Sub

    Public Sub MessageErrFileRead()

        MsgBox(My.Resources.ErrorReadingFile, MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageErrFileWrite()

        MsgBox(My.Resources.ErrorWritingFile, MsgBoxStyle.Critical, ProductID)

    End Sub

    Public Sub MessageNoMatch()

        MsgBox(My.Resources.NoSimilarOrMatchingItemsFound, MsgBoxStyle.Information, ProductID)

    End Sub

    Public Sub MessageErrDataStream(ByVal strData As String)

        MsgBox(My.Resources.ErrorReadingDataStream + vbCrLf + strData, MsgBoxStyle.Critical, ProductID)

    End Sub

    ''' <summary>
    ''' Yes maps to "Y" and No to "N"; Cancel or any other result maps to "C".
    ''' </summary>
    Public Function MessageYNC(ByVal txtMessage As String) As String

        Dim msg As MsgBoxResult = MsgBox(txtMessage, MsgBoxStyle.YesNoCancel, ProductID)
        If msg = MsgBoxResult.Yes Then
            Return ("Y")
        ElseIf msg = MsgBoxResult.No Then
            Return ("N")
        Else
            Return ("C")
        End If

    End Function

   
    Public Function MessageYN(ByVal txtMessage As String) As String

        Dim msg As MsgBoxResult = MsgBox(txtMessage, MsgBoxStyle.YesNo, ProductID)
        If msg = MsgBoxResult.Yes Then
            Return ("Y")
        Else
            ' Any answer other than Yes, including closing the box, is treated as "N".
            Return ("N")
        End If

    End Function

    Public Function MessageOKC(ByVal txtMessage As String) As String

        Dim msg As MsgBoxResult = MsgBox(txtMessage, MsgBoxStyle.OkCancel, ProductID)
        ' OK is reported as "Y", not as a separate code, so callers can test the result the same
        ' way as the Yes/No prompts.
        If msg = MsgBoxResult.Ok Then
            Return ("Y")
        Else
            Return ("C")
        End If

    End Function
End Module
