' Text instruction for an Eagle script that can carry its own size and ratio settings. Write first
' emits the optional ChangeSize and ChangeRatio instructions, each on its own line, so they take
' effect before the Text command that follows. It then writes the quoted text, its rotation and
' the optional location.
Imports System.Math

Public Class EagleScriptText : Inherits EagleScriptShape

#Region " Properties "

    Private _ChangeSize As EagleScriptChangeSize
    Public Property ChangeSize() As EagleScriptChangeSize
        Get
            Return _ChangeSize
        End Get
        Set(ByVal value As EagleScriptChangeSize)
            _ChangeSize = value
        End Set
    End Property

    Private _ChangeRatio As EagleScriptChangeRatio
    Public Property ChangeRatio() As EagleScriptChangeRatio
        Get
            Return _ChangeRatio
        End Get
        Set(ByVal value As EagleScriptChangeRatio)
            _ChangeRatio = value
        End Set
    End Property

    Private _Text As String
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal value As Double)
            _Rotation = value
        End Set
    End Property

    Private _Location As EaglePoint
    Public Property Location() As EaglePoint
        Get
            Return _Location
        End Get
        Set(ByVal value As EaglePoint)
            _Location = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        If ChangeSize IsNot Nothing Then ChangeSize.Write(ScriptStream)
        If ChangeRatio IsNot Nothing Then ChangeRatio.Write(ScriptStream)

        ' Rotation is formatted with the invariant culture, so its decimal separator is always a
        ' period, as in "Text 'U1' R45.5 (1 2)". The text goes through QuoteText before it is
        ' wrapped in single quotes.
        ScriptStream.Write("Text '" & QuoteText(Text) & "' R" & Rotation.ToString(System.Globalization.CultureInfo.InvariantCulture))

        If Location IsNot Nothing Then
            ScriptStream.Write(" ")
            Location.Write(ScriptStream)
        End If

        TerminateScriptLine(ScriptStream)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        ShapeType = EagleShapeType.Text
        Type = EagleScriptInstructionType.Text
    End Sub
    ''' <summary>
    ''' Without a layer argument, Layer stays at its default value.
    ''' </summary>
    Public Sub New()

        ShapeType = EagleShapeType.Text
        Type = EagleScriptInstructionType.Text
    End Sub

#End Region

End Class
