' Handles the min/max text boxes for the component's body, lead and tab dimensions on the
' calculator form. When a box loses focus holding numeric text, the text is converted with
' CurUnit_str_2_mm_n and ThisDoc.Unit into a field under ThisDoc.Comp.Dimens, and the box is
' rewritten from that stored number with mm_n_2CurUnit_str. The min/max pair is then passed
' through the shared Inp holder to Conv2NomTol, and the results fill the matching nominal and
' tolerance boxes. InhibitInp is raised around these code-made rewrites so the TextChanged
' handlers, which otherwise call ComponentChanged and in some cases ResetMandH2 or a fiducial
' refresh, ignore them. The A and B handlers also recompute HdrBdyA and HdrBdyB from the grid
' column or row count and pitch.
Partial Class Calc
    Inherits System.Windows.Forms.Form

    'TxtBxD1max
    Private Sub TxtBxD1max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxD1max.Leave
        ' InhibitInp is True only while code in this form is rewriting boxes, so a focus change
        ' during that window does nothing here.
        If InhibitInp Then Exit Sub
        ' Non-numeric text is left as typed and nothing is stored, so D1.max keeps its previous
        ' value and the nominal and tolerance boxes are not touched.
        If IsNumeric(TxtBxD1max.Text) Then
            ' Raised before any box is rewritten, so the TextChanged handlers that fire on these
            ' assignments return early instead of calling ComponentChanged again for each one.
            InhibitInp = True
            ' Round trip: the typed text becomes the stored D1.max, and the next line refills the
            ' box from that stored number, so the box shows the formatted form of exactly what was
            ' stored.
            ThisDoc.Comp.Dimens.D1.max = CurUnit_str_2_mm_n(TxtBxD1max.Text, ThisDoc.Unit)
            TxtBxD1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.max, ThisDoc.Unit)
            ' Inp is shared state between these handlers and Conv2NomTol: min and max go in as box
            ' text, and Conv2NomTol leaves nom, tolp and tolm in Inp, which are read back
            ' immediately. The min side is taken from its box as currently shown.
            Inp.min = TxtBxD1min.Text
            Inp.max = TxtBxD1max.Text
            Conv2NomTol()
            TxtBxD1NomTol.Text = Inp.nom
            TxtBxD1tolP.Text = Inp.tolp
            TxtBxD1tolM.Text = Inp.tolm
            ' For MLD parts, W2 max, nominal and both tolerances are also re-read from their own
            ' boxes, stored and refilled in the same way. Each one is stored directly; none of
            ' them goes through Conv2NomTol.
            If CalcType = CompType.MLD Then
                ThisDoc.Comp.Dimens.W2.max = CurUnit_str_2_mm_n(TxtBxW2max.Text, ThisDoc.Unit)
                TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.W2.nom = CurUnit_str_2_mm_n(TxtBxW2NomTol.Text, ThisDoc.Unit)
                TxtBxW2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.nom, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.W2.minus = CurUnit_str_2_mm_n(TxtBxW2TolM.Text, ThisDoc.Unit)
                TxtBxW2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.minus, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.W2.plus = CurUnit_str_2_mm_n(TxtBxW2tolP.Text, ThisDoc.Unit)
                TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
            End If

            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxD1max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxD1max.KeyDown
        ' Enter submits the form through OK; the KeyDown handlers in this file all use this same
        ' call.
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxd2min
    Private Sub TxtBxd2min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxd2min.TextChanged
        ' The error mark is cleared before the InhibitInp test, so it is also cleared when code,
        ' not the user, rewrites this box.
        ErrorProvider1.SetError(TxtBxd2min, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
        ' A d2 edit calls ResetMandH2 after ComponentChanged; the M handlers below call only
        ' ComponentChanged.
        ResetMandH2()
    End Sub
    Private Sub TxtBxd2min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxd2min.Leave
        If InhibitInp Then Exit Sub

        ' Same commit sequence as D1 max, applied to d2.min, with the pair read from both d2
        ' boxes.
        If IsNumeric(TxtBxd2min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.d2.min = CurUnit_str_2_mm_n(TxtBxd2min.Text, ThisDoc.Unit)
            TxtBxd2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Unit)
            ' The max side is read as the box text currently shows it, whether or not it has been
            ' committed by its own Leave handler.
            Inp.min = TxtBxd2min.Text
            Inp.max = TxtBxd2max.Text
            Conv2NomTol()
            TxtBxd2NomTol.Text = Inp.nom
            TxtBxd2tolP.Text = Inp.tolp
            TxtBxd2tolM.Text = Inp.tolm
            ' Cleared only inside the numeric branch; the flag is set and reset within this one
            ' handler, so no other handler sees it raised after this returns.
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxd2min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxd2min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxd2max
    Private Sub TxtBxd2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxd2max.TextChanged
        ErrorProvider1.SetError(TxtBxd2max, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
        ResetMandH2()
    End Sub
    Private Sub TxtBxd2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxd2max.Leave
        If InhibitInp Then Exit Sub

        ' Mirror of the d2 min handler: the stored and normalized value is d2.max, and the nominal
        ' and tolerance boxes are refilled from the same pair.
        If IsNumeric(TxtBxd2max.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.d2.max = CurUnit_str_2_mm_n(TxtBxd2max.Text, ThisDoc.Unit)
            TxtBxd2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Unit)
            Inp.min = TxtBxd2min.Text
            Inp.max = TxtBxd2max.Text
            Conv2NomTol()
            TxtBxd2NomTol.Text = Inp.nom
            TxtBxd2tolP.Text = Inp.tolp
            TxtBxd2tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxd2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxd2max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxMmin
    Private Sub TxtBxMmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMmin.TextChanged
        ErrorProvider1.SetError(TxtBxMmin, "")
        If InhibitInp Then Exit Sub
        ' An M edit only clears the error mark and calls ComponentChanged; the conversion and
        ' storing wait for Leave.
        ComponentChanged()
    End Sub
    Private Sub TxtBxMmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMmin.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMmin.Text) Then
            InhibitInp = True
            ' Commits M.min. Unlike the H, K and tab handlers below, both M tolerance boxes are
            ' refreshed.
            ThisDoc.Comp.Dimens.M.min = CurUnit_str_2_mm_n(TxtBxMmin.Text, ThisDoc.Unit)
            TxtBxMmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.min, ThisDoc.Unit)
            Inp.min = TxtBxMmin.Text
            Inp.max = TxtBxMmax.Text
            Conv2NomTol()
            TxtBxMNomTol.Text = Inp.nom
            ' From the min side the nominal and both tolerances are written.
            TxtBxMtolM.Text = Inp.tolm
            TxtBxMtolP.Text = Inp.tolp
            InhibitInp = False

        End If
    End Sub
    Private Sub TxtBxMmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMmin.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxMmax
    Private Sub TxtBxMmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMmax.TextChanged
        ErrorProvider1.SetError(TxtBxMmax, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxMmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMmax.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMmax.Text) Then
            InhibitInp = True
            ' Mirror of the M min handler for M.max, refilling the same nominal and both tolerance
            ' boxes.
            ThisDoc.Comp.Dimens.M.max = CurUnit_str_2_mm_n(TxtBxMmax.Text, ThisDoc.Unit)
            TxtBxMmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.max, ThisDoc.Unit)
            Inp.min = TxtBxMmin.Text
            Inp.max = TxtBxMmax.Text
            Conv2NomTol()
            TxtBxMNomTol.Text = Inp.nom
            TxtBxMtolM.Text = Inp.tolm
            TxtBxMtolP.Text = Inp.tolp
            InhibitInp = False

        End If
    End Sub
    Private Sub TxtBxMmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxAmin
    Private Sub TxtBxAmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAmin.TextChanged
        ErrorProvider1.SetError(TxtBxAmin, "")
        If InhibitInp Then Exit Sub
        ' For BGA and QFP parts, an A edit reapplies the global fiducial settings and copies the
        ' check box state into ThisDoc.Comp.Misc.Fid. This happens before ComponentChanged, so the
        ' stored flag already matches the box when that call runs.
        If CalcType = CompType.BGA Then
            UpdateFiducialsWithGlobalsSettings(CompType.BGA)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    Private Sub TxtBxAmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAmin.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxAmin.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.A.min = CurUnit_str_2_mm_n(TxtBxAmin.Text, ThisDoc.Unit)
            TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
            ' Called after A.min is stored, because AssignHdrBdyA reads the stored A values, not
            ' the box text.
            AssignHdrBdyA()
            Inp.min = TxtBxAmin.Text
            Inp.max = TxtBxAmax.Text
            Conv2NomTol()
            TxtBxANomTol.Text = Inp.nom
            TxtBxAtolP.Text = Inp.tolp
            TxtBxAtolM.Text = Inp.tolm
            ' SMT connectors keep A as one value: if the two boxes differ as text after the edit,
            ' max is overwritten from min. Example: min 5.00 and max 5.20 end with both showing
            ' 5.00. The test compares text, so two strings for the same number also count as
            ' different and trigger the copy. VB's Not binds looser than =, so this reads Not (min
            ' = max).
            If CalcType = CompType.SMTConnector And Not TxtBxAmin.Text = TxtBxAmax.Text Then
                ThisDoc.Comp.Dimens.A.max = CurUnit_str_2_mm_n(TxtBxAmin.Text, ThisDoc.Unit)
                TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxAmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAmin.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxAmax
    Private Sub TxtBxAmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAmax.TextChanged
        ' Both A error marks are cleared here, whereas TxtBxAmin_TextChanged clears only its own.
        ErrorProvider1.SetError(TxtBxAmin, "")
        ErrorProvider1.SetError(TxtBxAmax, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.BGA Then
            UpdateFiducialsWithGlobalsSettings(CompType.BGA)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    Private Sub TxtBxAmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxAmax.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxAmax.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.A.max = CurUnit_str_2_mm_n(TxtBxAmax.Text, ThisDoc.Unit)
            TxtBxAmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.max, ThisDoc.Unit)
            ' HdrBdyA is recomputed after A.max is stored and before the nominal and tolerance
            ' refresh, the same order as the min handler.
            AssignHdrBdyA()
            Inp.min = TxtBxAmin.Text
            Inp.max = TxtBxAmax.Text
            Conv2NomTol()
            TxtBxANomTol.Text = Inp.nom
            TxtBxAtolP.Text = Inp.tolp
            TxtBxAtolM.Text = Inp.tolm
            ' Mirror of the SMT connector rule in the min handler: here min is overwritten from
            ' the just-committed max. Example: min 5.00 and max 5.20 end with both showing 5.20.
            If CalcType = CompType.SMTConnector And Not TxtBxAmin.Text = TxtBxAmax.Text Then
                ThisDoc.Comp.Dimens.A.min = CurUnit_str_2_mm_n(TxtBxAmax.Text, ThisDoc.Unit)
                TxtBxAmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.min, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxAmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub
    ''' <summary>
    ''' Derives HdrBdyA from the stored A limits by subtracting the column pitch times one less than
    ''' the column count, then rounding each limit with Round5. If any of the four boxes is not
    ''' numeric, nothing is assigned and HdrBdyA keeps its earlier values. A single column gives an
    ''' AddOn of 0, so only the conversion and rounding apply.
    ''' </summary>
    Public Sub AssignHdrBdyA()

        Dim ColCnt As Double
        Dim Amin As Double
        Dim AMax As Double
        Dim AddOn As Double
        Dim ColPitch As Double

        If IsNumeric(TxtBx_GAColCnt.Text) And IsNumeric(TxtBx_GAColPitch.Text) And IsNumeric(TxtBxAmin.Text) And IsNumeric(TxtBxAmax.Text) Then
            ' CInt rounds a fractional count to the nearest integer, with halves going to the even
            ' number: 2.5 gives 2 and 3.5 gives 4. The result is then held as a Double.
            ColCnt = CInt(TxtBx_GAColCnt.Text)
            ' The pitch is taken straight from its box with CDbl and is not converted with
            ' ThisDoc.Unit, unlike the A limits.
            ColPitch = CDbl(TxtBx_GAColPitch.Text)
            ' The stored A values, not the box text, are passed to CurUnit_str_2_mm_n here, with 0
            ' as the unit argument.
            Amin = CurUnit_str_2_mm_n(ThisDoc.Comp.Dimens.A.min, 0)
            AMax = CurUnit_str_2_mm_n(ThisDoc.Comp.Dimens.A.max, 0)
            ' Example: 4 columns at pitch 2.54 give an AddOn of 2.54 × 3 = 7.62, which is
            ' subtracted from both the min and the max.
            AddOn = ColPitch * (ColCnt - 1)
            HdrBdyA.min = LP_Misc.Rounding.Round5(Amin - AddOn)
            HdrBdyA.max = LP_Misc.Rounding.Round5(AMax - AddOn)
        End If
    End Sub

    'TxtBxBmin
    Private Sub TxtBxBmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBmin.TextChanged
        ErrorProvider1.SetError(TxtBxBmin, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.BGA Then
            UpdateFiducialsWithGlobalsSettings(CompType.BGA)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    Private Sub TxtBxBmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBmin.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxBmin.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.B.min = CurUnit_str_2_mm_n(TxtBxBmin.Text, ThisDoc.Unit)
            TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
            AssignHdrBdyB()
            Inp.min = TxtBxBmin.Text
            Inp.max = TxtBxBmax.Text
            Conv2NomTol()
            TxtBxBNomTol.Text = Inp.nom
            TxtBxBtolP.Text = Inp.tolp
            TxtBxBtolM.Text = Inp.tolm
            ' Same SMT connector rule as for A: when the B boxes differ as text, max is
            ' overwritten from the just-committed min.
            If CalcType = CompType.SMTConnector And Not TxtBxBmin.Text = TxtBxBmax.Text Then
                ThisDoc.Comp.Dimens.B.max = CurUnit_str_2_mm_n(TxtBxBmin.Text, ThisDoc.Unit)
                TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxBmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBmin.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxBmax
    Private Sub TxtBxBmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBmax.TextChanged
        ' As with A, a B max edit clears the error marks on both B boxes.
        ErrorProvider1.SetError(TxtBxBmin, "")
        ErrorProvider1.SetError(TxtBxBmax, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.BGA Then
            UpdateFiducialsWithGlobalsSettings(CompType.BGA)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    Private Sub TxtBxBmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBmax.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxBmax.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.B.max = CurUnit_str_2_mm_n(TxtBxBmax.Text, ThisDoc.Unit)
            TxtBxBmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.max, ThisDoc.Unit)
            AssignHdrBdyB()
            Inp.min = TxtBxBmin.Text
            Inp.max = TxtBxBmax.Text
            Conv2NomTol()
            TxtBxBNomTol.Text = Inp.nom
            TxtBxBtolP.Text = Inp.tolp
            TxtBxBtolM.Text = Inp.tolm
            ' Mirror of the min side: B.min is overwritten from the committed max when the two
            ' texts differ.
            If CalcType = CompType.SMTConnector And Not TxtBxBmin.Text = TxtBxBmax.Text Then
                ThisDoc.Comp.Dimens.B.min = CurUnit_str_2_mm_n(TxtBxBmax.Text, ThisDoc.Unit)
                TxtBxBmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.min, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxBmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub
    ''' <summary>
    ''' Row version of AssignHdrBdyA: HdrBdyB is the stored B min and max minus the row pitch times
    ''' one less than the row count, each rounded with Round5. It is left unchanged if any of the
    ''' four boxes is not numeric. Example: 3 rows at pitch 1.27 take 2.54 off both limits.
    ''' </summary>
    Public Sub AssignHdrBdyB()

        Dim RowCnt As Double
        Dim Bmin As Double
        Dim BMax As Double
        Dim AddOn As Double
        Dim RowPitch As Double

        If IsNumeric(TxtBx_GARowCnt.Text) And IsNumeric(TxtBx_GARowPitch.Text) And IsNumeric(TxtBxBmin.Text) And IsNumeric(TxtBxBmax.Text) Then
            ' The same CInt rounding as in the column case applies to a fractional row count.
            RowCnt = CInt(TxtBx_GARowCnt.Text)
            RowPitch = CDbl(TxtBx_GARowPitch.Text)
            Bmin = CurUnit_str_2_mm_n(ThisDoc.Comp.Dimens.B.min, 0)
            BMax = CurUnit_str_2_mm_n(ThisDoc.Comp.Dimens.B.max, 0)
            AddOn = RowPitch * (RowCnt - 1)
            HdrBdyB.min = LP_Misc.Rounding.Round5(Bmin - AddOn)
            HdrBdyB.max = LP_Misc.Rounding.Round5(BMax - AddOn)
        End If
    End Sub

    'TxtBxHmax
    Private Sub TxtBxHmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHmax.TextChanged
        ErrorProvider1.SetError(TxtBxHmax, "")
        If InhibitInp Then Exit Sub
        ' An H edit calls ResetMandH2 first, then the fiducial refresh for BGA and QFP parts, and
        ' then ComponentChanged.
        ResetMandH2()
        If CalcType = CompType.BGA Then
            UpdateFiducialsWithGlobalsSettings(CompType.BGA)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    Private Sub TxtBxHmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHmax.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxHmax.Text) Then
            InhibitInp = True
            ' The H box commits into H1.max. Only the nominal and plus-tolerance boxes are
            ' refreshed; the tolm that Conv2NomTol leaves in Inp is not written anywhere here.
            ThisDoc.Comp.Dimens.H1.max = CurUnit_str_2_mm_n(TxtBxHmax.Text, ThisDoc.Unit)
            TxtBxHmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.max, ThisDoc.Unit)
            Inp.min = TxtBxHmin.Text
            Inp.max = TxtBxHmax.Text
            Conv2NomTol()
            TxtBxHnom.Text = Inp.nom
            TxtBxHtolP.Text = Inp.tolp
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxHmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxHmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxh2max
    Private Sub TxtBxh2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2max.TextChanged
        ErrorProvider1.SetError(TxtBxh2max, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxH2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2max.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxh2max.Text) Then
            InhibitInp = True
            ' Commits h2.max. As with H, only the nominal and plus-tolerance boxes are refilled
            ' from Inp.
            ThisDoc.Comp.Dimens.h2.max = CurUnit_str_2_mm_n(TxtBxh2max.Text, ThisDoc.Unit)
            TxtBxh2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.max, ThisDoc.Unit)
            Inp.min = TxtBxh2min.Text
            Inp.max = TxtBxh2max.Text
            Conv2NomTol()
            TxtBxh2NomTol.Text = Inp.nom
            TxtBxh2tolP.Text = Inp.tolp
            InhibitInp = False

        End If
    End Sub
    Private Sub TxtBxH2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxh2max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxKmin
    Private Sub TxtBxKmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKmin.TextChanged
        ErrorProvider1.SetError(TxtBxKmin, "")
        If InhibitInp Then Exit Sub
        ' K, tab T and tab W edits refresh fiducials for QFP parts only; the A, B and H handlers
        ' above also do it for BGA.
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxKmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKmin.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxKmin.Text) Then
            InhibitInp = True
            ' Commits K.min. Here only the nominal and minus-tolerance boxes are refreshed, and
            ' tolp from Inp is not written.
            ThisDoc.Comp.Dimens.K.min = CurUnit_str_2_mm_n(TxtBxKmin.Text, ThisDoc.Unit)
            TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
            Inp.min = TxtBxKmin.Text
            Inp.max = TxtBxKmax.Text
            Conv2NomTol()
            TxtBxKNomTol.Text = Inp.nom
            TxtBxKtolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxKmin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxKmin.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxTabTmax
    Private Sub TxtBxTabTmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTmax.TextChanged
        ErrorProvider1.SetError(TxtBxTabTmax, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxTabTmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTmax.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxTabTmax.Text) Then
            InhibitInp = True
            ' Commits TabT.max, refreshing only the nominal and plus-tolerance boxes; the min side
            ' is read from TxtBxTabTmin as currently shown.
            ThisDoc.Comp.Dimens.TabT.max = CurUnit_str_2_mm_n(TxtBxTabTmax.Text, ThisDoc.Unit)
            TxtBxTabTmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.max, ThisDoc.Unit)
            Inp.min = TxtBxTabTmin.Text
            Inp.max = TxtBxTabTmax.Text
            Conv2NomTol()
            TxtBxTabTNomTol.Text = Inp.nom
            TxtBxTabTtolP.Text = Inp.tolp
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxTabTmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabTmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxTabWmax
    Private Sub TxtBxTabWmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWmax.TextChanged
        ErrorProvider1.SetError(TxtBxTabWmax, "")
        If InhibitInp Then Exit Sub
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxTabWmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWmax.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxTabWmax.Text) Then
            InhibitInp = True
            ' Same pattern for TabW.max: only the nominal and plus-tolerance boxes are refreshed
            ' from Inp.
            ThisDoc.Comp.Dimens.TabW.max = CurUnit_str_2_mm_n(TxtBxTabWmax.Text, ThisDoc.Unit)
            TxtBxTabWmax.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.max, ThisDoc.Unit)
            Inp.min = TxtBxTabWmin.Text
            Inp.max = TxtBxTabWmax.Text
            Conv2NomTol()
            TxtBxTabWNomTol.Text = Inp.nom
            TxtBxTabWtolP.Text = Inp.tolp
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxTabWmax_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabWmax.KeyDown
        If e.KeyCode = Keys.Enter Then OK()

    End Sub

    'TxtBxTabFtmax
    Private Sub TxtBxTabFtmax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabFt.TextChanged
        ' Wired to TxtBxTabFt. No Leave or KeyDown handler for that box appears here, so an edit
        ' only clears its error mark and calls ComponentChanged, and Enter in it does not call OK.
        ErrorProvider1.SetError(TxtBxTabFt, "")
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub


End Class
