' Copies stored component dimensions back into the numeric input boxes of the component panels, so
' each box shows the value formatted by mm_n_2CurUnit_str in the document's unit. ConvCompInp_txt
' only reads ThisDoc.Comp and ThisDoc.Unit and only writes control Text, so data moves one way,
' from the model to the display. A box is rewritten only when its current text passes IsNumeric,
' so blank or non-numeric boxes are left as they are. Several boxes on different panels read the
' same stored field, so when they hold numbers they end up showing the same figure.
Imports System.Drawing.Imaging
Imports Microsoft.Office.Interop
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A box's current text only decides whether the box is rewritten. Its number is thrown away
    ''' and replaced with the stored value, so anything typed but not yet saved into ThisDoc.Comp is
    ''' overwritten. Every line formats with ThisDoc.Unit as it stands at the time of the call, so
    ''' the boxes show whatever unit that field names when this runs.
    ''' </summary>
    Private Sub ConvCompInp_txt()
        ' Example of the gate: a box holding "2.54" passes IsNumeric and receives PitchRow
        ' formatted in the current unit, while a box holding "" or "n/a" fails and keeps its text.
        ' PitchRow and PitchCol are read as plain values with no nom member.
        If IsNumeric(TxtBxGenericRowPitch.Text) Then TxtBxGenericRowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericPosPitch.Text) Then TxtBxGenericPosPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        ' W1.nom feeds this offset box, and later also TxtBxAlign and TxtBxW1nom, so all three
        ' show the same number.
        If IsNumeric(TxtBxGenericPosOffset.Text) Then TxtBxGenericPosOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
        ' d2.nom is the source for this box and also for TxtBxCompWireDia, CboBxMtgHdwrSize and
        ' TxtBxd2NomTol.
        If IsNumeric(TxtBxGenericd.Text) Then TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        ' H1.nom is shown again further down in TxtBxHnom.
        If IsNumeric(TxtBxGenericH.Text) Then TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.nom, ThisDoc.Unit)
        ' A.nom and B.nom reappear in TxtBxANomTol and TxtBxBNomTol, so the generic boxes and the
        ' tolerance boxes stay in step.
        If IsNumeric(TxtBxGenericA.Text) Then TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericB.Text) Then TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericBa.Text) Then TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericAb.Text) Then TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericMA.Text) Then TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericMB.Text) Then TxtBxGenericMB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MB.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericM1a.Text) Then TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericM1b.Text) Then TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericMd.Text) Then TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)
        ' Of the K-series nominal values, K1a.nom is reused later for TxtBxMtgKeepoutDia.
        If IsNumeric(TxtBxGenericKA.Text) Then TxtBxGenericKA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KA.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericKB.Text) Then TxtBxGenericKB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.KB.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericK1a.Text) Then TxtBxGenericK1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericK1b.Text) Then TxtBxGenericK1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1b.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericKd1.Text) Then TxtBxGenericKd1.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxGenericKd2.Text) Then TxtBxGenericKd2.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Kd2.nom, ThisDoc.Unit)
        ' The wire diameter box has no field of its own and takes d2.nom, the same value as
        ' TxtBxGenericd.
        If IsNumeric(TxtBxCompWireDia.Text) Then TxtBxCompWireDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        ' The alignment box takes W1.nom, the same value as TxtBxGenericPosOffset.
        If IsNumeric(TxtBxAlign.Text) Then TxtBxAlign.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
        ' This is a nested single-line If. The size combo is rewritten only when SelectedIndex is
        ' exactly 0 and its text is numeric. With any other selection, including -1 when nothing
        ' is selected, the combo keeps its text, even a numeric one. When it is rewritten it shows
        ' d2.nom.
        If CboBxMtgHdwrType.SelectedIndex = 0 Then If IsNumeric(CboBxMtgHdwrSize.Text) Then CboBxMtgHdwrSize.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        ' Hole.nom and D1.nom fill the mounting diameter boxes. D1.nom is also shown later in
        ' TxtBxD1NomTol.
        If IsNumeric(TxtBxMtgHdwrDia.Text) Then TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Hole.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxMtgAppDia.Text) Then TxtBxMtgAppDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
        ' The keepout diameter takes K1a.nom, the same value as TxtBxGenericK1a.
        If IsNumeric(TxtBxMtgKeepoutDia.Text) Then TxtBxMtgKeepoutDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
        ' The SatVia values come from ThisDoc.Comp.Misc instead of Dimens. They are plain numbers
        ' with no nom, min or max members.
        If IsNumeric(TxtBxMtgSatViaDia.Text) Then TxtBxMtgSatViaDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Hole, ThisDoc.Unit)
        If IsNumeric(TxtBxMtgSatViaOffset.Text) Then TxtBxMtgSatViaOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Offset, ThisDoc.Unit)
        ' These boxes take the same PitchRow and PitchCol values as the two generic pitch boxes at
        ' the top.
        If IsNumeric(TxtBx_GARowPitch.Text) Then TxtBx_GARowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        If IsNumeric(TxtBx_GAColPitch.Text) Then TxtBx_GAColPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        ' Ball.nom is the only ball value shown. There are no ball limit or tolerance boxes in
        ' this routine.
        If IsNumeric(TxtBxBGABall.Text) Then TxtBxBGABall.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ball.nom, ThisDoc.Unit)
        ' Pitch and PullBack are single values on Dimens, read directly rather than through nom.
        If IsNumeric(TxtBxPitch.Text) Then TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        If IsNumeric(TxtBxPullBk.Text) Then TxtBxPullBk.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PullBack, ThisDoc.Unit)
        ' From here to the h2 max box, most boxes take the min and max limits of a dimension.
        ' TxtBxLnom, TxtBxSnom and TxtBxTCnom are the exceptions and show nominal values. L1.nom
        ' and S1.nom are shown again in TxtBxL1NomTol and TxtBxS1NomTol.
        If IsNumeric(TxtBxLnom.Text) Then TxtBxLnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxL1min.Text) Then TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        If IsNumeric(TxtBxL1max.Text) Then TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxL2min.Text) Then TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
        If IsNumeric(TxtBxL2max.Text) Then TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
        If IsNumeric(TxtBxSnom.Text) Then TxtBxSnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxS1min.Text) Then TxtBxS1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.min, ThisDoc.Unit)
        If IsNumeric(TxtBxS1max.Text) Then TxtBxS1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxS2min.Text) Then TxtBxS2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.min, ThisDoc.Unit)
        If IsNumeric(TxtBxS2max.Text) Then TxtBxS2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Unit)
        ' TC has only a nominal value here. T1 and T2 get both limits.
        If IsNumeric(TxtBxTCnom.Text) Then TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxT1min.Text) Then TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        If IsNumeric(TxtBxT1max.Text) Then TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxT2min.Text) Then TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        If IsNumeric(TxtBxT2max.Text) Then TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        ' T3 has only a min box in this group. Its tolerance boxes further down cover nom and
        ' minus only.
        If IsNumeric(TxtBxT3min.Text) Then TxtBxT3min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.min, ThisDoc.Unit)
        ' W1 and W2 limits are separate from W1.nom, which fills the offset and alignment boxes
        ' above.
        If IsNumeric(TxtBxW1min.Text) Then TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        If IsNumeric(TxtBxW1max.Text) Then TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxW2min.Text) Then TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        If IsNumeric(TxtBxW2max.Text) Then TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)
        If IsNumeric(TxtBxD1min.Text) Then TxtBxD1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Unit)
        If IsNumeric(TxtBxD1max.Text) Then TxtBxD1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxd2min.Text) Then TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        If IsNumeric(TxtBxd2max.Text) Then TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
        ' TabT and TabW show only their max here. Their nom, minus and plus appear in the
        ' tolerance group.
        If IsNumeric(TxtBxTabTmax.Text) Then TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
        If IsNumeric(TxtBxTabWmax.Text) Then TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
        ' TabF and TabR have only nominal values, and the same values are written again into
        ' TxtBxTabFtNomTol and TxtBxTabRtNomTol.
        If IsNumeric(TxtBxTabFt.Text) Then TxtBxTabFt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxTabRt.Text) Then TxtBxTabRt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
        ' A and B each get min and max here, plus a separate A2 or B2 nominal value from its own
        ' field.
        If IsNumeric(TxtBxAmin.Text) Then TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        If IsNumeric(TxtBxAmax.Text) Then TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        If IsNumeric(TxtBxA2nom.Text) Then TxtBxA2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxBmin.Text) Then TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        If IsNumeric(TxtBxBmax.Text) Then TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        If IsNumeric(TxtBxB2nom.Text) Then TxtBxB2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B2.nom, ThisDoc.Unit)
        ' H1 shows only its max, and K only its min. Their tolerance boxes below mirror this with
        ' H1 plus and K minus.
        If IsNumeric(TxtBxHmax.Text) Then TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        If IsNumeric(TxtBxKmin.Text) Then TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
        ' For the M and h2 boxes, an explicit empty-string test comes before IsNumeric. Because
        ' And does not short-circuit, both tests run. An empty box fails either way and stays
        ' blank instead of being filled from M.min.
        If Not TxtBxMmin.Text = "" And IsNumeric(TxtBxMmin.Text) Then TxtBxMmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.min, ThisDoc.Unit)
        If Not TxtBxMmax.Text = "" And IsNumeric(TxtBxMmax.Text) Then TxtBxMmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.max, ThisDoc.Unit)
        If Not TxtBxh2max.Text = "" And IsNumeric(TxtBxh2max.Text) Then TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
        ' From here on, boxes take each dimension's nominal value and its minus and plus
        ' tolerances. The tolerances go through the same mm_n_2CurUnit_str call as lengths, so
        ' they show in the current unit like any other dimension.
        If IsNumeric(TxtBxL1NomTol.Text) Then TxtBxL1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxL1tolM.Text) Then TxtBxL1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxL1tolP.Text) Then TxtBxL1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxL2nom.Text) Then TxtBxL2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxL2TolM.Text) Then TxtBxL2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxL2TolP.Text) Then TxtBxL2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.plus, ThisDoc.Unit)
        ' S1 and S2 follow the same nom, minus, plus pattern as L1 and L2 above.
        If IsNumeric(TxtBxS1NomTol.Text) Then TxtBxS1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxS1tolM.Text) Then TxtBxS1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxS1tolP.Text) Then TxtBxS1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxS2nom.Text) Then TxtBxS2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxS2TolM.Text) Then TxtBxS2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxS2TolP.Text) Then TxtBxS2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.plus, ThisDoc.Unit)
        ' TC has only a nominal box, the same value already written into TxtBxTCnom.
        If IsNumeric(TxtBxTCNomTol.Text) Then TxtBxTCNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxT1NomTol.Text) Then TxtBxT1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxT1tolM.Text) Then TxtBxT1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxT1tolP.Text) Then TxtBxT1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxT2nom.Text) Then TxtBxT2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxT2tolM.Text) Then TxtBxT2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxT2tolP.Text) Then TxtBxT2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.plus, ThisDoc.Unit)
        ' T3 has nom and minus only, with no plus box.
        If IsNumeric(TxtBxT3nom.Text) Then TxtBxT3nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxT3tolM.Text) Then TxtBxT3tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.minus, ThisDoc.Unit)
        ' W1.nom is written here for the third time, after the generic offset box and the
        ' alignment box.
        If IsNumeric(TxtBxW1nom.Text) Then TxtBxW1nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxW1tolM.Text) Then TxtBxW1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxW1tolP.Text) Then TxtBxW1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxW2NomTol.Text) Then TxtBxW2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxW2TolM.Text) Then TxtBxW2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxW2tolP.Text) Then TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
        ' D1.nom here matches TxtBxMtgAppDia, and d2.nom below matches the generic d, wire
        ' diameter and combo size boxes.
        If IsNumeric(TxtBxD1NomTol.Text) Then TxtBxD1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxD1tolM.Text) Then TxtBxD1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxD1tolP.Text) Then TxtBxD1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxd2NomTol.Text) Then TxtBxd2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxd2tolM.Text) Then TxtBxd2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxd2tolP.Text) Then TxtBxd2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.plus, ThisDoc.Unit)
        ' The tab thickness and width tolerance boxes carry the nom, minus and plus that the limit
        ' group left out.
        If IsNumeric(TxtBxTabTNomTol.Text) Then TxtBxTabTNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxTabTtolM.Text) Then TxtBxTabTtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxTabTtolP.Text) Then TxtBxTabTtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxTabWNomTol.Text) Then TxtBxTabWNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxTabWtolM.Text) Then TxtBxTabWtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxTabWtolP.Text) Then TxtBxTabWtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxTabFtNomTol.Text) Then TxtBxTabFtNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxTabRtNomTol.Text) Then TxtBxTabRtNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
        ' A and B tolerance boxes repeat A.nom and B.nom from TxtBxGenericA and TxtBxGenericB.
        If IsNumeric(TxtBxANomTol.Text) Then TxtBxANomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxAtolM.Text) Then TxtBxAtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxAtolP.Text) Then TxtBxAtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxBNomTol.Text) Then TxtBxBNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxBtolM.Text) Then TxtBxBtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.minus, ThisDoc.Unit)
        If IsNumeric(TxtBxBtolP.Text) Then TxtBxBtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.plus, ThisDoc.Unit)
        ' H1 has nom and plus only, and K has nom and minus only, matching the single limit each
        ' shows above.
        If IsNumeric(TxtBxHnom.Text) Then TxtBxHnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxHtolP.Text) Then TxtBxHtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.plus, ThisDoc.Unit)
        If IsNumeric(TxtBxKNomTol.Text) Then TxtBxKNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.nom, ThisDoc.Unit)
        If IsNumeric(TxtBxKtolM.Text) Then TxtBxKtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.minus, ThisDoc.Unit)
        ' M and h2 use the same explicit empty-string test as their limit boxes, so blank boxes
        ' are never filled.
        If Not TxtBxMNomTol.Text = "" And IsNumeric(TxtBxMNomTol.Text) Then TxtBxMNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.nom, ThisDoc.Unit)
        If Not TxtBxMtolM.Text = "" And IsNumeric(TxtBxMtolM.Text) Then TxtBxMtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.minus, ThisDoc.Unit)
        If Not TxtBxMtolP.Text = "" And IsNumeric(TxtBxMtolP.Text) Then TxtBxMtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.plus, ThisDoc.Unit)
        ' h2 gets nom, minus and plus here, while its limit group above shows only the max.
        If Not TxtBxh2NomTol.Text = "" And IsNumeric(TxtBxh2NomTol.Text) Then TxtBxh2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.nom, ThisDoc.Unit)
        If Not TxtBxh2tolM.Text = "" And IsNumeric(TxtBxh2tolM.Text) Then TxtBxh2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.minus, ThisDoc.Unit)
        If Not TxtBxh2tolP.Text = "" And IsNumeric(TxtBxh2tolP.Text) Then TxtBxh2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.plus, ThisDoc.Unit)
    End Sub
End Class
