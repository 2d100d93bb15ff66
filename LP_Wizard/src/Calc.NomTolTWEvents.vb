' Keeps the nominal and plus/minus tolerance boxes for the T1, T2, T3, W1 and W2 dimensions in
' step with the component model in ThisDoc.Comp.Dimens. While the user types, TextChanged handlers
' clear the box's error mark, mirror a minus tolerance into its plus box, copy values into the
' paired T2 or W2 boxes for some component types, and call ComponentChanged. On leaving a box, the
' text is read in the document's current unit, stored in millimetres and shown again from the
' stored value. It then goes through the shared Inp fields to Conv2MnMx, whose min and max fill
' the limit boxes. Leave handlers and the minus-tolerance mirroring raise the shared InhibitInp
' flag around their own text writes, so the handlers those writes fire exit early instead of
' recursing. Pressing Enter in most of these boxes calls OK.
#Region "Imports"

Imports System
Imports System.Drawing.Drawing2D
Imports System.Math
Imports LPWAutoComponents
Imports VB = Microsoft.VisualBasic
Imports XcadLibrary
Imports Microsoft.Win32

#End Region

Partial Public Class Calc
    Inherits System.Windows.Forms.Form
#Region "Event Handlers"

#Region "T1"


    Private Sub TxtBxT1nom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT1NomTol.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Assumes a symmetric tolerance while typing: the absolute value of the minus entry is copied
    ''' into the plus box, so "-0.05" and "0.05" both give a plus of "0.05".
    ''' </summary>
    Private Sub TxtBxT1TolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT1tolM.TextChanged
        ' Cleared before the inhibit check, so a programmatic write also removes a stale error
        ' mark.
        ErrorProvider1.SetError(TxtBxT1tolM, "")
        ' Set while a handler rewrites boxes itself. Exiting here keeps the mirrored writes below
        ' from re-entering this handler and the paired ones.
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxT1tolM.Text) Then
            InhibitInp = True
            ' From here to the end of the handler a failing statement is skipped instead of
            ' thrown, so the line that clears InhibitInp is still reached.
            On Error Resume Next
            TxtBxT1tolP.Text = Math.Abs(CDbl(TxtBxT1tolM.Text)).ToString
            ' For these four component types, T2 carries the same tolerance as T1. Both boxes are
            ' copied while InhibitInp is set, so T2's own TextChanged handlers only clear their
            ' error marks.
            Select Case CalcType
                Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                    TxtBxT2tolM.Text = TxtBxT1tolM.Text
                    TxtBxT2tolP.Text = TxtBxT1tolP.Text
            End Select
            InhibitInp = False
        End If
        ' For QFP parts a tolerance edit reapplies the global fiducial settings first. The
        ' checkbox is read after that call, so the stored flag reflects whatever state the call
        ' leaves it in.
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ' Runs for every edit, numeric or not. In this file, ResetMandH2 follows only in the two
        ' T1 tolerance handlers.
        ComponentChanged()
        ResetMandH2()
    End Sub
    ''' <summary>
    ''' Commits the T1 tolerance pair when focus leaves the minus box: fix the signs, store in
    ''' millimetres, show the stored values, then recompute the limits.
    ''' </summary>
    Private Sub TxtBxT1TolM_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT1tolM.Leave
        If InhibitInp Then Exit Sub
        ' Both boxes must parse. Otherwise nothing is stored and both texts stay as typed.
        If IsNumeric(TxtBxT1tolM.Text) AndAlso IsNumeric(TxtBxT1tolP.Text) Then
            InhibitInp = True
            ' Forces the minus value negative and the plus value positive, whatever sign was
            ' typed. For example, minus "0.05" and plus "-0.02" become "-0.05" and "0.02".
            TxtBxT1tolM.Text = CStr(-Math.Abs(CDbl(TxtBxT1tolM.Text)))
            TxtBxT1tolP.Text = CStr(Math.Abs(CDbl(TxtBxT1tolP.Text)))
            ' The model keeps millimetres, and the typed text is read in the document's current
            ' unit.
            ThisDoc.Comp.Dimens.T1.minus = CurUnit_str_2_mm_n(TxtBxT1tolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.T1.plus = CurUnit_str_2_mm_n(TxtBxT1tolP.Text, ThisDoc.Unit)

            ' Rewriting the boxes from the stored values shows the user exactly what was kept, in
            ' the current unit's format.
            TxtBxT1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.minus, ThisDoc.Unit)
            TxtBxT1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.plus, ThisDoc.Unit)
            ' Inp is scratch state shared with Conv2MnMx: nom, tolp and tolm go in as display
            ' strings, and min and max come out. All three inputs are set before the call, so no
            ' value from an earlier box is reused.
            Inp.nom = TxtBxT1NomTol.Text
            Inp.tolp = TxtBxT1tolP.Text
            Inp.tolm = TxtBxT1tolM.Text
            Conv2MnMx()
            TxtBxT1min.Text = Inp.min
            TxtBxT1max.Text = Inp.max
            ' Copies the committed T1 tolerances and limits into the T2 boxes. Only the T2 display
            ' changes here; Dimens.T2 is written when a T2 box's own Leave handler runs.
            Select Case CalcType
                Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                    TxtBxT2tolM.Text = TxtBxT1tolM.Text
                    TxtBxT2tolP.Text = TxtBxT1tolP.Text
                    TxtBxT2min.Text = Inp.min
                    TxtBxT2max.Text = Inp.max
            End Select
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT1TolM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT1tolM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Editing the plus box does not touch the minus box. The minus handler overwrites the plus
    ''' box, so an asymmetric tolerance has to be entered minus first, then plus.
    ''' </summary>
    Private Sub TxtBxT1TolP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT1tolP.TextChanged

        ErrorProvider1.SetError(TxtBxT1tolP, "")
        If InhibitInp = True Then Exit Sub
        Select Case CalcType
            Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                ' This copy is made without raising InhibitInp, so TxtBxT2tolP's TextChanged runs
                ' in full and also calls ComponentChanged.
                TxtBxT2tolP.Text = TxtBxT1tolP.Text
        End Select
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()
    End Sub
    ''' <summary>
    ''' Commits only the plus tolerance and stores it with the sign as entered. The minus box's
    ''' current text is passed to Conv2MnMx unchanged.
    ''' </summary>
    Private Sub TxtBxT1tolP_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT1tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT1tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T1.plus = CurUnit_str_2_mm_n(TxtBxT1tolP.Text, ThisDoc.Unit)
            TxtBxT1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.plus, ThisDoc.Unit)
            Inp.nom = TxtBxT1NomTol.Text
            Inp.tolp = TxtBxT1tolP.Text
            Inp.tolm = TxtBxT1tolM.Text
            Conv2MnMx()
            TxtBxT1min.Text = Inp.min
            TxtBxT1max.Text = Inp.max
            Select Case CalcType
                Case CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                    TxtBxT2tolM.Text = TxtBxT1tolM.Text
                    TxtBxT2tolP.Text = TxtBxT1tolP.Text
                    TxtBxT2min.Text = Inp.min
                    TxtBxT2max.Text = Inp.max
            End Select
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT1TolP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT1tolP.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

#End Region

#Region "T2"

    ''' <summary>
    ''' The T2 boxes are edited on their own, apart from the copies the T1 handlers above push into
    ''' them.
    ''' </summary>
    Private Sub TxtBxT2nom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2nom.TextChanged
        ErrorProvider1.SetError(TxtBxT2nom, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Same commit sequence as for T1, applied to the T2 nominal. The limits are recomputed from
    ''' the current T2 tolerance box texts.
    ''' </summary>
    Private Sub TxtBxT2nom_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2nom.Leave

        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT2nom.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T2.nom = CurUnit_str_2_mm_n(TxtBxT2nom.Text, ThisDoc.Unit)

            TxtBxT2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.nom, ThisDoc.Unit)
            Inp.nom = TxtBxT2nom.Text
            Inp.tolp = TxtBxT2tolP.Text
            Inp.tolm = TxtBxT2tolM.Text
            Conv2MnMx()
            TxtBxT2min.Text = Inp.min
            TxtBxT2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxT2nom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT2nom.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    ''' <summary>
    ''' Mirrors the minus tolerance into the T2 plus box, as for T1, but without the component-type
    ''' copy, the QFP fiducial update or ResetMandH2.
    ''' </summary>
    Private Sub TxtBxT2TolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2tolM.TextChanged
        ErrorProvider1.SetError(TxtBxT2tolM, "")
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxT2tolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxT2tolP.Text = Math.Abs(CDbl(TxtBxT2tolM.Text)).ToString
            InhibitInp = False
        End If
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Sign fixing and storage work as for T1's minus box, but the results affect only the T2 boxes
    ''' and Dimens.T2.
    ''' </summary>
    Private Sub TxtBxT2TolM_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2tolM.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxT2tolM.Text) AndAlso IsNumeric(TxtBxT2tolP.Text) Then
            InhibitInp = True
            TxtBxT2tolM.Text = CStr(-Math.Abs(CDbl(TxtBxT2tolM.Text)))
            TxtBxT2tolP.Text = CStr(Math.Abs(CDbl(TxtBxT2tolP.Text)))
            ThisDoc.Comp.Dimens.T2.minus = CurUnit_str_2_mm_n(TxtBxT2tolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.T2.plus = CurUnit_str_2_mm_n(TxtBxT2tolP.Text, ThisDoc.Unit)
            TxtBxT2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.minus, ThisDoc.Unit)
            TxtBxT2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxT2nom.Text
            Inp.tolp = TxtBxT2tolP.Text
            Inp.tolm = TxtBxT2tolM.Text
            Conv2MnMx()
            TxtBxT2min.Text = Inp.min
            TxtBxT2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT2TolM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT2tolM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

    Private Sub TxtBxT2TolP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2tolP.TextChanged
        ErrorProvider1.SetError(TxtBxT2tolP, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Text that is not numeric is left as typed, and Dimens.T2.plus keeps its previous value.
    ''' </summary>
    Private Sub TxtBxT2tolP_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT2tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT2tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T2.plus = CurUnit_str_2_mm_n(TxtBxT2tolP.Text, ThisDoc.Unit)
            TxtBxT2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxT2nom.Text
            Inp.tolp = TxtBxT2tolP.Text
            Inp.tolm = TxtBxT2tolM.Text
            Conv2MnMx()
            TxtBxT2min.Text = Inp.min
            TxtBxT2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT2TolP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT2tolP.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

#End Region

#Region "T3"

    Private Sub TxtBxT3nom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT3nom.TextChanged
        ErrorProvider1.SetError(TxtBxT3nom, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' T3 stores a nominal and a minus tolerance only. This commit still reads TxtBxT3tolP into
    ''' Inp.tolp and fills both the min and max boxes.
    ''' </summary>
    Private Sub TxtBxT3nom_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT3nom.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT3nom.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.T3.nom = CurUnit_str_2_mm_n(TxtBxT3nom.Text, ThisDoc.Unit)
            TxtBxT3nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.nom, ThisDoc.Unit)
            Inp.nom = TxtBxT3nom.Text
            Inp.tolp = TxtBxT3tolP.Text
            Inp.tolm = TxtBxT3tolM.Text
            Conv2MnMx()
            TxtBxT3min.Text = Inp.min
            TxtBxT3max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT3nom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT3nom.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Unlike the other minus boxes, the T3 minus box does not mirror its value into a plus box.
    ''' </summary>
    Private Sub TxtBxT3TolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT3tolM.TextChanged
        ErrorProvider1.SetError(TxtBxT3tolM, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub TxtBxT3TolM_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxT3tolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxT3tolM.Text) Then
            InhibitInp = True
            ' Only the minus tolerance has its sign forced and is stored.
            TxtBxT3tolM.Text = CStr(-Math.Abs(CDbl(TxtBxT3tolM.Text)))
            ThisDoc.Comp.Dimens.T3.minus = CurUnit_str_2_mm_n(TxtBxT3tolM.Text, ThisDoc.Unit)
            TxtBxT3tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T3.minus, ThisDoc.Unit)
            ' Only nom and tolm are refreshed before the call, and only the min box is written
            ' back from the result.
            Inp.nom = TxtBxT3nom.Text
            Inp.tolm = TxtBxT3tolM.Text
            Conv2MnMx()
            TxtBxT3min.Text = Inp.min
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxT3TolM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxT3tolM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

#End Region

#Region "W1"

    ''' <summary>
    ''' For MLD parts the W2 nominal defaults to W1's value.
    ''' </summary>
    Private Sub TxtBxW1nom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1nom.TextChanged
        ErrorProvider1.SetError(TxtBxW1nom, "")
        If InhibitInp = True Then Exit Sub
        ' The copy happens only while the W2 box is empty, so a W2 value the user typed is kept.
        ' It is written without InhibitInp, so W2's TextChanged also runs.
        If CalcType = CompType.MLD And TxtBxW2NomTol.Text = "" Then TxtBxW2NomTol.Text = TxtBxW1nom.Text

        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Commits the W1 nominal to Dimens.W1 and recomputes its limits.
    ''' </summary>
    Private Sub TxtBxW1nom_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1nom.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxW1nom.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.nom = CurUnit_str_2_mm_n(TxtBxW1nom.Text, ThisDoc.Unit)
            TxtBxW1nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.nom, ThisDoc.Unit)
            Inp.nom = TxtBxW1nom.Text
            Inp.tolp = TxtBxW1tolP.Text
            Inp.tolm = TxtBxW1tolM.Text
            Conv2MnMx()
            TxtBxW1min.Text = Inp.min
            TxtBxW1max.Text = Inp.max
            ' For MLD, W2's nominal, min and max boxes are overwritten with W1's, whatever W2
            ' held. Only the boxes change here; Dimens.W2 is stored when W2's own Leave handler
            ' commits it.
            If CalcType = CompType.MLD Then
                TxtBxW2NomTol.Text = TxtBxW1nom.Text
                TxtBxW2min.Text = Inp.min
                TxtBxW2max.Text = Inp.max
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxW1nom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxW1nom.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Mirrors the W1 minus tolerance into its plus box as the user types.
    ''' </summary>
    Private Sub TxtBxW1TolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1tolM.TextChanged
        ErrorProvider1.SetError(TxtBxW1tolM, "")
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxW1tolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxW1tolP.Text = Math.Abs(CDbl(TxtBxW1tolM.Text)).ToString
            ' For MLD the pair is copied to W2 only while W2's minus box is empty. These writes
            ' run under InhibitInp, so the W2 handlers only clear their error marks.
            If CalcType = CompType.MLD And TxtBxW2TolM.Text = "" Then
                TxtBxW2TolM.Text = TxtBxW1tolM.Text
                TxtBxW2tolP.Text = TxtBxW1tolP.Text
            End If
            InhibitInp = False
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Same sign-fix, store and redisplay sequence as the T1 minus box, applied to W1.
    ''' </summary>
    Private Sub TxtBxW1TolM_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1tolM.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxW1tolM.Text) AndAlso IsNumeric(TxtBxW1tolP.Text) Then
            InhibitInp = True
            TxtBxW1tolM.Text = CStr(-Math.Abs(CDbl(TxtBxW1tolM.Text)))
            TxtBxW1tolP.Text = CStr(Math.Abs(CDbl(TxtBxW1tolP.Text)))
            ThisDoc.Comp.Dimens.W1.minus = CurUnit_str_2_mm_n(TxtBxW1tolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.W1.plus = CurUnit_str_2_mm_n(TxtBxW1tolP.Text, ThisDoc.Unit)
            TxtBxW1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.minus, ThisDoc.Unit)
            TxtBxW1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.plus, ThisDoc.Unit)
            Inp.nom = TxtBxW1nom.Text
            Inp.tolp = TxtBxW1tolP.Text
            Inp.tolm = TxtBxW1tolM.Text
            Conv2MnMx()
            TxtBxW1min.Text = Inp.min
            TxtBxW1max.Text = Inp.max
            ' On commit the MLD copy to W2 happens every time, unlike the copy made while typing,
            ' which needs an empty W2 box.
            If CalcType = CompType.MLD Then
                TxtBxW2TolM.Text = TxtBxW1tolM.Text
                TxtBxW2tolP.Text = TxtBxW1tolP.Text
                TxtBxW2min.Text = Inp.min
                TxtBxW2max.Text = Inp.max
            End If
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxW1TolM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxW1tolM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Copies the plus value to W2 only for MLD and only while W2's plus box is empty. The write is
    ''' not inhibited, so W2's handler also reports the change.
    ''' </summary>
    Private Sub TxtBxW1TolP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1tolP.TextChanged
        ErrorProvider1.SetError(TxtBxW1tolP, "")
        If InhibitInp = True Then Exit Sub
        If CalcType = CompType.MLD And TxtBxW2tolP.Text = "" Then
            TxtBxW2tolP.Text = TxtBxW1tolP.Text
        End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Commits the W1 plus tolerance. For MLD it then pushes the whole W1 tolerance pair and its
    ''' limits into W2's boxes.
    ''' </summary>
    Private Sub TxtBxW1tolP_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW1tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxW1tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W1.plus = CurUnit_str_2_mm_n(TxtBxW1tolP.Text, ThisDoc.Unit)
            TxtBxW1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W1.plus, ThisDoc.Unit)
            Inp.nom = TxtBxW1nom.Text
            Inp.tolp = TxtBxW1tolP.Text
            Inp.tolm = TxtBxW1tolM.Text
            Conv2MnMx()
            InhibitInp = True
            TxtBxW1min.Text = Inp.min
            TxtBxW1max.Text = Inp.max
            If CalcType = CompType.MLD Then
                TxtBxW2TolM.Text = TxtBxW1tolM.Text
                TxtBxW2tolP.Text = TxtBxW1tolP.Text
                TxtBxW2min.Text = Inp.min
                TxtBxW2max.Text = Inp.max
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxW1TolP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxW1tolP.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub

#End Region

#Region "W2"

    ''' <summary>
    ''' The W2 handlers follow the T2 pattern: edits only clear the error mark and report the
    ''' change, and commits store into Dimens.W2.
    ''' </summary>
    Private Sub TxtBxW2nom_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2NomTol.TextChanged
        ErrorProvider1.SetError(TxtBxW2NomTol, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' When the user leaves the box, this commit replaces any W1 copy shown in W2 with W2's own
    ''' stored value.
    ''' </summary>
    Private Sub TxtBxW2nom_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2NomTol.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxW2NomTol.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W2.nom = CurUnit_str_2_mm_n(TxtBxW2NomTol.Text, ThisDoc.Unit)
            TxtBxW2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.nom, ThisDoc.Unit)
            Inp.nom = TxtBxW2NomTol.Text
            Inp.tolp = TxtBxW2tolP.Text
            Inp.tolm = TxtBxW2TolM.Text
            Conv2MnMx()
            TxtBxW2min.Text = Inp.min
            TxtBxW2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxW2nom_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxW2NomTol.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    ''' <summary>
    ''' Mirrors the W2 minus tolerance into the W2 plus box, with no copying to other dimensions.
    ''' </summary>
    Private Sub TxtBxW2TolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2TolM.TextChanged
        ErrorProvider1.SetError(TxtBxW2TolM, "")
        If InhibitInp = True Then Exit Sub
        If IsNumeric(TxtBxW2TolM.Text) Then
            InhibitInp = True
            On Error Resume Next
            TxtBxW2tolP.Text = Math.Abs(CDbl(TxtBxW2TolM.Text)).ToString
            InhibitInp = False
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxW2TolM_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2TolM.Leave
        If InhibitInp Then Exit Sub

        ' Both W2 tolerance boxes must parse before either is stored. The signs are then forced
        ' just as for T1, so minus is negative and plus positive.
        If IsNumeric(TxtBxW2TolM.Text) AndAlso IsNumeric(TxtBxW2tolP.Text) Then
            InhibitInp = True
            TxtBxW2TolM.Text = CStr(-Math.Abs(CDbl(TxtBxW2TolM.Text)))
            TxtBxW2tolP.Text = CStr(Math.Abs(CDbl(TxtBxW2tolP.Text)))
            ThisDoc.Comp.Dimens.W2.minus = CurUnit_str_2_mm_n(TxtBxW2TolM.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.W2.plus = CurUnit_str_2_mm_n(TxtBxW2tolP.Text, ThisDoc.Unit)
            TxtBxW2TolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.minus, ThisDoc.Unit)
            TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxW2NomTol.Text
            Inp.tolp = TxtBxW2tolP.Text
            Inp.tolm = TxtBxW2TolM.Text
            Conv2MnMx()
            TxtBxW2min.Text = Inp.min
            TxtBxW2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxW2TolM_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtBxW2TolM.KeyDown
        If e.KeyCode = Keys.Enter Then OK()
    End Sub
    Private Sub TxtBxW2TolP_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2tolP.TextChanged
        ErrorProvider1.SetError(TxtBxW2tolP, "")
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    ''' <summary>
    ''' Text that is not numeric is left as typed, and Dimens.W2.plus keeps its previous value.
    ''' </summary>
    Private Sub TxtBxW2tolP_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtBxW2tolP.Leave
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxW2tolP.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.W2.plus = CurUnit_str_2_mm_n(TxtBxW2tolP.Text, ThisDoc.Unit)
            TxtBxW2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.W2.plus, ThisDoc.Unit)
            Inp.nom = TxtBxW2NomTol.Text
            Inp.tolp = TxtBxW2tolP.Text
            Inp.tolm = TxtBxW2TolM.Text
            Conv2MnMx()
            TxtBxW2min.Text = Inp.min
            TxtBxW2max.Text = Inp.max
            InhibitInp = False
        End If
    End Sub

#End Region

#End Region
End Class
