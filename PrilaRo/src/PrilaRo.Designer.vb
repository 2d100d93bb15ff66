<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrilaRo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    Friend WithEvents lblWelleRo As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblWelleRo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblWelleRo
        '
        Me.lblWelleRo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWelleRo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelleRo.Location = New System.Drawing.Point(3, 2)
        Me.lblWelleRo.Name = "lblWelleRo"
        Me.lblWelleRo.Size = New System.Drawing.Size(144, 20)
        Me.lblWelleRo.TabIndex = 0
        Me.lblWelleRo.Text = "Contoso Design"
        '
        'PrilaRo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblWelleRo)
        Me.Name = "PrilaRo"
        Me.Size = New System.Drawing.Size(150, 22)
        Me.ResumeLayout(False)

    End Sub

End Class
