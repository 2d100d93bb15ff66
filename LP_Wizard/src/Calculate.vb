' Builds the calculator form's input, settings and output layout for the component type in
' CalcType, in two stages. SetupForm runs SupFrm, which fills the origin list, picks the default
' library for the type and runs that type's first-stage routine where it has one, then calls
' ModifyForm. ModifyForm runs MdfyFrm, which resets the form through HidePanels and then calls the
' type's Comp routine. Each Comp routine stacks panels with Show calls that pass the shared pLoc
' along, then hands over to a settings routine such as SetupQStg. InhibitInp and InhibitRst are
' held True while the layout is built, and the two wrappers put back the caller's values
' afterwards.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the form to a blank state before a type-specific layout runs. It clears every Check
    ''' and Disp flag, hides the input, generic, PTH, rule, statistics and land-pattern panels, and
    ''' restores controls that some layouts disable. MdfyFrm calls it before any Comp routine,
    ''' because those routines only switch panels on and never hide what an earlier type showed.
    ''' </summary>
    Private Sub HidePanels()
        ' Clearing these Check flags means no flag survives from the previously laid-out type;
        ' only what the next Setup routine sets again is True afterwards.
        Check.BGABall = False
        Check.BGABallType = False

        Check.Cbo1 = False
        Check.Cbo2 = False
        Check.CboA = False
        Check.CboB = False

        Check.Generic = False

        Check.Wire = False

        Check.MtgHole = False

        Check.Pitch = False
        Check.Pins = False
        Check.ABPins = False
        Check.L1L2Pins = False
        Check.PullBk = False
        Check.TtlPins = False

        Check.Align = False
        Check.PolAngle = False

        Check.Hdr = False

        Check.NomTol = False
        Check.L1nom = False
        Check.L1 = False
        Check.L2 = False
        Check.Snom = False
        Check.S1nom = False
        Check.S1 = False
        Check.S2 = False
        Check.T1 = False
        Check.T2 = False
        Check.T3 = False
        Check.TC = False
        Check.W1 = False
        Check.W2 = False
        Check.D1 = False
        Check.d2 = False
        Check.M = False
        Check.A = False
        Check.B = False
        Check.A2nom = False
        Check.B2nom = False
        Check.H1 = False
        Check.h2 = False
        Check.K = False
        Check.Tab = False
        Check.TabF = False
        Check.TabR = False

        Check.Crnd = False

        Check.MinG = False
        Check.MinGt = False
        Check.SilkPad = False
        Check.Web = False
        Check.TrmAtK = False
        Check.ToHl = False
        Check.Side = False
        Check.Pphy = False

        ' Top-level input containers. The Comp routines make the header and whichever of min/max
        ' or nominal/tolerance applies visible again.
        PnlAltIn.Visible = False
        PnlCompHdr.Visible = False
        PnlMinMax.Visible = False
        PnlNomTol.Visible = False
        PnlCompWire.Visible = False
        PnlMtgHole.Visible = False
        PnlGenericComp.Visible = False

        Pnl_GAPins.Visible = False
        PnlBGABall.Visible = False
        PnlBGABallType.Visible = False
        PnlLGALeadType.Visible = False
        Pnl_GAPinPatrn.Visible = False

        PnlHdrNotSrchOpt.Visible = False

        ' The generic body, mounting and key tool buttons and their separators are hidden
        ' together, so no stray separator is left showing without its button.
        ToolStripSepGenericBody.Visible = False

        ToolStripBtnGenericBody.Visible = False

        ToolStripSepGenericMtg.Visible = False

        ToolStripBtnGenericMtg.Visible = False

        ToolStripSepGenericKey.Visible = False

        ToolStripBtnGenericKey.Visible = False

        PnlGenericBody.Visible = False

        PnlGenericMtg.Visible = False

        PnlGenericKey.Visible = False

        PnlGenericPinPatrn.Visible = False
        PnlGenericCbo1.Visible = False
        PnlGenericCbo2.Visible = False
        PnlGenericCbo3.Visible = False
        PnlGenericCbo4.Visible = False
        PnlGenericPins.Visible = False
        PnlGenericOSPins.Visible = False
        PnlGenericd.Visible = False
        PnlGenericH.Visible = False

        ' These generic controls are re-enabled even though their panels are now hidden, so a
        ' layout that disabled them does not leave them disabled for the next type.
        NumUDGenericMtgHolePatrn.Enabled = True
        ChkBxGenericMtgPlate.Enabled = True
        NumUDGenericKeyHolePatrn.Enabled = True
        TxtBxGenericKd2.Enabled = True

        PnlCompCbo1.Visible = False
        PnlCompCbo2.Visible = False
        PnlCompCboA.Visible = False
        PnlCompCboB.Visible = False

        ChkBxFid.Visible = False
        ChkBxTab.Visible = False
        ChkBxPullBk.Visible = False
        ChkBxPolTab.Visible = False
        PnlPitch.Visible = False
        PnlPins.Visible = False
        PnlPullBk.Visible = False
        PnlABPins.Visible = False
        PnlL1L2Pins.Visible = False
        PnlTtlPins.Visible = False
        PnlPolAngle.Visible = False
        PnlAlign.Visible = False

        PnlXcludeTab.Visible = False

        PnlLnom.Visible = False
        PnlL1.Visible = False
        PnlL2.Visible = False
        PnlSnom.Visible = False
        PnlS1.Visible = False
        PnlS2.Visible = False
        PnlT1.Visible = False
        PnlT2.Visible = False
        PnlT3.Visible = False
        PnlTCnom.Visible = False
        PnlW1.Visible = False
        PnlW2.Visible = False
        PnlD1.Visible = False
        Pnld2.Visible = False
        PnlM.Visible = False
        PnlTab.Visible = False
        PnlTabF.Visible = False
        PnlTabR.Visible = False
        PnlA.Visible = False
        PnlB.Visible = False
        PnlA2nom.Visible = False
        PnlB2nom.Visible = False
        PnlH.Visible = False
        Pnlh2.Visible = False
        PnlK.Visible = False

        PnlMinMaxOptional.Visible = False
        PnlMinMaxNotSrchOpt.Visible = False

        PnlL1NomTol.Visible = False
        ' Restores the L1 plus-tolerance box to enabled, tab-stoppable and normal window colour,
        ' undoing any greyed-out state a previous layout left on it.
        TxtBxL1tolP.Enabled = True
        TxtBxL1tolP.TabStop = True
        TxtBxL1tolP.BackColor = SystemColors.Window

        PnlL2NomTol.Visible = False
        ' Same restore for the L2 plus-tolerance box.
        TxtBxL2TolP.Enabled = True
        TxtBxL2TolP.TabStop = True
        TxtBxL2TolP.BackColor = SystemColors.Window

        PnlS1NomTol.Visible = False
        PnlS2NomTol.Visible = False
        PnlT1NomTol.Visible = False
        PnlT2NomTol.Visible = False
        PnlT3NomTol.Visible = False
        PnlTCNomTol.Visible = False
        PnlW1NomTol.Visible = False
        PnlW2NomTol.Visible = False
        PnlD1NomTol.Visible = False
        Pnld2NomTol.Visible = False
        PnlMNomTol.Visible = False
        PnlTabNomTol.Visible = False
        PnlTabFNomTol.Visible = False
        PnlTabRNomTol.Visible = False
        PnlANomTol.Visible = False
        PnlBNomTol.Visible = False
        PnlHNomTol.Visible = False
        Pnlh2NomTol.Visible = False
        PnlKNomTol.Visible = False
        PnlNomOptional.Visible = False
        PnlNomNotSrchOpt.Visible = False

        PnlStgBGA.Visible = False

        PnlPthCrnd.Visible = False
        PnlPthXYRnd.Visible = False
        PnlPthSMPM.Visible = False
        PnlPTHOrigin.Visible = False
        PnlPthDfltShp.Visible = False
        PnlPthPin1Shp.Visible = False
        PnlPthLndOnAsy.Visible = False

        ' Settings panels, PTH settings flags and PTH land-pattern panels are reset by
        ' HideSettings, which SetupQStg also calls on its own.
        HideSettings()

        ChkBxStgHinName.Visible = False

        GrpBxRules.Visible = False

        PnlMinG.Visible = False

        PnlMinGt.Visible = False

        PnlSilkPad.Visible = False

        PnlWeb.Visible = False

        PnlTrmAtK.Visible = False

        GrpBxStatGoals.Visible = False

        PnlStatToHl.Visible = False

        PnlStatSide.Visible = False

        PnlStatPphy.Visible = False

        PnlStatIOPphy.Visible = False

        PnlStatBGAMatl.Visible = False

        PnlStatPictur.Visible = False

        GrpBxStatSpace.Visible = False

        PnlStatG.Visible = False
        PnlStatGx.Visible = False
        PnlStatGy.Visible = False

        ' The land-pattern group itself stays visible; only its individual output rows are hidden
        ' below, and a settings routine's ShowLP call chooses which to show.
        GrpBxLandPtrn.Visible = True

        PnlLPC1.Visible = False
        PnlLPC2.Visible = False
        PnlLPX1.Visible = False
        PnlLPX2.Visible = False
        PnlLPY1.Visible = False
        PnlLPY2.Visible = False
        PnlLPTab.Visible = False
        PnlLPR1.Visible = False
        PnlLPR2.Visible = False
        PnlLPV1.Visible = False
        PnlLPV2.Visible = False
        PnlLPMtdH.Visible = False

        ' Disp flags are cleared alongside the land-pattern rows they share names with, so outputs
        ' from the previous type are not reported for the new one.
        Disp.C = False
        Disp.C1 = False
        Disp.C2 = False
        Disp.Y = False
        Disp.Y1 = False
        Disp.Y2 = False
        Disp.X = False
        Disp.X1 = False
        Disp.X2 = False
        Disp.R1 = False
        Disp.R2 = False
        Disp.V1 = False
        Disp.V2 = False
        Disp.d = False
        Disp.dxy = False

        ' The thermal-name option is both disabled and hidden, so it cannot be changed while no
        ' layout has asked for it.
        ChkBxAppendThermalName.Enabled = False
        ChkBxAppendThermalName.Visible = False
    End Sub

    ''' <summary>
    ''' Resets only the settings side of the form: regular and PTH settings, environment goals and
    ''' the PTH land-pattern rows. It is split out so a settings routine such as SetupQStg can clear
    ''' and rebuild its own area without touching the input panels.
    ''' </summary>
    Private Sub HideSettings()
        PnlRegSettings.Visible = False
        GrpBxSettings.Visible = False
        PnlFabTol.Visible = False
        PnlAsyTol.Visible = False
        PnlCRnd.Visible = False
        PnlXYRnd.Visible = False
        PnlSmaskPMX.Visible = False
        PnlPMaskCal.Visible = False
        PnlPMaskPct.Visible = False
        PnlPmaskXPM.Visible = False
        PnlPmaskYPM.Visible = False
        PnlPadShp.Visible = False
        PnlTrmShp.Visible = False
        PnlCornerRad.Visible = False
        ' Also hidden by HidePanels; hiding it here as well means a settings-only reset through
        ' SetupQStg clears it too before ShowTrm4Bdy decides whether to show it.
        PnlTrmAtK.Visible = False
        PnlLndOnAsy.Visible = False
        GrpBxEnviron.Visible = False
        PnlGoal1.Visible = False
        PnlGoal2.Visible = False
        PnlGoal3.Visible = False
        PcturBxEnv.Visible = False

        ' PTH settings flags, cleared for the same reason as the input Check flags in HidePanels.
        Check.AnnRng = False
        Check.HoleOvrLd = False
        Check.FabAllow = False
        Check.IDOvrHole = False
        Check.OdOvrId = False
        Check.AntiPd = False
        Check.SpokeW = False
        Check.CY = False

        PnlPthAnnRng.Visible = False
        PnlPthHoleOvrLead.Visible = False
        PnlPthFabAllow.Visible = False
        PnlPthIdOvrHole.Visible = False
        PnlPthOdOvrID.Visible = False
        PnlPthSpoke.Visible = False
        PnlPthCY.Visible = False
        PnlStgPth.Visible = False

        GrpBxPTHFabLvl.Visible = False

        ' PTH land-pattern rows (hole, thermal inner and outer diameters, anti-pad, spoke width),
        ' hidden so non-PTH types never show them.
        PnlLPHole.Visible = False
        PnlLPHoleY.Visible = False
        PnlLPThID.Visible = False
        PnlLPThIDY.Visible = False
        PnlLPThOD.Visible = False
        PnlLPThODY.Visible = False
        PnlLPAntiPad.Visible = False
        PnlLPAntiPadY.Visible = False
        PnlLPSpokeW.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the full two-stage setup while protecting the caller's inhibit flags: whatever
    ''' InhibitInp and InhibitRst held before the call they hold again afterwards, even though
    ''' SupFrm changes both.
    ''' </summary>
    Private Sub SetupForm()
        Dim svInhib = InhibitInp
        Dim svInhibR = InhibitRst

        SupFrm()

        InhibitInp = svInhib
        InhibitRst = svInhibR
    End Sub

    ''' <summary>
    ''' First stage of the layout. It holds input and reset handling off, loads the origin choices,
    ''' sets dfltlib from the user preferences for the type and runs the type's first-stage routine,
    ''' then clears the flags and runs ModifyForm for the input layout.
    ''' </summary>
    Private Sub SupFrm()
        InhibitInp = True
        InhibitRst = True

        ' Clearing before AddRange keeps the list at exactly two entries however many times the
        ' form is set up.
        CboBxPTHOrigin.Items.Clear()
        CboBxPTHOrigin.Items.AddRange(New Object() {My.Resources.Centroid, My.Resources.Pin1})
        ' Some types only get a default library here (DIOSV, TOtl, LCC, MTG, PGA, Wire and the
        ' GEN/SHDR/DIN/DSUB/RJ/SMA/USB group); their tools and layout come entirely from MdfyFrm.
        ' Example: QFN reads the PLC library and runs SetupPLC_QFP, then MdfyFrm runs
        ' SetupQFNComp.
        Select Case [CalcType]
            Case CompType.BGA
                dfltlib = UsrPref.Calc.BGA.DfltRLib
                Setup_GA()
            Case CompType.CGA, CompType.LGA
                dfltlib = UsrPref.Calc.LGA.DfltRLib
                Setup_GA()
            Case CompType.CHPArray
                dfltlib = UsrPref.Calc.CHPA.ReadFromLibraryName
                SetupCHPA()
            Case CompType.DFN
                dfltlib = UsrPref.Calc.DFN.ReadFromLibraryName
                SetupDFN()
            Case CompType.DIOSV
                dfltlib = UsrPref.Calc.DIOSV.ReadFromLibraryName
            Case CompType.OSC
                dfltlib = UsrPref.Calc.OSC.ReadFromLibraryName
                SetupOSC()
            Case CompType.TOtl
                dfltlib = UsrPref.Calc.TOtl.ReadFromLibraryName
            Case CompType.CAE
                dfltlib = UsrPref.Calc.CAE.ReadFromLibraryName
                SetupCAE_XTL()
            Case CompType.XTL
                dfltlib = UsrPref.Calc.XTL.ReadFromLibraryName
                SetupCAE_XTL()
            Case CompType.CHP
                dfltlib = UsrPref.Calc.CHP.ReadFromLibraryName
                SetupCHP_MLF()
            Case CompType.MLD
                dfltlib = UsrPref.Calc.MLD.ReadFromLibraryName
                SetupMLD()
            Case CompType.MLF
                dfltlib = UsrPref.Calc.MLF.ReadFromLibraryName
                SetupCHP_MLF()
            Case CompType.LCC
                dfltlib = UsrPref.Calc.LCC.ReadFromLibraryName
            Case CompType.PLC, CompType.QFP, CompType.CQFP, CompType.QFN
                dfltlib = UsrPref.Calc.PLC.ReadFromLibraryName
                SetupPLC_QFP()
            Case CompType.CFP, CompType.SO
                dfltlib = UsrPref.Calc.SO.ReadFromLibraryName
                SetupSO()
            Case CompType.SOD
                dfltlib = UsrPref.Calc.SOD.ReadFromLibraryName
                SetupSO()
            Case CompType.SODFL, CompType.SOTFL
                dfltlib = UsrPref.Calc.SOFL.ReadFromLibraryName
                SetupSO()
            Case CompType.SOJ
                dfltlib = UsrPref.Calc.SOJ.ReadFromLibraryName
                SetupSO()
            Case CompType.SON
                dfltlib = UsrPref.Calc.SON.ReadFromLibraryName
                SetupSO()
            Case CompType.SOT23, CompType.SOT143, CompType.SOT223
                dfltlib = UsrPref.Calc.SOT.ReadFromLibraryName
                SetupSO()
            Case CompType.Axial
                dfltlib = UsrPref.Calc.Axial.ReadFromLibraryName
                SetupAxial()
            Case CompType.DIP
                dfltlib = UsrPref.Calc.DIP.ReadFromLibraryName
                Setup_IP()
            Case CompType.DIPS
                dfltlib = UsrPref.Calc.DIPS.ReadFromLibraryName
                Setup_IP()
            Case CompType.MTG
                dfltlib = UsrPref.Calc.MTG.ReadFromLibraryName
            Case CompType.TH_OSC
                dfltlib = UsrPref.Calc.ThOSC.ReadFromLibraryName
                Setup_IP()
            Case CompType.PGA
                dfltlib = UsrPref.Calc.PGA.ReadFromLibraryName
            Case CompType.Radial
                dfltlib = UsrPref.Calc.Radial.ReadFromLibraryName
                SetupRadial()
            Case CompType.SIP
                dfltlib = UsrPref.Calc.SIP.ReadFromLibraryName
                Setup_IP()
            Case CompType.TestPt
                dfltlib = UsrPref.Calc.TestPt.ReadFromLibraryName
                SetupPthTP()
            Case CompType.TH_TO220
                dfltlib = UsrPref.Calc.Th_TO220.ReadFromLibraryName
                SetupTh_TO220()
            Case CompType.TH_TOCyl
                dfltlib = UsrPref.Calc.Th_TOCyl.ReadFromLibraryName
                SetupTh_TOCyl()
            Case CompType.Wire
                dfltlib = UsrPref.Calc.Wire.ReadFromLibraryName
            Case CompType.HDR
                dfltlib = UsrPref.Calc.PTHConnector.ReadFromLibraryName
                SetupPthHdr()
            Case CompType.SMTConnector
                dfltlib = UsrPref.Calc.SMTConnector.ReadFromLibraryName
                SetupSMTConnector()
            ' The connector group reads the same PTHConnector library name as HDR.
            Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                dfltlib = UsrPref.Calc.PTHConnector.ReadFromLibraryName
        End Select

        ' The flags are dropped before ModifyForm, so its wrapper saves and later restores False;
        ' SetupForm then puts back the original caller values.
        InhibitInp = False
        InhibitRst = False

        ModifyForm()
    End Sub

    ''' <summary>
    ''' Rebuilds only the input and settings layout for the current type, saving and restoring the
    ''' inhibit flags around MdfyFrm the same way SetupForm does.
    ''' </summary>
    Private Sub ModifyForm()
        Dim svInhib = InhibitInp
        Dim svInhibR = InhibitRst

        MdfyFrm()

        InhibitInp = svInhib
        InhibitRst = svInhibR
    End Sub

    ''' <summary>
    ''' Second stage: clears the form through HidePanels, then runs the type's Comp routine, which
    ''' lays out inputs and normally ends in its settings and output routine. Input and reset
    ''' handling stay inhibited throughout.
    ''' </summary>
    Private Sub MdfyFrm()
        Dim Loc As Point

        InhibitInp = True
        InhibitRst = True

        ' The statistics tab is put back if a previous layout removed it; the Contains check keeps
        ' it from being added twice on a repeat call.
        If ComponentDataTabControl.TabPages.Contains(StatisticsTab) = False Then ComponentDataTabControl.TabPages.Add(StatisticsTab)

        ' Must come before the Select, since the Comp routines only turn panels on.
        HidePanels()

        ' CAE and XTL run SetupCAE_XTL here as well as in SupFrm. DIN and SMA have empty cases and
        ' GEN is not listed, so those types keep the blank form HidePanels left.
        Select Case [CalcType]
            Case CompType.BGA, CompType.CGA, CompType.LGA
                Setup_GAComp()
            Case CompType.CHPArray
                SetupCHPAComp()
            Case CompType.DFN
                SetupDFNComp()
            Case CompType.DIOSV
                SetupDIOSVComp()
            Case CompType.OSC
                SetupOSCComp()
            Case CompType.TOtl
                SetupTO()
            Case CompType.CAE
                SetupCAE_XTL()
            Case CompType.XTL
                SetupCAE_XTL()
            Case CompType.CHP
                SetupCHPComp()
            Case CompType.MLD
                SetupMLDComp()
            Case CompType.MLF
                SetupMLFComp()
            Case CompType.LCC
                SetupLCC()
            Case CompType.PLC
                SetupPLCComp()
            Case CompType.QFP, CompType.CQFP
                SetupQFPComp()
            Case CompType.QFN
                SetupQFNComp()
            Case CompType.CFP, CompType.SO
                SetupSOComp()
            Case CompType.SOD
                SetupSODComp()
            Case CompType.SODFL, CompType.SOTFL
                SetupSO_FLComp()
            Case CompType.SOJ
                SetupSOJComp()
            Case CompType.SON
                SetupSONComp()
            Case CompType.SOT23, CompType.SOT143, CompType.SOT223
                SetupSOTComp()
            Case CompType.Axial
                SetupAxialComp()
            ' DIP and SIP share one layout; DIPS and TH_OSC share another.
            Case CompType.DIP, CompType.SIP
                Setup_IPComp()
            Case CompType.DIPS, CompType.TH_OSC
                SetupDIPSComp()
            Case CompType.HDR
                SetupPthHdrComp()
            Case CompType.SMTConnector
                SetupSMTConnectorComp()
            Case CompType.MTG
                SetupPthMtg()
            Case CompType.PGA
                SetupPGA()
            Case CompType.Radial
                SetupRadialComp()
            Case CompType.TestPt
                SetupPthTPComp()
            Case CompType.TH_TO220
                SetupTh_TO220Comp()
            Case CompType.TH_TOCyl
                SetupTh_TOCylComp()
            Case CompType.Wire
                SetupWire()
            Case CompType.DIN
            Case CompType.DSUB
                SetupDsubComp()
            Case CompType.RJ
                SetupRJComp()
            Case CompType.SHDR
                SetupSHdrComp()
            Case CompType.SMA
            Case CompType.USB
                SetupUSBComp()
        End Select
        If PnlCompWire.Visible = True Then
            Loc.Y = PnlCompWire.Location.Y + PnlCompWire.Height
        ElseIf PnlMinMax.Visible = True Then
            Loc.Y = PnlMinMax.Location.Y + PnlMinMax.Height
        Else
            Loc.Y = PnlNomTol.Location.Y + PnlNomTol.Height
        End If
        ' Both flags end False here; ModifyForm then restores whatever they were before it was
        ' called.
        InhibitInp = False
        InhibitRst = False
    End Sub

    ''' <summary>
    ''' First stage for the small-outline family (CFP, SO, SOD, SODFL, SOTFL, SOJ, SON and the
    ''' SOTs), the counterpart of SetupPLC_QFP. It turns on the pin tools and, for SON, fills the
    ''' lead-shape list. The input layout comes from the type's Comp routine in MdfyFrm.
    ''' </summary>
    Private Sub SetupSO()

        ' Selection and cancel tools are shown for every type in the family, including the two-pin
        ' diodes.
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMICancel.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMICancelSel.Visible = True

        ' The two-pin diodes are polarized: they get Set Polarity, and PinsWasSelected never offers
        ' them Delete or Hide. SOT143 can set its polarity pin as well as pin 1.
        If CalcType = CompType.SOD Or CalcType = CompType.SODFL Or CalcType = CompType.SOT143 Then
            ToolStripMISetPol.Visible = True
            CntxtMISetPol.Visible = True
        End If
        ' Every family member other than SOD and SODFL, SOT143 included, also gets the pin-1,
        ' hide, delete, restore-all and pin-order tools.
        If Not (CalcType = CompType.SOD Or CalcType = CompType.SODFL) Then
            ToolStripMIPin1.Visible = True
            ToolStripModSep1.Visible = True
            ToolStripMIHide.Visible = True
            ToolStripMIDel.Visible = True
            ToolStripModSep2.Visible = True
            ToolStripMIRestoreAll.Visible = True
            ToolStripDropDownButtonOrd.Visible = True
            CntxtMIPin1Sel.Visible = True
            CntxtViewSep5.Visible = True
            CntxtMIHideSel.Visible = True
            CntxtMIDelSel.Visible = True
            CntxtViewSep6.Visible = True
            CntxtMIRestoreAll.Visible = True
            CntxtViewSep7.Visible = True
            CntxtMIPinOrder.Visible = True
        End If

        ' SON takes the same two lead-shape labels as QFN, cleared first so repeat calls do not
        ' duplicate them.
        If CalcType = CompType.SON Then
            CboBxComp1.Items.Clear()
            CboBxComp1.Items.AddRange(New Object() {
                                      Shape.DRect.Label,
                                      Shape.Rect.Label
                                     })
        End If
    End Sub

    ''' <summary>
    ''' Lays out the CFP and SO inputs (Add2SrchSO order). Only SO may carry an exposed tab, and
    ''' neither has pull-back, so those boxes are cleared as in SetupSOTComp.
    ''' </summary>
    Private Sub SetupSOComp()

        ' Seeds the shared TabIndx field from PnlData's tab index before the Show calls run.
        TabIndx = PnlData.TabIndex
        ' Pull-back is always cleared, and the tab box is cleared for every type but SO. Example:
        ' a CFP laid out after an SO with the tab ticked finds ChkBxTab False, so the exclude-tab
        ' row and tab sizes below are skipped.
        ChkBxPullBk.Checked = False
        If CalcType <> CompType.SO Then ChkBxTab.Checked = False
        ' Two input alternates are offered, matching the two cases of the Select on AltInpIndx
        ' below.
        AltInpMax = 1
        ' The header chain starts at its container's origin.
        pLoc.X = 0
        pLoc.Y = 0

        ' Each Show routine takes the current location and returns the next one, so the order of
        ' these calls is the top-to-bottom order of the rows; reordering the calls moves the
        ' panels.
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        If CalcType = CompType.SO Then pLoc = ShowTabChk(pLoc)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        ' The exclude-tab row depends on the box's state at layout time, so ticking the tab box
        ' takes a fresh layout before the row appears.
        If ChkBxTab.Checked = True Then pLoc = ShowXcludeTab(pLoc)
        ' The dimension rows start at the header's left edge, just below the header after it has
        ' been grown by 4 pixels.
        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        ' AltInpIndx picks between min/max entry (0) and nominal plus/minus tolerance entry (1);
        ' each branch hides the other's container first.
        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)
                pLoc = ShowT(pLoc)
                pLoc = ShowW(pLoc)
                If ChkBxTab.Checked = True Then pLoc = ShowTabTW(pLoc)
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
                If ChkBxTab.Checked = True Then pLoc = ShowTabTWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, False)
                ' Its returned location is not kept because nothing is placed after it.
                ShowNomNotSrchOpt(pLoc)
        End Select

        ' SetupSOStg ends by calling SetupSOOut.
        SetupSOStg()

        ' When PanelTop has zero height, focus goes straight to the pitch box.
        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out the PLCC inputs (Add2SrchPLC order): A by B pins and the A2/B2 nominals in the
    ''' header, then the lead spans L1 and L2, W and the body. A J-lead part takes no T.
    ''' </summary>
    Private Sub SetupPLCComp()

        ' Same start as SetupSOComp, but both pull-back and tab are always cleared, since this
        ' header offers neither box.
        TabIndx = PnlData.TabIndex
        ChkBxPullBk.Checked = False
        ChkBxTab.Checked = False
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowABPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        ' The A2 and B2 nominal rows sit in the header after the pin counts rather than among the
        ' min/max dimensions.
        pLoc = ShowA2nom(pLoc)
        pLoc = ShowB2nom(pLoc)
        ' Unlike the SO and QFP layouts, the header height is used as the Show calls left it,
        ' without the 4-pixel grow.
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                ' Two lead spans, L1 and L2, one for each pair of sides, in place of the single L
                ' used for SO.
                pLoc = ShowL1(pLoc)
                pLoc = ShowL2(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
        End Select

        ' Shares the quad settings, goals and outputs with QFP, CQFP, QFN and LCC.
        SetupQStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out the QFP and CQFP inputs (Add2SrchQFP order). QFP adds the fiducial and exposed-tab
    ''' boxes; CQFP has neither, since CalculateQuad clears both for it.
    ''' </summary>
    Private Sub SetupQFPComp()

        ' Like SetupPLCComp, except the tab box is kept for QFP and cleared for CQFP, so a CQFP
        ' never gets the tab rows below.
        TabIndx = PnlData.TabIndex
        ChkBxPullBk.Checked = False
        If CalcType <> CompType.QFP Then ChkBxTab.Checked = False
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        ' Only QFP shows the fiducial and exposed-tab boxes in the header.
        If CalcType = CompType.QFP Then
            pLoc = ShowFidChk(pLoc)
            pLoc = ShowTabChk(pLoc)
        End If
        pLoc = ShowPitch(pLoc)
        pLoc = ShowABPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        If ChkBxTab.Checked = True Then pLoc = ShowXcludeTab(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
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
                ' With the tab ticked, the tab size rows follow W in the min/max branch; the
                ' nominal branch does the same with ShowTabTWnomtol.
                If ChkBxTab.Checked = True Then pLoc = ShowTabTW(pLoc)
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowK(pLoc, False)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowTnomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                If ChkBxTab.Checked = True Then pLoc = ShowTabTWnomtol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowKnomtol(pLoc, False)
                ShowNomNotSrchOpt(pLoc)
        End Select

        SetupQStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' Lays out the QFN inputs like SetupSONComp, with A by B pins. The V10.5 data always carries
    ''' T1, W and T2; the exposed tab adds its size and the F and R offsets.
    ''' </summary>
    Private Sub SetupQFNComp()

        ' Neither pull-back nor tab is cleared here: both boxes are shown in the header, so the
        ' user's choices persist across redraws and decide which extra rows appear.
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
        ' The lead-type combo is placed after the extra 4-pixel gap and labelled with LeadName.
        pLoc = ShowCbo1(pLoc, LeadName)
        pLoc = ShowPitch(pLoc)
        pLoc = ShowABPins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        ' A ticked tab adds the exclude-tab row and a ticked pull-back adds the pull-back row,
        ' each below the total pin count.
        If ChkBxTab.Checked = True Then pLoc = ShowXcludeTab(pLoc)
        If ChkBxPullBk.Checked = True Then pLoc = ShowPullBk(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        PnlCompHdr.Height += 4
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                ' QFN puts the body rows A, B and H1 first, then the terminal rows T1, W and T2.
                pLoc = ShowA(pLoc)
                pLoc = ShowB(pLoc)
                pLoc = ShowH1(pLoc)
                pLoc = ShowT1(pLoc)
                pLoc = ShowW(pLoc)
                pLoc = ShowT2(pLoc, True)
                ' An exposed tab adds its size and the F and R offsets after T2; without it these
                ' three rows stay hidden.
                If ChkBxTab.Checked = True Then
                    pLoc = ShowTabTW(pLoc)
                    pLoc = ShowF(pLoc)
                    pLoc = ShowR(pLoc)
                End If
                ' Of the quad min/max layouts in this class, only QFN ends with the not-search
                ' options row.
                pLoc = ShowMinMaxNotSrchOpt(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowAnomtol(pLoc)
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                pLoc = ShowT1nomtol(pLoc)
                pLoc = ShowWnomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, True)
                If ChkBxTab.Checked = True Then
                    pLoc = ShowTabTWnomtol(pLoc)
                    pLoc = ShowFnomtol(pLoc)
                    pLoc = ShowRnomtol(pLoc)
                End If
                pLoc = ShowNomNotSrchOpt(pLoc)
        End Select

        SetupQStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' LCC gets its whole layout here, as TOtl does in SetupTO: the pin tools, then the inputs in
    ''' Add2SrchLCC order (L1 by L2 pin counts; no A, B or K), then the settings.
    ''' </summary>
    Private Sub SetupLCC()

        ' SupFrm runs no first-stage routine for LCC, so the full set of pin tools is turned on
        ' here instead.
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
        CntxtViewSep7.Visible = True
        CntxtMIPinOrder.Visible = True

        TabIndx = PnlData.TabIndex
        ' Both boxes are cleared because the LCC header shows neither, which also means SetupQStg
        ' later chooses the non-pull-back goals and the no-tab outputs.
        ChkBxPullBk.Checked = False
        ChkBxTab.Checked = False
        AltInpMax = 1
        pLoc.X = 0
        pLoc.Y = 0

        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)
        pLoc = ShowPitch(pLoc)
        ' Pin counts are entered per lead span (L1 by L2) rather than as A by B.
        pLoc = ShowL1L2Pins(pLoc)
        pLoc = ShowTtlPins(pLoc)
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx
            Case 0
                '  Alternate 1 - min/max inputs
                PnlNomTol.Visible = False
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL1(pLoc)
                pLoc = ShowL2(pLoc)
                pLoc = ShowT1(pLoc)
                pLoc = ShowW1(pLoc)
                ' LCC passes False to ShowT2 where QFN passes True.
                pLoc = ShowT2(pLoc, False)
                pLoc = ShowH1(pLoc)

            Case 1
                '  Alternate 2 - Nominal +/- Tolerance inputs
                PnlMinMax.Visible = False
                pLoc = ShowNomTol(pLoc)
                pLoc = ShowL1nomtol(pLoc)
                pLoc = ShowL2nomtol(pLoc)
                pLoc = ShowT1nomtol(pLoc)
                pLoc = ShowW1nomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, False)
                pLoc = ShowH1nomtol(pLoc)
        End Select

        SetupLCCStg()

        If PanelTop.Height = 0 Then TxtBxPitch.Select()

    End Sub

    ''' <summary>
    ''' LCC has no tab and no pull-back, so it takes the quad settings and outputs unchanged.
    ''' </summary>
    Private Sub SetupLCCStg()
        ' Kept as its own routine so LCC's settings call has a single place to change without
        ' touching the other quads.
        SetupQStg()
    End Sub

    ''' <summary>
    ''' Settings, goals, rules and outputs for the quad packages (CQFP, PLC, QFP, QFN and, through
    ''' SetupLCCStg, LCC). Pull-back selects the Pphy goal and an exposed tab adds Gtmin and the tab
    ''' land, as in SetupSOStg and SetupSOOut.
    ''' </summary>
    Private Sub SetupQStg()
        '  Setup Tab Indexes
        TabIndx = ChkBxStgHinName.TabIndex

        ' Clears the settings area again, so only the panels shown below remain visible even when
        ' earlier settings were laid out for another type.
        HideSettings()
        PnlRegSettings.Visible = True

        ' The settings chain starts at the origin of its own container.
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
        pLoc = ShowPadShp(pLoc)
        pLoc = ShowTrmShp(pLoc)
        pLoc = ShowCornerRad(pLoc)
        pLoc = ShowLndOnAsy(pLoc)

        pLoc.X = 0
        ' The environment block goes 6 pixels below the bottom edge of the settings group box.
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        pLoc = ShowEnviron(pLoc)
        ' Pull-back chooses the Pphy goal; otherwise the toe/heel and side goals are shown. The
        ' statistics goals further down repeat the same split so both tabs agree.
        If ChkBxPullBk.Checked = True Then
            pLoc = ShowPphy(pLoc)
        Else
            pLoc = ShowToHl(pLoc)
            pLoc = ShowSide(pLoc)
        End If
        ShowGoalPic(pLoc)
        ' The form's own tab index is set to match the hint-name check box.
        Me.TabIndex = ChkBxStgHinName.TabIndex

        ' ShowHinName and ShowGmin take no location, so each starts a fresh chain rather than
        ' continuing from the row above.
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        ' The Gtmin rule is added only when an exposed tab is present.
        If ChkBxTab.Checked = True Then pLoc = ShowGtmin(pLoc)
        pLoc = ShowSilk2Pad(pLoc)
        pLoc = ShowWeb(pLoc)
        ' CalculateQuad uses the trim-at-K rule only for the leaded quads without J leads.
        If CalcType = CompType.QFP Or CalcType = CompType.CQFP Then pLoc = ShowTrm4Bdy(pLoc)

        ' The terminal-type text box gets a fixed height of 30 before the statistics panels are
        ' placed.
        TxtTermType.Height = 30
        ShowStatGoals()
        If ChkBxPullBk.Checked = True Then
            pLoc = ShowStatPphy()
        Else
            pLoc = ShowStatToHl()
            pLoc = ShowStatSide(pLoc)
        End If
        ShowStatPic(pLoc)
        pLoc = ShowStatSpace()
        ' With a tab the gap statistic comes from ShowStatGTab, otherwise from ShowStatG; the Gx
        ' and Gy rows follow in both cases.
        If ChkBxTab.Checked = True Then
            pLoc = ShowStatGTab(pLoc)
        Else
            pLoc = ShowStatG(pLoc)
        End If
        pLoc = ShowStatGx(pLoc)
        pLoc = ShowStatGy(pLoc)

        ' Pads on all four sides: C1 and C2 across the two pairs of rows, one land size, and the
        ' tab land when there is one.
        pLoc = ShowLP(CalcType = CompType.QFN Or CalcType = CompType.QFP)
        pLoc = ShowLPC1(pLoc)
        pLoc = ShowLPX(pLoc)
        pLoc = ShowLPY(pLoc)
        pLoc = ShowLPC2(pLoc)
        If ChkBxTab.Checked = True Then pLoc = ShowLPTab(pLoc)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)

        ' Runs last, after every land-pattern row has been placed.
        ShowLPDataButton()

    End Sub
End Class
