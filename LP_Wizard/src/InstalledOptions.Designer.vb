<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstalledOptions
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
        Me.CheckBoxAutoChk = New System.Windows.Forms.CheckBox
        Me.PnlPCBM = New System.Windows.Forms.Panel
        Me.LinkLabelSupport = New System.Windows.Forms.LinkLabel
        Me.LinkLabelVisit = New System.Windows.Forms.LinkLabel
        Me.LabelOnWeb = New System.Windows.Forms.Label
        Me.CheckBoxCheckoutAll = New System.Windows.Forms.CheckBox
        Me.PanelDisplay = New System.Windows.Forms.Panel
        Me.LabelAllegroMP = New System.Windows.Forms.Label
        Me.CheckBoxAllMP = New System.Windows.Forms.CheckBox
        Me.CheckBoxOrcadPCBMP = New System.Windows.Forms.CheckBox
        Me.LabelOrcadPCBMP = New System.Windows.Forms.Label
        Me.CheckBoxBSMP = New System.Windows.Forms.CheckBox
        Me.CheckBoxExpMP = New System.Windows.Forms.CheckBox
        Me.CheckBoxPADSMP = New System.Windows.Forms.CheckBox
        Me.LabelPadsMP = New System.Windows.Forms.Label
        Me.LabelBSMP = New System.Windows.Forms.Label
        Me.LabelExpMP = New System.Windows.Forms.Label
        Me.CheckBoxOrcadPCB = New System.Windows.Forms.CheckBox
        Me.LabelOrcadPCB = New System.Windows.Forms.Label
        Me.CheckBoxAll = New System.Windows.Forms.CheckBox
        Me.CheckBoxBS = New System.Windows.Forms.CheckBox
        Me.CheckBoxExp = New System.Windows.Forms.CheckBox
        Me.CheckBoxPADS = New System.Windows.Forms.CheckBox
        Me.LabelAllegro = New System.Windows.Forms.Label
        Me.LabelPads = New System.Windows.Forms.Label
        Me.LabelBS = New System.Windows.Forms.Label
        Me.LabelExp = New System.Windows.Forms.Label
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.PnlPCBM.SuspendLayout()
        Me.PanelDisplay.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxAutoChk
        '
        Me.CheckBoxAutoChk.AutoSize = True
        Me.CheckBoxAutoChk.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAutoChk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAutoChk.Location = New System.Drawing.Point(342, 3)
        Me.CheckBoxAutoChk.Name = "CheckBoxAutoChk"
        Me.CheckBoxAutoChk.Size = New System.Drawing.Size(168, 17)
        Me.CheckBoxAutoChk.TabIndex = 2
        Me.CheckBoxAutoChk.Text = "Check web for current version"
        Me.CheckBoxAutoChk.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'PnlPCBM
        '
        Me.PnlPCBM.Controls.Add(Me.LinkLabelSupport)
        Me.PnlPCBM.Controls.Add(Me.LinkLabelVisit)
        Me.PnlPCBM.Controls.Add(Me.LabelOnWeb)
        Me.PnlPCBM.Controls.Add(Me.CheckBoxAutoChk)
        Me.PnlPCBM.Location = New System.Drawing.Point(8, 169)
        Me.PnlPCBM.Margin = New System.Windows.Forms.Padding(8, 8, 3, 3)
        Me.PnlPCBM.Name = "PnlPCBM"
        Me.PnlPCBM.Size = New System.Drawing.Size(513, 41)
        Me.PnlPCBM.TabIndex = 5
        '
        'LinkLabelSupport
        '
        Me.LinkLabelSupport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabelSupport.Location = New System.Drawing.Point(82, 16)
        Me.LinkLabelSupport.Name = "LinkLabelSupport"
        Me.LinkLabelSupport.Size = New System.Drawing.Size(154, 22)
        Me.LinkLabelSupport.TabIndex = 7
        Me.LinkLabelSupport.TabStop = True
        Me.LinkLabelSupport.Text = "http://support.vendor.example"
        Me.LinkLabelSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabelVisit
        '
        Me.LinkLabelVisit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabelVisit.Location = New System.Drawing.Point(82, 0)
        Me.LinkLabelVisit.Name = "LinkLabelVisit"
        Me.LinkLabelVisit.Size = New System.Drawing.Size(176, 16)
        Me.LinkLabelVisit.TabIndex = 6
        Me.LinkLabelVisit.TabStop = True
        Me.LinkLabelVisit.Text = "http://www.vendor.example"
        Me.LinkLabelVisit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOnWeb
        '
        Me.LabelOnWeb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOnWeb.Location = New System.Drawing.Point(2, 0)
        Me.LabelOnWeb.Name = "LabelOnWeb"
        Me.LabelOnWeb.Size = New System.Drawing.Size(72, 16)
        Me.LabelOnWeb.TabIndex = 651
        Me.LabelOnWeb.Text = "On the web:"
        Me.LabelOnWeb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxCheckoutAll
        '
        Me.CheckBoxCheckoutAll.AutoSize = True
        Me.CheckBoxCheckoutAll.Location = New System.Drawing.Point(15, 15)
        Me.CheckBoxCheckoutAll.Margin = New System.Windows.Forms.Padding(15, 15, 3, 15)
        Me.CheckBoxCheckoutAll.Name = "CheckBoxCheckoutAll"
        Me.CheckBoxCheckoutAll.Size = New System.Drawing.Size(167, 17)
        Me.CheckBoxCheckoutAll.TabIndex = 3
        Me.CheckBoxCheckoutAll.Text = "Checkout all available options"
        Me.CheckBoxCheckoutAll.UseVisualStyleBackColor = True
        '
        'PanelDisplay
        '
        Me.PanelDisplay.AutoSize = True
        Me.PanelDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelDisplay.Controls.Add(Me.LabelAllegroMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxAllMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxOrcadPCBMP)
        Me.PanelDisplay.Controls.Add(Me.LabelOrcadPCBMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxBSMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxExpMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxPADSMP)
        Me.PanelDisplay.Controls.Add(Me.LabelPadsMP)
        Me.PanelDisplay.Controls.Add(Me.LabelBSMP)
        Me.PanelDisplay.Controls.Add(Me.LabelExpMP)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxOrcadPCB)
        Me.PanelDisplay.Controls.Add(Me.LabelOrcadPCB)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxAll)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxBS)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxExp)
        Me.PanelDisplay.Controls.Add(Me.CheckBoxPADS)
        Me.PanelDisplay.Controls.Add(Me.LabelAllegro)
        Me.PanelDisplay.Controls.Add(Me.LabelPads)
        Me.PanelDisplay.Controls.Add(Me.LabelBS)
        Me.PanelDisplay.Controls.Add(Me.LabelExp)
        Me.PanelDisplay.Location = New System.Drawing.Point(10, 50)
        Me.PanelDisplay.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.PanelDisplay.Name = "PanelDisplay"
        Me.PanelDisplay.Size = New System.Drawing.Size(514, 108)
        Me.PanelDisplay.TabIndex = 60
        '
        'LabelAllegroMP
        '
        Me.LabelAllegroMP.AutoSize = True
        Me.LabelAllegroMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAllegroMP.Location = New System.Drawing.Point(437, 64)
        Me.LabelAllegroMP.Name = "LabelAllegroMP"
        Me.LabelAllegroMP.Size = New System.Drawing.Size(70, 13)
        Me.LabelAllegroMP.TabIndex = 77
        Me.LabelAllegroMP.Text = "Not Available"
        Me.LabelAllegroMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAllMP
        '
        Me.CheckBoxAllMP.AutoSize = True
        Me.CheckBoxAllMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAllMP.Location = New System.Drawing.Point(274, 63)
        Me.CheckBoxAllMP.Name = "CheckBoxAllMP"
        Me.CheckBoxAllMP.Size = New System.Drawing.Size(111, 17)
        Me.CheckBoxAllMP.TabIndex = 73
        Me.CheckBoxAllMP.Text = "Allegro (Multi-Part)"
        Me.CheckBoxAllMP.UseVisualStyleBackColor = True
        '
        'CheckBoxOrcadPCBMP
        '
        Me.CheckBoxOrcadPCBMP.AutoSize = True
        Me.CheckBoxOrcadPCBMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOrcadPCBMP.Location = New System.Drawing.Point(274, 84)
        Me.CheckBoxOrcadPCBMP.Name = "CheckBoxOrcadPCBMP"
        Me.CheckBoxOrcadPCBMP.Size = New System.Drawing.Size(166, 17)
        Me.CheckBoxOrcadPCBMP.TabIndex = 93
        Me.CheckBoxOrcadPCBMP.Text = "OrCAD PCB Editor (Multi-Part)"
        Me.CheckBoxOrcadPCBMP.UseVisualStyleBackColor = True
        '
        'LabelOrcadPCBMP
        '
        Me.LabelOrcadPCBMP.AutoSize = True
        Me.LabelOrcadPCBMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOrcadPCBMP.Location = New System.Drawing.Point(437, 85)
        Me.LabelOrcadPCBMP.Name = "LabelOrcadPCBMP"
        Me.LabelOrcadPCBMP.Size = New System.Drawing.Size(70, 13)
        Me.LabelOrcadPCBMP.TabIndex = 94
        Me.LabelOrcadPCBMP.Text = "Not Available"
        Me.LabelOrcadPCBMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxBSMP
        '
        Me.CheckBoxBSMP.AutoSize = True
        Me.CheckBoxBSMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxBSMP.Location = New System.Drawing.Point(274, 24)
        Me.CheckBoxBSMP.Name = "CheckBoxBSMP"
        Me.CheckBoxBSMP.Size = New System.Drawing.Size(143, 17)
        Me.CheckBoxBSMP.TabIndex = 74
        Me.CheckBoxBSMP.Text = "Board Station (Multi-Part)"
        Me.CheckBoxBSMP.UseVisualStyleBackColor = True
        '
        'CheckBoxExpMP
        '
        Me.CheckBoxExpMP.AutoSize = True
        Me.CheckBoxExpMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxExpMP.Location = New System.Drawing.Point(274, 5)
        Me.CheckBoxExpMP.Name = "CheckBoxExpMP"
        Me.CheckBoxExpMP.Size = New System.Drawing.Size(128, 17)
        Me.CheckBoxExpMP.TabIndex = 75
        Me.CheckBoxExpMP.Text = "Expedition (Multi-Part)"
        Me.CheckBoxExpMP.UseVisualStyleBackColor = True
        '
        'CheckBoxPADSMP
        '
        Me.CheckBoxPADSMP.AutoSize = True
        Me.CheckBoxPADSMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxPADSMP.Location = New System.Drawing.Point(274, 44)
        Me.CheckBoxPADSMP.Name = "CheckBoxPADSMP"
        Me.CheckBoxPADSMP.Size = New System.Drawing.Size(108, 17)
        Me.CheckBoxPADSMP.TabIndex = 76
        Me.CheckBoxPADSMP.Text = "PADS (Multi-Part)"
        Me.CheckBoxPADSMP.UseVisualStyleBackColor = True
        '
        'LabelPadsMP
        '
        Me.LabelPadsMP.AutoSize = True
        Me.LabelPadsMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPadsMP.Location = New System.Drawing.Point(437, 45)
        Me.LabelPadsMP.Name = "LabelPadsMP"
        Me.LabelPadsMP.Size = New System.Drawing.Size(70, 13)
        Me.LabelPadsMP.TabIndex = 80
        Me.LabelPadsMP.Text = "Not Available"
        Me.LabelPadsMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelBSMP
        '
        Me.LabelBSMP.AutoSize = True
        Me.LabelBSMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelBSMP.Location = New System.Drawing.Point(437, 25)
        Me.LabelBSMP.Name = "LabelBSMP"
        Me.LabelBSMP.Size = New System.Drawing.Size(70, 13)
        Me.LabelBSMP.TabIndex = 78
        Me.LabelBSMP.Text = "Not Available"
        Me.LabelBSMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelExpMP
        '
        Me.LabelExpMP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelExpMP.Location = New System.Drawing.Point(437, 6)
        Me.LabelExpMP.Name = "LabelExpMP"
        Me.LabelExpMP.Size = New System.Drawing.Size(70, 13)
        Me.LabelExpMP.TabIndex = 79
        Me.LabelExpMP.Text = "Not Available"
        Me.LabelExpMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOrcadPCB
        '
        Me.CheckBoxOrcadPCB.AutoSize = True
        Me.CheckBoxOrcadPCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxOrcadPCB.Location = New System.Drawing.Point(4, 84)
        Me.CheckBoxOrcadPCB.Name = "CheckBoxOrcadPCB"
        Me.CheckBoxOrcadPCB.Size = New System.Drawing.Size(113, 17)
        Me.CheckBoxOrcadPCB.TabIndex = 63
        Me.CheckBoxOrcadPCB.Text = "OrCAD PCB Editor"
        Me.CheckBoxOrcadPCB.UseVisualStyleBackColor = True
        '
        'LabelOrcadPCB
        '
        Me.LabelOrcadPCB.AutoSize = True
        Me.LabelOrcadPCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOrcadPCB.Location = New System.Drawing.Point(164, 85)
        Me.LabelOrcadPCB.Name = "LabelOrcadPCB"
        Me.LabelOrcadPCB.Size = New System.Drawing.Size(70, 13)
        Me.LabelOrcadPCB.TabIndex = 64
        Me.LabelOrcadPCB.Text = "Not Available"
        Me.LabelOrcadPCB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxAll
        '
        Me.CheckBoxAll.AutoSize = True
        Me.CheckBoxAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxAll.Location = New System.Drawing.Point(4, 64)
        Me.CheckBoxAll.Name = "CheckBoxAll"
        Me.CheckBoxAll.Size = New System.Drawing.Size(58, 17)
        Me.CheckBoxAll.TabIndex = 28
        Me.CheckBoxAll.Text = "Allegro"
        Me.CheckBoxAll.UseVisualStyleBackColor = True
        '
        'CheckBoxBS
        '
        Me.CheckBoxBS.AutoSize = True
        Me.CheckBoxBS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxBS.Location = New System.Drawing.Point(4, 24)
        Me.CheckBoxBS.Name = "CheckBoxBS"
        Me.CheckBoxBS.Size = New System.Drawing.Size(90, 17)
        Me.CheckBoxBS.TabIndex = 29
        Me.CheckBoxBS.Text = "Board Station"
        Me.CheckBoxBS.UseVisualStyleBackColor = True
        '
        'CheckBoxExp
        '
        Me.CheckBoxExp.AutoSize = True
        Me.CheckBoxExp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxExp.Location = New System.Drawing.Point(4, 4)
        Me.CheckBoxExp.Name = "CheckBoxExp"
        Me.CheckBoxExp.Size = New System.Drawing.Size(75, 17)
        Me.CheckBoxExp.TabIndex = 30
        Me.CheckBoxExp.Text = "Expedition"
        Me.CheckBoxExp.UseVisualStyleBackColor = True
        '
        'CheckBoxPADS
        '
        Me.CheckBoxPADS.AutoSize = True
        Me.CheckBoxPADS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxPADS.Location = New System.Drawing.Point(4, 44)
        Me.CheckBoxPADS.Name = "CheckBoxPADS"
        Me.CheckBoxPADS.Size = New System.Drawing.Size(55, 17)
        Me.CheckBoxPADS.TabIndex = 31
        Me.CheckBoxPADS.Text = "PADS"
        Me.CheckBoxPADS.UseVisualStyleBackColor = True
        '
        'LabelAllegro
        '
        Me.LabelAllegro.AutoSize = True
        Me.LabelAllegro.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAllegro.Location = New System.Drawing.Point(164, 65)
        Me.LabelAllegro.Name = "LabelAllegro"
        Me.LabelAllegro.Size = New System.Drawing.Size(70, 13)
        Me.LabelAllegro.TabIndex = 32
        Me.LabelAllegro.Text = "Not Available"
        Me.LabelAllegro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPads
        '
        Me.LabelPads.AutoSize = True
        Me.LabelPads.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPads.Location = New System.Drawing.Point(164, 45)
        Me.LabelPads.Name = "LabelPads"
        Me.LabelPads.Size = New System.Drawing.Size(70, 13)
        Me.LabelPads.TabIndex = 50
        Me.LabelPads.Text = "Not Available"
        Me.LabelPads.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelBS
        '
        Me.LabelBS.AutoSize = True
        Me.LabelBS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelBS.Location = New System.Drawing.Point(164, 25)
        Me.LabelBS.Name = "LabelBS"
        Me.LabelBS.Size = New System.Drawing.Size(70, 13)
        Me.LabelBS.TabIndex = 38
        Me.LabelBS.Text = "Not Available"
        Me.LabelBS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelExp
        '
        Me.LabelExp.AutoSize = True
        Me.LabelExp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelExp.Location = New System.Drawing.Point(164, 5)
        Me.LabelExp.Name = "LabelExp"
        Me.LabelExp.Size = New System.Drawing.Size(70, 13)
        Me.LabelExp.TabIndex = 44
        Me.LabelExp.Text = "Not Available"
        Me.LabelExp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.CheckBoxCheckoutAll)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelDisplay)
        Me.FlowLayoutPanel1.Controls.Add(Me.PnlPCBM)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(538, 218)
        Me.FlowLayoutPanel1.TabIndex = 61
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'InstalledOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(538, 218)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(554, 480)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(554, 240)
        Me.Name = "InstalledOptions"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Information"
        Me.PnlPCBM.ResumeLayout(False)
        Me.PnlPCBM.PerformLayout()
        Me.PanelDisplay.ResumeLayout(False)
        Me.PanelDisplay.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxAutoChk As System.Windows.Forms.CheckBox
    Friend WithEvents PnlPCBM As System.Windows.Forms.Panel
    Friend WithEvents LinkLabelSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelVisit As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelOnWeb As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCheckoutAll As System.Windows.Forms.CheckBox
    Friend WithEvents PanelDisplay As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxAll As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPADS As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAllegro As System.Windows.Forms.Label
    Friend WithEvents LabelPads As System.Windows.Forms.Label
    Friend WithEvents LabelBS As System.Windows.Forms.Label
    Friend WithEvents LabelExp As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOrcadPCB As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOrcadPCB As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOrcadPCBMP As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOrcadPCBMP As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAllMP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBSMP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpMP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPADSMP As System.Windows.Forms.CheckBox
    Friend WithEvents LabelAllegroMP As System.Windows.Forms.Label
    Friend WithEvents LabelPadsMP As System.Windows.Forms.Label
    Friend WithEvents LabelBSMP As System.Windows.Forms.Label
    Friend WithEvents LabelExpMP As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
