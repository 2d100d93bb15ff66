' Builds the input, settings and output panels of the calculator form for small-outline lead
' styles and for the OSC body styles. Each layout routine starts a position at the origin and
' passes it through a chain of Show routines, each of which takes the current point and returns
' the point for the next panel. The shared pLoc, TabIndx and Check flags carry state between these
' calls. The checked state of ChkBxTab and ChkBxPullBk, CalcType and AltInpIndx decide which
' panels appear. The dimension routines run first, then SetupSOStg, which itself ends by laying
' out the output side through SetupSOOut.
Option Explicit On

Imports System.Math
Imports System.ComponentModel
Imports LP_Misc.Statistics
Imports LP_Misc.Strings
Imports LP_Misc.CheckKeyDown
Imports LP_Misc.Validate
Imports LP_Misc.ConvertNumbers
Imports Config.Units
Imports WelleRo
Imports LPWControlLibrary.LPKeys

Partial Public Class Calc
    Inherits Form

    '##################   COMPONENT SETUP ROUTINES  CALC   ###############

    Private Sub SetupSODComp()
        ' Lays out an SOD part: the alternate-input selector and header, then either the min/max
        ' or the nominal/tolerance dimension panels. AltInpIndx 0 shows min/max and AltInpIndx 1
        ' shows nominal/tolerance; only one of the two families is left visible.
        TabIndx = PnlData.TabIndex
        ' AltInpMax of 1 allows two input alternates, indices 0 and 1, which are the two Select
        ' cases below.
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        ' The header is grown by 4 and the dimension rows restart directly beneath it, so the
        ' first row sits 4 pixels lower than the header's original bottom edge.
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowT(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowK(pLoc, False)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, False)
                ShowNomNotSrchOpt(pLoc)
        End Select

        ' SetupSOStg already finishes with SetupSOOut, so here the output layout is built a second
        ' time from the same check box and CalcType state.
        SetupSOStg()
        SetupSOOut()

        ' Focus moves to the first dimension box only when PanelTop has zero height.
        If PanelTop.Height = 0 Then TxtBxL1min.Select()

    End Sub

    ''' <summary>
    ''' Lays out an SOJ part, with pitch, pin count, total pins and nominal A2 placed inside the
    ''' header area before the dimension rows. Unlike the SOD path, the header height is not
    ''' enlarged before the rows are placed.
    ''' </summary>
    Private Sub SetupSOJComp()

        TabIndx = PnlData.TabIndex
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        pLoc = ShowA2nom(pLoc)

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                ' The point returned by the last row is not needed, because nothing is placed
                ' after it in this panel.
                ShowH1(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                ShowH1nomtol(pLoc)
        End Select

        SetupSOStg()
        SetupSOOut()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out an SON part, whose header holds pull-back and tab check boxes plus a lead combo
    ''' box. The dimension rows depend on whether the tab is included.
    ''' </summary>
    Private Sub SetupSONComp()

        TabIndx = PnlData.TabIndex
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPBChk(pLoc)
        pLoc = ShowTabChk(pLoc)
        'Force down
        pLoc.Y += 4
        pLoc = ShowCbo1(pLoc, LeadName)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        ' Every tab, pull-back and second-terminal panel is hidden and its Check flag cleared
        ' first, so a layout rebuilt after a check box toggles does not keep panels from the
        ' previous state. Only the panels chosen below are shown again.
        PnlXcludeTab.Visible = False
        Check.Pphy = False
        PnlPullBk.Visible = False
        PnlT2.Visible = False
        PnlT2NomTol.Visible = False
        PnlW2.Visible = False
        PnlW2NomTol.Visible = False
        PnlTab.Visible = False
        PnlTabNomTol.Visible = False
        PnlTabF.Visible = False
        PnlTabFNomTol.Visible = False
        PnlTabR.Visible = False
        PnlTabRNomTol.Visible = False
        Check.Tab = False
        Check.TabF = False
        Check.TabR = False

        ' ChkBxTab and ChkBxPullBk are also read later by SetupSOStg and SetupSOOut, so their
        ' state here decides the settings and output layout as well.
        If ChkBxTab.Checked = True Then
            pLoc = ShowXcludeTab(pLoc)
        End If

        If ChkBxPullBk.Checked = True Then
            pLoc = ShowPullBk(pLoc)
        End If

        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                ' With a tab, the part is described by T and W plus tab width, F and R rows.
                ' Without one, it uses T1, W and a second terminal length T2.
                If ChkBxTab.Checked = True Then
                    pLoc = ShowT(pLoc)
                    pLoc = ShowW(pLoc)
                    pLoc = ShowTabTW(pLoc)
                    pLoc = ShowF(pLoc)
                    pLoc = ShowR(pLoc)
                Else
                    pLoc = ShowT1(pLoc)
                    pLoc = ShowW(pLoc)
                    pLoc = ShowT2(pLoc, True)
                End If
                pLoc = ShowMinMaxNotSrchOpt(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                ' The nominal/tolerance tab panel is hidden again here, on top of the reset above,
                ' before any tab rows are added.
                PnlTabNomTol.Visible = False
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                If ChkBxTab.Checked = True Then
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = ShowWnomtol(pLoc)
                    pLoc = ShowTabTWnomtol(pLoc)
                    pLoc = ShowFnomtol(pLoc)
                    pLoc = ShowRnomtol(pLoc)
                Else
                    pLoc = ShowT1nomtol(pLoc)
                    pLoc = ShowW1nomtol(pLoc)
                    pLoc = ShowT2nomtol(pLoc, True)
                End If
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select

        SetupSOStg()
        SetupSOOut()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out SOT-family parts, SOT23, SOT143 and SOT223, in the same way as SOD but with
    ''' type-specific rows. Pull-back and tab are switched off first, because SetupSOStg and
    ''' SetupSOOut read those check boxes and this family never uses them.
    ''' </summary>
    Private Sub SetupSOTComp()

        TabIndx = PnlData.TabIndex
        ChkBxPullBk.Checked = False
        ChkBxTab.Checked = False
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        ' The empty Then branch means SOT143 gets only a pitch row in the header, with no pin
        ' count or total pins.
        If CalcType = CompType.SOT143 Then
        Else
            pLoc = ShowPins(pLoc)
            pLoc = ShowTtlPins(pLoc)
        End If
        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowT(pLoc)
                ' PnlW2 is hidden before the type switch, so only SOT143 and SOT223, which call
                ' ShowW2, end up showing a second lead width. Other SOT types show a single W.
                PnlW2.Visible = False
                Select Case CalcType
                    Case CompType.SOT143, CompType.SOT223
                        pLoc = ShowW1(pLoc)
                        pLoc = ShowW2(pLoc)
                    Case Else
                        pLoc = ShowW(pLoc)
                End Select
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowK(pLoc, False)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                PnlW2NomTol.Visible = False
                Select Case CalcType
                    Case CompType.SOT143, CompType.SOT223
                        pLoc = ShowW1nomtol(pLoc)
                        pLoc = ShowW2nomtol(pLoc)
                    Case Else
                        pLoc = ShowWnomtol(pLoc)
                End Select
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, False)
                ShowNomNotSrchOpt(pLoc)
        End Select

        ' SetupSOOut is not called here because SetupSOStg calls it at its end.
        SetupSOStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out flat-lead SO parts, with pull-back and tab forced off as in the SOT path. SODFL
    ''' skips the pitch and pin rows and instead describes two separate terminals, each with its own
    ''' T and W.
    ''' </summary>
    Private Sub SetupSO_FLComp()

        TabIndx = PnlData.TabIndex
        ChkBxPullBk.Checked = False
        ChkBxTab.Checked = False
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        If CalcType = CompType.SODFL Then
        Else
            pLoc = ShowPitch(pLoc)
            pLoc = ShowPins(pLoc)
            pLoc = ShowTtlPins(pLoc)
        End If
        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                If CalcType = CompType.SODFL Then
                    pLoc = ShowT1(pLoc)
                    pLoc = ShowW1(pLoc)
                    ' The False argument to ShowT2 differs from the SON path, which passes True.
                    pLoc = ShowT2(pLoc, False)
                    pLoc = ShowW2(pLoc)
                Else
                    pLoc = ShowT(pLoc)
                    pLoc = ShowW(pLoc)
                End If
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                If CalcType = CompType.SODFL Then
                    pLoc = ShowT1nomtol(pLoc)
                    pLoc = ShowW1nomtol(pLoc)
                    pLoc = ShowT2nomtol(pLoc, False)
                    pLoc = ShowW2nomtol(pLoc)
                Else
                    pLoc = ShowTnomtol(pLoc)
                    pLoc = ShowWnomtol(pLoc)
                End If
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
        End Select

        SetupSOStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Builds the settings group and then the goal, rule and drafting panels, and finally the
    ''' output side. It restarts pLoc at the origin, so it does not depend on where the dimension
    ''' layout ended.
    ''' </summary>
    Private Sub SetupSOStg()
        '  Setup Tab Indexes
        TabIndx = ChkBxStgHinName.TabIndex

        ' Every settings panel is hidden before the regular settings panel is made visible, so
        ' leftovers from another component type are cleared.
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
        ' Pad shape is offered for SOJ, SMT connector and SOD. CFP, SO, SON and SOT23 get both pad
        ' shape and terminal shape. Any other type, for example SOT143, gets neither.
        If CalcType = CompType.SOJ Or CalcType = CompType.SMTConnector Or _
            CalcType = CompType.SOD Then
            pLoc = ShowPadShp(pLoc)
        ElseIf CalcType = CompType.CFP Or CalcType = CompType.SO Or _
                CalcType = CompType.SON Or CalcType = CompType.SOT23 Then
            pLoc = ShowPadShp(pLoc)
            pLoc = ShowTrmShp(pLoc)
        End If
        pLoc = ShowCornerRad(pLoc)

        'ShowLndOnAsy(pLoc) - not required for SON
        If CalcType <> CompType.SON Then pLoc = ShowLndOnAsy(pLoc)

        If CalcType = CompType.SMTConnector Then pLoc = ShowOrigin(pLoc)

        pLoc.X = 0
        ' The environment panel starts 6 pixels below the settings group box, whatever height that
        ' group reached after the conditional rows above.
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        pLoc = ShowEnviron(pLoc)

        ' All goal flags and panels are reset so that only one goal set is visible. It is
        ' pull-back (Pphy) when ChkBxPullBk is checked, and otherwise toe/heel (ToHl) plus side.
        ' SetupSOOut mirrors this choice in the statistics panels.
        Check.Pphy = False
        Check.ToHl = False
        Check.Side = False
        PnlGoal1.Visible = False
        PnlGoal2.Visible = False
        PnlGoal3.Visible = False
        If ChkBxPullBk.Checked = True Then
            pLoc = ShowPphy(pLoc)
        Else
            pLoc = ShowToHl(pLoc)
            pLoc = ShowSide(pLoc)
        End If
        ShowGoalPic(pLoc)
        ' TabIndx is reset to the same starting value before the name panel, so this next sequence
        ' of tab indexes starts from the check box's index again.
        TabIndx = ChkBxStgHinName.TabIndex

        ' ShowHinName and ShowGmin take no location, so they set their own position, and the chain
        ' continues from the point they return.
        pLoc = ShowHinName()

        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()

        ' The tab clearance row (Gtmin) appears only when the tab is included.
        If ChkBxTab.Checked = True Then
            pLoc = ShowGtmin(pLoc)
        End If

        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)

        ' Terminal-to-body is shown for CFP, SO, SOD, SOT23, SOT143 and SOT223, but not for SOJ,
        ' SON, SODFL or the SMT connector.
        If CalcType = CompType.CFP Or CalcType = CompType.SO Or _
        CalcType = CompType.SOD Or CalcType = CompType.SOT23 Or _
        CalcType = CompType.SOT143 Or CalcType = CompType.SOT223 Then
            pLoc = ShowTrm4Bdy(pLoc)
        End If

        SetupSOOut()

    End Sub


    ''' <summary>
    ''' Lays out the statistics and land-pattern output panels. It reads the same ChkBxPullBk,
    ''' ChkBxTab and CalcType state used by the input and settings routines, so calling it twice
    ''' with unchanged state yields the same panel selection.
    ''' </summary>
    Private Sub SetupSOOut()
        TxtTermType.Height = 30

        ' The three statistics panels are hidden, and then only the set that matches the goal
        ' panels chosen in SetupSOStg is shown again.
        PnlStatPphy.Visible = False
        PnlStatToHl.Visible = False
        PnlStatSide.Visible = False
        ShowStatGoals()
        '  Go To Statistics Section
        If ChkBxPullBk.Checked = True Then
            pLoc = ShowStatPphy()
        Else
            pLoc = ShowStatToHl()
            pLoc = ShowStatSide(pLoc)
        End If
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        If ChkBxTab.Checked = True Then
            pLoc = ShowStatGTab(pLoc)
        Else
            pLoc = ShowStatG(pLoc)
        End If
        ' The Gx statistic is skipped only for SOD.
        If Not CalcType = CompType.SOD Then pLoc = ShowStatGx(pLoc)

        ' ShowLP is passed True only for SON and SO, and its return value starts the land-pattern
        ' rows.
        If CalcType = CompType.SON Or CalcType = CompType.SO Then
            pLoc = ShowLP(True)
        Else
            pLoc = ShowLP(False)
        End If

        ' The land-pattern rows follow the pad geometry. A tab adds a tab row after C, X1 and Y1.
        ' SODFL has two independent pads, each with its own C, X and Y. SOT143 and SOT223 share Y
        ' but have two pad widths. SON shares X but has two pad lengths. Every other type has one
        ' C, X and Y.
        If ChkBxTab.Checked = True Then
            pLoc = ShowLPC(pLoc)
            pLoc = ShowLPX1(pLoc)
            pLoc = ShowLPY1(pLoc)
            pLoc = ShowLPTab(pLoc)
        Else
            PnlLPTab.Visible = False
            Select Case CalcType
                Case CompType.SODFL
                    pLoc = ShowLPC1(pLoc)
                    pLoc = ShowLPX1(pLoc)
                    pLoc = ShowLPY1(pLoc)
                    pLoc = ShowLPC2(pLoc)
                    pLoc = ShowLPX2(pLoc)
                    pLoc = ShowLPY2(pLoc)
                Case CompType.SOT143, CompType.SOT223
                    pLoc = ShowLPC(pLoc)
                    pLoc = ShowLPX1(pLoc)
                    pLoc = ShowLPY(pLoc)
                    pLoc = ShowLPX2(pLoc)
                Case CompType.SON
                    pLoc = ShowLPC(pLoc)
                    pLoc = ShowLPX(pLoc)
                    pLoc = ShowLPY1(pLoc)
                    pLoc = ShowLPY2(pLoc)
                Case Else
                    '  SO,SOD,SOJ
                    pLoc = ShowLPC(pLoc)
                    pLoc = ShowLPX(pLoc)
                    pLoc = ShowLPY(pLoc)
            End Select
        End If

        ' The R and V rows are appended for every type after the type-specific rows.
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)

        ShowLPDataButton()

    End Sub


    ''' <summary>
    ''' Prepares the form for OSC parts by showing the pin-selection, pin-1, cancel and pin-order
    ''' items in the toolbar and context menu. It then fills the body-style combo box and lays out
    ''' the inputs.
    ''' </summary>
    Private Sub SetupOSC()


        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIPin1.Visible = True
        ToolStripMICancel.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIPin1Sel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        ToolStripDropDownButtonOrd.Visible = True
        CntxtMIPinOrder.Visible = True

        ' The list is cleared before the five styles are added, so repeated setup does not
        ' duplicate entries. Their order fixes the index mapping used in SetupOSCComp.
        CboBxCompA.Items.Clear()
        CboBxCompA.Items.AddRange(New Object() { _
        "Corner Concave", "Side Flat/Concave", "J lead", "L Bend", "Corner Flat"})
        CboBxCompA.SelectedIndex = 0

        SetupOSCComp()

    End Sub
    ''' <summary>
    ''' Rebuilds the OSC input area for the style currently selected in CboBxCompA. Every Check flag
    ''' and every dimension panel in both input families is first reset, so switching body style
    ''' leaves no panels from the previous style visible.
    ''' </summary>
    Private Sub SetupOSCComp()

        Check.Pins = False
        Check.Pitch = False
        Check.L1 = False
        Check.L2 = False
        Check.S1 = False
        Check.S2 = False
        Check.T1 = False
        Check.TC = False
        Check.W1 = False
        Check.A = False
        Check.B = False
        PnlL1.Visible = False
        PnlL2.Visible = False
        PnlS1.Visible = False
        PnlS2.Visible = False
        PnlT1.Visible = False
        PnlT2.Visible = False
        PnlW1.Visible = False
        PnlW2.Visible = False
        PnlA.Visible = False
        PnlB.Visible = False

        PnlL1NomTol.Visible = False
        PnlL2NomTol.Visible = False
        PnlS1NomTol.Visible = False
        PnlS2NomTol.Visible = False
        PnlT1NomTol.Visible = False
        PnlT2NomTol.Visible = False
        PnlW1NomTol.Visible = False
        PnlW2NomTol.Visible = False
        PnlANomTol.Visible = False
        PnlBNomTol.Visible = False

        TabIndx = PnlData.TabIndex
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        ' The body-style combo is placed in the header, and the point it returns is where the
        ' pitch and pin rows of the 2F and JL layouts start, since those routines continue from
        ' the shared pLoc.
        pLoc = ShowCboA(pLoc, BodyName)

        ' Index 0 (Corner Concave) uses the CV layout. Index 1 (Side Flat/Concave) uses the 2F
        ' layout. Indices 2 and 3 (J lead, L Bend) share the JL layout. Index 4 (Corner Flat), and
        ' any other index such as -1, falls back to the CV layout.
        Select Case CboBxCompA.SelectedIndex
            Case 0
                SetupOSCCVComp()
            Case 1
                SetupOSC2FComp()
            Case 2
                SetupOSCJLComp()
            Case 3
                SetupOSCJLComp()
            Case Else
                SetupOSCCVComp()
        End Select

        ' SetupOSCStg runs after the body-specific layout, whichever branch was taken.
        SetupOSCStg()

    End Sub

    ''' <summary>
    ''' Places the corner-concave rows, two length and spacing pairs and then H1, directly below the
    ''' header, with no pitch or pin rows. Focus goes to the first L1 box of whichever input family
    ''' is shown, and only when PanelTop has zero height.
    ''' </summary>
    Private Sub SetupOSCCVComp()

        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL1(pLoc)
                pLoc = ShowS1(pLoc)
                pLoc = ShowL2(pLoc)
                pLoc = ShowS2(pLoc)
                ShowH1(pLoc)
                If PanelTop.Height = 0 Then TxtBxL1min.Select()

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowS1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowS2nomtol(pLoc)
                ShowH1nomtol(pLoc)
                If PanelTop.Height = 0 Then TxtBxL1NomTol.Select()

        End Select

    End Sub

    ''' <summary>
    ''' Places pitch and pins after the combo box, using the point left by SetupOSCComp, then the
    ''' side-terminal rows below the header. This routine must therefore run after ShowCboA.
    ''' </summary>
    Private Sub SetupOSC2FComp()

        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height
        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL1(pLoc)
                pLoc = ShowL2(pLoc)
                pLoc = ShowT(pLoc)
                pLoc = ShowW(pLoc)
                ShowH1(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                ' In the nominal/tolerance case, the H1 row is realigned to the left edge of
                ' PnlNomTol before it is placed.
                pLoc.X = PnlNomTol.Location.X
                ShowH1nomtol(pLoc)

        End Select

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub
    ''' <summary>
    ''' Places pitch, pins and nominal TC in the header and then the J-lead or L-bend rows, starting
    ''' with A, B and H1 and followed by L and W. Instead of enlarging the header, 4 pixels are
    ''' added to the starting Y.
    ''' </summary>
    Private Sub SetupOSCJLComp()

        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTCnom(pLoc)

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowW(pLoc)
            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc.X = PnlCompHdr.Location.X
                pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height + 4
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowLnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
        End Select

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

End Class
