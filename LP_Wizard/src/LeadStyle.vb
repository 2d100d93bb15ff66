''' <summary>
''' The lead style dialog Form1 holds (LDSDLG). Form1 only creates it; no member of it is called.
''' </summary>
Public Class LeadStyle
    Inherits System.Windows.Forms.Form

    Public Sub New()
        SuspendLayout()
        ClientSize = New System.Drawing.Size(300, 200)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Lead Style"
        Name = "LeadStyle"
        ResumeLayout(False)
    End Sub

End Class
