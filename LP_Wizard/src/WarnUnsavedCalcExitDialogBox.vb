''' <summary>
''' Asked before the calculator is left with an unsaved land pattern (Calc closing, SelType
''' activated) while UsrPref.Glbl.WarnUnsavedCalcExit is set. Yes leaves without saving; No and
''' Cancel stay.
''' </summary>
Public Class WarnUnsavedCalcExitDialogBox
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblMessage As System.Windows.Forms.Label
    Friend WithEvents BtnYes As System.Windows.Forms.Button
    Friend WithEvents BtnNo As System.Windows.Forms.Button

    ''' <summary>
    ''' Builds and lays out the dialog in code; a ShowDialog caller reads the answer from the
    ''' returned DialogResult.
    ''' </summary>
    Public Sub New()
        LblMessage = New System.Windows.Forms.Label()
        BtnYes = New System.Windows.Forms.Button()
        BtnNo = New System.Windows.Forms.Button()
        SuspendLayout()
        ' The two CRLF pairs leave a blank line between the statement and the question.
        LblMessage.Text = "The current land pattern has not been saved." & vbCrLf & vbCrLf & "Leave the calculator without saving it?"
        LblMessage.Location = New System.Drawing.Point(12, 12)
        LblMessage.Size = New System.Drawing.Size(316, 60)
        LblMessage.Name = "LblMessage"
        ' The ampersand makes Alt+Y a shortcut, and with DialogResult Yes a click closes the modal
        ' dialog and returns Yes to the caller.
        BtnYes.Text = "&Yes"
        BtnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        BtnYes.Location = New System.Drawing.Point(172, 80)
        BtnYes.Size = New System.Drawing.Size(75, 23)
        BtnYes.Name = "BtnYes"
        BtnNo.Text = "&No"
        ' Returns No, as do Esc through CancelButton and Enter through AcceptButton unless focus
        ' is on BtnYes.
        BtnNo.DialogResult = System.Windows.Forms.DialogResult.No
        BtnNo.Location = New System.Drawing.Point(253, 80)
        BtnNo.Size = New System.Drawing.Size(75, 23)
        BtnNo.Name = "BtnNo"
        ClientSize = New System.Drawing.Size(340, 115)
        Controls.Add(LblMessage)
        Controls.Add(BtnYes)
        Controls.Add(BtnNo)
        AcceptButton = BtnNo
        CancelButton = BtnNo
        ' The fixed border, together with the disabled maximize and minimize boxes below, keeps
        ' the dialog at its laid-out size.
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Unsaved Land Pattern"
        Name = "WarnUnsavedCalcExitDialogBox"
        ResumeLayout(False)
    End Sub

End Class
