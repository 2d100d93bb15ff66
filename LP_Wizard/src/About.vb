' Fills the About dialog's caption and labels on load from Form1's version number and
' ReleaseBuildData's build date and number; the OK button closes the dialog.
Imports Config

Public Class About
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LPName As String = "Wizard"
        ' With the fixed name, the caption reads "About LP Wizard...".
        Text = "About LP " & LPName & "..."
        LabelLPWVersion.Text = "LP  " & LPName & " " & Form1.VersionNum
        LabelDate.Text = ReleaseBuildData.BuildDate
        BuildIDLabel.Text = "Build number: " & ReleaseBuildData.Version
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub
End Class
