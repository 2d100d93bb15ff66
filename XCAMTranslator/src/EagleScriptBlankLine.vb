' Writes an empty line to the script stream; the constructor tags it with the BlankLine
' instruction type.
Option Compare Text

''' <summary>
''' Eagle script blank line
''' </summary>
Public Class EagleScriptBlankLine
    Inherits EagleScriptInstruction

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.WriteLine()
    End Sub

    Public Sub New()
        Type = EagleScriptInstructionType.BlankLine
    End Sub

End Class
