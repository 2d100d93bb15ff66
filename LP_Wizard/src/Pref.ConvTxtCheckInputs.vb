' Refreshes the preference dialog's text boxes from the interim and default preference records,
' and validates whichever settings page is showing. CheckPageErrorsFound picks the checker for the
' first visible group box. Each checker runs helper checks on text box contents, shows each result
' through ErrorProvider1, and returns True when a problem was found. Several checkers also copy
' control state into IntrmPref or tmpProc, so calling them changes state as well as validating.
' IntrmPref holds the edited values and DfltPref the defaults, and both are formatted with
' IntrmPref's current unit.
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' User boxes are rewritten only when their text is already numeric, so a box holding
    ''' non-numeric text keeps what the user typed. The new text comes from the stored IntrmPref
    ''' field, not from parsing the box. For example, a box showing "abc" is left alone, while a
    ''' numeric box shows the stored value in IntrmPref.Glbl.Unit's format.
    ''' </summary>
    Private Sub Conv_txt()
        If (IsNumeric(TxtBxFidLndSize.Text)) Then
            TxtBxFidLndSize.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.Land)
        End If
        If (IsNumeric(TxtBxFidMaskSize.Text)) Then
            TxtBxFidMaskSize.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.Mask)
        End If
        If (IsNumeric(TxtBxFidKpOut.Text)) Then
            TxtBxFidKpOut.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.KpOut)
        End If
        If (IsNumeric(TxtBxBGAFidUsr.Text)) Then
            TxtBxBGAFidUsr.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.BGAAdd)
        End If
        If (IsNumeric(TxtBxQFPFidUsr.Text)) Then
            TxtBxQFPFidUsr.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.QFPAdd)
        End If

        If (IsNumeric(TxtBxUsrMinG.Text)) Then
            TxtBxUsrMinG.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.minG)
        End If
        If (IsNumeric(TxtBxUsrSilkPad.Text)) Then
            TxtBxUsrSilkPad.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.Silk2Pad)
        End If
        If (IsNumeric(TxtBxUsrWeb.Text)) Then
            TxtBxUsrWeb.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.SMWebMin)
        End If
        If (IsNumeric(TxtBxUsrTrmAtK.Text)) Then
            TxtBxUsrTrmAtK.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.TrmAtK)
        End If
        If (IsNumeric(TxtBxUsrMinGt.Text)) Then
            TxtBxUsrMinGt.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.minGt)
        End If

        ' Default rule boxes are always rewritten from DfltPref but formatted with IntrmPref's
        ' unit, so defaults and user values appear in the same unit.
        TxtBxDfltMinG.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.minG)
        TxtBxDfltSilkPad.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.Silk2Pad)
        TxtBxDfltWeb.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.SMWebMin)
        TxtBxDfltTrmAtK.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.TrmAtK)
        TxtBxDfltMinGt.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.minGt)

        If (IsNumeric(TxtBxUsrSilkLnW.Text)) Then
            TxtBxUsrSilkLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkLn)
        End If
        If (IsNumeric(TxtBxUsrSilkRnd.Text)) Then
            TxtBxUsrSilkRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkRnd)
        End If
        If (IsNumeric(TxtBxUsrSilkTxtH.Text)) Then
            TxtBxUsrSilkTxtH.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkTxt.H)
        End If
        If (IsNumeric(TxtBxUsrAsyLnW.Text)) Then
            TxtBxUsrAsyLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AsyLn)
        End If
        If (IsNumeric(TxtBxUsrAsyRnd.Text)) Then
            TxtBxUsrAsyRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyRnd)
        End If
        If (IsNumeric(TxtBxUsrAsyTxtHmin.Text)) Then
            TxtBxUsrAsyTxtHmin.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyTxt.Hmin)
        End If
        If (IsNumeric(TxtBxUsrAsyTxtHmax.Text)) Then
            TxtBxUsrAsyTxtHmax.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyTxt.Hmax)
        End If
        If (IsNumeric(TxtBxUsrCyLn.Text)) Then
            TxtBxUsrCyLn.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.CyLn)
        End If
        If (IsNumeric(TxtBxUsrBodyOtl.Text)) Then
            TxtBxUsrBodyOtl.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.BdyOtl)
        End If
        ' PmaskT is written with plain ToString and no unit conversion, so its text does not
        ' change when the selected unit changes; the default box is written the same way.
        If (IsNumeric(TxtBxUsrPMTabPct.Text)) Then
            TxtBxUsrPMTabPct.Text = IntrmPref.Draft.PmaskT.ToString()
        End If
        If (IsNumeric(TxtBxUsrSMTabPM.Text)) Then
            TxtBxUsrSMTabPM.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SmaskT)
        End If

        TxtBxDfltSilkLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.SilkLn)
        TxtBxDfltSilkRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.SilkRnd)
        TxtBxDfltSilkTxtH.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.SilkTxt.H)
        TxtBxDfltAsyLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.AsyLn)
        TxtBxDfltAsyRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.AssyRnd)
        TxtBxdfltAsyTxtHmin.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.AssyTxt.Hmin)
        TxtBxDfltAsyTxtHmax.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.AssyTxt.Hmax)
        TxtBxDfltCyLn.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.CyLn)
        TxtBxDfltBodyOtl.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.BdyOtl)
        TxtBxDfltPMTabPct.Text = DfltPref.Draft.PmaskT.ToString()
        TxtBxDfltSMTabPM.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Draft.SmaskT)
        ' The default BGA and QFP fiducial additions go into labels rather than text boxes, and
        ' are refreshed together with the default drafting boxes.
        LblBGAFidDflt.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Fiducial.BGAAdd)
        LblQFPFidDflt.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Fiducial.QFPAdd)
    End Sub
    Private Function CheckPageErrorsFound() As Boolean
        Dim ErrorsFound As Boolean = False
        Dim iCnt As Integer
        Dim treeNodes() As String

        treeNodes = Split(TreeView1.SelectedNode.FullPath.ToString, TreeView1.PathSeparator)
        Try
            ' Only the first visible group box in this ElseIf order is checked. On the Global page
            ' all four checkers always run, with no short circuit, so every field there gets its
            ' error icon set or cleared even after an earlier checker has failed.
            If (GrpBxGlobal.Visible) Then
                If CheckGlbInp() Then ErrorsFound = True
                If CheckDraftInp() Then ErrorsFound = True
                If (CheckSMDEnviroment()) Then ErrorsFound = True
                If (CheckPTHFabricationLevel()) Then ErrorsFound = True
            ElseIf (GrpBxFiducial.Visible) Then
                If CheckFidInp() Then ErrorsFound = True
            ElseIf (GrpBxFiles.Visible) Then
                ' The Files page does no validation and only copies the list contents into
                ' IntrmPref. With an empty list the bound is -1, which gives a zero-length array,
                ' and the loop does not run.
                ReDim IntrmPref.Glbl.plbFiles(ListBoxLibFile.Items.Count - 1)
                For iCnt = 0 To ListBoxLibFile.Items.Count - 1
                    IntrmPref.Glbl.plbFiles(iCnt) = ListBoxLibFile.Items.Item(iCnt).ToString
                Next
                ' Attribs is resized with Preserve, so existing elements keep their other fields
                ' and only include and Name are overwritten from the list view rows by position.
                ReDim Preserve IntrmPref.Glbl.Attribs(ListViewLibData.Items.Count - 1)
                For iCnt = 0 To ListViewLibData.Items.Count - 1
                    IntrmPref.Glbl.Attribs(iCnt).include = ListViewLibData.Items.Item(iCnt).Checked
                    IntrmPref.Glbl.Attribs(iCnt).Name = ListViewLibData.Items.Item(iCnt).Text
                Next
            ElseIf (GrpBxCalcPref.Visible) Then
                ' A True result from AsnProc for the selected lead subtype is counted as a page
                ' error.
                If AsnProc(CboBxIPCLeadSubType.SelectedIndex) Then ErrorsFound = True
            ElseIf GrpBxWizOpt.Visible Then
                If CheckWzrd() Then ErrorsFound = True
            ElseIf GrpBxAllegro.Visible Then
                If CheckAllegro() Then ErrorsFound = True
            ElseIf GrpBxBsta.Visible Then
                If CheckBdsta() Then ErrorsFound = True
            ElseIf GrpBxExpedition.Visible Then
                If CheckExp() Then ErrorsFound = True
            ElseIf GrpBxOcadPcb.Visible Then
                If (CheckOrcadPcb()) Then ErrorsFound = True
            ElseIf GrpBxPADS.Visible Then
                If (CheckPads()) Then ErrorsFound = True
            ElseIf GrpBxPasc.Visible Then
                If CheckPasc() Then ErrorsFound = True
            End If
        Catch ex As Exception
            ' Any exception makes the page count as invalid, and it is also reported to the user.
            ErrorsFound = True
            Utilities.ReportExceptionCatched(ex)
        End Try

        Return ErrorsFound
    End Function
    Private Function CheckGlbInp() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False
        Try
            IntrmPref.Glbl.Unit.CurrentUnit = CbobxUnits.SelectedIndex
            IntrmPref.Glbl.HinName = ChkBxHinName.Checked
            ' The stored flag is the inverse of the "do not show" check box, so checking that box
            ' turns the unsaved-exit warning off.
            IntrmPref.Glbl.WarnUnsavedCalcExit = Not CheckBoxDoNotShowUnsavedWarning.Checked

            ' The rule-choice flag is stored before the user rule boxes are checked. All five
            ' boxes are validated whichever radio button is selected.
            IntrmPref.Rule.Dflt = RadBtnDfltRules.Checked
            errMsg = ChkNotNeg(TxtBxUsrMinG.Text)
            ' SetError is called even when the message is empty, which clears any icon left from
            ' an earlier failed check.
            ErrorProvider1.SetError(TxtBxUsrMinG, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrMinGt.Text)
            ErrorProvider1.SetError(TxtBxUsrMinGt, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrSilkPad.Text)
            ErrorProvider1.SetError(TxtBxUsrSilkPad, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrWeb.Text)
            ErrorProvider1.SetError(TxtBxUsrWeb, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrTrmAtK.Text)
            ErrorProvider1.SetError(TxtBxUsrTrmAtK, errMsg)
            If errMsg <> "" Then ErrorsFound = True

            ' The stored index is one less than the combo index, so combo entry 0 becomes -1 and
            ' entry 1 becomes 0. Slot 3 of the suffix array receives the free-text suffix.
            IntrmPref.Glbl.iEnv = CboBxGlbEnv.SelectedIndex - 1
            IntrmPref.Glbl.eSufx(3) = TxtBxGlblEnvSfx.Text
            IntrmPref.Glbl.iFabLvl = CboBxGlblFabLvl.SelectedIndex - 1
            IntrmPref.Glbl.fSufx(3) = TxtBxGlblFabLvlSfx.Text
        Catch ex As Exception
            ' Exceptions here only mark the page as failed and are not reported.
            ErrorsFound = True
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckDraftInp() As Boolean
        Dim errMsg As String
        Dim errHndl As Messages.sErrHndl
        Dim ErrorsFound As Boolean = False

        Try
            ' The drafting default flag is stored before the user boxes are checked, whichever
            ' radio button is selected.
            IntrmPref.Draft.Dflt = RadBtnDfltDrft.Checked

            errMsg = ChkNotNeg(TxtBxUsrSilkLnW.Text)
            ErrorProvider1.SetError(TxtBxUsrSilkLnW, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrSilkTxtH.Text)
            ErrorProvider1.SetError(TxtBxUsrSilkTxtH, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            ' Text width boxes use ChkPosPct, while line width, height and rounding boxes use
            ' ChkNotNeg.
            errMsg = ChkPosPct(TxtBxUsrSilkTxtW.Text)
            ErrorProvider1.SetError(TxtBxUsrSilkTxtW, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrSilkRnd.Text)
            ErrorProvider1.SetError(TxtBxUsrSilkRnd, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrAsyLnW.Text)
            ErrorProvider1.SetError(TxtBxUsrAsyLnW, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrAsyTxtHmax.Text)
            ErrorProvider1.SetError(TxtBxUsrAsyTxtHmax, errMsg)
            ' Once the max text box passes, the branch depends on the stored IntrmPref Hmax, not
            ' on the box text. If the stored Hmax is above 0, the min box must pass ChkNotNeg and
            ' then ChkMinMax against the max text. Otherwise the stored min is forced to 0, the
            ' min box mirrors the max text, and its error is cleared.
            If errMsg = "" Then
                If (IntrmPref.Draft.AssyTxt.Hmax > 0) Then
                    errMsg = ChkNotNeg(TxtBxUsrAsyTxtHmin.Text)
                    ErrorProvider1.SetError(TxtBxUsrAsyTxtHmin, errMsg)
                    If errMsg = "" Then
                        errHndl = ChkMinMax(TxtBxUsrAsyTxtHmin.Text, TxtBxUsrAsyTxtHmax.Text)
                        ' ChkMinMax's description replaces the icon set just above. An empty Desc
                        ' therefore clears the min box's error.
                        ErrorProvider1.SetError(TxtBxUsrAsyTxtHmin, errHndl.Desc)
                        If errHndl.Desc <> "" Then
                            ErrorsFound = True
                        End If
                    Else
                        ErrorsFound = True
                    End If
                Else
                    ' Example: if the stored Hmax is 0, Hmin becomes 0 and the min box shows the
                    ' same text as the max box, so no min/max check is needed.
                    IntrmPref.Draft.AssyTxt.Hmin = 0
                    TxtBxUsrAsyTxtHmin.Text = TxtBxUsrAsyTxtHmax.Text
                    ErrorProvider1.SetError(TxtBxUsrAsyTxtHmin, "")
                End If
            Else
                ' A bad max height skips every check on the min box, so the min box keeps whatever
                ' icon it had before.
                ErrorsFound = True
            End If
            errMsg = ChkPosPct(TxtBxUsrAsyTxtW.Text)
            ErrorProvider1.SetError(TxtBxUsrAsyTxtW, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrAsyRnd.Text)
            ErrorProvider1.SetError(TxtBxUsrAsyRnd, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrCyLn.Text)
            ErrorProvider1.SetError(TxtBxUsrCyLn, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxUsrBodyOtl.Text)
            ErrorProvider1.SetError(TxtBxUsrBodyOtl, errMsg)
            If errMsg <> "" Then ErrorsFound = True

            ' The solder-mask tab value only has to be numeric, so a negative entry passes. The
            ' paste-mask tab must pass ChkPosPct.
            errMsg = ChkIsNum(TxtBxUsrSMTabPM.Text)
            ErrorProvider1.SetError(TxtBxUsrSMTabPM, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkPosPct(TxtBxUsrPMTabPct.Text)
            ErrorProvider1.SetError(TxtBxUsrPMTabPct, errMsg)
            If errMsg <> "" Then ErrorsFound = True
        Catch ex As Exception
            ErrorsFound = True
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckSMDEnviroment() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False

        Try
            ' The environment suffix is checked for illegal characters, with an empty string as
            ' the second argument. The same check is applied to the fabrication-level suffix
            ' below.
            errMsg = Chk4IllegalChr(TxtBxGlblEnvSfx.Text, "")
            ErrorProvider1.SetError(TxtBxGlblEnvSfx, errMsg)
            If errMsg <> "" Then ErrorsFound = True
        Catch ex As Exception
            ErrorsFound = True
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckPTHFabricationLevel() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False

        Try
            errMsg = Chk4IllegalChr(TxtBxGlblFabLvlSfx.Text, "")
            ErrorProvider1.SetError(TxtBxGlblFabLvlSfx, errMsg)
            If errMsg <> "" Then ErrorsFound = True
        Catch ex As Exception
            ErrorsFound = True
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckFidInp() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False
        Try
            ' Land, mask and keepout sizes must pass ChkNotZero, while the BGA and QFP additions
            ' only need to pass ChkNotNeg.
            errMsg = ChkNotZero(TxtBxFidLndSize.Text)
            ErrorProvider1.SetError(TxtBxFidLndSize, errMsg)
            If errMsg <> "" Then ErrorsFound = True

            errMsg = ChkNotZero(TxtBxFidMaskSize.Text)
            ErrorProvider1.SetError(TxtBxFidMaskSize, errMsg)
            If errMsg <> "" Then ErrorsFound = True

            errMsg = ChkNotZero(TxtBxFidKpOut.Text)
            ErrorProvider1.SetError(TxtBxFidKpOut, errMsg)
            If errMsg <> "" Then
                ErrorsFound = True
            Else
                ' The keepout-versus-mask comparison uses the stored IntrmPref values and runs
                ' only when the keepout box passed ChkNotZero. For example, a stored mask of 1.0
                ' and keepout of 0.8 sets the message and fails the page.
                If (IntrmPref.Fiducial.KpOut < IntrmPref.Fiducial.Mask) Then
                    ErrorProvider1.SetError(TxtBxFidKpOut, "Keepout can not be less than mask")
                    ErrorsFound = True
                End If
            End If

            errMsg = ChkNotNeg(TxtBxBGAFidUsr.Text)
            ErrorProvider1.SetError(TxtBxBGAFidUsr, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNeg(TxtBxQFPFidUsr.Text)
            ErrorProvider1.SetError(TxtBxQFPFidUsr, errMsg)
            If errMsg <> "" Then ErrorsFound = True

            ' Whatever the validation result, the stored user corner rounding, XY rounding and
            ' solder-mask values, plus the PTH pad and pin-1 shape indices, are copied into
            ' tmpProc.Setting. Any exception here also counts as an error.
            tmpProc.Setting.CornerRadius = ThisStg.Usr.Crnd
            tmpProc.Setting.XYrnd = ThisStg.Usr.XYrnd
            tmpProc.Setting.SolderMaskX = ThisStg.Usr.SMpmX
            tmpProc.Setting.SolderMaskY = ThisStg.Usr.SMpmY
            tmpProc.Setting.PadShape = CboBxPTHPadShp.SelectedIndex
            tmpProc.Setting.Pin1Shape = CboBxPTHPin1Shp.SelectedIndex
        Catch ex As Exception
            ErrorsFound = True
        End Try
        Return ErrorsFound
    End Function
    ''' <summary>
    ''' Wizard options are copied from the controls into IntrmPref.Wzrd. A CAD type combo with
    ''' nothing selected raises an exception here, which is reported.
    ''' </summary>
    Private Function CheckWzrd() As Boolean
        Dim iCnt As Integer
        Try
            IntrmPref.Wzrd.WrtPlb = ChkBxWritePlb09.Checked
            IntrmPref.Wzrd.eMail = ChkBxEmailPlb.Checked
            IntrmPref.Wzrd.plbName = TxtBxWizPlbFile.Text
            IntrmPref.Wzrd.CadType = CboBxCADType.SelectedItem.ToString

            ' Attribs is indexed by list view row, so it must already hold at least as many
            ' elements as the wizard attribute list. An index past its end raises an exception,
            ' which is caught and reported below.
            For iCnt = 0 To ListViewWizAttrib.Items.Count - 1
                IntrmPref.Glbl.Attribs(iCnt).include = ListViewWizAttrib.Items.Item(iCnt).Checked
            Next

        Catch ex As Exception
            ' With no Return statement, the function returns the Boolean default False on every
            ' path, so this page never counts as failed. Exceptions are only reported.
            ReportExceptionCatched(ex)
        End Try
    End Function
    Private Function CheckAllegro() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False
        Try
            ' The seven Allegro name boxes may not be empty. If an exception is thrown, it is
            ' reported, and the page fails only when an earlier check had already set ErrorsFound.
            errMsg = ChkNotNothing(TxtBxAllSMT.Text)
            ErrorProvider1.SetError(TxtBxAllSMT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAllSMB.Text)
            ErrorProvider1.SetError(TxtBxAllSMB, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAllPMT.Text)
            ErrorProvider1.SetError(TxtBxAllPMT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAllSST.Text)
            ErrorProvider1.SetError(TxtBxAllSST, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAllADT.Text)
            ErrorProvider1.SetError(TxtBxAllADT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAllCY.Text)
            ErrorProvider1.SetError(TxtBxAllCY, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxAll3D.Text)
            ErrorProvider1.SetError(TxtBxAll3D, errMsg)
            If errMsg <> "" Then ErrorsFound = True
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckBdsta() As Boolean
        Dim errMsg As String
        Dim ErrorsFound As Boolean = False
        Try
            ' The Bsta page runs the same seven non-empty checks as Allegro on its own boxes, with
            ' the same exception handling.
            errMsg = ChkNotNothing(TxtBxBstaSMT.Text)
            ErrorProvider1.SetError(TxtBxBstaSMT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBstaSMB.Text)
            ErrorProvider1.SetError(TxtBxBstaSMB, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBstaPMT.Text)
            ErrorProvider1.SetError(TxtBxBstaPMT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBstaSST.Text)
            ErrorProvider1.SetError(TxtBxBstaSST, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBstaADT.Text)
            ErrorProvider1.SetError(TxtBxBstaADT, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBstaCY.Text)
            ErrorProvider1.SetError(TxtBxBstaCY, errMsg)
            If errMsg <> "" Then ErrorsFound = True
            errMsg = ChkNotNothing(TxtBxBsta3D.Text)
            ErrorProvider1.SetError(TxtBxBsta3D, errMsg)
            If errMsg <> "" Then ErrorsFound = True
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return ErrorsFound
    End Function
    Private Function CheckExp() As Boolean
        ' Nothing is checked for this page, so it always passes.
        Dim ErrorsFound As Boolean = False

        Return ErrorsFound
    End Function

End Class
