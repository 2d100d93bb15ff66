''' <summary>
''' Circle shape that writes "Circle &lt;LineWidth&gt;", then the center point, then the outer-edge
''' point, each point only when it is set. The constructors take the outer edge before the center,
''' but Write puts the center first: center (0 0), edge (1 0) and width 0.2 give "Circle 0.2 (0 0)
''' (1 0)". The parameterless constructor leaves Layer at its default value.
''' </summary>
Public Class EagleScriptCircle : Inherits EagleScriptShape

#Region " Properties "

    Public Property LineWidth As Double

    Public Property OuterEdge As EaglePoint

    Public Property Center As EaglePoint

#End Region

#Region " Write "

    Public Overrides Sub Write(ByVal ScriptStream As System.IO.StreamWriter)
        ScriptStream.Write("Circle " & LineWidth)

        If Center IsNot Nothing Then
            ScriptStream.Write(" ")
            Center.Write(ScriptStream)
        End If

        If OuterEdge IsNot Nothing Then
            ScriptStream.Write(" ")
            OuterEdge.Write(ScriptStream)
        End If

        TerminateScriptLine(ScriptStream)


    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tLineWidth As Double, ByVal tOuterEdge As EaglePoint, ByVal tCenter As EaglePoint, ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        LineWidth = tLineWidth
        OuterEdge = tOuterEdge
        Center = tCenter

        ShapeType = EagleShapeType.Circle
        Type = EagleScriptInstructionType.Circle
    End Sub

    ''' <summary>
    ''' This overload builds new EaglePoint objects from the raw coordinates, while the first
    ''' overload stores the caller's point objects as they are.
    ''' </summary>
    Public Sub New(ByVal tLineWidth As Double, ByVal tOuterEdgeX As Double, ByVal tOuterEdgeY As Double, ByVal tCenterX As Double, ByVal tCenterY As Double, ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        LineWidth = tLineWidth
        OuterEdge = New EaglePoint(tOuterEdgeX, tOuterEdgeY)
        Center = New EaglePoint(tCenterX, tCenterY)

        ShapeType = EagleShapeType.Circle
        Type = EagleScriptInstructionType.Circle
    End Sub

    Public Sub New(ByVal tLayer As EagleLayer)
        MyBase.New(tLayer)

        ShapeType = EagleShapeType.Circle
        Type = EagleScriptInstructionType.Circle
    End Sub

    Public Sub New()

        ShapeType = EagleShapeType.Circle
        Type = EagleScriptInstructionType.Circle
    End Sub

#End Region

End Class
