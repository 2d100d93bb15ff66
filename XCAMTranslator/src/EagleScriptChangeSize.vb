''' <summary>
''' Script instruction that writes "Change Size &lt;Size&gt;" and then ends the line through
''' TerminateScriptLine. Every constructor tags the instruction as ChangeSize, and the parameterless
''' one leaves Size at zero until it is set, so it would write "Change Size 0".
''' </summary>
Public Class EagleScriptChangeSize : Inherits EagleScriptInstruction

#Region " Properties "

    Private _Size As Double
    Public Property Size() As Double
        Get
            Return _Size
        End Get
        Set(ByVal value As Double)
            _Size = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Change Size " & Size)
        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tSize As Double)
        Size = tSize
        Type = EagleScriptInstructionType.ChangeSize
    End Sub

    Public Sub New()
        Type = EagleScriptInstructionType.ChangeSize
    End Sub

#End Region

End Class
