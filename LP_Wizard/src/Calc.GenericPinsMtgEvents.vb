' Event handlers for the generic pin, mounting-hole and key-hole fields of the Calc form. Every
' TextChanged handler returns early while the shared InhibitInp flag is set; otherwise it calls
' ComponentChanged, and the count fields also validate their text and store it into
' ThisDoc.Comp.Pins. Each Leave handler converts the text from the current unit to millimetres
' with CurUnit_str_2_mm_n, stores it in a ThisDoc.Comp.Dimens member, and writes it back through
' mm_n_2CurUnit_str so the display is normalised. InhibitInp is raised around these programmatic
' text writes so the matching TextChanged handler does not run again. Pressing Enter in any field
' calls OK.
#Region " Imports "

Imports LibraryData

#End Region

Partial Public Class Calc
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Index 1 selects letter row labels; any other index selects numeric ones. The existing row
    ''' text is checked again under the newly chosen mode. An error from CheckAlpha or ChkNotZero
    ''' sets ChangeFP, which stops the pin pattern from being reassigned. An error in the position
    ''' count is shown but does not set ChangeFP.
    ''' </summary>
    Private Sub CboBxGenericPinNo_SelectedIndexChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles CboBxGenericPinNo.SelectedIndexChanged

        Dim Msg As String = ""
        Dim ChangeFP As Boolean
        ChangeFP = False

        Dim fmtHdrRowPins, fmtHdrPosPins, fmt123, fmtABC As String
        ' The row header label is the resource text plus a suffix that shows the chosen numbering
        ' style.
        fmtHdrRowPins = My.Resources.Rows & " "
        fmtHdrPosPins = My.Resources.Cols
        fmt123 = "(123..)"
        fmtABC = My.Resources.ABC

        Select Case CboBxGenericPinNo.SelectedIndex
            Case 1 'ABC
                LblGenericRows.Text = fmtHdrRowPins & fmtABC
                ' An empty row field is not validated, so switching modes on a blank form shows no
                ' error.
                If TxtBxGenericRowCnt.Text <> "" Then
                    Msg = CheckAlpha(TxtBxGenericRowCnt.Text)
                    ErrorProvider1.SetError(TxtBxGenericRowCnt, Msg)
                    If Msg <> "" Then
                        ChangeFP = True
                    End If
                End If
            Case Else '123
                LblGenericRows.Text = fmtHdrRowPins & fmt123
                If TxtBxGenericRowCnt.Text <> "" Then
                    Msg = Messages.ChkNotZero(TxtBxGenericRowCnt.Text)
                    ErrorProvider1.SetError(TxtBxGenericRowCnt, Msg)
                    If Msg <> "" Then
                        ChangeFP = True
                    End If
                End If
        End Select

        If TxtBxGenericPosCnt.Text <> "" Then
            Msg = Messages.ChkNotZero(TxtBxGenericPosCnt.Text)
            ErrorProvider1.SetError(TxtBxGenericPosCnt, Msg)
        End If

        ' The pin pattern is reassigned only when the row count is valid for the selected mode.
        ' For example, digits in the row field while in letter mode give a CheckAlpha message, and
        ' the pattern is left unchanged.
        If Not (ChangeFP) Then
            AssignHdrPinPatrn(-1, CboBxGenericPinNo.SelectedIndex, LblGenericPinPatrnImage, NumUDGenericPinPatrn)
        End If

        ' The numbering mode is stored before the InhibitInp check, so it is kept in step even
        ' when the combo box is changed by code.
        ThisDoc.Comp.Pins.AlphaNum = CboBxGenericPinNo.SelectedIndex

        If InhibitInp Then Exit Sub

        Select Case CalcType
            Case CompType.DSUB
        End Select

        ' ComponentChanged runs only for user changes, because programmatic updates have already
        ' exited at the InhibitInp check above.
        ComponentChanged()

    End Sub

    ''' <summary>
    ''' The error is cleared first, so stale messages disappear as soon as the text changes, even
    ''' while input is inhibited.
    ''' </summary>
    Private Sub TxtBxGenericRowCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericRowCnt.TextChanged
        ErrorProvider1.SetError(TxtBxGenericRowCnt, "")
        If InhibitInp Then Exit Sub

        ' ComponentChanged is called before validation, so any edit marks the component as changed
        ' even when the text turns out to be invalid.
        ComponentChanged()
        ' Row is reset to 0 before validation. Invalid text, or any text in letter mode, therefore
        ' leaves Row at 0 rather than at an old count.
        ThisDoc.Comp.Pins.Row = 0
        ' In letter mode the text is only checked by CheckAlpha. Row stays 0 and the phantom and
        ' size refresh below are skipped.
        If CboBxGenericPinNo.SelectedIndex = 1 Then
            ErrorProvider1.SetError(TxtBxGenericRowCnt, CheckAlpha(TxtBxGenericRowCnt.Text))
            Exit Sub
        End If

        Dim Msg As String = Messages.ChkNotZero(TxtBxGenericRowCnt.Text)

        ErrorProvider1.SetError(TxtBxGenericRowCnt, Msg)
        If Msg <> "" Then Exit Sub

        ' Only text that passed ChkNotZero reaches CInt. For example, "4" sets Row to 4 and then
        ' rebuilds the phantom and refreshes size B.
        ThisDoc.Comp.Pins.Row = CInt(TxtBxGenericRowCnt.Text)

        Make_GAPhantom()
        FillInHdrSizeB()

    End Sub

    ''' <summary>
    ''' On leaving the row count, the row pitch field is adjusted to match the stored row count, and
    ''' the pin pattern may be refreshed.
    ''' </summary>
    Private Sub TxtBxGenericRowCnt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericRowCnt.Leave

        If InhibitInp Then Exit Sub

        ' InhibitInp is raised so that writing the row pitch text does not run
        ' TxtBxGenericRowPitch_TextChanged, which would copy the value into the position pitch and
        ' call ComponentChanged.
        InhibitInp = True

        ' A single row has no row spacing, so PitchRow is forced to 0 and the field is locked. Row
        ' is set only from valid numeric text, so this branch is reached only in numeric mode with
        ' a count of 1.
        If ThisDoc.Comp.Pins.Row = 1 Then
            ThisDoc.Comp.Dimens.PitchRow = 0
            TxtBxGenericRowPitch.Text = ThisDoc.Comp.Dimens.PitchRow.ToString
            TxtBxGenericRowPitch.Enabled = False
        Else
            ' With more than one row, the row pitch starts as a copy of the position pitch when
            ' one exists. For example, a position pitch of 2.54 fills the row pitch with 2.54 and
            ' unlocks it.
            If TxtBxGenericPosPitch.Text <> "" Then
                TxtBxGenericRowPitch.Text = TxtBxGenericPosPitch.Text
                TxtBxGenericRowPitch.Enabled = True
            End If
        End If

        InhibitInp = False

        ' The pattern is refreshed only for these component types, and only when neither count
        ' field has an error message.
        Select Case CalcType
            Case CompType.GEN, CompType.SHDR, CompType.DSUB, CompType.RJ
                If ErrorProvider1.GetError(TxtBxGenericRowCnt) = "" And _
                        ErrorProvider1.GetError(TxtBxGenericPosCnt) = "" Then
                    AssignHdrPinPatrn(-1, CboBxGenericPinNo.SelectedIndex, LblGenericPinPatrnImage, NumUDGenericPinPatrn)
                End If
        End Select

    End Sub

    Private Sub TxtBxGenericRowCnt_Keydown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles TxtBxGenericRowCnt.KeyDown

        ' Enter in this field submits the whole form through OK, the same as in every other field
        ' here.
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    ''' <summary>
    ''' A row pitch typed by the user is mirrored into the position pitch, so one entry sets both
    ''' directions. Non-numeric text is neither mirrored nor reported through ComponentChanged.
    ''' </summary>
    Private Sub TxtBxGenericRowPitch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericRowPitch.TextChanged

        ErrorProvider1.SetError(TxtBxGenericRowPitch, "")
        If InhibitInp Then Exit Sub

        If Not (IsNumeric(TxtBxGenericRowPitch.Text)) Then
            Exit Sub
        End If

        ' The flag keeps TxtBxGenericPosPitch_TextChanged from running on the mirrored text.
        InhibitInp = True
        TxtBxGenericPosPitch.Text = TxtBxGenericRowPitch.Text
        InhibitInp = False

        ComponentChanged()

    End Sub
    ''' <summary>
    ''' This handler has no early exit on InhibitInp; it raises the flag itself. Both pitch fields
    ''' are converted and stored together, because the row field's TextChanged normally keeps them
    ''' equal.
    ''' </summary>
    Private Sub TxtBxGenericRowPitch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericRowPitch.Leave

        InhibitInp = True
        If IsNumeric(TxtBxGenericRowPitch.Text) Then
            ' Convert the displayed value from the document unit to millimetres, then write it
            ' back in the document unit so the field shows the normalised form.
            ThisDoc.Comp.Dimens.PitchRow = CurUnit_str_2_mm_n(TxtBxGenericRowPitch.Text, CInt(ThisDoc.Unit))
            TxtBxGenericRowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
            ' The position pitch text is converted here too, so PitchCol follows a row pitch edit
            ' even if the position field is never left.
            ThisDoc.Comp.Dimens.PitchCol = CurUnit_str_2_mm_n(TxtBxGenericPosPitch.Text, CInt(ThisDoc.Unit))
            TxtBxGenericPosPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        End If
        InhibitInp = False
    End Sub
    Private Sub TxtBxGenericRowPitch_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericRowPitch.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub


    ''' <summary>
    ''' The position count is always numeric; there is no letter mode for columns. Col is reset to 0
    ''' so invalid text leaves no old count behind. Valid text rebuilds the phantom and refreshes
    ''' size A.
    ''' </summary>
    Private Sub TxtBxGenericPosCnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosCnt.TextChanged

        ErrorProvider1.SetError(TxtBxGenericPosCnt, "")
        If InhibitInp Then Exit Sub

        ComponentChanged()
        ThisDoc.Comp.Pins.Col = 0
        Dim Msg As String = Messages.ChkNotZero(TxtBxGenericPosCnt.Text)
        ErrorProvider1.SetError(TxtBxGenericPosCnt, Msg)
        If Msg <> "" Then Exit Sub
        ThisDoc.Comp.Pins.Col = CInt(TxtBxGenericPosCnt.Text)

        Make_GAPhantom()
        FillInHdrSizeA()

    End Sub
    ''' <summary>
    ''' This mirrors the row count Leave. A single position forces PitchCol to 0 and locks the
    ''' field.
    ''' </summary>
    Private Sub TxtBxGenericPosCnt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosCnt.Leave

        If InhibitInp Then Exit Sub

        InhibitInp = True

        If ThisDoc.Comp.Pins.Col = 1 Then

            ThisDoc.Comp.Dimens.PitchCol = 0
            TxtBxGenericPosPitch.Text = ThisDoc.Comp.Dimens.PitchCol.ToString
            TxtBxGenericPosPitch.Enabled = False
        Else
            ' Unlike the row branch, the position pitch text is not copied from the row pitch. The
            ' field is only unlocked when a row pitch exists.
            If TxtBxGenericRowPitch.Text <> "" Then
                TxtBxGenericPosPitch.Enabled = True
            End If
        End If

        InhibitInp = False

        ' Same guard as the row count Leave: the pattern refreshes only for these types and only
        ' when both counts are free of errors.
        Select Case CalcType
            Case CompType.GEN, CompType.SHDR, CompType.DSUB, CompType.RJ
                If ErrorProvider1.GetError(TxtBxGenericRowCnt) = "" And _
                        ErrorProvider1.GetError(TxtBxGenericPosCnt) = "" Then
                    AssignHdrPinPatrn(-1, CboBxGenericPinNo.SelectedIndex, LblGenericPinPatrnImage, NumUDGenericPinPatrn)
                End If
        End Select

    End Sub
    Private Sub TxtBxGenericPosCnt_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericPosCnt.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    ''' <summary>
    ''' Position pitch edits are not mirrored back into the row pitch. ComponentChanged is called
    ''' with InhibitInp raised, so any control text it sets does not re-enter the handlers here.
    ''' </summary>
    Private Sub TxtBxGenericPosPitch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosPitch.TextChanged

        ErrorProvider1.SetError(TxtBxGenericPosPitch, "")
        If InhibitInp Then Exit Sub
        If Not (IsNumeric(TxtBxGenericPosPitch.Text)) Then
            Exit Sub
        End If
        InhibitInp = True
        ComponentChanged()
        InhibitInp = False

    End Sub
    ''' <summary>
    ''' Only PitchCol is stored here. The round trip through millimetres reformats the text in the
    ''' current unit.
    ''' </summary>
    Private Sub TxtBxGenericPosPitch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosPitch.Leave
        InhibitInp = True
        If IsNumeric(TxtBxGenericPosPitch.Text) Then
            ThisDoc.Comp.Dimens.PitchCol = CurUnit_str_2_mm_n(TxtBxGenericPosPitch.Text, CInt(ThisDoc.Unit))
            TxtBxGenericPosPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        End If
        InhibitInp = False
    End Sub
    Private Sub TxtBxGenericPosPitch_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericPosPitch.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    ''' <summary>
    ''' A change in this combo box only marks the component as changed; its value is not stored
    ''' here.
    ''' </summary>
    Private Sub CboBxGenericOSPins_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxGenericOSPins.SelectedIndexChanged

        If InhibitInp Then Exit Sub
        ComponentChanged()

    End Sub

    ''' <summary>
    ''' The offset text only marks a change here. It is stored in W1.nom when the field is left.
    ''' </summary>
    Private Sub TxtBxGenericPosOffset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosOffset.TextChanged

        ErrorProvider1.SetError(TxtBxGenericPosOffset, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()

    End Sub
    ''' <summary>
    ''' Despite its name, this handler is bound to TxtBxGenericPosOffset. It stores that field's
    ''' value, in millimetres, into W1.nom.
    ''' </summary>
    Private Sub TxtBxGenericRowOffset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericPosOffset.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericPosOffset.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.nom = CurUnit_str_2_mm_n(TxtBxGenericPosOffset.Text, CInt(ThisDoc.Unit))
            TxtBxGenericPosOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericRowOffset_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericPosOffset.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    ''' <summary>
    ''' The d field feeds Dimens.d2.nom when it is left.
    ''' </summary>
    Private Sub TxtBxGenericd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericd.TextChanged
        ErrorProvider1.SetError(TxtBxGenericd, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericd.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericd.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.d2.nom = CurUnit_str_2_mm_n(TxtBxGenericd.Text, CInt(ThisDoc.Unit))
            TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericd_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericd.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    Private Sub TxtBxGenericH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericH.TextChanged
        ErrorProvider1.SetError(TxtBxGenericH, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Unlike the other dimension fields, H is stored as the maximum of H1 rather than its nominal
    ''' value.
    ''' </summary>
    Private Sub TxtBxGenericH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericH.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericH.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.H1.max = CurUnit_str_2_mm_n(TxtBxGenericH.Text, CInt(ThisDoc.Unit))
            TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericH_KeyDown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericH.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    ''' <summary>
    ''' A, B, Ba and Ab do not clear an error-provider message on change, unlike the other fields
    ''' here.
    ''' </summary>
    Private Sub TxtBxGenericA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericA.TextChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' On leaving, A is stored as A.nom in millimetres and redisplayed in the current unit. B, Ba
    ''' and Ab follow the same pattern with their own members.
    ''' </summary>
    Private Sub TxtBxGenericA_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericA.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericA.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.A.nom = CurUnit_str_2_mm_n(TxtBxGenericA.Text, CInt(ThisDoc.Unit))
            TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericA_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericA.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    Private Sub TxtBxGenericB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericB.TextChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericB.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericB.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.B.nom = CurUnit_str_2_mm_n(TxtBxGenericB.Text, CInt(ThisDoc.Unit))
            TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
            InhibitInp = False
        End If

    End Sub
    Private Sub TxtBxGenericB_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericB.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub


    Private Sub TxtBxGenericBa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericBa.TextChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericBa_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericBa.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericBa.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Ba.nom = CurUnit_str_2_mm_n(TxtBxGenericBa.Text, CInt(ThisDoc.Unit))
            TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericBa_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericBa.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    Private Sub TxtBxGenericAb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericAb.TextChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericAb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericAb.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericAb.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Ab.nom = CurUnit_str_2_mm_n(TxtBxGenericAb.Text, CInt(ThisDoc.Unit))
            TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericAb_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericAb.KeyDown

        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed

    End Sub

    ''' <summary>
    ''' The pattern change is reported first, then ChangeMtgPP resets the dependent fields and the
    ''' image.
    ''' </summary>
    Private Sub NumUDGenericMtgHolePatrn_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDGenericMtgHolePatrn.ValueChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
        ChangeMtgPP()
    End Sub

    ''' <summary>
    ''' The mounting-hole panels are reset, and then fields that do not apply to the selected
    ''' pattern are set to "0" and locked. Clearing the texts runs their TextChanged handlers, which
    ''' call ComponentChanged unless input is inhibited.
    ''' </summary>
    Private Sub ChangeMtgPP()

        PnlGenericMA.Enabled = True
        PnlGenericMB.Enabled = True
        TxtBxGenericMA.Text = ""
        TxtBxGenericMB.Text = ""
        TxtBxGenericM1a.Text = ""
        TxtBxGenericM1b.Text = ""

        ' ShowGenericPictr is called before the pattern-specific image is set, so the
        ' mounting-hole image chosen below is the last one written in this method.
        ShowGenericPictr()

        Select Case CalcType
            Case CompType.DSUB

                ' For DSUB the image list index is not the pattern value. Pattern 0 uses image 1
                ' and locks MB; any other value uses image 5 and leaves both panels enabled.
                Select Case NumUDGenericMtgHolePatrn.Value
                    Case 0
                        LblGenericMtgHolePatrnImage.Image = ImgLstGenericHolePatrn.Images(1)
                        TxtBxGenericMB.Text = "0"
                        PnlGenericMB.Enabled = False
                    Case Else
                        LblGenericMtgHolePatrnImage.Image = ImgLstGenericHolePatrn.Images(5)  '4-40, Post, Press-Fit
                End Select

                If InhibitInp Then Exit Sub
            Case Else
                ' For other types the pattern value is used directly as the image index. For
                ' example, value 3 shows image 3 and locks MA at 0. Value 2 has no case below, so
                ' both MA and MB stay editable.
                LblGenericMtgHolePatrnImage.Image = ImgLstGenericHolePatrn.Images(CInt(NumUDGenericMtgHolePatrn.Value))
                Select Case NumUDGenericMtgHolePatrn.Value
                    ' Pattern 0 locks both offsets at 0; pattern 1 locks only MB.
                    Case 0
                        TxtBxGenericMB.Text = "0"
                        PnlGenericMB.Enabled = False
                        TxtBxGenericMA.Text = "0"
                        PnlGenericMA.Enabled = False
                    Case 1
                        TxtBxGenericMB.Text = "0"
                        PnlGenericMB.Enabled = False
                    Case 3
                        TxtBxGenericMA.Text = "0"
                        PnlGenericMA.Enabled = False
                End Select
                If InhibitInp Then Exit Sub
        End Select

    End Sub
    Private Sub TxtBxGenericMA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMA.TextChanged
        ErrorProvider1.SetError(TxtBxGenericMA, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' MA, MB, M1a, M1b and Md each store their converted value in the member of the same name in
    ''' Dimens when the field is left.
    ''' </summary>
    Private Sub TxtBxGenericMA_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMA.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericMA.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.MA.nom = CurUnit_str_2_mm_n(TxtBxGenericMA.Text, CInt(ThisDoc.Unit))
            TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericMA_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericMA.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    Private Sub TxtBxGenericMB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMB.TextChanged
        ErrorProvider1.SetError(TxtBxGenericMB, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericMB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMB.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericMB.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.MB.nom = CurUnit_str_2_mm_n(TxtBxGenericMB.Text, CInt(ThisDoc.Unit))
            TxtBxGenericMB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MB.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericMB_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericMB.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    Private Sub TxtBxGenericM1a_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericM1a.TextChanged
        ErrorProvider1.SetError(TxtBxGenericM1a, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericM1a_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericM1a.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericM1a.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.M1a.nom = CurUnit_str_2_mm_n(TxtBxGenericM1a.Text, CInt(ThisDoc.Unit))
            TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
            InhibitInp = False
        End If

    End Sub
    Private Sub TxtBxGenericM1a_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericM1a.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub


    Private Sub TxtBxGenericM1b_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericM1b.TextChanged
        ErrorProvider1.SetError(TxtBxGenericM1b, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericM1b_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericM1b.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericM1b.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.M1b.nom = CurUnit_str_2_mm_n(TxtBxGenericM1b.Text, CInt(ThisDoc.Unit))
            TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericM1b_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericM1b.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    Private Sub TxtBxGenericMd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMd.TextChanged
        ErrorProvider1.SetError(TxtBxGenericMd, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxGenericMd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericMd.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericMd.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Md.nom = CurUnit_str_2_mm_n(TxtBxGenericMd.Text, CInt(ThisDoc.Unit))
            TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericMd_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericMd.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

    ''' <summary>
    ''' The plate flag is stored only for user changes; while input is inhibited neither
    ''' ComponentChanged nor the store runs.
    ''' </summary>
    Private Sub ChkBxGenericMtgPlate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxGenericMtgPlate.CheckedChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
        ThisDoc.Comp.Misc.MPlate = ChkBxGenericMtgPlate.Checked
    End Sub

    ''' <summary>
    ''' This handler is bound to the key-hole pattern control. It reports the change and then resets
    ''' the key-hole fields through ChangeKeyPP.
    ''' </summary>
    Private Sub NumUDGenericKeyPinPatrn_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDGenericKeyHolePatrn.ValueChanged
        If InhibitInp Then Exit Sub
        ComponentChanged()
        ChangeKeyPP()
    End Sub

    ''' <summary>
    ''' Unlike ChangeMtgPP there is no DSUB case, and the image index always equals the pattern
    ''' value. Pattern 0 also locks Kd2 at 0, along with KA and KB.
    ''' </summary>
    Private Sub ChangeKeyPP()

        LblGenericKeyHolePatrnImage.Image = ImgLstGenericHolePatrn.Images(CInt(NumUDGenericKeyHolePatrn.Value))
        PnlGenericKA.Enabled = True
        PnlGenericKB.Enabled = True
        PnlGenericKd2.Enabled = True
        TxtBxGenericKA.Text = ""
        TxtBxGenericKB.Text = ""
        TxtBxGenericK1a.Text = ""
        TxtBxGenericK1b.Text = ""
        TxtBxGenericKd2.Text = ""

        ShowGenericPictr()

        Select Case NumUDGenericKeyHolePatrn.Value
            Case 0
                TxtBxGenericKB.Text = "0"
                PnlGenericKB.Enabled = False
                TxtBxGenericKA.Text = "0"
                PnlGenericKA.Enabled = False
                TxtBxGenericKd2.Text = "0"
                PnlGenericKd2.Enabled = False
            Case 1
                TxtBxGenericKB.Text = "0"
                PnlGenericKB.Enabled = False
            ' Pattern 3 locks only KA. Pattern 2 and any higher value leave all three key-hole
            ' panels enabled.
            Case 3
                TxtBxGenericKA.Text = "0"
                PnlGenericKA.Enabled = False
        End Select
        If InhibitInp Then Exit Sub

    End Sub

    Private Sub TxtBxGenericKA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKA.TextChanged
        ErrorProvider1.SetError(TxtBxGenericKA, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' KA is stored as KA.nom in millimetres and redisplayed in the current unit, the same as the
    ''' other dimension fields.
    ''' </summary>
    Private Sub TxtBxGenericKA_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKA.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericKA.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.KA.nom = CurUnit_str_2_mm_n(TxtBxGenericKA.Text, CInt(ThisDoc.Unit))
            TxtBxGenericKA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KA.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxGenericKA_Keydown( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericKA.KeyDown
        If e.KeyCode = Keys.Enter Then OK()     'Check for Enter Key Pressed
    End Sub

End Class
