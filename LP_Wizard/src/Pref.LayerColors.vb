' Edits the per-layer colour preferences: every layer index has a display colour and a Ptr colour,
' each shown as the BackColor of its own button and held in IntrmPref.Lyr. A colour button click
' opens ColorDialog1 on the button's current colour. If the user accepts, the handler calls
' InputChanged, repaints the button and passes the layer index to UpdateDispCol or UpdatePtrCol.
' Two restore handlers reload the listed layers from DfltPref, and a copy handler makes each Ptr
' colour equal to its display colour. Those three set the button first and then write IntrmPref
' from it through CopyDispColor or CopyPtrColor, so the stored channels always equal what the
' button shows.
Imports Microsoft.Win32.Registry
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region "Layer Colors"
    ''' <summary>
    ''' Resets the display colours to their defaults for indices 0–7, 9, 11–17 and 19–24. Indices 8,
    ''' 10 and 18 have no display button here, so their IntrmPref entries keep whatever they held.
    ''' Each pair of lines paints the button from DfltPref and then copies the painted colour into
    ''' IntrmPref. The single-button handlers call InputChanged, but this handler does not.
    ''' </summary>
    Private Sub BtnLyrRestoreDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrRestoreDisp.Click
        ' Color.FromArgb takes alpha first, then red, green and blue, and throws ArgumentException
        ' if any channel is outside 0–255. For example, a default of A=255, R=0, G=128, B=0 gives
        ' an opaque green button.
        BtnLyrDispPadT.BackColor = Color.FromArgb(DfltPref.Lyr(0).DispCol.A, DfltPref.Lyr(0).DispCol.R, DfltPref.Lyr(0).DispCol.G, DfltPref.Lyr(0).DispCol.B)
        ' The stored value is copied from the button rather than straight from DfltPref, so the
        ' two match exactly. The index here must equal the Lyr index read on the line above, or
        ' one layer's default would land in another layer's slot.
        CopyDispColor(0, BtnLyrDispPadT.BackColor)
        BtnLyrDispPadIP.BackColor = Color.FromArgb(DfltPref.Lyr(1).DispCol.A, DfltPref.Lyr(1).DispCol.R, DfltPref.Lyr(1).DispCol.G, DfltPref.Lyr(1).DispCol.B)
        CopyDispColor(1, BtnLyrDispPadIP.BackColor)
        BtnLyrDispPadAP.BackColor = Color.FromArgb(DfltPref.Lyr(2).DispCol.A, DfltPref.Lyr(2).DispCol.R, DfltPref.Lyr(2).DispCol.G, DfltPref.Lyr(2).DispCol.B)
        CopyDispColor(2, BtnLyrDispPadAP.BackColor)
        BtnLyrDispPadTh.BackColor = Color.FromArgb(DfltPref.Lyr(3).DispCol.A, DfltPref.Lyr(3).DispCol.R, DfltPref.Lyr(3).DispCol.G, DfltPref.Lyr(3).DispCol.B)
        CopyDispColor(3, BtnLyrDispPadTh.BackColor)
        BtnLyrDispPadB.BackColor = Color.FromArgb(DfltPref.Lyr(4).DispCol.A, DfltPref.Lyr(4).DispCol.R, DfltPref.Lyr(4).DispCol.G, DfltPref.Lyr(4).DispCol.B)
        CopyDispColor(4, BtnLyrDispPadB.BackColor)
        BtnLyrDispSMT.BackColor = Color.FromArgb(DfltPref.Lyr(5).DispCol.A, DfltPref.Lyr(5).DispCol.R, DfltPref.Lyr(5).DispCol.G, DfltPref.Lyr(5).DispCol.B)
        CopyDispColor(5, BtnLyrDispSMT.BackColor)
        BtnLyrDispSMB.BackColor = Color.FromArgb(DfltPref.Lyr(6).DispCol.A, DfltPref.Lyr(6).DispCol.R, DfltPref.Lyr(6).DispCol.G, DfltPref.Lyr(6).DispCol.B)
        CopyDispColor(6, BtnLyrDispSMB.BackColor)
        BtnLyrDispPMT.BackColor = Color.FromArgb(DfltPref.Lyr(7).DispCol.A, DfltPref.Lyr(7).DispCol.R, DfltPref.Lyr(7).DispCol.G, DfltPref.Lyr(7).DispCol.B)
        CopyDispColor(7, BtnLyrDispPMT.BackColor)
        ' Index 8 is skipped between PMT and SilkT, so that layer's display colour is not reset.
        BtnLyrDispSilkT.BackColor = Color.FromArgb(DfltPref.Lyr(9).DispCol.A, DfltPref.Lyr(9).DispCol.R, DfltPref.Lyr(9).DispCol.G, DfltPref.Lyr(9).DispCol.B)
        CopyDispColor(9, BtnLyrDispSilkT.BackColor)
        ' Index 10 is skipped after SilkT as well.
        BtnLyrDispAsyT.BackColor = Color.FromArgb(DfltPref.Lyr(11).DispCol.A, DfltPref.Lyr(11).DispCol.R, DfltPref.Lyr(11).DispCol.G, DfltPref.Lyr(11).DispCol.B)
        CopyDispColor(11, BtnLyrDispAsyT.BackColor)
        BtnLyrDispAsyB.BackColor = Color.FromArgb(DfltPref.Lyr(12).DispCol.A, DfltPref.Lyr(12).DispCol.R, DfltPref.Lyr(12).DispCol.G, DfltPref.Lyr(12).DispCol.B)
        CopyDispColor(12, BtnLyrDispAsyB.BackColor)
        BtnLyrDispCY.BackColor = Color.FromArgb(DfltPref.Lyr(13).DispCol.A, DfltPref.Lyr(13).DispCol.R, DfltPref.Lyr(13).DispCol.G, DfltPref.Lyr(13).DispCol.B)
        CopyDispColor(13, BtnLyrDispCY.BackColor)
        BtnLyrDisp3D.BackColor = Color.FromArgb(DfltPref.Lyr(14).DispCol.A, DfltPref.Lyr(14).DispCol.R, DfltPref.Lyr(14).DispCol.G, DfltPref.Lyr(14).DispCol.B)
        CopyDispColor(14, BtnLyrDisp3D.BackColor)
        BtnLyrDispKT.BackColor = Color.FromArgb(DfltPref.Lyr(15).DispCol.A, DfltPref.Lyr(15).DispCol.R, DfltPref.Lyr(15).DispCol.G, DfltPref.Lyr(15).DispCol.B)
        CopyDispColor(15, BtnLyrDispKT.BackColor)
        BtnLyrDispKI.BackColor = Color.FromArgb(DfltPref.Lyr(16).DispCol.A, DfltPref.Lyr(16).DispCol.R, DfltPref.Lyr(16).DispCol.G, DfltPref.Lyr(16).DispCol.B)
        CopyDispColor(16, BtnLyrDispKI.BackColor)
        BtnLyrDispKB.BackColor = Color.FromArgb(DfltPref.Lyr(17).DispCol.A, DfltPref.Lyr(17).DispCol.R, DfltPref.Lyr(17).DispCol.G, DfltPref.Lyr(17).DispCol.B)
        CopyDispColor(17, BtnLyrDispKB.BackColor)
        ' Index 18 is skipped before BG, so the display restore touches 21 of the 25 indices from
        ' 0 to 24.
        BtnLyrDispBG.BackColor = Color.FromArgb(DfltPref.Lyr(19).DispCol.A, DfltPref.Lyr(19).DispCol.R, DfltPref.Lyr(19).DispCol.G, DfltPref.Lyr(19).DispCol.B)
        CopyDispColor(19, BtnLyrDispBG.BackColor)
        ' HiLt (index 20) appears only on the display side. The Ptr restore and the copy handler
        ' have no matching entry for it.
        BtnLyrDispHiLt.BackColor = Color.FromArgb(DfltPref.Lyr(20).DispCol.A, DfltPref.Lyr(20).DispCol.R, DfltPref.Lyr(20).DispCol.G, DfltPref.Lyr(20).DispCol.B)
        CopyDispColor(20, BtnLyrDispHiLt.BackColor)
        BtnLyrDispComp.BackColor = Color.FromArgb(DfltPref.Lyr(21).DispCol.A, DfltPref.Lyr(21).DispCol.R, DfltPref.Lyr(21).DispCol.G, DfltPref.Lyr(21).DispCol.B)
        CopyDispColor(21, BtnLyrDispComp.BackColor)
        BtnLyrDispGoal.BackColor = Color.FromArgb(DfltPref.Lyr(22).DispCol.A, DfltPref.Lyr(22).DispCol.R, DfltPref.Lyr(22).DispCol.G, DfltPref.Lyr(22).DispCol.B)
        CopyDispColor(22, BtnLyrDispGoal.BackColor)
        BtnLyrDispDimens.BackColor = Color.FromArgb(DfltPref.Lyr(23).DispCol.A, DfltPref.Lyr(23).DispCol.R, DfltPref.Lyr(23).DispCol.G, DfltPref.Lyr(23).DispCol.B)
        CopyDispColor(23, BtnLyrDispDimens.BackColor)
        BtnLyrDispPinNo.BackColor = Color.FromArgb(DfltPref.Lyr(24).DispCol.A, DfltPref.Lyr(24).DispCol.R, DfltPref.Lyr(24).DispCol.G, DfltPref.Lyr(24).DispCol.B)
        CopyDispColor(24, BtnLyrDispPinNo.BackColor)
    End Sub

    ''' <summary>
    ''' Works like the display restore but reads and writes PtrCol. This list leaves out 8, 10 and
    ''' 18, and also 20, which has no Ptr button. As a result, IntrmPref.Lyr(20).PtrCol is not reset
    ''' by this button. InputChanged is not called here either.
    ''' </summary>
    Private Sub BtnLyrRestorePtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrRestorePtr.Click
        ' The alpha channel is carried over too, so a default that is not fully opaque stays that
        ' way after a restore.
        BtnLyrPtrPadT.BackColor = Color.FromArgb(DfltPref.Lyr(0).PtrCol.A, DfltPref.Lyr(0).PtrCol.R, DfltPref.Lyr(0).PtrCol.G, DfltPref.Lyr(0).PtrCol.B)
        CopyPtrColor(0, BtnLyrPtrPadT.BackColor)
        BtnLyrPtrPadIP.BackColor = Color.FromArgb(DfltPref.Lyr(1).PtrCol.A, DfltPref.Lyr(1).PtrCol.R, DfltPref.Lyr(1).PtrCol.G, DfltPref.Lyr(1).PtrCol.B)
        CopyPtrColor(1, BtnLyrPtrPadIP.BackColor)
        BtnLyrPtrPadAP.BackColor = Color.FromArgb(DfltPref.Lyr(2).PtrCol.A, DfltPref.Lyr(2).PtrCol.R, DfltPref.Lyr(2).PtrCol.G, DfltPref.Lyr(2).PtrCol.B)
        CopyPtrColor(2, BtnLyrPtrPadAP.BackColor)
        BtnLyrPtrPadTh.BackColor = Color.FromArgb(DfltPref.Lyr(3).PtrCol.A, DfltPref.Lyr(3).PtrCol.R, DfltPref.Lyr(3).PtrCol.G, DfltPref.Lyr(3).PtrCol.B)
        CopyPtrColor(3, BtnLyrPtrPadTh.BackColor)
        BtnLyrPtrPadB.BackColor = Color.FromArgb(DfltPref.Lyr(4).PtrCol.A, DfltPref.Lyr(4).PtrCol.R, DfltPref.Lyr(4).PtrCol.G, DfltPref.Lyr(4).PtrCol.B)
        CopyPtrColor(4, BtnLyrPtrPadB.BackColor)
        BtnLyrPtrSMT.BackColor = Color.FromArgb(DfltPref.Lyr(5).PtrCol.A, DfltPref.Lyr(5).PtrCol.R, DfltPref.Lyr(5).PtrCol.G, DfltPref.Lyr(5).PtrCol.B)
        CopyPtrColor(5, BtnLyrPtrSMT.BackColor)
        BtnLyrPtrSMB.BackColor = Color.FromArgb(DfltPref.Lyr(6).PtrCol.A, DfltPref.Lyr(6).PtrCol.R, DfltPref.Lyr(6).PtrCol.G, DfltPref.Lyr(6).PtrCol.B)
        CopyPtrColor(6, BtnLyrPtrSMB.BackColor)
        BtnLyrPtrPMT.BackColor = Color.FromArgb(DfltPref.Lyr(7).PtrCol.A, DfltPref.Lyr(7).PtrCol.R, DfltPref.Lyr(7).PtrCol.G, DfltPref.Lyr(7).PtrCol.B)
        CopyPtrColor(7, BtnLyrPtrPMT.BackColor)
        BtnLyrPtrSilkT.BackColor = Color.FromArgb(DfltPref.Lyr(9).PtrCol.A, DfltPref.Lyr(9).PtrCol.R, DfltPref.Lyr(9).PtrCol.G, DfltPref.Lyr(9).PtrCol.B)
        CopyPtrColor(9, BtnLyrPtrSilkT.BackColor)
        BtnLyrPtrAsyT.BackColor = Color.FromArgb(DfltPref.Lyr(11).PtrCol.A, DfltPref.Lyr(11).PtrCol.R, DfltPref.Lyr(11).PtrCol.G, DfltPref.Lyr(11).PtrCol.B)
        CopyPtrColor(11, BtnLyrPtrAsyT.BackColor)
        BtnLyrPtrAsyB.BackColor = Color.FromArgb(DfltPref.Lyr(12).PtrCol.A, DfltPref.Lyr(12).PtrCol.R, DfltPref.Lyr(12).PtrCol.G, DfltPref.Lyr(12).PtrCol.B)
        CopyPtrColor(12, BtnLyrPtrAsyB.BackColor)
        BtnLyrPtrCY.BackColor = Color.FromArgb(DfltPref.Lyr(13).PtrCol.A, DfltPref.Lyr(13).PtrCol.R, DfltPref.Lyr(13).PtrCol.G, DfltPref.Lyr(13).PtrCol.B)
        CopyPtrColor(13, BtnLyrPtrCY.BackColor)
        BtnLyrPtr3D.BackColor = Color.FromArgb(DfltPref.Lyr(14).PtrCol.A, DfltPref.Lyr(14).PtrCol.R, DfltPref.Lyr(14).PtrCol.G, DfltPref.Lyr(14).PtrCol.B)
        CopyPtrColor(14, BtnLyrPtr3D.BackColor)
        BtnLyrPtrKT.BackColor = Color.FromArgb(DfltPref.Lyr(15).PtrCol.A, DfltPref.Lyr(15).PtrCol.R, DfltPref.Lyr(15).PtrCol.G, DfltPref.Lyr(15).PtrCol.B)
        CopyPtrColor(15, BtnLyrPtrKT.BackColor)
        BtnLyrPtrKI.BackColor = Color.FromArgb(DfltPref.Lyr(16).PtrCol.A, DfltPref.Lyr(16).PtrCol.R, DfltPref.Lyr(16).PtrCol.G, DfltPref.Lyr(16).PtrCol.B)
        CopyPtrColor(16, BtnLyrPtrKI.BackColor)
        BtnLyrPtrKB.BackColor = Color.FromArgb(DfltPref.Lyr(17).PtrCol.A, DfltPref.Lyr(17).PtrCol.R, DfltPref.Lyr(17).PtrCol.G, DfltPref.Lyr(17).PtrCol.B)
        CopyPtrColor(17, BtnLyrPtrKB.BackColor)
        ' Index 19 is followed directly by 21 here because no HiLt Ptr button exists.
        BtnLyrPtrBG.BackColor = Color.FromArgb(DfltPref.Lyr(19).PtrCol.A, DfltPref.Lyr(19).PtrCol.R, DfltPref.Lyr(19).PtrCol.G, DfltPref.Lyr(19).PtrCol.B)
        CopyPtrColor(19, BtnLyrPtrBG.BackColor)
        BtnLyrPtrComp.BackColor = Color.FromArgb(DfltPref.Lyr(21).PtrCol.A, DfltPref.Lyr(21).PtrCol.R, DfltPref.Lyr(21).PtrCol.G, DfltPref.Lyr(21).PtrCol.B)
        CopyPtrColor(21, BtnLyrPtrComp.BackColor)
        BtnLyrPtrGoal.BackColor = Color.FromArgb(DfltPref.Lyr(22).PtrCol.A, DfltPref.Lyr(22).PtrCol.R, DfltPref.Lyr(22).PtrCol.G, DfltPref.Lyr(22).PtrCol.B)
        CopyPtrColor(22, BtnLyrPtrGoal.BackColor)
        BtnLyrPtrDimens.BackColor = Color.FromArgb(DfltPref.Lyr(23).PtrCol.A, DfltPref.Lyr(23).PtrCol.R, DfltPref.Lyr(23).PtrCol.G, DfltPref.Lyr(23).PtrCol.B)
        CopyPtrColor(23, BtnLyrPtrDimens.BackColor)
        ' Index 24 is the last one handled, the same upper bound as the display restore.
        BtnLyrPtrPinNo.BackColor = Color.FromArgb(DfltPref.Lyr(24).PtrCol.A, DfltPref.Lyr(24).PtrCol.R, DfltPref.Lyr(24).PtrCol.G, DfltPref.Lyr(24).PtrCol.B)
        CopyPtrColor(24, BtnLyrPtrPinNo.BackColor)
    End Sub

    ''' <summary>
    ''' Sets every Ptr colour to its display counterpart. The source is the display button's
    ''' BackColor, not IntrmPref's DispCol, so whatever the buttons currently show is what gets
    ''' copied. Layer 20 has no Ptr button and is not copied. The DispCol side is only read, never
    ''' written.
    ''' </summary>
    Private Sub BtnLyrCopyDisp2Ptr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrCopyDisp2Ptr.Click
        ' Color is a value type, so the Ptr button receives its own copy, and later edits to the
        ' display button do not carry over to it.
        BtnLyrPtrPadT.BackColor = BtnLyrDispPadT.BackColor
        ' Each CopyPtrColor index must match the pairing used in BtnLyrRestorePtr_Click, so that a
        ' copy and a restore address the same layer.
        CopyPtrColor(0, BtnLyrPtrPadT.BackColor)
        BtnLyrPtrPadIP.BackColor = BtnLyrDispPadIP.BackColor
        CopyPtrColor(1, BtnLyrPtrPadIP.BackColor)
        BtnLyrPtrPadAP.BackColor = BtnLyrDispPadAP.BackColor
        CopyPtrColor(2, BtnLyrPtrPadAP.BackColor)
        BtnLyrPtrPadTh.BackColor = BtnLyrDispPadTh.BackColor
        CopyPtrColor(3, BtnLyrPtrPadTh.BackColor)
        BtnLyrPtrPadB.BackColor = BtnLyrDispPadB.BackColor
        CopyPtrColor(4, BtnLyrPtrPadB.BackColor)
        BtnLyrPtrSMT.BackColor = BtnLyrDispSMT.BackColor
        CopyPtrColor(5, BtnLyrPtrSMT.BackColor)
        BtnLyrPtrSMB.BackColor = BtnLyrDispSMB.BackColor
        CopyPtrColor(6, BtnLyrPtrSMB.BackColor)
        BtnLyrPtrPMT.BackColor = BtnLyrDispPMT.BackColor
        CopyPtrColor(7, BtnLyrPtrPMT.BackColor)
        BtnLyrPtrSilkT.BackColor = BtnLyrDispSilkT.BackColor
        ' Indices 8 and 10 are skipped here, matching the two restore handlers.
        CopyPtrColor(9, BtnLyrPtrSilkT.BackColor)
        BtnLyrPtrAsyT.BackColor = BtnLyrDispAsyT.BackColor
        CopyPtrColor(11, BtnLyrPtrAsyT.BackColor)
        BtnLyrPtrAsyB.BackColor = BtnLyrDispAsyB.BackColor
        CopyPtrColor(12, BtnLyrPtrAsyB.BackColor)
        BtnLyrPtrCY.BackColor = BtnLyrDispCY.BackColor
        CopyPtrColor(13, BtnLyrPtrCY.BackColor)
        BtnLyrPtr3D.BackColor = BtnLyrDisp3D.BackColor
        CopyPtrColor(14, BtnLyrPtr3D.BackColor)
        BtnLyrPtrKT.BackColor = BtnLyrDispKT.BackColor
        CopyPtrColor(15, BtnLyrPtrKT.BackColor)
        BtnLyrPtrKI.BackColor = BtnLyrDispKI.BackColor
        CopyPtrColor(16, BtnLyrPtrKI.BackColor)
        BtnLyrPtrKB.BackColor = BtnLyrDispKB.BackColor
        CopyPtrColor(17, BtnLyrPtrKB.BackColor)
        BtnLyrPtrBG.BackColor = BtnLyrDispBG.BackColor
        ' Index 20 is skipped between 19 and 21 because HiLt has no Ptr side.
        CopyPtrColor(19, BtnLyrPtrBG.BackColor)
        BtnLyrPtrComp.BackColor = BtnLyrDispComp.BackColor
        CopyPtrColor(21, BtnLyrPtrComp.BackColor)
        BtnLyrPtrGoal.BackColor = BtnLyrDispGoal.BackColor
        CopyPtrColor(22, BtnLyrPtrGoal.BackColor)
        BtnLyrPtrDimens.BackColor = BtnLyrDispDimens.BackColor
        CopyPtrColor(23, BtnLyrPtrDimens.BackColor)
        BtnLyrPtrPinNo.BackColor = BtnLyrDispPinNo.BackColor
        CopyPtrColor(24, BtnLyrPtrPinNo.BackColor)
    End Sub

    ''' <summary>
    ''' Writes a System.Drawing.Color into IntrmPref.Lyr(i).DispCol one channel at a time. Inside
    ''' this method the parameter named Color hides the Color type, so Color.A reads the argument's
    ''' alpha. For example, Color.FromArgb(255, 200, 40, 40) stores A=255, R=200, G=40 and B=40.
    ''' Nothing checks i, so it has to be a valid index into Lyr.
    ''' </summary>
    Private Sub CopyDispColor(ByVal i As Int32, ByVal Color As System.Drawing.Color)
        ' All four channels are stored, including alpha, so the layer's colour can be rebuilt with
        ' Color.FromArgb in the same A, R, G, B order that the restore handlers use.
        IntrmPref.Lyr(i).DispCol.A = Color.A
        IntrmPref.Lyr(i).DispCol.R = Color.R
        IntrmPref.Lyr(i).DispCol.G = Color.G
        IntrmPref.Lyr(i).DispCol.B = Color.B
    End Sub

    ''' <summary>
    ''' The Ptr counterpart of CopyDispColor: it writes IntrmPref.Lyr(i).PtrCol, the Color parameter
    ''' likewise hides the type, and i is unchecked here too.
    ''' </summary>
    Private Sub CopyPtrColor(ByVal i As Int32, ByVal Color As System.Drawing.Color)
        ' Only PtrCol is written, so a layer's display colour is unaffected by a Ptr restore or a
        ' copy.
        IntrmPref.Lyr(i).PtrCol.A = Color.A
        IntrmPref.Lyr(i).PtrCol.R = Color.R
        IntrmPref.Lyr(i).PtrCol.G = Color.G
        IntrmPref.Lyr(i).PtrCol.B = Color.B
    End Sub

    ''' <summary>
    ''' Opens ColorDialog1 on this button's current colour and applies the pick to layer 0's display
    ''' colour. If the dialog is accepted, InputChanged runs first, then the BackColor changes, and
    ''' UpdateDispCol(0) is called last, after the new colour is already on the button.
    ''' </summary>
    Private Sub BtnLyrDispPadT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPadT.Click
        ' All colour buttons share one ColorDialog1, so it is reseeded on every click. Without
        ' this, the dialog would open on the colour picked for the previous button.
        ColorDialog1.Color = BtnLyrDispPadT.BackColor
        ' The test is against Cancel rather than for OK, so any other dialog result counts as
        ' acceptance. A cancelled dialog changes nothing and does not call InputChanged.
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPadT.BackColor = ColorDialog1.Color
            ' Index 0 is the same Lyr entry the restore handlers pair with BtnLyrDispPadT.
            UpdateDispCol(0)
        End If
    End Sub

    ''' <summary>
    ''' The Ptr twin of the handler above. It follows the same dialog flow, but the chosen colour
    ''' goes through UpdatePtrCol for layer 0.
    ''' </summary>
    Private Sub BtnLyrPtrPadT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPadT.Click
        ColorDialog1.Color = BtnLyrPtrPadT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPadT.BackColor = ColorDialog1.Color
            ' This is the only path in this handler that updates layer 0's Ptr colour from a
            ' manual pick. A later Disp-to-Ptr copy or Ptr restore will overwrite it.
            UpdatePtrCol(0)
        End If
    End Sub

    ''' <summary>
    ''' Layer 1, display side. This index must agree with the one BtnLyrRestoreDisp_Click passes to
    ''' CopyDispColor for this button, or a manual edit and a restore would target different layers.
    ''' </summary>
    Private Sub BtnLyrDispPadIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPadIP.Click
        ColorDialog1.Color = BtnLyrDispPadIP.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPadIP.BackColor = ColorDialog1.Color
            UpdateDispCol(1)
        End If
    End Sub

    ''' <summary>
    ''' Layer 1, Ptr side. The update is passed index 1, the same index the copy handler uses for
    ''' BtnLyrPtrPadIP.
    ''' </summary>
    Private Sub BtnLyrPtrPadIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPadIP.Click
        ColorDialog1.Color = BtnLyrPtrPadIP.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPadIP.BackColor = ColorDialog1.Color
            UpdatePtrCol(1)
        End If
    End Sub

    ''' <summary>
    ''' Layer 2, display side. The sequence is the same: seed the dialog, accept anything but
    ''' Cancel, flag the change, repaint, update index 2.
    ''' </summary>
    Private Sub BtnLyrDispPadAP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPadAP.Click
        ColorDialog1.Color = BtnLyrDispPadAP.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPadAP.BackColor = ColorDialog1.Color
            UpdateDispCol(2)
        End If
    End Sub

    ''' <summary>
    ''' Layer 2, Ptr side. Cancelling leaves both the button and layer 2's stored Ptr colour as they
    ''' were.
    ''' </summary>
    Private Sub BtnLyrPtrPadAP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPadAP.Click
        ColorDialog1.Color = BtnLyrPtrPadAP.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPadAP.BackColor = ColorDialog1.Color
            UpdatePtrCol(2)
        End If
    End Sub

    ''' <summary>
    ''' Layer 3, display side.
    ''' </summary>
    Private Sub BtnLyrDispPadTh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPadTh.Click
        ColorDialog1.Color = BtnLyrDispPadTh.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPadTh.BackColor = ColorDialog1.Color
            UpdateDispCol(3)
        End If
    End Sub

    ''' <summary>
    ''' Layer 3, Ptr side. The dialog opens on this button's own colour, not on the display colour
    ''' of the same layer.
    ''' </summary>
    Private Sub BtnLyrPtrPadTh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPadTh.Click
        ColorDialog1.Color = BtnLyrPtrPadTh.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPadTh.BackColor = ColorDialog1.Color
            UpdatePtrCol(3)
        End If
    End Sub

    ''' <summary>
    ''' Layer 4, display side.
    ''' </summary>
    Private Sub BtnLyrDispPadB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPadB.Click
        ColorDialog1.Color = BtnLyrDispPadB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPadB.BackColor = ColorDialog1.Color
            UpdateDispCol(4)
        End If
    End Sub

    ''' <summary>
    ''' Layer 4, Ptr side. It is paired by index with BtnLyrDispPadB in the copy handler.
    ''' </summary>
    Private Sub BtnLyrPtrPadB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPadB.Click
        ColorDialog1.Color = BtnLyrPtrPadB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPadB.BackColor = ColorDialog1.Color
            UpdatePtrCol(4)
        End If
    End Sub

    ''' <summary>
    ''' Layer 5, display side.
    ''' </summary>
    Private Sub BtnLyrDispSMT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispSMT.Click
        ColorDialog1.Color = BtnLyrDispSMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispSMT.BackColor = ColorDialog1.Color
            UpdateDispCol(5)
        End If
    End Sub

    ''' <summary>
    ''' Layer 5, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrSMT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrSMT.Click
        ColorDialog1.Color = BtnLyrPtrSMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrSMT.BackColor = ColorDialog1.Color
            UpdatePtrCol(5)
        End If
    End Sub

    ''' <summary>
    ''' Layer 6, display side.
    ''' </summary>
    Private Sub BtnLyrDispSMB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispSMB.Click
        ColorDialog1.Color = BtnLyrDispSMB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispSMB.BackColor = ColorDialog1.Color
            UpdateDispCol(6)
        End If
    End Sub

    ''' <summary>
    ''' Layer 6, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrSMB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrSMB.Click
        ColorDialog1.Color = BtnLyrPtrSMB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrSMB.BackColor = ColorDialog1.Color
            UpdatePtrCol(6)
        End If
    End Sub

    ''' <summary>
    ''' Layer 7, display side. After this, the handler indices jump to 9, following the same gap at
    ''' index 8 seen in the restore handlers.
    ''' </summary>
    Private Sub BtnLyrDispPMT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPMT.Click
        ColorDialog1.Color = BtnLyrDispPMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPMT.BackColor = ColorDialog1.Color
            UpdateDispCol(7)
        End If
    End Sub

    ''' <summary>
    ''' Layer 7, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrPMT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPMT.Click
        ColorDialog1.Color = BtnLyrPtrPMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPMT.BackColor = ColorDialog1.Color
            UpdatePtrCol(7)
        End If
    End Sub

    ''' <summary>
    ''' Layer 9, display side. The index passed is 9, not 8, matching the Lyr entry the restore uses
    ''' for SilkT.
    ''' </summary>
    Private Sub BtnLyrDispSilkT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispSilkT.Click
        ColorDialog1.Color = BtnLyrDispSilkT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispSilkT.BackColor = ColorDialog1.Color
            UpdateDispCol(9)
        End If
    End Sub

    ''' <summary>
    ''' Layer 9, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrSilkT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrSilkT.Click
        ColorDialog1.Color = BtnLyrPtrSilkT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrSilkT.BackColor = ColorDialog1.Color
            UpdatePtrCol(9)
        End If
    End Sub

    ''' <summary>
    ''' Layer 11, display side. Index 10 is skipped, just as in the restore and copy lists.
    ''' </summary>
    Private Sub BtnLyrDispAsyT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispAsyT.Click
        ColorDialog1.Color = BtnLyrDispAsyT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispAsyT.BackColor = ColorDialog1.Color
            UpdateDispCol(11)
        End If
    End Sub

    ''' <summary>
    ''' Layer 11, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrAsyT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrAsyT.Click
        ColorDialog1.Color = BtnLyrPtrAsyT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrAsyT.BackColor = ColorDialog1.Color
            UpdatePtrCol(11)
        End If
    End Sub

    ''' <summary>
    ''' Layer 12, display side.
    ''' </summary>
    Private Sub BtnLyrDispAsyB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispAsyB.Click
        ColorDialog1.Color = BtnLyrDispAsyB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispAsyB.BackColor = ColorDialog1.Color
            UpdateDispCol(12)
        End If
    End Sub

    ''' <summary>
    ''' Layer 12, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrAsyB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrAsyB.Click
        ColorDialog1.Color = BtnLyrPtrAsyB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrAsyB.BackColor = ColorDialog1.Color
            UpdatePtrCol(12)
        End If
    End Sub

    ''' <summary>
    ''' Layer 13, display side.
    ''' </summary>
    Private Sub BtnLyrDispCY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispCY.Click
        ColorDialog1.Color = BtnLyrDispCY.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispCY.BackColor = ColorDialog1.Color
            UpdateDispCol(13)
        End If
    End Sub

    ''' <summary>
    ''' Layer 13, Ptr side.
    ''' </summary>
    Private Sub BtnLyrPtrCY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrCY.Click
        ColorDialog1.Color = BtnLyrPtrCY.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrCY.BackColor = ColorDialog1.Color
            UpdatePtrCol(13)
        End If
    End Sub

    ''' <summary>
    ''' Layer 14, display side. InputChanged is called before the new colour is applied, and only
    ''' when the dialog was not cancelled.
    ''' </summary>
    Private Sub BtnLyrDisp3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDisp3D.Click
        ColorDialog1.Color = BtnLyrDisp3D.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDisp3D.BackColor = ColorDialog1.Color
            UpdateDispCol(14)
        End If
    End Sub

    ''' <summary>
    ''' Layer 14, Ptr side. It uses the same index the restore and copy handlers pair with
    ''' BtnLyrPtr3D.
    ''' </summary>
    Private Sub BtnLyrPtr3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtr3D.Click
        ColorDialog1.Color = BtnLyrPtr3D.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtr3D.BackColor = ColorDialog1.Color
            UpdatePtrCol(14)
        End If
    End Sub

#End Region
End Class
