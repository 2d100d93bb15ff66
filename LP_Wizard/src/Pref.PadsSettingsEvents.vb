' Handles the PADS, PADS ASCII and OrCAD PCB controls of the preferences form, keeping
' IntrmPref.Wzrd.CadTool in step with what the user edits. Most handlers return early while
' InhibitInp is True, so filling the controls from code does not write back; otherwise they copy
' the control's value into IntrmPref and call InputChanged. Twelve NumericUpDown controls each
' feed a fixed slot of the string array Pads.LyrNos, with RDT and PTT at slots 10 and 11 rather
' than in screen order. The extended-layer checkbox switches their range between 30 and 250 and
' moves values between the two numbering schemes, taking defaults from DfltPref or UsrPref.
Imports Microsoft.Win32.Registry
Imports PCB_Matrix
Imports System.Windows.Forms
Imports LP_Misc.Utilities

Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restores the seven OrCAD PCB layer-name boxes from DfltPref, reading LyrNames slots 1
    ''' through 7 in order; slot 0 is not read here.
    ''' </summary>
    Private Sub BtnOrPDflts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOrPDflts.Click

        If InhibitInp = True Then Exit Sub

        TxtBxOrPSMT.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1)
        TxtBxOrPSMB.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2)
        TxtBxOrPPMT.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3)
        TxtBxOrPSST.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4)

        TxtBxOrPADT.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5)
        TxtBxOrPCY.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6)
        TxtBxOrP3D.Text = DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7)

        ' Called once after all seven boxes are filled, not once per box.
        InputChanged()

    End Sub

    ''' <summary>
    ''' Shows the PADS alpha group only when the selected name equals one of Versions(4) through
    ''' Versions(9); any other selection hides it.
    ''' </summary>
    Private Sub CboBxPadsVer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPadsVer.SelectedIndexChanged

        If CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(4).Name Or CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(5).Name Or
           CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(6).Name Or CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(7).Name Or
           CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(8).Name Or CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(9).Name Then

            GrpBxPadsAlpha.Visible = True

        Else

            GrpBxPadsAlpha.Visible = False

        End If

        ' The visibility above is set before this check, so the group follows the selected version
        ' even while InhibitInp is set; only the store into IntrmPref is skipped.
        If InhibitInp = True Then Exit Sub

        IntrmPref.Wzrd.CadTool.Pads.Ver = CboBxPadsVer.SelectedItem.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' GetFolder is given the current text, and its result replaces the box text, becomes LibDir
    ''' and becomes the tooltip so a long path can be read in full. This handler does not call
    ''' InputChanged.
    ''' </summary>
    Private Sub BtnPadsDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPadsDir.Click

        If InhibitInp = True Then Exit Sub

        TxtBxPadsDir.Text = GetFolder(TxtBxPadsDir.Text)

        IntrmPref.Wzrd.CadTool.Pads.LibDir = TxtBxPadsDir.Text

        ToolTip1.SetToolTip(TxtBxPadsDir, TxtBxPadsDir.Text)

    End Sub

    ''' <summary>
    ''' EnablePadsLibName runs before the InhibitInp check so the library-name panel matches the
    ''' checkboxes even while values are loaded from code.
    ''' </summary>
    Private Sub ChkBxPadsPType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxPadsPType.CheckedChanged

        EnablePadsLibName()

        If InhibitInp = True Then Exit Sub

        IntrmPref.Wzrd.CadTool.Pads.ImportPtype = ChkBxPadsPType.Checked
        InputChanged()

    End Sub

    ''' <summary>
    ''' Same pattern as the part-type checkbox, storing into ImportDecal.
    ''' </summary>
    Private Sub ChkBxPadsDecal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxPadsDecal.CheckedChanged

        EnablePadsLibName()

        If InhibitInp = True Then Exit Sub

        IntrmPref.Wzrd.CadTool.Pads.ImportDecal = ChkBxPadsDecal.Checked
        InputChanged()

    End Sub

    ''' <summary>
    ''' The library-name panel is enabled when part-type import, decal import or both are checked,
    ''' and disabled only when both are cleared.
    ''' </summary>
    Private Sub EnablePadsLibName()

        If ChkBxPadsPType.Checked Or ChkBxPadsDecal.Checked Then
            PnlPadsLibName.Enabled = True
        Else
            PnlPadsLibName.Enabled = False
        End If

    End Sub

    Private Sub TxtBxPadsLib_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxPadsLib.TextChanged

        If InhibitInp = True Then Exit Sub

        IntrmPref.Wzrd.CadTool.Pads.LibName = TxtBxPadsLib.Text
        InputChanged()

    End Sub

    ''' <summary>
    ''' InhibitInp is False past the first line, so every Value change made below raises that
    ''' control's ValueChanged handler, which stores the new value into IntrmPref LyrNos and calls
    ''' InputChanged again.
    ''' </summary>
    Private Sub ChkBxPadsExtLyr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxPadsExtLyr.CheckedChanged

        If InhibitInp = True Then Exit Sub

        InputChanged()

        ' Holds the range limit shown in the label, 30 or 250, and is later reused to hold the RDT
        ' and PTT values.
        Dim intLyrMax As Integer
        If ChkBxPadsExtLyr.Checked = False Then
            intLyrMax = 30
        Else
            intLyrMax = 250
        End If

        ' The label shows strPadsMaxLyr followed by the limit, for example the prefix plus "250"
        ' when extended layers are checked.
        LblPadsExtLyrs.Text = strPadsMaxLyr & intLyrMax.ToString

        ' Maximum is raised before any Value below is assigned, because a NumericUpDown throws
        ' when Value exceeds Maximum. It is lowered to 30 only once the extended values have been
        ' brought down below, because lowering it clamps any value still above 30.
        NumUDPadsSMT.Maximum = 250
        NumUDPadsSMB.Maximum = 250
        NumUDPadsPMT.Maximum = 250
        NumUDPadsPMB.Maximum = 250
        NumUDPadsSST.Maximum = 250
        NumUDPadsSSB.Maximum = 250
        NumUDPadsRDT.Maximum = 250
        NumUDPadsPTT.Maximum = 250
        NumUDPadsADT.Maximum = 250
        NumUDPadsADB.Maximum = 250
        NumUDPadsCY.Maximum = 250
        NumUDPads3D.Maximum = 250

        ' This branch passes default layer numbers from DfltPref; the extended branch below passes
        ' values from UsrPref.
        If ChkBxPadsExtLyr.Checked = False Then 'Save extended layers and display non-extended layers

            SetPadsNonExtendedLayer(NumUDPadsSMT, DfltPref.Wzrd.CadTool.Pads.LyrNos(0))
            SetPadsNonExtendedLayer(NumUDPadsSMB, DfltPref.Wzrd.CadTool.Pads.LyrNos(1))
            SetPadsNonExtendedLayer(NumUDPadsPMT, DfltPref.Wzrd.CadTool.Pads.LyrNos(2))
            SetPadsNonExtendedLayer(NumUDPadsPMB, DfltPref.Wzrd.CadTool.Pads.LyrNos(3))
            SetPadsNonExtendedLayer(NumUDPadsSST, DfltPref.Wzrd.CadTool.Pads.LyrNos(4))
            SetPadsNonExtendedLayer(NumUDPadsSSB, DfltPref.Wzrd.CadTool.Pads.LyrNos(5))

            ' For RDT and PTT, the value shown decides: a value of 1 or less is shown as
            ' is, with no range handling, in either mode. The same rule keeps 0 and 1 unshifted in
            ' the defaults button.
            intLyrMax = CInt(NumUDPadsRDT.Value)
            ' For example, an RDT value of 0 or 1 is assigned back unchanged, which raises no
            ' ValueChanged, while a value of 5 goes through SetPadsNonExtendedLayer with slot 10
            ' of the defaults.
            If intLyrMax > 1 Then SetPadsNonExtendedLayer(NumUDPadsRDT, DfltPref.Wzrd.CadTool.Pads.LyrNos(10)) Else NumUDPadsRDT.Value = intLyrMax
            intLyrMax = CInt(NumUDPadsPTT.Value)
            ' PTT follows the same rule as RDT, using slot 11.
            If intLyrMax > 1 Then SetPadsNonExtendedLayer(NumUDPadsPTT, DfltPref.Wzrd.CadTool.Pads.LyrNos(11)) Else NumUDPadsPTT.Value = intLyrMax

            SetPadsNonExtendedLayer(NumUDPadsADT, DfltPref.Wzrd.CadTool.Pads.LyrNos(6))
            SetPadsNonExtendedLayer(NumUDPadsADB, DfltPref.Wzrd.CadTool.Pads.LyrNos(7))
            SetPadsNonExtendedLayer(NumUDPadsCY, DfltPref.Wzrd.CadTool.Pads.LyrNos(8))
            SetPadsNonExtendedLayer(NumUDPads3D, DfltPref.Wzrd.CadTool.Pads.LyrNos(9))
            ' Lowered only after every control has been given its non-extended value, as the
            ' comment above the first Maximum assignments requires.
            NumUDPadsSMT.Maximum = 30
            NumUDPadsSMB.Maximum = 30
            NumUDPadsPMT.Maximum = 30
            NumUDPadsPMB.Maximum = 30
            NumUDPadsSST.Maximum = 30
            NumUDPadsSSB.Maximum = 30
            NumUDPadsRDT.Maximum = 30
            NumUDPadsPTT.Maximum = 30
            NumUDPadsADT.Maximum = 30
            NumUDPadsADB.Maximum = 30
            NumUDPadsCY.Maximum = 30
            NumUDPads3D.Maximum = 30
        Else 'Save non-extended layers and display extended layers
            SetPadsExtendedLayer(NumUDPadsSMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(0))
            SetPadsExtendedLayer(NumUDPadsSMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(1))
            SetPadsExtendedLayer(NumUDPadsPMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(2))
            SetPadsExtendedLayer(NumUDPadsPMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(3))
            SetPadsExtendedLayer(NumUDPadsSST, UsrPref.Wzrd.CadTool.Pads.LyrNos(4))
            SetPadsExtendedLayer(NumUDPadsSSB, UsrPref.Wzrd.CadTool.Pads.LyrNos(5))

            intLyrMax = CInt(NumUDPadsRDT.Value)
            If intLyrMax > 1 Then SetPadsExtendedLayer(NumUDPadsRDT, UsrPref.Wzrd.CadTool.Pads.LyrNos(10)) Else NumUDPadsRDT.Value = intLyrMax
            intLyrMax = CInt(NumUDPadsPTT.Value)
            If intLyrMax > 1 Then SetPadsExtendedLayer(NumUDPadsPTT, UsrPref.Wzrd.CadTool.Pads.LyrNos(11)) Else NumUDPadsPTT.Value = intLyrMax

            SetPadsExtendedLayer(NumUDPadsADT, UsrPref.Wzrd.CadTool.Pads.LyrNos(6))
            SetPadsExtendedLayer(NumUDPadsADB, UsrPref.Wzrd.CadTool.Pads.LyrNos(7))
            SetPadsExtendedLayer(NumUDPadsCY, UsrPref.Wzrd.CadTool.Pads.LyrNos(8))
            SetPadsExtendedLayer(NumUDPads3D, UsrPref.Wzrd.CadTool.Pads.LyrNos(9))
        End If

    End Sub

    ''' <summary>
    ''' Each ValueChanged handler stores the decimal Value as text into a fixed LyrNos slot, so a
    ''' value of 21 is stored as "21". When LyrNos is Nothing the store is skipped but InputChanged
    ''' still runs.
    ''' </summary>
    Private Sub NumUDPadsSMT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsSMT.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(0) = NumUDPadsSMT.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsSMB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsSMB.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(1) = NumUDPadsSMB.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsPMT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsPMT.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(2) = NumUDPadsPMT.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsPMB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsPMB.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(3) = NumUDPadsPMB.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsSST_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsSST.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(4) = NumUDPadsSST.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsSSB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsSSB.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(5) = NumUDPadsSSB.Value.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' RDT is stored in slot 10, not next to SSB in slot 5.
    ''' </summary>
    Private Sub NumUDPadsRDT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsRDT.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(10) = NumUDPadsRDT.Value.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' PTT is stored in slot 11.
    ''' </summary>
    Private Sub NumUDPadsPTT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsPTT.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(11) = NumUDPadsPTT.Value.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' ADT continues the slot order at 6, after SSB's 5.
    ''' </summary>
    Private Sub NumUDPadsADT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsADT.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(6) = NumUDPadsADT.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsADB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsADB.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(7) = NumUDPadsADB.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPadsCY_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPadsCY.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(8) = NumUDPadsCY.Value.ToString
        InputChanged()

    End Sub

    Private Sub NumUDPads3D_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPads3D.ValueChanged

        If InhibitInp = True Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads.LyrNos IsNot Nothing Then IntrmPref.Wzrd.CadTool.Pads.LyrNos(9) = NumUDPads3D.Value.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' Sets all twelve layer numbers from the DfltPref defaults. Each assignment raises
    ''' ValueChanged, which stores the value in IntrmPref, so InputChanged is not called here.
    ''' </summary>
    Private Sub ButtonPadsLayerDflt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPadsDflts.Click

        If InhibitInp = True Then Exit Sub

        Dim intLyrExt As Integer
        ' The offset is 0 for normal layers and 100 for extended ones, so a default of "21"
        ' becomes 21 or 121.
        If ChkBxPadsExtLyr.Checked = False Then
            intLyrExt = 0
        Else
            intLyrExt = 100
        End If

        NumUDPadsSMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(0)) + intLyrExt
        NumUDPadsSMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(1)) + intLyrExt
        NumUDPadsPMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(2)) + intLyrExt
        NumUDPadsPMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(3)) + intLyrExt
        NumUDPadsSST.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(4)) + intLyrExt
        NumUDPadsSSB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(5)) + intLyrExt

        NumUDPadsRDT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(10))
        ' The offset is added only after the plain default is in place and only above 1. For
        ' example, a default of 2 becomes 102 when extended, while 0 or 1 stays as it is. In
        ' extended mode this raises ValueChanged twice for that control.
        If NumUDPadsRDT.Value > 1 Then NumUDPadsRDT.Value += intLyrExt
        NumUDPadsPTT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(11))
        If NumUDPadsPTT.Value > 1 Then NumUDPadsPTT.Value += intLyrExt

        NumUDPadsADT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(6)) + intLyrExt
        NumUDPadsADB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(7)) + intLyrExt
        NumUDPadsCY.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(8)) + intLyrExt
        NumUDPads3D.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(9)) + intLyrExt

    End Sub

    ''' <summary>
    ''' Only marks the input as changed; the radio button's state is not copied into IntrmPref here.
    ''' </summary>
    Private Sub RadBtnPadsAlphaPart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadBtnPadsAlphaPart.CheckedChanged

        If InhibitInp = True Then Exit Sub
        InputChanged()

    End Sub

    ''' <summary>
    ''' Mirrors the PADS version handler for PADS ASCII. It compares against the Pads.Versions
    ''' names, slots 4 through 9, toggles GRpBxPASCAlpha, and stores the result in Pads_Ascii.Ver.
    ''' </summary>
    Private Sub CboBxPascVer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPascVer.SelectedIndexChanged

        If CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(4).Name Or CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(5).Name Or
           CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(6).Name Or CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(7).Name Or
           CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(8).Name Or CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(9).Name Then

            GRpBxPASCAlpha.Visible = True

        Else

            GRpBxPASCAlpha.Visible = False

        End If

        ' As with the PADS combo, the group visibility above is updated even when InhibitInp skips
        ' the store.
        If InhibitInp = True Then Exit Sub
        IntrmPref.Wzrd.CadTool.Pads_Ascii.Ver = CboBxPascVer.SelectedItem.ToString
        InputChanged()

    End Sub

    ''' <summary>
    ''' Same folder-pick pattern as the PADS directory button, storing into Pads_Ascii.LibDir, and
    ''' likewise without calling InputChanged.
    ''' </summary>
    Private Sub BtnPascDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPascDir.Click

        If InhibitInp = True Then Exit Sub

        TxtBxPascDir.Text = GetFolder(TxtBxPascDir.Text)
        IntrmPref.Wzrd.CadTool.Pads_Ascii.LibDir = TxtBxPascDir.Text
        ToolTip1.SetToolTip(TxtBxPascDir, TxtBxPascDir.Text)

    End Sub

End Class
