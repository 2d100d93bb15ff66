' Shows a short description, and for many settings an illustration, in the Pref form's information
' panel while the cursor is over a setting's label. DispSMStgInfo takes a setting key, clears the
' panel through HideStgInfo, fills the header label, body label and picture box for that key, then
' places the body under the header and makes the panel visible. Some keys read the current state
' of controls on PnlSMStg, such as the paste mask calibration combo box or the goal label, so the
' same key can give different text or images. The MouseEnter handlers for the through-hole labels
' pass their setting keys to DispPTHStgInfo, and each MouseLeave handler hides PnlStgInfo again.
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region "Display Information Descriptions"
    ''' <summary>
    ''' Type is matched against Dat.DatId values, the literal keys "gl1" to "gl3" and the entries of
    ''' DfltPref.Glbl.eSufx; a key that matches none of them returns early and leaves the panel
    ''' unshown.
    ''' </summary>
    Private Sub DispSMStgInfo(ByVal Type As String)
        'The primary purpose of this function is to display small pieces of information
        'in the dialog box.  This is in response to the user brining their cursor 
        'over a label that belongs to one of the settings in the dialog.
        Dim PMPctImgHgt As Integer = 215
        ' The header is either 16 or 32 pixels tall, and the body gets whatever is left of the
        ' 215-pixel total that PMPctImgHgt sets aside for the two labels together.
        Dim HdrHgt16 As Integer = 16
        Dim HdrHgt32 As Integer = 32

        ' HideStgInfo runs before any case is chosen, so a key with no matching case still gets
        ' whatever clearing it does, and the cases that set no image leave the picture box as
        ' HideStgInfo left it.
        HideStgInfo()

        Select Case Type
            ' Both tolerance cases use a one-line header and set no picture.
            Case Dat.DatId.FabTol
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = String.Format(My.Resources.FabricationTolerance)
                LblStgInfo.Text = String.Format(My.Resources.ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcess)
            Case Dat.DatId.AsyTol
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = String.Format(My.Resources.PlacementTolerance)
                LblStgInfo.Text = String.Format(My.Resources.ExpectedMaximumMinimumDeviationFromTargetPlacementIncurredInTheAssemblyProcess)

            Case Dat.DatId.Crnd
                ' The 32-pixel height goes with headers that format Environment.NewLine into the
                ' resource's placeholder, which leaves room for a second header line.
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.LandPlace0RoundoffC, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.NearestValueWhichToRoundLandOriginLocationsThisValueWillAppearHalvedWhenReferencedToTheLandPatternOrigin)
                PcturBxStgInfo.Image = My.Resources.SMDCrnd
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.XYrnd
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.LandSize0RoundoffXY, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.NearestValueWhichToRoundLandExtentsThisValueWillAppearHalvedWhenReferencedToTheLandOrigin)
                PcturBxStgInfo.Image = My.Resources.SMDXYRnd
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.SmaskX
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskDeviation0FromLandDimensions, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand)
                PcturBxStgInfo.Image = My.Resources.SMDMaskpm
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.SmaskY
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskDeviation0FromLandDimensions, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand)
                PcturBxStgInfo.Image = My.Resources.SMDMaskpm
                PcturBxStgInfo.Visible = True
            ' The calibration header is given 32 pixels even though no line break is formatted
            ' into it.
            Case Dat.DatId.PmaskCal
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.PasteMaskCalibration)
                LblStgInfo.Text = String.Format(My.Resources.SetsTheMethodUsedToIncreaseOrDecreaseThePasteMaskAvailableMethodsAre1AsAFixedDimensionInCurrentUnitsOr2AsPercentCoverageOfTheLandSize)
                ' The image follows the calibration combo box as it stands at hover time: index 0
                ' shows SMDMaskpm, the picture used by the X and Y deviation cases, and any other
                ' index shows SMDMaskpmp, the picture used by the percent case.
                If PnlSMStg.CboBxUsrPMCal.SelectedIndex = 0 Then
                    PcturBxStgInfo.Image = My.Resources.SMDMaskpm
                Else
                    PcturBxStgInfo.Image = My.Resources.SMDMaskpmp
                End If

                PcturBxStgInfo.Visible = True

            Case Dat.DatId.PmaskXu
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.PasteMaskDeviation0FromLandDimensionX, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheXAxis)
                ' The note on how negative and positive values act is appended with += to the axis
                ' text only when the calibration combo box is at index 0; at any other index the
                ' body holds the axis sentence alone.
                If PnlSMStg.CboBxUsrPMCal.SelectedIndex = 0 Then
                    LblStgInfo.Text += String.Format(My.Resources.NegativeValuesWillBeSubtractedFromTheLandDimensionPositiveValuesWillBeAddedToTheLandDimension)
                End If
                PcturBxStgInfo.Image = My.Resources.SMDMaskpm
                PcturBxStgInfo.Visible = True
            ' This Y case matches the X case above apart from the header and axis text.
            Case Dat.DatId.PmaskYu
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.PasteMaskDeviation0FromLandDimensionY, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheYAxis)
                If PnlSMStg.CboBxUsrPMCal.SelectedIndex = 0 Then
                    LblStgInfo.Text += String.Format(My.Resources.NegativeValuesWillBeSubtractedFromTheLandDimensionPositiveValuesWillBeAddedToTheLandDimension)
                End If
                PcturBxStgInfo.Image = My.Resources.SMDMaskpm
                PcturBxStgInfo.Visible = True

            Case Dat.DatId.Pmaskp
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.PasteMaskDeviation0FromLandDimensionY, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheYAxis)
                LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskCoverageOfThermalLand)
                LblStgInfo.Text = String.Format(My.Resources.AmountInPercentOfTheLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue)
                PcturBxStgInfo.Image = My.Resources.SMDMaskpmp
                PcturBxStgInfo.Visible = True

            Case Dat.DatId.PadShp
                LblStgInfoHdr.Height = HdrHgt16
                ' The three shape cases copy their header from the panel label being described, so
                ' the header always reads the same as that label.
                LblStgInfoHdr.Text = PnlSMStg.LblStgPadShp.Text
                LblStgInfo.Text = String.Format(My.Resources.DefaultShapeForAllLandsLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong)
                PcturBxStgInfo.Image = My.Resources.SMDPadShp
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.Pin1Shp
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = PnlSMStg.LblStgPad1Shp.Text
                LblStgInfo.Text = String.Format(My.Resources.ShapeOfTheLandAppliedToPin1OnlyLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong)
                PcturBxStgInfo.Image = My.Resources.SMDPadShp
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.TrimShp
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = PnlSMStg.LblStgPadTrmShp.Text
                LblStgInfo.Text = String.Format(My.Resources.ShapeOfLandPatternsThatAreAutomaticallyTrimmedToPreventARuleConflictLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong)
                PcturBxStgInfo.Image = My.Resources.SMDPadShp
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.LndOnAsy
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = PnlSMStg.LblLandOnAsy.Text
                ' Unlike the neighbouring cases, the body here is assigned the resource string
                ' directly rather than through String.Format.
                LblStgInfo.Text = My.Resources.DisplayCharacteristicOfLandShapesOnTheAssemblyDrawing
                PcturBxStgInfo.Image = My.Resources.SMDLandOnAsy
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.CrnrRad
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = String.Format(My.Resources.CornerRadiusOnLands)
                ' The corner radius and courtyard cases use a one-line header and show an image of
                ' their own.
                LblStgInfo.Text = String.Format(My.Resources.AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilityAmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShapeThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape)
                PcturBxStgInfo.Image = My.Resources.SMDCrnrRad
                PcturBxStgInfo.Visible = True
            Case Dat.DatId.CYX
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = String.Format(My.Resources.Courtyard)
                LblStgInfo.Text = String.Format(My.Resources.TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware)
                PcturBxStgInfo.Image = My.Resources.SMDCYX
                PcturBxStgInfo.Visible = True

            ' The goal keys look at the current text of PnlSMStg.LblStgGoal2 and compare it with
            ' the strGl values, so which fillet is described depends on the goal label shown when
            ' the user hovers.
            Case "gl1"
                Select Case PnlSMStg.LblStgGoal2.Text
                    ' The Pphy and OPphy branches set only text, so no image is set for them.
                    Case strGl.Pphy
                        LblStgInfoHdr.Height = HdrHgt16
                        LblStgInfoHdr.Text = My.Resources.PripheryFillet
                        LblStgInfo.Text = My.Resources.TheLandProtrusionToInsideOfTheLeadOrTermination
                    Case strGl.OPphy
                        LblStgInfoHdr.Height = HdrHgt16
                        LblStgInfoHdr.Text = My.Resources.InnerPripheryFillet
                        LblStgInfo.Text = My.Resources.TheLandProtrusionToInsideOfTheLeadOrTermination
                    ' Any goal text other than the two periphery values falls through here and
                    ' gets the toe fillet text and the SMDToe image.
                    Case Else 'strToe
                        LblStgInfoHdr.Height = HdrHgt16
                        LblStgInfoHdr.Text = My.Resources.ToeFillet
                        LblStgInfo.Text = My.Resources.TheLandProtrusionBeyondTheExtremitiesOfTheLeadOrTermination
                        PcturBxStgInfo.Image = My.Resources.SMDToe
                        PcturBxStgInfo.Visible = True
                End Select
            Case "gl2"
                ' For "gl2", OPphy gets a two-line outer fillet header, and every other goal text
                ' gets the heel fillet text and the SMDHeel image.
                Select Case PnlSMStg.LblStgGoal2.Text
                    Case strGl.OPphy
                        LblStgInfoHdr.Height = HdrHgt32
                        LblStgInfoHdr.Text = String.Format(My.Resources.OuterPriphery0FilletWidth, Environment.NewLine)
                        LblStgInfo.Text = String.Format(My.Resources.TheLandProtrusionToOutsideOfTheLeadOrTermination)
                    Case Else 'strHeel
                        LblStgInfoHdr.Height = HdrHgt16
                        LblStgInfoHdr.Text = String.Format(My.Resources.HeelFillet)
                        LblStgInfo.Text = String.Format(My.Resources.TheLandProtrusionBeyondTheInternalLeadOrTerminationDimensions)
                        PcturBxStgInfo.Image = My.Resources.SMDHeel
                        PcturBxStgInfo.Visible = True
                End Select
            ' The side fillet text does not depend on the goal label and sets no image.
            Case "gl3"
                LblStgInfoHdr.Height = HdrHgt16
                LblStgInfoHdr.Text = String.Format(My.Resources.SideFilletWidth)
                LblStgInfo.Text = String.Format(My.Resources.TheLandProtrusionToEitherSideOfTheLeadOrTermination)
            ' These cases compare Type with the eSufx entries at run time, indexes 0, 1 and 2 in
            ' turn; if Type equals one of the earlier cases, that case is the one taken.
            Case DfltPref.Glbl.eSufx(0) 'LvlA
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.EnvironmentDensity0LevelAMost, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.MaximumLandDimensionsForHighestReliabilyMedicalAerospaceEtc)
            Case DfltPref.Glbl.eSufx(1) 'LvlB
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.EnvironmentDensity0LevelBNominal, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.MediumLandDimensionsForGeneralUseConsumerElectronicsEtc)
            Case DfltPref.Glbl.eSufx(2) 'LvlC
                LblStgInfoHdr.Height = HdrHgt32
                LblStgInfoHdr.Text = String.Format(My.Resources.EnvironmentDensity0LevelCLeast, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.MinimumLandDimensionsForHighestPlacementDensityCellPhonesEtc)
            ' Returning here skips the layout steps below, so the panel keeps the state
            ' HideStgInfo gave it.
            Case Else
                Exit Sub
        End Select

        ' The body label starts at the left edge directly under the header, at a Y equal to the
        ' header's height: 16 or 32.
        pLoc.X = 0
        pLoc.Y = LblStgInfoHdr.Height
        LblStgInfo.Location = pLoc
        ' Body height is 215 minus the header height, so a 16-pixel header leaves 199 pixels and a
        ' 32-pixel header leaves 183, and the two labels together always fill 215 pixels.
        LblStgInfo.Height = PMPctImgHgt - LblStgInfoHdr.Height
        LblStgInfoHdr.Visible = True
        LblStgInfo.Visible = True
        ' Showing the panel last means its labels and image are already filled in when it becomes
        ' visible.
        PnlStgInfo.Visible = True
    End Sub

    ''' <summary>
    ''' Each through-hole label pairs a MouseEnter handler, which passes that label's setting key to
    ''' DispPTHStgInfo, with a MouseLeave handler that hides PnlStgInfo; the text and image are left
    ''' in place and are reset by the next hover.
    ''' </summary>
    Private Sub LblpthCRnd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCRnd.MouseEnter
        DispPTHStgInfo(Dat.DatId.Crnd)
    End Sub
    ''' <summary>
    ''' Hiding only the outer panel is enough here, because the labels and picture box inside it go
    ''' out of view with it.
    ''' </summary>
    Private Sub LblpthCRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCRnd.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblpthXYRnd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthXYRnd.MouseEnter
        DispPTHStgInfo(Dat.DatId.XYrnd)
    End Sub
    Private Sub LblpthXYRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthXYRnd.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' This handler is wired to LblPthSMPM and passes the SmaskX key; no separate Y key is sent
    ''' from the through-hole labels.
    ''' </summary>
    Private Sub LblpthSMXpm_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthSMPM.MouseEnter
        DispPTHStgInfo(Dat.DatId.SmaskX)
    End Sub
    Private Sub LblpthSMpm_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthSMPM.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblpthPadShp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthPadShp.MouseEnter
        DispPTHStgInfo(Dat.DatId.PadShp)
    End Sub
    Private Sub LblpthPadShp_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthPadShp.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblpthPin1Shp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthPin1Shp.MouseEnter
        DispPTHStgInfo(Dat.DatId.Pin1Shp)
    End Sub
    Private Sub LblpthPin1Shp_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthPin1Shp.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblpthLandOnAsy_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthLndOnAsy.MouseEnter
        DispPTHStgInfo(Dat.DatId.LndOnAsy)
    End Sub
    Private Sub LblpthLandOnAsy_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthLndOnAsy.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The origin, annular ring, hole overload and fabrication allowance labels send keys that
    ''' DispSMStgInfo has no case for, so their text comes only from DispPTHStgInfo.
    ''' </summary>
    Private Sub LblPthOrigin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthOrigin.MouseEnter
        DispPTHStgInfo(Dat.DatId.Origin)
    End Sub
    Private Sub LblPthOrigin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthOrigin.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblPthAnnRng_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthAnnRng.MouseEnter
        DispPTHStgInfo(Dat.DatId.AnnRng)
    End Sub
    Private Sub LblPthAnnRng_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthAnnRng.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblPthHoleOvrLd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthHoleOvrLd.MouseEnter
        DispPTHStgInfo(Dat.DatId.HoleOvrLd)
    End Sub
    Private Sub LblPthHoleOvrLd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthHoleOvrLd.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    Private Sub LblPthFabAllow_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthFabAllow.MouseEnter
        DispPTHStgInfo(Dat.DatId.FabAllow)
    End Sub
    Private Sub LblPthFabAllow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthFabAllow.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The two thermal labels pass ThIDOvrHole and ThODOvrID, keys for the thermal land's inner and
    ''' outer sizes.
    ''' </summary>
    Private Sub LblPthThIdOvrHole_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthThIdOvrHole.MouseEnter
        DispPTHStgInfo(Dat.DatId.ThIDOvrHole)
    End Sub
    Private Sub LblPthThIdOvrHole_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthThIdOvrHole.MouseLeave
        PnlStgInfo.Visible = False
    End Sub


    Private Sub LblPthThOdOvrId_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthThOdOvrId.MouseEnter
        DispPTHStgInfo(Dat.DatId.ThODOvrID)
    End Sub
    Private Sub LblPthThOdOvrId_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthThOdOvrId.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The spoke label is named for width but passes the ThSpokePct key.
    ''' </summary>
    Private Sub LblPthSpokeW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthSpokeW.MouseEnter
        DispPTHStgInfo(Dat.DatId.ThSpokePct)
    End Sub
    Private Sub LblPthSpokeW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthSpokeW.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The courtyard label sends the same CYX key that DispSMStgInfo also handles.
    ''' </summary>
    Private Sub LblPthCY_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCY.MouseEnter
        DispPTHStgInfo(Dat.DatId.CYX)
    End Sub
    Private Sub LblPthCY_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCY.MouseLeave
        PnlStgInfo.Visible = False
    End Sub

    ''' <summary>
    ''' This enter handler is named after the MouseEnter event, unlike its neighbours, but is wired
    ''' the same way through Handles.
    ''' </summary>
    Private Sub LblPthCrnrRad_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCrnrRad.MouseEnter
        DispPTHStgInfo(Dat.DatId.CrnrRad)
    End Sub
    ''' <summary>
    ''' As with the other leave handlers, moving off the corner radius label hides the panel without
    ''' clearing its contents.
    ''' </summary>
    Private Sub LblPthCrnrRad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblPthCrnrRad.MouseLeave
        PnlStgInfo.Visible = False
    End Sub


#End Region

End Class
