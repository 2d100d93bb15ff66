' Sets up the Pref form: the constructor builds its designer controls, Dispose releases the
' component container, and a few private fields hold a flag and message strings mostly loaded from
' resources.
Imports LP_Wizard.ConversionIPC7351toBoxSize
Imports System.IO.File
Imports LPDataFiles.LPEnum


Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

#Region "Global Variables"
    Private InhibitInp As Boolean = False

    Dim strIPCTerm As String = My.Resources.IPC7351BTerminalType
    Dim strMsgBox As String = "LPW Preferences"
    Dim strPadsMaxLyr As String = My.Resources.MaxNumberOfLayersIs
    Dim strPascMaxLyr As String = My.Resources.MaxNumberOfLayersIs

#End Region

End Class
