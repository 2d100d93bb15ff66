' Lets the user edit layer colors, shows hover help for preference controls, and saves
' surface-mount stage values. Each layer color button opens ColorDialog1 seeded with its own back
' color. On OK it marks the input changed, repaints the button and copies the chosen ARGB into
' IntrmPref.Lyr for that layer. Hovering a grid column header or a child of PnlSMStg fills and
' shows PnlStgInfo, and leaving hides it again; LastCol is shared by both grids so a header is
' drawn once per visit. When PnlSMStg validates while visible, its text boxes are converted from
' the current unit and written into ThisStg.
Imports LPCore

Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    'Splitter between StgInfo and main panel


#Region "Edit- SM Controls"

    '----------------------------------------------------------------
    ' Choose color from ColorDialog and set back color of button
    '----------------------------------------------------------------
    Private Sub BtnLyrDispKT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispKT.Click
        ' Seeding the dialog with the button's own color makes it open on the current value. A
        ' Cancel leaves both the button and IntrmPref untouched. The order matters: UpdateDispCol
        ' reads ColorDialog1.Color rather than a parameter, so it must run while the dialog still
        ' holds this choice.
        ColorDialog1.Color = BtnLyrDispKT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispKT.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.KT)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the display handler, but the chosen color goes into the layer's PtrCol
    ''' instead of DispCol.
    ''' </summary>
    Private Sub BtnLyrPtrKT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrKT.Click
        ColorDialog1.Color = BtnLyrPtrKT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrKT.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.KT)
        End If
    End Sub
    ''' <summary>
    ''' Each handler pair below differs only in its button and the LayerNumber index passed on. A
    ''' new layer color needs both a button handler and the matching index.
    ''' </summary>
    Private Sub BtnLyrDispKI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispKI.Click
        ColorDialog1.Color = BtnLyrDispKI.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispKI.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.KI)
        End If
    End Sub
    Private Sub BtnLyrPtrKI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrKI.Click
        ColorDialog1.Color = BtnLyrPtrKI.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrKI.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.KI)
        End If
    End Sub
    ''' <summary>
    ''' The index passed here decides which IntrmPref.Lyr entry changes, so a copied handler with
    ''' the wrong LayerNumber would silently recolor another layer.
    ''' </summary>
    Private Sub BtnLyrDispKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispKB.Click
        ColorDialog1.Color = BtnLyrDispKB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispKB.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.KB)
        End If
    End Sub
    Private Sub BtnLyrPtrKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrKB.Click
        ColorDialog1.Color = BtnLyrPtrKB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrKB.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.KB)
        End If
    End Sub

    ''' <summary>
    ''' The BG entry follows the same pattern. Its DispCol and PtrCol are stored separately, just
    ''' like the other layers.
    ''' </summary>
    Private Sub BtnLyrDispBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispBG.Click
        ColorDialog1.Color = BtnLyrDispBG.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispBG.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.BG)
        End If
    End Sub
    Private Sub BtnLyrPtrBG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrBG.Click
        ColorDialog1.Color = BtnLyrPtrBG.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrBG.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.BG)
        End If
    End Sub
    ''' <summary>
    ''' HiLt is handled only for the display color within this region.
    ''' </summary>
    Private Sub BtnLyrDispHiLt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispHiLt.Click
        ColorDialog1.Color = BtnLyrDispHiLt.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispHiLt.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.HiLt)
        End If
    End Sub
    ''' <summary>
    ''' Comp display color: the dialog is seeded from the button, and on OK the result is written
    ''' into Lyr(LayerNumber.Comp).DispCol.
    ''' </summary>
    Private Sub BtnLyrDispComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispComp.Click
        ColorDialog1.Color = BtnLyrDispComp.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispComp.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.Comp)
        End If
    End Sub
    Private Sub BtnLyrPtrComp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrComp.Click
        ColorDialog1.Color = BtnLyrPtrComp.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrComp.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.Comp)
        End If
    End Sub
    ''' <summary>
    ''' Goal display and Ptr colors, kept in the same pairing as the other layers.
    ''' </summary>
    Private Sub BtnLyrDispGoal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispGoal.Click
        ColorDialog1.Color = BtnLyrDispGoal.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispGoal.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.Goal)
        End If
    End Sub
    Private Sub BtnLyrPtrGoal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrGoal.Click
        ColorDialog1.Color = BtnLyrPtrGoal.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrGoal.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.Goal)
        End If
    End Sub
    ''' <summary>
    ''' Dimens display and Ptr colors: same flow, indexed by LayerNumber.Dimens.
    ''' </summary>
    Private Sub BtnLyrDispDimens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispDimens.Click
        ColorDialog1.Color = BtnLyrDispDimens.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispDimens.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.Dimens)
        End If
    End Sub
    Private Sub BtnLyrPtrDimens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrDimens.Click
        ColorDialog1.Color = BtnLyrPtrDimens.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrDimens.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.Dimens)
        End If
    End Sub
    ''' <summary>
    ''' PinNo display and Ptr colors: same flow, indexed by LayerNumber.PinNo.
    ''' </summary>
    Private Sub BtnLyrDispPinNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrDispPinNo.Click
        ColorDialog1.Color = BtnLyrDispPinNo.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrDispPinNo.BackColor = ColorDialog1.Color
            UpdateDispCol(LayerNumber.PinNo)
        End If
    End Sub
    Private Sub BtnLyrPtrPinNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLyrPtrPinNo.Click
        ColorDialog1.Color = BtnLyrPtrPinNo.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            InputChanged()
            BtnLyrPtrPinNo.BackColor = ColorDialog1.Color
            UpdatePtrCol(LayerNumber.PinNo)
        End If
    End Sub

    ''' <summary>
    ''' Copies all four channels, alpha included, from the last dialog result into the layer entry
    ''' indexed by i. i is a LayerNumber value used directly as the Lyr index. Calling this without
    ''' a fresh ShowDialog would store whatever color the dialog last held.
    ''' </summary>
    Private Sub UpdateDispCol(ByVal i As Integer)
        IntrmPref.Lyr(i).DispCol.A = ColorDialog1.Color.A
        IntrmPref.Lyr(i).DispCol.R = ColorDialog1.Color.R
        IntrmPref.Lyr(i).DispCol.G = ColorDialog1.Color.G
        IntrmPref.Lyr(i).DispCol.B = ColorDialog1.Color.B
    End Sub

    ''' <summary>
    ''' Mirror of UpdateDispCol for PtrCol. It has the same dependence on ColorDialog1 still holding
    ''' the user's choice.
    ''' </summary>
    Private Sub UpdatePtrCol(ByVal i As Integer)
        IntrmPref.Lyr(i).PtrCol.A = ColorDialog1.Color.A
        IntrmPref.Lyr(i).PtrCol.R = ColorDialog1.Color.R
        IntrmPref.Lyr(i).PtrCol.G = ColorDialog1.Color.G
        IntrmPref.Lyr(i).PtrCol.B = ColorDialog1.Color.B
    End Sub

#End Region

#Region "Edit- Adjust Pref form width"
    '-------------------------------------------------------------------------------
    'Sets Pref form width based on splitter's change due to PnlStgInfo visibility
    '-------------------------------------------------------------------------------
    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' The new width is the pane width shifted by how far the splitter moved from SplitX. For
        ' example, PaneW 600, SplitX 200 and a splitter now at X 350 give 600 + 350 - 200 = 750.
        Dim NewW As Integer
        NewW = PaneW + Splitter1.Location.X - SplitX
        ' Starting from the current Size keeps the height unchanged; only the X component is
        ' replaced with the new width.
        Dim max As Point = CType(Me.Size, Point)
        max.X = NewW
        ' Setting both maximum and minimum to the same size locks the form at the new width, so
        ' the user cannot drag it to another width. The limits are set before Width so the
        ' assignment is not clamped by the old bounds.
        Me.MaximumSize = New Size(max)
        Me.MinimumSize = New Size(max)
        Me.Width = NewW
    End Sub
#End Region

#Region "Edit- SM Stg Info"

    ''' <summary>
    ''' Called at the start of Disp_GAInfo so a case without a picture never shows the image from a
    ''' previous header. The image is cleared as well as hidden. PnlStgInfo itself is not hidden
    ''' here.
    ''' </summary>
    Private Sub HideStgInfo()
        'Hide header and text labels
        Me.LblStgInfoHdr.Visible = False
        Me.LblStgInfo.Visible = False

        'Hide pictures
        Me.PcturBxStgInfo.Visible = False
        Me.PcturBxStgInfo.Visible = False
        Me.PcturBxStgInfo.Visible = False
        Me.PcturBxStgInfo.Image = Nothing
    End Sub

    'Don't allow hit test error for default dgv
    Private Sub DGCBGADflt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVBGADflt.MouseMove
        ' Hit-testing the mouse position tells whether the pointer is over a column header. Only
        ' header hovering shows help; every other area hides the panel.
        Dim hti As DataGridView.HitTestInfo = Me.DGVBGADflt.HitTest(e.X, e.Y)

        Select Case hti.Type
            Case DataGridViewHitTestType.ColumnHeader
                ' The LastCol check makes Disp_GAInfo run once when a header is entered rather
                ' than on every mouse move. LastCol is shared with DGVBGAUsr, so moving between
                ' grids onto the same column index does not redraw.
                If (Me.LastCol <> hti.ColumnIndex) Then
                    Me.LastCol = hti.ColumnIndex
                    Disp_GAInfo(Me.LastCol)
                    Me.DGVBGADflt.Cursor = Cursors.Help
                End If

            Case Else
                ' Resetting to -1 means re-entering the same header later counts as a change and
                ' shows the help again.
                Me.LastCol = -1
                Me.PnlStgInfo.Visible = False
                Me.DGVBGADflt.Cursor = Cursors.Default

        End Select
    End Sub
    ''' <summary>
    ''' Despite its name, this handles MouseLeave. Leaving the grid clears LastCol and hides the
    ''' panel so stale help does not stay on screen.
    ''' </summary>
    Private Sub DGVBGADflt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVBGADflt.MouseLeave
        Me.LastCol = -1
        Me.PnlStgInfo.Visible = False
    End Sub

    'Don't allow hit test error for user dgv
    Private Sub DGVBGAUsr_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVBGAUsr.MouseMove
        ' Same hit-test logic as the default grid, sharing LastCol and PnlStgInfo.
        Dim hti As DataGridView.HitTestInfo = Me.DGVBGAUsr.HitTest(e.X, e.Y)

        Select Case hti.Type
            Case DataGridViewHitTestType.ColumnHeader
                If (Me.LastCol <> hti.ColumnIndex) Then
                    Me.LastCol = hti.ColumnIndex
                    Disp_GAInfo(Me.LastCol)
                    Me.DGVBGAUsr.Cursor = Cursors.Help
                End If

            Case Else
                Me.LastCol = -1
                Me.PnlStgInfo.Visible = False
                Me.DGVBGAUsr.Cursor = Cursors.Default

        End Select
    End Sub
    ''' <summary>
    ''' Handles MouseLeave for the user grid, with the same reset as the default grid.
    ''' </summary>
    Private Sub DGVBGAUsr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVBGAUsr.MouseLeave
        Me.LastCol = -1
        Me.PnlStgInfo.Visible = False
    End Sub
    'Gets header and label text messages from resource file 
    Private Sub Disp_GAInfo(ByVal i As Integer)
        ' Header heights are 16 for one line and 32 for two, and 215 is the total height shared by
        ' header and text. The text label gets whatever the header leaves.
        Dim mid As Integer = 16 'StgInfo Header's single line height
        Dim bot As Integer = 32 'StgInfo Header's double line height
        Dim lblHgt As Integer = 215 'StgLbl's height
        Dim Lead As String

        'Header and text labels
        If PrefCalcType = CompType.CGA Or PrefCalcType = CompType.LGA Then
            ' CGA and LGA types use the lead wording, and every other calculation type uses the
            ' ball wording. The chosen word is spliced into several header and text strings below.
            Lead = My.Resources.Lead
        Else
            Lead = My.Resources.Ball
        End If

        Call HideStgInfo()

        ' i is the grid column index, and columns 0 to 7 each have their own help. Any other index
        ' returns after HideStgInfo, leaving the labels hidden without changing the panel's
        ' visibility.
        Select Case i
            Case 0
                'Nominal Size
                Me.LblStgInfoHdr.Height = mid
                Me.LblStgInfoHdr.Text = My.Resources.Nominal & Lead & My.Resources.Size
                Me.LblStgInfo.Text = String.Format(My.Resources.AllRulesInAnyRowWillBeAppliedToThisSizeAndAllSizesUpToButNotIncludingTheNextHigherSizeIfThisIsTheTopRowRulesWillBeAppliedToThisAndAllHigherSizesValuesMayBeEnteredInAnyOrderButMustBeArrangedWithTheHighestOnTopBeforeItCanBeSavedTheTableCanAutomaticallySortedByClickingTheSizeColumnHeader)
            Case 1
                'Size Adjustment
                Me.LblStgInfoHdr.Height = mid
                Me.LblStgInfoHdr.Text = Lead & My.Resources.SizeAdjustment
                Me.LblStgInfo.Text = My.Resources.AmountToIncreaseOrDecreaseTheNominal & Lead.ToLower & My.Resources.ToProduceTheNominalMaterialConditionNMC
            Case 2
                'Variation Lower
                Me.LblStgInfoHdr.Height = bot
                ' The resource takes {0} as a line break, which is why this case uses the
                ' double-line header height.
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.NegativeVariationFrom0Adjusted, Environment.NewLine)
                Me.LblStgInfoHdr.Text &= Lead & My.Resources.Size
                Me.LblStgInfo.Text = String.Format(My.Resources.NegativeDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheLeastMaterialConditionLMC)
                Me.PcturBxStgInfo.Image = My.Resources.SMDBGAVar
                Me.PcturBxStgInfo.Visible = True
            Case 3
                'Variation upper
                Me.LblStgInfoHdr.Height = bot
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.PositiveVariationFrom0Adjusted, Environment.NewLine)
                Me.LblStgInfoHdr.Text &= Lead & My.Resources.Size
                Me.LblStgInfo.Text = String.Format(My.Resources.PositiveDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheMaximumMaterialConditionMMCTheFinishedLandPatternSizeEqualsTheMMCRoundedToTheNearestRndValue)
                Me.PcturBxStgInfo.Image = My.Resources.SMDBGAVar
                Me.PcturBxStgInfo.Visible = True
            Case 4
                'Round Off Decimals
                Me.LblStgInfoHdr.Height = mid
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.LandSizeRoundoff)
                Me.LblStgInfo.Text = String.Format(My.Resources.NearestValueWhichToRoundLandExtentsThisValueWillAppearHalvedWhenReferencedToTheLandOrigin)
            Case 5
                'Solder Mask
                Me.LblStgInfoHdr.Height = bot
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskDeviation0FromLandDimensions, Environment.NewLine)
                Me.LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand)
                ' Solder and paste mask cases share one picture, and only the header and text
                ' differ.
                Me.PcturBxStgInfo.Image = My.Resources.SMDBGAMaskpm
                Me.PcturBxStgInfo.Visible = True
            Case 6
                'Paste Mask
                Me.LblStgInfoHdr.Height = bot
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.PasteMaskDeviation0FromLandDimension, Environment.NewLine)
                Me.LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLand)
                Me.PcturBxStgInfo.Image = My.Resources.SMDBGAMaskpm
                Me.PcturBxStgInfo.Visible = True
            Case 7
                'Courtyard
                Me.LblStgInfoHdr.Height = mid
                Me.LblStgInfoHdr.Text = String.Format(My.Resources.Courtyard)
                Me.LblStgInfo.Text = String.Format(My.Resources.TheSmallestAreaThatProvidesAMinimumElectricalTheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware)
                Me.PcturBxStgInfo.Image = My.Resources.SMDBGACYX
                Me.PcturBxStgInfo.Visible = True
            Case Else
                Exit Sub
        End Select

        'PnlStgInfo elements do not include the control's border,
        'therefore the position of an inner element is indented.
        pLoc.X = 0 '1st line of PnlStgInfo
        pLoc.Y = LblStgInfoHdr.Height

        Me.LblStgInfo.Location = pLoc
        Me.LblStgInfo.Height = lblHgt - LblStgInfoHdr.Height
        ' Labels and the panel are made visible only after text, heights and position are set, so
        ' the panel never appears half laid out.
        Me.LblStgInfoHdr.Visible = True
        Me.LblStgInfo.Visible = True
        Me.PnlStgInfo.Visible = True


    End Sub

#End Region

#Region "SMStageSettings "

    Private Sub TabControlSMStg_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PnlSMStg.Validated
        ' Mono validates every control of a closing form, also this panel while no surface-mount
        ' page has filled it; only a panel on show holds values to write back.
        If Not PnlSMStg.Visible Then Exit Sub
        ' Writes the visible panel's text boxes back into ThisStg each time the panel validates.
        WriteSMTSettingsToStructs()
    End Sub

    Private Sub WriteSMTSettingsToStructs()
        ' Each length box is parsed in the current unit and stored in millimetres via
        ' CurUnit_str_2_mm_n, with the unit enum passed as an integer. Changing the unit setting
        ' before this runs changes how every value below is read.
        ThisStg.Usr.CrnrRad = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrCrnrRad.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.Crnd = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrCRnd.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.XYrnd = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrXYRnd.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.SMpmX = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrSMPMX.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.SMpmY = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrSMPMY.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.PMXpmu = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrPMXPM.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.PMYpmu = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrPMYPM.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ' This field is not a length, so it bypasses unit conversion. CInt rounds decimal text to
        ' a whole number, and Math.Abs stores a negative entry as positive. Text that CInt cannot
        ' convert raises an exception here.
        ThisStg.Usr.PMpmp = Math.Abs(CInt(PnlSMStg.TxtBxUsrPMPct.Text)) 'Fraction
        ThisStg.Usr.Fabtol = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrFabTol.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Usr.AsyTol = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrAsyTol.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ' The checkbox state is copied as-is, with no conversion.
        ThisStg.Usr.ThermalTabName = PnlSMStg.appendThermalTabNameCheckBox.Checked
        ' The user environment takes the courtyard value and three goals from its own boxes. The
        ' Least, Nominal and Most environments below take only their courtyard value. The keys
        ' "User", "Least", "Nominal" and "Most" must already be present in Enviroments.
        ThisStg.Enviroments("User").CYX = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrCYX.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("User").Gl1 = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrGoal1.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("User").Gl2 = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrGoal2.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("User").Gl3 = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxUsrGoal3.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("Least").CYX = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxDfltCYXL.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("Nominal").CYX = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxDfltCYXN.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
        ThisStg.Enviroments("Most").CYX = Utilities.CurUnit_str_2_mm_n(PnlSMStg.TxtBxDfltCYXM.Text, CInt(IntrmPref.Glbl.Unit.CurrentUnit))
    End Sub
#End Region

#Region "Edit- SM Stg Info EventHandler"

    'MouseEnterWithChild Event- combines each control's mouseenter event.
    Private Sub SetPnlStgInfoEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnlSMStg.MouseEnterOnChild
        ' Fires for any child of PnlSMStg. The sender is cast to Control, which throws if it is
        ' not one, and its name is mapped to an id for DispSMStgInfo.
        DispSMStgInfo(ConvertControlToDatId(DirectCast(sender, Control)))
    End Sub

    'MouseLeaveWithChild Event use to hide StgInfo
    Private Sub ClearPnlStgInfoEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnlSMStg.MouseLeaveOnChild
        'hide the StgInfo when the mouse leaves the controls.
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The match is on control Name strings, tested in order, so the first case with an equal name
    ''' wins. Goal labels return literal ids, and the environment radio buttons return the suffix
    ''' held in DfltPref.Glbl.eSufx. Any unmapped control yields String.Empty.
    ''' </summary>
    Private Function ConvertControlToDatId(ByRef control As Control) As String
        Select Case control.Name
            Case PnlSMStg.LblStgFabTol.Name
                'Fabrication Tolerance
                Return Dat.DatId.FabTol

            Case PnlSMStg.LblStgAsyTol.Name
                'Assemblies Tolerance
                Return Dat.DatId.AsyTol

            Case PnlSMStg.LblStgCRnd.Name
                'Corners To Round 
                Return Dat.DatId.Crnd

            Case PnlSMStg.LblStgXYRnd.Name
                'Lands Rounding
                Return Dat.DatId.XYrnd

            Case PnlSMStg.LblStgSMXpm.Name
                'Soldermask Gap
                Return Dat.DatId.SmaskX

            Case PnlSMStg.LblStgSMYpm.Name
                'Soldermask Gap
                Return Dat.DatId.SmaskY

            Case PnlSMStg.LblStgPMCal.Name
                'Calculate Pastemask Overlap?
                Return Dat.DatId.PmaskCal

            Case PnlSMStg.LblStgPMXpm.Name
                'Pastemask Overhang
                Return Dat.DatId.PmaskXu

            Case PnlSMStg.LblStgPMYpm.Name
                'Pastemask Overhang
                Return Dat.DatId.PmaskYu

            Case PnlSMStg.LblStgPMPct.Name
                'Pastemask Fraction
                Return Dat.DatId.Pmaskp

            Case PnlSMStg.LblStgPadShp.Name
                'Land Pattern Terminal Shape 
                Return Dat.DatId.PadShp

            ' Pad 1 shape, trim shape and land-on-assembly labels map straight to their Dat.DatId
            ' entries.
            Case PnlSMStg.LblStgPad1Shp.Name
                Return Dat.DatId.Pin1Shp

            Case PnlSMStg.LblStgPadTrmShp.Name
                Return Dat.DatId.TrimShp

            Case PnlSMStg.LblLandOnAsy.Name
                Return Dat.DatId.LndOnAsy

            Case PnlSMStg.LblStgCrnrRad.Name
                'Corners to Round Radius
                Return Dat.DatId.CrnrRad

            Case PnlSMStg.LblCYXGl.Name
                'Goal - Component Clearance
                Return Dat.DatId.CYX

            Case PnlSMStg.LblStgGoal1.Name
                'Courtyard Clearance Goal
                Return "gl1"

            Case PnlSMStg.LblStgGoal2.Name
                'Courtyard Clearance Goal
                Return "gl2"

            Case PnlSMStg.LblStgGoal3.Name
                'Courtyard Clearance Goal
                Return "gl3"

            ' Radio buttons return the environment suffix rather than a DatId, so the help for an
            ' environment is looked up by that suffix.
            Case PnlSMStg.RadBtnMost.Name
                Return DfltPref.Glbl.eSufx(SMEnvironment.Most)

            Case PnlSMStg.RadBtnNom.Name
                Return DfltPref.Glbl.eSufx(SMEnvironment.Nom)

            Case PnlSMStg.RadBtnLeast.Name
                Return DfltPref.Glbl.eSufx(SMEnvironment.Least)

            Case PnlSMStg.RadBtnUsrEnviron.Name
                Return DfltPref.Glbl.eSufx(SMEnvironment.User)

            Case Else
                ' An unmatched control returns an empty id, which is what DispSMStgInfo receives
                ' for it.
                Return String.Empty

        End Select
    End Function

#End Region
End Class
