' Event handlers on the Calc form that keep component dimension text boxes (B, H, h2, K, TabT,
' TabW, TabF, TabR) and grid-array process-setting boxes in step with ThisDoc. Each TextChanged
' handler clears the box's error mark and, unless InhibitInp or InhibitRst is set, reports the
' edit through ComponentChanged or SettingChanged. Each Leave handler parses numeric text into
' millimetres, stores it, and writes it back in the document unit. Dimension Leave handlers then
' load the shared Inp scratch record and call Conv2MnMx to refresh the read-only min and max
' boxes. Leave handlers set the inhibit flag while they rewrite boxes, so their own edits don't
' re-enter the change logic, and each KeyDown handler sends Enter to OK.
Partial Public Class Calc
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Forces the minus tolerance negative and the plus tolerance positive before storing them. For
	''' example, typing 0.05 here gives -0.05, and a plus box holding -0.1 becomes 0.1. Both are
	''' stored in millimetres, then shown again in the current unit.
	''' </summary>
	Private Sub TxtBxBTolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBtolM.Leave
		' A non-numeric or in-progress rewrite leaves the text and the stored model untouched, so
		' a bad entry stays visible with whatever error mark another check gives it.
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxBtolM.Text) Then Exit Sub
		' From here on, every Text assignment raises TextChanged. The flag makes those handlers
		' exit early instead of calling ComponentChanged once per programmatic rewrite, so it must
		' be cleared at the end.
		InhibitInp = True
		' The negated Double is assigned straight to Text and turned into a string by Visual
		' Basic's implicit conversion. The next lines format it properly.
		TxtBxBtolM.Text = -System.Math.Abs(CDbl(TxtBxBtolM.Text))
		If IsNumeric(TxtBxBtolP.Text) Then TxtBxBtolP.Text = System.Math.Abs(CDbl(TxtBxBtolP.Text))
		ThisDoc.Comp.Dimens.B.minus = CurUnit_str_2_mm_n(TxtBxBtolM.Text, ThisDoc.Unit)
		If IsNumeric(TxtBxBtolP.Text) Then ThisDoc.Comp.Dimens.B.plus = CurUnit_str_2_mm_n(TxtBxBtolP.Text, ThisDoc.Unit)
		' Round-tripping through millimetres makes the box show the same formatted value that the
		' model holds, so Inp below reads what was actually stored.
		TxtBxBtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.minus, ThisDoc.Unit)
		If IsNumeric(TxtBxBtolP.Text) Then TxtBxBtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.plus, ThisDoc.Unit)

		' Inp is a scratch record shared by every handler. Conv2MnMx reads nom, tolp and tolm from
		' it and writes min and max back into it.
		Inp.nom = TxtBxBNomTol.Text
		Inp.tolp = TxtBxBtolP.Text
		Inp.tolm = TxtBxBtolM.Text
		' Min is the nominal plus the negative tolerance and max is the nominal plus the positive
		' one, both computed in the displayed unit.
		Conv2MnMx()
		TxtBxBmax.Text = Inp.max
		TxtBxBmin.Text = Inp.min
		InhibitInp = False
	End Sub

	Private Sub TxtBxBTolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBtolM.KeyDown
		' Enter in any of these boxes goes straight to OK(), whether or not Leave has run yet for
		' the current box.
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxBTolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBtolP.TextChanged
		' The error mark is cleared before the inhibit check, so programmatic rewrites also drop a
		' stale error.
		ErrorProvider1.SetError(TxtBxBtolP, "")
		If InhibitInp Then Exit Sub
		' Only BGA and QFP calculations refresh fiducials from the global settings and copy the
		' checkbox state into the component. Other types go straight to ComponentChanged.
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

	Private Sub TxtBxBtolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxBtolP.Leave
		' Unlike the minus handler, this one keeps the sign the user typed.
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxBtolP.Text) Then Exit Sub
		InhibitInp = True
		'These values have to be in the same unit as ini file!
		ThisDoc.Comp.Dimens.B.plus = CurUnit_str_2_mm_n(TxtBxBtolP.Text, ThisDoc.Unit)
		TxtBxBtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B.plus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxBNomTol.Text
		Inp.tolp = TxtBxBtolP.Text
		Inp.tolm = TxtBxBtolM.Text
		Conv2MnMx()
		TxtBxBmax.Text = Inp.max
		TxtBxBmin.Text = Inp.min
		InhibitInp = False
	End Sub

	Private Sub TxtBxBTolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBtolP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	''' <summary>
	''' H uses the same fiducial refresh rule as B, for BGA and QFP.
	''' </summary>
	Private Sub TxtBxHnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHnom.TextChanged
		ErrorProvider1.SetError(TxtBxHnom, "")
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

	Private Sub TxtBxHnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHnom.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxHnom.Text) Then Exit Sub
		InhibitInp = True
		' Stores H1's nominal. H has only an upper tolerance in this form.
		ThisDoc.Comp.Dimens.H1.nom = CurUnit_str_2_mm_n(TxtBxHnom.Text, ThisDoc.Unit)
		TxtBxHnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.nom, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxHnom.Text
		' An empty tolm makes Conv2MnMx leave Inp.min empty, so the H min box below is blanked.
		' For example, nom 1.20 and tolp 0.10 give max 1.30 and an empty min.
		Inp.tolm = ""
		Inp.tolp = TxtBxHtolP.Text
		Conv2MnMx()
		TxtBxHmin.Text = Inp.min
		TxtBxHmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxHnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxHnom.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxHTolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHtolP.TextChanged
		ErrorProvider1.SetError(TxtBxHtolP, "")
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

	''' <summary>
	''' Changing only the upper tolerance can move only the maximum, so just the max box is
	''' rewritten.
	''' </summary>
	Private Sub TxtBxHtolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxHtolP.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxHtolP.Text) Then Exit Sub
		InhibitInp = True
		'These values have to be in the same unit as ini file!
		ThisDoc.Comp.Dimens.H1.plus = CurUnit_str_2_mm_n(TxtBxHtolP.Text, ThisDoc.Unit)
		TxtBxHtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.H1.plus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxHnom.Text
		Inp.tolm = ""
		Inp.tolp = TxtBxHtolP.Text
		Conv2MnMx()
		TxtBxHmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxHTolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxHtolP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	''' <summary>
	''' h2 edits skip the fiducial refresh and only signal ComponentChanged.
	''' </summary>
	Private Sub TxtBxh2nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2NomTol.TextChanged
		ErrorProvider1.SetError(TxtBxh2NomTol, "")
		If InhibitInp Then Exit Sub
		ComponentChanged()
	End Sub

	Private Sub TxtBxh2nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2NomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxh2NomTol.Text) Then Exit Sub
		InhibitInp = True
		ThisDoc.Comp.Dimens.h2.nom = CurUnit_str_2_mm_n(TxtBxh2NomTol.Text, ThisDoc.Unit)
		TxtBxh2NomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.nom, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxh2NomTol.Text
		' h2 is treated like H, with only an upper tolerance: min comes back empty and max is nom
		' + tolp.
		Inp.tolm = ""
		Inp.tolp = TxtBxh2tolP.Text
		Conv2MnMx()
		TxtBxh2min.Text = Inp.min
		TxtBxh2max.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxh2nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxh2NomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxh2TolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2tolP.TextChanged
		ErrorProvider1.SetError(TxtBxh2tolP, "")
		If InhibitInp Then Exit Sub
		ComponentChanged()
	End Sub

	''' <summary>
	''' After storing h2.plus, this handler rewrites both boxes, and the min box is blanked because
	''' tolm is empty.
	''' </summary>
	Private Sub TxtBxh2tolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxh2tolP.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxh2tolP.Text) Then Exit Sub
		InhibitInp = True

		ThisDoc.Comp.Dimens.h2.plus = CurUnit_str_2_mm_n(TxtBxh2tolP.Text, ThisDoc.Unit)
		TxtBxh2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.h2.plus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxh2NomTol.Text
		Inp.tolm = ""
		Inp.tolp = TxtBxh2tolP.Text
		Conv2MnMx()
		TxtBxh2min.Text = Inp.min
		TxtBxh2max.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxh2TolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxh2tolP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxKnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKNomTol.TextChanged
		ErrorProvider1.SetError(TxtBxKNomTol, "")
		If InhibitInp Then Exit Sub
		' K changes refresh fiducials for QFP only, not for BGA.
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	''' <summary>
	''' K carries only a lower tolerance, so tolp is cleared and the max box is blanked.
	''' </summary>
	Private Sub TxtBxKnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKNomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxKNomTol.Text) Then Exit Sub
		InhibitInp = True

		ThisDoc.Comp.Dimens.K.nom = CurUnit_str_2_mm_n(TxtBxKNomTol.Text, ThisDoc.Unit)
		TxtBxKNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.nom, ThisDoc.Unit)
		' A zero nominal also zeroes K.min and shows zero in the minus-tolerance box. For example,
		' nom 0 gives tolm 0, so min = 0 + 0 = 0.
		If ThisDoc.Comp.Dimens.K.nom = 0 Then
			ThisDoc.Comp.Dimens.K.min = ThisDoc.Comp.Dimens.K.nom
			TxtBxKtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
		End If
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxKNomTol.Text
		Inp.tolm = TxtBxKtolM.Text
		Inp.tolp = ""
		Conv2MnMx()
		TxtBxKmin.Text = Inp.min
		TxtBxKmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxKnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxKNomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxKTolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKtolM.TextChanged
		ErrorProvider1.SetError(TxtBxKtolM, "")
		If InhibitInp Then Exit Sub
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	Private Sub TxtBxKTolM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxKtolM.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxKtolM.Text) Then Exit Sub
		' As with B, the minus tolerance is forced negative. Typing 0.02 is stored and shown as
		' -0.02.
		InhibitInp = True
		'These values have to be in the same unit as ini file!
		TxtBxKtolM.Text = -System.Math.Abs(CDbl(TxtBxKtolM.Text))
		ThisDoc.Comp.Dimens.K.minus = CurUnit_str_2_mm_n(TxtBxKtolM.Text, ThisDoc.Unit)
		TxtBxKtolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.minus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxKNomTol.Text
		Inp.tolp = ""
		Inp.tolm = TxtBxKtolM.Text
		Conv2MnMx()
		' Only the min depends on the minus tolerance, so only the min box is refreshed.
		TxtBxKmin.Text = Inp.min
		InhibitInp = False
	End Sub

	Private Sub TxtBxKTolM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxKtolM.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	''' <summary>
	''' TabT and TabW changes refresh fiducials for QFP only.
	''' </summary>
	Private Sub TxtBxTabTnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTNomTol.TextChanged
		ErrorProvider1.SetError(TxtBxTabTNomTol, "")
		If InhibitInp Then Exit Sub
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	''' <summary>
	''' Stores the TabT nominal and recomputes min and max from it and the plus box.
	''' </summary>
	Private Sub TxtBxTabTnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTNomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabTNomTol.Text) Then Exit Sub
		InhibitInp = True
		ThisDoc.Comp.Dimens.TabT.nom = CurUnit_str_2_mm_n(TxtBxTabTNomTol.Text, ThisDoc.Unit)
		TxtBxTabTNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.nom, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxTabTNomTol.Text
		Inp.tolp = TxtBxTabTtolP.Text
		Conv2MnMx()
		TxtBxTabTmin.Text = Inp.min
		TxtBxTabTmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabTnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabTNomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxTabTTolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTtolP.TextChanged
		ErrorProvider1.SetError(TxtBxTabTtolP, "")
		If InhibitInp Then Exit Sub
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	''' <summary>
	''' Stores the TabT plus tolerance and refreshes both the min and the max box.
	''' </summary>
	Private Sub TxtBxTabTtolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabTtolP.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabTtolP.Text) Then Exit Sub
		InhibitInp = True
		'These values have to be in the same unit as ini file!
		ThisDoc.Comp.Dimens.TabT.plus = CurUnit_str_2_mm_n(TxtBxTabTtolP.Text, ThisDoc.Unit)
		TxtBxTabTtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabT.plus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxTabTNomTol.Text
		Inp.tolp = TxtBxTabTtolP.Text
		Conv2MnMx()
		TxtBxTabTmin.Text = Inp.min
		TxtBxTabTmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabTTolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabTtolP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxTabWnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWNomTol.TextChanged
		ErrorProvider1.SetError(TxtBxTabWNomTol, "")
		If InhibitInp Then Exit Sub
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	''' <summary>
	''' Stores the TabW nominal, following the same steps as the TabT handlers.
	''' </summary>
	Private Sub TxtBxTabWnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWNomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabWNomTol.Text) Then Exit Sub
		InhibitInp = True
		ThisDoc.Comp.Dimens.TabW.nom = CurUnit_str_2_mm_n(TxtBxTabWNomTol.Text, ThisDoc.Unit)
		TxtBxTabWNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.nom, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxTabWNomTol.Text
		Inp.tolp = TxtBxTabWtolP.Text
		Conv2MnMx()
		TxtBxTabWmin.Text = Inp.min
		TxtBxTabWmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabWnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabWNomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxTabWTolP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWtolP.TextChanged
		ErrorProvider1.SetError(TxtBxTabWtolP, "")
		If InhibitInp Then Exit Sub
		If CalcType = CompType.QFP Then
			UpdateFiducialsWithGlobalsSettings(CompType.QFP)
			ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
		End If
		ComponentChanged()
	End Sub

	''' <summary>
	''' Stores the TabW plus tolerance. Inp.tolm is left as it was, as in the TabT handlers.
	''' </summary>
	Private Sub TxtBxTabWtolP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabWtolP.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabWtolP.Text) Then Exit Sub
		InhibitInp = True
		'These values have to be in the same unit as ini file!
		ThisDoc.Comp.Dimens.TabW.plus = CurUnit_str_2_mm_n(TxtBxTabWtolP.Text, ThisDoc.Unit)
		TxtBxTabWtolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabW.plus, ThisDoc.Unit)
		'Calc nom, tolm, tolp and min into max
		Inp.nom = TxtBxTabWNomTol.Text
		Inp.tolp = TxtBxTabWtolP.Text
		Conv2MnMx()
		TxtBxTabWmin.Text = Inp.min
		TxtBxTabWmax.Text = Inp.max
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabWTolP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabWtolP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	''' <summary>
	''' TabF and TabR edits only signal ComponentChanged, with no fiducial refresh.
	''' </summary>
	Private Sub TxtBxTabFtnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabFtNomTol.TextChanged
		ErrorProvider1.SetError(TxtBxTabFtNomTol, "")
		If InhibitInp Then Exit Sub
		ComponentChanged()
	End Sub

	''' <summary>
	''' TabF has no tolerance, so no min or max is computed. The formatted nominal is mirrored into
	''' TxtBxTabFt instead.
	''' </summary>
	Private Sub TxtBxTabFtnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabFtNomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabFtNomTol.Text) Then Exit Sub
		InhibitInp = True
		ThisDoc.Comp.Dimens.TabF.nom = CurUnit_str_2_mm_n(TxtBxTabFtNomTol.Text, ThisDoc.Unit)
		TxtBxTabFtNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabF.nom, ThisDoc.Unit)
		TxtBxTabFt.Text = TxtBxTabFtNomTol.Text
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabFtnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabFtNomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxTabRtNomTol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabRtNomTol.TextChanged
		ErrorProvider1.SetError(TxtBxTabRtNomTol, "")
		If InhibitInp Then Exit Sub
		ComponentChanged()
	End Sub

	''' <summary>
	''' Same as TabF: TabR's formatted nominal is copied into TxtBxTabRt.
	''' </summary>
	Private Sub TxtBxTabRtnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTabRtNomTol.Leave
		If InhibitInp Then Exit Sub
		If Not IsNumeric(TxtBxTabRtNomTol.Text) Then Exit Sub
		InhibitInp = True
		ThisDoc.Comp.Dimens.TabR.nom = CurUnit_str_2_mm_n(TxtBxTabRtNomTol.Text, ThisDoc.Unit)
		TxtBxTabRtNomTol.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TabR.nom, ThisDoc.Unit)
		TxtBxTabRt.Text = TxtBxTabRtNomTol.Text
		InhibitInp = False
	End Sub

	Private Sub TxtBxTabRtnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTabRtNomTol.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

#Region "GA"

	''' <summary>
	''' Both outputs are blanked first, so a non-numeric nominal or tolerance leaves an empty result
	''' instead of a stale one.
	''' </summary>
	Private Sub Conv2MnMx() ' Convert from nom, tolp, tolm to min and max
		Inp.min = ""
		Inp.max = ""
		' Without a numeric nominal, both min and max stay empty whatever the tolerances hold.
		If Not IsNumeric(Inp.nom) Then Exit Sub
		Dim NomVal As Double = CDbl(Inp.nom)
		' Each side is computed on its own: an empty tolm yields only max, and an empty tolp
		' yields only min. For example, nom 1.00, tolm -0.05 and tolp 0.10 give min 0.95 and max
		' 1.10.
		If IsNumeric(Inp.tolm) Then
			Dim TolMVal As Double = CDbl(Inp.tolm)
			Inp.min = (FmtCurUnit_n_to_str(NomVal + TolMVal, ThisDoc.Unit))
		End If
		If IsNumeric(Inp.tolp) Then
			Dim TolPVal As Double = CDbl(Inp.tolp)
			Inp.max = (FmtCurUnit_n_to_str(NomVal + TolPVal, ThisDoc.Unit))
		End If

	End Sub

	''' <summary>
	''' Builds a symmetric nominal and tolerance from a min and max pair, clearing all three outputs
	''' first, so either bound being non-numeric leaves them empty.
	''' </summary>
	Private Sub Conv2NomTol() ' Convert from min and max to nom, tolp, tolm
		Inp.nom = ""
		Inp.tolp = ""
		Inp.tolm = ""
		If Not IsNumeric(Inp.min) Then Exit Sub
		If Not IsNumeric(Inp.max) Then Exit Sub
		' Absolute values are taken, so negative bounds are treated by their magnitude.
		Dim MinVal As Double = Math.Abs(CDbl(Inp.min))
		Dim MaxVal As Double = Math.Abs(CDbl(Inp.max))
		' For example, min 0.90 and max 1.10 give nom 1.00, tolp 0.10 and tolm "-0.10". The minus
		' side is the formatted plus string with a "-" prefix.
		Inp.nom = (FmtCurUnit_n_to_str((MinVal + MaxVal) / 2, ThisDoc.Unit))
		Inp.tolp = (FmtCurUnit_n_to_str((MaxVal - MinVal) / 2, ThisDoc.Unit))
		Inp.tolm = "-" & Inp.tolp
	End Sub

	''' <summary>
	''' Process-setting boxes use InhibitRst, not InhibitInp, and report through SettingChanged
	''' instead of ComponentChanged.
	''' </summary>
	Private Sub TxtBxBGAAdjPct_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GAAdjPct.TextChanged
		ErrorProvider1.SetError(TxtBx_GAAdjPct, "")
		If InhibitRst Then Exit Sub
		SettingChanged()
	End Sub

	''' <summary>
	''' These setting handlers have no early exit on InhibitRst: any numeric entry is stored when
	''' focus leaves.
	''' </summary>
	Private Sub TxtBxBGAAdjPct_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GAAdjPct.Leave
		If IsNumeric(TxtBx_GAAdjPct.Text) Then
			InhibitRst = True
			' CInt rounds to the nearest whole number, with halves going to the even neighbour.
			' For example, 12.5 is stored as 12 and 13.5 as 14, and the box is rewritten with that
			' integer.
			ThisDoc.Proc.Setting.BallAdj = CInt(TxtBx_GAAdjPct.Text)
			' The same value goes into both the document's settings and ThisCalc.Usr's, so both
			' hold the user's last entry.
			ThisCalc.Usr.Proc.Setting.BallAdj = ThisDoc.Proc.Setting.BallAdj
			TxtBx_GAAdjPct.Text = ThisDoc.Proc.Setting.BallAdj.ToString
			InhibitRst = False
		End If
	End Sub

	Private Sub TxtBx_GAAdjPct_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GAAdjPct.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxBGALndVarP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GALndVarP.TextChanged
		ErrorProvider1.SetError(TxtBx_GALndVarP, "")
		If InhibitRst Then Exit Sub
		SettingChanged()
	End Sub

	Private Sub TxtBxBGALndVarP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GALndVarP.Leave
		If IsNumeric(TxtBx_GALndVarP.Text) Then
			InhibitRst = True
			' Land variation is stored in millimetres, like the dimensions, and shown again in the
			' current unit.
			ThisDoc.Proc.Setting.LandVar.plus = CurUnit_str_2_mm_n(TxtBx_GALndVarP.Text, ThisDoc.Unit)
			ThisCalc.Usr.Proc.Setting.LandVar.plus = ThisDoc.Proc.Setting.LandVar.plus
			TxtBx_GALndVarP.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.LandVar.plus, ThisDoc.Unit)
			InhibitRst = False
		End If
	End Sub

	Private Sub TxtBx_GALndVarP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GALndVarP.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxBGALndVarM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GALndVarM.TextChanged
		ErrorProvider1.SetError(TxtBx_GALndVarM, "")
		If InhibitRst Then Exit Sub
		SettingChanged()
	End Sub

	Private Sub TxtBxBGALndVarM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GALndVarM.Leave
		If IsNumeric(TxtBx_GALndVarM.Text) Then
			InhibitRst = True
			' The minus land variation is stored with the sign as typed. It is not forced negative
			' the way the dimension minus tolerances are.
			ThisDoc.Proc.Setting.LandVar.minus = CurUnit_str_2_mm_n(TxtBx_GALndVarM.Text, ThisDoc.Unit)
			ThisCalc.Usr.Proc.Setting.LandVar.minus = ThisDoc.Proc.Setting.LandVar.minus
			TxtBx_GALndVarM.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.LandVar.minus, ThisDoc.Unit)
			InhibitRst = False
		End If
	End Sub

	Private Sub TxtBx_GALndVarM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GALndVarM.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

	Private Sub TxtBxBGAXrnd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GAXrnd.TextChanged
		ErrorProvider1.SetError(TxtBx_GAXrnd, "")
		If InhibitRst Then Exit Sub
		SettingChanged()
	End Sub

	Private Sub TxtBxBGAXrnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBx_GAXrnd.Leave
		If IsNumeric(TxtBx_GAXrnd.Text) Then
			InhibitRst = True
			' The XY rounding value goes through the same unit round-trip as the land variations,
			' into both the document's and the user's settings.
			ThisDoc.Proc.Setting.XYrnd = CurUnit_str_2_mm_n(TxtBx_GAXrnd.Text, ThisDoc.Unit)
			ThisCalc.Usr.Proc.Setting.XYrnd = ThisDoc.Proc.Setting.XYrnd
			TxtBx_GAXrnd.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Setting.XYrnd, ThisDoc.Unit)
			InhibitRst = False
		End If
	End Sub

	Private Sub TxtBx_GAXrnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GAXrnd.KeyDown
		If e.KeyCode = Keys.Enter Then OK()
	End Sub

#End Region

End Class
