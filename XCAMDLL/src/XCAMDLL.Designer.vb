<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCAMDLL
    Inherits System.Windows.Forms.UserControl

    'XCAMDLL overrides dispose to clean up the component list.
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
        Me.lblXCAM = New System.Windows.Forms.Label
        Me.ConfigDLL1 = New ConfigDLL.ConfigDLL
        Me.PrilaRo1 = New PrilaRo.PrilaRo
        Me.SuspendLayout()
        '
        'lblXCAM
        '
        Me.lblXCAM.AutoSize = True
        Me.lblXCAM.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXCAM.Location = New System.Drawing.Point(3, 0)
        Me.lblXCAM.Name = "lblXCAM"
        Me.lblXCAM.Size = New System.Drawing.Size(59, 20)
        Me.lblXCAM.TabIndex = 0
        Me.lblXCAM.Text = "XCAM"
        '
        'ConfigDLL1
        '
        Me.ConfigDLL1.Location = New System.Drawing.Point(0, 23)
        Me.ConfigDLL1.Name = "ConfigDLL1"
        Me.ConfigDLL1.Size = New System.Drawing.Size(66, 25)
        Me.ConfigDLL1.TabIndex = 1
        '
        'PrilaRo1
        '
        Me.PrilaRo1.Location = New System.Drawing.Point(0, 44)
        Me.PrilaRo1.Name = "PrilaRo1"
        Me.PrilaRo1.Size = New System.Drawing.Size(104, 22)
        Me.PrilaRo1.TabIndex = 2
        '
        'XCAMDLL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PrilaRo1)
        Me.Controls.Add(Me.ConfigDLL1)
        Me.Controls.Add(Me.lblXCAM)
        Me.Name = "XCAMDLL"
        Me.Size = New System.Drawing.Size(62, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblXCAM As System.Windows.Forms.Label
    Friend WithEvents ConfigDLL1 As ConfigDLL.ConfigDLL
    Friend WithEvents PrilaRo1 As PrilaRo.PrilaRo

End Class
