' Event handlers of the Calc form that keep its dimension text boxes and ThisDoc.Comp in step,
' plus MakePinString, which resets the pin order and first-pin position. The dimension boxes share
' one cycle. TextChanged clears the box's error mark and, unless InhibitInp is set, calls
' ComponentChanged. Leave parses a numeric entry in ThisDoc.Unit, stores it in ThisDoc.Comp, and
' writes it back formatted; Return in a box calls OK. InhibitInp is the shared flag that Leave
' raises while it rewrites boxes, and min/max pairs pass through the shared Inp buffer and
' Conv2NomTol to refill their nominal and tolerance boxes.
Option Strict Off
Option Explicit On
Imports System.math
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports LPWAddIn

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets counter-clockwise order in both the toolbar image and the stored PinOrder, then picks
    ''' Pin1Loc. It then marks pins as shown, rebuilds the show array and refreshes the pin tool
    ''' options through ResetPinToolOpt.
    ''' </summary>
    Public Sub MakePinString()
        ToolStripDropDownButtonOrd.Image = ToolStripMICCW.Image
        ThisDoc.Comp.Pins.PinOrder = PinOrder.CCW
        ' Only LCC and PLC get a computed first-pin position; every other type starts at 1. The
        ' result is B + A + B plus half of A, where odd A is rounded up and even A gets one extra.
        If CalcType = CompType.LCC Or CalcType = CompType.PLC Then
            ' Even test: A/2 equals its own rounding only when A/2 has no fraction, which for a
            ' whole A means A is even. For example, A = 8 compares 4 with 4, while A = 7 compares
            ' 3.5 with 4.
            If ThisDoc.Comp.Pins.A / 2 = System.Math.Round(ThisDoc.Comp.Pins.A / 2, 0, MidpointRounding.AwayFromZero) Then
                ' Even A: with A = 8 and B = 6 this gives 6 + 8 + 6 + 4 + 1 = 25. A/2 is already
                ' whole here, so Round only yields a value that CInt can take without loss.
                ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + ThisDoc.Comp.Pins.B + CInt(System.Math.Round(ThisDoc.Comp.Pins.A / 2)) + 1
            Else
                ' Odd A: (A + 1)/2 is exact, so A = 7 and B = 5 gives 5 + 7 + 5 + 4 = 21, with no
                ' extra 1 as in the even branch.
                ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + ThisDoc.Comp.Pins.B + CInt(System.Math.Round((ThisDoc.Comp.Pins.A + 1) / 2))
            End If
        Else
            ThisDoc.Comp.Pins.Pin1Loc = 1
        End If
        ThisDoc.Comp.Pins.ShowType = ShowType.Show
        ' CreateShowStr runs first, after Pin1Loc and ShowType are already set on the same Pins
        ' object, and its string is the input CreateShowArray uses to rebuild that object's show
        ' array.
        CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))
        ResetPinToolOpt()
    End Sub

    Private Sub TxtBxTtlPins_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSigPins.TextChanged

    End Sub

    Private Sub TxtBxPullBk_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPullBk.TextChanged
        ' The error mark is cleared before the InhibitInp check, so it also goes away when a Leave
        ' handler rewrites this box in code.
        ErrorProvider1.SetError(TxtBxPullBk, "")
        ' InhibitInp is true while a Leave handler reformats box text. Leaving here keeps those
        ' programmatic writes from reaching ComponentChanged as if they were user edits.
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxPullBk_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPullBk.Leave
        ' Text that is not numeric is left as typed, and nothing is stored. Unlike the other Leave
        ' handlers below, this one does not return first when InhibitInp is already set.
        If IsNumeric(TxtBxPullBk.Text) = True Then
            InhibitInp = True
            ' The text is parsed in the document unit into the stored value, and the box is then
            ' rewritten from that stored value, so the display matches what was kept. The
            ' InhibitInp bracket keeps that rewrite out of ComponentChanged.
            ThisDoc.Comp.Dimens.PullBack = CurUnit_str_2_mm_n(TxtBxPullBk.Text, ThisDoc.Unit)
            TxtBxPullBk.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PullBack, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPullBk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPullBk.KeyDown
        ' Return calls OK straight from the key event, as every KeyDown handler in this file does.
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxPolAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPolAngle.TextChanged
        ErrorProvider1.SetError(TxtBxPolAngle, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxPolAngle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPolAngle.Leave
        If IsNumeric(TxtBxPolAngle.Text) = True Then
            InhibitInp = True
            ' CInt rounds half to even, so "12.5" stores 12 and "12.6" stores 13. The box is then
            ' rewritten with the integer, so the fraction disappears. A numeric entry outside the
            ' Integer range makes CInt throw.
            ThisDoc.Comp.Misc.PolAngle = CInt(TxtBxPolAngle.Text)
            TxtBxPolAngle.Text = CStr(ThisDoc.Comp.Misc.PolAngle)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPolAngle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxPolAngle.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxSnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSnom.TextChanged
        ErrorProvider1.SetError(TxtBxSnom, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxSnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxSnom.Leave
        ' Returns at once when another handler is already rewriting boxes, so a Leave raised
        ' during that work does not start a nested parse and store.
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxSnom.Text) = True Then
            InhibitInp = True
            ' S1 nominal is stored in the converted unit and shown formatted. It is also copied
            ' into TxtBxS1NomTol, so both places that show the S1 nominal carry the same text.
            ThisDoc.Comp.Dimens.S1.nom = CurUnit_str_2_mm_n(TxtBxSnom.Text, ThisDoc.Unit)
            TxtBxSnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.nom, ThisDoc.Unit)
            TxtBxS1NomTol.Text = TxtBxSnom.Text
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxSnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxSnom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxTC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTCnom.TextChanged
        ErrorProvider1.SetError(TxtBxTCnom, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxTC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxTCnom.Leave
        ' Same guard as the other Leave handlers: no parse while InhibitInp is set.
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxTCnom.Text) = True Then
            InhibitInp = True
            ' TC nominal follows the same store-then-reformat path, and the formatted text is
            ' mirrored into TxtBxTCNomTol.
            ThisDoc.Comp.Dimens.TC.nom = CurUnit_str_2_mm_n(TxtBxTCnom.Text, ThisDoc.Unit)
            TxtBxTCnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.TC.nom, ThisDoc.Unit)
            TxtBxTCNomTol.Text = TxtBxTCnom.Text
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxTC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxTCnom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxA2nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxA2nom.TextChanged
        ErrorProvider1.SetError(TxtBxA2nom, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxA2nom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxA2nom.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxA2nom.Text) = True Then
            InhibitInp = True
            ' A2 nominal is stored and the box rewritten from the stored value. No other box is
            ' updated from A2.
            ThisDoc.Comp.Dimens.A2.nom = CurUnit_str_2_mm_n(TxtBxA2nom.Text, ThisDoc.Unit)
            TxtBxA2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.A2.nom, ThisDoc.Unit)
            TxtBxA2nom.Text = TxtBxA2nom.Text
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxa2nom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxA2nom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxb2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxB2nom.TextChanged
        ErrorProvider1.SetError(TxtBxB2nom, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxB2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxB2nom.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxB2nom.Text) = True Then
            InhibitInp = True
            ' B2 nominal is stored and the box rewritten from the stored value, as for A2.
            ThisDoc.Comp.Dimens.B2.nom = CurUnit_str_2_mm_n(TxtBxB2nom.Text, ThisDoc.Unit)
            TxtBxB2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.B2.nom, ThisDoc.Unit)
            TxtBxB2nom.Text = TxtBxB2nom.Text
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxB2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxB2nom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxLnom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxLnom.TextChanged
        ErrorProvider1.SetError(TxtBxLnom, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxLnom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxLnom.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxLnom.Text) = True Then
            InhibitInp = True
            ' L1 nominal is stored and reformatted, and then mirrored into TxtBxL1NomTol like the
            ' S1 and TC nominals.
            ThisDoc.Comp.Dimens.L1.nom = CurUnit_str_2_mm_n(TxtBxLnom.Text, ThisDoc.Unit)
            TxtBxLnom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Unit)
            TxtBxL1NomTol.Text = TxtBxLnom.Text
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxLnom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxLnom.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxL1min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1min.TextChanged
        ErrorProvider1.SetError(TxtBxL1min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ' QFP only: fiducials are refreshed from the global settings, and the Fid flag is then
        ' read from the check box, so the flag reflects the box after that refresh.
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ' ResetMandH2 runs after ComponentChanged for L1 min and max edits, but the L2 and S
        ' handlers never call it.
        ResetMandH2()
    End Sub
    Private Sub TxtBxL1min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1min.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxL1min.Text) = True Then
            InhibitInp = True
            ' The min value is stored first and its box normalised, so Inp.min receives the
            ' formatted text while Inp.max takes whatever the max box shows.
            ThisDoc.Comp.Dimens.L1.min = CurUnit_str_2_mm_n(TxtBxL1min.Text, ThisDoc.Unit)
            TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
            Inp.min = TxtBxL1min.Text
            Inp.max = TxtBxL1max.Text
            ' Conv2NomTol works on the shared Inp buffer. After the call, its nom, tolp and tolm
            ' are copied into the L1 nominal and tolerance boxes.
            Conv2NomTol()
            TxtBxL1NomTol.Text = Inp.nom
            TxtBxL1tolP.Text = Inp.tolp
            TxtBxL1tolM.Text = Inp.tolm
            ' SMTConnector keeps L1 min and max equal: editing min copies its value to max. This
            ' step runs after the nominal and tolerance boxes were filled from the pair as it
            ' stood.
            If CalcType = CompType.SMTConnector And TxtBxL1min.Text <> TxtBxL1max.Text Then
                ' Max is parsed from the already normalised min text, so both stored values come
                ' from the same string.
                ThisDoc.Comp.Dimens.L1.max = CurUnit_str_2_mm_n(TxtBxL1min.Text, ThisDoc.Unit)
                TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxL1min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1min.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxL1max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1max.TextChanged
        ErrorProvider1.SetError(TxtBxL1max, "")
        ' Editing max also clears the mark on the min box, while the min handler clears only its
        ' own box. The same pattern holds for L2, S1 and S2.
        ErrorProvider1.SetError(TxtBxL1min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
        ResetMandH2()
    End Sub
    Private Sub TxtBxL1max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL1max.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxL1max.Text) = True Then
            InhibitInp = True
            ' This is the mirror of the L1 min Leave: max is stored and normalised first, then
            ' both box texts feed Conv2NomTol.
            ThisDoc.Comp.Dimens.L1.max = CurUnit_str_2_mm_n(TxtBxL1max.Text, ThisDoc.Unit)
            TxtBxL1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Unit)
            Inp.min = TxtBxL1min.Text
            Inp.max = TxtBxL1max.Text
            Conv2NomTol()
            TxtBxL1NomTol.Text = Inp.nom
            TxtBxL1tolP.Text = Inp.tolp
            TxtBxL1tolM.Text = Inp.tolm
            ' For SMTConnector, max wins here and is copied into min, the reverse of the min
            ' handler.
            If CalcType = CompType.SMTConnector And TxtBxL1min.Text <> TxtBxL1max.Text Then
                ThisDoc.Comp.Dimens.L1.min = CurUnit_str_2_mm_n(TxtBxL1max.Text, ThisDoc.Unit)
                TxtBxL1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Unit)
            End If
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxL1max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL1max.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxL2min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2min.TextChanged
        ErrorProvider1.SetError(TxtBxL2min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ' QFP fiducial refresh, as for L1, but no ResetMandH2 follows for L2.
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxL2min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2min.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxL2min.Text) = True Then
            InhibitInp = True
            ' L2 min goes through the same store, normalise and Conv2NomTol path. The nominal box
            ' for L2 is TxtBxL2nom, not a separate NomTol box.
            ThisDoc.Comp.Dimens.L2.min = CurUnit_str_2_mm_n(TxtBxL2min.Text, ThisDoc.Unit)
            TxtBxL2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Unit)
            Inp.min = TxtBxL2min.Text
            Inp.max = TxtBxL2max.Text
            Conv2NomTol()
            TxtBxL2nom.Text = Inp.nom
            TxtBxL2TolP.Text = Inp.tolp
            TxtBxL2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxL2min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2min.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxL2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2max.TextChanged
        ' Both L2 marks are cleared, because the edit affects the min/max pair.
        ErrorProvider1.SetError(TxtBxL2min, "")
        ErrorProvider1.SetError(TxtBxL2max, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxL2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxL2max.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxL2max.Text) = True Then
            InhibitInp = True
            ' L2 max is stored and normalised, and the nominal and tolerances are recomputed from
            ' both box texts. L2 has no SMTConnector equalising step.
            ThisDoc.Comp.Dimens.L2.max = CurUnit_str_2_mm_n(TxtBxL2max.Text, ThisDoc.Unit)
            TxtBxL2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Unit)
            Inp.min = TxtBxL2min.Text
            Inp.max = TxtBxL2max.Text
            Conv2NomTol()
            TxtBxL2nom.Text = Inp.nom
            TxtBxL2TolP.Text = Inp.tolp
            TxtBxL2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxL2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxL2max.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxS1min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1min.TextChanged
        ErrorProvider1.SetError(TxtBxS1min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxS1min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1min.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxS1min.Text) = True Then
            InhibitInp = True
            ' S1 min updates the S1 nominal and tolerance boxes through Inp and Conv2NomTol. S1
            ' has no type-specific branches.
            ThisDoc.Comp.Dimens.S1.min = CurUnit_str_2_mm_n(TxtBxS1min.Text, ThisDoc.Unit)
            TxtBxS1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.min, ThisDoc.Unit)
            Inp.min = TxtBxS1min.Text
            Inp.max = TxtBxS1max.Text
            Conv2NomTol()
            TxtBxS1NomTol.Text = Inp.nom
            TxtBxS1tolP.Text = Inp.tolp
            TxtBxS1tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxS1min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS1min.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxS1max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1max.TextChanged
        ErrorProvider1.SetError(TxtBxS1min, "")
        ErrorProvider1.SetError(TxtBxS1max, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxS1max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS1max.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxS1max.Text) = True Then
            InhibitInp = True
            ' S1 max follows the same path as S1 min, with the stored and normalised max feeding
            ' Inp.max.
            ThisDoc.Comp.Dimens.S1.max = CurUnit_str_2_mm_n(TxtBxS1max.Text, ThisDoc.Unit)
            TxtBxS1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Unit)
            Inp.min = TxtBxS1min.Text
            Inp.max = TxtBxS1max.Text
            Conv2NomTol()
            TxtBxS1NomTol.Text = Inp.nom
            TxtBxS1tolP.Text = Inp.tolp
            TxtBxS1tolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxS1max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS1max.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxS2min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2min.TextChanged
        ErrorProvider1.SetError(TxtBxS2min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxS2min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2min.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxS2min.Text) = True Then
            InhibitInp = True
            ' S2 min follows the same pattern as S1, writing into the S2 nominal and tolerance
            ' boxes.
            ThisDoc.Comp.Dimens.S2.min = CurUnit_str_2_mm_n(TxtBxS2min.Text, ThisDoc.Unit)
            TxtBxS2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.min, ThisDoc.Unit)
            Inp.min = TxtBxS2min.Text
            Inp.max = TxtBxS2max.Text
            Conv2NomTol()
            TxtBxS2nom.Text = Inp.nom
            TxtBxS2TolP.Text = Inp.tolp
            TxtBxS2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxS2min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS2min.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxS2max_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2max.TextChanged
        ErrorProvider1.SetError(TxtBxS2min, "")
        ErrorProvider1.SetError(TxtBxS2max, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxS2max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxS2max.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxS2max.Text) = True Then
            InhibitInp = True
            ' S2 max is stored and normalised, then paired with the S2 min box text for
            ' Conv2NomTol.
            ThisDoc.Comp.Dimens.S2.max = CurUnit_str_2_mm_n(TxtBxS2max.Text, ThisDoc.Unit)
            TxtBxS2max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Unit)
            Inp.min = TxtBxS2min.Text
            Inp.max = TxtBxS2max.Text
            Conv2NomTol()
            TxtBxS2nom.Text = Inp.nom
            TxtBxS2TolP.Text = Inp.tolp
            TxtBxS2TolM.Text = Inp.tolm
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxS2max_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxS2max.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
    Private Sub TxtBxT1min_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1min.TextChanged
        ErrorProvider1.SetError(TxtBxT1min, "")
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        ' For these types, T2 follows T1 while the user types. T2 min receives the raw T1 min
        ' text, and the T2 nominal and tolerances are computed from the T1 min and max boxes. All
        ' other types leave T2 alone.
        Select Case CalcType
            Case CompType.CHP, CompType.DFN, CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                ' T2 min is filled before Inp is loaded, and Inp reads the T1 boxes, not T2, so
                ' T2's nominal and tolerances equal those derived from T1.
                TxtBxT2min.Text = TxtBxT1min.Text
                Inp.min = TxtBxT1min.Text
                Inp.max = TxtBxT1max.Text
                Conv2NomTol()
                TxtBxT2nom.Text = Inp.nom
                TxtBxT2tolP.Text = Inp.tolp
                TxtBxT2tolM.Text = Inp.tolm
        End Select
        ' Here ResetMandH2 runs before the QFP fiducial refresh and ComponentChanged, the reverse
        ' of the L1 handlers.
        ResetMandH2()
        If CalcType = CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If
        ComponentChanged()
    End Sub
    Private Sub TxtBxT1min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxT1min.Leave
        If InhibitInp = True Then
            Exit Sub
        Else : End If
        If IsNumeric(TxtBxT1min.Text) = True Then
            InhibitInp = True
            ' T1 min is stored and normalised, then paired with the T1 max box text to refill the
            ' T1 nominal and tolerance boxes.
            ThisDoc.Comp.Dimens.T1.min = CurUnit_str_2_mm_n(TxtBxT1min.Text, ThisDoc.Unit)
            TxtBxT1min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Unit)
            Inp.min = TxtBxT1min.Text
            Inp.max = TxtBxT1max.Text
            Conv2NomTol()
            TxtBxT1NomTol.Text = Inp.nom
            TxtBxT1tolP.Text = Inp.tolp
            TxtBxT1tolM.Text = Inp.tolm

            ' The T2 boxes filled during typing are only text until this point. For the same
            ' types, the T2 min, nominal, minus and plus values are parsed into the stored T2 and
            ' each box is rewritten formatted.
            Select Case CalcType
                Case CompType.CHP, CompType.DFN, CompType.MLD, CompType.LCC, CompType.SON, CompType.SODFL
                    ThisDoc.Comp.Dimens.T2.min = CurUnit_str_2_mm_n(TxtBxT2min.Text, ThisDoc.Unit)
                    TxtBxT2min.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.min, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.nom = CurUnit_str_2_mm_n(TxtBxT2nom.Text, ThisDoc.Unit)
                    TxtBxT2nom.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.nom, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.minus = CurUnit_str_2_mm_n(TxtBxT2tolM.Text, ThisDoc.Unit)
                    TxtBxT2tolM.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.minus, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.plus = CurUnit_str_2_mm_n(TxtBxT2tolP.Text, ThisDoc.Unit)
                    TxtBxT2tolP.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T2.plus, ThisDoc.Unit)
            End Select
            ' SMTConnector keeps T1 min and max equal by copying the min value to max, as for L1.
            If CalcType = CompType.SMTConnector And TxtBxT1min.Text <> TxtBxT1max.Text Then
                ThisDoc.Comp.Dimens.T1.max = CurUnit_str_2_mm_n(TxtBxT1min.Text, ThisDoc.Unit)
                TxtBxT1max.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Unit)
            End If
            ThisDoc.Comp.Dimens.TC.min = ThisDoc.Comp.Dimens.T1.min 'Copy T1 to TC. Depending on unit T1min and TC.min may differ due to unit roundoff
            ' InhibitInp is cleared only after every box write above, so none of those writes
            ' reached ComponentChanged.
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxT1min_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxT1min.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Return Then
            OK()
        End If
    End Sub
End Class
