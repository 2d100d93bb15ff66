Partial Class Pref
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pref))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TxtBxDfltDat = New System.Windows.Forms.TextBox
        Me.TxtBxUsrTrmAtK = New System.Windows.Forms.TextBox
        Me.TxtBxUsrMinG = New System.Windows.Forms.TextBox
        Me.TxtBxUsrWeb = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSilkPad = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSilkLnW = New System.Windows.Forms.TextBox
        Me.TxtBxUsrAsyTxtW = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSilkTxtH = New System.Windows.Forms.TextBox
        Me.TxtBxUsrAsyLnW = New System.Windows.Forms.TextBox
        Me.TxtBxUsrAsyTxtHmax = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSilkTxtW = New System.Windows.Forms.TextBox
        Me.TxtBxUsrPMTabPct = New System.Windows.Forms.TextBox
        Me.TxtBxUsrAsyTxtHmin = New System.Windows.Forms.TextBox
        Me.TxtBxUsrCyLn = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSMTabPM = New System.Windows.Forms.TextBox
        Me.TxtBxUsrBodyOtl = New System.Windows.Forms.TextBox
        Me.GrpBxPasc = New System.Windows.Forms.GroupBox
        Me.GRpBxPASCAlpha = New System.Windows.Forms.GroupBox
        Me.RadBtnPASCAlphaDecal = New System.Windows.Forms.RadioButton
        Me.RadBtnPASCAlphaPart = New System.Windows.Forms.RadioButton
        Me.GrpBxPASCLyr = New System.Windows.Forms.GroupBox
        Me.NumUDPascPTT = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascRDT = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblP = New System.Windows.Forms.Label
        Me.ChkBxPascExtLyr = New System.Windows.Forms.CheckBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.LblPascLyrs = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.ButtonPascDflts = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.NumUDPasc3D = New System.Windows.Forms.NumericUpDown
        Me.Label32 = New System.Windows.Forms.Label
        Me.NumUDPascCY = New System.Windows.Forms.NumericUpDown
        Me.Label31 = New System.Windows.Forms.Label
        Me.NumUDPascADB = New System.Windows.Forms.NumericUpDown
        Me.Label30 = New System.Windows.Forms.Label
        Me.NumUDPascADT = New System.Windows.Forms.NumericUpDown
        Me.Label29 = New System.Windows.Forms.Label
        Me.NumUDPascSSB = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascSMT = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascSST = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascSMB = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascPMB = New System.Windows.Forms.NumericUpDown
        Me.NumUDPascPMT = New System.Windows.Forms.NumericUpDown
        Me.LblPascLibDir = New System.Windows.Forms.Label
        Me.TxtBxPascDir = New System.Windows.Forms.TextBox
        Me.BtnPascDir = New System.Windows.Forms.Button
        Me.CboBxPascVer = New System.Windows.Forms.ComboBox
        Me.LblPascVer = New System.Windows.Forms.Label
        Me.GrpBxPADS = New System.Windows.Forms.GroupBox
        Me.GrpBxPadsAlpha = New System.Windows.Forms.GroupBox
        Me.RadBtnPadsAlphaDecal = New System.Windows.Forms.RadioButton
        Me.RadBtnPadsAlphaPart = New System.Windows.Forms.RadioButton
        Me.GrpBxPadsLyr = New System.Windows.Forms.GroupBox
        Me.NumUDPadsPTT = New System.Windows.Forms.NumericUpDown
        Me.NumUDPadsRDT = New System.Windows.Forms.NumericUpDown
        Me.LblPadsPTT = New System.Windows.Forms.Label
        Me.LblPadsRDT = New System.Windows.Forms.Label
        Me.NumUDPadsSMT = New System.Windows.Forms.NumericUpDown
        Me.ChkBxPadsExtLyr = New System.Windows.Forms.CheckBox
        Me.NumUDPadsSMB = New System.Windows.Forms.NumericUpDown
        Me.NumUDPadsPMT = New System.Windows.Forms.NumericUpDown
        Me.NumUDPadsPMB = New System.Windows.Forms.NumericUpDown
        Me.NumUDPadsSST = New System.Windows.Forms.NumericUpDown
        Me.LblPads3D = New System.Windows.Forms.Label
        Me.NumUDPadsSSB = New System.Windows.Forms.NumericUpDown
        Me.LblPadsCY = New System.Windows.Forms.Label
        Me.NumUDPadsADT = New System.Windows.Forms.NumericUpDown
        Me.LblPadsADB = New System.Windows.Forms.Label
        Me.NumUDPadsADB = New System.Windows.Forms.NumericUpDown
        Me.LblPadsADT = New System.Windows.Forms.Label
        Me.NumUDPadsCY = New System.Windows.Forms.NumericUpDown
        Me.LblPadsSSB = New System.Windows.Forms.Label
        Me.NumUDPads3D = New System.Windows.Forms.NumericUpDown
        Me.LblPadsSST = New System.Windows.Forms.Label
        Me.ButtonPadsDflts = New System.Windows.Forms.Button
        Me.LblPadsPMB = New System.Windows.Forms.Label
        Me.LblPadsExtLyrs = New System.Windows.Forms.Label
        Me.LblPadsPMT = New System.Windows.Forms.Label
        Me.LblPadsSMT = New System.Windows.Forms.Label
        Me.LblPadsSMB = New System.Windows.Forms.Label
        Me.GrpBxPadsAutoImp = New System.Windows.Forms.GroupBox
        Me.PnlPadsLibName = New System.Windows.Forms.Panel
        Me.TxtBxPadsLib = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ChkBxPadsDecal = New System.Windows.Forms.CheckBox
        Me.ChkBxPadsPType = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TxtBxPadsDir = New System.Windows.Forms.TextBox
        Me.BtnPadsDir = New System.Windows.Forms.Button
        Me.CboBxPadsVer = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TxtBxXCAMDir = New System.Windows.Forms.TextBox
        Me.TxtBxExpDir = New System.Windows.Forms.TextBox
        Me.TxtBxBsta3D = New System.Windows.Forms.TextBox
        Me.TxtBxBstaCY = New System.Windows.Forms.TextBox
        Me.TxtBxBstaADT = New System.Windows.Forms.TextBox
        Me.TxtBxBstaSST = New System.Windows.Forms.TextBox
        Me.TxtBxBstaPMT = New System.Windows.Forms.TextBox
        Me.TxtBxBstaSMB = New System.Windows.Forms.TextBox
        Me.TxtBxBstaSMT = New System.Windows.Forms.TextBox
        Me.TxtBxBstaBot = New System.Windows.Forms.TextBox
        Me.TxtBxBstaTop = New System.Windows.Forms.TextBox
        Me.TxtBxBstaDir = New System.Windows.Forms.TextBox
        Me.TxtBxOcadPcbScr = New System.Windows.Forms.TextBox
        Me.TxtBxAllScr = New System.Windows.Forms.TextBox
        Me.TxtBxFidKpOut = New System.Windows.Forms.TextBox
        Me.TxtBxFidMaskSize = New System.Windows.Forms.TextBox
        Me.TxtBxFidLndSize = New System.Windows.Forms.TextBox
        Me.TxtBxPthCYU = New System.Windows.Forms.TextBox
        Me.TxtBxPthHleOvrLdU = New System.Windows.Forms.TextBox
        Me.TxtBxPthTHOdOvrIdU = New System.Windows.Forms.TextBox
        Me.TxtBxPthSpkPctU = New System.Windows.Forms.TextBox
        Me.TxtBxPthAnnRngU = New System.Windows.Forms.TextBox
        Me.TxtBxPthFabAllowU = New System.Windows.Forms.TextBox
        Me.TxtBxPthThIdOvrHoleU = New System.Windows.Forms.TextBox
        Me.TxtBxWizPlbFile = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.TxtBxBGAFidUsr = New System.Windows.Forms.TextBox
        Me.TxtBxQFPFidUsr = New System.Windows.Forms.TextBox
        Me.CboBxPthOrigin = New System.Windows.Forms.ComboBox
        Me.CboBxPTHPadShp = New System.Windows.Forms.ComboBox
        Me.CboBxPthLndOnAsy = New System.Windows.Forms.ComboBox
        Me.TxtBxPthUsrXYRnd = New System.Windows.Forms.TextBox
        Me.TxtBxPthUsrSmaskPM = New System.Windows.Forms.TextBox
        Me.TxtBxPthUsrCrnd = New System.Windows.Forms.TextBox
        Me.CboBxPTHPin1Shp = New System.Windows.Forms.ComboBox
        Me.TxtBxPthUsrCrnrRad = New System.Windows.Forms.TextBox
        Me.TxtBxUsrAsyRnd = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TxtBxUsrSilkRnd = New System.Windows.Forms.TextBox
        Me.TxtBxUsrMinGt = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.CntxtMnuPlb = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CntxtMIAddPlb = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMISeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CntxtMIMoveUpPlb = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMIMoveDownPlb = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMISeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CntxtMIDeletePlb = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMnuAttrib = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CntxtMnuAttribItemAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMnuAttribItemSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CntxtMnuAttribItemModify = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMnuAttribItemMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMnuAttribItemMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.CntxtMnuAttribItemSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.CntxtMnuAttribItemDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.PnlLeft = New System.Windows.Forms.Panel
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageListTree = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.PnlRight = New System.Windows.Forms.Panel
        Me.BtnSaveClose = New System.Windows.Forms.Button
        Me.LblDfltUnits = New System.Windows.Forms.Label
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnApply = New System.Windows.Forms.Button
        Me.BtnBrowseDat = New System.Windows.Forms.Button
        Me.BtnClose = New System.Windows.Forms.Button
        Me.LblDatFile = New System.Windows.Forms.Label
        Me.GrpBxLayers = New System.Windows.Forms.GroupBox
        Me.BtnLyrCopyDisp2Ptr = New System.Windows.Forms.Button
        Me.BtnLyrRestorePtr = New System.Windows.Forms.Button
        Me.BtnLyrRestoreDisp = New System.Windows.Forms.Button
        Me.LblLyrKptB = New System.Windows.Forms.Label
        Me.BtnLyrPtrKB = New System.Windows.Forms.Button
        Me.BtnLyrDispKB = New System.Windows.Forms.Button
        Me.LblLyrKptI = New System.Windows.Forms.Label
        Me.BtnLyrPtrKI = New System.Windows.Forms.Button
        Me.BtnLyrDispKI = New System.Windows.Forms.Button
        Me.LblLyrAsyB = New System.Windows.Forms.Label
        Me.BtnLyrPtrAsyB = New System.Windows.Forms.Button
        Me.BtnLyrDispAsyB = New System.Windows.Forms.Button
        Me.LblLyrTh = New System.Windows.Forms.Label
        Me.BtnLyrPtrPadTh = New System.Windows.Forms.Button
        Me.BtnLyrDispPadTh = New System.Windows.Forms.Button
        Me.LblLyrAP = New System.Windows.Forms.Label
        Me.BtnLyrPtrPadAP = New System.Windows.Forms.Button
        Me.BtnLyrDispPadAP = New System.Windows.Forms.Button
        Me.LblLyrHiLt = New System.Windows.Forms.Label
        Me.BtnLyrDispHiLt = New System.Windows.Forms.Button
        Me.LblLyrPinNos = New System.Windows.Forms.Label
        Me.LblLyrDimens = New System.Windows.Forms.Label
        Me.LblLyrGoals = New System.Windows.Forms.Label
        Me.LblLyrComp = New System.Windows.Forms.Label
        Me.LblLyrKptT = New System.Windows.Forms.Label
        Me.LblLyr3D = New System.Windows.Forms.Label
        Me.LblLyrCY = New System.Windows.Forms.Label
        Me.LblLyrADT = New System.Windows.Forms.Label
        Me.LblLyrSST = New System.Windows.Forms.Label
        Me.LblLyrPMT = New System.Windows.Forms.Label
        Me.LblLyrSMB = New System.Windows.Forms.Label
        Me.LblLyrSMT = New System.Windows.Forms.Label
        Me.LblLyrLandB = New System.Windows.Forms.Label
        Me.LblLyrIP = New System.Windows.Forms.Label
        Me.LblLyrTop = New System.Windows.Forms.Label
        Me.BtnLyrPtrPinNo = New System.Windows.Forms.Button
        Me.BtnLyrDispPinNo = New System.Windows.Forms.Button
        Me.BtnLyrPtr3D = New System.Windows.Forms.Button
        Me.BtnLyrDisp3D = New System.Windows.Forms.Button
        Me.BtnLyrPtrKT = New System.Windows.Forms.Button
        Me.BtnLyrDispKT = New System.Windows.Forms.Button
        Me.BtnLyrPtrDimens = New System.Windows.Forms.Button
        Me.BtnLyrPtrGoal = New System.Windows.Forms.Button
        Me.BtnLyrPtrComp = New System.Windows.Forms.Button
        Me.BtnLyrPtrBG = New System.Windows.Forms.Button
        Me.BtnLyrPtrCY = New System.Windows.Forms.Button
        Me.BtnLyrPtrAsyT = New System.Windows.Forms.Button
        Me.BtnLyrPtrSilkT = New System.Windows.Forms.Button
        Me.BtnLyrPtrPMT = New System.Windows.Forms.Button
        Me.BtnLyrPtrSMB = New System.Windows.Forms.Button
        Me.BtnLyrPtrSMT = New System.Windows.Forms.Button
        Me.BtnLyrPtrPadB = New System.Windows.Forms.Button
        Me.BtnLyrPtrPadIP = New System.Windows.Forms.Button
        Me.BtnLyrPtrPadT = New System.Windows.Forms.Button
        Me.BtnLyrDispDimens = New System.Windows.Forms.Button
        Me.BtnLyrDispGoal = New System.Windows.Forms.Button
        Me.BtnLyrDispComp = New System.Windows.Forms.Button
        Me.BtnLyrDispBG = New System.Windows.Forms.Button
        Me.BtnLyrDispCY = New System.Windows.Forms.Button
        Me.BtnLyrDispAsyT = New System.Windows.Forms.Button
        Me.BtnLyrDispSilkT = New System.Windows.Forms.Button
        Me.BtnLyrDispPMT = New System.Windows.Forms.Button
        Me.BtnLyrDispSMB = New System.Windows.Forms.Button
        Me.BtnLyrDispSMT = New System.Windows.Forms.Button
        Me.BtnLyrDispPadB = New System.Windows.Forms.Button
        Me.BtnLyrDispPadIP = New System.Windows.Forms.Button
        Me.BtnLyrDispPadT = New System.Windows.Forms.Button
        Me.LblLyrBG = New System.Windows.Forms.Label
        Me.LblLyrPrint = New System.Windows.Forms.Label
        Me.LblLyrDisp = New System.Windows.Forms.Label
        Me.LblLyrIncl = New System.Windows.Forms.Label
        Me.GrpBxOcadPcb = New System.Windows.Forms.GroupBox
        Me.ChkBxOcadPcbNoGraph = New System.Windows.Forms.CheckBox
        Me.BtnOrPDflts = New System.Windows.Forms.Button
        Me.TxtBxOrP3D = New System.Windows.Forms.TextBox
        Me.TxtBxOrPCY = New System.Windows.Forms.TextBox
        Me.TxtBxOrPADT = New System.Windows.Forms.TextBox
        Me.TxtBxOrPSST = New System.Windows.Forms.TextBox
        Me.TxtBxOrPPMT = New System.Windows.Forms.TextBox
        Me.TxtBxOrPSMB = New System.Windows.Forms.TextBox
        Me.TxtBxOrPSMT = New System.Windows.Forms.TextBox
        Me.LblOrP3D = New System.Windows.Forms.Label
        Me.LblOrPCY = New System.Windows.Forms.Label
        Me.LblOrPADT = New System.Windows.Forms.Label
        Me.LblOrPSST = New System.Windows.Forms.Label
        Me.LblOrPPMT = New System.Windows.Forms.Label
        Me.LblOrPSMB = New System.Windows.Forms.Label
        Me.LblOrPSMT = New System.Windows.Forms.Label
        Me.BtnOcadPcbScr = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.ChkBxOcadPcbRunBat = New System.Windows.Forms.CheckBox
        Me.CboBxOcadPCBVer = New System.Windows.Forms.ComboBox
        Me.LblOcadPcbVer = New System.Windows.Forms.Label
        Me.GrpBxAllegro = New System.Windows.Forms.GroupBox
        Me.ChkBxAllNoGraph = New System.Windows.Forms.CheckBox
        Me.BtnAllDflts = New System.Windows.Forms.Button
        Me.ChkBxAllFileCase = New System.Windows.Forms.CheckBox
        Me.LblAll3D = New System.Windows.Forms.Label
        Me.LblAllCY = New System.Windows.Forms.Label
        Me.LblAllADT = New System.Windows.Forms.Label
        Me.LblAllSST = New System.Windows.Forms.Label
        Me.LblAllPMT = New System.Windows.Forms.Label
        Me.LblAllSMB = New System.Windows.Forms.Label
        Me.LblAllSMT = New System.Windows.Forms.Label
        Me.BtnAllScr = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.ChkBxAllRunBat = New System.Windows.Forms.CheckBox
        Me.CboBxAllVer = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtBxAll3D = New System.Windows.Forms.TextBox
        Me.TxtBxAllCY = New System.Windows.Forms.TextBox
        Me.TxtBxAllADT = New System.Windows.Forms.TextBox
        Me.TxtBxAllSST = New System.Windows.Forms.TextBox
        Me.TxtBxAllPMT = New System.Windows.Forms.TextBox
        Me.TxtBxAllSMB = New System.Windows.Forms.TextBox
        Me.TxtBxAllSMT = New System.Windows.Forms.TextBox
        Me.GrpBxCalcPref = New System.Windows.Forms.GroupBox
        Me.LblWriteLibrary = New System.Windows.Forms.Label
        Me.CboBxWriteLibrary = New System.Windows.Forms.ComboBox
        Me.LblReadLibrary = New System.Windows.Forms.Label
        Me.CboBxReadLibrary = New System.Windows.Forms.ComboBox
        Me.LblIPCLeadType = New System.Windows.Forms.Label
        Me.PnlStgInfo = New System.Windows.Forms.Panel
        Me.LblStgInfoHdr = New System.Windows.Forms.Label
        Me.LblStgInfo = New System.Windows.Forms.Label
        Me.PcturBxStgInfo = New System.Windows.Forms.PictureBox
        Me.CboBxIPCLeadSubType = New System.Windows.Forms.ComboBox
        Me.PnlSMStg = New LPWControlLibrary.SMTEnviromentSettings
        Me.Pnl_GAStg = New System.Windows.Forms.Panel
        Me.RadBtnStg_GADflt = New System.Windows.Forms.RadioButton
        Me.RadBtnStg_GAUsr = New System.Windows.Forms.RadioButton
        Me.TabControlBGATables = New System.Windows.Forms.TabControl
        Me.TabPageUsr = New System.Windows.Forms.TabPage
        Me.DGVBGAUsr = New System.Windows.Forms.DataGridView
        Me.Column0 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPageDflt = New System.Windows.Forms.TabPage
        Me.DGVBGADflt = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PnlPthStg = New System.Windows.Forms.Panel
        Me.TabControlPTHStg = New System.Windows.Forms.TabControl
        Me.TabPagePTHStg = New System.Windows.Forms.TabPage
        Me.PnlPthCrnd = New System.Windows.Forms.Panel
        Me.LblPthCRnd = New System.Windows.Forms.Label
        Me.TxtBxPthDfltCRnd = New System.Windows.Forms.TextBox
        Me.PnlPthCrnrRad = New System.Windows.Forms.Panel
        Me.TxtBxPthDfltCrnrRad = New System.Windows.Forms.TextBox
        Me.LblPthCrnrRad = New System.Windows.Forms.Label
        Me.PnlPthPin1Shp = New System.Windows.Forms.Panel
        Me.LblPthPin1Shp = New System.Windows.Forms.Label
        Me.TxtBxPthDfltPin1Shp = New System.Windows.Forms.TextBox
        Me.RadBtnPthDfltStg = New System.Windows.Forms.RadioButton
        Me.RadBtnPthUsrStg = New System.Windows.Forms.RadioButton
        Me.PnlPthLndOnAsy = New System.Windows.Forms.Panel
        Me.TxtBxPthDFltLndOnAsy = New System.Windows.Forms.TextBox
        Me.LblPthLndOnAsy = New System.Windows.Forms.Label
        Me.PnlPthPadShp = New System.Windows.Forms.Panel
        Me.LblPthPadShp = New System.Windows.Forms.Label
        Me.TxtBxPthDfltPadShp = New System.Windows.Forms.TextBox
        Me.PnlPthOrigin = New System.Windows.Forms.Panel
        Me.LblPthOrigin = New System.Windows.Forms.Label
        Me.TxtBxPthDfltOrigin = New System.Windows.Forms.TextBox
        Me.PnlPthXYrnd = New System.Windows.Forms.Panel
        Me.TxtBxPthDfltSmaskXPM = New System.Windows.Forms.TextBox
        Me.LblPthSMPM = New System.Windows.Forms.Label
        Me.LblPthXYRnd = New System.Windows.Forms.Label
        Me.TxtBxPthDfltXYRnd = New System.Windows.Forms.TextBox
        Me.TabPagePTHFabLvl = New System.Windows.Forms.TabPage
        Me.RadBtnPthFabLvlProp = New System.Windows.Forms.RadioButton
        Me.RadBtnPthFabLvlNom = New System.Windows.Forms.RadioButton
        Me.RadBtnPthFabLvlUsr = New System.Windows.Forms.RadioButton
        Me.RadBtnPthFabLvlMost = New System.Windows.Forms.RadioButton
        Me.RadBtnPthFabLvlLeast = New System.Windows.Forms.RadioButton
        Me.PnlPthCY = New System.Windows.Forms.Panel
        Me.TxtBxPthCYL = New System.Windows.Forms.TextBox
        Me.TxtBxPthCYM = New System.Windows.Forms.TextBox
        Me.TxtBxPthCYN = New System.Windows.Forms.TextBox
        Me.LblPthCY = New System.Windows.Forms.Label
        Me.PnlPthSpoke = New System.Windows.Forms.Panel
        Me.LblPthSpokeW = New System.Windows.Forms.Label
        Me.TxtBxPthSpkPctL = New System.Windows.Forms.TextBox
        Me.TxtBxPthSpkPctN = New System.Windows.Forms.TextBox
        Me.TxtBxPthSpkPctM = New System.Windows.Forms.TextBox
        Me.PnlPthOdOvrID = New System.Windows.Forms.Panel
        Me.LblPthThOdOvrId = New System.Windows.Forms.Label
        Me.TxtBxPthTHOdOvrIdL = New System.Windows.Forms.TextBox
        Me.TxtBxPthTHOdOvrIdN = New System.Windows.Forms.TextBox
        Me.TxtBxPthTHOdOvrIdM = New System.Windows.Forms.TextBox
        Me.PnlPthFabAllow = New System.Windows.Forms.Panel
        Me.LblPthFabAllow = New System.Windows.Forms.Label
        Me.TxtBxPthFabAllowL = New System.Windows.Forms.TextBox
        Me.TxtBxPthFabAllowN = New System.Windows.Forms.TextBox
        Me.TxtBxPthFabAllowM = New System.Windows.Forms.TextBox
        Me.PnlPthIdOvrHole = New System.Windows.Forms.Panel
        Me.LblPthThIdOvrHole = New System.Windows.Forms.Label
        Me.TxtBxPthThIdOvrHoleL = New System.Windows.Forms.TextBox
        Me.TxtBxPthThIdOvrHoleN = New System.Windows.Forms.TextBox
        Me.TxtBxPthThIdOvrHoleM = New System.Windows.Forms.TextBox
        Me.PnlPthHoleOvrLead = New System.Windows.Forms.Panel
        Me.LblPthHoleOvrLd = New System.Windows.Forms.Label
        Me.TxtBxPthHleOvrLdL = New System.Windows.Forms.TextBox
        Me.TxtBxPthHleOvrLdN = New System.Windows.Forms.TextBox
        Me.TxtBxPthHleOvrLdM = New System.Windows.Forms.TextBox
        Me.PnlPthAnnRng = New System.Windows.Forms.Panel
        Me.LblPthAnnRng = New System.Windows.Forms.Label
        Me.TxtBxPthAnnRngL = New System.Windows.Forms.TextBox
        Me.TxtBxPthAnnRngN = New System.Windows.Forms.TextBox
        Me.TxtBxPthAnnRngM = New System.Windows.Forms.TextBox
        Me.GrpBxGlobal = New System.Windows.Forms.GroupBox
        Me.CheckBoxDoNotShowUnsavedWarning = New System.Windows.Forms.CheckBox
        Me.CbobxUnits = New System.Windows.Forms.ComboBox
        Me.LblUnits = New System.Windows.Forms.Label
        Me.TabControlGlobal = New System.Windows.Forms.TabControl
        Me.TabPageRules = New System.Windows.Forms.TabPage
        Me.LblRlsGmaskShape = New System.Windows.Forms.Label
        Me.TxtBxRlsGmaskShape = New System.Windows.Forms.TextBox
        Me.CboBxRlsGmaskShape = New System.Windows.Forms.ComboBox
        Me.TxtBxDfltMinGt = New System.Windows.Forms.TextBox
        Me.LblRlsMinGt = New System.Windows.Forms.Label
        Me.LblTrmAtK = New System.Windows.Forms.Label
        Me.TxtBxDfltTrmAtK = New System.Windows.Forms.TextBox
        Me.RadBtnDfltRules = New System.Windows.Forms.RadioButton
        Me.RadBtnUsrRules = New System.Windows.Forms.RadioButton
        Me.TxtBxDfltMinG = New System.Windows.Forms.TextBox
        Me.LblRlsWeb = New System.Windows.Forms.Label
        Me.LblRlsSilkPad = New System.Windows.Forms.Label
        Me.TxtBxDfltWeb = New System.Windows.Forms.TextBox
        Me.TxtBxDfltSilkPad = New System.Windows.Forms.TextBox
        Me.LblRlsMinG = New System.Windows.Forms.Label
        Me.TabPageDraft = New System.Windows.Forms.TabPage
        Me.LblDrftAsyLineW = New System.Windows.Forms.Label
        Me.LblDrftAsyRnd = New System.Windows.Forms.Label
        Me.TxtBxDfltSilkRnd = New System.Windows.Forms.TextBox
        Me.LblDrftSilkRnd = New System.Windows.Forms.Label
        Me.LblDrftSilkTxtW = New System.Windows.Forms.Label
        Me.LblDrftSilkTxtH = New System.Windows.Forms.Label
        Me.LblDrftSilkMap = New System.Windows.Forms.Label
        Me.LblDrftAsyTxtHmax = New System.Windows.Forms.Label
        Me.TxtBxDfltSilkMap = New System.Windows.Forms.TextBox
        Me.TxtBxDfltSilkTxtH = New System.Windows.Forms.TextBox
        Me.TxtBxDfltSilkTxtW = New System.Windows.Forms.TextBox
        Me.TxtBxDfltAsyTxtHmax = New System.Windows.Forms.TextBox
        Me.LblDrftAsyMap = New System.Windows.Forms.Label
        Me.TxtBxDfltAsyMap = New System.Windows.Forms.TextBox
        Me.TxtBxDfltAsyRnd = New System.Windows.Forms.TextBox
        Me.TxtBxDfltAsyTxtW = New System.Windows.Forms.TextBox
        Me.LblDrftAsyTxtW = New System.Windows.Forms.Label
        Me.TxtBxDfltSMTabPM = New System.Windows.Forms.TextBox
        Me.LblDrftSMTabPM = New System.Windows.Forms.Label
        Me.ChkBxDfltXonCY = New System.Windows.Forms.CheckBox
        Me.LblXonCY = New System.Windows.Forms.Label
        Me.LblDrftBodyOtl = New System.Windows.Forms.Label
        Me.TxtBxDfltBodyOtl = New System.Windows.Forms.TextBox
        Me.LblDrftCyLn = New System.Windows.Forms.Label
        Me.TxtBxDfltCyLn = New System.Windows.Forms.TextBox
        Me.LblDrftAsyTxtHmin = New System.Windows.Forms.Label
        Me.TxtBxdfltAsyTxtHmin = New System.Windows.Forms.TextBox
        Me.RadBtnDfltDrft = New System.Windows.Forms.RadioButton
        Me.RadBtnUsrDrft = New System.Windows.Forms.RadioButton
        Me.TxtBxDfltSilkLnW = New System.Windows.Forms.TextBox
        Me.TxtBxDfltAsyLnW = New System.Windows.Forms.TextBox
        Me.LblDrftPMTabpct = New System.Windows.Forms.Label
        Me.TxtBxDfltPMTabPct = New System.Windows.Forms.TextBox
        Me.LblDrftSilkLineW = New System.Windows.Forms.Label
        Me.PnlDrftUsr1 = New System.Windows.Forms.Panel
        Me.ChkBxXonCY = New System.Windows.Forms.CheckBox
        Me.CboBxUsrAsyMap = New System.Windows.Forms.ComboBox
        Me.CboBxUsrSilkMap = New System.Windows.Forms.ComboBox
        Me.TabPageEnviron = New System.Windows.Forms.TabPage
        Me.GrpBxGlobalStg = New System.Windows.Forms.GroupBox
        Me.PnlGlobalStg = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.LblSfxChar = New System.Windows.Forms.Label
        Me.LblNameSuffix = New System.Windows.Forms.Label
        Me.LblGlbEnv = New System.Windows.Forms.Label
        Me.CboBxGlbEnv = New System.Windows.Forms.ComboBox
        Me.TxtBxGlblEnvSfx = New System.Windows.Forms.TextBox
        Me.TabPageFabLvl = New System.Windows.Forms.TabPage
        Me.LblFabLvlChars = New System.Windows.Forms.Label
        Me.lblGlbFabLvlSfx = New System.Windows.Forms.Label
        Me.LblGlbFabLvl = New System.Windows.Forms.Label
        Me.CboBxGlblFabLvl = New System.Windows.Forms.ComboBox
        Me.TxtBxGlblFabLvlSfx = New System.Windows.Forms.TextBox
        Me.ChkBxHinName = New System.Windows.Forms.CheckBox
        Me.PnlGlblInfo = New System.Windows.Forms.Panel
        Me.LblGlblInfoHdr = New System.Windows.Forms.Label
        Me.LblGlblInfo = New System.Windows.Forms.Label
        Me.PctrBxGlbInfo = New System.Windows.Forms.PictureBox
        Me.GrpBxXCAM = New System.Windows.Forms.GroupBox
        Me.TxtXCAMPMT = New System.Windows.Forms.Label
        Me.TxtXCAMCY = New System.Windows.Forms.Label
        Me.TxtXCAM3D = New System.Windows.Forms.Label
        Me.TxtXCAMSMT = New System.Windows.Forms.Label
        Me.TxtXCAMSMB = New System.Windows.Forms.Label
        Me.LblXCAM3D = New System.Windows.Forms.Label
        Me.LblXCAMCY = New System.Windows.Forms.Label
        Me.LblXCAMADT = New System.Windows.Forms.Label
        Me.LblXCAMSST = New System.Windows.Forms.Label
        Me.LblXCAMPMT = New System.Windows.Forms.Label
        Me.LblXCAMSSB = New System.Windows.Forms.Label
        Me.LblXCAMSMT = New System.Windows.Forms.Label
        Me.BtnXCAMDir = New System.Windows.Forms.Button
        Me.Label48 = New System.Windows.Forms.Label
        Me.TxtXCAMADT = New System.Windows.Forms.Label
        Me.TxtXCAMSST = New System.Windows.Forms.Label
        Me.GrpBxFiducial = New System.Windows.Forms.GroupBox
        Me.GrpBxFidDesigner = New System.Windows.Forms.GroupBox
        Me.CboBxFidShp = New System.Windows.Forms.ComboBox
        Me.LblFidShp = New System.Windows.Forms.Label
        Me.BtnFidRstrDflts = New System.Windows.Forms.Button
        Me.CboBxFidRot = New System.Windows.Forms.ComboBox
        Me.PctrBxFid = New System.Windows.Forms.PictureBox
        Me.LblFidRot = New System.Windows.Forms.Label
        Me.LblFidLndSize = New System.Windows.Forms.Label
        Me.LblFidKpOut = New System.Windows.Forms.Label
        Me.LblFidMaskSize = New System.Windows.Forms.Label
        Me.GrpBxAddFid = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.LblQFPFidDflt = New System.Windows.Forms.Label
        Me.LblBGAFidDflt = New System.Windows.Forms.Label
        Me.LblDfltFid = New System.Windows.Forms.Label
        Me.LblFidUsr = New System.Windows.Forms.Label
        Me.LblQFPFid = New System.Windows.Forms.Label
        Me.LblBGAFid = New System.Windows.Forms.Label
        Me.GrpBxFiles = New System.Windows.Forms.GroupBox
        Me.GrpBxCadDataCol = New System.Windows.Forms.GroupBox
        Me.PnlAttribBtns = New System.Windows.Forms.Panel
        Me.BtnAddDat = New System.Windows.Forms.Button
        Me.BtnUpDat = New System.Windows.Forms.Button
        Me.BtnDnDat = New System.Windows.Forms.Button
        Me.BtnModifyDat = New System.Windows.Forms.Button
        Me.BtnRemoveDat = New System.Windows.Forms.Button
        Me.ListViewLibData = New System.Windows.Forms.ListView
        Me.GrpBxLibFiles = New System.Windows.Forms.GroupBox
        Me.BtnAddPlb = New System.Windows.Forms.Button
        Me.BtnUpPlb = New System.Windows.Forms.Button
        Me.BtnDownPlb = New System.Windows.Forms.Button
        Me.ListBoxLibFile = New System.Windows.Forms.ListBox
        Me.BtnRemovePlb = New System.Windows.Forms.Button
        Me.GrpBxWizOpt = New System.Windows.Forms.GroupBox
        Me.PanelCAD = New System.Windows.Forms.Panel
        Me.BtnBrowsePlb = New System.Windows.Forms.Button
        Me.LblWizPlbFile = New System.Windows.Forms.Label
        Me.LblWizAttrb = New System.Windows.Forms.Label
        Me.ChkBxEmailPlb = New System.Windows.Forms.CheckBox
        Me.ChkBxWritePlb09 = New System.Windows.Forms.CheckBox
        Me.CboBxCADType = New System.Windows.Forms.ComboBox
        Me.LblCadTool = New System.Windows.Forms.Label
        Me.ListViewWizAttrib = New System.Windows.Forms.ListView
        Me.GrpBxExpedition = New System.Windows.Forms.GroupBox
        Me.TxtExpPMT = New System.Windows.Forms.Label
        Me.TxtExpCY = New System.Windows.Forms.Label
        Me.TxtExp3D = New System.Windows.Forms.Label
        Me.TxtExpSMT = New System.Windows.Forms.Label
        Me.TxtExpSMB = New System.Windows.Forms.Label
        Me.LblExp3D = New System.Windows.Forms.Label
        Me.LblExpCY = New System.Windows.Forms.Label
        Me.LblExpADT = New System.Windows.Forms.Label
        Me.LblExpSST = New System.Windows.Forms.Label
        Me.LblExpPMT = New System.Windows.Forms.Label
        Me.LblExpSMB = New System.Windows.Forms.Label
        Me.LblExpSMT = New System.Windows.Forms.Label
        Me.BtnExpDir = New System.Windows.Forms.Button
        Me.LblExpDir = New System.Windows.Forms.Label
        Me.TxtExpADT = New System.Windows.Forms.Label
        Me.TxtExpSST = New System.Windows.Forms.Label
        Me.GrpBxBsta = New System.Windows.Forms.GroupBox
        Me.BtnBstaDflts = New System.Windows.Forms.Button
        Me.LblBstaBot = New System.Windows.Forms.Label
        Me.LblBstaTop = New System.Windows.Forms.Label
        Me.LblBsta3D = New System.Windows.Forms.Label
        Me.LblBstaCY = New System.Windows.Forms.Label
        Me.LblBstaADT = New System.Windows.Forms.Label
        Me.LblBstaSST = New System.Windows.Forms.Label
        Me.LblBstaPMT = New System.Windows.Forms.Label
        Me.LblBstaSMB = New System.Windows.Forms.Label
        Me.LblBstaSMT = New System.Windows.Forms.Label
        Me.BtnBstaDir = New System.Windows.Forms.Button
        Me.LblBstaDir = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxPasc.SuspendLayout()
        Me.GRpBxPASCAlpha.SuspendLayout()
        Me.GrpBxPASCLyr.SuspendLayout()
        CType(Me.NumUDPascPTT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascRDT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPasc3D, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascADB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascADT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSSB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascPMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascPMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxPADS.SuspendLayout()
        Me.GrpBxPadsAlpha.SuspendLayout()
        Me.GrpBxPadsLyr.SuspendLayout()
        CType(Me.NumUDPadsPTT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsRDT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsSMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsSMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsPMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsPMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsSST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsSSB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsADT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsADB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadsCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPads3D, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxPadsAutoImp.SuspendLayout()
        Me.PnlPadsLibName.SuspendLayout()
        Me.CntxtMnuPlb.SuspendLayout()
        Me.CntxtMnuAttrib.SuspendLayout()
        Me.PnlLeft.SuspendLayout()
        Me.PnlRight.SuspendLayout()
        Me.GrpBxLayers.SuspendLayout()
        Me.GrpBxOcadPcb.SuspendLayout()
        Me.GrpBxAllegro.SuspendLayout()
        Me.GrpBxCalcPref.SuspendLayout()
        Me.PnlStgInfo.SuspendLayout()
        CType(Me.PcturBxStgInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_GAStg.SuspendLayout()
        Me.TabControlBGATables.SuspendLayout()
        Me.TabPageUsr.SuspendLayout()
        CType(Me.DGVBGAUsr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDflt.SuspendLayout()
        CType(Me.DGVBGADflt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlPthStg.SuspendLayout()
        Me.TabControlPTHStg.SuspendLayout()
        Me.TabPagePTHStg.SuspendLayout()
        Me.PnlPthCrnd.SuspendLayout()
        Me.PnlPthCrnrRad.SuspendLayout()
        Me.PnlPthPin1Shp.SuspendLayout()
        Me.PnlPthLndOnAsy.SuspendLayout()
        Me.PnlPthPadShp.SuspendLayout()
        Me.PnlPthOrigin.SuspendLayout()
        Me.PnlPthXYrnd.SuspendLayout()
        Me.TabPagePTHFabLvl.SuspendLayout()
        Me.PnlPthCY.SuspendLayout()
        Me.PnlPthSpoke.SuspendLayout()
        Me.PnlPthOdOvrID.SuspendLayout()
        Me.PnlPthFabAllow.SuspendLayout()
        Me.PnlPthIdOvrHole.SuspendLayout()
        Me.PnlPthHoleOvrLead.SuspendLayout()
        Me.PnlPthAnnRng.SuspendLayout()
        Me.GrpBxGlobal.SuspendLayout()
        Me.TabControlGlobal.SuspendLayout()
        Me.TabPageRules.SuspendLayout()
        Me.TabPageDraft.SuspendLayout()
        Me.PnlDrftUsr1.SuspendLayout()
        Me.TabPageEnviron.SuspendLayout()
        Me.GrpBxGlobalStg.SuspendLayout()
        Me.PnlGlobalStg.SuspendLayout()
        Me.TabPageFabLvl.SuspendLayout()
        Me.PnlGlblInfo.SuspendLayout()
        CType(Me.PctrBxGlbInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxXCAM.SuspendLayout()
        Me.GrpBxFiducial.SuspendLayout()
        Me.GrpBxFidDesigner.SuspendLayout()
        CType(Me.PctrBxFid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxAddFid.SuspendLayout()
        Me.GrpBxFiles.SuspendLayout()
        Me.GrpBxCadDataCol.SuspendLayout()
        Me.PnlAttribBtns.SuspendLayout()
        Me.GrpBxLibFiles.SuspendLayout()
        Me.GrpBxWizOpt.SuspendLayout()
        Me.PanelCAD.SuspendLayout()
        Me.GrpBxExpedition.SuspendLayout()
        Me.GrpBxBsta.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TxtBxDfltDat
        '
        resources.ApplyResources(Me.TxtBxDfltDat, "TxtBxDfltDat")
        Me.TxtBxDfltDat.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxDfltDat, CType(resources.GetObject("TxtBxDfltDat.IconPadding"), Integer))
        Me.TxtBxDfltDat.Name = "TxtBxDfltDat"
        Me.TxtBxDfltDat.ReadOnly = True
        Me.TxtBxDfltDat.TabStop = False
        '
        'TxtBxUsrTrmAtK
        '
        Me.TxtBxUsrTrmAtK.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrTrmAtK, CType(resources.GetObject("TxtBxUsrTrmAtK.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrTrmAtK, "TxtBxUsrTrmAtK")
        Me.TxtBxUsrTrmAtK.Name = "TxtBxUsrTrmAtK"
        '
        'TxtBxUsrMinG
        '
        Me.TxtBxUsrMinG.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrMinG, CType(resources.GetObject("TxtBxUsrMinG.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrMinG, "TxtBxUsrMinG")
        Me.TxtBxUsrMinG.Name = "TxtBxUsrMinG"
        '
        'TxtBxUsrWeb
        '
        Me.TxtBxUsrWeb.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrWeb, CType(resources.GetObject("TxtBxUsrWeb.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrWeb, "TxtBxUsrWeb")
        Me.TxtBxUsrWeb.Name = "TxtBxUsrWeb"
        '
        'TxtBxUsrSilkPad
        '
        Me.TxtBxUsrSilkPad.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSilkPad, CType(resources.GetObject("TxtBxUsrSilkPad.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSilkPad, "TxtBxUsrSilkPad")
        Me.TxtBxUsrSilkPad.Name = "TxtBxUsrSilkPad"
        '
        'TxtBxUsrSilkLnW
        '
        Me.TxtBxUsrSilkLnW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSilkLnW, CType(resources.GetObject("TxtBxUsrSilkLnW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSilkLnW, "TxtBxUsrSilkLnW")
        Me.TxtBxUsrSilkLnW.Name = "TxtBxUsrSilkLnW"
        '
        'TxtBxUsrAsyTxtW
        '
        Me.TxtBxUsrAsyTxtW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrAsyTxtW, CType(resources.GetObject("TxtBxUsrAsyTxtW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrAsyTxtW, "TxtBxUsrAsyTxtW")
        Me.TxtBxUsrAsyTxtW.Name = "TxtBxUsrAsyTxtW"
        '
        'TxtBxUsrSilkTxtH
        '
        Me.TxtBxUsrSilkTxtH.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSilkTxtH, CType(resources.GetObject("TxtBxUsrSilkTxtH.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSilkTxtH, "TxtBxUsrSilkTxtH")
        Me.TxtBxUsrSilkTxtH.Name = "TxtBxUsrSilkTxtH"
        '
        'TxtBxUsrAsyLnW
        '
        Me.TxtBxUsrAsyLnW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrAsyLnW, CType(resources.GetObject("TxtBxUsrAsyLnW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrAsyLnW, "TxtBxUsrAsyLnW")
        Me.TxtBxUsrAsyLnW.Name = "TxtBxUsrAsyLnW"
        '
        'TxtBxUsrAsyTxtHmax
        '
        Me.TxtBxUsrAsyTxtHmax.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrAsyTxtHmax, CType(resources.GetObject("TxtBxUsrAsyTxtHmax.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrAsyTxtHmax, "TxtBxUsrAsyTxtHmax")
        Me.TxtBxUsrAsyTxtHmax.Name = "TxtBxUsrAsyTxtHmax"
        '
        'TxtBxUsrSilkTxtW
        '
        Me.TxtBxUsrSilkTxtW.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSilkTxtW, CType(resources.GetObject("TxtBxUsrSilkTxtW.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSilkTxtW, "TxtBxUsrSilkTxtW")
        Me.TxtBxUsrSilkTxtW.Name = "TxtBxUsrSilkTxtW"
        '
        'TxtBxUsrPMTabPct
        '
        Me.TxtBxUsrPMTabPct.AcceptsTab = True
        Me.TxtBxUsrPMTabPct.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrPMTabPct, CType(resources.GetObject("TxtBxUsrPMTabPct.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrPMTabPct, "TxtBxUsrPMTabPct")
        Me.TxtBxUsrPMTabPct.Name = "TxtBxUsrPMTabPct"
        '
        'TxtBxUsrAsyTxtHmin
        '
        Me.TxtBxUsrAsyTxtHmin.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrAsyTxtHmin, CType(resources.GetObject("TxtBxUsrAsyTxtHmin.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrAsyTxtHmin, "TxtBxUsrAsyTxtHmin")
        Me.TxtBxUsrAsyTxtHmin.Name = "TxtBxUsrAsyTxtHmin"
        '
        'TxtBxUsrCyLn
        '
        Me.TxtBxUsrCyLn.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrCyLn, CType(resources.GetObject("TxtBxUsrCyLn.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrCyLn, "TxtBxUsrCyLn")
        Me.TxtBxUsrCyLn.Name = "TxtBxUsrCyLn"
        '
        'TxtBxUsrSMTabPM
        '
        Me.TxtBxUsrSMTabPM.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrSMTabPM, CType(resources.GetObject("TxtBxUsrSMTabPM.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrSMTabPM, "TxtBxUsrSMTabPM")
        Me.TxtBxUsrSMTabPM.Name = "TxtBxUsrSMTabPM"
        '
        'TxtBxUsrBodyOtl
        '
        Me.TxtBxUsrBodyOtl.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxUsrBodyOtl, CType(resources.GetObject("TxtBxUsrBodyOtl.IconPadding"), Integer))
        resources.ApplyResources(Me.TxtBxUsrBodyOtl, "TxtBxUsrBodyOtl")
        Me.TxtBxUsrBodyOtl.Name = "TxtBxUsrBodyOtl"
        '
        'GrpBxPasc
        '
        resources.ApplyResources(Me.GrpBxPasc, "GrpBxPasc")
        Me.GrpBxPasc.Controls.Add(Me.GRpBxPASCAlpha)
        Me.GrpBxPasc.Controls.Add(Me.GrpBxPASCLyr)
        Me.GrpBxPasc.Controls.Add(Me.LblPascLibDir)
        Me.GrpBxPasc.Controls.Add(Me.TxtBxPascDir)
        Me.GrpBxPasc.Controls.Add(Me.BtnPascDir)
        Me.GrpBxPasc.Controls.Add(Me.CboBxPascVer)
        Me.GrpBxPasc.Controls.Add(Me.LblPascVer)
        Me.ErrorProvider1.SetIconPadding(Me.GrpBxPasc, CType(resources.GetObject("GrpBxPasc.IconPadding"), Integer))
        Me.GrpBxPasc.Name = "GrpBxPasc"
        Me.GrpBxPasc.TabStop = False
        '
        'GRpBxPASCAlpha
        '
        Me.GRpBxPASCAlpha.Controls.Add(Me.RadBtnPASCAlphaDecal)
        Me.GRpBxPASCAlpha.Controls.Add(Me.RadBtnPASCAlphaPart)
        resources.ApplyResources(Me.GRpBxPASCAlpha, "GRpBxPASCAlpha")
        Me.GRpBxPASCAlpha.Name = "GRpBxPASCAlpha"
        Me.GRpBxPASCAlpha.TabStop = False
        '
        'RadBtnPASCAlphaDecal
        '
        Me.RadBtnPASCAlphaDecal.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.RadBtnPASCAlphaDecal, "RadBtnPASCAlphaDecal")
        Me.RadBtnPASCAlphaDecal.Name = "RadBtnPASCAlphaDecal"
        Me.RadBtnPASCAlphaDecal.TabStop = True
        Me.RadBtnPASCAlphaDecal.UseVisualStyleBackColor = True
        '
        'RadBtnPASCAlphaPart
        '
        resources.ApplyResources(Me.RadBtnPASCAlphaPart, "RadBtnPASCAlphaPart")
        Me.RadBtnPASCAlphaPart.Name = "RadBtnPASCAlphaPart"
        Me.RadBtnPASCAlphaPart.TabStop = True
        Me.RadBtnPASCAlphaPart.UseVisualStyleBackColor = True
        '
        'GrpBxPASCLyr
        '
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascPTT)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascRDT)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label2)
        Me.GrpBxPASCLyr.Controls.Add(Me.LblP)
        Me.GrpBxPASCLyr.Controls.Add(Me.ChkBxPascExtLyr)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label38)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label37)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label36)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label35)
        Me.GrpBxPASCLyr.Controls.Add(Me.LblPascLyrs)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label34)
        Me.GrpBxPASCLyr.Controls.Add(Me.ButtonPascDflts)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label33)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPasc3D)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label32)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascCY)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label31)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascADB)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label30)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascADT)
        Me.GrpBxPASCLyr.Controls.Add(Me.Label29)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascSSB)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascSMT)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascSST)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascSMB)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascPMB)
        Me.GrpBxPASCLyr.Controls.Add(Me.NumUDPascPMT)
        resources.ApplyResources(Me.GrpBxPASCLyr, "GrpBxPASCLyr")
        Me.GrpBxPASCLyr.Name = "GrpBxPASCLyr"
        Me.GrpBxPASCLyr.TabStop = False
        '
        'NumUDPascPTT
        '
        resources.ApplyResources(Me.NumUDPascPTT, "NumUDPascPTT")
        Me.NumUDPascPTT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascPTT.Name = "NumUDPascPTT"
        Me.NumUDPascPTT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascRDT
        '
        resources.ApplyResources(Me.NumUDPascRDT, "NumUDPascRDT")
        Me.NumUDPascRDT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascRDT.Name = "NumUDPascRDT"
        Me.NumUDPascRDT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'LblP
        '
        resources.ApplyResources(Me.LblP, "LblP")
        Me.LblP.Name = "LblP"
        '
        'ChkBxPascExtLyr
        '
        resources.ApplyResources(Me.ChkBxPascExtLyr, "ChkBxPascExtLyr")
        Me.ChkBxPascExtLyr.Name = "ChkBxPascExtLyr"
        Me.ChkBxPascExtLyr.UseVisualStyleBackColor = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'LblPascLyrs
        '
        Me.LblPascLyrs.AllowDrop = True
        resources.ApplyResources(Me.LblPascLyrs, "LblPascLyrs")
        Me.LblPascLyrs.Name = "LblPascLyrs"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'ButtonPascDflts
        '
        Me.ButtonPascDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.ButtonPascDflts.AllowDrop = True
        resources.ApplyResources(Me.ButtonPascDflts, "ButtonPascDflts")
        Me.ButtonPascDflts.Name = "ButtonPascDflts"
        Me.ButtonPascDflts.TabStop = False
        Me.ButtonPascDflts.UseVisualStyleBackColor = True
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'NumUDPasc3D
        '
        resources.ApplyResources(Me.NumUDPasc3D, "NumUDPasc3D")
        Me.NumUDPasc3D.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPasc3D.Name = "NumUDPasc3D"
        Me.NumUDPasc3D.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
