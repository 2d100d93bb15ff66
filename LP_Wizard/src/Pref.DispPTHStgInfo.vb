' Shows explanatory help for individual preference settings on the Pref form when the mouse
' pointer moves over their labels. DispPTHStgInfo fills a shared info panel for through-hole land
' settings: it picks the header text, body text and illustration from resources according to a
' DatId key, then stacks the header and body labels inside a fixed total height. The International
' Rule Set and Drafting handlers come in MouseEnter/MouseLeave pairs. Enter passes the label's own
' DatId key to DispGlblInfo, and Leave hides PnlGlblInfo, so the global help appears only while
' the pointer is over a label.
Imports LP_Wizard.Dat
Imports LP_Wizard.CAD
Imports LP_Wizard.Calc
Imports LP_Wizard.LogFile
Imports Microsoft.Win32


Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region "Located Parts"

#Region "Through Hole Leaded Parts"

#Region "Land shapes"

    ''' <summary>
    ''' Fills and shows the setting-info panel for the through-hole setting identified by Type,
    ''' which is compared against DatId values. Each recognised key sets the header height, header
    ''' text, body text and usually the picture. Headers whose resource contains a {0} placeholder
    ''' get Environment.NewLine there, which splits them onto two lines and is why those cases use
    ''' the taller header height.
    ''' </summary>
    Private Sub DispPTHStgInfo(ByVal Type As String)

        ' HdrMinH fits a single-line header and HdrDefH fits a header split over two lines by the
        ' inserted NewLine.
        Dim HdrMinH As Integer = 16
        Dim HdrDefH As Integer = 32
        ' Total height shared by header and body; the body label gets whatever the header does not
        ' use, as worked out after the Select.
        Dim LblStgInfoH As Integer = 215

        ' Called before any case fills the panel, so the new content is written over a freshly
        ' reset set of controls.
        HideStgInfo()

        Select Case Type
            Case DatId.Crnd
                LblStgInfoHdr.Height = HdrDefH
                ' The NewLine fills the {0} in the resource, putting the header on two lines,
                ' which matches the HdrDefH height set just above.
                LblStgInfoHdr.Text = String.Format(My.Resources.LandLocation0RoundoffC, Environment.NewLine)
                ' String.Format with no arguments passes the resource text through, though any
                ' braces in it are still parsed as format items.
                LblStgInfo.Text = String.Format(My.Resources.NearestValueWhichToRoundLandOriginLocationsThisValueWillAppearHalvedWhenReferencedToTheLandPatternOrigin)
                PcturBxStgInfo.Image = My.Resources.PTHPthCrnd
                PcturBxStgInfo.Visible = True

            Case DatId.XYrnd
                LblStgInfoHdr.Height = HdrDefH
                LblStgInfoHdr.Text = String.Format(My.Resources.LandSize0RoundoffXY, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.NearestValueWhichToRoundLandExtentsThisValueWillAppearHalvedWhenReferencedToTheLandOrigin)
                PcturBxStgInfo.Image = My.Resources.PTHXYRnd
                PcturBxStgInfo.Visible = True

            ' SmaskX and SmaskY display identical header, body and picture, so both axes share one
            ' explanation.
            Case DatId.SmaskX
                LblStgInfoHdr.Height = HdrDefH
                LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskDeviation0FromLandDimensions, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand)
                PcturBxStgInfo.Image = My.Resources.PTHMaskpm
                PcturBxStgInfo.Visible = True

            Case DatId.SmaskY
                LblStgInfoHdr.Height = HdrDefH
                LblStgInfoHdr.Text = String.Format(My.Resources.SolderMaskDeviation0FromLandDimensions, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand)
                PcturBxStgInfo.Image = My.Resources.PTHMaskpm
                PcturBxStgInfo.Visible = True

            ' Header text is copied from the matching caption on PnlSMStg, so the help header
            ' always reads the same as the setting's own label.
            Case DatId.PadShp
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = PnlSMStg.LblStgPadShp.Text
                LblStgInfo.Text = String.Format(My.Resources.DefaultShapeForAllLands)
                PcturBxStgInfo.Image = My.Resources.PTHShape
                PcturBxStgInfo.Visible = True

            Case DatId.Pin1Shp
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = PnlSMStg.LblStgPad1Shp.Text
                LblStgInfo.Text = String.Format(My.Resources.ShapeOfTheLandAppliedToPin1Only)
                PcturBxStgInfo.Image = My.Resources.PTHShape
                PcturBxStgInfo.Visible = True

            Case DatId.LndOnAsy
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = PnlSMStg.LblLandOnAsy.Text
                LblStgInfo.Text = String.Format(My.Resources.DisplayCharacteristicOfLandShapesOnTheAssemblyDrawing)
                PcturBxStgInfo.Image = My.Resources.PTHLandOnAsy
                PcturBxStgInfo.Visible = True


            ' FabTol assigns no image and does not set PcturBxStgInfo.Visible here, unlike the
            ' other recognised keys.
            Case DatId.FabTol
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.FabricationTolerance)
                LblStgInfo.Text = String.Format(My.Resources.ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcess)

            Case DatId.AnnRng
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.AnnularRing)
                LblStgInfo.Text = String.Format(My.Resources.MinimumAllowableWidthOfTheCopperRingThatWillSurroundTheHole)
                PcturBxStgInfo.Image = My.Resources.PTHAnnularRing
                PcturBxStgInfo.Visible = True

            Case DatId.HoleOvrLd
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.HoleOverLead)
                ' Here the {0} placeholder is in the body text, so the NewLine breaks the body
                ' while the header stays one line at HdrMinH.
                LblStgInfo.Text = String.Format(My.Resources.AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidth0ToProduceTheFinishedHoleSize, Environment.NewLine)
                PcturBxStgInfo.Image = My.Resources.PTHHoleOvrLead
                PcturBxStgInfo.Visible = True

            ' Fabrication allowance reuses the annular ring picture, since it adds copper to that
            ' same ring.
            Case DatId.FabAllow
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.FabricationAllowance)
                LblStgInfo.Text = String.Format(My.Resources.AmountOfAdditionalCopperToAddToTheMinimumAnnularRing)
                PcturBxStgInfo.Image = My.Resources.PTHAnnularRing
                PcturBxStgInfo.Visible = True

            Case DatId.ThIDOvrHole
                LblStgInfoHdr.Height = HdrDefH
                LblStgInfoHdr.Text = String.Format(My.Resources.ThermalID0OverHole, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidthToProduceTheThermalInnerDiameter)
                PcturBxStgInfo.Image = My.Resources.PTHThIdOvrHole
                PcturBxStgInfo.Visible = True

            Case DatId.ThODOvrID
                LblStgInfoHdr.Height = HdrDefH
                LblStgInfoHdr.Text = String.Format(My.Resources.ThermalODOver0ThermalID, Environment.NewLine)
                LblStgInfo.Text = String.Format(My.Resources.TheDifferenceInSizeBetweenTheThermalOutAndInnerDiameters)
                PcturBxStgInfo.Image = My.Resources.PTHThODovrID
                PcturBxStgInfo.Visible = True

            Case DatId.ThSpokePct
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.SpokeWidth)
                LblStgInfo.Text = String.Format(My.Resources.WidthOfAThermalSpokeExpressedAsAPercentOfTheLandSizeDividedByTheNumberOfSpokes)
                PcturBxStgInfo.Image = My.Resources.PTHSpoke
                PcturBxStgInfo.Visible = True

            Case DatId.CYX
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.Courtyard)
                LblStgInfo.Text = String.Format(My.Resources.TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware)
                PcturBxStgInfo.Image = My.Resources.PTHCYX
                PcturBxStgInfo.Visible = True

            Case DatId.CrnrRad
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.CornerRadiusOnLands)
                LblStgInfo.Text = String.Format(My.Resources.AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape)
                PcturBxStgInfo.Image = My.Resources.PTHCrnrRad
                PcturBxStgInfo.Visible = True

            Case DatId.Origin
                LblStgInfoHdr.Height = HdrMinH
                LblStgInfoHdr.Text = String.Format(My.Resources.Origin)
                LblStgInfo.Text = String.Format(My.Resources.WhenYouSelectThePin1OptionTheLandPatternOriginWillDefaultToPin1WhenYouSelectTheCenterOptionTheLandPatternOriginWillDefaultToCenter)
                ' The origin picture depends on the text of the node selected in TreeView1. The
                ' PTHConnector node gets the pin 1 image, Th_TOCyl gets the cylindrical image, and
                ' any other node falls to the flange-mount image. A node must be selected when
                ' this runs.
                If PrefID.PTHConnector = TreeView1.SelectedNode.Text Then
                    PcturBxStgInfo.Image = My.Resources.OriginPin1
                ElseIf PrefID.Th_TOCyl = TreeView1.SelectedNode.Text Then
                    PcturBxStgInfo.Image = My.Resources.TOCylindricalOrigin
                Else
                    PcturBxStgInfo.Image = My.Resources.TOFlangeMountOrigin
                End If
                PcturBxStgInfo.Visible = True

            ' Unrecognised keys return here, before the layout code below, so the panel is not
            ' made visible for them.
            Case Else
                Exit Sub
        End Select

        ' pLoc is a form-level Point reused as scratch; the body label is placed flush left
        ' directly beneath the header.
        pLoc.X = 0
        pLoc.Y = LblStgInfoHdr.Height
        LblStgInfo.Location = pLoc
        ' Body height is the remainder of LblStgInfoH: 215 - 32 = 183 under a two-line header, 215
        ' - 16 = 199 under a one-line header.
        LblStgInfo.Height = LblStgInfoH - LblStgInfoHdr.Height
        LblStgInfoHdr.Visible = True
        LblStgInfo.Visible = True
        ' The panel is shown only after both labels are sized and positioned, so it never appears
        ' with the previous layout.
        PnlStgInfo.Visible = True

    End Sub
#End Region

#End Region

#End Region

#Region "International Rule Set"
    ''' <summary>
    ''' Rule-set labels: entering a label shows the global info panel for its DatId key through
    ''' DispGlblInfo.
    ''' </summary>
    Private Sub LblRlsMinG_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsMinG.MouseEnter
        DispGlblInfo(DatId.gmin)
    End Sub

    ''' <summary>
    ''' Leaving hides PnlGlblInfo directly, so the help disappears as soon as the pointer moves off
    ''' the label.
    ''' </summary>
    Private Sub LblRlsMinG_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsMinG.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Same show/hide pairing for each rule-set label below; only the DatId key passed differs.
    ''' </summary>
    Private Sub LblRlsMinGt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsMinGt.MouseEnter
        DispGlblInfo(DatId.gtmin)
    End Sub
    Private Sub LblRlsMinGt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsMinGt.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblRlsSilkPad_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsSilkPad.MouseEnter
        DispGlblInfo(DatId.SilkSpc)
    End Sub
    Private Sub LblRlsSilkPad_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsSilkPad.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblRlsWeb_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsWeb.MouseEnter
        DispGlblInfo(DatId.Web)
    End Sub
    Private Sub LblRlsWeb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsWeb.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The handler is named for gang mask but is bound through Handles to LblRlsGmaskShape, and the
    ''' Handles clause is what decides which control triggers it.
    ''' </summary>
    Private Sub LblRlsGangMask_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsGmaskShape.MouseEnter
        DispGlblInfo(DatId.GangMask)
    End Sub
    Private Sub LblRlsGangMask_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblRlsGmaskShape.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Terminal setting follows the same Enter/Leave pairing with the TrmAtK key.
    ''' </summary>
    Private Sub LblTrmAtK_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblTrmAtK.MouseEnter
        DispGlblInfo(DatId.TrmAtK)
    End Sub
    Private Sub LblTrmAtK_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblTrmAtK.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub
#End Region

#Region "Drafting"

    ''' <summary>
    ''' Drafting labels use the same pattern: MouseEnter calls DispGlblInfo with the label's key and
    ''' MouseLeave hides PnlGlblInfo.
    ''' </summary>
    Private Sub LblDrftSilkLineW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkLineW.MouseEnter
        DispGlblInfo(DatId.SilkLnW)
    End Sub

    Private Sub LblDrftSilkLineW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkLineW.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' This Enter handler's matching Leave handler for LblDrftAsyLineW appears further down the
    ''' file; both are wired to the same label.
    ''' </summary>
    Private Sub LblDrftAsyLineW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyLineW.MouseEnter
        DispGlblInfo(DatId.AsyLnW)
    End Sub

    ''' <summary>
    ''' Handler names with the LblStg prefix are bound to LblDrft controls; the Handles clause, not
    ''' the name, links each handler to its control.
    ''' </summary>
    Private Sub LblStgSilkTxtH_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkTxtH.MouseEnter
        DispGlblInfo(DatId.SilkTxtH)
    End Sub

    Private Sub LblStgSilkTxtH_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkTxtH.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgSilkTxtW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkTxtW.MouseEnter
        ' The silk text width label passes the SilkTxtR key, not a width-named key.
        DispGlblInfo(DatId.SilkTxtR)
    End Sub

    Private Sub LblStgSilkTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkTxtW.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Silk mapping and rounding labels follow the same pairing with SilkMap and SilkRnd.
    ''' </summary>
    Private Sub LblStgSilkMap_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkMap.MouseEnter
        DispGlblInfo(DatId.SilkMap)
    End Sub

    Private Sub LblStgSilkMap_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkMap.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgSilkRnd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkRnd.MouseEnter
        DispGlblInfo(DatId.SilkRnd)
    End Sub

    Private Sub LblStgSilkRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSilkRnd.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Leave handler for the assembly line-width label whose Enter handler appears earlier, near
    ''' the silk line-width pair.
    ''' </summary>
    Private Sub LblDrftAsyLineW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyLineW.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Minimum and maximum assembly text height labels each pass their own key, AssyTxtHmin and
    ''' AssyTxtHmax.
    ''' </summary>
    Private Sub LblStgAsyTxtHmin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtHmin.MouseEnter
        DispGlblInfo(DatId.AssyTxtHmin)
    End Sub

    Private Sub LblStgAsyTxtHmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtHmin.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgAsyTxtHmax_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtHmax.MouseEnter
        DispGlblInfo(DatId.AssyTxtHmax)
    End Sub

    Private Sub LblStgAsyTxtHmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtHmax.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgAsyTxtW_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtW.MouseEnter
        ' The assembly text width label passes the AssyTxtR key, mirroring the silk text width
        ' label.
        DispGlblInfo(DatId.AssyTxtR)
    End Sub

    Private Sub LblStgAsyTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyTxtW.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgAsyMap_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyMap.MouseEnter
        DispGlblInfo(DatId.AssyMap)
    End Sub

    Private Sub LblStgAsyMap_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyMap.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    Private Sub LblStgAsyRnd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyRnd.MouseEnter
        DispGlblInfo(DatId.AssyRnd)
    End Sub

    Private Sub LblStgAsyRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftAsyRnd.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Courtyard line-width label passes CYLnW; the Leave handler below differs only in name
    ''' casing, which Visual Basic ignores.
    ''' </summary>
    Private Sub LblStgCYLn_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftCyLn.MouseEnter
        DispGlblInfo(DatId.CYLnW)
    End Sub

    Private Sub LblStgCyLn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftCyLn.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' LblXonCY passes the XonCY key to the global info panel.
    ''' </summary>
    Private Sub LblXonCY_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblXonCY.MouseEnter
        DispGlblInfo(DatId.XonCY)
    End Sub

    Private Sub LblXonCY_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblXonCY.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' The body outline label passes the BdyLnW key.
    ''' </summary>
    Private Sub LblStgBdyOtl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftBodyOtl.MouseEnter
        DispGlblInfo(DatId.BdyLnW)
    End Sub

    Private Sub LblStgBdyOtl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftBodyOtl.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Solder mask tab label passes the SmaskT key to DispGlblInfo.
    ''' </summary>
    Private Sub LblStgSMTabpct_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftSMTabPM.MouseEnter
        DispGlblInfo(DatId.SmaskT)
    End Sub


    ''' <summary>
    ''' Paste mask tab label passes the PmaskT key and hides the panel again on MouseLeave.
    ''' </summary>
    Private Sub LblStgPMTabpct_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftPMTabpct.MouseEnter
        DispGlblInfo(DatId.PmaskT)
    End Sub

    Private Sub LblStgPMTabpct_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDrftPMTabpct.MouseLeave
        PnlGlblInfo.Visible = False
    End Sub

#End Region

End Class
