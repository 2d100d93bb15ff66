''' <summary>
''' Lets the user turn automatic checking and per-tool license checkout on or off, and stores each
''' choice in UsrPref. On load it validates every license in the two Flex_LM collections
''' (single-part and multi-part) through CheckFlexValid. SetLicenseDisplay then paints one checkbox
''' and one status label for each recognised label. User clicks go through Check_License, or through
''' the checkout-all handler. Both check licenses out or in and then repaint. All handlers share
''' InhibitInp: while it is True, Checked changes made by the code itself are ignored, so a repaint
''' never starts another checkout.
''' </summary>
Public Class InstalledOptions
    ''' <summary>
    ''' Cleared on load and set True by any user-driven change on this form. It is public, so it can
    ''' be read after the dialog closes.
    ''' </summary>
    Public InputChanged As Boolean
    ''' <summary>
    ''' Set True only when the user asks for a checkout or check-in, not when only the auto-check
    ''' option changes.
    ''' </summary>
    Public CheckoutChanged As Boolean
    ''' <summary>
    ''' While True, every CheckedChanged handler here returns at once. It wraps each programmatic
    ''' Checked assignment.
    ''' </summary>
    Private InhibitInp As Boolean
    ''' <summary>
    ''' Status text shown beside a tool when its license is valid. The next field holds the text for
    ''' an invalid license.
    ''' </summary>
    Private strAvail As String = "Available"
    Private strNotAvail As String = "Not Available"

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InhibitInp = True
        InputChanged = False
        CheckoutChanged = False
        ' The designer caption acts as a format string, so a placeholder in it receives the
        ' application's product name.
        Me.Text = String.Format(Me.Text, My.Application.Info.ProductName)

        LinkLabelVisit.Text = PCBLWebHomeAddr
        LinkLabelSupport.Text = PCBMSupportAddr
        ' Assigning Checked raises CheckedChanged, and InhibitInp makes the handlers ignore these
        ' startup values.
        CheckBoxAutoChk.Checked = UsrPref.Netwk.AutoChk
        InhibitInp = True
        CheckBoxCheckoutAll.Checked = UsrPref.Wzrd.CheckoutAll
        ' The per-tool panel is locked while checkout-all is on, because that mode decides the
        ' checkout of every valid license itself.
        PanelDisplay.Enabled = Not CheckBoxCheckoutAll.Checked
        InhibitInp = False

        ' Validity is refreshed before painting, because SetLicenseDisplay reads Lic.Valid to
        ' choose the text and the enablement.
        For Each Lic As FlexLicense In Flex_LM.SinglePartLicenses.Licenses
            CheckFlexValid(Lic)
        Next
        For Each Lic As FlexLicense In Flex_LM.MultiPartLicenses.Licenses
            CheckFlexValid(Lic)
        Next
        SetLicenseDisplay()
    End Sub

#Region "Closing Event"
    Private Sub About_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub
#End Region

#Region "Controls Change Events"
    Private Sub CheckBoxAutoChk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAutoChk.CheckedChanged
        If InhibitInp Then Return
        InputChanged = True
        UsrPref.Netwk.AutoChk = CheckBoxAutoChk.Checked
    End Sub
    Private Sub LinkLabelVisit_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelVisit.LinkClicked
        Try
            Form1.VisitUs()
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    Private Sub LinkLabelSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelSupport.LinkClicked
        Try
            Form1.VisitSupport()
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Repaints every tool row from the license objects. InhibitInp stays True for the whole pass,
    ''' so setting Checked here never reaches Check_License.
    ''' </summary>
    Private Sub SetLicenseDisplay()
        Dim disp As String
        InhibitInp = True
        For Each Lic As FlexLicense In Flex_LM.SinglePartLicenses.Licenses
            ' The checkbox mirrors whether the license is actually Enabled, not the requested
            ' CheckOut value, so a checkout that did not take shows unchecked.
            Dim chkState As Boolean = Lic.Enabled
            If Lic.Valid Then disp = strAvail Else disp = strNotAvail
            ' A label that matches no case is skipped. An invalid license greys out both its label
            ' and its checkbox, so it cannot be requested.
            Select Case Lic.Label
                Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                    CheckBoxAll.Checked = chkState
                    LabelAllegro.Text = disp
                    LabelAllegro.Enabled = Lic.Valid
                    CheckBoxAll.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                    CheckBoxBS.Checked = chkState
                    LabelBS.Text = disp
                    LabelBS.Enabled = Lic.Valid
                    CheckBoxBS.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                    CheckBoxExp.Checked = chkState
                    LabelExp.Text = disp
                    LabelExp.Enabled = Lic.Valid
                    CheckBoxExp.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                    CheckBoxOrcadPCB.Checked = chkState
                    LabelOrcadPCB.Text = disp
                    LabelOrcadPCB.Enabled = Lic.Valid
                    CheckBoxOrcadPCB.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                    CheckBoxPADS.Checked = chkState
                    LabelPads.Text = disp
                    LabelPads.Enabled = Lic.Valid
                    CheckBoxPADS.Enabled = Lic.Valid
            End Select
        Next
        ' Same pattern for multi-part licenses, matched against the MpLabel values instead of
        ' LpLabel.
        For Each Lic As FlexLicense In Flex_LM.MultiPartLicenses.Licenses
            Dim chkState As Boolean = Lic.Enabled
            If Lic.Valid Then disp = strAvail Else disp = strNotAvail
            Select Case Lic.Label
                Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                    CheckBoxAllMP.Checked = chkState
                    LabelAllegroMP.Text = disp
                    LabelAllegroMP.Enabled = Lic.Valid
                    CheckBoxAllMP.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                    CheckBoxBSMP.Checked = chkState
                    LabelBSMP.Text = disp
                    LabelBSMP.Enabled = Lic.Valid
                    CheckBoxBSMP.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                    CheckBoxExpMP.Checked = chkState
                    LabelExpMP.Text = disp
                    LabelExpMP.Enabled = Lic.Valid
                    CheckBoxExpMP.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                    CheckBoxOrcadPCBMP.Checked = chkState
                    LabelOrcadPCBMP.Text = disp
                    LabelOrcadPCBMP.Enabled = Lic.Valid
                    CheckBoxOrcadPCBMP.Enabled = Lic.Valid
                Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                    CheckBoxPADSMP.Checked = chkState
                    LabelPadsMP.Text = disp
                    LabelPadsMP.Enabled = Lic.Valid
                    CheckBoxPADSMP.Enabled = Lic.Valid
            End Select
        Next
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' Turning checkout-all on or off recomputes the desired CheckOut for each license and then
    ''' checks licenses out or in to match.
    ''' </summary>
    Private Sub CheckBoxCheckoutAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCheckoutAll.CheckedChanged
        If InhibitInp Then Return
        InputChanged = True
        CheckoutChanged = True
        UsrPref.Wzrd.CheckoutAll = CheckBoxCheckoutAll.Checked
        Me.Cursor = Cursors.WaitCursor
        ' The panel is locked before the loops and unlocked only after them when the box is off,
        ' so per-tool boxes cannot be used during the pass.
        If CheckBoxCheckoutAll.Checked Then PanelDisplay.Enabled = False
        For Each Lic As FlexLicense In Flex_LM.SinglePartLicenses.Licenses
            ' With the box on, a valid license is forced to CheckOut True. With the box off, or
            ' for an invalid license, CheckOut falls back to the saved per-tool preference. A
            ' license whose label matches no case keeps its previous CheckOut.
            If Lic.Valid And CheckBoxCheckoutAll.Checked Then
                Lic.CheckOut = True
            Else
                Select Case Lic.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.LpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Allegro.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.BoardStation.LpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Expedition.LpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Expedition.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut
                    Case DfltPref.Wzrd.CadTool.Pads.LpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Pads.LpCheckOut
                End Select
            End If
            ' Acts only on a mismatch. Example: a valid license with Enabled False and CheckOut
            ' True is checked out. One with Enabled True whose preference gives CheckOut False is
            ' checked in. A license already in its desired state is left alone.
            If Not Lic.Enabled And Lic.CheckOut And Lic.Valid Then
                CheckOutLicense(Lic)
            ElseIf Lic.Enabled And Not Lic.CheckOut Then
                CheckInLicense(Lic)
            End If
        Next
        For Each Lic As FlexLicense In Flex_LM.MultiPartLicenses.Licenses
            If Lic.Valid And CheckBoxCheckoutAll.Checked Then
                Lic.CheckOut = True
            Else
                Select Case Lic.Label
                    Case DfltPref.Wzrd.CadTool.Allegro.MpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Allegro.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.BoardStation.MpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Expedition.MpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Expedition.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut
                    Case DfltPref.Wzrd.CadTool.Pads.MpLabel
                        Lic.CheckOut = UsrPref.Wzrd.CadTool.Pads.MpCheckOut
                End Select
            End If
            If Not Lic.Enabled And Lic.CheckOut And Lic.Valid Then
                CheckOutLicense(Lic)
            ElseIf Lic.Enabled And Not Lic.CheckOut Then
                CheckInLicense(Lic)
            End If
        Next
        ' The repaint shows the Enabled states that resulted, and it ends with InhibitInp False.
        SetLicenseDisplay()
        If Not CheckBoxCheckoutAll.Checked Then PanelDisplay.Enabled = True
        Me.Cursor = Cursors.Default
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' Saves the license's resulting Enabled state as the preference, not the box's requested
    ''' state. If ticking the box leaves Enabled False, False is saved and the repaint unticks the
    ''' box.
    ''' </summary>
    Private Sub CheckBoxAllegro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAll.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Allegro.LpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Allegro.LpLabel, CheckBoxAll.Checked)
    End Sub
    ''' <summary>
    ''' Each handler below follows the same pattern for one tool and one license type: it ignores
    ''' programmatic changes and stores Check_License's result into the matching preference.
    ''' </summary>
    Private Sub CheckBoxAllegroMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllMP.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Allegro.MpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Allegro.MpLabel, CheckBoxAllMP.Checked)
    End Sub

    Private Sub CheckBoxBS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBS.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.BoardStation.LpLabel, CheckBoxBS.Checked)
    End Sub
    Private Sub CheckBoxBSMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBSMP.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.BoardStation.MpLabel, CheckBoxBSMP.Checked)
    End Sub

    Private Sub CheckBoxExp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExp.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Expedition.LpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Expedition.LpLabel, CheckBoxExp.Checked)
    End Sub
    Private Sub CheckBoxExpMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExpMP.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Expedition.MpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Expedition.MpLabel, CheckBoxExpMP.Checked)
    End Sub

    Private Sub CheckBoxOrcadPCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOrcadPCB.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel, CheckBoxOrcadPCB.Checked)
    End Sub
    Private Sub CheckBoxOrcadPCBMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOrcadPCBMP.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel, CheckBoxOrcadPCBMP.Checked)
    End Sub

    Private Sub CheckBoxPADS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPADS.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Pads.LpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Pads.LpLabel, CheckBoxPADS.Checked)
    End Sub
    Private Sub CheckBoxPADSMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPADSMP.CheckedChanged
        If InhibitInp Then Return
        UsrPref.Wzrd.CadTool.Pads.MpCheckOut = _
            Check_License(DfltPref.Wzrd.CadTool.Pads.MpLabel, CheckBoxPADSMP.Checked)
    End Sub

    ''' <summary>
    ''' Checks the license with the given label out when CheckState is True, or in when it is False.
    ''' It returns that license's Enabled state afterwards and repaints the whole display.
    ''' </summary>
    Private Function Check_License(ByVal label As String, ByVal CheckState As Boolean) As Boolean
        Dim tmpLicense As FlexLicense
        Me.Cursor = Cursors.WaitCursor
        ' Both change flags are set before any work, so they remain set even when the checkout
        ' does not succeed.
        InputChanged = True
        CheckoutChanged = True
        ' The single-part list is searched first. The first license with the label is acted on,
        ' and GoTo Done leaves both loops, so the multi-part list is not searched.
        For Each tmpLicense In Flex_LM.SinglePartLicenses.Licenses
            If tmpLicense.Label = label Then
                If CheckState Then
                    CheckOutLicense(tmpLicense)
                Else
                    CheckInLicense(tmpLicense)
                End If
                GoTo Done
            End If
        Next
        For Each tmpLicense In Flex_LM.MultiPartLicenses.Licenses
            If tmpLicense.Label = label Then
                If CheckState Then
                    CheckOutLicense(tmpLicense)
                Else
                    CheckInLicense(tmpLicense)
                End If
                GoTo Done
            End If
        Next

Done:
        ' tmpLicense still refers to the license that matched, so the caller receives its state
        ' after CheckOutLicense or CheckInLicense has run.
        Check_License = tmpLicense.Enabled
        ' Repainting resyncs every checkbox with the actual Enabled values while InhibitInp
        ' suppresses the handlers.
        SetLicenseDisplay()
        Me.Cursor = Cursors.Default
    End Function
End Class
