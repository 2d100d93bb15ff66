' Defines the contract that each drawable object implements, and a viewer that paints a list of
' such objects. On the first paint with AdjustWindow set, XCAMViewer.Display places the origin at
' the middle of the clip rectangle, takes the scale from the object, and shifts the origin by the
' object's center times that scale. It then clears AdjustWindow so later paints reuse the same
' origin and scale. Each object is drawn twice, first with no top layer and then with "TOP".
Imports XCAMDLL

Public MustInherit Class XCAMObjectViewer
    Public Property Center As XCAMPoint

    Public MustOverride Sub Display(ByRef Canvas As PaintEventArgs, _
                Origin As XCAMPoint, _
                Location As XCAMPoint, _
                Rotation As Double, _
                Scale As Double, _
                TopLayer As String, _
                ColorScheme As XCAMColorScheme)
    Public MustOverride Function CalculateScale(ViewWidth As Double, ViewHeight As Double) As Double
    ''' <summary>
    ''' Implementations may read state that CalculateScale sets, since the viewer always calls
    ''' CalculateScale first.
    ''' </summary>
    Public MustOverride Sub CalculateCenter()
End Class

Public Class XCAMViewer
    Private ObjectViewers As List(Of XCAMObjectViewer)
    Public Property Origin As XCAMPoint = Nothing
    Public Property ColorScheme As XCAMColorScheme
    Public Property AdjustWindow As Boolean = True

    ''' <summary>
    ''' Stays 0 until the first adjusting paint sets it.
    ''' </summary>
    Private Scale As Double

    Public Sub Display(e As PaintEventArgs)
        If ObjectViewers IsNot Nothing Then
            For Each ObjectViewer In ObjectViewers
                If AdjustWindow Then
                    Origin = New XCAMPoint(e.ClipRectangle.Width / 2, e.ClipRectangle.Height / 2)
                    Scale = ObjectViewer.CalculateScale(e.ClipRectangle.Width, e.ClipRectangle.Height)
                    ObjectViewer.CalculateCenter()
                    With Origin
                        ' X is subtracted and Y added because screen y grows downward. With an 800
                        ' x 600 clip, a center of (30, 40) and a scale of 15, the origin becomes
                        ' (400 - 450, 300 + 600) = (-50, 900).
                        .X -= ObjectViewer.Center.X * Scale
                        .Y += ObjectViewer.Center.Y * Scale
                    End With
                    ' Because this is cleared inside the loop, only the first object in the list
                    ' sets the origin and scale that all later objects use.
                    AdjustWindow = False
                End If
                ObjectViewer.Display(e, Origin, New XCAMPoint(0, 0), 0, Scale, Nothing, ColorScheme)
                ObjectViewer.Display(e, Origin, New XCAMPoint(0, 0), 0, Scale, "TOP", ColorScheme)
            Next
        End If
    End Sub

    Public Sub Add(ObjectViewer As XCAMObjectViewer)
        ' The list is created on first Add, so Display draws nothing before any object has been
        ' added.
        If ObjectViewers Is Nothing Then
            ObjectViewers = New List(Of XCAMObjectViewer)
        End If

        ObjectViewers.Add(ObjectViewer)
    End Sub

    Public Sub New(OriginX As Double, OriginY As Double)
        ' While AdjustWindow is True, this origin is replaced on the first Display.
        Origin = New XCAMPoint(OriginX, OriginY)
    End Sub
End Class
