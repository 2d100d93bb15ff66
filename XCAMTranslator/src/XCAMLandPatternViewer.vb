' Draws a land pattern onto a Windows Forms paint surface as GDI+ lines, ellipses and paths, and
' fits the view to the pattern's extents. Display walks the pattern's own artworks, then each
' pin's artworks and padstack. DisplayArtwork sends each artwork to a shape-specific routine, and
' rectangles, squares and square or rectangular pads all share GeneratePath_FourSidedShape. Each
' shape point is offset by its artwork or pin position, turned by the artwork or pad rotation,
' turned by the pattern rotation, and mapped to screen as X = Origin.X + (Location.X + x) * Scale
' and Y = Origin.Y - (Location.Y + y) * Scale, so model Y up becomes screen Y down. Option Compare
' Text makes the layer-name tests against TopLayer case-insensitive.
Option Compare Text
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D

Imports XCAMDLL

Imports Geometry

Public Class XCAMLandPatternViewer
    Inherits XCAMObjectViewer
    ''' <summary>
    ''' Set only by the constructor. Display skips all drawing when it is Nothing, but
    ''' CalculateScale and CalculateCenter read its Extents without checking.
    ''' </summary>
    Dim _LandPattern As XCAMLandPattern

    ''' <summary>
    ''' Picks the smaller of the two axis scales so the whole extent fits both ways, rounded down to
    ''' a whole number. Example: a 400 x 300 view with a 20 x 10 extent gives 20 and 30, so 20. A
    ''' scale below 1 is kept as it is.
    ''' </summary>
    Public Overrides Function CalculateScale(ByVal ViewWidth As Double, ByVal ViewHeight As Double) As Double
        ' Both view offsets stay zero, so the whole view size is divided by the extent. A
        ' zero-width or zero-height extent makes that axis scale infinite in Double arithmetic, so
        ' the other axis is picked.
        Dim Extent As RectangleF
        Extent = _LandPattern.Extents
        Dim viewXOffset As Double = 0
        Dim viewYOffset As Double = 0
        Dim xScale As Double
        xScale = (ViewWidth - viewXOffset) / Extent.Width
        Dim yScale As Double
        yScale = (ViewHeight - viewYOffset) / Extent.Height
        ' On a tie the Y branch runs, which gives the same value.
        If xScale < yScale Then
            CalculateScale = If(xScale < 1, xScale, Math.Floor(xScale))
        Else
            CalculateScale = If(yScale < 1, yScale, Math.Floor(yScale))
        End If
    End Function

    ''' <summary>
    ''' Sets the inherited Center to the middle of the pattern's extents in model units.
    ''' </summary>
    Public Overrides Sub CalculateCenter()
        Dim Extent As RectangleF
        Extent = _LandPattern.Extents
        Dim X As Double = Extent.X + (Extent.Width / 2)
        ' Extent.Y is treated as the top edge in a Y-up model, so half the height is subtracted.
        ' Example: X -10, Y 5, width 20, height 10 gives a center of (0, 0).
        Dim Y As Double = (Extent.Y) - (Extent.Height / 2)
        Center = New XCAMPoint(X, Y)
    End Sub

    ''' <summary>
    ''' Builds a closed path for a Length by Width shape centred on ArtworkLocation, already in
    ''' screen pixels. It is turned by ArtworkRotation about that point, then by
    ''' LandPatternRotation, and mapped through Origin, LandPatternLocation and Scale. Length runs
    ''' along model X and Width along model Y. With Round corners, each corner is replaced by a
    ''' quarter arc of radius CornerLength.
    ''' </summary>
    Public Function GeneratePath_FourSidedShape(ByVal Origin As XCAMPoint, ByVal Length As Double, ByVal Width As Double, ByVal CornerStyle As XCAMCornerStyle, ByVal CornerLength As Double, ByVal LandPatternLocation As XCAMPoint, ByVal LandPatternRotation As Double, ByVal ArtworkLocation As XCAMPoint, ByVal ArtworkRotation As Double, ByVal Scale As Double) As GraphicsPath
        ' The extra points and arc centres are set only in the Round branch. The Straight branch
        ' never reads them.
        Dim CornerExtra1 As XCAMPoint = Nothing
        Dim CornerExtra2 As XCAMPoint = Nothing
        Dim CornerExtra3 As XCAMPoint = Nothing
        Dim CornerExtra4 As XCAMPoint = Nothing

        Dim Corner1 As XCAMPoint = Nothing
        Dim Corner2 As XCAMPoint = Nothing
        Dim Corner3 As XCAMPoint = Nothing
        Dim Corner4 As XCAMPoint = Nothing

        Dim TopLeft, TopRight, BottomLeft, BottomRight As XCAMPoint
        Dim PathShape As GraphicsPath

        Dim bounds1 As New RectangleF
        Dim start1 As Double
        Dim sweep1 As New Double
        Dim bounds2 As New RectangleF
        Dim start2 As Double
        Dim sweep2 As New Double
        Dim bounds3 As New RectangleF
        Dim start3 As Double
        Dim sweep3 As New Double
        Dim bounds4 As New RectangleF
        Dim start4 As Double
        Dim sweep4 As Double

        ' Every corner arc sweeps -90 degrees, which is counter-clockwise on screen in GDI+. This
        ' matches the screen-counter-clockwise order in which the outline is walked below.
        sweep1 = -90
        sweep2 = -90
        sweep3 = -90
        sweep4 = -90

        PathShape = New GraphicsPath()

        ' Corners start relative to the shape's own centre. Example: Length 4 and Width 2 give
        ' TopLeft (-2, -1) and BottomRight (2, 1).
        TopLeft = New XCAMPoint(-Length / 2, -Width / 2)
        TopRight = New XCAMPoint(Length / 2, -Width / 2)
        BottomLeft = New XCAMPoint(-Length / 2, Width / 2)
        BottomRight = New XCAMPoint(Length / 2, Width / 2)

        ' With CornerLength 0.5 on that 4 x 2 shape: CornerExtra1 = (-2, -0.5) on the left side,
        ' TopLeft moves in to (-1.5, -1) on the edge, and Corner1 = (-1.5, -0.5) is the arc centre
        ' inset on both axes.
        If CornerStyle = XCAMCornerStyle.Round Then
            CornerExtra1 = New XCAMPoint(TopLeft.X, TopLeft.Y + CornerLength)
            CornerExtra2 = New XCAMPoint(TopRight.X, TopRight.Y + CornerLength)
            CornerExtra3 = New XCAMPoint(BottomLeft.X, BottomLeft.Y - CornerLength)
            CornerExtra4 = New XCAMPoint(BottomRight.X, BottomRight.Y - CornerLength)

            TopLeft.X += CornerLength
            TopRight.X -= CornerLength
            BottomLeft.X += CornerLength
            BottomRight.X -= CornerLength

            Corner1 = New XCAMPoint(TopLeft.X, CornerExtra1.Y)
            Corner2 = New XCAMPoint(TopRight.X, CornerExtra2.Y)
            Corner3 = New XCAMPoint(BottomLeft.X, CornerExtra3.Y)
            Corner4 = New XCAMPoint(BottomRight.X, CornerExtra4.Y)


            ' Adding ArtworkLocation before rotating about ArtworkLocation makes the artwork
            ' rotation turn the shape about its own centre. Arc centres, edge points and extra
            ' points all take the same steps, so their arcs and lines still meet.
            Corner1.X += ArtworkLocation.X
            Corner1.Y += ArtworkLocation.Y
            Corner2.X += ArtworkLocation.X
            Corner2.Y += ArtworkLocation.Y
            Corner3.X += ArtworkLocation.X
            Corner3.Y += ArtworkLocation.Y
            Corner4.X += ArtworkLocation.X
            Corner4.Y += ArtworkLocation.Y

            Corner1.Rotate(ArtworkLocation, ArtworkRotation)

            Corner2.Rotate(ArtworkLocation, ArtworkRotation)

            Corner3.Rotate(ArtworkLocation, ArtworkRotation)

            Corner4.Rotate(ArtworkLocation, ArtworkRotation)

            ' The pattern rotation comes after the artwork rotation. Swapping the two would turn
            ' the shape about a different point.
            Corner1.Rotate(LandPatternRotation)

            Corner2.Rotate(LandPatternRotation)

            Corner3.Rotate(LandPatternRotation)

            Corner4.Rotate(LandPatternRotation)

            ' The minus on Y flips the Y-up model to the Y-down screen. Scale converts model units
            ' to pixels.
            Corner1.X = (Origin.X) + ((LandPatternLocation.X) + (Corner1.X)) * Scale
            Corner1.Y = (Origin.Y) - ((LandPatternLocation.Y) + (Corner1.Y)) * Scale
            Corner2.X = (Origin.X) + ((LandPatternLocation.X) + (Corner2.X)) * Scale
            Corner2.Y = (Origin.Y) - ((LandPatternLocation.Y) + (Corner2.Y)) * Scale
            Corner3.X = (Origin.X) + ((LandPatternLocation.X) + (Corner3.X)) * Scale
            Corner3.Y = (Origin.Y) - ((LandPatternLocation.Y) + (Corner3.Y)) * Scale
            Corner4.X = (Origin.X) + ((LandPatternLocation.X) + (Corner4.X)) * Scale
            Corner4.Y = (Origin.Y) - ((LandPatternLocation.Y) + (Corner4.Y)) * Scale

            ' The radius is in pixels. Each bounds rectangle is the square of side 2 * radius
            ' around one arc centre, as AddArc expects.
            Dim radius As Double = CornerLength * Scale
            bounds1 = New RectangleF(Corner1.X - radius, Corner1.Y - radius, radius * 2, radius * 2)
            ' GDI+ arc angles run clockwise from screen +X. Start values 180, 90, 270 and 360 put
            ' each arc's start on the edge point that the path reaches before it. Subtracting
            ' ArtworkRotation turns those starts with the artwork. CInt below rounds angles to
            ' whole degrees.
            start1 = 180 - ArtworkRotation
            bounds2 = New RectangleF(Corner2.X - radius, Corner2.Y - radius, radius * 2, radius * 2)
            start2 = 90 - ArtworkRotation
            bounds3 = New RectangleF(Corner3.X - radius, Corner3.Y - radius, radius * 2, radius * 2)
            start3 = 270 - ArtworkRotation
            bounds4 = New RectangleF(Corner4.X - radius, Corner4.Y - radius, radius * 2, radius * 2)
            start4 = 360 - ArtworkRotation

            ' Extra points take the same offset, rotations and mapping as the corners, so the side
            ' lines end where the arcs end.
            CornerExtra1.X += ArtworkLocation.X
            CornerExtra1.Y += ArtworkLocation.Y
            CornerExtra2.X += ArtworkLocation.X
            CornerExtra2.Y += ArtworkLocation.Y
            CornerExtra3.X += ArtworkLocation.X
            CornerExtra3.Y += ArtworkLocation.Y
            CornerExtra4.X += ArtworkLocation.X
            CornerExtra4.Y += ArtworkLocation.Y

            CornerExtra1.Rotate(ArtworkLocation, ArtworkRotation)
            CornerExtra2.Rotate(ArtworkLocation, ArtworkRotation)
            CornerExtra3.Rotate(ArtworkLocation, ArtworkRotation)
            CornerExtra4.Rotate(ArtworkLocation, ArtworkRotation)

            CornerExtra1.Rotate(LandPatternRotation)
            CornerExtra2.Rotate(LandPatternRotation)
            CornerExtra3.Rotate(LandPatternRotation)
            CornerExtra4.Rotate(LandPatternRotation)

            CornerExtra1.X = (Origin.X) + ((LandPatternLocation.X) + (CornerExtra1.X)) * Scale
            CornerExtra1.Y = (Origin.Y) - ((LandPatternLocation.Y) + (CornerExtra1.Y)) * Scale
            CornerExtra2.X = (Origin.X) + ((LandPatternLocation.X) + (CornerExtra2.X)) * Scale
            CornerExtra2.Y = (Origin.Y) - ((LandPatternLocation.Y) + (CornerExtra2.Y)) * Scale
            CornerExtra3.X = (Origin.X) + ((LandPatternLocation.X) + (CornerExtra3.X)) * Scale
            CornerExtra3.Y = (Origin.Y) - ((LandPatternLocation.Y) + (CornerExtra3.Y)) * Scale
            CornerExtra4.X = (Origin.X) + ((LandPatternLocation.X) + (CornerExtra4.X)) * Scale
            CornerExtra4.Y = (Origin.Y) - ((LandPatternLocation.Y) + (CornerExtra4.Y)) * Scale
        End If

        'move topLeft etc. so origin is at center of rectangle
        'Somehow both rotations must happen around the center...
        'So rotation has to skip 2 places to satisfy both distance paradigm's.
        '1. From the origin if only 1 rotation is to be applied (ie. MATH Paradigm)
        '2. From the CENTER of the object (ie. XCAM paradigm)

        'rotate Topleft, bottomleft, etc. around Center of Rectangle
        TopLeft.X += ArtworkLocation.X
        TopLeft.Y += ArtworkLocation.Y
        TopRight.X += ArtworkLocation.X
        TopRight.Y += ArtworkLocation.Y
        BottomLeft.X += ArtworkLocation.X
        BottomLeft.Y += ArtworkLocation.Y
        BottomRight.X += ArtworkLocation.X
        BottomRight.Y += ArtworkLocation.Y
        TopLeft.Rotate(ArtworkLocation, ArtworkRotation)
        TopRight.Rotate(ArtworkLocation, ArtworkRotation)
        BottomLeft.Rotate(ArtworkLocation, ArtworkRotation)
        BottomRight.Rotate(ArtworkLocation, ArtworkRotation)
        'rotate the rectangle itself about LandPattern Origin and scale
        'define a new beginning of the rectangle to be drawn (ie rotated rotation location)
        '(ie. TopLeft becomes the definition of the lines to be drawn)

        TopLeft.Rotate(LandPatternRotation)
        TopRight.Rotate(LandPatternRotation)
        BottomLeft.Rotate(LandPatternRotation)
        BottomRight.Rotate(LandPatternRotation)

        TopLeft.X = (Origin.X) + ((LandPatternLocation.X) + (TopLeft.X)) * Scale
        TopLeft.Y = (Origin.Y) - ((LandPatternLocation.Y) + (TopLeft.Y)) * Scale
        TopRight.X = (Origin.X) + ((LandPatternLocation.X) + (TopRight.X)) * Scale
        TopRight.Y = (Origin.Y) - ((LandPatternLocation.Y) + (TopRight.Y)) * Scale
        BottomLeft.X = (Origin.X) + ((LandPatternLocation.X) + (BottomLeft.X)) * Scale
        BottomLeft.Y = (Origin.Y) - ((LandPatternLocation.Y) + (BottomLeft.Y)) * Scale
        BottomRight.X = (Origin.X) + ((LandPatternLocation.X) + (BottomRight.X)) * Scale
        BottomRight.Y = (Origin.Y) - ((LandPatternLocation.Y) + (BottomRight.Y)) * Scale

        ' Begin Drawing Lines and Arcs (ArcClockWise)ArtworkLocationRotation

        If CornerStyle = XCAMCornerStyle.Straight Then
            ' Only three sides are added. CloseFigure supplies the fourth, from BottomLeft back to
            ' TopLeft.
            PathShape.AddLine(New PointF(TopLeft.X, TopLeft.Y), New PointF(TopRight.X, TopRight.Y))
            PathShape.AddLine(New PointF(TopRight.X, TopRight.Y), New PointF(BottomRight.X, BottomRight.Y))
            PathShape.AddLine(New PointF(BottomRight.X, BottomRight.Y), New PointF(BottomLeft.X, BottomLeft.Y))
        ElseIf CornerStyle = XCAMCornerStyle.Round Then
            ' Consecutive segments in one figure are joined by GraphicsPath. The order is bottom
            ' edge, arc 2, right side, arc 4, top edge, arc 3, left side, arc 1, in screen terms
            ' when unrotated.
            PathShape.AddLine(New PointF(TopLeft.X, TopLeft.Y), New PointF(TopRight.X, TopRight.Y))
            PathShape.AddArc(bounds2, CInt(start2), CInt(sweep2))
            ' The side line is skipped when both ends share a screen Y, as when Width is exactly
            ' twice CornerLength and the two arcs meet at one point.
            If Not CornerExtra2.Y = CornerExtra4.Y Then
                PathShape.AddLine(New PointF(CornerExtra2.X, CornerExtra2.Y), New PointF(CornerExtra4.X, CornerExtra4.Y))
            End If
            PathShape.AddArc(bounds4, CInt(start4), CInt(sweep4))
            PathShape.AddLine(New PointF(BottomRight.X, BottomRight.Y), New PointF(BottomLeft.X, BottomLeft.Y))
            PathShape.AddArc(bounds3, CInt(start3), CInt(sweep3))
            If Not CornerExtra3.Y = CornerExtra1.Y Then
                PathShape.AddLine(New PointF(CornerExtra3.X, CornerExtra3.Y), New PointF(CornerExtra1.X, CornerExtra1.Y))
            End If
            PathShape.AddArc(bounds1, CInt(start1), CInt(sweep1))
        End If
        ' For a CornerStyle other than Straight or Round, no segment has been added and an empty
        ' path is returned.
        PathShape.CloseFigure()

        Return PathShape
    End Function

    Private Sub DisplayRectangle(ByRef Canvas As PaintEventArgs, ByVal RectangleArtwork As XCAMRectangleArtwork, ByVal Rectangle As XCAMRectangle, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        ' The artwork's X, Y and rotation are the shape's local frame. Location and Rotation
        ' belong to the whole pattern.
        Dim RectanglePath As GraphicsPath = GeneratePath_FourSidedShape(Origin, Rectangle.Length, Rectangle.Width, Rectangle.CornerStyle, Rectangle.CornerLength, Location, Rotation, New XCAMPoint(RectangleArtwork.X, RectangleArtwork.Y), RectangleArtwork.Rotation, Scale)

        Dim linecolor As Color = ColorScheme.FindColor(RectangleArtwork.Layer)
        Dim mypen As Pen = New Pen(linecolor)
        ' The pen width is in model units times Scale, so lines thicken as the view zooms in.
        mypen.Width = RectangleArtwork.LineWidth * Scale
        Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor(RectangleArtwork.Layer)))
        ' Or evaluates both sides. VB compares a Nothing string as empty, so a Nothing TopLayer
        ' makes the layer test false without an exception, and the second test lets everything
        ' draw.
        If RectangleArtwork.Layer = TopLayer Or TopLayer Is Nothing Then
            ' A filled shape gets only the brush, with no outline pen.
            If Not RectangleArtwork.Filled Then
                Canvas.Graphics.DrawPath(mypen, RectanglePath)
            Else
                Canvas.Graphics.FillPath(color, RectanglePath)
            End If
        End If

    End Sub

    Private Sub DisplaySquare(ByRef Canvas As PaintEventArgs, ByVal SquareArtwork As XCAMSquareArtwork, ByVal Square As XCAMSquare, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        ' Size is passed as both Length and Width, so the square reuses the four-sided path
        ' unchanged.
        Dim SquarePath As GraphicsPath = GeneratePath_FourSidedShape(Origin, Square.Size, Square.Size, Square.CornerStyle, Square.CornerLength, Location, Rotation, New XCAMPoint(SquareArtwork.X, SquareArtwork.Y), SquareArtwork.Rotation, Scale)

        Dim linecolor As Color = ColorScheme.FindColor(SquareArtwork.Layer)
        Dim mypen As Pen = New Pen(linecolor)
        mypen.Width = SquareArtwork.LineWidth * Scale
        Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor(SquareArtwork.Layer)))
        If SquareArtwork.Layer = TopLayer Or TopLayer Is Nothing Then
            If Not SquareArtwork.Filled Then
                Canvas.Graphics.DrawPath(mypen, SquarePath)
            Else
                Canvas.Graphics.FillPath(color, SquarePath)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws a single segment. It starts at the artwork position and ends at that position plus the
    ''' line's relative end point. Example: artwork at (1, 1) with end point (2, 0) gives (3, 1)
    ''' before rotation.
    ''' </summary>
    Private Sub DisplayLine(ByRef Canvas As PaintEventArgs, ByVal LineArtwork As XCAMLineArtwork, ByVal Line As XCAMLine, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        Dim EndPoint1 As XCAMPoint
        Dim EndPoint2 As XCAMPoint

        EndPoint1 = New XCAMPoint(LineArtwork.X, LineArtwork.Y)
        EndPoint2 = New XCAMPoint(Line.EndPointX + LineArtwork.X, Line.EndPointY + LineArtwork.Y)

        EndPoint1.Rotate(New XCAMPoint(LineArtwork.X, LineArtwork.Y), LineArtwork.Rotation) 'Rotate ArtworkLocation
        EndPoint2.Rotate(New XCAMPoint(LineArtwork.X, LineArtwork.Y), LineArtwork.Rotation) 'Rotate ArtworkLocation

        ' After both rotations, the points are mapped to pixels. CInt rounds to whole pixels for
        ' DrawLine.
        EndPoint1.Rotate(Rotation)
        EndPoint2.Rotate(Rotation)

        EndPoint1.X = (Origin.X) + ((Location.X) + (0) + (EndPoint1.X)) * Scale
        EndPoint1.Y = (Origin.Y) - ((Location.Y) + (0) + (EndPoint1.Y)) * Scale
        EndPoint2.X = (Origin.X) + ((Location.X) + (EndPoint2.X)) * Scale
        EndPoint2.Y = (Origin.Y) - ((Location.Y) + (EndPoint2.Y)) * Scale
        Dim linecolor As Color = ColorScheme.FindColor(LineArtwork.Layer)
        Dim mypen As Pen = New Pen(linecolor)
        mypen.Width = LineArtwork.LineWidth * Scale
        If LineArtwork.Layer = TopLayer Or TopLayer Is Nothing Then
            Canvas.Graphics.DrawLine(mypen, CInt(EndPoint1.X), CInt(EndPoint1.Y), CInt(EndPoint2.X), CInt(EndPoint2.Y))
        End If
    End Sub

    ''' <summary>
    ''' Draws an outline circle of the primitive's diameter, centred on the artwork position.
    ''' Circles are never filled here.
    ''' </summary>
    Private Sub DisplayCircle(ByRef Canvas As PaintEventArgs, ByVal CircleArtwork As XCAMCircleArtwork, ByVal Circle As XCAMCircle, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        Dim CenterPoint As XCAMPoint
        CenterPoint = New XCAMPoint(CircleArtwork.X, CircleArtwork.Y)

        CenterPoint.Rotate(New XCAMPoint(CircleArtwork.X, CircleArtwork.Y), CircleArtwork.Rotation)

        CenterPoint.Rotate(Rotation)
        ' DrawEllipse needs the bounding box's top-left. In the Y-up model that is (centre.X - r,
        ' centre.Y + r), which becomes top-left after the Y flip. Example: centre (0, 0), diameter
        ' 2, Origin (100, 100), Location (0, 0), Scale 10 gives (90, 90) with width 20.
        Dim CircleLocation As XCAMPoint = New XCAMPoint((Origin.X) + ((Location.X) + (((CenterPoint.X) - (Circle.Diameter / 2.0)))) * Scale, ((Origin.Y) - ((Location.Y) + (((CenterPoint.Y) + (Circle.Diameter / 2.0)))) * Scale))
        Dim width As Double = (Circle.Diameter) * Scale
        Dim height As Double = (Circle.Diameter) * Scale

        Dim linecolor As Color = ColorScheme.FindColor(CircleArtwork.Layer)
        Dim mypen As Pen = New Pen(linecolor)
        mypen.Width = CircleArtwork.LineWidth * Scale
        If CircleArtwork.Layer = TopLayer Or TopLayer Is Nothing Then
            Canvas.Graphics.DrawEllipse(mypen, CInt(CircleLocation.X), CInt(CircleLocation.Y), CInt(width), CInt(height))
        End If

    End Sub

    ''' <summary>
    ''' Traces a polyline or arc chain in one path. CurPoint is the running pen position in model
    ''' units, starting at the artwork position. Each primitive continues from where the previous
    ''' one ended. Nothing is drawn when Primitives is Nothing.
    ''' </summary>
    Private Sub DisplayPoly(ByRef Canvas As PaintEventArgs, ByVal PolyArtwork As XCAMPolyArtwork, ByVal Poly As XCAMPoly, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        Dim linecolor As Color = ColorScheme.FindColor(PolyArtwork.Layer)
        If Not Poly.Primitives Is Nothing Then
            Dim cetner As Double = 0
            Dim center2 As Double = 0
            Dim PathPoly As GraphicsPath = New GraphicsPath()
            Dim CurPoint As New XCAMPoint(PolyArtwork.X(), PolyArtwork.Y())
            Dim index As Integer = 1

            CurPoint.Rotate(New XCAMPoint(PolyArtwork.X(), PolyArtwork.Y()), PolyArtwork.Rotation)
            CurPoint.Rotate(Rotation)

            'Poly.Primitives needs to be in connection order descending, with Lines and Arcs that touch
            'Poly.Primitives are in Clockwise order asending. i.e. prim(1) touches prim(2) and prim(len) touches prim(1) 
            For Each prim As XCAMPrimitive In Poly.Primitives
                If prim.Type = XCAMPrimitiveType.Line Then

                    Dim xLine As XCAMLine = prim
                    ' A line's end point is relative to the current point. It is turned about that
                    ' point by the artwork rotation, then by the pattern rotation.
                    Dim Line As XCAMPoint = New XCAMPoint(CurPoint.X + xLine.EndPointX, CurPoint.Y + xLine.EndPointY)
                    Line.Rotate(CurPoint, PolyArtwork.Rotation())
                    Line.Rotate(CurPoint, Rotation)
                    ' Temp keeps the model-space end. CurPoint is converted to pixels only to add
                    ' the line, then reset to Temp so the next primitive starts in model units.
                    Dim Temp As XCAMPoint = New XCAMPoint(Line.X, Line.Y)
                    CurPoint.X = (Origin.X) + ((Location.X) + 0 + (CurPoint.X)) * Scale
                    CurPoint.Y = (Origin.Y) - ((Location.Y) + 0 + (CurPoint.Y)) * Scale
                    Line.X = (Origin.X) + ((Location.X) + (Line.X)) * Scale
                    Line.Y = (Origin.Y) - ((Location.Y) + (Line.Y)) * Scale

                    PathPoly.AddLine(CInt(CurPoint.X), CInt(CurPoint.Y), CInt(Line.X), CInt(Line.Y))
                    CurPoint.X = Temp.X
                    CurPoint.Y = Temp.Y

                ElseIf prim.Type = XCAMPrimitiveType.Circle Then
                    Dim rCircle As XCAMCircle = prim
                    ' All angles are in degrees. The arc's start angle is offset by both rotations
                    ' so the arc turns with the shape.
                    Dim myAngle As Double = rCircle.StartAngle() + PolyArtwork.Rotation() + Rotation
                    ' The centre is found by stepping back one radius from the current point along
                    ' the start angle. The new current point lies on the circle at start plus
                    ' sweep. Example: current (1, 0), diameter 2, angle 0, sweep 90 gives centre
                    ' (0, 0) and end (0, 1).
                    Dim center As XCAMPoint = New XCAMPoint((CurPoint.X - ((rCircle.Diameter / 2) * Math.Cos(myAngle * Math.PI / 180))), CurPoint.Y - ((rCircle.Diameter / 2) * Math.Sin(myAngle * Math.PI / 180)))
                    CurPoint.X = center.X + ((rCircle.Diameter / 2) * Math.Cos((myAngle + rCircle.SweepAngle()) * Math.PI / 180))
                    CurPoint.Y = center.Y + ((rCircle.Diameter / 2) * Math.Sin((myAngle + rCircle.SweepAngle()) * Math.PI / 180))

                    ' The rectangle's top-left is built Y-up as (centre.X - r, centre.Y + r), then
                    ' mapped to pixels like any point. Width and height are only scaled.
                    Dim r As RectangleF = New RectangleF((center.X - (rCircle.Diameter / 2)), center.Y + (rCircle.Diameter / 2), rCircle.Diameter, rCircle.Diameter)
                    r.X = Origin.X + (Location.X + (r.X)) * Scale
                    r.Y = Origin.Y - (Location.Y + (r.Y)) * Scale
                    r.Width *= CSng(Scale)
                    r.Height *= CSng(Scale)
                    ' Model angles run counter-clockwise with Y up, and GDI+ angles run clockwise
                    ' with Y down. So the start becomes 360 - angle and the sweep is negated.
                    ' Angle 0 with sweep 90 becomes start 360 and sweep -90, going up from the
                    ' right side on screen.
                    PathPoly.AddArc(r, CInt(360 - (myAngle)), CInt(-(rCircle.SweepAngle)))
                Else
                    ' Any primitive other than a line or circle raises a plain exception, which
                    ' ends this paint call.
                    Throw New System.Exception()
                End If

            Next


            ' Only closed polys get a final segment back to the first point.
            If Poly.Closed Then
                PathPoly.CloseFigure()
            End If

            Dim mypen As Pen = New Pen(linecolor)
            ' Round joins smooth the corners where consecutive segments meet under a wide pen.
            mypen.LineJoin = LineJoin.Round
            mypen.Width = PolyArtwork.LineWidth * Scale
            If PolyArtwork.Layer = TopLayer Or TopLayer Is Nothing Then
                Canvas.Graphics.DrawPath(mypen, PathPoly)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the circle diameter or the square size. It returns 0 when the hole has no primitive
    ''' or one of any other type, which yields a zero-size ellipse.
    ''' </summary>
    Private Function DetermineHoleSize(ByVal xHole As XCAMHole) As Double
        Dim dVal As Double = 0.0

        If Not xHole.Primitive Is Nothing Then
            Select Case xHole.Primitive.Type
                Case XCAMPrimitiveType.Circle
                    Dim xCircle As XCAMCircle = xHole.Primitive
                    dVal = xCircle.Diameter
                Case XCAMPrimitiveType.Square
                    Dim xSquare As XCAMSquare = xHole.Primitive
                    dVal = xSquare.Size
            End Select
        End If

        Return dVal
    End Function

    ''' <summary>
    ''' A hole is placed at the pin position (its own position when no pin is passed), ignores
    ''' TopLayer and is always filled with the DRILL colour.
    ''' </summary>
    Private Sub DisplayHole(ByRef Canvas As PaintEventArgs, ByVal Pin As XCAMPin, ByVal Hole As XCAMHole, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal ColorScheme As XCAMColorScheme)
        Dim dSize As Double = DetermineHoleSize(Hole)
        Dim CenterPoint As XCAMPoint

        If Pin Is Nothing Then
            CenterPoint = New XCAMPoint(Hole.X, Hole.Y)
        Else
            CenterPoint = New XCAMPoint(Pin.X, Pin.Y)
        End If
        ' Only the pattern rotation applies to a hole's centre. Location and Scale map it exactly
        ' as DisplayCircle does.
        CenterPoint.Rotate(Rotation)
        Dim CircleLocation As XCAMPoint = New XCAMPoint((CenterPoint.X) - (dSize / 2.0), (CenterPoint.Y) + (dSize / 2.0))
        CircleLocation.X = (Origin.X) + ((Location.X) + (CircleLocation.X)) * Scale
        CircleLocation.Y = (Origin.Y) - ((Location.Y) + (CircleLocation.Y)) * Scale
        Dim width As Double = (dSize) * Scale
        Dim height As Double = (dSize) * Scale
        Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor("DRILL")))
        Canvas.Graphics.FillEllipse(color, CInt(CircleLocation.X), CInt(CircleLocation.Y), CInt(width), CInt(height))

    End Sub

    ''' <summary>
    ''' Chooses the drawing routine from Artwork.Type. The artwork and its Primitive are handed on
    ''' as the specific types that Type implies. An unlisted type draws nothing. Only holes use Pin.
    ''' </summary>
    Private Sub DisplayArtwork(ByRef Canvas As PaintEventArgs, ByVal Pin As XCAMPin, ByVal Artwork As XCAMArtwork, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        Select Case Artwork.Type
            Case XCAMArtworkType.Rectangle
                DisplayRectangle(Canvas, Artwork, Artwork.Primitive, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
            Case XCAMArtworkType.Square
                DisplaySquare(Canvas, Artwork, Artwork.Primitive, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
            Case XCAMArtworkType.Line
                DisplayLine(Canvas, Artwork, Artwork.Primitive, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
            Case XCAMArtworkType.Circle
                DisplayCircle(Canvas, Artwork, Artwork.Primitive, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
            Case XCAMArtworkType.Poly
                DisplayPoly(Canvas, Artwork, Artwork.Primitive, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
            Case XCAMArtworkType.Hole
                DisplayHole(Canvas, Pin, Artwork, Origin, Location, Rotation, Scale, ColorScheme)
        End Select
    End Sub

    ''' <summary>
    ''' Draws each pad of a pin's padstack at the pin position, so Pin must not be Nothing. Circle
    ''' pads are drawn as ellipses. Square and rectangle pads reuse the four-sided path with the pin
    ''' as the artwork location and the pad rotation as the artwork rotation. Pads of other
    ''' primitive types are skipped.
    ''' </summary>
    Private Sub DisplayPadstack(ByRef Canvas As PaintEventArgs, ByVal Pin As XCAMPin, ByVal Padstack As XCAMPadstack, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        If Not Padstack.Pads Is Nothing Then
            Dim Pad As XCAMPad
            For Each Pad In Padstack.Pads
                Dim Primitive As XCAMPrimitive = Pad.Primitive
                If Primitive.Type = XCAMPrimitiveType.Circle Then
                    Dim Circle As XCAMCircle = Primitive
                    Dim CenterPoint As XCAMPoint = New XCAMPoint(Pin.X, Pin.Y)
                    CenterPoint.Rotate(New XCAMPoint(Pin.X, Pin.Y), Pad.Rotation)
                    CenterPoint.Rotate(Rotation)
                    Dim CircleLocation As XCAMPoint = New XCAMPoint((CenterPoint.X) - (Circle.Diameter / 2.0), (CenterPoint.Y) + (Circle.Diameter / 2.0))
                    CircleLocation.X = (Origin.X) + ((Location.X) + (CircleLocation.X)) * Scale
                    CircleLocation.Y = (Origin.Y) - ((Location.Y) + (CircleLocation.Y)) * Scale
                    Dim width As Double = (Circle.Diameter) * Scale
                    Dim height As Double = (Circle.Diameter) * Scale
                    Dim linecolor As Color = ColorScheme.FindColor(Pad.Layer)
                    ' This pen keeps the default one-pixel width, unlike the artwork pens, which
                    ' scale with the view.
                    Dim mypen As Pen = New Pen(linecolor)
                    Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor(Pad.Layer)))
                    If Pad.Layer = TopLayer Or TopLayer Is Nothing Then
                        If Not Pad.Filled Then
                            Canvas.Graphics.DrawEllipse(mypen, CInt(CircleLocation.X), CInt(CircleLocation.Y), CInt(width), CInt(height))
                        Else
                            Canvas.Graphics.FillEllipse(color, CInt(CircleLocation.X), CInt(CircleLocation.Y), CInt(width), CInt(height))
                        End If
                    End If

                ElseIf Primitive.Type = XCAMPrimitiveType.Square Then
                    Dim Square As XCAMSquare = Primitive

                    Dim SquarePath As GraphicsPath = GeneratePath_FourSidedShape(Origin, Square.Size, Square.Size, Square.CornerStyle, Square.CornerLength, Location, Rotation, New XCAMPoint(Pin.X, Pin.Y), Pad.Rotation, Scale)
                    Dim linecolor As Color = ColorScheme.FindColor(Pad.Layer)
                    Dim mypen As Pen = New Pen(linecolor)
                    Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor(Pad.Layer)))
                    If Pad.Layer = TopLayer Or TopLayer Is Nothing Then
                        If Not Pad.Filled Then
                            Canvas.Graphics.DrawPath(mypen, SquarePath)
                        Else
                            Canvas.Graphics.FillPath(color, SquarePath)
                        End If
                    End If

                ElseIf Primitive.Type = XCAMPrimitiveType.Rectangle Then
                    Dim Rectangle As XCAMRectangle = Primitive

                    Dim RectanglePath As GraphicsPath = GeneratePath_FourSidedShape(Origin, Rectangle.Length, Rectangle.Width, Rectangle.CornerStyle, Rectangle.CornerLength, Location, Rotation, New XCAMPoint(Pin.X, Pin.Y), Pad.Rotation, Scale)
                    Dim linecolor As Color = ColorScheme.FindColor(Pad.Layer)
                    Dim mypen As Pen = New Pen(linecolor)
                    Dim color As SolidBrush = New SolidBrush((ColorScheme.FindColor(Pad.Layer)))
                    If Pad.Layer = TopLayer Or TopLayer Is Nothing Then
                        If Not Pad.Filled Then
                            Canvas.Graphics.DrawPath(mypen, RectanglePath)
                        Else
                            Canvas.Graphics.FillPath(color, RectanglePath)
                        End If
                    End If

                End If


            Next

        End If
    End Sub

    Public Overrides Sub Display(ByRef Canvas As PaintEventArgs, ByVal Origin As XCAMPoint, ByVal Location As XCAMPoint, ByVal Rotation As Double, ByVal Scale As Double, ByVal TopLayer As String, ByVal ColorScheme As XCAMColorScheme)
        ' The pattern's own artworks are drawn first and pins after, so pin shapes paint over
        ' them.
        If Not _LandPattern Is Nothing And Not Canvas Is Nothing Then
            If Not _LandPattern.Artworks Is Nothing Then
                Dim Artworks As XCAMArtworks
                Dim Artwork As XCAMArtwork

                Artworks = _LandPattern.Artworks
                If Not Artworks.Artworks Is Nothing Then
                    For Each Artwork In Artworks.Artworks
                        ' No pin is passed, so a hole here is placed at its own coordinates.
                        DisplayArtwork(Canvas, Nothing, Artwork, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
                    Next
                End If
            End If

            If Not _LandPattern.Pins Is Nothing Then
                Dim Pins As XCAMPins
                Dim Pin As XCAMPin
                Pins = _LandPattern.Pins
                If Not Pins Is Nothing Then
                    For Each Pin In Pins.Pins
                        If Not Pin.Artworks Is Nothing Then
                            Dim Artwork As XCAMArtwork

                            For Each Artwork In Pin.Artworks
                                ' Pin artworks hold pin-relative positions. They are shifted to
                                ' absolute positions for drawing, then shifted back so the stored
                                ' objects are left as found. The restore runs only if
                                ' DisplayArtwork returns normally.
                                Artwork.X = Pin.X() + Artwork.X()
                                Artwork.Y = Pin.Y() + Artwork.Y()
                                DisplayArtwork(Canvas, Pin, Artwork, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
                                Artwork.X = Artwork.X() - Pin.X()
                                Artwork.Y = Artwork.Y() - Pin.Y()
                            Next
                        End If

                        ' The padstack is drawn after the pin's artworks, so pads cover them where
                        ' they overlap.
                        If Not Pin.Padstack Is Nothing Then
                            DisplayPadstack(Canvas, Pin, Pin.Padstack, Origin, Location, Rotation, Scale, TopLayer, ColorScheme)
                        End If

                    Next

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The pattern is kept by reference, and every later call reads and draws from it.
    ''' </summary>
    Public Sub New(ByVal LandPattern As XCAMLandPattern)
        MyBase.New()
        _LandPattern = LandPattern
    End Sub
End Class
