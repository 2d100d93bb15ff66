' Handles the edits made on the assembly-drafting and rules controls of the Calc form. Each text
' box follows one cycle. TextChanged clears its ErrorProvider message and, unless InhibitRst is
' set, marks the results stale through DraftChanged or SettingChanged. Leave parses numeric text
' into ThisDoc, copies it into ThisCalc.Usr when the matching user radio button is checked, and
' writes the stored value back to the box. KeyDown on Enter calls OK. InhibitRst is the shared
' guard: Leave raises it while rewriting the text, so the TextChanged that follows is not treated
' as a user edit.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    Private Sub TxtBxAsyTxtHmax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtHmax.TextChanged
        ' The error mark is cleared before the InhibitRst test, so it also disappears when code
        ' sets the text.
        ErrorProvider1.SetError(TxtBxAsyTxtHmax, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    ''' <summary>
    ''' Hmax is stored as the value CurUnit_str_2_mm_n returns for ThisDoc.Unit and is shown again
    ''' through mm_n_2CurUnit_str. The box therefore ends up holding the stored value, not the raw
    ''' typing. Text that fails IsNumeric, including an empty box, exits with ThisDoc unchanged and
    ''' the typed text left as it is.
    ''' </summary>
    Private Sub TxtBxAsyTxtHmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtHmax.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxAsyTxtHmax.Text) Then Exit Sub
        ' Raised before the text is rewritten below. Assigning Text fires TextChanged, which then
        ' returns right after clearing the error instead of calling DraftChanged.
        InhibitRst = True
        ThisDoc.Draft.AssyTxt.Hmax = CurUnit_str_2_mm_n(TxtBxAsyTxtHmax.Text, ThisDoc.Unit)
        ' The user-level copy in ThisCalc.Usr is updated only when RadBtnDraftUsr is checked;
        ' otherwise the change lives in ThisDoc alone.
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.AssyTxt.Hmax = ThisDoc.Draft.AssyTxt.Hmax
        TxtBxAsyTxtHmax.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AssyTxt.Hmax, ThisDoc.Unit)
        InhibitRst = False
    End Sub
    Private Sub TxtBxAsyTxtHmax_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyTxtHmax.KeyDown
        ' Pressing Enter calls OK(); every text box in this file has an identical KeyDown handler.
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxAsyTxtW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtW.TextChanged
        ErrorProvider1.SetError(TxtBxAsyTxtW, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBxAsyTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtW.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxAsyTxtW.Text) Then Exit Sub
        InhibitRst = True
        ' The ratio is read with CDbl and skips the unit functions, so it is stored as typed:
        ' "0.8" is stored as 0.8 and shown back through ToString.
        ThisDoc.Draft.AssyTxt.Ratio = CDbl(TxtBxAsyTxtW.Text)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.AssyTxt.Ratio = ThisDoc.Draft.AssyTxt.Ratio
        TxtBxAsyTxtW.Text = ThisDoc.Draft.AssyTxt.Ratio.ToString
        InhibitRst = False
    End Sub
    Private Sub TxtBxAsyTxtW_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyTxtW.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub CboBxAsyMap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxAsyMap.SelectedIndexChanged
        If InhibitRst Then Exit Sub
        ' The selected index goes straight into ThisCalc.Usr.Draft.AssyMap, whatever the state of
        ' RadBtnDraftUsr, and is written before DraftChanged runs.
        ThisCalc.Usr.Draft.AssyMap = CboBxAsyMap.SelectedIndex
        DraftChanged()
    End Sub

    Private Sub TxtBxAsyRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAsyRnd.TextChanged
        ErrorProvider1.SetError(TxtBxAsyRnd, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBAsyRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyRnd.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxAsyRnd.Text) Then Exit Sub
        InhibitRst = True
        ' Like the ratio, AssyRnd is a plain CDbl value with no unit conversion.
        ThisDoc.Draft.AssyRnd = CDbl(TxtBxAsyRnd.Text)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.AssyRnd = ThisDoc.Draft.AssyRnd
        TxtBxAsyRnd.Text = ThisDoc.Draft.AssyRnd.ToString
        InhibitRst = False
    End Sub

    Private Sub TxtBxAsyRnd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyRnd.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxAsyCyLn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxDrftCyLn.TextChanged
        ErrorProvider1.SetError(TxtBxDrftCyLn, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBxAsyCyLn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxDrftCyLn.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxDrftCyLn.Text) Then Exit Sub
        InhibitRst = True
        ' CyLn goes through the same unit round trip as Hmax, so it is kept in ThisDoc independent
        ' of the unit shown.
        ThisDoc.Draft.CyLn = CurUnit_str_2_mm_n(TxtBxDrftCyLn.Text, ThisDoc.Unit)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.CyLn = ThisDoc.Draft.CyLn
        TxtBxDrftCyLn.Text = mm_n_2CurUnit_str(ThisDoc.Draft.CyLn, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxAsyTxtCYLn_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxDrftCyLn.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub ChkBxOriginOnCY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxOriginOnCY.CheckedChanged
        ' XonCY follows the checkbox before the InhibitRst test, so ThisDoc stays in step even
        ' when code sets Checked. While the flag is set, the Usr copy and DraftChanged are
        ' skipped.
        ThisDoc.Draft.XonCY = ChkBxOriginOnCY.Checked
        If InhibitRst Then Exit Sub
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.XonCY = ThisDoc.Draft.XonCY
        DraftChanged()
    End Sub

    Private Sub TxtBxAsyBdyOtl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxDrftBdyOtl.TextChanged
        ErrorProvider1.SetError(TxtBxDrftBdyOtl, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBxAsyBdyOtl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxDrftBdyOtl.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxDrftBdyOtl.Text) Then Exit Sub
        InhibitRst = True
        ' BdyOtl uses the unit round trip with ThisDoc.Unit, like the other length fields.
        ThisDoc.Draft.BdyOtl = CurUnit_str_2_mm_n(TxtBxDrftBdyOtl.Text, ThisDoc.Unit)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.BdyOtl = ThisDoc.Draft.BdyOtl
        TxtBxDrftBdyOtl.Text = mm_n_2CurUnit_str(ThisDoc.Draft.BdyOtl, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxAsyTxt3DOtl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxDrftBdyOtl.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxSMTabPM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxDrftSMTabPM.TextChanged
        ErrorProvider1.SetError(TxtBxDrftSMTabPM, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBxSMTabPM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxDrftSMTabPM.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxDrftSMTabPM.Text) Then Exit Sub
        InhibitRst = True
        ' SmaskT passes through the unit functions, while PmaskT in the next box is handled as a
        ' whole number.
        ThisDoc.Draft.SmaskT = CurUnit_str_2_mm_n(TxtBxDrftSMTabPM.Text, ThisDoc.Unit)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.SmaskT = ThisDoc.Draft.SmaskT
        TxtBxDrftSMTabPM.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SmaskT, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxSMTabPct_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxDrftSMTabPM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxPMTabPct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxDrftPMTabPct.TextChanged
        ErrorProvider1.SetError(TxtBxDrftPMTabPct, "")
        If InhibitRst Then Exit Sub
        DraftChanged()
    End Sub

    Private Sub TxtBxPMTabPct_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxDrftPMTabPct.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxDrftPMTabPct.Text) Then Exit Sub
        InhibitRst = True
        ' CInt rounds to the nearest integer with ties to even: "12.6" becomes 13 and "12.5"
        ' becomes 12. ToString("0") then shows the rounded value, so the box matches what was
        ' stored.
        ThisDoc.Draft.PmaskT = CInt(TxtBxDrftPMTabPct.Text)
        If RadBtnDraftUsr.Checked Then ThisCalc.Usr.Draft.PmaskT = ThisDoc.Draft.PmaskT
        TxtBxDrftPMTabPct.Text = ThisDoc.Draft.PmaskT.ToString("0")
        InhibitRst = False
    End Sub

    Private Sub TxtBxPMTabPct_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxDrftPMTabPct.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Marks the displayed results as stale after a drafting edit by clearing the statistics and
    ''' land-pattern fields and enabling BtnCompOK. It repeats the InhibitRst test, so it does
    ''' nothing while the flag is set, even if a caller did not check it.
    ''' </summary>
    Private Sub DraftChanged()
        If InhibitRst Then Exit Sub
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()
        BtnCompOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Both rule radio buttons route to EnRule. The body reads the current Checked state rather
    ''' than the sender, so it reaches the same result whichever button raised the event.
    ''' </summary>
    Private Sub RadBtnRlsDflt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadBtnRlsDflt.CheckedChanged
        EnRule()
    End Sub

    Private Sub RadBtnRlsUsr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnRlsUsr.CheckedChanged
        EnRule()
    End Sub

    ''' <summary>
    ''' Switches between default and user rules. The selected button is shown in bold, PnlStgRules
    ''' is enabled only for user rules, and ThisCalc.Usr.Rule.Dflt is set to match. In both
    ''' branches, LoadRules and then SettingChanged run after the flag is written.
    ''' </summary>
    Private Sub EnRule()
        If InhibitRst Then Exit Sub
        If RadBtnRlsDflt.Checked Then
            RadBtnRlsDflt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnRlsUsr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            ' With default rules selected, the panel holding the rule boxes is disabled, so its
            ' values cannot be edited.
            PnlStgRules.Enabled = False
            ThisCalc.Usr.Rule.Dflt = True
        Else
            RadBtnRlsDflt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnRlsUsr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            PnlStgRules.Enabled = True
            ThisCalc.Usr.Rule.Dflt = False
        End If
        LoadRules()
        SettingChanged()
    End Sub

    ''' <summary>
    ''' Rule boxes report edits through SettingChanged, where the drafting boxes use DraftChanged.
    ''' </summary>
    Private Sub TxtBxMinG_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMinG.TextChanged
        ErrorProvider1.SetError(TxtBxMinG, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxMinG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMinG.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxMinG.Text) Then Exit Sub
        InhibitRst = True
        ThisDoc.Rule.minG = CurUnit_str_2_mm_n(TxtBxMinG.Text, ThisDoc.Unit)
        ' Rule values are mirrored into ThisCalc.Usr.Rule under RadBtnRlsUsr, not under the
        ' drafting radio RadBtnDraftUsr.
        If RadBtnRlsUsr.Checked Then ThisCalc.Usr.Rule.minG = ThisDoc.Rule.minG
        TxtBxMinG.Text = mm_n_2CurUnit_str(ThisDoc.Rule.minG, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxMinG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMinG.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxMinGt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMinGt.TextChanged
        ErrorProvider1.SetError(TxtBxMinGt, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxMinGt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMinGt.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxMinGt.Text) Then Exit Sub
        InhibitRst = True
        ' minGt follows the same parse, mirror and write-back cycle as minG.
        ThisDoc.Rule.minGt = CurUnit_str_2_mm_n(TxtBxMinGt.Text, ThisDoc.Unit)
        If RadBtnRlsUsr.Checked Then ThisCalc.Usr.Rule.minGt = ThisDoc.Rule.minGt
        TxtBxMinGt.Text = mm_n_2CurUnit_str(ThisDoc.Rule.minGt, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxMinGt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMinGt.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxSilkPad_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSilkPad.TextChanged
        ErrorProvider1.SetError(TxtBxSilkPad, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxSilkPad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkPad.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxSilkPad.Text) Then Exit Sub
        InhibitRst = True
        ' Silk2Pad is stored in ThisDoc.Rule through the same unit round trip.
        ThisDoc.Rule.Silk2Pad = CurUnit_str_2_mm_n(TxtBxSilkPad.Text, ThisDoc.Unit)
        If RadBtnRlsUsr.Checked Then ThisCalc.Usr.Rule.Silk2Pad = ThisDoc.Rule.Silk2Pad
        TxtBxSilkPad.Text = mm_n_2CurUnit_str(ThisDoc.Rule.Silk2Pad, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxSilkPad_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSilkPad.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxWeb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxWeb.TextChanged
        ErrorProvider1.SetError(TxtBxWeb, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxWeb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxWeb.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxWeb.Text) Then Exit Sub
        InhibitRst = True
        ThisDoc.Rule.SMWebMin = CurUnit_str_2_mm_n(TxtBxWeb.Text, ThisDoc.Unit)
        ' Committing a new minimum web also resets ThisDoc.Proc.Setting.SolderMaskAdj to 0. TrmAtK
        ' does the same; the other rule boxes leave it unchanged.
        ThisDoc.Proc.Setting.SolderMaskAdj = 0
        If RadBtnRlsUsr.Checked Then ThisCalc.Usr.Rule.SMWebMin = ThisDoc.Rule.SMWebMin
        TxtBxWeb.Text = mm_n_2CurUnit_str(ThisDoc.Rule.SMWebMin, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxWeb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxWeb.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' The combo box stores nothing here; it only reports the change through SettingChanged.
    ''' </summary>
    Private Sub CbobxGangMsk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbobxGangMsk.SelectedIndexChanged
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxTrmAtK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxTrmAtK.TextChanged
        ErrorProvider1.SetError(TxtBxTrmAtK, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxTrmAtK_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTrmAtK.Leave
        If InhibitRst Then Exit Sub
        If Not IsNumeric(TxtBxTrmAtK.Text) Then Exit Sub
        InhibitRst = True
        ThisDoc.Rule.TrmAtK = CurUnit_str_2_mm_n(TxtBxTrmAtK.Text, ThisDoc.Unit)
        ' SolderMaskAdj is reset here as well, before the Usr copy is made.
        ThisDoc.Proc.Setting.SolderMaskAdj = 0
        If RadBtnRlsUsr.Checked Then ThisCalc.Usr.Rule.TrmAtK = ThisDoc.Rule.TrmAtK
        TxtBxTrmAtK.Text = mm_n_2CurUnit_str(ThisDoc.Rule.TrmAtK, ThisDoc.Unit)
        InhibitRst = False
    End Sub

    Private Sub TxtBxTrmAtK_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTrmAtK.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Applies the global current unit to this form. InhibitInp, a separate flag from InhibitRst,
    ''' stays True while the combo index is set, which raises SelectedIndexChanged, and while
    ''' UpdateUnits runs.
    ''' </summary>
    Public Sub SetUnits()
        InhibitInp = True
        ' The unit value is used directly as a list index, so the items in CbobxUnits must be in
        ' the same order as the unit values.
        CbobxUnits.SelectedIndex = UsrPref.Glbl.Unit.CurrentUnit
        ThisDoc.Unit = UsrPref.Glbl.Unit.CurrentUnit
        UpdateUnits()
        InhibitInp = False
    End Sub

End Class
