#Region " Imports "

Imports System.Math
Imports Microsoft.Office.Interop

Imports LP_Wizard.Utilities
Imports LP_Wizard.Draw
Imports LP_Wizard.SetProc
Imports LP_Wizard.SetDraft
Imports LP_Wizard.Methodology
Imports LP_Wizard.Reports
Imports LP_Wizard.SaveFile
Imports LP_Wizard.CADSupport.CnvrtSelSamp
Imports LP_Wizard.CmdSamp1

#End Region 

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region " Parameter "

    ''' <summary>
    ''' The goal is committed only when the text parses as a number; any other text stays in the box
    ''' and nothing is stored. This handler has no early reset check, so it also runs while
    ''' InhibitRst is true.
    ''' </summary>
    Private Sub TxtBxGoal2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGoal2.Leave

        If IsNumeric(TxtBxGoal2.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' InhibitRst is held true from here until the text is rewritten. This keeps the
            ' rewrite from reaching SettingChanged through TextChanged.
            ThisGoal.Gl2 = CurUnit_str_2_mm_n(TxtBxGoal2.Text, ThisDoc.Unit)
            ' Only the fourth environment entry (index 3) takes the goal as its toe value; the
            ' other entries keep their own.
            If CboBxEnv.SelectedIndex = 3 Then
                ThisCalc.Usr.Proc.Env.getByIndex(CboBxEnv.SelectedIndex).Toe = ThisGoal.Gl2
            End If

            ' Rewriting the text shows the stored millimetre value again in the document's unit,
            ' so the box matches what was kept.
            TxtBxGoal2.Text = mm_n_2CurUnit_str(ThisGoal.Gl2, ThisDoc.Unit)
            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    ''' <summary>
    ''' Enter runs OK straight from this field; all other keys pass through unchanged.
    ''' </summary>
    Private Sub TxtBxGoal2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGoal2.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' The error mark clears on every edit, even during a reset, but SettingChanged runs only
    ''' outside one.
    ''' </summary>
    Private Sub TxtBxGoal3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGoal3.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxGoal3, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxGoal3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGoal3.Leave

        If IsNumeric(TxtBxGoal3.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ThisGoal.Gl3 = CurUnit_str_2_mm_n(TxtBxGoal3.Text, ThisDoc.Unit)
            ' The side value of that entry changes only when Check.Side is also true; otherwise
            ' only the goal is stored.
            If CboBxEnv.SelectedIndex = 3 AndAlso Check.Side = True Then
                ThisCalc.Usr.Proc.Env.getByIndex(CboBxEnv.SelectedIndex).Side = ThisGoal.Gl3
            End If

            TxtBxGoal3.Text = mm_n_2CurUnit_str(ThisGoal.Gl3, ThisDoc.Unit)
            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxGoal3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGoal3.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

#End Region 'Parameter

#Region " Setting "

    ''' <summary>
    ''' This single handler covers both setting options. Checking the user option unchecks the
    ''' default one, which lands here and takes the Else branch.
    ''' </summary>
    Private Sub RadBtnPTHStgDflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPTHStgDflt.CheckedChanged

        ' This is skipped while the fabrication level combo is loading its fields, because that
        ' combo sets InhibitInp around SetPTHFabLvl.
        If InhibitInp = True Then Exit Sub

        If RadBtnPTHStgDflt.Checked = True Then
            'When radio button is changed, also chage the Setting object in the user selection and change the IsDefault flag.
            RadBtnPTHStgDflt.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            RadBtnPTHStgUsr.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ThisCalc.Usr.Proc.Setting.IsDefault = True
        Else
            ' The panel is enabled only in the user branch; choosing the default leaves its
            ' enabled state as it was.
            PnlPthStg.Enabled = True
            'When radio button is changed, also chage the Setting object in the user selection and change the IsDefault flag.
            RadBtnPTHStgDflt.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            RadBtnPTHStgUsr.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            ThisCalc.Usr.Proc.Setting.IsDefault = False
        End If

        ' LoadStg refills the fields only outside a reset, while SettingChanged runs either way.
        If InhibitRst = False Then
            LoadStg()
        End If

        SettingChanged()

    End Sub

    Private Sub TxtBxPthCrnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCrnd.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthCrnd, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthCrnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCrnd.Leave

        If IsNumeric(TxtBxPthCrnd.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The document always takes the new radius. The user selection takes it only while the
            ' user setting option is checked, so a chosen default is not overwritten.
            ThisDoc.Proc.Setting.CornerRadius = CurUnit_str_2_mm_n(TxtBxPthCrnd.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.Setting.CornerRadius = ThisDoc.Proc.Setting.CornerRadius
            End If


            TxtBxPthCrnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRadius, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If


    End Sub

    Private Sub TxtBxPthCrnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthCrnd.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPTHXYRnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPTHXYRnd.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPTHXYRnd, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPTHXYRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPTHXYRnd.Leave

        If IsNumeric(TxtBxPTHXYRnd.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' This follows the same rule: the document always takes the value, and the user
            ' selection takes it only under the user setting option.
            ThisDoc.Proc.Setting.XYrnd = CurUnit_str_2_mm_n(TxtBxPTHXYRnd.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.Setting.XYrnd = ThisDoc.Proc.Setting.XYrnd
            End If
            TxtBxPTHXYRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthXYRnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPTHXYRnd.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthSMPM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthSMPM.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthSMPM, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthSMPM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthSMPM.Leave

        If IsNumeric(TxtBxPthSMPM.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' A single entry sets both solder mask axes to the same value, and the box then shows
            ' the X value.
            ThisDoc.Proc.Setting.SolderMaskX = CurUnit_str_2_mm_n(TxtBxPthSMPM.Text, ThisDoc.Unit)
            ThisDoc.Proc.Setting.SolderMaskY = CurUnit_str_2_mm_n(TxtBxPthSMPM.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.Setting.SolderMaskX = ThisDoc.Proc.Setting.SolderMaskX
                ThisCalc.Usr.Proc.Setting.SolderMaskY = ThisDoc.Proc.Setting.SolderMaskY
            End If
            TxtBxPthSMPM.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthSMPM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthSMPM.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, and that index would be stored as the origin.
    ''' </summary>
    Private Sub CboBxPTHOrigin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPTHOrigin.SelectedIndexChanged

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If RadBtnPTHStgUsr.Checked = True Then
            ' The origin goes only into the user selection, and only under the user setting
            ' option. The document is not changed here.
            ThisCalc.Usr.Proc.Setting.Origin = CboBxPTHOrigin.SelectedIndex
        End If

        SettingChanged()

    End Sub

    Private Sub CboBxPTHDfltShp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPTHDfltShp.SelectedIndexChanged

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If RadBtnPTHStgUsr.Checked = True Then
            ThisCalc.Usr.Proc.Setting.PadShape = CboBxPTHDfltShp.SelectedIndex
        End If
        SettingChanged()

    End Sub

    ''' <summary>
    ''' The pin 1 shape index is stored only under the user setting option; SettingChanged runs
    ''' whenever no reset is in progress.
    ''' </summary>
    Private Sub CboBxPthPin1Shp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPthPin1Shp.SelectedIndexChanged

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst Then Exit Sub

        If RadBtnPTHStgUsr.Checked Then
            ThisCalc.Usr.Proc.Setting.Pin1Shape = CboBxPthPin1Shp.SelectedIndex
        End If
        SettingChanged()
    End Sub

    Private Sub TxtBxPthCrnrRad_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCrnrRad.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthCrnrRad, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    ''' <summary>
    ''' Leaving the field during a reset stores nothing.
    ''' </summary>
    Private Sub TxtBxPthCrnRad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCrnrRad.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthCrnrRad.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The document always takes the value. The user selection takes it only while the
            ' user setting option is checked, and the box is rewritten in the current unit.
            ThisDoc.Proc.Setting.CornerRad = CurUnit_str_2_mm_n(TxtBxPthCrnrRad.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.Setting.CornerRad = ThisDoc.Proc.Setting.CornerRad
            End If
            TxtBxPthCrnrRad.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRad, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If


    End Sub

    ''' <summary>
    ''' The DomainUpDown index is stored as the lands-on-assembly value, under the same user setting
    ''' condition as the combos.
    ''' </summary>
    Private Sub DmnUDPthLndOnAsy_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DmnUDPthLndOnAsy.SelectedItemChanged

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If RadBtnPTHStgUsr.Checked = True Then
            ThisCalc.Usr.Proc.Setting.LandsOnAssembly = DmnUDPthLndOnAsy.SelectedIndex
        End If
        SettingChanged()

    End Sub

#End Region 'Setting

#Region " FabLvl "

    ''' <summary>
    ''' The panel state is set before the reset check, so it follows the selection even while the
    ''' form is being reset. Only the fourth and fifth entries (index 3 and 4) let the level fields
    ''' be edited.
    ''' </summary>
    Private Sub CboBxPthFabLvl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPthFabLvl.SelectedIndexChanged

        Select Case CboBxPthFabLvl.SelectedIndex
            Case 3, 4 'Density = Value 4,5
                PnlPthFabLvl.Enabled = True
            Case Else
                PnlPthFabLvl.Enabled = False
        End Select

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        ' When CheckCompInp returns true the handler jumps to Done, so no level is stored, nothing
        ' is recalculated and InhibitInp is still cleared.
        If CheckCompInp = True Then GoTo Done

        ' InhibitInp stays true until Done, so RadBtnPTHStgDflt_CheckedChanged ignores any radio
        ' change made while the level fields are being loaded.
        InhibitInp = True

        ' With no component named, the level is stored and its fields are loaded. With a component
        ' named, the step goes straight to clearing, recalculating and drawing.
        If PCBL.comp = "" Then
            ThisCalc.Usr.iFabLvl = CboBxPthFabLvl.SelectedIndex

            'Setting the FabLvl to PTH
            If CboBxPthFabLvl.SelectedIndex = 4 Then
                ' The last entry (index 4) empties the level fields for the user to fill. Every
                ' other entry loads them through SetPTHFabLvl.
                ClearFabricationLevelTextFields()
            Else
                SetPTHFabLvl()
            End If

            ' When CheckProcInp returns true, the jump to Done skips recalculation and drawing.
            If CheckProcInp = True Then GoTo Done
        End If
        ' The statistics and land pattern fields are emptied before Calc1 runs. DrawObjects comes
        ' after Calc1, so it draws from the new calculation.
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()
        Calc1()
        DrawObjects()

' Every path past the reset check reaches this label, so InhibitInp is always cleared before the
' handler returns.
Done:
        InhibitInp = False

    End Sub

    Private Sub TxtBxPthAnnRng_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthAnnRng.TextChanged

        'Any Changes to Annular Ring will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthAnnRng, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthAnnRng_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthAnnRng.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthAnnRng.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' Fabrication level values follow the setting rule: the document always takes the
            ' value, and the user selection takes it only under the user setting option.
            ThisDoc.Proc.FabLvl.AnnRng = CurUnit_str_2_mm_n(TxtBxPthAnnRng.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.AnnRng = ThisDoc.Proc.FabLvl.AnnRng
            End If
            TxtBxPthAnnRng.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.AnnRng, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthAnnRng_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthAnnRng.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthHoleOvrLead_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthHoleOvrLead.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthHoleOvrLead, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthHoleOvrLead_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthHoleOvrLead.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthHoleOvrLead.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ThisDoc.Proc.FabLvl.HoleOvrLead = CurUnit_str_2_mm_n(TxtBxPthHoleOvrLead.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.HoleOvrLead = ThisDoc.Proc.FabLvl.HoleOvrLead
            End If
            TxtBxPthHoleOvrLead.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.HoleOvrLead, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthHoleOvrLead_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthHoleOvrLead.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' This handler is wired to TxtBxPthFabAllow.TextChanged, whatever its name says.
    ''' </summary>
    Private Sub TxtBxPthLandOvrHole_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthFabAllow.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthFabAllow, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthFabAllow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthFabAllow.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthFabAllow.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The fabrication allowance is stored in millimetres and shown back in the document's
            ' unit.
            ThisDoc.Proc.FabLvl.FabAllow = CurUnit_str_2_mm_n(TxtBxPthFabAllow.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.FabAllow = ThisDoc.Proc.FabLvl.FabAllow
            End If
            TxtBxPthFabAllow.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.FabAllow, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthFabAllow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthFabAllow.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthThIdOvrHole_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthThIdOvrHole.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthThIdOvrHole, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthThIdOvrHole_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthThIdOvrHole.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthThIdOvrHole.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = CurUnit_str_2_mm_n(TxtBxPthThIdOvrHole.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.ThrmlIDOvrHole = ThisDoc.Proc.FabLvl.ThrmlIDOvrHole
            End If
            TxtBxPthThIdOvrHole.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlIDOvrHole, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthThIdOvrHole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthThIdOvrHole.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthThOdOvrId_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthThOdOvrId.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthThOdOvrId, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthThOdOvrId_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthThOdOvrId.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthThOdOvrId.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ThisDoc.Proc.FabLvl.ThrmlODOvrID = CurUnit_str_2_mm_n(TxtBxPthThOdOvrId.Text, ThisDoc.Unit)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.ThrmlODOvrID = ThisDoc.Proc.FabLvl.ThrmlODOvrID
            End If
            TxtBxPthThOdOvrId.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlODOvrID, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If
    End Sub

    Private Sub TxtBxPthThOdOvrId_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthThOdOvrId.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthSpkPct_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthSpkPct.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthSpkPct, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthSpkPct_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthSpkPct.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthSpkPct.Text) = True AndAlso CDbl(TxtBxPthSpkPct.Text) >= Integer.MinValue AndAlso CDbl(TxtBxPthSpkPct.Text) <= Integer.MaxValue Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' CInt rounds half to even, so "12.5" stores 12 and "13.5" stores 14. Text beyond the
            ' Integer range is not stored and stays in the box. The percentage is not converted
            ' from the current unit.
            ThisDoc.Proc.FabLvl.ThrmlSpokePct = CInt(TxtBxPthSpkPct.Text)
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.ThrmlSpokePct = ThisDoc.Proc.FabLvl.ThrmlSpokePct
            End If
            TxtBxPthSpkPct.Text = ThisDoc.Proc.FabLvl.ThrmlSpokePct.ToString()

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxPthSpkPct_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthSpkPct.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxPthCY_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCY.TextChanged

        'Any Changes to current Goal field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxPthCY, "")

        If InhibitRst = True Then Exit Sub

        SettingChanged()

    End Sub

    Private Sub TxtBxPthCY_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthCY.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxPthCY.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ThisDoc.Proc.FabLvl.CYX = CurUnit_str_2_mm_n(TxtBxPthCY.Text, ThisDoc.Unit)
            ' The user selection follows the user setting option, not the draft option.
            If RadBtnPTHStgUsr.Checked = True Then
                ThisCalc.Usr.Proc.FabLvl.CYX = ThisDoc.Proc.FabLvl.CYX
            End If
            TxtBxPthCY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.CYX, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxpthCY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthCY.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' The suffix is stored on every keystroke, not on Leave, and only outside a reset.
    ''' </summary>
    Private Sub TxtBxPthSfx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPthSfx.TextChanged

        If InhibitRst = True Then Exit Sub

        ' Surrounding spaces are trimmed, and only the document takes the suffix; the user
        ' selection is not changed here.
        ThisDoc.Proc.FabLvl.UsrSfx = TxtBxPthSfx.Text.Trim()

        SettingChanged()

    End Sub

    Private Sub TxtBxPthSfx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPthSfx.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

#End Region 'FabLvl

#Region " Draft "

    ''' <summary>
    ''' Both draft options route through EnDraft, so either radio changing runs the same update.
    ''' </summary>
    Private Sub RadBtnDraftDflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnDraftDflt.CheckedChanged

        EnDraft()

    End Sub

    Private Sub RadBtnDraftUsr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnDraftUsr.CheckedChanged

        EnDraft()

    End Sub

    ''' <summary>
    ''' This updates the draft flag and fonts, then reloads the draft fields and reports the change.
    ''' During a reset it does nothing, so the flag and fonts are left as they were.
    ''' </summary>
    Private Sub EnDraft()

        If InhibitRst = True Then Exit Sub

        If RadBtnDraftDflt.Checked = True Then
            'When radio button is changed, also chage the Draft object in the user selection and change the IsDefault flag.
            RadBtnDraftDflt.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            RadBtnDraftUsr.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' Dflt marks the user selection as using default drafting values.
            ThisCalc.Usr.Draft.Dflt = True
        Else
            'When radio button is changed, also chage the Draft object in the user selection and change the IsDefault flag.
            RadBtnDraftDflt.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            RadBtnDraftUsr.Font = New Font("Arial", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            ThisCalc.Usr.Draft.Dflt = False
        End If

        ' LoadDraft runs only after Dflt has been updated for the option now checked.
        LoadDraft()

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkLnW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkLnW.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxSilkLnW, "")

        ' The error mark clears on every edit, but DraftChanged runs only outside a reset.
        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkLnW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkLnW.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxSilkLnW.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The document always takes the line width. The user draft selection takes it only
            ' while the user draft option is checked.
            ThisDoc.Draft.SilkLn = CurUnit_str_2_mm_n(TxtBxSilkLnW.Text, ThisDoc.Unit)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.SilkLn = ThisDoc.Draft.SilkLn
            End If
            TxtBxSilkLnW.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SilkLn, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxSilkLnW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSilkLnW.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxSilkTxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkTxtH.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxSilkTxtH, "")

        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkTxtH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkTxtH.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxSilkTxtH.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The text height is kept in millimetres, the same as the line widths.
            ThisDoc.Draft.SilkTxt.H = CurUnit_str_2_mm_n(TxtBxSilkTxtH.Text, ThisDoc.Unit)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.SilkTxt.H = ThisDoc.Draft.SilkTxt.H
            End If
            TxtBxSilkTxtH.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SilkTxt.H, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If
    End Sub

    Private Sub TxtBxSilkTxtH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSilkTxtH.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxSilkTxtW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkTxtW.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxSilkTxtW, "")

        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkTxtW.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxSilkTxtW.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The width is a ratio with no unit, so it is parsed with CDbl rather than converted
            ' from the current unit.
            ThisDoc.Draft.SilkTxt.Ratio = CDbl(TxtBxSilkTxtW.Text)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.SilkTxt.Ratio = ThisDoc.Draft.SilkTxt.Ratio
            End If
            TxtBxSilkTxtW.Text = ThisDoc.Draft.SilkTxt.Ratio.ToString()

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxSilkTxtW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSilkTxtW.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' The silk map index goes into the user selection whatever draft option is checked, and the
    ''' document is not changed here.
    ''' </summary>
    Private Sub CboBxSilkMap_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxSilkMap.SelectedIndexChanged

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        ThisCalc.Usr.Draft.SilkMap = CboBxSilkMap.SelectedIndex

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkRnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkRnd.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxSilkRnd, "")

        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxSilkRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSilkRnd.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxSilkRnd.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The rounding value is stored as entered, without unit conversion, and is shown again
            ' with ToString.
            ThisDoc.Draft.SilkRnd = CDbl(TxtBxSilkRnd.Text)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.SilkRnd = ThisDoc.Draft.SilkRnd
            End If
            TxtBxSilkRnd.Text = ThisDoc.Draft.SilkRnd.ToString()

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxSilkRnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSilkRnd.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxAsyLnW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyLnW.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxAsyLnW, "")

        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxAsyLnW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyLnW.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxAsyLnW.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The assembly line width follows the same draft rule as the silk line width.
            ThisDoc.Draft.AsyLn = CurUnit_str_2_mm_n(TxtBxAsyLnW.Text, ThisDoc.Unit)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.AsyLn = ThisDoc.Draft.AsyLn
            End If
            TxtBxAsyLnW.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AsyLn, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxAsyLnW_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyLnW.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxAsyTxtHmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtHmin.TextChanged

        'Any Changes to this field will reset the error provider information.
        ErrorProvider1.SetError(TxtBxAsyTxtHmin, "")

        If InhibitRst = True Then Exit Sub

        DraftChanged()

    End Sub

    Private Sub TxtBxAsyTxtHmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAsyTxtHmin.Leave

        'This prevents the Form from reseting before this addin can do any needed processing.
        If InhibitRst = True Then Exit Sub

        If IsNumeric(TxtBxAsyTxtHmin.Text) = True Then
            'This prevents the Form from reseting before this addin can do any needed processing.
            InhibitRst = True

            ' The minimum assembly text height is stored in millimetres and shown back in the
            ' document's unit.
            ThisDoc.Draft.AssyTxt.Hmin = CurUnit_str_2_mm_n(TxtBxAsyTxtHmin.Text, ThisDoc.Unit)
            If RadBtnDraftUsr.Checked = True Then
                ThisCalc.Usr.Draft.AssyTxt.Hmin = ThisDoc.Draft.AssyTxt.Hmin
            End If
            TxtBxAsyTxtHmin.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AssyTxt.Hmin, ThisDoc.Unit)

            'This allows the Form to reset if it needs to.
            InhibitRst = False
        End If

    End Sub

    Private Sub TxtBxAsyTxtHmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAsyTxtHmin.KeyDown

        If e.KeyCode = Keys.Enter Then
            OK()
        End If

    End Sub

#End Region 'Draft

End Class
