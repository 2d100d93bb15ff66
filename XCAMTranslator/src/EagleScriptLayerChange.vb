' Writes a Layer line that selects the active layer, optionally with a name, and ends it with ';'.
' Each constructor tags it with the LayerChange type. The one-argument and default constructors
' leave LayerName as Nothing, so no name is written.
Option Compare Text

Imports System.IO

''' <summary>
''' Eagle script layer change
''' </summary>
Public Class EagleScriptLayerChange
    Inherits EagleScriptInstruction

    Private _Layer As EagleLayer
    Public Property Layer() As EagleLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As EagleLayer)
            _Layer = value
        End Set
    End Property

    Private _LayerName As String
    Public Property LayerName() As String
        Get
            Return _LayerName
        End Get
        Set(ByVal value As String)
            _LayerName = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Layer " & Layer)
        ' Only Nothing skips the name. An empty string still adds a space before the ';'.
        If LayerName IsNot Nothing Then
            ScriptStream.Write(" " & LayerName)
        End If
        Me.TerminateScriptLine(ScriptStream)
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer, ByVal tLayerName As String)
        Layer = tLayer
        LayerName = tLayerName
        Type = EagleScriptInstructionType.LayerChange
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer)
        Layer = tLayer
        Type = EagleScriptInstructionType.LayerChange
    End Sub

    ''' <summary>
    ''' Layer keeps its type's default value unless it is set before Write.
    ''' </summary>
    Public Sub New()
        Type = EagleScriptInstructionType.LayerChange
    End Sub
End Class
