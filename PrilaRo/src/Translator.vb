' Base class for translators that report progress and status to optional WinForms controls. Worker
' code calls the protected _TS methods, which use Control.Invoke to run the private updaters on
' the thread that owns the control. Invoke blocks the worker until the UI thread has applied the
' change. When a control is not assigned, the matching report is skipped.
Option Compare Text

Imports System.Windows.Forms


Public Enum TranslationStatus
    ReadingInput
    StructuringInput
    TranslatingData
    WritingOutput
End Enum


Public Class Translator

#Region "Properties"
    Property ProgressBar() As ProgressBar
        Get
            Return _ProgressBar
        End Get
        Set(ByVal Value As ProgressBar)
            _ProgressBar = Value
        End Set
    End Property
    Private _ProgressBar As ProgressBar

    Property lblStatus() As Label
        Get
            Return _lblStatus
        End Get
        Set(ByVal Value As Label)
            _lblStatus = Value
        End Set
    End Property
    Private _lblStatus As Label

    Property NumPartsTranslated() As Integer
        Get
            Return _NumPartsTranslated
        End Get
        Set(ByVal Value As Integer)
            _NumPartsTranslated = Value
        End Set
    End Property
    Private _NumPartsTranslated As Integer
#End Region

#Region "Progress Functions"

    ''' <summary>
    ''' These signatures match the private updaters, so the updaters can be wrapped and passed to
    ''' Control.Invoke.
    ''' </summary>
    Delegate Sub DisplayStatusDelegate(ByVal Status As TranslationStatus)
    Delegate Sub UpdateProgressDelegate(ByVal Total As Integer, ByVal Count As Integer)

    'For thread safe updating of progress bar
    Private Sub UpdateProgress(ByVal Total As Integer, ByVal Count As Integer)

        ' Count / Total is floating division: 30 of 120 gives 0.25 × 100 = 25, and 1 of 3 rounds
        ' 33.3 to 33. Total must be nonzero.
        ProgressBar.Value = CInt(100 * (Count / Total))
    End Sub

    'Thread safe version
    Protected Sub UpdateProgress_TS(ByVal Total As Integer, ByVal Count As Integer)

        If ProgressBar Is Nothing Then Exit Sub

        Dim args() As Object
        Dim UpdateProgressCallBack As New UpdateProgressDelegate(AddressOf UpdateProgress)
        args = New Object() {Total, Count}
        ' The args array must follow the delegate's parameter order: Total, then Count.
        ProgressBar.Invoke(UpdateProgressCallBack, args)

    End Sub

    Private Sub DisplayStatus(ByVal Status As TranslationStatus)
        lblStatus.Text = ConvertTranslationStatusToString(Status)
    End Sub

    'thread safe version
    Protected Sub DisplayStatus_TS(ByVal Status As TranslationStatus)

        If lblStatus Is Nothing Then Exit Sub
        Dim args() As Object
        Dim DisplayStatusCallBack As New DisplayStatusDelegate(AddressOf DisplayStatus)
        args = New Object() {Status}
        ' Only the label's owning thread may set Text, so the assignment goes through Invoke.
        lblStatus.Invoke(DisplayStatusCallBack, args)

    End Sub
#End Region

End Class
