Public Class WebUpdate

#Region " Event Delegates "

    Public Event OpenViewerLink()
    Public Event OpenWizardLink()
#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region " Private Subs and Functions "
    Private Sub ButtonClose_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub UpdateReminder_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

        ' The label text is also the link target, because the click handler hands this text to
        ' Form1.
        LinkLabelWizard.Text = Globals.PCBMSupportAddr

        Me.Refresh()
    End Sub

    Private Sub LinkLabel1Viewer_LinkClicked(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1Viewer.LinkClicked

        ' The link is opened by a web browser from form 1 so that the font changes are in the parent process.
        ' If the wizard form is forced to the front then this will function as expected.
        Form1.dataLink = LinkLabel1Viewer.Text
        ' Form1.dataLink is set before the event is raised, so a handler in the main window reads
        ' this link rather than the previous one.
        RaiseEvent OpenViewerLink()

    End Sub

    Private Sub LinkLabelWizard_LinkClicked(ByVal sender As System.Object, _
            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWizard.LinkClicked

        ' The link is opened by a web browser from form 1 so that the font changes are in the parent process.
        ' If the wizard form is forced to the front then this will function as expected.

        Form1.dataLink = LinkLabelWizard.Text
        ' This follows the same order as the viewer link: store the link first, then raise the
        ' event.
        RaiseEvent OpenWizardLink()
    End Sub
#End Region 'Click Events


End Class
