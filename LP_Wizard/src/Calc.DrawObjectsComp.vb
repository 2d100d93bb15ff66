' Renders the current land pattern into the viewer by clearing its graphics surface, applying the
' zoom scale and then walking the layers in DispOrder, so whatever is painted in a later pass
' covers earlier ones. For each layer it sends general artwork, tab-stack art, pin, mounting and
' key pad-stack art, fiducials, goals and component outlines to shape-specific Draw routines, with
' DrawComp handling the component outline. Fiducial art marked "K", dimensions, comments, error
' markers and the grid are painted after the layer loop so they sit on top. The form is
' invalidated at the end to force a repaint.
#Region " Imports "

Imports LPCore
Imports LPCore.Data
Imports LPCore.Data.Structures

#End Region

Partial Public Class Calc
  Inherits System.Windows.Forms.Form

#Region " Properties & Class Level Declarations "

#Region " Private "

#End Region

#End Region

#Region " Designer "

#End Region

#Region " Methods "

#Region " Private "

  ''' <summary>
  ''' Does no drawing when IsSthToDraw reports nothing to draw. Any exception while drawing is
  ''' reported and the remaining steps are abandoned, but the pen is still disposed and the form is
  ''' still invalidated.
  ''' </summary>
  Public Sub DrawObjects()

    Dim Pen As Pen = New Pen(Color.White)

    Try

      Dim Pad As Structures.sArt
      Dim fPad As Structures.sArt
      Dim mPad As Structures.sArt
      Dim kPad As Structures.sArt
      Dim ROI As RectangleF                   'Object to define the visible region when drawing objects
      Dim a As Integer
      Dim i As Integer, sk As Integer, p As Integer, pp As Integer, v As Integer
      Dim Shp As String
      Dim b As Integer
      Dim lastSk As Integer

      If IsSthToDraw(LandPatrn) Then

        ' For SO components the X/Y dimension labels follow the tab checkbox. When it is checked,
        ' "X" becomes "X1" and "Y" becomes "Y1"; when it is unchecked they change back. The labels
        ' are rewritten inside LandPatrn itself, so the change outlasts this redraw.
        If ThisDoc.Calctype = CompType.SO Then
          For i = 0 To LandPatrn.DimPts.Length - 1
            If LandPatrn.DimPts(i).Value.Equals("X1") Or LandPatrn.DimPts(i).Value.Equals("X") Then
              If ChkBxTab.Checked Then
                LandPatrn.DimPts(i).Value = "X1"
              Else
                LandPatrn.DimPts(i).Value = "X"
              End If
            End If
            If LandPatrn.DimPts(i).Value.Equals("Y1") Or LandPatrn.DimPts(i).Value.Equals("Y") Then
              If ChkBxTab.Checked Then
                LandPatrn.DimPts(i).Value = "Y1"
              Else
                LandPatrn.DimPts(i).Value = "Y"
              End If
            End If
          Next i
        End If

        ' Index 19 of the layer colour table is used as the background colour when clearing.
        b = 19
        Gr = PctrBxViewer.GetGraphicsObject
        Gr.Clear(PctrBxViewer._layerColors(b))    'Clear object using background color
        Gr.ScaleTransform(PctrBxViewer.ThisPicture.DrawScale, PctrBxViewer.ThisPicture.DrawScale) 'Scale Rectangle so IT will adj for zoom ratio
        ' In GDI+ a width of 0 draws the thinnest possible line whatever the scale transform.
        Pen.Width = 0                          'Set pen width here based on zoom ratio

        ' Origin is the centre of the view and LPExtents its size, so the top-left corner is the
        ' centre minus half the extents. For example, Origin (10, 5) with extents (20, 8) gives a
        ' region at (0, 1) that is 20 wide and 8 high.
        ROI = New RectangleF                   'Determine bounds of visible image portion
        ROI.X = PctrBxViewer.ThisPicture.Origin.X - (PctrBxViewer.ThisPicture.LPExtents.X / 2)
        ROI.Y = PctrBxViewer.ThisPicture.Origin.Y - (PctrBxViewer.ThisPicture.LPExtents.Y / 2)
        ROI.Width = PctrBxViewer.ThisPicture.LPExtents.X
        ROI.Height = PctrBxViewer.ThisPicture.LPExtents.Y

        ' DispOrder lists layer numbers in painting order, and each pass of the loop paints one
        ' layer. An empty list gives lastSk = -1, so the loop is skipped.
        lastSk = DispOrder.Count - 1

        For sk = 0 To lastSk

          If Not LandPatrn.Artworks Is Nothing Then

            For a = 0 To LandPatrn.Artworks.Length - 1

              ' Each artwork is drawn only in the pass for its own layer, so it appears once, at
              ' that layer's depth.
              If LandPatrn.Artworks(a).iLyr = CInt(DispOrder(sk)) Then

                Shp = LandPatrn.Artworks(a).Type

                If Shp = Shape.Circ.Name Then
                  DrawCircle(LandPatrn.Artworks(a))
                ElseIf Shp = Shape.Line.Name Then
                  DrawLine(LandPatrn.Artworks(a))
                ElseIf Shp = Shape.Rect.Name Then
                  DrawRect(LandPatrn.Artworks(a))
                ElseIf Shp = Shape.Sqr.Name Then
                  DrawRect(LandPatrn.Artworks(a))
                ElseIf Shp = Shape.PolyLn.Name Then
                  DrawPoly(LandPatrn.Artworks(a))
                ElseIf Shp = Shape.Text.Name Then
                  If CInt(DispOrder(sk)) = LayerNumber.SST And DispLyrs.SilkText Then
                    DrawText(LandPatrn.Artworks(a))
                  ElseIf CInt(DispOrder(sk)) = LayerNumber.ADT And DispLyrs.AssyText Then
                    DrawText(LandPatrn.Artworks(a))
                  End If
                End If
              End If
            Next a
          End If

          If Not LandPatrn.TabStackArt Is Nothing Then

            For a = 0 To LandPatrn.TabStackArt.Length - 1

              ' Only tab-stack art with an empty ArtType is drawn here. Text is not among the
              ' shapes handled for it.
              If LandPatrn.TabStackArt(a).ArtType = "" And LandPatrn.TabStackArt(a).iLyr = CInt(DispOrder(sk)) Then

                Shp = LandPatrn.TabStackArt(a).Type

                If Shp = Shape.Circ.Name Then
                  DrawCircle(LandPatrn.TabStackArt(a))
                ElseIf Shp = Shape.Line.Name Then
                  DrawLine(LandPatrn.TabStackArt(a))
                ElseIf Shp = Shape.Rect.Name Then
                  DrawRect(LandPatrn.TabStackArt(a))
                ElseIf Shp = Shape.Sqr.Name Then
                  DrawRect(LandPatrn.TabStackArt(a))
                ElseIf Shp = Shape.PolyLn.Name Then
                  DrawPoly(LandPatrn.TabStackArt(a))
                End If

              End If
            Next a
          End If

          If Not LandPatrn.Pins Is Nothing Then
            ' Pins are read from index 1, so element 0 is not drawn. Each pin points to its pad
            ' stack through iStk, and that stack's art is filtered by the current layer.
            For p = 1 To LandPatrn.Pins.Length - 1
              pp = LandPatrn.Pins(p).iStk
              If LandPatrn.Pins(p).bShow Then
                For Each Pad In LandPatrn.PadStacks(pp).iArt
                  If Pad.iLyr = CInt(DispOrder(sk)) Then
                    DrawPad(LandPatrn.Pins(p), Pad, pp, CInt(DispOrder(sk)))
                  ElseIf Pad.iLyr = LayerNumber.InrP Then
                    If CInt(DispOrder(sk)) = LayerNumber.InrAP Then
                      If Pad.Antipad > 0.0# Then
                        DrawPad(LandPatrn.Pins(p), Pad, pp, CInt(DispOrder(sk)))
                      End If
                    ElseIf CInt(DispOrder(sk)) = LayerNumber.InrTh Then
                      If Pad.Thrml.IDX > 0.0# Then
                        DrawPad(LandPatrn.Pins(p), Pad, pp, CInt(DispOrder(sk)))
                      End If
                    End If
                  ElseIf Pad.iLyr = LayerNumber.KA Then
                    If CInt(DispOrder(sk)) = LayerNumber.KT Then
                      DrawCircle(Pad)
                    End If
                  End If
                Next Pad
              Else
                ' Hidden pins of BGA, CGA, LGA and PGA parts are still drawn when selected, but
                ' only their art on the current layer. Inner-pad and KA art are not considered for
                ' them.
                If CalcType = CompType.BGA Or CalcType = CompType.CGA Or CalcType = CompType.LGA Or CalcType = CompType.PGA Then
                  For Each Pad In LandPatrn.PadStacks(pp).iArt
                    If Pad.iLyr = CInt(DispOrder(sk)) And LandPatrn.Pins(p).IsSelected Then
                      DrawPad(LandPatrn.Pins(p), Pad, pp, CInt(DispOrder(sk)))
                    End If
                  Next Pad
                End If
              End If
            Next p
          End If

          If Not LandPatrn.Mtg Is Nothing Then

            ' Mounting holes follow the same per-layer pad-stack rules as shown pins, again
            ' starting at index 1, but they have no show flag to check.
            For p = 1 To LandPatrn.Mtg.Length - 1
              pp = LandPatrn.Mtg(p).iStk
              For Each mPad In LandPatrn.PadStacks(pp).iArt
                If mPad.iLyr = CInt(DispOrder(sk)) Then
                  DrawPad(LandPatrn.Mtg(p), mPad, pp, CInt(DispOrder(sk)))
                ElseIf mPad.iLyr = LayerNumber.InrP Then
                  If CInt(DispOrder(sk)) = LayerNumber.InrAP Then
                    If mPad.Antipad > 0.0# Then
                      DrawPad(LandPatrn.Mtg(p), mPad, pp, CInt(DispOrder(sk)))
                    End If
                  ElseIf CInt(DispOrder(sk)) = LayerNumber.InrTh Then
                    If mPad.Thrml.IDX > 0.0# Then
                      DrawPad(LandPatrn.Mtg(p), mPad, pp, CInt(DispOrder(sk)))
                    End If
                  End If
                ElseIf mPad.iLyr = LayerNumber.KA Then
                  If CInt(DispOrder(sk)) = LayerNumber.KT Then
                    DrawCircle(mPad)
                  End If
                End If
              Next mPad
            Next p
          End If

          If Not LandPatrn.Key Is Nothing Then

            ' Keys use the same pad-stack rules as mounting holes and are likewise read from index
            ' 1.
            For p = 1 To LandPatrn.Key.Length - 1
              pp = LandPatrn.Key(p).iStk
              For Each kPad In LandPatrn.PadStacks(pp).iArt
                If kPad.iLyr = CInt(DispOrder(sk)) Then
                  DrawPad(LandPatrn.Key(p), kPad, pp, CInt(DispOrder(sk)))
                ElseIf kPad.iLyr = LayerNumber.InrP Then
                  If CInt(DispOrder(sk)) = LayerNumber.InrAP Then
                    If kPad.Antipad > 0.0# Then
                      DrawPad(LandPatrn.Key(p), kPad, pp, CInt(DispOrder(sk)))
                    End If
                  ElseIf CInt(DispOrder(sk)) = LayerNumber.InrTh Then
                    If kPad.Thrml.IDX > 0.0# Then
                      DrawPad(LandPatrn.Key(p), kPad, pp, CInt(DispOrder(sk)))
                    End If
                  End If
                ElseIf kPad.iLyr = LayerNumber.KA Then
                  If CInt(DispOrder(sk)) = LayerNumber.KT Then
                    DrawCircle(kPad)
                  End If
                End If
              Next kPad
            Next p
          End If

          If Not LandPatrn.Fiducials Is Nothing Then
            For p = 0 To LandPatrn.Fiducials.Length - 1
              For v = 0 To LandPatrn.Fiducials(p).Art.Length - 1
                ' Fiducial art with an empty ArtType is drawn in its own layer's pass; only
                ' circles and squares are handled.
                If LandPatrn.Fiducials(p).Art(v).ArtType = "" And LandPatrn.Fiducials(p).Art(v).iLyr = CInt(DispOrder(sk)) Then
                  Select Case LandPatrn.Fiducials(p).Art(v).Type
                    Case Shape.Circ.Name
                      DrawCircle(LandPatrn.Fiducials(p).Art(v))
                    Case Shape.Sqr.Name
                      DrawRect(LandPatrn.Fiducials(p).Art(v))
                  End Select
                End If
              Next v
            Next p
          End If

          ' Goals and component outlines are tied to their own layer numbers, so their place in
          ' DispOrder decides their depth.
          If CInt(DispOrder(sk)) = LayerNumber.Goal Then
            If Not LandPatrn.Goals Is Nothing Then
              DrawGoals()
            End If
          ElseIf CInt(DispOrder(sk)) = LayerNumber.Comp Then
            If Not LandPatrn.Comp Is Nothing Then
              DrawComp()
            End If
          End If

        Next sk

        ' Fiducial circles marked "K" ignore their layer and are drawn after all layer passes, on
        ' top of everything painted so far.
        If Not LandPatrn.Fiducials Is Nothing Then
          For p = 0 To LandPatrn.Fiducials.Length - 1
            For v = 0 To LandPatrn.Fiducials(p).Art.Length - 1
              If LandPatrn.Fiducials(p).Art(v).ArtType = "K" Then
                Select Case LandPatrn.Fiducials(p).Art(v).Type
                  Case Shape.Circ.Name
                    DrawCircle(LandPatrn.Fiducials(p).Art(v))
                End Select
              End If
            Next v
          Next p
        End If

        ' Dimension points are drawn only when they sit on the last layer in DispOrder; points on
        ' any other layer are not drawn.
        If LandPatrn.DimPts IsNot Nothing Then
          If Calc.DispLyrs.Dimensions = True Then
            For i = 0 To LandPatrn.DimPts.Length - 1
              If LandPatrn.DimPts(i).iLyr = CInt(DispOrder(lastSk)) Then
                DrawDimens(LandPatrn.DimPts(i))
              End If
            Next i
          End If
        End If

        ' Comments share the Dimensions display switch and the same last-layer filter.
        If LandPatrn.Cmnts IsNot Nothing Then
          If Calc.DispLyrs.Dimensions = True Then
            For i = 0 To LandPatrn.Cmnts.Length - 1
              If LandPatrn.Cmnts(i).iLyr = CInt(DispOrder(lastSk)) Then
                DrawComment(LandPatrn.Cmnts(i))
              End If
            Next i
          End If
        End If

        ' Error markers are drawn regardless of layer or display switches, and late, so layer art
        ' does not cover them.
        If Not LandPatrn.ErrArt Is Nothing Then
          For i = 0 To LandPatrn.ErrArt.Length - 1
            DrawError(LandPatrn.ErrArt(i))
          Next i
        End If

        ' The grid is drawn last, over all other art.
        If DispLyrs.Grid = True Then
          DrawGrid()
        End If

      End If

    Catch ex As Exception
      ' The exception is reported here and not passed on to the caller.
      ReportExceptionCatched(ex)

    Finally
      Pen.Dispose()

    End Try

    ' need this here to make sure we update the displayed image

    Invalidate()

  End Sub

#End Region

#Region " Procedures "

  ''' <summary>
  ''' Draws the component outline art during the Comp layer pass. Art typed "T" is skipped unless
  ''' the tab checkbox is checked, and squares reuse DrawRect. Text shapes are not handled.
  ''' </summary>
  Private Sub DrawComp()

    Dim c As Integer
    Dim Shp As String

    For c = 0 To LandPatrn.Comp.Length - 1

      If LandPatrn.Comp(c).ArtType = "T" And Not ChkBxTab.Checked Then
        Continue For
      End If

      Shp = LandPatrn.Comp(c).Type

      If Shp = Shape.Circ.Name Then
        DrawCircle(LandPatrn.Comp(c))
      ElseIf Shp = Shape.Line.Name Then
        DrawLine(LandPatrn.Comp(c))
      ElseIf Shp = Shape.Rect.Name Then
        DrawRect(LandPatrn.Comp(c))
      ElseIf Shp = Shape.Sqr.Name Then
        DrawRect(LandPatrn.Comp(c))
      ElseIf Shp = Shape.PolyLn.Name Then
        DrawPoly(LandPatrn.Comp(c))
      End If

    Next c

  End Sub

#End Region

#End Region

End Class
