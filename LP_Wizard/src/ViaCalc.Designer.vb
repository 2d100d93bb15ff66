<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViaCalc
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViaCalc))
        Me.LabelBGAViaPadSize = New System.Windows.Forms.Label()
        Me.txtBGAViaPadSize = New System.Windows.Forms.Label()
        Me.LabelBGASpace = New System.Windows.Forms.Label()
        Me.LabelBGAPad = New System.Windows.Forms.Label()
        Me.LabelBGAPitch = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelViaGrid = New System.Windows.Forms.Label()
        Me.LabelTraceWidth = New System.Windows.Forms.Label()
        Me.LabelNoTraces = New System.Windows.Forms.Label()
        Me.LabelUnits = New System.Windows.Forms.Label()
        Me.GroupBoxPadStack = New System.Windows.Forms.GroupBox()
        Me.TextBoxViaName = New System.Windows.Forms.TextBox()
        Me.ButtonImport = New System.Windows.Forms.Button()
        Me.LabelSoldermask = New System.Windows.Forms.Label()
        Me.txtSoldermask = New System.Windows.Forms.Label()
        Me.LabelSpokeWidth = New System.Windows.Forms.Label()
        Me.txtSpokeWidth = New System.Windows.Forms.Label()
        Me.txtThermalOD = New System.Windows.Forms.Label()
        Me.txtThermalID = New System.Windows.Forms.Label()
        Me.txtViaPadSize = New System.Windows.Forms.Label()
        Me.txtAntiPad = New System.Windows.Forms.Label()
        Me.LabelThermalOD = New System.Windows.Forms.Label()
        Me.LabelThermalID = New System.Windows.Forms.Label()
        Me.LabelAntiPad = New System.Windows.Forms.Label()
        Me.LabelPad = New System.Windows.Forms.Label()
        Me.LabelViaName = New System.Windows.Forms.Label()
        Me.LabelFinishedHole = New System.Windows.Forms.Label()
        Me.txtFinishedHole = New System.Windows.Forms.Label()
        Me.GroupBoxStatistics = New System.Windows.Forms.GroupBox()
        Me.LabelPowerCapacity = New System.Windows.Forms.Label()
        Me.txtAspectRatio = New System.Windows.Forms.Label()
        Me.LabelMaxPCBThick = New System.Windows.Forms.Label()
        Me.LabelCurrentmA = New System.Windows.Forms.Label()
        Me.LabelAspectRatio = New System.Windows.Forms.Label()
        Me.LabelPCBThickness = New System.Windows.Forms.Label()
        Me.LabelViasReqd = New System.Windows.Forms.Label()
        Me.txtViasReq = New System.Windows.Forms.Label()
        Me.TextBoxMA = New System.Windows.Forms.TextBox()
        Me.TextBoxDrillSet = New System.Windows.Forms.TextBox()
        Me.GroupBoxViewer = New System.Windows.Forms.GroupBox()
        Me.ButtonValid = New System.Windows.Forms.Button()
        Me.LabelPadSize = New System.Windows.Forms.Label()
        Me.PictureBoxViewer = New System.Windows.Forms.PictureBox()
        Me.GroupBoxApp = New System.Windows.Forms.GroupBox()
        Me.NumUDViaGrid = New System.Windows.Forms.NumericUpDown()
        Me.NumUDSpaceWidth = New System.Windows.Forms.NumericUpDown()
        Me.NumUDTraceWidth = New System.Windows.Forms.NumericUpDown()
        Me.NumUDNoTraces = New System.Windows.Forms.NumericUpDown()
        Me.GroupBoxBGACalc = New System.Windows.Forms.GroupBox()
        Me.NumUDPad2ViaSp = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPadDia = New System.Windows.Forms.NumericUpDown()
        Me.NumUDPitch = New System.Windows.Forms.NumericUpDown()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CbobxUnits = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxPadStack.SuspendLayout()
        Me.GroupBoxStatistics.SuspendLayout()
        Me.GroupBoxViewer.SuspendLayout()
        CType(Me.PictureBoxViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxApp.SuspendLayout()
        CType(Me.NumUDViaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDSpaceWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDTraceWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDNoTraces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxBGACalc.SuspendLayout()
        CType(Me.NumUDPad2ViaSp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPadDia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumUDPitch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelBGAViaPadSize
        '
        resources.ApplyResources(Me.LabelBGAViaPadSize, "LabelBGAViaPadSize")
        Me.LabelBGAViaPadSize.Name = "LabelBGAViaPadSize"
        '
        'txtBGAViaPadSize
        '
        Me.txtBGAViaPadSize.BackColor = System.Drawing.SystemColors.Info
        Me.txtBGAViaPadSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtBGAViaPadSize, "txtBGAViaPadSize")
        Me.txtBGAViaPadSize.Name = "txtBGAViaPadSize"
        '
        'LabelBGASpace
        '
        resources.ApplyResources(Me.LabelBGASpace, "LabelBGASpace")
        Me.LabelBGASpace.Name = "LabelBGASpace"
        '
        'LabelBGAPad
        '
        resources.ApplyResources(Me.LabelBGAPad, "LabelBGAPad")
        Me.LabelBGAPad.Name = "LabelBGAPad"
        '
        'LabelBGAPitch
        '
        resources.ApplyResources(Me.LabelBGAPitch, "LabelBGAPitch")
        Me.LabelBGAPitch.Name = "LabelBGAPitch"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'LabelViaGrid
        '
        resources.ApplyResources(Me.LabelViaGrid, "LabelViaGrid")
        Me.LabelViaGrid.Name = "LabelViaGrid"
        '
        'LabelTraceWidth
        '
        resources.ApplyResources(Me.LabelTraceWidth, "LabelTraceWidth")
        Me.LabelTraceWidth.Name = "LabelTraceWidth"
        '
        'LabelNoTraces
        '
        resources.ApplyResources(Me.LabelNoTraces, "LabelNoTraces")
        Me.LabelNoTraces.Name = "LabelNoTraces"
        '
        'LabelUnits
        '
        resources.ApplyResources(Me.LabelUnits, "LabelUnits")
        Me.LabelUnits.Name = "LabelUnits"
        '
        'GroupBoxPadStack
        '
        Me.GroupBoxPadStack.Controls.Add(Me.TextBoxViaName)
        Me.GroupBoxPadStack.Controls.Add(Me.ButtonImport)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelSoldermask)
        Me.GroupBoxPadStack.Controls.Add(Me.txtSoldermask)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelSpokeWidth)
        Me.GroupBoxPadStack.Controls.Add(Me.txtSpokeWidth)
        Me.GroupBoxPadStack.Controls.Add(Me.txtThermalOD)
        Me.GroupBoxPadStack.Controls.Add(Me.txtThermalID)
        Me.GroupBoxPadStack.Controls.Add(Me.txtViaPadSize)
        Me.GroupBoxPadStack.Controls.Add(Me.txtAntiPad)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelThermalOD)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelThermalID)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelAntiPad)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelPad)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelViaName)
        Me.GroupBoxPadStack.Controls.Add(Me.LabelFinishedHole)
        Me.GroupBoxPadStack.Controls.Add(Me.txtFinishedHole)
        resources.ApplyResources(Me.GroupBoxPadStack, "GroupBoxPadStack")
        Me.GroupBoxPadStack.Name = "GroupBoxPadStack"
        Me.GroupBoxPadStack.TabStop = False
        '
        'TextBoxViaName
        '
        Me.ErrorProvider1.SetIconPadding(Me.TextBoxViaName, CType(resources.GetObject("TextBoxViaName.IconPadding"), Integer))
        resources.ApplyResources(Me.TextBoxViaName, "TextBoxViaName")
        Me.TextBoxViaName.Name = "TextBoxViaName"
        '
        'ButtonImport
        '
        resources.ApplyResources(Me.ButtonImport, "ButtonImport")
        Me.ButtonImport.Name = "ButtonImport"
        '
        'LabelSoldermask
        '
        resources.ApplyResources(Me.LabelSoldermask, "LabelSoldermask")
        Me.LabelSoldermask.Name = "LabelSoldermask"
        '
        'txtSoldermask
        '
        Me.txtSoldermask.BackColor = System.Drawing.SystemColors.Info
        Me.txtSoldermask.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtSoldermask, "txtSoldermask")
        Me.txtSoldermask.Name = "txtSoldermask"
        '
        'LabelSpokeWidth
        '
        resources.ApplyResources(Me.LabelSpokeWidth, "LabelSpokeWidth")
        Me.LabelSpokeWidth.Name = "LabelSpokeWidth"
        '
        'txtSpokeWidth
        '
        Me.txtSpokeWidth.BackColor = System.Drawing.SystemColors.Info
        Me.txtSpokeWidth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtSpokeWidth, "txtSpokeWidth")
        Me.txtSpokeWidth.Name = "txtSpokeWidth"
        '
        'txtThermalOD
        '
        Me.txtThermalOD.BackColor = System.Drawing.SystemColors.Info
        Me.txtThermalOD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtThermalOD, "txtThermalOD")
        Me.txtThermalOD.Name = "txtThermalOD"
        '
        'txtThermalID
        '
        Me.txtThermalID.BackColor = System.Drawing.SystemColors.Info
        Me.txtThermalID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtThermalID, "txtThermalID")
        Me.txtThermalID.Name = "txtThermalID"
        '
        'txtViaPadSize
        '
        Me.txtViaPadSize.BackColor = System.Drawing.SystemColors.Info
        Me.txtViaPadSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtViaPadSize, "txtViaPadSize")
        Me.txtViaPadSize.Name = "txtViaPadSize"
        '
        'txtAntiPad
        '
        Me.txtAntiPad.BackColor = System.Drawing.SystemColors.Info
        Me.txtAntiPad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtAntiPad, "txtAntiPad")
        Me.txtAntiPad.Name = "txtAntiPad"
        '
        'LabelThermalOD
        '
        resources.ApplyResources(Me.LabelThermalOD, "LabelThermalOD")
        Me.LabelThermalOD.Name = "LabelThermalOD"
        '
        'LabelThermalID
        '
        resources.ApplyResources(Me.LabelThermalID, "LabelThermalID")
        Me.LabelThermalID.Name = "LabelThermalID"
        '
        'LabelAntiPad
        '
        resources.ApplyResources(Me.LabelAntiPad, "LabelAntiPad")
        Me.LabelAntiPad.Name = "LabelAntiPad"
        '
        'LabelPad
        '
        resources.ApplyResources(Me.LabelPad, "LabelPad")
        Me.LabelPad.Name = "LabelPad"
        '
        'LabelViaName
        '
        resources.ApplyResources(Me.LabelViaName, "LabelViaName")
        Me.LabelViaName.Name = "LabelViaName"
        '
        'LabelFinishedHole
        '
        resources.ApplyResources(Me.LabelFinishedHole, "LabelFinishedHole")
        Me.LabelFinishedHole.Name = "LabelFinishedHole"
        '
        'txtFinishedHole
        '
        Me.txtFinishedHole.BackColor = System.Drawing.SystemColors.Info
        Me.txtFinishedHole.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtFinishedHole, "txtFinishedHole")
        Me.txtFinishedHole.Name = "txtFinishedHole"
        '
        'GroupBoxStatistics
        '
        Me.GroupBoxStatistics.Controls.Add(Me.LabelPowerCapacity)
        Me.GroupBoxStatistics.Controls.Add(Me.txtAspectRatio)
        Me.GroupBoxStatistics.Controls.Add(Me.LabelMaxPCBThick)
        Me.GroupBoxStatistics.Controls.Add(Me.LabelCurrentmA)
        Me.GroupBoxStatistics.Controls.Add(Me.LabelAspectRatio)
        Me.GroupBoxStatistics.Controls.Add(Me.LabelPCBThickness)
        Me.GroupBoxStatistics.Controls.Add(Me.LabelViasReqd)
        Me.GroupBoxStatistics.Controls.Add(Me.txtViasReq)
        Me.GroupBoxStatistics.Controls.Add(Me.TextBoxMA)
        Me.GroupBoxStatistics.Controls.Add(Me.TextBoxDrillSet)
        resources.ApplyResources(Me.GroupBoxStatistics, "GroupBoxStatistics")
        Me.GroupBoxStatistics.Name = "GroupBoxStatistics"
        Me.GroupBoxStatistics.TabStop = False
        '
        'LabelPowerCapacity
        '
        resources.ApplyResources(Me.LabelPowerCapacity, "LabelPowerCapacity")
        Me.LabelPowerCapacity.Name = "LabelPowerCapacity"
        '
        'txtAspectRatio
        '
        Me.txtAspectRatio.BackColor = System.Drawing.SystemColors.Info
        Me.txtAspectRatio.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtAspectRatio, "txtAspectRatio")
        Me.txtAspectRatio.Name = "txtAspectRatio"
        '
        'LabelMaxPCBThick
        '
        resources.ApplyResources(Me.LabelMaxPCBThick, "LabelMaxPCBThick")
        Me.LabelMaxPCBThick.Name = "LabelMaxPCBThick"
        '
        'LabelCurrentmA
        '
        resources.ApplyResources(Me.LabelCurrentmA, "LabelCurrentmA")
        Me.LabelCurrentmA.Name = "LabelCurrentmA"
        '
        'LabelAspectRatio
        '
        resources.ApplyResources(Me.LabelAspectRatio, "LabelAspectRatio")
        Me.LabelAspectRatio.Name = "LabelAspectRatio"
        '
        'LabelPCBThickness
        '
        resources.ApplyResources(Me.LabelPCBThickness, "LabelPCBThickness")
        Me.LabelPCBThickness.Name = "LabelPCBThickness"
        '
        'LabelViasReqd
        '
        resources.ApplyResources(Me.LabelViasReqd, "LabelViasReqd")
        Me.LabelViasReqd.Name = "LabelViasReqd"
        '
        'txtViasReq
        '
        Me.txtViasReq.BackColor = System.Drawing.SystemColors.Info
        Me.txtViasReq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.txtViasReq, "txtViasReq")
        Me.txtViasReq.Name = "txtViasReq"
        '
        'TextBoxMA
        '
        resources.ApplyResources(Me.TextBoxMA, "TextBoxMA")
        Me.TextBoxMA.Name = "TextBoxMA"
        '
        'TextBoxDrillSet
        '
        resources.ApplyResources(Me.TextBoxDrillSet, "TextBoxDrillSet")
        Me.TextBoxDrillSet.Name = "TextBoxDrillSet"
        '
        'GroupBoxViewer
        '
        Me.GroupBoxViewer.Controls.Add(Me.ButtonValid)
        Me.GroupBoxViewer.Controls.Add(Me.LabelPadSize)
        Me.GroupBoxViewer.Controls.Add(Me.PictureBoxViewer)
        resources.ApplyResources(Me.GroupBoxViewer, "GroupBoxViewer")
        Me.GroupBoxViewer.Name = "GroupBoxViewer"
        Me.GroupBoxViewer.TabStop = False
        '
        'ButtonValid
        '
        Me.ButtonValid.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.ButtonValid, "ButtonValid")
        Me.ButtonValid.Name = "ButtonValid"
        Me.ButtonValid.UseVisualStyleBackColor = False
        '
        'LabelPadSize
        '
        Me.LabelPadSize.BackColor = System.Drawing.Color.Yellow
        Me.LabelPadSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelPadSize, "LabelPadSize")
        Me.LabelPadSize.ForeColor = System.Drawing.Color.Black
        Me.LabelPadSize.Name = "LabelPadSize"
        '
        'PictureBoxViewer
        '
        Me.PictureBoxViewer.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.PictureBoxViewer, "PictureBoxViewer")
        Me.PictureBoxViewer.Name = "PictureBoxViewer"
        Me.PictureBoxViewer.TabStop = False
        '
        'GroupBoxApp
        '
        Me.GroupBoxApp.Controls.Add(Me.NumUDViaGrid)
        Me.GroupBoxApp.Controls.Add(Me.NumUDSpaceWidth)
        Me.GroupBoxApp.Controls.Add(Me.NumUDTraceWidth)
        Me.GroupBoxApp.Controls.Add(Me.Label2)
        Me.GroupBoxApp.Controls.Add(Me.LabelViaGrid)
        Me.GroupBoxApp.Controls.Add(Me.LabelTraceWidth)
        Me.GroupBoxApp.Controls.Add(Me.LabelNoTraces)
        Me.GroupBoxApp.Controls.Add(Me.NumUDNoTraces)
        resources.ApplyResources(Me.GroupBoxApp, "GroupBoxApp")
        Me.GroupBoxApp.Name = "GroupBoxApp"
        Me.GroupBoxApp.TabStop = False
        '
        'NumUDViaGrid
        '
        Me.NumUDViaGrid.DecimalPlaces = 2
        Me.NumUDViaGrid.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.NumUDViaGrid, "NumUDViaGrid")
        Me.NumUDViaGrid.Maximum = New Decimal(New Integer() {25, 0, 0, 65536})
        Me.NumUDViaGrid.Minimum = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.NumUDViaGrid.Name = "NumUDViaGrid"
        Me.NumUDViaGrid.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDSpaceWidth
        '
        Me.NumUDSpaceWidth.DecimalPlaces = 2
        Me.NumUDSpaceWidth.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.NumUDSpaceWidth, "NumUDSpaceWidth")
        Me.NumUDSpaceWidth.Maximum = New Decimal(New Integer() {25, 0, 0, 65536})
        Me.NumUDSpaceWidth.Minimum = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.NumUDSpaceWidth.Name = "NumUDSpaceWidth"
        Me.NumUDSpaceWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDTraceWidth
        '
        Me.NumUDTraceWidth.DecimalPlaces = 2
        Me.NumUDTraceWidth.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.NumUDTraceWidth, "NumUDTraceWidth")
        Me.NumUDTraceWidth.Maximum = New Decimal(New Integer() {25, 0, 0, 65536})
        Me.NumUDTraceWidth.Minimum = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.NumUDTraceWidth.Name = "NumUDTraceWidth"
        Me.NumUDTraceWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDNoTraces
        '
        resources.ApplyResources(Me.NumUDNoTraces, "NumUDNoTraces")
        Me.NumUDNoTraces.Maximum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.NumUDNoTraces.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumUDNoTraces.Name = "NumUDNoTraces"
        Me.NumUDNoTraces.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBoxBGACalc
        '
        Me.GroupBoxBGACalc.Controls.Add(Me.Label1)
        Me.GroupBoxBGACalc.Controls.Add(Me.NumUDPad2ViaSp)
        Me.GroupBoxBGACalc.Controls.Add(Me.NumUDPadDia)
        Me.GroupBoxBGACalc.Controls.Add(Me.NumUDPitch)
        Me.GroupBoxBGACalc.Controls.Add(Me.LabelBGAViaPadSize)
        Me.GroupBoxBGACalc.Controls.Add(Me.txtBGAViaPadSize)
        Me.GroupBoxBGACalc.Controls.Add(Me.LabelBGASpace)
        Me.GroupBoxBGACalc.Controls.Add(Me.LabelBGAPad)
        Me.GroupBoxBGACalc.Controls.Add(Me.LabelBGAPitch)
        resources.ApplyResources(Me.GroupBoxBGACalc, "GroupBoxBGACalc")
        Me.GroupBoxBGACalc.Name = "GroupBoxBGACalc"
        Me.GroupBoxBGACalc.TabStop = False
        '
        'NumUDPad2ViaSp
        '
        Me.NumUDPad2ViaSp.DecimalPlaces = 3
        Me.NumUDPad2ViaSp.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        resources.ApplyResources(Me.NumUDPad2ViaSp, "NumUDPad2ViaSp")
        Me.NumUDPad2ViaSp.Maximum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumUDPad2ViaSp.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumUDPad2ViaSp.Name = "NumUDPad2ViaSp"
        Me.NumUDPad2ViaSp.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'NumUDPadDia
        '
        Me.NumUDPadDia.DecimalPlaces = 3
        Me.NumUDPadDia.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        resources.ApplyResources(Me.NumUDPadDia, "NumUDPadDia")
        Me.NumUDPadDia.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumUDPadDia.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumUDPadDia.Name = "NumUDPadDia"
        Me.NumUDPadDia.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumUDPitch
        '
        Me.NumUDPitch.DecimalPlaces = 3
        Me.NumUDPitch.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        resources.ApplyResources(Me.NumUDPitch, "NumUDPitch")
        Me.NumUDPitch.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumUDPitch.Minimum = New Decimal(New Integer() {3, 0, 0, 65536})
        Me.NumUDPitch.Name = "NumUDPitch"
        Me.NumUDPitch.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CbobxUnits
        '
        Me.CbobxUnits.FormattingEnabled = True
        resources.ApplyResources(Me.CbobxUnits, "CbobxUnits")
        Me.CbobxUnits.Name = "CbobxUnits"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ViaCalc
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CbobxUnits)
        Me.Controls.Add(Me.GroupBoxViewer)
        Me.Controls.Add(Me.GroupBoxStatistics)
        Me.Controls.Add(Me.GroupBoxPadStack)
        Me.Controls.Add(Me.LabelUnits)
        Me.Controls.Add(Me.GroupBoxBGACalc)
        Me.Controls.Add(Me.GroupBoxApp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViaCalc"
        Me.ShowInTaskbar = False
        Me.GroupBoxPadStack.ResumeLayout(False)
        Me.GroupBoxPadStack.PerformLayout()
        Me.GroupBoxStatistics.ResumeLayout(False)
        Me.GroupBoxStatistics.PerformLayout()
        Me.GroupBoxViewer.ResumeLayout(False)
        CType(Me.PictureBoxViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxApp.ResumeLayout(False)
        CType(Me.NumUDViaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDSpaceWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDTraceWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDNoTraces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxBGACalc.ResumeLayout(False)
        CType(Me.NumUDPad2ViaSp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPadDia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumUDPitch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelBGAPad As System.Windows.Forms.Label
    Friend WithEvents LabelBGAPitch As System.Windows.Forms.Label
    Friend WithEvents LabelViaName As System.Windows.Forms.Label
    Friend WithEvents txtThermalOD As System.Windows.Forms.Label
    Friend WithEvents txtThermalID As System.Windows.Forms.Label
    Friend WithEvents txtAntiPad As System.Windows.Forms.Label
    Friend WithEvents LabelThermalOD As System.Windows.Forms.Label
    Friend WithEvents LabelThermalID As System.Windows.Forms.Label
    Friend WithEvents LabelSpokeWidth As System.Windows.Forms.Label
    Friend WithEvents LabelAntiPad As System.Windows.Forms.Label
    Friend WithEvents LabelPad As System.Windows.Forms.Label
    Friend WithEvents LabelAspectRatio As System.Windows.Forms.Label
    Friend WithEvents LabelPCBThickness As System.Windows.Forms.Label
    Friend WithEvents txtViasReq As System.Windows.Forms.Label
    Friend WithEvents LabelBGAViaPadSize As System.Windows.Forms.Label
    Friend WithEvents LabelBGASpace As System.Windows.Forms.Label
    Friend WithEvents LabelSoldermask As System.Windows.Forms.Label
    Friend WithEvents LabelPowerCapacity As System.Windows.Forms.Label
    Friend WithEvents LabelMaxPCBThick As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentmA As System.Windows.Forms.Label
    Friend WithEvents LabelViasReqd As System.Windows.Forms.Label
    Friend WithEvents LabelNoTraces As System.Windows.Forms.Label
    Friend WithEvents txtFinishedHole As System.Windows.Forms.Label
    Friend WithEvents LabelFinishedHole As System.Windows.Forms.Label
    Friend WithEvents GroupBoxViewer As System.Windows.Forms.GroupBox
    Friend WithEvents LabelUnits As System.Windows.Forms.Label
    Friend WithEvents PictureBoxViewer As System.Windows.Forms.PictureBox
    Friend WithEvents txtViaPadSize As System.Windows.Forms.Label
    Friend WithEvents LabelViaGrid As System.Windows.Forms.Label
    Friend WithEvents LabelTraceWidth As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonImport As System.Windows.Forms.Button
    Friend WithEvents txtAspectRatio As System.Windows.Forms.Label
    Friend WithEvents LabelPadSize As System.Windows.Forms.Label
    Friend WithEvents GroupBoxPadStack As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxStatistics As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxApp As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxBGACalc As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxViaName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonValid As System.Windows.Forms.Button
    Friend WithEvents TextBoxDrillSet As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMA As System.Windows.Forms.TextBox
    Friend WithEvents txtBGAViaPadSize As System.Windows.Forms.Label
    Friend WithEvents txtSoldermask As System.Windows.Forms.Label
    Friend WithEvents txtSpokeWidth As System.Windows.Forms.Label
    Friend WithEvents NumUDNoTraces As NumericUpDown
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents NumUDTraceWidth As NumericUpDown
    Friend WithEvents NumUDSpaceWidth As NumericUpDown
    Friend WithEvents NumUDViaGrid As NumericUpDown
    Friend WithEvents NumUDPitch As NumericUpDown
    Friend WithEvents NumUDPadDia As NumericUpDown
    Friend WithEvents CbobxUnits As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NumUDPad2ViaSp As NumericUpDown
End Class
