' Fills the wizard form's input controls from the current document's component record, with one
' routine per package family. Each routine reads values from ThisDoc.Comp, turns every dimension
' into display text in the document's unit through mm_n_2CurUnit_str, and writes it to the
' matching text box. Routines that change the form's layout do so before filling boxes. They
' either set AltInpIndx, or change the thermal tab check box, and then call ModifyForm. The family
' combo box is positioned by mapping the component's LandPrefix to a fixed index. The shared state
' is ThisDoc, AltInpIndx and the form's controls.
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports WelleRo

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "User Forms Routines"

    ''' <summary>
    ''' The first of S1, T1 and L1 whose minimum is zero decides AltInpIndx. S1 gives 0, T1 gives 2
    ''' and L1 gives 1. S1 is tested first, so when both S1.min and T1.min are zero the index is 0.
    ''' For example, S1.min = 0.5 and T1.min = 0 gives 2. If none of the three minima is zero,
    ''' AltInpIndx keeps whatever value it held before this call.
    ''' </summary>
    Private Sub LoadCAEComp()
        'Determine input index for 3rd size parameter
        If ThisDoc.Comp.Dimens.S1.min = 0 Then
            AltInpIndx = 0
        ElseIf ThisDoc.Comp.Dimens.T1.min = 0 Then
            AltInpIndx = 2
        ElseIf ThisDoc.Comp.Dimens.L1.min = 0 Then
            AltInpIndx = 1
        End If
        ' ModifyForm is called after AltInpIndx is settled, so it sees the index chosen above. It
        ' runs before the text boxes are written, so the values land in the layout it produces.
        ModifyForm()
        'The text boxes are populated with the component specification dimensions from the chip table
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxS1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.min, ThisDoc.Unit)
        TxtBxS1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        ' Only the maximum of H1 is loaded; no minimum height box is filled here.
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Loads the same fields in the same order as LoadCAEComp, including the zero-minimum rule for
    ''' AltInpIndx, and adds the B range.
    ''' </summary>
    Private Sub LoadXTLComp()
        'Determine input index for 3rd size parameter
        If ThisDoc.Comp.Dimens.S1.min = 0 Then
            AltInpIndx = 0
        ElseIf ThisDoc.Comp.Dimens.T1.min = 0 Then
            AltInpIndx = 2
        ElseIf ThisDoc.Comp.Dimens.L1.min = 0 Then
            AltInpIndx = 1
        End If
        ModifyForm()
        'The text boxes are populated with the component specification dimensions from the chip table
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxS1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.min, ThisDoc.Unit)
        TxtBxS1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        ' The B bounds are the only fields this routine fills beyond the LoadCAEComp set.
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' AltInpIndx is fixed at 0 for this family rather than derived from zero minima, and
    ''' ModifyForm is called before the combo box and boxes are set.
    ''' </summary>
    Private Sub LoadCHPComp()
        'Determine input index for 3rd size parameter
        AltInpIndx = 0
        ModifyForm()
        'The text boxes are populated with the component specification dimensions from the chip table
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.CapP.CHPID
                CboBxComp1.SelectedIndex = 1
            Case Family.CapW.CHPID
                CboBxComp1.SelectedIndex = 2
            Case Family.Dio.CHPID
                CboBxComp1.SelectedIndex = 3
            Case Family.Ind.CHPID
                CboBxComp1.SelectedIndex = 4
            Case Family.Led.CHPID
                CboBxComp1.SelectedIndex = 5
            Case Family.Res.CHPID
                CboBxComp1.SelectedIndex = 6
            Case Else
                CboBxComp1.SelectedIndex = 0
        End Select
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        ' The T2 range is loaded here, which the CAE and XTL routines do not fill.
        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' Has the same structure as LoadCHPComp but uses its own prefix list. The same family can land
    ''' on a different index here; Dio is 2 here but 3 in LoadCHPComp. This routine also fills the
    ''' W2 and B ranges.
    ''' </summary>
    Private Sub LoadMLDComp()
        'Determine input index for 3rd size parameter
        AltInpIndx = 0
        ModifyForm()
        'The text boxes are populated with the component specification dimensions from the chip table
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.CapP.MLDID
                CboBxComp1.SelectedIndex = 1
            Case Family.Dio.MLDID
                CboBxComp1.SelectedIndex = 2
            Case Family.Fuse.MLDID
                CboBxComp1.SelectedIndex = 3
            Case Family.Ind.MLDID
                CboBxComp1.SelectedIndex = 4
            Case Family.IndP.MLDID
                CboBxComp1.SelectedIndex = 5
            Case Family.Led.MLDID
                CboBxComp1.SelectedIndex = 6
            Case Family.Res.MLDID
                CboBxComp1.SelectedIndex = 7
            Case Else
                CboBxComp1.SelectedIndex = 0
        End Select
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        ' The W2 range is loaded only by this routine in this file.
        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' Only the resistor MELF prefix has its own combo entry (index 1); every other prefix selects
    ''' 0.
    ''' </summary>
    Private Sub LoadMLFComp()
        'Determine input index for 3rd size parameter
        AltInpIndx = 0
        ModifyForm()
        'The text boxes are populated with the component specification dimensions from the chip table
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.Res.MELFID
                CboBxComp1.SelectedIndex = 1
            Case Else
                CboBxComp1.SelectedIndex = 0
        End Select
        ' Only the L1, T1 and W1 ranges are loaded; no height or body dimensions are filled for
        ' this family.
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' The tab check box is cleared directly without calling ModifyForm, unlike the QFN, QFP and SO
    ''' routines, which rebuild the layout when the tab state changes.
    ''' </summary>
    Private Sub LoadLCCComp()
        ChkBxTab.Checked = False
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        ' Pin counts are formatted with "0", so the boxes show a whole number with no decimals.
        ' Pins.A goes to the L1 pin box and Pins.B to the L2 pin box.
        TxtBxL1Pins.Text = ThisDoc.Comp.Pins.A.ToString("0")
        TxtBxL2Pins.Text = ThisDoc.Comp.Pins.B.ToString("0")
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
        TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
    End Sub
    ''' <summary>
    ''' Like LoadLCCComp, this clears the tab check box without a layout refresh. It loads pin
    ''' counts per side into the A and B pin boxes.
    ''' </summary>
    Private Sub LoadPLCComp()
        ChkBxTab.Checked = False
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinsA.Text = ThisDoc.Comp.Pins.A.ToString("0")
        TxtBxPinsB.Text = ThisDoc.Comp.Pins.B.ToString("0")
        ' A2 and B2 are read from their nominal values, not from a min/max pair, so each has a
        ' single box.
        TxtBxA2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A2.nom, ThisDoc.Unit)
        TxtBxB2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B2.nom, ThisDoc.Unit)
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
        TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' Only the minimum of K is loaded.
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub
    Private Sub LoadQFNComp()
        ChkBxPullBk.Checked = ThisDoc.Comp.Misc.PullBack
        ' ModifyForm runs only when the tab check box actually changes state, so an unchanged
        ' state does not rebuild the layout. The check runs before any text box is filled, so the
        ' values land in the final layout.
        If ChkBxTab.Checked <> ThisDoc.Comp.Misc.hasThermalTab Then
            ChkBxTab.Checked = ThisDoc.Comp.Misc.hasThermalTab
            ModifyForm()
        End If
        ' A lead shape value of 3 selects combo item 1; every other value, including unset,
        ' selects item 0.
        Select Case ThisDoc.Comp.Misc.LeadShp
            Case 3
                CboBxComp1.SelectedIndex = 1
            Case Else
                CboBxComp1.SelectedIndex = 0
        End Select
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinsA.Text = ThisDoc.Comp.Pins.A.ToString("0")
        TxtBxPinsB.Text = ThisDoc.Comp.Pins.B.ToString("0")
        TxtBxPullBk.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PullBack, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        ' Setting the check box again here repeats the state already synced above and does not
        ' call ModifyForm a second time.
        If ThisDoc.Comp.Misc.hasThermalTab = True Then
            ChkBxTab.Checked = True
            TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
            TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
            ' The front and rear tab values are read from nominal fields, unlike the tab T and W
            ' values, which use maximums.
            TxtBxTabFt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
            TxtBxTabRt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
        Else
            ' When the component has no thermal tab, the four tab boxes are emptied. This stops
            ' values left over from a previously loaded component from staying on the form.
            ChkBxTab.Checked = False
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
    ''' The fiducial check box follows Misc.Fid directly, without a layout refresh.
    ''' </summary>
    Private Sub LoadQFPComp()
        ChkBxFid.Checked = ThisDoc.Comp.Misc.Fid
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinsA.Text = ThisDoc.Comp.Pins.A.ToString("0")
        TxtBxPinsB.Text = ThisDoc.Comp.Pins.B.ToString("0")
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
        TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        ' Unlike LoadQFNComp, the tab state is synced after the lead boxes are filled. If
        ' ModifyForm changes or clears those boxes, this order matters.
        If ChkBxTab.Checked <> ThisDoc.Comp.Misc.hasThermalTab Then
            ChkBxTab.Checked = ThisDoc.Comp.Misc.hasThermalTab
            ModifyForm()
        End If
        ' Only the tab T and W maximums apply to this family. Both are cleared when there is no
        ' tab, so stale text does not carry over.
        If ThisDoc.Comp.Misc.hasThermalTab = True Then
            ChkBxTab.Checked = True
            TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
            TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
        Else
            ChkBxTab.Checked = False
            TxtBxTabTmax.Text = ""
            TxtBxTabWmax.Text = ""
        End If
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' The pin count comes from Pins.SigPos into a single per-package box, not from the A/B pair
    ''' used by the quad routines.
    ''' </summary>
    Private Sub LoadSOComp()
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        ' The tab sync matches LoadQFPComp. ModifyForm is called only on a change of check box
        ' state, and only after the pitch, pin and lead boxes are already set.
        If ChkBxTab.Checked <> ThisDoc.Comp.Misc.hasThermalTab Then
            ChkBxTab.Checked = ThisDoc.Comp.Misc.hasThermalTab
            ModifyForm()
        End If
        If ThisDoc.Comp.Misc.hasThermalTab = True Then
            ChkBxTab.Checked = True
            TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
            TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
        Else
            ' Clearing the two tab boxes when there is no tab keeps an earlier component's tab
            ' size from remaining visible.
            ChkBxTab.Checked = False
            TxtBxTabTmax.Text = ""
            TxtBxTabWmax.Text = ""
        End If
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' Only the minimum of K is loaded, as in the PLC and QFP routines.
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub
#End Region

End Class
