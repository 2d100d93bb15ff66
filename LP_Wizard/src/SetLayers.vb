''' <summary>
''' Keeps the global display-layer settings in Calc.DispLyrs, the grid spacing in Globals.GridSp and
''' a shared list of layer colors in step with the checkboxes, the grid text box and the color
''' buttons of this form. On load, the flag InhibitInp is raised while SetColors paints the buttons
''' and the checkboxes are set from the globals, so those programmatic changes don't write back or
''' raise events. After that, each checkbox handler writes its flag into Calc.DispLyrs and raises
''' LayerChanged. Each color button opens ColorDialog1 and hands a fixed list index to
''' UpdateDispCol, which stores the color and raises ColorChanged. The color list must come from the
''' second constructor and hold at least 25 entries, because SetColors reads up to index 24.
''' </summary>
Public Class SetLayers
    '================================================================================================
    Public Event LayerChanged()
    ''' <summary>
    ''' Raised only by UpdateDispCol, after the picked color has been written into the shared list.
    ''' </summary>
    Public Event ColorChanged()
    ''' <summary>
    ''' While True, every checkbox and grid text handler exits at once, so assignments made by the
    ''' form itself don't write back to the globals or raise LayerChanged.
    ''' </summary>
    Dim InhibitInp As Boolean

    ''' <summary>
    ''' Holds the caller's List object itself (a reference type), not a copy, so colors written by
    ''' UpdateDispCol are seen by whoever passed the list in; each layer uses a fixed index into it.
    ''' </summary>
    Private _layerColors As List(Of Drawing.Color)
    '================================================================================================
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    '================================================================================================
    Public Sub New(ByVal layerColors As List(Of Drawing.Color))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _layerColors = layerColors
    End Sub
    '================================================================================================
    Private Sub SetLayers_Load(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must be set before SetColors, because SetColors writes TxtBxGrid.Text and that fires
        ' TxtBxGrid_TextChanged, and before the checkbox assignments below, which fire their
        ' change handlers.
        InhibitInp = True
        ' Paints the buttons and fills the grid text first, so everything the form shows is
        ' current before the checkboxes are set.
        SetColors()

        'set the checkbox defaults based on the state of the global variables.  
        'These may have been set at startup or by the setup macro.
        ChkBxLyrPadT.Checked = Calc.DispLyrs.LandTop.IsOn
        ChkBxLyrPadIP.Checked = Calc.DispLyrs.LandInner.IsOn
        ChkBxLyrPadIAP.Checked = Calc.DispLyrs.InnerPlaneAntipad.IsOn
        ChkBxLyrPadITh.Checked = Calc.DispLyrs.InnerPlaneThermal.IsOn
        ChkBxLyrPadB.Checked = Calc.DispLyrs.LandBottom.IsOn

        ChkBxLyrSMT.Checked = Calc.DispLyrs.SolderMaskTop.IsOn
        ChkBxLyrSMB.Checked = Calc.DispLyrs.SolderMaskBottom.IsOn
        ChkBxLyrPMT.Checked = Calc.DispLyrs.PasteMaskTop.IsOn
        'In the case of silk and assembly both the layer and the text are set, 
        'so do the checkboxes here as threestate so we can see the status

        If Calc.DispLyrs.SilkscreenTop.IsOn And Calc.DispLyrs.SilkText Then
            ChkBxLyrSilkT.CheckState = CheckState.Checked
        ElseIf Calc.DispLyrs.SilkscreenTop.IsOn Then
            ChkBxLyrSilkT.CheckState = CheckState.Indeterminate
        Else
            ChkBxLyrSilkT.CheckState = CheckState.Unchecked
        End If

        ' Same three-state mapping as silkscreen, using AssemblyTop and AssyText.
        If Calc.DispLyrs.AssemblyTop.IsOn And Calc.DispLyrs.AssyText Then
            ChkBxLyrAsyT.CheckState = CheckState.Checked
        ElseIf Calc.DispLyrs.AssemblyTop.IsOn Then
            ChkBxLyrAsyT.CheckState = CheckState.Indeterminate
        Else
            ChkBxLyrAsyT.CheckState = CheckState.Unchecked
        End If
        ChkBxLyrAsyB.Checked = Calc.DispLyrs.AssemblyBottom.IsOn


        ' CheckBox.Checked reads True for both the Checked and Indeterminate states, and setting
        ' it to the value it already reads changes nothing. So this assignment leaves the
        ' three-state value chosen above as it is.
        ChkBxLyrAsyT.Checked = Calc.DispLyrs.AssemblyTop.IsOn

        ChkBxLyrCY.Checked = Calc.DispLyrs.CourtYard.IsOn
        ChkBxLyrKT.Checked = Calc.DispLyrs.KeepoutTop.IsOn
        ChkBxLyrKI.Checked = Calc.DispLyrs.KeepOutInner.IsOn
        ChkBxLyrKB.Checked = Calc.DispLyrs.KeepOutBottom.IsOn
        ChkBxLyrBdyOtl.Checked = Calc.DispLyrs.BodyOutline3D.IsOn
        ChkBxLyrComp.Checked = Calc.DispLyrs.Component.IsOn
        ChkBxLyrGoals.Checked = Calc.DispLyrs.Goals.IsOn

        ' Dimensions, PinNumbers and Grid are plain Boolean flags, not layer objects with IsOn and
        ' IsTop.
        ChkBxLyrDimens.Checked = Calc.DispLyrs.Dimensions
        ChkBxLyrPinNos.Checked = Calc.DispLyrs.PinNumbers
        ChkBxLyrGrid.Checked = Calc.DispLyrs.Grid
        ' From here on, user edits to the controls write through to the globals and raise
        ' LayerChanged.
        InhibitInp = False
    End Sub
    '================================================================================================
    Public Sub SetColors()
        ' Copies the color at each fixed index onto its button's BackColor; indices 8, 10 and 18
        ' are not shown on this form. The List indexer throws ArgumentOutOfRangeException if the
        ' list has fewer than 25 entries.
        Dim i As Integer
        i = 0 : BtnLyrDispPadT.BackColor = _layerColors(i)
        i = 1 : BtnLyrDispPadIP.BackColor = _layerColors(i)
        i = 2 : BtnLyrDispPadIAP.BackColor = _layerColors(i)
        i = 3 : BtnLyrDispPadITh.BackColor = _layerColors(i)
        i = 4 : BtnLyrDispPadB.BackColor = _layerColors(i)

        i = 5 : BtnLyrDispSMT.BackColor = _layerColors(i)
        i = 6 : BtnLyrDispSMB.BackColor = _layerColors(i)
        i = 7 : BtnLyrDispPMT.BackColor = _layerColors(i)

        i = 9 : BtnLyrDispSilkT.BackColor = _layerColors(i)

        i = 11 : BtnLyrDispAsyT.BackColor = _layerColors(i)
        i = 12 : BtnLyrDispAsyB.BackColor = _layerColors(i)

        i = 13 : BtnLyrDispCY.BackColor = _layerColors(i)
        i = 14 : BtnLyrDisp3D.BackColor = _layerColors(i)

        i = 15 : BtnLyrDispKT.BackColor = _layerColors(i)
        i = 16 : BtnLyrDispKI.BackColor = _layerColors(i)
        i = 17 : BtnLyrDispKB.BackColor = _layerColors(i)

        i = 19 : BtnLyrDispBG.BackColor = _layerColors(i)
        i = 20 : BtnLyrDispHiLt.BackColor = _layerColors(i)

        i = 21 : BtnLyrDispComp.BackColor = _layerColors(i)
        i = 22 : BtnLyrDispGoal.BackColor = _layerColors(i)
        i = 23 : BtnLyrDispDimens.BackColor = _layerColors(i)
        i = 24 : BtnLyrDispPinNo.BackColor = _layerColors(i)

        ' Shows the stored spacing in the document's current unit; this is the reverse of the
        ' CurUnit_str_2_mm_n conversion in TxtBxGrid_TextChanged. When SetColors is called from
        ' outside Load, InhibitInp is False, so this assignment also runs TxtBxGrid_TextChanged,
        ' which converts the text back and raises LayerChanged.
        TxtBxGrid.Text = Utilities.mm_n_2CurUnit_str(Globals.GridSp, Globals.ThisDoc.Unit)

    End Sub

    ''' <summary>
    ''' Most two-state handlers follow the same pattern: leave if inhibited, copy the box state into
    ''' the layer's IsOn, clear IsTop when the layer goes off, then raise LayerChanged.
    ''' </summary>
    Private Sub ChkBxLyrPadT_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrPadT.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.LandTop.IsOn = ChkBxLyrPadT.Checked
        ' Turning a layer off also clears its IsTop flag, so a hidden layer is never left marked
        ' as top. Turning it on leaves IsTop as it was.
        If Calc.DispLyrs.LandTop.IsOn = False Then Calc.DispLyrs.LandTop.IsTop = False
        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrPadIP_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles ChkBxLyrPadIP.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.LandInner.IsOn = ChkBxLyrPadIP.Checked
        If Calc.DispLyrs.LandInner.IsOn = False Then Calc.DispLyrs.LandInner.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrPadIAP_CheckedChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ChkBxLyrPadIAP.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.InnerPlaneAntipad.IsOn = ChkBxLyrPadIAP.Checked
        If Calc.DispLyrs.InnerPlaneAntipad.IsOn = False Then Calc.DispLyrs.InnerPlaneAntipad.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrPadITh_CheckedChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ChkBxLyrPadITh.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.InnerPlaneThermal.IsOn = ChkBxLyrPadITh.Checked
        If Calc.DispLyrs.InnerPlaneThermal.IsOn = False Then Calc.DispLyrs.InnerPlaneThermal.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrPadB_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrPadB.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.LandBottom.IsOn = ChkBxLyrPadB.Checked
        If Calc.DispLyrs.LandBottom.IsOn = False Then Calc.DispLyrs.LandBottom.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrSMT_CheckedChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles ChkBxLyrSMT.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.SolderMaskTop.IsOn = ChkBxLyrSMT.Checked
        If Calc.DispLyrs.SolderMaskTop.IsOn = False Then Calc.DispLyrs.SolderMaskTop.IsTop = False

        RaiseEvent LayerChanged()
    End Sub
    ''' <summary>
    ''' Same pattern as the pad handlers, for the bottom solder mask.
    ''' </summary>
    Private Sub ChkBxLyrSMB_CheckedChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles ChkBxLyrSMB.CheckedChanged
        If InhibitInp Then Exit Sub

        Calc.DispLyrs.SolderMaskBottom.IsOn = ChkBxLyrSMB.Checked
        If Calc.DispLyrs.SolderMaskBottom.IsOn = False Then Calc.DispLyrs.SolderMaskBottom.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    Private Sub ChkBxLyrPMT_CheckedChanged(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles ChkBxLyrPMT.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.PasteMaskTop.IsOn = ChkBxLyrPMT.Checked
        If Calc.DispLyrs.PasteMaskTop.IsOn = False Then Calc.DispLyrs.PasteMaskTop.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    ''' <summary>
    ''' Wired to CheckStateChanged rather than CheckedChanged, because going between Checked and
    ''' Indeterminate doesn't change the Boolean Checked value, so CheckedChanged would not fire for
    ''' that step.
    ''' </summary>
    Private Sub ChkBxLyrSilkT_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles ChkBxLyrSilkT.CheckStateChanged
        If InhibitInp Then Exit Sub
        ' Reverse of the mapping in SetLayers_Load: Checked turns both layer and text on,
        ' Indeterminate turns the layer on and the text off, and Unchecked turns both off.
        If ChkBxLyrSilkT.CheckState = CheckState.Checked Then
            Calc.DispLyrs.SilkscreenTop.IsOn = True
            Calc.DispLyrs.SilkText = True
        ElseIf ChkBxLyrSilkT.CheckState = CheckState.Indeterminate Then
            Calc.DispLyrs.SilkscreenTop.IsOn = True
            Calc.DispLyrs.SilkText = False
        Else
            Calc.DispLyrs.SilkscreenTop.IsOn = False
            Calc.DispLyrs.SilkText = False
        End If

        RaiseEvent LayerChanged()
    End Sub
    ''' <summary>
    ''' Three-state handler for top assembly, with the same mapping as silkscreen but on AssemblyTop
    ''' and AssyText.
    ''' </summary>
    Private Sub ChkBxLyrAsyT_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrAsyT.CheckStateChanged
        If InhibitInp Then Exit Sub
        If ChkBxLyrAsyT.CheckState = CheckState.Checked Then
            Calc.DispLyrs.AssemblyTop.IsOn = True
            Calc.DispLyrs.AssyText = True
        ElseIf ChkBxLyrAsyT.CheckState = CheckState.Indeterminate Then
            Calc.DispLyrs.AssemblyTop.IsOn = True
            Calc.DispLyrs.AssyText = False
        Else
            Calc.DispLyrs.AssemblyTop.IsOn = False
            Calc.DispLyrs.AssyText = False
        End If
        RaiseEvent LayerChanged()
    End Sub

    ''' <summary>
    ''' Unlike the pad, mask, courtyard and component handlers, this one leaves IsTop untouched when
    ''' the layer is turned off.
    ''' </summary>
    Private Sub ChkBxLyrAsyB_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrAsyB.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.AssemblyBottom.IsOn = ChkBxLyrAsyB.Checked

        RaiseEvent LayerChanged()
    End Sub
    ''' <summary>
    ''' Standard pattern: IsTop is cleared when the courtyard layer is turned off.
    ''' </summary>
    Private Sub ChkBxLyrCY_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles ChkBxLyrCY.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.CourtYard.IsOn = ChkBxLyrCY.Checked
        If Calc.DispLyrs.CourtYard.IsOn = False Then Calc.DispLyrs.CourtYard.IsTop = False

        RaiseEvent LayerChanged()
    End Sub
    ''' <summary>
    ''' Standard pattern for the 3D body outline layer, clearing IsTop when it goes off.
    ''' </summary>
    Private Sub ChkBxLyrBdyOtl_CheckedChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ChkBxLyrBdyOtl.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.BodyOutline3D.IsOn = ChkBxLyrBdyOtl.Checked
        If Calc.DispLyrs.BodyOutline3D.IsOn = False Then Calc.DispLyrs.BodyOutline3D.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    ''' <summary>
    ''' Like the bottom assembly handler, the three keepout handlers only copy IsOn and don't touch
    ''' IsTop.
    ''' </summary>
    Private Sub ChkBxLyrKT_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles ChkBxLyrKT.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.KeepoutTop.IsOn = ChkBxLyrKT.Checked

        RaiseEvent LayerChanged()
    End Sub
    Private Sub ChkBxLyrKI_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles ChkBxLyrKI.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.KeepOutInner.IsOn = ChkBxLyrKI.Checked

        RaiseEvent LayerChanged()
    End Sub
    Private Sub ChkBxLyrKB_CheckedChanged(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles ChkBxLyrKB.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.KeepOutBottom.IsOn = ChkBxLyrKB.Checked

        RaiseEvent LayerChanged()
    End Sub

    ''' <summary>
    ''' Standard pattern for the component layer, clearing IsTop when it goes off.
    ''' </summary>
    Private Sub ChkBxLyrComp_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrComp.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.Component.IsOn = ChkBxLyrComp.Checked
        If Calc.DispLyrs.Component.IsOn = False Then Calc.DispLyrs.Component.IsTop = False

        RaiseEvent LayerChanged()
    End Sub
    ''' <summary>
    ''' Standard pattern for the goals layer, clearing IsTop when it goes off.
    ''' </summary>
    Private Sub ChkBxLyrGoals_CheckedChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles ChkBxLyrGoals.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.Goals.IsOn = ChkBxLyrGoals.Checked
        If Calc.DispLyrs.Goals.IsOn = False Then Calc.DispLyrs.Goals.IsTop = False

        RaiseEvent LayerChanged()
    End Sub

    ''' <summary>
    ''' The Boolean flags Dimensions, PinNumbers and Grid are copied straight from their boxes,
    ''' since they have no IsTop to clear.
    ''' </summary>
    Private Sub ChkBxLyrDimens_CheckedChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ChkBxLyrDimens.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.Dimensions = ChkBxLyrDimens.Checked

        RaiseEvent LayerChanged()
    End Sub
    Private Sub ChkBxLyrPinNos_CheckedChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ChkBxLyrPinNos.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.PinNumbers = ChkBxLyrPinNos.Checked

        RaiseEvent LayerChanged()
    End Sub
    Private Sub ChkBxLyrGrid_CheckedChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ChkBxLyrGrid.CheckedChanged
        If InhibitInp Then Exit Sub
        Calc.DispLyrs.Grid = ChkBxLyrGrid.Checked

        RaiseEvent LayerChanged()

    End Sub
    '=================================================================================================
    Private Sub TxtBxGrid_TextChanged(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles TxtBxGrid.TextChanged
        ' Runs on every keystroke. Only text that IsNumeric accepts is converted to GridSp and
        ' announced. Text such as "" or "abc" leaves GridSp and the display as they were, while
        ' zero or negative numbers pass this check.
        If InhibitInp Then Exit Sub
        If IsNumeric(TxtBxGrid.Text) Then
            ' The typed value is read in the document's unit and converted for storage, so GridSp
            ' stays in the unit that SetColors and TxtBxGrid_Leave convert from.
            Globals.GridSp = Utilities.CurUnit_str_2_mm_n(TxtBxGrid.Text, Globals.ThisDoc.Unit)
            RaiseEvent LayerChanged()
        End If
    End Sub
    '=================================================================================================
    Private Sub TxtBxGrid_Leave(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles TxtBxGrid.Leave
        ' When focus leaves, numeric text is rewritten from the stored GridSp in the standard
        ' format; non-numeric text stays as typed. Since InhibitInp is False here, the rewrite
        ' fires TextChanged again, which reconverts the text and raises LayerChanged.
        If IsNumeric(TxtBxGrid.Text) Then TxtBxGrid.Text = Utilities.mm_n_2CurUnit_str(Globals.GridSp, _
                                                                                      Globals.ThisDoc.Unit)
    End Sub
    '=================================================================================================
    'Display layer colours
    Private Sub BtnLyrDispPadT_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispPadT.Click
        ' Each color button handler seeds the dialog with the button's current color, so the
        ' dialog opens on it. Any result other than Cancel is accepted: the button is repainted
        ' and UpdateDispCol is given that layer's fixed index, the same index SetColors reads.
        ColorDialog1.Color = BtnLyrDispPadT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispPadT.BackColor = ColorDialog1.Color
            UpdateDispCol(0)
        End If
    End Sub
    Private Sub BtnLyrDispPadI_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispPadIP.Click
        ' Index 1 matches BtnLyrDispPadIP in SetColors.
        ColorDialog1.Color = BtnLyrDispPadIP.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispPadIP.BackColor = ColorDialog1.Color
            UpdateDispCol(1)
        End If
    End Sub
    Private Sub BtnLyrDispPadB_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispPadB.Click
        ' Index 4 matches BtnLyrDispPadB in SetColors.
        ColorDialog1.Color = BtnLyrDispPadB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispPadB.BackColor = ColorDialog1.Color
            UpdateDispCol(4)
        End If
    End Sub
    Private Sub BtnLyrDispSMT_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles BtnLyrDispSMT.Click
        ColorDialog1.Color = BtnLyrDispSMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispSMT.BackColor = ColorDialog1.Color
            UpdateDispCol(5)
        End If
    End Sub
    Private Sub BtnLyrDispSMB_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles BtnLyrDispSMB.Click
        ColorDialog1.Color = BtnLyrDispSMB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispSMB.BackColor = ColorDialog1.Color
            UpdateDispCol(6)
        End If
    End Sub
    Private Sub BtnLyrDispPMT_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles BtnLyrDispPMT.Click
        ColorDialog1.Color = BtnLyrDispPMT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispPMT.BackColor = ColorDialog1.Color
            UpdateDispCol(7)
        End If
    End Sub
    Private Sub BtnLyrDispSilkT_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles BtnLyrDispSilkT.Click
        ' Index 9 is the silkscreen slot read by SetColors.
        ColorDialog1.Color = BtnLyrDispSilkT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispSilkT.BackColor = ColorDialog1.Color
            UpdateDispCol(9)
        End If
    End Sub

    Private Sub BtnLyrDispAsyT_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispAsyT.Click
        ' Index 11 is the top assembly slot read by SetColors.
        ColorDialog1.Color = BtnLyrDispAsyT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispAsyT.BackColor = ColorDialog1.Color
            UpdateDispCol(11)
        End If
    End Sub
    Private Sub BtnLyrDispAsyBot_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles BtnLyrDispAsyB.Click
        ColorDialog1.Color = BtnLyrDispAsyB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispAsyB.BackColor = ColorDialog1.Color
            UpdateDispCol(12)
        End If
    End Sub
    Private Sub BtnLyrDispCY_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDispCY.Click
        ColorDialog1.Color = BtnLyrDispCY.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispCY.BackColor = ColorDialog1.Color
            UpdateDispCol(13)
        End If
    End Sub
    Private Sub BtnLyrDisp3D_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDisp3D.Click
        ColorDialog1.Color = BtnLyrDisp3D.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDisp3D.BackColor = ColorDialog1.Color
            UpdateDispCol(14)
        End If
    End Sub
    Private Sub BtnLyrDispKT_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDispKT.Click
        ColorDialog1.Color = BtnLyrDispKT.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispKT.BackColor = ColorDialog1.Color
            UpdateDispCol(15)
        End If
    End Sub
    Private Sub BtnLyrDispKI_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDispKI.Click
        ColorDialog1.Color = BtnLyrDispKI.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispKI.BackColor = ColorDialog1.Color
            UpdateDispCol(16)
        End If
    End Sub
    Private Sub BtnLyrDispKB_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDispKB.Click
        ColorDialog1.Color = BtnLyrDispKB.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispKB.BackColor = ColorDialog1.Color
            UpdateDispCol(17)
        End If
    End Sub

    Private Sub BtnLyrDispBG_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles BtnLyrDispBG.Click
        ' Index 19 matches BtnLyrDispBG in SetColors. Like index 20 for BtnLyrDispHiLt, it has no
        ' layer checkbox on this form and only holds a color.
        ColorDialog1.Color = BtnLyrDispBG.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispBG.BackColor = ColorDialog1.Color
            UpdateDispCol(19)
        End If
    End Sub

    Private Sub BtnLyrDispHiLt_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispHiLt.Click
        ColorDialog1.Color = BtnLyrDispHiLt.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispHiLt.BackColor = ColorDialog1.Color
            UpdateDispCol(20)
        End If
    End Sub
    Private Sub BtnLyrDispComp_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispComp.Click
        ColorDialog1.Color = BtnLyrDispComp.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispComp.BackColor = ColorDialog1.Color
            UpdateDispCol(21)
        End If
    End Sub

    Private Sub BtnLyrDispGoal_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles BtnLyrDispGoal.Click
        ColorDialog1.Color = BtnLyrDispGoal.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispGoal.BackColor = ColorDialog1.Color
            UpdateDispCol(22)
        End If
    End Sub

    Private Sub BtnLyrDispDimens_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles BtnLyrDispDimens.Click
        ColorDialog1.Color = BtnLyrDispDimens.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispDimens.BackColor = ColorDialog1.Color
            UpdateDispCol(23)
        End If
    End Sub
    Private Sub BtnLyrDispPinNo_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles BtnLyrDispPinNo.Click
        ColorDialog1.Color = BtnLyrDispPinNo.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            BtnLyrDispPinNo.BackColor = ColorDialog1.Color
            UpdateDispCol(24)
        End If
    End Sub

    ''' <summary>
    ''' Writes the dialog's color into the shared list at index i, which must be below the list's
    ''' Count, then notifies listeners. Rebuilding the color with Color.FromArgb from its A, R, G
    ''' and B parts stores a plain ARGB value, even when the dialog returned a named or system
    ''' color.
    ''' </summary>
    Private Sub UpdateDispCol(ByVal i As Integer)
        _layerColors(i) = Color.FromArgb(ColorDialog1.Color.A, _
                                         ColorDialog1.Color.R, _
                                         ColorDialog1.Color.G, _
                                         ColorDialog1.Color.B)
        ' Raised only after the list entry has been replaced, so a handler that reads _layerColors
        ' through its own reference sees the new color.
        RaiseEvent ColorChanged()
    End Sub
End Class
