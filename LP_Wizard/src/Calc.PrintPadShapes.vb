' Prints land-pattern pads and free artwork (circles, rectangles, lines and polylines) onto the
' print surface `eGr.Graphics` for the `Calc` form. Every routine first resets the surface
' transform and then sets up its own mapping: land-pattern coordinates are measured from
' `LandPatrn.OriginOffset`, scaled by `PrintScale`, Y-inverted, and shifted to `ThisPrint.Origin`.
' Shapes are then drawn in land-pattern units around a local origin. Colours come from the
' per-layer printer colours in `UsrPref.Lyr`, or from `PrintInBGColor` for rectangles and
' polylines. Because each call builds its transform from scratch, the routines do not depend on
' each other's call order.
#Region "Imports"
Imports LPCore
Imports LPCore.Data
Imports LP_Wizard.Calculations
Imports LP_Wizard.VersionData
Imports LPWControlLibrary
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports PCBMatrix
Imports LP_Misc
#End Region

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one pad-stack artwork for a pin, centred on the pin and rotated by it. Round drill
    ''' holes are knocked out in the background colour, and the pin name can be printed over the
    ''' pad. `iStk` selects the pad stack whose hole is used, and `iLyr` selects the layer colour
    ''' and the thermal or antipad handling.
    ''' </summary>
    Private Sub PrintPad(ByVal Pin As LPCore.Data.Structures.sPin, _
                       ByVal iPin As Integer, _
                       ByVal Art As LPCore.Data.Structures.sArt, _
                       ByVal iStk As Integer, _
                       ByVal iLyr As Integer)
        Dim ThsPadLoc As sGrPt
        Dim ThisPrnPt As sGrPt
        Dim ThisLPPt As sGrPt
        Dim Rot As Integer
        Dim ThisBrush As System.Drawing.SolidBrush
        Dim ThisColor As System.Drawing.Color
        Dim Wd As Single, Ht As Single
        Dim ThisWd As Single
        Dim EndPt As sGrPt
        Dim StPt As sGrPt
        Dim Ctr As sGrPt
        Dim UL As sGrPt
        Dim W As Single
        Dim Diam As Single
        Dim A1 As Single, a2 As Single
        Dim AD As Double
        Dim Ct As Integer
        Dim R As Single
        Dim Dim1 As Single
        Dim Dim2 As Single
        Dim s As String
        Dim Rctngl As System.Drawing.RectangleF
        Dim ThePen As Pen

        Rot = Pin.Rot
        ' `ThsPadLoc` starts at zero, so these lines yield the print origin. The pin's offset from
        ' the land-pattern origin is then scaled and added, with Y subtracted because page Y grows
        ' downward while land-pattern Y grows upward.
        ThsPadLoc.X += ThisPrint.Origin.X
        ThsPadLoc.Y += ThisPrint.Origin.Y
        ThisLPPt.X = LandPatrn.OriginOffset.X
        ThisLPPt.Y = LandPatrn.OriginOffset.Y
        ThsPadLoc.X += (Pin.Loc.X - ThisLPPt.X) * PrintScale
        ThsPadLoc.Y -= (Pin.Loc.Y - ThisLPPt.Y) * PrintScale
        ThisColor = New System.Drawing.Color

        ' With the default prepend order, shape points are rotated by the pin angle, then scaled,
        ' then moved to the pad location. All coordinates below are therefore in land-pattern
        ' units centred on the pin.
        eGr.Graphics.ResetTransform()
        eGr.Graphics.TranslateTransform(ThsPadLoc.X, ThsPadLoc.Y)
        eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
        eGr.Graphics.RotateTransform(Rot)

        ' A hole wider than a round pad is painted before the pad, so the pad is drawn on top of
        ' it. The opposite case is handled after the pad further down.
        If Art.Type = Shape.Circ.Name And LandPatrn.PadStacks(iStk).Hole.DX > 0 _
         And LandPatrn.PadStacks(iStk).Hole.DX > Art.Circ.D Then

            ThisColor = New System.Drawing.Color
            ThisColor = Color.FromArgb(UsrPref.Lyr(LayerNumber.BG).PtrCol.A, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.R, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.G, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.B)
            ' Only round holes (`DY` = 0) are knocked out; holes with a `DY` get no background
            ' fill.
            If LandPatrn.PadStacks(iStk).Hole.DY = 0 Then
                ThisBrush = New System.Drawing.SolidBrush(ThisColor)
                R = LandPatrn.PadStacks(iStk).Hole.DX / 2
                Dim2 = LandPatrn.PadStacks(iStk).Hole.DX
                eGr.Graphics.FillEllipse(ThisBrush, -R, -R, Dim2, Dim2)
                ThisBrush.Dispose()
            End If
        End If

        ThisColor = Color.FromArgb(UsrPref.Lyr(iLyr).PtrCol.A, _
                                     UsrPref.Lyr(iLyr).PtrCol.R, _
                                      UsrPref.Lyr(iLyr).PtrCol.G, _
                                       UsrPref.Lyr(iLyr).PtrCol.B)
        ThePen = New Pen(ThisColor)
        ThePen.LineJoin = Drawing2D.LineJoin.Round
        ThisBrush = New System.Drawing.SolidBrush(ThisColor)
        ThePen.Width = Art.Size.W
        ThePen.StartCap = Drawing2D.LineCap.Round
        ThePen.EndCap = Drawing2D.LineCap.Round
        ' A thermal is drawn as a ring on the mean diameter with width (OD−ID)/2, broken into arcs
        ' by spoke gaps. Each arc's sweep is a quarter of the circumference minus the spoke width
        ' and one pen width, because the round caps add half a pen width at each end.
        If iLyr = LayerNumber.InrTh Then 'thermal
            ThePen.Width = (Art.Thrml.ODX - Art.Thrml.IDX) / 2
            Diam = (Art.Thrml.ODX + Art.Thrml.IDX) / 2
            R = Diam / 2
            AD = Math.PI * Diam
            ' Example: OD 2, ID 1 and spoke 0.3 give a pen of 0.5, diameter 1.5 and circumference
            ' 4.712. That is (1.178−0.8)/4.712·360 ≈ 28.9° per arc.
            ThisWd = 360 * ((AD / 4) - (Art.Thrml.SpokeW + ThePen.Width)) / AD
            ' This start angle centres the first arc on 90°, so the spoke gaps fall on 45°, 135°
            ' and so on; each pass then moves on by a quarter turn.
            a2 = 45 + (90 - ThisWd) / 2
            For Ct = 1 To Art.Thrml.NoSpokes
                ' When the gaps consume the whole quarter, the ring is filled as a solid disc
                ' instead of drawing negative-sweep arcs.
                If ThisWd > 0 Then
                    eGr.Graphics.DrawArc(ThePen, -R, -R, Diam, Diam, a2, ThisWd)
                Else
                    eGr.Graphics.FillEllipse(ThisBrush, -R, -R, Diam, Diam)
                End If
                a2 += 90
            Next
        ElseIf iLyr = LayerNumber.InrAP Then 'antipad
            ' The antipad is a disc of diameter `Art.Antipad`, or an arc of it with the art's
            ' stroke width when a positive sweep is set.
            Dim1 = Art.Antipad
            R = Dim1 / 2
            If Art.Circ.Sweep > 0 Then
                eGr.Graphics.DrawArc(ThePen, -R, -R, Dim1, Dim1, CSng(Art.Circ.StartAngle), CSng(Art.Circ.Sweep))
            Else
                eGr.Graphics.FillEllipse(ThisBrush, -R, -R, Dim1, Dim1)
            End If
        Else
            Select Case Art.Type
                Case Shape.Circ.Name
                    R = Art.Circ.D / 2
                    Diam = Art.Circ.D
                    If Art.Filled Then
                        eGr.Graphics.FillEllipse(ThisBrush, -R, -R, Diam, Diam)
                    Else
                        eGr.Graphics.DrawEllipse(ThePen, -R, -R, Diam, Diam)
                    End If
                ' The rectangle and square cases are identical; both centre a `W`×`H` box on the
                ' pin.
                Case Shape.Rect.Name
                    UL.X = -Art.Rect.size.W / 2
                    UL.Y = -Art.Rect.size.H / 2
                    EndPt.X = Art.Rect.size.W
                    EndPt.Y = Art.Rect.size.H
                    If Art.Filled Then
                        eGr.Graphics.FillRectangle(ThisBrush, UL.X, UL.Y, EndPt.X, EndPt.Y)
                    Else
                        ThePen.Width = Art.Size.W
                        eGr.Graphics.DrawRectangle(ThePen, UL.X, UL.Y, EndPt.X, EndPt.Y)
                    End If
                Case Shape.Sqr.Name
                    UL.X = -Art.Rect.size.W / 2
                    UL.Y = -Art.Rect.size.H / 2
                    EndPt.X = Art.Rect.size.W
                    EndPt.Y = Art.Rect.size.H
                    If Art.Filled Then
                        eGr.Graphics.FillRectangle(ThisBrush, UL.X, UL.Y, EndPt.X, EndPt.Y)
                    Else
                        ThePen.Width = Art.Size.W
                        eGr.Graphics.DrawRectangle(ThePen, UL.X, UL.Y, EndPt.X, EndPt.Y)
                    End If
                ' The rounded rectangle uses a corner radius of `Art.Size.W`, and the pen is twice
                ' that. The body is filled shorter by one pen width, and thick round-capped lines
                ' along its top and bottom edges supply the rounded corners.
                Case Shape.RndRect.Name
                    EndPt.X = Art.Rect.size.W
                    StPt.X = -EndPt.X / 2
                    ThePen.Width = Art.Size.W * 2
                    If ThePen.Width > 0 Then
                        EndPt.Y = Art.Rect.size.H - ThePen.Width
                        StPt.Y = -EndPt.Y / 2
                        eGr.Graphics.FillRectangle(ThisBrush, StPt.X, StPt.Y, EndPt.X, EndPt.Y)

                        ' The lines run at y = ±(H−pen)/2 between x = ±(W/2−pen/2). Half the pen
                        ' width plus the round caps reach exactly the full W×H outline. Example: W
                        ' 2, H 1 and radius 0.2 give a fill of 2×0.6 and lines from −0.8 to 0.8 at
                        ' ±0.3.
                        Ctr.X = StPt.X + ThePen.Width / 2
                        Ctr.Y = EndPt.Y / 2
                        StPt.X = -Ctr.X
                        StPt.Y = Ctr.Y
                        eGr.Graphics.DrawLine(ThePen, Ctr.X, Ctr.Y, StPt.X, StPt.Y)

                        Ctr.Y = -Ctr.Y
                        StPt.Y = Ctr.Y
                        eGr.Graphics.DrawLine(ThePen, Ctr.X, Ctr.Y, StPt.X, StPt.Y)
                    Else
                        EndPt.Y = Art.Rect.size.H
                        StPt.Y = -EndPt.Y / 2
                        eGr.Graphics.FillRectangle(ThisBrush, StPt.X, StPt.Y, EndPt.X, EndPt.Y)
                    End If
                ' An oblong is one line of pen width H and length W−H along X; the two round caps
                ' of radius H/2 restore the full width W.
                Case Shape.Oblong.Name, Shape.DRect.Name
                    ThePen.Width = Art.Rect.size.H
                    If Art.Rect.size.H < Art.Rect.size.W Then
                        StPt.X = -(Art.Rect.size.W - Art.Rect.size.H) / 2
                        StPt.Y = 0
                        EndPt.X = -StPt.X
                        EndPt.Y = 0
                    Else
                        ' When H ≥ W, a tiny line stands in for a point, so the round caps print a
                        ' disc of diameter H.
                        StPt.X = -0.001
                        StPt.Y = 0
                        EndPt.X = -StPt.X
                        EndPt.Y = 0
                    End If
                    ThePen.EndCap = Drawing2D.LineCap.Round
                    Select Case Art.Type
                        ' The `DRect` shape squares off the start (left) end and keeps the right
                        ' end round.
                        Case Shape.DRect.Name
                            ThePen.StartCap = Drawing2D.LineCap.Square
                        Case Else
                            ThePen.StartCap = Drawing2D.LineCap.Round
                    End Select
                    eGr.Graphics.DrawLine(ThePen, StPt.X, StPt.Y, EndPt.X, EndPt.Y)
            End Select
        End If

        ThePen.Dispose()
        ThisBrush.Dispose()

        ' For non-circle pads, and for round pads larger than their hole, the round hole is
        ' painted over the finished pad in the background colour.
        If Not (Art.Type = Shape.Circ.Name) Or _
      (Art.Type = Shape.Circ.Name And LandPatrn.PadStacks(iStk).Hole.DX > 0 _
       And LandPatrn.PadStacks(iStk).Hole.DX < Art.Circ.D) Then
            ThisColor = New System.Drawing.Color
            ThisColor = Color.FromArgb(UsrPref.Lyr(LayerNumber.BG).PtrCol.A, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.R, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.G, _
                                          UsrPref.Lyr(LayerNumber.BG).PtrCol.B)
            If LandPatrn.PadStacks(iStk).Hole.DY = 0 Then
                ThisBrush = New System.Drawing.SolidBrush(ThisColor)
                R = LandPatrn.PadStacks(iStk).Hole.DX / 2
                Dim2 = LandPatrn.PadStacks(iStk).Hole.DX
                eGr.Graphics.FillEllipse(ThisBrush, -R, -R, Dim2, Dim2)
                ThisBrush.Dispose()
            End If
        End If

        ' Pin-name text height is 70% of the hole diameter. Without a hole it is 70% of the first
        ' art of pad stack 0 (its diameter, or its rectangle height), not of stack `iStk`.
        If LandPatrn.PadStacks(iStk).Hole.DX > 0 Then
            A1 = 0.7 * LandPatrn.PadStacks(iStk).Hole.DX
        Else
            With LandPatrn.PadStacks(0).iArt(0)
                Select Case .Type
                    Case Shape.Circ.Name
                        A1 = 0.7 * LandPatrn.PadStacks(0).iArt(0).Circ.D
                    Case Else
                        A1 = 0.7 * LandPatrn.PadStacks(0).iArt(0).Rect.size.H
                End Select
            End With
        End If

        If PrintPinNo And Pin.Name <> "" Then
            ' The transform is rebuilt without rotation so the pin name prints upright whatever
            ' the pad angle.
            eGr.Graphics.ResetTransform()
            eGr.Graphics.TranslateTransform(ThsPadLoc.X, ThsPadLoc.Y)
            eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
            eGr.Graphics.RotateTransform(0)

            ' `iLyr` is passed `ByVal`, so this reassignment only selects the pin-number colour
            ' inside this call.
            iLyr = LayerNumber.PinNo
            ThisColor = New System.Drawing.Color
            ThisColor = Color.FromArgb(UsrPref.Lyr(iLyr).PtrCol.A, _
                                       UsrPref.Lyr(iLyr).PtrCol.R, _
                                       UsrPref.Lyr(iLyr).PtrCol.G, _
                                       UsrPref.Lyr(iLyr).PtrCol.B)
            s = Pin.Name
            Dim thefont As New System.Drawing.Font("System", A1, System.Drawing.FontStyle.Regular)
            ' The text is measured with `Gr` and offset by half its size so that it is centred on
            ' the pad.
            Dim sz As System.Drawing.SizeF = Gr.MeasureString(s, thefont)
            UL.X = -sz.Width / 2
            UL.Y = -sz.Height / 2

            Using TextBrush As New SolidBrush(ThisColor)
                eGr.Graphics.DrawString(s, thefont, TextBrush, UL.X, UL.Y)
            End Using
            thefont.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Draws a free circle, arc or hatched disc in its layer colour. It is positioned relative to
    ''' the land-pattern origin only, with no pin offset and no rotation.
    ''' </summary>
    Private Sub PrintCircle(ByVal Art As Structures.sArt)
        Dim thecolor As System.Drawing.Color
        Dim R As Single
        Dim Diam As Single
        Dim ThePen As Pen

        ' The origin is converted to a scaled page offset here, because the translation below is
        ' applied before the scale transform.
        Art.Origin.X = (Art.Origin.X - LandPatrn.OriginOffset.X) * PrintScale
        Art.Origin.Y = (Art.Origin.Y - LandPatrn.OriginOffset.Y) * PrintScale

        R = Art.Circ.D / 2
        Diam = Art.Circ.D
        eGr.Graphics.ResetTransform()
        eGr.Graphics.TranslateTransform(ThisPrint.Origin.X + Art.Origin.X, ThisPrint.Origin.Y - Art.Origin.Y)
        eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
        thecolor = New System.Drawing.Color
        thecolor = Color.FromArgb(UsrPref.Lyr(Art.iLyr).PtrCol.A, UsrPref.Lyr(Art.iLyr).PtrCol.R, UsrPref.Lyr(Art.iLyr).PtrCol.G, UsrPref.Lyr(Art.iLyr).PtrCol.B)
        ThePen = New Pen(thecolor)
        ThePen.Width = Art.Size.W
        ' Art type "K" uses the shared `hB` field as a forward-diagonal hatch on a transparent
        ' background. A zero-width pen prints the thinnest possible outline around it.
        If Art.ArtType = "K" Then
            hB = New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.ForwardDiagonal, thecolor, Color.Transparent)
            ThePen.Width = 0
            eGr.Graphics.DrawEllipse(ThePen, -R, -R, Diam, Diam)
            eGr.Graphics.FillEllipse(hB, -R, -R, Diam, Diam)
        Else
            If Art.Filled Then
                Dim thebrush As New System.Drawing.SolidBrush(thecolor)
                eGr.Graphics.FillEllipse(thebrush, -R, -R, Diam, Diam)
            ElseIf Not Art.Circ.Sweep = 0 Then
                eGr.Graphics.DrawArc(ThePen, -R, -R, Diam, Diam, CSng(Art.Circ.StartAngle), CSng(Art.Circ.Sweep))
            Else
                eGr.Graphics.DrawEllipse(ThePen, -R, -R, Diam, Diam)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws a rectangle whose origin is an offset from its pin's location. It is rotated by
    ''' `Art.Rot` about its centre and either filled or outlined in the colour returned by
    ''' `PrintInBGColor`.
    ''' </summary>
    Private Sub PrintRect(ByVal Art As Structures.sArt)
        Dim ThisLayer As Integer
        Dim ThisColor As System.Drawing.Color
        Dim ThisBrush As System.Drawing.SolidBrush
        Dim ULCorner As sGrPt
        Dim ThisPt As sGrPt
        Dim SWd As Single
        Dim Rctngl As RectangleF

        Dim ThePen As Pen
        Dim ThisPoly As Drawing2D.GraphicsPath

        ThisLayer = Art.iLyr
        ThisColor = New System.Drawing.Color
        ThisColor = PrintInBGColor(Art.Filled, ThisLayer)
        ThePen = New Pen(ThisColor)
        ThePen.LineJoin = Drawing2D.LineJoin.Round
        ' Type "T" art is dashed only when the `ChkBxTab` box is checked, while "H" art is always
        ' dashed. Both use equal dash and gap values of 2/`PrintScale`.
        If ChkBxTab.Checked And Art.ArtType = "T" Then
            ThePen.DashStyle = Drawing2D.DashStyle.Dash
            ThePen.DashPattern = New Single() {2 / PrintScale, 2 / PrintScale}
        ElseIf Art.ArtType = "H" Then
            ThePen.DashStyle = Drawing2D.DashStyle.Dash
            ThePen.DashPattern = New Single() {2 / PrintScale, 2 / PrintScale}
        End If
        ThisBrush = New System.Drawing.SolidBrush(ThisColor)

        ULCorner.X = LandPatrn.OriginOffset.X
        ULCorner.Y = LandPatrn.OriginOffset.Y
        ' Adding the pin location makes `Art.Origin` relative to the pin at `Art.iPin`. The sum is
        ' scaled because the translation precedes the scale transform.
        Art.Origin.X = (Art.Origin.X - ULCorner.X + _
                LandPatrn.Pins(Art.iPin).Loc.X) * PrintScale
        Art.Origin.Y = (Art.Origin.Y - ULCorner.Y + _
                LandPatrn.Pins(Art.iPin).Loc.Y) * PrintScale

        ThisPt.X = ThisPrint.Origin.X + Art.Origin.X
        ThisPt.Y = ThisPrint.Origin.Y - Art.Origin.Y
        Rctngl.Height = Art.Rect.size.H
        Rctngl.Width = Art.Rect.size.W

        ' The rectangle is centred on the translated origin, so rotation by `Art.Rot` turns it
        ' about its centre.
        Rctngl.X = -Art.Rect.size.W / 2
        Rctngl.Y = -Art.Rect.size.H / 2

        SWd = Art.Size.W
        eGr.Graphics.ResetTransform()
        eGr.Graphics.TranslateTransform(ThisPt.X, ThisPt.Y)
        eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
        eGr.Graphics.RotateTransform(Art.Rot)
        ThePen.Width = Art.Size.W
        ThisPoly = New Drawing2D.GraphicsPath()
        ThisPoly.AddRectangle(Rctngl)
        If Art.Filled Then
            eGr.Graphics.FillPath(ThisBrush, ThisPoly)
        Else
            eGr.Graphics.DrawPath(ThePen, ThisPoly)
        End If
        ThisPoly.Dispose()
        ThePen.Dispose()
        ThisBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a straight line from `Art.Origin` to `Art.Origin` plus `Art.Line.Endpoint`, in
    ''' land-pattern units with round caps.
    ''' </summary>
    Private Sub PrntLine(ByVal Art As Structures.sArt)
        Dim ThisLayer As Integer
        Dim ThisColor As System.Drawing.Color
        Dim ThisBrush As System.Drawing.SolidBrush
        Dim ThisPt As sGrPt
        Dim ULCorner As sGrPt
        Dim EndPt As sGrPt
        Dim StartPt As sGrPt
        Dim SW As Single

        Dim ThePen As Pen
        Dim ThisPic As ViewPane.sThisPic
        ThisLayer = Art.iLyr
        ThisColor = New System.Drawing.Color
        ThisColor = Color.FromArgb(UsrPref.Lyr(ThisLayer).PtrCol.A, _
                                          UsrPref.Lyr(ThisLayer).PtrCol.R, _
                                        UsrPref.Lyr(ThisLayer).PtrCol.G, _
                                        UsrPref.Lyr(ThisLayer).PtrCol.B)
        ThePen = New Pen(ThisColor)
        If Art.ArtType = "H" Then
            ThePen.DashStyle = Drawing2D.DashStyle.Dash
            ' The dash lengths here come from the on-screen viewer's `DrawScale`, not from
            ' `PrintScale`.
            ThePen.DashPattern = New Single() {8 / PctrBxViewer.ThisPicture.DrawScale, 4 / PctrBxViewer.ThisPicture.DrawScale}
        End If
        ThePen.Width = Art.Size.W * PrintScale
        ThePen.StartCap = Drawing2D.LineCap.Round
        ThePen.EndCap = Drawing2D.LineCap.Round
        ThisBrush = New System.Drawing.SolidBrush(ThisColor)

        ' The page origin is moved back by the scaled land-pattern offset, with Y added because
        ' page Y is inverted. Art coordinates can then be used directly under the scale transform.
        ULCorner.X = LandPatrn.OriginOffset.X * PrintScale
        ULCorner.Y = LandPatrn.OriginOffset.Y * PrintScale

        ThisPic.Origin.X = ThisPrint.Origin.X - ULCorner.X
        ThisPic.Origin.Y = ThisPrint.Origin.Y + ULCorner.Y

        StartPt.X = Art.Origin.X
        StartPt.Y = -Art.Origin.Y

        ' `Endpoint` is relative to the start. Example: origin (1,2) and endpoint (3,−1) give
        ' page-frame points (1,−2) and (4,−1).
        EndPt.X = StartPt.X + Art.Line.Endpoint.X
        EndPt.Y = StartPt.Y - Art.Line.Endpoint.Y

        eGr.Graphics.ResetTransform()
        eGr.Graphics.TranslateTransform(ThisPic.Origin.X, ThisPic.Origin.Y)
        eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
        ' The width is set in land-pattern units because the scale transform already applies
        ' `PrintScale`; this replaces the scaled width set earlier.
        ThePen.Width = Art.Size.W
        eGr.Graphics.DrawLine(ThePen, StartPt.X, StartPt.Y, EndPt.X, EndPt.Y)

    End Sub
    ''' <summary>
    ''' Builds a `GraphicsPath` from the polyline's line and arc segments, starting at the art
    ''' origin. It is rotated by `Art.Rot` and either outlined with round caps and joins or filled.
    ''' </summary>
    Private Sub PrintPoly(ByVal Art As Structures.sArt)
        Dim ThisLayer As Integer
        Dim ThisColor As System.Drawing.Color
        Dim ThisBrush As System.Drawing.SolidBrush
        Dim ThisPt As sGrPt
        Dim ULCorner As sGrPt
        Dim EndPt As sGrPt
        Dim StPt As Structures.sLoc
        Dim Ctr As sGrPt
        Dim ArcEndPt As sGrPt
        Dim d As Integer
        Dim Ct As Integer
        Dim A As Single, a2 As Single, ht As Single, wd As Single

        Dim Rctngl As RectangleF
        Dim ThePen As Pen
        Dim ThisPoly As Drawing2D.GraphicsPath
        Dim ArcData As sArcData
        ThisLayer = Art.iLyr
        ThisColor = New System.Drawing.Color
        ThisColor = PrintInBGColor(Art.Filled, ThisLayer)
        ThePen = New Pen(ThisColor)

        If Art.ArtType = "H" Then
            ThePen.DashStyle = Drawing2D.DashStyle.Dash
            ThePen.DashPattern = New Single() {2 / PrintScale, 2 / PrintScale}
        End If

        ThisBrush = New System.Drawing.SolidBrush(ThisColor)

        ' An empty segment array gives `UBound` −1, so the loop adds nothing and only an optional
        ' closing line could be added.
        d = UBound(Art.PolyLine.Segments)
        ThisPoly = New Drawing2D.GraphicsPath
        ULCorner.X = ThisPrint.Origin.X
        ULCorner.Y = ThisPrint.Origin.Y

        EndPt.X = LandPatrn.OriginOffset.X
        EndPt.Y = LandPatrn.OriginOffset.Y

        ' The page origin is divided by `PrintScale` because the scale transform is set before the
        ' translation. The translation is therefore expressed in land-pattern units.
        ULCorner.X = ULCorner.X / PrintScale + Art.Origin.X - EndPt.X
        ULCorner.Y = ULCorner.Y / PrintScale - Art.Origin.Y + EndPt.Y

        ' Segment coordinates are absolute within the polyline, with (0,0) at the art origin.
        ' `StPt` tracks the current pen position in land-pattern Y-up form.
        StPt.X = 0
        StPt.Y = 0

        For Ct = 0 To d
            With Art.PolyLine.Segments(Ct)
                ' Arcs are computed in the Y-down page frame, hence the sign flips on the way into
                ' `GetArcData` and back out of it. The arc end becomes the start of the next
                ' segment.
                If .Type = Shape.Circ.Name Then
                    StPt.Y = -StPt.Y
                    ArcData = GetArcData(StPt, .Circ.D, .Circ.StartAngle, .Circ.Sweep)
                    ThisPoly.AddArc(ArcData.Rect, .Circ.StartAngle, .Circ.Sweep)
                    StPt.X = ArcData.EndPt.X
                    StPt.Y = -ArcData.EndPt.Y
                Else
                    ' A line segment runs from the current position to its absolute endpoint, with
                    ' Y negated for the page.
                    ThisPoly.AddLine(CSng(StPt.X), CSng(-StPt.Y), CSng(.Line.Endpoint.X), CSng(-.Line.Endpoint.Y))
                    StPt.X = .Line.Endpoint.X
                    StPt.Y = .Line.Endpoint.Y
                End If
            End With
        Next
        ' A closed polyline gets a final line back to the origin, unless the last segment already
        ' ends there.
        If Art.PolyLine.Closed Then
            If StPt.X = 0 And StPt.Y = 0 Then
            Else
                ThisPoly.AddLine(CSng(StPt.X), CSng(-StPt.Y), 0, 0)
            End If
        End If

        eGr.Graphics.ResetTransform()
        eGr.Graphics.ScaleTransform(PrintScale, PrintScale)
        eGr.Graphics.TranslateTransform(ULCorner.X, ULCorner.Y)
        eGr.Graphics.RotateTransform(Art.Rot)
        ThePen.Width = Art.Size.W
        ' `FillPath` closes open figures itself, so the round caps and joins are only needed for
        ' outlines.
        If Not Art.Filled Then
            ThePen.StartCap = Drawing2D.LineCap.Round
            ThePen.EndCap = Drawing2D.LineCap.Round
            ThePen.LineJoin = Drawing2D.LineJoin.Round
            eGr.Graphics.DrawPath(ThePen, ThisPoly)
        Else
            eGr.Graphics.FillPath(ThisBrush, ThisPoly)
        End If
        ThisPoly.Dispose()
        ThePen.Dispose()
        ThisBrush.Dispose()
    End Sub
End Class
