' Lays out the Calc form's component-data, settings and terminal-output panels for the PGA,
' Radial, PthTP, TO220 and TOCyl layouts. Each setup routine first toggles toolbar and
' context-menu items and fills that layout's combo boxes. It then positions panels by threading
' the shared pLoc through a run of Show calls, where the location each call returns becomes the
' start of the next. The shared AltInpIndx chooses between the min/max and nominal/tolerance input
' styles, while combo selections such as body shape or mount type decide which dimension rows join
' the chain. The Radial, TO220 and TOCyl Comp routines call their Stg and Out routines last, so
' the component, settings and output sections are laid out in that order.
Option Strict Off
Option Explicit On

Imports LP_Misc
Imports LP_Misc.Utilities

Partial Public Class Calc
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out the PGA component-data section. The header chain starts at the origin, the pin-grid
    ''' block sits 4 units below the header (the header panel grows by the same 4), and the
    ''' dimension rows start just under the enlarged header.
    ''' </summary>
    Private Sub SetupPGAComp()
        'Adjust tool strip menus
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreSel.Visible = True
        'Adjust context menus
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtMIRestoreSel.Visible = True
        'Set Tab order
        TabIndx = PnlData.TabIndex
        'Adjust for alt. inputs
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        ' The pin-grid rows align with their own panel's X rather than continuing at the X
        ' returned by ShowHdr.
        pLoc.X = Pnl_GAPins.Location.X
        pLoc.Y += 4
        PnlCompHdr.Height += 4
        pLoc = Show_GAPins(pLoc)
        ' The returned location is discarded because pLoc is reset to the bottom of the header on
        ' the next step.
        Show_GANotSrchOpt(pLoc)

        ' Uses the header height after the +4 above, so the dimension rows clear the enlarged
        ' header.
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
        Select Case AltInpIndx
            Case 0
                'Min. Max.
                pLoc.X = PnlMinMax.Location.X
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = Showd2(pLoc)
                ' The search-option label is shown only in nominal/tolerance mode and hidden in
                ' min/max mode.
                Lbl_GAsrchOpt.Visible = False
            Case 1
                'Nom. Tol.
                pLoc.X = PnlNomTol.Location.X
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = Showd2nomtol(pLoc)
                Lbl_GAsrchOpt.Visible = True
        End Select

        ' The rules section starts a fresh chain: ShowHinName and ShowGmin take no location and
        ' begin new stacks, and the value returned by ShowRules is dropped.
        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)

        ' A top panel of zero height selects the row-count box so the first PGA input has keyboard
        ' focus.
        If PanelTop.Height = 0 Then
            TxtBx_GARowCnt.Select()
        End If
    End Sub

    ''' <summary>
    ''' Lays out the PGA settings and terminal-output sections. ShowPthStgs, ShowFabLvls and
    ''' ShowLP(False) each begin a new chain, and every following call continues from the previous
    ''' return.
    ''' </summary>
    Private Sub SetupPGAOut()
        TabIndx = CboBxPthFabLvl.TabIndex

        ' Settings chain, continued below by the fabrication-level chain that ShowFabLvls starts.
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
        ' ShowRules above emptied the stack that SetupPGAComp filled: Web is laid out again too.
        pLoc = ShowWeb(pLoc)
        'Show the terminal options section
        TxtTermType.Height = 30
        ' Terminal chain for the PGA: X, both C and both R rows, then both V rows, with the data
        ' button placed last.
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPC1(pLoc)
        pLoc = ShowLPC2(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()
    End Sub

    ''' <summary>
    ''' Prepares the Radial layout: enables selection and polarity menu items, then fills the family
    ''' and body-shape combos that SetupRadialComp, SetupRadialStg and SetupRadialOut branch on.
    ''' </summary>
    Private Sub SetupRadial()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Adjust tool strip menuso
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMISetPol.Visible = True
        ToolStripMICancel.Visible = True
        'Adjust context menus
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMISetPol.Visible = True
        CntxtMICancelSel.Visible = True
        CboBxCompA.Items.Clear()
        ' The items are the Desc objects themselves; SetupRadialStg compares SelectedItem to these
        ' by reference with Is, so the list must keep using the same Desc instances.
        CboBxCompA.Items.AddRange(New Object() {Family.CapNP.Desc, _
                                  Family.CapP.Desc, _
                                  Family.Fuse.Desc, _
                                  Family.Ind.Desc, _
                                  Family.Led.Desc})
        ' Defaults to the first family (Family.CapNP) when nothing is selected.
        If CboBxCompA.SelectedIndex = -1 Then
            CboBxCompA.SelectedIndex = 0
        End If
        CboBxCompB.Items.Clear()
        ' Index 0 is "Round"; the later Radial routines treat SelectedIndex 0 as round and any
        ' other index, including -1 for no selection, as not round.
        CboBxCompB.Items.AddRange(New Object() {"Round", "Rectangular", "Rounded Rectangle"})
    End Sub

    ''' <summary>
    ''' Lays out the Radial component-data section, then the settings and output sections. Body
    ''' shape decides whether rows A and B or row D1 are used.
    ''' </summary>
    Private Sub SetupRadialComp()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        ' Cleared on every layout pass, ahead of the shape-dependent rows below that may show A,
        ' B, D1 or the alignment row.
        Check.A = False
        Check.B = False
        Check.D1 = False
        Check.Align = False

        TabIndx = PnlData.TabIndex
        'Adjust for alt. inputs
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCboA(pLoc, FamilyName)
        pLoc = ShowCboB(pLoc, BodyName)
        ' Example: choosing "Rectangular" (index 1) adds the alignment row to the header chain;
        ' "Round" (index 0) leaves it out.
        If CboBxCompB.SelectedIndex <> 0 Then 'Not a round band
            pLoc = ShowAlign(pLoc)
        End If
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
        Select Case AltInpIndx

            Case 0
                'Min. Max.
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                ' For a non-round body the D1 panel is hidden and A and B are stacked; for a round
                ' body A and B are hidden and D1 takes their place. The nominal/tolerance case
                ' below mirrors this with the NomTol panels.
                If CboBxCompB.SelectedIndex <> 0 Then
                    PnlD1.Visible = False
                    pLoc = ShowA(pLoc)
                    pLoc = ShowB(pLoc)
                Else
                    PnlA.Visible = False
                    PnlB.Visible = False
                    pLoc = ShowD1(pLoc)
                End If
                pLoc = Showd2(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowK(pLoc, True)
                pLoc = ShowMinMaxOptional(pLoc)
                pLoc = ShowMinMaxNotSrchOpt(pLoc)
            Case 1
                'Nom. Tol.
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                If CboBxCompB.SelectedIndex <> 0 Then
                    PnlD1NomTol.Visible = False
                    pLoc = ShowAnomtol(pLoc)
                    pLoc = ShowBnomtol(pLoc)
                Else
                    PnlANomTol.Visible = False
                    PnlBNomTol.Visible = False
                    pLoc = ShowD1nomtol(pLoc)
                End If
                pLoc = Showd2nomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, True)
                pLoc = ShowNomOptional(pLoc)
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select

        ' Settings must follow the component section because both depend on the combo selections
        ' made above.
        SetupRadialStg()
        SetupRadialOut()
    End Sub

    ''' <summary>
    ''' Lays out the Radial settings and rules sections; the pin-1 shape row is added only for
    ''' polarized families.
    ''' </summary>
    Private Sub SetupRadialStg()
        TabIndx = CboBxPthFabLvl.TabIndex

        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        ' A reference comparison that holds only for the Family.CapP or Family.Led Desc objects
        ' added in SetupRadial; for example, a selected Fuse family skips the pin-1 shape row. Or
        ' evaluates both sides.
        If CboBxCompA.SelectedItem Is Family.CapP.Desc Or CboBxCompA.SelectedItem Is Family.Led.Desc Then
            pLoc = ShowPthPin1Shp(pLoc)
        End If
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
    ''' Lays out the Radial terminal section; a round body (index 0) gets a single R row, while any
    ''' other shape gets R1 and R2.
    ''' </summary>
    Private Sub SetupRadialOut()
        'Show the terminal options section
        TxtTermType.Height = 30

        pLoc = ShowLP(False)
        pLoc = ShowLPC(pLoc)
        pLoc = ShowLPX(pLoc)
        If CboBxCompB.SelectedIndex = 0 Then
            pLoc = ShowLPR(pLoc)
        Else
            pLoc = ShowLPR1(pLoc)
            pLoc = ShowLPR2(pLoc)
        End If
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()
    End Sub

    ''' <summary>
    ''' Prepares the PthTP layout: fills the body-shape combo (Round, Rectagular, Square; default
    ''' index 0) and the lead-shape combo (Round, Square; default index 1, Square).
    ''' </summary>
    Private Sub SetupPthTP()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Adjust tool strip menuso
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        CboBxCompA.Items.Clear()
        CboBxCompA.Items.AddRange(New Object() {My.Resources.Round, My.Resources.Rectagular, My.Resources.Square})
        CboBxCompA.SelectedIndex = 0
        CboBxComp1.Items.Clear()
        CboBxComp1.Items.AddRange(New Object() {My.Resources.Round, My.Resources.Square})
        CboBxComp1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Lays out the whole PthTP form: component data, settings, rules and terminal sections in a
    ''' single routine. Body index 0 is round, 1 is rectangular and 2 is square.
    ''' </summary>
    Private Sub SetupPthTPComp()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        TabIndx = PnlData.TabIndex
        'Adjust for alt. inputs
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCboA(pLoc, BodyName)
        ' The lead-shape combo is hidden and its flag cleared first, so it reappears only when the
        ' condition below calls ShowCbo1.
        PnlCompCbo1.Visible = False
        Check.Cbo1 = False
        ' A rectangular body (index 1) gets no lead-shape choice; round and square bodies do.
        If CboBxCompA.SelectedIndex <> 1 Then
            pLoc = ShowCbo1(pLoc, LeadName)
        End If
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
        ' Every dimension panel in both input styles is hidden and its flag cleared, so only the
        ' rows the body-shape branch below shows end up visible.
        PnlA.Visible = False
        PnlB.Visible = False
        PnlD1.Visible = False
        PnlT1.Visible = False
        PnlW1.Visible = False
        PnlH.Visible = False
        Pnld2.Visible = False
        PnlANomTol.Visible = False
        PnlBNomTol.Visible = False
        PnlD1NomTol.Visible = False
        PnlT1NomTol.Visible = False
        PnlW1NomTol.Visible = False
        PnlHNomTol.Visible = False
        Pnld2NomTol.Visible = False
        Check.A = False
        Check.B = False
        Check.D1 = False
        Check.T1 = False
        Check.W1 = False
        Check.d2 = False
        Select Case AltInpIndx
            Case 0
                'Min. Max.
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                ' Round: D1, H1, d2. Rectangular: A, B, T, W, H1. Anything else (square, or -1
                ' with no selection): A, H1, d2. The nominal/tolerance case repeats the same
                ' split.
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowD1(pLoc)
                    pLoc = ShowH1(pLoc)
                    pLoc = Showd2(pLoc)
                ElseIf CboBxCompA.SelectedIndex = 1 Then
                    pLoc = ShowA(pLoc)
                    pLoc = ShowB(pLoc)
                    pLoc = ShowT(pLoc)
                    pLoc = ShowW(pLoc)
                    pLoc = ShowH1(pLoc)
                Else
                    pLoc = ShowA(pLoc)
                    pLoc = ShowH1(pLoc)
                    pLoc = Showd2(pLoc)
                End If
                pLoc = ShowMinMaxNotSrchOpt(pLoc)
            Case 1
                'Nom. Tol.
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowD1nomtol(pLoc)
                    pLoc = ShowH1nomtol(pLoc)
                    pLoc = Showd2nomtol(pLoc)
                ElseIf CboBxCompA.SelectedIndex = 1 Then
                    pLoc = ShowAnomtol(pLoc)
                    pLoc = ShowBnomtol(pLoc)
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = ShowWnomtol(pLoc)
                    pLoc = ShowH1nomtol(pLoc)
                Else
                    pLoc = ShowAnomtol(pLoc)
                    pLoc = ShowH1nomtol(pLoc)
                    pLoc = Showd2nomtol(pLoc)
                End If
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select

        ' Settings chain, without the pin-1 shape row used by other layouts.
        TabIndx = CboBxPthFabLvl.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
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
        ' No Min G row here: Silkscreen to Pad starts the rules stack where ShowGmin would.
        pLoc = ShowSilk2Pad(PnlMinG.Location)

        'Set up terminal info 
        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        ' A rectangular body needs paired R and V rows; otherwise single R and V rows are shown
        ' and their second panels are hidden explicitly.
        If CboBxCompA.SelectedIndex = 1 Then
            pLoc = ShowLPR1(pLoc)
            pLoc = ShowLPR2(pLoc)
            pLoc = ShowLPV1(pLoc)
            pLoc = ShowLPV2(pLoc)
        Else
            pLoc = ShowLPR(pLoc)
            PnlLPR2.Visible = False
            pLoc = ShowLPV(pLoc)
            PnlLPV2.Visible = False
        End If
        ShowLPDataButton()
    End Sub

    ''' <summary>
    ''' Prepares the TO220 layout: turns on the pin-1, hide, delete, restore and pin-order tools,
    ''' fills the mount-type and origin combos, and then lays out the component section at once.
    ''' </summary>
    Private Sub SetupTh_TO220()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Adjust tool strip menus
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
        'Adjust context menus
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

        CboBxCompA.Items.Clear()
        ' Index 0 is MountType.H and index 1 is MountType.V; SetupTh_TO220Comp branches on index
        ' 0.
        CboBxCompA.Items.AddRange(New Object() {MountType.H, MountType.V})
        If CboBxCompA.SelectedIndex < 0 Then
            CboBxCompA.SelectedIndex = 0
        End If

        CboBxPTHOrigin.Items.Clear()
        ' The origin combo has no default selection set here; ShowPthOrigin in SetupTh_TO220Stg
        ' lays out its row.
        CboBxPTHOrigin.Items.AddRange(New Object() {My.Resources.CenterPin, My.Resources.Pin1})

        SetupTh_TO220Comp()
    End Sub

    ''' <summary>
    ''' Lays out the TO220 component section, then the settings and output sections. Mount type
    ''' decides between the M, d2 and optional rows and the single K row.
    ''' </summary>
    Private Sub SetupTh_TO220Comp()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ' Rows that may not apply to the current mount are hidden and their flags cleared before
        ' the chain below shows the ones it needs.
        PnlSnom.Visible = False
        PnlK.Visible = False
        PnlM.Visible = False
        Pnld2.Visible = False
        PnlS1NomTol.Visible = False
        PnlSnom.Visible = False
        PnlKNomTol.Visible = False
        PnlMNomTol.Visible = False
        Pnld2NomTol.Visible = False
        Check.S1nom = False
        Check.K = False
        Check.M = False
        Check.d2 = False

        TabIndx = PnlData.TabIndex
        'Adjust for alt. inputs
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowCboA(pLoc, MountName)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowXcludeTab(pLoc)
        pLoc = ShowSnom(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        ' The dimension rows start 4 units below the header panel.
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4
        Select Case AltInpIndx
            Case 0
                'Min. Max.
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL1nom(pLoc)
                pLoc = ShowT1(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowT2(pLoc, False)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                ' Example: for MountType.H (index 0) the chain is L1, T1, W, T2, A, B, H1, M, d2,
                ' then the optional rows; for V the same rows end with K instead of M, d2 and the
                ' optional rows.
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowM(pLoc, True, True)
                    pLoc = Showd2(pLoc)
                    pLoc = ShowMinMaxOptional(pLoc)
                Else
                    pLoc = ShowK(pLoc, False)
                End If
                pLoc = ShowMinMaxNotSrchOpt(pLoc)
            Case 1
                'Nom. Tol.
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomOnly(pLoc)
                pLoc = ShowT1nomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, False)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowMnomtol(pLoc, True, True)
                    pLoc = Showd2nomtol(pLoc)
                    pLoc = ShowNomOptional(pLoc)
                Else
                    pLoc = ShowKnomtol(pLoc, False)
                End If
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select
        ' With a zero-height top panel, focus goes to the pitch box.
        If PanelTop.Height = 0 Then
            TxtBxPitch.Select()
        End If

        SetupTh_TO220Stg()
        SetupTh_TO220Out()
    End Sub

    ''' <summary>
    ''' Lays out the TO220 settings chain, including the origin row and the pin-1 shape row. It
    ''' assigns no TabIndx of its own.
    ''' </summary>
    Private Sub SetupTh_TO220Stg()
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthOrigin(pLoc)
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
    ''' Lays out the rules chain again, extended with the Web and Trm4Bdy rows, then the TO220
    ''' terminal section.
    ''' </summary>
    Private Sub SetupTh_TO220Out()
        Me.TabIndex = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)
        pLoc = ShowTrm4Bdy(pLoc)

        'Show the terminal options section
        PnlLPC2.Visible = False
        PnlLPC2.Visible = False
        PnlLPX2.Visible = False
        PnlLPY2.Visible = False
        PnlLPMtdH.Visible = False
        pLoc = ShowLP(False)
        ' This branch reads the mount style stored in ThisDoc rather than the combo. Style 0
        ' stacks C1, X, C2, X2 and Y2; any other style shows only X and clears the display flags
        ' for C1, C2, X2 and Y2.
        If ThisDoc.Comp.Misc.MountStyle = 0 Then
            pLoc = ShowLPC1(pLoc)
            pLoc = ShowLPX(pLoc)
            pLoc = ShowLPC2(pLoc)
            pLoc = ShowLPX2(pLoc)
            pLoc = ShowLPY2(pLoc)
        Else
            pLoc = ShowLPX(pLoc)
            Disp.C1 = False
            Disp.C2 = False
            Disp.X2 = False
            Disp.Y2 = False
        End If
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ' With style 0 the h2 display flag is cleared; any other style adds the mounted-height
        ' row.
        If ThisDoc.Comp.Misc.MountStyle = 0 Then
            Disp.h2 = False
        Else
            pLoc = ShowLPMtdH(pLoc)
        End If
        ' The d display flag is set on every path before the data button is placed.
        Disp.d = True
        ShowLPDataButton()
    End Sub

    ''' <summary>
    ''' Prepares the TOCyl layout with the same tools as TO220 except the pin-1 items, then lays out
    ''' its component section.
    ''' </summary>
    Private Sub SetupTh_TOCyl()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Adjust tool strip menus
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripModSep1.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        ToolStripDropDownButtonOrd.Visible = True
        'Adjust context menus
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        CntxtMIPinOrder.Visible = True

        SetupTh_TOCylComp()
    End Sub

    ''' <summary>
    ''' Lays out the TOCyl component section and then calls its settings and output routines. The
    ''' polarization-angle row appears only when ChkBxPolTab is checked.
    ''' </summary>
    Private Sub SetupTh_TOCylComp()
        'Gray out Standard Dev.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        TabIndx = PnlData.TabIndex
        'Adjust for alt. inputs
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        ' After the polarization checkbox the chain moves down 4 units and the header grows by 4
        ' to keep the spacing inside the header.
        pLoc = ShowPAChk(pLoc)
        pLoc.Y += 4
        PnlCompHdr.Height += 4
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        If ChkBxPolTab.Checked Then
            pLoc = ShowPolAngle(pLoc)
        End If
        pLoc.X = PnlCompHdr.Location.X
        ' Uses the header height after that +4 and adds another 4 for the gap above the dimension
        ' rows.
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4
        Select Case AltInpIndx
            Case 0
                'Min. Max.
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = Showd2(pLoc)
                pLoc = ShowK(pLoc, False)
                ' The returned location is discarded here; pLoc is reassigned by the settings
                ' routines that follow.
                ShowMinMaxNotSrchOpt(pLoc)
            Case 1
                'Nom. Tol.
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = Showd2nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, False)
                ShowNomNotSrchOpt(pLoc)
        End Select

        If PanelTop.Height = 0 Then
            TxtBxPitch.Select()
        End If

        SetupTh_TOCylStg()
        SetupTh_TOCylOut()
    End Sub

End Class
