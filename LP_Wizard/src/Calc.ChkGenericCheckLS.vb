' Validates the generic through-hole input tabs and the L and S lead-dimension fields of the Calc
' form, and copies each accepted value into ThisDoc.Comp. Each checker reads a text box and asks a
' Messages routine for an error string. It shows that string with ErrorProvider1, where an empty
' string clears the mark, and on success stores the value through CurUnit_str_2_mm_n with
' ThisDoc.Unit. The checkers return True when a required value fails, and their Catch blocks turn
' any exception into True as well. ChkSHdr runs the pin, hole, height, body and mounting checks in
' order, and clicks a toolbar button to bring up the tab of a group that failed.
Imports LGS.Part

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Global Variable declaration"

#End Region

#Region "Check input Values"

    ''' <summary>
    ''' Entry check for the generic tabs, returning True when the input is not accepted. Pins, hole
    ''' and height are checked as one group first. Body and mounting are reached only when that
    ''' group passes or its tab is already selected.
    ''' </summary>
    Private Function ChkSHdr() As Boolean
        Dim c As Boolean = False

        Try
            ' SelectedIndex is stored as it is, so -1 is stored when nothing is selected in the
            ' combo.
            ThisDoc.Comp.Misc.MountStyle = Me.CboBxGeneric1.SelectedIndex

            ' A single-pin part, for example Row 1 and Col 1, gets PinOrder -1 instead of the
            ' spinner value. Row and Col here are the values already in the document, before
            ' ChkGenericPins below rewrites them from the text boxes.
            If ThisDoc.Comp.Pins.Row * ThisDoc.Comp.Pins.Col = 1 Then
                ThisDoc.Comp.Pins.PinOrder = -1
            Else
                ThisDoc.Comp.Pins.PinOrder = CType(Me.NumUDGenericPinPatrn.Value, Integer)
            End If

            ' Or, unlike OrElse, evaluates both operands. All three checks therefore run and mark
            ' every bad box, even after the first one has failed.
            c = c Or ChkGenericPins()
            c = c Or ChkGenericHole()
            c = c Or ChkGenericHeight()

            ' When the group failed and its tab is not selected, the click brings the tab up and
            ' the method returns at once, without checking body or mounting.
            If c AndAlso Not Me.ToolStripBtnGenericPins.Checked Then
                Me.ToolStripBtnGenericPins.PerformClick()
                Return c
            End If

            ' The throw lands in the Catch below, which is what sets the result to True when a
            ' body failure opened its tab. After a body throw, ChkGenericMtg is not called.
            If ChkGenericBody() AndAlso Not Me.ToolStripBtnGenericBody.Checked Then
                Me.ToolStripBtnGenericBody.PerformClick()
                Throw New ArgumentException()
            End If

            If ChkGenericMtg() AndAlso Not Me.ToolStripBtnGenericMtg.Checked Then
                Me.ToolStripBtnGenericMtg.PerformClick()
                Throw New ArgumentException()
            End If

        Catch ex As Exception
            ' Reached by the deliberate throws above as well as by real exceptions; both end as a
            ' True result.
            c = True
        End Try

        Return c

    End Function

    ''' <summary>
    ''' Checks the pitches, the position count and the row count. A pitch is required only along a
    ''' dimension with more than one pin, judged from the Row and Col already stored. For example,
    ''' with Row 1 the row pitch box is neither checked nor stored.
    ''' </summary>
    Private Function ChkGenericPins() As Boolean
        Dim c As Boolean = False

        Try
            Dim errString As String

            If ThisDoc.Comp.Pins.Row > 1 Then
                errString = Messages.ChkNotZero(Me.TxtBxGenericRowPitch.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericRowPitch, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.PitchRow = CurUnit_str_2_mm_n(Me.TxtBxGenericRowPitch.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            End If

            If ThisDoc.Comp.Pins.Col > 1 Then
                errString = Messages.ChkNotZero(Me.TxtBxGenericPosPitch.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericPosPitch, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.PitchCol = CurUnit_str_2_mm_n(Me.TxtBxGenericPosPitch.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            End If

            errString = Messages.ChkNotZero(Me.TxtBxGenericPosCnt.Text)
            Me.ErrorProvider1.SetError(Me.TxtBxGenericPosCnt, errString)
            If errString = "" Then
                ' The text is assigned to Col by implicit conversion. Text that cannot convert
                ' throws, and the Catch turns that into True.
                ThisDoc.Comp.Pins.Col = Me.TxtBxGenericPosCnt.Text
            Else
                c = True
            End If

            ' The row count is read only when the pin-number combo is on its first entry;
            ' otherwise Row keeps its stored value.
            If Me.CboBxGenericPinNo.SelectedIndex = 0 Then
                errString = Messages.ChkNotZero(Me.TxtBxGenericRowCnt.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericRowCnt, errString)
                If errString = "" Then
                    ThisDoc.Comp.Pins.Row = Me.TxtBxGenericRowCnt.Text
                Else
                    c = True
                End If
            End If

        Catch ex As Exception
            c = True
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Maps the offset-pins combo to OsPin: index 1 gives 1, index 2 gives -1, and anything else,
    ''' including no selection, gives 0.
    ''' </summary>
    Private Function ChkGenericPinOS() As Boolean
        Dim c As Boolean = False

        Try
            Select Case Me.CboBxGenericOSPins.SelectedIndex
                Case 1
                    ThisDoc.Comp.Pins.OsPin = 1
                Case 2
                    ThisDoc.Comp.Pins.OsPin = -1
                Case Else
                    ThisDoc.Comp.Pins.OsPin = 0
            End Select

            ' The position offset goes through ChkIsNum rather than ChkNotZero or ChkNotNeg, which
            ' the other boxes use, and is stored in W1.nom.
            Dim errString As String = Messages.ChkIsNum(Me.TxtBxGenericPosOffset.Text)
            Me.ErrorProvider1.SetError(Me.TxtBxGenericPosOffset, errString)
            If errString = "" Then
                ThisDoc.Comp.Dimens.W1.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericPosOffset.Text, ThisDoc.Unit)
            Else
                c = True
            End If

        Catch ex As Exception
            c = True
        End Try
        Return c
    End Function

    ''' <summary>
    ''' The hole diameter must pass ChkNotZero and is stored as d2.nom.
    ''' </summary>
    Private Function ChkGenericHole() As Boolean
        Dim c As Boolean = False
        Try


            Dim errString As String
            errString = Messages.ChkNotZero(Me.TxtBxGenericd.Text)
            Me.ErrorProvider1.SetError(Me.TxtBxGenericd, errString)
            If errString = "" Then
                ThisDoc.Comp.Dimens.d2.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericd.Text, ThisDoc.Unit)
            Else
                c = True
            End If
        Catch ex As Exception
            c = True
        End Try

        Return c
    End Function

    ''' <summary>
    ''' The height must pass ChkNotNeg and is stored in H1.nom.
    ''' </summary>
    Private Function ChkGenericHeight() As Boolean
        Dim c As Boolean = False
        Try


            Dim errString As String
            errString = Messages.ChkNotNeg(Me.TxtBxGenericH.Text)
            Me.ErrorProvider1.SetError(Me.TxtBxGenericH, errString)
            If errString = "" Then
                ThisDoc.Comp.Dimens.H1.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericH.Text, ThisDoc.Unit)
            Else
                c = True
            End If
        Catch ex As Exception
            c = True
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Body outline check. With the body box unchecked, only A.nom is reset to 0; B, Ab and Ba keep
    ''' their last values.
    ''' </summary>
    Private Function ChkGenericBody() As Boolean
        Dim c As Boolean = False

        Try
            If Not Me.ChkBxGenericBody.Checked Then
                ThisDoc.Comp.Dimens.A.nom = 0
            Else
                Dim errString As String
                errString = Messages.ChkNotNeg(Me.TxtBxGenericA.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericA, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.A.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericA.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                errString = Messages.ChkNotNeg(Me.TxtBxGenericB.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericB, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.B.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericB.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                ' Ab and Ba are optional. A value that fails ChkIsNum sets the matching Missing
                ' flag instead of showing an error or changing the result, and the old nom stays
                ' in place.
                errString = Messages.ChkIsNum(Me.TxtBxGenericAb.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.AbMissing = False
                    ThisDoc.Comp.Dimens.Ab.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericAb.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.AbMissing = True
                End If

                errString = Messages.ChkIsNum(Me.TxtBxGenericBa.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.BaMissing = False
                    ThisDoc.Comp.Dimens.Ba.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericBa.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.BaMissing = True
                End If

                ' The body tab is also opened from ChkSHdr. The Checked test means the button is
                ' clicked only while its tab is not already selected.
                If c AndAlso Not Me.ToolStripBtnGenericBody.Checked Then
                    Me.ToolStripBtnGenericBody.PerformClick()
                End If
            End If
        Catch ex As Exception
            c = True
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Mounting-hole check. When mounting is unchecked, only Md.nom is cleared. When it is checked,
    ''' the hole pattern comes from the spinner, MA and MB must not be negative, and Md must be
    ''' nonzero. M1a and M1b are optional, like Ab and Ba in the body check.
    ''' </summary>
    Private Function ChkGenericMtg() As Boolean
        Dim c As Boolean = False

        Try
            If Not Me.ChkBxGenericMtg.Checked Then
                ThisDoc.Comp.Dimens.Md.nom = 0
            Else
                ' The spinner's Decimal value is assigned to Mpatrn by implicit conversion.
                ThisDoc.Comp.Pins.Mpatrn = Me.NumUDGenericMtgHolePatrn.Value

                Dim errString As String
                errString = Messages.ChkNotNeg(Me.TxtBxGenericMA.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericMA, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.MA.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericMA.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                errString = Messages.ChkNotNeg(Me.TxtBxGenericMB.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericMB, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.MB.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericMB.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                errString = Messages.ChkIsNum(Me.TxtBxGenericM1a.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Ma1Missing = False
                    ThisDoc.Comp.Dimens.M1a.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericM1a.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.Ma1Missing = True
                End If

                errString = Messages.ChkIsNum(Me.TxtBxGenericM1b.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Mb1Missing = False
                    ThisDoc.Comp.Dimens.M1b.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericM1b.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.Mb1Missing = True
                End If

                errString = Messages.ChkNotZero(Me.TxtBxGenericMd.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericMd, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Md.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericMd.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                ' MPlate is copied only when every required mounting field passed. After any
                ' failure, or with mounting unchecked, it keeps its previous value.
                If c Then
                    If Not Me.ToolStripBtnGenericMtg.Checked Then
                        Me.ToolStripBtnGenericMtg.PerformClick()
                    End If
                Else
                    ThisDoc.Comp.Misc.MPlate = Me.ChkBxGenericMtgPlate.Checked
                End If
            End If
        Catch ex As Exception
            c = True
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Key-hole check with the same shape as ChkGenericMtg, plus a second diameter, Kd2, that is
    ''' required only when Kpatrn is above 0. Otherwise Kd2.nom is set to 0.
    ''' </summary>
    Private Function ChkGenericKey() As Boolean
        Dim c As Boolean = False

        Try
            If Not Me.ChkBxGenericKey.Checked Then
                ThisDoc.Comp.Dimens.Kd1.nom = 0
            Else
                ThisDoc.Comp.Pins.Kpatrn = Me.NumUDGenericKeyHolePatrn.Value

                Dim errString As String
                errString = Messages.ChkNotNeg(Me.TxtBxGenericKA.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericKA, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.KA.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericKA.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                errString = Messages.ChkNotNeg(Me.TxtBxGenericKB.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericKB, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.KB.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericKB.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                errString = Messages.ChkIsNum(Me.TxtBxGenericK1a.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Ka1Missing = False
                    ThisDoc.Comp.Dimens.K1a.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericK1a.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.Ka1Missing = True
                End If

                errString = Messages.ChkIsNum(Me.TxtBxGenericK1b.Text)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Kb1Missing = False
                    ThisDoc.Comp.Dimens.K1b.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericK1b.Text, ThisDoc.Unit)
                Else
                    ThisDoc.Comp.Dimens.Kb1Missing = True
                End If

                errString = Messages.ChkNotZero(Me.TxtBxGenericKd1.Text)
                Me.ErrorProvider1.SetError(Me.TxtBxGenericKd1, errString)
                If errString = "" Then
                    ThisDoc.Comp.Dimens.Kd1.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericKd1.Text, ThisDoc.Unit)
                Else
                    c = True
                End If

                If ThisDoc.Comp.Pins.Kpatrn > 0 Then
                    errString = Messages.ChkNotZero(Me.TxtBxGenericKd2.Text)
                    Me.ErrorProvider1.SetError(Me.TxtBxGenericKd2, errString)
                    If errString = "" Then
                        ThisDoc.Comp.Dimens.Kd2.nom = CurUnit_str_2_mm_n(Me.TxtBxGenericKd2.Text, ThisDoc.Unit)
                    Else
                        c = True
                    End If

                    ' The tab switch sits inside the Kpatrn branch. With Kpatrn at 0 or below, a
                    ' failure still returns True but does not open the key tab.
                    If c Then
                        If Not Me.ToolStripBtnGenericKey.Checked Then
                            Me.ToolStripBtnGenericKey.PerformClick()
                        End If
                    End If
                Else
                    ThisDoc.Comp.Dimens.Kd2.nom = 0
                End If

            End If
        Catch ex As Exception
            c = True
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Validates lead lengths L1 and L2 under the Globals.Check flags. NomTol chooses whether the
    ''' nominal and tolerance boxes or the min and max boxes are checked.
    ''' </summary>
    Private Function CheckL() As Boolean
        Dim CL As Messages.sErrHndl
        Dim c As Boolean = False

        Try
            If Globals.Check.L1 Then

                If Globals.Check.NomTol Then
                    CL = Messages.ChkTol(Me.TxtBxL1NomTol.Text, _
                                         Me.TxtBxL1tolM.Text, _
                                         Me.TxtBxL1tolP.Text, _
                                         Messages.Ignor.None)
                    ' CL.focus picks which of the three boxes gets the message. A focus value
                    ' outside 0 to 2 marks none of them, though CL.Desc still decides the result
                    ' below.
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxL1NomTol, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxL1tolM, CL.Desc)
                        Case 2
                            Me.ErrorProvider1.SetError(Me.TxtBxL1tolP, CL.Desc)
                    End Select
                Else
                    CL = Messages.ChkMinMax(Me.TxtBxL1min.Text, Me.TxtBxL1max.Text)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxL1min, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxL1max, CL.Desc)
                    End Select
                End If

                ' In both modes the stored limits are read from the min and max boxes, not from
                ' the nominal and tolerance boxes that were checked.
                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.L1.min = CurUnit_str_2_mm_n(Me.TxtBxL1min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.L1.max = CurUnit_str_2_mm_n(Me.TxtBxL1max.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            ElseIf Globals.Check.L1nom Then
                If Globals.Check.NomTol Then
                    CL.Desc = Messages.ChkNotZero(Me.TxtBxL1NomTol.Text)
                    Me.ErrorProvider1.SetError(Me.TxtBxL1NomTol, CL.Desc)
                Else
                    CL.Desc = Messages.ChkNotZero(Me.TxtBxLnom.Text)
                    Me.ErrorProvider1.SetError(Me.TxtBxLnom, CL.Desc)
                End If
                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.L1.nom = CurUnit_str_2_mm_n(Me.TxtBxLnom.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            Else
                ' With neither L1 flag set, the limits are zeroed and L1.nom is left as it was.
                ThisDoc.Comp.Dimens.L1.min = 0
                ThisDoc.Comp.Dimens.L1.max = 0
            End If

            ' L2 follows the L1 pattern, but it has no nominal-only case and no reset when its
            ' flag is off.
            If Globals.Check.L2 Then
                If Globals.Check.NomTol Then
                    CL = Messages.ChkTol(Me.TxtBxL2nom.Text, _
                                         Me.TxtBxL2TolM.Text, _
                                         Me.TxtBxL2TolP.Text, _
                                         Messages.Ignor.None)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxL2nom, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxL2TolM, CL.Desc)
                        Case 2
                            Me.ErrorProvider1.SetError(Me.TxtBxL2TolP, CL.Desc)
                    End Select
                Else
                    CL = Messages.ChkMinMax(Me.TxtBxL2min.Text, Me.TxtBxL2max.Text)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxL2min, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxL2max, CL.Desc)
                    End Select
                End If

                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.L2.min = CurUnit_str_2_mm_n(Me.TxtBxL2min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.L2.max = CurUnit_str_2_mm_n(Me.TxtBxL2max.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            End If
        Catch ex As Exception
            c = True
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Validates lead spacing S: an optional nominal S1 plus the S1 and S2 limit pairs, each gated
    ''' by its own Globals.Check flag. It uses the same NomTol choice and focus routing as CheckL.
    ''' </summary>
    Private Function CheckS() As Boolean
        Dim CL As Messages.sErrHndl
        Dim c As Boolean = False
        Try
            If Globals.Check.Snom Then
                ' For TH_TO220 any numeric value passes, so 0 is accepted. Every other CalcType
                ' needs a nonzero value.
                Select Case CalcType
                    Case CompType.TH_TO220
                        CL.Desc = Messages.ChkIsNum(Me.TxtBxSnom.Text)
                    Case Else
                        CL.Desc = Messages.ChkNotZero(Me.TxtBxSnom.Text)
                End Select
                Me.ErrorProvider1.SetError(Me.TxtBxSnom, CL.Desc)
                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.S1.nom = CurUnit_str_2_mm_n(Me.TxtBxSnom.Text, ThisDoc.Unit)
                    ' Storing a nominal S1 also resets TC.nom to 0.
                    ThisDoc.Comp.Dimens.TC.nom = 0
                Else
                    c = True
                End If
            End If

            If Globals.Check.S1 Then
                If Globals.Check.NomTol Then
                    CL = Messages.ChkTol(Me.TxtBxS1NomTol.Text, _
                                         Me.TxtBxS1tolM.Text, _
                                         Me.TxtBxS1tolP.Text, _
                                         Messages.Ignor.None)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxS1NomTol, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxS1tolM, CL.Desc)
                        Case 2
                            Me.ErrorProvider1.SetError(Me.TxtBxS1tolP, CL.Desc)
                    End Select
                Else
                    CL = Messages.ChkMinMax(Me.TxtBxS1min.Text, Me.TxtBxS1max.Text)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxS1min, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxS1max, CL.Desc)
                    End Select
                End If


                ' As in CheckL, S1.min and S1.max come from the min and max boxes, whichever mode
                ' was checked.
                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.S1.min = CurUnit_str_2_mm_n(Me.TxtBxS1min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.S1.max = CurUnit_str_2_mm_n(Me.TxtBxS1max.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            End If

            ' S2 has no nominal-only case, and its values are left untouched when the S2 flag is
            ' off.
            If Globals.Check.S2 Then
                If Globals.Check.NomTol Then
                    CL = Messages.ChkTol(Me.TxtBxS2nom.Text, _
                                         Me.TxtBxS2TolM.Text, _
                                         Me.TxtBxS2TolP.Text, _
                                         Messages.Ignor.None)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxS2nom, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxS2TolM, CL.Desc)
                        Case 2
                            Me.ErrorProvider1.SetError(Me.TxtBxS2TolP, CL.Desc)
                    End Select
                Else
                    CL = Messages.ChkMinMax(Me.TxtBxS2min.Text, Me.TxtBxS2max.Text)
                    Select Case CL.focus
                        Case 0
                            Me.ErrorProvider1.SetError(Me.TxtBxS2min, CL.Desc)
                        Case 1
                            Me.ErrorProvider1.SetError(Me.TxtBxS2max, CL.Desc)
                    End Select
                End If

                If CL.Desc = "" Then
                    ThisDoc.Comp.Dimens.S2.min = CurUnit_str_2_mm_n(Me.TxtBxS2min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.S2.max = CurUnit_str_2_mm_n(Me.TxtBxS2max.Text, ThisDoc.Unit)
                Else
                    c = True
                End If
            End If
        Catch ex As Exception
            c = True
        End Try


        Return c
    End Function

#End Region

End Class
