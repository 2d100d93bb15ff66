Partial Class Calc
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Calc))
        Me.LblStatIPphyMin = New System.Windows.Forms.Label
        Me.LblStatIPphyMax = New System.Windows.Forms.Label
        Me.PnlStatBGAMatl = New System.Windows.Forms.Panel
        Me.TxtBGALstMatl = New System.Windows.Forms.Label
        Me.TxtBGANomMatl = New System.Windows.Forms.Label
        Me.TxtBGAMaxMatl = New System.Windows.Forms.Label
        Me.LblBGAMaxMatl = New System.Windows.Forms.Label
        Me.LblBGANomMatl = New System.Windows.Forms.Label
        Me.LblBGALstMatl = New System.Windows.Forms.Label
        Me.LblIPCTermType = New System.Windows.Forms.Label
        Me.TxtTermType = New System.Windows.Forms.Label
        Me.BtnCompDemo = New System.Windows.Forms.Button
        Me.BtnCompRst = New System.Windows.Forms.Button
        Me.LblUnits = New System.Windows.Forms.Label
        Me.PanelAll = New System.Windows.Forms.Panel
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.PctrBxViewer = New LPWControlLibrary.ViewPane
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.PnlShowData = New System.Windows.Forms.Panel
        Me.BtnCloseShowData = New System.Windows.Forms.Button
        Me.TabControlPads = New System.Windows.Forms.TabControl
        Me.TabPagePins = New System.Windows.Forms.TabPage
        Me.DGVPinData = New System.Windows.Forms.DataGridView
        Me.TabPageStacks = New System.Windows.Forms.TabPage
        Me.DGVStackData = New System.Windows.Forms.DataGridView
        Me.PnlLib = New System.Windows.Forms.Panel
        Me.ButtonCloseSearch = New System.Windows.Forms.Button
        Me.ButtonlibList = New System.Windows.Forms.Button
        Me.DGVSearch = New System.Windows.Forms.DataGridView
        Me.CboBxLibFiles = New System.Windows.Forms.ComboBox
        Me.ImageListWarn = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgLstUSB = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgLstRJ = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgLstDsub = New System.Windows.Forms.ImageList(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStripSearch.SuspendLayout()
        Me.ContextMenuStripViewer.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlData.SuspendLayout()
        Me.ComponentDataTabControl.SuspendLayout()
        Me.ComponentTab.SuspendLayout()
        Me.PnlCompData.SuspendLayout()
        Me.PnlCompHdr.SuspendLayout()
        Me.PnlPolAngle.SuspendLayout()
        CType(Me.PctrBxZeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlHdrNotSrchOpt.SuspendLayout()
        Me.Pnl_GAPinPatrn.SuspendLayout()
        CType(Me.NumUDPinPatrn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlTtlPins.SuspendLayout()
        Me.PnlXcludeTab.SuspendLayout()
        Me.PnlPitch.SuspendLayout()
        Me.PnlPins.SuspendLayout()
        Me.PnlABPins.SuspendLayout()
        Me.PnlPullBk.SuspendLayout()
        Me.PnlCompCboA.SuspendLayout()
        Me.PnlCompCbo2.SuspendLayout()
        Me.PnlCompCbo1.SuspendLayout()
        Me.PnlCompCboB.SuspendLayout()
        Me.PnlL1L2Pins.SuspendLayout()
        Me.PnlBGABall.SuspendLayout()
        Me.Pnl_GAPins.SuspendLayout()
        Me.PnlAlign.SuspendLayout()
        Me.PnlSnom.SuspendLayout()
        Me.PnlTCnom.SuspendLayout()
        Me.PnlB2nom.SuspendLayout()
        Me.PnlA2nom.SuspendLayout()
        Me.PnlBGABallType.SuspendLayout()
        Me.PnlLGALeadType.SuspendLayout()
        Me.PnlMtgHole.SuspendLayout()
        Me.GrpBxMtgHdwr.SuspendLayout()
        Me.PnlMtgKeepoutDia.SuspendLayout()
        Me.PnlMtgSupDia.SuspendLayout()
        Me.PnlMtgHdwr.SuspendLayout()
        Me.GrpBxSatVias.SuspendLayout()
        Me.PnlMtgSatVia.SuspendLayout()
        Me.PnlCompWire.SuspendLayout()
        Me.PnlAltIn.SuspendLayout()
        Me.PnlNomTol.SuspendLayout()
        Me.PnlMNomTol.SuspendLayout()
        Me.PnlNomNotSrchOpt.SuspendLayout()
        Me.PnlNomOptional.SuspendLayout()
        Me.PnlTabNomTol.SuspendLayout()
        Me.PnlKNomTol.SuspendLayout()
        Me.Pnlh2NomTol.SuspendLayout()
        Me.PnlHNomTol.SuspendLayout()
        Me.PnlBNomTol.SuspendLayout()
        Me.PnlANomTol.SuspendLayout()
        Me.PnlW1NomTol.SuspendLayout()
        Me.PnlS2NomTol.SuspendLayout()
        Me.PnlL2NomTol.SuspendLayout()
        Me.PnlS1NomTol.SuspendLayout()
        Me.PnlL1NomTol.SuspendLayout()
        Me.PnlW2NomTol.SuspendLayout()
        Me.PnlTCNomTol.SuspendLayout()
        Me.PnlTabRNomTol.SuspendLayout()
        Me.PnlTabFNomTol.SuspendLayout()
        Me.PnlT2NomTol.SuspendLayout()
        Me.PnlT1NomTol.SuspendLayout()
        Me.PnlT3NomTol.SuspendLayout()
        Me.Pnld2NomTol.SuspendLayout()
        Me.PnlD1NomTol.SuspendLayout()
        Me.PnlMinMax.SuspendLayout()
        Me.PnlLnom.SuspendLayout()
        Me.Pnlh2.SuspendLayout()
        Me.PnlH.SuspendLayout()
        Me.PnlB.SuspendLayout()
        Me.PnlL1.SuspendLayout()
        Me.PnlL2.SuspendLayout()
        Me.PnlS1.SuspendLayout()
        Me.PnlS2.SuspendLayout()
        Me.PnlT1.SuspendLayout()
        Me.PnlT3.SuspendLayout()
        Me.PnlT2.SuspendLayout()
        Me.PnlW1.SuspendLayout()
        Me.PnlW2.SuspendLayout()
        Me.PnlA.SuspendLayout()
        Me.Pnld2.SuspendLayout()
        Me.PnlD1.SuspendLayout()
        Me.PnlK.SuspendLayout()
        Me.PnlMinMaxNotSrchOpt.SuspendLayout()
        Me.PnlMinMaxOptional.SuspendLayout()
        Me.PnlTabR.SuspendLayout()
        Me.PnlTab.SuspendLayout()
        Me.PnlTabF.SuspendLayout()
        Me.PnlM.SuspendLayout()
        Me.PnlGenericComp.SuspendLayout()
        Me.PnlGenericBody.SuspendLayout()
        Me.PnlGenericMtg.SuspendLayout()
        Me.PnlGenericKey.SuspendLayout()
        Me.PnlGenericTools.SuspendLayout()
        CType(Me.PctrBxGeneric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripGenericComp.SuspendLayout()
        Me.GrpBxGenericKey.SuspendLayout()
        Me.PnlGenericKeyHolePatrn.SuspendLayout()
        CType(Me.NumUDGenericKeyHolePatrn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGenericKd2.SuspendLayout()
        Me.PnlGenericKd1.SuspendLayout()
        Me.PnlGenericK1b.SuspendLayout()
        Me.PnlGenericK1a.SuspendLayout()
        Me.PnlGenericKB.SuspendLayout()
        Me.PnlGenericKA.SuspendLayout()
        Me.GrpBxGenericBody.SuspendLayout()
        Me.PnlGenericAb.SuspendLayout()
        Me.PnlGenericBa.SuspendLayout()
        Me.PnlGenericB.SuspendLayout()
        Me.PnlGenericA.SuspendLayout()
        Me.GrpBxGenericPins.SuspendLayout()
        Me.PnlGenericCbo4.SuspendLayout()
        Me.PnlGenericTtlPins.SuspendLayout()
        Me.PnlGenericH.SuspendLayout()
        Me.PnlGenericOSPins.SuspendLayout()
        Me.PnlGenericPinPatrn.SuspendLayout()
        CType(Me.NumUDGenericPinPatrn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGenericd.SuspendLayout()
        Me.PnlGenericPins.SuspendLayout()
        Me.PnlGenericCbo1.SuspendLayout()
        Me.PnlGenericCbo3.SuspendLayout()
        Me.PnlGenericCbo2.SuspendLayout()
        Me.GrpBxGenericMtg.SuspendLayout()
        Me.PnlGenericMtgPinPatrn.SuspendLayout()
        CType(Me.NumUDGenericMtgHolePatrn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGenericMd.SuspendLayout()
        Me.PnlGenericMtgPlate.SuspendLayout()
        Me.PnlGenericM1b.SuspendLayout()
        Me.PnlGenericM1a.SuspendLayout()
        Me.PnlGenericMB.SuspendLayout()
        Me.PnlGenericMA.SuspendLayout()
        Me.LandPatternTab.SuspendLayout()
        Me.PnlLandData.SuspendLayout()
        Me.GrpBxLandPtrn.SuspendLayout()
        Me.PnlLPMtdH.SuspendLayout()
        Me.PnlLPSpokeW.SuspendLayout()
        Me.PnlLPAntiPad.SuspendLayout()
        Me.PnlLPThOD.SuspendLayout()
        Me.PnlLPTab.SuspendLayout()
        Me.PnlLPY1.SuspendLayout()
        Me.PnlLPR1.SuspendLayout()
        Me.PnlLPR2.SuspendLayout()
        Me.PnlLPV2.SuspendLayout()
        Me.PnlLPY2.SuspendLayout()
        Me.PnlLPX1.SuspendLayout()
        Me.PnlLPC1.SuspendLayout()
        Me.PnlLPC2.SuspendLayout()
        Me.PnlLPX2.SuspendLayout()
        Me.PnlLPHole.SuspendLayout()
        Me.PnlLPHoleY.SuspendLayout()
        Me.PnlLPThID.SuspendLayout()
        Me.PnlLPThIDY.SuspendLayout()
        Me.PnlLPThODY.SuspendLayout()
        Me.PnlLPAntiPadY.SuspendLayout()
        Me.PnlLPV1.SuspendLayout()
        Me.CalculatorSettingsTab.SuspendLayout()
        Me.PnlStgData.SuspendLayout()
        Me.PnlStgBGA.SuspendLayout()
        Me.Pnl_GAStgStg.SuspendLayout()
        Me.PnlRegSettings.SuspendLayout()
        Me.GrpBxSettings.SuspendLayout()
        Me.PnlStgStg.SuspendLayout()
        Me.PnlSmaskPMX.SuspendLayout()
        Me.PnlCornerRad.SuspendLayout()
        Me.PnlTrmShp.SuspendLayout()
        Me.PnlLndOnAsy.SuspendLayout()
        Me.PnlPMaskCal.SuspendLayout()
        Me.PnlPadShp.SuspendLayout()
        Me.PnlXYRnd.SuspendLayout()
        Me.PnlAsyTol.SuspendLayout()
        Me.PnlCRnd.SuspendLayout()
        Me.PnlFabTol.SuspendLayout()
        Me.PnlPmaskXPM.SuspendLayout()
        Me.PnlPMaskPct.SuspendLayout()
        Me.PnlSmaskPMY.SuspendLayout()
        Me.PnlPmaskYPM.SuspendLayout()
        Me.GrpBxEnviron.SuspendLayout()
        Me.PnlEnv.SuspendLayout()
        CType(Me.PcturBxEnv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGoal3.SuspendLayout()
        Me.PnlGoal2.SuspendLayout()
        Me.PnlGoal1.SuspendLayout()
        Me.PnlStgPth.SuspendLayout()
        Me.GrpBxPTHFabLvl.SuspendLayout()
        Me.PnlPthFabLvl.SuspendLayout()
        Me.PnlPthAnnRng.SuspendLayout()
        Me.PnlPthSfx.SuspendLayout()
        Me.PnlPthCY.SuspendLayout()
        Me.PnlPthOdOvrID.SuspendLayout()
        Me.PnlPthHoleOvrLead.SuspendLayout()
        Me.PnlPthSpoke.SuspendLayout()
        Me.PnlPthFabAllow.SuspendLayout()
        Me.PnlPthIdOvrHole.SuspendLayout()
        Me.GrpBxPTHStg.SuspendLayout()
        Me.PnlPthStg.SuspendLayout()
        Me.PnlPthCrnrRad.SuspendLayout()
        Me.PnlPthPin1Shp.SuspendLayout()
        Me.PnlPthLndOnAsy.SuspendLayout()
        Me.PnlPthDfltShp.SuspendLayout()
        Me.PnlPthCrnd.SuspendLayout()
        Me.PnlPthXYRnd.SuspendLayout()
        Me.PnlPthSMPM.SuspendLayout()
        Me.PnlPTHOrigin.SuspendLayout()
        Me.GlobalSettingsTab.SuspendLayout()
        Me.PnlGlobalData.SuspendLayout()
        Me.GrpBxDraft.SuspendLayout()
        Me.PnlUsrDraft.SuspendLayout()
        Me.PnlDrftTab.SuspendLayout()
        Me.GrpBxRules.SuspendLayout()
        Me.PnlStgRules.SuspendLayout()
        Me.PnlTrmAtK.SuspendLayout()
        Me.PnlWeb.SuspendLayout()
        Me.PnlSilkPad.SuspendLayout()
        Me.PnlMinGt.SuspendLayout()
        Me.PnlMinG.SuspendLayout()
        Me.StatisticsTab.SuspendLayout()
        Me.PnlStatData.SuspendLayout()
        Me.GrpBxStatSpace.SuspendLayout()
        Me.PnlStatGy.SuspendLayout()
        Me.PnlStatGx.SuspendLayout()
        Me.PnlStatG.SuspendLayout()
        Me.GrpBxStatGoals.SuspendLayout()
        Me.PnlStatPphy.SuspendLayout()
        Me.PnlStatPictur.SuspendLayout()
        CType(Me.PcturBxStat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlStatSide.SuspendLayout()
        Me.PnlStatToHl.SuspendLayout()
        Me.PnlStatIOPphy.SuspendLayout()
        Me.PnlStatBGAMatl.SuspendLayout()
        Me.PanelAll.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.PanelTop.SuspendLayout()
        Me.PnlShowData.SuspendLayout()
        Me.TabControlPads.SuspendLayout()
        Me.TabPagePins.SuspendLayout()
        CType(Me.DGVPinData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageStacks.SuspendLayout()
        CType(Me.DGVStackData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLib.SuspendLayout()
        CType(Me.DGVSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonClose, Me.ToolStripSeparator1, Me.ToolStripBtnPrint, Me.ToolStripSeparator2, Me.ToolStripButtonWzrd, Me.ToolStripButtonLink, Me.ToolStripButtonArch, Me.ToolStripSeparator3, Me.ToolStripButtonFind, Me.ToolStripSeparator4, Me.ToolStripButtonLyr, Me.ToolStripCbobxLyrs, Me.ToolStripSeparator5, Me.ToolStripButtonWarn, Me.ToolStripSeparatorWarn, Me.ToolStripButtonViewAll, Me.ToolStripButtonZoom, Me.ToolStripButtonPan, Me.ToolStripSeparator7, Me.ToolStripButtonSel, Me.ToolStripDropDownButtonMod, Me.ToolStripDropDownButtonOrd})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabStop = True
        '
        'ToolStripButtonClose
        '
        Me.ToolStripButtonClose.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonClose, "ToolStripButtonClose")
        Me.ToolStripButtonClose.Name = "ToolStripButtonClose"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripBtnPrint
        '
        resources.ApplyResources(Me.ToolStripBtnPrint, "ToolStripBtnPrint")
        Me.ToolStripBtnPrint.Name = "ToolStripBtnPrint"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonWzrd
        '
        Me.ToolStripButtonWzrd.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonWzrd, "ToolStripButtonWzrd")
        Me.ToolStripButtonWzrd.Name = "ToolStripButtonWzrd"
        '
        'ToolStripButtonLink
        '
        Me.ToolStripButtonLink.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonLink, "ToolStripButtonLink")
        Me.ToolStripButtonLink.Name = "ToolStripButtonLink"
        '
        'ToolStripButtonArch
        '
        Me.ToolStripButtonArch.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonArch, "ToolStripButtonArch")
        Me.ToolStripButtonArch.Name = "ToolStripButtonArch"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripButtonFind
        '
        Me.ToolStripButtonFind.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonFind, "ToolStripButtonFind")
        Me.ToolStripButtonFind.Name = "ToolStripButtonFind"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButtonLyr
        '
        Me.ToolStripButtonLyr.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonLyr, "ToolStripButtonLyr")
        Me.ToolStripButtonLyr.Name = "ToolStripButtonLyr"
        '
        'ToolStripCbobxLyrs
        '
        Me.ToolStripCbobxLyrs.AutoToolTip = True
        Me.ToolStripCbobxLyrs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ToolStripCbobxLyrs, "ToolStripCbobxLyrs")
        Me.ToolStripCbobxLyrs.Name = "ToolStripCbobxLyrs"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripButtonWarn
        '
        Me.ToolStripButtonWarn.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonWarn, "ToolStripButtonWarn")
        Me.ToolStripButtonWarn.Name = "ToolStripButtonWarn"
        '
        'ToolStripSeparatorWarn
        '
        Me.ToolStripSeparatorWarn.Name = "ToolStripSeparatorWarn"
        resources.ApplyResources(Me.ToolStripSeparatorWarn, "ToolStripSeparatorWarn")
        '
        'ToolStripButtonViewAll
        '
        Me.ToolStripButtonViewAll.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonViewAll, "ToolStripButtonViewAll")
        Me.ToolStripButtonViewAll.Name = "ToolStripButtonViewAll"
        '
        'ToolStripButtonZoom
        '
        resources.ApplyResources(Me.ToolStripButtonZoom, "ToolStripButtonZoom")
        Me.ToolStripButtonZoom.Name = "ToolStripButtonZoom"
        '
        'ToolStripButtonPan
        '
        resources.ApplyResources(Me.ToolStripButtonPan, "ToolStripButtonPan")
        Me.ToolStripButtonPan.Name = "ToolStripButtonPan"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ToolStripButtonSel
        '
        Me.ToolStripButtonSel.AutoToolTip = False
        resources.ApplyResources(Me.ToolStripButtonSel, "ToolStripButtonSel")
        Me.ToolStripButtonSel.Name = "ToolStripButtonSel"
        '
        'ToolStripDropDownButtonMod
        '
        Me.ToolStripDropDownButtonMod.AutoToolTip = False
        Me.ToolStripDropDownButtonMod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMIPin1, Me.ToolStripMISetPol, Me.ToolStripModSep1, Me.ToolStripMIHide, Me.ToolStripMIDel, Me.ToolStripMICancel, Me.ToolStripModSep2, Me.ToolStripMIRestoreSel, Me.ToolStripMIRestoreAll})
        resources.ApplyResources(Me.ToolStripDropDownButtonMod, "ToolStripDropDownButtonMod")
        Me.ToolStripDropDownButtonMod.Name = "ToolStripDropDownButtonMod"
        '
        'ToolStripMIPin1
        '
        Me.ToolStripMIPin1.Name = "ToolStripMIPin1"
        resources.ApplyResources(Me.ToolStripMIPin1, "ToolStripMIPin1")
        '
        'ToolStripMISetPol
        '
        Me.ToolStripMISetPol.Name = "ToolStripMISetPol"
        resources.ApplyResources(Me.ToolStripMISetPol, "ToolStripMISetPol")
        '
        'ToolStripModSep1
        '
        Me.ToolStripModSep1.Name = "ToolStripModSep1"
        resources.ApplyResources(Me.ToolStripModSep1, "ToolStripModSep1")
        '
        'ToolStripMIHide
        '
        resources.ApplyResources(Me.ToolStripMIHide, "ToolStripMIHide")
        Me.ToolStripMIHide.Name = "ToolStripMIHide"
        '
        'ToolStripMIDel
        '
        resources.ApplyResources(Me.ToolStripMIDel, "ToolStripMIDel")
        Me.ToolStripMIDel.Name = "ToolStripMIDel"
        '
        'ToolStripMICancel
        '
        resources.ApplyResources(Me.ToolStripMICancel, "ToolStripMICancel")
        Me.ToolStripMICancel.Name = "ToolStripMICancel"
        '
        'ToolStripModSep2
        '
        Me.ToolStripModSep2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripModSep2.Name = "ToolStripModSep2"
        resources.ApplyResources(Me.ToolStripModSep2, "ToolStripModSep2")
        '
        'ToolStripMIRestoreSel
        '
        resources.ApplyResources(Me.ToolStripMIRestoreSel, "ToolStripMIRestoreSel")
        Me.ToolStripMIRestoreSel.Name = "ToolStripMIRestoreSel"
        '
        'ToolStripMIRestoreAll
        '
        resources.ApplyResources(Me.ToolStripMIRestoreAll, "ToolStripMIRestoreAll")
        Me.ToolStripMIRestoreAll.Name = "ToolStripMIRestoreAll"
        '
        'ToolStripDropDownButtonOrd
        '
        Me.ToolStripDropDownButtonOrd.AutoToolTip = False
        Me.ToolStripDropDownButtonOrd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMICCW, Me.ToolStripMICW})
        resources.ApplyResources(Me.ToolStripDropDownButtonOrd, "ToolStripDropDownButtonOrd")
        Me.ToolStripDropDownButtonOrd.Name = "ToolStripDropDownButtonOrd"
        '
        'ToolStripMICCW
        '
        resources.ApplyResources(Me.ToolStripMICCW, "ToolStripMICCW")
        Me.ToolStripMICCW.Name = "ToolStripMICCW"
        '
        'ToolStripMICW
        '
        resources.ApplyResources(Me.ToolStripMICW, "ToolStripMICW")
        Me.ToolStripMICW.Name = "ToolStripMICW"
        '
        'ImgLstPinPatrnU
        '
        Me.ImgLstPinPatrnU.ImageStream = CType(resources.GetObject("ImgLstPinPatrnU.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstPinPatrnU.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstPinPatrnU.Images.SetKeyName(0, "UmCCW.ico")
        Me.ImgLstPinPatrnU.Images.SetKeyName(1, "U_CCW.ico")
        Me.ImgLstPinPatrnU.Images.SetKeyName(2, "U_CW.ico")
        Me.ImgLstPinPatrnU.Images.SetKeyName(3, "UmCW.ico")
        '
        'ImgLstPinPatrnC
        '
        Me.ImgLstPinPatrnC.ImageStream = CType(resources.GetObject("ImgLstPinPatrnC.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstPinPatrnC.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstPinPatrnC.Images.SetKeyName(0, "C_CW.ico")
        Me.ImgLstPinPatrnC.Images.SetKeyName(1, "CmCW.ico")
        Me.ImgLstPinPatrnC.Images.SetKeyName(2, "C_CCW.ico")
        Me.ImgLstPinPatrnC.Images.SetKeyName(3, "CmCCW.ico")
        '
        'ImageListDIOSV
        '
        Me.ImageListDIOSV.ImageStream = CType(resources.GetObject("ImageListDIOSV.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListDIOSV.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListDIOSV.Images.SetKeyName(0, "ZR.ico")
        Me.ImageListDIOSV.Images.SetKeyName(1, "ZmR.ico")
        Me.ImageListDIOSV.Images.SetKeyName(2, "R.ico")
        '
        'ImgLstPinPatrn
        '
        Me.ImgLstPinPatrn.ImageStream = CType(resources.GetObject("ImgLstPinPatrn.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstPinPatrn.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstPinPatrn.Images.SetKeyName(0, "R.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(1, "L.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(2, "U.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(3, "D.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(4, "NU.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(5, "NmU.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(6, "ND.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(7, "NmD.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(8, "ZR.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(9, "ZmR.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(10, "ZL.ico")
        Me.ImgLstPinPatrn.Images.SetKeyName(11, "ZmL.ico")
        '
        'ImgLstGenericMtg
        '
        Me.ImgLstGenericMtg.ImageStream = CType(resources.GetObject("ImgLstGenericMtg.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstGenericMtg.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstGenericMtg.Images.SetKeyName(0, "GenericMtg1.bmp")
        Me.ImgLstGenericMtg.Images.SetKeyName(1, "GenericMtg2H.bmp")
        Me.ImgLstGenericMtg.Images.SetKeyName(2, "GenericMtg2DR.bmp")
        Me.ImgLstGenericMtg.Images.SetKeyName(3, "GenericMtg2V.bmp")
        Me.ImgLstGenericMtg.Images.SetKeyName(4, "GenericMtg2DL.bmp")
        Me.ImgLstGenericMtg.Images.SetKeyName(5, "GenericMtg4.bmp")
        '
        'ImgLstGenericBody
        '
        Me.ImgLstGenericBody.ImageStream = CType(resources.GetObject("ImgLstGenericBody.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstGenericBody.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstGenericBody.Images.SetKeyName(0, "GenericBody.bmp")
        Me.ImgLstGenericBody.Images.SetKeyName(1, "DsubBody.bmp")
        '
        'ImgLstGenericKey
        '
        Me.ImgLstGenericKey.ImageStream = CType(resources.GetObject("ImgLstGenericKey.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstGenericKey.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstGenericKey.Images.SetKeyName(0, "GenericKey1.bmp")
        Me.ImgLstGenericKey.Images.SetKeyName(1, "GenericKey2H.bmp")
        Me.ImgLstGenericKey.Images.SetKeyName(2, "GenericKey2DR.bmp")
        Me.ImgLstGenericKey.Images.SetKeyName(3, "GenericKey2V.bmp")
        Me.ImgLstGenericKey.Images.SetKeyName(4, "GenericKey2DL.bmp")
        '
        'ImgLstGenericPins
        '
        Me.ImgLstGenericPins.ImageStream = CType(resources.GetObject("ImgLstGenericPins.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstGenericPins.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstGenericPins.Images.SetKeyName(0, "GenericPins.bmp")
        Me.ImgLstGenericPins.Images.SetKeyName(1, "DsubPins.bmp")
        Me.ImgLstGenericPins.Images.SetKeyName(2, "HdrPins.bmp")
        '
        'PageSetupDialog1
        '
        Me.PageSetupDialog1.Document = Me.PrntDoc1
        '
        'ContextMenuStripSearch
        '
        Me.ContextMenuStripSearch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIOnLineLink, Me.CntxtMILocalArchive})
        Me.ContextMenuStripSearch.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStripSearch, "ContextMenuStripSearch")
        '
        'CntxtMIOnLineLink
        '
        resources.ApplyResources(Me.CntxtMIOnLineLink, "CntxtMIOnLineLink")
        Me.CntxtMIOnLineLink.Name = "CntxtMIOnLineLink"
        '
        'CntxtMILocalArchive
        '
        resources.ApplyResources(Me.CntxtMILocalArchive, "CntxtMILocalArchive")
        Me.CntxtMILocalArchive.Name = "CntxtMILocalArchive"
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Document = Me.PrntDoc1
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'ImgLstEnviron
        '
        Me.ImgLstEnviron.ImageStream = CType(resources.GetObject("ImgLstEnviron.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstEnviron.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstEnviron.Images.SetKeyName(0, "ToeHeelChip.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(1, "ToeHeelCorner.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(2, "ToeHeelGull.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(3, "ToeHeelJ.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(4, "ToeHeelL.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(5, "ToeHeelLeadless.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(6, "ToeHeelMelf.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(7, "ToeHeelOutFlatL.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(8, "ToeHeelPpy.bmp")
        Me.ImgLstEnviron.Images.SetKeyName(9, "ToeHeelFlatL.bmp")
        '
        'ContextMenuStripViewer
        '
        Me.ContextMenuStripViewer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMIFind, Me.CntxtViewSep1, Me.CntxtMIAdvisories, Me.CntxtViewSep2, Me.CntxtMIViewAll, Me.ZoomToolStripMenuItem, Me.PanToolStripMenuItem, Me.CntxtViewSep3, Me.CntxtMISelectPins, Me.CntxtViewSep4, Me.CntxtMIPin1Sel, Me.CntxtMISetPol, Me.CntxtViewSep5, Me.CntxtMIHideSel, Me.CntxtMIDelSel, Me.CntxtMICancelSel, Me.CntxtViewSep6, Me.CntxtMIRestoreSel, Me.CntxtMIRestoreAll, Me.CntxtViewSep7, Me.CntxtMIPinOrder, Me.CntxtViewSep8, Me.CntxtMILayers, Me.CntxtCbobxLayers, Me.CntxtViewSep9, Me.CntxtMIWizard, Me.CntxtMIPrint})
        Me.ContextMenuStripViewer.Name = "ContextMenuStripModPins"
        resources.ApplyResources(Me.ContextMenuStripViewer, "ContextMenuStripViewer")
        '
        'CntxtMIFind
        '
        Me.CntxtMIFind.Name = "CntxtMIFind"
        resources.ApplyResources(Me.CntxtMIFind, "CntxtMIFind")
        '
        'CntxtViewSep1
        '
        Me.CntxtViewSep1.Name = "CntxtViewSep1"
        resources.ApplyResources(Me.CntxtViewSep1, "CntxtViewSep1")
        '
        'CntxtMIAdvisories
        '
        Me.CntxtMIAdvisories.Name = "CntxtMIAdvisories"
        resources.ApplyResources(Me.CntxtMIAdvisories, "CntxtMIAdvisories")
        '
        'CntxtViewSep2
        '
        Me.CntxtViewSep2.Name = "CntxtViewSep2"
        resources.ApplyResources(Me.CntxtViewSep2, "CntxtViewSep2")
        '
        'CntxtMIViewAll
        '
        Me.CntxtMIViewAll.Name = "CntxtMIViewAll"
        resources.ApplyResources(Me.CntxtMIViewAll, "CntxtMIViewAll")
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        resources.ApplyResources(Me.ZoomToolStripMenuItem, "ZoomToolStripMenuItem")
        '
        'PanToolStripMenuItem
        '
        Me.PanToolStripMenuItem.Name = "PanToolStripMenuItem"
        resources.ApplyResources(Me.PanToolStripMenuItem, "PanToolStripMenuItem")
        '
        'CntxtViewSep3
        '
        Me.CntxtViewSep3.Name = "CntxtViewSep3"
        resources.ApplyResources(Me.CntxtViewSep3, "CntxtViewSep3")
        '
        'CntxtMISelectPins
        '
        Me.CntxtMISelectPins.Name = "CntxtMISelectPins"
        resources.ApplyResources(Me.CntxtMISelectPins, "CntxtMISelectPins")
        '
        'CntxtViewSep4
        '
        Me.CntxtViewSep4.Name = "CntxtViewSep4"
        resources.ApplyResources(Me.CntxtViewSep4, "CntxtViewSep4")
        '
        'CntxtMIPin1Sel
        '
        Me.CntxtMIPin1Sel.Name = "CntxtMIPin1Sel"
        resources.ApplyResources(Me.CntxtMIPin1Sel, "CntxtMIPin1Sel")
        '
        'CntxtMISetPol
        '
        Me.CntxtMISetPol.Name = "CntxtMISetPol"
        resources.ApplyResources(Me.CntxtMISetPol, "CntxtMISetPol")
        '
        'CntxtViewSep5
        '
        Me.CntxtViewSep5.Name = "CntxtViewSep5"
        resources.ApplyResources(Me.CntxtViewSep5, "CntxtViewSep5")
        '
        'CntxtMIHideSel
        '
        Me.CntxtMIHideSel.Name = "CntxtMIHideSel"
        resources.ApplyResources(Me.CntxtMIHideSel, "CntxtMIHideSel")
        '
        'CntxtMIDelSel
        '
        Me.CntxtMIDelSel.Name = "CntxtMIDelSel"
        resources.ApplyResources(Me.CntxtMIDelSel, "CntxtMIDelSel")
        '
        'CntxtMICancelSel
        '
        Me.CntxtMICancelSel.Name = "CntxtMICancelSel"
        resources.ApplyResources(Me.CntxtMICancelSel, "CntxtMICancelSel")
        '
        'CntxtViewSep6
        '
        Me.CntxtViewSep6.Name = "CntxtViewSep6"
        resources.ApplyResources(Me.CntxtViewSep6, "CntxtViewSep6")
        '
        'CntxtMIRestoreSel
        '
        Me.CntxtMIRestoreSel.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.CntxtMIRestoreSel.Name = "CntxtMIRestoreSel"
        resources.ApplyResources(Me.CntxtMIRestoreSel, "CntxtMIRestoreSel")
        '
        'CntxtMIRestoreAll
        '
        Me.CntxtMIRestoreAll.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CntxtMIRestoreAll.Name = "CntxtMIRestoreAll"
        resources.ApplyResources(Me.CntxtMIRestoreAll, "CntxtMIRestoreAll")
        '
        'CntxtViewSep7
        '
        Me.CntxtViewSep7.Name = "CntxtViewSep7"
        resources.ApplyResources(Me.CntxtViewSep7, "CntxtViewSep7")
        '
        'CntxtMIPinOrder
        '
        Me.CntxtMIPinOrder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CntxtMICCW, Me.CntxtMICW})
        Me.CntxtMIPinOrder.Name = "CntxtMIPinOrder"
        resources.ApplyResources(Me.CntxtMIPinOrder, "CntxtMIPinOrder")
        '
        'CntxtMICCW
        '
        Me.CntxtMICCW.Name = "CntxtMICCW"
        resources.ApplyResources(Me.CntxtMICCW, "CntxtMICCW")
        '
        'CntxtMICW
        '
        Me.CntxtMICW.Name = "CntxtMICW"
        resources.ApplyResources(Me.CntxtMICW, "CntxtMICW")
        '
        'CntxtViewSep8
        '
        Me.CntxtViewSep8.Name = "CntxtViewSep8"
        resources.ApplyResources(Me.CntxtViewSep8, "CntxtViewSep8")
        '
        'CntxtMILayers
        '
        Me.CntxtMILayers.Name = "CntxtMILayers"
        resources.ApplyResources(Me.CntxtMILayers, "CntxtMILayers")
        '
        'CntxtCbobxLayers
        '
        Me.CntxtCbobxLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CntxtCbobxLayers.Name = "CntxtCbobxLayers"
        resources.ApplyResources(Me.CntxtCbobxLayers, "CntxtCbobxLayers")
        '
        'CntxtViewSep9
        '
        Me.CntxtViewSep9.Name = "CntxtViewSep9"
        resources.ApplyResources(Me.CntxtViewSep9, "CntxtViewSep9")
        '
        'CntxtMIWizard
        '
        Me.CntxtMIWizard.Name = "CntxtMIWizard"
        resources.ApplyResources(Me.CntxtMIWizard, "CntxtMIWizard")
        '
        'CntxtMIPrint
        '
        Me.CntxtMIPrint.Name = "CntxtMIPrint"
        resources.ApplyResources(Me.CntxtMIPrint, "CntxtMIPrint")
        '
        'ImgLstGenericHolePatrn
        '
        Me.ImgLstGenericHolePatrn.ImageStream = CType(resources.GetObject("ImgLstGenericHolePatrn.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstGenericHolePatrn.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(0, "Mtg1.ico")
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(1, "Mtg2H.ico")
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(2, "Mtg2Da.ico")
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(3, "Mtg2V.ico")
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(4, "Mtg2Db.ico")
        Me.ImgLstGenericHolePatrn.Images.SetKeyName(5, "Mtg4.ico")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TxtBxPthSfx
        '
        Me.TxtBxPthSfx.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TxtBxPthSfx.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthSfx, CType(resources.GetObject("TxtBxPthSfx.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthSfx, "TxtBxPthSfx")
        Me.TxtBxPthSfx.Name = "TxtBxPthSfx"
        '
        'TxtBxPthCY
        '
        Me.TxtBxPthCY.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthCY, CType(resources.GetObject("TxtBxPthCY.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthCY, "TxtBxPthCY")
        Me.TxtBxPthCY.Name = "TxtBxPthCY"
        '
        'TxtBxPthThOdOvrId
        '
        Me.TxtBxPthThOdOvrId.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthThOdOvrId, CType(resources.GetObject("TxtBxPthThOdOvrId.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthThOdOvrId, "TxtBxPthThOdOvrId")
        Me.TxtBxPthThOdOvrId.Name = "TxtBxPthThOdOvrId"
        '
        'TxtBxPthHoleOvrLead
        '
        Me.TxtBxPthHoleOvrLead.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthHoleOvrLead, CType(resources.GetObject("TxtBxPthHoleOvrLead.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthHoleOvrLead, "TxtBxPthHoleOvrLead")
        Me.TxtBxPthHoleOvrLead.Name = "TxtBxPthHoleOvrLead"
        '
        'TxtBxPthSpkPct
        '
        Me.TxtBxPthSpkPct.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthSpkPct, CType(resources.GetObject("TxtBxPthSpkPct.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthSpkPct, "TxtBxPthSpkPct")
        Me.TxtBxPthSpkPct.Name = "TxtBxPthSpkPct"
        '
        'TxtBxPthAnnRng
        '
        Me.TxtBxPthAnnRng.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthAnnRng, CType(resources.GetObject("TxtBxPthAnnRng.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthAnnRng, "TxtBxPthAnnRng")
        Me.TxtBxPthAnnRng.Name = "TxtBxPthAnnRng"
        '
        'TxtBxPthFabAllow
        '
        Me.TxtBxPthFabAllow.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthFabAllow, CType(resources.GetObject("TxtBxPthFabAllow.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthFabAllow, "TxtBxPthFabAllow")
        Me.TxtBxPthFabAllow.Name = "TxtBxPthFabAllow"
        '
        'TxtBxPthThIdOvrHole
        '
        Me.TxtBxPthThIdOvrHole.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthThIdOvrHole, CType(resources.GetObject("TxtBxPthThIdOvrHole.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthThIdOvrHole, "TxtBxPthThIdOvrHole")
        Me.TxtBxPthThIdOvrHole.Name = "TxtBxPthThIdOvrHole"
        '
        'CboBxPthFabLvl
        '
        Me.CboBxPthFabLvl.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPthFabLvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPthFabLvl, CType(resources.GetObject("CboBxPthFabLvl.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPthFabLvl, "CboBxPthFabLvl")
        Me.CboBxPthFabLvl.Items.AddRange(New Object() {resources.GetString("CboBxPthFabLvl.Items"), resources.GetString("CboBxPthFabLvl.Items1"), resources.GetString("CboBxPthFabLvl.Items2"), resources.GetString("CboBxPthFabLvl.Items3"), resources.GetString("CboBxPthFabLvl.Items4")})
        Me.CboBxPthFabLvl.Name = "CboBxPthFabLvl"
        '
        'TxtBxPthCrnrRad
        '
        Me.TxtBxPthCrnrRad.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthCrnrRad, CType(resources.GetObject("TxtBxPthCrnrRad.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthCrnrRad, "TxtBxPthCrnrRad")
        Me.TxtBxPthCrnrRad.Name = "TxtBxPthCrnrRad"
        '
        'TxtBxPthSMPM
        '
        Me.TxtBxPthSMPM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthSMPM, CType(resources.GetObject("TxtBxPthSMPM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthSMPM, "TxtBxPthSMPM")
        Me.TxtBxPthSMPM.Name = "TxtBxPthSMPM"
        '
        'CboBxPthPin1Shp
        '
        Me.CboBxPthPin1Shp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPthPin1Shp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPthPin1Shp, CType(resources.GetObject("CboBxPthPin1Shp.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPthPin1Shp, "CboBxPthPin1Shp")
        Me.CboBxPthPin1Shp.Items.AddRange(New Object() {resources.GetString("CboBxPthPin1Shp.Items"), resources.GetString("CboBxPthPin1Shp.Items1")})
        Me.CboBxPthPin1Shp.Name = "CboBxPthPin1Shp"
        '
        'DmnUDPthLndOnAsy
        '
        Me.DmnUDPthLndOnAsy.BackColor = System.Drawing.Color.White
        Me.ErrorProvider1.SetIconPadding(Me.DmnUDPthLndOnAsy, CType(resources.GetObject("DmnUDPthLndOnAsy.IconPadding"), Integer))
        Me.DmnUDPthLndOnAsy.Items.Add(resources.GetString("DmnUDPthLndOnAsy.Items"))
        Me.DmnUDPthLndOnAsy.Items.Add(resources.GetString("DmnUDPthLndOnAsy.Items1"))
        Me.DmnUDPthLndOnAsy.Items.Add(resources.GetString("DmnUDPthLndOnAsy.Items2"))
        resources.ApplyResources(Me.DmnUDPthLndOnAsy, "DmnUDPthLndOnAsy")
        Me.DmnUDPthLndOnAsy.Name = "DmnUDPthLndOnAsy"
        Me.DmnUDPthLndOnAsy.ReadOnly = True
        '
        'CboBxPTHDfltShp
        '
        Me.CboBxPTHDfltShp.BackColor = System.Drawing.SystemColors.Window
        Me.CboBxPTHDfltShp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ErrorProvider1.SetIconPadding(Me.CboBxPTHDfltShp, CType(resources.GetObject("CboBxPTHDfltShp.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxPTHDfltShp, "CboBxPTHDfltShp")
        Me.CboBxPTHDfltShp.Items.AddRange(New Object() {resources.GetString("CboBxPTHDfltShp.Items"), resources.GetString("CboBxPTHDfltShp.Items1")})
        Me.CboBxPTHDfltShp.Name = "CboBxPTHDfltShp"
        '
        'TxtBxPthCrnd
        '
        Me.TxtBxPthCrnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPthCrnd, CType(resources.GetObject("TxtBxPthCrnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPthCrnd, "TxtBxPthCrnd")
        Me.TxtBxPthCrnd.Name = "TxtBxPthCrnd"
        '
        'TxtBxPTHXYRnd
        '
        Me.TxtBxPTHXYRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPTHXYRnd, CType(resources.GetObject("TxtBxPTHXYRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPTHXYRnd, "TxtBxPTHXYRnd")
        Me.TxtBxPTHXYRnd.Name = "TxtBxPTHXYRnd"
        '
        'TxtBx_GASMpm
        '
        Me.TxtBx_GASMpm.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GASMpm, CType(resources.GetObject("TxtBx_GASMpm.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GASMpm, "TxtBx_GASMpm")
        Me.TxtBx_GASMpm.Name = "TxtBx_GASMpm"
        '
        'TxtBx_GACYExcess
        '
        Me.TxtBx_GACYExcess.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GACYExcess, CType(resources.GetObject("TxtBx_GACYExcess.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GACYExcess, "TxtBx_GACYExcess")
        Me.TxtBx_GACYExcess.Name = "TxtBx_GACYExcess"
        '
        'TxtBx_GAXrnd
        '
        Me.TxtBx_GAXrnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GAXrnd, CType(resources.GetObject("TxtBx_GAXrnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GAXrnd, "TxtBx_GAXrnd")
        Me.TxtBx_GAXrnd.Name = "TxtBx_GAXrnd"
        '
        'TxtBx_GALndVarP
        '
        Me.TxtBx_GALndVarP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GALndVarP, CType(resources.GetObject("TxtBx_GALndVarP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GALndVarP, "TxtBx_GALndVarP")
        Me.TxtBx_GALndVarP.Name = "TxtBx_GALndVarP"
        '
        'TxtBx_GAAdjPct
        '
        Me.TxtBx_GAAdjPct.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GAAdjPct, CType(resources.GetObject("TxtBx_GAAdjPct.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GAAdjPct, "TxtBx_GAAdjPct")
        Me.TxtBx_GAAdjPct.Name = "TxtBx_GAAdjPct"
        '
        'TxtBx_GALndVarM
        '
        Me.TxtBx_GALndVarM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GALndVarM, CType(resources.GetObject("TxtBx_GALndVarM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GALndVarM, "TxtBx_GALndVarM")
        Me.TxtBx_GALndVarM.Name = "TxtBx_GALndVarM"
        '
        'TxtBx_GAPMx
        '
        Me.TxtBx_GAPMx.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBx_GAPMx, CType(resources.GetObject("TxtBx_GAPMx.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBx_GAPMx, "TxtBx_GAPMx")
        Me.TxtBx_GAPMx.Name = "TxtBx_GAPMx"
        '
        'TxtBxGoal3
        '
        Me.TxtBxGoal3.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGoal3, CType(resources.GetObject("TxtBxGoal3.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxGoal3, "TxtBxGoal3")
        Me.TxtBxGoal3.Name = "TxtBxGoal3"
        '
        'TxtBxCYExcess
        '
        Me.TxtBxCYExcess.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxCYExcess, CType(resources.GetObject("TxtBxCYExcess.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxCYExcess, "TxtBxCYExcess")
        Me.TxtBxCYExcess.Name = "TxtBxCYExcess"
        '
        'TxtBxSfx
        '
        Me.TxtBxSfx.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxSfx.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSfx, CType(resources.GetObject("TxtBxSfx.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxSfx, "TxtBxSfx")
        Me.TxtBxSfx.Name = "TxtBxSfx"
        '
        'TxtBxGoal2
        '
        Me.TxtBxGoal2.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGoal2, CType(resources.GetObject("TxtBxGoal2.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxGoal2, "TxtBxGoal2")
        Me.TxtBxGoal2.Name = "TxtBxGoal2"
        '
        'TxtBxGoal1
        '
        Me.TxtBxGoal1.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxGoal1, CType(resources.GetObject("TxtBxGoal1.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxGoal1, "TxtBxGoal1")
        Me.TxtBxGoal1.Name = "TxtBxGoal1"
        '
        'TxtBxCrnRad
        '
        Me.TxtBxCrnRad.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxCrnRad, CType(resources.GetObject("TxtBxCrnRad.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxCrnRad, "TxtBxCrnRad")
        Me.TxtBxCrnRad.Name = "TxtBxCrnRad"
        '
        'TxtBxPmYpm
        '
        Me.TxtBxPmYpm.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPmYpm, CType(resources.GetObject("TxtBxPmYpm.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPmYpm, "TxtBxPmYpm")
        Me.TxtBxPmYpm.Name = "TxtBxPmYpm"
        '
        'TxtBxXYRnd
        '
        Me.TxtBxXYRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxXYRnd, CType(resources.GetObject("TxtBxXYRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxXYRnd, "TxtBxXYRnd")
        Me.TxtBxXYRnd.Name = "TxtBxXYRnd"
        '
        'TxtBxAsyTol
        '
        Me.TxtBxAsyTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAsyTol, CType(resources.GetObject("TxtBxAsyTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAsyTol, "TxtBxAsyTol")
        Me.TxtBxAsyTol.Name = "TxtBxAsyTol"
        '
        'TxtBxCRnd
        '
        Me.TxtBxCRnd.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxCRnd, CType(resources.GetObject("TxtBxCRnd.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxCRnd, "TxtBxCRnd")
        Me.TxtBxCRnd.Name = "TxtBxCRnd"
        '
        'TxtBxFabTol
        '
        Me.TxtBxFabTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFabTol, CType(resources.GetObject("TxtBxFabTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxFabTol, "TxtBxFabTol")
        Me.TxtBxFabTol.Name = "TxtBxFabTol"
        '
        'TxtBxPmPpm
        '
        Me.TxtBxPmPpm.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPmPpm, CType(resources.GetObject("TxtBxPmPpm.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPmPpm, "TxtBxPmPpm")
        Me.TxtBxPmPpm.Name = "TxtBxPmPpm"
        '
        'TxtBxPmXpm
        '
        Me.TxtBxPmXpm.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPmXpm, CType(resources.GetObject("TxtBxPmXpm.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxPmXpm, "TxtBxPmXpm")
        Me.TxtBxPmXpm.Name = "TxtBxPmXpm"
        '
        'TxtBxTabWtolM
        '
        Me.TxtBxTabWtolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabWtolM, CType(resources.GetObject("TxtBxTabWtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabWtolM, "TxtBxTabWtolM")
        Me.TxtBxTabWtolM.Name = "TxtBxTabWtolM"
        Me.TxtBxTabWtolM.ReadOnly = True
        Me.TxtBxTabWtolM.TabStop = False
        '
        'TxtBxTabTtolM
        '
        Me.TxtBxTabTtolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabTtolM, CType(resources.GetObject("TxtBxTabTtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabTtolM, "TxtBxTabTtolM")
        Me.TxtBxTabTtolM.Name = "TxtBxTabTtolM"
        Me.TxtBxTabTtolM.ReadOnly = True
        Me.TxtBxTabTtolM.TabStop = False
        '
        'TxtBxTabWtolP
        '
        Me.TxtBxTabWtolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabWtolP, CType(resources.GetObject("TxtBxTabWtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabWtolP, "TxtBxTabWtolP")
        Me.TxtBxTabWtolP.Name = "TxtBxTabWtolP"
        '
        'TxtBxTabTtolP
        '
        Me.TxtBxTabTtolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabTtolP, CType(resources.GetObject("TxtBxTabTtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabTtolP, "TxtBxTabTtolP")
        Me.TxtBxTabTtolP.Name = "TxtBxTabTtolP"
        '
        'TxtBxTabWNomTol
        '
        Me.TxtBxTabWNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabWNomTol, CType(resources.GetObject("TxtBxTabWNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabWNomTol, "TxtBxTabWNomTol")
        Me.TxtBxTabWNomTol.Name = "TxtBxTabWNomTol"
        '
        'TxtBxTabTNomTol
        '
        Me.TxtBxTabTNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxTabTNomTol, CType(resources.GetObject("TxtBxTabTNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxTabTNomTol, "TxtBxTabTNomTol")
        Me.TxtBxTabTNomTol.Name = "TxtBxTabTNomTol"
        '
        'TxtBxKtolM
        '
        Me.TxtBxKtolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxKtolM, CType(resources.GetObject("TxtBxKtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxKtolM, "TxtBxKtolM")
        Me.TxtBxKtolM.Name = "TxtBxKtolM"
        '
        'TxtBxKtolP
        '
        Me.TxtBxKtolP.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxKtolP, CType(resources.GetObject("TxtBxKtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxKtolP, "TxtBxKtolP")
        Me.TxtBxKtolP.Name = "TxtBxKtolP"
        Me.TxtBxKtolP.TabStop = False
        '
        'TxtBxKNomTol
        '
        Me.TxtBxKNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxKNomTol, CType(resources.GetObject("TxtBxKNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxKNomTol, "TxtBxKNomTol")
        Me.TxtBxKNomTol.Name = "TxtBxKNomTol"
        '
        'TxtBxh2tolM
        '
        Me.TxtBxh2tolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxh2tolM, CType(resources.GetObject("TxtBxh2tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxh2tolM, "TxtBxh2tolM")
        Me.TxtBxh2tolM.Name = "TxtBxh2tolM"
        Me.TxtBxh2tolM.TabStop = False
        '
        'TxtBxh2tolP
        '
        Me.TxtBxh2tolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxh2tolP, CType(resources.GetObject("TxtBxh2tolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxh2tolP, "TxtBxh2tolP")
        Me.TxtBxh2tolP.Name = "TxtBxh2tolP"
        '
        'TxtBxh2NomTol
        '
        Me.TxtBxh2NomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxh2NomTol, CType(resources.GetObject("TxtBxh2NomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxh2NomTol, "TxtBxh2NomTol")
        Me.TxtBxh2NomTol.Name = "TxtBxh2NomTol"
        '
        'TxtBxHtolM
        '
        Me.TxtBxHtolM.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHtolM, CType(resources.GetObject("TxtBxHtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxHtolM, "TxtBxHtolM")
        Me.TxtBxHtolM.Name = "TxtBxHtolM"
        Me.TxtBxHtolM.TabStop = False
        '
        'TxtBxHtolP
        '
        Me.TxtBxHtolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHtolP, CType(resources.GetObject("TxtBxHtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxHtolP, "TxtBxHtolP")
        Me.TxtBxHtolP.Name = "TxtBxHtolP"
        '
        'TxtBxHnom
        '
        Me.TxtBxHnom.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHnom, CType(resources.GetObject("TxtBxHnom.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxHnom, "TxtBxHnom")
        Me.TxtBxHnom.Name = "TxtBxHnom"
        '
        'TxtBxBtolM
        '
        Me.TxtBxBtolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBtolM, CType(resources.GetObject("TxtBxBtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBtolM, "TxtBxBtolM")
        Me.TxtBxBtolM.Name = "TxtBxBtolM"
        '
        'TxtBxBtolP
        '
        Me.TxtBxBtolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBtolP, CType(resources.GetObject("TxtBxBtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBtolP, "TxtBxBtolP")
        Me.TxtBxBtolP.Name = "TxtBxBtolP"
        '
        'TxtBxBNomTol
        '
        Me.TxtBxBNomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBNomTol, CType(resources.GetObject("TxtBxBNomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxBNomTol, "TxtBxBNomTol")
        Me.TxtBxBNomTol.Name = "TxtBxBNomTol"
        '
        'TxtBxAtolM
        '
        Me.TxtBxAtolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAtolM, CType(resources.GetObject("TxtBxAtolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAtolM, "TxtBxAtolM")
        Me.TxtBxAtolM.Name = "TxtBxAtolM"
        '
        'TxtBxAtolP
        '
        Me.TxtBxAtolP.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAtolP, CType(resources.GetObject("TxtBxAtolP.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxAtolP, "TxtBxAtolP")
        Me.TxtBxAtolP.Name = "TxtBxAtolP"
        '
        'TxtBxANomTol
        '
        Me.TxtBxANomTol.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxANomTol, CType(resources.GetObject("TxtBxANomTol.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxANomTol, "TxtBxANomTol")
        Me.TxtBxANomTol.Name = "TxtBxANomTol"
        '
        'TxtBxW1tolM
        '
        Me.TxtBxW1tolM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxW1tolM, CType(resources.GetObject("TxtBxW1tolM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxW1tolM, "TxtBxW1tolM")
        Me.TxtBxW1tolM.Name = "TxtBxW1tolM"
        '
        'TxtBxW1tolP
        '
        Me.TxtBxW1tolP.BackColor = System.Drawing.SystemColors.Window
    End Sub

End Class
