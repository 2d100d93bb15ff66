''' <summary>
''' The calculator's advisories: the error, warning and verify texts of the current land pattern
''' (LandPatrn.Err.text, LandPatrn.Warn.text, LandPatrn.Warn.Verify). Calc opens it from the
''' Advisories button with itself as Owner and closes it when no text remains.
''' </summary>
Public Class Warn
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtBxAdvisories As System.Windows.Forms.TextBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button

    ''' <summary>
    ''' Layout is suspended while the controls are configured, then resumed once without forcing an
    ''' immediate layout pass.
    ''' </summary>
    Public Sub New()
        TxtBxAdvisories = New System.Windows.Forms.TextBox()
        BtnClose = New System.Windows.Forms.Button()
        SuspendLayout()
        TxtBxAdvisories.Multiline = True
        TxtBxAdvisories.ReadOnly = True
        TxtBxAdvisories.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        TxtBxAdvisories.Location = New System.Drawing.Point(8, 8)
        TxtBxAdvisories.Size = New System.Drawing.Size(384, 196)
        ' Anchoring on all four sides lets the text box grow with the sizable window, while the
        ' Close button stays pinned to the bottom right corner.
        TxtBxAdvisories.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TxtBxAdvisories.Name = "TxtBxAdvisories"
        BtnClose.Text = "Close"
        BtnClose.Location = New System.Drawing.Point(317, 212)
        BtnClose.Size = New System.Drawing.Size(75, 23)
        BtnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ' With this DialogResult and the CancelButton setting below, Esc also closes the form, and
        ' a ShowDialog caller gets Cancel.
        BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BtnClose.Name = "BtnClose"
        ClientSize = New System.Drawing.Size(400, 243)
        Controls.Add(TxtBxAdvisories)
        Controls.Add(BtnClose)
        CancelButton = BtnClose
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Advisories"
        Name = "Warn"
        ResumeLayout(False)
    End Sub

    Private Sub Warn_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim Txt As String = ""
        If LandPatrn IsNot Nothing Then
            ' Each non-empty part except Verify is followed by a CRLF; with Err "A", no Warn text
            ' and Verify "B", Txt becomes "A", CRLF, "B".
            If LandPatrn.Err.text <> "" Then Txt = LandPatrn.Err.text & vbCrLf
            If LandPatrn.Warn.text <> "" Then Txt = Txt & LandPatrn.Warn.text & vbCrLf
            If LandPatrn.Warn.Verify <> "" Then Txt = Txt & LandPatrn.Warn.Verify
        End If
        ' Folding every CRLF to LF and then every LF back to CRLF makes bare LF breaks show as new
        ' lines: "a" LF "b" CRLF "c" becomes "a" CRLF "b" CRLF "c".
        TxtBxAdvisories.Text = Txt.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        TxtBxAdvisories.Select(0, 0)
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

End Class
