''' <summary>
''' Asks what to do with an item whose name is held in LibMgr.Edit.CopyName. Each button sets one
''' flag on LibMgr.Edit and closes the form, so the choice is returned through that shared object
''' rather than a dialog result.
''' </summary>
Public Class Ask2Copy

    Private Sub Ask2Copy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The name sits on its own line above the resource message, split by a CRLF.
        Label1.Text = LibMgr.Edit.CopyName & vbCrLf & My.Resources.ExistsInDestinationPlbLibrary
    End Sub

    Private Sub ButtonOverWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOverwrite.Click
        ' No flag is cleared here, so values left from earlier prompts stay set.
        LibMgr.Edit.OverWrite = True
        Close()
    End Sub

    Private Sub ButtonOverWriteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOverwriteAll.Click
        LibMgr.Edit.OverWriteAll = True
        Close()
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        LibMgr.Edit.Copy = True
        Close()
    End Sub

    Private Sub ButtonCopyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyAll.Click
        LibMgr.Edit.CopyAll = True
        Close()
    End Sub

    Private Sub ButtonDontCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDontCopy.Click
        LibMgr.Edit.DontCopy = True
        Close()
    End Sub

    Private Sub ButtonCancelCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' The Cancel button sets CancelAll, not a flag for this item alone.
        LibMgr.Edit.CancelAll = True
        Close()
    End Sub

End Class
