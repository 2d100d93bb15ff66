' Manages the wizard form's layer-number and output-folder controls for Pads, Pasc and XCAM. Each
' extended-layer checkbox switches a set of twelve layer spinners between a maximum of 30 and 250
' and reloads their values, from DfltPref when unchecked and from UsrPref when checked. Each
' defaults button reloads DfltPref layers, adding 100 when the stored ExtLyr is on. The shared
' InhibitInp flag lets those buttons write spinner values without the checkbox handlers reacting,
' so the checkbox is set before the flag to let its handler apply the range first. The Pasc
' version combo shows or hides the alphanumeric group and resizes the form, and the folder buttons
' fill their text boxes through GetFolder.
Option Explicit On
Imports LPCore
Imports System.IO
Imports LP_Misc.Utilities
Imports LP_Misc.Dimensions
Imports System.Math

Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

    'Additional variables used to hold Maximum values in Labels (Captions)

#Region "Pads"

    ''' <summary>
    ''' Rebuilds the twelve Pads layer spinners for the new checkbox state: it widens every Maximum,
    ''' loads each spinner through the non-extended or extended setter, and then, only in the
    ''' unchecked case, narrows the Maximum back to 30.
    ''' </summary>
    Private Sub ChkBxPadsExtLyr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxPadsExtLyr.CheckedChanged
        Dim layer As Integer

        ' While another routine holds InhibitInp, a change to Checked leaves the label, limits and
        ' values untouched.
        If (InhibitInp = True) Then Exit Sub

        If (ChkBxPadsExtLyr.Checked = False) Then
            layer = 30
        Else
            layer = 250
        End If

        ' The label text is strPadsMaxLyr followed by the limit, for example the prefix then "30"
        ' when unchecked.
        LblPadsExtLyrs.Text = strPadsMaxLyr & layer.ToString
        ' Maximum must be set before any Value below. Assigning a Value above Maximum throws
        ' ArgumentOutOfRangeException. It is lowered to 30 only once the extended values have
        ' been brought down below, because lowering it clamps any larger current value to 30.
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

        If (ChkBxPadsExtLyr.Checked = False) Then 'layer numbers should be in the Range (1 - 30)
            ' Indices 0 to 5 feed the first six spinners, 10 and 11 feed RDT and PTT, and 6 to 9
            ' feed ADT, ADB, CY and 3D, so screen order is not index order.
            SetPadsNonExtendedLayer(NumUDPadsSMT, DfltPref.Wzrd.CadTool.Pads.LyrNos(0))
            SetPadsNonExtendedLayer(NumUDPadsSMB, DfltPref.Wzrd.CadTool.Pads.LyrNos(1))
            SetPadsNonExtendedLayer(NumUDPadsPMT, DfltPref.Wzrd.CadTool.Pads.LyrNos(2))
            SetPadsNonExtendedLayer(NumUDPadsPMB, DfltPref.Wzrd.CadTool.Pads.LyrNos(3))
            SetPadsNonExtendedLayer(NumUDPadsSST, DfltPref.Wzrd.CadTool.Pads.LyrNos(4))
            SetPadsNonExtendedLayer(NumUDPadsSSB, DfltPref.Wzrd.CadTool.Pads.LyrNos(5))

            ' The value shown decides what happens to RDT. A value above 1 goes through the
            ' layer setter with the default, while 0 or 1 is written unchanged.
            layer = CInt(NumUDPadsRDT.Value)
            If layer > 1 Then
                SetPadsNonExtendedLayer(NumUDPadsRDT, DfltPref.Wzrd.CadTool.Pads.LyrNos(10))
            Else
                NumUDPadsRDT.Value = CDec(layer)
            End If

            ' PTT follows the same rule as RDT: only a shown value above 1 is passed through the
            ' setter.
            layer = CInt(NumUDPadsPTT.Value)
            If layer > 1 Then
                SetPadsNonExtendedLayer(NumUDPadsPTT, DfltPref.Wzrd.CadTool.Pads.LyrNos(11))
            Else
                NumUDPadsPTT.Value = CDec(layer)
            End If

            SetPadsNonExtendedLayer(NumUDPadsADT, DfltPref.Wzrd.CadTool.Pads.LyrNos(6))
            SetPadsNonExtendedLayer(NumUDPadsADB, DfltPref.Wzrd.CadTool.Pads.LyrNos(7))
            SetPadsNonExtendedLayer(NumUDPadsCY, DfltPref.Wzrd.CadTool.Pads.LyrNos(8))
            SetPadsNonExtendedLayer(NumUDPads3D, DfltPref.Wzrd.CadTool.Pads.LyrNos(9))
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
        Else
            ' The extended branch leaves every Maximum at the 250 set above and takes its values
            ' from UsrPref rather than DfltPref.
            SetPadsExtendedLayer(NumUDPadsSMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(0))
            SetPadsExtendedLayer(NumUDPadsSMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(1))
            SetPadsExtendedLayer(NumUDPadsPMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(2))
            SetPadsExtendedLayer(NumUDPadsPMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(3))
            SetPadsExtendedLayer(NumUDPadsSST, UsrPref.Wzrd.CadTool.Pads.LyrNos(4))
            SetPadsExtendedLayer(NumUDPadsSSB, UsrPref.Wzrd.CadTool.Pads.LyrNos(5))

            ' Same rule as the unchecked branch: a shown 0 or 1 in RDT or PTT is written back as
            ' it is, and only a larger value goes through the extended setter.
            layer = CInt(NumUDPadsRDT.Value)
            If layer > 1 Then
                SetPadsExtendedLayer(NumUDPadsRDT, UsrPref.Wzrd.CadTool.Pads.LyrNos(10))
            Else
                NumUDPadsRDT.Value = CDec(layer)
            End If

            layer = CInt(NumUDPadsPTT.Value)
            If layer > 1 Then
                SetPadsExtendedLayer(NumUDPadsPTT, UsrPref.Wzrd.CadTool.Pads.LyrNos(11))
            Else
                NumUDPadsPTT.Value = CDec(layer)
            End If

            SetPadsExtendedLayer(NumUDPadsADT, UsrPref.Wzrd.CadTool.Pads.LyrNos(6))
            SetPadsExtendedLayer(NumUDPadsADB, UsrPref.Wzrd.CadTool.Pads.LyrNos(7))
            SetPadsExtendedLayer(NumUDPadsCY, UsrPref.Wzrd.CadTool.Pads.LyrNos(8))
            SetPadsExtendedLayer(NumUDPads3D, UsrPref.Wzrd.CadTool.Pads.LyrNos(9))
        End If
    End Sub

    ''' <summary>
    ''' Restores the Pads spinners to the DfltPref layer numbers, shifted by 100 when the user's
    ''' stored ExtLyr is on.
    ''' </summary>
    Private Sub ButtonPadsLayerDflt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPadsLayerDflt.Click
        Dim layer As Integer

        ' Checked is set before InhibitInp so that ChkBxPadsExtLyr_CheckedChanged sets the Maximum
        ' limits for the stored range. The values it loads are then overwritten here. Each value
        ' assigned here must fit within that range, or the assignment throws.
        ChkBxPadsExtLyr.Checked = UsrPref.Wzrd.CadTool.Pads.ExtLyr

        ' From here on, the checkbox handlers return at once, so the values written below are not
        ' replaced by a reload.
        InhibitInp = True

        If (ChkBxPadsExtLyr.Checked = False) Then 'layer numbers should be in the Range (1 - 30)
            ' The offset is 0 for the normal range and 100 for the extended range. For example, a
            ' default layer of 3 shows as 3 or 103, both within the Maximum of 30 or 250.
            layer = 0
        Else
            layer = 100
        End If

        ' The Integer sum is widened to Decimal for Value. An extended sum above 250 would throw.
        NumUDPadsSMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(0)) + layer
        NumUDPadsSMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(1)) + layer
        NumUDPadsPMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(2)) + layer
        NumUDPadsPMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(3)) + layer
        NumUDPadsSST.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(4)) + layer
        NumUDPadsSSB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(5)) + layer
        NumUDPadsRDT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(10))
        ' RDT and PTT keep a default of 0 or 1 without the offset, so with the extended range a
        ' default of 1 stays 1 while a default of 20 becomes 120.
        If NumUDPadsRDT.Value > 1 Then NumUDPadsRDT.Value += layer
        NumUDPadsPTT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(11))
        If NumUDPadsPTT.Value > 1 Then NumUDPadsPTT.Value += layer
        NumUDPadsADT.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(6)) + layer
        NumUDPadsADB.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(7)) + layer
        NumUDPadsCY.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(8)) + layer
        NumUDPads3D.Value = CInt(DfltPref.Wzrd.CadTool.Pads.LyrNos(9)) + layer

        ' Cleared so that later user clicks on the checkbox run its handler again.
        InhibitInp = False
    End Sub

#End Region

#Region "Pasc"

    'Called on clicking a different Pasc version in the CboBxPascVer, this turns on/off the
    'Alphanumeric Group and sets the screen boundaries
    Private Sub CboBxPascVer_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPascVer.SelectionChangeCommitted
        ' The version entry is picked by SelectedIndex, so the combo items must be in the same
        ' order as Versions. SelectionChangeCommitted fires only on a user choice, so setting the
        ' combo from code skips this check.
        ChkCanDo(DfltPref.Wzrd.CadTool.Pads.Versions(CboBxPascVer.SelectedIndex)) 'Compatibility check
    End Sub

    ''' <summary>
    ''' Shows the alphanumeric group when the selected text matches the name of any of Versions(4)
    ''' to Versions(9), and sizes GrpBxPasc to end 8 pixels below whichever group is the last one
    ''' shown. SelectedItem must be set when this runs, since ToString is called on it.
    ''' </summary>
    Private Sub CboBxPascVer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxPascVer.SelectedIndexChanged
        Dim iGap As Integer

        iGap = 8

        If CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(4).Name Or _
            CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(5).Name Or _
            CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(6).Name Or _
            CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(7).Name Or _
            CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(8).Name Or _
            CboBxPascVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(9).Name Then

            GrpBxPASCAlpha.Visible = True
            ' For example, an alphanumeric group at Y = 200 with height 60 gives GrpBxPasc a
            ' height of 200 + 60 + 8 = 268.
            GrpBxPasc.Height = GrpBxPASCAlpha.Location.Y + GrpBxPASCAlpha.Height + iGap
        Else
            GrpBxPASCAlpha.Visible = False
            GrpBxPasc.Height = GrpBxPASCLyrs.Location.Y + GrpBxPASCLyrs.Height + iGap
        End If

        iGap = 40
        ' The form height follows the group's new bottom edge plus 40, so with GrpBxPasc at Y = 10
        ' and height 268 the value passed is 318.
        AdjFormHeight(GrpBxPasc.Location.Y + GrpBxPasc.Size.Height + iGap)
    End Sub

    'Called on typing into the Pasc TxtBoxes, this clear the ErrorProviders
    Private Sub TxtBxPascDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPascDir.TextChanged
        ' The tooltip repeats the full path, which can be wider than the box.
        ToolTip1.SetToolTip(TxtBxPascDir, TxtBxPascDir.Text)
        ErrorProvider1.SetError(TxtBxPascDir, "")
    End Sub

    'Called on Click of the BtnPascDir to browse to the File Directory for Pasc
    Private Sub BtnPascDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPascDir.Click
        ' Cleared here as well, because a cancelled dialog leaves the text unchanged and so raises
        ' no TextChanged to clear it.
        ErrorProvider1.SetError(TxtBxPascDir, "")
        ' A new path changes Text, which raises TextChanged and updates the tooltip.
        TxtBxPascDir.Text = GetFolder(TxtBxPascDir.Text)
    End Sub

    ''' <summary>
    ''' Works like the Pads checkbox handler but on the Pasc spinners, reading the Pads_Ascii
    ''' preferences. It uses the same SetPadsNonExtendedLayer and SetPadsExtendedLayer setters.
    ''' </summary>
    Private Sub ChkBxPascExtLyr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxPascExtLyr.CheckedChanged
        Dim layer As Integer

        If (InhibitInp = True) Then Exit Sub

        If (ChkBxPascExtLyr.Checked = False) Then
            layer = 30
        Else
            layer = 250
        End If

        LblPascLyrs.Text = strPascMaxLyr & layer.ToString
        ' As in the Pads handler, every Maximum is raised to 250 before any value is set. It is
        ' brought back to 30 only after the unchecked branch has loaded all twelve values.
        NumUDPascSMT.Maximum = 250
        NumUDPascSMB.Maximum = 250
        NumUDPascPMT.Maximum = 250
        NumUDPascPMB.Maximum = 250
        NumUDPascSST.Maximum = 250
        NumUDPascSSB.Maximum = 250
        NumUDPascRDT.Maximum = 250
        NumUDPascPTT.Maximum = 250
        NumUDPascADT.Maximum = 250
        NumUDPascADB.Maximum = 250
        NumUDPascCY.Maximum = 250
        NumUDPasc3D.Maximum = 250

        If (ChkBxPascExtLyr.Checked = False) Then 'layer numbers should be in the Range (1 - 30)
            SetPadsNonExtendedLayer(NumUDPascSMT, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0))
            SetPadsNonExtendedLayer(NumUDPascSMB, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1))
            SetPadsNonExtendedLayer(NumUDPascPMT, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2))
            SetPadsNonExtendedLayer(NumUDPascPMB, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3))
            SetPadsNonExtendedLayer(NumUDPascSST, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4))
            SetPadsNonExtendedLayer(NumUDPascSSB, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5))

            ' As with Pads, only a shown RDT or PTT value above 1 goes through the setter; 0 or 1
            ' is kept.
            layer = CInt(NumUDPascRDT.Value)
            If layer > 1 Then
                SetPadsNonExtendedLayer(NumUDPascRDT, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10))
            Else
                NumUDPascRDT.Value = CDec(layer)
            End If

            layer = CInt(NumUDPascPTT.Value)
            If layer > 1 Then
                SetPadsNonExtendedLayer(NumUDPascPTT, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11))
            Else
                NumUDPascPTT.Value = CDec(layer)
            End If

            SetPadsNonExtendedLayer(NumUDPascADT, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6))
            SetPadsNonExtendedLayer(NumUDPascADB, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7))
            SetPadsNonExtendedLayer(NumUDPascCY, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8))
            SetPadsNonExtendedLayer(NumUDPasc3D, DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9))
            ' Lowering Maximum last avoids clamping a value that the setters have not yet brought
            ' into range.
            NumUDPascSMT.Maximum = 30
            NumUDPascSMB.Maximum = 30
            NumUDPascPMT.Maximum = 30
            NumUDPascPMB.Maximum = 30
            NumUDPascSST.Maximum = 30
            NumUDPascSSB.Maximum = 30
            NumUDPascRDT.Maximum = 30
            NumUDPascPTT.Maximum = 30
            NumUDPascADT.Maximum = 30
            NumUDPascADB.Maximum = 30
            NumUDPascCY.Maximum = 30
            NumUDPasc3D.Maximum = 30
        Else
            ' The extended branch keeps the 250 limit and loads UsrPref values.
            SetPadsExtendedLayer(NumUDPascSMT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0))
            SetPadsExtendedLayer(NumUDPascSMB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1))
            SetPadsExtendedLayer(NumUDPascPMT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2))
            SetPadsExtendedLayer(NumUDPascPMB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3))
            SetPadsExtendedLayer(NumUDPascSST, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4))
            SetPadsExtendedLayer(NumUDPascSSB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5))

            layer = CInt(NumUDPascRDT.Value)
            If layer > 1 Then
                SetPadsExtendedLayer(NumUDPascRDT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10))
            Else
                NumUDPascRDT.Value = CDec(layer)
            End If

            layer = CInt(NumUDPascPTT.Value)
            If layer > 1 Then
                SetPadsExtendedLayer(NumUDPascPTT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11))
            Else
                NumUDPascPTT.Value = CDec(layer)
            End If

            SetPadsExtendedLayer(NumUDPascADT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6))
            SetPadsExtendedLayer(NumUDPascADB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7))
            SetPadsExtendedLayer(NumUDPascCY, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8))
            SetPadsExtendedLayer(NumUDPasc3D, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9))
        End If
    End Sub

    ''' <summary>
    ''' Restores the Pasc spinners from the DfltPref Pads_Ascii layers, with an offset of 100 when
    ''' the stored ExtLyr is on.
    ''' </summary>
    Private Sub ButtonPascLayerDflt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPascDflts.Click
        Dim layer As Integer

        ' Sets Checked before suppressing the checkbox handlers, then sets the values, as in the
        ' Pads defaults button.
        ChkBxPascExtLyr.Checked = UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr

        ' Set after Checked so the checkbox handler can first apply the matching Maximum.
        InhibitInp = True

        If ChkBxPascExtLyr.Checked = False Then 'layer numbers should be in the Range (1 - 30)
            ' For example, with ExtLyr on, a default of 7 shows as 107.
            layer = 0
        Else
            layer = 100
        End If

        NumUDPascSMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0)) + layer
        NumUDPascSMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1)) + layer
        NumUDPascPMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2)) + layer
        NumUDPascPMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3)) + layer
        NumUDPascSST.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4)) + layer
        NumUDPascSSB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5)) + layer
        NumUDPascRDT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10))
        ' RDT and PTT get the offset only when their default is above 1.
        If NumUDPascRDT.Value > 1 Then NumUDPascRDT.Value += layer
        NumUDPascPTT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11))
        If NumUDPascPTT.Value > 1 Then NumUDPascPTT.Value += layer
        NumUDPascADT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6)) + layer
        NumUDPascADB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7)) + layer
        NumUDPascCY.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8)) + layer
        NumUDPasc3D.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9)) + layer

        ' Re-enables the checkbox handlers once all twelve values are in place.
        InhibitInp = False
    End Sub

#End Region

#Region "XCAM"

    ''' <summary>
    ''' The error is cleared first because a cancelled browse keeps the old text and raises no
    ''' TextChanged.
    ''' </summary>
    Private Sub BtnXCAMDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnXCAMDir.Click
        ErrorProvider1.SetError(TxtBxXCAMDir, "")
        ' A chosen path replaces the text, and TextChanged then refreshes the tooltip.
        TxtBxXCAMDir.Text = GetFolder(TxtBxXCAMDir.Text)
    End Sub

    'Called on typing into the XCAM TxtBoxes, this clear the ErrorProviders
    Private Sub TxtBxXCAMDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxXCAMDir.TextChanged
        ' The tooltip shows the whole folder path, and any earlier validation error is dropped as
        ' soon as the text changes.
        ToolTip1.SetToolTip(TxtBxXCAMDir, TxtBxXCAMDir.Text)
        ErrorProvider1.SetError(TxtBxXCAMDir, "")
    End Sub

#End Region

#Region "Support Routines"
    ''' <summary>
    ''' Shows the folder browser and returns SelectedPath, or Dir unchanged on Cancel, as in the
    ''' preferences.
    ''' </summary>
    Private Function GetFolder(ByVal Dir As String) As String

        ' Any result other than OK, including closing the dialog, returns the caller's path
        ' unchanged. Dir is not passed to the dialog as its starting folder.
        If FolderBrowserDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return Dir
        Return (FolderBrowserDialog1.SelectedPath)

    End Function

#End Region

End Class
