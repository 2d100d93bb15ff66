' The partial Calc form refreshes its unit-dependent text boxes. Each routine passes a stored
' value, together with ThisDoc.Unit, to mm_n_2CurUnit_str and writes the returned string into the
' box. The values come from ThisDoc, ThisGoal, LandPatrn or GridSp, so every box is regenerated
' from the stored value rather than converted from the text it currently shows. The routines share
' no state with one another and may run in any order, provided their source objects are already
' populated. ConvMisc is the only one that reaches outside this form, and it writes into LyrDLG
' only when that dialog is currently owned by this form.
Imports LPWCL

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Several Setting fields feed more than one box: XYrnd, SolderMaskX, CornerRadius and
    ''' CornerRad each appear on more than one tab. Because all such boxes read the same field, they
    ''' always show matching text after this call.
    ''' </summary>
    Private Sub ConvStgInp_txt()
        'Settings for part Outling Layer to CAD coordination
        TxtBx_GAXrnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)
        TxtBx_GALndVarP.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.LandVar.plus, ThisDoc.Unit)
        TxtBx_GASMpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)
        ' This paste mask box is filled on every call, whereas TxtBxPmXpm and TxtBxPmYpm below,
        ' which read the same PasteMaskX and PasteMaskY fields, depend on the selector.
        TxtBx_GAPMx.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskX, ThisDoc.Unit)
        ' Setting.CYX is distinct from FabLvl.CYX used for TxtBxPthCY and from Goal.CYX used in
        ' ConvEnvInp_txt.
        TxtBx_GACYExcess.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CYX, ThisDoc.Unit)
        'Settings for part CAD data to LP Wizard
        TxtBxFabTol.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Unit)
        TxtBxAsyTol.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.AsyTol, ThisDoc.Unit)
        TxtBxCRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRadius, ThisDoc.Unit)
        TxtBxXYRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)
        TxtBxSMpmX.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)
        TxtBxSMpmY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskY, ThisDoc.Unit)
        ' The paste mask boxes are overwritten only while DmnUDUsrPMCal is at index 0. At any
        ' other index their existing text is left exactly as it was.
        If DmnUDUsrPMCal.SelectedIndex = 0 Then
            TxtBxPmXpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskX, ThisDoc.Unit)
            TxtBxPmYpm.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.PasteMaskY, ThisDoc.Unit)
        End If
        ' CornerRad is a different field from the CornerRadius used for TxtBxCRnd, so the two
        ' boxes can show different values.
        TxtBxCrnRad.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRad, ThisDoc.Unit)
        'Setting part, level A data
        TxtBxPthCrnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRadius, ThisDoc.Unit)
        TxtBxPTHXYRnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)
        TxtBxPthSMPM.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.SolderMaskX, ThisDoc.Unit)
        TxtBxPthCrnrRad.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.CornerRad, ThisDoc.Unit)
        'Fabrication, Level A data setting
        TxtBxPthAnnRng.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.AnnRng, ThisDoc.Unit)
        TxtBxPthHoleOvrLead.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.HoleOvrLead, ThisDoc.Unit)
        TxtBxPthFabAllow.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.FabAllow, ThisDoc.Unit)
        TxtBxPthThIdOvrHole.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlIDOvrHole, ThisDoc.Unit)
        TxtBxPthThOdOvrId.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlODOvrID, ThisDoc.Unit)
        TxtBxPthCY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.CYX, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Fills the five rule boxes from ThisDoc.Rule.
    ''' </summary>
    Private Sub ConvRulInp_txt()
        TxtBxMinG.Text = mm_n_2CurUnit_str(ThisDoc.Rule.minG, ThisDoc.Unit)
        TxtBxMinGt.Text = mm_n_2CurUnit_str(ThisDoc.Rule.minGt, ThisDoc.Unit)
        TxtBxSilkPad.Text = mm_n_2CurUnit_str(ThisDoc.Rule.Silk2Pad, ThisDoc.Unit)
        TxtBxWeb.Text = mm_n_2CurUnit_str(ThisDoc.Rule.SMWebMin, ThisDoc.Unit)
        TxtBxTrmAtK.Text = mm_n_2CurUnit_str(ThisDoc.Rule.TrmAtK, ThisDoc.Unit)
    End Sub

    Private Sub ConvEnvInp_txt()
        ' The goal CYX comes from ThisDoc.Proc.Goal, while the three goal boxes below read
        ' ThisGoal, a separate object.
        TxtBxCYExcess.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.CYX, ThisDoc.Unit)
        TxtBxGoal1.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
        TxtBxGoal2.Text = mm_n_2CurUnit_str(ThisGoal.Gl2, ThisDoc.Unit)
        TxtBxGoal3.Text = mm_n_2CurUnit_str(ThisGoal.Gl3, ThisDoc.Unit)
    End Sub

    Private Sub ConvDrftInp_txt()
        ' The three text height boxes take nested members: SilkTxt.H, and AssyTxt.Hmin with
        ' AssyTxt.Hmax.
        TxtBxSilkLnW.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SilkLn, ThisDoc.Unit)
        TxtBxSilkRnd.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SilkRnd, ThisDoc.Unit)
        TxtBxSilkTxtH.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SilkTxt.H, ThisDoc.Unit)
        TxtBxAsyLnW.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AsyLn, ThisDoc.Unit)
        TxtBxAsyRnd.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AssyRnd, ThisDoc.Unit)
        TxtBxAsyTxtHmin.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AssyTxt.Hmin, ThisDoc.Unit)
        TxtBxAsyTxtHmax.Text = mm_n_2CurUnit_str(ThisDoc.Draft.AssyTxt.Hmax, ThisDoc.Unit)
        TxtBxDrftCyLn.Text = mm_n_2CurUnit_str(ThisDoc.Draft.CyLn, ThisDoc.Unit)
        TxtBxDrftBdyOtl.Text = mm_n_2CurUnit_str(ThisDoc.Draft.BdyOtl, ThisDoc.Unit)
        TxtBxDrftSMTabPM.Text = mm_n_2CurUnit_str(ThisDoc.Draft.SmaskT, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Fills the result boxes from LandPatrn.Dimens, plus the goal column from ThisGoal. The goals
    ''' are mapped as follows: toe and both inner periphery rows show Gl1, heel and outer periphery
    ''' show Gl2, and side shows Gl3.
    ''' </summary>
    Private Sub ConvLP_txt()
        TxtBGAMaxMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.max, ThisDoc.Unit)
        TxtBGALstMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.min, ThisDoc.Unit)
        TxtBGANomMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.nom, ThisDoc.Unit)
        TxtStatToeGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
        TxtStatToeMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.min, ThisDoc.Unit)
        TxtStatToeMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.max, ThisDoc.Unit)
        TxtStatHeelGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl2, ThisDoc.Unit)
        TxtStatHeelMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.min, ThisDoc.Unit)
        TxtStatHeelMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.max, ThisDoc.Unit)
        TxtStatSideGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl3, ThisDoc.Unit)
        TxtStatSideMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.min, ThisDoc.Unit)
        TxtStatSideMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.max, ThisDoc.Unit)
        TxtStatPphyGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
        TxtStatPpyInrMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.min, ThisDoc.Unit)
        TxtStatPpyOtrMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.max, ThisDoc.Unit)
        ' The inner periphery row reads Pphy1 and Gl1, the same sources as the TxtStatPphy row
        ' above, so both rows display identical figures.
        TxtStatIPphyGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl1, ThisDoc.Unit)
        TxtStatIPphyMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.min, ThisDoc.Unit)
        TxtStatIPphyMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.max, ThisDoc.Unit)
        TxtStatOPphyGl.Text = mm_n_2CurUnit_str(ThisGoal.Gl2, ThisDoc.Unit)
        TxtStatOPphyMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy2.min, ThisDoc.Unit)
        TxtStatOPphyMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy2.max, ThisDoc.Unit)
        TxtStatG.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.G1min, ThisDoc.Unit)
        TxtStatGx.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.GXmin, ThisDoc.Unit)
        TxtStatGy.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.GYmin, ThisDoc.Unit)
        TxtLPC1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.C1, ThisDoc.Unit)
        TxtLPC2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.C2, ThisDoc.Unit)
        TxtLPX1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X1, ThisDoc.Unit)
        TxtLPX2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X2, ThisDoc.Unit)
        TxtLPY1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y1, ThisDoc.Unit)
        TxtLPY2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y2, ThisDoc.Unit)
        ' The tab size boxes repeat X2 and Y2, matching TxtLPX2 and TxtLPY2.
        TxtLPTabX.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X2, ThisDoc.Unit)
        TxtLPTabY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y2, ThisDoc.Unit)
        TxtLPR1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.R1, ThisDoc.Unit)
        TxtLPR2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.R2, ThisDoc.Unit)
        TxtLPV1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.V1, ThisDoc.Unit)
        TxtLPV2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.V2, ThisDoc.Unit)
        TxtLPHole.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.DX1, ThisDoc.Unit)
        TxtLPAntiPad.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.APX1, ThisDoc.Unit)
        TxtLPThID.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThIDX1, ThisDoc.Unit)
        TxtLPThOD.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThODX1, ThisDoc.Unit)
        TxtLPMtdH.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.H, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Only the grid spacing box on LyrDLG is handled here.
    ''' </summary>
    Private Sub ConvMisc() 'convert other input textbox to new units
        Dim i As Object
        Dim isOwnForm As Boolean

        isOwnForm = False
        ' Each owned form is compared by reference against LyrDLG, and the loop stops at the first
        ' match. If LyrDLG is not among the owned forms, its grid box is left untouched.
        For Each i In Me.OwnedForms()
            If i Is LyrDLG Then
                isOwnForm = True
                Exit For
            End If
        Next

        If isOwnForm Then
            LyrDLG.TxtBxGrid.Text = mm_n_2CurUnit_str(GridSp, ThisDoc.Unit)
        End If
    End Sub

End Class
