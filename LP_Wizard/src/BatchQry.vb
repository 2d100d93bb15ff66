''' <summary>
''' A dialog that gathers batch-processing options into the shared MultiPtOpt object and reports
''' through its Cancel flag whether the user confirmed. Control state cascades in a fixed chain: the
''' default/original choice sets the naming choice, the naming choice sets the global-environment
''' check box, and that check box fills and presets the environment and fabrication-level combo
''' boxes. Load runs the chain once with InhibitInp set so the change handlers do not rerun it. Each
''' combo box has a "Select" placeholder at index 0, so stored values are the selected index minus
''' one, and -1 means no global value.
''' </summary>
Public Class BatchQry
    ''' <summary>
    ''' True only while Load sets controls itself, so the CheckedChanged handlers skip their
    ''' cascades until Load has run SetDflts, UpdateName and SetEnviron.
    ''' </summary>
    Dim InhibitInp As Boolean

    '**********************************************************************************
    ' Initialize form display data
    '**********************************************************************************
    Private Sub BatchQry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cancel starts true, so closing by the Cancel button or the window frame reports a
        ' cancel; only a completed Continue clears it.
        MultiPtOpt.Cancel = True
        InhibitInp = True

        RadioButtonOrig.Checked = True

        ' Order matters: SetDflts chooses the naming radio button, UpdateName reads it to set
        ' ChkBxGlblEnv, and SetEnviron reads that check box to fill the combo boxes.
        SetDflts()
        UpdateName()
        SetEnviron()

        InhibitInp = False

        ButtonCancel.Select()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonContinue.Click
        If RadioButtonDflt.Checked Then
            MultiPtOpt.KeepStg = False
        Else
            MultiPtOpt.KeepStg = True
        End If

        ' Suffixes are cleared first so that only the update-name branch carries the text box
        ' values forward.
        MultiPtOpt.OldeSufx = ""
        MultiPtOpt.OldfSufx = ""
        If RadioButtonNewName.Checked Then
            MultiPtOpt.KeepName = False
            If ChkBxHinName.Checked Then
                MultiPtOpt.HinName = True
            Else
                MultiPtOpt.HinName = False
            End If
        ElseIf RadioButtonUpdateName.Checked Then
            MultiPtOpt.KeepName = True
            MultiPtOpt.NewGlblSfx = True
            MultiPtOpt.OldeSufx = TxtBxeSfx.Text
            MultiPtOpt.OldfSufx = TxtBxfSfx.Text
        Else
            MultiPtOpt.KeepName = True
            MultiPtOpt.NewGlblSfx = False
        End If

        ' The check boxes mean "replace", so each Keep flag is their inverse.
        MultiPtOpt.KeepDesc = Not ChkBxDesc.Checked
        MultiPtOpt.KeepStacks = Not ChkBxPadstacks.Checked

        If ChkBxGlblEnv.Checked Then
            ' Index 0 is the "Select" placeholder and -1 is no selection, so anything below 1 is
            ' not a real choice. Exit Sub leaves the form open with Cancel still true.
            If CboBxEnviron.SelectedIndex < 1 Then
                MsgBox(My.Resources.SelectAnEnvironmentToApplyGlobally, MsgBoxStyle.Exclamation, FormHdrText)
                CboBxEnviron.Select()
                Exit Sub
            End If
            ' For example, "Nominal" at index 2 is stored as 1.
            MultiPtOpt.MPEnviron = CboBxEnviron.SelectedIndex - 1
            If CboBxFabLvl.SelectedIndex < 1 Then
                MsgBox(My.Resources.SelectAFabLevelToApplyGlobally, MsgBoxStyle.Exclamation, FormHdrText)
                CboBxFabLvl.Select()
                Exit Sub
            End If
            MultiPtOpt.MPFabLvl = CboBxFabLvl.SelectedIndex - 1
        Else
            MultiPtOpt.MPEnviron = -1
            MultiPtOpt.MPFabLvl = -1
        End If

        MultiPtOpt.Cancel = False
        Me.Close()
    End Sub

    '**********************************************************************************
    ' Implement control defaults
    '**********************************************************************************
    Private Sub RadioButtonDflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDflt.CheckedChanged
        If InhibitInp Then Exit Sub

        SetDflts()
    End Sub
    Private Sub SetDflts()
        ' Checking a radio button here fires its own CheckedChanged handler, which runs UpdateName
        ' unless InhibitInp is set.
        If RadioButtonDflt.Checked Then
            PanelDefaults.Enabled = True
            PanelGlobal.Enabled = True
            RadioButtonUpdateName.Checked = True
            ChkBxDesc.Checked = True
            ChkBxPadstacks.Checked = True
        Else
            PanelGlobal.Enabled = False
            PanelDefaults.Enabled = False
            RadioButtonKeepName.Checked = True
            ChkBxDesc.Checked = False
            ChkBxPadstacks.Checked = False
            PanelHeight.Enabled = False
            PanelEnviron.Enabled = False
            ChkBxGlblEnv.Checked = False
            CboBxEnviron.SelectedIndex = -1
            CboBxFabLvl.SelectedIndex = -1
        End If
    End Sub


    '**********************************************************************************
    ' Reconcile selection options (keep/update name)
    '**********************************************************************************
    Private Sub RadioButtonNewName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonNewName.CheckedChanged
        PanelSfx.Enabled = RadioButtonNewName.Checked
        If InhibitInp Then Exit Sub

        UpdateName()
    End Sub
    Private Sub RadioButtonUpdateName_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUpdateName.CheckedChanged
        If InhibitInp Then Exit Sub

        UpdateName()
    End Sub
    Private Sub RadioButtonKeepName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonKeepName.CheckedChanged
        If InhibitInp Then Exit Sub

        UpdateName()
    End Sub
    Private Sub UpdateName()
        ' Starts disabled and is re-enabled only in the update-name branch.
        PanelSfx.Enabled = False
        If RadioButtonNewName.Checked Then
            PanelHeight.Enabled = True
            ChkBxHinName.Checked = UsrPref.Glbl.HinName
            PanelEnviron.Enabled = True
            ' The check box follows the stored preference, where -1 means no global environment.
            ' Changing it fires ChkBxGlblEnv_CheckedChanged, which runs SetEnviron outside Load.
            If UsrPref.Glbl.iEnv = -1 Then
                ChkBxGlblEnv.Checked = False
            Else
                ChkBxGlblEnv.Checked = True
            End If
        Else
            PanelHeight.Enabled = False
            ChkBxHinName.Checked = False
            If RadioButtonUpdateName.Checked Then
                PanelSfx.Enabled = True
                PanelEnviron.Enabled = True

                If UsrPref.Glbl.iEnv = -1 Then
                    ChkBxGlblEnv.Checked = False
                Else
                    ChkBxGlblEnv.Checked = True
                End If
            Else
                ' Keep-name allows no global environment, so the panel is disabled and both combo
                ' selections are cleared.
                PanelEnviron.Enabled = False
                ChkBxGlblEnv.Checked = False
                CboBxEnviron.SelectedIndex = -1
                CboBxFabLvl.SelectedIndex = -1
            End If
        End If
    End Sub


    '**********************************************************************************
    ' Set environment and fabrication level program default values
    '**********************************************************************************
    Private Sub ChkBxGlblEnv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxGlblEnv.CheckedChanged
        If InhibitInp Then Exit Sub

        SetEnviron()
    End Sub
    Private Sub CboBxEnviron_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxEnviron.SelectedIndexChanged
        ' The fabrication level mirrors the environment index: choosing Most (1) also selects fab
        ' Most (1), and -1 clears both. Proportional (5) has no matching environment entry, so it
        ' can only be picked directly.
        CboBxFabLvl.SelectedIndex = CboBxEnviron.SelectedIndex
    End Sub
    Private Sub SetEnviron()
        'control fill
        CboBxEnviron.Items.Clear()
        ' The lists are rebuilt on every call. Index 0 is the placeholder, indices 1 to 3 show the
        ' DfltPref suffixes, and index 4 shows the UsrPref user suffix.
        CboBxEnviron.Items.Add("Select")
        CboBxEnviron.Items.Add("Most (" & DfltPref.Glbl.eSufx(0) & ")")
        CboBxEnviron.Items.Add("Nominal (" & DfltPref.Glbl.eSufx(1) & ")")
        CboBxEnviron.Items.Add("Least (" & DfltPref.Glbl.eSufx(2) & ")")
        CboBxEnviron.Items.Add("User (" & UsrPref.Glbl.eSufx(3) & ")")

        CboBxFabLvl.Items.Clear()
        CboBxFabLvl.Items.Add("Select")
        CboBxFabLvl.Items.Add("Most (" & DfltPref.Glbl.fSufx(0) & ")")
        CboBxFabLvl.Items.Add("Nominal (" & DfltPref.Glbl.fSufx(1) & ")")
        CboBxFabLvl.Items.Add("Least (" & DfltPref.Glbl.fSufx(2) & ")")
        CboBxFabLvl.Items.Add("User (" & UsrPref.Glbl.fSufx(3) & ")")
        CboBxFabLvl.Items.Add("Proportional (" & DfltPref.Glbl.fSufx(4) & ")")

        ' control setting
        If ChkBxGlblEnv.Checked Then
            ' A stored value from -1 to 3 maps to indices 0 to 4; for example, iEnv 2 selects
            ' "Least" at index 3. This assignment fires CboBxEnviron_SelectedIndexChanged, which
            ' copies the index to the fab list, so the fab level is set afterwards to override
            ' that copy.
            CboBxEnviron.SelectedIndex = UsrPref.Glbl.iEnv + 1
            CboBxEnviron.Enabled = True
            CboBxFabLvl.SelectedIndex = UsrPref.Glbl.iFabLvl + 1
            CboBxFabLvl.Enabled = True
        Else
            ' A global setting is unchecked, so both lists show no selection and are locked.
            CboBxEnviron.SelectedIndex = -1
            CboBxEnviron.Enabled = False
            CboBxFabLvl.SelectedIndex = -1
            CboBxFabLvl.Enabled = False
        End If
    End Sub
End Class
