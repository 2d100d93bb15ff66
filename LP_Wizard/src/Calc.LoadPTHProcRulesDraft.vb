' Fills the calculator form's through-hole process, surface-mount environment, rule and drafting
' controls from either the default or the user settings held in ThisCalc, passing each length
' through mm_n_2CurUnit_str so it shows in the document's unit. The Load methods read a default
' flag, set the radio buttons and panel to match, copy the chosen button back into ThisDoc, then
' fill the controls from the matching source. The Set methods read a combo box index, return at
' once when it is -1, and copy the chosen entry's values into ThisDoc or ThisGoal and the text
' boxes. LoadPTHProc and SetPTHFabLvl both end by calling SetPTHSufx, so the fabrication suffix
' box follows the fabrication level combo.
#Region "Imports"
Imports System.Math
Imports Microsoft.Office.Interop
Imports LP_Wizard.Utilities
Imports LP_Wizard.StrDelm
Imports LP_Wizard.Globals
Imports LP_Wizard.LibWS
#End Region


Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The user-settings panel is enabled only when the user source is chosen, so default values
    ''' are shown but cannot be edited.
    ''' </summary>
    Private Sub LoadPTHProc()

        ' Load defaults or user settings Radio button
        If ThisCalc.Usr.Proc.Setting.IsDefault Then
            RadBtnPTHStgUsr.Checked = False
            RadBtnPTHStgDflt.Checked = True
            PnlPthStg.Enabled = False
        Else
            RadBtnPTHStgDflt.Checked = False
            RadBtnPTHStgUsr.Checked = True
            PnlPthStg.Enabled = True
        End If

        ' ThisDoc takes its flag from the radio button rather than from ThisCalc, so the document
        ' records whichever source the form is actually showing.
        ThisDoc.Proc.Setting.IsDefault = RadBtnPTHStgDflt.Checked

        If RadBtnPTHStgDflt.Checked Then
            TxtBxPthCrnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.CornerRadius, ThisDoc.Unit)
            TxtBxPTHXYRnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.XYrnd, ThisDoc.Unit)
            TxtBxPthSMPM.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            ' A TO220 part with an even SigPos always gets origin index 1, whatever the stored
            ' Origin is. For example, SigPos 4 gives index 1, while SigPos 3 gives the setting's
            ' Origin. The user branch below applies the same override.
            If CalcType = CompType.TH_TO220 And nIsEven(ThisDoc.Comp.Pins.SigPos) Then
                CboBxPTHOrigin.SelectedIndex = 1
            Else
                CboBxPTHOrigin.SelectedIndex = ThisCalc.Dflt.Proc.Setting.Origin
            End If

            CboBxPTHDfltShp.SelectedIndex = ThisCalc.Dflt.Proc.Setting.PadShape
            CboBxPthPin1Shp.SelectedIndex = ThisCalc.Dflt.Proc.Setting.Pin1Shape
            TxtBxPthCrnrRad.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.CornerRad, ThisDoc.Unit)
            DmnUDPthLndOnAsy.SelectedIndex = ThisCalc.Dflt.Proc.Setting.LandsOnAssembly

        Else
            TxtBxPthCrnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.CornerRadius, ThisDoc.Unit)
            TxtBxPTHXYRnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.XYrnd, ThisDoc.Unit)
            TxtBxPthSMPM.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            If CalcType = CompType.TH_TO220 And nIsEven(ThisDoc.Comp.Pins.SigPos) Then
                CboBxPTHOrigin.SelectedIndex = 1
            Else
                CboBxPTHOrigin.SelectedIndex = ThisCalc.Usr.Proc.Setting.Origin
            End If

            CboBxPTHDfltShp.SelectedIndex = ThisCalc.Usr.Proc.Setting.PadShape
            CboBxPthPin1Shp.SelectedIndex = ThisCalc.Usr.Proc.Setting.Pin1Shape
            TxtBxPthCrnrRad.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.CornerRad, ThisDoc.Unit)
            DmnUDPthLndOnAsy.SelectedIndex = ThisCalc.Usr.Proc.Setting.LandsOnAssembly
        End If

        ' With no PCBL.comp, a global iFabLvl of -1 means the process-local level is used, and any
        ' other value means the user-wide level is used. With a component present, the process
        ' level is always used.
        If PCBL.comp = "" Then
            Select Case UsrPref.Glbl.iFabLvl
                Case -1
                    CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.Proc.iFabLvl
                Case Else
                    CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.iFabLvl
            End Select
        Else
            CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.Proc.iFabLvl
        End If

        ' Called after the fabrication combo index is set, so the suffix is taken from the new
        ' index.
        SetPTHSufx()

    End Sub

    ''' <summary>
    ''' Grid-array types (BGA, CGA, LGA) only set CboBx_GASfx, to 1 or 0. All other types set
    ''' CboBxEnv and label the source as Local, Global or Library, using the same PCBL.comp and -1
    ''' rules as the fabrication level.
    ''' </summary>
    Private Sub LoadSMEnv()

        Select Case CalcType
            Case CompType.BGA, CompType.CGA, CompType.LGA
                If PCBL.comp = "" Then
                    ' Only an environment value of 3 selects index 1. Values 0, 1, 2 or -1 all
                    ' give index 0.
                    If UsrPref.Glbl.iEnv = 3 Then
                        CboBx_GASfx.SelectedIndex = 1
                    Else
                        CboBx_GASfx.SelectedIndex = 0
                    End If
                Else
                    If ThisDoc.iEnv = 3 Then
                        CboBx_GASfx.SelectedIndex = 1
                    Else
                        CboBx_GASfx.SelectedIndex = 0
                    End If
                End If
            Case Else
                If PCBL.comp = "" Then
                    Select Case UsrPref.Glbl.iEnv
                        Case -1
                            LblEnvLoclGlbl.Text = My.Resources.Local
                            CboBxEnv.SelectedIndex = ThisCalc.Usr.Proc.iEnv
                        Case Else
                            LblEnvLoclGlbl.Text = My.Resources.GlobalIdentifier
                            CboBxEnv.SelectedIndex = ThisCalc.Usr.iEnv
                    End Select
                Else
                    LblEnvLoclGlbl.Text = My.Resources.Library
                    CboBxEnv.SelectedIndex = ThisCalc.Usr.Proc.iEnv
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Copies the selected environment entry into ThisGoal and then shows all four goals. The
    ''' courtyard is always taken. When Check.Pphy is set, only Gl1 is replaced, with the periphery
    ''' value. Gl2 and Gl3 keep their earlier values and are still written to their text boxes.
    ''' </summary>
    Private Sub SetSMEnv()
        Dim idx As Integer = CboBxEnv.SelectedIndex
        If idx = -1 Then Exit Sub
        ThisGoal.CYX = ThisCalc.Usr.Proc.Env.getByIndex(idx).Courtyard
        If Check.Pphy Then
            ThisGoal.Gl1 = ThisCalc.Usr.Proc.Env.getByIndex(idx).Periphery
        Else

            ThisGoal.Gl1 = ThisCalc.Usr.Proc.Env.getByIndex(idx).Toe
            ThisGoal.Gl2 = ThisCalc.Usr.Proc.Env.getByIndex(idx).Heel
            ThisGoal.Gl3 = ThisCalc.Usr.Proc.Env.getByIndex(idx).Side
        End If
        ' Indices 0 to 2 take their suffix from the default global table. Index 3 and above use
        ' the user suffix from ThisCalc.
        If idx < 3 Then
            TxtBxSfx.Text = DfltPref.Glbl.eSufx(idx)
        Else
            TxtBxSfx.Text = ThisCalc.Usr.eSufx
        End If

        TxtBxCYExcess.Text = mm_n_2CurUnit_str(ThisGoal.CYX, ThisDoc.Unit)
        TxtBxGoal1.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
        TxtBxGoal2.Text = mm_n_2CurUnit_str(ThisGoal.Gl2, ThisDoc.Unit)
        TxtBxGoal3.Text = mm_n_2CurUnit_str(ThisGoal.Gl3, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' Uses the same source choice as the fabrication block in LoadPTHProc, and also labels which
    ''' source supplied the index.
    ''' </summary>
    Private Sub LoadPTHFabLvl()
        If PCBL.comp = "" Then
            Select Case UsrPref.Glbl.iFabLvl
                Case -1
                    LblPthFabLvl.Text = My.Resources.Local
                    CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.Proc.iFabLvl
                Case Else
                    LblPthFabLvl.Text = My.Resources.GlobalIdentifier
                    CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.iFabLvl
            End Select
        Else
            LblPthFabLvl.Text = My.Resources.Library
            CboBxPthFabLvl.SelectedIndex = ThisCalc.Usr.Proc.iFabLvl
        End If
    End Sub

    ''' <summary>
    ''' For indices 0 to 3, copies the seven values of that fabrication level into
    ''' ThisDoc.Proc.FabLvl and shows them. For index 4 and above, ThisDoc is left unchanged, and
    ''' its current values are shown again only when a user suffix is set. Otherwise the boxes keep
    ''' their previous text.
    ''' </summary>
    Private Sub SetPTHFabLvl()
        Dim idx As Integer = CboBxPthFabLvl.SelectedIndex
        If idx = -1 Then Exit Sub
        If idx < 4 Then
            ThisDoc.Proc.FabLvl.AnnRng = ThisCalc.Usr.Proc.FabLvls(idx).AnnRng
            ThisDoc.Proc.FabLvl.HoleOvrLead = ThisCalc.Usr.Proc.FabLvls(idx).HoleOvrLead
            ThisDoc.Proc.FabLvl.FabAllow = ThisCalc.Usr.Proc.FabLvls(idx).FabAllow
            ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = ThisCalc.Usr.Proc.FabLvls(idx).ThrmlIDOvrHole
            ThisDoc.Proc.FabLvl.ThrmlODOvrID = ThisCalc.Usr.Proc.FabLvls(idx).ThrmlODOvrID
            ThisDoc.Proc.FabLvl.ThrmlSpokePct = ThisCalc.Usr.Proc.FabLvls(idx).ThrmlSpokePct
            ThisDoc.Proc.FabLvl.CYX = ThisCalc.Usr.Proc.FabLvls(idx).CYX
            TxtBxPthAnnRng.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).AnnRng, ThisDoc.Unit)
            TxtBxPthHoleOvrLead.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).HoleOvrLead, ThisDoc.Unit)
            TxtBxPthFabAllow.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).FabAllow, ThisDoc.Unit)
            TxtBxPthThIdOvrHole.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).ThrmlIDOvrHole, ThisDoc.Unit)
            TxtBxPthThOdOvrId.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).ThrmlODOvrID, ThisDoc.Unit)
            ' The spoke percentage is not a length, so it skips unit conversion. Format "0" rounds
            ' it to a whole number; for example, 25.6 shows as 26.
            TxtBxPthSpkPct.Text = ThisCalc.Usr.Proc.FabLvls(idx).ThrmlSpokePct.ToString("0")
            TxtBxPthCY.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.FabLvls(idx).CYX, ThisDoc.Unit)
        Else
            ' An empty UsrSfx leaves every text box holding whatever it showed before.
            If ThisDoc.Proc.FabLvl.UsrSfx <> "" Then
                TxtBxPthAnnRng.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.AnnRng, ThisDoc.Unit)
                TxtBxPthHoleOvrLead.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.HoleOvrLead, ThisDoc.Unit)
                TxtBxPthFabAllow.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.FabAllow, ThisDoc.Unit)
                TxtBxPthThIdOvrHole.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlIDOvrHole, ThisDoc.Unit)
                TxtBxPthThOdOvrId.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlODOvrID, ThisDoc.Unit)
                TxtBxPthSpkPct.Text = ThisDoc.Proc.FabLvl.ThrmlSpokePct.ToString("0")
                TxtBxPthCY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.CYX, ThisDoc.Unit)
            End If
        End If


        SetPTHSufx()
    End Sub

    ''' <summary>
    ''' Index 3 uses the user suffix. Every other non-negative index, including any above 3, reads
    ''' fSufx at that index. This is unlike SetSMEnv, which treats every index from 3 upward as
    ''' user.
    ''' </summary>
    Private Sub SetPTHSufx()

        Dim idx As Integer = CboBxPthFabLvl.SelectedIndex
        If idx = -1 Then Exit Sub
        If idx <> 3 Then
            TxtBxPthSfx.Text = DfltPref.Glbl.fSufx(idx)
        Else
            TxtBxPthSfx.Text = ThisCalc.Usr.fSufx
        End If
    End Sub

    ''' <summary>
    ''' Uses the same default/user pattern as LoadPTHProc: the panel is enabled only for user rules,
    ''' and ThisDoc.Rule.Dflt is copied from the radio button.
    ''' </summary>
    Private Sub LoadRules()
        ' Load defaults or user settings Radio button
        If ThisCalc.Usr.Rule.Dflt Then
            RadBtnRlsUsr.Checked = False
            RadBtnRlsDflt.Checked = True
            PnlStgRules.Enabled = False
        Else
            RadBtnRlsUsr.Checked = True
            RadBtnRlsDflt.Checked = False
            PnlStgRules.Enabled = True
        End If

        ThisDoc.Rule.Dflt = RadBtnRlsDflt.Checked

        If RadBtnRlsDflt.Checked Then
            TxtBxMinG.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Rule.minG, ThisDoc.Unit)
            TxtBxMinGt.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Rule.minGt, ThisDoc.Unit)
            TxtBxSilkPad.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Rule.Silk2Pad, ThisDoc.Unit)
            TxtBxWeb.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Rule.SMWebMin, ThisDoc.Unit)
            ' Only the Block shape maps to index 0. Any other enum value, not just a second shape,
            ' selects index 1.
            Select Case ThisCalc.Dflt.Rule.GangMskShp
                Case eGangMaskShp.Block
                    CbobxGangMsk.SelectedIndex = 0
                Case Else
                    CbobxGangMsk.SelectedIndex = 1
            End Select
            TxtBxTrmAtK.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Rule.TrmAtK, ThisDoc.Unit)
        Else
            TxtBxMinG.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Rule.minG, ThisDoc.Unit)
            TxtBxMinGt.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Rule.minGt, ThisDoc.Unit)
            TxtBxSilkPad.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Rule.Silk2Pad, ThisDoc.Unit)
            TxtBxWeb.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Rule.SMWebMin, ThisDoc.Unit)
            Select Case ThisCalc.Usr.Rule.GangMskShp
                Case eGangMaskShp.Block
                    CbobxGangMsk.SelectedIndex = 0
                Case Else
                    CbobxGangMsk.SelectedIndex = 1
            End Select
            TxtBxTrmAtK.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Rule.TrmAtK, ThisDoc.Unit)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same default/user pattern as the other Load methods. The text width ratios are
    ''' shown with plain ToString and no unit conversion. PmaskT is shown as a rounded whole number,
    ''' like the spoke percentage.
    ''' </summary>
    Private Sub LoadDraft()
        If ThisCalc.Usr.Draft.Dflt Then
            RadBtnDraftUsr.Checked = False
            RadBtnDraftDflt.Checked = True
            PnlUsrDraft.Enabled = False
        Else
            RadBtnDraftUsr.Checked = True
            RadBtnDraftDflt.Checked = False
            PnlUsrDraft.Enabled = True
        End If

        ThisDoc.Draft.Dflt = RadBtnDraftDflt.Checked

        If RadBtnDraftDflt.Checked Then
            TxtBxSilkLnW.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.SilkLn, ThisDoc.Unit)
            TxtBxSilkTxtH.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.SilkTxt.H, ThisDoc.Unit)
            TxtBxSilkTxtW.Text = ThisCalc.Dflt.Draft.SilkTxt.Ratio.ToString
            CboBxSilkMap.SelectedIndex = ThisCalc.Dflt.Draft.SilkMap
            TxtBxSilkRnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.SilkRnd, ThisDoc.Unit)
            TxtBxAsyLnW.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.AsyLn, ThisDoc.Unit)
            TxtBxAsyTxtHmin.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.AssyTxt.Hmin, ThisDoc.Unit)
            TxtBxAsyTxtHmax.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.AssyTxt.Hmax, ThisDoc.Unit)
            TxtBxAsyTxtW.Text = ThisCalc.Dflt.Draft.AssyTxt.Ratio.ToString
            CboBxAsyMap.SelectedIndex = ThisCalc.Dflt.Draft.AssyMap
            TxtBxAsyRnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.AssyRnd, ThisDoc.Unit)
            TxtBxDrftCyLn.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.CyLn, ThisDoc.Unit)
            ' The origin-on-courtyard flag is a Boolean that goes straight to the check box, with
            ' no conversion.
            ChkBxOriginOnCY.Checked = ThisCalc.Dflt.Draft.XonCY
            TxtBxDrftBdyOtl.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.BdyOtl, ThisDoc.Unit)
            TxtBxDrftSMTabPM.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Draft.SmaskT, ThisDoc.Unit)
            TxtBxDrftPMTabPct.Text = ThisCalc.Dflt.Draft.PmaskT.ToString("0")
        Else
            TxtBxSilkLnW.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.SilkLn, ThisDoc.Unit)
            TxtBxSilkTxtH.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.SilkTxt.H, ThisDoc.Unit)
            TxtBxSilkTxtW.Text = ThisCalc.Usr.Draft.SilkTxt.Ratio.ToString
            CboBxSilkMap.SelectedIndex = ThisCalc.Usr.Draft.SilkMap
            TxtBxSilkRnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.SilkRnd, ThisDoc.Unit)
            TxtBxAsyLnW.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.AsyLn, ThisDoc.Unit)
            TxtBxAsyTxtHmin.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.AssyTxt.Hmin, ThisDoc.Unit)
            TxtBxAsyTxtHmax.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.AssyTxt.Hmax, ThisDoc.Unit)
            TxtBxAsyTxtW.Text = ThisCalc.Usr.Draft.AssyTxt.Ratio.ToString
            CboBxAsyMap.SelectedIndex = ThisCalc.Usr.Draft.AssyMap
            TxtBxAsyRnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.AssyRnd, ThisDoc.Unit)
            TxtBxDrftCyLn.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.CyLn, ThisDoc.Unit)
            ChkBxOriginOnCY.Checked = ThisCalc.Usr.Draft.XonCY
            TxtBxDrftBdyOtl.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.BdyOtl, ThisDoc.Unit)
            TxtBxDrftSMTabPM.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Draft.SmaskT, ThisDoc.Unit)
            TxtBxDrftPMTabPct.Text = ThisCalc.Usr.Draft.PmaskT.ToString("0")
        End If
    End Sub

End Class
