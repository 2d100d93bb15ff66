' Keeps the processing and environment settings of the form in step with its input controls. Most
' text boxes have three handlers. TextChanged clears the box's error marker and calls
' SettingChanged. Leave converts numeric text with CurUnit_str_2_mm_n, stores it in
' ThisDoc.Proc.Setting or ThisGoal (often mirrored into ThisCalc.Usr), and writes it back with
' mm_n_2CurUnit_str. KeyDown runs OK on Enter. The shared flag InhibitRst stops code-driven text
' changes from counting as user edits, and InhibitInp stops the radio-button handlers while the
' environment combo recalculates. The default/user radio buttons reload values through LoadStg,
' while the environment combo recalculates and redraws at once.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++++++++++++++++ "Processing-Settings"-Events of UserForm "Calc" +++++++++++++++++++++++++
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub TxtBxBGACYExcess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GACYExcess.TextChanged
        ' Any error marker on this box is cleared before the InhibitRst check, so it also
        ' disappears when code rewrites the box, as the Leave handler does.
        ErrorProvider1.SetError(TxtBx_GACYExcess, "")
        ' InhibitRst is True while code writes the box itself, so a reformat after Leave doesn't
        ' blank the results or re-enable BtnCompOK.
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    ''' <summary>
    ''' Writes the cyx setting back to current unit
    ''' </summary>
    Private Sub TxtBx_GACYExcess_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GACYExcess.Leave
        ' Text that fails IsNumeric, e.g. "abc", is ignored: nothing is stored and the box keeps
        ' what was typed until it is corrected.
        If IsNumeric(TxtBx_GACYExcess.Text) Then
            ' Raised so that rewriting the text two lines down fires TextChanged without calling
            ' SettingChanged; it is lowered again at the end, otherwise every later edit would
            ' also be ignored.
            InhibitRst = True
            ' Stored in ThisDoc.Proc.Setting only; unlike most boxes below, this value is not
            ' mirrored into ThisCalc.Usr.Proc.Setting.
            ThisDoc.Proc.Setting.CYX = CurUnit_str_2_mm_n(TxtBx_GACYExcess.Text, ThisDoc.Unit)
            ' The stored value is written back through mm_n_2CurUnit_str, so the box shows the
            ' document-unit formatting rather than the raw typed text.
            TxtBx_GACYExcess.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CYX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    ''' <summary>
    ''' Calculates
    ''' </summary>
    Private Sub TxtBx_GACYExcess_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GACYExcess.KeyDown
        ' Enter runs OK straight away, and every KeyDown handler in this class follows the same
        ' Enter-to-OK rule.
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub CboBx_GASfx_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboBx_GASfx.SelectedIndexChanged
        ' Writing Text raises TextChanged, so choosing an entry counts as a setting change unless
        ' InhibitRst is set.
        CboBx_GASfx.Text = CboBx_GASfx.SelectedItem.ToString
        ' Entry 0 leaves ThisDoc.iEnv unchanged; any later entry forces it to 3.
        If CboBx_GASfx.SelectedIndex > 0 Then
            ThisDoc.iEnv = 3
        End If
    End Sub
    Private Sub CboBx_GASfx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBx_GASfx.TextChanged
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub CboBx_GASfx_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBx_GASfx.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    ''' <summary>
    ''' Both buttons of the pair call En_GAStg, which decides by RadBtnStg_GADflt.Checked rather
    ''' than by sender, so either event gives the same outcome.
    ''' </summary>
    Private Sub RadBtn_GADflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnStg_GADflt.CheckedChanged
        En_GAStg()
    End Sub
    Private Sub RadBtn_GAUsr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnStg_GAUsr.CheckedChanged
        En_GAStg()
    End Sub
    ''' <summary>
    ''' Applies the default/user choice of the GA group: the chosen button is drawn bold and the
    ''' other regular, Pnl_GAStgStg is editable only for user settings, and the user set's IsDefault
    ''' follows the choice. Because both buttons are wired to it, moving the selection can run it
    ''' once per button.
    ''' </summary>
    Private Sub En_GAStg()
        ' While InhibitInp is set, as during the environment recalculation below, nothing is
        ' changed here, fonts included.
        If InhibitInp Then Exit Sub
        If RadBtnStg_GADflt.Checked Then
            RadBtnStg_GADflt.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            RadBtnStg_GAUsr.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            Pnl_GAStgStg.Enabled = False
            ThisCalc.Usr.Proc.Setting.IsDefault = True
        Else
            RadBtnStg_GADflt.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            RadBtnStg_GAUsr.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            Pnl_GAStgStg.Enabled = True
            ThisCalc.Usr.Proc.Setting.IsDefault = False
        End If

        ' LoadStg is skipped while InhibitRst is set, so code that sets the buttons during a load
        ' doesn't trigger a reload; SettingChanged runs in both cases.
        If Not InhibitRst Then
            LoadStg()
        End If
        SettingChanged()
    End Sub

    Private Sub TxtBx_GASMpm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GASMpm.TextChanged
        ErrorProvider1.SetError(TxtBx_GASMpm, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBx_GASMpm_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GASMpm.Leave
        ' Same Leave pattern as above, but one box feeds both solder mask axes.
        If IsNumeric(TxtBx_GASMpm.Text) Then
            InhibitRst = True
            ' The same text is converted twice, so SolderMaskX and SolderMaskY are always equal
            ' after this handler, unlike with the separate X and Y boxes further down.
            ThisDoc.Proc.Setting.SolderMaskX = CurUnit_str_2_mm_n(TxtBx_GASMpm.Text, ThisDoc.Unit)
            ThisDoc.Proc.Setting.SolderMaskY = CurUnit_str_2_mm_n(TxtBx_GASMpm.Text, ThisDoc.Unit)
            ' SolderMaskAdj is reset to 0 whenever an explicit solder mask value is accepted; the
            ' X and Y handlers below do the same.
            ThisDoc.Proc.Setting.SolderMaskAdj = 0
            ' The document setting is updated regardless; the user set receives the values only
            ' while RadBtnStgUsr is checked.
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.SolderMaskX = ThisDoc.Proc.Setting.SolderMaskX
                ThisCalc.Usr.Proc.Setting.SolderMaskY = ThisDoc.Proc.Setting.SolderMaskY
            End If
            TxtBx_GASMpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBx_GASMpm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GASMpm.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBx_GAPMx_Text_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAPMx.TextChanged
        ErrorProvider1.SetError(TxtBx_GAPMx, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBx_GAPmX_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAPMx.Leave
        If IsNumeric(TxtBx_GAPMx.Text) Then
            InhibitRst = True
            ' As with the solder mask box above, one typed value becomes both PasteMaskX and
            ' PasteMaskY.
            ThisDoc.Proc.Setting.PasteMaskX = CurUnit_str_2_mm_n(TxtBx_GAPMx.Text, ThisDoc.Unit)
            ThisDoc.Proc.Setting.PasteMaskY = CurUnit_str_2_mm_n(TxtBx_GAPMx.Text, ThisDoc.Unit)

            ' The user set's X and Y values are updated only while RadBtnStgUsr is checked.
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.PasteMaskX = ThisDoc.Proc.Setting.PasteMaskX
                ThisCalc.Usr.Proc.Setting.PasteMaskY = ThisDoc.Proc.Setting.PasteMaskY
            End If

            TxtBx_GAPMx.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBx_GAPmX_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GAPMx.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub

    ''' <summary>
    ''' Blanks the statistics and land-pattern result fields so results from old settings aren't
    ''' shown, and enables BtnCompOK so the user can recalculate. It stores nothing and calculates
    ''' nothing itself, which is why the Leave handlers store values separately.
    ''' </summary>
    Public Sub SettingChanged()
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()
        BtnCompOK.Enabled = True
    End Sub
    ''' <summary>
    ''' The checkbox only invalidates the results; its state is not stored by this handler.
    ''' </summary>
    Private Sub ChkBxStgHinName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxStgHinName.CheckedChanged
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    ''' <summary>
    ''' Only RadBtnStgDflt's event is handled, so this runs when that button becomes checked or
    ''' unchecked, and its Checked state picks the branch.
    ''' </summary>
    Private Sub RadBtnStgDflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnStgDflt.CheckedChanged
        If InhibitInp Then Exit Sub
        If RadBtnStgDflt.Checked Then
            RadBtnStgDflt.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            RadBtnStgUsr.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ThisCalc.Usr.Proc.Setting.IsDefault = True
        Else
            ' Only the user branch touches PnlStgStg, enabling it; the default branch leaves the
            ' panel as it is.
            PnlStgStg.Enabled = True
            RadBtnStgDflt.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            RadBtnStgUsr.Font = New Drawing.Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            ThisCalc.Usr.Proc.Setting.IsDefault = False
        End If

        ' As in En_GAStg, the reload is skipped during code-driven changes, but the results are
        ' still invalidated.
        If Not InhibitRst Then
            LoadStg()
        End If
        SettingChanged()
    End Sub
    Private Sub TxtBxFabTol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFabTol.TextChanged
        ErrorProvider1.SetError(TxtBxFabTol, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxFabTol_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFabTol.Leave
        If IsNumeric(TxtBxFabTol.Text) Then
            InhibitRst = True
            ThisDoc.Proc.Setting.FabricationTolerance = CurUnit_str_2_mm_n(TxtBxFabTol.Text, ThisDoc.Unit)
            ' With default settings selected, the document value changes but
            ' ThisCalc.Usr.Proc.Setting keeps its previous tolerance.
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.FabricationTolerance = ThisDoc.Proc.Setting.FabricationTolerance
            End If
            TxtBxFabTol.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxFabTol_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxFabTol.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxAsyTol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAsyTol.TextChanged
        ErrorProvider1.SetError(TxtBxAsyTol, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxASYTOL_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAsyTol.Leave
        If IsNumeric(TxtBxAsyTol.Text) Then
            InhibitRst = True
            ' The assembly tolerance follows the same convert, mirror-if-user, reformat sequence
            ' as the fabrication tolerance.
            ThisDoc.Proc.Setting.AsyTol = CurUnit_str_2_mm_n(TxtBxAsyTol.Text, ThisDoc.Unit)
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.AsyTol = ThisDoc.Proc.Setting.AsyTol
            End If
            TxtBxAsyTol.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.AsyTol, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxasyTol_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyTol.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxCRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCRnd.TextChanged
        ErrorProvider1.SetError(TxtBxCRnd, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxCrnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCRnd.Leave
        If IsNumeric(TxtBxCRnd.Text) Then
            InhibitRst = True
            ' CornerRadius is a different field from CornerRad, which TxtBxCrnRad writes further
            ' down.
            ThisDoc.Proc.Setting.CornerRadius = CurUnit_str_2_mm_n(TxtBxCRnd.Text, ThisDoc.Unit)
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.CornerRadius = ThisDoc.Proc.Setting.CornerRadius
            End If
            TxtBxCRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRadius, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxCrnd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxCRnd.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxXYRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxXYRnd.TextChanged
        ErrorProvider1.SetError(TxtBxXYRnd, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxXYrnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxXYRnd.Leave
        If IsNumeric(TxtBxXYRnd.Text) Then
            InhibitRst = True
            ' XYrnd passes through the same unit conversion as the lengths above.
            ThisDoc.Proc.Setting.XYrnd = CurUnit_str_2_mm_n(TxtBxXYRnd.Text, ThisDoc.Unit)
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.XYrnd = ThisDoc.Proc.Setting.XYrnd
            End If
            TxtBxXYRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxXyRnd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxXYRnd.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    ''' <summary>
    ''' The X and Y solder mask boxes have separate handlers, and each clears only its own error
    ''' marker.
    ''' </summary>
    Private Sub TxtBxSMXPM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSMpmX.TextChanged
        ErrorProvider1.SetError(TxtBxSMpmX, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxSMYPM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSMpmY.TextChanged
        ErrorProvider1.SetError(TxtBxSMpmY, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxSMXpm_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSMpmX.Leave
        If IsNumeric(TxtBxSMpmX.Text) Then
            InhibitRst = True
            ' Only the X axis is written and SolderMaskY keeps its value, so X and Y can differ
            ' after this edit.
            ThisDoc.Proc.Setting.SolderMaskX = CurUnit_str_2_mm_n(TxtBxSMpmX.Text, ThisDoc.Unit)
            ThisDoc.Proc.Setting.SolderMaskAdj = 0
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.SolderMaskX = ThisDoc.Proc.Setting.SolderMaskX
            End If
            TxtBxSMpmX.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxSMYpm_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSMpmY.Leave
        If IsNumeric(TxtBxSMpmY.Text) Then
            InhibitRst = True
            ' Mirror of the X handler for the Y axis, including the SolderMaskAdj reset.
            ThisDoc.Proc.Setting.SolderMaskY = CurUnit_str_2_mm_n(TxtBxSMpmY.Text, ThisDoc.Unit)
            ThisDoc.Proc.Setting.SolderMaskAdj = 0
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.SolderMaskY = ThisDoc.Proc.Setting.SolderMaskY
            End If
            TxtBxSMpmY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskY, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxSmXPm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSMpmX.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxSmYPm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSMpmY.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the settings controls for the current component family when the paste mask
    ''' calculation selector changes. It has no InhibitRst guard, so it also runs when code changes
    ''' the selector.
    ''' </summary>
    Private Sub DmnUDUsrPMCal_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DmnUDUsrPMCal.SelectedItemChanged
        ' CalcType picks the setup routine; a family with no case here gets no setup, but the
        ' paste mask method is still copied below.
        Select Case CalcType
            Case CompType.CHPArray
                SetupCHPAStg()
            Case CompType.DFN
                SetupDFNStg()
            Case CompType.DIOSV
                SetupDIOSVStg()
            Case CompType.OSC
                SetupOSCStg()
            Case CompType.TOtl
                SetupTOStg()
            Case CompType.CAE, CompType.XTL
                SetupCAE_XTLStg()
            Case CompType.CHP, CompType.MLF
                SetupCHP_MLFStg()
            Case CompType.MLD
                SetupMLDStg()
            Case CompType.CQFP, CompType.PLC, CompType.QFP, CompType.QFN
                SetupQStg()
            Case CompType.LCC
                SetupLCCStg()
            Case CompType.CFP, CompType.SO, CompType.SOD, CompType.SODFL, CompType.SOJ, CompType.SON, CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.SODFL, CompType.SOTFL, CompType.SMTConnector
                SetupSOStg()
        End Select
        ' The copy follows the setup call, so the user set receives whatever PasteMaskMethod
        ' ThisDoc.Proc.Setting holds once setup has finished.
        If RadBtnStgUsr.Checked Then
            ThisCalc.Usr.Proc.Setting.PasteMaskMethod = ThisDoc.Proc.Setting.PasteMaskMethod
        End If
    End Sub

    Private Sub TxtBxPmPpm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmPpm.TextChanged
        ErrorProvider1.SetError(TxtBxPmPpm, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxPmPpm_TextLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmPpm.Leave
        If IsNumeric(TxtBxPmPpm.Text) Then
            InhibitRst = True
            ' The percentage is a whole number with no unit conversion. CInt rounds, e.g. "12.6"
            ' becomes 13, and a value such as "12.5" rounds to the even 12.
            ThisDoc.Proc.Setting.PasteMaskProcentage = CInt(TxtBxPmPpm.Text)
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.PasteMaskProcentage = ThisDoc.Proc.Setting.PasteMaskProcentage
            End If
            ' Format "0" shows the stored integer without decimals, so the box always matches what
            ' was kept.
            TxtBxPmPpm.Text = ThisDoc.Proc.Setting.PasteMaskProcentage.ToString("0")
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxPmPm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPmPpm.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxPmXpm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmXpm.TextChanged
        ErrorProvider1.SetError(TxtBxPmXpm, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxPmXpm_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmXpm.Leave
        If IsNumeric(TxtBxPmXpm.Text) Then
            InhibitRst = True
            ' Unlike TxtBx_GAPMx, this box writes only the X axis of the paste mask.
            ThisDoc.Proc.Setting.PasteMaskX = CurUnit_str_2_mm_n(TxtBxPmXpm.Text, ThisDoc.Unit)
            If RadBtnStgUsr.Checked Then
                ThisCalc.Usr.Proc.Setting.PasteMaskX = ThisDoc.Proc.Setting.PasteMaskX
            End If
            TxtBxPmXpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxPmXPm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPmXpm.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub TxtBxPmYpm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmYpm.TextChanged
        ErrorProvider1.SetError(TxtBxPmYpm, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxPmYpm_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPmYpm.Leave
        If IsNumeric(TxtBxPmYpm.Text) Then
            InhibitRst = True

            ' Y is accepted only while the first entry (index 0) of DmnUDUsrPMCal is selected;
            ' with any other entry the text is neither stored nor reformatted, although InhibitRst
            ' is still raised and lowered.
            If DmnUDUsrPMCal.SelectedIndex = 0 Then
                ThisDoc.Proc.Setting.PasteMaskY = CurUnit_str_2_mm_n(TxtBxPmYpm.Text, ThisDoc.Unit)
                If RadBtnStgUsr.Checked Then
                    ThisCalc.Usr.Proc.Setting.PasteMaskY = ThisDoc.Proc.Setting.PasteMaskY
                End If
                TxtBxPmYpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskY, ThisDoc.Unit)
            End If
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxPmYpm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPmYpm.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub CboBxPadShp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPadShp.SelectedIndexChanged
        ' The guard comes first, so indices set by code during a load are neither stored nor
        ' treated as a change.
        If InhibitRst Then Exit Sub
        ' The index goes into ThisDoc.Proc.Setting, not the user set, and only with user settings
        ' selected; with defaults only SettingChanged runs.
        If RadBtnStgUsr.Checked Then
            ThisDoc.Proc.Setting.PadShape = CboBxPadShp.SelectedIndex
        End If
        SettingChanged()
    End Sub
    Private Sub CboBxPad1Shp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPad1Shp.SelectedIndexChanged
        If InhibitRst Then Exit Sub
        If RadBtnStgUsr.Checked Then
            ' The raw list index is stored, so the item order of CboBxPad1Shp fixes what each
            ' Pin1Shape value means.
            ThisDoc.Proc.Setting.Pin1Shape = CboBxPad1Shp.SelectedIndex
        End If
        SettingChanged()
    End Sub
    Private Sub CboBxPadTrmShp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPadTrmShp.SelectedIndexChanged
        If InhibitRst Then Exit Sub
        If RadBtnStgUsr.Checked Then
            ' AutoTrimShape likewise takes the position in the list, not the item text.
            ThisDoc.Proc.Setting.AutoTrimShape = CboBxPadTrmShp.SelectedIndex
        End If
        SettingChanged()
    End Sub

    Private Sub TxtBxCrnRad_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCrnRad.TextChanged
        ErrorProvider1.SetError(TxtBxCrnRad, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxCrnRad_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCrnRad.Leave
        ' Unlike the other Leave handlers, this one returns early while InhibitRst is set.
        If InhibitRst Then Exit Sub
        If IsNumeric(TxtBxCrnRad.Text) Then
            InhibitRst = True
            ' CornerRad is kept in the document setting only and is not mirrored into the user
            ' set.
            ThisDoc.Proc.Setting.CornerRad = CurUnit_str_2_mm_n(TxtBxCrnRad.Text, ThisDoc.Unit)
            TxtBxCrnRad.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRad, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxCrnRad_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxCrnRad.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    Private Sub DmnUDLndOnAsy_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DmnUDLndOnAsy.SelectedItemChanged
        If InhibitRst Then Exit Sub
        If RadBtnStgUsr.Checked Then
            ' LandsOnAssembly receives the up-down control's SelectedIndex, so its meaning depends
            ' on the item order of DmnUDLndOnAsy.
            ThisDoc.Proc.Setting.LandsOnAssembly = DmnUDLndOnAsy.SelectedIndex
        End If
        SettingChanged()
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, switching the environment recalculates and redraws at once
    ''' instead of waiting for OK.
    ''' </summary>
    Private Sub CboBxEnv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxEnv.SelectedIndexChanged
        ' Index 3 is the user environment, the only one whose panel is editable; the panel is set
        ' before the InhibitRst guard, so it follows the selection even when code sets the combo.
        Select Case CboBxEnv.SelectedIndex
            Case 3
                PnlEnv.Enabled = True
            Case Else
                PnlEnv.Enabled = False
        End Select
        If InhibitRst Then Exit Sub
        ' A True result from CheckCompInp stops the handler before any calculation; InhibitInp is
        ' lowered on this exit and on every other one.
        If CheckCompInp() Then
            InhibitInp = False
            Exit Sub
        End If
        ' InhibitInp stays True through the recalculation, so the radio handlers, which return
        ' when it is set, make no changes meanwhile.
        InhibitInp = True

        If PCBL.comp = "" Then
            'only do this if no component is used
            ThisDoc.Proc.iEnv = CboBxEnv.SelectedIndex
            SetSMEnv() 'looks up dimensions in the env Table and sets the dimensions

            ' A True result from CheckProcInp ends the handler without clearing, recalculating or
            ' drawing.
            If CheckProcInp() Then
                InhibitInp = False
                Exit Sub
            End If
        End If
        ' With a component in use (PCBL.comp not empty), the environment index is not stored, but
        ' the results are still cleared, recalculated by Calc1 and redrawn.
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()
        Calc1()
        DrawObjects()
        InhibitInp = False
    End Sub
    Private Sub TxtBxSfx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSfx.TextChanged
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub

    Private Sub TxtBxCYExcess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCYExcess.TextChanged
        ErrorProvider1.SetError(TxtBxCYExcess, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxCYExcess_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxCYExcess.Leave
        If IsNumeric(TxtBxCYExcess.Text) Then
            InhibitRst = True
            ' This courtyard excess goes into ThisGoal.CYX rather than the processing settings
            ' that TxtBx_GACYExcess writes.
            ThisGoal.CYX = CurUnit_str_2_mm_n(TxtBxCYExcess.Text, ThisDoc.Unit)
            ' Only with the user environment (index 3) is the value also kept in the user
            ' environment's Courtyard; for other environments only ThisGoal changes.
            If CboBxEnv.SelectedIndex = 3 Then
                ThisCalc.Usr.Proc.Env.User.Courtyard = ThisGoal.CYX
            End If
            TxtBxCYExcess.Text = mm_n_2CurUnit_str(ThisGoal.CYX, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxCYexcess_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxCYExcess.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub

    Private Sub TxtBxGoal1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGoal1.TextChanged
        ErrorProvider1.SetError(TxtBxGoal1, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
    Private Sub TxtBxGoal1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGoal1.Leave
        If IsNumeric(TxtBxGoal1.Text) Then
            InhibitRst = True
            ' Goal 1 is converted and kept in ThisGoal.Gl1 whichever environment is selected.
            ThisGoal.Gl1 = CurUnit_str_2_mm_n(TxtBxGoal1.Text, ThisDoc.Unit)
            If CboBxEnv.SelectedIndex = 3 Then ' "User" is selected
                ' Check.Pphy decides which user-environment field receives Gl1: Periphery when it
                ' is True, Toe otherwise.
                If Check.Pphy Then 'DFN
                    ' getByIndex receives the combo index, which is always 3 inside this branch.
                    ThisCalc.Usr.Proc.Env.getByIndex(CboBxEnv.SelectedIndex).Periphery = ThisGoal.Gl1
                Else
                    ThisCalc.Usr.Proc.Env.getByIndex(CboBxEnv.SelectedIndex).Toe = ThisGoal.Gl1
                End If
            End If
            TxtBxGoal1.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
            InhibitRst = False
        End If
    End Sub
    Private Sub TxtBxGoal1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGoal1.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub
    ''' <summary>
    ''' Edits clear the error marker and invalidate the results; this handler does not store the
    ''' value.
    ''' </summary>
    Private Sub TxtBxGoal2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGoal2.TextChanged
        ErrorProvider1.SetError(TxtBxGoal2, "")
        If InhibitRst Then Exit Sub
        SettingChanged()
    End Sub
End Class
