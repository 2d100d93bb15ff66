''' <summary>
''' Confirmation dialog for WizIO.MultiPtCancel: loading sets it to True and focuses Cancel, so
''' closing the dialog by any means except Continue leaves it cancelled.
''' </summary>
Public Class MultiPrtWarn
  Public Cancel As Boolean

  Private Sub MultiPrtWarn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ButtonCancel.Select()
    WizIO.MultiPtCancel = True
  End Sub

  Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
    Close()
  End Sub

  Private Sub ButtonContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonContinue.Click
    WizIO.MultiPtCancel = False
    Close()
  End Sub
End Class
