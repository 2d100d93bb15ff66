' Builds the Calc form's input layout for header-style (SHdrComp) and USB components, and supplies
' helpers that each place one input panel. Every positioning helper takes a Point, moves its panel
' there, makes it visible and returns the point just below it, so chained calls stack panels down
' a column in call order. The generic helpers grow GrpBxGenericPins by each panel's height, and
' the header helpers grow PnlCompHdr the same way. The setup routines reset the shared TabIndx
' before each column, and each helper calls incTabIndex once per control in the order it visits
' them. Several helpers also set Check or Disp flags that later code on the form can read.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Calc
	Inherits System.Windows.Forms.Form

    ''''''''''''''''''''''''''
    'SHdrComp
    ''''''''''''''''''''''''''
    Private Sub SetupSHdrComp()
        ' The statistics page is taken out of the component data tabs before any layout, so this
        ' component type is edited without it.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Specific component user control panel
        PnlGenericComp.Visible = True

        'Component header fields
        ToolStripSeparator7.Visible = True
        ' Turns on the pin-selection, hide, cancel and restore-all commands in both the toolstrip
        ' drop-down and the context menu, each with its separators, so the two menus stay in step
        ' for this component type.
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIHide.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreAll.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIHideSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreAll.Visible = True

        ' The items are refilled rather than appended, so running setup again gives two entries,
        ' not four. Selecting index 0 means the combo never starts with no selection, and the
        ' mounting hole pattern spinner is limited to 0 through 5.
        CboBxGeneric1.Items.Clear()
        CboBxGeneric1.Items.AddRange(New Object() {My.Resources.RightAngle, My.Resources.Vertical})
        CboBxGeneric1.SelectedIndex = 0
        NumUDGenericMtgHolePatrn.Minimum = 0
        NumUDGenericMtgHolePatrn.Maximum = 5

        ' TabIndx starts at the data panel's index, so the data column's tab order begins just
        ' after that panel.
        TabIndx = PnlData.TabIndex

        ' Each call gets the point returned by the one before. ShowGeneric returns the body
        ' panel's location, and ShowGenericMtgChk places the mounting panel there and returns the
        ' point below it.
        pLoc = ShowGeneric()
        pLoc = ShowGenericMtgChk(pLoc)
        ' Leaves an 8 pixel gap between the mounting panel and the tools panel.
        pLoc.Y += 8
        ' ShowGenericTools does not return the point below itself. It returns the location of
        ' PnlGenericMtgPinPatrn, so the pin pattern panel is placed at that panel's spot.
        pLoc = ShowGenericTools(pLoc)
        ' From here on, each helper adds its panel height to GrpBxGenericPins, which
        ' ShowGenericTools has just reset to 26. With panels 30, 30, 60, 30, 30 and 30 high, the
        ' group box ends up 26 + 210 = 236.
        pLoc = ShowGenericPinPatrn(pLoc)
        pLoc = ShowGenericCbo1(pLoc, My.Resources.MountStyle)
        pLoc = ShowGenericPins(pLoc)
        ' PinCntName is the label for the total-pins panel; the same helper takes a different
        ' label wherever the count is entered by hand rather than calculated.
        pLoc = ShowGenericPinCnt(pLoc, PinCntName)
        pLoc = ShowGenericHole(pLoc)
        pLoc = ShowGenericHeight(pLoc)

        ' This is set before ShowGenericGrpBx runs, which is also after every panel has added its
        ' height to the pins group box.
        ToolStripBtnGenericPins.Checked = True

        ShowGenericGrpBx()
        Check.Generic = True

        ' The settings column restarts its tab numbering at the settings panel's index.
        TabIndx = PnlStgData.TabIndex

        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        pLoc = ShowPthOrigin(pLoc)
        pLoc = ShowPthDfltShp(pLoc)
        ' The pin-1 shape panel is added only when LblPinPatrnImage exists. Otherwise the corner
        ' radius panel takes the position the pin-1 shape panel would have had.
        If LblPinPatrnImage IsNot Nothing Then
            pLoc = ShowPthPin1Shp(pLoc)
        End If
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        ' ShowFabLvls takes no point, so it starts a new position and the point returned by
        ' ShowPthlndOnAsy is discarded.
        pLoc = ShowFabLvls()

        ' The third column, for naming, drafting and rules, numbers its tabs from the
        ' ChkBxStgHinName index.
        TabIndx = ChkBxStgHinName.TabIndex
        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ' The point returned by ShowRules is not used, because ShowGmin starts its own chain.
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)
        ' The land pattern output panels are laid out by SetupPthShdrOut. ShowLPDataButton is
        ' called both inside it and again here.
        SetupPthShdrOut()
        ShowLPDataButton()
    End Sub

    ''' <summary>
    ''' Lays out the land pattern result panels in one chain starting from ShowLP(False), then sets
    ''' Disp.d once they are in place.
    ''' </summary>
    Private Sub SetupPthShdrOut()

        ' The termination type box is fixed at 30 pixels high before the output panels are placed.
        TxtTermType.Height = 30

        pLoc = ShowLP(False)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        Disp.d = True

        ' ShowLPDataButton also runs here, so calling this routine on its own still shows the data
        ' button.
        ShowLPDataButton()
    End Sub

    ''''''''''''''''''''''''''
    'USBComp
    ''''''''''''''''''''''''''
    Private Sub SetupUSBComp()
        ' USB setup follows the same three-column pattern as SHdrComp. It leaves out the mounting
        ' check, pin pattern, pin grid and pin count panels, and it shows the body and mounting
        ' toolbar buttons instead of the pin-selection commands.
        ComponentDataTabControl.TabPages.Remove(StatisticsTab)

        'Universal component fields
        ToolStripSepGenericBody.Visible = True
        ToolStripBtnGenericBody.Visible = True

        ToolStripSepGenericMtg.Visible = True
        ToolStripBtnGenericMtg.Visible = True

        CboBxGeneric1.Items.Clear()
        ' The combo holds CompType enum values, not resource strings, so SelectedItem gives back a
        ' boxed enum, and the list shows each value's enum name.
        CboBxGeneric1.Items.AddRange(New Object() {Globals.CompType.USBA, Globals.CompType.USBB})
        CboBxGeneric1.SelectedIndex = 0
        ' Mounting hole pattern and mounting plate inputs are disabled for USB parts, not hidden.
        NumUDGenericMtgHolePatrn.Enabled = False
        ChkBxGenericMtgPlate.Enabled = False

        TabIndx = PnlData.TabIndex

        pLoc = ShowGeneric()
        ' ShowGenericTools follows ShowGeneric directly, so the tools panel keeps its own X at the
        ' body panel's Y, and the combo is then placed at the PnlGenericMtgPinPatrn location.
        pLoc = ShowGenericTools(pLoc)
        pLoc = ShowGenericCbo1(pLoc, My.Resources.BodyStyle)
        pLoc = ShowGenericHole(pLoc)
        pLoc = ShowGenericHeight(pLoc)

        ToolStripBtnGenericPins.Checked = True

        ShowGenericGrpBx()
        Check.Generic = True

        TabIndx = PnlStgData.TabIndex

        pLoc = ShowPthStgs()
        pLoc = ShowPthXYrnd(pLoc)
        pLoc = ShowPthSMPM(pLoc)
        ' Unlike SHdrComp, the default shape panel comes before the origin panel here, so the
        ' origin is stacked below it.
        pLoc = ShowPthDfltShp(pLoc)
        pLoc = ShowPthOrigin(pLoc)
        If LblPinPatrnImage IsNot Nothing Then
            pLoc = ShowPthPin1Shp(pLoc)
        End If
        pLoc = ShowPthCornerRad(pLoc)
        pLoc = ShowPthlndOnAsy(pLoc)
        pLoc = ShowFabLvls()

        TabIndx = ChkBxStgHinName.TabIndex

        pLoc = ShowHinName()
        pLoc = ShowDrafting(pLoc)
        ShowRules(pLoc)
        pLoc = ShowGmin()
        pLoc = ShowSilk2Pad(pLoc)

        ' The output panels are laid out inline here, in the same order as SetupPthShdrOut but
        ' without setting the TxtTermType height.
        pLoc = ShowLP(False)
        pLoc = ShowLPR1(pLoc)
        pLoc = ShowLPR2(pLoc)
        pLoc = ShowLPV1(pLoc)
        pLoc = ShowLPV2(pLoc)
        Disp.d = True

        ShowLPDataButton()
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''
    'UNIVERSAL COMPONENT FIELDS
    '''''''''''''''''''''''''''''''''''''''''''
    Private Function ShowGeneric() As System.Drawing.Point
        ' ShowGeneric moves nothing. It only returns the body panel's location as the start of the
        ' chain and shows the generic container.
        Dim pLoc As Point
        'Start at the body panel position
        pLoc.X = PnlGenericBody.Location.X
        pLoc.Y = PnlGenericBody.Location.Y
        PnlGenericComp.Visible = True
        Return pLoc
    End Function

    ''' <summary>
    ''' ShowGenericMtgChk sets no tab index and does not change the pins group box height, so it
    ''' only affects position.
    ''' </summary>
    Private Function ShowGenericMtgChk(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericMtg.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericMtg.Height
        PnlGenericMtg.Visible = True
        Return pLoc
    End Function

    ''' <summary>
    ''' ShowGenericKeyChk uses the same move-and-return pattern as the mounting check and likewise
    ''' leaves tab order and group heights alone.
    ''' </summary>
    Private Function ShowGenericKeyChk(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericKey.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericKey.Height
        PnlGenericKey.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericTools(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        Loc.X = PnlGenericTools.Location.X
        PnlGenericTools.Location = New Point(Loc.X, Loc.Y)
        ' The returned point is a fixed panel location, not the bottom of the tools panel, so the
        ' next panel lands where PnlGenericMtgPinPatrn sits whatever Loc was.
        pLoc.X = PnlGenericMtgPinPatrn.Location.X
        pLoc.Y = PnlGenericMtgPinPatrn.Location.Y

        'Re-order Tab containing components
        PnlGenericTools.TabIndex = incTabIndex()
        PnlGenericTools.Visible = True

        ToolStripGenericComp.TabIndex = incTabIndex()

        'Re-order groupboxes
        GrpBxGenericPins.TabIndex = incTabIndex()
        ' Resetting to 26 gives the baseline the later helpers add to. Without the reset, laying
        ' out again would keep adding panel heights onto the old total.
        GrpBxGenericPins.Height = 26
        ' The body, mounting and key group boxes share the pins group box's tab index. Their inner
        ' panels are numbered by hand from it, so if the pins group gets 12, then A to Ab get 13
        ' to 16, MA to Md get 13 to 17, and KA to Kd2 get 13 to 18.
        GrpBxGenericBody.TabIndex = GrpBxGenericPins.TabIndex

        'Re-order groupbox controls
        PnlGenericA.TabIndex = GrpBxGenericBody.TabIndex + 1
        ' These hand-set indexes do not go through incTabIndex.
        PnlGenericB.TabIndex = PnlGenericA.TabIndex + 1
        PnlGenericBa.TabIndex = PnlGenericB.TabIndex + 1
        PnlGenericAb.TabIndex = PnlGenericBa.TabIndex + 1

        GrpBxGenericMtg.TabIndex = GrpBxGenericPins.TabIndex
        PnlGenericMA.TabIndex = GrpBxGenericMtg.TabIndex + 1
        PnlGenericMB.TabIndex = PnlGenericMA.TabIndex + 1
        PnlGenericM1a.TabIndex = PnlGenericMB.TabIndex + 1
        PnlGenericM1b.TabIndex = PnlGenericM1a.TabIndex + 1
        PnlGenericMd.TabIndex = PnlGenericM1b.TabIndex + 1

        GrpBxGenericKey.TabIndex = GrpBxGenericPins.TabIndex
        PnlGenericKA.TabIndex = GrpBxGenericKey.TabIndex + 1
        PnlGenericKB.TabIndex = PnlGenericKA.TabIndex + 1
        PnlGenericK1a.TabIndex = PnlGenericKB.TabIndex + 1
        PnlGenericK1b.TabIndex = PnlGenericK1a.TabIndex + 1
        PnlGenericKd1.TabIndex = PnlGenericK1b.TabIndex + 1
        PnlGenericKd2.TabIndex = PnlGenericKd1.TabIndex + 1

        Return pLoc
    End Function

    Private Function ShowGenericPinPatrn(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericPinPatrn.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericPinPatrn.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericPinPatrn.Height
        'Set Tabindex
        PnlGenericPinPatrn.TabIndex = incTabIndex()
        NumUDGenericPinPatrn.TabIndex = incTabIndex()
        'Visible Pin pattern module
        PnlGenericPinPatrn.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericCbo1(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        ' The caller's label is applied before the panel is placed, so one panel serves whatever
        ' choice the combo offers for the component.
        LblGenericCbo1.Text = Label
        'Move control to first position (tidying)
        PnlGenericCbo1.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericCbo1.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericCbo1.Height
        'Set Tabindex
        PnlGenericCbo1.TabIndex = incTabIndex()
        CboBxGeneric1.TabIndex = incTabIndex()
        PnlGenericCbo1.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericCbo2(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        ' This combo follows the same place, grow, tab and show steps as the first one, and so do
        ' combos 3 and 4.
        LblGenericCbo2.Text = Label
        'Move control to first position (tidying)
        PnlGenericCbo2.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericCbo2.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericCbo2.Height
        'Set Tabindex
        PnlGenericCbo2.TabIndex = incTabIndex()
        CboBxGeneric2.TabIndex = incTabIndex()
        PnlGenericCbo2.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericCbo3(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        ' The third combo's label comes from the caller, like the others.
        LblGenericCbo3.Text = Label
        'Move control to first position (tidying)
        PnlGenericCbo3.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericCbo3.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericCbo3.Height
        'Set Tabindex
        PnlGenericCbo3.TabIndex = incTabIndex()
        CboBxGeneric3.TabIndex = incTabIndex()
        PnlGenericCbo3.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericCbo4(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        ' The fourth combo's label comes from the caller, like the others.
        LblGenericCbo4.Text = Label
        'Move control to first position (tidying)
        PnlGenericCbo4.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericCbo4.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericCbo4.Height
        'Set Tabindex
        PnlGenericCbo4.TabIndex = incTabIndex()
        CboBxGeneric4.TabIndex = incTabIndex()
        PnlGenericCbo4.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericPins(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericPins.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericPins.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericPins.Height

        'Re-order pin grid
        PnlGenericPins.TabIndex = incTabIndex()

        ' Tab order inside the pin grid runs pin number, row count, row pitch, position count,
        ' then position pitch.
        CboBxGenericPinNo.TabIndex = incTabIndex()
        TxtBxGenericRowCnt.TabIndex = incTabIndex()
        TxtBxGenericRowPitch.TabIndex = incTabIndex()
        TxtBxGenericPosCnt.TabIndex = incTabIndex()
        TxtBxGenericPosPitch.TabIndex = incTabIndex()
        PnlGenericPins.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericPinCnt(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        'Change label to switch between calculated pins/manually set pin count
        LblGenericTtlPins.Text = Label
        'Move control to first position (tidying)
        PnlGenericTtlPins.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericTtlPins.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericTtlPins.Height
        'Increment TabIndex
        PnlGenericTtlPins.TabIndex = incTabIndex()
        ' The only input tabbed inside the total-pins panel is the position offset box.
        TxtBxGenericPosOffset.TabIndex = incTabIndex()

        'Show panel containing querred pin total
        PnlGenericTtlPins.Visible = True
        Return pLoc
    End Function

    Private Function ShowGenericHole(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericd.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericd.Height
        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericd.Height
        'Increment TabIndex
        PnlGenericd.TabIndex = incTabIndex()
        ' The hole panel has one tabbed input, the hole size box.
        TxtBxGenericd.TabIndex = incTabIndex()

        'Show panel containing hole parameters
        PnlGenericd.Visible = True

        Return pLoc
    End Function

    Private Function ShowGenericHeight(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlGenericH.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlGenericH.Height

        'Increased pin groupbox height 
        GrpBxGenericPins.Height += PnlGenericH.Height
        'Increment TabIndex
        PnlGenericH.TabIndex = incTabIndex()

        ' The height panel likewise has one tabbed input, after its panel index.
        TxtBxGenericH.TabIndex = incTabIndex()
        'Show panel containing height parameter
        PnlGenericH.Visible = True

        Return pLoc
    End Function

    Private Function Show_GAPins(ByVal Loc As Point) As System.Drawing.Point
        ' Grid-array and header pins share one grid panel, so both names give identical layout.
        Return ShowGridPins(Loc)
    End Function

    Private Function ShowHdrPins(ByVal Loc As Point) As System.Drawing.Point
        Return ShowGridPins(Loc)
    End Function

    Private Function ShowGridPins(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        Pnl_GAPins.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + Pnl_GAPins.Height
        'Increased header panel height
        PnlCompHdr.Height += Pnl_GAPins.Height

        'Re-order pin grid
        Pnl_GAPins.TabIndex = incTabIndex()

        ' Tab order runs alpha option, row count, row pitch, column count, column pitch, then
        ' total pins.
        CboBx_GAAlpha.TabIndex = incTabIndex()
        TxtBx_GARowCnt.TabIndex = incTabIndex()
        TxtBx_GARowPitch.TabIndex = incTabIndex()
        TxtBx_GAColCnt.TabIndex = incTabIndex()
        TxtBx_GAColPitch.TabIndex = incTabIndex()
        TxtBx_GATtlPins.TabIndex = incTabIndex()
        Pnl_GAPins.Visible = True
        Return pLoc
    End Function

    'BGABall
    Private Function ShowBGABall(ByVal Loc As Point) As System.Drawing.Point
        ' BGA balls and LGA leads share PnlBGABall; only the nominal-size label differs.
        LblBGABallNom.Text = My.Resources.BallSizeNom

        Return ShowBall(Loc)
    End Function

    'LGALeadType
    Private Function ShowLGALead(ByVal Loc As Point) As System.Drawing.Point
        LblBGABallNom.Text = My.Resources.LeadSizeNom

        Return ShowBall(Loc)
    End Function

    Private Function ShowBall(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlBGABall.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlBGABall.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlBGABall.Height
        'Set Tabindex
        PnlBGABall.TabIndex = incTabIndex()
        TxtBxBGABall.TabIndex = incTabIndex()
        PnlBGABall.Visible = True
        ' This flag is set for both callers, including the LGA lead size.
        Check.BGABall = True
        Return pLoc
    End Function

    'LGALeadType
    Private Function ShowLGALeadType(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlLGALeadType.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlLGALeadType.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlLGALeadType.Height
        'Set Tabindex
        PnlLGALeadType.TabIndex = incTabIndex()
        CboBxLGALeadType.TabIndex = incTabIndex()
        PnlLGALeadType.Visible = True
        ' Check.LGALeadType records that the lead type combo has been laid out.
        Check.LGALeadType = True
        Return pLoc
    End Function

    'BGABallType
    Private Function ShowBGABallType(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlBGABallType.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlBGABallType.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlBGABallType.Height
        'Set Tabindex
        PnlBGABallType.TabIndex = incTabIndex()
        CboBxBallType.TabIndex = incTabIndex()
        PnlBGABallType.Visible = True
        ' Check.BGABallType records that the ball type combo has been laid out.
        Check.BGABallType = True
        Return pLoc
    End Function

    Private Function ShowPinPatrn(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point

        'Move control to first position (tidying)
        Pnl_GAPinPatrn.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + Pnl_GAPinPatrn.Height
        'Increased header panel height
        PnlCompHdr.Height += Pnl_GAPinPatrn.Height
        Pnl_GAPinPatrn.Visible = True
        Return pLoc
    End Function

    Private Function Show_GANotSrchOpt(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlHdrNotSrchOpt.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlHdrNotSrchOpt.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlHdrNotSrchOpt.Height
        PnlHdrNotSrchOpt.Visible = True
        Return pLoc
    End Function

    '''''''''''''''''''''''''''''''''''''''''''
    'GENERIC COMPONENT FIELDS
    '''''''''''''''''''''''''''''''''''''''''''

    Private Function ShowWire() As System.Drawing.Point
        ' ShowWire takes no point and moves nothing. pLoc is never assigned, so the return value
        ' is (0,0).
        Dim pLoc As Point
        'Increment all controls in containers
        PnlCompWire.TabIndex = incTabIndex()
        CboBxCompWireGa.TabIndex = incTabIndex()
        TxtBxCompWireDia.TabIndex = incTabIndex()

        PnlCompWire.Visible = True
        Check.Wire = True
        Return pLoc
    End Function

    ''' <summary>
    ''' Loc is ignored. The header is placed at Globals.pLoc and its height cleared to 0, which
    ''' starts the header chain.
    ''' </summary>
    Private Function ShowHdr(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlCompHdr.Location = New Point(Globals.pLoc.X, Globals.pLoc.Y)
        pLoc.X = Globals.pLoc.X
        ' The returned Y is 0, not the header's Y, so the first header panel is given Y 0.
        pLoc.Y = 0
        PnlCompHdr.Height = 0
        'Set Tabindex on tab reset
        PnlCompHdr.TabIndex = incTabIndex()
        PnlCompHdr.Visible = True
        Check.Hdr = True
        Return pLoc
    End Function

    Private Function ShowCbo1(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        LblCompCbo1.Text = Label
        ' The Check flag is set before layout, together with the label.
        Check.Cbo1 = True
        'Move control to first position (tidying)
        PnlCompCbo1.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlCompCbo1.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlCompCbo1.Height
        'Set Tabindex
        PnlCompCbo1.TabIndex = incTabIndex()
        CboBxComp1.TabIndex = incTabIndex()
        PnlCompCbo1.Visible = True
        Return pLoc
    End Function

    Private Function ShowCboA(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        LblCompCboA.Text = Label
        Check.CboA = True
        'Move control to first position (tidying)
        PnlCompCboA.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlCompCboA.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlCompCboA.Height
        'Set Tabindex
        PnlCompCboA.TabIndex = incTabIndex()
        CboBxCompA.TabIndex = incTabIndex()
        PnlCompCboA.Visible = True
        Return pLoc
    End Function

    Private Function ShowCboB(ByVal Loc As Point, ByVal Label As String) As System.Drawing.Point
        Dim pLoc As Point
        LblCompCboB.Text = Label
        Check.CboB = True
        'Move control to first position (tidying)
        PnlCompCboB.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlCompCboB.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlCompCboB.Height
        'Set Tabindex
        PnlCompCboB.TabIndex = incTabIndex()
        CboBxCompB.TabIndex = incTabIndex()
        PnlCompCboB.Visible = True
        Return pLoc
    End Function

    Private Function ShowFidChk(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        ChkBxFid.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + ChkBxFid.Height
        'Increased header panel height 
        PnlCompHdr.Height += ChkBxFid.Height
        ChkBxFid.Visible = True
        ' Fiducial settings are refreshed for both BGA and QFP whenever this checkbox is shown,
        ' whatever the current component.
        UpdateFiducialsWithGlobalsSettings(Globals.CompType.BGA)
        UpdateFiducialsWithGlobalsSettings(Globals.CompType.QFP)
        Return pLoc
    End Function

    Private Function ShowTabChk(ByVal Loc As Point) As System.Drawing.Point

        Dim pLoc As Point
        'Move control to first position (tidying)
        ChkBxTab.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + ChkBxTab.Height
        'Increased header panel height 
        PnlCompHdr.Height += ChkBxTab.Height
        ChkBxTab.Visible = True
        Return pLoc
    End Function

    Private Function ShowPBChk(ByVal Loc As Point) As System.Drawing.Point

        Dim pLoc As Point
        'Move control to first position (tidying)
        ChkBxPullBk.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + ChkBxPullBk.Height
        'Increased header panel height 
        PnlCompHdr.Height += ChkBxPullBk.Height
        'Visible Pullback Option
        ChkBxPullBk.Visible = True
        Return pLoc
    End Function

    Private Function ShowPAChk(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        ChkBxPolTab.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + ChkBxPolTab.Height
        'Increased header panel height 
        PnlCompHdr.Height += ChkBxPolTab.Height
        ChkBxPolTab.Visible = True
        Return pLoc
    End Function

    '''''''''''''''''''''''''''''''''''''''''''
    'GENERIC COMPONENT PARAMETER FIELDS
    '''''''''''''''''''''''''''''''''''''''''''

    'LGALeadPitch
    Private Function ShowPitch(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point

        'Move control to first position (tidying)
        PnlPitch.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlPitch.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlPitch.Height
        'Set Tabindex
        PnlPitch.TabIndex = incTabIndex()
        ' Panel first, then the pitch box.
        TxtBxPitch.TabIndex = incTabIndex()
        PnlPitch.Visible = True
        Check.Pitch = True
        Return pLoc
    End Function

    Private Function ShowPins(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point
        'Move control to first position (tidying)
        PnlPins.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlPins.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlPins.Height
        'Set Tabindex
        PnlPins.TabIndex = incTabIndex()
        ' The pins panel tabs to its single package pin count box.
        TxtBxPinPkg.TabIndex = incTabIndex()
        PnlPins.Visible = True
        Check.Pins = True
        Return pLoc
    End Function

    Private Function ShowABPins(ByVal Loc As Point) As System.Drawing.Point
        Dim pLoc As Point

        'Move control to first position (tidying)
        PnlABPins.Location = New Point(Loc.X, Loc.Y)
        pLoc.X = Loc.X
        pLoc.Y = Loc.Y + PnlABPins.Height
        'Increased header panel height 
        PnlCompHdr.Height += PnlABPins.Height
        'Set Tabindex
        PnlABPins.TabIndex = incTabIndex()
        ' A is tabbed before B, both after the panel itself.
        TxtBxPinsA.TabIndex = incTabIndex()
        TxtBxPinsB.TabIndex = incTabIndex()
        PnlABPins.Visible = True
        Check.ABPins = True
        Return pLoc

    End Function

End Class
