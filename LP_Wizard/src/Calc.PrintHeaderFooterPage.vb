' Lays out and draws printed datasheet pages onto the shared print graphics (eGr.Graphics).
' SetupPage runs PrintHeader, then draws a labelled, background-filled frame for each figure box,
' then PrintFooter. The other routines draw a land pattern's components, dimensions, comments,
' goals, artwork and pads. They rely on shared state that earlier steps set: ThisPrint.Origin,
' PrintScale, FigNo, PageNumber and the margins. The component routine moves ThisPrint.Origin for
' each view before it hands each shape to the shape printers.
Imports System.Drawing.Printing
Imports LPWControlLibrary.ViewPane

Imports LPCore
Imports LPCore.Data.Structures

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    Private Sub PrintHeader()

        Dim HeadSize As SizeF

        Dim Txt As String

        Dim WLft, HTop As Integer

        'get string
        Txt = "Datasheet for: " & TxtBxLPName.Text & " (" & PageNumber.ToString & " of " & Pages.ToString & ")"

        ' The measured width centres the line: with PageCenter 425 and a width of 200, WLft is 425
        ' - 100 = 325.
        HeadSize = eGr.Graphics.MeasureString(Txt, TitleFont)

        'find center of page
        WLft = PageCenter - CInt(HeadSize.Width / 2)

        ' Any transform left by earlier figure drawing would shift the text, so it is cleared
        ' before drawing in page coordinates.
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(Txt, TitleFont, Brushes.Black, WLft, Tmargin)

        'measurement units
        Txt = "(Dimensions are in "
        ' Index 0, -1 (no selection) and any index above 3 all fall through to millimetres.
        Select Case CbobxUnits.SelectedIndex
            Case 1
                Txt = Txt & My.Resources.Micrometers
            Case 2
                Txt = Txt & My.Resources.Inches
            Case 3
                Txt = Txt & My.Resources.Mils
            Case Else
                Txt = Txt & My.Resources.Millimeters
        End Select
        Txt = Txt & ")"

        HeadSize = eGr.Graphics.MeasureString(Txt, TitleFont)

        'find center of page
        WLft = PageCenter - CInt(HeadSize.Width / 2)
        ' The second line sits one text height below the top margin, measured from the units
        ' string itself.
        HTop = Tmargin + CInt(HeadSize.Height)

        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(Txt, TitleFont, Brushes.Black, WLft, HTop)

    End Sub
    Private Sub PrintFooter()

        Dim HeadSize As SizeF

        Dim Txt As String

        Dim WLft, HTop As Integer

        'get string
        Txt = "MiroTra" & "      " & "www.vendor.example"

        HeadSize = eGr.Graphics.MeasureString(Txt, TitleFont)

        'find center of page
        WLft = PageCenter - CInt(HeadSize.Width / 2)

        ' The vertical position is set from WebFont's height, while the text is measured and drawn
        ' with TitleFont.
        HTop = PageHeight - Bmargin - WebFont.Height

        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(Txt, TitleFont, Brushes.Black, WLft, HTop)

    End Sub
    ''' <summary>
    ''' Frames figure boxes 0 through NoBoxes inclusive, so it draws NoBoxes + 1 frames on the
    ''' current page.
    ''' </summary>
    Public Sub SetupPage(ByVal NoBoxes As Integer)
        Dim Fignr As String

        Dim PL As Integer
        Dim XScale As Single
        Dim Ypix As Integer
        Dim RectView As New RectangleF
        Dim TextBrush As SolidBrush
        Dim RectPen As Pen
        Dim AspSwap As Single

        ' Height-to-width ratio of the printer box: a 200 x 150 box gives 0.75, and that ratio is
        ' applied to every frame.
        AspSwap = PtrPoints.Size.Y / PtrPoints.Size.X

        'print header
        PrintHeader()

        'get and print fig numbers for each figure
        For bx = 0 To NoBoxes
            Fignr = "Fig." & FigNo.ToString

            ' Records which figure number went into each box of this page; PageNumber is 1-based,
            ' so it is shifted to a 0-based row.
            FigNos(PageNumber - 1, bx) = FigNo
            'increment counter
            FigNo = FigNo + 1

            ThisPrint.Origin.X = PtrPoints.Origin(bx).X
            ThisPrint.Origin.Y = PtrPoints.Origin(bx).Y

            ' The larger extent decides the scale so the whole pattern fits: with extents 10 x 6
            ' and a window width of 200, PrintScale is 20.
            If ThisPrint.LPExtents.X > ThisPrint.LPExtents.Y Then
                PrintScale = PtrWindowSize.X / ThisPrint.LPExtents.X
            Else
                PrintScale = PtrWindowSize.Y / ThisPrint.LPExtents.Y
            End If

            ' The frame gets the printer box's aspect ratio in pattern units, sized to the larger
            ' extent: extents 10 x 6 with ratio 0.75 give a 10 x 7.5 frame.
            If ThisPrint.LPExtents.X > ThisPrint.LPExtents.Y Then

                XScale = PtrPoints.Size.X / ThisPrint.LPExtents.X

                RectView.Width = Math.Abs(ThisPrint.LPExtents.X)
                RectView.Height = RectView.Width * AspSwap

            Else

                XScale = PtrPoints.Size.Y / ThisPrint.LPExtents.Y

                ' In this branch the height comes from the viewer's picture extents, not from
                ' ThisPrint.
                RectView.Height = Math.Abs(PctrBxViewer.ThisPicture.LPExtents.Y)
                RectView.Width = RectView.Height / AspSwap
            End If
            ' Centred on zero so that, after the translate below, the frame is centred on the box
            ' origin.
            RectView.X = -RectView.Width / 2
            RectView.Y = -RectView.Height / 2

            eGr.Graphics.ResetTransform()

            PL = Lmargin + 250
            Ypix = PtrPoints.Origin(bx).Y

            ' The label is drawn before the transform is applied, so PL and Ypix are page
            ' coordinates.
            eGr.Graphics.DrawString(Fignr, TitleFont, Brushes.Black, PL, Ypix)

            eGr.Graphics.TranslateTransform(ThisPrint.Origin.X, ThisPrint.Origin.Y)
            ' The same factor on both axes keeps pattern proportions; everything that follows is
            ' in pattern units.
            eGr.Graphics.ScaleTransform(XScale, XScale)

            RectPen = New Pen(Color.Black)

            TextBrush = New SolidBrush(Color.FromArgb(UsrPref.Lyr(LayerNumber.BG).PtrCol.A, UsrPref.Lyr(LayerNumber.BG).PtrCol.R, UsrPref.Lyr(LayerNumber.BG).PtrCol.G, UsrPref.Lyr(LayerNumber.BG).PtrCol.B))
            ' In GDI+ a pen width of 0 draws the thinnest line whatever the scale, so the outline
            ' does not thicken with XScale.
            RectPen.Width = 0

            eGr.Graphics.FillRectangle(TextBrush, RectView.X, RectView.Y, RectView.Width, RectView.Height)
            eGr.Graphics.DrawRectangle(RectPen, RectView.X, RectView.Y, RectView.Width, RectView.Height)
            ' Both are created anew for each box and released inside the loop.
            RectPen.Dispose()
            TextBrush.Dispose()
        Next
        'print footer
        PrintFooter()

    End Sub
    Private Sub PrintComp()

        Dim OrigOff As New sGrPt
        Dim AbsOrigin As Point
        Dim ii As Integer
        Dim lpext As sGrPt
        Dim dblSize As sGrPt

        ' This multiplies the shared PrintScale in place, so each call shrinks it again; it must
        ' be freshly set before each call.
        PrintScale = 0.6 * PrintScale

        'assume pad spacing given as center spacing
        If LandPatrn.Dimens.VE > 0 Then
            OrigOff.X = LandPatrn.OriginOffset.X * PrintScale
            OrigOff.Y = LandPatrn.OriginOffset.Y * PrintScale
        Else
            OrigOff.X = LandPatrn.OriginOffset.X
            OrigOff.Y = LandPatrn.OriginOffset.Y
        End If
        'set origin to LP position given
        AbsOrigin.X = CInt(ThisPrint.Origin.X) + CInt(OrigOff.X)
        AbsOrigin.Y = CInt(ThisPrint.Origin.Y) + CInt(OrigOff.Y)


        ' From here on the halved offset is used only to place the top and front views.
        OrigOff.X = OrigOff.X / 2
        OrigOff.Y = OrigOff.Y / 2

        dblSize.X = CSng(LandPatrn.Dimens.V1 * 0.5) * PrintScale
        dblSize.Y = CSng(LandPatrn.Dimens.V2 * 0.5) * PrintScale

        ' Half of each extent in print units: an extent of 10 at PrintScale 12 gives 60.
        lpext.X = CSng(ThisPrint.LPExtents.X * 0.5) * PrintScale
        lpext.Y = CSng(ThisPrint.LPExtents.Y * 0.5) * PrintScale

        'do components
        If LandPatrn.Comp IsNot Nothing Then
            For ii = 0 To UBound(LandPatrn.Comp)

                ' Top and front views share an X position, and top and side views share a Y
                ' position. The side view sits left of the pattern by half the extent plus
                ' PtrXess6. Any other view code keeps the previous origin.
                Select Case LandPatrn.Comp(ii).View
                    Case "T"
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y

                    Case "F"  'front
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y + lpext.Y + PtrXess6 - OrigOff.Y

                    Case "S" 'side
                        ThisPrint.Origin.X = AbsOrigin.X - lpext.X - PtrXess6
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y
                End Select

                'check artwork type
                If LandPatrn.Comp(ii).ArtType = "T" And ChkBxTab.Checked = False Then
                    'do not draw text
                    Continue For
                End If
                ' Rect and Sqr both go to PrintRect; any shape name not listed is not drawn.
                Select Case LandPatrn.Comp(ii).Type
                    Case Shape.Circ.Name
                        PrintCircle(LandPatrn.Comp(ii))
                    Case Shape.Line.Name
                        PrntLine(LandPatrn.Comp(ii))
                    Case Shape.Rect.Name
                        PrintRect(LandPatrn.Comp(ii))
                    Case Shape.Sqr.Name
                        PrintRect(LandPatrn.Comp(ii))
                    Case Shape.PolyLn.Name
                        PrintPoly(LandPatrn.Comp(ii))
                End Select
            Next
        End If
        'do dimensions
        If LandPatrn.DimPts IsNot Nothing Then
            For ii = 0 To UBound(LandPatrn.DimPts)
                Select Case LandPatrn.DimPts(ii).View
                    Case "T"
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y
                    Case "F"   'front
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y + lpext.Y + PtrXess6 - OrigOff.Y
                    Case "S" 'side
                        ThisPrint.Origin.X = AbsOrigin.X - lpext.X - PtrXess6
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y
                End Select

                ' For DFN, MLD and TOtl calculations the tab dimension "T2" prints even when the
                ' tab box is unchecked.
                If Not (CalcType = Globals.CompType.DFN Or CalcType = Globals.CompType.MLD Or CalcType = Globals.CompType.TOtl) Then
                    If LandPatrn.DimPts(ii).Value = "T2" And ChkBxTab.Checked = False Then 'make sure tab is dim
                        Continue For
                    End If
                End If
                ' Only dimensions on the component layer are printed in this view.
                If LandPatrn.DimPts(ii).iLyr = LayerNumber.Comp Then
                    PrintDimens(LandPatrn.DimPts(ii))
                End If
            Next
        End If
        'comments
        If LandPatrn.Cmnts IsNot Nothing Then

            For ii = 0 To UBound(LandPatrn.Cmnts)

                Select Case LandPatrn.Cmnts(ii).View
                    Case "T"
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y
                    Case "F"  'front
                        ThisPrint.Origin.X = AbsOrigin.X + lpext.X + PtrXess6 - dblSize.X - OrigOff.X
                        ThisPrint.Origin.Y = AbsOrigin.Y + lpext.Y + PtrXess6 - OrigOff.Y
                    Case "S"  'side
                        ThisPrint.Origin.X = AbsOrigin.X - lpext.X - PtrXess6
                        ThisPrint.Origin.Y = AbsOrigin.Y - lpext.Y - PtrXess6 + dblSize.Y
                End Select
                ' As with dimensions, only comments on the component layer are drawn.
                If LandPatrn.Cmnts(ii).iLyr = LayerNumber.Comp Then
                    PrintComment(LandPatrn.Cmnts(ii))
                End If
            Next
        End If

    End Sub
    Private Sub PrintGoals()

        Dim ii As Integer

        ' Goals are optional, so nothing is drawn when none exist.
        If LandPatrn.Goals Is Nothing Then Exit Sub
        For ii = 0 To UBound(LandPatrn.Goals)
            'check artwork type
            If LandPatrn.Goals(ii).ArtType = "T" And ChkBxTab.Checked = False Then
                ' Jumps to the end of the loop body, skipping tab artwork when the tab box is
                ' unchecked.
                GoTo NxtArt
            End If
            Select Case LandPatrn.Goals(ii).Type
                Case Shape.Circ.Name
                    PrintCircle(LandPatrn.Goals(ii))
                Case Shape.Line.Name
                    PrntLine(LandPatrn.Goals(ii))
                Case Shape.Rect.Name
                    PrintRect(LandPatrn.Goals(ii))
                Case Shape.Sqr.Name
                    PrintRect(LandPatrn.Goals(ii))
                Case Shape.PolyLn.Name
                    PrintPoly(LandPatrn.Goals(ii))
            End Select
NxtArt:
        Next

    End Sub
    ''' <summary>
    ''' Prints only the artwork on layer iLyr. Artworks must not be Nothing here, because UBound
    ''' raises on a null array.
    ''' </summary>
    Private Sub PrintArt(ByVal iLyr As Integer)
        Dim ii As Integer

        For ii = 0 To UBound(LandPatrn.Artworks)
            If LandPatrn.Artworks(ii).iLyr = iLyr Then
                'check artwork type
                Select Case LandPatrn.Artworks(ii).Type
                    Case Shape.Circ.Name
                        PrintCircle(LandPatrn.Artworks(ii))
                    Case Shape.Line.Name
                        PrntLine(LandPatrn.Artworks(ii))
                    Case Shape.Rect.Name
                        PrintRect(LandPatrn.Artworks(ii))
                    Case Shape.Sqr.Name
                        PrintRect(LandPatrn.Artworks(ii))
                    Case Shape.PolyLn.Name
                        PrintPoly(LandPatrn.Artworks(ii))
                End Select
            End If
        Next

    End Sub
    Private Sub PrintPads(ByVal WithThermal As Boolean)

        Dim cnt, bx As Integer
        Dim ViewStk As Integer
        Dim LyrArt As sArt
        Dim j As Integer

        ' Of the tab stack art, only polylines and rectangles are drawn.
        If LandPatrn.TabStackArt IsNot Nothing Then

            For cnt = 0 To UBound(LandPatrn.TabStackArt)
                Select Case LandPatrn.TabStackArt(cnt).Type
                    Case Shape.PolyLn.Name

                        PrintPoly(LandPatrn.TabStackArt(cnt))
                    Case Shape.Rect.Name

                        PrintRect(LandPatrn.TabStackArt(cnt))
                End Select
            Next
        End If

        If LandPatrn.Pins IsNot Nothing Then
            'Pins
            For bx = 1 To UBound(LandPatrn.Pins)
                ' The element's stack index selects which pad stack's layer art is drawn for it.
                ViewStk = LandPatrn.Pins(bx).iStk
                If LandPatrn.Pins(bx).bShow = False Then Continue For
                ' A pin is printed once for each matching layer art in its stack, so it can be
                ' drawn both as silkscreen and as a thermal relief.
                For Each LyrArt In LandPatrn.PadStacks(ViewStk).iArt
                    ' Top-layer art prints as silkscreen; inner-pad art prints a thermal relief
                    ' only when WithThermal is set and the relief index is above zero.
                    If LyrArt.iLyr = LayerNumber.Top Then
                        PrintPad(LandPatrn.Pins(bx), bx, LyrArt, ViewStk, LayerNumber.SST)
                    ElseIf LyrArt.iLyr = LayerNumber.InrP Then
                        If WithThermal = True Then
                            If LyrArt.Thrml.IDX > 0 Then
                                PrintPad(LandPatrn.Pins(bx), bx, LyrArt, ViewStk, LayerNumber.InrTh)
                            End If
                        End If

                    End If
                Next
            Next
        End If

        If LandPatrn.Mtg IsNot Nothing Then

            For bx = 1 To UBound(LandPatrn.Mtg)
                ViewStk = LandPatrn.Mtg(bx).iStk

                If LandPatrn.Mtg(bx).bShow = False Then Continue For

                For Each LyrArt In LandPatrn.PadStacks(ViewStk).iArt
                    If LyrArt.iLyr = LayerNumber.Top Then
                        PrintPad(LandPatrn.Mtg(bx), bx, LyrArt, ViewStk, LayerNumber.SST)

                    ElseIf LyrArt.iLyr = LayerNumber.InrP Then

                        If WithThermal = True Then
                            If LyrArt.Thrml.IDX > 0 Then
                                PrintPad(LandPatrn.Mtg(bx), bx, LyrArt, ViewStk, LayerNumber.InrTh)
                            End If
                        End If

                    End If
                Next
            Next
        End If

        If LandPatrn.Key IsNot Nothing Then

            For bx = 1 To UBound(LandPatrn.Key)

                ViewStk = LandPatrn.Key(bx).iStk

                If LandPatrn.Key(bx).bShow = False Then Continue For

                For Each LyrArt In LandPatrn.PadStacks(ViewStk).iArt
                    If LyrArt.iLyr = LayerNumber.Top Then
                        PrintPad(LandPatrn.Key(bx), bx, LyrArt, ViewStk, LayerNumber.SST)

                    ElseIf LyrArt.iLyr = LayerNumber.InrP Then

                        If WithThermal = True Then
                            If LyrArt.Thrml.IDX > 0 Then
                                PrintPad(LandPatrn.Key(bx), bx, LyrArt, ViewStk, LayerNumber.InrTh)
                            End If
                        End If
                    End If
                Next
            Next
        End If

        If LandPatrn.Fiducials IsNot Nothing Then

            For bx = 0 To UBound(LandPatrn.Fiducials)
                For j = 0 To UBound(LandPatrn.Fiducials(bx).Art)
                    ' Fiducial art on the top or SST layer is drawn, but only circles and squares.
                    If LandPatrn.Fiducials(bx).Art(j).iLyr = LayerNumber.Top Or LandPatrn.Fiducials(bx).Art(j).iLyr = LayerNumber.SST Then

                        Select Case LandPatrn.Fiducials(bx).Art(j).Type
                            Case Shape.Circ.Name
                                PrintCircle(LandPatrn.Fiducials(bx).Art(j))
                            Case Shape.Sqr.Name
                                PrintRect(LandPatrn.Fiducials(bx).Art(j))
                        End Select
                    End If
                Next
            Next

        End If

    End Sub
End Class
