<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ask2Copy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ask2Copy))
        Me.BtnOverwrite = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BtnOverwriteAll = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.BtnDontCopy = New System.Windows.Forms.Button
        Me.BtnCopyAll = New System.Windows.Forms.Button
        Me.BtnCopy = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnOverwrite
        '
        resources.ApplyResources(Me.BtnOverwrite, "BtnOverwrite")
        Me.BtnOverwrite.Name = "BtnOverwrite"
        Me.BtnOverwrite.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'BtnOverwriteAll
        '
        resources.ApplyResources(Me.BtnOverwriteAll, "BtnOverwriteAll")
        Me.BtnOverwriteAll.Name = "BtnOverwriteAll"
        Me.BtnOverwriteAll.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnDontCopy
        '
        resources.ApplyResources(Me.BtnDontCopy, "BtnDontCopy")
        Me.BtnDontCopy.Name = "BtnDontCopy"
        Me.BtnDontCopy.UseVisualStyleBackColor = True
        '
        'BtnCopyAll
        '
        resources.ApplyResources(Me.BtnCopyAll, "BtnCopyAll")
        Me.BtnCopyAll.Name = "BtnCopyAll"
        Me.BtnCopyAll.UseVisualStyleBackColor = True
        '
        'BtnCopy
        '
        resources.ApplyResources(Me.BtnCopy, "BtnCopy")
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.UseVisualStyleBackColor = True
        '
        'Ask2Copy
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCopyAll)
        Me.Controls.Add(Me.BtnCopy)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnDontCopy)
        Me.Controls.Add(Me.BtnOverwriteAll)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BtnOverwrite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Ask2Copy"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnOverwrite As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnOverwriteAll As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnDontCopy As System.Windows.Forms.Button
    Friend WithEvents BtnCopyAll As System.Windows.Forms.Button
    Friend WithEvents BtnCopy As System.Windows.Forms.Button
End Class
