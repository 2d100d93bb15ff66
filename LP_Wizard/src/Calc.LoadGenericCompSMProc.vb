' Fills the Calc form's generic-component controls and process-setting controls from the open
' document and from the default or user process settings. The four component loaders copy
' ThisDoc.Comp values into text boxes, converting each length with mm_n_2CurUnit_str to
' ThisDoc.Unit. They decide whether the body, mounting-hole and key sections are shown from
' whether a size is above zero, and then call SetupGenBody, SetupGenMtg or SetupGenKey. LoadStg
' sends surface-mount technologies to LoadSMProc and all others to LoadPTHProc. LoadSMProc picks
' default or user settings from Usr.Proc.Setting.IsDefault, records that choice in
' ThisDoc.Proc.Setting.IsDefault, and fills either the grid-array panel or the general panel.
Imports Microsoft.VisualBasic.FileIO
Imports System.Object
Imports System.Math
Imports System.IO.Path
Imports PCBMatrix
Imports LP_Wizard.Globals
Imports LP_Wizard.XCAMCNVControl
Imports LP_Wizard.Utilities
Imports System.Drawing.Imaging


Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    Private Sub LoadGenericComp()
        ' The alternate-input index is reset to zero before any control is loaded, so handlers
        ' that fire during loading start from the first input.
        AltInpIndx = 0
        CboBxGeneric1.SelectedIndex = ThisDoc.Comp.Misc.MountStyle
        CboBxGenericPinNo.SelectedIndex = ThisDoc.Comp.Pins.AlphaNum
        TxtBxGenericRowCnt.Text = ThisDoc.Comp.Pins.Row
        TxtBxGenericRowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        TxtBxGenericPosCnt.Text = ThisDoc.Comp.Pins.Col.ToString("0")
        TxtBxGenericPosPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        ' This must follow the assignment to CboBxGenericPinNo, because that combo's freshly set
        ' SelectedIndex is passed in alongside the stored pin order to pick the pattern image and
        ' spinner value.
        AssignHdrPinPatrn(ThisDoc.Comp.Pins.PinOrder, CboBxGenericPinNo.SelectedIndex, LblGenericPinPatrnImage, NumUDGenericPinPatrn)
        TxtBxGenericTtlPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString("0")
        TxtBxGenericPosOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
        CboBxGenericOSPins.SelectedIndex = ThisDoc.Comp.Pins.OsPin
        TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        'Body
        If (ThisDoc.Comp.Dimens.A.nom > 0.0#) Then
            ChkBxGenericBody.Checked = True
            TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
            TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
            TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
            TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
        Else
            ChkBxGenericBody.Checked = False
        End If
        ' This runs after the check box has taken its final state in either branch, so the body
        ' setup sees whether the body is on or off.
        SetupGenBody()
        'Mtg Hole
        If (ThisDoc.Comp.Dimens.Md.nom > 0.0#) Then
            ChkBxGenericMtg.Checked = True
            ' Assigning a NumericUpDown value outside its Minimum to Maximum range throws
            ' ArgumentOutOfRangeException, so the stored Mpatrn must lie inside the spinner's
            ' range.
            NumUDGenericMtgHolePatrn.Value = ThisDoc.Comp.Pins.Mpatrn
            TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
            TxtBxGenericMB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MB.nom, ThisDoc.Unit)
            TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
            TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
            TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
            ChkBxGenericMtgPlate.Checked = ThisDoc.Comp.Misc.MPlate
        Else
            ChkBxGenericMtg.Checked = False
        End If
        ' Like SetupGenBody, this runs once the mounting check box and its fields are final. The
        ' same order is repeated for the key section below.
        SetupGenMtg()
        'Key Hole
        If (ThisDoc.Comp.Dimens.Kd1.nom > 0.0#) Then
            ChkBxGenericKey.Checked = True
            NumUDGenericKeyHolePatrn.Value = ThisDoc.Comp.Pins.Kpatrn
            TxtBxGenericKA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KA.nom, ThisDoc.Unit)
            TxtBxGenericKB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KB.nom, ThisDoc.Unit)
            TxtBxGenericK1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
            TxtBxGenericK1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1b.nom, ThisDoc.Unit)
            TxtBxGenericKd1.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd1.nom, ThisDoc.Unit)
            TxtBxGenericKd2.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd2.nom, ThisDoc.Unit)
        Else
            ChkBxGenericKey.Checked = False
        End If
        SetupGenKey()
    End Sub

    Private Sub LoadRJComp()
        ' In this loader the pin count comes only from SigPos. There are no row, position or
        ' pin-pattern fields, unlike LoadGenericComp.
        CboBxGeneric1.SelectedIndex = ThisDoc.Comp.Misc.MountStyle
        ' Maps the signal position count to a combo index: 2 gives 0, 4 gives 1, 6 gives 2 and 8
        ' gives 3. Any other count, for example 10 or 0, selects index 4.
        Select Case ThisDoc.Comp.Pins.SigPos
            Case 2 : CboBxGeneric2.SelectedIndex = 0
            Case 4 : CboBxGeneric2.SelectedIndex = 1
            Case 6 : CboBxGeneric2.SelectedIndex = 2
            Case 8 : CboBxGeneric2.SelectedIndex = 3
            Case Else : CboBxGeneric2.SelectedIndex = 4
        End Select
        TxtBxGenericTtlPins.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        'Body
        If (ThisDoc.Comp.Dimens.A.nom > 0.0#) Then
            ChkBxGenericBody.Checked = True
            TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
            TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
            TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
            TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
        Else
            ChkBxGenericBody.Checked = False
        End If
        SetupGenBody()
        'Mtg Hole
        NumUDGenericMtgHolePatrn.Value = 1
        SetupGenMtg()
        ' The plate box and the MB offset are set unconditionally. MB stays "0" because the branch
        ' below never writes it.
        ChkBxGenericMtgPlate.Checked = True
        TxtBxGenericMB.Text = "0"
        If (ThisDoc.Comp.Dimens.Md.nom > 0.0#) Then 'Pin1 hole only
            ChkBxGenericMtg.Checked = True
            TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
            TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
            TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
            TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
        Else
            ChkBxGenericMtg.Checked = False
            ' With no hole defined, the position and diameter boxes are emptied so values from an
            ' earlier component do not remain.
            TxtBxGenericMA.Text = ""
            TxtBxGenericM1a.Text = ""
            TxtBxGenericM1b.Text = ""
            TxtBxGenericMd.Text = ""
        End If
        'Key
        NumUDGenericKeyHolePatrn.Value = 1
        SetupGenKey()
        TxtBxGenericKB.Text = "0"
        If (ThisDoc.Comp.Dimens.Kd1.nom > 0.0#) Then
            ChkBxGenericKey.Checked = True
            TxtBxGenericKA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KA.nom, ThisDoc.Unit)
            TxtBxGenericKB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KB.nom, ThisDoc.Unit)
            TxtBxGenericK1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
            TxtBxGenericK1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1b.nom, ThisDoc.Unit)
            TxtBxGenericKd1.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd1.nom, ThisDoc.Unit)
        Else
            TxtBxGenericKA.Text = "" : TxtBxGenericK1a.Text = "" : TxtBxGenericK1b.Text = "" : TxtBxGenericKd1.Text = ""
            ChkBxGenericKey.Checked = False
        End If
        ' Kd2 is never loaded from the document here. It mirrors Kd1 after the branch, so it
        ' becomes empty when no key is defined.
        TxtBxGenericKd2.Text = TxtBxGenericKd1.Text 'Cuts are same size
        'Notes
        ToolStripBtnGenericPins.PerformClick() 'Show Pins and Outline
    End Sub

    Private Sub LoadSHdrComp()
        ' The three section check boxes are preset first. The body check box may then be
        ' overwritten by the A.nom test below, and the key check box stays cleared.
        ChkBxGenericBody.Checked = True 'Show Pins and Body
        ChkBxGenericMtg.Checked = False
        ChkBxGenericKey.Checked = False
        CboBxGeneric1.SelectedIndex = ThisDoc.Comp.Misc.MountStyle
        CboBxGenericPinNo.SelectedIndex = ThisDoc.Comp.Pins.AlphaNum
        TxtBxGenericRowCnt.Text = ThisDoc.Comp.Pins.Row
        TxtBxGenericRowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        TxtBxGenericPosCnt.Text = ThisDoc.Comp.Pins.Col.ToString("0")
        TxtBxGenericPosPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        AssignHdrPinPatrn(ThisDoc.Comp.Pins.PinOrder, CboBxGenericPinNo.SelectedIndex, LblGenericPinPatrnImage, NumUDGenericPinPatrn)
        TxtBxGenericTtlPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString("0")
        TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        'Body
        If (ThisDoc.Comp.Dimens.A.nom > 0.0#) Then
            ChkBxGenericBody.Checked = True
            TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
            TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
            TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
            TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
        Else
            ChkBxGenericBody.Checked = False
            TxtBxGenericA.Text = "" : TxtBxGenericB.Text = ""
            TxtBxGenericBa.Text = "" : TxtBxGenericAb.Text = ""
        End If
        'Mtg
        If (ThisDoc.Comp.Dimens.Md.nom > 0.0#) Then
            ChkBxGenericMtg.Checked = True
            ' The pattern is set and SetupGenMtg is called before the hole fields are filled, so
            ' the setup acts on the stored pattern and the values written afterwards are kept.
            NumUDGenericMtgHolePatrn.Value = ThisDoc.Comp.Pins.Mpatrn
            SetupGenMtg()
            TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
            TxtBxGenericMB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MB.nom, ThisDoc.Unit)
            TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
            TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
            TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
            ChkBxGenericMtgPlate.Checked = ThisDoc.Comp.Misc.MPlate
        Else
            ChkBxGenericMtg.Checked = False
            ' Without a hole, the pattern falls back to 1, the setup still runs, and every hole
            ' field plus the plate box is reset to empty or unchecked.
            NumUDGenericMtgHolePatrn.Value = 1 : SetupGenMtg()
            TxtBxGenericMA.Text = "" : TxtBxGenericMB.Text = ""
            TxtBxGenericM1a.Text = "" : TxtBxGenericM1b.Text = ""
            TxtBxGenericMd.Text = ""
            ChkBxGenericMtgPlate.Checked = False
        End If
        'Keys should always be false.Never defined per standards
        'Notes
        ToolStripBtnGenericPins.PerformClick() 'Show Pins and Body
    End Sub

    Private Sub LoadUSBComp()
        ChkBxGenericBody.Checked = True 'Show Pins and Body
        ChkBxGenericMtg.Checked = True 'Show Pins and Mtg
        ChkBxGenericKey.Checked = False
        ' This loader fills the first combo from BodyStyle rather than MountStyle, so its entries
        ' are read as body styles here.
        CboBxGeneric1.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle 'Body Style
        'Body
        TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
        TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
        TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
        TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
        'Mtg
        ChkBxGenericMtg.Checked = True
        ' The mounting section is always on, with pattern 1, MB fixed at "0" and plating checked.
        ' Only MA, M1a, M1b and Md come from the document.
        NumUDGenericMtgHolePatrn.Value = 1
        TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
        TxtBxGenericMB.Text = "0"
        TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
        TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
        TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
        ChkBxGenericMtgPlate.Checked = True
        'Notes
        ToolStripBtnGenericPins.PerformClick() 'Show Pins and Outline
    End Sub

    Private Sub LoadStg()
        ' The global name preference check box is loaded before the technology-specific settings.
        ChkBxStgHinName.Checked = UsrPref.Glbl.HinName

        ' Technology values 0 and 2 take the surface-mount settings. Every other value, including
        ' unexpected ones, goes to the through-hole settings.
        If ThisDoc.Technology = 0 Or ThisDoc.Technology = 2 Then
            LoadSMProc()
        Else
            LoadPTHProc()
        End If
    End Sub

    Private Sub LoadSMProc()
        Select Case (CalcType)
            Case CompType.BGA, CompType.CGA, CompType.LGA
                Dim LdProb As Integer = 0
                Dim Siz As Double
                ' CGA and LGA parts use the lead-size rule text and BGA parts use the ball-size
                ' text. All four paths still read the size from the BallSize field of the chosen
                ' settings.
                If (CalcType = CompType.CGA) Or (CalcType = CompType.LGA) Then 'Lead Size
                    If (ThisCalc.Usr.Proc.Setting.IsDefault = True) Then
                        RadBtnStg_GAUsr.Checked = False : RadBtnStg_GADflt.Checked = True
                        ' When defaults are chosen, the grid-array settings panel is disabled so
                        ' its values cannot be edited. The user branch enables it.
                        Pnl_GAStgStg.Enabled = False
                        LblBGARule.Text = _
                            String.Format(My.Resources.ApplyingDefaultRuleFor0LeadSize, Environment.NewLine)
                        Siz = ThisCalc.Dflt.Proc.BallSize
                    Else
                        RadBtnStg_GADflt.Checked = False : RadBtnStg_GAUsr.Checked = True
                        Pnl_GAStgStg.Enabled = True
                        LblBGARule.Text = _
                            String.Format(My.Resources.ApplyingUserRuleFor0LeadSize, Environment.NewLine)
                        Siz = ThisCalc.Usr.Proc.BallSize
                    End If
                Else 'Ball Size
                    If (ThisCalc.Usr.Proc.Setting.IsDefault = True) Then
                        RadBtnStg_GAUsr.Checked = False : RadBtnStg_GADflt.Checked = True
                        Pnl_GAStgStg.Enabled = False
                        LblBGARule.Text = _
                            String.Format(My.Resources.ApplyingDefaultRuleFor0BallSize, Environment.NewLine)
                        Siz = ThisCalc.Dflt.Proc.BallSize
                    Else
                        RadBtnStg_GADflt.Checked = False : RadBtnStg_GAUsr.Checked = True
                        Pnl_GAStgStg.Enabled = True
                        LblBGARule.Text = _
                            String.Format(My.Resources.ApplyingUserRuleFor0BallSize, Environment.NewLine)
                        Siz = ThisCalc.Usr.Proc.BallSize
                    End If
                End If
                ' The text box string is converted to Double for the comparison, so only a
                ' numerically equal value sets the flag. For example, Siz 0.5 matches the text
                ' "0.50" but not "0.51".
                If (Siz = TxtBxBGABall.Text) Then
                    _GASizeMatch = True
                Else
                    _GASizeMatch = False
                End If
                ' The rule size is appended with two to three decimals. For example, 0.5 is shown
                ' as "0.50" and 0.125 as "0.125".
                LblBGARule.Text &= Siz.ToString("0.00#")

                ' The warning is shown only when plb.comp is empty and the rule size exceeds the
                ' component's nominal ball size.
                If (ThisDoc.plb.comp = "") Then
                    If (Siz > ThisDoc.Comp.Dimens.Ball.nom) Then
                        MsgBox(My.Resources.TheSelectedTableDoesnTIncludeThisLeadOrBallSizeTheClosestValueWillBeUsed, _
                               MsgBoxStyle.Exclamation, FormHdrText)
                    End If
                End If
                ' Stores which source was chosen in the document, so later code knows whether
                ' default or user settings fill the fields.
                ThisDoc.Proc.Setting.IsDefault = RadBtnStg_GADflt.Checked
                If (RadBtnStg_GADflt.Checked = True) Then
                    ' The ball adjustment value is copied as-is with no unit conversion, while
                    ' every length below goes through mm_n_2CurUnit_str.
                    TxtBx_GAAdjPct.Text = ThisCalc.Dflt.Proc.Setting.BallAdj
                    TxtBx_GALndVarP.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.LandVar.plus, ThisDoc.Unit)
                    TxtBx_GALndVarM.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.LandVar.minus, ThisDoc.Unit)
                    TxtBx_GAXrnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.XYrnd, ThisDoc.Unit)
                    TxtBx_GASMpm.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.SolderMaskX, ThisDoc.Unit)
                    TxtBx_GAPMx.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.PasteMaskX, ThisDoc.Unit)
                    TxtBx_GACYExcess.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.CYX, ThisDoc.Unit)
                Else
                    TxtBx_GAAdjPct.Text = ThisCalc.Usr.Proc.Setting.BallAdj
                    TxtBx_GALndVarP.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.LandVar.plus, ThisDoc.Unit)
                    TxtBx_GALndVarM.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.LandVar.minus, ThisDoc.Unit)
                    TxtBx_GAXrnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.XYrnd, ThisDoc.Unit)
                    TxtBx_GASMpm.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.SolderMaskX, ThisDoc.Unit)
                    TxtBx_GAPMx.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.PasteMaskX, ThisDoc.Unit)
                    TxtBx_GACYExcess.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.CYX, ThisDoc.Unit)
                End If
                ' Grid-array parts return here, so the general settings block below is never
                ' touched for BGA, CGA or LGA.
                Exit Sub

            ' For SMTConnector, the origin is always taken from the user settings, even when
            ' defaults are selected. Execution then continues into the general settings block.
            Case CompType.SMTConnector : CboBxPTHOrigin.SelectedIndex = ThisCalc.Usr.Proc.Setting.Origin

        End Select
        'Defaults should be checked with default tab selected and vice versa
        If ThisCalc.Usr.Proc.Setting.IsDefault = True Then
            ' Both radio buttons are set explicitly in each branch so they never end up both
            ' checked or both clear. The general panel is editable only in user mode.
            RadBtnStgUsr.Checked = False : RadBtnStgDflt.Checked = True
            PnlStgStg.Enabled = False
        Else
            RadBtnStgDflt.Checked = False : RadBtnStgUsr.Checked = True
            PnlStgStg.Enabled = True
        End If
        ' Same write-back as in the grid-array branch, here taken from the general radio button.
        ThisDoc.Proc.Setting.IsDefault = RadBtnStgDflt.Checked
        If (RadBtnStgDflt.Checked = True) Then
            TxtBxFabTol.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.FabricationTolerance, ThisDoc.Unit)
            TxtBxAsyTol.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.AsyTol, ThisDoc.Unit)
            TxtBxCRnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.CornerRadius, ThisDoc.Unit)
            TxtBxXYRnd.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.XYrnd, ThisDoc.Unit)
            TxtBxSMpmX.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            TxtBxSMpmY.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.SolderMaskY, ThisDoc.Unit)
            ' The paste-mask method index goes straight into the domain up-down. Its value must be
            ' a valid item index for that control.
            DmnUDUsrPMCal.SelectedIndex = ThisCalc.Dflt.Proc.Setting.PasteMaskMethod
            TxtBxPmXpm.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.PasteMaskX, ThisDoc.Unit)
            TxtBxPmYpm.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.PasteMaskY, ThisDoc.Unit)
            ' The percentage is rounded to a whole number, so a stored 87.6 is shown as "88".
            TxtBxPmPpm.Text = ThisCalc.Dflt.Proc.Setting.PasteMaskProcentage.ToString("0")
            CboBxPadShp.SelectedIndex = ThisCalc.Dflt.Proc.Setting.PadShape
            CboBxPad1Shp.SelectedIndex = ThisCalc.Dflt.Proc.Setting.Pin1Shape
            CboBxPadTrmShp.SelectedIndex = ThisCalc.Dflt.Proc.Setting.AutoTrimShape
            TxtBxCrnRad.Text = mm_n_2CurUnit_str(ThisCalc.Dflt.Proc.Setting.CornerRad, ThisDoc.Unit)
            ' Only 1 and 2 map to themselves. Any other stored value, for example 0, 3 or -1,
            ' selects index 0.
            Select Case ThisCalc.Dflt.Proc.Setting.LandsOnAssembly
                Case 1 : DmnUDLndOnAsy.SelectedIndex = 1
                Case 2 : DmnUDLndOnAsy.SelectedIndex = 2
                Case Else : DmnUDLndOnAsy.SelectedIndex = 0
            End Select
        Else
            ' The user branch mirrors the default branch field for field, so a new setting must be
            ' added to both branches to load in either mode.
            TxtBxFabTol.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.FabricationTolerance, ThisDoc.Unit)
            TxtBxAsyTol.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.AsyTol, ThisDoc.Unit)
            TxtBxCRnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.CornerRadius, ThisDoc.Unit)
            TxtBxXYRnd.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.XYrnd, ThisDoc.Unit)
            TxtBxSMpmX.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.SolderMaskX, ThisDoc.Unit)
            TxtBxSMpmY.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.SolderMaskY, ThisDoc.Unit)
            DmnUDUsrPMCal.SelectedIndex = ThisCalc.Usr.Proc.Setting.PasteMaskMethod
            TxtBxPmXpm.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.PasteMaskX, ThisDoc.Unit)
            TxtBxPmYpm.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.PasteMaskY, ThisDoc.Unit)
            TxtBxPmPpm.Text = ThisCalc.Usr.Proc.Setting.PasteMaskProcentage.ToString("0")
            CboBxPadShp.SelectedIndex = ThisCalc.Usr.Proc.Setting.PadShape
            CboBxPad1Shp.SelectedIndex = ThisCalc.Usr.Proc.Setting.Pin1Shape
            CboBxPadTrmShp.SelectedIndex = ThisCalc.Usr.Proc.Setting.AutoTrimShape
            TxtBxCrnRad.Text = mm_n_2CurUnit_str(ThisCalc.Usr.Proc.Setting.CornerRad, ThisDoc.Unit)
            Select Case ThisCalc.Usr.Proc.Setting.LandsOnAssembly
                Case 1 : DmnUDLndOnAsy.SelectedIndex = 1
                Case 2 : DmnUDLndOnAsy.SelectedIndex = 2
                Case Else : DmnUDLndOnAsy.SelectedIndex = 0
            End Select
        End If
    End Sub

End Class 'end of root class
