<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchQry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatchQry))
        Me.RadioButtonOrig = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDflt = New System.Windows.Forms.RadioButton()
        Me.ButtonContinue = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PanelDefaults = New System.Windows.Forms.Panel()
        Me.PanelNam = New System.Windows.Forms.Panel()
        Me.PanelSfx = New System.Windows.Forms.Panel()
        Me.TxtBxfSfx = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtBxeSfx = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RadioButtonUpdateName = New System.Windows.Forms.RadioButton()
        Me.RadioButtonNewName = New System.Windows.Forms.RadioButton()
        Me.RadioButtonKeepName = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelDesc = New System.Windows.Forms.Panel()
        Me.ChkBxDesc = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CboBxEnviron = New System.Windows.Forms.ComboBox()
        Me.PanelEnviron = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboBxFabLvl = New System.Windows.Forms.ComboBox()
        Me.ChkBxGlblEnv = New System.Windows.Forms.CheckBox()
        Me.Paneldflt = New System.Windows.Forms.Panel()
        Me.PanelHeight = New System.Windows.Forms.Panel()
        Me.ChkBxHinName = New System.Windows.Forms.CheckBox()
        Me.PanelGlobal = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkBxPadstacks = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDefaults.SuspendLayout()
        Me.PanelNam.SuspendLayout()
        Me.PanelSfx.SuspendLayout()
        Me.PanelDesc.SuspendLayout()
        Me.PanelEnviron.SuspendLayout()
        Me.Paneldflt.SuspendLayout()
        Me.PanelHeight.SuspendLayout()
        Me.PanelGlobal.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButtonOrig
        '
        resources.ApplyResources(Me.RadioButtonOrig, "RadioButtonOrig")
        Me.RadioButtonOrig.Name = "RadioButtonOrig"
        '
        'RadioButtonDflt
        '
        resources.ApplyResources(Me.RadioButtonDflt, "RadioButtonDflt")
        Me.RadioButtonDflt.Name = "RadioButtonDflt"
        '
        'ButtonContinue
        '
        resources.ApplyResources(Me.ButtonContinue, "ButtonContinue")
        Me.ButtonContinue.Name = "ButtonContinue"
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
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
        'PanelDefaults
        '
        Me.PanelDefaults.Controls.Add(Me.PanelNam)
        Me.PanelDefaults.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.PanelDefaults, "PanelDefaults")
        Me.PanelDefaults.Name = "PanelDefaults"
        '
        'PanelNam
        '
        Me.PanelNam.Controls.Add(Me.PanelSfx)
        Me.PanelNam.Controls.Add(Me.RadioButtonUpdateName)
        Me.PanelNam.Controls.Add(Me.RadioButtonNewName)
        Me.PanelNam.Controls.Add(Me.RadioButtonKeepName)
        resources.ApplyResources(Me.PanelNam, "PanelNam")
        Me.PanelNam.Name = "PanelNam"
        '
        'PanelSfx
        '
        Me.PanelSfx.Controls.Add(Me.TxtBxfSfx)
        Me.PanelSfx.Controls.Add(Me.Label6)
        Me.PanelSfx.Controls.Add(Me.Label8)
        Me.PanelSfx.Controls.Add(Me.TxtBxeSfx)
        Me.PanelSfx.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.PanelSfx, "PanelSfx")
        Me.PanelSfx.Name = "PanelSfx"
        '
        'TxtBxfSfx
        '
        Me.TxtBxfSfx.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        resources.ApplyResources(Me.TxtBxfSfx, "TxtBxfSfx")
        Me.TxtBxfSfx.Name = "TxtBxfSfx"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'TxtBxeSfx
        '
        resources.ApplyResources(Me.TxtBxeSfx, "TxtBxeSfx")
        Me.TxtBxeSfx.Name = "TxtBxeSfx"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'RadioButtonUpdateName
        '
        resources.ApplyResources(Me.RadioButtonUpdateName, "RadioButtonUpdateName")
        Me.RadioButtonUpdateName.Name = "RadioButtonUpdateName"
        '
        'RadioButtonNewName
        '
        resources.ApplyResources(Me.RadioButtonNewName, "RadioButtonNewName")
        Me.RadioButtonNewName.Name = "RadioButtonNewName"
        '
        'RadioButtonKeepName
        '
        resources.ApplyResources(Me.RadioButtonKeepName, "RadioButtonKeepName")
        Me.RadioButtonKeepName.Name = "RadioButtonKeepName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PanelDesc
        '
        Me.PanelDesc.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.PanelDesc.Controls.Add(Me.ChkBxDesc)
        resources.ApplyResources(Me.PanelDesc, "PanelDesc")
        Me.PanelDesc.Name = "PanelDesc"
        '
        'ChkBxDesc
        '
        Me.ChkBxDesc.AllowDrop = True
        resources.ApplyResources(Me.ChkBxDesc, "ChkBxDesc")
        Me.ChkBxDesc.Name = "ChkBxDesc"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'CboBxEnviron
        '
        Me.CboBxEnviron.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxEnviron, "CboBxEnviron")
        Me.CboBxEnviron.Name = "CboBxEnviron"
        '
        'PanelEnviron
        '
        Me.PanelEnviron.Controls.Add(Me.Label5)
        Me.PanelEnviron.Controls.Add(Me.Label4)
        Me.PanelEnviron.Controls.Add(Me.CboBxFabLvl)
        Me.PanelEnviron.Controls.Add(Me.ChkBxGlblEnv)
        Me.PanelEnviron.Controls.Add(Me.CboBxEnviron)
        resources.ApplyResources(Me.PanelEnviron, "PanelEnviron")
        Me.PanelEnviron.Name = "PanelEnviron"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'CboBxFabLvl
        '
        Me.CboBxFabLvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBxFabLvl.Items.AddRange(New Object() {resources.GetString("CboBxFabLvl.Items"), resources.GetString("CboBxFabLvl.Items1"), resources.GetString("CboBxFabLvl.Items2"), resources.GetString("CboBxFabLvl.Items3"), resources.GetString("CboBxFabLvl.Items4")})
        resources.ApplyResources(Me.CboBxFabLvl, "CboBxFabLvl")
        Me.CboBxFabLvl.Name = "CboBxFabLvl"
        '
        'ChkBxGlblEnv
        '
        resources.ApplyResources(Me.ChkBxGlblEnv, "ChkBxGlblEnv")
        Me.ChkBxGlblEnv.Name = "ChkBxGlblEnv"
        '
        'Paneldflt
        '
        Me.Paneldflt.Controls.Add(Me.RadioButtonOrig)
        Me.Paneldflt.Controls.Add(Me.RadioButtonDflt)
        resources.ApplyResources(Me.Paneldflt, "Paneldflt")
        Me.Paneldflt.Name = "Paneldflt"
        '
        'PanelHeight
        '
        Me.PanelHeight.Controls.Add(Me.ChkBxHinName)
        resources.ApplyResources(Me.PanelHeight, "PanelHeight")
        Me.PanelHeight.Name = "PanelHeight"
        '
        'ChkBxHinName
        '
        resources.ApplyResources(Me.ChkBxHinName, "ChkBxHinName")
        Me.ChkBxHinName.Name = "ChkBxHinName"
        '
        'PanelGlobal
        '
        Me.PanelGlobal.Controls.Add(Me.PanelEnviron)
        Me.PanelGlobal.Controls.Add(Me.PanelHeight)
        Me.PanelGlobal.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.PanelGlobal, "PanelGlobal")
        Me.PanelGlobal.Name = "PanelGlobal"
        '
        'Panel1
        '
        Me.Panel1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Panel1.Controls.Add(Me.ChkBxPadstacks)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ChkBxPadstacks
        '
        resources.ApplyResources(Me.ChkBxPadstacks, "ChkBxPadstacks")
        Me.ChkBxPadstacks.Name = "ChkBxPadstacks"
        '
        'BatchQry
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelDesc)
        Me.Controls.Add(Me.PanelGlobal)
        Me.Controls.Add(Me.PanelDefaults)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonContinue)
        Me.Controls.Add(Me.Paneldflt)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatchQry"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDefaults.ResumeLayout(False)
        Me.PanelNam.ResumeLayout(False)
        Me.PanelSfx.ResumeLayout(False)
        Me.PanelSfx.PerformLayout()
        Me.PanelDesc.ResumeLayout(False)
        Me.PanelEnviron.ResumeLayout(False)
        Me.Paneldflt.ResumeLayout(False)
        Me.PanelHeight.ResumeLayout(False)
        Me.PanelGlobal.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonContinue As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonOrig As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDflt As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonKeepName As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CboBxEnviron As System.Windows.Forms.ComboBox
    Friend WithEvents PanelDefaults As System.Windows.Forms.Panel
    Friend WithEvents PanelNam As System.Windows.Forms.Panel
    Friend WithEvents Paneldflt As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonNewName As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUpdateName As System.Windows.Forms.RadioButton
    Friend WithEvents PanelHeight As System.Windows.Forms.Panel
    Friend WithEvents PanelEnviron As System.Windows.Forms.Panel
    Friend WithEvents PanelDesc As System.Windows.Forms.Panel
    Friend WithEvents PanelSfx As System.Windows.Forms.Panel
    Friend WithEvents TxtBxeSfx As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ChkBxDesc As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxGlblEnv As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxHinName As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChkBxPadstacks As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CboBxFabLvl As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBxfSfx As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelGlobal As System.Windows.Forms.Panel
End Class
