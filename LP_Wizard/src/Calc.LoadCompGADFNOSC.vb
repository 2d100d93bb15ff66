' Fills the Calc form's input controls from the component held in ThisDoc.Comp, so a stored
' component can be shown and edited again. LoadComp first returns the form to its default input
' layout by clearing AltInpIndx and calling ModifyForm, then picks one Load routine by CalcType.
' Each Load routine reads pin counts, style indices and min, max or nominal dimensions from
' ThisDoc.Comp and writes them into text boxes, combo boxes and the pin-pattern updown, with every
' dimension passed through mm_n_2CurUnit_str together with ThisDoc.Unit. Some routines call
' ModifyForm again, after setting AltInpIndx or reading the body style, so the layout matches the
' loaded data before the remaining boxes are filled.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form
    ' ===============================================================
    ' $Object : Calc 
    ' $Purpose: Main Execution form 
    ' ===============================================================

#Region "Load Component"
    ''' <summary>
    ''' Several families share one routine here: BGA, CGA, LGA and PGA use Load_GAComp, CQFP goes
    ''' with QFP, CFP with SO, SODFL with SOTFL, and DIP with SIP. A CalcType that has no case, or
    ''' has an empty case, reads nothing from ThisDoc.Comp, so the form's boxes keep whatever text
    ''' they already held.
    ''' </summary>
    Private Sub LoadComp()
        ' $ Create from a properties collection
        ' $Purpose: Create and Save Land Pattern from a set of comp parameters, enabled controls and units

        ' $ Modify form for default
        If AltInpIndx <> 0 Then
            ' ModifyForm runs only when the alternate index was non-zero, so a form already in the
            ' default layout is not rebuilt. The reset happens before the dispatch, and
            ' LoadDFNComp sets AltInpIndx itself afterward, so the default chosen here can be
            ' overridden.
            AltInpIndx = 0
            ModifyForm()
        End If

        Select Case CalcType        ' Each case calls the "Load..Comp" proc that can modify the form

            Case CompType.BGA, CompType.CGA, CompType.LGA : Load_GAComp()
            Case CompType.OSC : LoadOSCComp()
            Case CompType.CHPArray : LoadCHPAComp()
            Case CompType.DFN : LoadDFNComp()
            Case CompType.DIOSV : LoadDIOSVComp()
            Case CompType.TOtl : LoadTOComp()
            Case CompType.CAE : LoadCAEComp()
            Case CompType.XTL : LoadXTLComp()
            Case CompType.CHP : LoadCHPComp()
            Case CompType.MLD : LoadMLDComp()
            Case CompType.MLF : LoadMLFComp()
            Case CompType.LCC : LoadLCCComp()
            Case CompType.PLC : LoadPLCComp()
            Case CompType.CQFP, CompType.QFP : LoadQFPComp()
            Case CompType.QFN : LoadQFNComp()
            Case CompType.CFP, CompType.SO : LoadSOComp()
            Case CompType.SOD : LoadSODComp()
            Case CompType.SODFL, CompType.SOTFL : LoadSO_FLComp()
            Case CompType.SOJ : LoadSOJComp()
            Case CompType.SON : LoadSONComp()
            Case CompType.SOT23 : LoadSOT23Comp()
            Case CompType.SOT143 : LoadSOT143Comp()
            Case CompType.SOT223 : LoadSOT223Comp()
            Case CompType.Axial : LoadAxialComp()
            Case CompType.DIP, CompType.SIP : Load_IPComp()
            Case CompType.DIPS : LoadDIPSComp()
            Case CompType.MTG : LoadMtgComp()
            Case CompType.TH_OSC : LoadTh_OSCComp()
            Case CompType.PGA : Load_GAComp()
            Case CompType.Radial : LoadRadialComp()
            Case CompType.TestPt : LoadTPComp()
            Case CompType.TH_TO220 : LoadTh_TO220Comp()
            Case CompType.TH_TOCyl : LoadTh_TOCylComp()
            Case CompType.Wire : LoadWireComp()
            ' DIN and SMA below have empty cases, so selecting either one loads no values into the
            ' form.
            Case CompType.DIN

            Case CompType.DSUB : LoadDsubComp()
            Case CompType.GEN : LoadGenericComp()
            Case CompType.HDR : LoadHdrComp()
            Case CompType.SMTConnector : LoadSMTConnectiorComp()
            Case CompType.SHDR : LoadSHdrComp()
            Case CompType.RJ : LoadRJComp()
            Case CompType.SMA

            Case CompType.USB : LoadUSBComp()

        End Select

    End Sub

    ''' <summary>
    ''' The common fields (alpha mode, row and column counts and pitches, total pins and nominal
    ''' ball size) are filled first. The inner Select then adds only the controls for the current
    ''' CalcType, and the body and height fields close the routine.
    ''' </summary>
    Private Sub Load_GAComp()
        ' AlphaNum is used directly as the combo index, so it must lie within the combo's item
        ' range, or the SelectedIndex setter throws ArgumentOutOfRangeException.
        CboBx_GAAlpha.SelectedIndex = ThisDoc.Comp.Pins.AlphaNum
        TxtBx_GARowCnt.Text = ThisDoc.Comp.Pins.Row.ToString("0")
        TxtBx_GARowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        TxtBx_GAColCnt.Text = ThisDoc.Comp.Pins.Col.ToString("0")
        TxtBx_GAColPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)
        ' SigTtl is stored apart from Row and Col and is not computed from them here, so this box
        ' can differ from Row × Col (for example, 14 × 14 = 196).
        TxtBx_GATtlPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString("0")

        TxtBxBGABall.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ball.nom, ThisDoc.Unit)

        ' CGA and LGA share one branch. Only one branch runs, so the BGA, CGA/LGA and PGA controls
        ' that belong to the other families are left untouched.
        Select Case CalcType
            Case CompType.BGA
                ChkBxFid.Checked = ThisDoc.Comp.Misc.Fid
                ' BGABallType, like LeadShp below, becomes a combo index as stored, with no range
                ' check.
                CboBxBallType.SelectedIndex = ThisDoc.Comp.Misc.BGABallType
            Case CompType.CGA, CompType.LGA
                CboBxLGALeadType.SelectedIndex = ThisDoc.Comp.Misc.LeadShp
            Case CompType.PGA
                ' PGA is the only family in this routine whose d2 minimum and maximum are loaded.
                TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
                TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        End Select

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' K is loaded only as a minimum and H1 only as a maximum. No box receives the opposite
        ' bound for either.
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' The CboBxComp1 list depends on the body style. For styles 0 and 1, the land prefix maps the
    ''' Dio, IC, Ind, Res and Trans families to indices 1 to 5. For any other style, only Ind and
    ''' Res map, to 1 and 2. Any prefix that doesn't match selects index 0. For example, a Res
    ''' prefix gives index 4 under style 1 but index 2 under style 2.
    ''' </summary>
    Private Sub LoadCHPAComp()
        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle

        ' The test reads back the index just assigned from BodyStyle, so it branches on the stored
        ' body style.
        If CboBxCompA.SelectedIndex = 0 Or CboBxCompA.SelectedIndex = 1 Then
            Select Case ThisDoc.Comp.LandPrefix
                Case Family.Dio.CHPAID : CboBxComp1.SelectedIndex = 1
                Case Family.IC.CHPAID : CboBxComp1.SelectedIndex = 2
                Case Family.Ind.CHPAID : CboBxComp1.SelectedIndex = 3
                Case Family.Res.CHPAID : CboBxComp1.SelectedIndex = 4
                Case Family.Trans.CHPAID : CboBxComp1.SelectedIndex = 5
                Case Else : CboBxComp1.SelectedIndex = 0
            End Select
        Else
            Select Case ThisDoc.Comp.LandPrefix
                Case Family.Ind.CHPAID : CboBxComp1.SelectedIndex = 1
                Case Family.Res.CHPAID : CboBxComp1.SelectedIndex = 2
                Case Else : CboBxComp1.SelectedIndex = 0
            End Select
        End If

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        ' ModifyForm runs only for body style 2, and only once pitch and pin count are already in
        ' their boxes. Any layout change it makes therefore happens before the per-side pin counts
        ' and the L, T, W and H values are written.
        If ThisDoc.Comp.Misc.BodyStyle = 2 Then ModifyForm()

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

        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' The stored data picks the alternate input layout: a zero S1 nominal selects index 0, and any
    ''' other value selects index 1. ModifyForm is then called unconditionally to apply that choice.
    ''' For example, S1.nom = 0.5 sets AltInpIndx to 1, and TxtBxSnom later shows that value through
    ''' mm_n_2CurUnit_str.
    ''' </summary>
    Private Sub LoadDFNComp()
        If ThisDoc.Comp.Dimens.S1.nom = 0 Then      'exposed pad  
            AltInpIndx = 0
        Else        'Thermal Via
            AltInpIndx = 1
        End If
        ' The pin count is written before ModifyForm runs, ahead of every dimension. It uses plain
        ' ToString with no "0" format, unlike the other routines.
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString      'update the visual
        ModifyForm()

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)

        ' DFN reuses the DIOSV image list for the pin-pattern picture, with the same Window
        ' background that LoadDIOSVComp sets.
        LblPinPatrnImage.ImageList = ImageListDIOSV

        LblPinPatrnImage.BackColor = SystemColors.Window
        'Set the updown control to the next index (less the index offset)
        If ThisDoc.Comp.Pins.SigPos > 3 Then
            ' The updown is set only when SigPos exceeds 3, so for 3 or fewer pins it keeps its
            ' previous value. For example, PinOrder 2 with SigPos 6 sets the value to 1.
            NumUDPinPatrn.Value = ThisDoc.Comp.Pins.PinOrder - 1
        End If

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)

        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)

        ' S1 and TC are loaded only as nominals. S1.nom is the same value that chose AltInpIndx at
        ' the top of this routine.
        TxtBxSnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
        TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' Unlike LoadDFNComp, this routine sets the pin-pattern updown for any pin count and never
    ''' calls ModifyForm. The Family.Logic.Led prefix selects index 1, and every other prefix
    ''' selects index 0.
    ''' </summary>
    Private Sub LoadDIOSVComp()
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.Logic.Led : CboBxComp1.SelectedIndex = 1
            Case Else : CboBxComp1.SelectedIndex = 0
        End Select

        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        LblPinPatrnImage.ImageList = ImageListDIOSV
        LblPinPatrnImage.BackColor = SystemColors.Window

        ' The updown value is PinOrder minus one, so PinOrder 3 gives 2. The result must fall
        ' between the control's Minimum and Maximum, or the NumericUpDown setter throws
        ' ArgumentOutOfRangeException.
        NumUDPinPatrn.Value = ThisDoc.Comp.Pins.PinOrder - 1

        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
        TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)

        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' BodyStyle both selects the CboBxCompA item and decides which boxes are filled. Styles 0 and
    ''' 4 get the L1, S1, L2 and S2 ranges. Style 1 gets pitch, pin count and the L1, T1, L2 and W1
    ''' ranges. Every other style gets pitch, pin count, the L1, W1, A and B ranges, and the TC
    ''' nominal. Boxes outside the chosen branch are not written and keep their current text.
    ''' </summary>
    Private Sub LoadOSCComp()
        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case 0, 4    'See OSC Form for body style index values
                TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
                TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
                TxtBxS1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.min, ThisDoc.Unit)
                TxtBxS1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Unit)
                TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
                TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
                TxtBxS2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.min, ThisDoc.Unit)
                TxtBxS2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Unit)
            Case 1
                TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
                TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
                TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
                TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
                TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
                TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
                TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
                TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
                TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
                TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
            ' Any style other than 0, 1 and 4, such as 2 or 3, lands here and uses a single TC
            ' nominal where style 1 uses a T1 range.
            Case Else
                TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
                TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
                TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
                TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
                TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
                TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
                TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
                TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
                TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
                TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
                TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        End Select
        ' H1 max is written after the Select, so every body style gets it.
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
    End Sub

    ''' <summary>
    ''' Fills a fixed set of boxes with no branching: pitch and pin count, then L1, T1, W1, T2 and
    ''' W2 as min/max pairs, followed by the A, B, H1 and K body fields.
    ''' </summary>
    Private Sub LoadTOComp()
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

        ' T3 is loaded as a minimum only, with no matching maximum box.
        TxtBxT3min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.min, ThisDoc.Unit)

        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
    End Sub


#End Region

End Class
