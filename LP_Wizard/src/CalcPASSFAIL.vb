' Fills the Calc form's input boxes from the component in ThisDoc.Comp, with one loader per
' package family. Each loader reads the Dimens, Pins and Misc data of that shared component. It
' writes into each box the string that mm_n_2CurUnit_str returns for the stored value and
' ThisDoc.Unit, so the boxes follow the document's unit setting. The loaders differ mainly in
' which boxes they fill, and any box a loader does not write keeps the text it already held. The
' SON, axial and DIPS loaders also set combo boxes, and only the SON and axial loaders call
' ModifyForm.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the pin count and the L1, T1, W1, A, B, H1 and K limits. Pitch is not written here,
    ''' so TxtBxPitch keeps whatever text it had before.
    ''' </summary>
    Private Sub LoadSODComp()
        ' The "0" format prints no decimal places, so a SigPos of 2 appears as "2".
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0") 'Modification for P/N 20 pins

        ' Each min/max box pair is filled from the same Dimens member, so the pair shows the range
        ' of one dimension in the document's unit.
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        ' A and B are written max first and then min; each assignment stands alone, so this order
        ' has no effect on the result.
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Uses the same pattern as the SOD loader, adding pitch and the T2/W2 ranges; K is not loaded
    ''' for this family.
    ''' </summary>
    Private Sub LoadSO_FLComp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)

        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)


    End Sub
    ''' <summary>
    ''' Fills pitch, pin count, the nominal A2 and the L1 and W1 ranges; T1 and K are not written,
    ''' so those boxes keep their earlier text.
    ''' </summary>
    Private Sub LoadSOJComp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        ' A2 is read only at its nominal value, so a single box holds it instead of a min/max
        ' pair.
        TxtBxA2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A2.nom, ThisDoc.Unit)
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Before filling text boxes, this loader brings the pull-back check box, the thermal-tab check
    ''' box and the lead-shape combo in line with Misc.
    ''' </summary>
    Private Sub LoadSONComp()
        ChkBxPullBk.Checked = ThisDoc.Comp.Misc.PullBack
        ' ModifyForm runs only when the tab check box actually changes state, so reloading a
        ' component with the same tab setting leaves the layout alone. The check box already holds
        ' its new value when ModifyForm is called.
        If ChkBxTab.Checked <> ThisDoc.Comp.Misc.hasThermalTab Then
            ChkBxTab.Checked = ThisDoc.Comp.Misc.hasThermalTab
            ModifyForm()
        End If

        ' Only LeadShp = 3 selects combo entry 1; every other value, for example 0 or 2, selects
        ' entry 0.
        Dim int As Int32 = ThisDoc.Comp.Misc.LeadShp
        If int = 3 Then
            CboBxComp1.SelectedIndex = 1
        Else : CboBxComp1.SelectedIndex = 0
        End If

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        ' The pull-back distance is written whatever the PullBack flag set above says.
        TxtBxPullBk.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PullBack, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)

        ' Tab sizes are filled only when the component has a thermal tab. Otherwise the four tab
        ' boxes are cleared, so values left from a previously loaded component do not linger.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
            TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
            TxtBxTabFt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
            TxtBxTabRt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
        Else
            TxtBxTabTmax.Text = ""
            TxtBxTabWmax.Text = ""
            TxtBxTabFt.Text = ""
            TxtBxTabRt.Text = ""
        End If

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Fills the same fields as the SOD loader, with pitch added.
    ''' </summary>
    Private Sub LoadSOT23Comp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Writes pitch and the L1, T1, W1, W2, A, B, H1 and K limits; unlike the loaders around it, it
    ''' leaves TxtBxPinPkg as it was.
    ''' </summary>
    Private Sub LoadSOT143Comp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)

        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Fills the same fields as the SOT143 loader, plus the pin count.
    ''' </summary>
    Private Sub LoadSOT223Comp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub
    ''' <summary>
    ''' The form layout is rebuilt before any value is loaded, and then the family, body and mount
    ''' combos are chosen from the component before the dimension boxes are filled.
    ''' </summary>
    Private Sub LoadAxialComp()

        'ONLY TxtBxT1min needs to be set later when JEDEC Pkg data
        AltInpIndx = 0
        ' ModifyForm runs with AltInpIndx already at 0 and before any combo or text box below is
        ' set.
        ModifyForm()
        ' The land prefix picks the family entry. For example, a prefix equal to Family.Dio.AxID
        ' selects index 2, and a prefix matching none of the five listed families selects index 0.
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.CapP.AxID : CboBxCompA.SelectedIndex = 1
            Case Family.Dio.AxID : CboBxCompA.SelectedIndex = 2
            Case Family.Fuse.AxID : CboBxCompA.SelectedIndex = 3
            Case Family.Ind.AxID : CboBxCompA.SelectedIndex = 4
            Case Family.Res.AxID : CboBxCompA.SelectedIndex = 5
            Case Else
                CboBxCompA.SelectedIndex = 0
        End Select
        ' BodyStyle and MountStyle are used directly as list positions, so each must lie within
        ' its combo's items. A ComboBox throws ArgumentOutOfRangeException for an index past its
        ' last item.
        CboBxCompB.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle
        CboBxComp1.SelectedIndex = ThisDoc.Comp.Misc.MountStyle

        ' When the index changes, setting SelectedIndex above raises that combo's
        ' SelectedIndexChanged event, and this happens before any of these boxes is filled.
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxD1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Unit)
        TxtBxD1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' M and h2 are optional here. A value of 0 or less counts as not given and leaves an empty
        ' box instead of a zero.
        If ThisDoc.Comp.Dimens.M.min > 0 Then
            TxtBxMmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.min, ThisDoc.Unit)
        Else : TxtBxMmin.Text = ""
        End If
        If ThisDoc.Comp.Dimens.h2.max > 0 Then
            TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
        Else : TxtBxh2max.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Serves more than one calculation type, as the CalcType test shows. Only the DIP type gets
    ''' the TC nominal, so for the other types TxtBxTCnom keeps its earlier text.
    ''' </summary>
    Private Sub Load_IPComp()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        If CalcType = CompType.DIP Then TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' Unlike in the axial loader, h2.max is written here even when it is 0, so the box can
        ' show a zero.
        TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Selects the lead-shape entry, then fills pitch, pin count, TC and the T1, d2, W1, A, B, H1,
    ''' h2 and K values.
    ''' </summary>
    Private Sub LoadDIPSComp()
        ' LeadShp is used as the list position directly, so it must lie within CboBxCompA's items.
        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.LeadShp '0-Not Formed; 1-Bent; 2-Straight
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)


        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)

        'Load Pass/Fail Dims if needed
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)

        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)

        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    ''' <summary>
    ''' Writes pitch, pin count, TC and the d2, A, B, H1 and K values. No lead length or width boxes
    ''' are written for this family, so those keep their earlier text.
    ''' </summary>
    Private Sub LoadTh_OSCComp()
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)

        ' d2 is loaded as a min/max range, the same as in the DIPS loader.
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)

        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
End Class
