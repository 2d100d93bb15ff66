<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HoleCalc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HoleCalc))
        Me.GrpBxHdwr = New System.Windows.Forms.GroupBox
        Me.PnlFit = New System.Windows.Forms.Panel
        Me.CboBxFit = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PnlSize = New System.Windows.Forms.Panel
        Me.CboBxSize = New System.Windows.Forms.ComboBox
        Me.LblSize = New System.Windows.Forms.Label
        Me.PnlType = New System.Windows.Forms.Panel
        Me.CboBxType = New System.Windows.Forms.ComboBox
        Me.LblType = New System.Windows.Forms.Label
        Me.GRpBxCalc = New System.Windows.Forms.GroupBox
        Me.PnlHoleDia = New System.Windows.Forms.Panel
        Me.LblMtgHdwrDia = New System.Windows.Forms.Label
        Me.TxtBxMtgHdwrDia = New System.Windows.Forms.TextBox
        Me.CboBxUnits = New System.Windows.Forms.ComboBox
        Me.LblUnits = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GrpBxHdwr.SuspendLayout()
        Me.PnlFit.SuspendLayout()
        Me.PnlSize.SuspendLayout()
        Me.PnlType.SuspendLayout()
        Me.GRpBxCalc.SuspendLayout()
        Me.PnlHoleDia.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrpBxHdwr
        '
        Me.GrpBxHdwr.Controls.Add(Me.PnlFit)
        Me.GrpBxHdwr.Controls.Add(Me.PnlSize)
        Me.GrpBxHdwr.Controls.Add(Me.PnlType)
        resources.ApplyResources(Me.GrpBxHdwr, "GrpBxHdwr")
        Me.GrpBxHdwr.Name = "GrpBxHdwr"
        Me.GrpBxHdwr.TabStop = False
        '
        'PnlFit
        '
        Me.PnlFit.Controls.Add(Me.CboBxFit)
        Me.PnlFit.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.PnlFit, "PnlFit")
        Me.PnlFit.Name = "PnlFit"
        '
        'CboBxFit
        '
        Me.CboBxFit.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.CboBxFit.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("CboBxFit.AutoCompleteCustomSource"), resources.GetString("CboBxFit.AutoCompleteCustomSource1")})
        Me.CboBxFit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxFit, "CboBxFit")
        Me.CboBxFit.Items.AddRange(New Object() {resources.GetString("CboBxFit.Items"), resources.GetString("CboBxFit.Items1"), resources.GetString("CboBxFit.Items2"), resources.GetString("CboBxFit.Items3"), resources.GetString("CboBxFit.Items4"), resources.GetString("CboBxFit.Items5")})
        Me.CboBxFit.Name = "CboBxFit"
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PnlSize
        '
        Me.PnlSize.Controls.Add(Me.CboBxSize)
        Me.PnlSize.Controls.Add(Me.LblSize)
        resources.ApplyResources(Me.PnlSize, "PnlSize")
        Me.PnlSize.Name = "PnlSize"
        '
        'CboBxSize
        '
        Me.CboBxSize.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ErrorProvider1.SetIconPadding(Me.CboBxSize, CType(resources.GetObject("CboBxSize.IconPadding"), Integer))
        resources.ApplyResources(Me.CboBxSize, "CboBxSize")
        Me.CboBxSize.Name = "CboBxSize"
        '
        'LblSize
        '
        Me.LblSize.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LblSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblSize, "LblSize")
        Me.LblSize.Name = "LblSize"
        '
        'PnlType
        '
        Me.PnlType.Controls.Add(Me.CboBxType)
        Me.PnlType.Controls.Add(Me.LblType)
        resources.ApplyResources(Me.PnlType, "PnlType")
        Me.PnlType.Name = "PnlType"
        '
        'CboBxType
        '
        Me.CboBxType.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("CboBxType.AutoCompleteCustomSource"), resources.GetString("CboBxType.AutoCompleteCustomSource1"), resources.GetString("CboBxType.AutoCompleteCustomSource2"), resources.GetString("CboBxType.AutoCompleteCustomSource3")})
        Me.CboBxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxType, "CboBxType")
        Me.CboBxType.Items.AddRange(New Object() {resources.GetString("CboBxType.Items"), resources.GetString("CboBxType.Items1"), resources.GetString("CboBxType.Items2"), resources.GetString("CboBxType.Items3")})
        Me.CboBxType.Name = "CboBxType"
        '
        'LblType
        '
        Me.LblType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblType, "LblType")
        Me.LblType.Name = "LblType"
        '
        'GRpBxCalc
        '
        Me.GRpBxCalc.Controls.Add(Me.PnlHoleDia)
        resources.ApplyResources(Me.GRpBxCalc, "GRpBxCalc")
        Me.GRpBxCalc.Name = "GRpBxCalc"
        Me.GRpBxCalc.TabStop = False
        '
        'PnlHoleDia
        '
        Me.PnlHoleDia.Controls.Add(Me.LblMtgHdwrDia)
        Me.PnlHoleDia.Controls.Add(Me.TxtBxMtgHdwrDia)
        resources.ApplyResources(Me.PnlHoleDia, "PnlHoleDia")
        Me.PnlHoleDia.Name = "PnlHoleDia"
        '
        'LblMtgHdwrDia
        '
        Me.LblMtgHdwrDia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblMtgHdwrDia, "LblMtgHdwrDia")
        Me.LblMtgHdwrDia.Name = "LblMtgHdwrDia"
        '
        'TxtBxMtgHdwrDia
        '
        Me.TxtBxMtgHdwrDia.AllowDrop = True
        Me.TxtBxMtgHdwrDia.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.TxtBxMtgHdwrDia, "TxtBxMtgHdwrDia")
        Me.TxtBxMtgHdwrDia.Name = "TxtBxMtgHdwrDia"
        Me.TxtBxMtgHdwrDia.ReadOnly = True
        '
        'CboBxUnits
        '
        Me.CboBxUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CboBxUnits, "CboBxUnits")
        Me.CboBxUnits.Items.AddRange(New Object() {resources.GetString("CboBxUnits.Items"), resources.GetString("CboBxUnits.Items1"), resources.GetString("CboBxUnits.Items2"), resources.GetString("CboBxUnits.Items3")})
        Me.CboBxUnits.Name = "CboBxUnits"
        '
        'LblUnits
        '
        Me.LblUnits.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LblUnits, "LblUnits")
        Me.LblUnits.Name = "LblUnits"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'HoleCalc
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpBxHdwr)
        Me.Controls.Add(Me.GRpBxCalc)
        Me.Controls.Add(Me.CboBxUnits)
        Me.Controls.Add(Me.LblUnits)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HoleCalc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.GrpBxHdwr.ResumeLayout(False)
        Me.PnlFit.ResumeLayout(False)
        Me.PnlSize.ResumeLayout(False)
        Me.PnlType.ResumeLayout(False)
        Me.GRpBxCalc.ResumeLayout(False)
        Me.PnlHoleDia.ResumeLayout(False)
        Me.PnlHoleDia.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpBxHdwr As System.Windows.Forms.GroupBox
    Friend WithEvents PnlFit As System.Windows.Forms.Panel
    Friend WithEvents CboBxFit As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PnlSize As System.Windows.Forms.Panel
    Friend WithEvents CboBxSize As System.Windows.Forms.ComboBox
    Friend WithEvents LblSize As System.Windows.Forms.Label
    Friend WithEvents PnlType As System.Windows.Forms.Panel
    Friend WithEvents CboBxType As System.Windows.Forms.ComboBox
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents GRpBxCalc As System.Windows.Forms.GroupBox
    Friend WithEvents PnlHoleDia As System.Windows.Forms.Panel
    Friend WithEvents LblMtgHdwrDia As System.Windows.Forms.Label
    Friend WithEvents TxtBxMtgHdwrDia As System.Windows.Forms.TextBox
    Friend WithEvents CboBxUnits As System.Windows.Forms.ComboBox
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
