' Fills the footprint calculator's input controls from the component held in ThisDoc.Comp, with
' one loader for each component family: headers, SMT connectors, mounting hardware, radial parts,
' tantalum bodies, TO220 and cylindrical TO packages, wire, and D-sub connectors. Dimensions are
' stored in millimetres, and each one goes through mm_n_2CurUnit_str with ThisDoc.Unit before it
' reaches a text box. Most loaders reset AltInpIndx to 0 and call ModifyForm before writing any
' values. The two TO package loaders instead write a few selections first and call ModifyForm
' partway through. Stored integers are used directly as combo or up-down positions, so they must
' fall inside each control's current range.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Load Common Forms"
    '------------------------------------------------------------------------------
    '   Subroutines for Loading common CADComponent data into CalcFoorprint Form
    '       LoadHdrComp                    LoadTPComp
    '       LoadMtgComp                    LoadTh_TO220Comp
    '       LoadRadialComp                 LoadTh_TOCylComp
    '       LoadSMTConnectiorComp          LoadWireComp
    '------------------------------------------------------------------------------

#Region "Load Header, SMT Components"
    '------------------------------------------------------------------------------
    '   Load Header Component Data (Single, Multi or Dual Row)
    '------------------------------------------------------------------------------
    Private Sub LoadHdrComp()
        ' AltInpIndx is reset to 0 before ModifyForm runs, so ModifyForm always sees index 0 when
        ' a header is loaded, whatever the previous component left there.
        AltInpIndx = 0
        ModifyForm()

        ' MountStyle and LeadShp are used directly as list positions. A stored value outside the
        ' combo's item range makes setting SelectedIndex throw.
        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.MountStyle
        CboBxComp1.SelectedIndex = ThisDoc.Comp.Misc.LeadShp

        '   Load Pin Numbers
        CboBx_GAAlpha.SelectedIndex = ThisDoc.Comp.Pins.AlphaNum
        ' Row and column counts are written as whole numbers. Row and column pitches are converted
        ' from millimetres to the document's unit.
        TxtBx_GARowCnt.Text = ThisDoc.Comp.Pins.Row.ToString("0")
        TxtBx_GARowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        TxtBx_GAColCnt.Text = ThisDoc.Comp.Pins.Col.ToString("0")
        TxtBx_GAColPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)

        ' The pin pattern call that follows reads the alphanumeric choice back from CboBx_GAAlpha
        ' rather than from the document. It must therefore stay after that combo is set above.
        TxtBxSigPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString("0")

        '   ======================================================== Assign Pin Pattern
        AssignHdrPinPatrn(ThisDoc.Comp.Pins.PinOrder, CboBx_GAAlpha.SelectedIndex, LblPinPatrnImage,
                          NumUDPinPatrn)

        '   ======================================================== Body A
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        ' AssignHdrBdyA and AssignHdrBdyB are called only after the A and B minimum and maximum
        ' boxes are filled, so they run with this component's values already in place.
        AssignHdrBdyA()
        AssignHdrBdyB()

        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        ' W1 is shown only when mount style position 0 is selected. For any other style, both W1
        ' boxes are blanked rather than left holding values from an earlier load.
        If CboBxCompA.SelectedIndex = 0 Then
            TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
            TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        Else
            TxtBxW1min.Text = ""
            TxtBxW1max.Text = ""
        End If
        ' Only the maximum is loaded for H1 and h2, while d2 gets both limits.
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)

    End Sub
    '------------------------------------------------------------------------------
    '   Load SMT Connector Data 
    '------------------------------------------------------------------------------
    Private Sub LoadSMTConnectiorComp()
        ' The same reset-then-ModifyForm order as the header loader. This loader does not set
        ' CboBxCompA or CboBxComp1; lead shape goes to a different combo at the end.
        AltInpIndx = 0
        ModifyForm()

        '   Load Pin Numbers
        CboBx_GAAlpha.SelectedIndex = ThisDoc.Comp.Pins.AlphaNum
        ' The pin grid is loaded exactly as for headers: whole-number row and column counts, with
        ' pitches converted to the current unit.
        TxtBx_GARowCnt.Text = ThisDoc.Comp.Pins.Row.ToString("0")
        TxtBx_GARowPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchRow, ThisDoc.Unit)
        TxtBx_GAColCnt.Text = ThisDoc.Comp.Pins.Col.ToString("0")
        TxtBx_GAColPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, ThisDoc.Unit)

        TxtBxSigPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString("0")

        '   ======================================================== Assign Pin Pattern
        AssignHdrPinPatrn(ThisDoc.Comp.Pins.PinOrder, CboBx_GAAlpha.SelectedIndex, LblPinPatrnImage,
                          NumUDPinPatrn)

        '   ======================================================== Body A
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        AssignHdrBdyA()
        AssignHdrBdyB()

        ' Unlike the header loader, W1 is loaded here regardless of mount style, and L1 is added
        ' as well.
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        ' Only the minimum is loaded for W2.
        TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
        ' LeadShp selects a position in CboBxLGALeadType here, whereas the header loader puts the
        ' same field into CboBxComp1.
        CboBxLGALeadType.SelectedIndex = ThisDoc.Comp.Misc.LeadShp

    End Sub
#End Region
    '------------------------------------------------------------------------------
    '   Load Mounting Component Data
    '------------------------------------------------------------------------------
    Private Sub LoadMtgComp()

        ' Mounting hardware skips the AltInpIndx reset and ModifyForm entirely. BodyStyle picks
        ' the hardware type; for type position 1 the size box shows the converted nominal d2, and
        ' for any other type it shows the stored HdwrSize text as is.
        CboBxMtgHdwrType.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle
        If CboBxMtgHdwrType.SelectedIndex = 1 Then
            CboBxMtgHdwrSize.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        Else
            CboBxMtgHdwrSize.Text = ThisDoc.Comp.Misc.HdwrSize
        End If
        ' Fit is used as a list position, and Plate maps straight onto the check box.
        CboBxMtgHdwrFit.SelectedIndex = ThisDoc.Comp.Misc.Fit
        ChkBxMtgHeadPlate.Checked = ThisDoc.Comp.Misc.Plate
        ' Hardware type None leaves the profile list empty (and stores MountStyle -1).
        If CboBxMtgAppProfile.Items.Count > 0 Then CboBxMtgAppProfile.SelectedIndex = ThisDoc.Comp.Misc.MountStyle

        ' Hole, D1 and K1a carry only nominal values here, each converted to the current unit.
        TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Hole.nom, ThisDoc.Unit)
        TxtBxMtgAppDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
        TxtBxMtgKeepoutDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
        ' The satellite via fields are filled only when the stored count is positive. For example,
        ' No = 4 shows "4" plus the converted hole and offset. A count of zero or below clears all
        ' three boxes, so no diameter or offset appears without a count.
        If ThisDoc.Comp.Misc.SatVia.No > 0 Then
            TxtBxMtgSatViaNo.Text = ThisDoc.Comp.Misc.SatVia.No.ToString
            TxtBxMtgSatViaDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Hole, ThisDoc.Unit)
            TxtBxMtgSatViaOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Offset, ThisDoc.Unit)
        Else
            TxtBxMtgSatViaNo.Text = ""
            TxtBxMtgSatViaDia.Text = ""
            TxtBxMtgSatViaOffset.Text = ""
        End If

    End Sub
    '------------------------------------------------------------------------------
    '   Load Radial component data
    '------------------------------------------------------------------------------
    Private Sub LoadRadialComp()
        ' The radial loader resets the input index and rearranges the form first, then fills the
        ' selections and dimensions.
        AltInpIndx = 0
        ModifyForm()

        '   --------------------------------------------------------  Body "A"
        '   load combo box entries based on type of radial
        Select Case ThisDoc.Comp.LandPrefix
            ' CboBxCompA is derived from LandPrefix rather than read as a stored index. Each
            ' family's RadID maps to a fixed list position; for example, a prefix equal to
            ' Family.Fuse.RadID selects position 2, and any unmatched prefix falls back to
            ' position 0.
            Case Family.CapP.RadID
                CboBxCompA.SelectedIndex = 1    'Fixed Film Cap
            Case Family.Fuse.RadID
                CboBxCompA.SelectedIndex = 2    'Fuse
            Case Family.Ind.RadID
                CboBxCompA.SelectedIndex = 3    'Radial Ind
            Case Family.Led.RadID
                CboBxCompA.SelectedIndex = 4    'LED
            Case Else
                CboBxCompA.SelectedIndex = 0    'Radial Supressor/Capacitor
        End Select

        '   --------------------------------------------------------  Body "B"
        '      Keepout center circle shape
        Select Case ThisDoc.Comp.Misc.BodyStyle
            ' BodyStyle codes are remapped to list positions: code 1 becomes position 1, code 3
            ' becomes position 2, and every other code, including 2, becomes position 0.
            Case 1
                CboBxCompB.SelectedIndex = 1    '     "Rectangle, Flat Top"
            Case 3
                CboBxCompB.SelectedIndex = 2    '     "Oval, Flat Top"
            Case Else
                CboBxCompB.SelectedIndex = 0    '     "Circle, Rounded Top"
        End Select

        '   --------------------------------------------------------  Body "W1"
        TxtBxAlign.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)     'Lead Alignment Width

        '   --------------------------------------------------------  Body "L1"
        TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
        TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)

        '   --------------------------------------------------------  Body "A"
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)

        '   --------------------------------------------------------  Body "D1"
        TxtBxD1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Unit)
        TxtBxD1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.max, ThisDoc.Unit)

        '   --------------------------------------------------------  Body "B"
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)

        '   --------------------------------------------------------  Body "d2"
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)

        '   --------------------------------------------------------  Body "H1"
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        ' K is shown only when its minimum is positive. A zero or negative minimum leaves the box
        ' empty instead of showing a converted zero.
        If ThisDoc.Comp.Dimens.K.min > 0 Then
            TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
        Else
            TxtBxKmin.Text = ""
        End If

    End Sub
    '------------------------------------------------------------------------------
    '   Load Tantalum Body Data
    '------------------------------------------------------------------------------
    Private Sub LoadTPComp()
        ' The tantalum loader uses BodyStyle for CboBxCompA, whereas the header loader uses
        ' MountStyle for the same combo.
        AltInpIndx = 0
        ModifyForm()

        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.BodyStyle
        CboBxComp1.SelectedIndex = ThisDoc.Comp.Misc.LeadShp

        '   ======================================================== Body A
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxD1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Unit)
        TxtBxD1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.max, ThisDoc.Unit)

        '   ======================================================== Body B
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)

        '   ======================================================== Leads, T1, W1,
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)

        '   ======================================================== HCASE OPTION, SMOP OPTION, body TH IS "E" BUT USING "H" LATER
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)

    End Sub
    '------------------------------------------------------------------------------
    '   Load Th TO220 Body Data
    '------------------------------------------------------------------------------
    Private Sub LoadTh_TO220Comp()
        ' Mount style, pitch and pin count are written before ModifyForm runs, so those controls
        ' already hold this component's values when it is called. Every other dimension is filled
        ' afterwards.
        AltInpIndx = 0
        CboBxCompA.SelectedIndex = ThisDoc.Comp.Misc.MountStyle
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        ' The signal position count is formatted with no decimals.
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")

        ModifyForm()

        ' L1 and S1 contribute only nominal values, while T1, W1, T2, A, B, M and d2 are loaded as
        ' minimum and maximum pairs.
        TxtBxLnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit)
        TxtBxSnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
        TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
        TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
        TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
        TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
        TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
        TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxMmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.max, ThisDoc.Unit)
        TxtBxMmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        ' K's minimum is loaded unconditionally here, so a zero minimum shows as a converted zero
        ' rather than the blank box the radial loader gives.
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    '------------------------------------------------------------------------------
    '   Load Th TO Cylindrical Body Data
    '------------------------------------------------------------------------------
    Private Sub LoadTh_TOCylComp()
        ' Pitch, pin count and the polarization check box are written before ModifyForm, and the
        ' remaining fields after it, matching the order of the TO220 loader.
        AltInpIndx = 0
        TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
        TxtBxPinPkg.Text = ThisDoc.Comp.Pins.SigPos.ToString("0")
        ChkBxPolTab.Checked = ThisDoc.Comp.Misc.Polarized

        ModifyForm()

        ' The polarization angle is formatted with no decimals and without unit conversion, since
        ' it is an angle and not a length.
        TxtBxPolAngle.Text = ThisDoc.Comp.Misc.PolAngle.ToString("0")
        TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
        TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
        TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
        TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
        TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
        TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
        TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)

    End Sub
    '------------------------------------------------------------------------------
    '   Load Wire Harness Data
    '------------------------------------------------------------------------------
    Private Sub LoadWireComp()
        '   ======================================================== grab wire gauge from document
        Dim Indx As Integer
        ' An empty gauge list selects -1, which clears any selection. Otherwise items are compared
        ' as text against WireGa's ToString, and the first match is selected. If nothing matches,
        ' the previous selection is left unchanged.
        If CboBxCompWireGa.Items.Count - 1 < 0 Then
            CboBxCompWireGa.SelectedIndex = -1
        Else
            For Indx = 0 To CboBxCompWireGa.Items.Count - 1 Step 1
                If CboBxCompWireGa.Items(Indx).ToString = ThisDoc.Comp.Misc.WireGa.ToString Then
                    CboBxCompWireGa.SelectedIndex = Indx
                    Exit For
                End If
            Next Indx
        End If

        ' The wire diameter comes from the nominal d2 value.
        TxtBxCompWireDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)

    End Sub
    '------------------------------------------------------------------------------
    '   Load Dsub type connector data
    '------------------------------------------------------------------------------
    Private Sub LoadDsubComp()

        '   ======================================================== Assign Body Flags
        ChkBxGenericBody.Checked = True
        ' The generic body box above and this mount box are always checked, and the key box is
        ' always cleared, whatever the stored component holds.
        ChkBxGenericMtg.Checked = True
        ChkBxGenericKey.Checked = False
        ' MountStyle is read as bit flags here: bit value 1 drives CboBxGeneric1 and bit value 2
        ' drives CboBxGeneric3. For example, MountStyle 3 selects position 1 in both combos, while
        ' MountStyle 2 gives 0 and 1.
        If (ThisDoc.Comp.Misc.MountStyle And 1) > 0 Then
            CboBxGeneric1.SelectedIndex = 1
        Else
            CboBxGeneric1.SelectedIndex = 0
        End If

        ' Only PinOrder 8 selects the second entry; every other pin order selects the first.
        Select Case ThisDoc.Comp.Pins.PinOrder
            Case 8
                CboBxGeneric2.SelectedIndex = 1
            Case Else
                CboBxGeneric2.SelectedIndex = 0
        End Select

        If (ThisDoc.Comp.Misc.MountStyle And 2) > 0 Then
            CboBxGeneric3.SelectedIndex = 1
        Else
            CboBxGeneric3.SelectedIndex = 0
        End If

        ' The pin count is matched by text against the combo items. A count with no matching entry
        ' leaves the current selection as it was.
        For Indx As Integer = 0 To CboBxGeneric4.Items.Count - 1 Step 1
            If CStr(CboBxGeneric4.Items(Indx)) = ThisDoc.Comp.Pins.SigPos.ToString("0") Then
                CboBxGeneric4.SelectedIndex = Indx
                Exit For
            End If
        Next Indx

        ' The D-sub body dimensions are all nominal values converted to the current unit, with H
        ' taken from the H1 maximum.
        TxtBxGenericd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
        TxtBxGenericH.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
        TxtBxGenericA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
        TxtBxGenericB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
        TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
        TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)

        '   ======================================================== Mount Body

        ChkBxGenericMtg.Checked = True
        ' Mpatrn must lie within the up-down control's Minimum and Maximum, otherwise setting
        ' Value throws.
        NumUDGenericMtgHolePatrn.Value = ThisDoc.Comp.Pins.Mpatrn
        TxtBxGenericMA.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MA.nom, ThisDoc.Unit)
        TxtBxGenericMB.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.MB.nom, ThisDoc.Unit)
        TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
        TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
        TxtBxGenericMd.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Md.nom, ThisDoc.Unit)

        '   ======================================================== Add Pin Images
        ChkBxGenericMtgPlate.Checked = ThisDoc.Comp.Misc.MPlate
        ' PerformClick raises the button's Click event as if the user had pressed it, so its
        ' handler runs with every value loaded above. It therefore has to remain the last step.
        ToolStripBtnGenericPins.PerformClick()

    End Sub

#End Region
End Class
