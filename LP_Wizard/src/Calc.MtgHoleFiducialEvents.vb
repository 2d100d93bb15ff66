' Drives the mounting-hole, satellite-via, fiducial and alternate-input parts of the Calc form.
' Hardware type, size, fit and profile choices become a hole diameter and a support diameter,
' stored in ThisDoc.Comp.Dimens in mm and shown in text boxes in the document's current unit.
' CalcMtgHole fills the shared MtgDia, MtgHead, MtgFlat, MtgID and MtgSlop values and then calls
' CalcMtgSupport, which reads them, so the hole must be calculated before the support. The shared
' InhibitInp flag is raised around programmatic writes to controls so that their handlers skip
' ComponentChanged and recalculation. The Leave handlers parse typed text into mm, store it and
' rewrite the box in canonical form.
Imports System.Math
Imports System.Diagnostics.Debug
Imports LP_Wizard.Globals
Imports LP_Misc
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Variables"
    '###############################################################################################
    '#####    M O D U L E   V A R I A B L E S 
    '###############################################################################################

#End Region

#Region "Calculations Module"
    '###############################################################################################
    '#####    C A L C U L A T I O N S   M O D U L E 
    '###############################################################################################
    Private Sub CalcMtgHole()
        ' Hole diameter in mm. It stays 0 unless set below; for hardware type 1 with a numeric
        ' size it starts as the typed size, so a zero MtgDia still leaves a hole.
        Dim Dia As Double

        ' Index 2 reads an inch table, 3 a metric table and 1 a free numeric size. Any other index
        ' (0, or -1 with nothing selected) returns at once and leaves every value and control
        ' untouched.
        Select Case CboBxMtgHdwrType.SelectedIndex
            Case 2
                MtgDia = MtgLead(CboBxMtgHdwrType.SelectedIndex, CboBxMtgHdwrSize.Text, ThisDoc.Unit)
                ' Head, flat and inner diameters in inches. A size not listed here leaves MtgHead,
                ' MtgFlat and MtgID at whatever the previous calculation left.
                Select Case CboBxMtgHdwrSize.SelectedItem.ToString
                    Case "0"
                        MtgHead = 0.116#
                        MtgFlat = 0.188#
                        MtgID = 0.068#
                    Case "1"
                        MtgHead = 0.142#
                        MtgFlat = 0.219#
                        MtgID = 0.084#
                    Case "2"
                        MtgHead = 0.167#
                        MtgFlat = 0.25#
                        MtgID = 0.094#
                    Case "3"
                        MtgHead = 0.197#
                        MtgFlat = 0.312#
                        MtgID = 0.109#
                    Case "4"
                        MtgHead = 0.219#
                        MtgFlat = 0.375#
                        MtgID = 0.125#
                    Case "6"
                        MtgHead = 0.27#
                        MtgFlat = 0.438#
                        MtgID = 0.156#
                    Case "8"
                        MtgHead = 0.322#
                        MtgFlat = 0.5#
                        MtgID = 0.188#
                    Case "10"
                        MtgHead = 0.373#
                        MtgFlat = 0.562#
                        MtgID = 0.203#
                    Case "12"
                        MtgHead = 0.425#
                        MtgFlat = 0.625#
                        MtgID = 0.234#
                    Case "1/4"
                        MtgHead = 0.492#
                        MtgFlat = 0.734#
                        MtgID = 0.281#
                    Case "5/16"
                        MtgHead = 0.615#
                        MtgFlat = 0.875#
                        MtgID = 0.344#
                    Case "3/8"
                        MtgHead = 0.74
                        MtgFlat = 1.0#
                        MtgID = 0.406#
                    Case "7/16"
                        MtgHead = 0.863
                        MtgFlat = 1.125
                        MtgID = 0.469#
                    Case "1/2"
                        MtgHead = 0.987
                        MtgFlat = 1.25
                        MtgID = 0.531#
                End Select
                ' Converted so the inch table ends in mm like the metric table, because
                ' CalcMtgSupport adds these values to the mm slop and rounds them on mm steps.
                MtgHead = Inch_n_2_mm_n(MtgHead)
                MtgFlat = Inch_n_2_mm_n(MtgFlat)
                MtgID = Inch_n_2_mm_n(MtgID)
            Case 3
                MtgDia = MtgLead(CboBxMtgHdwrType.SelectedIndex, CboBxMtgHdwrSize.Text, ThisDoc.Unit)
                ' The metric table is already in mm, so no conversion follows. Unlisted sizes
                ' again keep the previous values.
                Select Case CboBxMtgHdwrSize.SelectedItem.ToString
                    Case "M1"
                        MtgHead = 2.0
                        MtgFlat = 2.5
                        MtgID = 1.0
                        MtgID = 1.1
                    Case "M1.1"
                        MtgHead = 2.2
                        MtgFlat = 3.0
                        MtgID = 1.2
                    Case "M1.2"
                        MtgHead = 2.4
                        MtgFlat = 3.5
                        MtgID = 1.3
                    Case "M1.4"
                        MtgHead = 2.8
                        MtgFlat = 4.0
                        MtgID = 1.5
                    Case "M1.6"
                        MtgHead = 3.2
                        MtgFlat = 4.0
                        MtgID = 1.7
                    Case "M1.7"
                        MtgHead = 3.4
                        MtgFlat = 4.5
                        MtgID = 1.8
                    Case "M1.8"
                        MtgHead = 3.6
                        MtgFlat = 5.0
                        MtgID = 2.0
                    Case "M2"
                        MtgHead = 4.0
                        MtgFlat = 5.0
                        MtgID = 2.2
                    Case "M2.2"
                        MtgHead = 4.4
                        MtgFlat = 5.5
                        MtgID = 2.4
                    Case "M2.3"
                        MtgHead = 4.6
                        MtgFlat = 6.0
                        MtgID = 2.5
                    Case "M2.5"
                        MtgHead = 5.0
                        MtgFlat = 6.5
                        MtgID = 2.7
                    Case "M2.6"
                        MtgHead = 5.2
                        MtgFlat = 7.0
                        MtgID = 2.8
                    Case "M3"
                        MtgHead = 6.0
                        MtgFlat = 7.0
                        MtgID = 3.2
                    Case "M3.5"
                        MtgHead = 7.0
                        MtgFlat = 8.0
                        MtgID = 3.8
                    Case "M4"
                        MtgHead = 8.0
                        MtgFlat = 9.0
                        MtgID = 4.3
                    Case "M4.5"
                        MtgHead = 9.0
                        MtgFlat = 10.0
                        MtgID = 4.8
                    Case "M5"
                        MtgHead = 9.5
                        MtgFlat = 10.0
                        MtgID = 5.3
                    Case "M6"
                        MtgHead = 12.0
                        MtgFlat = 13.0
                        MtgID = 6.4
                    Case "M7"
                        MtgHead = 14.0
                        MtgFlat = 15.0
                        MtgID = 7.4
                    Case "M8"
                        MtgHead = 16.0
                        MtgFlat = 17.0
                        MtgID = 8.4
                    Case "M10"
                        MtgHead = 20.0
                        MtgFlat = 22.0
                        MtgID = 10.5
                    Case "M12"
                        MtgHead = 22.0
                        MtgFlat = 24.0
                        MtgID = 13.0
                    Case "M14"
                        MtgHead = 28.0
                        MtgFlat = 30.0
                        MtgID = 15.0
                End Select
            Case 1                  ' No Bridge
                If IsNumeric(CboBxMtgHdwrSize.Text) Then
                    ' The typed size is in the document's unit. MtgLead gets it through mm2u while
                    ' Dia gets it as mm, so if MtgLead returns 0 the hole still equals the typed
                    ' size. Non-numeric text gives MtgDia 0 and leaves Dia at 0.
                    MtgDia = MtgLead(CboBxMtgHdwrType.SelectedIndex, mm2u(CDbl(CboBxMtgHdwrSize.Text)), ThisDoc.Unit)
                    Dia = CurUnit_str_2_mm_n(CboBxMtgHdwrSize.Text, ThisDoc.Unit)
                Else
                    MtgDia = 0
                End If
            Case Else
                Exit Sub
        End Select

        ' Fit index 0 is the only fit that lets the user type the hole diameter.
        ' TxtBxMtgHdwrDia_TextChanged forces this index whenever the user types there.
        If CboBxMtgHdwrFit.SelectedIndex = 0 Then
            TxtBxMtgHdwrDia.Enabled = True

        Else
            TxtBxMtgHdwrDia.Enabled = False

        End If


        ' Delta Hole Dia calc

        MtgSlop = Inch_n_2_mm_n(FitSlop(MtgDia, CboBxMtgHdwrFit.SelectedIndex))

        ' FitSlop's result is converted to mm and kept in MtgSlop for CalcMtgSupport. The hole is
        ' the lead diameter plus that slop, e.g. 3.0 mm plus 0.2 mm gives 3.2 mm before rounding.
        ' With MtgDia 0, Dia keeps its earlier value.
        If MtgDia > 0 Then
            Dia = MtgDia + MtgSlop
        End If

        ' Dimensions are only recalculated while PCBL.comp is empty. Otherwise the stored values
        ' and text boxes are left as they are.
        If PCBL.comp = "" Then
            ' Raised so the text writes below skip TxtBxMtgHdwrDia_TextChanged's fit reset and
            ' ComponentChanged.
            InhibitInp = True
            Select Case ThisDoc.Unit
                Case iUnit.Inches, iUnit.Mils
                    ' 0.0254 mm is one mil, so inch and mil documents pass a mil step to
                    ' Rounding.RoundOff and all others a 0.05 mm step. The lead diameter d2 and
                    ' the hole use the same step.
                    ThisDoc.Comp.Dimens.d2.nom = Rounding.RoundOff(MtgDia, 0.0254)
                    ThisDoc.Comp.Dimens.Hole.nom = Rounding.RoundOff(Dia, 0.0254)
                Case Else
                    ThisDoc.Comp.Dimens.d2.nom = Rounding.RoundOff(MtgDia, 0.05)
                    ThisDoc.Comp.Dimens.Hole.nom = Rounding.RoundOff(Dia, 0.05)
            End Select

            ' A zero hole shows an empty box rather than a zero.
            If ThisDoc.Comp.Dimens.Hole.nom > 0 Then
                TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Hole.nom, ThisDoc.Unit)
            Else
                TxtBxMtgHdwrDia.Text = ""
            End If


            '
            ' ****  App Profile calc
            '
            If CboBxMtgHdwrType.SelectedIndex > 0 Then
                ' CalcMtgSupport reads MtgHead, MtgFlat, MtgID, MtgDia and MtgSlop as set above,
                ' so it has to run after them.
                CboBxMtgAppProfile.Enabled = True
                CalcMtgSupport()
            Else
                CboBxMtgAppProfile.SelectedIndex = 0
                CboBxMtgAppProfile.Enabled = False
                TxtBxMtgAppDia.Text = ""
            End If

            InhibitInp = False
        End If


    End Sub

    ''' <summary>
    ''' Any edit of the hole diameter clears its error mark, whether typed or written by code. Only
    ''' non-inhibited edits then switch the fit to index 0 and report a change.
    ''' </summary>
    Private Sub TxtBxMtgHdwrDia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgHdwrDia.TextChanged
        ErrorProvider1.SetError(TxtBxMtgHdwrDia, "")

        If InhibitInp Then Exit Sub

        ' The fit index is set under InhibitInp, so any of its handlers that check the flag do not
        ' recalculate and overwrite the typed diameter.
        InhibitInp = True
        ' if dia then set fit ctrl to const
        CboBxMtgHdwrFit.SelectedIndex = 0
        InhibitInp = False

        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Parses the typed diameter in the current unit into Hole.nom in mm and rewrites the box from
    ''' that value. The flag keeps the rewrite from re-running the fit reset. Non-numeric text stays
    ''' in the box and is not stored.
    ''' </summary>
    Private Sub TxtBxMtgHdwrDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgHdwrDia.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgHdwrDia.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.Hole.nom = CurUnit_str_2_mm_n(TxtBxMtgHdwrDia.Text, ThisDoc.Unit)
            TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Hole.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' The keepout box follows the head-plate state even during programmatic changes; only
    ''' ComponentChanged waits for InhibitInp. When ticked, the keepout is cleared and disabled.
    ''' When unticked, it shows 0.00 if the D1 maximum exceeds the d2 maximum, and otherwise copies
    ''' the support diameter text.
    ''' </summary>
    Private Sub ChkBxMtgHeadPlate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxMtgHeadPlate.CheckedChanged
        If ChkBxMtgHeadPlate.Checked Then
            PnlMtgKeepoutDia.Enabled = False
            TxtBxMtgKeepoutDia.Text = ""
        Else
            PnlMtgKeepoutDia.Enabled = True
            ' check if head plate dia > support dia
            If ThisDoc.Comp.Dimens.D1.max > ThisDoc.Comp.Dimens.d2.max Then
                TxtBxMtgKeepoutDia.Text = "0.00"
            Else
                TxtBxMtgKeepoutDia.Text = TxtBxMtgAppDia.Text
            End If
        End If

        If InhibitInp Then Exit Sub

        ComponentChanged()
    End Sub

    ''' <summary>
    ''' A profile change re-runs the whole hole calculation, which calls CalcMtgSupport to fill the
    ''' support diameter for the new profile.
    ''' </summary>
    Private Sub CboBxMtgAppProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgAppProfile.SelectedIndexChanged
        ErrorProvider1.SetError(TxtBxMtgAppDia, "")

        If InhibitInp Then Exit Sub

        CalcMtgHole()

        ComponentChanged()
    End Sub

    ''' <summary>
    ''' The panel layout is redone on every change, inhibited or not. The satellite-via group is
    ''' shown only while the support diameter parses to a number above 0.
    ''' </summary>
    Private Sub TxtBxMtgAppDia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgAppDia.TextChanged
        Dim Off As New Point
        ' Off.Y tracks the bottom edge of the last visible block, starting just below the hardware
        ' group.
        Off.Y = GrpBxMtgHdwr.Location.Y + GrpBxMtgHdwr.Height


        ErrorProvider1.SetError(TxtBxMtgAppDia, "")

        If IsNumeric(TxtBxMtgAppDia.Text) Then
            If CDbl(TxtBxMtgAppDia.Text) > 0 Then
                GrpBxSatVias.Visible = True
                Off.Y = GrpBxSatVias.Location.Y + GrpBxSatVias.Height
            Else
                GrpBxSatVias.Visible = False
            End If
        Else
            GrpBxSatVias.Visible = False
        End If

        ' The optional label sits 8 pixels below that edge, the search-option label directly under
        ' it, then the warning label. The panel's height ends at the warning label's bottom.
        Off.X = LblMtgOptional.Location.X
        Off.Y = Off.Y + 8
        LblMtgOptional.Location = New Point(Off.X, Off.Y)
        Off.Y = Off.Y + LblMtgSrchOpt.Height
        Off.X = LblMtgSrchOpt.Location.X
        Off.Y = LblMtgOptional.Location.Y + LblMtgOptional.Height
        LblMtgSrchOpt.Location = New Point(Off.X, Off.Y)
        Off.Y = Off.Y + LblMtgSrchOpt.Height

        Off.X = LabelHardwareWarn.Location.X
        LabelHardwareWarn.Location = New Point(Off.X, Off.Y)
        Off.Y = Off.Y + LabelHardwareWarn.Height
        PnlMtgHole.Height = Off.Y

        ' Writes made by CalcMtgSupport stop here, after the layout but before the change is
        ' reported.
        If InhibitInp Then Exit Sub

        ComponentChanged()

        ' Resetting the profile to index 0 under InhibitInp keeps the profile handler from calling
        ' CalcMtgHole and overwriting the diameter just typed. Index 0 is the profile
        ' CalcMtgSupport computes no diameter for; hardware type None has no profiles.
        InhibitInp = True
        If CboBxMtgAppProfile.Items.Count > 0 Then CboBxMtgAppProfile.SelectedIndex = 0
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' Stores the typed support diameter as both A.nom and D1.nom in mm and rewrites the box. Under
    ''' the flag, the TextChanged handler still redoes the layout but skips ComponentChanged and the
    ''' profile reset.
    ''' </summary>
    Private Sub TxtBxMtgAppDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgAppDia.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgAppDia.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.A.nom = CurUnit_str_2_mm_n(TxtBxMtgAppDia.Text, ThisDoc.Unit)
            ThisDoc.Comp.Dimens.D1.nom = CurUnit_str_2_mm_n(TxtBxMtgAppDia.Text, ThisDoc.Unit)
            TxtBxMtgAppDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' This handler has no InhibitInp check, unlike the other TextChanged handlers. The keepout
    ''' writes in CalcMtgSupport and ChkBxMtgHeadPlate_CheckedChanged therefore also call
    ''' ComponentChanged.
    ''' </summary>
    Private Sub TxtBxMtgKeepoutDia_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtgKeepoutDia.TextChanged
        ErrorProvider1.SetError(TxtBxMtgKeepoutDia, "")

        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Same parse, store and rewrite pattern as the other Leave handlers, storing into K1a.nom.
    ''' </summary>
    Private Sub TxtBxMtgKeepoutDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgKeepoutDia.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgKeepoutDia.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Dimens.K1a.nom = CurUnit_str_2_mm_n(TxtBxMtgKeepoutDia.Text, ThisDoc.Unit)
            TxtBxMtgKeepoutDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' Turns the selected profile into the support diameter D1 and the A value, using the Mtg
    ''' values CalcMtgHole left. It raises InhibitInp itself and sets it to False on return.
    ''' </summary>
    Private Sub CalcMtgSupport()
        InhibitInp = True

        ' With no profile selected, index 0 is forced. The raised flag keeps that selection from
        ' calling CalcMtgHole again.
        If CboBxMtgAppProfile.SelectedIndex = -1 Then
            CboBxMtgAppProfile.SelectedIndex = 0
        End If

        PnlMtgSupDia.Enabled = True
        Dim dia As Double             ' calc to the mounting dia to the rounded setting

        Select Case CboBxMtgAppProfile.SelectedIndex
            ' Profile 2 uses the head diameter plus the fit slop.
            Case 2
                ThisDoc.Comp.Dimens.A.nom = MtgHead
                dia = MtgHead + MtgSlop
            ' Profile 3 uses the flat diameter plus the slop plus the gap between the inner and
            ' lead diameters. For example, flat 7.0, slop 0.2, ID 3.2 and MtgDia 3.0 give 7.4 mm
            ' before rounding.
            Case 3
                ThisDoc.Comp.Dimens.A.nom = MtgFlat
                dia = MtgFlat + MtgSlop + (MtgID - MtgDia)
            Case Else
                ThisDoc.Comp.Dimens.A.nom = 0
                dia = 0
                ' Profiles 0 and 1 give no support diameter and set A to 0; only profile 1 also
                ' disables the support panel.
                If CboBxMtgAppProfile.SelectedIndex = 1 Then        ' free space
                    PnlMtgSupDia.Enabled = False
                End If
        End Select

        Select Case ThisDoc.Unit
            Case iUnit.Inches, iUnit.Mils
                ' Same step choice as the hole: one mil for inch and mil documents, 0.05 mm
                ' otherwise.
                ThisDoc.Comp.Dimens.D1.nom = Rounding.RoundOff(dia, 0.0254)
            Case Else
                ThisDoc.Comp.Dimens.D1.nom = Rounding.RoundOff(dia, 0.05)
        End Select

        If ThisDoc.Comp.Dimens.D1.nom > 0 Then
            TxtBxMtgAppDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.D1.nom, ThisDoc.Unit)
        Else
            TxtBxMtgAppDia.Text = ""
        End If

        ' head plate keepout
        If Not ChkBxMtgHeadPlate.Checked And ThisDoc.Comp.Dimens.D1.nom > 0 Then
            ' The keepout copies the support diameter only while the head-plate box is clear and a
            ' support diameter exists. Otherwise it shows the literal 0.00 in any unit.
            TxtBxMtgKeepoutDia.Text = TxtBxMtgAppDia.Text
        Else
            TxtBxMtgKeepoutDia.Text = "0.00"
        End If

        InhibitInp = False
    End Sub


    ''
    ''  Mtg Sat Vias
    ''
    Private Sub TxtBxMtgSatViaNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaNo.TextChanged
        ' All three via errors are cleared because the count decides whether the diameter and
        ' offset apply at all.
        ErrorProvider1.SetError(TxtBxMtgSatViaNo, "")
        ErrorProvider1.SetError(TxtBxMtgSatViaDia, "")
        ErrorProvider1.SetError(TxtBxMtgSatViaOffset, "")

        ' The via panel is enabled only when the count parses and CInt gives more than 0. CInt
        ' rounds, so 0.4 gives 0 and leaves the panel disabled.
        PnlMtgSatVia.Enabled = False

        If IsNumeric(TxtBxMtgSatViaNo.Text) Then
            If CInt(TxtBxMtgSatViaNo.Text) > 0 Then
                PnlMtgSatVia.Enabled = True
            End If
        End If

        If InhibitInp Then Exit Sub

        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores the count as an integer and rewrites it, so 2.6 becomes 3. A count of 0 also empties
    ''' the diameter and offset boxes, and under the flag those boxes do not report changes.
    ''' </summary>
    Private Sub TxtBxMtgSatViaNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaNo.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgSatViaNo.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Misc.SatVia.No = CInt(TxtBxMtgSatViaNo.Text)
            TxtBxMtgSatViaNo.Text = ThisDoc.Comp.Misc.SatVia.No.ToString
            If ThisDoc.Comp.Misc.SatVia.No = 0 Then
                TxtBxMtgSatViaDia.Text = ""
                TxtBxMtgSatViaOffset.Text = ""
            End If
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxMtgSatViaDia_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaDia.TextChanged
        ErrorProvider1.SetError(TxtBxMtgSatViaDia, "")

        If InhibitInp Then Exit Sub


        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores the via hole diameter in mm and rewrites it in the current unit; non-numeric text is
    ''' not stored.
    ''' </summary>
    Private Sub TxtBxMtgSatViaDia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaDia.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgSatViaDia.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Misc.SatVia.Hole = CurUnit_str_2_mm_n(TxtBxMtgSatViaDia.Text, ThisDoc.Unit)
            TxtBxMtgSatViaDia.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Hole, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxMtgSatViaOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaOffset.TextChanged
        ErrorProvider1.SetError(TxtBxMtgSatViaOffset, "")

        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' Stores the via offset in mm and rewrites it in the current unit; non-numeric text is not
    ''' stored.
    ''' </summary>
    Private Sub TxtBxMtgSatViaOffset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxMtgSatViaOffset.Leave
        If InhibitInp Then Exit Sub

        If IsNumeric(TxtBxMtgSatViaOffset.Text) Then
            InhibitInp = True
            ThisDoc.Comp.Misc.SatVia.Offset = CurUnit_str_2_mm_n(TxtBxMtgSatViaOffset.Text, ThisDoc.Unit)
            TxtBxMtgSatViaOffset.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Misc.SatVia.Offset, ThisDoc.Unit)
            InhibitInp = False
        End If
    End Sub

    ''' <summary>
    ''' Ticks the fiducial box when any pitch is below the user's threshold for the component type,
    ''' and unticks it otherwise. For example, a QFP pitch of 0.4 with QFPAdd 0.5 ticks it. Pitch
    ''' text is read with CDbl and compared as is.
    ''' </summary>
    Private Sub UpdateFiducialsWithPitchAndGlobalsSettings(ByVal pCalcType As String)

        ' The caller's flag is saved and restored rather than cleared, so an already inhibited
        ' caller stays inhibited. While the flag is raised ChkBxFid_CheckedChanged does nothing,
        ' so the caller must copy the box into Misc.Fid itself.
        Dim b4Inhibit As Boolean = InhibitInp
        InhibitInp = True


        Select Case pCalcType
            Case CompType.BGA
                'assuming it was already set CType
                ChkBxFid.Checked = CDbl(TxtBx_GARowPitch.Text) < UsrPref.Fiducial.BGAAdd Or CDbl(TxtBx_GAColPitch.Text) < UsrPref.Fiducial.BGAAdd
            Case CompType.QFP
                ChkBxFid.Checked = CDbl(TxtBxPitch.Text) < UsrPref.Fiducial.QFPAdd
            Case Else
                ' Other types leave the box unchanged and only write a trace line.
                Trace.WriteLine("not expected calc type in 'UpdateFiducialsWithPitchAndGlobalsSettings'")
        End Select

        InhibitInp = b4Inhibit
    End Sub

    ''' <summary>
    ''' Only ever unticks the fiducial box, when the user's threshold for the type is 0. A nonzero
    ''' threshold leaves the box as it is.
    ''' </summary>
    Private Sub UpdateFiducialsWithGlobalsSettings(ByVal pCalcType As String)
        Dim b4Inhibit As Boolean = InhibitInp
        InhibitInp = True

        Select Case pCalcType
            Case CompType.BGA
                'assuming it was already set CType
                If UsrPref.Fiducial.BGAAdd = 0 Then ChkBxFid.Checked = False
            Case CompType.QFP
                If UsrPref.Fiducial.QFPAdd = 0 Then ChkBxFid.Checked = False
            Case Else
                Trace.WriteLine("not expected calc type 'UpdateFiducialsWithGlobalsSettings'")
        End Select

        InhibitInp = b4Inhibit
    End Sub

    ' Alternative Input Button Command
    Private Sub BtnAltInDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAltInDn.Click

        ' The index wraps, so stepping down from 0 goes to AltInpMax.
        AltInpIndx -= 1
        If AltInpIndx < 0 Then AltInpIndx = AltInpMax

        ' The form is rearranged for the new index first, then the change is reported and the
        ' drawing refreshed.
        ModifyForm()

        ComponentChanged()

        DrawObjects()
    End Sub

    Private Sub BtnAltInp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAltInp.Click

        ' Stepping up from AltInpMax wraps to 0, the same as BtnAltInUp.
        AltInpIndx += 1
        If AltInpIndx > AltInpMax Then AltInpIndx = 0

        ModifyForm()

        ComponentChanged()

        DrawObjects()
    End Sub

    Private Sub BtnAltInUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAltInUp.Click
        AltInpIndx += 1
        If AltInpIndx > AltInpMax Then AltInpIndx = 0

        ModifyForm()

        ComponentChanged()

        DrawObjects()
    End Sub

    Private Sub ChkBxTab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxTab.CheckedChanged

        ' Programmatic changes are ignored entirely, so hasThermalTab only follows user clicks.
        If InhibitInp Then Exit Sub
        ThisDoc.Comp.Misc.hasThermalTab = ChkBxTab.Checked

        ModifyForm()

        ' For QFP the user settings may clear the fiducial box under InhibitInp, which bypasses
        ' ChkBxFid's handler, so Misc.Fid is copied here.
        If CalcType = Globals.CompType.QFP Then
            UpdateFiducialsWithGlobalsSettings(Globals.CompType.QFP)
            ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        End If

        ComponentChanged()

        DrawObjects()
    End Sub


    Private Sub ChkBxPullBk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxPullBk.CheckedChanged

        ' The form update and ComponentChanged run even under InhibitInp; only the redraw is
        ' skipped.
        ModifyForm()

        ComponentChanged()

        If InhibitInp Then Exit Sub

        DrawObjects()
    End Sub

    Private Sub ChkBxFid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxFid.CheckedChanged
        If InhibitInp Then Exit Sub
        ' Stores the fiducial state and rebuilds the grid or quad layout for BGA and QFP. It then
        ' calls LoadLPData and LoadStackData before redrawing; ComponentChanged is not called
        ' here.
        ThisDoc.Comp.Misc.Fid = ChkBxFid.Checked
        Select Case CalcType
            Case Globals.CompType.BGA
                Update_GALayout()
            Case Globals.CompType.QFP
                UpdateQuadLayout()
        End Select
        LoadLPData()
        LoadStackData()
        DrawObjects()
    End Sub

    Private Sub ChkBxPolTab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxPolTab.CheckedChanged

        ' ChkCompHdr reads the box with the angle, only while it is ticked and the angle shows, so
        ' the polarity follows the box here.
        ThisDoc.Comp.Misc.Polarized = ChkBxPolTab.Checked
        ' Runs whether or not InhibitInp is raised.
        ModifyForm()

        ComponentChanged()

    End Sub

    Private Sub CboBxComp1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxComp1.SelectedIndexChanged
        ErrorProvider1.SetError(CboBxComp1, "")

        ' Skipped while inhibited or when the selection is cleared to Nothing. For Axial,
        ' ResetMandH2 runs before ReadCboBx1.
        If InhibitInp Then Exit Sub

        If CboBxComp1.SelectedItem Is Nothing Then Exit Sub

        Select Case CalcType
            Case Globals.CompType.Axial
                ResetMandH2()

        End Select

        ReadCboBx1()

        ComponentChanged()

    End Sub

#End Region


End Class
