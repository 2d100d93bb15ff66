' Handles edits to the Calc form's nominal and tolerance boxes for the TabF, TabR, L1, L2, S1, S2,
' TC and T1 dimensions, keeping the text boxes, the millimetre values in ThisDoc.Comp.Dimens and
' the derived min/max boxes in step. TextChanged handlers clear the box's error mark and, unless
' InhibitInp is set, report the edit through ComponentChanged. Leave handlers parse the typed text
' in ThisDoc.Unit, store it in millimetres, write it back in display form, and refresh mirror
' boxes and min/max boxes through the shared Inp record and Conv2MnMx. InhibitInp is raised around
' these programmatic writes so that handlers triggered by them return early. Pressing Enter in any
' of these boxes calls OK().
Option Explicit On
Imports LP_Wizard.Globals
Imports LP_Wizard.Utilities
Imports LP_Misc

Partial Public Class Calc
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Text that is not numeric is left as typed and nothing is stored, so TabF.nom keeps its
    ''' previous value. A numeric value is converted to millimetres and back, so the box shows the
    ''' converter's format rather than the raw typing. The result is also copied into
    ''' TxtBxTabFtNomTol.
    ''' </summary>
    Private Sub TxtBxTabFtmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabFt.Leave
        ' While another handler holds InhibitInp, a Leave must not store values from boxes that
        ' are only partly updated.
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxTabFt.Text) Then
            ' Raised before the text writes below, so any TextChanged handler guarded by
            ' InhibitInp returns early instead of calling ComponentChanged again. It is cleared
            ' only inside this branch.
            InhibitInp = True
            ThisDoc.Comp.Dimens.TabF.nom = CurUnit_str_2_mm_n(TxtBxTabFt.Text, ThisDoc.Unit)
            TxtBxTabFt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
            TxtBxTabFtNomTol.Text = TxtBxTabFt.Text
            InhibitInp = False
        End If

    End Sub

    ''' <summary>
    ''' Enter calls OK() straight from KeyDown without moving focus. When OK runs, this box's Leave
    ''' normalisation and storing have not yet happened for the current text.
    ''' </summary>
    Private Sub TxtBxTabFtmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabFt.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If
    End Sub

    Private Sub TxtBxTabRtmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabRt.TextChanged
        ' Clearing the error with an empty string runs before the InhibitInp guard, so the mark is
        ' also removed when the text is written by code.
        ErrorProvider1.SetError(TxtBxTabRt, "")
        If InhibitInp Then Exit Sub
        ' Only user edits reach ComponentChanged. Writes made by the Leave handlers stop at the
        ' guard above.
        ComponentChanged()
    End Sub

    Private Sub TxtBxTabRtmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabRt.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxTabRt.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.TabR.nom = CurUnit_str_2_mm_n(TxtBxTabRt.Text, ThisDoc.Unit)
            TxtBxTabRt.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
            TxtBxTabRtNomTol.Text = TxtBxTabRt.Text
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxTabRtmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabRt.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If
    End Sub

    ''' <summary>
    ''' For QFP, edits to the L1 nominal also refresh the fiducial settings. Only the L1 and T1
    ''' handlers in this file call ResetMandH2 after ComponentChanged.
    ''' </summary>
    Private Sub TxtBxL1nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1NomTol.TextChanged
        ErrorProvider1.SetError(TxtBxL1NomTol, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            ' The check box is read after the update call, so ThisDoc.Comp.Misc.Fid takes whatever
            ' state ChkBxFid has once the update has run.
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()
    End Sub

    ''' <summary>
    ''' Besides storing L1.nom in millimetres, this mirrors the value into TxtBxLnom and recomputes
    ''' the L1 min/max boxes from the nominal and both tolerance boxes as currently displayed.
    ''' </summary>
    Private Sub TxtBxL1nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1NomTol.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL1NomTol.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.L1.nom = CurUnit_str_2_mm_n(TxtBxL1NomTol.Text, ThisDoc.Unit)
            TxtBxL1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit)
            TxtBxLnom.Text = TxtBxL1NomTol.Text
            ' Inp is a single shared record used by every Leave handler here. All three inputs
            ' must be set immediately before Conv2MnMx, and min/max must be read immediately
            ' after. The nominal comes from the reformatted box, so Inp holds current-unit text,
            ' not millimetres.
            Inp.nom = TxtBxL1NomTol.Text
            Inp.tolp = TxtBxL1tolP.Text
            Inp.tolm = TxtBxL1tolM.Text
            ' Conv2MnMx works from the three Inp fields just set. The two lines below take its
            ' results from Inp.min and Inp.max.
            Conv2MnMx()
            TxtBxL1min.Text = Inp.min
            TxtBxL1max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxL1nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1NomTol.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If
    End Sub

    ''' <summary>
    ''' Typing a minus tolerance copies its magnitude into the plus box as a symmetric default. For
    ''' example, "-0.05" and "0.05" both give "0.05" in the plus box, and the plus box can then be
    ''' edited separately.
    ''' </summary>
    Private Sub TxtBxL1TolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1tolM.TextChanged
        ErrorProvider1.SetError(TxtBxL1tolM, "")
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL1tolM.Text) Then
            InhibitInp = True
            ' On Error Resume Next stays in effect until this handler ends. An error in the
            ' conversion or in the calls below continues at the next statement, so InhibitInp is
            ' still cleared.
            On Error Resume Next
            ' This write happens while InhibitInp is set, so the plus box's TextChanged only
            ' clears its error mark. ComponentChanged then runs once, below, for the whole edit.
            TxtBxL1tolP.Text = Math.Abs(CDbl(TxtBxL1tolM.Text)).ToString
            InhibitInp = False
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()
    End Sub

    ''' <summary>
    ''' This runs only when both tolerance boxes are numeric, and it stores both signed tolerances
    ''' together. For example, minus "0.1" with plus "-0.1" becomes minus "-0.1" and plus "0.1"
    ''' before conversion to millimetres.
    ''' </summary>
    Private Sub TxtBxL1TolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1tolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL1tolM.Text) AndAlso IsNumeric(TxtBxL1tolP.Text) Then
            InhibitInp = True
            ' Both boxes are checked by IsNumeric above, so CDbl on either box cannot throw here.
            TxtBxL1tolM.Text = CStr(-Math.Abs(CDbl(TxtBxL1tolM.Text)))
            TxtBxL1tolP.Text = CStr(Math.Abs(CDbl(TxtBxL1tolP.Text)))
            ' Both tolerances are stored here from the sign-corrected text. Each box is then
            ' rewritten from the stored millimetre value, so the display matches Dimens.L1
            ' exactly.
            ThisDoc.Comp.Dimens.L1.minus = CurUnit_str_2_mm_n(TxtBxL1tolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.L1.plus = CurUnit_str_2_mm_n(TxtBxL1tolP.Text, ThisDoc.Unit)
            TxtBxL1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.minus, ThisDoc.Unit)
            TxtBxL1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.plus, ThisDoc.Unit)
            ' Inp is refilled only after both tolerance boxes have been rewritten, so Conv2MnMx
            ' sees the final signed, reformatted values.
            Inp.nom = TxtBxL1NomTol.Text
            Inp.tolp = TxtBxL1tolP.Text
            Inp.tolm = TxtBxL1tolM.Text
            Conv2MnMx()
            TxtBxL1min.Text = Inp.min
            TxtBxL1max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxL1TolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1tolM.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' Unlike the minus box, the plus box copies nothing to its partner. It only reports the change
    ''' and, for QFP, refreshes the fiducial settings.
    ''' </summary>
    Private Sub TxtBxL1TolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1tolP.TextChanged
        ErrorProvider1.SetError(TxtBxL1tolP, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()

    End Sub

    ''' <summary>
    ''' Only L1.plus is stored here, and no sign is forced. L1.minus keeps what the last minus-box
    ''' Leave stored, but the min/max boxes are recomputed from both boxes as currently displayed.
    ''' </summary>
    Private Sub TxtBxL1tolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL1tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.L1.plus = CurUnit_str_2_mm_n(TxtBxL1tolP.Text, ThisDoc.Unit)
            TxtBxL1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.plus, ThisDoc.Unit)
            Inp.nom = TxtBxL1NomTol.Text
            Inp.tolp = TxtBxL1tolP.Text
            Inp.tolm = TxtBxL1tolM.Text
            Conv2MnMx()
            TxtBxL1min.Text = Inp.min
            TxtBxL1max.Text = Inp.max
            InhibitInp = False
        End If

    End Sub

    Private Sub TxtBxL1TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1tolP.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' Same as the L1 nominal, with the QFP fiducial refresh, but without ResetMandH2.
    ''' </summary>
    Private Sub TxtBxL2nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2nom.TextChanged
        ErrorProvider1.SetError(TxtBxL2nom, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' L2 has no mirror box. Leaving it stores L2.nom in millimetres and recomputes TxtBxL2min and
    ''' TxtBxL2max from the nominal and both tolerance boxes.
    ''' </summary>
    Private Sub TxtBxL2nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2nom.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL2nom.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.L2.nom = CurUnit_str_2_mm_n(TxtBxL2nom.Text, ThisDoc.Unit)
            TxtBxL2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.nom, ThisDoc.Unit)
            Inp.nom = TxtBxL2nom.Text
            Inp.tolp = TxtBxL2TolP.Text
            Inp.tolm = TxtBxL2TolM.Text
            Conv2MnMx()
            TxtBxL2min.Text = Inp.min
            TxtBxL2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxL2nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2nom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the magnitude of the minus tolerance into the plus box under InhibitInp, as for L1.
    ''' On Error Resume Next again applies to the rest of the handler.
    ''' </summary>
    Private Sub TxtBxL2TolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2TolM.TextChanged
        ErrorProvider1.SetError(TxtBxL2TolM, "")
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL2TolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxL2TolP.Text = Math.Abs(CDbl(TxtBxL2TolM.Text)).ToString
            InhibitInp = False
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()

    End Sub

    ''' <summary>
    ''' Forces minus to be non-positive and plus to be non-negative, stores both in Dimens.L2,
    ''' writes them back in display form, then refreshes the L2 min/max boxes.
    ''' </summary>
    Private Sub TxtBxL2TolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2TolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL2TolM.Text) AndAlso IsNumeric(TxtBxL2TolP.Text) Then
            InhibitInp = True
            TxtBxL2TolM.Text = CStr(-Math.Abs(CDbl(TxtBxL2TolM.Text)))
            TxtBxL2TolP.Text = CStr(Math.Abs(CDbl(TxtBxL2TolP.Text)))
            ThisDoc.Comp.Dimens.L2.minus = CurUnit_str_2_mm_n(TxtBxL2TolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.L2.plus = CurUnit_str_2_mm_n(TxtBxL2TolP.Text, ThisDoc.Unit)
            TxtBxL2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.minus, ThisDoc.Unit)
            TxtBxL2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxL2nom.Text
            Inp.tolp = TxtBxL2TolP.Text
            Inp.tolm = TxtBxL2TolM.Text
            Conv2MnMx()
            TxtBxL2min.Text = Inp.min
            TxtBxL2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxL2TolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2TolM.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If
    End Sub

    ''' <summary>
    ''' Reports the change to the plus tolerance without touching the minus box. For QFP it
    ''' refreshes the fiducial settings first.
    ''' </summary>
    Private Sub TxtBxL2TolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2TolP.TextChanged
        ErrorProvider1.SetError(TxtBxL2TolP, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores only L2.plus, without sign correction, then recomputes min/max from all three L2
    ''' boxes.
    ''' </summary>
    Private Sub TxtBxL2tolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2TolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxL2tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.L2.plus = CurUnit_str_2_mm_n(TxtBxL2tolP.Text, ThisDoc.Unit)
            TxtBxL2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxL2nom.Text
            Inp.tolp = TxtBxL2TolP.Text
            Inp.tolm = TxtBxL2TolM.Text
            Conv2MnMx()
            TxtBxL2min.Text = Inp.min
            TxtBxL2max.Text = Inp.max
            InhibitInp = False
        End If

    End Sub

    Private Sub TxtBxL2TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2TolP.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' S1 and S2 edits skip the QFP fiducial refresh and ResetMandH2. They only clear the error
    ''' mark and call ComponentChanged.
    ''' </summary>
    Private Sub TxtBxS1nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1NomTol.TextChanged
        ErrorProvider1.SetError(TxtBxS1NomTol, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores S1.nom, mirrors the reformatted text into TxtBxSnom, and refreshes the S1 min/max
    ''' boxes from the shared Inp record.
    ''' </summary>
    Private Sub TxtBxS1nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1NomTol.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS1NomTol.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.S1.nom = CurUnit_str_2_mm_n(TxtBxS1NomTol.Text, ThisDoc.Unit)
            TxtBxS1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
            TxtBxSnom.Text = TxtBxS1NomTol.Text
            Inp.nom = TxtBxS1NomTol.Text
            Inp.tolp = TxtBxS1tolP.Text
            Inp.tolm = TxtBxS1tolM.Text
            Conv2MnMx()
            TxtBxS1min.Text = Inp.min
            TxtBxS1max.Text = Inp.max
            InhibitInp = False
        End If

    End Sub

    Private Sub TxtBxS1nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS1NomTol.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' As with the other minus boxes, a numeric entry copies its absolute value into the plus box
    ''' while InhibitInp blocks that box's own handling.
    ''' </summary>
    Private Sub TxtBxS1TolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1tolM.TextChanged
        ErrorProvider1.SetError(TxtBxS1tolM, "")
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS1tolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxS1tolP.Text = Math.Abs(CDbl(TxtBxS1tolM.Text)).ToString
            InhibitInp = False
        End If
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Requires both S1 tolerance boxes to be numeric, then normalises their signs, stores both in
    ''' millimetres and recomputes min/max.
    ''' </summary>
    Private Sub TxtBxS1TolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1tolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS1tolM.Text) AndAlso IsNumeric(TxtBxS1tolP.Text) Then
            InhibitInp = True
            TxtBxS1tolM.Text = CStr(-Math.Abs(CDbl(TxtBxS1tolM.Text)))
            TxtBxS1tolP.Text = CStr(Math.Abs(CDbl(TxtBxS1tolP.Text)))
            ThisDoc.Comp.Dimens.S1.minus = CurUnit_str_2_mm_n(TxtBxS1tolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.S1.plus = CurUnit_str_2_mm_n(TxtBxS1tolP.Text, ThisDoc.Unit)
            TxtBxS1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.minus, ThisDoc.Unit)
            TxtBxS1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.plus, ThisDoc.Unit)
            Inp.nom = TxtBxS1NomTol.Text
            Inp.tolp = TxtBxS1tolP.Text
            Inp.tolm = TxtBxS1tolM.Text
            Conv2MnMx()
            TxtBxS1min.Text = Inp.min
            TxtBxS1max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxS1TolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS1tolM.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxS1TolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1tolP.TextChanged
        ErrorProvider1.SetError(TxtBxS1tolP, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()

    End Sub

    ''' <summary>
    ''' Stores only S1.plus. The minus value in Dimens is left as it was, while the min/max
    ''' computation reads both boxes.
    ''' </summary>
    Private Sub TxtBxS1tolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS1tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.S1.plus = CurUnit_str_2_mm_n(TxtBxS1tolP.Text, ThisDoc.Unit)
            TxtBxS1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.plus, ThisDoc.Unit)

            Inp.nom = TxtBxS1NomTol.Text
            Inp.tolp = TxtBxS1tolP.Text
            Inp.tolm = TxtBxS1tolM.Text
            Conv2MnMx()
            TxtBxS1min.Text = Inp.min
            TxtBxS1max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxS1TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS1tolP.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If
    End Sub

    ''' <summary>
    ''' Reports the S2 nominal edit. There is no type-specific branch here.
    ''' </summary>
    Private Sub TxtBxS2nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2nom.TextChanged
        ErrorProvider1.SetError(TxtBxS2nom, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores S2.nom and recomputes the S2 min/max boxes. Unlike S1, there is no mirror box.
    ''' </summary>
    Private Sub TxtBxS2nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2nom.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS2nom.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.S2.nom = CurUnit_str_2_mm_n(TxtBxS2nom.Text, ThisDoc.Unit)
            TxtBxS2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.nom, ThisDoc.Unit)
            Inp.nom = TxtBxS2nom.Text
            Inp.tolp = TxtBxS2TolP.Text
            Inp.tolm = TxtBxS2TolM.Text
            Conv2MnMx()
            TxtBxS2min.Text = Inp.min
            TxtBxS2max.Text = Inp.max
            InhibitInp = False
        End If

    End Sub

    Private Sub TxtBxS2nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS2nom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' Copies the magnitude of the S2 minus tolerance into the plus box, then calls
    ''' ComponentChanged once.
    ''' </summary>
    Private Sub TxtBxS2TolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2TolM.TextChanged
        ErrorProvider1.SetError(TxtBxS2TolM, "")
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS2TolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxS2TolP.Text = Math.Abs(CDbl(TxtBxS2TolM.Text)).ToString
            InhibitInp = False
        End If
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Normalises the signs of both S2 tolerances, stores them, rewrites them from millimetres, and
    ''' recomputes min/max with the shared Inp record.
    ''' </summary>
    Private Sub TxtBxS2TolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2TolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS2TolM.Text) AndAlso IsNumeric(TxtBxS2TolP.Text) Then
            InhibitInp = True
            TxtBxS2TolM.Text = CStr(-Math.Abs(CDbl(TxtBxS2TolM.Text)))
            TxtBxS2TolP.Text = CStr(Math.Abs(CDbl(TxtBxS2TolP.Text)))
            ThisDoc.Comp.Dimens.S2.minus = CurUnit_str_2_mm_n(TxtBxS2TolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.S2.plus = CurUnit_str_2_mm_n(TxtBxS2TolP.Text, ThisDoc.Unit)
            TxtBxS2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.minus, ThisDoc.Unit)
            TxtBxS2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxS2nom.Text
            Inp.tolp = TxtBxS2TolP.Text
            Inp.tolm = TxtBxS2TolM.Text
            Conv2MnMx()
            TxtBxS2min.Text = Inp.min
            TxtBxS2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxS2TolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS2TolM.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    Private Sub TxtBxS2TolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2TolP.TextChanged
        ErrorProvider1.SetError(TxtBxS2TolP, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores only S2.plus, then refreshes min/max from the current nominal and both tolerance
    ''' boxes.
    ''' </summary>
    Private Sub TxtBxS2tolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2TolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxS2TolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.S2.plus = CurUnit_str_2_mm_n(TxtBxS2TolP.Text, ThisDoc.Unit)
            TxtBxS2TolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxS2nom.Text
            Inp.tolp = TxtBxS2TolP.Text
            Inp.tolm = TxtBxS2TolM.Text
            Conv2MnMx()
            TxtBxS2min.Text = Inp.min
            TxtBxS2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxS2TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS2TolP.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' TC has only a nominal here. There are no tolerance or min/max boxes to keep in step.
    ''' </summary>
    Private Sub TxtBxTCnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTCNomTol.TextChanged
        ErrorProvider1.SetError(TxtBxTCNomTol, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores TC.nom in millimetres and mirrors the reformatted text into TxtBxTCnom while
    ''' InhibitInp is set.
    ''' </summary>
    Private Sub TxtBxTCnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTCNomTol.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxTCNomTol.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.TC.nom = CurUnit_str_2_mm_n(TxtBxTCNomTol.Text, ThisDoc.Unit)
            TxtBxTCNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
            TxtBxTCnom.Text = TxtBxTCNomTol.Text
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxTcnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTCNomTol.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            OK()
        End If

    End Sub

    ''' <summary>
    ''' For MLD, LCC, SON and SODFL, T2 follows T1. The copy happens only for user edits, because
    ''' the guard above returns first on code writes, and InhibitInp is not raised around the copy.
    ''' </summary>
    Private Sub TxtBxT1nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1NomTol.TextChanged
        ErrorProvider1.SetError(TxtBxT1NomTol, "")
        If InhibitInp Then Exit Sub
        Select Case CalcType
            Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                TxtBxT2nom.Text = TxtBxT1NomTol.Text
        End Select
        ' QFP T1 edits refresh the fiducial settings and copy the check box into the document, as
        ' the L1 and L2 handlers do.
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()
    End Sub

    ''' <summary>
    ''' Stores T1.nom and recomputes the T1 min/max boxes. For the four mirrored types it also
    ''' overwrites T2's nominal, min and max.
    ''' </summary>
    Private Sub TxtBxT1nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1NomTol.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT1NomTol.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T1.nom = CurUnit_str_2_mm_n(TxtBxT1NomTol.Text, ThisDoc.Unit)
            TxtBxT1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.nom, ThisDoc.Unit)
            Inp.nom = TxtBxT1NomTol.Text
            Inp.tolp = TxtBxT1tolP.Text
            Inp.tolm = TxtBxT1tolM.Text
            Conv2MnMx()
            TxtBxT1min.Text = Inp.min
            TxtBxT1max.Text = Inp.max
            ' The T2 min and max come from Inp as computed for T1's tolerances, so for these types
            ' T2's min/max boxes match T1's whatever T2's own tolerance boxes hold.
            Select Case CalcType
                Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                    TxtBxT2nom.Text = TxtBxT1NomTol.Text
                    TxtBxT2min.Text = Inp.min
                    TxtBxT2max.Text = Inp.max
            End Select
            ' This is cleared only after the T2 writes, so those writes are also made while
            ' InhibitInp is set.
            InhibitInp = False
        End If
    End Sub

End Class
