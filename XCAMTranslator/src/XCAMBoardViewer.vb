' Draws a board by drawing each unmirrored land-pattern placement through its own land-pattern
' viewer, and gives the generic viewer the scale and center it needs to fit the board in a window.
' CalculateScale must run before CalculateCenter, because CalculateScale is what copies
' Board.Extents into _Extents, which CalculateCenter then reads. XCAMViewer calls them in that
' order.
Option Compare Text

Imports XCAMDLL

Public Class XCAMBoardViewer
    Inherits XCAMObjectViewer
    Public Property Board As XCAMBoard
    
    Private _Origin As XCAMPoint
    ''' <summary>
    ''' Holds a cached copy of Board.Extents. It stays all zero until CalculateScale fills it.
    ''' </summary>
    Private _Extents As RectangleF

    Public Overrides Sub CalculateCenter()
        Dim CenterX, CenterY As Double
        With _Extents
            CenterX = .X + .Width / 2
            ' Y is treated as the top edge, so half the height is subtracted. For example, extents
            ' at X 10, Y 50, width 40 and height 20 give a center of (30, 40).
            CenterY = .Y - .Height / 2
        End With
        MyBase.Center = New XCAMPoint(CenterX, CenterY)
    End Sub

    Public Overrides Sub Display(ByRef Canvas As PaintEventArgs, Origin As XCAMPoint, Location As XCAMPoint, Rotation As Double, Scale As Double, TopLayer As String, ColorScheme As XCAMColorScheme)
        ' A board with no placements collection draws nothing.
        If Board.LandPatternPlacements IsNot Nothing Then
            For Each LandPatternPlacement In Board.LandPatternPlacements.LandPatternPlacements
                ' Mirrored placements are skipped, so only unmirrored land patterns appear.
                If Not LandPatternPlacement.Mirror Then
                    Dim LandPattern As XCAMLandPattern = LandPatternPlacement.LandPattern
                    Dim LandPatternViewer As New XCAMLandPatternViewer(LandPattern)

                    ' The placement's own Location and Orientation are passed in place of this
                    ' call's Location and Rotation.
                    LandPatternViewer.Display(Canvas, Origin, LandPatternPlacement.Location, LandPatternPlacement.Orientation, Scale, TopLayer, ColorScheme)
                End If
            Next
        End If

    End Sub

    Public Overrides Function CalculateScale(ViewWidth As Double, ViewHeight As Double) As Double

        Dim WindowBorder As Double = 0

        _Extents = Board.Extents

        ' Division here is Double division, so zero-width or zero-height extents give Infinity
        ' rather than an error, and the other axis then decides the scale.
        Dim ScaleWidth As Double = (ViewWidth - WindowBorder) / _Extents.Width
        Dim ScaleHeight As Double = (ViewHeight - WindowBorder) / _Extents.Height

        ' The smaller ratio is taken so the board fits both ways, then floored to whole units when
        ' it is at least one. For example, a 800 x 600 view with 50 x 40 extents gives 16 and 15, so
        ' the scale is 15.
        If ScaleWidth < ScaleHeight Then
            CalculateScale = If(ScaleWidth < 1, ScaleWidth, System.Math.Floor(ScaleWidth))
        Else
            CalculateScale = If(ScaleHeight < 1, ScaleHeight, System.Math.Floor(ScaleHeight))
        End If
    End Function

    Public Sub New(TempBoard As XCAMBoard)
        Board = TempBoard
    End Sub
End Class
