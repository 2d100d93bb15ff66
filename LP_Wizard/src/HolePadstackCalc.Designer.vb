<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HolePadstackCalc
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
        Me.GroupBoxViewer = New System.Windows.Forms.GroupBox
        Me.ButtonValid = New System.Windows.Forms.Button
        Me.PictureBoxViewer = New System.Windows.Forms.PictureBox
        Me.GroupBoxSoldermask = New System.Windows.Forms.GroupBox
        Me.TxtBxPadY = New System.Windows.Forms.TextBox
        Me.TxtBxSoldermaskY = New System.Windows.Forms.TextBox
        Me.TxtBxHoleY = New System.Windows.Forms.TextBox
        Me.TxtBxAntiPadY = New System.Windows.Forms.TextBox
        Me.TxtBxThermalIDY = New System.Windows.Forms.TextBox
        Me.TxtBxThermalODY = New System.Windows.Forms.TextBox
        Me.TxtBxPadX = New System.Windows.Forms.TextBox
        Me.TxtBxSoldermaskX = New System.Windows.Forms.TextBox
        Me.TxtBxHoleX = New System.Windows.Forms.TextBox
        Me.TxtBxAntiPadX = New System.Windows.Forms.TextBox
        Me.TxtBxThermalIDX = New System.Windows.Forms.TextBox
        Me.TxtBxThermalODX = New System.Windows.Forms.TextBox
        Me.TxtBxSpokeWidth = New System.Windows.Forms.TextBox
        Me.TxtBxName = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.LabelPadStackY = New System.Windows.Forms.Label
        Me.LabelPadStackX = New System.Windows.Forms.Label
        Me.LabelSoldermask = New System.Windows.Forms.Label
        Me.LabelSpokeWidth = New System.Windows.Forms.Label
        Me.LabelAntiPad = New System.Windows.Forms.Label
        Me.LabelPad = New System.Windows.Forms.Label
        Me.LabelViaName = New System.Windows.Forms.Label
        Me.LabelFinishedHole = New System.Windows.Forms.Label
        Me.GroupBoxHoleShape = New System.Windows.Forms.GroupBox
        Me.TextBoxX = New System.Windows.Forms.TextBox
        Me.RadioButtonrectRnd = New System.Windows.Forms.RadioButton
        Me.TextBoxDia = New System.Windows.Forms.TextBox
        Me.RadioButtonRectSlot = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.RadioButtonRound = New System.Windows.Forms.RadioButton
        Me.LabelY = New System.Windows.Forms.Label
        Me.LabelX = New System.Windows.Forms.Label
        Me.GroupBoxLand = New System.Windows.Forms.GroupBox
        Me.PnlPthUsr = New System.Windows.Forms.Panel
        Me.TxtBxSpkPct = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtBxOdOvrId = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtBxIdOvrHole = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtBxFabAllow = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtBxAnnRng = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtBxHoleOverLead = New System.Windows.Forms.TextBox
        Me.LabelHoleOverLead = New System.Windows.Forms.Label
        Me.CheckBoxPrFit = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.RadioButtonSqRect = New System.Windows.Forms.RadioButton
        Me.RadioButtonRndObl = New System.Windows.Forms.RadioButton
        Me.CheckBoxPlated = New System.Windows.Forms.CheckBox
        Me.ComboBoxEnvironment = New System.Windows.Forms.ComboBox
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxViewer.SuspendLayout()
        CType(Me.PictureBoxViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSoldermask.SuspendLayout()
        Me.GroupBoxHoleShape.SuspendLayout()
        Me.GroupBoxLand.SuspendLayout()
        Me.PnlPthUsr.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxViewer
        '
        Me.GroupBoxViewer.Controls.Add(Me.ButtonValid)
        Me.GroupBoxViewer.Controls.Add(Me.PictureBoxViewer)
        Me.GroupBoxViewer.Location = New System.Drawing.Point(464, 6)
        Me.GroupBoxViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxViewer.Name = "GroupBoxViewer"
        Me.GroupBoxViewer.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxViewer.Size = New System.Drawing.Size(384, 354)
        Me.GroupBoxViewer.TabIndex = 271
        Me.GroupBoxViewer.TabStop = False
        Me.GroupBoxViewer.Text = "Thumbnail"
        '
        'ButtonValid
        '
        Me.ButtonValid.BackColor = System.Drawing.Color.Red
        Me.ButtonValid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonValid.Location = New System.Drawing.Point(11, 20)
        Me.ButtonValid.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonValid.Name = "ButtonValid"
        Me.ButtonValid.Size = New System.Drawing.Size(21, 20)
        Me.ButtonValid.TabIndex = 643
        Me.ButtonValid.UseVisualStyleBackColor = False
        '
        'PictureBoxViewer
        '
        Me.PictureBoxViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxViewer.BackColor = System.Drawing.Color.Black
        Me.PictureBoxViewer.Location = New System.Drawing.Point(11, 20)
        Me.PictureBoxViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBoxViewer.Name = "PictureBoxViewer"
        Me.PictureBoxViewer.Size = New System.Drawing.Size(363, 325)
        Me.PictureBoxViewer.TabIndex = 0
        Me.PictureBoxViewer.TabStop = False
        '
        'GroupBoxSoldermask
        '
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxPadY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxSoldermaskY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxHoleY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxAntiPadY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxThermalIDY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxThermalODY)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxPadX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxSoldermaskX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxHoleX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxAntiPadX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxThermalIDX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxThermalODX)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxSpokeWidth)
        Me.GroupBoxSoldermask.Controls.Add(Me.TxtBxName)
        Me.GroupBoxSoldermask.Controls.Add(Me.Label13)
        Me.GroupBoxSoldermask.Controls.Add(Me.Label10)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelPadStackY)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelPadStackX)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelSoldermask)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelSpokeWidth)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelAntiPad)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelPad)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelViaName)
        Me.GroupBoxSoldermask.Controls.Add(Me.LabelFinishedHole)
        Me.GroupBoxSoldermask.Location = New System.Drawing.Point(5, 370)
        Me.GroupBoxSoldermask.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxSoldermask.Name = "GroupBoxSoldermask"
        Me.GroupBoxSoldermask.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxSoldermask.Size = New System.Drawing.Size(843, 128)
        Me.GroupBoxSoldermask.TabIndex = 269
        Me.GroupBoxSoldermask.TabStop = False
        Me.GroupBoxSoldermask.Text = "Padstack"
        '
        'TxtBxPadY
        '
        Me.TxtBxPadY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxPadY.Location = New System.Drawing.Point(107, 92)
        Me.TxtBxPadY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxPadY.Name = "TxtBxPadY"
        Me.TxtBxPadY.ReadOnly = True
        Me.TxtBxPadY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxPadY.TabIndex = 334
        Me.TxtBxPadY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxSoldermaskY
        '
        Me.TxtBxSoldermaskY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxSoldermaskY.Location = New System.Drawing.Point(181, 92)
        Me.TxtBxSoldermaskY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxSoldermaskY.Name = "TxtBxSoldermaskY"
        Me.TxtBxSoldermaskY.ReadOnly = True
        Me.TxtBxSoldermaskY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxSoldermaskY.TabIndex = 333
        Me.TxtBxSoldermaskY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxHoleY
        '
        Me.TxtBxHoleY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxHoleY.Location = New System.Drawing.Point(32, 92)
        Me.TxtBxHoleY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxHoleY.Name = "TxtBxHoleY"
        Me.TxtBxHoleY.ReadOnly = True
        Me.TxtBxHoleY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxHoleY.TabIndex = 332
        Me.TxtBxHoleY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxAntiPadY
        '
        Me.TxtBxAntiPadY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxAntiPadY.Location = New System.Drawing.Point(256, 92)
        Me.TxtBxAntiPadY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxAntiPadY.Name = "TxtBxAntiPadY"
        Me.TxtBxAntiPadY.ReadOnly = True
        Me.TxtBxAntiPadY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxAntiPadY.TabIndex = 331
        Me.TxtBxAntiPadY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxThermalIDY
        '
        Me.TxtBxThermalIDY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxThermalIDY.Location = New System.Drawing.Point(329, 92)
        Me.TxtBxThermalIDY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxThermalIDY.Name = "TxtBxThermalIDY"
        Me.TxtBxThermalIDY.ReadOnly = True
        Me.TxtBxThermalIDY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxThermalIDY.TabIndex = 330
        Me.TxtBxThermalIDY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxThermalODY
        '
        Me.TxtBxThermalODY.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxThermalODY.Location = New System.Drawing.Point(403, 92)
        Me.TxtBxThermalODY.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxThermalODY.Name = "TxtBxThermalODY"
        Me.TxtBxThermalODY.ReadOnly = True
        Me.TxtBxThermalODY.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxThermalODY.TabIndex = 329
        Me.TxtBxThermalODY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxPadX
        '
        Me.TxtBxPadX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxPadX.Location = New System.Drawing.Point(107, 62)
        Me.TxtBxPadX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxPadX.Name = "TxtBxPadX"
        Me.TxtBxPadX.ReadOnly = True
        Me.TxtBxPadX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxPadX.TabIndex = 328
        Me.TxtBxPadX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxSoldermaskX
        '
        Me.TxtBxSoldermaskX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxSoldermaskX.Location = New System.Drawing.Point(181, 62)
        Me.TxtBxSoldermaskX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxSoldermaskX.Name = "TxtBxSoldermaskX"
        Me.TxtBxSoldermaskX.ReadOnly = True
        Me.TxtBxSoldermaskX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxSoldermaskX.TabIndex = 327
        Me.TxtBxSoldermaskX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxHoleX
        '
        Me.TxtBxHoleX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxHoleX.Location = New System.Drawing.Point(32, 62)
        Me.TxtBxHoleX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxHoleX.Name = "TxtBxHoleX"
        Me.TxtBxHoleX.ReadOnly = True
        Me.TxtBxHoleX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxHoleX.TabIndex = 326
        Me.TxtBxHoleX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxAntiPadX
        '
        Me.TxtBxAntiPadX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxAntiPadX.Location = New System.Drawing.Point(256, 62)
        Me.TxtBxAntiPadX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxAntiPadX.Name = "TxtBxAntiPadX"
        Me.TxtBxAntiPadX.ReadOnly = True
        Me.TxtBxAntiPadX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxAntiPadX.TabIndex = 325
        Me.TxtBxAntiPadX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxThermalIDX
        '
        Me.TxtBxThermalIDX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxThermalIDX.Location = New System.Drawing.Point(329, 62)
        Me.TxtBxThermalIDX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxThermalIDX.Name = "TxtBxThermalIDX"
        Me.TxtBxThermalIDX.ReadOnly = True
        Me.TxtBxThermalIDX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxThermalIDX.TabIndex = 324
        Me.TxtBxThermalIDX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxThermalODX
        '
        Me.TxtBxThermalODX.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxThermalODX.Location = New System.Drawing.Point(403, 62)
        Me.TxtBxThermalODX.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxThermalODX.Name = "TxtBxThermalODX"
        Me.TxtBxThermalODX.ReadOnly = True
        Me.TxtBxThermalODX.Size = New System.Drawing.Size(64, 22)
        Me.TxtBxThermalODX.TabIndex = 323
        Me.TxtBxThermalODX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxSpokeWidth
        '
        Me.TxtBxSpokeWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxSpokeWidth.Location = New System.Drawing.Point(481, 62)
        Me.TxtBxSpokeWidth.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxSpokeWidth.Name = "TxtBxSpokeWidth"
        Me.TxtBxSpokeWidth.ReadOnly = True
        Me.TxtBxSpokeWidth.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxSpokeWidth.TabIndex = 322
        Me.TxtBxSpokeWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxName
        '
        Me.TxtBxName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxName.Location = New System.Drawing.Point(558, 62)
        Me.TxtBxName.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxName.Name = "TxtBxName"
        Me.TxtBxName.ReadOnly = True
        Me.TxtBxName.Size = New System.Drawing.Size(257, 22)
        Me.TxtBxName.TabIndex = 321
        Me.TxtBxName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(403, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 39)
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "Thermal OD"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(329, 20)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 39)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "Thermal ID"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelPadStackY
        '
        Me.LabelPadStackY.Location = New System.Drawing.Point(11, 92)
        Me.LabelPadStackY.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPadStackY.Name = "LabelPadStackY"
        Me.LabelPadStackY.Size = New System.Drawing.Size(21, 20)
        Me.LabelPadStackY.TabIndex = 58
        Me.LabelPadStackY.Text = "Y"
        Me.LabelPadStackY.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelPadStackX
        '
        Me.LabelPadStackX.Location = New System.Drawing.Point(11, 62)
        Me.LabelPadStackX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPadStackX.Name = "LabelPadStackX"
        Me.LabelPadStackX.Size = New System.Drawing.Size(21, 20)
        Me.LabelPadStackX.TabIndex = 57
        Me.LabelPadStackX.Text = "X"
        Me.LabelPadStackX.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelSoldermask
        '
        Me.LabelSoldermask.Location = New System.Drawing.Point(181, 20)
        Me.LabelSoldermask.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSoldermask.Name = "LabelSoldermask"
        Me.LabelSoldermask.Size = New System.Drawing.Size(64, 39)
        Me.LabelSoldermask.TabIndex = 49
        Me.LabelSoldermask.Text = "Solder Mask"
        Me.LabelSoldermask.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelSpokeWidth
        '
        Me.LabelSpokeWidth.Location = New System.Drawing.Point(480, 20)
        Me.LabelSpokeWidth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSpokeWidth.Name = "LabelSpokeWidth"
        Me.LabelSpokeWidth.Size = New System.Drawing.Size(64, 39)
        Me.LabelSpokeWidth.TabIndex = 30
        Me.LabelSpokeWidth.Text = "Spoke Width"
        Me.LabelSpokeWidth.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelAntiPad
        '
        Me.LabelAntiPad.Location = New System.Drawing.Point(257, 20)
        Me.LabelAntiPad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelAntiPad.Name = "LabelAntiPad"
        Me.LabelAntiPad.Size = New System.Drawing.Size(64, 39)
        Me.LabelAntiPad.TabIndex = 27
        Me.LabelAntiPad.Text = "Anti-Pad"
        Me.LabelAntiPad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelPad
        '
        Me.LabelPad.Location = New System.Drawing.Point(103, 20)
        Me.LabelPad.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelPad.Name = "LabelPad"
        Me.LabelPad.Size = New System.Drawing.Size(64, 39)
        Me.LabelPad.TabIndex = 24
        Me.LabelPad.Text = "Land"
        Me.LabelPad.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelViaName
        '
        Me.LabelViaName.Location = New System.Drawing.Point(555, 20)
        Me.LabelViaName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelViaName.Name = "LabelViaName"
        Me.LabelViaName.Size = New System.Drawing.Size(267, 39)
        Me.LabelViaName.TabIndex = 48
        Me.LabelViaName.Text = "Padstack Name"
        Me.LabelViaName.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LabelFinishedHole
        '
        Me.LabelFinishedHole.Location = New System.Drawing.Point(32, 20)
        Me.LabelFinishedHole.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelFinishedHole.Name = "LabelFinishedHole"
        Me.LabelFinishedHole.Size = New System.Drawing.Size(64, 39)
        Me.LabelFinishedHole.TabIndex = 51
        Me.LabelFinishedHole.Text = "Finished Hole"
        Me.LabelFinishedHole.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'GroupBoxHoleShape
        '
        Me.GroupBoxHoleShape.Controls.Add(Me.TextBoxX)
        Me.GroupBoxHoleShape.Controls.Add(Me.RadioButtonrectRnd)
        Me.GroupBoxHoleShape.Controls.Add(Me.TextBoxDia)
        Me.GroupBoxHoleShape.Controls.Add(Me.RadioButtonRectSlot)
        Me.GroupBoxHoleShape.Controls.Add(Me.Label1)
        Me.GroupBoxHoleShape.Controls.Add(Me.RadioButtonRound)
        Me.GroupBoxHoleShape.Controls.Add(Me.LabelY)
        Me.GroupBoxHoleShape.Controls.Add(Me.LabelX)
        Me.GroupBoxHoleShape.Location = New System.Drawing.Point(5, 6)
        Me.GroupBoxHoleShape.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxHoleShape.Name = "GroupBoxHoleShape"
        Me.GroupBoxHoleShape.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxHoleShape.Size = New System.Drawing.Size(451, 103)
        Me.GroupBoxHoleShape.TabIndex = 268
        Me.GroupBoxHoleShape.TabStop = False
        Me.GroupBoxHoleShape.Text = "Lead"
        '
        'TextBoxX
        '
        Me.ErrorProvider1.SetIconPadding(Me.TextBoxX, -16)
        Me.TextBoxX.Location = New System.Drawing.Point(375, 64)
        Me.TextBoxX.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxX.MaxLength = 6
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(63, 22)
        Me.TextBoxX.TabIndex = 13
        Me.TextBoxX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadioButtonrectRnd
        '
        Me.RadioButtonrectRnd.Location = New System.Drawing.Point(11, 38)
        Me.RadioButtonrectRnd.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonrectRnd.Name = "RadioButtonrectRnd"
        Me.RadioButtonrectRnd.Size = New System.Drawing.Size(192, 22)
        Me.RadioButtonrectRnd.TabIndex = 2
        Me.RadioButtonrectRnd.Text = "Sq/Rect. (round hole)"
        '
        'TextBoxDia
        '
        Me.ErrorProvider1.SetIconPadding(Me.TextBoxDia, -16)
        Me.TextBoxDia.Location = New System.Drawing.Point(375, 39)
        Me.TextBoxDia.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxDia.MaxLength = 6
        Me.TextBoxDia.Name = "TextBoxDia"
        Me.TextBoxDia.Size = New System.Drawing.Size(63, 22)
        Me.TextBoxDia.TabIndex = 12
        Me.TextBoxDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadioButtonRectSlot
        '
        Me.RadioButtonRectSlot.Location = New System.Drawing.Point(11, 58)
        Me.RadioButtonRectSlot.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonRectSlot.Name = "RadioButtonRectSlot"
        Me.RadioButtonRectSlot.Size = New System.Drawing.Size(192, 22)
        Me.RadioButtonRectSlot.TabIndex = 3
        Me.RadioButtonRectSlot.Text = "Sq/Rect. (slotted hole)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(371, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 20)
        Me.Label1.TabIndex = 273
        Me.Label1.Text = "Max"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'RadioButtonRound
        '
        Me.RadioButtonRound.Location = New System.Drawing.Point(11, 18)
        Me.RadioButtonRound.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonRound.Name = "RadioButtonRound"
        Me.RadioButtonRound.Size = New System.Drawing.Size(192, 20)
        Me.RadioButtonRound.TabIndex = 1
        Me.RadioButtonRound.Text = "Round"
        '
        'LabelY
        '
        Me.LabelY.Location = New System.Drawing.Point(339, 65)
        Me.LabelY.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(32, 20)
        Me.LabelY.TabIndex = 272
        Me.LabelY.Text = "X"
        Me.LabelY.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LabelX
        '
        Me.LabelX.Location = New System.Drawing.Point(285, 41)
        Me.LabelX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(85, 20)
        Me.LabelX.TabIndex = 271
        Me.LabelX.Text = "Diameter"
        Me.LabelX.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GroupBoxLand
        '
        Me.GroupBoxLand.Controls.Add(Me.PnlPthUsr)
        Me.GroupBoxLand.Controls.Add(Me.CheckBoxPrFit)
        Me.GroupBoxLand.Controls.Add(Me.Label2)
        Me.GroupBoxLand.Controls.Add(Me.RadioButtonSqRect)
        Me.GroupBoxLand.Controls.Add(Me.RadioButtonRndObl)
        Me.GroupBoxLand.Controls.Add(Me.CheckBoxPlated)
        Me.GroupBoxLand.Controls.Add(Me.ComboBoxEnvironment)
        Me.GroupBoxLand.Location = New System.Drawing.Point(5, 117)
        Me.GroupBoxLand.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxLand.Name = "GroupBoxLand"
        Me.GroupBoxLand.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxLand.Size = New System.Drawing.Size(451, 244)
        Me.GroupBoxLand.TabIndex = 270
        Me.GroupBoxLand.TabStop = False
        Me.GroupBoxLand.Text = "Land Pattern"
        '
        'PnlPthUsr
        '
        Me.PnlPthUsr.Controls.Add(Me.TxtBxSpkPct)
        Me.PnlPthUsr.Controls.Add(Me.Label9)
        Me.PnlPthUsr.Controls.Add(Me.TxtBxOdOvrId)
        Me.PnlPthUsr.Controls.Add(Me.Label8)
        Me.PnlPthUsr.Controls.Add(Me.TxtBxIdOvrHole)
        Me.PnlPthUsr.Controls.Add(Me.Label6)
        Me.PnlPthUsr.Controls.Add(Me.TxtBxFabAllow)
        Me.PnlPthUsr.Controls.Add(Me.Label5)
        Me.PnlPthUsr.Controls.Add(Me.TxtBxAnnRng)
        Me.PnlPthUsr.Controls.Add(Me.Label4)
        Me.PnlPthUsr.Controls.Add(Me.TxtBxHoleOverLead)
        Me.PnlPthUsr.Controls.Add(Me.LabelHoleOverLead)
        Me.PnlPthUsr.Location = New System.Drawing.Point(207, 15)
        Me.PnlPthUsr.Margin = New System.Windows.Forms.Padding(4)
        Me.PnlPthUsr.Name = "PnlPthUsr"
        Me.PnlPthUsr.Size = New System.Drawing.Size(236, 182)
        Me.PnlPthUsr.TabIndex = 309
        '
        'TxtBxSpkPct
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxSpkPct, -16)
        Me.TxtBxSpkPct.Location = New System.Drawing.Point(168, 123)
        Me.TxtBxSpkPct.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxSpkPct.MaxLength = 3
        Me.TxtBxSpkPct.Name = "TxtBxSpkPct"
        Me.TxtBxSpkPct.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxSpkPct.TabIndex = 320
        Me.TxtBxSpkPct.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 127)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 21)
        Me.Label9.TabIndex = 319
        Me.Label9.Text = "Spoke (% of Land)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtBxOdOvrId
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxOdOvrId, -16)
        Me.TxtBxOdOvrId.Location = New System.Drawing.Point(168, 98)
        Me.TxtBxOdOvrId.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxOdOvrId.MaxLength = 6
        Me.TxtBxOdOvrId.Name = "TxtBxOdOvrId"
        Me.TxtBxOdOvrId.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxOdOvrId.TabIndex = 318
        Me.TxtBxOdOvrId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 102)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 21)
        Me.Label8.TabIndex = 317
        Me.Label8.Text = "Thermal OD over ID"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtBxIdOvrHole
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxIdOvrHole, -16)
        Me.TxtBxIdOvrHole.Location = New System.Drawing.Point(168, 74)
        Me.TxtBxIdOvrHole.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxIdOvrHole.MaxLength = 6
        Me.TxtBxIdOvrHole.Name = "TxtBxIdOvrHole"
        Me.TxtBxIdOvrHole.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxIdOvrHole.TabIndex = 314
        Me.TxtBxIdOvrHole.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 78)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 21)
        Me.Label6.TabIndex = 313
        Me.Label6.Text = "Thermal ID over Hole"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtBxFabAllow
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxFabAllow, -16)
        Me.TxtBxFabAllow.Location = New System.Drawing.Point(168, 49)
        Me.TxtBxFabAllow.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxFabAllow.MaxLength = 6
        Me.TxtBxFabAllow.Name = "TxtBxFabAllow"
        Me.TxtBxFabAllow.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxFabAllow.TabIndex = 312
        Me.TxtBxFabAllow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 53)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 21)
        Me.Label5.TabIndex = 311
        Me.Label5.Text = "Fabrication Allowance"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtBxAnnRng
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxAnnRng, -16)
        Me.TxtBxAnnRng.Location = New System.Drawing.Point(168, 25)
        Me.TxtBxAnnRng.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxAnnRng.MaxLength = 6
        Me.TxtBxAnnRng.Name = "TxtBxAnnRng"
        Me.TxtBxAnnRng.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxAnnRng.TabIndex = 310
        Me.TxtBxAnnRng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 28)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 21)
        Me.Label4.TabIndex = 309
        Me.Label4.Text = "Annular Ring (min)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TxtBxHoleOverLead
        '
        Me.ErrorProvider1.SetIconPadding(Me.TxtBxHoleOverLead, -16)
        Me.TxtBxHoleOverLead.Location = New System.Drawing.Point(168, 0)
        Me.TxtBxHoleOverLead.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtBxHoleOverLead.MaxLength = 6
        Me.TxtBxHoleOverLead.Name = "TxtBxHoleOverLead"
        Me.TxtBxHoleOverLead.Size = New System.Drawing.Size(63, 22)
        Me.TxtBxHoleOverLead.TabIndex = 308
        Me.TxtBxHoleOverLead.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelHoleOverLead
        '
        Me.LabelHoleOverLead.Location = New System.Drawing.Point(5, 4)
        Me.LabelHoleOverLead.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHoleOverLead.Name = "LabelHoleOverLead"
        Me.LabelHoleOverLead.Size = New System.Drawing.Size(159, 21)
        Me.LabelHoleOverLead.TabIndex = 307
        Me.LabelHoleOverLead.Text = "Hole over Lead"
        Me.LabelHoleOverLead.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBoxPrFit
        '
        Me.CheckBoxPrFit.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxPrFit.Location = New System.Drawing.Point(11, 42)
        Me.CheckBoxPrFit.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxPrFit.Name = "CheckBoxPrFit"
        Me.CheckBoxPrFit.Size = New System.Drawing.Size(173, 20)
        Me.CheckBoxPrFit.TabIndex = 306
        Me.CheckBoxPrFit.Text = "Press fit"
        Me.CheckBoxPrFit.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 111)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 17)
        Me.Label2.TabIndex = 305
        Me.Label2.Text = "Fabrication Level"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'RadioButtonSqRect
        '
        Me.RadioButtonSqRect.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.RadioButtonSqRect.Location = New System.Drawing.Point(11, 81)
        Me.RadioButtonSqRect.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonSqRect.Name = "RadioButtonSqRect"
        Me.RadioButtonSqRect.Size = New System.Drawing.Size(192, 22)
        Me.RadioButtonSqRect.TabIndex = 304
        Me.RadioButtonSqRect.Text = "Square/Rectangle"
        '
        'RadioButtonRndObl
        '
        Me.RadioButtonRndObl.Location = New System.Drawing.Point(11, 62)
        Me.RadioButtonRndObl.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonRndObl.Name = "RadioButtonRndObl"
        Me.RadioButtonRndObl.Size = New System.Drawing.Size(192, 22)
        Me.RadioButtonRndObl.TabIndex = 303
        Me.RadioButtonRndObl.Text = "Round/Oblong"
        '
        'CheckBoxPlated
        '
        Me.CheckBoxPlated.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxPlated.Checked = True
        Me.CheckBoxPlated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxPlated.Location = New System.Drawing.Point(11, 22)
        Me.CheckBoxPlated.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckBoxPlated.Name = "CheckBoxPlated"
        Me.CheckBoxPlated.Size = New System.Drawing.Size(173, 20)
        Me.CheckBoxPlated.TabIndex = 15
        Me.CheckBoxPlated.Text = "Plated"
        Me.CheckBoxPlated.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'ComboBoxEnvironment
        '
        Me.ComboBoxEnvironment.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxEnvironment.ItemHeight = 16
        Me.ComboBoxEnvironment.Items.AddRange(New Object() {"A - MOST", "B - NOMINAL", "C - LEAST", "USER", "P - PROPORTIONAL"})
        Me.ComboBoxEnvironment.Location = New System.Drawing.Point(11, 130)
        Me.ComboBoxEnvironment.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBoxEnvironment.Name = "ComboBoxEnvironment"
        Me.ComboBoxEnvironment.Size = New System.Drawing.Size(187, 24)
        Me.ComboBoxEnvironment.TabIndex = 302
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'HolePadstackCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 505)
        Me.Controls.Add(Me.GroupBoxViewer)
        Me.Controls.Add(Me.GroupBoxSoldermask)
        Me.Controls.Add(Me.GroupBoxHoleShape)
        Me.Controls.Add(Me.GroupBoxLand)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "HolePadstackCalc"
        Me.ShowIcon = False
        Me.Text = "IPC-7251 Hole Pad Stack Calculator"
        Me.GroupBoxViewer.ResumeLayout(False)
        CType(Me.PictureBoxViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSoldermask.ResumeLayout(False)
        Me.GroupBoxSoldermask.PerformLayout()
        Me.GroupBoxHoleShape.ResumeLayout(False)
        Me.GroupBoxHoleShape.PerformLayout()
        Me.GroupBoxLand.ResumeLayout(False)
        Me.GroupBoxLand.PerformLayout()
        Me.PnlPthUsr.ResumeLayout(False)
        Me.PnlPthUsr.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxViewer As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonValid As System.Windows.Forms.Button
    Friend WithEvents PictureBoxViewer As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxSoldermask As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LabelPadStackY As System.Windows.Forms.Label
    Friend WithEvents LabelPadStackX As System.Windows.Forms.Label
    Friend WithEvents LabelSoldermask As System.Windows.Forms.Label
    Friend WithEvents LabelSpokeWidth As System.Windows.Forms.Label
    Friend WithEvents LabelAntiPad As System.Windows.Forms.Label
    Friend WithEvents LabelPad As System.Windows.Forms.Label
    Friend WithEvents LabelViaName As System.Windows.Forms.Label
    Friend WithEvents LabelFinishedHole As System.Windows.Forms.Label
    Friend WithEvents GroupBoxHoleShape As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonrectRnd As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxDia As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonRectSlot As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonRound As System.Windows.Forms.RadioButton
    Friend WithEvents LabelY As System.Windows.Forms.Label
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLand As System.Windows.Forms.GroupBox
    Friend WithEvents PnlPthUsr As System.Windows.Forms.Panel
    Friend WithEvents TxtBxSpkPct As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtBxOdOvrId As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtBxIdOvrHole As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtBxFabAllow As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtBxAnnRng As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtBxHoleOverLead As System.Windows.Forms.TextBox
    Friend WithEvents LabelHoleOverLead As System.Windows.Forms.Label
    Friend WithEvents CheckBoxPrFit As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonSqRect As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRndObl As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxPlated As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxEnvironment As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBxName As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxSpokeWidth As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxHoleX As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAntiPadX As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxThermalIDX As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxThermalODX As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxPadY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxSoldermaskY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxHoleY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxAntiPadY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxThermalIDY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxThermalODY As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxPadX As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxSoldermaskX As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
