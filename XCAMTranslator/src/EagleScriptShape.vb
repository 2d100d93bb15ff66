''' <summary>
''' Base for script instructions drawn on a layer, adding the ShapeType and Layer that circles,
''' polygons, wires and text share. Its Write emits nothing, so a plain EagleScriptShape produces no
''' output; the subclasses override Write.
''' </summary>
Public Class EagleScriptShape : Inherits EagleScriptInstruction

#Region " Properties "

    Private _ShapeType As EagleShapeType
    Public Property ShapeType() As EagleShapeType
        Get
            Return _ShapeType
        End Get
        Set(ByVal value As EagleShapeType)
            _ShapeType = value
        End Set
    End Property

    Private _Layer As EagleLayer
    Public Property Layer() As EagleLayer
        Get
            Return _Layer
        End Get
        Set(ByVal value As EagleLayer)
            _Layer = value
        End Set
    End Property

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tLayer As EagleLayer)
        Layer = tLayer
    End Sub

    Public Sub New()

    End Sub

#End Region

End Class
