' Dialog warning that the land pattern already exists in the destination library, leaving the
' user's choice in the Copy and Cancel flags.
Imports LP_Wizard.WizIO

Public Class AddPart

    Private Sub Ask2Copy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults to cancel, so closing the window without a button counts as cancel.
        Copy = False : Cancel = True
        Label1.Text = LandPatrn.Name & vbCrLf & My.Resources.ExistsInDestinationLibrary
    End Sub

    Private Sub ButtonOverWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOverWrite.Click
        Cancel = False : Me.Close()
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        ' Copy is set only here; overwrite leaves it False.
        Copy = True : Cancel = False : Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
