' Handles typing, focus-loss and Enter-key events for the min/max dimension text boxes of the Calc
' form, keeping the on-screen text and ThisDoc.Comp.Dimens in step. TextChanged handlers clear
' error markers, copy values into linked boxes for some component types and call ComponentChanged.
' Leave handlers parse numeric text into millimetres, write it back in the document unit, and fill
' the nominal and tolerance boxes through the shared Inp record and Conv2NomTol. While a Leave
' handler writes to text boxes it sets InhibitInp, so the TextChanged events those writes raise
' skip their mirroring and their ComponentChanged calls. Pressing Enter in any of these boxes
' calls OK.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    Private Sub TxtBxT1max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1max.TextChanged
        ' Error markers are cleared before the InhibitInp check, so they are removed even when the
        ' text was set by code rather than typed.
        ErrorProvider1.SetError(TxtBxT1min, "")
        ErrorProvider1.SetError(TxtBxT2max, "")
        If InhibitInp Then Return
        Select Case CalcType
            ' For these types T2 follows T1: T2max gets T1max's text, and T2's nominal and
            ' tolerance boxes are filled from the T1 min/max pair.
            Case CompType.CHP, CompType.DFN, CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL 'make sure T2max is always T1max
                TxtBxT2max.Text = TxtBxT1max.Text
                ' Inp takes the raw box text as min and max. Conv2NomTol then leaves nom, tolp and
                ' tolm in Inp, and these are read back straight away.
                Inp.min = TxtBxT1min.Text
                Inp.max = TxtBxT1max.Text
                Conv2NomTol()
                TxtBxT2nom.Text = Inp.nom
                TxtBxT2tolP.Text = Inp.tolp
                TxtBxT2tolM.Text = Inp.tolm
        End Select
        ' Runs only for edits made while InhibitInp is false, and always before ComponentChanged.
        ResetMandH2()
        ' For QFP the fiducials are refreshed first. The document's Fid flag is then read from
        ' ChkBxFid after that call has returned.
        If CalcType = CompType.QFP Then UpdateFiducialsWithGlobalsSettings(CompType.QFP) : ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits T1max when the box loses focus. Text that is not numeric is left as typed: nothing
    ''' is stored and the nominal and tolerance boxes stay unchanged.
    ''' </summary>
    Private Sub TxtBxT1max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1max.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxT1max.Text) Then
            ' The flag stays set for all the text writes below. Their TextChanged events then only
            ' clear error markers and do not mirror values again or call ComponentChanged.
            InhibitInp = True
            ' The value is parsed from the current unit into millimetres, then written back
            ' through mm_n_2CurUnit_str, so the box shows the stored value in the standard format.
            ThisDoc.Comp.Dimens.T1.max = CurUnit_str_2_mm_n(TxtBxT1max.Text, ThisDoc.Unit)
            TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxT1min.Text
            ' The reformatted text is used here, so the nominal and tolerance values come from the
            ' same figure that was just stored.
            Inp.max = TxtBxT1max.Text
            Conv2NomTol()
            TxtBxT1NomTol.Text = Inp.nom
            TxtBxT1tolP.Text = Inp.tolp
            TxtBxT1tolM.Text = Inp.tolm
            Select Case CalcType
                ' TxtBxT1max_TextChanged has already copied T1max into the T2 boxes. Here those
                ' boxes are parsed into Dimens.T2 and reformatted; T2.min is not touched.
                Case CompType.CHP, CompType.DFN, CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL 'make sure T2max is always T1max
                    'also update T2
                    ThisDoc.Comp.Dimens.T2.max = CurUnit_str_2_mm_n(TxtBxT2max.Text, ThisDoc.Unit)
                    TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.nom = CurUnit_str_2_mm_n(TxtBxT2nom.Text, ThisDoc.Unit)
                    TxtBxT2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.nom, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.minus = CurUnit_str_2_mm_n(TxtBxT2tolM.Text, ThisDoc.Unit)
                    TxtBxT2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.minus, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.plus = CurUnit_str_2_mm_n(TxtBxT2tolP.Text, ThisDoc.Unit)
                    TxtBxT2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.plus, ThisDoc.Unit)
            End Select
            ' For SMTConnector, T1min is made equal to T1max. The compare is on text, so values
            ' that are equal but formatted differently also trigger the overwrite, which is
            ' harmless since the result is the same.
            If CalcType = CompType.SMTConnector And TxtBxT1min.Text <> TxtBxT1max.Text Then 'make sure T1min is always T1max
                ThisDoc.Comp.Dimens.T1.min = CurUnit_str_2_mm_n(TxtBxT1max.Text, ThisDoc.Unit)
                TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
            End If
            ' TC.max copies the millimetre value of T1.max at this moment; it does not follow
            ' later changes unless this handler runs again.
            ThisDoc.Comp.Dimens.TC.max = ThisDoc.Comp.Dimens.T1.max  'TC max is always T1max
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' Enter calls OK straight away; the other min/max boxes in this file behave the same way.
    ''' </summary>
    Private Sub TxtBxT1max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxT1max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' T2min has no linked boxes, so a typed change only clears its marker and reports the change.
    ''' </summary>
    Private Sub TxtBxT2min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT2min.TextChanged
        ErrorProvider1.SetError(TxtBxT2min, "")
        If InhibitInp Then Return
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits T2min and pairs it with the current T2max text to derive T2's nominal and tolerance
    ''' values.
    ''' </summary>
    Private Sub TxtBxT2min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT2min.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxT2min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T2.min = CurUnit_str_2_mm_n(TxtBxT2min.Text, ThisDoc.Unit)
            TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxT2min.Text
            Inp.max = TxtBxT2max.Text
            Conv2NomTol()
            TxtBxT2nom.Text = Inp.nom
            TxtBxT2tolP.Text = Inp.tolp
            TxtBxT2tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxT2min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxT2min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxT2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT2max.TextChanged
        ' The markers on both T2 boxes are cleared, because a min/max error can be flagged on
        ' either box of the pair.
        ErrorProvider1.SetError(TxtBxT2min, "")
        ErrorProvider1.SetError(TxtBxT2max, "")
        If InhibitInp Then Return
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Same sequence as T2min: store in millimetres, reformat, then derive nominal and tolerance
    ''' from the T2 min/max text pair.
    ''' </summary>
    Private Sub TxtBxT2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT2max.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxT2max.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T2.max = CurUnit_str_2_mm_n(TxtBxT2max.Text, ThisDoc.Unit)
            TxtBxT2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxT2min.Text
            Inp.max = TxtBxT2max.Text
            Conv2NomTol()
            TxtBxT2nom.Text = Inp.nom
            TxtBxT2tolP.Text = Inp.tolp
            TxtBxT2tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxT2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxT2max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxT3min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT3min.TextChanged
        ErrorProvider1.SetError(TxtBxT3min, "")
        If InhibitInp Then Return
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits T3min and derives T3's nominal and tolerance values from the T3min and T3max texts.
    ''' </summary>
    Private Sub TxtBxT3min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT3min.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxT3min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T3.min = CurUnit_str_2_mm_n(TxtBxT3min.Text, ThisDoc.Unit)
            TxtBxT3min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.min, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxT3min.Text
            Inp.max = TxtBxT3max.Text
            Conv2NomTol()
            TxtBxT3nom.Text = Inp.nom
            TxtBxT3tolP.Text = Inp.tolp
            TxtBxT3tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxT3min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxT3min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxW1min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW1min.TextChanged
        ErrorProvider1.SetError(TxtBxW1min, "")
        If InhibitInp Then Return
        Select Case CalcType
            ' For these types W2min follows W1min on every typed change. W2's nominal and
            ' tolerance boxes are computed from the W1 min/max pair, not from W2's own boxes.
            Case CompType.DFN, CompType.MLD, CompType.SODFL 'make sure W2min is always W1min
                TxtBxW2min.Text = TxtBxW1min.Text
                Inp.min = TxtBxW1min.Text
                Inp.max = TxtBxW1max.Text
                Conv2NomTol()
                TxtBxW2NomTol.Text = Inp.nom
                TxtBxW2tolP.Text = Inp.tolp
                TxtBxW2TolM.Text = Inp.tolm
        End Select
        If CalcType = CompType.QFP Then UpdateFiducialsWithGlobalsSettings(CompType.QFP) : ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits W1min. For the W1/W2-linked types it also commits the W2 boxes, and for SMTConnector
    ''' it forces W1max to match.
    ''' </summary>
    Private Sub TxtBxW1min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW1min.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxW1min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.min = CurUnit_str_2_mm_n(TxtBxW1min.Text, ThisDoc.Unit)
            TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxW1min.Text
            Inp.max = TxtBxW1max.Text
            Conv2NomTol()
            TxtBxW1nom.Text = Inp.nom
            TxtBxW1tolP.Text = Inp.tolp
            TxtBxW1tolM.Text = Inp.tolm
            Select Case CalcType
                Case CompType.DFN, CompType.MLD, CompType.SODFL 'make sure W2min is always W1min
                    'also update W2
                    If TxtBxW2min.Text = "" Then
                        TxtBxW2min.Text = TxtBxW1min.Text
                        'update Nom, Tol
                        Inp.min = TxtBxW1min.Text
                        Inp.max = TxtBxW1max.Text
                        Conv2NomTol()
                        TxtBxW2NomTol.Text = Inp.nom
                        TxtBxW2tolP.Text = Inp.tolp
                        TxtBxW2TolM.Text = Inp.tolm
                    End If
                    ' W2 is committed from its box text as it stands. If W2min was left blank and
                    ' filled just above, the value comes from W1min.
                    ThisDoc.Comp.Dimens.W2.min = CurUnit_str_2_mm_n(TxtBxW2min.Text, ThisDoc.Unit)
                    TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.nom = CurUnit_str_2_mm_n(TxtBxW2NomTol.Text, ThisDoc.Unit)
                    TxtBxW2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.nom, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.minus = CurUnit_str_2_mm_n(TxtBxW2TolM.Text, ThisDoc.Unit)
                    TxtBxW2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.minus, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.plus = CurUnit_str_2_mm_n(TxtBxW2tolP.Text, ThisDoc.Unit)
                    TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
            End Select
            ' For SMTConnector, leaving W1min overwrites W1max. Leaving W1max overwrites W1min the
            ' other way round, so the box the user left last decides the shared value.
            If CalcType = CompType.SMTConnector And TxtBxW1min.Text <> TxtBxW1max.Text Then 'make sure W1min is always W1max
                ThisDoc.Comp.Dimens.W1.max = CurUnit_str_2_mm_n(TxtBxW1min.Text, ThisDoc.Unit)
                TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxW1min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxW1min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxW1max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW1max.TextChanged
        ErrorProvider1.SetError(TxtBxW1min, "")
        ErrorProvider1.SetError(TxtBxW2max, "")
        If InhibitInp Then Return
        Select Case CalcType
            ' For these types W2max follows W1max on every typed change, the same way W2min
            ' follows W1min.
            Case CompType.DFN, CompType.MLD, CompType.SODFL
                TxtBxW2max.Text = TxtBxW1max.Text
                Inp.min = TxtBxW1min.Text
                Inp.max = TxtBxW1max.Text
                Conv2NomTol()
                TxtBxW2NomTol.Text = Inp.nom
                TxtBxW2tolP.Text = Inp.tolp
                TxtBxW2TolM.Text = Inp.tolm
        End Select
        If CalcType = CompType.QFP Then UpdateFiducialsWithGlobalsSettings(CompType.QFP) : ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Mirror of TxtBxW1min_Leave for the max side. For the linked types it commits W2max, W2
    ''' nominal and W2 tolerances, and for SMTConnector it copies W1max into W1min.
    ''' </summary>
    Private Sub TxtBxW1max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW1max.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxW1max.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.max = CurUnit_str_2_mm_n(TxtBxW1max.Text, ThisDoc.Unit)
            TxtBxW1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxW1min.Text
            Inp.max = TxtBxW1max.Text
            Conv2NomTol()
            TxtBxW1nom.Text = Inp.nom
            TxtBxW1tolP.Text = Inp.tolp
            TxtBxW1tolM.Text = Inp.tolm
            Select Case CalcType
                Case CompType.DFN, CompType.MLD, CompType.SODFL
                    'also update W2
                    If TxtBxW2max.Text = "" Then
                        TxtBxW2max.Text = TxtBxW1max.Text
                        'update Nom, Tol
                        Inp.min = TxtBxW1min.Text
                        Inp.max = TxtBxW1max.Text
                        Conv2NomTol()
                        TxtBxW2NomTol.Text = Inp.nom
                        TxtBxW2tolP.Text = Inp.tolp
                        TxtBxW2TolM.Text = Inp.tolm
                    End If
                    ThisDoc.Comp.Dimens.W2.max = CurUnit_str_2_mm_n(TxtBxW2max.Text, ThisDoc.Unit)
                    TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.nom = CurUnit_str_2_mm_n(TxtBxW2NomTol.Text, ThisDoc.Unit)
                    TxtBxW2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.nom, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.minus = CurUnit_str_2_mm_n(TxtBxW2TolM.Text, ThisDoc.Unit)
                    TxtBxW2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.minus, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.plus = CurUnit_str_2_mm_n(TxtBxW2tolP.Text, ThisDoc.Unit)
                    TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
            End Select
            ' For example, if W1min shows 1.00 and the user leaves W1max showing 1.20, W1.min is
            ' set to the millimetre value of 1.20 and both boxes then read 1.20.
            If CalcType = CompType.SMTConnector And TxtBxW1min.Text <> TxtBxW1max.Text Then 'make sure W1min is always W1Max
                ThisDoc.Comp.Dimens.W1.min = CurUnit_str_2_mm_n(TxtBxW1max.Text, ThisDoc.Unit)
                TxtBxW1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxW1max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxW1max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Like T2min, W2min has no linked boxes here, so a typed change only clears its marker and
    ''' reports the change.
    ''' </summary>
    Private Sub TxtBxW2min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW2min.TextChanged
        ErrorProvider1.SetError(TxtBxW2min, "")
        If InhibitInp Then Return
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits W2min and derives W2's nominal and tolerance values from the W2 min/max text pair.
    ''' This can replace values that were filled earlier from W1 or D1.
    ''' </summary>
    Private Sub TxtBxW2min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW2min.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxW2min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W2.min = CurUnit_str_2_mm_n(TxtBxW2min.Text, ThisDoc.Unit)
            TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxW2min.Text
            Inp.max = TxtBxW2max.Text
            Conv2NomTol()
            TxtBxW2NomTol.Text = Inp.nom
            TxtBxW2tolP.Text = Inp.tolp
            TxtBxW2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxW2min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxW2min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxW2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW2max.TextChanged
        ' Both W2 markers are cleared, since an error on the pair may be shown on either box.
        ErrorProvider1.SetError(TxtBxW2min, "")
        ErrorProvider1.SetError(TxtBxW2max, "")
        If InhibitInp Then Return
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits W2max and derives W2's nominal and tolerance values from the W2min and W2max texts.
    ''' </summary>
    Private Sub TxtBxW2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxW2max.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxW2max.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W2.max = CurUnit_str_2_mm_n(TxtBxW2max.Text, ThisDoc.Unit)
            TxtBxW2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxW2min.Text
            Inp.max = TxtBxW2max.Text
            Conv2NomTol()
            TxtBxW2NomTol.Text = Inp.nom
            TxtBxW2tolP.Text = Inp.tolp
            TxtBxW2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxW2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxW2max.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Besides clearing the marker, a typed D1min can seed W2 for Axial parts and resets through
    ''' ResetMandH2 before ComponentChanged.
    ''' </summary>
    Private Sub TxtBxD1min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxD1min.TextChanged
        ErrorProvider1.SetError(TxtBxD1min, "")
        If InhibitInp Then Return
        ' For Axial, W2min is seeded from D1min only while it is blank. W2's nominal and tolerance
        ' boxes are then computed from D1's min/max pair.
        If CalcType = CompType.Axial And TxtBxW2min.Text = "" Then
            TxtBxW2min.Text = TxtBxD1min.Text
            'update Nom, Tol
            Inp.min = TxtBxD1min.Text
            Inp.max = TxtBxD1max.Text
            Conv2NomTol()
            TxtBxW2NomTol.Text = Inp.nom
            TxtBxW2tolP.Text = Inp.tolp
            TxtBxW2TolM.Text = Inp.tolm
        End If
        ResetMandH2()
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Commits D1min and its nominal and tolerance values. For MLD it also commits the W2 boxes as
    ''' they currently read.
    ''' </summary>
    Private Sub TxtBxD1min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxD1min.Leave
        If InhibitInp Then Return
        If IsNumeric(TxtBxD1min.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.D1.min = CurUnit_str_2_mm_n(TxtBxD1min.Text, ThisDoc.Unit)
            TxtBxD1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Unit)
            'update Nom, Tol
            Inp.min = TxtBxD1min.Text
            Inp.max = TxtBxD1max.Text
            Conv2NomTol()
            TxtBxD1NomTol.Text = Inp.nom
            TxtBxD1tolP.Text = Inp.tolp
            TxtBxD1tolM.Text = Inp.tolm
            ' For MLD the W2 boxes may have been seeded from D1max in TxtBxD1max_TextChanged. Here
            ' their text is parsed into Dimens.W2 and reformatted in the document unit.
            If CalcType = CompType.MLD Then
                ThisDoc.Comp.Dimens.W2.min = CurUnit_str_2_mm_n(TxtBxW2min.Text, ThisDoc.Unit)
                TxtBxW2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Unit)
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

    Private Sub TxtBxD1min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxD1min.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' D1max only has a TextChanged handler in this file. A typed value clears both D1 markers, may
    ''' seed W2 for MLD, and reports the change.
    ''' </summary>
    Private Sub TxtBxD1max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxD1max.TextChanged
        ErrorProvider1.SetError(TxtBxD1min, "")
        ErrorProvider1.SetError(TxtBxD1max, "")
        If InhibitInp Then Return
        ' For MLD, a blank W2max is seeded from D1max. W2's nominal and tolerance boxes are then
        ' derived from the D1 min/max pair, so they match D1's until W2 is edited.
        If CalcType = CompType.MLD And TxtBxW2max.Text = "" Then
            TxtBxW2max.Text = TxtBxD1max.Text
            'update Nom, Tol
            Inp.min = TxtBxD1min.Text
            Inp.max = TxtBxD1max.Text
            Conv2NomTol()
            TxtBxW2NomTol.Text = Inp.nom
            TxtBxW2tolP.Text = Inp.tolp
            TxtBxW2TolM.Text = Inp.tolm
        End If
        ResetMandH2()
        ComponentChanged()
    End Sub

End Class
