' Event handlers for a component calculator form cover the generic key dimensions, the wire gauge
' and diameter inputs, grid-array pin naming and row pitch, and the layout of the generic tools
' panel. The shared flag InhibitInp stops re-entry: any handler that writes text back into a
' control raises it first, so that control's own TextChanged handler returns early instead of
' reporting a change again. Typed values follow a fixed path. TextChanged clears the error mark
' and calls ComponentChanged, Leave converts the text from the document unit to millimetres,
' stores it in ThisDoc.Comp.Dimens and rewrites it formatted, and Enter calls OK. The toolstrip
' buttons check exactly one of four tool pages, ShowGenericGrpBx stacks the matching group box
' under the toolstrip, ShowGenericPictr chooses the picture, and the click handler then reflows
' the picture, note label and panel height.
Option Explicit On
Option Infer Off
Option Strict On
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The error mark is cleared before the InhibitInp test, so a programmatic rewrite of the text
    ''' also removes a stale mark.
    ''' </summary>
    Private Sub TxtBxGenericKB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKB.TextChanged
        ErrorProvider1.SetError(TxtBxGenericKB, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' On leaving, numeric text makes a round trip: it is converted to millimetres, stored as
    ''' KB.nom, then formatted back so the box shows exactly the stored value. Non-numeric text
    ''' stays as typed and KB.nom keeps its previous value.
    ''' </summary>
    Private Sub TxtBxGenericKB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKB.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericKB.Text) Then
            ' Raised so the reformatting write below does not reach ComponentChanged through
            ' TxtBxGenericKB_TextChanged.
            InhibitInp = True
            ThisDoc.Comp.Dimens.KB.nom = CurUnit_str_2_mm_n(TxtBxGenericKB.Text, ThisDoc.Unit)
            TxtBxGenericKB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KB.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' Enter in this box commits the form through OK, as in every other dimension box here.
    ''' </summary>
    Private Sub TxtBxGenericKB_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericKB.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxGenericK1a_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericK1a.TextChanged
        ErrorProvider1.SetError(TxtBxGenericK1a, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Same round trip as the KB box, storing into K1a.nom.
    ''' </summary>
    Private Sub TxtBxGenericK1a_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericK1a.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericK1a.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.K1a.nom = CurUnit_str_2_mm_n(TxtBxGenericK1a.Text, ThisDoc.Unit)
            TxtBxGenericK1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxGenericK1a_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericK1a.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxGenericK1b_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericK1b.TextChanged
        ErrorProvider1.SetError(TxtBxGenericK1b, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Same round trip as the KB box, storing into K1b.nom.
    ''' </summary>
    Private Sub TxtBxGenericK1b_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericK1b.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericK1b.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.K1b.nom = CurUnit_str_2_mm_n(TxtBxGenericK1b.Text, ThisDoc.Unit)
            TxtBxGenericK1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1b.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxGenericK1b_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericK1b.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Typing in Kd1 copies its text into Kd2 so both diameters track together. Because InhibitInp
    ''' is false here, the copy fires TxtBxGenericKd2_TextChanged synchronously, which clears Kd2's
    ''' mark and calls ComponentChanged before this handler calls it too.
    ''' </summary>
    Private Sub TxtBxGenericKd1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKd1.TextChanged
        If InhibitInp Then Exit Sub
        TxtBxGenericKd2.Text = TxtBxGenericKd1.Text
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Unlike the sibling boxes, this box clears its error mark on leaving rather than on each text
    ''' change.
    ''' </summary>
    Private Sub TxtBxGenericKd1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKd1.Leave
        ErrorProvider1.SetError(TxtBxGenericKd1, "")
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericKd1.Text) Then
            InhibitInp = True
            ' Only Kd1.nom is stored here. Kd2.nom is written only by TxtBxGenericKd2_Leave, so
            ' the mirrored text is not stored until that box is left.
            ThisDoc.Comp.Dimens.Kd1.nom = CurUnit_str_2_mm_n(TxtBxGenericKd1.Text, ThisDoc.Unit)
            TxtBxGenericKd1.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd1.nom, ThisDoc.Unit)
            ' The copy happens while InhibitInp is raised, so Kd2's TextChanged handler returns
            ' without signalling a second change.
            TxtBxGenericKd2.Text = TxtBxGenericKd1.Text
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxGenericKd1_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericKd1.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Kd2 can be edited on its own, and editing it never changes Kd1.
    ''' </summary>
    Private Sub TxtBxGenericKd2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKd2.TextChanged
        ErrorProvider1.SetError(TxtBxGenericKd2, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    Private Sub TxtBxGenericKd2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxGenericKd2.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGenericKd2.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Kd2.nom = CurUnit_str_2_mm_n(TxtBxGenericKd2.Text, ThisDoc.Unit)
            TxtBxGenericKd2.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd2.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxGenericKd2_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxGenericKd2.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Checks only the Pins button, then lets ShowGenericGrpBx show the pins group box. The
    ''' picture, note label and panel are then reflowed with 8-pixel gaps. For example, a group box
    ''' at Y=33 with height 120 puts the picture at 161, a 200-pixel picture puts the label at 369,
    ''' and a 13-pixel label makes the panel 390 tall.
    ''' </summary>
    Private Sub ToolStripBtnGenericPins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBtnGenericPins.Click
        ToolStripBtnGenericPins.Checked = True
        ToolStripBtnGenericBody.Checked = False
        ToolStripBtnGenericMtg.Checked = False
        ToolStripBtnGenericKey.Checked = False
        ShowGenericGrpBx()
        Dim p As Point
        p.X = PctrBxGeneric.Location.X
        p.Y = GrpBxGenericPins.Location.Y + GrpBxGenericPins.Height + 8
        PctrBxGeneric.Location = p
        ' Called after the move so the picture matches the newly checked page before its height is
        ' used to place the label.
        ShowGenericPictr()
        p.X = LblGenericNotSrchOpt.Location.X
        p.Y = PctrBxGeneric.Location.Y + PctrBxGeneric.Height + 8
        LblGenericNotSrchOpt.Location = p
        ' The panel is sized to end 8 pixels below the label, so it grows or shrinks with the
        ' visible group box and picture.
        PnlGenericTools.Height = LblGenericNotSrchOpt.Location.Y + LblGenericNotSrchOpt.Height + 8
    End Sub

    ''' <summary>
    ''' Same reflow as the Pins handler, with the body group box as the anchor for the picture.
    ''' </summary>
    Private Sub ToolStripBtnGenericBody_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBtnGenericBody.Click
        ToolStripBtnGenericPins.Checked = False
        ToolStripBtnGenericBody.Checked = True
        ToolStripBtnGenericMtg.Checked = False
        ToolStripBtnGenericKey.Checked = False
        ShowGenericGrpBx()
        Dim p As Point
        p.X = PctrBxGeneric.Location.X
        p.Y = GrpBxGenericBody.Location.Y + GrpBxGenericBody.Height + 8
        PctrBxGeneric.Location = p
        ShowGenericPictr()
        p.X = LblGenericNotSrchOpt.Location.X
        p.Y = PctrBxGeneric.Location.Y + PctrBxGeneric.Height + 8
        LblGenericNotSrchOpt.Location = p
        PnlGenericTools.Height = LblGenericNotSrchOpt.Location.Y + LblGenericNotSrchOpt.Height + 8
    End Sub

    ''' <summary>
    ''' Same reflow as the Pins handler, with the mounting group box as the anchor.
    ''' </summary>
    Private Sub ToolStripBtnGenericMtgHole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBtnGenericMtg.Click
        ToolStripBtnGenericPins.Checked = False
        ToolStripBtnGenericBody.Checked = False
        ToolStripBtnGenericMtg.Checked = True
        ToolStripBtnGenericKey.Checked = False
        ShowGenericGrpBx()
        Dim p As Point
        p.X = PctrBxGeneric.Location.X
        p.Y = GrpBxGenericMtg.Location.Y + GrpBxGenericMtg.Height + 8
        PctrBxGeneric.Location = p
        ShowGenericPictr()
        p.X = LblGenericNotSrchOpt.Location.X
        p.Y = PctrBxGeneric.Location.Y + PctrBxGeneric.Height + 8
        LblGenericNotSrchOpt.Location = p
        PnlGenericTools.Height = LblGenericNotSrchOpt.Location.Y + LblGenericNotSrchOpt.Height + 8
    End Sub

    ''' <summary>
    ''' Same reflow as the Pins handler, with the key group box as the anchor.
    ''' </summary>
    Private Sub ToolStripBtnGenericKeyHole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripBtnGenericKey.Click
        ToolStripBtnGenericPins.Checked = False
        ToolStripBtnGenericBody.Checked = False
        ToolStripBtnGenericMtg.Checked = False
        ToolStripBtnGenericKey.Checked = True
        ShowGenericGrpBx()
        Dim p As Point
        p.X = PctrBxGeneric.Location.X
        p.Y = GrpBxGenericKey.Location.Y + GrpBxGenericKey.Height + 8
        PctrBxGeneric.Location = p
        ShowGenericPictr()
        p.X = LblGenericNotSrchOpt.Location.X
        p.Y = PctrBxGeneric.Location.Y + PctrBxGeneric.Height + 8
        LblGenericNotSrchOpt.Location = p
        PnlGenericTools.Height = LblGenericNotSrchOpt.Location.Y + LblGenericNotSrchOpt.Height + 8
    End Sub

    ''' <summary>
    ''' Hides all four group boxes and shows one, testing Body, then Mtg, then Key, and falling back
    ''' to Pins. The shown box is placed 8 pixels below the toolstrip, and p.Y then advances past
    ''' it. With the toolstrip at Y=0 and 25 tall, the box lands at 33, and one 120 tall moves p.Y
    ''' to 153.
    ''' </summary>
    Private Sub ShowGenericGrpBx()
        Dim p As Point
        p.X = GrpBxGenericPins.Location.X
        p.Y = ToolStripGenericComp.Location.Y + ToolStripGenericComp.Height + 8
        GrpBxGenericPins.Visible = False
        GrpBxGenericBody.Visible = False
        GrpBxGenericMtg.Visible = False
        GrpBxGenericKey.Visible = False
        If ToolStripBtnGenericBody.Checked = True Then
            GrpBxGenericBody.Location = New Point(p.X, p.Y)
            p.Y = p.Y + GrpBxGenericBody.Height
            GrpBxGenericBody.Visible = True
        ElseIf ToolStripBtnGenericMtg.Checked = True Then
            GrpBxGenericMtg.Location = New Point(p.X, p.Y)
            p.Y = p.Y + GrpBxGenericMtg.Height
            GrpBxGenericMtg.Visible = True
        ElseIf ToolStripBtnGenericKey.Checked = True Then
            GrpBxGenericKey.Location = New Point(p.X, p.Y)
            p.Y = p.Y + GrpBxGenericKey.Height
            GrpBxGenericKey.Visible = True
        Else
            ' If no other button is checked, Pins is checked here, so one page is always visible
            ' after this call.
            ToolStripBtnGenericPins.Checked = True
            GrpBxGenericPins.Location = New Point(p.X, p.Y)
            p.Y = p.Y + GrpBxGenericPins.Height
            GrpBxGenericPins.Visible = True
        End If
        ' The image is chosen before the picture is placed, because the label position below
        ' depends on the picture height.
        ShowGenericPictr()
        p.X = PctrBxGeneric.Location.X
        p.Y = p.Y + 8
        ' The label is first put at the same point as the picture, 8 pixels below the group box.
        LblGenericNotSrchOpt.Location = p
        PctrBxGeneric.Location = p
        ' Since the label was just moved to the picture's point, the X read back here is the
        ' picture's X, so the label ends up left-aligned with the picture.
        p.X = LblGenericNotSrchOpt.Location.X
        p.Y = PctrBxGeneric.Location.Y + PctrBxGeneric.Height + 8
        LblGenericNotSrchOpt.Location = p
    End Sub

    ''' <summary>
    ''' Chooses the picture from CalcType and the checked page; an index read from a NumericUpDown
    ''' must lie within its image list. DIN never changes the image. DSUB sets one for pins, body
    ''' and mounting, with mounting pattern 0 giving image 2 and any other giving 3, and keeps the
    ''' current image on the key page. RJ uses image 2 for every page except pins and body. USB
    ''' picks a pair per page, and CboBxGeneric1 index 0 takes the first image of the pair.
    ''' </summary>
    Private Sub ShowGenericPictr()
        Select Case CalcType
            Case CompType.DIN
                If ToolStripBtnGenericBody.Checked = True Then Exit Sub
                If ToolStripBtnGenericMtg.Checked = True Then Exit Sub
                If ToolStripBtnGenericKey.Checked = True Then Exit Sub
            Case CompType.DSUB
                If ToolStripBtnGenericPins.Checked = True Then
                    PctrBxGeneric.Image = ImgLstDsub.Images.Item(0)
                ElseIf ToolStripBtnGenericBody.Checked = True Then
                    PctrBxGeneric.Image = ImgLstDsub.Images.Item(1)
                ElseIf ToolStripBtnGenericMtg.Checked = True Then
                    Dim i As Integer = CInt(NumUDGenericMtgHolePatrn.Value)
                    If i = 0 Then
                        PctrBxGeneric.Image = ImgLstDsub.Images.Item(2)
                    Else
                        PctrBxGeneric.Image = ImgLstDsub.Images.Item(3)
                    End If
                End If
            Case CompType.RJ
                If ToolStripBtnGenericPins.Checked = True Then
                    PctrBxGeneric.Image = ImgLstRJ.Images.Item(0)
                ElseIf ToolStripBtnGenericBody.Checked = True Then
                    PctrBxGeneric.Image = ImgLstRJ.Images.Item(1)
                Else
                    PctrBxGeneric.Image = ImgLstRJ.Images.Item(2)
                End If
            Case CompType.SHDR
                If ToolStripBtnGenericBody.Checked = True Then
                    PctrBxGeneric.Image = ImgLstGenericBody.Images.Item(0)
                ElseIf ToolStripBtnGenericMtg.Checked = True Then
                    ' The mounting pattern value is used directly as the image index, so value 2
                    ' shows image 2 of ImgLstGenericMtg.
                    PctrBxGeneric.Image = ImgLstGenericMtg.Images.Item(CInt(NumUDGenericMtgHolePatrn.Value))
                Else
                    ' For SHDR, both the pins and key pages show pins image 2.
                    PctrBxGeneric.Image = ImgLstGenericPins.Images.Item(2)
                End If
            Case CompType.USB
                If ToolStripBtnGenericBody.Checked = True Then
                    If CboBxGeneric1.SelectedIndex = 0 Then
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(2)
                    Else
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(3)
                    End If
                ElseIf ToolStripBtnGenericMtg.Checked = True Then
                    If CboBxGeneric1.SelectedIndex = 0 Then
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(4)
                    Else
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(5)
                    End If
                Else
                    If CboBxGeneric1.SelectedIndex = 0 Then
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(0)
                    Else
                        PctrBxGeneric.Image = ImgLstUSB.Images.Item(1)
                    End If
                End If
            Case Else
                If ToolStripBtnGenericBody.Checked = True Then
                    PctrBxGeneric.Image = ImgLstGenericBody.Images.Item(0)
                ElseIf ToolStripBtnGenericMtg.Checked = True Then
                    PctrBxGeneric.Image = ImgLstGenericMtg.Images.Item(CInt(NumUDGenericMtgHolePatrn.Value))
                ElseIf ToolStripBtnGenericKey.Checked = True Then
                    PctrBxGeneric.Image = ImgLstGenericKey.Images.Item(CInt(NumUDGenericKeyHolePatrn.Value))
                Else
                    PctrBxGeneric.Image = ImgLstGenericPins.Images.Item(0)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A gauge chosen from the list recalculates the diameter. When the diameter box clears the
    ''' selection it holds InhibitInp, so this handler returns before converting an empty selected
    ''' item.
    ''' </summary>
    Private Sub CboBxCompWireGa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxCompWireGa.SelectedIndexChanged
        ErrorProvider1.SetError(CboBxCompWireGa, "")
        If InhibitInp Then Exit Sub
        ' Raised so the diameter text written by CalcWireDia does not run
        ' TxtBxCompWireDia_TextChanged, which would deselect the gauge and zero WireGa.
        InhibitInp = True
        Dim Gauge As Integer = CType(CboBxCompWireGa.SelectedItem, Integer)
        CalcWireDia(Gauge)
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' A typed gauge is converted and recalculated immediately. CType rounds a decimal entry to
    ''' even, so "12.5" becomes 12 and "13.5" becomes 14.
    ''' </summary>
    Private Sub CboBxCompWireGa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxCompWireGa.TextChanged
        If InhibitInp Then Exit Sub
        ErrorProvider1.SetError(CboBxCompWireGa, "")
        InhibitInp = True
        If IsNumeric(CboBxCompWireGa.Text) Then
            Dim Gauge As Integer = CType(CboBxCompWireGa.Text, Integer)
            CalcWireDia(Gauge)
        Else
            ErrorProvider1.SetError(CboBxCompWireGa, "Entry must be numeric")
            ' For a non-numeric entry, CalcWireDia(0) refreshes the diameter box, which is blanked
            ' whenever WireSize gives no positive size.
            CalcWireDia(0)
        End If
        InhibitInp = False
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Range limits come from the first and last list entries, so the list order defines the range.
    ''' With items 10 to 30, an entry of 32 is marked "Entry must be in the range 10 to 30" and the
    ''' diameter set while typing stays as it was.
    ''' </summary>
    Private Sub CboBxCompWireGa_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxCompWireGa.Leave
        If IsNumeric(CboBxCompWireGa.Text) Then
            Dim Gauge As Integer = CInt(CboBxCompWireGa.Text), last_index As Integer = CboBxCompWireGa.Items.Count - 1
            Dim low As Integer = CType(CboBxCompWireGa.Items(0), Integer), high As Integer = CType(CboBxCompWireGa.Items(last_index), Integer)
            If Gauge < low Or Gauge > high Then
                ErrorProvider1.SetError(CboBxCompWireGa, "Entry must be in the range " & low.ToString & " to " & high.ToString)
            Else
                CalcWireDia(Gauge)
                InhibitInp = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' WireSize gives inches, and dividing by inches per millimetre (1/25.4) yields millimetres, so
    ''' 0.1 in becomes 2.54 mm. A positive size is stored as d2.nom and shown in the document unit.
    ''' Otherwise the box is blanked and d2.nom is left alone.
    ''' </summary>
    Private Sub CalcWireDia(ByVal Gauge As Integer)
        Dim dimen As Double
        dimen = WireSize(Gauge)     'in inch
        If dimen > 0 Then
            dimen = dimen / 0.03937007874015748 'mm_n
            ' The flag is left raised on return, and each caller in this file clears it
            ' afterwards.
            InhibitInp = True
            ThisDoc.Comp.Dimens.d2.nom = dimen
            TxtBxCompWireDia.Text = mm_n_2CurUnit_str(dimen, ThisDoc.Unit)
        Else : TxtBxCompWireDia.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Typing a diameter means it no longer comes from a gauge, so the gauge selection is cleared
    ''' and WireGa is zeroed. The flag keeps the combo's handlers from recalculating over the typed
    ''' value.
    ''' </summary>
    Private Sub TxtBxCompWireDia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxCompWireDia.TextChanged
        ErrorProvider1.SetError(TxtBxCompWireDia, "")
        ErrorProvider1.SetError(CboBxCompWireGa, "")
        If InhibitInp Then Exit Sub
        InhibitInp = True
        CboBxCompWireGa.SelectedIndex = -1
        ThisDoc.Comp.Misc.WireGa = 0
        InhibitInp = False
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Same round trip as the key boxes, storing the wire diameter into d2.nom.
    ''' </summary>
    Private Sub TxtBxCompWireDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxCompWireDia.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxCompWireDia.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.d2.nom = CurUnit_str_2_mm_n(TxtBxCompWireDia.Text, ThisDoc.Unit)
            TxtBxCompWireDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' Switches row and column naming between numbers and letters and revalidates the counts. The
    ''' check helpers return a message, and an empty message means the value is acceptable. For BGA,
    ''' CGA, LGA and PGA, index 1 numbers the rows and letters the columns, and any other index does
    ''' the reverse. HDR and SMT connectors label columns as positions and name only the rows.
    ''' </summary>
    Private Sub CboBx_GAAlpha_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBx_GAAlpha.SelectedIndexChanged
        Dim Str As String = "", Abort As Boolean = False
        ' The trailing space separates the word from the suffix, giving a label such as Rows
        ' (123..).
        Dim Row As String = My.Resources.Rows & " "
        Dim Col As String = My.Resources.Cols
        Dim Num As String = "(123..)"
        Dim Alpha As String = My.Resources.ABC
        Select Case CalcType
            Case CompType.BGA, CompType.CGA, CompType.LGA, CompType.PGA
                Select Case CboBx_GAAlpha.SelectedIndex
                    Case 1
                        Lbl_GARow.Text = Row & Num
                        Lbl_GACol.Text = Col & Alpha
                        If TxtBx_GARowCnt.Text <> "" Then
                            Str = ChkNotZero(TxtBx_GARowCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                        If TxtBx_GAColCnt.Text <> "" Then
                            Str = CheckAlpha(TxtBx_GAColCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GAColCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                    Case Else
                        Lbl_GARow.Text = Row & Alpha
                        Lbl_GACol.Text = Col & Num
                        If TxtBx_GARowCnt.Text <> "" Then
                            Str = CheckAlpha(TxtBx_GARowCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                        If TxtBx_GAColCnt.Text <> "" Then
                            Str = ChkNotZero(TxtBx_GAColCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GAColCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                End Select
            Case CompType.HDR
                Lbl_GACol.Text = My.Resources.Positions
                Select Case CboBx_GAAlpha.SelectedIndex
                    Case 1
                        Lbl_GARow.Text = Row & Alpha
                        If TxtBx_GARowCnt.Text <> "" Then
                            Str = CheckAlpha(TxtBx_GARowCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                    Case Else
                        Lbl_GARow.Text = Row & Num
                        If TxtBx_GARowCnt.Text <> "" Then
                            Str = ChkNotZero(TxtBx_GARowCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                End Select
            Case CompType.SMTConnector
                Lbl_GACol.Text = My.Resources.Positions
                Select Case CboBx_GAAlpha.SelectedIndex
                    Case 1
                        Lbl_GARow.Text = Row & Alpha
                        If TxtBx_GARowCnt.Text <> "" Then
                            Str = CheckAlpha(TxtBx_GARowCnt.Text)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                    Case Else
                        Lbl_GARow.Text = Row & Num
                        If TxtBx_GARowCnt.Text <> "" Then
                            ' Numeric rows on an SMT connector must be 1 or 2. A failure sets
                            ' Abort, which skips the pin pattern assignment below.
                            Str = ChkIsBetween(TxtBx_GARowCnt.Text, 1, 2)
                            ErrorProvider1.SetError(TxtBx_GARowCnt, Str)
                            If Str <> "" Then Abort = True
                        End If
                End Select
                If TxtBx_GAColCnt.Text <> "" Then
                    Str = ChkNotZero(TxtBx_GAColCnt.Text)
                    ErrorProvider1.SetError(TxtBx_GAColCnt, Str)
                End If
                If Not Abort Then AssignHdrPinPatrn(-1, CboBx_GAAlpha.SelectedIndex, LblPinPatrnImage, NumUDPinPatrn)
        End Select
        ' The naming choice is stored for every component type, including those with no case
        ' above.
        ThisDoc.Comp.Pins.AlphaNum = CboBx_GAAlpha.SelectedIndex
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Non-numeric pitch text stops here, before ComponentChanged. Except on SMT connectors, the
    ''' column pitch mirrors the row pitch, and it is written while the flag is raised.
    ''' </summary>
    Private Sub TxtBx_GARowPitch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GARowPitch.TextChanged
        ErrorProvider1.SetError(TxtBx_GARowPitch, "")
        If InhibitInp Then Exit Sub
        If Not IsNumeric(TxtBx_GARowPitch.Text) Then Exit Sub
        InhibitInp = True
        If CalcType <> CompType.SMTConnector Then TxtBx_GAColPitch.Text = TxtBx_GARowPitch.Text
        _GAPitchChanged()
        If CalcType = CompType.HDR Then FillInHdrSizeB()
        InhibitInp = False
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' There is no early exit on InhibitInp here. The flag is raised for the whole handler and
    ''' cleared at the end, whatever it was on entry. Both row and column pitches are stored and
    ''' reformatted, and HDR also refills its size.
    ''' </summary>
    Private Sub TxtBx_GARowPitch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GARowPitch.Leave
        InhibitInp = True
        If IsNumeric(TxtBx_GARowPitch.Text) Then
            ThisDoc.Comp.Dimens.PitchRow = CurUnit_str_2_mm_n(TxtBx_GARowPitch.Text, ThisDoc.Unit)
            TxtBx_GARowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.PitchCol = CurUnit_str_2_mm_n(TxtBx_GAColPitch.Text, ThisDoc.Unit)
            TxtBx_GAColPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
            If CalcType = CompType.HDR Then FillInHdrSizeB()
        End If
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' Enter commits the form through OK.
    ''' </summary>
    Private Sub TxtBx_GARowPitch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GARowPitch.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

End Class
