' Writes a Grid line that switches the script's grid units to millimeters or inches. The line ends
' with the ';' terminator from the base class.
Option Compare Text

Imports System.IO

''' <summary>
''' Eagle script Grid entry (mm or inch)
''' </summary>
Public Class EagleScriptGrid
    Inherits EagleScriptInstruction

    Private _Units As PrilaRo.Units
    Public Property Units() As PrilaRo.Units
        Get
            Return _Units
        End Get
        Set(ByVal value As PrilaRo.Units)
            _Units = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Grid ")
        ' Only Millimeters and Inches write a unit word. Any other value falls through and yields
        ' "Grid ;".
        Select Case Units
            Case PrilaRo.Units.Millimeters
                ScriptStream.Write("mm")
            Case PrilaRo.Units.Inches
                ScriptStream.Write("inch")
        End Select
        Me.TerminateScriptLine(ScriptStream)
    End Sub

    Public Sub New(ByVal tUnits As PrilaRo.Units)
        Units = tUnits
        Type = EagleScriptInstructionType.Grid
    End Sub

    ''' <summary>
    ''' Units stays at its enum default here, so set it before Write.
    ''' </summary>
    Public Sub New()
        Type = EagleScriptInstructionType.Grid
    End Sub
End Class
