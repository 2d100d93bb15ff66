' Two SET instructions that assign a fill pattern or a color to a layer. Each Write first calls
' the inherited EagleScriptSet.Write, which puts "SET " on the line without ending it. It then
' appends the setting and ends the line with WriteLine. These lines therefore carry no ';'
' terminator, unlike the Grid or WIRE_BEND lines.
Option Compare Text

Imports System.IO

''' <summary>
''' Eagle script Layer setting with Fill
''' </summary>
Public Class EagleScriptSetFillLayer
    Inherits EagleScriptSet

    Private _Layer As EagleLayer
    Public Property Layer() As EagleLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As EagleLayer)
            _Layer = value
        End Set
    End Property

    Private _Fill As EagleFill
    Public Property Fill() As EagleFill
        Get
            Return _Fill
        End Get
        Set(ByVal value As EagleFill)
            _Fill = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ' This call must come first, because it writes the "SET " prefix that the FILL_LAYER text
        ' continues on the same line.
        MyBase.Write(ScriptStream)
        ScriptStream.WriteLine("FILL_LAYER " & Layer & " " & Fill)
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer, ByVal tFill As EagleFill)
        Layer = tLayer
        Fill = tFill
        Type = EagleScriptInstructionType.FillLayer
    End Sub

    Public Sub New()
        Type = EagleScriptInstructionType.FillLayer
    End Sub
End Class

''' <summary>
''' Eagle script Layer setting with Color
''' </summary>
Public Class EagleScriptSetColorLayer
    Inherits EagleScriptSet

    Private _Layer As EagleLayer
    Public Property Layer() As EagleLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As EagleLayer)
            _Layer = value
        End Set
    End Property

    Private _Color As EagleColor
    Public Property Color() As EagleColor
        Get
            Return _Color
        End Get
        Set(ByVal value As EagleColor)
            _Color = value
        End Set
    End Property

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ' This follows the same order as the fill variant: the prefix comes first, then
        ' COLOR_LAYER with the layer and the color.
        MyBase.Write(ScriptStream)
        ScriptStream.WriteLine("COLOR_LAYER " & Layer & " " & Color)
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer, ByVal tColor As EagleColor)
        Layer = tLayer
        Color = tColor
        Type = EagleScriptInstructionType.ColorLayer
    End Sub

    ''' <summary>
    ''' Layer and Color keep their types' defaults until they are assigned.
    ''' </summary>
    Public Sub New()
        Type = EagleScriptInstructionType.ColorLayer
    End Sub
End Class
