' Sizes a through-hole padstack from a lead size and a fabrication level, shows the sizes in text
' boxes, builds a padstack name and draws a scaled preview. Every input handler ends in Calculate.
' Calculate reads the lead from TextBoxDia and TextBoxX, lets CalcProportionalSettings derive the
' allowances when needed, and fills Pstack for the checked shape. It then runs Plot, InitView and
' DrawObject in that order. Plot turns Pstack into integer hundredths, InitView picks the scale
' and origin from them, and DrawObject hands a fresh Graphics to DrawPTH and its thermal and
' antipad helpers. The shared EnableCalc flag blocks recursive recalculation while code writes to
' watched controls.
Imports LP_Misc.Rounding
Imports System.Drawing.Drawing2D
Imports LPCore

''' <summary>
''' Keeps all geometry in instance fields that each Calculate rebuilds from the on-screen controls.
''' Between runs only FabLvls, FabLvl and the offsets carry values over.
''' </summary>
Public Class HolePadstackCalc

    ''' <summary>
    ''' Extents of one padstack feature. Calculate fills max only for the lead and the finished
    ''' hole, where it is the lead diagonal or the larger hole side.
    ''' </summary>
    Public Structure sDimens
        Dim x As Double
        Dim y As Double
        Dim max As Double
    End Structure


    ''' <summary>
    ''' One row of allowances added to the lead or hole to size the stack. Lengths are in the lead
    ''' entry's unit, and ThrmlSpokePct is a whole percent of a quarter of the thermal OD.
    ''' </summary>
    Public Structure sIPCVals
        Dim HoleOverLead As Double
        Dim AnulrRing As Double
        Dim FabAllow As Double
        Dim ThrmlIDOvrHole As Double
        Dim ThrmlODOvrID As Double
        Dim ThrmlSpokePct As Integer
    End Structure

    ''' <summary>
    ''' Computed padstack with an x and y extent per feature. Round and rectRnd shapes work out x
    ''' and then copy it to y, while a slot computes both sides.
    ''' </summary>
    Public Structure sPstack
        Dim Name As String
        Dim MinFinHoleD As sDimens
        Dim MntdLandD As sDimens
        Dim IntLandD As sDimens
        Dim OppLandD As sDimens
        Dim SMaskD As sDimens
        Dim AssyD As sDimens
        Dim PlnAntiPad As sDimens
        Dim ThrmlID As sDimens
        Dim ThrmlOD As sDimens
        ''' <summary>
        ''' One spoke width, used for all four spokes and both axes.
        ''' </summary>
        Dim SpokeW As Double
    End Structure

    ''' <summary>
    ''' Re-entrancy gate. Calculate and CalcProportionalSettings write many watched text boxes, and
    ''' each write fires a handler that calls Calculate again; while this is False those calls
    ''' return at once. Init keeps it False until every control is set.
    ''' </summary>
    Private EnableCalc As Boolean
    ''' <summary>
    ''' Saved copy of EnableCalc, so a handler can switch it off around its own text writes and then
    ''' put back whatever it was. This matters during Init, when it must stay False.
    ''' </summary>
    Dim EnableStatus As Boolean
    ''' <summary>
    ''' These drawing sizes are the Pstack and Lead values times 100, made integer by Plot. DrawPTH
    ''' and the helpers work only in these units.
    ''' </summary>
    Dim InsertW As Integer
    Dim InsertH As Integer
    Dim PadW As Integer
    Dim PadH As Integer
    Dim HoleW As Integer
    Dim HoleH As Integer
    Dim AntiPadW As Integer
    Dim AntiPadH As Integer
    Dim ThermalIDW As Integer
    Dim ThermalIDH As Integer
    Dim ThermalODW As Integer
    Dim ThermalODH As Integer
    Dim SpokeW As Integer
    Dim ThermalW As Integer
    Dim ThermalH As Integer
    ''' <summary>
    ''' Graphics on the preview bitmap. GetGRaphicsObject disposes the previous one before making a
    ''' new one.
    ''' </summary>
    Dim Gr As Drawing.Graphics
    Dim Pn As Drawing.Pen
    Dim B As Brush
    Dim hB As HatchBrush
    ''' <summary>
    ''' Pixels per drawing unit. InitView sets it and DrawObject applies it through ScaleTransform,
    ''' so drawing coordinates stay in hundredths.
    ''' </summary>
    Dim DrawScale As Single
    Dim WindowW As Integer
    Dim WindowH As Integer
    ''' <summary>
    ''' Extent that must fit in the view: the larger of pad and antipad plus a 10 percent margin,
    ''' set by Plot.
    ''' </summary>
    Dim MaxW As Integer
    Dim MaxH As Integer
    ''' <summary>
    ''' Centre of the preview in drawing units. It is already divided by DrawScale, so shapes can be
    ''' centred on it after the transform.
    ''' </summary>
    Dim OriginW As Integer
    Dim OriginH As Integer
    ''' <summary>
    ''' Pan offsets added to the origin. Plot resets them to the home values, which are both zero.
    ''' </summary>
    Dim OffsetW As Integer
    Dim OffsetH As Integer
    Dim OffsetWHome As Integer = 0
    Dim OffsetHHome As Integer = 0
    ''' <summary>
    ''' Lead size taken from the inputs: y from TextBoxDia, and x from TextBoxX, or equal to y for a
    ''' round lead.
    ''' </summary>
    Dim Lead As sDimens
    Dim Pstack As sPstack
    ''' <summary>
    ''' Preset rows indexed like ComboBoxEnvironment. CalcProportionalSettings rewrites row 4. Row 3
    ''' keeps its start values, because typed user values go only to FabLvl.
    ''' </summary>
    Dim FabLvls() As sIPCVals
    ''' <summary>
    ''' Allowances used by the next Calculate, copied from a preset row, typed into the user fields,
    ''' or set by the proportional run.
    ''' </summary>
    Dim FabLvl As sIPCVals


    ''' <summary>
    ''' Form load runs the one-time setup.
    ''' </summary>
    Private Sub PTH_PAD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init()
    End Sub

    Private Sub Init()
        ' Calculation stays off while presets and controls are set, because each control
        ' assignment below fires a handler that would otherwise call Calculate with half-set
        ' inputs.
        EnableCalc = False
        ReDim FabLvls(4)  'IPC Levels A, B, C, User and Proportional
        ' Rows 3 and 4 start equal to row 1. Row 4 is replaced on the first Calculate, since index
        ' 4 is selected below.
        FabLvls(0).HoleOverLead = 0.25
        FabLvls(0).AnulrRing = 0.05
        FabLvls(0).FabAllow = 0.6
        FabLvls(0).ThrmlIDOvrHole = 0.6
        FabLvls(0).ThrmlODOvrID = 0.4
        FabLvls(0).ThrmlSpokePct = 60
        FabLvls(1).HoleOverLead = 0.2
        FabLvls(1).AnulrRing = 0.05
        FabLvls(1).FabAllow = 0.5
        FabLvls(1).ThrmlIDOvrHole = 0.4
        FabLvls(1).ThrmlODOvrID = 0.3
        FabLvls(1).ThrmlSpokePct = 60
        FabLvls(2).HoleOverLead = 0.15
        FabLvls(2).AnulrRing = 0.05
        FabLvls(2).FabAllow = 0.4
        FabLvls(2).ThrmlIDOvrHole = 0.3
        FabLvls(2).ThrmlODOvrID = 0.2
        FabLvls(2).ThrmlSpokePct = 60
        FabLvls(3).HoleOverLead = 0.2
        FabLvls(3).AnulrRing = 0.05
        FabLvls(3).FabAllow = 0.5
        FabLvls(3).ThrmlIDOvrHole = 0.4
        FabLvls(3).ThrmlODOvrID = 0.3
        FabLvls(3).ThrmlSpokePct = 60
        FabLvls(4).HoleOverLead = 0.2
        FabLvls(4).AnulrRing = 0.05
        FabLvls(4).FabAllow = 0.5
        FabLvls(4).ThrmlIDOvrHole = 0.4
        FabLvls(4).ThrmlODOvrID = 0.3
        FabLvls(4).ThrmlSpokePct = 60
        ' Both lead entries start at 1.00 so the first run has numeric input whatever shape is
        ' checked.
        TextBoxDia.Text = (1).ToString("0.00")
        TextBoxX.Text = (1).ToString("0.00")
        ' Choosing index 4 fires the combo handler, which shows FabLvl while it still holds its
        ' default values. The proportional run inside the final Calculate then replaces them.
        ComboBoxEnvironment.SelectedIndex = 4
        RadioButtonRound.Checked = True
        CheckBoxPlated.Checked = True
        RadioButtonRndObl.Checked = True
        ' Only now is the first full Calculate allowed to run.
        EnableCalc = True
        Calculate()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button losing the check as well as the one gaining it. Only the
    ''' gaining one reconfigures the form, but both call Calculate, which reads the final control
    ''' state.
    ''' </summary>
    Private Sub RadioButtonRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRound.CheckedChanged
        ButtonValid.BackColor = Color.Red
        EnableStatus = EnableCalc
        ' Round lead: one diameter entry, the Y column hidden and press fit allowed. EnableCalc is
        ' held off while TextBoxX is overwritten, so its TextChanged handler does not recalculate
        ' mid-change.
        If RadioButtonRound.Checked = True Then
            CheckBoxPrFit.Enabled = True
            EnableCalc = False
            LabelX.Text = "Diameter"
            TextBoxX.Text = TextBoxDia.Text
            LabelY.Visible = False
            TextBoxX.Visible = False
            LabelPadStackX.Visible = False
            LabelPadStackY.Visible = False
            TxtBxHoleY.Visible = False
            TxtBxPadY.Visible = False
            TxtBxAntiPadY.Visible = False
            TxtBxThermalIDY.Visible = False
            TxtBxThermalODY.Visible = False
            TxtBxSoldermaskY.Visible = False
            TextBoxDia.Select()
            EnableCalc = EnableStatus
        End If
        Calculate()
    End Sub

    Private Sub RadioButtonRectRnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonrectRnd.CheckedChanged
        ButtonValid.BackColor = Color.Red
        EnableStatus = EnableCalc
        ' Rectangular lead in a round hole. Both lead sides are shown, but the results stay
        ' single-column because the hole and pad are equal in x and y. Press fit is cleared and
        ' disabled because the hole is sized from the lead diagonal.
        If RadioButtonrectRnd.Checked = True Then
            CheckBoxPrFit.Enabled = False
            CheckBoxPrFit.Checked = False
            EnableCalc = False
            LabelX.Text = "Y"
            LabelY.Visible = True
            TextBoxX.Visible = True
            LabelPadStackX.Visible = False
            LabelPadStackY.Visible = False
            TxtBxHoleY.Visible = False
            TxtBxPadY.Visible = False
            TxtBxAntiPadY.Visible = False
            TxtBxThermalIDY.Visible = False
            TxtBxThermalODY.Visible = False
            TxtBxSoldermaskY.Visible = False
            TextBoxDia.Select()
            EnableCalc = EnableStatus
        End If
        Calculate()
    End Sub

    Private Sub RadioButtonRectSlot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRectSlot.CheckedChanged
        ButtonValid.BackColor = Color.Red
        EnableStatus = EnableCalc
        ' Slot: both lead sides and the Y result column are shown, since a slot has different x
        ' and y sizes. Press fit is cleared and disabled.
        If RadioButtonRectSlot.Checked = True Then
            CheckBoxPrFit.Enabled = False
            CheckBoxPrFit.Checked = False
            EnableCalc = False
            LabelX.Text = "Y"
            LabelY.Visible = True
            TextBoxX.Visible = True
            LabelPadStackX.Visible = True
            LabelPadStackY.Visible = True
            TxtBxHoleY.Visible = True
            TxtBxPadY.Visible = True
            TxtBxAntiPadY.Visible = True
            TxtBxThermalIDY.Visible = True
            TxtBxThermalODY.Visible = True
            TxtBxSoldermaskY.Visible = True
            TextBoxDia.Select()
            EnableCalc = EnableStatus
        End If
        Calculate()
    End Sub

    ''' <summary>
    ''' ChkNotNeg returns a message for the text. An empty message counts as a pass and clears the
    ''' error mark; any other text is shown by ErrorProvider1 beside the box and makes the result
    ''' False.
    ''' </summary>
    Private Function CheckNotNegative(ByRef TxtBox As TextBox) As Boolean
        Dim Message As String
        Message = ChkNotNeg(TxtBox.Text)
        ErrorProvider1.SetError(TxtBox, Message)
        If Message = "" Then Return True Else Return False
    End Function

    Private Sub TextBoxDia_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDia.TextChanged
        ButtonValid.BackColor = Color.Red
        ' Non-numeric or rejected text skips the recalculation, leaving the old results with
        ' ButtonValid red to show they are stale.
        If Not IsNumeric(TextBoxDia.Text) Then Exit Sub
        If Not CheckNotNegative(TextBoxDia) Then Exit Sub
        EnableStatus = EnableCalc
        EnableCalc = False
        ' In rectRnd mode X follows the diameter entry, so the lead is square until X is edited.
        ' EnableCalc is held off so this write does not run Calculate a second time.
        If RadioButtonrectRnd.Checked = True Then TextBoxX.Text = TextBoxDia.Text
        EnableCalc = EnableStatus
        Calculate()
    End Sub

    Private Sub TextBoxX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX.TextChanged
        ButtonValid.BackColor = Color.Red
        If Not IsNumeric(TextBoxX.Text) Then Exit Sub
        If Not CheckNotNegative(TextBoxX) Then Exit Sub
        Calculate()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPlated.CheckedChanged
        ButtonValid.BackColor = Color.Red
        ' Unplated holes have no pad shape to choose, so the round/square choice is hidden.
        ' Calculate then writes N/A for the pad and thermal boxes.
        If CheckBoxPlated.Checked = True Then
            RadioButtonRndObl.Visible = True
            RadioButtonSqRect.Visible = True
        Else
            RadioButtonRndObl.Visible = False
            RadioButtonSqRect.Visible = False
        End If
        Calculate()
    End Sub

    Private Sub CheckBoxPrFit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPrFit.CheckedChanged
        Calculate()
    End Sub

    ''' <summary>
    ''' Indexes 0 to 3 copy a preset row into FabLvl, and index 3 also unlocks PnlPthUsr for
    ''' editing. Index 4 leaves FabLvl as it is, because Calculate calls CalcProportionalSettings
    ''' for it. In every case the user fields are refreshed, and those writes fire the handlers
    ''' below, which store the same values back.
    ''' </summary>
    Private Sub ComboBoxEnvironment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEnvironment.SelectedIndexChanged
        Dim ComboIndex As Integer
        ComboIndex = ComboBoxEnvironment.SelectedIndex
        PnlPthUsr.Enabled = False
        If ComboIndex < 4 Then
            If ComboIndex = 3 Then PnlPthUsr.Enabled = True
            FabLvl.HoleOverLead = FabLvls(ComboIndex).HoleOverLead
            FabLvl.AnulrRing = FabLvls(ComboIndex).AnulrRing
            FabLvl.FabAllow = FabLvls(ComboBoxEnvironment.SelectedIndex).FabAllow
            FabLvl.ThrmlIDOvrHole = FabLvls(ComboIndex).ThrmlIDOvrHole
            FabLvl.ThrmlODOvrID = FabLvls(ComboIndex).ThrmlODOvrID
            FabLvl.ThrmlSpokePct = FabLvls(ComboIndex).ThrmlSpokePct
        End If
        TxtBxHoleOverLead.Text = FabLvl.HoleOverLead.ToString("0.00")
        TxtBxAnnRng.Text = FabLvl.AnulrRing.ToString("0.00")
        TxtBxFabAllow.Text = FabLvl.FabAllow.ToString("0.00")
        TxtBxIdOvrHole.Text = FabLvl.ThrmlIDOvrHole.ToString("0.00")
        TxtBxOdOvrId.Text = FabLvl.ThrmlODOvrID.ToString("0.00")
        TxtBxSpkPct.Text = FabLvl.ThrmlSpokePct.ToString("0")
        Calculate()
    End Sub

    ''' <summary>
    ''' Each allowance field writes straight into FabLvl. In User mode the typed value holds for
    ''' this session; a combo change, or the next proportional run when index 4 is selected,
    ''' overwrites it.
    ''' </summary>
    Private Sub TxtBxHoleOverLead_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxHoleOverLead.TextChanged
        If Not IsNumeric(TxtBxHoleOverLead.Text) Then Exit Sub
        FabLvl.HoleOverLead = CDbl(TxtBxHoleOverLead.Text)
        If Not CheckNotNegative(TxtBxHoleOverLead) Then Exit Sub
        Calculate()
    End Sub

    Private Sub TxtBxAnnRng_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAnnRng.TextChanged
        If Not IsNumeric(TxtBxAnnRng.Text) Then Exit Sub
        FabLvl.AnulrRing = CDbl(TxtBxAnnRng.Text)
        If Not CheckNotNegative(TxtBxAnnRng) Then Exit Sub
        Calculate()
    End Sub

    Private Sub TxtBxFabTol_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFabAllow.TextChanged
        If Not IsNumeric(TxtBxFabAllow.Text) Then Exit Sub
        FabLvl.FabAllow = CDbl(TxtBxFabAllow.Text)
        If Not CheckNotNegative(TxtBxFabAllow) Then Exit Sub
        Calculate()
    End Sub

    Private Sub TxtBxIdOvrHole_TextChanged(ByVal sender1 As System.Object, ByVal e As System.EventArgs) Handles TxtBxIdOvrHole.TextChanged
        If Not IsNumeric(TxtBxIdOvrHole.Text) Then Exit Sub
        FabLvl.ThrmlIDOvrHole = CDbl(TxtBxIdOvrHole.Text)
        If Not CheckNotNegative(TxtBxIdOvrHole) Then Exit Sub
        Calculate()
    End Sub

    Private Sub TxtBxOdOvrId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOdOvrId.TextChanged
        If Not IsNumeric(TxtBxOdOvrId.Text) Then Exit Sub
        FabLvl.ThrmlODOvrID = CDbl(TxtBxOdOvrId.Text)
        If Not CheckNotNegative(TxtBxOdOvrId) Then Exit Sub
        Calculate()
    End Sub

    ''' <summary>
    ''' The spoke percent is read with CInt, so a fractional entry becomes a whole percent.
    ''' </summary>
    Private Sub TxtBxSpkPct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxSpkPct.TextChanged
        If Not IsNumeric(TxtBxSpkPct.Text) Then Exit Sub
        FabLvl.ThrmlSpokePct = CInt(TxtBxSpkPct.Text)
        If Not CheckNotNegative(TxtBxSpkPct) Then Exit Sub
        Calculate()
    End Sub

    ''' <summary>
    ''' Round/oblong against square/rectangle changes only the name prefix and the drawn pad shape,
    ''' not any size.
    ''' </summary>
    Private Sub RadioButtonRndObl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRndObl.CheckedChanged
        Calculate()
    End Sub

    Private Sub RadioButtonSqRect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSqRect.CheckedChanged
        Calculate()
    End Sub

    ''' <summary>
    ''' Derives the proportional row FabLvls(4) from the lead, then copies it into FabLvl and the
    ''' user fields. Lead is a copy of the caller's value. The local SpokeW, ThermalIDW, ThermalODW
    ''' and ThermalH hide the same-named fields, so the drawing fields are untouched. Row 4's
    ''' HoleOverLead and AnulrRing are inputs; its other four values are outputs.
    ''' </summary>
    Sub CalcProportionalSettings(ByVal Lead As sDimens)
        Dim MinFinHoleD As Decimal
        Dim FabTlrnc As Decimal
        Dim AssyD As Decimal
        Dim LeadD As Double
        Dim LeadSqrt As Decimal

        Dim SpokeW As Decimal
        Dim ThermalIDW As Decimal
        Dim ThermalODW As Decimal
        Dim ThermalH As Double
        Dim TempX As Double
        Dim TempDec As Decimal

        'Calculate FabTlrnc based on MinFinHoleD as 2 inches weighted
        'to downstream - MinFinHoleD at the Advanced Hole Processing
        'then in Panelization and then Final Fabrication.
        If RadioButtonRound.Checked Then
            ' Calculate sets x equal to y for round leads, so this branch normally takes x. The y
            ' fallback covers an x that is still zero.
            If Lead.x = 0 Then ' Checks that Form checkbox has been changed prior to value change in TextBoxX.text
                TempDec = Lead.y + FabLvls(4).HoleOverLead
                MinFinHoleD = RoundOff(CDbl(TempDec), 0.05)
                LeadD = Lead.y
            Else
                TempDec = Lead.x + FabLvls(4).HoleOverLead
                MinFinHoleD = RoundOff(CDbl(TempDec), 0.05)
                LeadD = Lead.x
            End If
        Else
            'Square and Rectangular select smallest MinFinHoleD procedures here
            'Changing x or y to undefined zeroes the LotSz and MinFinHoleD max values
            'forcing calc for the proportional method which is correct to not enable
            'a change to the LotSz criteria causing unwarranted max raising of MinFinHoleD

            'Checks that Form checkbox has been changed prior to value change in TextBoxX.text
            'as well as where x or y is now zero although y should never should (set 9-10mils)
            If Lead.x = 0 Or Lead.x > Lead.y Then
                ' The smaller lead side sets the hole. With x 2.0 and y 1.0 this branch uses y,
                ' giving 1.0 + 0.2 = 1.20 before rounding and LeadD 1.0. A zero x also lands here.
                TempDec = Lead.y + FabLvls(4).HoleOverLead
                MinFinHoleD = RoundOff(CDbl(TempDec), 0.05)
                TempX = Lead.x
                LeadD = Lead.y
            ElseIf Lead.y = 0 Or Lead.y > Lead.x Then    'MinFinHoleD and Lead.max are equal
                ' Mirror case: y is zero or larger than x, so x is the smaller side.
                TempDec = Lead.x + FabLvls(4).HoleOverLead
                MinFinHoleD = RoundOff(CDbl(TempDec), 0.05)
                TempX = Lead.y
                LeadD = Lead.x
                'which should be always but in instances where incorrect values assigned
            Else  'Square Pads
                ' Equal sides: the hole must clear the square's diagonal, x times √2. For x 1.0
                ' that is 1.414, and adding 0.2 gives 1.614 before RoundOff with a 0.05 step.
                LeadSqrt = (Math.Sqrt(2 * Math.Pow(Lead.x, 2)))
                TempDec = LeadSqrt + FabLvls(4).HoleOverLead
                MinFinHoleD = RoundOff(CDbl(TempDec), 0.05)
                TempX = Lead.x
                LeadD = TempX
            End If
        End If

        ' LeadD picks the growth factor: leads up to 0.45 use 1.55 times the hole, larger ones
        ' 1.5. SpokeW is the grown size rounded up, minus the hole. A gap of 0.5 or less fixes the
        ' land at hole + 0.5; otherwise the rounded grown size is used. Example, hole 1.20 and
        ' lead 1.0: 1.5 × 1.20 = 1.80, the gap is about 0.60, so FabTlrnc is the rounded 1.80.
        If LeadD <= 0.45 Then
            SpokeW = (RoundUp(CDbl(1.55D * MinFinHoleD), 0.05)) - MinFinHoleD
            If SpokeW <= 0.5 Then
                FabTlrnc = MinFinHoleD + 0.5D
            Else
                FabTlrnc = RoundOff(CDbl(1.55D * MinFinHoleD), 0.05)
            End If
        Else
            SpokeW = (RoundUp(CDbl(1.5D * MinFinHoleD), 0.05)) - MinFinHoleD
            If SpokeW <= 0.5 Then
                FabTlrnc = MinFinHoleD + 0.5D
            Else
                FabTlrnc = RoundOff(CDbl(1.5D * MinFinHoleD), 0.05)
            End If
        End If

        ' Removing both annular rings leaves the fabrication allowance: 1.80 − 0.10 = 1.70, so
        ' FabAllow is 1.70 − 1.20 = 0.50. Calculate's land, hole + 2 × ring + allowance, then
        ' comes back to 1.80.
        FabTlrnc = FabTlrnc - CDec(2 * FabLvls(4).AnulrRing)
        FabLvls(4).FabAllow = CDbl(FabTlrnc - MinFinHoleD)

        'Calculate Thermal relief for Press and Non-Press Fit
        AssyD = FabTlrnc - MinFinHoleD
        ' Thermal OD is 0.7 plus 1.1 times the hole, rounded up to a 0.05 step. For a 1.20 hole
        ' that is 0.7 + 1.32 = 2.02 before rounding.
        TempDec = 0.7D + CDec(1.1 * MinFinHoleD)
        ThermalODW = RoundUp(CDbl(TempDec), 0.05)

        'The original IPC proportional formula IPCSM-782A 3.3.4.4 does not work
        'in proportionally addressing much less than 0.9 'Leads below 0.4" all
        'proportions fall in the range of a few specific punch sets between 0.7mm to 1.5mm ID
        'so although original too large proportional sizes existed Legacy Library and the EDIF ver.2
        'conversion program provided best, typically smaller sized leaded parts to the EDIF ver.2 symbols.
        'According to known punch sets in this range have been used, the table below uses 10 mil multiples.
        TempDec = MinFinHoleD + 0.5D
        ThermalIDW = RoundOff(CDbl(TempDec), 0.05)
        ' Row 4 stores offsets, not sizes. ID over hole comes to about 0.5, since the ID is the
        ' hole plus 0.5 rounded, and OD over ID is the OD above minus that ID. Calculate adds them
        ' back onto its own hole size.
        FabLvls(4).ThrmlIDOvrHole = CDbl(ThermalIDW - MinFinHoleD)
        FabLvls(4).ThrmlODOvrID = CDbl(ThermalODW - ThermalIDW)
        ' This ThermalH is a step table keyed on hole size and is used only to set the spoke
        ' percentage.
        If MinFinHoleD < 1.35 Then
            ThermalH = 0.4
        ElseIf MinFinHoleD < 2.3 Then
            ThermalH = 0.45
        ElseIf MinFinHoleD < 3.3 Then
            ThermalH = 0.5
        ElseIf MinFinHoleD < 4.3 Then
            ThermalH = 0.55
        Else
            ThermalH = 0.6
        End If
        ' Spoke percent is four times ThermalH over the ID plus both rings, rounded half away from
        ' zero. With ThermalH 0.4 and ID 1.70, 1.6 / 1.80 = 0.889, which gives 89.
        TempDec = CDec((4 * ThermalH) / (ThermalIDW + 2 * FabLvls(4).AnulrRing))
        FabLvls(4).ThrmlSpokePct = CInt(Math.Round(100 * TempDec, 0, MidpointRounding.AwayFromZero))

        'Finally set values to Entries in FabLvl(5) chart
        FabLvl.HoleOverLead = FabLvls(4).HoleOverLead
        FabLvl.AnulrRing = FabLvls(4).AnulrRing
        FabLvl.FabAllow = FabLvls(4).FabAllow
        FabLvl.ThrmlIDOvrHole = FabLvls(4).ThrmlIDOvrHole
        FabLvl.ThrmlODOvrID = FabLvls(4).ThrmlODOvrID
        FabLvl.ThrmlSpokePct = FabLvls(4).ThrmlSpokePct

        'update changes to User Def. fields
        TxtBxHoleOverLead.Text = FabLvl.HoleOverLead.ToString("0.00")
        ' These writes fire the TextChanged handlers, which store the same values in FabLvl and
        ' call Calculate. Calculate is already running with EnableCalc False, so those calls
        ' return at once.
        TxtBxAnnRng.Text = FabLvl.AnulrRing.ToString("0.00")
        TxtBxFabAllow.Text = FabLvl.FabAllow.ToString("0.00")
        TxtBxIdOvrHole.Text = FabLvl.ThrmlIDOvrHole.ToString("0.00")
        TxtBxOdOvrId.Text = FabLvl.ThrmlODOvrID.ToString("0.00")
        TxtBxSpkPct.Text = FabLvl.ThrmlSpokePct.ToString("0")
    End Sub

    ''' <summary>
    ''' One recalculation path for every input: check the inputs, size Pstack for the checked shape,
    ''' fill the result boxes and the name, then redraw. It returns without change when disabled or
    ''' when a needed lead entry is not numeric; the X entry is required only for non-round shapes.
    ''' </summary>
    Public Sub Calculate()
        If Not EnableCalc Then Exit Sub
        If Not IsNumeric(TextBoxDia.Text) Then Exit Sub
        If Not RadioButtonRound.Checked AndAlso Not IsNumeric(TextBoxX.Text) Then Exit Sub
        ' Kept off for the whole run so the many result-box writes, and the user-field writes made
        ' by CalcProportionalSettings, cannot re-enter. It is turned back on at the end.
        EnableCalc = False

        Lead.y = CDbl(TextBoxDia.Text) 'Converts to Double from string
        ' The name is rebuilt from scratch on each run.
        Pstack.Name = ""

        If Not RadioButtonRound.Checked Then
            Lead.x = CDbl(TextBoxX.Text)

            ' Proportional allowances depend on both lead sides, so they are set after x is read
            ' and before any size uses FabLvl.
            If ComboBoxEnvironment.SelectedIndex = 4 Then   'Calc Proportional method
                CalcProportionalSettings(Lead)
            End If

            ' Lead diagonal. rectRnd uses it for the hole, so a 1.0 by 1.0 lead needs at least
            ' 1.414 plus the hole allowance.
            Lead.max = Math.Sqrt(Math.Pow(Lead.x, 2) + Math.Pow(Lead.y, 2))

            If RadioButtonRectSlot.Checked Then
                ' Slot length spans both lead sides plus the allowance, plus a second allowance
                ' unless press fit is checked; the slot handler clears press fit. Example: lead
                ' 2.0 by 1.0 with allowance 0.2 gives 3.40 by 1.20, max 3.40.
                Pstack.MinFinHoleD.x = Lead.x + Lead.y + FabLvl.HoleOverLead
                If CheckBoxPrFit.Checked = False Then Pstack.MinFinHoleD.x = Pstack.MinFinHoleD.x + FabLvl.HoleOverLead
                Pstack.MinFinHoleD.y = Lead.y + FabLvl.HoleOverLead
                Pstack.MinFinHoleD.max = Math.Max(Pstack.MinFinHoleD.x, Pstack.MinFinHoleD.y)

                ' The land adds two rings and the fabrication allowance on each axis. With ring
                ' 0.05 and allowance 0.5, 1.20 becomes 1.80 and 3.40 becomes 4.00. Inner,
                ' opposite, mask and assembly sizes equal the mounted land.
                Pstack.MntdLandD.y = Pstack.MinFinHoleD.y + 2.0 * FabLvl.AnulrRing + FabLvl.FabAllow
                Pstack.MntdLandD.x = Pstack.MinFinHoleD.x + 2.0 * FabLvl.AnulrRing + FabLvl.FabAllow
                Pstack.IntLandD.x = Pstack.MntdLandD.x
                Pstack.OppLandD.x = Pstack.MntdLandD.x
                Pstack.SMaskD.x = Pstack.MntdLandD.x
                Pstack.AssyD.x = Pstack.MntdLandD.x

                ' Thermal ID, thermal OD and the plane antipad stack offsets on the hole, and the
                ' antipad equals the OD; this branch does not round them to 0.01. The spoke width
                ' is the spoke percent of a quarter of the OD's x: 60 percent of 4.10 / 4 gives
                ' 0.615 before rounding.
                Pstack.ThrmlID.x = Pstack.MinFinHoleD.x + FabLvl.ThrmlIDOvrHole
                Pstack.ThrmlOD.x = Pstack.ThrmlID.x + FabLvl.ThrmlODOvrID
                Pstack.PlnAntiPad.x = Pstack.ThrmlOD.x

                '.max values are derived above
                Pstack.IntLandD.y = Pstack.MntdLandD.y
                Pstack.OppLandD.y = Pstack.MntdLandD.y
                Pstack.SMaskD.y = Pstack.MntdLandD.y
                Pstack.AssyD.y = Pstack.MntdLandD.y

                Pstack.ThrmlID.y = Pstack.MinFinHoleD.y + FabLvl.ThrmlIDOvrHole
                Pstack.ThrmlOD.y = Pstack.ThrmlID.y + FabLvl.ThrmlODOvrID
                Pstack.PlnAntiPad.y = Pstack.ThrmlOD.y

                'Spokes exist in both dimensions.
                Pstack.SpokeW = 0.01 * FabLvl.ThrmlSpokePct * Pstack.ThrmlOD.x / 4.0
                'IPC-2252 5.2.24.4.2a: Standard specifies that all spokes should exceed 10 mils
                Pstack.SpokeW = RoundOff(Pstack.SpokeW, 0.05)

                ' Hole and antipad are shown for plated and unplated slots alike; the pad and
                ' thermal boxes depend on plating.
                TxtBxHoleX.Text = Pstack.MinFinHoleD.x.ToString("0.00")
                TxtBxAntiPadX.Text = Pstack.PlnAntiPad.x.ToString("0.00")
                TxtBxHoleY.Text = Pstack.MinFinHoleD.y.ToString("0.00")
                TxtBxAntiPadY.Text = Pstack.PlnAntiPad.y.ToString("0.00")

                If CheckBoxPlated.Checked = True Then
                    TxtBxPadX.Text = Pstack.MntdLandD.x.ToString("0.00")
                    TxtBxThermalIDX.Text = Pstack.ThrmlID.x.ToString("0.00")
                    TxtBxThermalODX.Text = Pstack.ThrmlOD.x.ToString("0.00")
                    TxtBxSoldermaskX.Text = TxtBxPadX.Text

                    TxtBxPadY.Text = Pstack.MntdLandD.y.ToString("0.00")
                    TxtBxThermalIDY.Text = Pstack.ThrmlID.y.ToString("0.00")
                    TxtBxThermalODY.Text = Pstack.ThrmlOD.y.ToString("0.00")
                    TxtBxSoldermaskY.Text = TxtBxPadY.Text

                    ' Plated slots are named b (round oblong) or r (rectangle), then land x_y and
                    ' h plus hole x_y, all times 100 with no decimals. The example above gives
                    ' b400_180h340_120.
                    If RadioButtonRndObl.Checked = True Then
                        Pstack.Name = "b"
                    Else
                        Pstack.Name = "r"
                    End If
                    Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0") & "_" & (100 * Pstack.MntdLandD.y).ToString("0")
                    Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0") & "_" & (100 * Pstack.MinFinHoleD.y).ToString("0")
                Else
                    TxtBxPadX.Text = "N/A"
                    TxtBxThermalIDX.Text = "N/A"
                    TxtBxThermalODX.Text = "N/A"
                    TxtBxSoldermaskX.Text = "N/A"

                    TxtBxPadY.Text = "N/A"
                    TxtBxThermalIDY.Text = "N/A"
                    TxtBxThermalODY.Text = "N/A"
                    TxtBxSoldermaskY.Text = "N/A"

                    ' Unplated slots get a mask opening. Below a 0.4 largest side it is the hole
                    ' itself; otherwise it is the largest side plus 0.15 on both axes, so a 3.40
                    ' by 1.20 slot gets 3.55 by 3.55.
                    If Pstack.MinFinHoleD.max < 0.4 Then
                        TxtBxSoldermaskX.Text = TxtBxHoleX.Text
                        TxtBxSoldermaskY.Text = TxtBxHoleY.Text
                    Else
                        TxtBxSoldermaskX.Text = (Pstack.MinFinHoleD.max + 0.15).ToString("0.00")
                        TxtBxSoldermaskY.Text = (Pstack.MinFinHoleD.max + 0.15).ToString("0.00")
                    End If


                    ' Unplated names start with hn and carry only the hole size.
                    Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0") & "_" & (100 * Pstack.MinFinHoleD.y).ToString("0")

                End If

            Else    'rectRnd (rect/sq pad with round dia hole)
                ' rectRnd: a round hole on the lead diagonal, rounded to 0.01. For a 1.0 square
                ' lead, 1.414 + 0.2 gives about 1.61, and the land is about 2.21 with ring 0.05
                ' and allowance 0.5.
                Pstack.MinFinHoleD.x = Lead.max + FabLvl.HoleOverLead
                Pstack.MinFinHoleD.x = RoundOff(Pstack.MinFinHoleD.x, 0.01)
                Pstack.MntdLandD.x = Pstack.MinFinHoleD.x + 2.0 * FabLvl.AnulrRing + FabLvl.FabAllow
                Pstack.MntdLandD.x = RoundOff(Pstack.MntdLandD.x, 0.01)
                Pstack.IntLandD.x = Pstack.MntdLandD.x
                Pstack.OppLandD.x = Pstack.MntdLandD.x
                Pstack.SMaskD.x = Pstack.MntdLandD.x
                Pstack.AssyD.x = Pstack.MntdLandD.x
                ' Thermal ID and OD are each rounded to 0.01 after adding their offset. The spoke,
                ' as for the slot, is the spoke percent of a quarter of the OD, but here it is
                ' rounded to a 0.01 step.
                Pstack.ThrmlID.x = Pstack.MinFinHoleD.x + FabLvl.ThrmlIDOvrHole
                Pstack.ThrmlID.x = RoundOff(Pstack.ThrmlID.x, 0.01)
                Pstack.ThrmlOD.x = Pstack.ThrmlID.x + FabLvl.ThrmlODOvrID
                Pstack.ThrmlOD.x = RoundOff(Pstack.ThrmlOD.x, 0.01)
                Pstack.PlnAntiPad.x = Pstack.ThrmlOD.x

                'Spokes exist in both dimensions.
                Pstack.SpokeW = 0.01 * FabLvl.ThrmlSpokePct * Pstack.ThrmlOD.x / 4

                'IPC-2252 5.2.24.4.2a: Standard specifies that all spokes should exceed 10 mils
                Pstack.SpokeW = RoundOff(Pstack.SpokeW, 0.01)

                TxtBxHoleX.Text = Pstack.MinFinHoleD.x.ToString("0.00")
                TxtBxAntiPadX.Text = Pstack.PlnAntiPad.x.ToString("0.00")

                If CheckBoxPlated.Checked = True Then
                    TxtBxPadX.Text = Pstack.MntdLandD.x.ToString("0.00")
                    TxtBxThermalIDX.Text = Pstack.ThrmlID.x.ToString("0.00")
                    TxtBxThermalODX.Text = Pstack.ThrmlOD.x.ToString("0.00")
                    TxtBxSoldermaskX.Text = TxtBxPadX.Text
                    ' Plated rectRnd and round pads are named c (round) or s (square), then the
                    ' land and h plus the hole times 100, such as c221h161.
                    If RadioButtonRndObl.Checked = True Then
                        Pstack.Name = "c"
                    Else
                        Pstack.Name = "s"
                    End If
                    Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0")
                    Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0")

                Else
                    TxtBxPadX.Text = "N/A"
                    TxtBxThermalIDX.Text = "N/A"
                    TxtBxThermalODX.Text = "N/A"
                    TxtBxSoldermaskX.Text = "N/A"
                    ' Unplated: the mask opening equals the hole.
                    Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0")
                    TxtBxSoldermaskX.Text = TxtBxHoleX.Text
                End If

                ' A round hole makes both axes equal, so each y extent is copied from x once x is
                ' final.
                Pstack.AssyD.y = Pstack.AssyD.x
                Pstack.IntLandD.y = Pstack.IntLandD.x
                Pstack.MinFinHoleD.y = Pstack.MinFinHoleD.x
                Pstack.MntdLandD.y = Pstack.MntdLandD.x
                Pstack.OppLandD.y = Pstack.OppLandD.x
                Pstack.PlnAntiPad.y = Pstack.PlnAntiPad.x
                Pstack.SMaskD.y = Pstack.SMaskD.x
                Pstack.ThrmlID.y = Pstack.ThrmlID.x
                Pstack.ThrmlOD.y = Pstack.ThrmlOD.x
            End If

        Else
            ' Round lead: x is forced equal to the diameter, so CalcProportionalSettings and Plot
            ' see a square lead.
            Lead.y = CDbl(TextBoxDia.Text)
            Lead.x = Lead.y

            If ComboBoxEnvironment.SelectedIndex = 4 Then  'Calc Proportional method
                CalcProportionalSettings(Lead)
            End If

            ' Press fit uses the lead diameter as the hole with no allowance. Otherwise, with the
            ' level B values of FabLvls(1), 1.00 plus 0.2 gives 1.20, and the land is 1.20 + 0.10
            ' + 0.5 = 1.80.
            Pstack.MinFinHoleD.x = Lead.x
            If Not CheckBoxPrFit.Checked Then
                Pstack.MinFinHoleD.x = Pstack.MinFinHoleD.x + FabLvl.HoleOverLead
            End If

            Pstack.MinFinHoleD.x = RoundOff(Pstack.MinFinHoleD.x, 0.01)
            Pstack.MntdLandD.x = Pstack.MinFinHoleD.x + 2.0 * FabLvl.AnulrRing + FabLvl.FabAllow
            Pstack.MntdLandD.x = RoundOff(Pstack.MntdLandD.x, 0.01)
            Pstack.IntLandD.x = Pstack.MntdLandD.x
            Pstack.OppLandD.x = Pstack.MntdLandD.x

            Pstack.SMaskD.x = Pstack.MntdLandD.x
            Pstack.AssyD.x = Pstack.MntdLandD.x

            ' Same example: ID 1.20 + 0.4 = 1.60, OD 1.60 + 0.3 = 1.90, antipad 1.90. The spoke is
            ' 0.60 × 1.90 / 4 = 0.285 before rounding to a 0.05 step.
            Pstack.ThrmlID.x = Pstack.MinFinHoleD.x + FabLvl.ThrmlIDOvrHole
            Pstack.ThrmlID.x = RoundOff(Pstack.ThrmlID.x, 0.01)
            Pstack.ThrmlOD.x = Pstack.ThrmlID.x + FabLvl.ThrmlODOvrID
            Pstack.ThrmlOD.x = RoundOff(Pstack.ThrmlOD.x, 0.01)
            Pstack.PlnAntiPad.x = Pstack.ThrmlOD.x

            Pstack.SpokeW = 0.01 * FabLvl.ThrmlSpokePct * Pstack.ThrmlOD.x / 4.0
            Pstack.SpokeW = RoundOff(Pstack.SpokeW, 0.05)

            TxtBxHoleX.Text = Pstack.MinFinHoleD.x.ToString("0.00")
            TxtBxAntiPadX.Text = Pstack.PlnAntiPad.x.ToString("0.00")

            ' Plated: the mask matches the pad, and names follow the rectRnd scheme, e.g.
            ' c180h120.
            If CheckBoxPlated.Checked = True Then
                TxtBxPadX.Text = Pstack.MntdLandD.x.ToString("0.00")
                TxtBxSoldermaskX.Text = TxtBxPadX.Text
                TxtBxThermalIDX.Text = Pstack.ThrmlID.x.ToString("0.00")
                TxtBxThermalODX.Text = Pstack.ThrmlOD.x.ToString("0.00")

                If RadioButtonRndObl.Checked = True Then
                    Pstack.Name = "c"
                Else
                    Pstack.Name = "s"
                End If
                Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0")
                Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0")
            Else
                TxtBxPadX.Text = "N/A"
                TxtBxSoldermaskX.Text = "N/A"
                TxtBxThermalIDX.Text = "N/A"
                TxtBxThermalODX.Text = "N/A"
                Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0")
                TxtBxSoldermaskX.Text = TxtBxHoleX.Text
            End If

            Pstack.AssyD.y = Pstack.AssyD.x
            Pstack.IntLandD.y = Pstack.IntLandD.x
            Pstack.MinFinHoleD.y = Pstack.MinFinHoleD.x
            Pstack.MntdLandD.y = Pstack.MntdLandD.x
            Pstack.OppLandD.y = Pstack.OppLandD.x

            Pstack.PlnAntiPad.y = Pstack.PlnAntiPad.x
            Pstack.SMaskD.y = Pstack.SMaskD.x
            Pstack.ThrmlID.y = Pstack.ThrmlID.x
            Pstack.ThrmlOD.y = Pstack.ThrmlOD.x
        End If

        ' Plated names end in t, then thermal ID, OD and spoke times 100 joined by underscores.
        ' These three use default Double formatting rather than the "0" format used above.
        If CheckBoxPlated.Checked = True Then
            Pstack.Name = Pstack.Name & "t"
            Pstack.Name = Pstack.Name & 100 * Pstack.ThrmlID.x & "_" & 100 * Pstack.ThrmlOD.x & "_" & 100 * Pstack.SpokeW
        End If

        ' Press fit writes N/A over the thermal and spoke boxes. DrawPTH checks TxtBxThermalIDX
        ' for a number, so the preview then shows a plain antipad instead of a thermal.
        If CheckBoxPrFit.Checked = True Then
            TxtBxThermalIDX.Text = "N/A"
            TxtBxThermalODX.Text = "N/A"
            TxtBxThermalIDY.Text = "N/A"
            TxtBxThermalODY.Text = "N/A"
            TxtBxSpokeWidth.Text = "N/A"
        Else
            TxtBxSpokeWidth.Text = (Pstack.SpokeW).ToString("0.00")
        End If

        TxtBxName.Text = Pstack.Name

        ' Order matters: Plot sets the integer sizes and MaxW/MaxH, InitView derives the scale and
        ' origin from them, and DrawObject draws with both.
        Plot()
        InitView()

        DrawObject()

        EnableCalc = True
        ' Lime marks results that match the inputs. The lead, shape and plating handlers turn it
        ' red first.
        ButtonValid.BackColor = Color.Lime
    End Sub

    ''' <summary>
    ''' Rebuilds Pstack.Name from the current Pstack with the same prefixes and numbering as
    ''' Calculate, without recomputing any size, so Pstack must already hold a result. It leaves
    ''' TxtBxName unchanged, though its unplated rectRnd branch writes N/A into the pad, thermal and
    ''' mask boxes.
    ''' </summary>
    Public Sub CreatePadstackName()

        Pstack.Name = ""

        If Not RadioButtonRound.Checked Then

            If RadioButtonRectSlot.Checked Then
                If CheckBoxPlated.Checked = True Then
                    If RadioButtonRndObl.Checked = True Then
                        Pstack.Name = "b"
                    Else
                        Pstack.Name = "r"
                    End If
                    Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0") & "_" & (100 * Pstack.MntdLandD.y).ToString("0")
                    Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0") & "_" & (100 * Pstack.MinFinHoleD.y).ToString("0")
                Else
                    Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0") & "_" & (100 * Pstack.MinFinHoleD.y).ToString("0")
                End If
            Else    'rectRnd (rect/sq pad with round dia hole)
                If CheckBoxPlated.Checked = True Then
                    If RadioButtonRndObl.Checked = True Then
                        Pstack.Name = "c"
                    Else
                        Pstack.Name = "s"
                    End If
                    Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0")
                    Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0")

                Else
                    TxtBxPadX.Text = "N/A"
                    TxtBxThermalIDX.Text = "N/A"
                    TxtBxThermalODX.Text = "N/A"
                    TxtBxSoldermaskX.Text = "N/A"
                    Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0")
                    TxtBxSoldermaskX.Text = TxtBxHoleX.Text
                End If
            End If
        Else
            If CheckBoxPlated.Checked = True Then
                If RadioButtonRndObl.Checked = True Then
                    Pstack.Name = "c"
                Else
                    Pstack.Name = "s"
                End If
                Pstack.Name = Pstack.Name & (100 * Pstack.MntdLandD.x).ToString("0")
                Pstack.Name = Pstack.Name & "h" & (100 * Pstack.MinFinHoleD.x).ToString("0")
            Else
                Pstack.Name = "hn" & (100 * Pstack.MinFinHoleD.x).ToString("0")
            End If
        End If

        If CheckBoxPlated.Checked = True Then
            Pstack.Name = Pstack.Name & "t"
            Pstack.Name = Pstack.Name & 100 * Pstack.ThrmlID.x & "_" & 100 * Pstack.ThrmlOD.x & "_" & 100 * Pstack.SpokeW
        End If
    End Sub

    ' rectangular, square, slot, round PTH (All locations to scale)
    Public Sub DrawObject()
        ' Each call starts on a new bitmap cleared to black. Non-round shapes first get a small
        ' X/Y axis key near the bottom-left in pixel coordinates, which only works because
        ' ScaleTransform comes afterwards.
        Gr = GetGRaphicsObject()
        Gr.Clear(Color.Black)
        If Not RadioButtonRound.Checked Then    'For Round there is no X or Y
            Pn = New Drawing.Pen(Color.DarkGray)   'Draw scale as no room on drawing for labels below
            Pn.Width = 1.0F
            Dim LabelFont As New System.Drawing.Font("System", 10, FontStyle.Regular)    'for labels below
            Dim p(2) As Drawing.Point
            p(0) = New Drawing.Point(10, PictureBoxViewer.Height - 40)
            p(1) = New Drawing.Point(10, PictureBoxViewer.Height - 10)
            p(2) = New Drawing.Point(40, PictureBoxViewer.Height - 10)
            Gr.DrawLines(Pn, p)
            Gr.DrawString("Y", LabelFont, New SolidBrush(Color.DarkGray), 4, PictureBoxViewer.Height - 57)
            Gr.DrawString("X", LabelFont, New SolidBrush(Color.DarkGray), 42, PictureBoxViewer.Height - 18)
        End If
        ' From here on, coordinates are in hundredths of the lead unit and are multiplied by
        ' DrawScale.
        Gr.ScaleTransform(DrawScale, DrawScale) 'zooms by the draw scale

        DrawPTH()

        ' The new bitmap is already the PictureBox image; invalidating the form asks for a
        ' repaint.
        Me.Invalidate() 'ensures the drawing is displayed
    End Sub

    ''' <summary>
    ''' Converts Pstack and Lead to integer hundredths, so 1.80 becomes 180. CInt rounds to the
    ''' nearest integer, with ties to even.
    ''' </summary>
    Public Sub Plot()

        PadW = CInt(100 * Pstack.MntdLandD.x)
        PadH = CInt(100 * Pstack.MntdLandD.y)
        ThermalIDW = CInt(100 * Pstack.ThrmlID.x)
        ThermalIDH = CInt(100 * Pstack.ThrmlID.y)
        ThermalODW = CInt(100 * Pstack.ThrmlOD.x)
        ThermalODH = CInt(100 * Pstack.ThrmlOD.y)


        AntiPadW = CInt(100 * Pstack.PlnAntiPad.x)
        AntiPadH = CInt(100 * Pstack.PlnAntiPad.y)
        HoleW = CInt(100 * Pstack.MinFinHoleD.x)
        HoleH = CInt(100 * Pstack.MinFinHoleD.y)
        InsertW = CInt(100 * Lead.x)
        InsertH = CInt(100 * Lead.y)
        SpokeW = CInt(100 * Pstack.SpokeW)
        ' ThermalW and ThermalH are the thermal ring's midline, halfway from ID to OD. An ID of
        ' 1.60 and OD of 1.90 give 175.
        ThermalW = CInt(100 * (Pstack.ThrmlID.x + 0.5 * (Pstack.ThrmlOD.x - Pstack.ThrmlID.x)))
        ThermalH = CInt(100 * (Pstack.ThrmlID.y + 0.5 * (Pstack.ThrmlOD.y - Pstack.ThrmlID.y)))

        OffsetW = OffsetWHome
        OffsetH = OffsetHHome

        ' The fit extent comes from the larger of pad and antipad width plus 10 percent: a 180 pad
        ' over a 190 antipad gives 190 + 19 = 209.
        If PadW > AntiPadW Then
            MaxW = PadW + CInt(0.1 * PadW)
            MaxH = PadH + CInt(0.1 * PadH)
        Else
            MaxW = AntiPadW + CInt(0.1 * AntiPadW)
            MaxH = AntiPadH + CInt(0.1 * AntiPadW)
        End If
    End Sub
 
    ''' <summary>
    ''' The scale divides the picture height by the larger of MaxW and MaxH, so that extent fills
    ''' the height. The origin is half the window in unscaled units plus the pan offset. With a
    ''' 300-pixel box and MaxW 209, DrawScale is about 1.435 and the origin about 104.
    ''' </summary>
    Public Sub InitView()
        WindowW = PictureBoxViewer.Width
        WindowH = PictureBoxViewer.Height

        If MaxW > MaxH Then
            DrawScale = CSng(WindowH / MaxW)   'chooses smaller scale
        Else
            DrawScale = CSng(WindowH / MaxH)
        End If

        OriginW = CInt(0.5 * (WindowW) / DrawScale + OffsetW)     'center of draw area
        OriginH = CInt(0.5 * (WindowH) / DrawScale + OffsetH)
    End Sub

    ''' <summary>
    ''' Swaps in a new bitmap sized to the PictureBox and returns a Graphics on it. The old Graphics
    ''' is disposed first, and the old image only after the new one is assigned, so the PictureBox
    ''' is never left showing a disposed image.
    ''' </summary>
    Public Function GetGRaphicsObject() As Graphics

        If Me.Gr IsNot Nothing Then Me.Gr.Dispose()
        Dim OldImage As Image = PictureBoxViewer.Image
        Dim BMP As New Bitmap(PictureBoxViewer.Width, PictureBoxViewer.Height) 'associates graphics class with picturebox
        PictureBoxViewer.Image = BMP
        If OldImage IsNot Nothing Then OldImage.Dispose()
        Return Graphics.FromImage(BMP)

    End Function


    ''' <summary>
    ''' Paints back to front: plane antipad or thermal ring, the pad in blue, the hole in black, and
    ''' last the hatched lead on top. Non-slot shapes draw circles or squares from PadW and HoleW
    ''' alone, since their y equals x; slots use both width and height.
    ''' </summary>
    Public Sub DrawPTH()
        Dim X As Single
        Dim Y As Single
        If Not RadioButtonRectSlot.Checked Then         'Draws Round or Rectangular/Square Pads
            If CheckBoxPlated.Checked Then
                If RadioButtonRndObl.Checked = True Then    'Draws Round Pads
                    ' A numeric thermal ID box means a thermal is wanted. Press fit leaves N/A
                    ' there, so only the antipad disk is drawn.
                    If IsNumeric(TxtBxThermalIDX.Text) Then
                        DrawRndThermal()
                    Else
                        DrawRndAntipad()
                    End If

                    B = New SolidBrush(Color.Blue)
                    ' Shapes are placed by their top-left corner, so each is offset by half its
                    ' size from the origin.
                    X = OriginW - CInt(0.5 * PadW)
                    Y = OriginH - CInt(0.5 * PadW)

                    Gr.FillEllipse(B, X, Y, PadW, PadW)

                    B = New SolidBrush(Color.Black)
                    X = OriginW - CInt(0.5 * HoleW)
                    Y = OriginH - CInt(0.5 * HoleW)
                    Gr.FillEllipse(B, X, Y, HoleW, HoleW)

                    'pad outline
                    Pn = New Pen(Color.Yellow)
                    Pn.Width = CInt(1.0F / DrawScale)   '1 pixel wide
                    X = OriginW - CInt(0.5 * PadW)
                    Y = OriginH - CInt(0.5 * PadW)

                    'thermal id
                    Pn.Color = Color.Lime
                    X = OriginW - CInt(0.5 * ThermalIDW)
                    Y = OriginH - CInt(0.5 * ThermalIDW)

                    'thermal od
                    X = OriginW - CInt(0.5 * ThermalODW)
                    Y = OriginH - CInt(0.5 * ThermalODW)
                Else    'Pad Rect (rectRnd)
                    If IsNumeric(TxtBxThermalIDX.Text) Then
                        DrawSqThermal()
                    Else
                        DrawSqAntipad()
                    End If
                    B = New SolidBrush(Color.Blue)
                    X = OriginW - CInt(0.5 * PadW)
                    Y = OriginH - CInt(0.5 * PadW)

                    Gr.FillRectangle(B, X, Y, PadW, PadW)

                    B = New SolidBrush(Color.Black)
                    X = OriginW - CInt(0.5 * HoleW)
                    Y = OriginH - CInt(0.5 * HoleW)
                    Gr.FillEllipse(B, X, Y, HoleW, HoleW)
                End If
            Else
                ' Unplated: the antipad and hole only, with no pad.
                DrawRndAntipad()
                B = New SolidBrush(Color.Black)
                X = OriginW - CInt(0.5 * HoleW)
                Y = OriginH - CInt(0.5 * HoleW)
                Gr.FillEllipse(B, X, Y, HoleW, HoleW)
            End If

            hB = New HatchBrush(HatchStyle.BackwardDiagonal, Color.DarkGray, Color.LightGray)
            X = OriginW - CInt(0.5 * InsertW)
            Y = OriginH - CInt(0.5 * InsertH)

            ' Lead outline: a circle for round leads, otherwise the full x by y rectangle.
            If RadioButtonRound.Checked Then
                Gr.FillEllipse(hB, X, Y, InsertW, InsertW)
            Else
                Gr.FillRectangle(hB, X, Y, InsertW, InsertH)
            End If

        Else        'Draws Slots
            ' Slots are drawn as oblongs: two circles the height of the slot at the ends, joined
            ' by a rectangle.
            If CheckBoxPlated.Checked Then
                If RadioButtonRndObl.Checked = True Then

                    'draw Rnd Oblong
                    Pn = New Pen(Color.Blue)
                    Pn.Width = PadH                            'draw pad outline
                    B = New SolidBrush(Color.Blue)
                    ' With PadW 400 and PadH 180, the left circle starts at origin − 200, the
                    ' rectangle starts at origin − 110 and is 220 wide, and the right circle
                    ' starts at origin + 20. Both ends therefore meet the rectangle.
                    X = OriginW - CInt(0.5 * PadW)
                    Y = OriginH - CInt(0.5 * PadH)
                    Gr.FillEllipse(B, X, Y, PadH, PadH) ' top end of pad

                    X = OriginW - CInt(0.5 * PadW) + CInt(0.5 * PadH) ' middle of pad - rectangle
                    Gr.FillRectangle(B, X, Y, PadW - PadH, PadH)    'fill

                    X = OriginW + CInt(0.5 * PadW) - PadH   'bottom end of pad
                    Gr.FillEllipse(B, X, Y, PadH, PadH)

                    Pn = New Pen(Color.Black)               'draw hole edge
                    Pn.Width = HoleH
                    B = New SolidBrush(Color.Black)
                    X = OriginW - CInt(0.5 * HoleW)
                    Y = OriginH - CInt(0.5 * HoleH)
                    Gr.FillEllipse(B, X, Y, HoleH, HoleH)

                    X = OriginW - CInt(0.5 * HoleW) + CInt(0.5 * HoleH) ' draws middle section of hole
                    Gr.FillRectangle(B, X, Y, HoleW - HoleH, HoleH)

                    X = OriginW + CInt(0.5 * HoleW) - HoleH
                    Gr.FillEllipse(B, X, Y, HoleH, HoleH)

                    If IsNumeric(TxtBxThermalIDX.Text) Then
                        DrawRndThermal()
                    End If

                    'draw thermal id line
                    B = New SolidBrush(Color.DarkGray)

                    ' X0 and X1 are the centres of the thermal midline's end arcs. The straight
                    ' top and bottom runs of the ring are drawn between them, ThermalH apart, with
                    ' whatever pen Pn holds at this point.
                    Dim X0 As Integer = OriginW - CInt(0.5 * ThermalW) + CInt(0.5 * ThermalH)
                    Dim X1 As Integer = OriginW + CInt(0.5 * ThermalW) - CInt(0.5 * ThermalH)
                    Dim Y0 As Integer = OriginH - CInt(0.5 * ThermalH)
                    'Thermal Top
                    Gr.DrawLine(Pn, X0, Y0, X1, Y0)
                    'Thermal Bottom
                    Y0 = Y0 + (ThermalH)
                    Gr.DrawLine(Pn, X0, Y0, X1, Y0)

                Else
                    'Draws Sq Pad which IPC requires that all slots MUST have Oblong pads with
                    'a pointy, yet tooled end.

                    'Draws sq pad with thermal restriction starting with pad outline
                    Pn = New Pen(Color.Blue)               'draw pad outline
                    Pn.Width = PadH
                    B = New SolidBrush(Color.Blue)
                    ' The square-pad slot fills the whole PadW by PadH rectangle, then cuts the
                    ' same oblong hole as the round-oblong case.
                    X = OriginW - CInt(0.5 * PadW)
                    Y = OriginH - CInt(0.5 * PadH)
                    Gr.FillRectangle(B, X, Y, PadW, PadH)
                    'draw hole border
                    Pn = New Pen(Color.Black)               'draw hole edge
                    Pn.Width = HoleH
                    B = New SolidBrush(Color.Black)
                    X = OriginW - CInt(0.5 * HoleW)
                    Y = OriginH - CInt(0.5 * HoleH)
                    Gr.FillEllipse(B, X, Y, HoleH, HoleH)

                    X = OriginW - CInt(0.5 * HoleW) + CInt(0.5 * HoleH) ' draws middle section of hole
                    Gr.FillRectangle(B, X, Y, HoleW - HoleH, HoleH)

                    X = OriginW + CInt(0.5 * HoleW) - HoleH
                    Gr.FillEllipse(B, X, Y, HoleH, HoleH)

                    If IsNumeric(TxtBxThermalIDX.Text) Then
                        DrawSqThermal()
                    End If
                End If
            Else
                'Draws Antipad
                B = New SolidBrush(Color.DarkGray)
                ' Unplated slot: the antipad oblong is two end circles plus a line AntiPadH wide
                ' between their centres, which fills the straight middle. The hole is drawn the
                ' same way in black.
                X = OriginW - CInt(0.5 * AntiPadW)
                Y = OriginH - CInt(0.5 * AntiPadH)
                Gr.FillEllipse(B, X, Y, AntiPadH, AntiPadH)

                X = OriginW + CInt(0.5 * AntiPadW) - AntiPadH
                Gr.FillEllipse(B, X, Y, AntiPadH, AntiPadH)

                Pn = New Pen(Color.DarkGray)
                Pn.Width = AntiPadH
                X = OriginW - CInt(0.5 * AntiPadW) + CInt(0.5 * AntiPadH)

                Gr.DrawLine(Pn, X, OriginH, X + AntiPadW - AntiPadH, OriginH)
                'Draws Hole
                B = New SolidBrush(Color.Black)    'black
                X = OriginW - CInt(0.5 * HoleW)
                Y = OriginH - CInt(0.5 * HoleH)
                Gr.FillEllipse(B, X, Y, HoleH, HoleH)
                X = OriginW + CInt(0.5 * HoleW) - HoleH
                Gr.FillEllipse(B, X, Y, HoleH, HoleH)

                Pn = New Pen(Color.Black)
                Pn.Width = HoleH
                X = OriginW - CInt(0.5 * HoleW) + CInt(0.5 * HoleH)
                Gr.DrawLine(Pn, X, OriginH, X + HoleW - HoleH, OriginH)
            End If

            ' Slot leads are always drawn as a rectangle.
            hB = New HatchBrush(HatchStyle.BackwardDiagonal, Color.DarkGray, Color.LightGray)
            X = OriginW - CInt(0.5 * InsertW)
            Y = OriginH - CInt(0.5 * InsertH)
            Gr.FillRectangle(hB, X, Y, InsertW, InsertH)
        End If
    End Sub

    ''' <summary>
    ''' Draws the thermal ring as arcs along the midline circle, or along the two end circles for a
    ''' slot. The pen width is half of antipad minus ID, so the stroke spans ID to OD, and the gaps
    ''' between arcs leave room for spokes.
    ''' </summary>
    Public Sub DrawRndThermal()
        Dim Perimeter As Double
        Dim ThrmlIDPerim As Double
        Dim HORAngle As Double
        Dim Width As Double
        Dim HORArcLngth As Double
        Dim AngleRatio As Double
        Dim StartIntegerAngle, IntegerAngle As Integer
        Dim SegIntegerAngle As Integer
        Dim StrtRadialSegments As Integer

        ' HORArcLngth works out to the perimeter at the mean of the antipad and ID diameters.
        ' HORAngle, four times spoke plus ring width, is the total opening, and its share of that
        ' perimeter in degrees is IntegerAngle. Example: antipad 1.90, ID 1.60, spoke 0.30 give
        ' midline 5.50, width 0.15, HORAngle 1.80 and IntegerAngle 118.
        Perimeter = Math.PI * Pstack.PlnAntiPad.y
        ThrmlIDPerim = Math.PI * Pstack.ThrmlID.y
        HORArcLngth = Perimeter - 0.5 * (Perimeter - ThrmlIDPerim) '0.5 accounts for only 1/2 1/4th of outer perimeter
        ''3.3.4.2 IPCSM782A

        Width = 0.5 * (Pstack.PlnAntiPad.x - Pstack.ThrmlID.x)
        HORAngle = 4 * (Pstack.SpokeW + Width)

        AngleRatio = HORAngle / HORArcLngth
        IntegerAngle = CInt(360 * AngleRatio)
        ' The remaining 242 degrees and the 118 open degrees are each split into eighths, 30 and
        ' 15 after CInt rounding. These set the arc lengths and start offsets below.
        StrtRadialSegments = 360 - IntegerAngle
        StartIntegerAngle = 360 - IntegerAngle
        SegIntegerAngle = CInt(IntegerAngle / 8) 'break up the arcs into 8 segments for crossed connection
        StrtRadialSegments = CInt(StrtRadialSegments / 8)

        Dim X, Y As Single

        Pn = New Pen(Color.DarkGray)
        Pn.Width = CInt(0.5 * (AntiPadW - ThermalIDW)) 'thermalOD -thermalid
        Pn.StartCap = LineCap.Round 'round line ends
        Pn.EndCap = LineCap.Round

        ' Arcs use a ThermalH square box. For a round pad ThermalW equals ThermalH, so both sets
        ' of arcs below share one box.
        X = OriginW - CInt(0.5 * ThermalW)
        Y = OriginH - CInt(0.5 * ThermalH)


        'draw upper left quadrant of ID radius with a spacing for double link connection
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 225 + SegIntegerAngle, StrtRadialSegments + 1)
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 135 + SegIntegerAngle, 2 * StrtRadialSegments)   'left
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 89, StrtRadialSegments)  'top

        'draw bottom left quadrant
        X = OriginW + CInt(0.5 * ThermalW) - ThermalH
        ' The same three arcs, turned 180 degrees, on the right-hand end circle at origin plus
        ' half ThermalW minus ThermalH.
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 45 + SegIntegerAngle, StrtRadialSegments + 1)
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 315 + SegIntegerAngle, 2 * StrtRadialSegments)   'left
        Gr.DrawArc(Pn, X, Y, ThermalH, ThermalH, 269, StrtRadialSegments)  'top

    End Sub


    ''' <summary>
    ''' Square counterpart of DrawRndThermal: the ring is stroked along the ThermalW by ThermalH
    ''' midline rectangle, ID to OD, and each side is broken in its middle where a spoke crosses.
    ''' </summary>
    Public Sub DrawSqThermal()
        ' Corners of the thermal midline rectangle, centred on the origin.
        Dim X0 As Integer = OriginW - CInt(0.5 * ThermalW)
        Dim X1 As Integer = OriginW + CInt(0.5 * ThermalW)
        Dim Y0 As Integer = OriginH - CInt(0.5 * ThermalH)
        Dim Y1 As Integer = OriginH + CInt(0.5 * ThermalH)
        ' Gap is half the spoke width, so each side's opening, centred on OriginW or OriginH, is
        ' one spoke wide. SpokeW 30 leaves 15 either side.
        Dim Gap As Integer = CInt(0.5 * SpokeW)

        Pn = New Pen(Color.DarkGray)
        ' The stroke is the ring thickness, half of antipad minus ID, centred on the midline.
        Pn.Width = CInt(0.5 * (AntiPadW - ThermalIDW)) 'thermalOD -thermalid
        ' Top and bottom run past the corners by half the stroke, so the corners are filled.
        Dim Ext As Integer = CInt(0.5 * Pn.Width)

        Gr.DrawLine(Pn, X0 - Ext, Y0, OriginW - Gap, Y0)   'top
        Gr.DrawLine(Pn, OriginW + Gap, Y0, X1 + Ext, Y0)
        Gr.DrawLine(Pn, X0 - Ext, Y1, OriginW - Gap, Y1)   'bottom
        Gr.DrawLine(Pn, OriginW + Gap, Y1, X1 + Ext, Y1)
        ' The sides need no extension, since the top and bottom runs already cover the corners.
        Gr.DrawLine(Pn, X0, Y0, X0, OriginH - Gap)         'left
        Gr.DrawLine(Pn, X0, OriginH + Gap, X0, Y1)
        Gr.DrawLine(Pn, X1, Y0, X1, OriginH - Gap)         'right
        Gr.DrawLine(Pn, X1, OriginH + Gap, X1, Y1)
    End Sub

    ''' <summary>
    ''' A solid circle of the antipad width centred on the origin, drawn under the pad and hole.
    ''' </summary>
    Public Sub DrawRndAntipad()
        B = New SolidBrush(Color.DarkGray)
        Dim X As Single = OriginW - CInt(0.5 * AntiPadW)
        Dim Y As Single = OriginH - CInt(0.5 * AntiPadW)

        Gr.FillEllipse(B, X, Y, AntiPadW, AntiPadW)
    End Sub

    ''' <summary>
    ''' A square antipad under the pad, AntiPadW wide and AntiPadH tall.
    ''' </summary>
    Public Sub DrawSqAntipad()
        B = New SolidBrush(Color.DarkGray)
        Dim X As Single = OriginW - CInt(0.5 * AntiPadW)
        Dim Y As Single = OriginH - CInt(0.5 * AntiPadW)

        Gr.FillRectangle(B, X, Y, AntiPadW, AntiPadH) 'draw rectangular
    End Sub

End Class
