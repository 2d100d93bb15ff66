' A progress dialog whose closing handler asks the user to confirm unless CloseDialog or
' CancelDialog started the close. When the user confirms, the dialog raises ProgressCancel and
' closes.
Imports System.ComponentModel
Public Class Progress
    Event ProgressCancel()

    Private _Done As Boolean = False
    Private _Canceled As Boolean = False

    ReadOnly Property Done() As Boolean
        Get
            Return _Done
        End Get
    End Property

    Private ReadOnly Property ShouldAskForClose() As Boolean
        Get
            ' True only when neither CloseDialog nor CancelDialog has run, such as when the user
            ' closes the window directly.
            Return Not _Done And Not _Canceled
        End Get
    End Property

    ''' <summary>
    ''' Percent must lie within the progress bar's Minimum to Maximum range, or the control throws.
    ''' </summary>
    Public Sub Update(ByVal Percent As Integer, ByVal StatusMessage As String)
        ProgressBar1.Value = Percent
        StatusMessageLabel.Text = StatusMessage
    End Sub

    Public Sub CloseDialog()
        _Done = True
        _Canceled = False
        Me.Close()
    End Sub

    Public Sub CancelDialog()
        _Done = False
        _Canceled = True
        Me.Close()
    End Sub

    Public Sub Update(ByVal Percent As Integer)
        ProgressBar1.Value = Percent
    End Sub

    ''' <summary>
    ''' Answering "N" sets e.Cancel and the dialog stays open. Any other answer raises
    ''' ProgressCancel first and then shows the bar at 100 with a cancelling message.
    ''' </summary>
    Private Sub Progress_Closed(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Me.ShouldAskForClose Then
            If Messages.MessageYN("Cancel this operation?") = "N" Then
                e.Cancel = True
            Else
                RaiseEvent ProgressCancel()
                ProgressBar1.Value = 100
                StatusMessageLabel.Text = "Cancel operation in progress..."
            End If
        End If
    End Sub
End Class
