' Sets up the wizard I/O form with its two child dialogs, fixed message strings, constructor and
' designer-component disposal.
Imports CADILLib.BASE
Imports CADILLib.CONVERT
Imports CADILLib.MAP
Imports LP_Misc
Imports LP_Wizard.WIZARD

Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class catch the dialog's events; the dialog is
    ''' created along with the form.
    ''' </summary>
    Private WithEvents AddPtDLG As New AddPart
    Private WithEvents MPWDLG As New MultiPrtWarn
    Dim strNone As String = "None"
    Dim errDir As String = "Directory doesn't exist"
    Dim errFile As String = "File doesn't exist"
    Dim errFname As String = "Enter a valid file name"
    Dim strPadsMaxLyr As String = My.Resources.MaxNumberOfLayersIs
    ''' <summary>
    ''' Reads the same resource as the field above.
    ''' </summary>
    Dim strPascMaxLyr As String = My.Resources.MaxNumberOfLayersIs

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
