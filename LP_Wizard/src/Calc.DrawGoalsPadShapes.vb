' Draws the land pattern's goal outlines, component artwork and single pads onto the form's shared
' Graphics object Gr, in the coordinates of the viewer PctrBxViewer. DrawGoals walks
' LandPatrn.Goals and LandPatrn.Comp and passes each record to DrawCircle, DrawLine, DrawRect or
' DrawPoly according to its Type. DrawPad draws one pin's pad for a given pad stack index and
' layer. Each drawing routine first resets Gr's transform, then scales it by ThisPicture.DrawScale
' and translates it to the shape's anchor, so shapes are drawn in model units around (0,0) with
' model Y negated, because screen Y grows downward. Colors come from PctrBxViewer._layerColors
' indexed by layer, and selected pins use the highlight layer's color.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports LPCore.Functions
Imports LPCore.Message
Imports LPCore.Data
Imports LPCore.Data.Structures
Imports LPCore.XCAM
Imports LPCore
Imports LPWControlLibrary

Partial Public Class Calc

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Goals are drawn unconditionally, in array order, chosen by shape type; component records
    ''' follow and are filtered by view and by the tab checkbox. Types other than circle, line,
    ''' rectangle, square and polyline are skipped silently, and either array being Nothing skips
    ''' that pass.
    ''' </summary>
    Private Sub DrawGoals()
        Dim IsSMD As Boolean
        Dim IsTH As Boolean
        Dim IsOnSide As Boolean
        Dim I As Integer
        Dim EndPt1 As sGrPt
        Dim EndArtPt As sGrPt
        Dim ULPt As sGrPt
        Dim OnTop As Boolean
        Dim PinNumMinTH As Single

        If Not LandPatrn.Goals Is Nothing Then
            For I = 0 To UBound(LandPatrn.Goals)
                Select Case LandPatrn.Goals(I).Type
                    Case Shape.Circ.Name
                        DrawCircle(LandPatrn.Goals(I))
                    Case Shape.Line.Name
                        DrawLine(LandPatrn.Goals(I))
                    Case Shape.Rect.Name
                        DrawRect(LandPatrn.Goals(I))
                    ' Squares also go through DrawRect, which reads Rect.size for both width and
                    ' height.
                    Case Shape.Sqr.Name
                        DrawRect(LandPatrn.Goals(I))
                    Case Shape.PolyLn.Name
                        DrawPoly(LandPatrn.Goals(I))
                End Select
            Next I
        End If

        If Not (LandPatrn.Comp Is Nothing) Then
            For I = 0 To UBound(LandPatrn.Comp)
                ' The three flags are reset for each record, and only IsSMD is set in this loop,
                ' for the BGA, CGA and LGA calc types. So for other calc types no component record
                ' is drawn, and with those types only records whose View is "T" pass.
                IsSMD = False
                IsTH = False
                IsOnSide = False
                Select Case CalcType
                    Case CompType.BGA, CompType.CGA, CompType.LGA
                        IsSMD = True
                End Select
                OnTop = False
                If IsSMD And LandPatrn.Comp(I).View = "T" Then
                    OnTop = True
                ElseIf IsTH And LandPatrn.Comp(I).View = "F" Then
                    OnTop = True
                ElseIf IsOnSide And LandPatrn.Comp(I).View = "S" Then
                    OnTop = True
                End If

                If OnTop Then
                    ' Records with ArtType "T" are skipped unless ChkBxTab is ticked; the GoTo
                    ' lands on the label just before Next I, so the loop simply continues.
                    If LandPatrn.Comp(I).ArtType = "T" And ChkBxTab.Checked = False Then
                        GoTo NextArtRec
                    End If

                    Select Case LandPatrn.Comp(I).Type
                        Case Shape.Circ.Name
                            DrawCircle(LandPatrn.Comp(I))

                        Case Shape.Line.Name
                            DrawLine(LandPatrn.Comp(I))

                        Case Shape.Rect.Name
                            DrawRect(LandPatrn.Comp(I))

                        Case Shape.Sqr.Name
                            DrawRect(LandPatrn.Comp(I))

                        Case Shape.PolyLn.Name
                            DrawPoly(LandPatrn.Comp(I))
                    End Select
                End If
NextArtRec:
            Next I
        End If

    End Sub


    ''' <summary>
    ''' Draws one pad of Pin on layer iLyr, centered on the pin and rotated by Pin.Rot; iStk indexes
    ''' LandPatrn.PadStacks for the drill hole. Inner thermal, inner antipad and KA layers use the
    ''' thermal, antipad and circle data, and any other layer draws by Art.Type. After the shape, a
    ''' round hole is overlaid and, on the Top layer, the pin name is centered on the pad.
    ''' </summary>
    Private Sub DrawPad(ByVal Pin As sPin, ByVal Art As sArt, ByVal iStk As Integer, ByVal iLyr As LayerNumber)
        Dim R As Single
        Dim RingRad As Single
        Dim Rad As Single
        Dim ArcSweep As Single
        Dim R59 As Single
        Dim ArcStart As Single
        Dim CtrB As sGrPt
        Dim Dim2 As sGrPt
        Dim Scl As Single
        Dim EndPt1 As sGrPt
        Dim EndArtPt As sGrPt
        Dim ULPt As sGrPt
        Dim IsAnnularRing As Boolean
        Dim AnnularRingSize As Single
        Dim W As Double
        Dim I As Integer
        Dim ArcData As sArcData
        Dim LineColor As Color
        Dim TextBrush As SolidBrush
        Dim Rot As Integer
        Dim ptTemp As sGrPt
        Dim PtOffset As sGrPt
        Dim penNdx As Integer

        ptTemp = New sGrPt
        Rot = Pin.Rot

        ' The pin center in picture units is the picture origin plus the top-view offset plus the
        ' pin location; Y is subtracted because model Y points up while screen Y points down.
        ptTemp.X = ptTemp.X + (PctrBxViewer.ThisPicture.Origin.X + Pin.Loc.X + PctrBxViewer.ThisPicture.OriginTop.X)
        ptTemp.Y = ptTemp.Y + (PctrBxViewer.ThisPicture.Origin.Y - Pin.Loc.Y - PctrBxViewer.ThisPicture.OriginTop.Y)


        LineColor = New Color
        If Pin.IsSelected Then
            LineColor = PctrBxViewer._layerColors(LayerNumber.HiLt)
        Else
            LineColor = PctrBxViewer._layerColors(iLyr)
        End If
        Dim apad As New Pen(LineColor)
        apad.LineJoin = LineJoin.Round
        Dim ColorBrush As New SolidBrush(LineColor)
        ' Resetting clears the transform left by the previous shape. With the default prepend
        ' order, the translate and rotate act on points before the scale, so translations are in
        ' model units and the pad is drawn around (0,0), then rotated about the pin center.
        Gr.ResetTransform()

        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)

        Gr.TranslateTransform(ptTemp.X, ptTemp.Y)
        Gr.RotateTransform(Rot)
        ' The default pen width is Art.Size.W. The thermal and rounded-rectangle cases overwrite
        ' it below; the arcs in the antipad, KA and circle cases use it as is.
        apad.Width = Art.Size.W
        apad.StartCap = LineCap.Round
        apad.EndCap = LineCap.Round

        Select Case iLyr
            Case LayerNumber.InrTh
                ' For a thermal, the pen is half the diameter difference wide, i.e. the ring
                ' thickness. R is the diameter through the middle of the ring, so one stroke of
                ' that pen covers the ring from ID to OD.
                apad.Width = (Art.Thrml.ODX - Art.Thrml.IDX) / 2
                R = (Art.Thrml.ODX + Art.Thrml.IDX) / 2
                RingRad = R / 2
                Dim2 = New sGrPt
                Dim Cir As Double = PI * R
                ' R is the mid-ring diameter, so Cir is its circumference. Each quarter of the
                ' ring loses the spoke width plus the pen width, because the two round caps each
                ' add half a pen width. ArcSweep is what is left, in degrees. Example: ODX 2, IDX 1
                ' and SpokeW 0.3 give a width of 0.5, R 1.5, Cir 4.712, and
                ' ArcSweep = 360 × (1.178 − 0.8) / 4.712 ≈ 28.9.
                ArcSweep = 360 * (Cir / 4 - (Art.Thrml.SpokeW + apad.Width)) / Cir
                ' Each arc is centered in the quarter from 45 to 135 degrees, so the gaps left for
                ' spokes fall on the diagonals. With ArcSweep 28.9, ArcStart is 45 + 30.55 = 75.55
                ' and the arc ends at 104.45, symmetric about 90.
                ArcStart = 45 + (90 - ArcSweep) / 2
                ' Each pass advances a quarter turn, so four spokes give a full ring. The spacing
                ' stays 90 degrees whatever NoSpokes is, and zero spokes draw nothing.
                For I = 1 To Art.Thrml.NoSpokes
                    ' When the spokes and caps use up the whole quarter, ArcSweep is zero or
                    ' negative and a filled disc of diameter R is drawn instead of arcs.
                    If ArcSweep > 0 Then
                        Gr.DrawArc(apad, -RingRad, -RingRad, R, R, ArcStart, ArcSweep)
                    Else
                        Gr.FillEllipse(ColorBrush, -RingRad, -RingRad, R, R)
                    End If
                    ArcStart += 90
                Next I

            Case LayerNumber.InrAP
                ' The antipad is a circle of diameter Art.Antipad. A positive sweep strokes only
                ' that arc with the default pen; otherwise a filled disc is drawn.
                R = Art.Antipad
                Rad = R / 2

                If Art.Circ.Sweep > 0 Then
                    Gr.DrawArc(apad, -Rad, -Rad, R, R, CSng(Art.Circ.StartAngle), CSng(Art.Circ.Sweep))
                Else
                    Gr.FillEllipse(ColorBrush, -Rad, -Rad, R, R)
                End If

            Case LayerNumber.KA
                R = Art.Circ.D
                Rad = R / 2

                If Art.Circ.Sweep > 0 Then
                    Gr.DrawArc(apad, -Rad, -Rad, R, R, CSng(Art.Circ.StartAngle), CSng(Art.Circ.Sweep))
                Else
                    Gr.FillEllipse(ColorBrush, -Rad, -Rad, R, R)
                End If

            Case Else
                Select Case Art.Type
                    Case Shape.Circ.Name
                        R = Art.Circ.D
                        Rad = R / 2

                        If Art.Circ.Sweep > 0 Then
                            Gr.DrawArc(apad, -Rad, -Rad, R, R, CSng(Art.Circ.StartAngle), CSng(Art.Circ.Sweep))
                        Else
                            Gr.FillEllipse(ColorBrush, -Rad, -Rad, R, R)
                        End If

                    Case Shape.Rect.Name

                        ' Rectangles are filled and centered on the pin; no pen is used, so
                        ' Art.Size.W has no effect here.
                        CtrB.X = -(Art.Rect.size.W / 2)
                        CtrB.Y = -(Art.Rect.size.H / 2)
                        Dim2.X = Art.Rect.size.W
                        Dim2.Y = Art.Rect.size.H
                        Gr.FillRectangle(ColorBrush, CtrB.X, CtrB.Y, Dim2.X, Dim2.Y)

                    Case Shape.Sqr.Name

                        CtrB.X = -(Art.Rect.size.W / 2)
                        CtrB.Y = -(Art.Rect.size.H / 2)
                        Dim2.X = Art.Rect.size.W
                        Dim2.Y = Art.Rect.size.H
                        Gr.FillRectangle(ColorBrush, CtrB.X, CtrB.Y, Dim2.X, Dim2.Y)

                    Case Shape.RndRect.Name

                        ' For a rounded rectangle, the pen is twice Art.Size.W, so its round caps
                        ' have radius Art.Size.W and form the corners. The body is filled with its
                        ' height shortened by the pen width. A round-capped line along its top and
                        ' bottom edges, inset half a pen width at each end, fills the remaining
                        ' bands. Example: W 2, H 1 and Size.W 0.1 give a pen of 0.2, a body of 2 ×
                        ' 0.8, and lines at y ±0.4 from x −0.9 to 0.9 whose caps reach x ±1 and y
                        ' ±0.5.
                        Dim2.X = Art.Rect.size.W
                        CtrB.X = -(Dim2.X / 2)
                        apad.Width = 2 * Art.Size.W
                        If apad.Width > 0 Then
                            Dim2.Y = Art.Rect.size.H - apad.Width
                            CtrB.Y = -(Dim2.Y / 2)
                            Gr.FillRectangle(ColorBrush, CtrB.X, CtrB.Y, Dim2.X, Dim2.Y)

                            EndPt1.X = CtrB.X + (apad.Width / 2)
                            EndPt1.Y = Dim2.Y / 2
                            EndArtPt.X = -EndPt1.X
                            EndArtPt.Y = EndPt1.Y
                            Gr.DrawLine(apad, EndPt1.X, EndPt1.Y, EndArtPt.X, EndArtPt.Y)
                            EndPt1.Y = -EndPt1.Y
                            EndArtPt.Y = EndPt1.Y
                            Gr.DrawLine(apad, EndPt1.X, EndPt1.Y, EndArtPt.X, EndArtPt.Y)

                        Else

                            ' With a zero or negative corner size, the plain rectangle is filled
                            ' at full size.
                            Dim2.Y = Art.Rect.size.H
                            CtrB.Y = -(Dim2.Y / 2)
                            Gr.FillRectangle(ColorBrush, CtrB.X, CtrB.Y, Dim2.X, Dim2.Y)

                        End If

                    Case Shape.Oblong.Name, Shape.DRect.Name

                        ' An oblong is a single line whose pen is as wide as the pad height; the
                        ' round caps each add H/2, so the line itself spans W − H. Example: W 3
                        ' and H 1 put the endpoints at ±1, and the caps reach ±1.5.
                        apad.Width = Art.Rect.size.H
                        If Art.Rect.size.H < Art.Rect.size.W Then
                            EndPt1.X = -(Art.Rect.size.W - Art.Rect.size.H) / 2
                            EndPt1.Y = 0
                            EndArtPt.X = -EndPt1.X
                            EndArtPt.Y = 0
                        Else
                            ' When H is not less than W, the line shrinks to ±0.001, which draws
                            ' what is in effect a circle of diameter H; W is then ignored.
                            EndPt1.X = -0.001
                            EndPt1.Y = 0
                            EndArtPt.X = -EndPt1.X
                            EndArtPt.Y = 0
                        End If

                        apad.EndCap = LineCap.Round
                        Select Case Art.Type
                            Case Shape.DRect.Name
                                ' DRect gets a square start cap, which also extends H/2 beyond the
                                ' endpoint, so the length stays W but the left end is flat.
                                apad.StartCap = LineCap.Square

                            Case Else
                                apad.StartCap = LineCap.Round
                        End Select
                        Gr.DrawLine(apad, EndPt1.X, EndPt1.Y, EndArtPt.X, EndArtPt.Y)


                    ' Polyline pads draw nothing in this routine.
                    Case Shape.PolyLn.Name

                End Select
        End Select

        ' The hole overlay uses the layer color with all four ARGB components halved, so it is
        ' darker and half as opaque as the pad. A hole is drawn only when DY is no greater than
        ' DX, and then as a circle of diameter DX.
        If LandPatrn.PadStacks(iStk).Hole.DX > 0 Then
            LineColor = New Color
            If Pin.IsSelected Then
                LineColor = Color.FromArgb(PctrBxViewer._layerColors(LayerNumber.HiLt).A / 2, PctrBxViewer._layerColors(LayerNumber.HiLt).R / 2, PctrBxViewer._layerColors(LayerNumber.HiLt).G / 2, PctrBxViewer._layerColors(LayerNumber.HiLt).B / 2)
            Else
                LineColor = Color.FromArgb(PctrBxViewer._layerColors(iLyr).A / 2, PctrBxViewer._layerColors(iLyr).R / 2, PctrBxViewer._layerColors(iLyr).G / 2, PctrBxViewer._layerColors(iLyr).B / 2)
            End If

            If LandPatrn.PadStacks(iStk).Hole.DY <= LandPatrn.PadStacks(iStk).Hole.DX Then
                ' The pad brush is disposed before it is replaced, so the Dispose at the end
                ' releases the hole brush and the pad brush is not left open.
                ColorBrush.Dispose()
                ColorBrush = New SolidBrush(LineColor)
                Rad = LandPatrn.PadStacks(iStk).Hole.DX / 2
                R = LandPatrn.PadStacks(iStk).Hole.DX
                Gr.FillEllipse(ColorBrush, -Rad, -Rad, R, R)
            End If

            ' AnnularRingSize is used only as the pin-number font size. It is 0.7 of the hole
            ' diameter; without a hole, it is 0.7 of the first art of pad stack 0, taking the
            ' diameter if that art is circular and the rectangle height otherwise, regardless of
            ' iStk.
            AnnularRingSize = 0.7 * LandPatrn.PadStacks(iStk).Hole.DX
        Else
            Select Case LandPatrn.PadStacks(0).iArt(0).Type
                Case Shape.Circ.Name
                    AnnularRingSize = 0.7 * LandPatrn.PadStacks(0).iArt(0).Circ.D
                Case Else
                    AnnularRingSize = 0.7 * LandPatrn.PadStacks(0).iArt(0).Rect.size.H
            End Select
        End If

        ' Pin names are drawn only for the Top layer, only when pin numbers are displayed, and
        ' only when the pin has a name.
        If iLyr = LayerNumber.Top And DispLyrs.PinNumbers And Pin.Name <> "" Then
            ' The transform is rebuilt without the pin rotation, so the text stays upright over
            ' the pad center.
            Gr.ResetTransform()
            Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
            Gr.TranslateTransform(ptTemp.X, ptTemp.Y)

            Gr.RotateTransform(0)
            ' iLyr is passed ByVal, so switching it to PinNo only picks the text color inside this
            ' call.
            iLyr = LayerNumber.PinNo

            LineColor = New Color
            LineColor = PctrBxViewer._layerColors(iLyr)


            Dim fntName As String
            Dim F As Font
            Dim F2 As SizeF

            Dim PinText As String

            If AnnularRingSize > 0 Then
                PinText = Pin.Name
                fntName = "System"
                ' Max holds the font size at 0.001 or more. The text is centered by moving back
                ' half its measured width and height from the pad center.
                F = New Font(fntName, Max(AnnularRingSize, 0.001F), FontStyle.Regular)
                F2 = Gr.MeasureString(PinText, F)
                CtrB.X = -F2.Width / 2
                CtrB.Y = -F2.Height / 2
                TextBrush = New SolidBrush(LineColor)
                Gr.DrawString(PinText, F, TextBrush, CtrB.X, CtrB.Y)
                TextBrush.Dispose()
                F.Dispose()
            End If
        End If

        ' Every branch above reaches this point, so the pen and brush are released once per call.
        apad.Dispose()
        ColorBrush.Dispose()
    End Sub


    ''' <summary>
    ''' Strokes a straight-line record. Art.Origin is the start and Art.Line.Endpoint is an offset
    ''' from it, both with Y negated for the screen. The view picks which picture offset (top, front
    ''' or side) is added; a View matching none leaves ThisPic.Origin at zero, so the line is placed
    ''' from the graphics origin without the picture origin.
    ''' </summary>
    Private Sub DrawLine(ByVal Art As sArt)
        Dim Q As Integer
        Dim LineColor As Color
        Dim ArtPt As sGrPt
        Dim EndArtPt As sGrPt
        Dim ColorBrush As SolidBrush
        Dim ThisPic As ViewPane.sThisPic


        LineColor = New Color
        Q = Art.iLyr
        LineColor = PctrBxViewer._layerColors(Q)

        Dim apad As New Pen(LineColor)

        ' Lines with ArtType H or T are dashed; the dash and gap values are divided by DrawScale
        ' to offset the scale transform applied below.
        If Art.ArtType = "H" OrElse Art.ArtType = "T" Then apad.DashStyle = DashStyle.Dash : apad.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        apad.Width = Art.Size.W
        apad.StartCap = LineCap.Round
        apad.EndCap = LineCap.Round
        ColorBrush = New SolidBrush(LineColor)

        Select Case Art.View
            Case DimMod.Top
                ThisPic.Origin.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                ThisPic.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginTop.Y
            Case DimMod.Front
                ThisPic.Origin.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                ThisPic.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case DimMod.Side
                ThisPic.Origin.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                ThisPic.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginSide.Y
        End Select

        ArtPt.X = Art.Origin.X
        ArtPt.Y = -Art.Origin.Y
        ' The end point is the start plus Endpoint, with its Y subtracted in the same way as the
        ' start's.
        EndArtPt.X = ArtPt.X + Art.Line.Endpoint.X
        EndArtPt.Y = ArtPt.Y - Art.Line.Endpoint.Y

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)

        Gr.TranslateTransform(ThisPic.Origin.X, ThisPic.Origin.Y)
        Gr.DrawLine(apad, ArtPt.X, ArtPt.Y, EndArtPt.X, EndArtPt.Y)


    End Sub
    ''' <summary>
    ''' Builds a GraphicsPath from the segments of Art.PolyLine in a local frame with the art origin
    ''' at (0,0). It then strokes or fills the path after translating to that origin and rotating by
    ''' Art.Rot.
    ''' </summary>
    Private Sub DrawPoly(ByVal Art As sArt)
        ' Created to allow more coding options for different Views without having to repeat the entire Art record
        Dim Q As Integer
        Dim LineColor As Color
        Dim ArtPt As sGrPt
        Dim FirstPt As sGrPt
        Dim ColorBrush As SolidBrush
        Dim GrPath As GraphicsPath
        Dim I As Integer
        Dim ArcData As sArcData
        Dim ArcOrigin As sLoc
        Dim ThisPic As ViewPane.sThisPic

        Q = Art.iLyr


        Dim apad As Pen
        LineColor = New Color
        LineColor = DrawInBGColor(Art.Filled, Q)
        apad = New Pen(LineColor)

        ' ArtType T is dashed only when ChkBxTab is ticked and the pattern has no fiducials;
        ' ArtType H is always dashed.
        If Art.ArtType = "T" Then
            If ChkBxTab.Checked = True And LandPatrn.Fiducials Is Nothing Then apad.DashStyle = DashStyle.Dash : apad.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        ElseIf Art.ArtType = "H" Then
            apad.DashStyle = DashStyle.Dash : apad.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        End If

        ColorBrush = New SolidBrush(LineColor)
        Dim UB As Integer = UBound(Art.PolyLine.Segments)
        GrPath = New GraphicsPath
        Select Case Art.View
            Case DimMod.Top
                ' View offsets are added to Art.Origin while Y is still in model direction; the
                ' subtraction for ArtPt below flips the combined Y once. A View matching none adds
                ' no offset.
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginTop.Y
            Case DimMod.Front
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case DimMod.Side
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginSide.Y
        End Select

        ArtPt.X = PctrBxViewer.ThisPicture.Origin.X + Art.Origin.X
        ArtPt.Y = PctrBxViewer.ThisPicture.Origin.Y - Art.Origin.Y
        ' ArcOrigin is the current pen point in model coordinates (Y up), starting at the local
        ' origin.
        ArcOrigin.X = 0
        ArcOrigin.Y = 0

        For I = 0 To UB
            If Art.PolyLine.Segments(I).Type = Shape.Circ.Name Then
                ' An arc segment starts from the current point. Y is flipped to screen direction
                ' for GetArcData, which returns the bounding rectangle for AddArc and the arc's
                ' end point; that end's Y is flipped back so the next segment continues from
                ' there.
                ArcOrigin.Y = -ArcOrigin.Y
                ArcData = GetArcData(ArcOrigin, Art.PolyLine.Segments(I).Circ.D, Art.PolyLine.Segments(I).Circ.StartAngle, Art.PolyLine.Segments(I).Circ.Sweep)
                GrPath.AddArc(ArcData.Rect, Art.PolyLine.Segments(I).Circ.StartAngle, Art.PolyLine.Segments(I).Circ.Sweep)
                ArcOrigin.X = ArcData.EndPt.X
                ArcOrigin.Y = -ArcData.EndPt.Y
            Else
                ' A line segment runs from the current point to Line.Endpoint, which is a position
                ' in the local frame rather than an offset; both Y values are negated for the
                ' screen.
                GrPath.AddLine(CSng(ArcOrigin.X), CSng(-ArcOrigin.Y), CSng(Art.PolyLine.Segments(I).Line.Endpoint.X), CSng(-Art.PolyLine.Segments(I).Line.Endpoint.Y))
                ArcOrigin.X = Art.PolyLine.Segments(I).Line.Endpoint.X
                ArcOrigin.Y = Art.PolyLine.Segments(I).Line.Endpoint.Y
            End If
        Next I

        ' CloseFigure joins the last point back to the first, so a closed outline has no gap.
        If Art.PolyLine.Closed Then GrPath.CloseFigure()

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)

        Gr.TranslateTransform(ArtPt.X, ArtPt.Y)

        Gr.RotateTransform(Art.Rot)
        ' Outlines use the art width with round caps and joins. Filled shapes ignore the pen, and
        ' FillPath fills an open path as if it were closed.
        If Art.Filled = False Then
            apad.Width = Art.Size.W
            apad.StartCap = LineCap.Round
            apad.EndCap = LineCap.Round
            apad.LineJoin = LineJoin.Round
            If Art.PolyLine.Closed Then
            End If
            Gr.DrawPath(apad, GrPath)
        Else
            Gr.FillPath(ColorBrush, GrPath)
        End If

    End Sub

    ''' <summary>
    ''' Draws a circle or arc record at Art.Origin plus its view offset, and skips keepout layers
    ''' whose display flag is off. ArtType K gets a hairline outline and a translucent diagonal
    ''' hatch. Otherwise a filled record draws a disc, a zero sweep draws a full outline, and any
    ''' other sweep draws an arc.
    ''' </summary>
    Private Sub DrawCircle(ByVal Art As sArt)
        Dim R As Single
        Dim Rad As Single
        Dim R501 As Single
        Dim CtrB As sGrPt
        Dim Dim2 As sGrPt
        Dim StartAngl As Single
        Dim Sweep As Single
        Dim EndArtPt As sGrPt
        Dim EndPt1 As sGrPt
        Dim ULPt As sGrPt
        Dim LineColor As Color
        Dim Q As Integer
        Dim ColorBrush As SolidBrush
        Dim Diam As Single
        Dim ThisPic As ViewPane.sThisPic


        Q = Art.iLyr
        If Q = LayerNumber.KT And Not DispLyrs.KeepoutTop.IsOn Then Exit Sub
        If Q = LayerNumber.KI And Not DispLyrs.KeepOutInner.IsOn Then Exit Sub
        If Q = LayerNumber.KB And Not DispLyrs.KeepOutBottom.IsOn Then Exit Sub

        LineColor = New Color
        Dim adPen As Pen

        LineColor = PctrBxViewer._layerColors(Q)
        adPen = New Pen(LineColor)
        ' Round caps matter only for open arcs, so they are set only for a positive sweep.
        If Art.Circ.Sweep > 0 Then
            adPen.StartCap = LineCap.Round
            adPen.EndCap = LineCap.Round
        End If

        adPen.Width = Art.Size.W
        ColorBrush = New SolidBrush(LineColor)

        Select Case Art.View
            Case DimMod.Top
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginTop.Y
            Case DimMod.Front
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case DimMod.Side
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginSide.Y
        End Select

        ' Model Y is subtracted from the picture origin because screen Y grows downward.
        ThisPic.Origin.X = PctrBxViewer.ThisPicture.Origin.X + Art.Origin.X
        ThisPic.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - Art.Origin.Y


        Rad = Art.Circ.D / 2
        Diam = Art.Circ.D
        StartAngl = Art.Circ.StartAngle
        Sweep = Art.Circ.Sweep

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)

        Gr.TranslateTransform(ThisPic.Origin.X, ThisPic.Origin.Y)
        If Art.ArtType = "K" Then
            ' A pen width of 0 draws a one-pixel line in GDI+ at any scale. The hatch uses the
            ' layer color at alpha 80 of 255 over a transparent background, so shapes beneath stay
            ' visible; hB is a form-level field that is reassigned on each call.
            adPen.Width = 0
            Gr.DrawEllipse(adPen, -Rad, -Rad, Diam, Diam)
            LineColor = Color.FromArgb(80, PctrBxViewer._layerColors(Q).R, PctrBxViewer._layerColors(Q).G, PctrBxViewer._layerColors(Q).B)
            hB = New Drawing2D.HatchBrush(HatchStyle.ForwardDiagonal, LineColor, Color.Transparent)
            Gr.FillEllipse(hB, -Rad, -Rad, Diam, Diam)
        Else
            If Art.Filled = True Or Art.ArtType = "K" Then
                Gr.FillEllipse(ColorBrush, -Rad, -Rad, Diam, Diam)
            Else
                ' Sweep 0 means a full circle. Any other sweep goes to DrawArc from StartAngle,
                ' measured clockwise from +X in screen terms because the transform does not flip
                ' Y.
                If Art.Circ.Sweep = 0 Then
                    Gr.DrawEllipse(adPen, -Rad, -Rad, Diam, Diam)
                Else
                    Gr.DrawArc(adPen, -Rad, -Rad, Diam, Diam, StartAngl, Sweep)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws a rectangle or square record centered on Art.Origin and also offset by the location of
    ''' pin Art.iPin, so LandPatrn.Pins must hold that index. It is rotated by Art.Rot about its
    ''' center and then filled or outlined.
    ''' </summary>
    Private Sub DrawRect(ByVal Art As sArt)
        Dim R As Single
        Dim R5 As Single
        Dim R501 As Single
        Dim CtrB As sGrPt
        Dim Dim2 As sGrPt
        Dim LineColor As Color
        Dim Q As Integer
        Dim GrPath As GraphicsPath
        Dim ArtRect As RectangleF
        Dim ColorBrush As SolidBrush
        Dim ThisPic As ViewPane.sThisPic

        Q = Art.iLyr


        LineColor = New Color
        LineColor = DrawInBGColor(Art.Filled, Q)

        Dim apad As New Pen(LineColor)
        apad.LineJoin = LineJoin.Round
        apad.Width = Art.Size.W
        ' Same dash rule as in DrawPoly: ArtType T is dashed only with the tab box ticked and no
        ' fiducials, and ArtType H is always dashed.
        If Art.ArtType = "T" Then
            If ChkBxTab.Checked = True And LandPatrn.Fiducials Is Nothing Then apad.DashStyle = DashStyle.Dash : apad.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        ElseIf Art.ArtType = "H" Then
            apad.DashStyle = DashStyle.Dash : apad.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        End If
        ColorBrush = New SolidBrush(LineColor)
        Select Case Art.View
            Case DimMod.Top
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginTop.Y
            Case DimMod.Front
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case DimMod.Side
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginSide.Y
        End Select
        ' The screen position is the picture origin plus the art origin plus the pin location in
        ' X, with both Y values subtracted.
        ThisPic.Origin.X = PctrBxViewer.ThisPicture.Origin.X + Art.Origin.X + LandPatrn.Pins(Art.iPin).Loc.X
        ThisPic.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - Art.Origin.Y - LandPatrn.Pins(Art.iPin).Loc.Y

        ArtRect.Height = Art.Rect.size.H
        ArtRect.Width = Art.Rect.size.W
        ' The rectangle is built centered on (0,0), so the rotation below turns it about its own
        ' center.
        ArtRect.X = -(Art.Rect.size.W / 2)
        ArtRect.Y = -(Art.Rect.size.H / 2)

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)

        Gr.TranslateTransform(ThisPic.Origin.X, ThisPic.Origin.Y)
        Gr.RotateTransform(Art.Rot)
        GrPath = New GraphicsPath
        GrPath.AddRectangle(ArtRect)
        ' Filled records use the brush. Outlines use the pen of width Art.Size.W with round joins,
        ' so the corners of thick outlines come out rounded.
        If Art.Filled = True Then
            Gr.FillPath(ColorBrush, GrPath)
        Else
            Gr.DrawPath(apad, GrPath)
        End If


    End Sub

End Class
