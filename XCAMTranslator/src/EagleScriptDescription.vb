''' <summary>
''' Holds the text of one Eagle Description command and writes it as a single script line, passing
''' the text through QuoteText before TerminateScriptLine ends the line. Both constructors tag the
''' instance with the Description instruction type.
''' </summary>
Public Class EagleScriptDescription : Inherits EagleScriptInstruction

#Region " Properties "

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ' The description is wrapped in single quotes as given.
        ScriptStream.Write("Description '" & QuoteText(Description) & "'")
        ' Called after the quoted text, so the line is closed before the next instruction writes.
        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tDescription As String)
        Description = tDescription

        Type = EagleScriptInstructionType.Description
    End Sub

    ''' <summary>
    ''' Description stays Nothing, so Write emits "Description ''".
    ''' </summary>
    Public Sub New()
        Type = EagleScriptInstructionType.Description
    End Sub

#End Region

End Class
