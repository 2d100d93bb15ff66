<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.LabelAgreement = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.PanelAgreement = New System.Windows.Forms.Panel()
        Me.LabelCopyRight = New System.Windows.Forms.Label()
        Me.LabelRights = New System.Windows.Forms.Label()
        Me.PanelAbout = New System.Windows.Forms.Panel()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.LabelLPWVersion = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BuildIDLabel = New System.Windows.Forms.Label()
        Me.PanelAgreement.SuspendLayout()
        Me.PanelAbout.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelAgreement
        '
        Me.LabelAgreement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAgreement.Location = New System.Drawing.Point(15, 10)
        Me.LabelAgreement.Name = "LabelAgreement"
        Me.LabelAgreement.Size = New System.Drawing.Size(344, 73)
        Me.LabelAgreement.TabIndex = 0
        Me.LabelAgreement.Text = "THIS WORK CONTAINS TRADE SECRET AND PROPRIETARY INFORMATION WHICH IS THE PROPERTY" & _
            " OF NORTHWIND DESIGN INC OR ITS LICENSORS AND IS SUBJECT TO LICENSE TERMS"
        Me.LabelAgreement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(413, 187)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(86, 31)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'PanelAgreement
        '
        Me.PanelAgreement.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAgreement.Controls.Add(Me.LabelAgreement)
        Me.PanelAgreement.Location = New System.Drawing.Point(12, 155)
        Me.PanelAgreement.Name = "PanelAgreement"
        Me.PanelAgreement.Size = New System.Drawing.Size(378, 95)
        Me.PanelAgreement.TabIndex = 3
        '
        'LabelCopyRight
        '
        Me.LabelCopyRight.Location = New System.Drawing.Point(22, 73)
        Me.LabelCopyRight.Name = "LabelCopyRight"
        Me.LabelCopyRight.Size = New System.Drawing.Size(258, 20)
        Me.LabelCopyRight.TabIndex = 4
        Me.LabelCopyRight.Text = "© Copyright Northwind Design Inc 2012 "
        Me.LabelCopyRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelRights
        '
        Me.LabelRights.Location = New System.Drawing.Point(25, 93)
        Me.LabelRights.Name = "LabelRights"
        Me.LabelRights.Size = New System.Drawing.Size(255, 20)
        Me.LabelRights.TabIndex = 5
        Me.LabelRights.Text = "All Rights Reserved"
        Me.LabelRights.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelAbout
        '
        Me.PanelAbout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAbout.Controls.Add(Me.LabelDate)
        Me.PanelAbout.Controls.Add(Me.LabelLPWVersion)
        Me.PanelAbout.Controls.Add(Me.LabelCopyRight)
        Me.PanelAbout.Controls.Add(Me.LabelRights)
        Me.PanelAbout.Location = New System.Drawing.Point(198, 12)
        Me.PanelAbout.Name = "PanelAbout"
        Me.PanelAbout.Size = New System.Drawing.Size(301, 123)
        Me.PanelAbout.TabIndex = 6
        '
        'LabelDate
        '
        Me.LabelDate.Location = New System.Drawing.Point(18, 42)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Size = New System.Drawing.Size(262, 20)
        Me.LabelDate.TabIndex = 7
        Me.LabelDate.Text = "Date"
        Me.LabelDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelLPWVersion
        '
        Me.LabelLPWVersion.Location = New System.Drawing.Point(18, 12)
        Me.LabelLPWVersion.Name = "LabelLPWVersion"
        Me.LabelLPWVersion.Size = New System.Drawing.Size(262, 20)
        Me.LabelLPWVersion.TabIndex = 6
        Me.LabelLPWVersion.Text = "LP Wizard Version"
        Me.LabelLPWVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 42)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(166, 55)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'BuildIDLabel
        '
        Me.BuildIDLabel.AutoSize = True
        Me.BuildIDLabel.Location = New System.Drawing.Point(12, 139)
        Me.BuildIDLabel.Name = "BuildIDLabel"
        Me.BuildIDLabel.Size = New System.Drawing.Size(41, 13)
        Me.BuildIDLabel.TabIndex = 8
        Me.BuildIDLabel.Text = "BuildID"
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 270)
        Me.Controls.Add(Me.BuildIDLabel)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PanelAbout)
        Me.Controls.Add(Me.PanelAgreement)
        Me.Controls.Add(Me.ButtonOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About LP Wizard..."
        Me.PanelAgreement.ResumeLayout(False)
        Me.PanelAbout.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelAgreement As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents PanelAgreement As System.Windows.Forms.Panel
    Friend WithEvents LabelCopyRight As System.Windows.Forms.Label
    Friend WithEvents LabelRights As System.Windows.Forms.Label
    Friend WithEvents PanelAbout As System.Windows.Forms.Panel
    Friend WithEvents LabelLPWVersion As System.Windows.Forms.Label
    Friend WithEvents LabelDate As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BuildIDLabel As System.Windows.Forms.Label
End Class
