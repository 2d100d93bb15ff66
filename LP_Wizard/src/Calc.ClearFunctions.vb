' Resets the calculator form to a blank state, one pane at a time: component geometry and
' tolerances, calculator settings, fabrication level, environment, statistics, land-pattern
' results and validation icons. Each routine writes empty text into its text boxes and sets combo
' boxes either to their first item or to no selection. Validation icons are removed by giving
' ErrorProvider an empty message. Some routines also clear shared document state in
' Globals.ThisDoc, so the form and the document stay in step. ClearCalculatorSettingsTextFields
' ends by calling ClearFabricationLevelTextFields, and ClearComponentTextFields reads
' Globals.CalcType, so that value must already match the chosen component type before the reset
' runs.
Option Strict Off
Option Explicit On

Partial Public Class Calc
    Inherits System.Windows.Forms.Form
#Region "Clear Functions"
    ''' <summary>
    ''' Blanks every input that describes the component itself. Combo boxes set to index 0 fall back
    ''' to their first listed choice, while those set to -1 show no selection. Index 0 throws if a
    ''' list is still empty, so these combos must be populated before this runs.
    ''' </summary>
    Private Sub ClearComponentTextFields()
        CboBx_GAAlpha.SelectedIndex = 0
        TxtBx_GARowCnt.Text = vbNullString
        TxtBx_GARowPitch.Text = vbNullString
        TxtBx_GAColCnt.Text = vbNullString
        TxtBx_GAColPitch.Text = vbNullString
        TxtBx_GATtlPins.Text = vbNullString

        ' Ball type and lead type return to their first entry, while wire gauge shows no selection
        ' and its diameter box is emptied.
        TxtBxBGABall.Text = vbNullString
        CboBxBallType.SelectedIndex = 0
        CboBxLGALeadType.SelectedIndex = 0
        CboBxCompWireGa.SelectedIndex = -1
        TxtBxCompWireDia.Text = vbNullString

        ' Fiducial fields are not blanked here; BGA and QFP are each handed to
        ' UpdateFiducialsWithGlobalsSettings instead, one call per component type.
        UpdateFiducialsWithGlobalsSettings(Globals.CompType.BGA)
        UpdateFiducialsWithGlobalsSettings(Globals.CompType.QFP)

        TxtBxPitch.Text = vbNullString
        TxtBxPinPkg.Text = vbNullString
        TxtBxPinsA.Text = vbNullString
        TxtBxPinsB.Text = vbNullString
        ' The L1 pin count depends on the current calculator type: for CHPArray it is fixed at 1
        ' and locked, and for every other type it is emptied and made editable. The Else branch
        ' must restore ReadOnly, or a box locked during an earlier chip-array session would stay
        ' locked.
        Select Case Globals.CalcType
            Case Globals.CompType.CHPArray
                TxtBxL1Pins.Text = CStr(1)
                TxtBxL1Pins.ReadOnly = True
            Case Else
                TxtBxL1Pins.Text = vbNullString
                TxtBxL1Pins.ReadOnly = False
        End Select
        TxtBxL2Pins.Text = vbNullString
        TxtBxSigPins.Text = vbNullString
        TxtBxAlign.Text = vbNullString
        TxtBxPullBk.Text = vbNullString

        ' Dropping the image list and restoring the standard control colour leaves the pin-pattern
        ' label with no picture.
        LblPinPatrnImage.ImageList = Nothing
        LblPinPatrnImage.BackColor = System.Drawing.SystemColors.Control
        TxtBxPolAngle.Text = vbNullString

        ' Dimension Pane
        TxtBxLnom.Text = vbNullString
        ' Most dimensions are min/max pairs on one line. Lnom, Snom, TCnom, A2nom, B2nom, TabFt
        ' and TabRt are single boxes with no range.
        TxtBxL1min.Text = vbNullString : TxtBxL1max.Text = vbNullString
        TxtBxL2min.Text = vbNullString : TxtBxL2max.Text = vbNullString
        TxtBxSnom.Text = vbNullString
        TxtBxS1min.Text = vbNullString : TxtBxS1max.Text = vbNullString
        TxtBxS2min.Text = vbNullString : TxtBxS2max.Text = vbNullString
        TxtBxT1min.Text = vbNullString : TxtBxT1max.Text = vbNullString
        TxtBxT2min.Text = vbNullString : TxtBxT2max.Text = vbNullString
        TxtBxT3min.Text = vbNullString : TxtBxT3max.Text = vbNullString
        TxtBxTCnom.Text = vbNullString
        TxtBxW1min.Text = vbNullString : TxtBxW1max.Text = vbNullString
        TxtBxW2min.Text = vbNullString : TxtBxW2max.Text = vbNullString
        TxtBxD1min.Text = vbNullString : TxtBxD1max.Text = vbNullString
        TxtBxd2min.Text = vbNullString : TxtBxd2max.Text = vbNullString
        TxtBxMmin.Text = vbNullString : TxtBxMmax.Text = vbNullString
        TxtBxAmin.Text = vbNullString : TxtBxAmax.Text = vbNullString
        TxtBxBmin.Text = vbNullString : TxtBxBmax.Text = vbNullString
        TxtBxA2nom.Text = vbNullString
        TxtBxB2nom.Text = vbNullString
        TxtBxHmin.Text = vbNullString : TxtBxHmax.Text = vbNullString
        TxtBxKmin.Text = vbNullString : TxtBxKmax.Text = vbNullString
        TxtBxTabTmin.Text = vbNullString : TxtBxTabTmax.Text = vbNullString
        TxtBxTabWmin.Text = vbNullString : TxtBxTabWmax.Text = vbNullString
        TxtBxTabFt.Text = vbNullString
        TxtBxTabRt.Text = vbNullString
        TxtBxh2min.Text = vbNullString : TxtBxh2max.Text = vbNullString

        ' Tolerance Pane
        TxtBxL1NomTol.Text = vbNullString : TxtBxL1tolM.Text = vbNullString : TxtBxL1tolP.Text = vbNullString
        ' Each tolerance row holds a nominal value plus minus (tolM) and plus (tolP) tolerances.
        ' TC, TabFt and TabRt carry only a nominal.
        TxtBxL2nom.Text = vbNullString : TxtBxL2TolM.Text = vbNullString : TxtBxL2TolP.Text = vbNullString
        TxtBxS1NomTol.Text = vbNullString : TxtBxS1tolM.Text = vbNullString : TxtBxS1tolP.Text = vbNullString
        TxtBxS2nom.Text = vbNullString : TxtBxS2TolM.Text = vbNullString : TxtBxS2TolP.Text = vbNullString
        TxtBxT1NomTol.Text = vbNullString : TxtBxT1tolM.Text = vbNullString : TxtBxT1tolP.Text = vbNullString
        TxtBxT2nom.Text = vbNullString : TxtBxT2tolM.Text = vbNullString : TxtBxT2tolP.Text = vbNullString
        TxtBxT3nom.Text = vbNullString : TxtBxT3tolM.Text = vbNullString : TxtBxT3tolP.Text = vbNullString
        TxtBxTCNomTol.Text = vbNullString
        TxtBxW1nom.Text = vbNullString : TxtBxW1tolM.Text = vbNullString : TxtBxW1tolP.Text = vbNullString
        TxtBxW2NomTol.Text = vbNullString : TxtBxW2TolM.Text = vbNullString : TxtBxW2tolP.Text = vbNullString
        TxtBxD1NomTol.Text = vbNullString : TxtBxD1tolM.Text = vbNullString : TxtBxD1tolP.Text = vbNullString
        TxtBxd2NomTol.Text = vbNullString : TxtBxd2tolM.Text = vbNullString : TxtBxd2tolP.Text = vbNullString
        TxtBxMNomTol.Text = vbNullString : TxtBxMtolM.Text = vbNullString : TxtBxMtolP.Text = vbNullString
        TxtBxANomTol.Text = vbNullString : TxtBxAtolM.Text = vbNullString : TxtBxAtolP.Text = vbNullString
        TxtBxBNomTol.Text = vbNullString : TxtBxBtolM.Text = vbNullString : TxtBxBtolP.Text = vbNullString
        TxtBxHnom.Text = vbNullString : TxtBxHtolM.Text = vbNullString : TxtBxHtolP.Text = vbNullString

        TxtBxKNomTol.Text = vbNullString : TxtBxKtolM.Text = vbNullString : TxtBxKtolP.Text = vbNullString
        TxtBxTabTNomTol.Text = vbNullString : TxtBxTabTtolM.Text = vbNullString : TxtBxTabTtolP.Text = vbNullString
        TxtBxTabWNomTol.Text = vbNullString : TxtBxTabWtolM.Text = vbNullString : TxtBxTabWtolP.Text = vbNullString
        TxtBxTabFtNomTol.Text = vbNullString
        TxtBxTabRtNomTol.Text = vbNullString
        TxtBxh2NomTol.Text = vbNullString : TxtBxh2tolM.Text = vbNullString : TxtBxh2tolP.Text = vbNullString

        'Clear Mounting Hardware
        CboBxMtgHdwrType.SelectedIndex = 0
        ' Type and fit go back to their first entry, while size and the application profile below
        ' show no selection.
        CboBxMtgHdwrSize.SelectedIndex = -1
        CboBxMtgHdwrFit.SelectedIndex = 0

        TxtBxMtgHdwrDia.Text = vbNullString

        CboBxMtgAppProfile.SelectedIndex = -1
        TxtBxMtgAppDia.Text = vbNullString
        TxtBxMtgKeepoutDia.Text = vbNullString

        'Generic Connector Configuration
        TxtBxGenericRowCnt.Text = vbNullString
        TxtBxGenericRowPitch.Text = vbNullString
        TxtBxGenericPosCnt.Text = vbNullString
        TxtBxGenericPosPitch.Text = vbNullString
        TxtBxGenericTtlPins.Text = vbNullString
        TxtBxGenericPosOffset.Text = vbNullString

        TxtBxGenericd.Text = vbNullString
        TxtBxGenericH.Text = vbNullString
        TxtBxGenericA.Text = vbNullString
        TxtBxGenericB.Text = vbNullString

        TxtBxGenericBa.Text = vbNullString
        TxtBxGenericAb.Text = vbNullString

        TxtBxGenericMA.Text = vbNullString
        TxtBxGenericMB.Text = vbNullString
        TxtBxGenericM1a.Text = vbNullString
        TxtBxGenericM1b.Text = vbNullString
        TxtBxGenericMd.Text = vbNullString
        ' ChangeMtgPP runs only after all the M boxes are empty, so anything it derives from them
        ' reflects the cleared values rather than the previous component's numbers.
        ChangeMtgPP()

        TxtBxGenericKA.Text = vbNullString
        TxtBxGenericKB.Text = vbNullString
        TxtBxGenericK1a.Text = vbNullString
        TxtBxGenericK1b.Text = vbNullString
        TxtBxGenericKd1.Text = vbNullString
        TxtBxGenericKd2.Text = vbNullString
        ' The K boxes follow the same order: clear first, then call ChangeKeyPP.
        ChangeKeyPP()
    End Sub
    ''' <summary>
    ''' Clears the process settings spread over four tabs. Text resets are paired with ErrorProvider
    ''' resets, so no warning icon remains beside an empty box. It finishes by clearing the
    ''' fabrication-level fields.
    ''' </summary>
    Private Sub ClearCalculatorSettingsTextFields()
        'Tab 1 Variables
        TxtBx_GAAdjPct.Text = vbNullString
        TxtBx_GALndVarP.Text = vbNullString
        TxtBx_GALndVarM.Text = vbNullString
        TxtBx_GAXrnd.Text = vbNullString
        TxtBx_GASMpm.Text = vbNullString
        TxtBx_GAPMx.Text = vbNullString
        TxtBx_GACYExcess.Text = vbNullString
        ' Clear Suffix
        CboBx_GASfx.Items.Clear()
        ' The suffix list is rebuilt rather than left empty: a blank first entry plus the fourth
        ' element of Globals.UsrPref.Glbl.eSufx. When eSufx is Nothing, the list stays empty; when
        ' it is set, it must hold at least four elements for index 3 to exist.
        If (Not Globals.UsrPref.Glbl.eSufx Is Nothing) Then CboBx_GASfx.Items.AddRange(New Object() {"", Globals.UsrPref.Glbl.eSufx(3)})
        ' SetError with an empty message removes the icon from that control.
        ErrorProvider1.SetError(TxtBx_GAAdjPct, vbNullString)
        ErrorProvider1.SetError(TxtBx_GALndVarP, vbNullString)
        ErrorProvider1.SetError(TxtBx_GALndVarM, vbNullString)
        ErrorProvider1.SetError(TxtBx_GAXrnd, vbNullString)
        ErrorProvider1.SetError(TxtBx_GACYExcess, vbNullString)
        'Tab 2 Variables
        TxtBxFabTol.Text = vbNullString
        TxtBxAsyTol.Text = vbNullString
        TxtBxCRnd.Text = vbNullString
        TxtBxXYRnd.Text = vbNullString
        TxtBxSMpmX.Text = vbNullString
        TxtBxSMpmY.Text = vbNullString
        TxtBxPmXpm.Text = vbNullString
        TxtBxPmYpm.Text = vbNullString
        TxtBxPmPpm.Text = vbNullString
        TxtBxCrnRad.Text = vbNullString

        ErrorProvider1.SetError(TxtBxFabTol, vbNullString)
        ErrorProvider1.SetError(TxtBxAsyTol, vbNullString)
        ErrorProvider1.SetError(TxtBxCRnd, vbNullString)
        ErrorProvider1.SetError(TxtBxXYRnd, vbNullString)
        ErrorProvider1.SetError(TxtBxSMpmX, vbNullString)
        ErrorProvider1.SetError(TxtBxSMpmY, vbNullString)
        ErrorProvider1.SetError(TxtBxPmXpm, vbNullString)
        ErrorProvider1.SetError(TxtBxPmYpm, vbNullString)

        'Tab 3 Variables
        CboBxPTHOrigin.SelectedIndex = -1
        CboBxPTHOrigin.SelectedIndex = -1
        ' The pad shape combos all go to no selection, so no shape is preselected for the next
        ' component.
        CboBxPadShp.SelectedIndex = -1
        CboBxPad1Shp.SelectedIndex = -1
        CboBxPadTrmShp.SelectedIndex = -1
        ' The corner-radius icon is cleared alongside the tab-3 shapes, although its text box was
        ' emptied with the tab-2 fields.
        ErrorProvider1.SetError(TxtBxCrnRad, vbNullString)

        'Tab 4 Variables
        'also the PTH pane variables
        CboBxEnv.SelectedIndex = -1
        ' With no environment selected, the settings data panel is disabled so its fields cannot
        ' be edited.
        PnlStgData.Enabled = False
        'PTH Pane
        TxtBxPthAnnRng.Text = vbNullString
        TxtBxPthCrnd.Text = vbNullString
        TxtBxPTHXYRnd.Text = vbNullString
        TxtBxPthSMPM.Text = vbNullString
        CboBxPTHDfltShp.SelectedIndex = -1
        CboBxPthPin1Shp.SelectedIndex = -1
        TxtBxPthCrnrRad.Text = vbNullString
        CboBxPthFabLvl.SelectedIndex = -1
        ' The fabrication level was just deselected, so the fields and the document value that
        ' depend on it are cleared as well.
        ClearFabricationLevelTextFields()
    End Sub
    ''' <summary>
    ''' Empties the PTH fabrication-level fields and drops the level held by the current document,
    ''' so the document no longer carries a level the form does not show.
    ''' </summary>
    Private Sub ClearFabricationLevelTextFields()
        TxtBxPthHoleOvrLead.Text = vbNullString
        TxtBxPthFabAllow.Text = vbNullString
        TxtBxPthThIdOvrHole.Text = vbNullString
        TxtBxPthThOdOvrId.Text = vbNullString
        TxtBxPthSpkPct.Text = vbNullString
        TxtBxPthCY.Text = vbNullString
        TxtBxPthSfx.Text = vbNullString
        Globals.ThisDoc.Proc.FabLvl = Nothing
    End Sub
    ''' <summary>
    ''' Resets the environment selection, its suffix, the CY excess and the three goal boxes,
    ''' together with their error icons.
    ''' </summary>
    Private Sub ClearEnvironmentTextFields()
        CboBxEnv.SelectedIndex = -1
        TxtBxSfx.Text = vbNullString
        TxtBxCYExcess.Text = vbNullString
        TxtBxGoal1.Text = vbNullString
        TxtBxGoal2.Text = vbNullString
        TxtBxGoal3.Text = vbNullString
        ErrorProvider1.SetError(TxtBxSfx, vbNullString)
        ErrorProvider1.SetError(TxtBxCYExcess, vbNullString)
        ErrorProvider1.SetError(TxtBxGoal1, vbNullString)
        ErrorProvider1.SetError(TxtBxGoal2, vbNullString)
        ErrorProvider1.SetError(TxtBxGoal3, vbNullString)
    End Sub
    ''' <summary>
    ''' Empties the statistics display: goal, minimum and maximum boxes for toe, heel, side and the
    ''' three periphery rows, then the BGA material boxes and the G, Gx and Gy boxes.
    ''' </summary>
    Private Sub ClearStatisticsTextFields()
        TxtTermType.Text = vbNullString
        TxtStatToeGl.Text = vbNullString : TxtStatToeMin.Text = vbNullString : TxtStatToeMax.Text = vbNullString
        TxtStatHeelGl.Text = vbNullString : TxtStatHeelMin.Text = vbNullString : TxtStatHeelMax.Text = vbNullString
        TxtStatSideGl.Text = vbNullString : TxtStatSideMin.Text = vbNullString : TxtStatSideMax.Text = vbNullString
        TxtStatPphyGl.Text = vbNullString : TxtStatPpyInrMin.Text = vbNullString : TxtStatPpyOtrMax.Text = vbNullString
        TxtStatIPphyGl.Text = vbNullString : TxtStatIPphyMin.Text = vbNullString : TxtStatIPphyMax.Text = vbNullString
        TxtStatOPphyGl.Text = vbNullString : TxtStatOPphyMin.Text = vbNullString : TxtStatOPphyMax.Text = vbNullString

        TxtBGAMaxMatl.Text = vbNullString
        TxtBGANomMatl.Text = vbNullString
        TxtBGALstMatl.Text = vbNullString

        TxtStatG.Text = vbNullString
        TxtStatGx.Text = vbNullString
        TxtStatGy.Text = vbNullString
    End Sub
    ''' <summary>
    ''' Empties the computed land-pattern results and returns the viewer and toolbar to their
    ''' no-pattern state. The document's land reference is released at the end.
    ''' </summary>
    Private Sub ClearLandPatternTextFields()
        ' An empty string, not Nothing: Mono's text box raises TextChanged for Nothing on an empty
        ' box, before the land pattern exists.
        TxtBxLPName.Text = ""
        TxtLPX1.Text = vbNullString
        TxtLPY1.Text = vbNullString
        TxtLPC1.Text = vbNullString
        TxtLPC2.Text = vbNullString
        TxtLPHole.Text = vbNullString
        TxtLPHoleY.Text = vbNullString
        TxtLPX2.Text = vbNullString
        TxtLPY2.Text = vbNullString
        TxtLPV1.Text = vbNullString
        TxtLPV2.Text = vbNullString
        TxtLPR1.Text = vbNullString
        TxtLPR2.Text = vbNullString
        TxtLPTabX.Text = vbNullString
        TxtLPTabY.Text = vbNullString
        TxtLPMtdH.Text = vbNullString
        TxtLPHole.Text = vbNullString
        TxtLPHoleY.Text = vbNullString
        TxtLPAntiPad.Text = vbNullString
        TxtLPAntiPadY.Text = vbNullString
        TxtLPThID.Text = vbNullString
        TxtLPThIDY.Text = vbNullString
        TxtLPThOD.Text = vbNullString
        TxtLPThODY.Text = vbNullString
        TxtLPSpokeW.Text = vbNullString

        ' Pad data stays unavailable until a new pattern exists.
        BtnPadData.Enabled = False

        ' The viewer's validity button is set to red, and the OK button returns to its plain
        ' highlight colour.
        PctrBxViewer.BtnDispValid.BackColor = System.Drawing.Color.Red

        BtnCompOK.BackColor = System.Drawing.SystemColors.ButtonHighlight

        ' Selection, print and wizard actions are each disabled in both the toolbar and the
        ' context menu, so the two entry points stay consistent.
        ToolStripButtonSel.Enabled = False
        CntxtMISelectPins.Enabled = False
        ' Only the cursor of whichever tool is checked is restored: pan sets the four-way SizeAll
        ' cursor on the inner viewer pane, and zoom asks the viewer to reset its own zoom cursor.
        ' If neither tool is checked, the cursor is left unchanged.
        If ToolStripButtonPan.Checked Then
            PctrBxViewer._viewerPane.Cursor = Cursors.SizeAll
        ElseIf ToolStripButtonZoom.Checked Then
            PctrBxViewer.SetZoomCursorColor()
        End If
        ToolStripBtnPrint.Enabled = False
        CntxtMIPrint.Enabled = False
        ToolStripButtonWzrd.Enabled = False
        CntxtMIWizard.Enabled = False
        ' The saved flag and the land reference are reset together, so the form never holds a
        ' saved marker for a pattern that no longer exists.
        PartSaved = -1
        Globals.ThisDoc.LandRef = Nothing
    End Sub
    ''' <summary>
    ''' Removes validation icons from the component inputs: pin counts and pitch, the nominal and
    ''' plus-tolerance boxes of the tolerance pane, the min and max boxes of the dimension pane, and
    ''' the mounting-hardware diameters. Text is left untouched, so this routine can run on its own
    ''' whenever icons must be reset without losing the user's input.
    ''' </summary>
    Private Sub ClrInpErrPrvdrs()
        ' Clear Error Provider Icons
        ' Component Tab
        ErrorProvider1.SetError(TxtBxPinPkg, vbNullString)
        ErrorProvider1.SetError(TxtBxPitch, vbNullString)
        ErrorProvider1.SetError(TxtBxPinsA, vbNullString)
        ErrorProvider1.SetError(TxtBxPinsB, vbNullString)
        ErrorProvider1.SetError(TxtBxL1Pins, vbNullString)
        ErrorProvider1.SetError(TxtBxL2Pins, vbNullString)

        ErrorProvider1.SetError(TxtBxL1NomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxL1tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxL2nom, vbNullString)
        ErrorProvider1.SetError(TxtBxL2TolP, vbNullString)
        ErrorProvider1.SetError(TxtBxS1NomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxS1tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxS2nom, vbNullString)
        ErrorProvider1.SetError(TxtBxS2TolP, vbNullString)
        ErrorProvider1.SetError(TxtBxT1NomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxT1tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxT2nom, vbNullString)
        ErrorProvider1.SetError(TxtBxT2tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxT3nom, vbNullString)
        ErrorProvider1.SetError(TxtBxT3tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxW1nom, vbNullString)
        ErrorProvider1.SetError(TxtBxW1tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxANomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxAtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxBNomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxBtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxHnom, vbNullString)
        ErrorProvider1.SetError(TxtBxHtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxh2NomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxh2tolP, vbNullString)
        ErrorProvider1.SetError(TxtBxKNomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxKtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxTabWNomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxTabWtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxMNomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxMtolP, vbNullString)
        ErrorProvider1.SetError(TxtBxd2NomTol, vbNullString)
        ErrorProvider1.SetError(TxtBxd2tolP, vbNullString)

        ErrorProvider1.SetError(TxtBxL1min, vbNullString)
        ErrorProvider1.SetError(TxtBxL1max, vbNullString)
        ErrorProvider1.SetError(TxtBxL2min, vbNullString)
        ErrorProvider1.SetError(TxtBxL2max, vbNullString)
        ErrorProvider1.SetError(TxtBxS1min, vbNullString)
        ErrorProvider1.SetError(TxtBxS1max, vbNullString)
        ErrorProvider1.SetError(TxtBxS2min, vbNullString)
        ErrorProvider1.SetError(TxtBxS2max, vbNullString)
        ErrorProvider1.SetError(TxtBxT1min, vbNullString)
        ErrorProvider1.SetError(TxtBxT1max, vbNullString)
        ErrorProvider1.SetError(TxtBxT2min, vbNullString)
        ErrorProvider1.SetError(TxtBxT2max, vbNullString)
        ErrorProvider1.SetError(TxtBxT3min, vbNullString)
        ErrorProvider1.SetError(TxtBxT3max, vbNullString)
        ErrorProvider1.SetError(TxtBxW1min, vbNullString)
        ErrorProvider1.SetError(TxtBxW1max, vbNullString)

        ErrorProvider1.SetError(TxtBxAmin, vbNullString)
        ErrorProvider1.SetError(TxtBxAmax, vbNullString)
        ErrorProvider1.SetError(TxtBxBmin, vbNullString)
        ErrorProvider1.SetError(TxtBxBmax, vbNullString)
        ErrorProvider1.SetError(TxtBxHmin, vbNullString)
        ErrorProvider1.SetError(TxtBxHmax, vbNullString)
        ErrorProvider1.SetError(TxtBxh2min, vbNullString)
        ErrorProvider1.SetError(TxtBxh2max, vbNullString)
        ErrorProvider1.SetError(TxtBxKmin, vbNullString)
        ErrorProvider1.SetError(TxtBxKmax, vbNullString)
        ErrorProvider1.SetError(TxtBxTabWmin, vbNullString)
        ErrorProvider1.SetError(TxtBxTabWmax, vbNullString)
        ErrorProvider1.SetError(TxtBxMmin, vbNullString)
        ErrorProvider1.SetError(TxtBxMmax, vbNullString)
        ErrorProvider1.SetError(TxtBxd2min, vbNullString)
        ErrorProvider1.SetError(TxtBxd2max, vbNullString)

        ErrorProvider1.SetError(TxtBxMtgAppDia, vbNullString)
        ErrorProvider1.SetError(TxtBxMtgKeepoutDia, vbNullString)
    End Sub
#End Region
End Class
