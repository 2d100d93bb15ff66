Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This puts the form into a known blank state. Every input, settings and result panel is
    ''' hidden, along with the Check and Disp flags that go with it. Controls that some package
    ''' setups disable are re-enabled here.
    ''' </summary>
    Private Sub HidePanels()
        ' The Check flags are cleared together with their panels. Each package setup then sets
        ' the flags again for the fields it shows.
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

        ' These generic mounting and key controls are re-enabled here. A package setup may
        ' have disabled them, and without this they would stay disabled after switching to
        ' another package.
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
        ' The L1 and L2 plus-tolerance boxes get their enabled state, tab stop and Window back
        ' colour back here. This undoes any greyed-out look left by the previous package
        ' before the next setup decides their state.
        TxtBxL1tolP.Enabled = True
        TxtBxL1tolP.TabStop = True
        TxtBxL1tolP.BackColor = SystemColors.Window

        PnlL2NomTol.Visible = False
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

        ' HideSettings clears the settings and plated-through-hole groups. The rule and
        ' statistics panels are hidden after it.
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

        ' The land pattern group is the one container left visible. Only its child result
        ' panels are hidden, and the package setup shows the ones it needs.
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

        ' The Disp flags are cleared alongside the land pattern result panels. Each setup
        ' turns on the flags for the results it shows.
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

        ' The thermal-name checkbox is both disabled and hidden, so it stays inactive unless a
        ' setup turns on both properties.
        ChkBxAppendThermalName.Enabled = False
        ChkBxAppendThermalName.Visible = False
    End Sub

    ''' <summary>
    ''' This hides the regular settings, the environment goal panels and every
    ''' plated-through-hole setting and result panel. It also clears the Check flags for annular
    ''' ring, hole-over-lead, fabrication allowance, ID and OD, anti-pad, spoke width and CY.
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
        PnlTrmAtK.Visible = False
        PnlLndOnAsy.Visible = False
        GrpBxEnviron.Visible = False
        PnlGoal1.Visible = False
        PnlGoal2.Visible = False
        PnlGoal3.Visible = False
        PcturBxEnv.Visible = False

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

    Private Sub SetupForm()
        ' The caller's InhibitInp and InhibitRst values are saved here and restored after
        ' SupFrm, because SupFrm always leaves both flags False. Without the restore, a caller
        ' that had inhibited input or result handling would find it switched back on.
        Dim svInhib = InhibitInp
        Dim svInhibR = InhibitRst

        SupFrm()

        InhibitInp = svInhib
        InhibitRst = svInhibR
    End Sub

    ''' <summary>
    ''' This runs the first stage of a package-type switch. It rebuilds the PTH origin choices,
    ''' picks the default library for the package and runs any per-type setup. ModifyForm then
    ''' rebuilds the visible panels from scratch.
    ''' </summary>
    Private Sub SupFrm()
        InhibitInp = True
        InhibitRst = True

        ' The list is cleared before it is refilled, so calling this more than once never
        ' duplicates the Centroid and Pin1 entries.
        CboBxPTHOrigin.Items.Clear()
        CboBxPTHOrigin.Items.AddRange(New Object() {My.Resources.Centroid, My.Resources.Pin1})
        ' Several package types share one preference entry. CGA uses the LGA library; QFP,
        ' CQFP and QFN use PLC; CFP uses SO; SODFL and SOTFL share SOFL; SOT23, SOT143 and
        ' SOT223 share SOT. HDR and the connector group all read PTHConnector. A type with no
        ' case here leaves dfltlib unchanged.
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
            ' DIOSV, TOtl, LCC, MTG, PGA, Wire and the connector group only pick a library
            ' here. All of their layout comes from the matching case in MdfyFrm.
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
            ' These connector types get no setup call in this stage.
            Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                dfltlib = UsrPref.Calc.PTHConnector.ReadFromLibraryName
        End Select

        ' The flags are cleared before ModifyForm is called. ModifyForm saves them, MdfyFrm
        ' raises them again during its rebuild, and ModifyForm restores this False state when
        ' it returns.
        InhibitInp = False
        InhibitRst = False

        ModifyForm()
    End Sub

    Private Sub ModifyForm()
        ' This is the same save-and-restore wrapper, here around MdfyFrm, which also ends with
        ' both flags False. SupFrm calls this after clearing the flags, so in that path the
        ' saved values are False. The outer SetupForm then puts back the values its own caller
        ' had.
        Dim svInhib = InhibitInp
        Dim svInhibR = InhibitRst

        MdfyFrm()

        InhibitInp = svInhib
        InhibitRst = svInhibR
    End Sub

    ''' <summary>
    ''' HidePanels must run before the type-specific setup. Each package then starts from the
    ''' same all-hidden state and shows only what it needs, so fields left from the previously
    ''' chosen package never stay visible.
    ''' </summary>
    Private Sub MdfyFrm()
        Dim Loc As Point

        InhibitInp = True
        InhibitRst = True

        ' The statistics tab is appended only when it is missing, so the tab control never
        ' gets a second copy. When it is re-added, it goes at the end of the tab order.
        If ComponentDataTabControl.TabPages.Contains(StatisticsTab) = False Then ComponentDataTabControl.TabPages.Add(StatisticsTab)

        HidePanels()

        ' Some types share a setup in the first stage but not here. DIPS and TH_OSC use
        ' SetupDIPSComp, while DIP and SIP use Setup_IPComp. CAE and XTL call SetupCAE_XTL in
        ' both stages, and only this call comes after HidePanels.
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
        InhibitInp = False
        InhibitRst = False
    End Sub
End Class
