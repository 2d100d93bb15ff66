' Validates the package-dimension entries on the Calc form. Each entry that passes has its text
' converted from ThisDoc.Unit to millimetres and stored in ThisDoc.Comp.Dimens. Every Check
' function returns True when anything failed; the offending text box is marked through
' ErrorProvider1 and the stored value is left as it was. In nominal/tolerance mode (Check.NomTol)
' the nominal and ± boxes go through ChkTol, otherwise the min and max boxes go through ChkMinMax,
' and in both modes range limits are stored from the min/max boxes. Check flags and CalcType
' decide which entries are checked and how strictly, and an exception ends the function as a
' failure with no message of its own.
Imports System.Math
Imports LP_Misc.Utilities
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Net.Mail
Imports LPWCtlLib

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Const/Structures/Class/Enums"
    ''' <summary>
    ''' Validates TC, T1, T2 and T3, each only when its Check flag is set, then cross-checks T2
    ''' against T1 by package type. RetBool only accumulates, so an early failure does not stop
    ''' later entries from being checked, and each bad box gets its own mark.
    ''' </summary>
    Private Function CheckT() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Dim array() As Integer
        Dim j As Integer

        Try
            ' A valid TC nominal replaces S1: storing TC.nom zeroes S1.nom. When TC is not in use,
            ' TC.nom is zeroed so the earlier value does not remain. ChkNotZero yields an empty
            ' string on success, so Desc alone decides.
            If Check.TC Then
                ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxTCnom.Text)
                ErrDescr.focus = LP_Wizard.Messages.Focus.Min
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.TC.nom = CurUnit_str_2_mm_n(TxtBxTCnom.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.S1.nom = 0
                Else
                    ErrorProvider1.SetError(TxtBxTCnom, ErrDescr.Desc)
                    RetBool = True
                End If
            Else
                ThisDoc.Comp.Dimens.TC.nom = 0
            End If

            ' When T1 is unchecked its stored range is zeroed, and the T2 cross-checks below then
            ' compare against 0. For a QFN, for example, any T2 limit above 0 is then flagged.
            If Check.T1 Then
                If Check.NomTol Then
                    ' ChkTol reports which of the nominal, − or + boxes is bad through focus, and
                    ' each case marks that box. skipT1 is also where control arrives when no case
                    ' matches.
                    ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxT1NomTol.Text, TxtBxT1tolM.Text, TxtBxT1tolP.Text, LP_Wizard.Messages.Ignor.None)
                    Select Case ErrDescr.focus
                        Case LP_Wizard.Messages.Focus.Nom
                            ErrorProvider1.SetError(TxtBxT1NomTol, ErrDescr.Desc)
                            GoTo skipT1
                        Case LP_Wizard.Messages.Focus.Min
                            ErrorProvider1.SetError(TxtBxT1tolM, ErrDescr.Desc)
                            GoTo skipT1
                        Case LP_Wizard.Messages.Focus.Max
                            ErrorProvider1.SetError(TxtBxT1tolP, ErrDescr.Desc)
                            GoTo skipT1
                    End Select
                Else
                    ' In min/max mode ChkMinMax names the bad box by focus 0 for the min box and 1
                    ' for the max box, not by the Focus enum.
                    ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxT1min.Text, TxtBxT1max.Text)
                    Select Case ErrDescr.focus
                        Case 0
                            ErrorProvider1.SetError(TxtBxT1min, ErrDescr.Desc)
                        Case 1
                            ErrorProvider1.SetError(TxtBxT1max, ErrDescr.Desc)
                    End Select
                End If
skipT1:
                ' What gets stored is whatever the min/max boxes hold, in either mode; on failure
                ' T1 keeps its previously stored range.
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.T1.min = CurUnit_str_2_mm_n(TxtBxT1min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T1.max = CurUnit_str_2_mm_n(TxtBxT1max.Text, ThisDoc.Unit)
                Else
                    RetBool = True
                End If
            Else
                ThisDoc.Comp.Dimens.T1.min = 0
                ThisDoc.Comp.Dimens.T1.max = 0
            End If

            ' Unlike T1, an unchecked T2 is not zeroed and keeps its previously stored range.
            If Check.T2 Then
                If Check.NomTol Then
                    ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxT2nom.Text, TxtBxT2tolM.Text, TxtBxT2tolP.Text, LP_Wizard.Messages.Ignor.None)
                    Select Case ErrDescr.focus
                        Case LP_Wizard.Messages.Focus.Nom
                            ErrorProvider1.SetError(TxtBxT2nom, ErrDescr.Desc)
                            GoTo skipT2
                        Case LP_Wizard.Messages.Focus.Min
                            ErrorProvider1.SetError(TxtBxT2tolM, ErrDescr.Desc)
                            GoTo skipT2
                        Case LP_Wizard.Messages.Focus.Max
                            ErrorProvider1.SetError(TxtBxT2tolP, ErrDescr.Desc)
                            GoTo skipT2
                    End Select
                Else
                    ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxT2min.Text, TxtBxT2max.Text)
                    Select Case ErrDescr.focus
                        Case 0
                            ErrorProvider1.SetError(TxtBxT2min, ErrDescr.Desc)
                        Case 1
                            ErrorProvider1.SetError(TxtBxT2max, ErrDescr.Desc)
                    End Select
                End If
skipT2:
                ' Both T2 limits are stored before the cross-check, so they stay in ThisDoc even
                ' when the cross-check then fails.
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.T2.min = CurUnit_str_2_mm_n(TxtBxT2min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T2.max = CurUnit_str_2_mm_n(TxtBxT2max.Text, ThisDoc.Unit)
                    ' The cross-check uses the T1 values now in ThisDoc. These are fresh if T1
                    ' passed above, zero if T1 is unchecked, and the earlier stored range if T1
                    ' failed. Package types other than LCC, SON and QFN get no cross-check.
                    Select Case CalcType
                        Case CompType.LCC
                            ' Eight pin positions (indices 0 to 7) at which T2 must match T1,
                            ' built from the B and A pin counts plus SigPos. Example: B=3, A=5
                            ' gives 1, 3, 4, 8, 9, 11, 12, then SigPos.
                            ReDim array(7)
                            array(0) = 1
                            array(1) = ThisDoc.Comp.Pins.B
                            array(2) = array(1) + 1
                            array(3) = (ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A)
                            array(4) = array(3) + 1
                            array(5) = array(3) + ThisDoc.Comp.Pins.B
                            array(6) = array(5) + 1
                            array(7) = ThisDoc.Comp.Pins.SigPos

                            ' One message serves both the min and the max mismatch.
                            ErrDescr.Desc = "T2 must equal T1"

                            For j = 0 To UBound(array)
                                ' Only the first position equal to Pin1Loc is handled (Exit For).
                                ' Min and max are compared separately, so each mismatched limit is
                                ' marked on its own box: the − or + tolerance box in
                                ' nominal/tolerance mode, the min or max box otherwise.
                                If ThisDoc.Comp.Pins.Pin1Loc = array(j) Then
                                    If ThisDoc.Comp.Dimens.T1.min <> ThisDoc.Comp.Dimens.T2.min Then
                                        If Check.NomTol Then
                                            ErrorProvider1.SetError(TxtBxT2tolM, ErrDescr.Desc)
                                            RetBool = True
                                        Else
                                            ErrorProvider1.SetError(TxtBxT2min, ErrDescr.Desc)
                                            RetBool = True
                                        End If
                                    End If
                                    If ThisDoc.Comp.Dimens.T1.max <> ThisDoc.Comp.Dimens.T2.max Then
                                        If Check.NomTol Then
                                            ErrorProvider1.SetError(TxtBxT2tolP, ErrDescr.Desc)
                                            RetBool = True
                                        Else
                                            ErrorProvider1.SetError(TxtBxT2max, ErrDescr.Desc)
                                            RetBool = True
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next

                        Case CompType.SON

                            ' T2 must be at least T1 at each limit, and equal passes. Example: T1
                            ' 0.30–0.50 with T2 0.35–0.45 fails on max only, since 0.45 < 0.50.
                            ErrDescr.Desc = "T2 must equal or exceed T1"
                            If ThisDoc.Comp.Dimens.T2.min < ThisDoc.Comp.Dimens.T1.min Then
                                If Check.NomTol Then
                                    ErrorProvider1.SetError(TxtBxT2tolM, ErrDescr.Desc)
                                    RetBool = True
                                Else
                                    ErrorProvider1.SetError(TxtBxT2min, ErrDescr.Desc)
                                    RetBool = True
                                End If
                            End If
                            If ThisDoc.Comp.Dimens.T2.max < ThisDoc.Comp.Dimens.T1.max Then
                                If Check.NomTol Then
                                    ErrorProvider1.SetError(TxtBxT2tolP, ErrDescr.Desc)
                                    RetBool = True
                                Else
                                    ErrorProvider1.SetError(TxtBxT2max, ErrDescr.Desc)
                                    RetBool = True
                                End If
                            End If

                        Case CompType.QFN

                            ' T2 must not exceed T1 at either limit, and equal passes. Example: T1
                            ' 0.30–0.50 with T2 0.20–0.55 fails on max only, since 0.55 > 0.50.
                            ErrDescr.Desc = "T2 can not exceed T1"
                            If ThisDoc.Comp.Dimens.T2.min > ThisDoc.Comp.Dimens.T1.min Then
                                If Check.NomTol Then
                                    ErrorProvider1.SetError(TxtBxT2tolM, ErrDescr.Desc)
                                    RetBool = True
                                Else
                                    ErrorProvider1.SetError(TxtBxT2min, ErrDescr.Desc)
                                    RetBool = True
                                End If
                            End If
                            If ThisDoc.Comp.Dimens.T2.max > ThisDoc.Comp.Dimens.T1.max Then
                                If Check.NomTol Then
                                    ErrorProvider1.SetError(TxtBxT2tolP, ErrDescr.Desc)
                                    RetBool = True
                                Else
                                    ErrorProvider1.SetError(TxtBxT2max, ErrDescr.Desc)
                                    RetBool = True
                                End If
                            End If
                    End Select
                Else
                    ' T2 failed its own validation, so no cross-check runs and the stored T2 range
                    ' is unchanged.
                    RetBool = True
                End If

            End If

            ' T3 is checked loosely. In nominal/tolerance mode a complaint about the + tolerance
            ' is dropped. In min/max mode only the min box is checked, for being non-negative,
            ' while the max box is stored unchecked.
            If Check.T3 Then
                If Check.NomTol Then
                    ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxT3nom.Text, TxtBxT3tolM.Text, TxtBxT3tolP.Text, LP_Wizard.Messages.Ignor.None)
                    Select Case ErrDescr.focus
                        Case LP_Wizard.Messages.Focus.Nom
                            ErrorProvider1.SetError(TxtBxT3nom, ErrDescr.Desc)
                            GoTo skipT3
                        Case LP_Wizard.Messages.Focus.Min
                            ErrorProvider1.SetError(TxtBxT3tolM, ErrDescr.Desc)
                            GoTo skipT3
                        Case LP_Wizard.Messages.Focus.Max
                            ' Clearing Desc lets the store step run as if the + tolerance were
                            ' valid.
                            ErrDescr.Desc = ""
                            GoTo skipT3
                    End Select
                Else
                    ErrDescr.Desc = LP_Wizard.Messages.ChkNotNeg(TxtBxT3min.Text)
                    ' SetError runs whether or not there is an error; with an empty Desc it clears
                    ' any earlier mark on the min box.
                    ErrorProvider1.SetError(TxtBxT3min, ErrDescr.Desc)
                End If
skipT3:
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.T3.min = CurUnit_str_2_mm_n(TxtBxT3min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.T3.max = CurUnit_str_2_mm_n(TxtBxT3max.Text, ThisDoc.Unit)
                Else
                    RetBool = True
                End If
            End If
        Catch ex As Exception
            ' An exception counts as failure and ends the function, so entries after the failing
            ' one are not checked in this call.
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Validates W1 and W2 when their flags are set, in the same pattern as T1. An unchecked or
    ''' failing entry keeps its stored range, since neither is ever zeroed here.
    ''' </summary>
    Private Function CheckW() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.W1 Then
                If Check.NomTol Then
                    ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxW1nom.Text, TxtBxW1tolM.Text, TxtBxW1tolP.Text, LP_Wizard.Messages.Ignor.None)
                    Select Case ErrDescr.focus
                        Case LP_Wizard.Messages.Focus.Nom
                            ErrorProvider1.SetError(TxtBxW1nom, ErrDescr.Desc)
                            GoTo skipW1
                        Case LP_Wizard.Messages.Focus.Min
                            ErrorProvider1.SetError(TxtBxW1tolM, ErrDescr.Desc)
                            GoTo skipW1
                        Case LP_Wizard.Messages.Focus.Max
                            ErrorProvider1.SetError(TxtBxW1tolP, ErrDescr.Desc)
                            GoTo skipW1
                    End Select
                Else
                    ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxW1min.Text, TxtBxW1max.Text)
                    Select Case ErrDescr.focus
                        Case 0
                            ErrorProvider1.SetError(TxtBxW1min, ErrDescr.Desc)
                        Case 1
                            ErrorProvider1.SetError(TxtBxW1max, ErrDescr.Desc)
                    End Select
                End If
skipW1:
                ' On failure W1 is left untouched and only RetBool records it.
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.W1.min = CurUnit_str_2_mm_n(TxtBxW1min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W1.max = CurUnit_str_2_mm_n(TxtBxW1max.Text, ThisDoc.Unit)
                Else
                    RetBool = True
                End If
            End If

            If Check.W2 Then
                If Check.NomTol Then
                    ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxW2NomTol.Text, TxtBxW2TolM.Text, TxtBxW2tolP.Text, LP_Wizard.Messages.Ignor.None)
                    Select Case ErrDescr.focus
                        Case LP_Wizard.Messages.Focus.Nom
                            ErrorProvider1.SetError(TxtBxW2NomTol, ErrDescr.Desc)
                            GoTo skipW2
                        Case LP_Wizard.Messages.Focus.Min
                            ErrorProvider1.SetError(TxtBxW2TolM, ErrDescr.Desc)
                            GoTo skipW2
                        Case LP_Wizard.Messages.Focus.Max
                            ErrorProvider1.SetError(TxtBxW2tolP, ErrDescr.Desc)
                            GoTo skipW2
                    End Select
                Else
                    ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxW2min.Text, TxtBxW2max.Text)
                    Select Case ErrDescr.focus
                        Case 0
                            ErrorProvider1.SetError(TxtBxW2min, ErrDescr.Desc)
                        Case 1
                            ErrorProvider1.SetError(TxtBxW2max, ErrDescr.Desc)
                    End Select
                End If
skipW2:
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.W2.min = CurUnit_str_2_mm_n(TxtBxW2min.Text, ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.W2.max = CurUnit_str_2_mm_n(TxtBxW2max.Text, ThisDoc.Unit)
                Else
                    RetBool = True
                End If
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' D1 has no Check flag and is validated on every call, in the same nominal/tolerance or
    ''' min/max pattern as the T and W entries.
    ''' </summary>
    Private Function CheckD1() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxD1NomTol.Text, TxtBxD1tolM.Text, TxtBxD1tolP.Text, LP_Wizard.Messages.Ignor.None)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxD1NomTol, ErrDescr.Desc)
                        GoTo skipD1
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxD1tolM, ErrDescr.Desc)
                        GoTo skipD1
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxD1tolP, ErrDescr.Desc)
                        GoTo skipD1
                End Select
            Else
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxD1min.Text, TxtBxD1max.Text)
                Select Case ErrDescr.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxD1min, ErrDescr.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxD1max, ErrDescr.Desc)
                End Select
            End If
skipD1:
            ' A failing D1 keeps its previously stored range.
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.D1.min = CurUnit_str_2_mm_n(TxtBxD1min.Text, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.D1.max = CurUnit_str_2_mm_n(TxtBxD1max.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Same pattern as CheckD1, applied to the d2 boxes, again with no Check flag gating it.
    ''' </summary>
    Private Function Checkd2() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxd2NomTol.Text, TxtBxd2tolM.Text, TxtBxd2tolP.Text, LP_Wizard.Messages.Ignor.None)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxd2NomTol, ErrDescr.Desc)
                        GoTo skipd2
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxd2tolM, ErrDescr.Desc)
                        GoTo skipd2
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxd2tolP, ErrDescr.Desc)
                        GoTo skipd2
                End Select
            Else
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxd2min.Text, TxtBxd2max.Text)
                Select Case ErrDescr.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxd2min, ErrDescr.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxd2max, ErrDescr.Desc)
                End Select
            End If
skipd2:
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.d2.min = CurUnit_str_2_mm_n(TxtBxd2min.Text, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.d2.max = CurUnit_str_2_mm_n(TxtBxd2max.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Only TH_TO220 packages treat M as a full range. Every other type is checked more loosely and
    ''' stores just M.min.
    ''' </summary>
    Private Function CheckM() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                Select Case CalcType
                    Case CompType.TH_TO220
                        ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxMNomTol.Text, TxtBxMtolM.Text, TxtBxMtolP.Text, LP_Wizard.Messages.Ignor.None)
                        Select Case ErrDescr.focus
                            Case LP_Wizard.Messages.Focus.Nom
                                ErrorProvider1.SetError(TxtBxMNomTol, ErrDescr.Desc)
                                GoTo skipM
                            Case LP_Wizard.Messages.Focus.Min
                                ErrorProvider1.SetError(TxtBxMtolM, ErrDescr.Desc)
                                GoTo skipM
                            Case LP_Wizard.Messages.Focus.Max
                                ErrorProvider1.SetError(TxtBxMtolP, ErrDescr.Desc)
                                GoTo skipM
                        End Select
                    Case Else
                        ' Other types pass Ignor.P, and a focus on the + box is discarded by
                        ' clearing Desc, so only the nominal and − tolerance boxes can block the
                        ' store. No GoTo is needed because the branch reaches skipM directly.
                        ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxMNomTol.Text, TxtBxMtolM.Text, TxtBxMtolP.Text, LP_Wizard.Messages.Ignor.P)
                        Select Case ErrDescr.focus
                            Case LP_Wizard.Messages.Focus.Nom
                                ErrorProvider1.SetError(TxtBxMNomTol, ErrDescr.Desc)
                            Case LP_Wizard.Messages.Focus.Min
                                ErrorProvider1.SetError(TxtBxMtolM, ErrDescr.Desc)
                            Case LP_Wizard.Messages.Focus.Max
                                ErrDescr.Desc = ""
                        End Select
                End Select

            Else
                Select Case CalcType
                    Case CompType.TH_TO220
                        ' For TH_TO220 both boxes go through ChkMinMax with the same 0/1 focus
                        ' convention as elsewhere.
                        ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxMmin.Text, TxtBxMmax.Text)
                        Select Case ErrDescr.focus
                            Case 0
                                ErrorProvider1.SetError(TxtBxMmin, ErrDescr.Desc)
                                GoTo skipM
                            Case 1
                                ErrorProvider1.SetError(TxtBxMmax, ErrDescr.Desc)
                                GoTo skipM
                        End Select
                    Case Else
                        ' Only the min box is checked, for being non-zero. SetError always runs,
                        ' so a valid entry clears the box's earlier mark.
                        ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxMmin.Text)
                        ErrorProvider1.SetError(TxtBxMmin, ErrDescr.Desc)
                End Select
            End If
skipM:
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.M.min = CurUnit_str_2_mm_n(TxtBxMmin.Text, ThisDoc.Unit)
                ' For other package types M.max is not written and keeps whatever it held.
                If CalcType = CompType.TH_TO220 Then ThisDoc.Comp.Dimens.M.max = CurUnit_str_2_mm_n(TxtBxMmax.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Only h2.max is stored. In min/max mode only the max box is checked, for being non-zero.
    ''' ChkTol gets Ignor.M here, where most entries pass Ignor.None.
    ''' </summary>
    Private Function Checkh2() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxh2NomTol.Text, TxtBxh2tolM.Text, TxtBxh2tolP.Text, LP_Wizard.Messages.Ignor.M)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxh2NomTol, ErrDescr.Desc)
                        GoTo skiph2
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxh2tolM, ErrDescr.Desc)
                        GoTo skiph2
                    ' A complaint on the + tolerance still blocks the store here, unlike T3 and
                    ' non-TH_TO220 M, where it is dropped.
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxh2tolP, ErrDescr.Desc)
                        GoTo skiph2
                End Select
            Else
                ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxh2max.Text)
                ' SetError always runs, so a non-zero value clears an earlier mark on the max box.
                ErrorProvider1.SetError(TxtBxh2max, ErrDescr.Desc)
            End If
skiph2:

            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.h2.max = CurUnit_str_2_mm_n(TxtBxh2max.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Validates A as a range, then the optional A2 nominal, then for test points an A-against-B
    ''' comparison. Each part adds to RetBool independently.
    ''' </summary>
    Private Function CheckA() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxANomTol.Text, TxtBxAtolM.Text, TxtBxAtolP.Text, LP_Wizard.Messages.Ignor.None)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxANomTol, ErrDescr.Desc)
                        GoTo skipA
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxAtolM, ErrDescr.Desc)
                        GoTo skipA
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxAtolP, ErrDescr.Desc)
                        GoTo skipA
                End Select
            Else
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxAmin.Text, TxtBxAmax.Text)
                Select Case ErrDescr.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxAmin, ErrDescr.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxAmax, ErrDescr.Desc)
                End Select
            End If
skipA:
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.A.min = CurUnit_str_2_mm_n(TxtBxAmin.Text, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.A.max = CurUnit_str_2_mm_n(TxtBxAmax.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
            ' A2 is checked even when A failed, and a failure here only adds to RetBool.
            If Check.A2nom Then
                ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxA2nom.Text)
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.A2.nom = CurUnit_str_2_mm_n(TxtBxA2nom.Text, ThisDoc.Unit)
                Else
                    ErrorProvider1.SetError(TxtBxA2nom, ErrDescr.Desc)
                    RetBool = True
                End If
            End If

            ' For test points with the second CboBxCompA entry selected, ChkMinMax is reused as an
            ' ordering check, pairing A's min with B's min and A's max with B's max. B is read
            ' from its text boxes rather than ThisDoc, so this does not depend on CheckB having
            ' run first.
            If CalcType = CompType.TestPt And CboBxCompA.SelectedIndex = 1 Then
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxAmin.Text, TxtBxBmin.Text)
                Dim sErr As String = "A must not exceed B"
                ' Whatever ChkMinMax complains about for the pair, the box shows the fixed text
                ' instead, replacing any mark set on TxtBxAmin above.
                If ErrDescr.Desc <> "" Then
                    ErrorProvider1.SetError(TxtBxAmin, sErr)
                    RetBool = True
                End If
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxAmax.Text, TxtBxBmax.Text)
                If ErrDescr.Desc <> "" Then
                    ErrorProvider1.SetError(TxtBxAmax, sErr)
                    RetBool = True
                End If
            End If
        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Validates B as a range in the same pattern as A, then the optional non-zero B2 nominal. B
    ''' has no cross-checks of its own.
    ''' </summary>
    Private Function CheckB() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxBNomTol.Text, TxtBxBtolM.Text, TxtBxBtolP.Text, LP_Wizard.Messages.Ignor.None)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxBNomTol, ErrDescr.Desc)
                        GoTo skipB
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxBtolM, ErrDescr.Desc)
                        GoTo skipB
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxBtolP, ErrDescr.Desc)
                        GoTo skipB
                End Select
            Else
                ErrDescr = LP_Wizard.Messages.ChkMinMax(TxtBxBmin.Text, TxtBxBmax.Text)
                Select Case ErrDescr.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxBmin, ErrDescr.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxBmax, ErrDescr.Desc)
                End Select
            End If
skipB:
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.B.min = CurUnit_str_2_mm_n(TxtBxBmin.Text, ThisDoc.Unit)
                ThisDoc.Comp.Dimens.B.max = CurUnit_str_2_mm_n(TxtBxBmax.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If
            ' B2 is checked even when B failed; its error is marked on TxtBxB2nom and adds to
            ' RetBool.
            If Check.B2nom Then
                ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxB2nom.Text)
                If ErrDescr.Desc = "" Then
                    ThisDoc.Comp.Dimens.B2.nom = CurUnit_str_2_mm_n(TxtBxB2nom.Text, ThisDoc.Unit)
                Else
                    ErrorProvider1.SetError(TxtBxB2nom, ErrDescr.Desc)
                    RetBool = True
                End If
            End If

        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

    ''' <summary>
    ''' Handles H in the same shape as Checkh2. In nominal/tolerance mode ChkTol gets Ignor.M; in
    ''' min/max mode only the max box is checked, for being non-zero. Only H1.max is stored, from
    ''' TxtBxHmax.
    ''' </summary>
    Private Function CheckH1() As Boolean
        Dim ErrDescr As LP_Wizard.Messages.sErrHndl
        Dim RetBool As Boolean = False
        Try
            If Check.NomTol Then
                ErrDescr = LP_Wizard.Messages.ChkTol(TxtBxHnom.Text, TxtBxHtolM.Text, TxtBxHtolP.Text, LP_Wizard.Messages.Ignor.M)
                Select Case ErrDescr.focus
                    Case LP_Wizard.Messages.Focus.Nom
                        ErrorProvider1.SetError(TxtBxHnom, ErrDescr.Desc)
                        GoTo skipH1
                    Case LP_Wizard.Messages.Focus.Min
                        ErrorProvider1.SetError(TxtBxHtolM, ErrDescr.Desc)
                        GoTo skipH1
                    Case LP_Wizard.Messages.Focus.Max
                        ErrorProvider1.SetError(TxtBxHtolP, ErrDescr.Desc)
                        GoTo skipH1
                End Select
            Else
                ErrDescr.Desc = LP_Wizard.Messages.ChkNotZero(TxtBxHmax.Text)
                ' SetError always runs, so a passing value also clears an earlier mark on
                ' TxtBxHmax.
                ErrorProvider1.SetError(TxtBxHmax, ErrDescr.Desc)
            End If
skipH1:

            ' On failure H1.max keeps its previous value and the error is reported through
            ' RetBool.
            If ErrDescr.Desc = "" Then
                ThisDoc.Comp.Dimens.H1.max = CurUnit_str_2_mm_n(TxtBxHmax.Text, ThisDoc.Unit)
            Else
                RetBool = True
            End If

        Catch ex As Exception
            RetBool = True
        End Try
        Return RetBool
    End Function

#End Region


End Class
