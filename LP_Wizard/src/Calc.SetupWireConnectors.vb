' Builds the input, settings and output panels of the calculator form for wire, D-sub, pin-header,
' SMT-connector and RJ parts, and picks the D-sub component from four combo boxes. Each setup
' routine lays out panels by passing the shared position pLoc through a chain of Show calls. A
' call that takes pLoc gets the current point and returns the point for the next panel. A call
' with no position argument begins a new chain. Combo items are filled before the Show calls that
' display them, and the item order in SetupDsubComp sets the indices that SelectDsub tests.
Option Strict Off
Option Explicit On
Partial Public Class Calc
    Inherits System.Windows.Forms.Form
#Region "DeviceSetup"
    ''' <summary>
    ''' Lays out three chains, each begun by a call without a position: ShowPthStgs for the pad
    ''' options, ShowFabLvls for the fabrication values (annular ring through spoke width), and
    ''' ShowHinName for name, drafting and rules. ShowGmin then begins a fourth chain. No output
    ''' panels are added here, unlike SetupTh_TOCylOut.
    ''' </summary>
    Private Sub SetupTh_TOCylStg() 'Setup Through Hole Cylindrical Staggered Thermal Only 
        pLoc = ShowPthStgs()
        pLoc = ShowPthCrnd(pLoc)
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        pLoc = ShowPthOrigin(pLoc)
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
        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ' The position ShowRules returns is not kept, so ShowGmin begins its own chain rather than
        ' continuing below the rules.
        ShowRules(pLoc) 'Design Rules
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
    End Sub
    ''' <summary>
    ''' Repeats the name, drafting, rules, Gmin and silk chain of the staggered routine. It then
    ''' adds web and trim-to-body rows, the statistics panels, and the X, R and V outputs before the
    ''' data button.
    ''' </summary>
    Private Sub SetupTh_TOCylOut() 'Same outline as max body 
        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc) 'Design Rules
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)
        pLoc = ShowTrm4Bdy(pLoc)
        ' ShowStatGoals and ShowStatPic return nothing that is kept, so the statistics layout
        ' restarts at ShowStatToHL and again at ShowStatSpace.
        ShowStatGoals()
        pLoc = ShowStatToHL()
        pLoc = ShowStatSide(pLoc)
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        pLoc = ShowStatG(pLoc)
        pLoc = ShowStatGx(pLoc)
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPR(pLoc)
        pLoc = ShowLPV(pLoc)
        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' The wire layout drops the Statistics tab and shows no rules, Gmin or silk panels. The only
    ''' outputs are X and V.
    ''' </summary>
    Private Sub SetupWire()
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ' TabIndx points at PnlData for the wire inputs, then switches to the fabrication-level
        ' combo's tab index before the settings chain begins.
        TabIndx = PnlData.TabIndex
        ShowWire()
        TabIndx = CboBxPthFabLvl.TabIndex
        ' Same settings chain as the staggered thermal routine, but ShowPthCrnd, ShowPthOrigin and
        ' ShowPthPin1Shp are left out.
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
        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()

        pLoc = ShowDrafting(pLoc)
        ' TxtTermType gets a fixed height of 30 before the output chain is built; SetupPthHdrOut
        ' does the same.
        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPV(pLoc)
        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' Picks the D-sub component by nesting four selections: body style (Generic1), body type
    ''' (Generic2), mount (Generic3) and pin count (Generic4). Any index other than 0, including -1,
    ''' takes the Case Else branch. For example, indices 1, 0, 1 with "44" give DsubHrV44Dummy. A
    ''' pin count not listed for that branch leaves ThisDoc.plb.comp unchanged. Generic4 with no
    ''' selection makes the ToString call throw.
    ''' </summary>
    Private Sub SelectDsub()
        Select Case CboBxGeneric1.SelectedIndex
            Case 0 'Normal
                Select Case CboBxGeneric2.SelectedIndex
                    Case 0 'Receptacle
                        Select Case CboBxGeneric3.SelectedIndex
                            Case 0
                                ' Pin count is matched by the item's text, not its index, so
                                ' Generic4 must hold exactly these strings.
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "9"
                                        ThisDoc.plb.comp = DsubNRH9Dummy
                                    Case "15"
                                        ThisDoc.plb.comp = DsubNRH15Dummy
                                    Case "25"
                                        ThisDoc.plb.comp = DsubNRH25Dummy
                                    Case "37"
                                        ThisDoc.plb.comp = DsubNRH37Dummy
                                    Case "50"
                                        ThisDoc.plb.comp = DsubNRH50Dummy
                                End Select
                            ' Generic3 index 1 is Vertical in the list SetupDsubComp fills.
                            Case Else
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "9"
                                        ThisDoc.plb.comp = DsubNrV9Dummy
                                    Case "15"
                                        ThisDoc.plb.comp = DsubNrV15Dummy
                                    Case "25"
                                        ThisDoc.plb.comp = DsubNrV25Dummy
                                    Case "37"
                                        ThisDoc.plb.comp = DsubNrV37Dummy
                                    Case "50"
                                        ThisDoc.plb.comp = DsubNrV50Dummy
                                End Select
                        End Select
                    Case Else 'Plug
                        Select Case CboBxGeneric3.SelectedIndex
                            Case 0  'Right Angle
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "9"
                                        ThisDoc.plb.comp = DsubNPH9Dummy
                                    Case "15"
                                        ThisDoc.plb.comp = DsubNPH15Dummy
                                    Case "25"
                                        ThisDoc.plb.comp = DsubNPH25Dummy
                                    Case "37"
                                        ThisDoc.plb.comp = DsubNPH37Dummy
                                    Case "50"
                                        ThisDoc.plb.comp = DsubNPH50Dummy
                                End Select
                            Case Else 'Vertical
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "9"
                                        ThisDoc.plb.comp = DsubNPV9Dummy
                                    Case "15"
                                        ThisDoc.plb.comp = DsubNPV15Dummy
                                    Case "25"
                                        ThisDoc.plb.comp = DsubNPV25Dummy
                                    Case "37"
                                        ThisDoc.plb.comp = DsubNPV37Dummy
                                    Case "50"
                                        ThisDoc.plb.comp = DsubNPV50Dummy
                                End Select
                        End Select
                End Select
            ' High-density sizes are 15, 26, 44, 62 and 78. A Normal-only count such as "9"
            ' matches nothing here.
            Case Else 'High Density
                Select Case CboBxGeneric2.SelectedIndex
                    Case 0 'Receptacle
                        Select Case CboBxGeneric3.SelectedIndex
                            Case 0
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "15"
                                        ThisDoc.plb.comp = DsubHRH15Dummy
                                    Case "26"
                                        ThisDoc.plb.comp = DsubHRH26Dummy
                                    Case "44"
                                        ThisDoc.plb.comp = DsubHRH44Dummy
                                    Case "62"
                                        ThisDoc.plb.comp = DsubHRH62Dummy
                                    Case "78"
                                        ThisDoc.plb.comp = DsubHRH78Dummy
                                End Select
                            Case Else
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "15"
                                        ThisDoc.plb.comp = DsubHrV15Dummy
                                    Case "26"
                                        ThisDoc.plb.comp = DsubHrV26Dummy
                                    Case "44"
                                        ThisDoc.plb.comp = DsubHrV44Dummy
                                    Case "62"
                                        ThisDoc.plb.comp = DsubHrV62Dummy
                                    Case "78"
                                        ThisDoc.plb.comp = DsubHrV78Dummy
                                End Select
                        End Select
                    Case Else 'Plug
                        Select Case CboBxGeneric3.SelectedIndex
                            Case 0  'Right Angle
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "15"
                                        ThisDoc.plb.comp = DsubHPH15Dummy
                                    Case "26"
                                        ThisDoc.plb.comp = DsubHPH26Dummy
                                    Case "44"
                                        ThisDoc.plb.comp = DsubHPH44Dummy
                                    Case "62"
                                        ThisDoc.plb.comp = DsubHPH62Dummy
                                    Case "78"
                                        ThisDoc.plb.comp = DsubHPH78Dummy
                                End Select
                            Case Else 'Vertical
                                Select Case CboBxGeneric4.SelectedItem.ToString
                                    Case "15"
                                        ThisDoc.plb.comp = DsubHPV15Dummy
                                    Case "26"
                                        ThisDoc.plb.comp = DsubHPV26Dummy
                                    Case "44"
                                        ThisDoc.plb.comp = DsubHPV44Dummy
                                    Case "62"
                                        ThisDoc.plb.comp = DsubHPV62Dummy
                                    Case "78"
                                        ThisDoc.plb.comp = DsubHPV78Dummy
                                End Select
                        End Select
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Builds the D-sub input screen as generic inputs plus four combos, then the pad settings
    ''' without fabrication values, then R1, R2, V1 and V2 outputs. The first three combos are
    ''' filled and set to index 0, which maps to Normal, Receptacle and Right Angle in SelectDsub.
    ''' Generic4 is only labeled here.
    ''' </summary>
    Private Sub SetupDsubComp()
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ToolStripSepGenericBody.Visible = True
        ToolStripBtnGenericBody.Visible = True
        ToolStripSepGenericMtg.Visible = True
        ToolStripBtnGenericMtg.Visible = True
        CboBxGeneric1.Items.Clear()
        ' The order of these items fixes the indices SelectDsub reads: Normal is 0 and HighDensity
        ' is 1. Receptacle/Plug and RightAngle/Vertical follow the same pattern.
        CboBxGeneric1.Items.AddRange(New Object() {My.Resources.Normal, My.Resources.HighDensity})
        CboBxGeneric1.SelectedIndex = 0
        CboBxGeneric2.Items.Clear()
        CboBxGeneric2.Items.AddRange(New Object() {My.Resources.Receptacle, My.Resources.Plug})
        CboBxGeneric2.SelectedIndex = 0
        CboBxGeneric3.Items.Clear()
        CboBxGeneric3.Items.AddRange(New Object() {My.Resources.RightAngle, My.Resources.Vertical})
        CboBxGeneric3.SelectedIndex = 0
        TabIndx = PnlData.TabIndex
        ' ShowGeneric begins the input chain. Each combo row is labeled with a resource caption.
        pLoc = ShowGeneric()
        pLoc = ShowGenericTools(pLoc)
        pLoc = ShowGenericCbo1(pLoc, My.Resources.BodyStyle)
        pLoc = ShowGenericCbo2(pLoc, My.Resources.BodyType)
        pLoc = ShowGenericCbo3(pLoc, My.Resources.MountStyle)
        pLoc = ShowGenericCbo4(pLoc, My.Resources.Pins2)
        pLoc = ShowGenericHole(pLoc)
        pLoc = ShowGenericHeight(pLoc)
        ' The Pins tool button is checked before ShowGenericGrpBx builds the group box.
        ToolStripBtnGenericPins.Checked = True
        ShowGenericGrpBx()
        Check.Generic = True
        ' Caps the mounting-hole pattern spinner at 1. NumericUpDown lowers a larger current value
        ' to the new maximum.
        NumUDGenericMtgHolePatrn.Maximum = 1
        ' TabIndx moves to the settings panel before its chain begins.
        TabIndx = PnlStgData.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        pLoc = ShowPthOrigin(pLoc)
        ' The pin-1 shape row is added only when LblPinPatrnImage exists. Otherwise pLoc goes
        ' straight to ShowPthCornerRad.
        If LblPinPatrnImage IsNot Nothing Then pLoc = ShowPthPin1Shp(pLoc)
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        ' ShowFabLvls begins a new chain, but no annular-ring or hole values follow it here,
        ' unlike the header and wire setups.
        pLoc = ShowFabLvls()

        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc) 'Design Rules
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowLP(False)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ' Disp.d is set to True just before the data button. SetupRJComp does the same.
        Disp.d = True
        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' Only shows the pin-selection, hide, cancel and restore-all items in the toolbar and context
    ''' menu and fills the mount, lead and pin-number combos. No panels are laid out here.
    ''' </summary>
    Private Sub SetupPthHdr() 'Type/Mount/Orient/Rows/Pins
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        CboBxCompA.Items.Clear()
        CboBxCompA.Items.AddRange(New Object() {My.Resources.RightAngle, My.Resources.Vertical})
        ' Mount starts with nothing selected. SetupPthHdrComp treats any index but 0 as having no
        ' W dimension.
        CboBxCompA.SelectedIndex = -1
        CboBxComp1.Items.Clear()
        CboBxComp1.Items.AddRange(New Object() {My.Resources.Round, My.Resources.Square})
        ' Lead shape starts at index 1, the second item added.
        CboBxComp1.SelectedIndex = 1
        Lbl_GAAlpha.Text = My.Resources.PinNumbers
        CboBx_GAAlpha.Items.Clear()
        CboBx_GAAlpha.Items.AddRange(New Object() {My.Resources.Numeric, My.Resources.Alphanumeric1})
    End Sub
    ''' <summary>
    ''' Shows the same pin-selection toolbar and context items as the header setup and fills the
    ''' pin-numbering combo, but adds no mount or lead combos.
    ''' </summary>
    Private Sub SetupSMTConnector() 'Pin Orientation-pattern
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True
        Lbl_GAAlpha.Text = My.Resources.PinNumbers
        CboBx_GAAlpha.Items.Clear()
        CboBx_GAAlpha.Items.AddRange(New Object() {My.Resources.Numeric, My.Resources.Alphanumeric1})
    End Sub
    ''' <summary>
    ''' Lays out the SMT connector header, pins and pattern, then min/max dimensions L, W, A, B, H1,
    ''' h2 and T.
    ''' </summary>
    Private Sub SetupSMTConnectorComp() 'Mtg/Pins/Sides
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        TabIndx = PnlData.TabIndex
        ' The position is reset to 0,0 so the header chain begins at the panel's top-left.
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowHdr(pLoc)
        pLoc = ShowHdrPins(pLoc)
        pLoc = ShowPinPatrn(pLoc)
        ' The position from Show_GANotSrchOpt is not kept. The next step places the dimensions
        ' from the header panel's bounds instead.
        Show_GANotSrchOpt(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        ' Dimensions start just below PnlCompHdr. For example, a header at Y 0 with height 120
        ' puts ShowMinMax at Y 120.
        pLoc.Y = (PnlCompHdr.Location.Y + PnlCompHdr.Height)
        ' Only min/max entry is offered here, so the nominal/tolerance panel is hidden.
        PnlNomTol.Visible = False
        pLoc = ShowMinMax(pLoc)
        pLoc = ShowL(pLoc)
        pLoc = ShowW(pLoc)
        pLoc = ShowA(pLoc)
        pLoc = ShowB(pLoc)
        pLoc = ShowH1(pLoc)
        pLoc = Showh2(pLoc, False)
        pLoc = ShowT(pLoc)
        ' The settings and the LP outputs (C, X, Y, R1, R2, V1, V2) come from the SO setup, which
        ' ends in SetupSOOut.
        Call SetupSOStg()
    End Sub
    ''' <summary>
    ''' Lays out the through-hole header inputs as min/max or nominal/tolerance dimensions. It then
    ''' runs SetupPthHdrStg and SetupPthHdrOut, which begin their own chains.
    ''' </summary>
    Private Sub SetupPthHdrComp()  'Mtg/Pins/Sides
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        TabIndx = PnlData.TabIndex
        pLoc.X = 0
        pLoc.Y = 0
        pLoc = ShowHdr(pLoc)
        ' The mount and lead combos are labeled with MountName and LeadName.
        pLoc = ShowCboA(pLoc, MountName)
        pLoc = ShowCbo1(pLoc, LeadName)
        pLoc = ShowHdrPins(pLoc)
        pLoc = ShowPinPatrn(pLoc)
        Show_GANotSrchOpt(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = (PnlCompHdr.Location.Y + PnlCompHdr.Height)

        ' AltInpIndx 0 selects min/max entry and 1 selects nominal/tolerance. Any other value adds
        ' no dimension panels, but the settings and outputs still follow.
        Select Case AltInpIndx
            Case 0
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowT(pLoc)
                ' W is shown only for mount index 0, which is Right Angle in the list SetupPthHdr
                ' fills. With the -1 left by SetupPthHdr, the row is skipped and Check.W1 is
                ' cleared.
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowW(pLoc)
                Else
                    Check.W1 = False
                End If
                pLoc = ShowH1(pLoc)
                pLoc = Showh2(pLoc, False)
                pLoc = Showd2(pLoc)
            Case 1
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)

                pLoc = ShowTnomtol(pLoc)
                ' Same W rule as the min/max branch, applied to the nominal/tolerance rows.
                If CboBxCompA.SelectedIndex = 0 Then
                    pLoc = ShowWnomtol(pLoc)
                Else
                    Check.W1 = False
                End If
                pLoc = ShowH1nomtol(pLoc)
                pLoc = Showh2nomtol(pLoc, False)
                pLoc = Showd2nomtol(pLoc)
        End Select

        ' Both helpers begin with a call that takes no position, so the dimension position in pLoc
        ' does not carry into them.
        SetupPthHdrStg()
        SetupPthHdrOut()
    End Sub
    ''' <summary>
    ''' Through-hole header settings: the full pad and fabrication chain, then name, drafting,
    ''' rules, Gmin and silk.
    ''' </summary>
    Private Sub SetupPthHdrStg()
        TabIndx = CboBxPthFabLvl.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthOrigin(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        ' Pin-1 shape is shown only when LblPinPatrnImage exists, as in the D-sub and RJ setups.
        If LblPinPatrnImage IsNot Nothing Then pLoc = ShowPthPin1Shp(pLoc)
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        pLoc = ShowFabLvls()
        pLoc = ShowPTHAnnRng(pLoc)
        pLoc = ShowPTHHoleOvrLd(pLoc)
        pLoc = ShowPTHFabAllow(pLoc)
        pLoc = ShowPTHIdOvrHole(pLoc)
        pLoc = ShowPTHOdOvrId(pLoc)
        pLoc = ShowPTHSpokeW(pLoc)
        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc) 'Design Rules
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
    End Sub
    ''' <summary>
    ''' Header outputs are X, R1, R2, V1 and V2, followed by the data button.
    ''' </summary>
    Private Sub SetupPthHdrOut() 'LP
        TxtTermType.Height = 30
        pLoc = ShowLP(False)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        ShowLPDataButton()
    End Sub
    ''' <summary>
    ''' Builds the RJ screen: mount-style and pin-count combos, with the mounting-hole and key
    ''' controls shown but disabled. It then adds the same settings chain as the D-sub setup and the
    ''' R1, R2, V1 and V2 outputs.
    ''' </summary>
    Private Sub SetupRJComp()
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)
        ToolStripSepGenericBody.Visible = True
        ToolStripBtnGenericBody.Visible = True
        ToolStripSepGenericKey.Visible = True
        ToolStripBtnGenericKey.Visible = True
        CboBxGeneric1.Items.Clear()
        CboBxGeneric1.Items.AddRange(New Object() {My.Resources.RightAngle, My.Resources.Vertical})
        CboBxGeneric2.Items.Clear()
        ' Pin counts are stored as strings. No selection is set for this combo here, only for the
        ' mount combo.
        CboBxGeneric2.Items.AddRange(New Object() {"2", "4", "6", "8", "10"})
        CboBxGeneric1.SelectedIndex = 0
        ' Mounting-hole pattern, mounting plate, key-hole pattern and key d2 inputs are turned off
        ' before their rows are shown.
        NumUDGenericMtgHolePatrn.Enabled = False
        ChkBxGenericMtgPlate.Enabled = False
        NumUDGenericKeyHolePatrn.Enabled = False
        TxtBxGenericKd2.Enabled = False
        TabIndx = PnlData.TabIndex
        pLoc = ShowGeneric()
        pLoc = ShowGenericMtgChk(pLoc)
        pLoc = ShowGenericKeyChk(pLoc)
        ' Adds an 8-unit gap between the key check row and the tool row.
        pLoc.Y = pLoc.Y + 8
        pLoc = ShowGenericTools(pLoc)
        pLoc = ShowGenericCbo1(pLoc, MountName)
        pLoc = ShowGenericCbo2(pLoc, My.Resources.Pins2)
        pLoc = ShowGenericHole(pLoc)
        pLoc = ShowGenericHeight(pLoc)
        ToolStripBtnGenericPins.Checked = True
        ShowGenericGrpBx()
        Check.Generic = True
        ' Sets the spinner's floor to 1. NumericUpDown raises a smaller current value to the new
        ' minimum, even though the control is disabled above.
        NumUDGenericMtgHolePatrn.Minimum = 1
        TabIndx = PnlStgData.TabIndex
        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        pLoc = ShowPthOrigin(pLoc)
        If LblPinPatrnImage IsNot Nothing Then pLoc = ShowPthPin1Shp(pLoc)
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        pLoc = ShowFabLvls()
        TabIndex = ChkBxStgHinName.TabIndex 'Set taborder for screen layout
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc) 'Design Rules
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)

        ' No X output is shown for RJ, matching the D-sub output chain.
        pLoc = ShowLP(False)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        Disp.d = True
        ShowLPDataButton()
    End Sub
#End Region
End Class
