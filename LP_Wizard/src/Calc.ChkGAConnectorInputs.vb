' Validates the component entry form, copying each accepted value into ThisDoc.Comp and marking
' each rejected box through ErrorProvider1. The check functions return True when anything failed,
' so callers read False as success. Validator helpers return an empty string on success and a
' message otherwise, and that string goes straight to SetError, so a good entry also clears an
' older mark. Chk_GAInp covers grid pitch and row and column counts, and ChkCompHdr covers pin
' counts, pitch, pull-back, polarity and alignment. ChkConnector dispatches to per-connector
' checks that reuse the ChkGeneric* helpers and bring up the tool strip page of the first section
' holding an error.
Imports LPCore

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Each field is checked on its own, so one bad entry sets kRet but the remaining fields are
    ''' still checked and marked. Only text that passes is written to ThisDoc.Comp. Any exception,
    ''' such as CInt on a count too large for Integer, is caught and reported as a failure instead
    ''' of propagating.
    ''' </summary>
    Private Function Chk_GAInp() As Boolean
        Dim kRet As Boolean = False
        Dim str As String

        Try
            str = ChkNotZero(TxtBx_GARowPitch.Text)
            ErrorProvider1.SetError(Me.TxtBx_GARowPitch, str)
            If str = "" Then
                ThisDoc.Comp.Dimens.PitchRow = CurUnit_str_2_mm_n(TxtBx_GARowPitch.Text, CInt(ThisDoc.Unit))
            Else
                kRet = True
            End If

            str = ChkNotZero(TxtBx_GAColPitch.Text)
            ErrorProvider1.SetError(Me.TxtBx_GAColPitch, str)
            If str = "" Then
                ThisDoc.Comp.Dimens.PitchCol = CurUnit_str_2_mm_n(TxtBx_GAColPitch.Text, CInt(ThisDoc.Unit))
            Else
                kRet = True
            End If

            ' Header and SMT connector grids always need a non-zero column count. The row count
            ' rule then depends on the label style chosen in CboBx_GAAlpha.
            If (CalcType = CompType.HDR) Or (CalcType = CompType.SMTConnector) Then
                str = ChkNotZero(TxtBx_GAColCnt.Text)
                ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                If str = "" Then
                    ThisDoc.Comp.Pins.Col = CInt(TxtBx_GAColCnt.Text)
                Else
                    kRet = True
                End If

                If CboBx_GAAlpha.SelectedIndex = 0 Then
                    'Alpha column labels, Num or alpha row labels

                    If CalcType = CompType.SMTConnector Then

                        ' An SMT connector is limited to one or two rows, while a header only
                        ' needs a non-zero row count.
                        str = ChkIsBetween(TxtBx_GARowCnt.Text, 1, 2)
                    Else
                        str = ChkNotZero(TxtBx_GARowCnt.Text)
                    End If
                    ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    If str = "" Then
                        ThisDoc.Comp.Pins.Row = CInt(TxtBx_GARowCnt.Text)
                    Else
                        kRet = True
                    End If
                Else
                    'Num column labels, Num or alpha row labels

                    'Need to check string if it is numeric(Num rows)
                    'If no intger
                    str = ChkIsNum(TxtBx_GARowCnt.Text)
                    ' A numeric row entry must be an integer and pass ChkGreaterThan with 1.
                    ' Non-numeric text goes to ChkNotNothing instead, so letter row labels can be
                    ' typed. This branch only sets the error mark and kRet; it does not write
                    ' Pins.Row.
                    If str = "" Then
                        str = ChkIsInteger(TxtBx_GARowCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                        If str = "" Then
                            str = ChkGreaterThan(TxtBx_GARowCnt.Text, 1)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                        End If
                    Else
                        str = ChkNotNothing(TxtBx_GARowCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    End If

                    ' Repeats the last result so the mark matches whichever check in the chain ran
                    ' last.
                    ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    If str <> "" Then
                        kRet = True
                    End If
                End If
            Else    'CalcType <> CompType.HDR And CalcType <> CompType.SMTConnector
                ' Other grid types swap the rules. With index 0 the row box may hold non-numeric
                ' text and the column box must be a non-zero integer; with any other index the row
                ' box must be a non-zero integer and the column box may hold text.
                If CboBx_GAAlpha.SelectedIndex = 0 Then
                    'Alpha column labels, Num or alpha row labels

                    'Need to check string if it is numeric(Num rows)
                    'If no intger, blank error message
                    str = ChkIsNum(TxtBx_GARowCnt.Text)
                    If str = "" Then
                        str = ChkIsInteger(TxtBx_GARowCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                        If str = "" Then
                            str = ChkGreaterThan(TxtBx_GARowCnt.Text, 1)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                        End If
                    Else
                        str = ChkNotNothing(TxtBx_GARowCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    End If

                    ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    If str <> "" Then
                        kRet = True
                    End If
                Else
                    'Num column labels, Num or alpha row labels

                    str = ChkIsInteger(TxtBx_GARowCnt.Text)
                    ' ChkIsInteger runs first so that ChkNotZero and the CInt below only see
                    ' integer text. A failure at either step sets kRet and leaves Pins.Row at its
                    ' previous value.
                    ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                    If str = "" Then
                        str = ChkNotZero(TxtBx_GARowCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GARowCnt, str)
                        If str = "" Then
                            ThisDoc.Comp.Pins.Row = CInt(TxtBx_GARowCnt.Text)
                        Else
                            kRet = True
                        End If
                    Else
                        kRet = True
                    End If
                End If

                ' The column count follows the opposite rule to the row count chosen above, so
                ' exactly one of the two boxes is held to a strict integer.
                If CboBx_GAAlpha.SelectedIndex = 0 Then
                    str = ChkIsInteger(TxtBx_GAColCnt.Text)
                    ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                    If str = "" Then
                        str = ChkNotZero(TxtBx_GAColCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                        If str = "" Then
                            ThisDoc.Comp.Pins.Col = CInt(TxtBx_GAColCnt.Text)
                        Else
                            kRet = True
                        End If
                    Else
                        kRet = True
                    End If
                Else
                    'Num column labels, Num or alpha row labels

                    'Need to check string if it is numeric(Num rows)
                    'If no intger
                    str = ChkIsNum(TxtBx_GAColCnt.Text)
                    If str = "" Then
                        str = ChkIsInteger(TxtBx_GAColCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                        If str = "" Then
                            str = ChkGreaterThan(TxtBx_GAColCnt.Text, 1)
                            ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                        End If
                    Else
                        str = ChkNotNothing(TxtBx_GAColCnt.Text)
                        ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                    End If

                    ErrorProvider1.SetError(TxtBx_GAColCnt, str)
                    If str <> "" Then
                        kRet = True
                    End If
                End If
            End If

            ' Ball size is read only when Check.BGABall is set; otherwise Ball.nom keeps its
            ' earlier value.
            If Check.BGABall Then
                str = ChkNotZero(TxtBxBGABall.Text)
                ErrorProvider1.SetError(TxtBxBGABall, str)
                If str = "" Then
                    ThisDoc.Comp.Dimens.Ball.nom = CurUnit_str_2_mm_n(TxtBxBGABall.Text, CInt(ThisDoc.Unit))
                Else
                    kRet = True
                End If
            End If

            ' The ball type and, except for headers, the lead shape are copied from their combo
            ' indexes without validation.
            ThisDoc.Comp.Misc.BGABallType = CboBxBallType.SelectedIndex

            If CalcType <> CompType.HDR Then ThisDoc.Comp.Misc.LeadShp = CboBxLGALeadType.SelectedIndex

            If (CalcType = CompType.HDR) Or (CalcType = CompType.SMTConnector) Then
                ' A 1x1 grid is stored with PinOrder -1 as a single pin, and any other size takes
                ' the pattern number from NumUDPinPatrn. Row and column are the values already in
                ' ThisDoc.Comp, so a count that failed above takes part in this product with its
                ' previous value.
                If ThisDoc.Comp.Pins.Row * ThisDoc.Comp.Pins.Col = 1 Then
                    'SIP
                    ThisDoc.Comp.Pins.PinOrder = -1
                Else
                    ThisDoc.Comp.Pins.PinOrder = Convert.ToInt32(NumUDPinPatrn.Value)
                End If
            End If
        Catch ex As Exception
            kRet = True
        End Try
        Return kRet
    End Function

    ''' <summary>
    ''' Checks the general pin, pitch and dimension entries, with each section gated by a Check flag
    ''' so that only boxes for the current component type are read. Returns True if any entry
    ''' failed. Passing entries are stored even when others fail.
    ''' </summary>
    Private Function ChkCompHdr() As Boolean

        Dim kRet As Boolean = False
        Dim str As String
        Dim bSaveInhibitInp As Boolean
        Dim bChkPitch As Boolean
        Try
#Region "Inputs"

            ' Both check boxes are copied before any validation, so they are stored whatever the
            ' outcome.
            ThisDoc.Comp.Misc.hasThermalTab = ChkBxTab.Checked
            ThisDoc.Comp.Misc.PullBack = ChkBxPullBk.Checked

            '********************   Pins block
            If Check.Cbo1 Then ReadCboBx1()
            If Check.Cbo2 Then ReadCboBx2()
            If Check.CboA Then ReadCboBxA()
            If Check.CboB Then ReadCboBxB()

            ' Pin counts come from one source only: the A/B boxes, the L1/L2 boxes or a single
            ' total in TxtBxPinPkg, tried in that order. Both A/B and L1/L2 fill Pins.A and
            ' Pins.B.
            If Check.ABPins Then
                str = ChkIsInteger(TxtBxPinsA.Text)
                ErrorProvider1.SetError(TxtBxPinsA, str)

                If str = "" Then
                    str = ChkNotZero(TxtBxPinsA.Text)
                    ErrorProvider1.SetError(TxtBxPinsA, str)

                    If str = "" Then
                        ThisDoc.Comp.Pins.A = CInt(TxtBxPinsA.Text)
                    Else
                        kRet = True
                    End If
                End If

                str = ChkIsInteger(TxtBxPinsB.Text)
                ErrorProvider1.SetError(TxtBxPinsB, str)

                If str = "" Then
                    str = ChkNotZero(TxtBxPinsB.Text)
                    ErrorProvider1.SetError(TxtBxPinsB, str)

                    If str = "" Then
                        ThisDoc.Comp.Pins.B = CInt(TxtBxPinsB.Text)
                    Else
                        kRet = True
                    End If
                End If
            ElseIf Check.L1L2Pins Then
                str = ChkIsInteger(TxtBxL1Pins.Text)
                ErrorProvider1.SetError(TxtBxL1Pins, str)

                If str = "" Then
                    str = ChkNotZero(TxtBxL1Pins.Text)
                    ErrorProvider1.SetError(TxtBxL1Pins, str)

                    If str = "" Then
                        ThisDoc.Comp.Pins.A = CInt(TxtBxL1Pins.Text)
                    Else
                        kRet = True
                    End If
                End If

                str = ChkIsInteger(TxtBxL2Pins.Text)
                ErrorProvider1.SetError(TxtBxL2Pins, str)

                If str = "" Then
                    str = ChkNotZero(TxtBxL2Pins.Text)
                    ErrorProvider1.SetError(TxtBxL2Pins, str)

                    If str = "" Then
                        ThisDoc.Comp.Pins.B = CInt(TxtBxL2Pins.Text)
                    Else
                        kRet = True
                    End If
                End If

            ElseIf Check.Pins Then

                ' A total pin count must first be an integer, and the per-type rules below then
                ' apply before the value is stored in Pins.SigPos. For example, an SO entry of 8
                ' passes ChkGreaterThan with 4 and then ChkIsEven, while 7 fails the even test.
                str = ChkIsInteger(TxtBxPinPkg.Text)
                ErrorProvider1.SetError(TxtBxPinsA, str)
                If str = "" Then
                    Select Case CalcType
                        Case CompType.CHPArray, CompType.CFP
                            str = ChkIsEven(TxtBxPinPkg.Text)
                            If str = "" Then str = ChkGreaterThan(TxtBxPinPkg.Text, 2)

                        Case CompType.DFN
                            ' The DFN case tests the SigPos stored from an earlier entry, not the
                            ' text in the box. A 2-lead DFN has its pitch box forced to "0" with
                            ' InhibitInp True during the write, as the pitch code further down
                            ' also does.
                            If ThisDoc.Comp.Pins.SigPos = 2 Then
                                'DFN 2-lead
                                InhibitInp = True
                                TxtBxPitch.Text = "0"
                                InhibitInp = False
                            End If

                            ' A stored DFN count outside 2 to 4 is rejected with the resource
                            ' message.
                            If (ThisDoc.Comp.Pins.SigPos < 2) Or (ThisDoc.Comp.Pins.SigPos > 4) Then
                                str = My.Resources.EntryMustBe2or3or4
                            End If

                        Case CompType.DIOSV
                            str = ChkIsEven(TxtBxPinPkg.Text)

                        Case CompType.OSC
                            ' Oscillators are held to an even count only when CboBxCompA is past
                            ' its first entry. With index 0, any integer passes.
                            If CboBxCompA.SelectedIndex > 0 Then str = ChkIsEven(TxtBxPinPkg.Text)

                        Case CompType.TH_OSC
                            str = ChkIsEven(TxtBxPinPkg.Text)

                        Case CompType.SO, CompType.SOJ, CompType.SON, CompType.SOT23, CompType.SOTFL
                            str = ChkGreaterThan(TxtBxPinPkg.Text, 4)
                            If str = "" Then str = ChkIsEven(TxtBxPinPkg.Text)

                        Case CompType.SOT223
                            str = ChkGreaterThan(TxtBxPinPkg.Text, 0)

                        Case CompType.SOD, CompType.SODFL
                            ' SOD and SODFL accept any integer count here.
                            str = ""

                        Case CompType.DIP, CompType.DIPS
                            str = ChkIsEven(TxtBxPinPkg.Text)

                        Case CompType.TOtl
                            str = ChkGreaterThan(TxtBxPinPkg.Text, 2)

                        Case Else
                            ' Types not listed only need a non-zero count.
                            str = ChkNotZero(TxtBxPinPkg.Text)
                    End Select
                End If
                ErrorProvider1.SetError(TxtBxPinPkg, str)

                If str = "" Then
                    ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                Else
                    kRet = True
                End If

            ElseIf CalcType = CompType.SOD Or CalcType = CompType.SODFL Or CalcType = CompType.SOT143 Then
                ' No pins box: the fixed count (SOT143 4, the diodes 2) gets its pin string once, as
                ' a pins box's Leave makes it, with the polarity (SOT143's wide lead, the diode's
                ' cathode) on pin 1, as Extract gives a line that carries none.
                Dim FixedPins As Integer = If(CalcType = CompType.SOT143, 4, 2)
                ' The comparison makes this run once. After SigPos matches the fixed count, later
                ' checks leave PinPol and the pin string alone.
                If ThisDoc.Comp.Pins.SigPos <> FixedPins Then
                    ThisDoc.Comp.Pins.SigPos = FixedPins
                    ThisDoc.Comp.Pins.PinPol = 1
                    MakePinString()
                End If
            End If

            '/// Pitch
            bChkPitch = Check.Pitch
            ' Pitch is skipped for layouts with a single pin spacing or none: 1x1 A/B or L1/L2
            ' grids and 2-pin DFN or DIOSV parts. IsNumeric guards the CInt calls, so bad text
            ' leaves pitch checking on instead of throwing.
            If Check.Pitch Then
                'No pitch entry if 1x1 AB pins
                If Check.ABPins Then
                    If IsNumeric(TxtBxPinsA.Text) And IsNumeric(TxtBxPinsB.Text) Then
                        If CInt(TxtBxPinsA.Text) = 1 And CInt(TxtBxPinsB.Text) = 1 Then
                            bChkPitch = False
                        End If
                    End If

                    'No pitch entry if 1x1 L1L2 pins
                ElseIf Check.L1L2Pins Then
                    If IsNumeric(TxtBxL1Pins.Text) And IsNumeric(TxtBxL2Pins.Text) Then
                        If CInt(TxtBxL1Pins.Text) = 1 And CInt(TxtBxL2Pins.Text) = 1 Then
                            bChkPitch = False
                        End If
                    End If

                ElseIf (CalcType = CompType.DFN) And (ThisDoc.Comp.Pins.SigPos = 2) Then
                    'DFN only entry with ABPins
                    bChkPitch = False

                ElseIf (CalcType = CompType.DIOSV) And (ThisDoc.Comp.Pins.SigPos = 2) Then
                    'DIOSV only entry with ABPins
                    bChkPitch = False
                End If
            End If

            ' A skipped pitch is cleared in the box, in the error mark and in ThisDoc, so no
            ' earlier pitch value stays stored.
            If bChkPitch Then

                str = ChkNotZero(TxtBxPitch.Text)
                ErrorProvider1.SetError(TxtBxPitch, str)
                If str = "" Then
                    ThisDoc.Comp.Dimens.Pitch = CurUnit_str_2_mm_n(TxtBxPitch.Text, CInt(ThisDoc.Unit))
                Else
                    kRet = True
                End If
            Else
                ErrorProvider1.SetError(TxtBxPitch, "")
                ' InhibitInp is saved and restored rather than reset to False, so a caller that
                ' already had it raised keeps it raised.
                bSaveInhibitInp = InhibitInp
                InhibitInp = True
                TxtBxPitch.Text = "0"
                InhibitInp = bSaveInhibitInp
                ThisDoc.Comp.Dimens.Pitch = 0
            End If
            '///

            If Check.PullBk Then
                ' ChkNotNeg lets zero through, unlike the pitch check. With the pull-back option
                ' off, the stored value is forced to 0.
                str = ChkNotNeg(TxtBxPullBk.Text)
                ErrorProvider1.SetError(TxtBxPullBk, str)
                If str = "" Then
                    ThisDoc.Comp.Dimens.PullBack = CurUnit_str_2_mm_n(TxtBxPullBk.Text, CInt(ThisDoc.Unit))
                Else
                    kRet = True
                End If
            Else
                ThisDoc.Comp.Dimens.PullBack = 0
            End If

            If Check.PolAngle Then
                ' CBool of CheckState is True for both Checked and Indeterminate. The angle only
                ' has to be numeric, but CInt rounds fractions to the nearest integer with ties to
                ' even, so 45.5 stores 46 and 44.5 stores 44.
                ThisDoc.Comp.Misc.Polarized = CBool(ChkBxPolTab.CheckState)
                str = ChkIsNum(TxtBxPolAngle.Text)
                ErrorProvider1.SetError(TxtBxPolAngle, str)
                If str = "" Then
                    ThisDoc.Comp.Misc.PolAngle = CInt(TxtBxPolAngle.Text)
                Else
                    kRet = True
                End If
            End If

            If Check.Align Then
                ' Alignment only needs to be numeric, so zero and negative offsets are accepted
                ' into W1.nom.
                str = ChkIsNum(TxtBxAlign.Text)
                ErrorProvider1.SetError(TxtBxAlign, str)
                If str = "" Then
                    ThisDoc.Comp.Dimens.W1.nom = CurUnit_str_2_mm_n(TxtBxAlign.Text, CInt(ThisDoc.Unit))
                Else
                    kRet = True
                End If
            End If

#End Region
        Catch ex As Exception
            kRet = True
        End Try
        Return kRet

    End Function

    ''' <summary>
    ''' Runs the check for the current connector type. Each sub-check returns True on failure, and
    ''' the Throw turns that into an exception so every failure ends in the same Catch. Other types
    ''' fall through with False. On failure the data tab control returns to its first tab.
    ''' </summary>
    Private Function ChkConnector() As Boolean
        Dim kRet As Boolean = False

        Try
            Select Case CalcType
                Case CompType.GEN
                    If ChkGeneric() Then Throw New System.ArgumentException()
                Case CompType.DSUB
                    If ChkDsub() Then Throw New System.ArgumentException()
                Case CompType.RJ
                    If ChkRJ() Then Throw New System.ArgumentException()
                Case CompType.SHDR
                    If ChkSHdr() Then Throw New System.ArgumentException()
                Case CompType.USB
                    If ChkUSB() Then Throw New System.ArgumentException()
            End Select

        Catch ex As Exception
            kRet = True
        End Try

        If kRet Then
            ComponentDataTabControl.SelectedIndex = 0
        End If

        Return kRet
    End Function

    ''' <summary>
    ''' Combines the four pin-related checks with Or, not OrElse, so every one runs and marks its
    ''' own fields even after an earlier one fails.
    ''' </summary>
    Private Function ChkGeneric() As Boolean

        Dim kRet As Boolean = False

        Try

            ThisDoc.Comp.Misc.MountStyle = CboBxGeneric1.SelectedIndex

            kRet = ChkGenericPins()

            kRet = kRet Or ChkGenericPinOS()

            kRet = kRet Or ChkGenericHole()

            kRet = kRet Or ChkGenericHeight()

            ' When a pin entry fails, the pins page is shown by clicking its tool strip button if
            ' it is not already checked. Body, mounting and key are checked only once the pins
            ' pass.
            If kRet Then
                If ToolStripBtnGenericPins.Checked = False Then
                    ToolStripBtnGenericPins.PerformClick()
                    Exit Try
                End If
            Else
                If ChkBxGenericBody.Checked Then
                    If ChkGenericBody() Then Throw New System.ArgumentException()
                Else
                    ' An unchecked body option stores A.nom as 0, just as an unchecked mounting
                    ' option stores Md.nom as 0.
                    ThisDoc.Comp.Dimens.A.nom = 0
                End If

                If ChkBxGenericMtg.Checked Then
                    If ChkGenericMtg() Then Throw New System.ArgumentException()
                    ' The mounting hole pattern and plating flag are stored only after
                    ' ChkGenericMtg passes, since a failure throws past them.
                    ThisDoc.Comp.Pins.Mpatrn = CInt(NumUDGenericMtgHolePatrn.Value)
                    ThisDoc.Comp.Misc.MPlate = ChkBxGenericMtgPlate.Checked
                Else
                    ThisDoc.Comp.Dimens.Md.nom = 0
                End If

                'If we got this far, no pin or other errors
                'Pin set validated
                If ChkGenericKey() Then Throw New System.ArgumentException()
                ' Kpatrn is stored only when the key check passes.
                ThisDoc.Comp.Pins.Kpatrn = CInt(NumUDGenericKeyHolePatrn.Value)

            End If


        Catch ex As Exception
            kRet = True
        End Try

        Return kRet
    End Function

    ''' <summary>
    ''' Reads the D-sub selections from the four generic combos into ThisDoc.Comp, then checks the
    ''' hole, height, body and mounting entries, bringing up the page of a failing section. Kd1.nom
    ''' is zeroed after the Try whatever the outcome.
    ''' </summary>
    Private Function ChkDsub() As Boolean

        Dim kRet As Boolean = False

        Try
            ThisDoc.Comp.Misc.BodyStyle = CboBxGeneric1.SelectedIndex

            ' MountStyle packs two bits: bit 0 is female (1) or male (0), and bit 1 is SMT (2) or
            ' through hole (0). Each combo clears or sets only its own bit, so from a stored 3,
            ' choosing male and then through hole gives 3 And 2 = 2, then 2 And 1 = 0.
            If CboBxGeneric1.SelectedIndex = 0 Then
                'Male
                ThisDoc.Comp.Misc.MountStyle = ThisDoc.Comp.Misc.MountStyle And 2 'bitwise complement
                'Male = 0, ThisComp.CompDimens.Misc.MountStyleLSBFemale = 1
            Else
                'Female
                ThisDoc.Comp.Misc.MountStyle = ThisDoc.Comp.Misc.MountStyle Or 1
            End If

            If CboBxGeneric2.SelectedIndex = 0 Then
                'Metric
                ThisDoc.Comp.Pins.PinOrder = 11
            Else 'Standard
                ThisDoc.Comp.Pins.PinOrder = 8
            End If

            If CboBxGeneric3.SelectedIndex = 0 Then
                'Thru hole
                ThisDoc.Comp.Misc.MountStyle = ThisDoc.Comp.Misc.MountStyle And 1 'bitwise complement
            Else
                'SMT
                ThisDoc.Comp.Misc.MountStyle = ThisDoc.Comp.Misc.MountStyle Or 2
            End If

            ' CInt converts the selected list item, so a non-numeric or empty selection ends in
            ' the Catch as a failure.
            ThisDoc.Comp.Pins.SigPos = CInt(CboBxGeneric4.SelectedItem)

            kRet = ChkGenericHole()
            kRet = kRet Or ChkGenericHeight()

            ' On a hole or height error the pins page is brought up and the rest is skipped. If
            ' that page is already showing, checking goes on to body and mounting.
            If kRet Then
                If ToolStripBtnGenericPins.Checked = False Then
                    ToolStripBtnGenericPins.PerformClick()
                    Exit Try
                End If
            End If

            ' Body and mounting failures switch to their page and end through the Catch, which
            ' sets kRet.
            If ChkGenericBody() Then
                If ToolStripBtnGenericBody.Checked = False Then
                    ToolStripBtnGenericBody.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

            If ChkGenericMtg() Then
                If ToolStripBtnGenericMtg.Checked = False Then
                    ToolStripBtnGenericMtg.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

        Catch ex As Exception
            kRet = True
        End Try

        ' This runs after the Try, so Kd1.nom is cleared on both success and failure.
        ThisDoc.Comp.Dimens.Kd1.nom = 0
        Return kRet
    End Function

    ''' <summary>
    ''' Validates USB entries through the D-sub path, after clearing MountStyle and storing the body
    ''' style. Hole and height results decide kRet, while a ChkDsub failure only brings up the pins
    ''' page. Body and mounting failures then switch pages and end in the Catch.
    ''' </summary>
    Private Function ChkUSB() As Boolean

        Dim kRet As Boolean = False

        Try
            ThisDoc.Comp.Misc.BodyStyle = CboBxGeneric1.SelectedIndex 'Body style

            'all USB is now female
            ThisDoc.Comp.Misc.MountStyle = 0 'clear all

            kRet = ChkGenericHole()
            kRet = kRet Or ChkGenericHeight()

            ' ChkDsub rewrites BodyStyle, PinOrder and SigPos from the combos, repeats the hole
            ' and height checks and zeroes Kd1.nom. Starting from MountStyle 0, its bit updates
            ' depend only on the current selections: indexes 1 and 1 give 0 Or 1 = 1, then 1 Or 2
            ' = 3.
            If ChkDsub() Then
                If ToolStripBtnGenericPins.Checked = False Then
                    ToolStripBtnGenericPins.PerformClick()
                    Exit Try
                End If
            End If

            If ChkGenericBody() Then
                If ToolStripBtnGenericBody.Checked = False Then
                    ToolStripBtnGenericBody.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

            If ChkGenericMtg() Then
                If ToolStripBtnGenericMtg.Checked = False Then
                    ToolStripBtnGenericMtg.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

        Catch ex As Exception
            kRet = True
        End Try

        ' Zeroed again after the Try, as ChkDsub does.
        ThisDoc.Comp.Dimens.Kd1.nom = 0
        Return kRet
    End Function

    ''' <summary>
    ''' Takes the mounting style straight from the first combo index and the pin count from the
    ''' second combo's item text, then checks hole and height, body, mounting and key in turn. Each
    ''' failing section after the pins is brought to the front through its tool strip button and
    ''' ends in the Catch. Unlike ChkDsub, this check includes the key section.
    ''' </summary>
    Private Function ChkRJ() As Boolean

        Dim kRet As Boolean = False

        Try
            ThisDoc.Comp.Misc.MountStyle = CboBxGeneric1.SelectedIndex

            ' With nothing selected, SelectedItem.ToString throws, as CInt does on non-numeric
            ' text. The Catch reports either case as a failure.
            ThisDoc.Comp.Pins.SigPos = CInt(CboBxGeneric2.SelectedItem.ToString)

            kRet = ChkGenericHole()
            kRet = kRet Or ChkGenericHeight()

            If kRet Then
                If ToolStripBtnGenericPins.Checked = False Then
                    ToolStripBtnGenericPins.PerformClick()
                    Exit Try
                End If
            End If

            If ChkGenericBody() Then
                If ToolStripBtnGenericBody.Checked = False Then
                    ToolStripBtnGenericBody.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

            If ChkGenericMtg() Then
                If ToolStripBtnGenericMtg.Checked = False Then
                    ToolStripBtnGenericMtg.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

            If ChkGenericKey() Then
                If ToolStripBtnGenericKey.Checked = False Then
                    ToolStripBtnGenericKey.PerformClick()
                    Throw New System.ArgumentException()
                End If
            End If

        Catch ex As Exception
            kRet = True
        End Try

        Return kRet
    End Function
#End Region

End Class
