' Declares part of the Pref preferences form: two parameterless delegate types, private data
' holders for settings, and a method that fills a help panel for a chosen global setting.
' DispGlblInfo takes a setting identifier and picks a header text, a body text and, for some
' settings, an illustration from the project resources. It then stacks the header and body labels
' inside a fixed 215-pixel area and shows the panel. The settings types nest: sThisStg holds one
' user sStg, an array of default sStg values and a string-keyed dictionary of sEnviroment objects.
' None of these declarations initialize their members, so reference-type members start as Nothing.
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region " Delecrations "

    ''' <summary>
    ''' Takes no arguments, so a handler of this type receives no data with the call and must read
    ''' what it needs from state it can already reach.
    ''' </summary>
    Public Delegate Sub ApplyPrefEventHandler()
    ''' <summary>
    ''' Same parameterless shape as ApplyPrefEventHandler, so the same point about reaching data
    ''' holds here.
    ''' </summary>
    Public Delegate Sub NewDatEventHandler()

#End Region

    ''' <summary>
    ''' A class rather than a structure, so an entry fetched from the Enviroments dictionary is a
    ''' reference and setting its fields changes the stored object in place.
    ''' </summary>
    Private Class sEnviroment
        'Gerber Compatible Data Set
        Public CYX As Double
        Public Gl1 As Double
        Public Gl2 As Double
        Public Gl3 As Double

    End Class


    '*****************************************************************************************************************************

    Private Structure sPrefID
        ' Global
        Dim Glbl As String

        ' File Options
        Dim Fid As String

        ' Various Library Management Options...
        Dim LibMgr As String

        ' Layers
        Dim Layers As String
        Dim SMC As String
        Dim BGA As String
        Dim CAE As String
        Dim CGA As String
        Dim CHP As String
        Dim CHPA As String
        Dim DFN As String
        Dim DIOSV As String
        Dim QFP As String
        Dim XTL As String

        Dim LCC As String
        Dim LGA As String
        Dim MLF As String
        Dim MLD As String
        Dim OSC As String
        Dim OSCCV As String
        Dim OSC2F As String
        Dim OSCJ As String
        Dim OSCL As String
        Dim PLC As String
        Dim QFN As String
        Dim SMTConnector As String
        Dim SO As String
        Dim SOD As String
        Dim SOFL As String
        Dim SOJ As String
        Dim SON As String
        Dim SOT As String
        Dim TOtl As String

        Dim PTH As String
        Dim AXL As String
        Dim DIP As String
        Dim DIPS As String
        Dim PTHConnector As String
        Dim MTG As String
        Dim PGA As String
        Dim RDL As String
        Dim SIP As String

        Dim TP As String
        Dim Th_TO220 As String
        Dim Th_TOCyl As String
        Dim WIR As String

        ' Wizard part of the pref file...
        Dim Wzrd As String

        Dim WzrdCadTl As String

        Dim WzrdOpt As String

    End Structure ' sPrefID


    '*****************************************************************************************************************************

    Private Structure sGl
        Dim Toe As String
        Dim Heel As String
        Dim Side As String
        Dim Pphy As String
        Dim IPphy As String
        Dim OPphy As String
    End Structure

    '*****************************************************************************************************************************

    Private Structure sStg
        Dim Fabtol As Double
        Dim AsyTol As Double
        Dim Crnd As Double
        Dim XYrnd As Double
        Dim SMpmX As Double
        Dim SMpmY As Double
        Dim PMXpmu As Double
        Dim PMYpmu As Double
        ''' <summary>
        ''' Integer, unlike the Double values around it, so it holds whole numbers only.
        ''' </summary>
        Dim PMpmp As Integer
        Dim CrnrRad As Double
        Dim AnnRng As Double

        Dim HoleOvrLd As Double
        Dim FabAllow As Double
        Dim ThIdOvrHole As Double
        Dim ThOdOvrId As Double
        Dim Antipad As Double


        ''' <summary>
        ''' Integer like PMpmp, so it also holds only whole numbers.
        ''' </summary>
        Dim ThSpokePct As Integer
        ''' <summary>
        ''' The only Boolean in the structure; as an uninitialized structure field it starts as
        ''' False.
        ''' </summary>
        Dim ThermalTabName As Boolean
    End Structure

    '*****************************************************************************************************************************
    Private Structure sThisStg
        ''' <summary>
        ''' sStg is a value type, so reading Usr into a local variable yields a copy, and changes to
        ''' that copy must be assigned back to take effect.
        ''' </summary>
        Dim Usr As sStg
        ''' <summary>
        ''' Declared without a size, so the array is Nothing until it is allocated, and each element
        ''' it later holds is again a value-type sStg.
        ''' </summary>
        Dim Dflt() As sStg

        ''' <summary>
        ''' Structure fields cannot carry initializers, so this dictionary is Nothing until it is
        ''' created with New, and any Add or lookup before that raises a NullReferenceException.
        ''' </summary>
        Dim Enviroments As Dictionary(Of String, sEnviroment)

    End Structure

    '*****************************************************************************************************************************


#Region " Private Subs and Methods "
    ''' <summary>
    ''' Fills the info panel for the setting named by Type by matching it against Dat.DatId values;
    ''' for an unmatched value the method only hides and clears the picture box and returns.
    ''' </summary>
    Private Sub DispGlblInfo(ByVal Type As String)
        ' Header height for one-line titles.
        Const gapctl As Integer = 16
        ' Header height for two-line titles, twice gapctl.
        Const ctlhgt As Integer = 32
        ' Total height shared by header and body labels; the body label receives whatever height
        ' the header leaves.
        Const sqrsize As Integer = 215

        ' Hidden first so that only the cases assigning an illustration make it visible again;
        ' cases such as the silkscreen and assembly text settings then show text alone.
        PctrBxGlbInfo.Visible = False
        PctrBxGlbInfo.Visible = False

        ' Cleared so an image from a previously shown setting cannot stay attached to the box when
        ' the new setting has none.
        PctrBxGlbInfo.Image = Nothing

        Select Case Type
            Case Dat.DatId.Gmin
                LblGlblInfoHdr.Height = ctlhgt
                ' Passing Environment.NewLine fills any {0} placeholder in the resource text with
                ' a line break, giving the two-line title that the 32-pixel header height makes
                ' room for.
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumSpace0LandToLand, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.MinimumAllowableSpaceBetweenLands)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESGXYmin
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.Gtmin
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumSpace0LandToTab, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.MinimumAllowableSpaceBetweenLandAndTab)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESGXTmin
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.SilkSpc
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumSpace0SilkscreenToLand, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.MinimumAllowableSpaceBetweenAnySilkscreenElementAndLandPatternCopper)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESSilk2Pad
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.Web
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumSize0SolderMaskWeb, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.MinimumAllowableSizeOfASolderMaskApertureSeparationBeforeCombiningGangMaskingApertures)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESWeb
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.GangMask
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SolderMask0GangMaskShape, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.ShapeOfSolderMaskWhenGangMaskIsApplied)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESGangMask
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.TrmAtK
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumTrim0StandoffHeight, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.AutomaticallyTrimTheHeelOfGullWingLeadedPartsToKeepSolderFromUnderComponentBodiesWithAnUndersideHeightKLessThanTheMinimumTrimStandoffHeightTypicallyThePasteMaskStencilThicknessSettingThisValueToZeroDisablesAutomaticTrimming)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESBodyTrim
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.SilkLnW
                ' One-line title, so the header is 16 pixels high and the body label later starts
                ' at Y = 16 with a height of 215 - 16 = 199.
                LblGlblInfoHdr.Height = gapctl
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SilkscreenLineWidth)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.SettingThisValueToZeroPreventsGenerationOfAllLinesOnTheSilkscreenLayer)

            Case Dat.DatId.SilkTxtH
                LblGlblInfoHdr.Height = ctlhgt
                ' Uses the 32-pixel header height even though no line-break argument is passed to
                ' String.Format here.
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SilkscreenReferenceDesignatorHeight)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.SettingThisValueToZeroPreventsGenerationOfAllTextOnTheSilkscreenLayer)

            ' Both reference-designator width settings share one body text; only the header text
            ' is chosen by the inner test on Type.
            Case Dat.DatId.SilkTxtR, Dat.DatId.AssyTxtR
                LblGlblInfoHdr.Height = ctlhgt
                If Type = Dat.DatId.SilkTxtR Then
                    LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SilkscreenReferenceDesignatorWidth)
                Else
                    LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.AssemblyReferenceDesignatorWidth)
                End If
                LblGlblInfo.Text = String.Format(My.Resources.Resources.WidthAsAPercentOfHeightWithAValueOf10TheWidthForAHeightOf2WouldBe020ForCADToolsWhereTextIsDrawnTheWidthWillBeTheApertureOfTheLineForCADToolsUsingFontsTheWidthWillBeTheFontWidth)


            Case Dat.DatId.SilkMap
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SilkscreenOutlineMap, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.BodyDimensionToMapSilkscreenOutline)

            Case Dat.DatId.SilkRnd
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SilkScreenPlaceRoundOff, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.NearestValueWhichToRoundSilkOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin)

            Case Dat.DatId.AsyLnW
                LblGlblInfoHdr.Height = gapctl
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.AssemblyDrawingLineWidth)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.SettingThisValueToZeroPreventsGenerationOfAllElementsOnTheAssemblyDrawingLayer)

            Case Dat.DatId.AssyTxtHmin
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MinimumSize0AssemblyRefDesHeight, Environment.NewLine)
                ' Unlike most cases, the body text is also given a line-break argument, so a {0}
                ' placeholder in it becomes a line break.
                LblGlblInfo.Text = String.Format(My.Resources.Resources.TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MinimumSizeSetsTheMinimumAllowableSizeSettingMinimumSizeToEqualMaximumSizeDisablesTheAutomaticScalingFeature, Environment.NewLine)

            Case Dat.DatId.AssyTxtHmax
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.MaximumSize0AssemblyRefDesHeight, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MaximumSizeSetsTheMaximumAllowableSizeSettingMaximumSizeToEqualMinimumSizeDisablesTheAutomaticScalingFeatureSettingTheMaximumValueToZeroPreventsGenerationOfAllTextOnTheAssemblyLayer, Environment.NewLine)

            Case Dat.DatId.AssyMap
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.AssemblyOutlineMap, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.BodyDimensionToMapAssemblyOutline)

            Case Dat.DatId.AssyRnd
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.AssemblyPlaceRoundOff, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.NearestValueWhichToRoundAsyOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin)

            Case Dat.DatId.CYLnW
                LblGlblInfoHdr.Height = gapctl
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.CourtyardLineWidth)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.LineWidthOfTheMechanicalClearanceBoundaryNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheCourtyardLayer)
                ' CYLnW and XonCY display the same illustration.
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESCYX
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.XonCY
                LblGlblInfoHdr.Height = gapctl
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.CentroidCrosshair)
                ' The body text here is a literal string rather than a resource, so it stays the
                ' same whichever resource set is loaded.
                LblGlblInfo.Text = String.Format("Generates a crosshair at the body origin on the courtyard layer.")

                PctrBxGlbInfo.Image = My.Resources.Resources.RULESCYX
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.BdyLnW
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.LineWidth0BodyModel, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.WidthOfThe3DBodyModelingOutlineNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheBodyOutlineLayer)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESBodyOtl
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.SmaskT
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.SolderMaskCoverage0OnThermalLand, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.AmountInCurrentUnitsToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLandOnThermalTabs)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESSMtab
                PctrBxGlbInfo.Visible = True

            Case Dat.DatId.PmaskT
                LblGlblInfoHdr.Height = ctlhgt
                LblGlblInfoHdr.Text = String.Format(My.Resources.Resources.PasteMaskCoverage0OnThermalLand, Environment.NewLine)
                LblGlblInfo.Text = String.Format(My.Resources.Resources.AmountInPercentOfTheThermalTabLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue)
                PctrBxGlbInfo.Image = My.Resources.Resources.RULESPMpct
                PctrBxGlbInfo.Visible = True

            Case Else
                ' Returns before the layout steps, so the labels keep their earlier text and
                ' position and this call does not make PnlGlblInfo visible.
                Exit Sub

        End Select

        ' Places the body label directly under the header at the left edge; with a 32-pixel header
        ' the body starts at Y = 32 and gets a height of 215 - 32 = 183.
        pLoc.X = 0
        pLoc.Y = LblGlblInfoHdr.Height
        LblGlblInfo.Location = pLoc
        LblGlblInfo.Height = sqrsize - LblGlblInfoHdr.Height

        ' Shown only after text, image and layout have been set, so the panel first appears fully
        ' arranged.
        PnlGlblInfo.Visible = True
    End Sub 'DispGlblInfo
#End Region

End Class
