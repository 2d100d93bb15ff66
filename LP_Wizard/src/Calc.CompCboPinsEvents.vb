' Turns the Calc form's combo box selections and pin, pitch and alignment text boxes into values
' on the current component, ThisDoc.Comp: land prefix, lead shape, mount and body style, pin
' counts, pitch and W1. Most handlers follow one path: clear the control's error mark, return if
' InhibitInp is set, write to the model, then call ComponentChanged. InhibitInp is the shared
' guard. Code sets it True while it rebuilds or rewrites controls itself, so that the change
' events this raises return early, and then clears it. The Read helpers choose their mapping by
' CalcType.
Imports LP_Wizard.Globals
Imports LP_Wizard.Utilities

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the CboBxComp1 selection into the model, and does nothing when no item is selected
    ''' (index -1). For chip, array, MELF and molded types, the item text is compared with each
    ''' family's Desc to pick that family's land prefix. Text that matches no listed family leaves
    ''' LandPrefix unchanged.
    ''' </summary>
    Private Sub ReadCboBx1()
        If CboBxComp1.SelectedIndex > -1 Then
            Select Case CalcType
                Case CompType.CHP
                    ' Matching is by displayed text, so list entries must equal the Family Desc
                    ' strings exactly.
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Family.CapNP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapNP.CHPID
                        Case Family.CapP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapP.CHPID
                        Case Family.CapW.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapW.CHPID
                        Case Family.Dio.Desc
                            ThisDoc.Comp.LandPrefix = Family.Dio.CHPID
                        Case Family.Ind.Desc
                            ThisDoc.Comp.LandPrefix = Family.Ind.CHPID
                        Case Family.Led.Desc
                            ThisDoc.Comp.LandPrefix = Family.Led.CHPID
                        Case Family.Res.Desc
                            ThisDoc.Comp.LandPrefix = Family.Res.CHPID
                    End Select
                Case CompType.CHPArray
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Family.CapNP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapNP.CHPAID
                        Case Family.Dio.Desc
                            ThisDoc.Comp.LandPrefix = Family.Dio.CHPAID
                        Case Family.IC.Desc
                            ThisDoc.Comp.LandPrefix = Family.IC.CHPAID
                        Case Family.Ind.Desc
                            ThisDoc.Comp.LandPrefix = Family.Ind.CHPAID
                        Case Family.Res.Desc
                            ThisDoc.Comp.LandPrefix = Family.Res.CHPAID
                        Case Family.Trans.Desc
                            ThisDoc.Comp.LandPrefix = Family.Trans.CHPAID
                    End Select
                ' Only the LED entry gets the LED prefix; every other selection falls to the diode
                ' prefix.
                Case CompType.DIOSV
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Family.Led.Desc
                            ThisDoc.Comp.LandPrefix = Family.Logic.Led
                        Case Else
                            ThisDoc.Comp.LandPrefix = Family.Logic.Dio
                    End Select
                Case CompType.MLF
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Family.Dio.Desc
                            ThisDoc.Comp.LandPrefix = Family.Dio.MELFID
                        Case Family.Res.Desc
                            ThisDoc.Comp.LandPrefix = Family.Res.MELFID
                    End Select
                Case CompType.MLD
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Family.CapNP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapNP.MLDID
                        Case Family.CapP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapP.MLDID
                        Case Family.Dio.Desc
                            ThisDoc.Comp.LandPrefix = Family.Dio.MLDID
                        Case Family.Fuse.Desc
                            ThisDoc.Comp.LandPrefix = Family.Fuse.MLDID
                        Case Family.Ind.Desc
                            ThisDoc.Comp.LandPrefix = Family.Ind.MLDID
                        Case Family.IndP.Desc
                            ThisDoc.Comp.LandPrefix = Family.IndP.MLDID
                        Case Family.Led.Desc
                            ThisDoc.Comp.LandPrefix = Family.Led.MLDID
                        Case Family.Res.Desc
                            ThisDoc.Comp.LandPrefix = Family.Res.MLDID
                    End Select
                Case CompType.QFN
                    Select Case CboBxComp1.SelectedItem.ToString
                        ' Only the DRect shape label gives lead shape 4; any other selection gives
                        ' 3. SON below uses the same rule.
                        Case Shape.DRect.Label
                            ThisDoc.Comp.Misc.LeadShp = 4
                        Case Else
                            ThisDoc.Comp.Misc.LeadShp = 3
                    End Select
                Case CompType.SON
                    Select Case CboBxComp1.SelectedItem.ToString
                        Case Shape.DRect.Label
                            ThisDoc.Comp.Misc.LeadShp = 4
                        Case Else
                            ThisDoc.Comp.Misc.LeadShp = 3
                    End Select
                Case CompType.Axial
                    ' The raw index is stored as the mount style, so the order of the combo items
                    ' defines the stored values.
                    ThisDoc.Comp.Misc.MountStyle = CboBxComp1.SelectedIndex
                Case CompType.HDR, CompType.TestPt
                    ' For headers and test points the index is the lead shape code; for example,
                    ' the third item stores 2.
                    ThisDoc.Comp.Misc.LeadShp = CboBxComp1.SelectedIndex
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The error mark is cleared even when input is inhibited; reading and recalculation happen
    ''' only when it is not.
    ''' </summary>
    Private Sub CboBxComp2_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxComp2.SelectedIndexChanged
        ErrorProvider1.SetError(CboBxComp2, "")
        If InhibitInp Then Exit Sub
        ReadCboBx2()
        ComponentChanged()
    End Sub

    Private Sub ReadCboBx2()
        If CboBxComp2.SelectedIndex > -1 Then
            Select Case CalcType
            End Select
        End If
    End Sub

    ''' <summary>
    ''' For most types a new CboBxCompA choice rebuilds the dependent controls with InhibitInp
    ''' raised and then resets the component through the reset button's Click handler. ModifyForm
    ''' and ComponentChanged at the end run for every CalcType.
    ''' </summary>
    Private Sub CboBxCompA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxCompA.SelectedIndexChanged
        Select Case CalcType
            Case CompType.CHPArray
                ' Exit Select leaves only the Select, so ModifyForm and ComponentChanged below
                ' still run when input is inhibited.
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupCHPAFam()
                ' Picks the first entry of the freshly filled family list while the guard is still
                ' raised.
                CboBxComp1.SelectedIndex = 0
                InhibitInp = False
                ' The reset click comes after InhibitInp is cleared, so the reset runs with input
                ' enabled.
                BtnCompRst.PerformClick()
            Case CompType.DIPS
                If InhibitInp = True Then Exit Select
                SetupDIPSComp()
                BtnCompRst.PerformClick()
            Case CompType.OSC
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupOSCComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
            Case CompType.Axial
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupAxialComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
            Case CompType.HDR
                ' Header and TO-220 read the selection into the model even when inhibited and
                ' rebuild no other controls; only the reset is skipped under the guard.
                ReadCboBxA()
                If InhibitInp = True Then Exit Select
                BtnCompRst.PerformClick()
            Case CompType.Radial
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupRadialComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
            Case CompType.TestPt
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupPthTPComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
            Case CompType.TH_TO220
                ReadCboBxA()
                If InhibitInp = True Then Exit Select
                BtnCompRst.PerformClick()
        End Select
        ModifyForm()
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Writes the CboBxCompA selection into the model for the current CalcType. Axial and radial
    ''' types map item text to the family's AxID or RadID. Header and TO-220 store the index as
    ''' mount style, and test point, oscillator and chip array store it as body style.
    ''' </summary>
    Private Sub ReadCboBxA()
        If CboBxCompA.SelectedIndex > -1 Then
            Select Case CalcType
                Case CompType.Axial
                    Select Case CboBxCompA.SelectedItem.ToString
                        Case Family.CapNP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapNP.AxID
                        Case Family.CapP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapP.AxID
                        Case Family.Dio.Desc
                            ThisDoc.Comp.LandPrefix = Family.Dio.AxID
                        Case Family.Fuse.Desc
                            ThisDoc.Comp.LandPrefix = Family.Fuse.AxID
                        Case Family.Ind.Desc
                            ThisDoc.Comp.LandPrefix = Family.Ind.AxID
                        Case Family.Res.Desc
                            ThisDoc.Comp.LandPrefix = Family.Res.AxID
                    End Select
                Case CompType.DIPS
                    ' Index 0 and 1 pass through, and any later index stores 3; for example, index
                    ' 2 or 5 both give lead shape 3, so this list never yields 2.
                    Select Case CboBxCompA.SelectedIndex
                        Case 0
                            ThisDoc.Comp.Misc.LeadShp = 0
                        Case 1
                            ThisDoc.Comp.Misc.LeadShp = 1
                        Case Else
                            ThisDoc.Comp.Misc.LeadShp = 3
                    End Select
                Case CompType.HDR
                    ThisDoc.Comp.Misc.MountStyle = CboBxCompA.SelectedIndex
                Case CompType.Radial
                    Select Case CboBxCompA.SelectedItem.ToString
                        Case Family.CapNP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapNP.RadID
                        Case Family.CapP.Desc
                            ThisDoc.Comp.LandPrefix = Family.CapP.RadID
                        Case Family.Fuse.Desc
                            ThisDoc.Comp.LandPrefix = Family.Fuse.RadID
                        Case Family.Ind.Desc
                            ThisDoc.Comp.LandPrefix = Family.Ind.RadID
                        Case Family.Led.Desc
                            ThisDoc.Comp.LandPrefix = Family.Led.RadID
                    End Select
                Case CompType.TestPt, CompType.OSC, CompType.CHPArray
                    ThisDoc.Comp.Misc.BodyStyle = CboBxCompA.SelectedIndex
                Case CompType.TH_TO220
                    ThisDoc.Comp.Misc.MountStyle = CboBxCompA.SelectedIndex
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only axial and radial types use CboBxCompB. The selection is read before the guard check,
    ''' then the component is rebuilt under InhibitInp and reset. ModifyForm and ComponentChanged
    ''' run for every type.
    ''' </summary>
    Private Sub CboBxCompB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxCompB.SelectedIndexChanged
        Select Case CalcType
            Case CompType.Axial
                ReadCboBxB()
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupAxialComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
            Case CompType.Radial
                ReadCboBxB()
                If InhibitInp = True Then Exit Select
                InhibitInp = True
                SetupRadialComp()
                InhibitInp = False
                BtnCompRst.PerformClick()
        End Select
        ModifyForm()
        ComponentChanged()
    End Sub
    Private Sub ReadCboBxB()
        If CboBxCompB.SelectedIndex > -1 Then
            Select Case CalcType
                Case CompType.Axial
                    ThisDoc.Comp.Misc.BodyStyle = CboBxCompB.SelectedIndex
                Case CompType.Radial
                    ' Radial index 2 maps to body style 3, not 2. Indexes above 2 leave BodyStyle
                    ' as it was.
                    Select Case CboBxCompB.SelectedIndex
                        Case 0
                            ThisDoc.Comp.Misc.BodyStyle = 0
                        Case 1
                            ThisDoc.Comp.Misc.BodyStyle = 1
                        Case 2
                            ThisDoc.Comp.Misc.BodyStyle = 3
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Text that is not numeric is ignored entirely, including the error mark. CompType.QFP is
    ''' passed whatever CalcType is. Fid is copied from ChkBxFid after the update call, so the model
    ''' takes the box's state as it is afterwards.
    ''' </summary>
    Private Sub TxtBxPitch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPitch.TextChanged
        If IsNumeric(TxtBxPitch.Text) = False Then Exit Sub
        ErrorProvider1.SetError(TxtBxPitch, "")
        If InhibitInp = True Then Exit Sub
        InhibitInp = True
        UpdateFiducialsWithPitchAndGlobalsSettings(CompType.QFP)
        ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        InhibitInp = False
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Converts the entry from the document unit to millimetres, stores it, and writes the
    ''' formatted value back so the box shows the normalised text. InhibitInp is raised so the
    ''' TextChanged raised by that write returns before recalculating. It is not checked on entry
    ''' and is always False on exit.
    ''' </summary>
    Private Sub TxtBxPitch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPitch.Leave
        If IsNumeric(TxtBxPitch.Text) = True Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Pitch = CurUnit_str_2_mm_n(TxtBxPitch.Text, ThisDoc.Unit)
            TxtBxPitch.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPitch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPitch.KeyDown
        ' Enter commits the dialog through OK without first running the Leave conversion.
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Only flags the change; the pin count reaches the model when the box loses focus.
    ''' </summary>
    Private Sub TxtBxPins_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinPkg.TextChanged
        ErrorProvider1.SetError(TxtBxPinPkg, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores the package pin count and applies per-type follow-up. CInt rounds decimals to the
    ''' nearest even integer, so "7.5" becomes 8 and "6.5" becomes 6.
    ''' </summary>
    Private Sub TxtBxPins_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinPkg.Leave
        Dim msg As String = ""
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxPinPkg.Text) = False Then Exit Sub
        Select Case CalcType
            Case CompType.CHPArray
                ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                ' Only body style 2 rebuilds the pin string and the form layout here; other array
                ' styles just store the count.
                If ThisDoc.Comp.Misc.BodyStyle = 2 Then
                    MakePinString()
                    ' Because the guard check above passed, the saved InhibitInp value is always
                    ' False, so the restore below leaves input enabled after ModifyForm.
                    Dim savedInhibitInp As Boolean = InhibitInp 'Save settings because changes to CboBxPinPatrn_SelectedIndexChanged overwrite the values because of multiple update paths
                    Dim savedInhibitRst As Boolean = InhibitRst
                    ModifyForm()
                    InhibitInp = savedInhibitInp
                    InhibitRst = savedInhibitRst
                End If
            Case CompType.DFN
                ' The reset runs only when the count actually changes, so leaving the box without
                ' editing does not reset the DFN.
                If ThisDoc.Comp.Pins.SigPos <> CInt(TxtBxPinPkg.Text) Then
                    ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                    ResetDFN()
                End If
            Case CompType.DIOSV
                ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                ' With fewer than 3 pins there is no pitch, so it is zeroed in the text box, the
                ' model and the pattern spinner. For example, 2 pins gives pitch 0. With input
                ' enabled here, writing "0" also runs the pitch TextChanged path.
                If ThisDoc.Comp.Pins.SigPos < 3 Then
                    TxtBxPitch.Text = "0"
                    ThisDoc.Comp.Dimens.Pitch = 0.0
                    NumUDPinPatrn.Value = 0
                End If
            Case CompType.TH_TO220
                ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                MakePinString()
                Dim savedInhibitInp As Boolean = InhibitInp 'Save settings because changes to CboBxPinPatrn_SelectedIndexChanged overwrite the values because of multiple update paths
                Dim savedInhibitRst As Boolean = InhibitRst
                ' An even count disables the origin choice and an odd count enables it; for
                ' example, 4 pins disables it and 5 enables it.
                If nIsEven(ThisDoc.Comp.Pins.SigPos) Then
                    CboBxPTHOrigin.Enabled = False
                Else
                    CboBxPTHOrigin.Enabled = True
                End If
                ModifyForm()
                InhibitInp = savedInhibitInp
                InhibitRst = savedInhibitRst
            Case CompType.TOtl
                ' Zero or negative counts are ignored, keeping the previous SigPos and pin string.
                If CInt(TxtBxPinPkg.Text) > 0 Then
                    ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                    MakePinString()
                End If
            Case Else
                ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
                MakePinString()
        End Select
    End Sub

    ''' <summary>
    ''' Enter stores the count without the per-type handling in Leave. DFN resets on every Enter,
    ''' even when the count is unchanged, and all other types commit through OK.
    ''' </summary>
    Private Sub TxtBxPins_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPinPkg.KeyDown
        If e.KeyCode = Keys.Enter Then
            If IsNumeric(TxtBxPinPkg.Text) = True Then ThisDoc.Comp.Pins.SigPos = CInt(TxtBxPinPkg.Text)
            If CalcType = CompType.DFN Then
                ResetDFN()
            Else
                OK()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For QFP, a change to either side count refreshes the fiducials from global settings, then
    ''' the model's Fid takes the check box state.
    ''' </summary>
    Private Sub TxtBxPinsA_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinsA.TextChanged
        ErrorProvider1.SetError(TxtBxPinsA, "")
        If InhibitInp = True Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Stores side A, and only when side B is also numeric derives the total and recalculates
    ''' directly with Calculations.Calculate.
    ''' </summary>
    Private Sub TxtBxPinsA_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinsA.Leave
        If IsNumeric(TxtBxPinsA.Text) = True Then
            ThisDoc.Comp.Pins.A = CInt(TxtBxPinsA.Text)
            If IsNumeric(TxtBxPinsB.Text) = True Then
                ThisDoc.Comp.Pins.B = CInt(TxtBxPinsB.Text)
                ' The total counts each side twice, for opposite sides of the package; for
                ' example, A = 10 and B = 8 gives 36 pins.
                ThisDoc.Comp.Pins.SigPos = (2 * ThisDoc.Comp.Pins.A) + (2 * ThisDoc.Comp.Pins.B)
                MakePinString()
                Calculations.Calculate()
            End If
        End If
    End Sub
    Private Sub TxtBxPinsA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPinsA.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxPinsB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinsB.TextChanged
        ErrorProvider1.SetError(TxtBxPinsB, "")
        If InhibitInp = True Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Mirrors the side A handler with the boxes swapped, so editing either box last gives the same
    ''' total.
    ''' </summary>
    Private Sub TxtBxPinsB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPinsB.Leave
        If IsNumeric(TxtBxPinsB.Text) = True Then
            ThisDoc.Comp.Pins.B = CInt(TxtBxPinsB.Text)
            If IsNumeric(TxtBxPinsA.Text) = True Then
                ThisDoc.Comp.Pins.A = CInt(TxtBxPinsA.Text)
                ThisDoc.Comp.Pins.SigPos = (2 * ThisDoc.Comp.Pins.A) + (2 * ThisDoc.Comp.Pins.B)
                MakePinString()
                Calculations.Calculate()
            End If
        End If
    End Sub
    Private Sub TxtBxPinsB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPinsB.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Only flags the change; the value is converted and stored on Leave.
    ''' </summary>
    Private Sub TxtBxAlign_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAlign.TextChanged
        ErrorProvider1.SetError(TxtBxAlign, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Stores the alignment as W1 nominal in millimetres and rewrites the box in the document unit.
    ''' The guard stops the nested TextChanged from recalculating. Unlike the pitch handler, it
    ''' returns early when input is already inhibited.
    ''' </summary>
    Private Sub TxtBxAlign_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAlign.Leave
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxAlign.Text) = True Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.nom = CurUnit_str_2_mm_n(TxtBxAlign.Text, ThisDoc.Unit)
            TxtBxAlign.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxAlign_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAlign.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Only flags the change; the line counts are stored on Leave.
    ''' </summary>
    Private Sub TxtBxL1Pins_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1Pins.TextChanged
        ErrorProvider1.SetError(TxtBxL1Pins, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Uses the same 2A + 2B total as the side boxes, for example 6 and 4 giving 20, and rebuilds
    ''' the pin string. It does not call Calculations.Calculate.
    ''' </summary>
    Private Sub TxtBxL1Pins_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1Pins.Leave
        If IsNumeric(TxtBxL1Pins.Text) = True Then
            ThisDoc.Comp.Pins.A = CInt(TxtBxL1Pins.Text)
            If IsNumeric(TxtBxL2Pins.Text) = True Then
                ThisDoc.Comp.Pins.B = CInt(TxtBxL2Pins.Text)
                ThisDoc.Comp.Pins.SigPos = (2 * ThisDoc.Comp.Pins.A) + (2 * ThisDoc.Comp.Pins.B)
                MakePinString()
            End If
        End If
    End Sub
    Private Sub TxtBxL1Pins_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1Pins.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxL2Pins_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2Pins.TextChanged
        ErrorProvider1.SetError(TxtBxL2Pins, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub

    Private Sub TxtBxL2Pins_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2Pins.Leave
        If IsNumeric(TxtBxL2Pins.Text) = True Then
            ThisDoc.Comp.Pins.B = CInt(TxtBxL2Pins.Text)
            If IsNumeric(TxtBxL1Pins.Text) = True Then
                ThisDoc.Comp.Pins.A = CInt(TxtBxL1Pins.Text)
                ThisDoc.Comp.Pins.SigPos = (2 * ThisDoc.Comp.Pins.A) + (2 * ThisDoc.Comp.Pins.B)
                MakePinString()
            End If
        End If
    End Sub
    Private Sub TxtBxL2Pins_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2Pins.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

End Class
