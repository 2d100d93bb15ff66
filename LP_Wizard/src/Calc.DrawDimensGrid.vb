' Draws the viewer's annotation layer onto the shared Graphics object Gr: dimension callouts
' (horizontal, vertical and angular), free text comments, orthogonal arrowheads and a dot grid.
' DrawDimens and DrawComment each reset Gr's transform, scale it by DrawScale and translate it to
' the origin of the chosen top, front or side view, so their coordinates are model units. Sizes
' that should look constant on screen are pixel counts divided by DrawScale. DrawOrthoArrow sets
' no transform of its own, so it must run after DrawDimens has set one. DrawGrid applies its own
' transform at the top view origin and plots one-pixel dots outward from it.
Imports LPCore.Data.Structures

Partial Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out one dimension from DimPt: extension lines from PtA and PtB, a dimension line at
    ''' Align, arrows and the label. Each call creates its own font, pen and brush and disposes them
    ''' at DrawExit.
    ''' </summary>
    Private Sub DrawDimens(ByVal DimPt As sDimPt)
        Dim ClrIndx As Integer = 23
        Dim Align As Single
        Dim ArcPtA As PointF
        Dim ArcPtB As PointF
        Dim ArcSwp As Single
        Dim ArwDir As String
        Dim ArwPt As sGrPt
        Dim DimF As Font
        Dim DimPosA As sGrPt
        Dim DimPosB As sGrPt
        Dim DimStr As String
        Dim DimStrngPt As sGrPt
        Dim DimTxt As SizeF
        Dim DimColor As New Color
        Dim DimPen As System.Drawing.Pen
        Dim EndAng As Single
        Dim ExtndCrctn(1) As Single
        Dim ExtndLn As Single
        Dim GrabPixel As Single
        Dim LgthA As Single
        Dim Mssd As Boolean
        Dim RotPt As PointF
        Dim StartPt As sGrPt
        Dim SzF As Single
        Dim TagLgth As Single
        Dim TagPtA As sGrPt
        Dim TagPtB As sGrPt
        Dim TxtArrowLen As Single
        Dim TxtPt As PointF
        Dim Xoff As Single
        Dim XoffA As Single
        Dim Yoff As Single

        ' Hides all dimensions while DimSpace is strictly between 0 and 50; a value of 0, or of 50
        ' and above, lets drawing continue.
        If (DimSpace > 0 And DimSpace < 50) Then Exit Sub
        ' The cutoff is 28 screen pixels expressed in model units; at DrawScale 2 any DimCutoff
        ' below 14 suppresses drawing.
        If DimCutoff < (28 / PctrBxViewer.ThisPicture.DrawScale) Then Exit Sub

        ' "PB" dimensions appear only while ChkBxPullBk is checked.
        If ChkBxPullBk.Checked = False AndAlso DimPt.Value = "PB" Then Exit Sub

        ' Layer colour index 23 is shared with DrawComment, so dimensions and comments always
        ' match in colour.
        DimColor = PctrBxViewer._layerColors(ClrIndx)

        DimPen = New System.Drawing.Pen(DimColor)
        Dim DimBrush As New System.Drawing.SolidBrush(DimColor)
        DimPen.StartCap = System.Drawing.Drawing2D.LineCap.Round
        DimPen.EndCap = System.Drawing.Drawing2D.LineCap.Round

        ' There is no Case Else, so an unmatched view leaves StartPt at 0,0 and the dimension is
        ' drawn relative to the picture's top-left corner.
        Select Case DimPt.View
            Case Globals.DimMod.Top
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginTop.Y
            Case Globals.DimMod.Front
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case Globals.DimMod.Side
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginSide.Y
        End Select

        ' Reset, then scale, then translate: because TranslateTransform prepends by default,
        ' StartPt is applied before scaling and stays in model units.
        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
        Gr.TranslateTransform(StartPt.X, StartPt.Y)

        ' Dividing by DrawScale keeps the pen 1 pixel wide, the extension gap 5 pixels and the
        ' text leader 20 pixels on screen at any zoom.
        DimPen.Width = 1 / PctrBxViewer.ThisPicture.DrawScale
        ExtndLn = 5 / PctrBxViewer.ThisPicture.DrawScale
        GrabPixel = 20 / PctrBxViewer.ThisPicture.DrawScale
        ' Offset must not be empty, since Substring(0, 1) reads its first character as the
        ' direction. Offset's length is later used as a count of text rows to stack the line
        ' outward.
        ArwDir = DimPt.Offset.Substring(0, 1)

        ' Mssd forces the outside layout, with arrows outside the span and text on a leader, even
        ' when the text would fit inside.
        If DimPt.ForceOut = True Then
            Mssd = DimPt.ForceOut
        Else
            Mssd = False
        End If

        ' When ChkBxTab is checked, X and Y labels become X1 and Y1, and the per-type hiding rules
        ' below are skipped entirely.
        If ChkBxTab.Checked = True Then
            If DimPt.Value = "X" Or DimPt.Value = "Y" Then DimPt.Value = DimPt.Value + "1"

        Else
            ' Labels hidden for the current component type jump to DrawExit before the font
            ' exists, which is why the disposal there tests DimF for Nothing.
            Select Case Globals.CalcType
                Case Globals.CompType.DFN
                    If DimPt.Value = "TC" And Globals.Check.TC = False Then GoTo DrawExit
                    If DimPt.Value = "S" And Globals.Check.Snom = False Then GoTo DrawExit
                Case Globals.CompType.SOT223
                    If DimPt.Value = "T2" Then GoTo DrawExit
                Case Globals.CompType.QFN
                    If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then GoTo DrawExit
                Case Globals.CompType.SON
                    If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then GoTo DrawExit
                    If DimPt.Value = "T" Then
                        ' The longer replacement text is measured below, so the layout widens to
                        ' fit it.
                        DimPt.Value = "T1 (typ) T2 is pin 1"
                    End If
                Case Globals.CompType.CAE
                        ' AltInpIndx Mod 3 hides one of S, L or T; for example, AltInpIndx 4 gives
                        ' 1, which hides L.
                        If DimPt.Value = "S" And AltInpIndx Mod 3 = 0 Then GoTo DrawExit
                        If DimPt.Value = "L" And AltInpIndx Mod 3 = 1 Then GoTo DrawExit
                        If DimPt.Value = "T" And AltInpIndx Mod 3 = 2 Then GoTo DrawExit
                Case Globals.CompType.CQFP, Globals.CompType.QFP, Globals.CompType.CFP, Globals.CompType.SO, Globals.CompType.SOJ
                    If DimPt.Value = "Tt" Or DimPt.Value = "Wt" Then GoTo DrawExit
            End Select
        End If

        DimStr = DimPt.Value
        ' A 12/DrawScale font measured through the scaled Graphics gives DimTxt in model units, so
        ' every spacing based on it tracks the text's on-screen size.
        SzF = 12 / PctrBxViewer.ThisPicture.DrawScale
        DimF = New Font("System", SzF, FontStyle.Regular)
        DimTxt = Gr.MeasureString(DimStr, DimF)

        ' Horizontal dimension: the extension lines are vertical and the dimension line runs
        ' horizontally at Align.
        If DimPt.Orient = Globals.DimMod.H Then
            TagPtA.X = DimPt.PtA.X
            TagPtB.X = DimPt.PtB.X
            DimPosA.X = DimPt.PtA.X
            DimPosB.X = DimPt.PtB.X

            If ArwDir = Globals.DimMod.Up Then
                ' Each Offset character moves the line one text height further out. For example,
                ' Align 100, Offset "UU" and height 6 give 88.
                Align = DimPt.Align - (DimPt.Offset.Length * DimTxt.Height)
                ' ExtndCrctn is each point's distance to the line, so extension lines from points
                ' at different heights all stop together. With PtA.Y 100, Align 88 and ExtndLn 5,
                ' the line runs from 95 to 83, overshooting the dimension line by ExtndLn.
                ExtndCrctn(0) = Math.Abs(DimPt.PtA.Y - Align)
                ExtndCrctn(1) = Math.Abs(DimPt.PtB.Y - Align)
                TagPtA.Y = DimPt.PtA.Y - ExtndLn
                TagPtB.Y = DimPt.PtB.Y - ExtndLn
                DimPosA.Y = TagPtA.Y - ExtndCrctn(0)
                DimPosB.Y = TagPtB.Y - ExtndCrctn(1)
            Else
                Align = DimPt.Align + (DimPt.Offset.Length * DimTxt.Height)
                ExtndCrctn(0) = Math.Abs(DimPt.PtA.Y - Align)
                ExtndCrctn(1) = Math.Abs(DimPt.PtB.Y - Align)
                TagPtA.Y = DimPt.PtA.Y + ExtndLn
                TagPtB.Y = DimPt.PtB.Y + ExtndLn
                DimPosA.Y = TagPtA.Y + ExtndCrctn(0)
                DimPosB.Y = TagPtB.Y + ExtndCrctn(1)
            End If

            Gr.DrawLine(DimPen, TagPtA.X, TagPtA.Y, DimPosA.X, DimPosA.Y)
            Gr.DrawLine(DimPen, TagPtB.X, TagPtB.Y, DimPosB.X, DimPosB.Y)

            ' The inside layout needs the text width plus two text heights for the arrows;
            ' anything narrower falls back to the outside layout.
            TagLgth = DimTxt.Width + (2 * DimTxt.Height)
            LgthA = Math.Abs(TagPtA.X - TagPtB.X)

            ' Outside layout: the arrow at A has its body on the -X side and the arrow at B on the
            ' +X side, each pointing back at its extension line.
            If TagLgth > LgthA Or Mssd = True Then
                Gr.DrawLine(DimPen, DimPosA.X, Align, DimPosB.X, Align)
                ArwPt.X = DimPosA.X
                ArwPt.Y = Align
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 180)
                ArwPt.X = DimPosB.X
                ArwPt.Y = Align
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 0)

                ' The 20-pixel leader is rebuilt by reusing DimPosA or DimPosB as its far end, to
                ' the left of A for Lt or to the right of B otherwise.
                If DimPt.Extend = Globals.DimMod.Lt Then
                    DimPosB.X = DimPosA.X - GrabPixel
                    ' Text sits a quarter text height past the leader end; on the left its full
                    ' width is subtracted so that it ends there.
                    DimStrngPt.X = DimPosB.X - DimTxt.Width - (0.25 * DimTxt.Height)
                Else
                    DimPosA.X = DimPosB.X + GrabPixel
                    DimStrngPt.X = DimPosA.X + (0.25 * DimTxt.Height)
                End If

                Gr.DrawLine(DimPen, DimPosA.X, Align, DimPosB.X, Align)
                DimStrngPt.Y = Align - (DimTxt.Height / 2)

                Gr.DrawString(DimStr, DimF, DimBrush, DimStrngPt.X, DimStrngPt.Y)
            Else
                ' Inside layout: the text is centred in the span and two line segments leave a gap
                ' of text width plus a quarter height. For a span of 40, width 10 and height 4,
                ' the text starts at A+15 and the segments run 14.5 in from each end.
                DimStrngPt.X = DimPosA.X + ((LgthA - DimTxt.Width) / 2)
                LgthA = ((LgthA - DimTxt.Width - (0.25 * DimTxt.Height)) / 2)
                DimPosA.X = DimPosA.X + LgthA
                DimPosB.X = DimPosB.X - LgthA

                Gr.DrawLine(DimPen, TagPtA.X, Align, DimPosA.X, Align)
                Gr.DrawLine(DimPen, TagPtB.X, Align, DimPosB.X, Align)

                DimStrngPt.Y = Align - (DimTxt.Height / 2)

                Gr.DrawString(DimStr, DimF, DimBrush, DimStrngPt.X, DimStrngPt.Y)

                ' These arrows have their tips on the extension lines and point outward, the
                ' reverse of the outside layout.
                ArwPt.X = TagPtA.X
                ArwPt.Y = Align
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 0)
                ArwPt.X = TagPtB.X
                ArwPt.Y = Align
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 180)
            End If

        ElseIf DimPt.Orient = Globals.DimMod.V Then
            ' Vertical dimension: mirrors the horizontal case with X and Y swapped. The text stays
            ' horizontal, so only its height, 2.25 heights in all, must fit along the span.
            TagPtA.Y = DimPt.PtA.Y
            TagPtB.Y = DimPt.PtB.Y
            DimPosA.Y = DimPt.PtA.Y
            DimPosB.Y = DimPt.PtB.Y

            TagLgth = (2.25 * DimTxt.Height)
            LgthA = Math.Abs(DimPosA.Y - DimPosB.Y)

            ' Outside, the text sits beside the line, so each Offset character shifts the line one
            ' height. Inside, horizontal text straddles the line, so the shift is half of width
            ' plus height. With "LL", width 20 and height 6, that gives 12 versus 26.
            If ArwDir = Globals.DimMod.Lt Then
                If TagLgth > LgthA Or Mssd = True Then
                    Align = DimPt.Align - (DimPt.Offset.Length * DimTxt.Height)
                Else
                    Align = DimPt.Align - (DimPt.Offset.Length * ((DimTxt.Width + DimTxt.Height) / 2))
                End If

                ExtndCrctn(0) = Math.Abs(DimPt.PtA.X - Align)
                ExtndCrctn(1) = Math.Abs(DimPt.PtB.X - Align)
                TagPtA.X = DimPt.PtA.X - ExtndLn
                TagPtB.X = DimPt.PtB.X - ExtndLn
                DimPosA.X = TagPtA.X - ExtndCrctn(0)
                DimPosB.X = TagPtB.X - ExtndCrctn(1)
            Else
                If TagLgth > LgthA Or Mssd = True Then
                    Align = DimPt.Align + (DimPt.Offset.Length * DimTxt.Height)
                Else
                    Align = DimPt.Align + (DimPt.Offset.Length * ((DimTxt.Width + DimTxt.Height) / 2))
                End If

                ExtndCrctn(0) = Math.Abs(DimPt.PtA.X - Align)
                ExtndCrctn(1) = Math.Abs(DimPt.PtB.X - Align)
                TagPtA.X = DimPt.PtA.X + ExtndLn
                TagPtB.X = DimPt.PtB.X + ExtndLn
                DimPosA.X = TagPtA.X + ExtndCrctn(0)
                DimPosB.X = TagPtB.X + ExtndCrctn(1)
            End If

            Gr.DrawLine(DimPen, TagPtA.X, TagPtA.Y, DimPosA.X, DimPosA.Y)
            Gr.DrawLine(DimPen, TagPtB.X, TagPtB.Y, DimPosB.X, DimPosB.Y)

            ' Outside layout: arrows at A use 90 (body above the tip) and arrows at B use 270
            ' (body below), at the dimension line's X.
            If TagLgth > LgthA Or Mssd = True Then
                Gr.DrawLine(DimPen, Align, DimPosB.Y, Align, DimPosA.Y)
                ArwPt.X = Align
                ArwPt.Y = DimPosA.Y
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 90)
                ArwPt.X = Align
                ArwPt.Y = DimPosB.Y
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 270)

                ' UpLt and UpRt add a stub one text height past A and then a horizontal leader.
                ' All other Extend values go one height past B, with DnLt leading left and
                ' anything else leading right.
                If DimPt.Extend = Globals.DimMod.UpLt Or DimPt.Extend = Globals.DimMod.UpRt Then
                    DimPosB.Y = DimPosA.Y - DimTxt.Height

                    Gr.DrawLine(DimPen, Align, DimPosA.Y, Align, DimPosB.Y)

                    If DimPt.Extend = Globals.DimMod.UpLt Then
                        DimPosB.X = Align - GrabPixel
                        DimStrngPt.X = DimPosB.X - DimTxt.Width - (0.25 * DimTxt.Height)
                    Else
                        DimPosB.X = Align + GrabPixel
                        DimStrngPt.X = DimPosB.X + (0.25 * DimTxt.Height)
                    End If

                    Gr.DrawLine(DimPen, Align, DimPosB.Y, DimPosB.X, DimPosB.Y)
                    DimStrngPt.Y = DimPosB.Y - (DimTxt.Height / 2)
                Else
                    DimPosA.Y = DimPosB.Y + DimTxt.Height
                    Gr.DrawLine(DimPen, Align, DimPosB.Y, Align, DimPosA.Y)

                    If DimPt.Extend = Globals.DimMod.DnLt Then
                        DimPosA.X = Align - GrabPixel
                        DimStrngPt.X = DimPosA.X - DimTxt.Width - (0.25 * DimTxt.Height)
                    Else
                        DimPosA.X = Align + GrabPixel
                        DimStrngPt.X = DimPosA.X + (0.25 * DimTxt.Height)
                    End If

                    DimStrngPt.Y = DimPosA.Y - (DimTxt.Height / 2)
                    Gr.DrawLine(DimPen, Align, DimPosA.Y, DimPosA.X, DimPosA.Y)
                End If

                Gr.DrawString(DimStr, DimF, DimBrush, DimStrngPt.X, DimStrngPt.Y)
            Else
                ' Inside layout: the text is centred vertically in the span, with a gap of 1.25
                ' heights. For a span of 30 and height 4, the text top is at A+13 and each segment
                ' is 12.5 long.
                DimStrngPt.Y = DimPosA.Y + ((LgthA - DimTxt.Height) / 2)
                LgthA = ((LgthA - (1.25 * DimTxt.Height)) / 2)
                DimPosA.Y = DimPosA.Y + LgthA
                DimPosB.Y = DimPosB.Y - LgthA

                Gr.DrawLine(DimPen, Align, TagPtA.Y, Align, DimPosA.Y)
                Gr.DrawLine(DimPen, Align, TagPtB.Y, Align, DimPosB.Y)

                DimStrngPt.X = Align - (DimTxt.Width / 2)
                Gr.DrawString(DimStr, DimF, DimBrush, DimStrngPt.X, DimStrngPt.Y)

                ArwPt.X = Align
                ArwPt.Y = TagPtA.Y
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 270)
                ArwPt.X = Align
                ArwPt.Y = TagPtB.Y
                DrawOrthoArrow(DimPen, DimBrush, ArwPt, 90)
            End If
        Else
            ' Angular dimension: the label uses the Symbol font at 18 pixels and is re-measured,
            ' so DimTxt reflects that font from here on.
            SzF = 18 / PctrBxViewer.ThisPicture.DrawScale
            DimF.Dispose()
            DimF = New Font("Symbol", SzF, FontStyle.Regular)
            DimTxt = Gr.MeasureString(DimStr, DimF)

            ' Align becomes the arc radius: the base value plus half a text height and the
            ' extension gap, plus one height for each Offset character beyond the first.
            Align = DimPt.Align + (DimTxt.Height / 2) + ExtndLn
            If DimPt.Offset.Length > 1 Then Align = Align + (((DimPt.Offset.Length) - 1) * DimTxt.Height)

            ' Xoff is the arc's diameter, which is also the width and height of its bounding
            ' square, and Yoff is its circumference. A radius of 10 gives 20 and about 62.83.
            Xoff = 2 * Align
            Yoff = (Math.Abs(Xoff) * Math.PI)

            EndAng = DimPt.StartAngle + (DimPt.Sweep)
            ' The extension lines are built as points on the +X axis, from PtA.X+ExtndLn out to
            ' radius Align+ExtndLn, and passed to RotatePoint about Origin at the start angle and
            ' the end angle in turn.
            RotPt.X = DimPt.PtA.X + ExtndLn
            RotPt.Y = 0

            ArcPtA = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle, False)
            RotPt.X = Align + ExtndLn
            ArcPtB = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle, False)

            Gr.DrawLine(DimPen, ArcPtA.X, ArcPtA.Y, ArcPtB.X, ArcPtB.Y)

            ArwPt.X = ArcPtB.X
            ArwPt.Y = ArcPtB.Y

            RotPt.X = (DimPt.PtB.X) + ExtndLn
            ArcPtA = RotatePoint(DimPt.Origin, RotPt, EndAng, False)

            RotPt.X = Align + ExtndLn
            ArcPtB = RotatePoint(DimPt.Origin, RotPt, EndAng, False)

            Gr.DrawLine(DimPen, ArcPtA.X, ArcPtA.Y, ArcPtB.X, ArcPtB.Y)

            ' ArcPtA and ArcPtB become the arc's end points at radius Align; they serve as the
            ' arrow tips below.
            RotPt.X = Align
            RotPt.Y = 0
            ArcPtA = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle, False)
            ArcPtB = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle + DimPt.Sweep, False)

            ' Arc length is the swept fraction of the circumference; a 90-degree sweep on a 62.83
            ' circumference gives about 15.7.
            TxtArrowLen = (Math.Abs(DimPt.Sweep / 360)) * Yoff
            ' RotPt is reused as the top-left corner of the DrawArc bounding square, which is the
            ' origin minus the radius on both axes.
            RotPt.X = DimPt.Origin.X - Align
            RotPt.Y = DimPt.Origin.Y - Align

            TagLgth = 2.75 * DimTxt.Height

            ' Text goes inside only when the arc is longer than 2.75 text heights and ForceOut is
            ' off.
            If TxtArrowLen > TagLgth And DimPt.ForceOut = False Then
                ' Each of the two arc pieces covers half of what is left after half of TagLgth,
                ' converted back to degrees with the sweep's sign. For an arc of 15.7 and a
                ' TagLgth of 11, each piece is 5.1, about 29.2 degrees.
                TxtArrowLen = (TxtArrowLen - (TagLgth / 2)) / 2

                ArcSwp = (TxtArrowLen / Yoff) * 360 * Math.Sign(DimPt.Sweep)

                Gr.DrawArc(DimPen, RotPt.X, RotPt.Y, Xoff, Xoff, DimPt.StartAngle, ArcSwp)
                ' One piece is drawn forward from the start and the other backward from the end,
                ' which leaves the middle of the arc free for the text placed at the half-sweep
                ' angle.
                Gr.DrawArc(DimPen, RotPt.X, RotPt.Y, Xoff, Xoff, EndAng, -ArcSwp)

                ' The last arguments are the reverse of those in the outside branch, so the two
                ' layouts point their arrowheads opposite ways.
                DrawRadialArrow(DimBrush, ArcPtA, DimPt.StartAngle, Xoff, -1)
                DrawRadialArrow(DimBrush, ArcPtB, EndAng, Xoff, 1)

                RotPt.X = Align
                RotPt.Y = 0
                TxtPt = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle + (DimPt.Sweep / 2), False)

            Else
                ' Outside layout: the full arc is drawn with tails added beyond both ends. The end
                ' tail's result, as an absolute value, offsets the text angle by twice that
                ' amount, past the end for Rt or before the start otherwise.
                Gr.DrawArc(DimPen, RotPt.X, RotPt.Y, Xoff, Xoff, DimPt.StartAngle, DimPt.Sweep)
                DrawRadialTail(DimPen, RotPt, Xoff, DimPt.StartAngle, -1)
                XoffA = Math.Abs(DrawRadialTail(DimPen, RotPt, Xoff, EndAng, 1))

                DrawRadialArrow(DimBrush, ArcPtA, DimPt.StartAngle, Xoff, 1)
                DrawRadialArrow(DimBrush, ArcPtB, EndAng, Xoff, -1)

                RotPt.X = Align
                RotPt.Y = 0

                If DimPt.Extend = Globals.DimMod.Rt Then
                    TxtPt = RotatePoint(DimPt.Origin, RotPt, (DimPt.StartAngle + DimPt.Sweep) + (2 * XoffA), False)
                Else
                    TxtPt = RotatePoint(DimPt.Origin, RotPt, DimPt.StartAngle - (2 * XoffA), False)
                End If
            End If

            ' Shifts TxtPt from the text's centre to its top-left corner, which DrawString
            ' expects.
            TxtPt.X = TxtPt.X - (DimTxt.Width / 2)
            TxtPt.Y = TxtPt.Y - (DimTxt.Height / 2)

            Gr.DrawString(DimStr, DimF, DimBrush, TxtPt.X, TxtPt.Y)
        End If
' Reached both normally and by GoTo from the hiding rules, so the brush and pen are always
' disposed.
DrawExit:
        If DimF IsNot Nothing Then DimF.Dispose()
        DimBrush.Dispose()
        DimPen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws one free text label at Cmnt.Origin, in the same view transform, colour and 12-pixel
    ''' font as DrawDimens, and under the same DimCutoff and DimSpace suppression.
    ''' </summary>
    Private Sub DrawComment(ByVal Cmnt As sCmnt)
        Dim ClrIndx As Integer
        Dim DimF As Font
        Dim DimStr As String
        Dim DimStrngPt As sGrPt
        Dim DimTxt As SizeF
        Dim DimColor As New Color
        Dim DimPen As System.Drawing.Pen
        Dim StartPt As sGrPt
        Dim SzF As Single

        If DimCutoff < (28 / PctrBxViewer.ThisPicture.DrawScale) Then Exit Sub
        If DimSpace > 0 And DimSpace < 50 Then Exit Sub
        ' For QFN and SON, labels starting with "Ft" are shown only while ChkBxTab is checked.
        If (Globals.CalcType = Globals.CompType.QFN Or Globals.CalcType = Globals.CompType.SON) AndAlso (ChkBxTab.Checked = False And Cmnt.Value.StartsWith("Ft")) Then Exit Sub

        ClrIndx = 23
        DimColor = PctrBxViewer._layerColors(ClrIndx)

        DimPen = New System.Drawing.Pen(DimColor)
        Dim DimBrush As New System.Drawing.SolidBrush(DimColor)

        Select Case Cmnt.View
            Case Globals.DimMod.Top
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginTop.Y
            Case Globals.DimMod.Front
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginFrnt.Y
            Case Globals.DimMod.Side
                StartPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X
                StartPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginSide.Y
        End Select

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
        Gr.TranslateTransform(StartPt.X, StartPt.Y)

        DimPen.Width = 1 / PctrBxViewer.ThisPicture.DrawScale

        DimStr = Cmnt.Value
        SzF = 12 / PctrBxViewer.ThisPicture.DrawScale
        DimF = New Font("System", SzF, FontStyle.Regular)
        DimTxt = Gr.MeasureString(DimStr, DimF)

        ' Lt starts the text at the origin, Rt ends it there, and any other value centres it.
        Select Case Cmnt.Justify
            Case Globals.DimMod.Lt : DimStrngPt.X = Cmnt.Origin.X
            Case Globals.DimMod.Rt : DimStrngPt.X = Cmnt.Origin.X - (DimTxt.Width)
            Case Else : DimStrngPt.X = Cmnt.Origin.X - (DimTxt.Width / 2)
        End Select

        ' Up leaves a half-height gap between the text's bottom and the origin, Dn leaves the same
        ' gap below the origin, and any other value centres the text on it.
        Select Case Cmnt.Align
            Case Globals.DimMod.Up : DimStrngPt.Y = Cmnt.Origin.Y - (1.5 * DimTxt.Height)
            Case Globals.DimMod.Dn : DimStrngPt.Y = Cmnt.Origin.Y + (0.5 * DimTxt.Height)
            Case Else : DimStrngPt.Y = Cmnt.Origin.Y - (DimTxt.Height / 2)
        End Select

        Gr.DrawString(DimStr, DimF, DimBrush, DimStrngPt.X, DimStrngPt.Y)
        DimF.Dispose()
        DimBrush.Dispose()
        DimPen.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a filled triangle with its tip at origin and its base 12 pixels back and 6 pixels
    ''' wide, plus a 16-pixel tail. Rot names the side the body lies on: 90 above, 180 left, 270
    ''' below, and any other value right. The tip therefore points the opposite way.
    ''' </summary>
    Private Sub DrawOrthoArrow(ByVal pn As System.Drawing.Pen, ByVal Br As System.Drawing.SolidBrush, _
                                     ByVal origin As sGrPt, ByVal Rot As Integer)
        Dim AreaWidth As Single
        Dim Arrowhead() As PointF = New PointF(2) {}
        Dim TailPoint As PointF
        Dim ArrowHt As Single
        Dim HalfWidth As Single

        ' These sizes are divided by DrawScale and drawn through Gr's current transform, so the
        ' caller must already have scaled and translated Gr.
        AreaWidth = 12 / PctrBxViewer.ThisPicture.DrawScale
        HalfWidth = 3 / PctrBxViewer.ThisPicture.DrawScale
        ArrowHt = 16 / PctrBxViewer.ThisPicture.DrawScale
        Arrowhead(0).X = origin.X
        Arrowhead(0).Y = origin.Y

        Select Case Rot
            Case 90  'top
                Arrowhead(1).X = origin.X - (HalfWidth)
                Arrowhead(1).Y = origin.Y - (AreaWidth)
                Arrowhead(2).X = origin.X + (HalfWidth)
                Arrowhead(2).Y = origin.Y - (AreaWidth)
                TailPoint.X = origin.X
                TailPoint.Y = origin.Y - (ArrowHt)
            Case 180 'left
                Arrowhead(1).X = origin.X - (AreaWidth)
                Arrowhead(1).Y = origin.Y + (HalfWidth)
                Arrowhead(2).X = origin.X - (AreaWidth)
                Arrowhead(2).Y = origin.Y - (HalfWidth)
                TailPoint.X = origin.X - (ArrowHt)
                TailPoint.Y = origin.Y
            Case 270  'bottom
                Arrowhead(1).X = origin.X - (HalfWidth)
                Arrowhead(1).Y = origin.Y + (AreaWidth)
                Arrowhead(2).X = origin.X + (HalfWidth)
                Arrowhead(2).Y = origin.Y + (AreaWidth)
                TailPoint.X = origin.X
                TailPoint.Y = origin.Y + (ArrowHt)
            Case Else 'right
                Arrowhead(1).X = origin.X + (AreaWidth)
                Arrowhead(1).Y = origin.Y + (HalfWidth)
                Arrowhead(2).X = origin.X + (AreaWidth)
                Arrowhead(2).Y = origin.Y - (HalfWidth)
                TailPoint.X = origin.X + (ArrowHt)
                TailPoint.Y = origin.Y
        End Select

        Gr.FillPolygon(Br, Arrowhead)
        Gr.DrawLine(pn, Arrowhead(0).X, Arrowhead(0).Y, TailPoint.X, TailPoint.Y)
    End Sub

    ''' <summary>
    ''' Plots the grid in the top view's coordinates whatever view the dimensions use, with a dot
    ''' exactly on the origin and further dots every GridSp model units.
    ''' </summary>
    Private Sub DrawGrid()
        Dim GridColor As New Color
        GridColor = System.Drawing.Color.White
        Dim GridBrush As New System.Drawing.SolidBrush(GridColor)
        Dim GridH As Single
        Dim GridPos As sGrPt
        Dim OrgPt As sGrPt
        Dim MinPt As sGrPt
        Dim MaxPt As sGrPt
        Dim SpaceH As Single

        '*** Scale the graphics device. ***
        OrgPt.X = PctrBxViewer.ThisPicture.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X
        OrgPt.Y = PctrBxViewer.ThisPicture.Origin.Y - PctrBxViewer.ThisPicture.OriginTop.Y

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
        Gr.TranslateTransform(OrgPt.X, OrgPt.Y)

        GridH = 1 / PctrBxViewer.ThisPicture.DrawScale
        SpaceH = Globals.GridSp

        ' Skips the grid when dots would be under 10 pixels apart; at DrawScale 2 this needs
        ' GridSp of at least 5. It also guarantees a positive step, so the loops below end, and it
        ' rejects a zero or negative GridSp.
        If SpaceH < GridH * 10 Then GridBrush.Dispose() : Exit Sub
        ' Because the translation is by OrgPt, MinPt is the model point at the viewer's top-left
        ' corner and MaxPt the one at its bottom-right.
        With MinPt
            .X = -OrgPt.X
            .Y = -OrgPt.Y
        End With

        MaxPt.X = MinPt.X + (PctrBxViewer.Size.Width / PctrBxViewer.ThisPicture.DrawScale)
        MaxPt.Y = MinPt.Y + (PctrBxViewer.Size.Height / PctrBxViewer.ThisPicture.DrawScale)

        ' There are four quadrant sweeps. Rows run from 0 toward MinPt.Y, then from SpaceH toward
        ' MaxPt.Y. Within each row, columns run from 0 toward MinPt.X, then from SpaceH toward
        ' MaxPt.X, so no dot is drawn twice.
        With GridPos
            .Y = 0
            ' Do Until tests before each pass, so a boundary already past 0 draws no rows on that
            ' side rather than looping.
            Do Until .Y <= MinPt.Y
                .X = 0
                Do Until .X <= MinPt.X
                    Gr.FillRectangle(GridBrush, GridPos.X, GridPos.Y, GridH, GridH)
                    .X = .X - SpaceH
                Loop

                .X = SpaceH
                Do Until .X >= MaxPt.X
                    Gr.FillRectangle(GridBrush, GridPos.X, GridPos.Y, GridH, GridH)
                    .X = .X + SpaceH
                Loop

                .Y = .Y - SpaceH
            Loop

            .Y = SpaceH
            Do Until .Y >= MaxPt.Y

                .X = 0
                Do Until .X <= MinPt.X
                    Gr.FillRectangle(GridBrush, GridPos.X, GridPos.Y, GridH, GridH)
                    .X = .X - SpaceH
                Loop

                .X = SpaceH
                Do Until .X >= MaxPt.X
                    Gr.FillRectangle(GridBrush, GridPos.X, GridPos.Y, GridH, GridH)
                    .X = .X + SpaceH
                Loop

                .Y = .Y + SpaceH
            Loop
        End With
        GridBrush.Dispose()
    End Sub

End Class
