#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.ComponentModel.Design
#End Region

Partial Public Class Calc
    Inherits System.Windows.Forms.Form
#Region " 2D Documents "

#Region " Diode "

#End Region

#Region " Gull Wing "

#Region " Gull Wing Setup "

    ''' <summary>
    ''' Lays out a grid array screen: alternate input choices first, then component fields and
    ''' settings, then outputs.
    ''' </summary>
    Private Sub Setup_GA()

        'Change the input labels and combo boxes
        'Set up the Alternate Input combo box
        Lbl_GAAlpha.Text = My.Resources.Alphanumeric

        'With Low Profile, pin alphanumeric is only rows and columns
        CboBx_GAAlpha.Items.Clear()
        ' Index 0 is rows and index 1 is columns.
        CboBx_GAAlpha.Items.AddRange(New Object() {My.Resources.Rows, My.Resources.Columns})


        'Register Setup
        Setup_GAComp()
        PnlStgBGA.Visible = True
        ' Setup_GAComp has already called Setup_GAOut at its end, so the output layout runs a
        ' second time here.
        Setup_GAOut()

    End Sub

    ''' <summary>
    ''' Builds the grid array input panel for BGA, CGA and the other lead types, then the
    ''' registration settings. Both depend on CalcType and AltInpIndx.
    ''' </summary>
    Private Sub Setup_GAComp()

        '-----Display Defined Pads If Calc Limited To Defined Pads-----
        'Panel for displaying the currently selected body
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMIDel.Visible = True
        ToolStripMICancel.Visible = True
        ToolStripModSep2.Visible = True
        ToolStripMIRestoreSel.Visible = True
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMIDelSel.Visible = True
        CntxtMICancelSel.Visible = True
        CntxtViewSep6.Visible = True
        CntxtMIRestoreSel.Visible = True

        Utilities.TabIndx = PnlData.TabIndex      'First control on data input panel

        'Register alternate inputs are limited to length and maximum length
        AltInpMax = 1

        'Display controls sequentially beginning in the upper left corner
        pLoc.X = 0
        pLoc.Y = 0

        ' Each Show call starts at pLoc and returns the position the next one uses. Reordering
        ' these calls reorders the controls on screen.
        pLoc = ShowAltIn(pLoc)
        pLoc = ShowHdr(pLoc)

        'Component 1
        'Device Type Check
        If CalcType = CompType.BGA Then
            ' The fiducial check box is shown only for BGA and is hidden for every other grid
            ' type.
            pLoc = ShowFidChk(pLoc)
        Else
            ChkBxFid.Visible = False
        End If

        'Tab Input Check
        ChkBxTab.Checked = False

        'All other inputs
        pLoc.X = Pnl_GAPins.Location.X
        ' The same 4 pixel gap is added to the header panel's height. The body fields are later
        ' placed from that panel's bottom edge, so they keep the gap too.
        pLoc.Y += 4
        PnlCompHdr.Height += 4
        'Pins
        pLoc = Show_GAPins(pLoc)


        'Device Type
        Select Case CalcType

            Case CompType.BGA
                pLoc = ShowBGABall(pLoc)
                pLoc = ShowBGABallType(pLoc)

                'Tab Width
                If ChkBxTab.Checked Then
                    'Tab Input Check: True
                    pLoc = ShowTabChk(pLoc)
                Else
                    'Tab Input Check: False
                    ChkBxTab.Visible = False
                    ' Check.Tab always ends False in this method, because ChkBxTab is cleared
                    ' before the layout starts.
                    Check.Tab = False
                End If

            Case Else
                ' Every type other than BGA, including CGA, gets lead fields instead of ball
                ' fields.
                pLoc = ShowLGALead(pLoc)
                pLoc = ShowLGALeadType(pLoc)
        End Select

        'Adjust spacing and coordinate system it takes over/under grid nomenclature
        Show_GANotSrchOpt(pLoc)


        'Adjust the poisiton of the alternate data location to the bottom of the pins panel
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        'Body

        Select Case AltInpIndx

            ' With AltInpMax = 1 only 0 and 1 are expected. Any other index matches neither case
            ' and lays out no body fields.
            Case 0
                '*******MinMax*******

                pLoc.X = PnlMinMax.Location.X
                PnlNomTol.Visible = False

                'Body Width

                pLoc = ShowMinMax(pLoc)

                '-----Tab----------Optional
                '-----Tab Controls-----
                If ChkBxTab.Checked Then
                    'Tab Input Check: True
                    pLoc = ShowTabTW(pLoc)
                Else
                    'Tab Input Check: False
                    PnlTab.Visible = False
                    Check.Tab = False
                End If

                '-----Lead-----
                pLoc = ShowA(pLoc)

                '-----Lead wdith-----
                pLoc = ShowB(pLoc)

                '-----Max Height-----
                pLoc = ShowH1(pLoc)


                'SPECIAL CASE - GullWing CGA
                If CalcType = CompType.CGA Then
                    'CGA with end
                    pLoc = ShowK(pLoc, False)
                End If

                ' In the min/max layout the search option label is shown only for BGA. The nominal
                ' layout shows it for every type.
                If CalcType = CompType.BGA Then
                    Lbl_GAsrchOpt.Visible = True
                Else
                    Lbl_GAsrchOpt.Visible = False
                End If


            Case 1
                '*******Nominal*******
                pLoc.X = PnlNomTol.Location.X
                PnlMinMax.Visible = False

                pLoc = ShowNomTol(pLoc)

                '-----Tab---Nominal--------Optional
                '-----Tab Controls-----
                If ChkBxTab.Checked Then

                    'Tab Input Check: True
                    pLoc = ShowTabTWnomtol(pLoc)
                Else
                    'Tab Input Check: False
                    PnlTabNomTol.Visible = False
                    Check.Tab = False
                End If

                '-----Lead-----
                pLoc = ShowAnomtol(pLoc)

                '-----Lead wdith-----
                pLoc = ShowBnomtol(pLoc)

                '-----Max Height-----
                pLoc = ShowH1nomtol(pLoc)


                'CGA with end
                If CalcType = CompType.CGA Then
                    'CGA with end
                    pLoc = ShowKnomtol(pLoc, False)
                End If

                ' Shown for every grid type here, unlike the min/max branch.
                Lbl_GAsrchOpt.Visible = True
        End Select

    

        Setup_GAOut()  'Adjust output grid

        '-------Registration----------

        PnlStgBGA.Visible = True


        'Tab Index
        Me.TabIndex = ChkBxStgHinName.TabIndex


        'All other inputs
        pLoc = ShowHinName()

        'Drafting
        pLoc = ShowDrafting(pLoc)

        'Rules
        ShowRules(pLoc)

        'Letter Max G
        pLoc = ShowGmin()

        If ChkBxTab.Checked Then
            pLoc = ShowGtmin(pLoc)
        End If

        'Silk to Pad 
        pLoc = ShowSilk2Pad(pLoc)

        'Restrict Keep-in Web zone
        pLoc = ShowWeb(pLoc)


        'Set the focus on the first available input control
        If Me.PanelTop.Height = 0 Then
            ' Focus is moved only while PanelTop is collapsed to zero height.
            Me.TxtBx_GARowCnt.Select()
        End If

        ' Both branches set ReadOnly because these text boxes are shared across types. Otherwise
        ' switching away from CGA would leave them locked.
        If CalcType = CompType.CGA Then
            TxtBx_GAAdjPct.ReadOnly = True
            TxtBx_GALndVarM.ReadOnly = True
        Else
            TxtBx_GAAdjPct.ReadOnly = False
            TxtBx_GALndVarM.ReadOnly = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid array output panel. ShowStat_GA changes the labels for grid array and CGA
    ''' types.
    ''' </summary>
    Private Sub Setup_GAOut()

        ShowStatGoals()
        ShowStat_GA()  'Adjust for GA and CGA Labels

        'Space beneath the optimization process box
        pLoc = ShowStatSpace()


        'Optimization process files output
        pLoc = ShowStatGx(pLoc)


        'LP Label
        pLoc = ShowLP(False)

        'LP Comments
        pLoc = ShowLPX(pLoc)

        'Component Type Silkscreen Line 1
        pLoc = ShowLPC1(pLoc)

        'Component Type Silkscreen Line 2 hide
        pLoc = ShowLPC2(pLoc)

        'Vendor Output 1 Label
        pLoc = ShowLPV1(pLoc)   

        'Vendor Output 2 
        pLoc = ShowLPV2(pLoc)

        'Revision Output 1 Label
        pLoc = ShowLPR1(pLoc)

        'Revision Output 2
        pLoc = ShowLPR2(pLoc)

        'Data Sheet push button
        ShowLPDataButton()

    End Sub

#End Region

#End Region

#Region " CAE - Xtra-Low Profile "

    ''' <summary>
    ''' The three steps run in this order. Each of the first two resets pLoc to the top left before
    ''' placing its own controls.
    ''' </summary>
    Private Sub SetupCAE_XTL()

        SetupCAE_XTLComp()
        SetupCAE_XTLStg()
        SetupCAE_XTLOut()

    End Sub

    ''' <summary>
    ''' Lays out the XTL data fields for AltInpIndx 0 to 5 and sets the Check flags to match.
    ''' </summary>
    Private Sub SetupCAE_XTLComp()

        Utilities.TabIndx = PnlData.TabIndex      'First control on data input panel

        ' Indexes 0 to 2 use min/max fields and 3 to 5 their nominal/tolerance forms, in the same
        ' order: L1+T1, S1+T1, then L1+S1. For example, index 4 is the nominal form of index 1.
        AltInpMax = 5   'Register alternate inputs options

        'Display controls sequentially beginning in the upper left corner
        pLoc.X = 0
        pLoc.Y = 0

        'Hide the label and button that launches the settings dialog box
        pLoc = ShowAltIn(pLoc)


        ' Indexes 0, 1 and 2 are min/max. Everything from 3 up goes to the nominal/tolerance
        ' branch.
        If AltInpIndx < 3 Then

            PnlNomTol.Visible = False
            pLoc = ShowMinMax(pLoc)

            Select Case AltInpIndx

                Case 0
                    '-----Left------
                    pLoc = ShowL(pLoc)

                    '-----Lead span-----
                    PnlS1.Visible = False

                    '-----Lead Thickness-----
                    pLoc = ShowT(pLoc)

                    'Register Settings: always calculate L1 (not S1) and T1
                    Check.L1 = True
                    ' Each case registers exactly two of L1, S1 and T1, the same two whose fields
                    ' are shown. Keep the flags in step with the visible panels.
                    Check.S1 = False
                    Check.T1 = True

                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxL1min.Select()
                    End If

                Case 1
                    '-----Right------
                    PnlL1.Visible = False

                    '-----Lead span-----
                    pLoc = ShowS(pLoc)

                    '-----Lead Thickness-----
                    'register T1 also
                    pLoc = ShowT(pLoc)

                    'Register Settings: always calculate S1 (not L1) and T1
                    Check.L1 = False
                    Check.S1 = True
                    Check.T1 = True

                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxS1min.Select()
                    End If

                Case 2

                    '-----Left------
                    pLoc = ShowL(pLoc)

                    '-----Lead span-----
                    pLoc = ShowS(pLoc)

                    '-----Lead Thickness-----
                    PnlT1.Visible = False

                    ' L1 and S1 are both registered here and T1 is not, matching the fields shown.
                    Check.L1 = True   'Register L1 (not S1)
                    Check.S1 = True   'Register S1
                    Check.T1 = False  'Do not register T1

                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxL1min.Select()
                    End If

            End Select


            '-----Body------
            pLoc = ShowW(pLoc)

            '-----Pad width------
            Select Case CalcType
                'Row A/B Dimensions ----CAE----
                Case CompType.CAE
                    'CAE with end

                    pLoc = ShowAB(pLoc)


                Case Else
                    'All other 
                    '-----Row A Length------
                    pLoc = ShowA(pLoc)
                    '-----Row B Length------
                    pLoc = ShowB(pLoc)

            End Select

            '-----Max body height---ZD-----
            ShowH1(pLoc)
        Else


            PnlMinMax.Visible = False
            pLoc = ShowNomTol(pLoc)
            ' An index above 5 matches no case here, so the Check flags keep whatever values they
            ' held before.
            Select Case AltInpIndx

                Case 3
                    pLoc = ShowLnomtol(pLoc)

                    PnlS1NomTol.Visible = False


                    pLoc = ShowTnomtol(pLoc)

                    'Register Settings: always calculate L1 (not S1) and T1
                    Check.L1 = True
                    Check.S1 = False
                    Check.T1 = True

                    'Tab 
                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxL1NomTol.Select()
                    End If

                Case 4
                    PnlL1NomTol.Visible = False

                    '-----Lead span-----
                    pLoc = ShowSnomtol(pLoc)


                    '-----Lead Thickness-----
                    'register T1 also
                    pLoc = ShowTnomtol(pLoc)


                    Check.L1 = False  'Do not calculate L1 
                    Check.S1 = True   'Register S1
                    Check.T1 = True   'Register T1

                    'Tab 
                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxS1NomTol.Select()
                    End If
                Case 5
                    pLoc = ShowLnomtol(pLoc)
                    pLoc = ShowSnomtol(pLoc)


                    ' L1 and S1 are both registered and T1 is not, the nominal form of index 2.
                    Check.L1 = True   'Register L1 (not S1)
                    Check.S1 = True   'Register S1
                    Check.T1 = False  'Do not register T1

                    PnlT1NomTol.Visible = False
                    'Tab 
                    If Me.PanelTop.Height = 0 Then
                        Me.TxtBxL1NomTol.Select()
                    End If
            End Select
            '-----Body------
            pLoc = ShowWnomtol(pLoc)
            '-----Pad width------
            Select Case CalcType
                'Row A/B Dimensions ----CAE----
                Case CompType.CAE
                    'CAE with end

                    pLoc = ShowABnomtol(pLoc)
                Case Else
                    'All other 
                    '-----Row A Length------
                    pLoc = ShowAnomtol(pLoc)
                    '-----Row B Length------
                    pLoc = ShowBnomtol(pLoc)
            End Select
            '-----Max body height---ZD-----
            ShowH1nomtol(pLoc)

        End If

    End Sub

    ''' <summary>
    ''' Lays out registration settings and drawing parameters for XTL, starting from the top left of
    ''' the settings panel.
    ''' </summary>
    Private Sub SetupCAE_XTLStg()

        ' Numbering for the settings panel starts from the HIN name check box.
        Utilities.TabIndx = ChkBxStgHinName.TabIndex

        PnlRegSettings.Visible = True 'Un-hide registration panel

        'Register starting position of registration fields
        pLoc.X = 0
        pLoc.Y = 0

        '-----Register Settings------

        'Target Fabrication
        pLoc = ShowStg(pLoc)

        'Fabrication Tolerance
        pLoc = ShowFabTol(pLoc)

        'Assembly Tolerance
        pLoc = ShowAsyTol(pLoc)

        'Corner Radius
        pLoc = ShowCrnd(pLoc)

        'Xd/Yd Rounding
        pLoc = ShowXYrnd(pLoc)

        'Solder Mask X
        pLoc = ShowSMaskX(pLoc)

        'Solder Mask Y
        pLoc = ShowSMaskY(pLoc)
        'Paste Mask Calcs
        pLoc = ShowPMaskCal(pLoc)


        'Corner Radius
        pLoc = ShowCornerRad(pLoc)


        '-----Drawing Parameters------
        pLoc.X = 0
        ' Drawing parameters start 6 pixels below the settings group box whatever pLoc holds after
        ' the mask rows. A box at Y 10 with height 200 puts them at Y 216.
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6

        'Environment Level
        pLoc = ShowEnviron(pLoc)

        'Topside/Bottomside of Board
        pLoc = ShowToHl(pLoc)

        'Component Landing Side
        pLoc = ShowSide(pLoc)

        'Goal Picture
        ShowGoalPic(pLoc)

        'Tab Index
        Me.TabIndex = ChkBxStgHinName.TabIndex

        'All other inputs
        pLoc = ShowHinName()

        'Drafting
        pLoc = ShowDrafting(pLoc)

        'Rules
        ShowRules(pLoc)

        'Letter Max G
        pLoc = ShowGmin()

        'Silk to Pad 
        pLoc = ShowSilk2Pad(pLoc)

        'Restrict Keep-in Web zone
        pLoc = ShowWeb(pLoc)


    End Sub

    ''' <summary>
    ''' Output layout for XTL. The term type panel is shortened before the goals are placed.
    ''' </summary>
    Private Sub SetupCAE_XTLOut()

        'Reduce the height of the term type panel
        TxtTermType.Height = 30

        'Goals Title
        ShowStatGoals()

        'To/From Topside/Bottomside Goal
        pLoc = ShowStatToHl()

        'To/From Solder|Mold Goal
        pLoc = ShowStatSide(pLoc)

        'Goal Pic
        ShowStatPic(pLoc)

        'Space beneath the optimization processing box
        pLoc = ShowStatSpace()

        'Optimization process files output
        pLoc = ShowStatG(pLoc)


        'LP Label
        pLoc = ShowLP(False)

        'LP Comments
        pLoc = ShowLPC(pLoc)

        'Term Length
        pLoc = ShowLPX(pLoc)

        'Term Width
        pLoc = ShowLPY(pLoc)

        'Revision Output 1 Label
        pLoc = ShowLPR1(pLoc)

        'Revision Output 2
        pLoc = ShowLPR2(pLoc)

        'Vendor Output 1 Label
        pLoc = ShowLPV1(pLoc)

        'Vendor Output 2 
        pLoc = ShowLPV2(pLoc)

        'Data Sheet push button
        ShowLPDataButton()


    End Sub
#End Region

#Region " CHP-MLF "

    Private Sub SetupCHP_MLF()
        '-----Display Defined Pads If Calc Limited To Defined Pads-----
        'Make buttons for filling existing Defined Pads register fields visible
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMISetPol.Visible = True
        ToolStripMIPin1.Visible = True
        ToolStripMICancel.Visible = True
        'Make context menus for revising pads visible
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMISetPol.Visible = True
        CntxtMIPin1Sel.Visible = True
        CntxtMICancelSel.Visible = True

        CboBxComp1.Items.Clear()
        If CalcType = CompType.CHP Then
            CboBxComp1.Items.AddRange(New Object() {Family.CapNP.Desc, Family.CapP.Desc, Family.CapW.Desc, _
                                                    Family.Dio.Desc, Family.Ind.Desc, Family.Led.Desc, _
                                                    Family.Res.Desc})
        ElseIf CalcType = CompType.MLF Then
            CboBxComp1.Items.Clear()
            CboBxComp1.Items.AddRange(New Object() {Family.Dio.Desc, Family.Res.Desc})
        End If
        ' Index 0 selects CapNP for CHP and Dio for MLF. Setting SelectedIndex raises the combo
        ' box's SelectedIndexChanged event.
        CboBxComp1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' MLF input fields. AltInpIndx below 1 gives min/max and anything else gives
    ''' nominal/tolerance.
    ''' </summary>
    Private Sub SetupMLFComp()
        Utilities.TabIndx = PnlData.TabIndex

        'Alternate Inputs Limit
        AltInpMax = 1    'If < -1 Hides Alt Inp


        'Display controls sequentially beginning in the upper left corner
        pLoc.X = 0
        pLoc.Y = 0

        'Hide the label and button that launches the settings dialog box
        pLoc = ShowAltIn(pLoc)

        pLoc = ShowHdr(pLoc)


        pLoc = ShowCbo1(pLoc, FamilyName)


        'Adjust the poisiton of the alternate data location to the bottom of the pins panel
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx

            ' Negative indexes also get the min/max layout, and every index of 1 or more gets
            ' nominal/tolerance.
            Case Is < 1
                '*******MinMax*******

                PnlNomTol.Visible = False


                '-----Length------
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)

                '-----Terminal-------
                PnlS1.Visible = False
                pLoc = ShowT(pLoc)
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1min.Select()
                End If

                '-----Pad width------
                pLoc = ShowW(pLoc)

            Case Else
                '*******Nominal*******
                PnlMinMax.Visible = False

                pLoc = ShowNomTol(pLoc)

                '-----Length------
                pLoc = ShowLnomtol(pLoc)

                '-----Terminal-------
                PnlS1NomTol.Visible = False
                pLoc = ShowTnomtol(pLoc)
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1NomTol.Select()
                End If

                '-----Pad width------
                pLoc = ShowWnomtol(pLoc)

        End Select

        ' Unlike the XTL setup, this call chains on: SetupCHP_MLFStg ends by calling
        ' SetupCHP_MLFOut. This one method therefore lays out all three panels.
        SetupCHP_MLFStg()

    End Sub

    ''' <summary>
    ''' Chip input fields. Same index rule as MLF, but with two terminal fields and a component
    ''' height.
    ''' </summary>
    Private Sub SetupCHPComp()
        Utilities.TabIndx = PnlData.TabIndex

        'Alternate Inputs Limit
        AltInpMax = 1    'If < -1 Hides Alt Inp

        'Display controls sequentially beginning in the upper left corner
        pLoc.X = 0
        pLoc.Y = 0

        'Hide the label and button that launches the settings dialog box
        pLoc = ShowAltIn(pLoc)

        pLoc = ShowHdr(pLoc)

        pLoc = ShowCbo1(pLoc, FamilyName)

        'Adjust the poisiton of the alternate data location to the bottom of the pins panel
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height


        Select Case AltInpIndx

            Case Is < 1
                '*******MinMax*******

                PnlNomTol.Visible = False

                '-----Length------
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)

                '-----Terminal-------
                PnlS1.Visible = False
                ' Chip parts take two terminal fields, T1 and T2, where MLF takes a single T.
                pLoc = ShowT1(pLoc)
                pLoc = ShowT2(pLoc, False)
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1min.Select()
                End If


                '-----Pad width------
                pLoc = ShowW(pLoc)

                '-----Component Height-----
                ShowH1(pLoc)

            Case Else
                '*******Nominal*******
                PnlMinMax.Visible = False

                pLoc = ShowNomTol(pLoc)

                '-----Length------
                pLoc = ShowLnomtol(pLoc)

                '-----Terminal-------
                PnlS1NomTol.Visible = False
                pLoc = ShowT1nomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, False)
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1NomTol.Select()
                End If

                '-----Pad width------
                pLoc = ShowWnomtol(pLoc)

                '-----Component Height-----
                ShowH1nomtol(pLoc)

        End Select


        SetupCHP_MLFStg()


    End Sub

    ''' <summary>
    ''' Settings shared by CHP and MLF. It ends by building the output panel.
    ''' </summary>
    Private Sub SetupCHP_MLFStg()


        Utilities.TabIndx = ChkBxStgHinName.TabIndex

        PnlRegSettings.Visible = True

        'Register starting position of registration fields
        pLoc.X = 0
        pLoc.Y = 0

        '-----Register Settings------
        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)

        'Solder Mask X
        pLoc = ShowSMaskX(pLoc)

        'Solder Mask Y
        pLoc = ShowSMaskY(pLoc)
        'Paste Mask Calcs
        pLoc = ShowPMaskCal(pLoc)


        'Corner Radius
        pLoc = ShowCornerRad(pLoc)

        '-----Drawing Parameters------
        pLoc.X = 0
        ' Restarts 6 pixels below the settings group box, as in the other settings layouts.
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6
        pLoc = ShowEnviron(pLoc)
        pLoc = ShowToHl(pLoc)
        pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)


        'Tab Index
        Me.TabIndex = ChkBxStgHinName.TabIndex
        'All other inputs
        If CalcType = CompType.MLF Then 'hide HIN input for MLF 
            ' MLF has no HIN name row. Drafting is placed at the checkbox's own Y, so it takes
            ' over that row instead of leaving a gap.
            pLoc.Y = ChkBxStgHinName.Location.Y
        Else
            pLoc = ShowHinName()
        End If
        'Drafting
        pLoc = ShowDrafting(pLoc)

        'Rules
        ShowRules(pLoc)
        'Letter Max G
        pLoc = ShowGmin()
        'Silk to Pad 
        pLoc = ShowSilk2Pad(pLoc)
        'Restrict Keep-in Web zone
        pLoc = ShowWeb(pLoc)

        SetupCHP_MLFOut()

    End Sub

    Private Sub SetupCHP_MLFOut()
        ' Only CHP shrinks the term type panel. MLF leaves its height as it is.
        If CalcType = CompType.CHP Then
            'Reduce the height of the term type panel
            TxtTermType.Height = 30
        End If

        'Goals Title
        ShowStatGoals()

        'To/From Topside/Bottomside Goal
        pLoc = ShowStatToHl()

        'To/From Solder|Mold Goal
        pLoc = ShowStatSide(pLoc)

        'Goal Pic
        ShowStatPic(pLoc)

        'Space beneath the optimization processing box
        pLoc = ShowStatSpace()

        'Optimization process files output
        pLoc = ShowStatG(pLoc)

        'LP Label
        pLoc = ShowLP(False)

        'LP Comments
        If CalcType = CompType.CHP Then
            'LP Length1
            pLoc = ShowLPC1(pLoc)

            'LP Width1
            pLoc = ShowLPY1(pLoc)

            'LP Length2
            pLoc = ShowLPC2(pLoc)

            'LP Width2
            pLoc = ShowLPY2(pLoc)
        Else
            'LP/XLP Length
            pLoc = ShowLPC(pLoc)

            'LP Width
            pLoc = ShowLPY(pLoc)

        End If


        'LP Term Length
        pLoc = ShowLPX(pLoc)

        'Revision Output 1 Label
        pLoc = ShowLPR1(pLoc)

        'Revision Output 2
        pLoc = ShowLPR2(pLoc)

        'Vendor Output 1 Label
        pLoc = ShowLPV1(pLoc)

        'Vendor Output 2 
        pLoc = ShowLPV2(pLoc)

        'Data Sheet push button
        ShowLPDataButton()

    End Sub
#End Region

#Region " CHP-MLD"

    ''' <summary>
    ''' Fills the molded family list, which includes fuses and polarized inductors. It does not add
    ''' the Pin 1 menu items that CHP/MLF add.
    ''' </summary>
    Private Sub SetupMLD()
        '-----Display Defined Pads If Calc Limited To Defined Pads-----
        'Make buttons for filling existing Defined Pads register fields visible
        ToolStripSeparator7.Visible = True
        ToolStripButtonSel.Visible = True
        ToolStripDropDownButtonMod.Visible = True
        ToolStripMISetPol.Visible = True
        ToolStripMICancel.Visible = True
        'Make context menus for revising pads visible
        CntxtViewSep3.Visible = True
        CntxtMISelectPins.Visible = True
        CntxtViewSep4.Visible = True
        CntxtMISetPol.Visible = True
        CntxtMICancelSel.Visible = True

        CboBxComp1.Items.Clear()
        CboBxComp1.Items.AddRange(New Object() {Family.CapNP.Desc, Family.CapP.Desc, Family.Dio.Desc, _
                                                Family.Fuse.Desc, Family.Ind.Desc, Family.IndP.Desc, _
                                                Family.Led.Desc, Family.Res.Desc})
        ' Index 1 selects the second entry, Family.CapP, not the first.
        CboBxComp1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Molded input fields, with separate T1/W1 and T2/W2 pairs for the two terminals.
    ''' </summary>
    Private Sub SetupMLDComp()

        Utilities.TabIndx = PnlData.TabIndex

        'Alternate Inputs Limit
        AltInpMax = 1    'If < -1 Hides Alt Inp


        'Display controls sequentially beginning in the upper left corner
        pLoc.X = 0
        pLoc.Y = 0

        'Hide the label and button that launches the settings dialog box
        pLoc = ShowAltIn(pLoc)

        pLoc = ShowHdr(pLoc)

        'Family combo box 1 (includes fuses)
        pLoc = ShowCbo1(pLoc, FamilyName)


        'Adjust the poisiton of the alternate data location to the bottom of the pins panel
        pLoc.X = PnlCompHdr.Location.X
        pLoc.Y = PnlCompHdr.Location.Y + PnlCompHdr.Height

        Select Case AltInpIndx

            Case Is < 1
                '*******MinMax*******

                PnlNomTol.Visible = False

                '-----Length------
                pLoc = ShowMinMax(pLoc)
                pLoc = ShowL(pLoc)

                '-----Terminal-------
                pLoc = ShowT1(pLoc)

                '-----Pad width------
                pLoc = ShowW1(pLoc)

                pLoc = ShowT2(pLoc, False)

                pLoc = ShowW2(pLoc)
                '-----Component Height-----
                pLoc = ShowB(pLoc)  'Register B and H1
                pLoc = ShowH1(pLoc) 'Register H1
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1min.Select()
                End If

            Case Else
                '*******Nominal*******
                PnlMinMax.Visible = False

                pLoc = ShowNomTol(pLoc)

                '-----Length------
                pLoc = ShowLnomtol(pLoc)
                '-----Terminal-------
                pLoc = ShowT1nomtol(pLoc)

    
                '-----Pad width------
                pLoc = ShowW1nomtol(pLoc)
                pLoc = ShowT2nomtol(pLoc, False)
                pLoc = ShowW2nomtol(pLoc)
                '-----Component Height-----
                pLoc = ShowBnomtol(pLoc)
                pLoc = ShowH1nomtol(pLoc)
                If Me.PanelTop.Height = 0 Then
                    Me.TxtBxL1NomTol.Select()
                End If

        End Select

        ' SetupMLDStg ends by calling SetupMLDOut, so this builds the settings and output panels
        ' too.
        SetupMLDStg()


    End Sub

    Private Sub SetupMLDStg()

        Utilities.TabIndx = ChkBxStgHinName.TabIndex

        PnlRegSettings.Visible = True

        'Register starting position of registration fields
        pLoc.X = 0
        pLoc.Y = 0

        '-----Register Settings------
        pLoc = ShowStg(pLoc)
        pLoc = ShowFabTol(pLoc)
        pLoc = ShowAsyTol(pLoc)
        pLoc = ShowCrnd(pLoc)
        pLoc = ShowXYrnd(pLoc)

        'Solder Mask X
        pLoc = ShowSMaskX(pLoc)

        'Solder Mask Y
        pLoc = ShowSMaskY(pLoc)
        'Paste Mask Calcs
        pLoc = ShowPMaskCal(pLoc)


        'Corner Radius
        pLoc = ShowCornerRad(pLoc)

        '-----Drawing Parameters------
        pLoc.X = 0
        pLoc.Y = GrpBxSettings.Location.Y + GrpBxSettings.Height + 6
        pLoc = ShowEnviron(pLoc)
        pLoc = ShowToHl(pLoc)
        pLoc = ShowSide(pLoc)
        ShowGoalPic(pLoc)


        'Tab Index
        Me.TabIndex = ChkBxStgHinName.TabIndex
        'All other inputs
        pLoc = ShowHinName()
        'Drafting
        pLoc = ShowDrafting(pLoc)
        'Rules
        ShowRules(pLoc)
        'Letter Max G
        pLoc = ShowGmin()
        'Silk to Pad 
        pLoc = ShowSilk2Pad(pLoc)
        'Restrict Keep-in Web zone
        pLoc = ShowWeb(pLoc)

        SetupMLDOut()


    End Sub


    ''' <summary>
    ''' Molded outputs list length, term length and width for each of the two terminals.
    ''' </summary>
    Private Sub SetupMLDOut()

        'Goals Title
        ShowStatGoals()

        'To/From Topside/Bottomside Goal
        pLoc = ShowStatToHl()

        'To/From Solder|Mold Goal
        pLoc = ShowStatSide(pLoc)

        'Goal Pic
        ShowStatPic(pLoc)

        'Space beneath the optimization processing box
        pLoc = ShowStatSpace()

        'Optimization process files output
        pLoc = ShowStatG(pLoc)

        'LP Label
        pLoc = ShowLP(False)

        'LP Comments

        'LP Length1
        pLoc = ShowLPC1(pLoc)

        'LP Length2
        pLoc = ShowLPX1(pLoc)

        'LP Width1
        pLoc = ShowLPY1(pLoc)

        'LP Length2
        pLoc = ShowLPC2(pLoc)

        'LP Length2
        pLoc = ShowLPX2(pLoc)

        'LP Width2
        pLoc = ShowLPY2(pLoc)

        'Revision Output 1 Label
        pLoc = ShowLPR1(pLoc)

        'Revision Output 2
        pLoc = ShowLPR2(pLoc)

        'Vendor Output 1 Label
        pLoc = ShowLPV1(pLoc)

        'Vendor Output 2 
        pLoc = ShowLPV2(pLoc)

        'Data Sheet push button
        ShowLPDataButton()

    End Sub

#End Region

#End Region

#Region " 3D Part and Assembly Documents "

#Region " MLF-Diode from CHP Side View Family "

    ''' <summary>
    ''' Side view choices are filled and set to index 0, SideFlat, before the family setup runs.
    ''' </summary>
    Private Sub SetupCHPA()

        '-----Side View-----
        CboBxCompA.Items.Clear()
        ' Five side views. Index 0 is SideFlat.
        CboBxCompA.Items.AddRange(New Object() {My.Resources.SideFlat, My.Resources.SideConcave, My.Resources.SideConvex, _
                                                My.Resources.SideConcave4, My.Resources.SideFlat4})
        CboBxCompA.SelectedIndex = 0

        'Set Setup Paramters to CHP
        SetupCHPAFam()
        ' CboBxComp1 must hold at least one item by this point, or setting index 0 throws
        ' ArgumentOutOfRangeException. It is set after SetupCHPAFam so it applies to the list that
        ' call leaves in place.
        CboBxComp1.SelectedIndex = 0
        SetupCHPAComp()


        'Set the focus on the first available input control
        If Me.PanelTop.Height = 0 Then
            Me.TxtBxPitch.Select()
        End If

    End Sub

#End Region

#Region " Convert Side to Family "

#End Region
#End Region
End Class
