''' <summary>
''' Script instruction that writes "Change Ratio &lt;Ratio&gt;" and then ends the line through
''' TerminateScriptLine. Every constructor tags the instruction as ChangeRatio, and the
''' parameterless one leaves Ratio at zero until it is set, so it would write "Change Ratio 0".
''' </summary>
Public Class EagleScriptChangeRatio : Inherits EagleScriptInstruction

#Region " Properties "

    Private _Ratio As Double
    Public Property Ratio() As Double
        Get
            Return _Ratio
        End Get
        Set(ByVal value As Double)
            _Ratio = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Change Ratio " & Ratio)
        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tRatio As Double)
        Ratio = tRatio
        Type = EagleScriptInstructionType.ChangeRatio
    End Sub

    Public Sub New()
        Type = EagleScriptInstructionType.ChangeRatio
    End Sub

#End Region

End Class
