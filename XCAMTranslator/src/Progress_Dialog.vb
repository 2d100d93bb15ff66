' Shows a progress dialog that runs a translation on a background thread, provided Config was
' assigned before showing. The worker hands the dialog's labels and progress bar to the
' translator, runs it, then marshals back to the UI thread to set the result and close. Cancel is
' reported only when the worker is aborted.
#Region "Imports"
Imports System.Threading
Imports ConfigDLL
#End Region

Public Class Progress_Dialog
    Public Config As LPWizard_Config_File
    Dim oThread As Thread
    ''' <summary>
    ''' Set only by the worker on abort, and read by CloseForm to choose Cancel or OK.
    ''' </summary>
    Dim CancelFlag As Boolean = False

    Sub HandleFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Thread should not alive at this moment, but...
        If oThread IsNot Nothing AndAlso oThread.IsAlive Then
            oThread.Abort()
        End If
    End Sub

    Delegate Sub CloseFormDelegate()
    Private Sub CloseForm()
        If CancelFlag Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If
        Close()
    End Sub
    Private Sub CloseForm_TS()
        Dim del As New CloseFormDelegate(AddressOf CloseForm)
        Dim args() As Object = {}
        ' Forms must be closed from their own thread, so Invoke runs CloseForm on the UI thread
        ' and blocks the worker until it returns.
        Invoke(del, args)
    End Sub

    Private Sub Translate()

        ' Fixes culture-dependent formatting on this worker thread to en-US, whatever the machine
        ' locale.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim Translator As New UniversalTranslator

        Translator.InputFormat = lblInputFor
        Translator.OutputFormat = lblOutputFor
        Translator.InputDirectory = lblInputDirectory
        Translator.OutputDirectory = lblOutputDirectory
        Translator.OutputVersion = lblOutputVersion
        Translator.Version = lblVersion
        Translator.Library = lblLibrary
        Translator.Status = lblStatus
        Translator.ProgressBar = ProgressBar1

        Try
            Translator.Translate(Config)
        Catch ex As ThreadAbortException
            ' Nothing to do, just flag it.
            CancelFlag = True
        End Try

        CloseForm_TS()
    End Sub

    Private Sub Progress_Dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToScreen()

        lblInputDirectory.Text = ""
        lblOutputDirectory.Text = ""

        lblInputFor.Text = ""
        lblOutputFor.Text = ""

        lblVersion.Text = ""
        lblStatus.Text = ""
        lblLibrary.Text = ""

        lblOutputVersion.Visible = False
        lblVersion.Visible = False


        ' Without a Config no worker starts, so the dialog stays open until the user closes it.
        If Config IsNot Nothing Then
            oThread = New Thread(AddressOf Translate)
            ' A background thread does not keep the process alive after the UI exits.
            oThread.IsBackground = True
            oThread.Start()
        End If

    End Sub
End Class
