' Lays out the data, settings and output panels of the Calc form for the OSC, TO, Axial, IP, DIPS,
' PthMtg and PGA setups. Each routine threads the form-level point pLoc through a chain of Show
' calls, passing each one the point the previous call returned, so the call order sets the order
' in which panels are placed. Chains restart at the origin, below PnlCompHdr, below GrpBxSettings,
' or at whatever a parameterless Show call such as ShowHinName, ShowGmin, ShowPthStgs or
' ShowFabLvls returns. Which panels appear depends on AltInpIndx (0 shows the min/max panels, 1
' the nominal/tolerance panels), on CalcType and on the CboBxCompA selection. Entry routines make
' toolbar and context-menu items visible and fill the combo boxes; some then chain into the Comp,
' Stg and Out routines.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Component Setup"
    ''' <summary>
    ''' Builds the OSC settings panels and then calls SetupOSCOut, so this one call also produces
    ''' the output panels. HideSettings runs before PnlRegSettings is made visible.
    ''' </summary>
    Private Sub SetupOSCStg()

        TabIndx = ChkBxStgHinName.TabIndex
        HideSettings()
        PnlRegSettings.Visible = True

        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)
        pLoc = ShowSMaskX(pLoc)
        pLoc = ShowSMaskY(pLoc)
        pLoc = ShowPMaskCal(pLoc)
        ' Only CboBxCompA indexes 2 and 3 get the pad-shape and terminal-shape panels.
        ' ShowLndOnAsy below tests index > 1, so index 0 or 1 gets none of the three, 2 and 3 get
        ' all three, and any index above 3 gets only ShowLndOnAsy.
        If CboBxCompA.SelectedIndex = 2 Or CboBxCompA.SelectedIndex = 3 Then
            pLoc = ShowPadShp(pLoc)
            pLoc = ShowTrmShp(pLoc)
        End If
        pLoc = ShowCornerRad(pLoc)
        If (CboBxCompA.SelectedIndex > 1) Then pLoc = ShowLndOnAsy(pLoc)

        ' Starts a second chain at the left edge, 6 below the settings group box, so these panels
        ' sit under it however tall the box is. For example, a box at Y 10 with height 200 gives Y
        ' 216.
        pLoc.X = 0
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6
        pLoc = ShowEnviron(pLoc)
        ' Check.Side is cleared here. ShowSide below runs only when CboBxCompA's index is above 0.
        Check.Side = False
        pLoc = ShowToHl(pLoc)
        If (CboBxCompA.SelectedIndex > 0) Then pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)

        ' This sets the form's own TabIndex property, not the TabIndx field assigned at the top of
        ' the routine.
        Me.TabIndex = ChkBxStgHinName.TabIndex
        ' ShowHinName takes no point and starts a new chain. The values returned by ShowGoalPic
        ' above and ShowRules below are discarded, and ShowGmin begins another chain.
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)

        pLoc = ShowWeb(pLoc)
        SetupOSCOut()

    End Sub
    ''' <summary>
    ''' Builds the OSC output panels: the statistics goals, the spacing statistics, and the land
    ''' pattern rows.
    ''' </summary>
    Private Sub SetupOSCOut()

        TxtTermType.Height = 30

        ShowStatGoals()
        pLoc = ShowStatToHl()
        ' Uses the same index > 0 condition as ShowSide in SetupOSCStg, so the side statistic
        ' appears only when the side setting was laid out.
        If (CboBxCompA.SelectedIndex > 0) Then pLoc = ShowStatSide(pLoc)
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)
        pLoc = ShowStatGx(pLoc)

        ' PnlLPC2 is hidden up front. Only the index 0 branch below calls ShowLPC2, and it calls
        ' ShowLPC1 alongside it, while higher indexes get the single ShowLPC row.
        PnlLPC2.Visible = False
        pLoc = ShowLP(False)
        If (CboBxCompA.SelectedIndex > 0) Then
            pLoc = ShowLPC(pLoc)
        Else
            pLoc = ShowLPC1(pLoc)
            pLoc = ShowLPC2(pLoc)
        End If
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPY(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()

    End Sub
    ''' <summary>
    ''' Makes the pin selection, pin 1, hide, delete, cancel, restore and pin order items visible on
    ''' the toolbar and the context menu. It then builds the TO data, settings and output panels in
    ''' that order. Each stage resets pLoc or starts from a parameterless Show call, and each
    ''' assigns its own TabIndx.
    ''' </summary>
    Private Sub SetupTO()

        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIPin1.Visible = True
        ToolStripModSep1.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        ToolStripDropDownButtonOrd.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIPin1Sel.Visible = True
        CntxtViewSep5.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        CntxtMIPinOrder.Visible = True

        SetupTOComp()
        SetupTOStg()
        SetupTOOut()

    End Sub
    ''' <summary>
    ''' Builds the TO component data panels. AltInpMax is set to 1, matching the two cases 0 and 1
    ''' handled by the Select below.
    ''' </summary>
    Private Sub SetupTOComp()

        TabIndx = PnlData.TabIndex
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowXcludeTab(pLoc)

        ' The dimension panels start at PnlCompHdr's X, 4 below its bottom edge. For example, a
        ' header at Y 40 with height 60 puts them at Y 104.
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4

        ' Each case hides the panel of the other input mode before showing its own chain. An
        ' AltInpIndx other than 0 or 1 matches neither case, and no dimension panels are added.
        Select Case AltInpIndx
            Case 0
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowT1(pLoc)
                pLoc = ShowW1(pLoc)
                pLoc = ShowT2(pLoc, False)
                pLoc = ShowW2(pLoc)
                pLoc = ShowT3(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
            Case 1
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                pLoc = ShowT1nomtol(pLoc)
                pLoc = ShowW1nomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, False)
                pLoc = ShowW2nomtol(pLoc)
                pLoc = ShowT3nomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
        End Select

        ' Puts focus on the pitch box only when PanelTop has zero height.
        If PanelTop.Height = 0 Then TxtBxPitch.Select()
    End Sub
    ''' <summary>
    ''' Unlike SetupOSCStg, this does not call HideSettings and shows every panel unconditionally.
    ''' It also places ShowLndOnAsy before ShowCornerRad, and it always shows ShowSide.
    ''' </summary>
    Private Sub SetupTOStg()

        TabIndx = ChkBxStgHinName.TabIndex
        PnlRegSettings.Visible = True

        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)
        pLoc = ShowSMaskX(pLoc)
        pLoc = ShowSMaskY(pLoc)
        pLoc = ShowPMaskCal(pLoc)
        pLoc = ShowLndOnAsy(pLoc)
        pLoc = ShowCornerRad(pLoc)

        pLoc.X = 0
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6
        pLoc = ShowEnviron(pLoc)
        TxtTermType.Height = 30
        pLoc = ShowToHl(pLoc)
        pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)

    End Sub
    ''' <summary>
    ''' Unlike SetupOSCOut, this always adds ShowTrm4Bdy and both land pattern row groups: C1/X1/Y1
    ''' and C2/X2/Y2.
    ''' </summary>
    Private Sub SetupTOOut()

        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)
        pLoc = ShowTrm4Bdy(pLoc)

        ShowStatGoals()
        pLoc = ShowStatToHl()
        pLoc = ShowStatSide(pLoc)
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)
        pLoc = ShowStatGx(pLoc)

        pLoc = ShowLP(False)
        pLoc = ShowLPC1(pLoc)
        pLoc = ShowLPX1(pLoc)
        pLoc = ShowLPY1(pLoc)
        pLoc = ShowLPC2(pLoc)
        pLoc = ShowLPX2(pLoc)
        pLoc = ShowLPY2(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()

    End Sub
    ''' <summary>
    ''' Removes the statistics tab and enables only the select, set polarity and cancel items. It
    ''' then fills the three Axial combo boxes.
    ''' </summary>
    Private Sub SetupAxial()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMISetPol.Visible = True
        ToolStripMICancel.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMISetPol.Visible = True
        CntxtMICancelSel.Visible = True

        CboBxCompA.Items.Clear()
        ' An upper bound of 5 makes six entries. Index 0, Family.CapNP.Desc, is selected below.
        ' SetupAxialStg later matches these same objects by reference.
        CboBxCompA.Items.AddRange(New Object(5) {Family.CapNP.Desc, Family.CapP.Desc, _
                Family.Dio.Desc, Family.Fuse.Desc, Family.Ind.Desc, Family.Res.Desc})
        CboBxCompA.SelectedIndex = 0
        CboBxCompB.Items.Clear()
        ' Round is index 0 and Rectangular is index 1. SetupAxialComp treats index 1 as the
        ' rectangular body. No selection is set here.
        CboBxCompB.Items.AddRange(New Object(1) {My.Resources.Round, My.Resources.Rectangular})
        CboBxComp1.Items.Clear()
        CboBxComp1.Items.AddRange(New Object(1) {MountType.H, MountType.V})
        CboBxComp1.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Builds the Axial data panels from the family, body and mount combo boxes, then calls
    ''' SetupAxialStg and SetupAxialOut.
    ''' </summary>
    Private Sub SetupAxialComp()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        TabIndx = PnlData.TabIndex
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCboA(pLoc, FamilyName)
        pLoc = ShowCboB(pLoc, BodyName)
        pLoc = ShowCbo1(pLoc, MountName)

        ' Unlike the TO layout, the dimension chain starts flush with PnlCompHdr's bottom edge,
        ' with no 4-pixel gap.
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                ' Body index 1, Rectangular, shows T, d2 and H1 and hides PnlD1. Any other index,
                ' such as Round, shows D1 and d2 and hides PnlT1 and PnlH. Case 1 below applies
                ' the same rule to the NomTol panels.
                If CboBxCompB.SelectedIndex = 1 Then
                    PnlD1.Visible = False
                    pLoc = ShowT(pLoc)
                    pLoc = Showd2(pLoc)
                    pLoc = ShowH1(pLoc)
                Else
                    PnlT1.Visible = False
                    PnlH.Visible = False
                    pLoc = ShowD1(pLoc)
                    pLoc = Showd2(pLoc)
                End If
                pLoc = ShowM(pLoc, True, False)
                pLoc = Showh2(pLoc, True)
                pLoc = ShowMinMaxOptional(pLoc)
                pLoc = ShowMinMaxNotSrchOpt(pLoc)
            Case 1
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                If CboBxCompB.SelectedIndex = 1 Then
                    PnlD1NomTol.Visible = False
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = Showd2nomtol(pLoc)
                    pLoc = ShowH1nomtol(pLoc)
                Else
                    PnlT1NomTol.Visible = False
                    PnlHNomTol.Visible = False
                    pLoc = ShowD1nomtol(pLoc)
                    pLoc = Showd2nomtol(pLoc)
                End If
                pLoc = ShowMnomtol(pLoc, True, False)
                pLoc = Showh2nomtol(pLoc, True)
                pLoc = ShowNomOptional(pLoc)
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select
        SetupAxialStg()
        SetupAxialOut()

    End Sub
    ''' <summary>
    ''' Lays out the through-hole settings for Axial parts, followed by the hint name, drafting,
    ''' rules, Gmin and silk-to-pad panels.
    ''' </summary>
    Private Sub SetupAxialStg()

        TabIndx = CboBxPthFabLvl.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthCrnd(pLoc)
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        ' Is compares object references, so the pin 1 shape panel appears only when SelectedItem
        ' is the very object added from Family.CapP.Desc or Family.Dio.Desc in SetupAxial.
        If CboBxCompA.SelectedItem Is Family.CapP.Desc Or CboBxCompA.SelectedItem Is Family.Dio.Desc Then
            pLoc = ShowPthPin1Shp(pLoc)
        End If
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        ' ShowFabLvls takes no point and starts the fabrication level chain afresh.
        pLoc = ShowFabLvls()
        pLoc = ShowPTHAnnRng(pLoc)
        pLoc = ShowPTHHoleOvrLd(pLoc)
        pLoc = ShowPTHFabAllow(pLoc)
        pLoc = ShowPTHIdOvrHole(pLoc)
        pLoc = ShowPTHOdOvrId(pLoc)
        pLoc = ShowPTHSpokeW(pLoc)

        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
    End Sub
    ''' <summary>
    ''' Adds ShowLPMtdH, which the other output routines in this class do not call.
    ''' </summary>
    Private Sub SetupAxialOut()

        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        pLoc = ShowLPC(pLoc)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        pLoc = ShowLPMtdH(pLoc)
        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' Enables the pin selection and pin order menu items, and lists the three lead shapes as
    ''' literal strings. Unlike SetupAxial, no SelectedIndex is set here. AltInpMax is set here
    ''' because Setup_IPComp does not set it.
    ''' </summary>
    Private Sub Setup_IP()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripDropDownButtonOrd.Visible = True
        ToolStripMIPin1.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripMIRestoreAll.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIPin1Sel.Visible = True
        CntxtViewSep5.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        CntxtViewSep7.Visible = True
        CntxtMIPinOrder.Visible = True
        CboBxCompA.Items.Clear()
        CboBxCompA.Items.AddRange(New Object(2) {"Round", "Square", "Rectangular"})
        AltInpMax = 1

    End Sub
    ''' <summary>
    ''' Builds the IP data panels, then the through-hole settings and outputs.
    ''' </summary>
    Private Sub Setup_IPComp()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        TabIndx = PnlData.TabIndex
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        ' For SIP, PnlL1 is hidden and Check.TC is cleared instead of adding the TC nominal panel.
        ' Every other CalcType gets ShowTCnom.
        If CalcType = CompType.SIP Then
            PnlL1.Visible = False
            Check.TC = False
        Else
            pLoc = ShowTCnom(pLoc)
        End If

        ' Each case resets pLoc under PnlCompHdr before starting its chain. Case 1 discards the
        ' point returned by ShowNomNotSrchOpt because nothing follows it.
        Select Case AltInpIndx
            Case 0
                PnlNomTol.Visible = False

                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

                pLoc = ShowMinMax(pLoc)
                pLoc = ShowT(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = Showh2(pLoc, False)
                pLoc = ShowK(pLoc, False)
            Case 1
                PnlMinMax.Visible = False

                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

                pLoc = ShowNomTol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = Showh2nomtol(pLoc, False)
                pLoc = ShowKnomtol(pLoc, False)
                ShowNomNotSrchOpt(pLoc)
        End Select

        SetupPth_IPStg()
        SetupPth_IPOut()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()
    End Sub
    ''' <summary>
    ''' Hides the T1, W1, d2 and h2 panels in both input modes and clears their Check flags. The
    ''' branches below then add back only the panels that fit the CalcType and the lead shape index.
    ''' </summary>
    Private Sub SetupDIPSComp()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        TabIndx = PnlData.TabIndex
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        ' The lead combo box is laid out only for DIPS, and the lead-shape branches below also
        ' apply only to DIPS.
        If CalcType = CompType.DIPS Then pLoc = ShowCboA(pLoc, LeadName)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        pLoc = ShowTCnom(pLoc)
        PnlT1.Visible = False
        PnlW1.Visible = False
        Pnld2.Visible = False
        Pnlh2.Visible = False
        PnlT1NomTol.Visible = False
        PnlW1NomTol.Visible = False
        Pnld2NomTol.Visible = False
        Pnlh2NomTol.Visible = False
        Check.T1 = False
        Check.W1 = False
        Check.d2 = False
        Check.h2 = False

        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4

        Select Case AltInpIndx
            Case 0
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                ' For DIPS, index 0 shows d2, index 1 shows W, and any other index hides PnlD1 and
                ' shows T and W. Any other CalcType shows d2.
                If CalcType = CompType.DIPS Then
                    If CboBxCompA.SelectedIndex = 0 Then
                        pLoc = Showd2(pLoc)
                    ElseIf CboBxCompA.SelectedIndex = 1 Then
                        pLoc = ShowW(pLoc)
                    Else
                        PnlD1.Visible = False
                        pLoc = ShowT(pLoc)
                        pLoc = ShowW(pLoc)
                    End If
                Else
                    pLoc = Showd2(pLoc)
                End If
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                ' This reads CboBxCompA's index whatever the CalcType, so h2 appears whenever
                ' index 1 is selected.
                If CboBxCompA.SelectedIndex = 1 Then pLoc = Showh2(pLoc, False)
                pLoc = ShowK(pLoc, False)
            Case 1
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                If CalcType = CompType.DIPS Then
                    If CboBxCompA.SelectedIndex = 0 Then
                        pLoc = Showd2nomtol(pLoc)
                    ElseIf CboBxCompA.SelectedIndex = 1 Then
                        pLoc = ShowWnomtol(pLoc)
                    Else
                        PnlD1NomTol.Visible = False
                        pLoc = ShowTnomtol(pLoc)
                        pLoc = ShowWnomtol(pLoc)
                    End If
                Else
                    pLoc = Showd2nomtol(pLoc)
                End If
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                If CboBxCompA.SelectedIndex = 1 Then pLoc = Showh2nomtol(pLoc, False)
                pLoc = ShowKnomtol(pLoc, False)
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select

        SetupPth_IPStg()
        SetupPth_IPOut()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()
    End Sub
    ''' <summary>
    ''' Matches SetupAxialStg except that it has no ShowPthCrnd call and always shows the pin 1
    ''' shape panel.
    ''' </summary>
    Private Sub SetupPth_IPStg()

        TabIndx = CboBxPthFabLvl.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        pLoc = ShowPthPin1Shp(pLoc)
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        pLoc = ShowFabLvls()
        pLoc = ShowPTHAnnRng(pLoc)
        pLoc = ShowPTHHoleOvrLd(pLoc)
        pLoc = ShowPTHFabAllow(pLoc)
        pLoc = ShowPTHIdOvrHole(pLoc)
        pLoc = ShowPTHOdOvrId(pLoc)
        pLoc = ShowPTHSpokeW(pLoc)

        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)

    End Sub
    ''' <summary>
    ''' DIP and DIPS get one C row, and TH_OSC gets C1 and C2. Any other CalcType, such as SIP, gets
    ''' no C row before X.
    ''' </summary>
    Private Sub SetupPth_IPOut()

        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        If (CalcType = CompType.DIP) Or (CalcType = CompType.DIPS) Then
            pLoc = ShowLPC(pLoc)
        ElseIf CalcType = CompType.TH_OSC Then
            pLoc = ShowLPC1(pLoc)
            pLoc = ShowLPC2(pLoc)
        End If
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()

    End Sub
    ''' <summary>
    ''' Builds the data, settings and output panels for a mounting hole in one routine. TabIndx is
    ''' switched from PnlData to CboBxPthFabLvl between the hole panel and the settings. Fewer
    ''' settings and outputs are shown than for the other through-hole setups.
    ''' </summary>
    Private Sub SetupPthMtg()

        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        TabIndx = PnlData.TabIndex
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowMtgHole(pLoc)

        TabIndx = CboBxPthFabLvl.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        pLoc = ShowFabLvls()
        pLoc = ShowPTHAnnRng(pLoc)
        pLoc = ShowPTHFabAllow(pLoc)
        pLoc = ShowPTHIdOvrHole(pLoc)
        pLoc = ShowPTHOdOvrId(pLoc)
        pLoc = ShowPTHSpokeW(pLoc)

        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)

        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPV(pLoc)
        ShowLPDataButton()

    End Sub
    ''' <summary>
    ''' Sets the alphanumeric label and a two-entry Rows/Columns list, then calls SetupPGAComp and
    ''' SetupPGAOut.
    ''' </summary>
    Private Sub SetupPGA()
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        Lbl_GAAlpha.Text = My.Resources.Alphanumeric
        CboBx_GAAlpha.Items.Clear()
        CboBx_GAAlpha.Items.AddRange(New Object(1) {My.Resources.Rows, My.Resources.Columns})
        SetupPGAComp()
        SetupPGAOut()
    End Sub
#End Region

End Class
