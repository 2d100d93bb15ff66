<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Progress_Dialog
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblInputFormat = New System.Windows.Forms.Label()
        Me.lblInputFor = New System.Windows.Forms.Label()
        Me.lblOutputFormat = New System.Windows.Forms.Label()
        Me.lblOutputFor = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblStat = New System.Windows.Forms.Label()
        Me.lblInputDir = New System.Windows.Forms.Label()
        Me.lblInputDirectory = New System.Windows.Forms.Label()
        Me.lblOutputDir = New System.Windows.Forms.Label()
        Me.lblOutputDirectory = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblOutputVersion = New System.Windows.Forms.Label()
        Me.lblCurrentLibrary = New System.Windows.Forms.Label()
        Me.lblLibrary = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 111)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(777, 19)
        Me.ProgressBar1.TabIndex = 2
        '
        'lblInputFormat
        '
        Me.lblInputFormat.AutoSize = True
        Me.lblInputFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputFormat.Location = New System.Drawing.Point(22, 9)
        Me.lblInputFormat.Name = "lblInputFormat"
        Me.lblInputFormat.Size = New System.Drawing.Size(84, 16)
        Me.lblInputFormat.TabIndex = 3
        Me.lblInputFormat.Text = "Input Format:"
        Me.lblInputFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInputFor
        '
        Me.lblInputFor.AutoSize = True
        Me.lblInputFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputFor.Location = New System.Drawing.Point(113, 9)
        Me.lblInputFor.Name = "lblInputFor"
        Me.lblInputFor.Size = New System.Drawing.Size(45, 16)
        Me.lblInputFor.TabIndex = 4
        Me.lblInputFor.Text = "XCAM"
        '
        'lblOutputFormat
        '
        Me.lblOutputFormat.AutoSize = True
        Me.lblOutputFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFormat.Location = New System.Drawing.Point(12, 35)
        Me.lblOutputFormat.Name = "lblOutputFormat"
        Me.lblOutputFormat.Size = New System.Drawing.Size(94, 16)
        Me.lblOutputFormat.TabIndex = 5
        Me.lblOutputFormat.Text = "Output Format:"
        '
        'lblOutputFor
        '
        Me.lblOutputFor.AutoSize = True
        Me.lblOutputFor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFor.Location = New System.Drawing.Point(113, 35)
        Me.lblOutputFor.Name = "lblOutputFor"
        Me.lblOutputFor.Size = New System.Drawing.Size(70, 16)
        Me.lblOutputFor.TabIndex = 6
        Me.lblOutputFor.Text = "ALLEGRO"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(316, 92)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(156, 16)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "PROCESSING INPUT"
        '
        'lblStat
        '
        Me.lblStat.AutoSize = True
        Me.lblStat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStat.Location = New System.Drawing.Point(261, 92)
        Me.lblStat.Name = "lblStat"
        Me.lblStat.Size = New System.Drawing.Size(48, 16)
        Me.lblStat.TabIndex = 8
        Me.lblStat.Text = "Status:"
        '
        'lblInputDir
        '
        Me.lblInputDir.AutoSize = True
        Me.lblInputDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputDir.Location = New System.Drawing.Point(238, 9)
        Me.lblInputDir.Name = "lblInputDir"
        Me.lblInputDir.Size = New System.Drawing.Size(96, 16)
        Me.lblInputDir.TabIndex = 9
        Me.lblInputDir.Text = "Input Directory:"
        '
        'lblInputDirectory
        '
        Me.lblInputDirectory.AutoSize = True
        Me.lblInputDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputDirectory.Location = New System.Drawing.Point(340, 12)
        Me.lblInputDirectory.Name = "lblInputDirectory"
        Me.lblInputDirectory.Size = New System.Drawing.Size(352, 13)
        Me.lblInputDirectory.TabIndex = 10
        Me.lblInputDirectory.Text = "C:\PCB Matrix\Projects\XCAM Translator\XCAM Translator\bin\debug"
        '
        'lblOutputDir
        '
        Me.lblOutputDir.AutoSize = True
        Me.lblOutputDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputDir.Location = New System.Drawing.Point(228, 35)
        Me.lblOutputDir.Name = "lblOutputDir"
        Me.lblOutputDir.Size = New System.Drawing.Size(106, 16)
        Me.lblOutputDir.TabIndex = 11
        Me.lblOutputDir.Text = "Output Directory:"
        '
        'lblOutputDirectory
        '
        Me.lblOutputDirectory.AutoSize = True
        Me.lblOutputDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputDirectory.Location = New System.Drawing.Point(340, 38)
        Me.lblOutputDirectory.Name = "lblOutputDirectory"
        Me.lblOutputDirectory.Size = New System.Drawing.Size(447, 13)
        Me.lblOutputDirectory.TabIndex = 12
        Me.lblOutputDirectory.Text = "C:\PCB Matrix\Projects\XCAM Translator\XCAM Translator\bin\debug\Allegro\SML7351A"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(113, 61)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(32, 16)
        Me.lblVersion.TabIndex = 14
        Me.lblVersion.Text = "16.0"
        '
        'lblOutputVersion
        '
        Me.lblOutputVersion.AutoSize = True
        Me.lblOutputVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputVersion.Location = New System.Drawing.Point(9, 61)
        Me.lblOutputVersion.Name = "lblOutputVersion"
        Me.lblOutputVersion.Size = New System.Drawing.Size(98, 16)
        Me.lblOutputVersion.TabIndex = 13
        Me.lblOutputVersion.Text = "Output Version:"
        '
        'lblCurrentLibrary
        '
        Me.lblCurrentLibrary.AutoSize = True
        Me.lblCurrentLibrary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentLibrary.Location = New System.Drawing.Point(282, 61)
        Me.lblCurrentLibrary.Name = "lblCurrentLibrary"
        Me.lblCurrentLibrary.Size = New System.Drawing.Size(52, 16)
        Me.lblCurrentLibrary.TabIndex = 15
        Me.lblCurrentLibrary.Text = "Library:"
        '
        'lblLibrary
        '
        Me.lblLibrary.AutoSize = True
        Me.lblLibrary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLibrary.Location = New System.Drawing.Point(340, 61)
        Me.lblLibrary.Name = "lblLibrary"
        Me.lblLibrary.Size = New System.Drawing.Size(72, 16)
        Me.lblLibrary.TabIndex = 16
        Me.lblLibrary.Text = "SML7351A"
        '
        'Progress_Dialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(801, 144)
        Me.Controls.Add(Me.lblLibrary)
        Me.Controls.Add(Me.lblCurrentLibrary)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblOutputVersion)
        Me.Controls.Add(Me.lblOutputDirectory)
        Me.Controls.Add(Me.lblOutputDir)
        Me.Controls.Add(Me.lblInputDirectory)
        Me.Controls.Add(Me.lblInputDir)
        Me.Controls.Add(Me.lblStat)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblOutputFor)
        Me.Controls.Add(Me.lblOutputFormat)
        Me.Controls.Add(Me.lblInputFor)
        Me.Controls.Add(Me.lblInputFormat)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Progress_Dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Converting Parts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInputFormat As System.Windows.Forms.Label
    Friend WithEvents lblInputFor As System.Windows.Forms.Label
    Friend WithEvents lblOutputFormat As System.Windows.Forms.Label
    Friend WithEvents lblOutputFor As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblStat As System.Windows.Forms.Label
    Friend WithEvents lblInputDir As System.Windows.Forms.Label
    Friend WithEvents lblInputDirectory As System.Windows.Forms.Label
    Friend WithEvents lblOutputDir As System.Windows.Forms.Label
    Friend WithEvents lblOutputDirectory As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblOutputVersion As System.Windows.Forms.Label
    Friend WithEvents lblCurrentLibrary As System.Windows.Forms.Label
    Friend WithEvents lblLibrary As System.Windows.Forms.Label
End Class
