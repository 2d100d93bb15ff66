' Writes a SET WIRE_BEND line carrying an integer bend mode and ends it with ';'. For example,
' WireBend 2 gives "SET WIRE_BEND 2;".
Option Compare Text

Imports System.IO

''' <summary>
''' Script SET WIRE_BEND command
''' </summary>
Public Class EagleScriptSetWireBend
    Inherits EagleScriptSet

    Private _WireBend As Integer
    Public Property WireBend() As Integer
        Get
            Return _WireBend
        End Get
        Set(ByVal value As Integer)
            _WireBend = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ' The base call writes the "SET " prefix without a newline, so it must come before the
        ' WIRE_BEND text.
        MyBase.Write(ScriptStream)
        ScriptStream.Write("WIRE_BEND " & WireBend)
        Me.TerminateScriptLine(ScriptStream)
    End Sub

    Public Sub New(ByVal tWireBend As Integer)
        WireBend = tWireBend
        Type = EagleScriptInstructionType.WireBend
    End Sub

    Public Sub New()
        Type = EagleScriptInstructionType.WireBend
    End Sub
End Class
