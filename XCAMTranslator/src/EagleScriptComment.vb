' Writes a script comment line made of "# " followed by the stored text, and tags itself with the
' Comment instruction type.
Option Compare Text

Imports System.IO

''' <summary>
''' Eagle script Comment
''' </summary>
Public Class EagleScriptComment
    Inherits EagleScriptInstruction

    Private _Comment As String
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal value As String)
            _Comment = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ' A Nothing comment concatenates as empty text, so this still writes "# " on its own.
        ScriptStream.WriteLine("# " & Comment)
    End Sub

    Public Sub New(ByVal tComment As String)
        Comment = tComment
        Type = EagleScriptInstructionType.Comment
    End Sub

    Public Sub New()
        Comment = ""
        Type = EagleScriptInstructionType.Comment
    End Sub

End Class
