Option Compare Text

Imports System.IO

''' <summary>
''' Eagle script SET command
''' </summary>
Public Class EagleScriptSet
    Inherits EagleScriptInstruction

    ''' <summary>
    ''' Writes only the "SET " prefix with no line end. Subclasses call this first, then add the
    ''' setting and end the line.
    ''' </summary>
    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("SET ")
    End Sub

    ''' <summary>
    ''' Type is left at its default; subclasses set it.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
