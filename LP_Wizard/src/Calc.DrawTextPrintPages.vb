Imports System.Math
Imports System.Drawing.Printing
Imports LP_Misc
Imports LPCore.Data.Structures
Imports LPWControlLibrary

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one text artwork item in its layer's color, centered on its origin after that origin
    ''' is shifted by the view selected in Art.View.
    ''' </summary>
    Private Sub DrawText(ByVal Art As LPCore.Data.Structures.sArt)
        Dim Sz As Single
        Dim ilyr As Integer = Art.iLyr
        Dim ThisColor As New Color
        ThisColor = PctrBxViewer._layerColors(ilyr)
        Sz = Art.Size.H
        Dim ThisFont As New Font("System", Sz, Drawing.FontStyle.Regular)

        Dim Len As SizeF = Gr.MeasureString(Art.Text.Value, ThisFont)

        Dim Loc1 As sGrPt
        Dim TextBoxOffsetLocInInches As sGrPt
        Dim Pic2 As ViewPane.sThisPic

        ' Offsetting by half the measured size centers the text on its origin, so the rotation
        ' below turns it about its own center.
        TextBoxOffsetLocInInches.X = (-Len.Width / 2)  'the X offset from the box origin to the box text
        TextBoxOffsetLocInInches.Y = (-Len.Height / 2) 'the Y offset from the box origin to the box text

        Select Case Art.View
            Case DimMod.Top
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginTop.X 'ZO LP Wizard change
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginTop.Y 'ZO LP Wizard change
            Case DimMod.Front
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginFrnt.X 'ZO LP Wizard change
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginFrnt.Y 'ZO LP Wizard change
            Case DimMod.Side
                Art.Origin.X = Art.Origin.X + PctrBxViewer.ThisPicture.OriginSide.X 'ZO LP Wizard change
                Art.Origin.Y = Art.Origin.Y + PctrBxViewer.ThisPicture.OriginSide.Y 'ZO LP Wizard change
        End Select

        Pic2.Origin.X = PctrBxViewer.ThisPicture.Origin.X + Art.Origin.X
        ' Y is subtracted because artwork Y grows upward while the drawing surface's Y grows
        ' downward.
        Pic2.Origin.Y = PctrBxViewer.ThisPicture.Origin.Y - Art.Origin.Y

        Loc1.X = PctrBxViewer.ThisPicture.Origin.X + Art.Origin.X 'ZO LP Wizard change
        Loc1.Y = PctrBxViewer.ThisPicture.Origin.Y - Art.Origin.Y 'ZO LP Wizard change

        ' GDI+ prepends each new transform, so a point is rotated first, then moved by Pic2.Origin
        ' in unscaled units, then scaled by DrawScale. Reordering these calls moves the text.
        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
        Gr.TranslateTransform(Pic2.Origin.X, Pic2.Origin.Y)
        ' The angle is negated because of the flipped Y axis, so a positive Art.Rot turns
        ' counterclockwise on screen.
        Gr.RotateTransform(-Art.Rot)
        Using ThisBrush As New SolidBrush(ThisColor)
            Gr.DrawString(Art.Text.Value, ThisFont, ThisBrush, TextBoxOffsetLocInInches.X, TextBoxOffsetLocInInches.Y)
        End Using
        ThisFont.Dispose()

    End Sub

    Private Sub DrawError(ByVal Origin As sLoc)
        'Brings a circle & a slash, at least on screen
        Dim Sz As Single
        Dim ThisColor As New Color
        Dim ThisPen As Pen

        ' Dividing by DrawScale cancels the ScaleTransform below, so the marker keeps a 10-unit
        ' radius and a 2-unit pen at any zoom. Example: at DrawScale 4, Sz is 2.5, which is drawn
        ' as 10.
        Sz = 10 / PctrBxViewer.ThisPicture.DrawScale
        Dim d As Single = 2 * Sz
        ThisColor = Color.OrangeRed
        ThisPen = New Pen(ThisColor)

        Dim Loc1 As sGrPt

        ' Only the top-view origin is added, so error locations are always given in top-view
        ' coordinates.
        Origin.X = Origin.X + PctrBxViewer.ThisPicture.OriginTop.X 'ZO LP Wizard change
        Origin.Y = Origin.Y + PctrBxViewer.ThisPicture.OriginTop.Y 'ZO LP Wizard change
        Loc1.X = PctrBxViewer.ThisPicture.Origin.X + Origin.X
        Loc1.Y = PctrBxViewer.ThisPicture.Origin.Y - Origin.Y

        Gr.ResetTransform()
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale)
        Gr.TranslateTransform(Loc1.X, Loc1.Y)

        ThisPen.Width = 2 / PctrBxViewer.ThisPicture.DrawScale
        Gr.DrawEllipse(ThisPen, -Sz, -Sz, d, d)

        '---- Bring a diagonal line across the circle
        Loc1.X = -Sz
        Loc1.Y = 0
        ' Turning about the circle center makes the horizontal diameter run from lower left to
        ' upper right.
        Gr.RotateTransform(-45)
        Gr.DrawLine(ThisPen, Loc1.X, Loc1.Y, Sz, 0)
        ThisPen.Dispose()
    End Sub

    Private Function DrawInBGColor(ByVal Filled As Boolean, ByVal ilyr As Integer) As Color
        'This function determines if the Artwork needs to be drawn in the foreground or background color
        ' Filled - if the artwork is a filled figure 
        ' ilyr - the ilyr for the artwork datapoint

        DrawInBGColor = PctrBxViewer._layerColors(ilyr)

        If Filled And ilyr = LayerNumber.Comp Then
            'Only End lead arc segments are drawn with the BackgroundColor; the End Cylinders (and non-filled shapes) are not.
            Select Case CalcType
                ' For these two types only, filled layer-21 art takes layer 19's color. Any other
                ' type, layer or unfilled shape keeps its own layer color.
                Case CompType.TH_TO220, CompType.TH_TOCyl
                    DrawInBGColor = PctrBxViewer._layerColors(LayerNumber.BG)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns the sweep of an arc that is always 16 screen units long, whatever the zoom. Origin
    ''' is the upper-left corner of the arc's bounding square, not its center. Example at DrawScale
    ''' 1 and Dia 50: 360 * 16 / 157.08 gives about 36.7 degrees, negated when Dir is -1.
    ''' </summary>
    Private Function DrawRadialTail(ByVal pn As Pen, ByVal origin As PointF, ByVal Dia As Single, ByVal StartAngle As Single, ByVal Dir As Integer) As Single
        'Plots a curved radialtail, based on the constant spacing between the arrows & width of the arrow tails
        'DrawRadialTail = SweepAngle (based on the tail length & Dia)
        'StartAngle = current angle
        Dim SweepAngle As Single
        Dim Circumference As Single
        Dim Dbl As Double

        Dbl = 16 / PctrBxViewer.ThisPicture.DrawScale

        Circumference = CSng(PI) * Dia
        SweepAngle = Dir * (360 * CSng(Dbl / Circumference))
        Gr.DrawArc(pn, origin.X, origin.Y, Dia, Dia, StartAngle, SweepAngle)

        Return SweepAngle
    End Function

    ''' <summary>
    ''' Fills a triangle with its tip at origin and its base 12 screen units back, 6 wide, turned to
    ''' follow the arc. Dia must be above zero.
    ''' </summary>
    Private Sub DrawRadialArrow(ByVal Br As SolidBrush, ByVal origin As PointF, ByVal StartAngle As Single, ByVal Dia As Single, ByVal Dir As Integer)
        'Plots a radial arrowhead
        'Dir = '1' if clockwise, or '-1' if counterclockwise
        Dim TW As Single        'the angular width of the radius (=height of the triangle)
        Dim r As Single         'radius
        Dim Alpha As Single     'angle to the hipotenus of the triangle
        Dim Hipotenus As Double
        Dim Circumference As Single
        Dim Dbl As Double       'Arrow length (base of the triangle)
        Dim Dbl2 As Double      'Arrow width (arrow height of the triangle)
        Dim Dbl3 As Double
        Dim Sweep As Integer
        Dim SingleAngle As Single 'This is the production of two different constants (specific to their plane...
        'whether the arc is circular, rectangular, being drawn clockwise or not)
        'and a variable angle input from the graphics engine in the calling subroutine.
        Dim arPt(2) As PointF

        Dbl = 12 / PctrBxViewer.ThisPicture.DrawScale
        Dbl2 = 3 / PctrBxViewer.ThisPicture.DrawScale
        Dbl3 = 16 / PctrBxViewer.ThisPicture.DrawScale
        Circumference = CSng(PI) * Dia
        r = Dia / 2
        ' This is half the angle that a 12-unit arrow spans on the circle. Example at DrawScale 1
        ' and Dia 50: the circumference is about 157.08, so the angle is about 13.75.
        SingleAngle = CSng(360 * (Dbl / Circumference) / 2)
        Alpha = 2 * (r * CSng(Calculations.Sin(SingleAngle)))
        TW = 2 * (r * CSng(Calculations.Cosin(SingleAngle)))
        Hipotenus = Calculations.ATan2(TW, Alpha)
        If Dir < 0 Then
            ' Each term is rounded to whole degrees before summing, so the arrowhead turns in
            ' 1-degree steps.
            Sweep = CInt(StartAngle) + 90 + CInt(Hipotenus)
        Else
            Sweep = CInt(StartAngle) - 90 - CInt(Hipotenus)
        End If

        '---- Then draw the arrowhead
        arPt(0).X = origin.X
        arPt(0).Y = origin.Y
        arPt(1).X = origin.X + CSng(Dbl)
        arPt(1).Y = origin.Y + CSng(Dbl2)
        arPt(1) = RotatePoint(origin, arPt(1), Sweep, True)
        arPt(2).X = origin.X + CSng(Dbl)
        arPt(2).Y = origin.Y - CSng(Dbl2)
        arPt(2) = RotatePoint(origin, arPt(2), Sweep, True)
        Gr.FillPolygon(Br, arPt)

    End Sub

    ''' <summary>
    ''' Rotates Loc about Origin by Sweep degrees. With AdjOrigin False, Loc must already be
    ''' relative to Origin, because Origin is still added to the result. Example before rounding:
    ''' Origin (10,10), Loc (22,13), Sweep 90 gives relative (12,3), rotated to (-3,12), which lands
    ''' at (7,22).
    ''' </summary>
    Private Function RotatePoint(ByVal Origin As PointF, ByVal Loc As PointF, ByVal Sweep As Double, ByVal AdjOrigin As Boolean) As PointF
        'Generally used in thermal arrows, as the arrowheads are too small to bother with the semi-automated placement
        'method of the other arrows.  Either draws the plan radial arrows (AdjOrigin='True') or the cross-sectional
        'arrows (AdjOrigin='False')
        Dim NewLoc As PointF
        Dim AdjLoc As PointF

        If AdjOrigin Then
            AdjLoc.X = Rounding.Round5(Loc.X - Origin.X)
            AdjLoc.Y = Rounding.Round5(Loc.Y - Origin.Y)
        Else
            AdjLoc.X = Loc.X
            AdjLoc.Y = Loc.Y
        End If

        'Note: both formulas complement eachother:  The top formula will place the & locations, but on the Y-Axis.
        'Whereas, the bottom formula will take the ne locations & re-orient them along the X & Y Axis.
        NewLoc.X = (Math.Cos(D2R(Sweep)) * AdjLoc.X) - (Math.Sin(D2R(Sweep)) * AdjLoc.Y)
        NewLoc.Y = (Math.Sin(D2R(Sweep)) * AdjLoc.X) + (Math.Cos(D2R(Sweep)) * AdjLoc.Y)

        NewLoc.X = Rounding.Round5(NewLoc.X + Origin.X)
        NewLoc.Y = Rounding.Round5(NewLoc.Y + Origin.Y)

        Return NewLoc
    End Function

    ''' <summary>
    ''' Every size change re-homes the view, so any pan offset returns to Home.
    ''' </summary>
    Private Sub ReSizePicture(ByVal sender As Object, ByVal e As System.EventArgs) Handles PctrBxViewer.SizeChanged
        Home()
    End Sub

    ''' <summary>
    ''' The offset is set before InitView and ResetOrigin, and the origin is reset before
    ''' DrawObjects, so drawing uses the new origin. Exceptions are reported and not rethrown.
    ''' </summary>
    Public Sub Home()
        Try
            PctrBxViewer.ThisPicture.Offset.X = PctrBxViewer.ThisPicture.Home.X
            PctrBxViewer.ThisPicture.Offset.Y = PctrBxViewer.ThisPicture.Home.Y
            InitView()
            PctrBxViewer.ResetOrigin()
            DrawObjects()
            PctrBxViewer.Select()
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim w1 As Integer
        Dim h1 As Integer
        Dim ExtentPt As sLoc

        Try
            '---- Init the printer
            PageNumber += 1
            ' All print routines draw through eGr, so they may only run inside a PrintPage call.
            eGr = e
            ' The fonts the page routines write with; nothing else sets them.
            TitleFont = New Font("Arial", 10, FontStyle.Bold)
            DimensFont = New Font("Arial", 8)
            WebFont = New Font("Arial", 8)
            With PrintDocument1.DefaultPageSettings.PaperSize
                PageWidth = .Width
                PageHeight = .Height
            End With
            PageCenter = CInt(PageWidth / 2)
            With PrintDocument1.DefaultPageSettings.Margins
                Lmargin = .Left
                Tmargin = .Top
                Rmargin = .Right
                Bmargin = .Bottom
            End With

            '---- Setup the LP View frame
            ThisPrint.LPExtents.X = CSng(LandPatrn.Dimens.V1 + LandPatrn.Dimens.VE)
            ThisPrint.LPExtents.Y = CSng(LandPatrn.Dimens.V2 + LandPatrn.Dimens.VE)
            If Not LandPatrn.Fiducials Is Nothing Then
                ' Only the first fiducial is measured. Doubling its offset covers a copy mirrored
                ' about the center, and its diameter is added on top.
                ExtentPt.X = (2 * Abs(LandPatrn.Fiducials(0).Loc.X)) + (LandPatrn.Fiducials(0).Art(2).Circ.D)
                ExtentPt.Y = (2 * Abs(LandPatrn.Fiducials(0).Loc.Y)) + (LandPatrn.Fiducials(0).Art(2).Circ.D)
                If ExtentPt.X > LandPatrn.Dimens.V1 Then ThisPrint.LPExtents.X = CSng(ExtentPt.X + LandPatrn.Dimens.VE)
                If ExtentPt.Y > LandPatrn.Dimens.V2 Then ThisPrint.LPExtents.Y = CSng(ExtentPt.Y + LandPatrn.Dimens.VE)
            End If
            ThisPrint.Max.Y = LandPatrn.Xtents.H 'Set drawscale & origin properties
            ThisPrint.Max.X = LandPatrn.Xtents.W 'Set windowsize & drawscale properties
            If LandPatrn.Dimens.VE > 0 Then
                ' PtrXess6 is a sixth of PtrXess, but only when VE is positive; otherwise it is
                ' zero.
                PtrXess6 = PtrXess / 6
            Else
                PtrXess6 = 0
            End If

            '---- Locate the three images
            PtrPoints.Size.X = 370
            PtrPoints.Size.Y = 310
            ' The usable window is the box shrunk by PtrXess, and PrintScale is computed from it.
            PtrWindowSize.X = PtrPoints.Size.X - CInt(PtrXess)
            PtrWindowSize.Y = PtrPoints.Size.Y - CInt(PtrXess)
            PtrWindowSize2.X = CInt(PtrWindowSize.X / 2)
            PtrWindowSize2.Y = CInt(PtrWindowSize.Y / 2)
            PtrPoints.Stp.Y = 15
            w1 = CInt(PtrPoints.Size.X / 2)
            h1 = CInt(PtrPoints.Size.Y / 2)
            ReDim PtrPoints.Origin(2)

            PtrPoints.Origin(0).X = Lmargin + 300 + w1
            PtrPoints.Origin(1).X = PtrPoints.Origin(0).X
            PtrPoints.Origin(2).X = PtrPoints.Origin(0).X
            PtrPoints.Origin(0).Y = Tmargin + 50 + h1
            PtrPoints.Origin(1).Y = PtrPoints.Origin(0).Y + PtrPoints.Size.Y + PtrPoints.Stp.Y
            PtrPoints.Origin(2).Y = PtrPoints.Origin(1).Y + PtrPoints.Size.Y + PtrPoints.Stp.Y

            Select Case PageNumber
                Case 1
                    PrintPage1()
                Case 2
                    PrintPage2()
            End Select
            ' The page routines above run before this check, so Pages must be current by the time
            ' it is tested.
            If PageNumber < Pages Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                PageNumber = 0
            End If
        Catch ex As Exception
            MsgBox(My.Resources.PrintFailed, MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub PrintPage1()
        ' Figure numbering restarts at 1 for each printed first page.
        FigNo = 1
        ' One row of figure numbers a page (Pages is 2), up to three figures (SetupPage(2)) each.
        ReDim FigNos(1, 2)
        Select Case CalcType
            Case CompType.BGA, CompType.LGA, CompType.CGA
                SetupPage(2)
                Print_GApage1()
            Case CompType.HDR
                SetupPage(2)
                PrintHdrPage1()
            Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB _
                    , CompType.RJ, CompType.SMA, CompType.USB
                ' These types call SetupPage with 1; all other types use 2.
                SetupPage(1)
                PrintGenericPage1()
            Case Else
                Dim CalcTop As Integer
                SetupPage(2)
                CalcTop = PrintComps()
                CalcTop = PrintGoals(CalcTop)
                PrintLand(CalcTop)
        End Select
    End Sub

    Private Sub PrintPage2()
        Dim CalcTop As Integer
        ' SetupPage(2) runs for every type on the second page.
        SetupPage(2)
        Select Case CalcType
            Case CompType.BGA, CompType.LGA, CompType.CGA
                CalcTop = Print_GApage2()
                AddWarn(CalcTop)
            Case Else
                CalcTop = PrintSilk()
                CalcTop = PrintAsy(CalcTop)
                CalcTop = PrintCY(CalcTop)
        End Select
        AddWarn(CalcTop)
    End Sub

    Private Sub Print_GApage1()
        Dim i As Integer
        Dim str As String
        Dim ToH As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Bounds As SizeF

        '---- Then print the first page
        '---- Print the BGA Specs
        str = "Component (Fig. " & FigNos(0, 0).ToString & ")"
        X = Lmargin
        Y = PtrPoints.Origin(0).Y - (CInt(PtrPoints.Size.Y / 2))
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)
        Bounds = eGr.Graphics.MeasureString(str, DimensFont)
        LineHeight = CInt(Bounds.Height)

        str = "Pins Row.................." & TxtBx_GARowCnt.Text & vbCrLf
        str = str & "Pins Col.................." & TxtBx_GAColCnt.Text & vbCrLf
        str = str & "Pitch Row................." & TxtBx_GARowPitch.Text & vbCrLf
        str = str & "Pitch Col................." & TxtBx_GAColPitch.Text & vbCrLf
        str = str & "Sig. Pin Count............" & TxtBx_GATtlPins.Text & vbCrLf
        'Signal Pins............18.................... (+5 vbcrlf's)
        ToH = 0
        ToH = ToH + (5 * LineHeight)
        If CalcType = CompType.LGA Or CalcType = CompType.CGA Then
            str = str & "Nom. Lead.................." & TxtBxBGABall.Text & vbCrLf
            ' A lead type must be selected, because ToString is called on the selected item.
            str = str & CboBxLGALeadType.SelectedItem.ToString & vbCrLf
        Else
            str = str & "Nom. Ball Dia............." & TxtBxBGABall.Text & vbCrLf
            'Nom. Ball Dia...........0.762 (+2 vbcrlf's) 
            str = str & CboBxBallType.SelectedItem.ToString & vbCrLf
            'Type...................SMD (+2 vbcrlf's) 
        End If
        ToH = ToH + (2 * LineHeight)

        If ChkBxTab.Checked Then
            str = str & "Tmax......................" & TxtBxTabTmax.Text & vbCrLf
            'Variable...............1.11'
            str = str & "Wmax......................" & TxtBxTabWmax.Text & vbCrLf
            'Variable...............1.27 (+2 vbcrlf's)
            ToH = ToH + (2 * LineHeight)
        End If
        If Check.A Then
            str = str & "Amin......................" & TxtBxAmin.Text & vbCrLf
            'Variable...............0.86'
            str = str & "Amax......................" & TxtBxAmax.Text & vbCrLf
            'Variable...............1.15 (+2 vbcrlf's)
            ToH = ToH + (2 * LineHeight)
        End If
        If Check.B Then
            str = str & "Bmin......................" & TxtBxBmin.Text & vbCrLf
            'Variable...............1.09'
            str = str & "Bmax......................" & TxtBxBmax.Text & vbCrLf
            'Variable...............1.42 (+2 vbcrlf's)
            ToH = ToH + (2 * LineHeight)
        End If
        If Check.H1 Then
            str = str & "Hmax......................" & TxtBxHmax.Text & vbCrLf 'Variable...............1.63 (+vbcrlf)
            ToH = ToH + LineHeight
        End If
        If Check.K Then
            str = str & "Kmin......................" & TxtBxKmin.Text & vbCrLf 'Variable...............1.42 (+vbcrlf)
            ToH = ToH + LineHeight
        End If
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- print the goals
        Y = Y + (ToH + (3 * LineHeight))
        str = "Solder Joint Goals (Fig. 2)"
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)

        str = "Max. Mat'l. Cond..........." & TxtBGAMaxMatl.Text & vbCrLf
        str = str & "Nom. Mat'l. Cond..........." & TxtBGANomMatl.Text & vbCrLf
        str = str & "Min. Mat'l. Cond..........." & TxtBGALstMatl.Text & vbCrLf
        str = str & "GX Min....................." & TxtStatGx.Text
        ToH = (4 * LineHeight)
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- print the land pattern
        Y = Y + ((ToH) + (3 * LineHeight))
        str = "Land Pattern (Fig. 3)"
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)

        str = "C1........................." & TxtLPC1.Text & vbCrLf
        str = str & "C2........................." & TxtLPC2.Text & vbCrLf
        str = str & "X.........................." & TxtLPX1.Text & vbCrLf
        If ChkBxTab.Checked Then
            str = str & "Tab X2....................." & TxtLPTabX.Text & vbCrLf
            str = str & "Tab Y2....................." & TxtLPTabY.Text
        End If
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- Print the three images
        ThisPrint.Origin.X = PtrPoints.Origin(0).X
        ThisPrint.Origin.Y = PtrPoints.Origin(0).Y

        PrintComp()

        '---- Scale the LP points to fit in the print window
        ThisPrint.Origin.X = PtrPoints.Origin(1).X
        ThisPrint.Origin.Y = PtrPoints.Origin(1).Y

        ' The scale is taken from the tighter of the two axes, so both extents fit the window.
        ' Example: an X extent of 10 with a window of 350 gives at most 35 per unit.
        PrintScale = Min(PtrWindowSize.X / ThisPrint.LPExtents.X, PtrWindowSize.Y / ThisPrint.LPExtents.Y)
        ' Figure 2 (pads without pin numbers, layer-22 dimensions) and figure 3 (pin numbers,
        ' layer-0 dimensions) share this one PrintScale.
        PrintPinNo = False

        PrintPads(True)
        PrintGoals()
        For i = 0 To UBound(LandPatrn.DimPts)
            If LandPatrn.DimPts(i).iLyr = LayerNumber.Goal Then PrintDimens(LandPatrn.DimPts(i))
        Next
        ThisPrint.Origin.X = PtrPoints.Origin(2).X
        ThisPrint.Origin.Y = PtrPoints.Origin(2).Y
        PrintPinNo = True
        PrintPads(False)
        For i = 0 To UBound(LandPatrn.DimPts)
            If LandPatrn.DimPts(i).iLyr = 0 Then PrintDimens(LandPatrn.DimPts(i))
        Next
    End Sub

    Private Sub PrintHdrPage1()
        Dim i As Integer
        Dim str As String
        Dim ToH As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Bounds As SizeF

        '---- Then print the first page
        '---- Print the header specs
        str = "Component (Fig. 1)"
        X = Lmargin
        Y = PtrPoints.Origin(0).Y - (CInt(PtrPoints.Size.Y / 2))
        eGr.Graphics.ResetTransform()
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)
        Bounds = eGr.Graphics.MeasureString(str, DimensFont)
        LineHeight = CInt(Bounds.Height)

        str = "Pins Row.................." & TxtBx_GARowCnt.Text & vbCrLf
        str = str & "Pins Col.................." & TxtBx_GAColCnt.Text & vbCrLf
        str = str & "Pitch Row................." & TxtBx_GARowPitch.Text & vbCrLf
        str = str & "Pitch Col................." & TxtBx_GAColPitch.Text & vbCrLf
        str = str & "Sig. Pin Count............" & TxtBx_GATtlPins.Text & vbCrLf
        str = str & "Amin......................" & TxtBxAmin.Text & vbCrLf
        str = str & "Amax......................" & TxtBxAmax.Text & vbCrLf
        str = str & "Bmin......................" & TxtBxBmin.Text & vbCrLf
        str = str & "Bmax......................" & TxtBxBmax.Text & vbCrLf
        str = str & "Tmin......................" & TxtBxT1min.Text & vbCrLf
        str = str & "Tmax......................" & TxtBxT1max.Text & vbCrLf
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then
            str = str & "Wmin......................" & TxtBxW1min.Text & vbCrLf
            str = str & "Wmax......................" & TxtBxW1max.Text & vbCrLf
        End If
        str = str & "Hmax......................" & TxtBxHmax.Text & vbCrLf
        str = str & "hmax......................" & TxtBxh2max.Text & vbCrLf
        str = str & "dmin......................" & TxtBxd2min.Text & vbCrLf
        str = str & "dmax......................" & TxtBxd2max.Text & vbCrLf

        ' 15 is the count of lines always appended. When the socket pair is added, the block
        ' instead starts two lines lower.
        ToH = 15 * LineHeight
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then Y = Y + (2 * LineHeight)
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- print the goals
        Y = Y + (ToH + (3 * LineHeight))
        str = "Solder Joint Goals (Fig. 2)"
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)

        ' Headers have no goals text, but the empty block still reserves 2 + 3 line heights before
        ' the land pattern title.
        str = ""
        ToH = 0
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- print the land pattern
        Y = Y + ((ToH) + (3 * LineHeight))
        str = "Land Pattern (Fig. 3)"
        eGr.Graphics.DrawString(str, TitleFont, Brushes.Black, X, Y)

        str = "X.........................." & TxtLPX1.Text & vbCrLf
        str = str & "Finished Hole.............." & TxtLPHole.Text & vbCrLf
        str = str & "Antipad...................." & TxtLPAntiPad.Text & vbCrLf
        str = str & "Thermal ID................." & TxtLPThID.Text & vbCrLf
        str = str & "Thermal OD................." & TxtLPThOD.Text & vbCrLf
        ToH = 4 * LineHeight
        Y = Y + (2 * LineHeight)
        eGr.Graphics.DrawString(str, DimensFont, Brushes.Black, X, Y)

        '---- Print the three images
        ThisPrint.Origin.X = PtrPoints.Origin(0).X
        ThisPrint.Origin.Y = PtrPoints.Origin(0).Y

        PrintComp()

        '---- Scale the LP points to fit in the print window
        ThisPrint.Origin.X = PtrPoints.Origin(1).X
        ThisPrint.Origin.Y = PtrPoints.Origin(1).Y

        ' This is the same scaling rule as on the grid-array page: the tighter axis sets the
        ' scale for figures 2 and 3.
        PrintScale = Min(PtrWindowSize.X / ThisPrint.LPExtents.X, PtrWindowSize.Y / ThisPrint.LPExtents.Y)
        PrintPinNo = False

        PrintPads(True)
        PrintGoals()
        For i = 0 To UBound(LandPatrn.DimPts)
            If LandPatrn.DimPts(i).iLyr = LayerNumber.Goal Then PrintDimens(LandPatrn.DimPts(i))
        Next
        ThisPrint.Origin.X = PtrPoints.Origin(2).X
        ThisPrint.Origin.Y = PtrPoints.Origin(2).Y
        PrintPinNo = True
        PrintPads(False)
        For i = 0 To UBound(LandPatrn.DimPts)
            If LandPatrn.DimPts(i).iLyr = 0 Then PrintDimens(LandPatrn.DimPts(i))
        Next
    End Sub

End Class
