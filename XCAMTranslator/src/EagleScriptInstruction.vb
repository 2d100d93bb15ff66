Option Compare Text

Imports System.IO

''' <summary>
''' Eagle SCR script instruction
''' </summary>
Public Class EagleScriptInstruction
    Private _Type As EagleScriptInstructionType
    Public Property Type() As EagleScriptInstructionType
        Get
            Return _Type
        End Get
        Set(ByVal value As EagleScriptInstructionType)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' Closes a command built up by earlier Write calls by appending ";" and the line end.
    ''' Subclasses call it last.
    ''' </summary>
    Protected Sub TerminateScriptLine(ByVal ScriptStream As StreamWriter)
        ScriptStream.WriteLine(";")
        Return
    End Sub

    ''' <summary>
    ''' Text for a single-quoted argument: a quote inside is doubled, and Nothing gives "".
    ''' </summary>
    Protected Shared Function QuoteText(ByVal Text As String) As String
        Return If(Text, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' The base writes nothing. Each subclass overrides this to emit its own line.
    ''' </summary>
    Public Overridable Sub Write(ByVal ScriptStream As StreamWriter)

    End Sub

    ''' <summary>
    ''' Leaves Type at its default value; subclasses set it.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
