Partial Class WizIO
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizIO))
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ChkBxEmailPlb = New System.Windows.Forms.CheckBox()
        Me.ChkBxWritePlb = New System.Windows.Forms.CheckBox()
        Me.CboBxCADType = New System.Windows.Forms.ComboBox()
        Me.LblCadTool = New System.Windows.Forms.Label()
        Me.GrpBxAllegro = New System.Windows.Forms.GroupBox()
        Me.ChkBxAllNoGraph = New System.Windows.Forms.CheckBox()
        Me.ChkBxAllUseNewVer = New System.Windows.Forms.CheckBox()
        Me.BtnAllDflts = New System.Windows.Forms.Button()
        Me.ChkBxAllFileCase = New System.Windows.Forms.CheckBox()
        Me.LblAll3D = New System.Windows.Forms.Label()
        Me.LblAllCY = New System.Windows.Forms.Label()
        Me.LblAllADT = New System.Windows.Forms.Label()
        Me.LblAllSST = New System.Windows.Forms.Label()
        Me.LblAllPMT = New System.Windows.Forms.Label()
        Me.LblAllSMB = New System.Windows.Forms.Label()
        Me.LblAllSMT = New System.Windows.Forms.Label()
        Me.TxtBxAllScrFileDir = New System.Windows.Forms.TextBox()
        Me.ChkBxAllRunBat = New System.Windows.Forms.CheckBox()
        Me.BtnAllScrFileDir = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CboBxAllVer = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtBxAll3D = New System.Windows.Forms.TextBox()
        Me.TxtBxAllCY = New System.Windows.Forms.TextBox()
        Me.TxtBxAllADT = New System.Windows.Forms.TextBox()
        Me.TxtBxAllSST = New System.Windows.Forms.TextBox()
        Me.TxtBxAllPMT = New System.Windows.Forms.TextBox()
        Me.TxtBxAllSMB = New System.Windows.Forms.TextBox()
        Me.TxtBxAllSMT = New System.Windows.Forms.TextBox()
        Me.ButtonCreateClose = New System.Windows.Forms.Button()
        Me.ButtonCreate = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.GrpBxPlb = New System.Windows.Forms.GroupBox()
        Me.TxtBxPlbFileName = New System.Windows.Forms.TextBox()
        Me.BtnPlbBrowse = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GrpBxCadOpt = New System.Windows.Forms.GroupBox()
        Me.PnlAttrib = New System.Windows.Forms.Panel()
        Me.BtnClrAttrib = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TxtBxLPName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlLPName = New System.Windows.Forms.Panel()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GrpBxPasc = New System.Windows.Forms.GroupBox()
        Me.GrpBxPASCLyrs = New System.Windows.Forms.GroupBox()
        Me.NumUDPascPTT = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPascRDT = New System.Windows.Forms.NumericUpDown()
        Me.LblPascPTT = New System.Windows.Forms.Label()
        Me.LblPascRDT = New System.Windows.Forms.Label()
        Me.ChkBxPascExtLyr = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LblPascLyrs = New System.Windows.Forms.Label()
        Me.NumUDPascSMT = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPascSMB = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPascPMT = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPascPMB = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.NumUDPascSST = New System.Windows.Forms.NumericUpDown()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.NumUDPascSSB = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.NumUDPascADT = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NumUDPascADB = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.NumUDPascCY = New System.Windows.Forms.NumericUpDown()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.NumUDPasc3D = New System.Windows.Forms.NumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.BtnPascDflts = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.GrpBxPASCAlpha = New System.Windows.Forms.GroupBox()
        Me.RadBtnPASCAlphaDecal = New System.Windows.Forms.RadioButton()
        Me.RadBtnPASCAlphaPart = New System.Windows.Forms.RadioButton()
        Me.LblPascLibDir = New System.Windows.Forms.Label()
        Me.TxtBxPascDir = New System.Windows.Forms.TextBox()
        Me.BtnPascDir = New System.Windows.Forms.Button()
        Me.CboBxPascVer = New System.Windows.Forms.ComboBox()
        Me.LblPascVer = New System.Windows.Forms.Label()
        Me.GrpBxPads = New System.Windows.Forms.GroupBox()
        Me.GrpBxPadsAlpha = New System.Windows.Forms.GroupBox()
        Me.RadBtnPadsAlphaDecal = New System.Windows.Forms.RadioButton()
        Me.RadBtnPadsAlphaPart = New System.Windows.Forms.RadioButton()
        Me.GrpBxPadsLyrs = New System.Windows.Forms.GroupBox()
        Me.NumUDPadsPTT = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPadsRDT = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsPTT = New System.Windows.Forms.Label()
        Me.LblPadsRDT = New System.Windows.Forms.Label()
        Me.ChkBxPadsExtLyr = New System.Windows.Forms.CheckBox()
        Me.NumUDPadsSMT = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsExtLyrs = New System.Windows.Forms.Label()
        Me.NumUDPadsSMB = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPadsPMT = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPadsPMB = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPadsSST = New System.Windows.Forms.NumericUpDown()
        Me.LblPads3D = New System.Windows.Forms.Label()
        Me.NumUDPadsSSB = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsCY = New System.Windows.Forms.Label()
        Me.NumUDPadsADT = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsADB = New System.Windows.Forms.Label()
        Me.NumUDPadsADB = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsADT = New System.Windows.Forms.Label()
        Me.NumUDPadsCY = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsSSB = New System.Windows.Forms.Label()
        Me.NumUDPads3D = New System.Windows.Forms.NumericUpDown()
        Me.LblPadsSST = New System.Windows.Forms.Label()
        Me.ButtonPadsLayerDflt = New System.Windows.Forms.Button()
        Me.LblPadsPMB = New System.Windows.Forms.Label()
        Me.LblPadsSMT = New System.Windows.Forms.Label()
        Me.LblPadsPMT = New System.Windows.Forms.Label()
        Me.LblPadsSMB = New System.Windows.Forms.Label()
        Me.GrpBxPadsAutoImp = New System.Windows.Forms.GroupBox()
        Me.ChkBxPadsPType = New System.Windows.Forms.CheckBox()
        Me.PnlPadsLibName = New System.Windows.Forms.Panel()
        Me.LblPadsLib = New System.Windows.Forms.Label()
        Me.TxtBxPadsLib = New System.Windows.Forms.TextBox()
        Me.ChkBxPadsDecal = New System.Windows.Forms.CheckBox()
        Me.LblPadsDir = New System.Windows.Forms.Label()
        Me.TxtBxPadsDir = New System.Windows.Forms.TextBox()
        Me.BtnPadsDir = New System.Windows.Forms.Button()
        Me.CboBxPadsVer = New System.Windows.Forms.ComboBox()
        Me.LblPadsVer = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TxtBxBdStaDir = New System.Windows.Forms.TextBox()
        Me.TxtBxLibName = New System.Windows.Forms.TextBox()
        Me.TxtBxOrcadScrDir = New System.Windows.Forms.TextBox()
        Me.GrpBxBdSta = New System.Windows.Forms.GroupBox()
        Me.BtnBstaDflts = New System.Windows.Forms.Button()
        Me.LblBstaBot = New System.Windows.Forms.Label()
        Me.LblBstaTop = New System.Windows.Forms.Label()
        Me.TxtBxBsta3D = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaCY = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaADT = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaSST = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaPMT = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaSMB = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaSMT = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaBot = New System.Windows.Forms.TextBox()
        Me.TxtBxBstaTop = New System.Windows.Forms.TextBox()
        Me.LblBsta3D = New System.Windows.Forms.Label()
        Me.LblBstaCY = New System.Windows.Forms.Label()
        Me.LblBstaADT = New System.Windows.Forms.Label()
        Me.LblBstaSST = New System.Windows.Forms.Label()
        Me.LblBstaPMT = New System.Windows.Forms.Label()
        Me.LblBstaSMB = New System.Windows.Forms.Label()
        Me.LblBstaSMT = New System.Windows.Forms.Label()
        Me.BtnBdStaDir = New System.Windows.Forms.Button()
        Me.LblBdStaDir = New System.Windows.Forms.Label()
        Me.GrpBxExpedition = New System.Windows.Forms.GroupBox()
        Me.TxtExpPMT = New System.Windows.Forms.Label()
        Me.TxtExpCY = New System.Windows.Forms.Label()
        Me.TxtExp3D = New System.Windows.Forms.Label()
        Me.TxtExpSMT = New System.Windows.Forms.Label()
        Me.TxtExpSMB = New System.Windows.Forms.Label()
        Me.LblExp3D = New System.Windows.Forms.Label()
        Me.LblExpCY = New System.Windows.Forms.Label()
        Me.LblExpADT = New System.Windows.Forms.Label()
        Me.LblExpSST = New System.Windows.Forms.Label()
        Me.LblExpPMT = New System.Windows.Forms.Label()
        Me.LblExpSMB = New System.Windows.Forms.Label()
        Me.LblExpSMT = New System.Windows.Forms.Label()
        Me.TxtBxExpDir = New System.Windows.Forms.TextBox()
        Me.BtnExpDir = New System.Windows.Forms.Button()
        Me.LblExpDir = New System.Windows.Forms.Label()
        Me.TxtExpADT = New System.Windows.Forms.Label()
        Me.TxtExpSST = New System.Windows.Forms.Label()
        Me.GrpBxXCAM = New System.Windows.Forms.GroupBox()
        Me.TxtXCAMPMT = New System.Windows.Forms.Label()
        Me.TxtXCAMCY = New System.Windows.Forms.Label()
        Me.TxtXCAM3D = New System.Windows.Forms.Label()
        Me.TxtXCAMSMT = New System.Windows.Forms.Label()
        Me.TxtXCAMSMB = New System.Windows.Forms.Label()
        Me.LblXCAM3D = New System.Windows.Forms.Label()
        Me.LblXCAMCY = New System.Windows.Forms.Label()
        Me.LblXCAMADT = New System.Windows.Forms.Label()
        Me.LblXCAMSST = New System.Windows.Forms.Label()
        Me.LblXCAMPMT = New System.Windows.Forms.Label()
        Me.LblXCAMSSB = New System.Windows.Forms.Label()
        Me.LblXCAMSMT = New System.Windows.Forms.Label()
        Me.TxtBxXCAMDir = New System.Windows.Forms.TextBox()
        Me.BtnXCAMDir = New System.Windows.Forms.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TxtXCAMADT = New System.Windows.Forms.Label()
        Me.TxtXCAMSST = New System.Windows.Forms.Label()
        Me.PnlLibName = New System.Windows.Forms.Panel()
        Me.LblLibName = New System.Windows.Forms.Label()
        Me.TxtBxOrPSMT = New System.Windows.Forms.TextBox()
        Me.TxtBxOrPSMB = New System.Windows.Forms.TextBox()
        Me.TxtBxOrPPMT = New System.Windows.Forms.TextBox()
        Me.TxtBxOrPSST = New System.Windows.Forms.TextBox()
        Me.TxtBxOrPADT = New System.Windows.Forms.TextBox()
        Me.TxtBxOrPCY = New System.Windows.Forms.TextBox()
        Me.TxtBxOrP3D = New System.Windows.Forms.TextBox()
        Me.LblOrcadPcbVer = New System.Windows.Forms.Label()
        Me.CboBxOrcadPcbVer = New System.Windows.Forms.ComboBox()
        Me.LblOrcadPcbScrDir = New System.Windows.Forms.Label()
        Me.BtnOrcadPcbScrFileDir = New System.Windows.Forms.Button()
        Me.ChkBxOrcadPcbAutoRn = New System.Windows.Forms.CheckBox()
        Me.LblOrPSMT = New System.Windows.Forms.Label()
        Me.LblOrPSMB = New System.Windows.Forms.Label()
        Me.LblOrPPMT = New System.Windows.Forms.Label()
        Me.LblOrPSST = New System.Windows.Forms.Label()
        Me.LblOrPADT = New System.Windows.Forms.Label()
        Me.LblOrPCY = New System.Windows.Forms.Label()
        Me.LblOrP3D = New System.Windows.Forms.Label()
        Me.BtnOrPDflts = New System.Windows.Forms.Button()
        Me.ChkBxOcadPcbNoGraph = New System.Windows.Forms.CheckBox()
        Me.GrpBxOrcadPcb = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.GrpBxAllegro.SuspendLayout()
        Me.GrpBxPlb.SuspendLayout()
        Me.GrpBxCadOpt.SuspendLayout()
        Me.PnlAttrib.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLPName.SuspendLayout()
        Me.GrpBxPasc.SuspendLayout()
        Me.GrpBxPASCLyrs.SuspendLayout()
        CType(Me.NumUDPascPTT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascRDT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascPMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascPMB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascSSB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascADT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascADB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPascCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPasc3D, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxPASCAlpha.SuspendLayout()
        Me.GrpBxPads.SuspendLayout()
        Me.GrpBxPadsAlpha.SuspendLayout()
        Me.GrpBxPadsLyrs.SuspendLayout()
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
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxBdSta.SuspendLayout()
        Me.GrpBxExpedition.SuspendLayout()
        Me.GrpBxXCAM.SuspendLayout()
        Me.PnlLibName.SuspendLayout()
        Me.GrpBxOrcadPcb.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkBxEmailPlb
        '
        resources.ApplyResources(Me.ChkBxEmailPlb, "ChkBxEmailPlb")
        Me.ChkBxEmailPlb.Name = "ChkBxEmailPlb"
        Me.ChkBxEmailPlb.TabStop = False
        '
        'ChkBxWritePlb
        '
        resources.ApplyResources(Me.ChkBxWritePlb, "ChkBxWritePlb")
        Me.ChkBxWritePlb.Name = "ChkBxWritePlb"
        Me.ChkBxWritePlb.TabStop = False
        '
        'CboBxCADType
        '
        Me.CboBxCADType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxCADType, "CboBxCADType")
        Me.CboBxCADType.Name = "CboBxCADType"
        '
        'LblCadTool
        '
        resources.ApplyResources(Me.LblCadTool, "LblCadTool")
        Me.LblCadTool.Name = "LblCadTool"
        '
        'GrpBxAllegro
        '
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllNoGraph)
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllUseNewVer)
        Me.GrpBxAllegro.Controls.Add(Me.BtnAllDflts)
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllFileCase)
        Me.GrpBxAllegro.Controls.Add(Me.LblAll3D)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllCY)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllADT)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSST)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllPMT)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSMB)
        Me.GrpBxAllegro.Controls.Add(Me.LblAllSMT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllScrFileDir)
        Me.GrpBxAllegro.Controls.Add(Me.ChkBxAllRunBat)
        Me.GrpBxAllegro.Controls.Add(Me.BtnAllScrFileDir)
        Me.GrpBxAllegro.Controls.Add(Me.Label16)
        Me.GrpBxAllegro.Controls.Add(Me.CboBxAllVer)
        Me.GrpBxAllegro.Controls.Add(Me.Label18)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAll3D)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllCY)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllADT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSST)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllPMT)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSMB)
        Me.GrpBxAllegro.Controls.Add(Me.TxtBxAllSMT)
        resources.ApplyResources(Me.GrpBxAllegro, "GrpBxAllegro")
        Me.GrpBxAllegro.Name = "GrpBxAllegro"
        Me.GrpBxAllegro.TabStop = False
        '
        'ChkBxAllNoGraph
        '
        resources.ApplyResources(Me.ChkBxAllNoGraph, "ChkBxAllNoGraph")
        Me.ChkBxAllNoGraph.Name = "ChkBxAllNoGraph"
        Me.ChkBxAllNoGraph.TabStop = False
        Me.ChkBxAllNoGraph.UseVisualStyleBackColor = True
        '
        'ChkBxAllUseNewVer
        '
        Me.ChkBxAllUseNewVer.Checked = True
        Me.ChkBxAllUseNewVer.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.ChkBxAllUseNewVer, "ChkBxAllUseNewVer")
        Me.ChkBxAllUseNewVer.Name = "ChkBxAllUseNewVer"
        Me.ChkBxAllUseNewVer.TabStop = False
        Me.ChkBxAllUseNewVer.UseVisualStyleBackColor = True
        '
        'BtnAllDflts
        '
        Me.BtnAllDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.BtnAllDflts.AllowDrop = True
        resources.ApplyResources(Me.BtnAllDflts, "BtnAllDflts")
        Me.BtnAllDflts.Name = "BtnAllDflts"
        Me.BtnAllDflts.TabStop = False
        Me.BtnAllDflts.UseVisualStyleBackColor = True
        '
        'ChkBxAllFileCase
        '
        resources.ApplyResources(Me.ChkBxAllFileCase, "ChkBxAllFileCase")
        Me.ChkBxAllFileCase.Name = "ChkBxAllFileCase"
        Me.ChkBxAllFileCase.TabStop = False
        Me.ChkBxAllFileCase.UseVisualStyleBackColor = True
        '
        'LblAll3D
        '
        resources.ApplyResources(Me.LblAll3D, "LblAll3D")
        Me.LblAll3D.Name = "LblAll3D"
        '
        'LblAllCY
        '
        resources.ApplyResources(Me.LblAllCY, "LblAllCY")
        Me.LblAllCY.Name = "LblAllCY"
        '
        'LblAllADT
        '
        resources.ApplyResources(Me.LblAllADT, "LblAllADT")
        Me.LblAllADT.Name = "LblAllADT"
        '
        'LblAllSST
        '
        Me.LblAllSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblAllSST, "LblAllSST")
        Me.LblAllSST.Name = "LblAllSST"
        '
        'LblAllPMT
        '
        resources.ApplyResources(Me.LblAllPMT, "LblAllPMT")
        Me.LblAllPMT.Name = "LblAllPMT"
        '
        'LblAllSMB
        '
        resources.ApplyResources(Me.LblAllSMB, "LblAllSMB")
        Me.LblAllSMB.Name = "LblAllSMB"
        '
        'LblAllSMT
        '
        resources.ApplyResources(Me.LblAllSMT, "LblAllSMT")
        Me.LblAllSMT.Name = "LblAllSMT"
        '
        'TxtBxAllScrFileDir
        '
        resources.ApplyResources(Me.TxtBxAllScrFileDir, "TxtBxAllScrFileDir")
        Me.TxtBxAllScrFileDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAllScrFileDir, CType(resources.GetObject("TxtBxAllScrFileDir.IconPadding"), Integer))
        Me.TxtBxAllScrFileDir.Name = "TxtBxAllScrFileDir"
        Me.TxtBxAllScrFileDir.ReadOnly = True
        '
        'ChkBxAllRunBat
        '
        resources.ApplyResources(Me.ChkBxAllRunBat, "ChkBxAllRunBat")
        Me.ChkBxAllRunBat.Name = "ChkBxAllRunBat"
        Me.ChkBxAllRunBat.TabStop = False
        Me.ChkBxAllRunBat.UseVisualStyleBackColor = True
        '
        'BtnAllScrFileDir
        '
        resources.ApplyResources(Me.BtnAllScrFileDir, "BtnAllScrFileDir")
        Me.BtnAllScrFileDir.Name = "BtnAllScrFileDir"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'CboBxAllVer
        '
        Me.CboBxAllVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxAllVer, "CboBxAllVer")
        Me.CboBxAllVer.Name = "CboBxAllVer"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TxtBxAll3D
        '
        resources.ApplyResources(Me.TxtBxAll3D, "TxtBxAll3D")
        Me.TxtBxAll3D.Name = "TxtBxAll3D"
        '
        'TxtBxAllCY
        '
        resources.ApplyResources(Me.TxtBxAllCY, "TxtBxAllCY")
        Me.TxtBxAllCY.Name = "TxtBxAllCY"
        Me.TxtBxAllCY.ReadOnly = True
        '
        'TxtBxAllADT
        '
        resources.ApplyResources(Me.TxtBxAllADT, "TxtBxAllADT")
        Me.TxtBxAllADT.Name = "TxtBxAllADT"
        '
        'TxtBxAllSST
        '
        resources.ApplyResources(Me.TxtBxAllSST, "TxtBxAllSST")
        Me.TxtBxAllSST.Name = "TxtBxAllSST"
        '
        'TxtBxAllPMT
        '
        resources.ApplyResources(Me.TxtBxAllPMT, "TxtBxAllPMT")
        Me.TxtBxAllPMT.Name = "TxtBxAllPMT"
        '
        'TxtBxAllSMB
        '
        resources.ApplyResources(Me.TxtBxAllSMB, "TxtBxAllSMB")
        Me.TxtBxAllSMB.Name = "TxtBxAllSMB"
        '
        'TxtBxAllSMT
        '
        resources.ApplyResources(Me.TxtBxAllSMT, "TxtBxAllSMT")
        Me.TxtBxAllSMT.Name = "TxtBxAllSMT"
        '
        'ButtonCreateClose
        '
        Me.ButtonCreateClose.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonCreateClose, "ButtonCreateClose")
        Me.ButtonCreateClose.Name = "ButtonCreateClose"
        Me.ButtonCreateClose.TabStop = False
        Me.ButtonCreateClose.UseVisualStyleBackColor = False
        '
        'ButtonCreate
        '
        Me.ButtonCreate.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonCreate, "ButtonCreate")
        Me.ButtonCreate.Name = "ButtonCreate"
        Me.ButtonCreate.TabStop = False
        Me.ButtonCreate.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'GrpBxPlb
        '
        Me.GrpBxPlb.Controls.Add(Me.TxtBxPlbFileName)
        Me.GrpBxPlb.Controls.Add(Me.ChkBxWritePlb)
        Me.GrpBxPlb.Controls.Add(Me.BtnPlbBrowse)
        Me.GrpBxPlb.Controls.Add(Me.Label39)
        Me.GrpBxPlb.Controls.Add(Me.ChkBxEmailPlb)
        resources.ApplyResources(Me.GrpBxPlb, "GrpBxPlb")
        Me.GrpBxPlb.Name = "GrpBxPlb"
        Me.GrpBxPlb.TabStop = False
        '
        'TxtBxPlbFileName
        '
        resources.ApplyResources(Me.TxtBxPlbFileName, "TxtBxPlbFileName")
        Me.TxtBxPlbFileName.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPlbFileName, CType(resources.GetObject("TxtBxPlbFileName.IconPadding"), Integer))
        Me.TxtBxPlbFileName.Name = "TxtBxPlbFileName"
        Me.TxtBxPlbFileName.ReadOnly = True
        '
        'BtnPlbBrowse
        '
        resources.ApplyResources(Me.BtnPlbBrowse, "BtnPlbBrowse")
        Me.BtnPlbBrowse.Name = "BtnPlbBrowse"
        Me.BtnPlbBrowse.TabStop = False
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'GrpBxCadOpt
        '
        Me.GrpBxCadOpt.Controls.Add(Me.PnlAttrib)
        Me.GrpBxCadOpt.Controls.Add(Me.CboBxCADType)
        Me.GrpBxCadOpt.Controls.Add(Me.LblCadTool)
        resources.ApplyResources(Me.GrpBxCadOpt, "GrpBxCadOpt")
        Me.GrpBxCadOpt.Name = "GrpBxCadOpt"
        Me.GrpBxCadOpt.TabStop = False
        '
        'PnlAttrib
        '
        Me.PnlAttrib.Controls.Add(Me.BtnClrAttrib)
        Me.PnlAttrib.Controls.Add(Me.DataGridView1)
        Me.PnlAttrib.Controls.Add(Me.Label2)
        Me.PnlAttrib.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.PnlAttrib, "PnlAttrib")
        Me.PnlAttrib.Name = "PnlAttrib"
        '
        'BtnClrAttrib
        '
        Me.BtnClrAttrib.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.BtnClrAttrib, "BtnClrAttrib")
        Me.BtnClrAttrib.Name = "BtnClrAttrib"
        Me.BtnClrAttrib.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column3
        '
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TxtBxLPName
        '
        resources.ApplyResources(Me.TxtBxLPName, "TxtBxLPName")
        Me.TxtBxLPName.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxLPName, CType(resources.GetObject("TxtBxLPName.IconPadding"), Integer))
        Me.TxtBxLPName.Name = "TxtBxLPName"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PnlLPName
        '
        Me.PnlLPName.Controls.Add(Me.TxtBxLPName)
        Me.PnlLPName.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.PnlLPName, "PnlLPName")
        Me.PnlLPName.Name = "PnlLPName"
        '
        'GrpBxPasc
        '
        Me.GrpBxPasc.Controls.Add(Me.GrpBxPASCLyrs)
        Me.GrpBxPasc.Controls.Add(Me.GrpBxPASCAlpha)
        Me.GrpBxPasc.Controls.Add(Me.LblPascLibDir)
        Me.GrpBxPasc.Controls.Add(Me.TxtBxPascDir)
        Me.GrpBxPasc.Controls.Add(Me.BtnPascDir)
        Me.GrpBxPasc.Controls.Add(Me.CboBxPascVer)
        Me.GrpBxPasc.Controls.Add(Me.LblPascVer)
        resources.ApplyResources(Me.GrpBxPasc, "GrpBxPasc")
        Me.GrpBxPasc.Name = "GrpBxPasc"
        Me.GrpBxPasc.TabStop = False
        '
        'GrpBxPASCLyrs
        '
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascPTT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascRDT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.LblPascPTT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.LblPascRDT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.ChkBxPascExtLyr)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label31)
        Me.GrpBxPASCLyrs.Controls.Add(Me.LblPascLyrs)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascSMT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascSMB)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascPMT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascPMB)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label29)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascSST)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label30)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascSSB)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label32)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascADT)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label33)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascADB)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label34)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPascCY)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label35)
        Me.GrpBxPASCLyrs.Controls.Add(Me.NumUDPasc3D)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label36)
        Me.GrpBxPASCLyrs.Controls.Add(Me.BtnPascDflts)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label37)
        Me.GrpBxPASCLyrs.Controls.Add(Me.Label38)
        resources.ApplyResources(Me.GrpBxPASCLyrs, "GrpBxPASCLyrs")
        Me.GrpBxPASCLyrs.Name = "GrpBxPASCLyrs"
        Me.GrpBxPASCLyrs.TabStop = False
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
        'LblPascPTT
        '
        resources.ApplyResources(Me.LblPascPTT, "LblPascPTT")
        Me.LblPascPTT.Name = "LblPascPTT"
        '
        'LblPascRDT
        '
        resources.ApplyResources(Me.LblPascRDT, "LblPascRDT")
        Me.LblPascRDT.Name = "LblPascRDT"
        '
        'ChkBxPascExtLyr
        '
        resources.ApplyResources(Me.ChkBxPascExtLyr, "ChkBxPascExtLyr")
        Me.ChkBxPascExtLyr.Name = "ChkBxPascExtLyr"
        Me.ChkBxPascExtLyr.UseVisualStyleBackColor = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'LblPascLyrs
        '
        Me.LblPascLyrs.AllowDrop = True
        resources.ApplyResources(Me.LblPascLyrs, "LblPascLyrs")
        Me.LblPascLyrs.Name = "LblPascLyrs"
        '
        'NumUDPascSMT
        '
        resources.ApplyResources(Me.NumUDPascSMT, "NumUDPascSMT")
        Me.NumUDPascSMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSMT.Name = "NumUDPascSMT"
        Me.NumUDPascSMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascSMB
        '
        resources.ApplyResources(Me.NumUDPascSMB, "NumUDPascSMB")
        Me.NumUDPascSMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSMB.Name = "NumUDPascSMB"
        Me.NumUDPascSMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascPMT
        '
        resources.ApplyResources(Me.NumUDPascPMT, "NumUDPascPMT")
        Me.NumUDPascPMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascPMT.Name = "NumUDPascPMT"
        Me.NumUDPascPMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPascPMB
        '
        resources.ApplyResources(Me.NumUDPascPMB, "NumUDPascPMB")
        Me.NumUDPascPMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascPMB.Name = "NumUDPascPMB"
        Me.NumUDPascPMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'NumUDPascSST
        '
        resources.ApplyResources(Me.NumUDPascSST, "NumUDPascSST")
        Me.NumUDPascSST.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSST.Name = "NumUDPascSST"
        Me.NumUDPascSST.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'NumUDPascSSB
        '
        resources.ApplyResources(Me.NumUDPascSSB, "NumUDPascSSB")
        Me.NumUDPascSSB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascSSB.Name = "NumUDPascSSB"
        Me.NumUDPascSSB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'NumUDPascADT
        '
        resources.ApplyResources(Me.NumUDPascADT, "NumUDPascADT")
        Me.NumUDPascADT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascADT.Name = "NumUDPascADT"
        Me.NumUDPascADT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'NumUDPascADB
        '
        resources.ApplyResources(Me.NumUDPascADB, "NumUDPascADB")
        Me.NumUDPascADB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascADB.Name = "NumUDPascADB"
        Me.NumUDPascADB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'NumUDPascCY
        '
        resources.ApplyResources(Me.NumUDPascCY, "NumUDPascCY")
        Me.NumUDPascCY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPascCY.Name = "NumUDPascCY"
        Me.NumUDPascCY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'NumUDPasc3D
        '
        resources.ApplyResources(Me.NumUDPasc3D, "NumUDPasc3D")
        Me.NumUDPasc3D.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPasc3D.Name = "NumUDPasc3D"
        Me.NumUDPasc3D.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'BtnPascDflts
        '
        Me.BtnPascDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnPascDflts, "BtnPascDflts")
        Me.BtnPascDflts.Name = "BtnPascDflts"
        Me.BtnPascDflts.TabStop = False
        Me.BtnPascDflts.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'GrpBxPASCAlpha
        '
        Me.GrpBxPASCAlpha.Controls.Add(Me.RadBtnPASCAlphaDecal)
        Me.GrpBxPASCAlpha.Controls.Add(Me.RadBtnPASCAlphaPart)
        resources.ApplyResources(Me.GrpBxPASCAlpha, "GrpBxPASCAlpha")
        Me.GrpBxPASCAlpha.Name = "GrpBxPASCAlpha"
        Me.GrpBxPASCAlpha.TabStop = False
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
        'LblPascLibDir
        '
        Me.LblPascLibDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPascLibDir, "LblPascLibDir")
        Me.LblPascLibDir.Name = "LblPascLibDir"
        '
        'TxtBxPascDir
        '
        resources.ApplyResources(Me.TxtBxPascDir, "TxtBxPascDir")
        Me.TxtBxPascDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPascDir, CType(resources.GetObject("TxtBxPascDir.IconPadding"), Integer))
        Me.TxtBxPascDir.Name = "TxtBxPascDir"
        Me.TxtBxPascDir.ReadOnly = True
        '
        'BtnPascDir
        '
        resources.ApplyResources(Me.BtnPascDir, "BtnPascDir")
        Me.BtnPascDir.Name = "BtnPascDir"
        Me.BtnPascDir.TabStop = False
        '
        'CboBxPascVer
        '
        Me.CboBxPascVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPascVer, "CboBxPascVer")
        Me.CboBxPascVer.Name = "CboBxPascVer"
        '
        'LblPascVer
        '
        resources.ApplyResources(Me.LblPascVer, "LblPascVer")
        Me.LblPascVer.Name = "LblPascVer"
        '
        'GrpBxPads
        '
        Me.GrpBxPads.Controls.Add(Me.GrpBxPadsAlpha)
        Me.GrpBxPads.Controls.Add(Me.GrpBxPadsLyrs)
        Me.GrpBxPads.Controls.Add(Me.GrpBxPadsAutoImp)
        Me.GrpBxPads.Controls.Add(Me.LblPadsDir)
        Me.GrpBxPads.Controls.Add(Me.TxtBxPadsDir)
        Me.GrpBxPads.Controls.Add(Me.BtnPadsDir)
        Me.GrpBxPads.Controls.Add(Me.CboBxPadsVer)
        Me.GrpBxPads.Controls.Add(Me.LblPadsVer)
        resources.ApplyResources(Me.GrpBxPads, "GrpBxPads")
        Me.GrpBxPads.Name = "GrpBxPads"
        Me.GrpBxPads.TabStop = False
        '
        'GrpBxPadsAlpha
        '
        Me.GrpBxPadsAlpha.Controls.Add(Me.RadBtnPadsAlphaDecal)
        Me.GrpBxPadsAlpha.Controls.Add(Me.RadBtnPadsAlphaPart)
        resources.ApplyResources(Me.GrpBxPadsAlpha, "GrpBxPadsAlpha")
        Me.GrpBxPadsAlpha.Name = "GrpBxPadsAlpha"
        Me.GrpBxPadsAlpha.TabStop = False
        '
        'RadBtnPadsAlphaDecal
        '
        Me.RadBtnPadsAlphaDecal.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.RadBtnPadsAlphaDecal, "RadBtnPadsAlphaDecal")
        Me.RadBtnPadsAlphaDecal.Name = "RadBtnPadsAlphaDecal"
        Me.RadBtnPadsAlphaDecal.TabStop = True
        Me.RadBtnPadsAlphaDecal.UseVisualStyleBackColor = True
        '
        'RadBtnPadsAlphaPart
        '
        resources.ApplyResources(Me.RadBtnPadsAlphaPart, "RadBtnPadsAlphaPart")
        Me.RadBtnPadsAlphaPart.Name = "RadBtnPadsAlphaPart"
        Me.RadBtnPadsAlphaPart.TabStop = True
        Me.RadBtnPadsAlphaPart.UseVisualStyleBackColor = True
        '
        'GrpBxPadsLyrs
        '
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsPTT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsRDT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsPTT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsRDT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.ChkBxPadsExtLyr)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsSMT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsExtLyrs)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsSMB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsPMT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsPMB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsSST)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPads3D)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsSSB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsCY)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsADT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsADB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsADB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsADT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPadsCY)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsSSB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.NumUDPads3D)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsSST)
        Me.GrpBxPadsLyrs.Controls.Add(Me.ButtonPadsLayerDflt)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsPMB)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsSMT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsPMT)
        Me.GrpBxPadsLyrs.Controls.Add(Me.LblPadsSMB)
        resources.ApplyResources(Me.GrpBxPadsLyrs, "GrpBxPadsLyrs")
        Me.GrpBxPadsLyrs.Name = "GrpBxPadsLyrs"
        Me.GrpBxPadsLyrs.TabStop = False
        '
        'NumUDPadsPTT
        '
        resources.ApplyResources(Me.NumUDPadsPTT, "NumUDPadsPTT")
        Me.NumUDPadsPTT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPTT.Name = "NumUDPadsPTT"
        Me.NumUDPadsPTT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsRDT
        '
        resources.ApplyResources(Me.NumUDPadsRDT, "NumUDPadsRDT")
        Me.NumUDPadsRDT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsRDT.Name = "NumUDPadsRDT"
        Me.NumUDPadsRDT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsPTT
        '
        resources.ApplyResources(Me.LblPadsPTT, "LblPadsPTT")
        Me.LblPadsPTT.Name = "LblPadsPTT"
        '
        'LblPadsRDT
        '
        resources.ApplyResources(Me.LblPadsRDT, "LblPadsRDT")
        Me.LblPadsRDT.Name = "LblPadsRDT"
        '
        'ChkBxPadsExtLyr
        '
        resources.ApplyResources(Me.ChkBxPadsExtLyr, "ChkBxPadsExtLyr")
        Me.ChkBxPadsExtLyr.Name = "ChkBxPadsExtLyr"
        Me.ChkBxPadsExtLyr.UseVisualStyleBackColor = True
        '
        'NumUDPadsSMT
        '
        resources.ApplyResources(Me.NumUDPadsSMT, "NumUDPadsSMT")
        Me.NumUDPadsSMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSMT.Name = "NumUDPadsSMT"
        Me.NumUDPadsSMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsExtLyrs
        '
        Me.LblPadsExtLyrs.AllowDrop = True
        resources.ApplyResources(Me.LblPadsExtLyrs, "LblPadsExtLyrs")
        Me.LblPadsExtLyrs.Name = "LblPadsExtLyrs"
        '
        'NumUDPadsSMB
        '
        resources.ApplyResources(Me.NumUDPadsSMB, "NumUDPadsSMB")
        Me.NumUDPadsSMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSMB.Name = "NumUDPadsSMB"
        Me.NumUDPadsSMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsPMT
        '
        resources.ApplyResources(Me.NumUDPadsPMT, "NumUDPadsPMT")
        Me.NumUDPadsPMT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPMT.Name = "NumUDPadsPMT"
        Me.NumUDPadsPMT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsPMB
        '
        resources.ApplyResources(Me.NumUDPadsPMB, "NumUDPadsPMB")
        Me.NumUDPadsPMB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsPMB.Name = "NumUDPadsPMB"
        Me.NumUDPadsPMB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPadsSST
        '
        resources.ApplyResources(Me.NumUDPadsSST, "NumUDPadsSST")
        Me.NumUDPadsSST.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSST.Name = "NumUDPadsSST"
        Me.NumUDPadsSST.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPads3D
        '
        resources.ApplyResources(Me.LblPads3D, "LblPads3D")
        Me.LblPads3D.Name = "LblPads3D"
        '
        'NumUDPadsSSB
        '
        resources.ApplyResources(Me.NumUDPadsSSB, "NumUDPadsSSB")
        Me.NumUDPadsSSB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsSSB.Name = "NumUDPadsSSB"
        Me.NumUDPadsSSB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsCY
        '
        resources.ApplyResources(Me.LblPadsCY, "LblPadsCY")
        Me.LblPadsCY.Name = "LblPadsCY"
        '
        'NumUDPadsADT
        '
        resources.ApplyResources(Me.NumUDPadsADT, "NumUDPadsADT")
        Me.NumUDPadsADT.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsADT.Name = "NumUDPadsADT"
        Me.NumUDPadsADT.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsADB
        '
        resources.ApplyResources(Me.LblPadsADB, "LblPadsADB")
        Me.LblPadsADB.Name = "LblPadsADB"
        '
        'NumUDPadsADB
        '
        resources.ApplyResources(Me.NumUDPadsADB, "NumUDPadsADB")
        Me.NumUDPadsADB.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsADB.Name = "NumUDPadsADB"
        Me.NumUDPadsADB.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsADT
        '
        resources.ApplyResources(Me.LblPadsADT, "LblPadsADT")
        Me.LblPadsADT.Name = "LblPadsADT"
        '
        'NumUDPadsCY
        '
        resources.ApplyResources(Me.NumUDPadsCY, "NumUDPadsCY")
        Me.NumUDPadsCY.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPadsCY.Name = "NumUDPadsCY"
        Me.NumUDPadsCY.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsSSB
        '
        resources.ApplyResources(Me.LblPadsSSB, "LblPadsSSB")
        Me.LblPadsSSB.Name = "LblPadsSSB"
        '
        'NumUDPads3D
        '
        resources.ApplyResources(Me.NumUDPads3D, "NumUDPads3D")
        Me.NumUDPads3D.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDPads3D.Name = "NumUDPads3D"
        Me.NumUDPads3D.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblPadsSST
        '
        resources.ApplyResources(Me.LblPadsSST, "LblPadsSST")
        Me.LblPadsSST.Name = "LblPadsSST"
        '
        'ButtonPadsLayerDflt
        '
        Me.ButtonPadsLayerDflt.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.ButtonPadsLayerDflt, "ButtonPadsLayerDflt")
        Me.ButtonPadsLayerDflt.Name = "ButtonPadsLayerDflt"
        Me.ButtonPadsLayerDflt.TabStop = False
        Me.ButtonPadsLayerDflt.UseVisualStyleBackColor = True
        '
        'LblPadsPMB
        '
        resources.ApplyResources(Me.LblPadsPMB, "LblPadsPMB")
        Me.LblPadsPMB.Name = "LblPadsPMB"
        '
        'LblPadsSMT
        '
        resources.ApplyResources(Me.LblPadsSMT, "LblPadsSMT")
        Me.LblPadsSMT.Name = "LblPadsSMT"
        '
        'LblPadsPMT
        '
        resources.ApplyResources(Me.LblPadsPMT, "LblPadsPMT")
        Me.LblPadsPMT.Name = "LblPadsPMT"
        '
        'LblPadsSMB
        '
        resources.ApplyResources(Me.LblPadsSMB, "LblPadsSMB")
        Me.LblPadsSMB.Name = "LblPadsSMB"
        '
        'GrpBxPadsAutoImp
        '
        Me.GrpBxPadsAutoImp.Controls.Add(Me.ChkBxPadsPType)
        Me.GrpBxPadsAutoImp.Controls.Add(Me.PnlPadsLibName)
        Me.GrpBxPadsAutoImp.Controls.Add(Me.ChkBxPadsDecal)
        resources.ApplyResources(Me.GrpBxPadsAutoImp, "GrpBxPadsAutoImp")
        Me.GrpBxPadsAutoImp.Name = "GrpBxPadsAutoImp"
        Me.GrpBxPadsAutoImp.TabStop = False
        '
        'ChkBxPadsPType
        '
        resources.ApplyResources(Me.ChkBxPadsPType, "ChkBxPadsPType")
        Me.ChkBxPadsPType.Name = "ChkBxPadsPType"
        Me.ChkBxPadsPType.TabStop = False
        '
        'PnlPadsLibName
        '
        Me.PnlPadsLibName.Controls.Add(Me.LblPadsLib)
        Me.PnlPadsLibName.Controls.Add(Me.TxtBxPadsLib)
        resources.ApplyResources(Me.PnlPadsLibName, "PnlPadsLibName")
        Me.PnlPadsLibName.Name = "PnlPadsLibName"
        '
        'LblPadsLib
        '
        Me.LblPadsLib.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPadsLib, "LblPadsLib")
        Me.LblPadsLib.Name = "LblPadsLib"
        '
        'TxtBxPadsLib
        '
        resources.ApplyResources(Me.TxtBxPadsLib, "TxtBxPadsLib")
        Me.TxtBxPadsLib.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPadsLib, CType(resources.GetObject("TxtBxPadsLib.IconPadding"), Integer))
        Me.TxtBxPadsLib.Name = "TxtBxPadsLib"
        '
        'ChkBxPadsDecal
        '
        resources.ApplyResources(Me.ChkBxPadsDecal, "ChkBxPadsDecal")
        Me.ChkBxPadsDecal.Name = "ChkBxPadsDecal"
        Me.ChkBxPadsDecal.TabStop = False
        '
        'LblPadsDir
        '
        Me.LblPadsDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblPadsDir, "LblPadsDir")
        Me.LblPadsDir.Name = "LblPadsDir"
        '
        'TxtBxPadsDir
        '
        resources.ApplyResources(Me.TxtBxPadsDir, "TxtBxPadsDir")
        Me.TxtBxPadsDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxPadsDir, CType(resources.GetObject("TxtBxPadsDir.IconPadding"), Integer))
        Me.TxtBxPadsDir.Name = "TxtBxPadsDir"
        Me.TxtBxPadsDir.ReadOnly = True
        '
        'BtnPadsDir
        '
        resources.ApplyResources(Me.BtnPadsDir, "BtnPadsDir")
        Me.BtnPadsDir.Name = "BtnPadsDir"
        Me.BtnPadsDir.TabStop = False
        '
        'CboBxPadsVer
        '
        Me.CboBxPadsVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxPadsVer, "CboBxPadsVer")
        Me.CboBxPadsVer.Name = "CboBxPadsVer"
        '
        'LblPadsVer
        '
        resources.ApplyResources(Me.LblPadsVer, "LblPadsVer")
        Me.LblPadsVer.Name = "LblPadsVer"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TxtBxBdStaDir
        '
        resources.ApplyResources(Me.TxtBxBdStaDir, "TxtBxBdStaDir")
        Me.TxtBxBdStaDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxBdStaDir, CType(resources.GetObject("TxtBxBdStaDir.IconPadding"), Integer))
        Me.TxtBxBdStaDir.Name = "TxtBxBdStaDir"
        Me.TxtBxBdStaDir.ReadOnly = True
        '
        'TxtBxLibName
        '
        resources.ApplyResources(Me.TxtBxLibName, "TxtBxLibName")
        Me.TxtBxLibName.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxLibName, CType(resources.GetObject("TxtBxLibName.IconPadding"), Integer))
        Me.TxtBxLibName.Name = "TxtBxLibName"
        '
        'TxtBxOrcadScrDir
        '
        resources.ApplyResources(Me.TxtBxOrcadScrDir, "TxtBxOrcadScrDir")
        Me.TxtBxOrcadScrDir.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxOrcadScrDir, CType(resources.GetObject("TxtBxOrcadScrDir.IconPadding"), Integer))
        Me.TxtBxOrcadScrDir.Name = "TxtBxOrcadScrDir"
        Me.TxtBxOrcadScrDir.ReadOnly = True
        '
        'GrpBxBdSta
        '
        Me.GrpBxBdSta.Controls.Add(Me.BtnBstaDflts)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaBot)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaTop)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBsta3D)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaCY)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaADT)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaSST)
        Me.GrpBxBdSta.Controls.Add(Me.GroupBox1)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaPMT)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaSMB)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaSMT)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaBot)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBstaTop)
        Me.GrpBxBdSta.Controls.Add(Me.LblBsta3D)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaCY)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaADT)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaSST)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaPMT)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaSMB)
        Me.GrpBxBdSta.Controls.Add(Me.LblBstaSMT)
        Me.GrpBxBdSta.Controls.Add(Me.BtnBdStaDir)
        Me.GrpBxBdSta.Controls.Add(Me.LblBdStaDir)
        Me.GrpBxBdSta.Controls.Add(Me.TxtBxBdStaDir)
        resources.ApplyResources(Me.GrpBxBdSta, "GrpBxBdSta")
        Me.GrpBxBdSta.Name = "GrpBxBdSta"
        Me.GrpBxBdSta.TabStop = False
        '
        'BtnBstaDflts
        '
        Me.BtnBstaDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.BtnBstaDflts, "BtnBstaDflts")
        Me.BtnBstaDflts.Name = "BtnBstaDflts"
        Me.BtnBstaDflts.TabStop = False
        Me.BtnBstaDflts.UseVisualStyleBackColor = True
        '
        'LblBstaBot
        '
        resources.ApplyResources(Me.LblBstaBot, "LblBstaBot")
        Me.LblBstaBot.Name = "LblBstaBot"
        '
        'LblBstaTop
        '
        resources.ApplyResources(Me.LblBstaTop, "LblBstaTop")
        Me.LblBstaTop.Name = "LblBstaTop"
        '
        'TxtBxBsta3D
        '
        resources.ApplyResources(Me.TxtBxBsta3D, "TxtBxBsta3D")
        Me.TxtBxBsta3D.Name = "TxtBxBsta3D"
        '
        'TxtBxBstaCY
        '
        resources.ApplyResources(Me.TxtBxBstaCY, "TxtBxBstaCY")
        Me.TxtBxBstaCY.Name = "TxtBxBstaCY"
        '
        'TxtBxBstaADT
        '
        resources.ApplyResources(Me.TxtBxBstaADT, "TxtBxBstaADT")
        Me.TxtBxBstaADT.Name = "TxtBxBstaADT"
        '
        'TxtBxBstaSST
        '
        resources.ApplyResources(Me.TxtBxBstaSST, "TxtBxBstaSST")
        Me.TxtBxBstaSST.Name = "TxtBxBstaSST"
        '
        'TxtBxBstaPMT
        '
        resources.ApplyResources(Me.TxtBxBstaPMT, "TxtBxBstaPMT")
        Me.TxtBxBstaPMT.Name = "TxtBxBstaPMT"
        '
        'TxtBxBstaSMB
        '
        resources.ApplyResources(Me.TxtBxBstaSMB, "TxtBxBstaSMB")
        Me.TxtBxBstaSMB.Name = "TxtBxBstaSMB"
        '
        'TxtBxBstaSMT
        '
        resources.ApplyResources(Me.TxtBxBstaSMT, "TxtBxBstaSMT")
        Me.TxtBxBstaSMT.Name = "TxtBxBstaSMT"
        '
        'TxtBxBstaBot
        '
        resources.ApplyResources(Me.TxtBxBstaBot, "TxtBxBstaBot")
        Me.TxtBxBstaBot.Name = "TxtBxBstaBot"
        '
        'TxtBxBstaTop
        '
        resources.ApplyResources(Me.TxtBxBstaTop, "TxtBxBstaTop")
        Me.TxtBxBstaTop.Name = "TxtBxBstaTop"
        '
        'LblBsta3D
        '
        resources.ApplyResources(Me.LblBsta3D, "LblBsta3D")
        Me.LblBsta3D.Name = "LblBsta3D"
        '
        'LblBstaCY
        '
        resources.ApplyResources(Me.LblBstaCY, "LblBstaCY")
        Me.LblBstaCY.Name = "LblBstaCY"
        '
        'LblBstaADT
        '
        resources.ApplyResources(Me.LblBstaADT, "LblBstaADT")
        Me.LblBstaADT.Name = "LblBstaADT"
        '
        'LblBstaSST
        '
        Me.LblBstaSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblBstaSST, "LblBstaSST")
        Me.LblBstaSST.Name = "LblBstaSST"
        '
        'LblBstaPMT
        '
        resources.ApplyResources(Me.LblBstaPMT, "LblBstaPMT")
        Me.LblBstaPMT.Name = "LblBstaPMT"
        '
        'LblBstaSMB
        '
        resources.ApplyResources(Me.LblBstaSMB, "LblBstaSMB")
        Me.LblBstaSMB.Name = "LblBstaSMB"
        '
        'LblBstaSMT
        '
        resources.ApplyResources(Me.LblBstaSMT, "LblBstaSMT")
        Me.LblBstaSMT.Name = "LblBstaSMT"
        '
        'BtnBdStaDir
        '
        resources.ApplyResources(Me.BtnBdStaDir, "BtnBdStaDir")
        Me.BtnBdStaDir.Name = "BtnBdStaDir"
        Me.BtnBdStaDir.TabStop = False
        '
        'LblBdStaDir
        '
        resources.ApplyResources(Me.LblBdStaDir, "LblBdStaDir")
        Me.LblBdStaDir.Name = "LblBdStaDir"
        '
        'GrpBxExpedition
        '
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpPMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpCY)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExp3D)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSMB)
        Me.GrpBxExpedition.Controls.Add(Me.LblExp3D)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpCY)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpADT)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSST)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpPMT)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSMB)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpSMT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtBxExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.BtnExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.LblExpDir)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpADT)
        Me.GrpBxExpedition.Controls.Add(Me.TxtExpSST)
        resources.ApplyResources(Me.GrpBxExpedition, "GrpBxExpedition")
        Me.GrpBxExpedition.Name = "GrpBxExpedition"
        Me.GrpBxExpedition.TabStop = False
        '
        'TxtExpPMT
        '
        Me.TxtExpPMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpPMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpPMT, "TxtExpPMT")
        Me.TxtExpPMT.Name = "TxtExpPMT"
        '
        'TxtExpCY
        '
        Me.TxtExpCY.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpCY, "TxtExpCY")
        Me.TxtExpCY.Name = "TxtExpCY"
        '
        'TxtExp3D
        '
        Me.TxtExp3D.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExp3D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExp3D, "TxtExp3D")
        Me.TxtExp3D.Name = "TxtExp3D"
        '
        'TxtExpSMT
        '
        Me.TxtExpSMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSMT, "TxtExpSMT")
        Me.TxtExpSMT.Name = "TxtExpSMT"
        '
        'TxtExpSMB
        '
        Me.TxtExpSMB.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSMB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSMB, "TxtExpSMB")
        Me.TxtExpSMB.Name = "TxtExpSMB"
        '
        'LblExp3D
        '
        resources.ApplyResources(Me.LblExp3D, "LblExp3D")
        Me.LblExp3D.Name = "LblExp3D"
        '
        'LblExpCY
        '
        resources.ApplyResources(Me.LblExpCY, "LblExpCY")
        Me.LblExpCY.Name = "LblExpCY"
        '
        'LblExpADT
        '
        resources.ApplyResources(Me.LblExpADT, "LblExpADT")
        Me.LblExpADT.Name = "LblExpADT"
        '
        'LblExpSST
        '
        Me.LblExpSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblExpSST, "LblExpSST")
        Me.LblExpSST.Name = "LblExpSST"
        '
        'LblExpPMT
        '
        resources.ApplyResources(Me.LblExpPMT, "LblExpPMT")
        Me.LblExpPMT.Name = "LblExpPMT"
        '
        'LblExpSMB
        '
        resources.ApplyResources(Me.LblExpSMB, "LblExpSMB")
        Me.LblExpSMB.Name = "LblExpSMB"
        '
        'LblExpSMT
        '
        resources.ApplyResources(Me.LblExpSMT, "LblExpSMT")
        Me.LblExpSMT.Name = "LblExpSMT"
        '
        'TxtBxExpDir
        '
        resources.ApplyResources(Me.TxtBxExpDir, "TxtBxExpDir")
        Me.TxtBxExpDir.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxExpDir.Name = "TxtBxExpDir"
        Me.TxtBxExpDir.ReadOnly = True
        '
        'BtnExpDir
        '
        resources.ApplyResources(Me.BtnExpDir, "BtnExpDir")
        Me.BtnExpDir.Name = "BtnExpDir"
        '
        'LblExpDir
        '
        Me.LblExpDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblExpDir, "LblExpDir")
        Me.LblExpDir.Name = "LblExpDir"
        '
        'TxtExpADT
        '
        Me.TxtExpADT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpADT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpADT, "TxtExpADT")
        Me.TxtExpADT.Name = "TxtExpADT"
        '
        'TxtExpSST
        '
        Me.TxtExpSST.BackColor = System.Drawing.SystemColors.Control
        Me.TxtExpSST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtExpSST, "TxtExpSST")
        Me.TxtExpSST.Name = "TxtExpSST"
        '
        'GrpBxXCAM
        '
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMPMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMCY)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAM3D)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSMB)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAM3D)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMCY)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMADT)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSST)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMPMT)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSSB)
        Me.GrpBxXCAM.Controls.Add(Me.LblXCAMSMT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtBxXCAMDir)
        Me.GrpBxXCAM.Controls.Add(Me.BtnXCAMDir)
        Me.GrpBxXCAM.Controls.Add(Me.Label48)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMADT)
        Me.GrpBxXCAM.Controls.Add(Me.TxtXCAMSST)
        resources.ApplyResources(Me.GrpBxXCAM, "GrpBxXCAM")
        Me.GrpBxXCAM.Name = "GrpBxXCAM"
        Me.GrpBxXCAM.TabStop = False
        '
        'TxtXCAMPMT
        '
        Me.TxtXCAMPMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMPMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMPMT, "TxtXCAMPMT")
        Me.TxtXCAMPMT.Name = "TxtXCAMPMT"
        '
        'TxtXCAMCY
        '
        Me.TxtXCAMCY.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMCY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMCY, "TxtXCAMCY")
        Me.TxtXCAMCY.Name = "TxtXCAMCY"
        '
        'TxtXCAM3D
        '
        Me.TxtXCAM3D.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAM3D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAM3D, "TxtXCAM3D")
        Me.TxtXCAM3D.Name = "TxtXCAM3D"
        '
        'TxtXCAMSMT
        '
        Me.TxtXCAMSMT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSMT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSMT, "TxtXCAMSMT")
        Me.TxtXCAMSMT.Name = "TxtXCAMSMT"
        '
        'TxtXCAMSMB
        '
        Me.TxtXCAMSMB.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSMB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSMB, "TxtXCAMSMB")
        Me.TxtXCAMSMB.Name = "TxtXCAMSMB"
        '
        'LblXCAM3D
        '
        resources.ApplyResources(Me.LblXCAM3D, "LblXCAM3D")
        Me.LblXCAM3D.Name = "LblXCAM3D"
        '
        'LblXCAMCY
        '
        resources.ApplyResources(Me.LblXCAMCY, "LblXCAMCY")
        Me.LblXCAMCY.Name = "LblXCAMCY"
        '
        'LblXCAMADT
        '
        resources.ApplyResources(Me.LblXCAMADT, "LblXCAMADT")
        Me.LblXCAMADT.Name = "LblXCAMADT"
        '
        'LblXCAMSST
        '
        Me.LblXCAMSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblXCAMSST, "LblXCAMSST")
        Me.LblXCAMSST.Name = "LblXCAMSST"
        '
        'LblXCAMPMT
        '
        resources.ApplyResources(Me.LblXCAMPMT, "LblXCAMPMT")
        Me.LblXCAMPMT.Name = "LblXCAMPMT"
        '
        'LblXCAMSSB
        '
        resources.ApplyResources(Me.LblXCAMSSB, "LblXCAMSSB")
        Me.LblXCAMSSB.Name = "LblXCAMSSB"
        '
        'LblXCAMSMT
        '
        resources.ApplyResources(Me.LblXCAMSMT, "LblXCAMSMT")
        Me.LblXCAMSMT.Name = "LblXCAMSMT"
        '
        'TxtBxXCAMDir
        '
        resources.ApplyResources(Me.TxtBxXCAMDir, "TxtBxXCAMDir")
        Me.TxtBxXCAMDir.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxXCAMDir.Name = "TxtBxXCAMDir"
        Me.TxtBxXCAMDir.ReadOnly = True
        '
        'BtnXCAMDir
        '
        resources.ApplyResources(Me.BtnXCAMDir, "BtnXCAMDir")
        Me.BtnXCAMDir.Name = "BtnXCAMDir"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'TxtXCAMADT
        '
        Me.TxtXCAMADT.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMADT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMADT, "TxtXCAMADT")
        Me.TxtXCAMADT.Name = "TxtXCAMADT"
        '
        'TxtXCAMSST
        '
        Me.TxtXCAMSST.BackColor = System.Drawing.SystemColors.Control
        Me.TxtXCAMSST.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TxtXCAMSST, "TxtXCAMSST")
        Me.TxtXCAMSST.Name = "TxtXCAMSST"
        '
        'PnlLibName
        '
        Me.PnlLibName.Controls.Add(Me.TxtBxLibName)
        Me.PnlLibName.Controls.Add(Me.LblLibName)
        resources.ApplyResources(Me.PnlLibName, "PnlLibName")
        Me.PnlLibName.Name = "PnlLibName"
        '
        'LblLibName
        '
        Me.LblLibName.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblLibName, "LblLibName")
        Me.LblLibName.Name = "LblLibName"
        '
        'TxtBxOrPSMT
        '
        resources.ApplyResources(Me.TxtBxOrPSMT, "TxtBxOrPSMT")
        Me.TxtBxOrPSMT.Name = "TxtBxOrPSMT"
        '
        'TxtBxOrPSMB
        '
        resources.ApplyResources(Me.TxtBxOrPSMB, "TxtBxOrPSMB")
        Me.TxtBxOrPSMB.Name = "TxtBxOrPSMB"
        '
        'TxtBxOrPPMT
        '
        resources.ApplyResources(Me.TxtBxOrPPMT, "TxtBxOrPPMT")
        Me.TxtBxOrPPMT.Name = "TxtBxOrPPMT"
        '
        'TxtBxOrPSST
        '
        resources.ApplyResources(Me.TxtBxOrPSST, "TxtBxOrPSST")
        Me.TxtBxOrPSST.Name = "TxtBxOrPSST"
        '
        'TxtBxOrPADT
        '
        resources.ApplyResources(Me.TxtBxOrPADT, "TxtBxOrPADT")
        Me.TxtBxOrPADT.Name = "TxtBxOrPADT"
        '
        'TxtBxOrPCY
        '
        resources.ApplyResources(Me.TxtBxOrPCY, "TxtBxOrPCY")
        Me.TxtBxOrPCY.Name = "TxtBxOrPCY"
        '
        'TxtBxOrP3D
        '
        resources.ApplyResources(Me.TxtBxOrP3D, "TxtBxOrP3D")
        Me.TxtBxOrP3D.Name = "TxtBxOrP3D"
        '
        'LblOrcadPcbVer
        '
        resources.ApplyResources(Me.LblOrcadPcbVer, "LblOrcadPcbVer")
        Me.LblOrcadPcbVer.Name = "LblOrcadPcbVer"
        '
        'CboBxOrcadPcbVer
        '
        Me.CboBxOrcadPcbVer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxOrcadPcbVer, "CboBxOrcadPcbVer")
        Me.CboBxOrcadPcbVer.Name = "CboBxOrcadPcbVer"
        '
        'LblOrcadPcbScrDir
        '
        Me.LblOrcadPcbScrDir.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LblOrcadPcbScrDir, "LblOrcadPcbScrDir")
        Me.LblOrcadPcbScrDir.Name = "LblOrcadPcbScrDir"
        '
        'BtnOrcadPcbScrFileDir
        '
        resources.ApplyResources(Me.BtnOrcadPcbScrFileDir, "BtnOrcadPcbScrFileDir")
        Me.BtnOrcadPcbScrFileDir.Name = "BtnOrcadPcbScrFileDir"
        '
        'ChkBxOrcadPcbAutoRn
        '
        resources.ApplyResources(Me.ChkBxOrcadPcbAutoRn, "ChkBxOrcadPcbAutoRn")
        Me.ChkBxOrcadPcbAutoRn.Name = "ChkBxOrcadPcbAutoRn"
        Me.ChkBxOrcadPcbAutoRn.TabStop = False
        Me.ChkBxOrcadPcbAutoRn.UseVisualStyleBackColor = True
        '
        'LblOrPSMT
        '
        resources.ApplyResources(Me.LblOrPSMT, "LblOrPSMT")
        Me.LblOrPSMT.Name = "LblOrPSMT"
        '
        'LblOrPSMB
        '
        resources.ApplyResources(Me.LblOrPSMB, "LblOrPSMB")
        Me.LblOrPSMB.Name = "LblOrPSMB"
        '
        'LblOrPPMT
        '
        resources.ApplyResources(Me.LblOrPPMT, "LblOrPPMT")
        Me.LblOrPPMT.Name = "LblOrPPMT"
        '
        'LblOrPSST
        '
        Me.LblOrPSST.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.LblOrPSST, "LblOrPSST")
        Me.LblOrPSST.Name = "LblOrPSST"
        '
        'LblOrPADT
        '
        resources.ApplyResources(Me.LblOrPADT, "LblOrPADT")
        Me.LblOrPADT.Name = "LblOrPADT"
        '
        'LblOrPCY
        '
        resources.ApplyResources(Me.LblOrPCY, "LblOrPCY")
        Me.LblOrPCY.Name = "LblOrPCY"
        '
        'LblOrP3D
        '
        resources.ApplyResources(Me.LblOrP3D, "LblOrP3D")
        Me.LblOrP3D.Name = "LblOrP3D"
        '
        'BtnOrPDflts
        '
        Me.BtnOrPDflts.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.BtnOrPDflts.AllowDrop = True
        resources.ApplyResources(Me.BtnOrPDflts, "BtnOrPDflts")
        Me.BtnOrPDflts.Name = "BtnOrPDflts"
        Me.BtnOrPDflts.TabStop = False
        Me.BtnOrPDflts.UseVisualStyleBackColor = True
        '
        'ChkBxOcadPcbNoGraph
        '
        resources.ApplyResources(Me.ChkBxOcadPcbNoGraph, "ChkBxOcadPcbNoGraph")
        Me.ChkBxOcadPcbNoGraph.Name = "ChkBxOcadPcbNoGraph"
        Me.ChkBxOcadPcbNoGraph.TabStop = False
        Me.ChkBxOcadPcbNoGraph.UseVisualStyleBackColor = True
        '
        'GrpBxOrcadPcb
        '
        Me.GrpBxOrcadPcb.Controls.Add(Me.ChkBxOcadPcbNoGraph)
        Me.GrpBxOrcadPcb.Controls.Add(Me.BtnOrPDflts)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrP3D)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPCY)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPADT)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPSST)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPPMT)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPSMB)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrPSMT)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrcadScrDir)
        Me.GrpBxOrcadPcb.Controls.Add(Me.ChkBxOrcadPcbAutoRn)
        Me.GrpBxOrcadPcb.Controls.Add(Me.BtnOrcadPcbScrFileDir)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrcadPcbScrDir)
        Me.GrpBxOrcadPcb.Controls.Add(Me.CboBxOrcadPcbVer)
        Me.GrpBxOrcadPcb.Controls.Add(Me.LblOrcadPcbVer)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrP3D)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPCY)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPADT)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPSST)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPPMT)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPSMB)
        Me.GrpBxOrcadPcb.Controls.Add(Me.TxtBxOrPSMT)
        resources.ApplyResources(Me.GrpBxOrcadPcb, "GrpBxOrcadPcb")
        Me.GrpBxOrcadPcb.Name = "GrpBxOrcadPcb"
        Me.GrpBxOrcadPcb.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.TextBox8)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabStop = False
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Button1.AllowDrop = True
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabStop = False
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ErrorProvider1.SetIconPadding(Me.TextBox1, CType(resources.GetObject("TextBox1.IconPadding"), Integer))
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabStop = False
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        '
        'TextBox8
        '
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        '
        'WizIO
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.GrpBxCadOpt)
        Me.Controls.Add(Me.GrpBxPlb)
        Me.Controls.Add(Me.ButtonCreateClose)
        Me.Controls.Add(Me.ButtonCreate)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.PnlLibName)
        Me.Controls.Add(Me.PnlLPName)
        Me.Controls.Add(Me.GrpBxAllegro)
        Me.Controls.Add(Me.GrpBxBdSta)
        Me.Controls.Add(Me.GrpBxXCAM)
        Me.Controls.Add(Me.GrpBxExpedition)
        Me.Controls.Add(Me.GrpBxPasc)
        Me.Controls.Add(Me.GrpBxPads)
        Me.Controls.Add(Me.GrpBxOrcadPcb)
        Me.Name = "WizIO"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GrpBxAllegro.ResumeLayout(False)
        Me.GrpBxAllegro.PerformLayout()
        Me.GrpBxPlb.ResumeLayout(False)
        Me.GrpBxPlb.PerformLayout()
        Me.GrpBxCadOpt.ResumeLayout(False)
        Me.PnlAttrib.ResumeLayout(False)
        Me.PnlAttrib.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlLPName.ResumeLayout(False)
        Me.PnlLPName.PerformLayout()
        Me.GrpBxPasc.ResumeLayout(False)
        Me.GrpBxPasc.PerformLayout()
        Me.GrpBxPASCLyrs.ResumeLayout(False)
        CType(Me.NumUDPascPTT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascRDT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascPMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascPMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascSSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascADT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascADB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPascCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPasc3D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxPASCAlpha.ResumeLayout(False)
        Me.GrpBxPads.ResumeLayout(False)
        Me.GrpBxPads.PerformLayout()
        Me.GrpBxPadsAlpha.ResumeLayout(False)
        Me.GrpBxPadsLyrs.ResumeLayout(False)
        CType(Me.NumUDPadsPTT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsRDT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsPMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsPMB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsSSB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsADT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsADB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadsCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPads3D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxPadsAutoImp.ResumeLayout(False)
        Me.PnlPadsLibName.ResumeLayout(False)
        Me.PnlPadsLibName.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxBdSta.ResumeLayout(False)
        Me.GrpBxBdSta.PerformLayout()
        Me.GrpBxExpedition.ResumeLayout(False)
        Me.GrpBxExpedition.PerformLayout()
        Me.GrpBxXCAM.ResumeLayout(False)
        Me.GrpBxXCAM.PerformLayout()
        Me.PnlLibName.ResumeLayout(False)
        Me.PnlLibName.PerformLayout()
        Me.GrpBxOrcadPcb.ResumeLayout(False)
        Me.GrpBxOrcadPcb.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
