' Event handlers for the nominal and tolerance text boxes of dimensions D1, d2, M, A and B on the
' Calc form, plus the Enter key of the W2 plus-tolerance box. TextChanged handlers clear the box's
' error marker, flag the component as changed and, for minus tolerances, copy the magnitude into
' the plus box. Leave handlers commit a numeric entry: they convert it to millimetres into
' ThisDoc.Comp.Dimens, rewrite the box from the stored value, and load the shared Inp fields so
' that Conv2MnMx can fill the min and max boxes. The shared InhibitInp flag is raised around every
' programmatic write, so these handlers do not re-enter one another. Pressing Enter in any of
' these boxes calls OK.
Imports LP_Wizard.GlobalShare
Imports LP_Wizard.LibraryInterface
Imports LPCoreBasis
Imports LPCoreComp
Imports LPCoreGeo

Partial Public Class Calc
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Only the Enter key is acted on: it submits the form through OK, and every other key passes
  ''' through untouched. Each KeyDown handler below follows this same pattern.
  ''' </summary>
  Private Sub TxtBxW2TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxW2tolP.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' The error marker is cleared before the InhibitInp check, so a programmatic write clears the
  ''' box's error as well as user typing does.
  ''' </summary>
  Private Sub TxtBxD1nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1NomTol.TextChanged
    ErrorProvider1.SetError(TxtBxD1NomTol, "")
    If InhibitInp Then
      Exit Sub
    End If

    ' For MLD, W2 nominal is pre-filled from D1 only while W2 is still empty, so a value the user
    ' already typed into W2 is kept while D1 is being edited.
    If CalcType = CompType.MLD And TxtBxW2NomTol.Text = "" Then
      TxtBxW2NomTol.Text = TxtBxD1NomTol.Text
    End If
    ' ComponentChanged runs before ResetMandH2 here, and both run for every user edit, whether or
    ' not the text is numeric yet.
    ComponentChanged()
    ResetMandH2()
  End Sub

  ''' <summary>
  ''' Commits D1 nominal when focus leaves. Non-numeric text is skipped, so Dimens.D1.nom and the
  ''' min/max boxes keep their previous values.
  ''' </summary>
  Private Sub TxtBxD1nom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1NomTol.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxD1NomTol.Text) Then
      ' InhibitInp is raised so that the writes to text boxes below do not fire their TextChanged
      ' logic (ComponentChanged, W2 pre-fill) part-way through the commit.
      InhibitInp = True
      ThisDoc.Comp.Dimens.D1.nom = CurUnit_str_2_mm_n(TxtBxD1NomTol.Text, ThisDoc.Unit)
      ' The box is rewritten from the stored millimetre value, converted back to the current unit,
      ' so it shows the value exactly as stored rather than as typed.
      TxtBxD1NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
      ' Inp is shared scratch state: nom, tolp and tolm must all be set from the boxes before
      ' Conv2MnMx, which leaves its results in Inp.min and Inp.max.
      Inp.nom = TxtBxD1NomTol.Text
      Inp.tolp = TxtBxD1tolP.Text
      Inp.tolm = TxtBxD1tolM.Text
      Conv2MnMx()
      TxtBxD1min.Text = Inp.min
      TxtBxD1max.Text = Inp.max
      ' Unlike the TextChanged pre-fill, this overwrites W2 nominal, min and max unconditionally,
      ' so for MLD, W2 tracks D1 on every commit.
      If CalcType = CompType.MLD Then
        TxtBxW2NomTol.Text = TxtBxD1NomTol.Text
        TxtBxW2min.Text = Inp.min
        TxtBxW2max.Text = Inp.max
      End If
      ' The flag is lowered only inside the numeric branch, because that is the only branch that
      ' raised it.
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxD1nom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxD1NomTol.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Typing a minus tolerance copies its magnitude into the plus box, giving a symmetric default:
  ''' typing -0.05 puts 0.05 in TxtBxD1tolP. The plus box can still be edited afterwards.
  ''' </summary>
  Private Sub TxtBxD1TolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1tolM.TextChanged
    ErrorProvider1.SetError(TxtBxD1tolM, "")
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxD1tolM.Text) Then
      InhibitInp = True
      ' On Error Resume Next stays active for the rest of the handler, so if CDbl throws,
      ' InhibitInp is still reset to False and the later calls still run.
      On Error Resume Next
      ' The raw ToString value is written without unit formatting. Formatting happens only when
      ' the box is committed on Leave.
      TxtBxD1tolP.Text = System.Math.Abs(CDbl(TxtBxD1tolM.Text)).ToString
      ' W2 tolerances are seeded from D1 only while W2 minus is empty, the same rule used for the
      ' nominal.
      If CalcType = CompType.MLD And TxtBxW2TolM.Text = "" Then
        TxtBxW2TolM.Text = TxtBxD1tolM.Text
        TxtBxW2tolP.Text = TxtBxD1tolP.Text
      End If
      InhibitInp = False

    End If
    ' These calls sit outside the numeric check, so non-numeric input still marks the component as
    ' changed.
    ComponentChanged()
    ResetMandH2()
  End Sub

  ''' <summary>
  ''' Both tolerance boxes must be numeric before either is committed, because the minus box sets
  ''' both values.
  ''' </summary>
  Private Sub TxtBxD1TolM_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1tolM.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxD1tolM.Text) AndAlso IsNumeric(TxtBxD1tolP.Text) Then
      InhibitInp = True
      ' Signs are forced: minus is always stored as negative and plus as positive. Entering minus
      ' 0.1 and plus -0.2 yields -0.1 and 0.2.
      TxtBxD1tolM.Text = CStr(-System.Math.Abs(CDbl(TxtBxD1tolM.Text)))
      TxtBxD1tolP.Text = CStr(System.Math.Abs(CDbl(TxtBxD1tolP.Text)))
      ThisDoc.Comp.Dimens.D1.minus = CurUnit_str_2_mm_n(TxtBxD1tolM.Text, ThisDoc.Unit)
      ThisDoc.Comp.Dimens.D1.plus = CurUnit_str_2_mm_n(TxtBxD1tolP.Text, ThisDoc.Unit)
      TxtBxD1tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.minus, ThisDoc.Unit)
      TxtBxD1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.plus, ThisDoc.Unit)
      Inp.nom = TxtBxD1NomTol.Text
      Inp.tolp = TxtBxD1tolP.Text
      Inp.tolm = TxtBxD1tolM.Text
      Conv2MnMx()
      TxtBxD1min.Text = Inp.min
      TxtBxD1max.Text = Inp.max
      ' On commit for MLD, W2 takes D1's tolerances and min/max outright, whatever it held before.
      If CalcType = CompType.MLD Then
        TxtBxW2TolM.Text = TxtBxD1tolM.Text
        TxtBxW2tolP.Text = TxtBxD1tolP.Text
        TxtBxW2min.Text = Inp.min
        TxtBxW2max.Text = Inp.max
      End If
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxD1TolM_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxD1tolM.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Editing the plus tolerance does not write back into the minus box. Only the minus-to-plus
  ''' direction is mirrored.
  ''' </summary>
  Private Sub TxtBxD1TolP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1tolP.TextChanged
    ErrorProvider1.SetError(TxtBxD1tolP, "")
    If InhibitInp Then
      Exit Sub
    End If
    If CalcType = CompType.MLD And TxtBxW2tolP.Text = "" Then
      TxtBxW2tolP.Text = TxtBxD1tolP.Text
    End If
    ComponentChanged()
    ResetMandH2()
  End Sub

  ''' <summary>
  ''' Commits only the plus tolerance, with no sign normalisation. The minus value passed to
  ''' Conv2MnMx is taken from its box as it currently reads.
  ''' </summary>
  Private Sub TxtBxD1tolP_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxD1tolP.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxD1tolP.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.D1.plus = CurUnit_str_2_mm_n(TxtBxD1tolP.Text, ThisDoc.Unit)
      TxtBxD1tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.plus, ThisDoc.Unit)
      Inp.nom = TxtBxD1NomTol.Text
      Inp.tolp = TxtBxD1tolP.Text
      Inp.tolm = TxtBxD1tolM.Text
      Conv2MnMx()
      InhibitInp = True
      TxtBxD1min.Text = Inp.min
      TxtBxD1max.Text = Inp.max
      If CalcType = CompType.MLD Then
        TxtBxW2TolM.Text = TxtBxD1tolM.Text
        TxtBxW2tolP.Text = TxtBxD1tolP.Text
        TxtBxW2min.Text = Inp.min
        TxtBxW2max.Text = Inp.max
      End If
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxD1TolP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxD1tolP.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' The d2 handlers follow the D1 pattern without any W2 mirroring.
  ''' </summary>
  Private Sub TxtBxd2nom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2NomTol.TextChanged
    ErrorProvider1.SetError(TxtBxd2NomTol, "")
    If InhibitInp Then Exit Sub
    ComponentChanged()
    ResetMandH2()
  End Sub

  Private Sub TxtBxd2nom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2NomTol.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxd2NomTol.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.d2.nom = CurUnit_str_2_mm_n(TxtBxd2NomTol.Text, ThisDoc.Unit)
      TxtBxd2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, ThisDoc.Unit)
      Inp.nom = TxtBxd2NomTol.Text
      Inp.tolp = TxtBxd2tolP.Text
      Inp.tolm = TxtBxd2tolM.Text
      Conv2MnMx()
      TxtBxd2min.Text = Inp.min
      TxtBxd2max.Text = Inp.max
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxd2nom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxd2NomTol.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Mirrors the d2 minus magnitude into the d2 plus box. InhibitInp stops that write from running
  ''' the plus box's own TextChanged logic.
  ''' </summary>
  Private Sub TxtBxd2TolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2tolM.TextChanged
    ErrorProvider1.SetError(TxtBxd2tolM, "")
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxd2tolM.Text) Then
      InhibitInp = True
      On Error Resume Next
      TxtBxd2tolP.Text = System.Math.Abs(CDbl(TxtBxd2tolM.Text)).ToString
      InhibitInp = False

    End If
    ComponentChanged()
    ResetMandH2()
  End Sub

  ''' <summary>
  ''' Requires both d2 tolerance boxes to be numeric, then forces the minus box negative and the
  ''' plus box positive before storing both in millimetres.
  ''' </summary>
  Private Sub TxtBxd2TolM_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2tolM.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxd2tolM.Text) AndAlso IsNumeric(TxtBxd2tolP.Text) Then
      InhibitInp = True
      TxtBxd2tolM.Text = CStr(-System.Math.Abs(CDbl(TxtBxd2tolM.Text)))
      TxtBxd2tolP.Text = CStr(System.Math.Abs(CDbl(TxtBxd2tolP.Text)))
      ThisDoc.Comp.Dimens.d2.minus = CurUnit_str_2_mm_n(TxtBxd2tolM.Text, ThisDoc.Unit)
      ThisDoc.Comp.Dimens.d2.plus = CurUnit_str_2_mm_n(TxtBxd2tolP.Text, ThisDoc.Unit)
      TxtBxd2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.minus, ThisDoc.Unit)
      TxtBxd2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.plus, ThisDoc.Unit)
      Inp.nom = TxtBxd2NomTol.Text
      Inp.tolp = TxtBxd2tolP.Text
      Inp.tolm = TxtBxd2tolM.Text
      Conv2MnMx()
      TxtBxd2min.Text = Inp.min
      TxtBxd2max.Text = Inp.max
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxd2TolM_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxd2tolM.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  Private Sub TxtBxd2TolP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2tolP.TextChanged
    ErrorProvider1.SetError(TxtBxd2tolP, "")
    If InhibitInp Then
      Exit Sub
    End If
    ComponentChanged()
    ResetMandH2()
  End Sub

  ''' <summary>
  ''' Commits the d2 plus tolerance alone. The minus box is read unchanged for the min/max
  ''' calculation.
  ''' </summary>
  Private Sub TxtBxd2tolP_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxd2tolP.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxd2tolP.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.d2.plus = CurUnit_str_2_mm_n(TxtBxd2tolP.Text, ThisDoc.Unit)
      TxtBxd2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.plus, ThisDoc.Unit)
      Inp.nom = TxtBxd2NomTol.Text
      Inp.tolp = TxtBxd2tolP.Text
      Inp.tolm = TxtBxd2tolM.Text
      Conv2MnMx()
      TxtBxd2min.Text = Inp.min
      TxtBxd2max.Text = Inp.max
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxd2TolP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxd2tolP.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Unlike D1 and d2, edits to M only call ComponentChanged; ResetMandH2 is not called from any M
  ''' handler.
  ''' </summary>
  Private Sub TxtBxMnom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMNomTol.TextChanged
    ErrorProvider1.SetError(TxtBxMNomTol, "")
    If InhibitInp Then
      Exit Sub
    End If
    ComponentChanged()
  End Sub

  ''' <summary>
  ''' Commits M nominal and refreshes both M min and M max from Conv2MnMx.
  ''' </summary>
  Private Sub TxtBxMnom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMNomTol.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxMNomTol.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.M.nom = CurUnit_str_2_mm_n(TxtBxMNomTol.Text, ThisDoc.Unit)
      TxtBxMNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.nom, ThisDoc.Unit)
      Inp.nom = TxtBxMNomTol.Text
      Inp.tolp = TxtBxMtolP.Text
      Inp.tolm = TxtBxMtolM.Text
      Conv2MnMx()
      TxtBxMmin.Text = Inp.min
      TxtBxMmax.Text = Inp.max
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxMnom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMNomTol.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' ComponentChanged runs first. Minus-to-plus mirroring applies only to TH_TO220, so for other
  ''' types the M plus box is left as it is.
  ''' </summary>
  Private Sub TxtBxMTolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtolM.TextChanged
    ErrorProvider1.SetError(TxtBxMtolM, "")
    If InhibitInp Then
      Exit Sub
    End If
    ComponentChanged()
    Select Case CalcType
      Case CompType.TH_TO220
        If IsNumeric(TxtBxMtolM.Text) Then
          InhibitInp = True
          On Error Resume Next
          TxtBxMtolP.Text = System.Math.Abs(CDbl(TxtBxMtolM.Text)).ToString
          InhibitInp = False
        End If
    End Select
  End Sub

  ''' <summary>
  ''' For TH_TO220 both boxes must be numeric and both are committed. For any other type only the
  ''' minus box is checked and stored, and the plus box is neither validated nor written.
  ''' </summary>
  Private Sub TxtBxMTolM_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtolM.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxMtolM.Text) AndAlso (CalcType <> CompType.TH_TO220 OrElse IsNumeric(TxtBxMtolP.Text)) Then
      InhibitInp = True
      TxtBxMtolM.Text = CStr(-System.Math.Abs(CDbl(TxtBxMtolM.Text)))
      ThisDoc.Comp.Dimens.M.minus = CurUnit_str_2_mm_n(TxtBxMtolM.Text, ThisDoc.Unit)
      TxtBxMtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.minus, ThisDoc.Unit)
      Inp.nom = TxtBxMNomTol.Text
      ' Only nom and tolm are loaded into Inp before the type-specific branch. Inp.tolp is set
      ' only in the TH_TO220 case.
      Inp.tolm = TxtBxMtolM.Text
      Select Case CalcType
        Case CompType.TH_TO220
          TxtBxMtolP.Text = CStr(System.Math.Abs(CDbl(TxtBxMtolP.Text)))
          ThisDoc.Comp.Dimens.M.plus = CurUnit_str_2_mm_n(TxtBxMtolP.Text, ThisDoc.Unit)
          TxtBxMtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.plus, ThisDoc.Unit)
          Inp.tolp = TxtBxMtolP.Text
          Conv2MnMx()
          TxtBxMmin.Text = Inp.min
          TxtBxMmax.Text = Inp.max
        ' Outside TH_TO220 only the min box is refreshed, and M max keeps its earlier text.
        Case Else
          Conv2MnMx()
          TxtBxMmin.Text = Inp.min
      End Select
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxMTolM_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMtolM.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  Private Sub TxtBxMTolP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtolP.TextChanged
    ErrorProvider1.SetError(TxtBxMtolP, "")
    If InhibitInp Then
      Exit Sub
    End If

    ComponentChanged()
  End Sub

  ''' <summary>
  ''' Commits M plus for every component type and refreshes both M max and M min.
  ''' </summary>
  Private Sub TxtBxMTolP_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtolP.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxMtolP.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.M.plus = CurUnit_str_2_mm_n(TxtBxMtolP.Text, ThisDoc.Unit)
      TxtBxMtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M.plus, ThisDoc.Unit)
      Inp.nom = TxtBxMNomTol.Text
      Inp.tolp = TxtBxMtolP.Text
      Inp.tolm = TxtBxMtolM.Text
      Conv2MnMx()
      TxtBxMmax.Text = Inp.max
      TxtBxMmin.Text = Inp.min
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxMTolP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxMtolP.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' For BGA and QFP, each A or B edit refreshes the fiducial settings from the global settings and
  ''' then copies the fiducial checkbox into Misc.Fid. The box is read after the update call, so
  ''' Misc.Fid matches its state at that point.
  ''' </summary>
  Private Sub TxtBxAnom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxANomTol.TextChanged
    ErrorProvider1.SetError(TxtBxANomTol, "")
    If InhibitInp Then
      Exit Sub
    End If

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

  ''' <summary>
  ''' Commits A nominal as D1 does, with no component-type branching. Only the min and max boxes for
  ''' A are refreshed.
  ''' </summary>
  Private Sub TxtBxAnom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxANomTol.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxANomTol.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.A.nom = CurUnit_str_2_mm_n(TxtBxANomTol.Text, ThisDoc.Unit)
      TxtBxANomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Unit)
      Inp.nom = TxtBxANomTol.Text
      Inp.tolp = TxtBxAtolP.Text
      Inp.tolm = TxtBxAtolM.Text
      Conv2MnMx()
      TxtBxAmax.Text = Inp.max
      TxtBxAmin.Text = Inp.min
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxAnom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxANomTol.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' The minus-to-plus mirror runs first, then the BGA/QFP fiducial refresh, then ComponentChanged.
  ''' The mirror's write is suppressed by InhibitInp, so only this handler does the fiducial
  ''' refresh.
  ''' </summary>
  Private Sub TxtBxATolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAtolM.TextChanged
    ErrorProvider1.SetError(TxtBxAtolM, "")
    If InhibitInp Then
      Exit Sub
    End If

    If IsNumeric(TxtBxAtolM.Text) Then
      InhibitInp = True
      On Error Resume Next
      TxtBxAtolP.Text = System.Math.Abs(CDbl(TxtBxAtolM.Text)).ToString
      InhibitInp = False
    End If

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

  ''' <summary>
  ''' Both A tolerance boxes must be numeric. Minus is forced negative and plus positive before both
  ''' are stored in millimetres and rewritten in the current unit.
  ''' </summary>
  Private Sub TxtBxATolM_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAtolM.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxAtolM.Text) AndAlso IsNumeric(TxtBxAtolP.Text) Then
      InhibitInp = True
      TxtBxAtolM.Text = CStr(-System.Math.Abs(CDbl(TxtBxAtolM.Text)))
      TxtBxAtolP.Text = CStr(System.Math.Abs(CDbl(TxtBxAtolP.Text)))
      ThisDoc.Comp.Dimens.A.minus = CurUnit_str_2_mm_n(TxtBxAtolM.Text, ThisDoc.Unit)
      ThisDoc.Comp.Dimens.A.plus = CurUnit_str_2_mm_n(TxtBxAtolP.Text, ThisDoc.Unit)
      TxtBxAtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.minus, ThisDoc.Unit)
      TxtBxAtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.plus, ThisDoc.Unit)
      Inp.nom = TxtBxANomTol.Text
      Inp.tolp = TxtBxAtolP.Text
      Inp.tolm = TxtBxAtolM.Text
      Conv2MnMx()
      TxtBxAmax.Text = Inp.max
      TxtBxAmin.Text = Inp.min
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxATolM_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAtolM.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' Plus-tolerance edits for A trigger the same fiducial refresh as the nominal and minus boxes,
  ''' but nothing is mirrored.
  ''' </summary>
  Private Sub TxtBxATolP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAtolP.TextChanged
    ErrorProvider1.SetError(TxtBxAtolP, "")
    If InhibitInp Then
      Exit Sub
    End If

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

  ''' <summary>
  ''' Commits A plus alone. The minus box text goes into Inp unchanged.
  ''' </summary>
  Private Sub TxtBxAtolP_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAtolP.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxAtolP.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.A.plus = CurUnit_str_2_mm_n(TxtBxAtolP.Text, ThisDoc.Unit)
      TxtBxAtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A.plus, ThisDoc.Unit)
      Inp.nom = TxtBxANomTol.Text
      Inp.tolp = TxtBxAtolP.Text
      Inp.tolm = TxtBxAtolM.Text
      Conv2MnMx()
      TxtBxAmax.Text = Inp.max
      TxtBxAmin.Text = Inp.min
      InhibitInp = False
    End If
  End Sub

  Private Sub TxtBxATolP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxAtolP.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' B nominal edits follow the A pattern: a fiducial refresh for BGA or QFP, then
  ''' ComponentChanged.
  ''' </summary>
  Private Sub TxtBxBnom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBNomTol.TextChanged
    ErrorProvider1.SetError(TxtBxBNomTol, "")
    If InhibitInp Then
      Exit Sub
    End If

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

  ''' <summary>
  ''' Commits B nominal in millimetres and refreshes the B min and max boxes from Conv2MnMx.
  ''' </summary>
  Private Sub TxtBxBnom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBNomTol.Leave
    If InhibitInp Then
      Exit Sub
    End If
    If IsNumeric(TxtBxBNomTol.Text) Then
      InhibitInp = True
      ThisDoc.Comp.Dimens.B.nom = CurUnit_str_2_mm_n(TxtBxBNomTol.Text, ThisDoc.Unit)
      TxtBxBNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Unit)
      Inp.nom = TxtBxBNomTol.Text
      Inp.tolp = TxtBxBtolP.Text
      Inp.tolm = TxtBxBtolM.Text
      Conv2MnMx()
      TxtBxBmax.Text = Inp.max
      TxtBxBmin.Text = Inp.min
      InhibitInp = False

    End If
  End Sub

  Private Sub TxtBxBnom_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBNomTol.KeyDown
    If e.KeyCode = System.Windows.Forms.Keys.Enter Then
      OK()
      Exit Sub
    End If
  End Sub

  ''' <summary>
  ''' The B minus error marker is cleared before the InhibitInp guard, so programmatic writes clear
  ''' it too.
  ''' </summary>
  Private Sub TxtBxBTolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBtolM.TextChanged
    ErrorProvider1.SetError(TxtBxBtolM, "")

    If InhibitInp Then
      Exit Sub
    End If
    ' Copies the B minus magnitude into the B plus box, the same symmetric default as the other
    ' dimensions. On Error Resume Next keeps the later fiducial and ComponentChanged steps running
    ' if the conversion fails.
    If IsNumeric(TxtBxBtolM.Text) Then
      InhibitInp = True
      On Error Resume Next
      TxtBxBtolP.Text = System.Math.Abs(CDbl(TxtBxBtolM.Text)).ToString
      InhibitInp = False
    End If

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

End Class
