Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LP_Wizard.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _7351_splash_calculator() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7351_splash_calculator", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _7351_splash_viewer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7351_splash_viewer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _7351_splash_wizard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7351_splash_wizard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ABC() As String
            Get
                Return ResourceManager.GetString("ABC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InternetConnectionNotFoundMessageText() As String
            Get
                Return ResourceManager.GetString("AConnectionToTheInternetWasNotFoundAndThisProgramCanNotCheckForTheLatestVersion0IfYouDoNotWishToSeeThisMessageInTheFutureClickOk0IfAConnectionIsEstablishedYouCanReenableThisReminderFromTheProductInformationToolbarButton", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Adjusted() As String
            Get
                Return ResourceManager.GetString("Adjusted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Allegro() As String
            Get
                Return ResourceManager.GetString("Allegro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AllRulesInAnyRowWillBeAppliedToThisSizeAndAllSizesUpToButNotIncludingTheNextHigherSizeIfThisIsTheTopRowRulesWillBeAppliedToThisAndAllHigherSizesValuesMayBeEnteredInAnyOrderButMustBeArrangedWithTheHighestOnTopBeforeItCanBeSavedTheTableCanAutomaticallySortedByClickingTheSizeColumnHeader() As String
            Get
                Return ResourceManager.GetString("AllRulesInAnyRowWillBeAppliedToThisSizeAndAllSizesUpToButNotIncludingTheNextHigherSizeIfThisIsTheTopRowRulesWillBeAppliedToThisAndAllHigherSizesValuesMayBeEnteredInAnyOrderButMustBeArrangedWithTheHighestOnTopBeforeItCanBeSavedTheTableCanAutomaticallySortedByClickingTheSizeColumnHeader", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Alphanumeric() As String
            Get
                Return ResourceManager.GetString("Alphanumeric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Alphanumeric1() As String
            Get
                Return ResourceManager.GetString("Alphanumeric1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AltiumDesigner() As String
            Get
                Return ResourceManager.GetString("AltiumDesigner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AluminumElectrolyticCap() As String
            Get
                Return ResourceManager.GetString("AluminumElectrolyticCap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AluminumElectrolyticCapacitor() As String
            Get
                Return ResourceManager.GetString("AluminumElectrolyticCapacitor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInCurrentUnitsToIncreaseOrDecreaseTheSolderMask() As String
            Get
                Return ResourceManager.GetString("AmountInCurrentUnitsToIncreaseOrDecreaseTheSolderMask", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInCurrentUnitsToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLandOnThermalTabs() As String
            Get
                Return ResourceManager.GetString("AmountInCurrentUnitsToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLandOnThermalTabs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInPercentOfTheLandThatWillCoveredBySolderPaste() As String
            Get
                Return ResourceManager.GetString("AmountInPercentOfTheLandThatWillCoveredBySolderPaste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInPercentOfTheLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue() As String
            Get
                Return ResourceManager.GetString("AmountInPercentOfTheLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInPercentOfTheThermalTabLandThatWillCoveredBySolderPaste() As String
            Get
                Return ResourceManager.GetString("AmountInPercentOfTheThermalTabLandThatWillCoveredBySolderPaste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountInPercentOfTheThermalTabLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue() As String
            Get
                Return ResourceManager.GetString("AmountInPercentOfTheThermalTabLandThatWillCoveredBySolderPaste100EqualsTheLandSizeThisShouldAlwaysBeExpressedAsAPositiveValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountOfAdditionalCopperToAddToTheMinimumAnnularRing() As String
            Get
                Return ResourceManager.GetString("AmountOfAdditionalCopperToAddToTheMinimumAnnularRing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidth0ToProduceTheFinishedHoleSize() As String
            Get
                Return ResourceManager.GetString("AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidth0ToProduceTheFinishedHoleSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidthToProduceTheThermalInnerDiameter() As String
            Get
                Return ResourceManager.GetString("AmountOfSpaceToBeAddedToTheMaximumLeadDiameterOrWidthToProduceTheThermalInnerDiameter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToIncreaseOrDecreaseTheNominal() As String
            Get
                Return ResourceManager.GetString("AmountToIncreaseOrDecreaseTheNominal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLand() As String
            Get
                Return ResourceManager.GetString("AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheXAxis() As String
            Get
                Return ResourceManager.GetString("AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheXAxis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheYAxis() As String
            Get
                Return ResourceManager.GetString("AmountToIncreaseOrDecreaseThePasteMaskFromTheCalculatedLandInTheYAxis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand() As String
            Get
                Return ResourceManager.GetString("AmountToIncreaseOrDecreaseTheSolderMaskFromTheCalculatedLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToRadiusCornersOnSquareOrRectangularLands() As String
            Get
                Return ResourceManager.GetString("AmountToRadiusCornersOnSquareOrRectangularLands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilityAmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShapeThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape() As String
            Get
                Return ResourceManager.GetString("AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilityAmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShapeThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape() As String
            Get
                Return ResourceManager.GetString("AmountToRadiusCornersOnSquareOrRectangularLandsThisShapeEnhancesLeadFreeRoHSSolderabilitySettingThisValueToZeroWillResultInASquaredOffCornerThisValueShouldBeSetToZeroForCADToolsThatDoNotSupportTheCornerRadiusShape", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AnErrorOcurredDuringPasteUnableToCopySelectedData0IfOverwritingTryManuallyDeletingExistingInstancesOf0CopiedMaterialBeforePasting() As String
            Get
                Return ResourceManager.GetString("AnErrorOcurredDuringPasteUnableToCopySelectedData0IfOverwritingTryManuallyDeletingExistingInstancesOf0CopiedMaterialBeforePasting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AnnularRing() As String
            Get
                Return ResourceManager.GetString("AnnularRing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Antipad() As String
            Get
                Return ResourceManager.GetString("Antipad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AntipadOD() As String
            Get
                Return ResourceManager.GetString("AntipadOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplyingDefaultRuleFor0BallSize() As String
            Get
                Return ResourceManager.GetString("ApplyingDefaultRuleFor0BallSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplyingDefaultRuleFor0LeadSize() As String
            Get
                Return ResourceManager.GetString("ApplyingDefaultRuleFor0LeadSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplyingUserRuleFor0BallSize() As String
            Get
                Return ResourceManager.GetString("ApplyingUserRuleFor0BallSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ApplyingUserRuleFor0LeadSize() As String
            Get
                Return ResourceManager.GetString("ApplyingUserRuleFor0LeadSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AProblemWasEncouteredProgramWillRunInSharewareMode0See1() As String
            Get
                Return ResourceManager.GetString("AProblemWasEncouteredProgramWillRunInSharewareMode0See1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AsPercentCoverageOfTheLandSize() As String
            Get
                Return ResourceManager.GetString("AsPercentCoverageOfTheLandSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyBottom() As String
            Get
                Return ResourceManager.GetString("AssemblyBottom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyDrawingLineWidth() As String
            Get
                Return ResourceManager.GetString("AssemblyDrawingLineWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyOutlineMap() As String
            Get
                Return ResourceManager.GetString("AssemblyOutlineMap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyPlaceRoundOff() As String
            Get
                Return ResourceManager.GetString("AssemblyPlaceRoundOff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyReferenceDesignatorWidth() As String
            Get
                Return ResourceManager.GetString("AssemblyReferenceDesignatorWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AssemblyTop() As String
            Get
                Return ResourceManager.GetString("AssemblyTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AutomaticallyTrimTheHeelOfGullWingLeadedParts() As String
            Get
                Return ResourceManager.GetString("AutomaticallyTrimTheHeelOfGullWingLeadedParts", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AutomaticallyTrimTheHeelOfGullWingLeadedPartsToKeepSolderFromUnderComponentBodiesWithAnUndersideHeightKLessThanTheMinimumTrimStandoffHeightTypicallyThePasteMaskStencilThicknessSettingThisValueToZeroDisablesAutomaticTrimming() As String
            Get
                Return ResourceManager.GetString("AutomaticallyTrimTheHeelOfGullWingLeadedPartsToKeepSolderFromUnderComponentBodiesWithAnUndersideHeightKLessThanTheMinimumTrimStandoffHeightTypicallyThePasteMaskStencilThicknessSettingThisValueToZeroDisablesAutomaticTrimming", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AvailableMethodsAre1AsAFixedDimensionInCurrentUnitsOr() As String
            Get
                Return ResourceManager.GetString("AvailableMethodsAre1AsAFixedDimensionInCurrentUnitsOr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AxialLead() As String
            Get
                Return ResourceManager.GetString("AxialLead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ball() As String
            Get
                Return ResourceManager.GetString("Ball", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BallCollapsing() As String
            Get
                Return ResourceManager.GetString("BallCollapsing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BallGridArrayBGA() As String
            Get
                Return ResourceManager.GetString("BallGridArrayBGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BallNonCollapsing() As String
            Get
                Return ResourceManager.GetString("BallNonCollapsing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BallSizeNom() As String
            Get
                Return ResourceManager.GetString("BallSizeNom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BGA() As String
            Get
                Return ResourceManager.GetString("BGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BoardStation() As String
            Get
                Return ResourceManager.GetString("BoardStation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BodyDimensionToMapAssemblyOutline() As String
            Get
                Return ResourceManager.GetString("BodyDimensionToMapAssemblyOutline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BodyDimensionToMapSilkscreenOutline() As String
            Get
                Return ResourceManager.GetString("BodyDimensionToMapSilkscreenOutline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BodyStyle() As String
            Get
                Return ResourceManager.GetString("BodyStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BodyType() As String
            Get
                Return ResourceManager.GetString("BodyType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BotLand() As String
            Get
                Return ResourceManager.GetString("BotLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BuildInfo() As String
            Get
                Return ResourceManager.GetString("BuildInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CADSTAR() As String
            Get
                Return ResourceManager.GetString("CADSTAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CADTools() As String
            Get
                Return ResourceManager.GetString("CADTools", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CalculatedLandSizeIsZero() As String
            Get
                Return ResourceManager.GetString("CalculatedLandSizeIsZero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CalculationUsingPlbDataFailed() As String
            Get
                Return ResourceManager.GetString("CalculationUsingPlbDataFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CalculatorIsNotEnabledInSharewareViewer() As String
            Get
                Return ResourceManager.GetString("CalculatorIsNotEnabledInSharewareViewer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CannotConnectToARunningPowerPCBServer() As String
            Get
                Return ResourceManager.GetString("CannotConnectToARunningPowerPCBServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CannotConnectToARunningPowerPCBServer0PleaseMakeSurePowerpcbIsOpen() As String
            Get
                Return ResourceManager.GetString("CannotConnectToARunningPowerPCBServer0PleaseMakeSurePowerpcbIsOpen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CannotFindWizardLibraryInThePowerPCBLibList() As String
            Get
                Return ResourceManager.GetString("CannotFindWizardLibraryInThePowerPCBLibList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CapacitorAluminumElectrolytic() As String
            Get
                Return ResourceManager.GetString("CapacitorAluminumElectrolytic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CapacitorNonPolarized() As String
            Get
                Return ResourceManager.GetString("CapacitorNonPolarized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CapacitorPolarized() As String
            Get
                Return ResourceManager.GetString("CapacitorPolarized", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CenterPin() As String
            Get
                Return ResourceManager.GetString("CenterPin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Centroid() As String
            Get
                Return ResourceManager.GetString("Centroid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CentroidCrosshair() As String
            Get
                Return ResourceManager.GetString("CentroidCrosshair", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CeramicFlatPackCFP() As String
            Get
                Return ResourceManager.GetString("CeramicFlatPackCFP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CeramicQuadFlatPackCQFP() As String
            Get
                Return ResourceManager.GetString("CeramicQuadFlatPackCQFP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CGA() As String
            Get
                Return ResourceManager.GetString("CGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Chip() As String
            Get
                Return ResourceManager.GetString("Chip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChipArray() As String
            Get
                Return ResourceManager.GetString("ChipArray", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Circle() As String
            Get
                Return ResourceManager.GetString("Circle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cols() As String
            Get
                Return ResourceManager.GetString("Cols", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Column() As String
            Get
                Return ResourceManager.GetString("Column", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ColumnGridArrayCGA() As String
            Get
                Return ResourceManager.GetString("ColumnGridArrayCGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ColumnNameAlreadyExists() As String
            Get
                Return ResourceManager.GetString("ColumnNameAlreadyExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Columns() As String
            Get
                Return ResourceManager.GetString("Columns", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Component() As String
            Get
                Return ResourceManager.GetString("Component", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Connectors() As String
            Get
                Return ResourceManager.GetString("Connectors", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CornerConcave() As String
            Get
                Return ResourceManager.GetString("CornerConcave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CornerRadiusOnLands() As String
            Get
                Return ResourceManager.GetString("CornerRadiusOnLands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Courtyard() As String
            Get
                Return ResourceManager.GetString("Courtyard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Courtyard1() As String
            Get
                Return ResourceManager.GetString("Courtyard1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CourtyardLineWidth() As String
            Get
                Return ResourceManager.GetString("CourtyardLineWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CourtyardOutlinePlacementRoundoff() As String
            Get
                Return ResourceManager.GetString("CourtyardOutlinePlacementRoundoff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CR5000() As String
            Get
                Return ResourceManager.GetString("CR5000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CreateNewFile() As String
            Get
                Return ResourceManager.GetString("CreateNewFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CreatingNewUserProfile() As String
            Get
                Return ResourceManager.GetString("CreatingNewUserProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Crystal() As String
            Get
                Return ResourceManager.GetString("Crystal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CylindricalEndCap() As String
            Get
                Return ResourceManager.GetString("CylindricalEndCap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Data() As String
            Get
                Return ResourceManager.GetString("Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataAttribute() As String
            Get
                Return ResourceManager.GetString("DataAttribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataAttribute1() As String
            Get
                Return ResourceManager.GetString("DataAttribute1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataAttribute2() As String
            Get
                Return ResourceManager.GetString("DataAttribute2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataTransferErrorUnableToViewSelection() As String
            Get
                Return ResourceManager.GetString("DataTransferErrorUnableToViewSelection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DecalSavedToLibrary() As String
            Get
                Return ResourceManager.GetString("DecalSavedToLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary() As String
            Get
                Return ResourceManager.GetString("DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Defaultname() As String
            Get
                Return ResourceManager.GetString("Defaultname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultShapeForAllLands() As String
            Get
                Return ResourceManager.GetString("DefaultShapeForAllLands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DefaultShapeForAllLandsLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong() As String
            Get
                Return ResourceManager.GetString("DefaultShapeForAllLandsLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteColumn() As String
            Get
                Return ResourceManager.GetString("DeleteColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DFN() As String
            Get
                Return ResourceManager.GetString("DFN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Diode() As String
            Get
                Return ResourceManager.GetString("Diode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiodeSideConcave() As String
            Get
                Return ResourceManager.GetString("DiodeSideConcave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DisplayCharacteristicOfLandShapesOnTheAssemblyDrawing() As String
            Get
                Return ResourceManager.GetString("DisplayCharacteristicOfLandShapesOnTheAssemblyDrawing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOutline() As String
            Get
                Return ResourceManager.GetString("DOutline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DShape() As String
            Get
                Return ResourceManager.GetString("DShape", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DSubConnectorDB() As String
            Get
                Return ResourceManager.GetString("DSubConnectorDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DualFlatNoLeadDFN() As String
            Get
                Return ResourceManager.GetString("DualFlatNoLeadDFN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DualInLine() As String
            Get
                Return ResourceManager.GetString("DualInLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DualInLinePackageDIP() As String
            Get
                Return ResourceManager.GetString("DualInLinePackageDIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DualInLineSocket() As String
            Get
                Return ResourceManager.GetString("DualInLineSocket", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eagle() As String
            Get
                Return ResourceManager.GetString("Eagle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditLibraries() As String
            Get
                Return ResourceManager.GetString("EditLibraries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnterANameForThisVia() As String
            Get
                Return ResourceManager.GetString("EnterANameForThisVia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryCannotBeBlank() As String
            Get
                Return ResourceManager.GetString("EntryCannotBeBlank", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryCanNotBeNegative() As String
            Get
                Return ResourceManager.GetString("EntryCanNotBeNegative", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryCanNotBePositive() As String
            Get
                Return ResourceManager.GetString("EntryCanNotBePositive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryContainsAnIllegalCharacter() As String
            Get
                Return ResourceManager.GetString("EntryContainsAnIllegalCharacter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBe2or3or4() As String
            Get
                Return ResourceManager.GetString("EntryMustBe2or3or4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeAnEvenNumber() As String
            Get
                Return ResourceManager.GetString("EntryMustBeAnEvenNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeBetween1And100() As String
            Get
                Return ResourceManager.GetString("EntryMustBeBetween1And100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeBetweenMinAndMax() As String
            Get
                Return ResourceManager.GetString("EntryMustBeBetweenMinAndMax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeEqualToOrGreaterThan() As String
            Get
                Return ResourceManager.GetString("EntryMustBeEqualToOrGreaterThan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeGreaterThanZero() As String
            Get
                Return ResourceManager.GetString("EntryMustBeGreaterThanZero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeInteger() As String
            Get
                Return ResourceManager.GetString("EntryMustBeInteger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeLessThanTheHalfBallSize() As String
            Get
                Return ResourceManager.GetString("EntryMustBeLessThanTheHalfBallSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeLessThanTheHalfLand() As String
            Get
                Return ResourceManager.GetString("EntryMustBeLessThanTheHalfLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeNumeric() As String
            Get
                Return ResourceManager.GetString("EntryMustBeNumeric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EntryMustBeWithin100() As String
            Get
                Return ResourceManager.GetString("EntryMustBeWithin100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnvironmentDensity() As String
            Get
                Return ResourceManager.GetString("EnvironmentDensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnvironmentDensity0LevelAMost() As String
            Get
                Return ResourceManager.GetString("EnvironmentDensity0LevelAMost", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnvironmentDensity0LevelBNominal() As String
            Get
                Return ResourceManager.GetString("EnvironmentDensity0LevelBNominal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EnvironmentDensity0LevelCLeast() As String
            Get
                Return ResourceManager.GetString("EnvironmentDensity0LevelCLeast", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EqualsTheLandSize() As String
            Get
                Return ResourceManager.GetString("EqualsTheLandSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERROR1() As String
            Get
                Return ResourceManager.GetString("ERROR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorOpeningFile() As String
            Get
                Return ResourceManager.GetString("ErrorOpeningFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorParsingComponentDataStringFor() As String
            Get
                Return ResourceManager.GetString("ErrorParsingComponentDataStringFor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorParsingProcessDataStringFor() As String
            Get
                Return ResourceManager.GetString("ErrorParsingProcessDataStringFor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorReadingDataStream() As String
            Get
                Return ResourceManager.GetString("ErrorReadingDataStream", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorReadingFile() As String
            Get
                Return ResourceManager.GetString("ErrorReadingFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorSavingData() As String
            Get
                Return ResourceManager.GetString("ErrorSavingData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorWritingFile() As String
            Get
                Return ResourceManager.GetString("ErrorWritingFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptAsNoted() As String
            Get
                Return ResourceManager.GetString("ExceptAsNoted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExistsInDestinationLibrary() As String
            Get
                Return ResourceManager.GetString("ExistsInDestinationLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExistsInDestinationPlbLibrary() As String
            Get
                Return ResourceManager.GetString("ExistsInDestinationPlbLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExistsInTheCurrentList() As String
            Get
                Return ResourceManager.GetString("ExistsInTheCurrentList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcess() As String
            Get
                Return ResourceManager.GetString("ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcessThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation() As String
            Get
                Return ResourceManager.GetString("ExpectedMaximumMinimumDeviationFromTargetDimensionsIncurredInTheFabricationProcessThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExpectedMaximumMinimumDeviationFromTargetPlacementIncurredInTheAssemblyProcess() As String
            Get
                Return ResourceManager.GetString("ExpectedMaximumMinimumDeviationFromTargetPlacementIncurredInTheAssemblyProcess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExpectedMaximumMinimumDeviationFromTargetPlacementIncurredInTheAssemblyProcessThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation() As String
            Get
                Return ResourceManager.GetString("ExpectedMaximumMinimumDeviationFromTargetPlacementIncurredInTheAssemblyProcessThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Expedition() As String
            Get
                Return ResourceManager.GetString("Expedition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FabricationAllowance() As String
            Get
                Return ResourceManager.GetString("FabricationAllowance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FabricationTolerance() As String
            Get
                Return ResourceManager.GetString("FabricationTolerance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Family() As String
            Get
                Return ResourceManager.GetString("Family", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fiducial() As String
            Get
                Return ResourceManager.GetString("Fiducial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fiducials() As String
            Get
                Return ResourceManager.GetString("Fiducials", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileDoesNotExist() As String
            Get
                Return ResourceManager.GetString("FileDoesNotExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileMayBeInUseByAnotherProgram() As String
            Get
                Return ResourceManager.GetString("FileMayBeInUseByAnotherProgram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString("FileNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filled() As String
            Get
                Return ResourceManager.GetString("Filled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilletWidth() As String
            Get
                Return ResourceManager.GetString("FilletWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FindHasReachedTheStartingPointOfTheSearch() As String
            Get
                Return ResourceManager.GetString("FindHasReachedTheStartingPointOfTheSearch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FinishedHole() As String
            Get
                Return ResourceManager.GetString("FinishedHole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatLead() As String
            Get
                Return ResourceManager.GetString("FlatLead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadDShapeEdgeLeads() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadDShapeEdgeLeads", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadDShapePullBackFromEdge() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadDShapePullBackFromEdge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadRectangularEdgeLeads() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadRectangularEdgeLeads", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadRectangularPullBackFromEdge() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadRectangularPullBackFromEdge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadRectangularPullBackFromEdgeAnomGreaterOrEqualTo16mm63mils() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadRectangularPullBackFromEdgeAnomGreaterOrEqualTo16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FlatNoLeadRectangularPullBackFromEdgeAnomLessThan16mm63mils() As String
            Get
                Return ResourceManager.GetString("FlatNoLeadRectangularPullBackFromEdgeAnomLessThan16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ForCADToolsUsingFontsTheWidthWillBeTheFontWidth() As String
            Get
                Return ResourceManager.GetString("ForCADToolsUsingFontsTheWidthWillBeTheFontWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ForCADToolsWhereTextIsDrawnTheWidthWillBeTheApertureOfTheLine() As String
            Get
                Return ResourceManager.GetString("ForCADToolsWhereTextIsDrawnTheWidthWillBeTheApertureOfTheLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FromLandDimensions() As String
            Get
                Return ResourceManager.GetString("FromLandDimensions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FromLandDimensionY() As String
            Get
                Return ResourceManager.GetString("FromLandDimensionY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fuse() As String
            Get
                Return ResourceManager.GetString("Fuse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GeneralErrorCreatingMultipartOutputErrorCode() As String
            Get
                Return ResourceManager.GetString("GeneralErrorCreatingMultipartOutputErrorCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GeneralVerifyErrorErrorCode() As String
            Get
                Return ResourceManager.GetString("GeneralVerifyErrorErrorCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GenericComponent() As String
            Get
                Return ResourceManager.GetString("GenericComponent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GenericDecalError() As String
            Get
                Return ResourceManager.GetString("GenericDecalError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GenericParttypeError() As String
            Get
                Return ResourceManager.GetString("GenericParttypeError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GeometryHeight() As String
            Get
                Return ResourceManager.GetString("GeometryHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalIdentifier() As String
            Get
                Return ResourceManager.GetString("GlobalIdentifier", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GlobalSettings() As String
            Get
                Return ResourceManager.GetString("GlobalSettings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Goals() As String
            Get
                Return ResourceManager.GetString("Goals", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Gullwing() As String
            Get
                Return ResourceManager.GetString("Gullwing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GullWingPitchGreaterThan0625mm246mils() As String
            Get
                Return ResourceManager.GetString("GullWingPitchGreaterThan0625mm246mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GullWingPitchLessThanOrEqualTo0625mm246mils() As String
            Get
                Return ResourceManager.GetString("GullWingPitchLessThanOrEqualTo0625mm246mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Header() As String
            Get
                Return ResourceManager.GetString("Header", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Heel() As String
            Get
                Return ResourceManager.GetString("Heel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HeelFillet() As String
            Get
                Return ResourceManager.GetString("HeelFillet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HelpNotFound() As String
            Get
                Return ResourceManager.GetString("HelpNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hidden() As String
            Get
                Return ResourceManager.GetString("Hidden", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HighDensity() As String
            Get
                Return ResourceManager.GetString("HighDensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hole() As String
            Get
                Return ResourceManager.GetString("Hole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HoleOverLead() As String
            Get
                Return ResourceManager.GetString("HoleOverLead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Horizontal() As String
            Get
                Return ResourceManager.GetString("Horizontal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inches() As String
            Get
                Return ResourceManager.GetString("Inches", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IncompatibleOrCorrupted() As String
            Get
                Return ResourceManager.GetString("IncompatibleOrCorrupted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Inductor() As String
            Get
                Return ResourceManager.GetString("Inductor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InnerLand() As String
            Get
                Return ResourceManager.GetString("InnerLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InnerPlaneAntipad() As String
            Get
                Return ResourceManager.GetString("InnerPlaneAntipad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InnerPlaneThermal() As String
            Get
                Return ResourceManager.GetString("InnerPlaneThermal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InnerPripheryFillet() As String
            Get
                Return ResourceManager.GetString("InnerPripheryFillet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidFileFormat() As String
            Get
                Return ResourceManager.GetString("InvalidFileFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidUserProfile() As String
            Get
                Return ResourceManager.GetString("InvalidUserProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InwardFlatL() As String
            Get
                Return ResourceManager.GetString("InwardFlatL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InwardFlatRibbonL() As String
            Get
                Return ResourceManager.GetString("InwardFlatRibbonL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InwardJ() As String
            Get
                Return ResourceManager.GetString("InwardJ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IPC7351BTerminalType() As String
            Get
                Return ResourceManager.GetString("IPC7351BTerminalType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IsProtected() As String
            Get
                Return ResourceManager.GetString("IsProtected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IsReadOnlyPreferenceChangesWillNotBeSaved() As String
            Get
                Return ResourceManager.GetString("IsReadOnlyPreferenceChangesWillNotBeSaved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Keepout() As String
            Get
                Return ResourceManager.GetString("Keepout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Land() As String
            Get
                Return ResourceManager.GetString("Land", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandBottom() As String
            Get
                Return ResourceManager.GetString("LandBottom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandDimensionsDonTSupportDesiredLandShape() As String
            Get
                Return ResourceManager.GetString("LandDimensionsDonTSupportDesiredLandShape", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandGridArrayLGA() As String
            Get
                Return ResourceManager.GetString("LandGridArrayLGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandInner() As String
            Get
                Return ResourceManager.GetString("LandInner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandIsBeingTrimmedForLandsThatExtendUnderTheBody() As String
            Get
                Return ResourceManager.GetString("LandIsBeingTrimmedForLandsThatExtendUnderTheBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandIsBeingTrimmedToMaintainCornerPadToPadClearance() As String
            Get
                Return ResourceManager.GetString("LandIsBeingTrimmedToMaintainCornerPadToPadClearance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandIsBeingTrimmedToMaintainInnerPadToPadClearance() As String
            Get
                Return ResourceManager.GetString("LandIsBeingTrimmedToMaintainInnerPadToPadClearance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandIsBeingTrimmedToMaintainPadToThermalTabClearance() As String
            Get
                Return ResourceManager.GetString("LandIsBeingTrimmedToMaintainPadToThermalTabClearance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandIsBeingTrimmedToMaintainSidePadToPadClearance() As String
            Get
                Return ResourceManager.GetString("LandIsBeingTrimmedToMaintainSidePadToPadClearance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandLocation0RoundoffC() As String
            Get
                Return ResourceManager.GetString("LandLocation0RoundoffC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandPatternContainsAFingerShape0WhichIsNotSupportedForTheSelectedCADTool() As String
            Get
                Return ResourceManager.GetString("LandPatternContainsAFingerShape0WhichIsNotSupportedForTheSelectedCADTool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandPatternContainsARoundedRectangularShape0WhichIsNotSupportedForTheSelectedCADTool() As String
            Get
                Return ResourceManager.GetString("LandPatternContainsARoundedRectangularShape0WhichIsNotSupportedForTheSelectedCADTool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandPatternGeometryDoesnTSupportDesiredCornerRadius() As String
            Get
                Return ResourceManager.GetString("LandPatternGeometryDoesnTSupportDesiredCornerRadius", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandPatternGeometryIsTooSmallForSilkscreenOutline() As String
            Get
                Return ResourceManager.GetString("LandPatternGeometryIsTooSmallForSilkscreenOutline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandPlace0RoundoffC() As String
            Get
                Return ResourceManager.GetString("LandPlace0RoundoffC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandSize0RoundoffXY() As String
            Get
                Return ResourceManager.GetString("LandSize0RoundoffXY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandSizeRoundoff() As String
            Get
                Return ResourceManager.GetString("LandSizeRoundoff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandSpace() As String
            Get
                Return ResourceManager.GetString("LandSpace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandToLandOpposing() As String
            Get
                Return ResourceManager.GetString("LandToLandOpposing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandToLandSpacingViolationS() As String
            Get
                Return ResourceManager.GetString("LandToLandSpacingViolationS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandTop() As String
            Get
                Return ResourceManager.GetString("LandTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandToTab() As String
            Get
                Return ResourceManager.GetString("LandToTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LandToThermalTabSolderMaskSpaceIsTooSmall() As String
            Get
                Return ResourceManager.GetString("LandToThermalTabSolderMaskSpaceIsTooSmall", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Layers() As String
            Get
                Return ResourceManager.GetString("Layers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LCC() As String
            Get
                Return ResourceManager.GetString("LCC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lead() As String
            Get
                Return ResourceManager.GetString("Lead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipCarrier() As String
            Get
                Return ResourceManager.GetString("LeadlessChipCarrier", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipCarrierLCC() As String
            Get
                Return ResourceManager.GetString("LeadlessChipCarrierLCC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipLnomGreaterOrEqualTo16mm63mils() As String
            Get
                Return ResourceManager.GetString("LeadlessChipLnomGreaterOrEqualTo16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipLnomLessThan16mm63mils() As String
            Get
                Return ResourceManager.GetString("LeadlessChipLnomLessThan16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipPitchGreaterOrEqualTo08mm315mils() As String
            Get
                Return ResourceManager.GetString("LeadlessChipPitchGreaterOrEqualTo08mm315mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadlessChipPitchLessThan08mm315mils() As String
            Get
                Return ResourceManager.GetString("LeadlessChipPitchLessThan08mm315mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadSizeNom() As String
            Get
                Return ResourceManager.GetString("LeadSizeNom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LeadStyle() As String
            Get
                Return ResourceManager.GetString("LeadStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Least() As String
            Get
                Return ResourceManager.GetString("Least", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LED() As String
            Get
                Return ResourceManager.GetString("LED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LengthWidthRatioMustBeAtLeast11ForDShape151ForOblong() As String
            Get
                Return ResourceManager.GetString("LengthWidthRatioMustBeAtLeast11ForDShape151ForOblong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LevelAMost() As String
            Get
                Return ResourceManager.GetString("LevelAMost", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LGA() As String
            Get
                Return ResourceManager.GetString("LGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Library() As String
            Get
                Return ResourceManager.GetString("Library", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LibraryFileExists() As String
            Get
                Return ResourceManager.GetString("LibraryFileExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LibraryManager() As String
            Get
                Return ResourceManager.GetString("LibraryManager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseDiscrepancy() As String
            Get
                Return ResourceManager.GetString("LicenseDiscrepancy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseNotFoundAdvancedOptionsAreDisabled() As String
            Get
                Return ResourceManager.GetString("LicenseNotFoundAdvancedOptionsAreDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineWidth0BodyModel() As String
            Get
                Return ResourceManager.GetString("LineWidth0BodyModel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LineWidthOfTheMechanicalClearanceBoundaryNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheCourtyardLayer() As String
            Get
                Return ResourceManager.GetString("LineWidthOfTheMechanicalClearanceBoundaryNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheCourtyardLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoadingDefaultUserProfile() As String
            Get
                Return ResourceManager.GetString("LoadingDefaultUserProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Local() As String
            Get
                Return ResourceManager.GetString("Local", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocalArchive() As String
            Get
                Return ResourceManager.GetString("LocalArchive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocationX() As String
            Get
                Return ResourceManager.GetString("LocationX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocationY() As String
            Get
                Return ResourceManager.GetString("LocationY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LP_Calculator() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LP_Calculator", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LP_Viewer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LP_Viewer", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LP_Wizard() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LP_Wizard", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MaintenanceExpiresProgramUpgradesWillNotFunctionAfterThisDate() As String
            Get
                Return ResourceManager.GetString("MaintenanceExpiresProgramUpgradesWillNotFunctionAfterThisDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Manufacturer() As String
            Get
                Return ResourceManager.GetString("Manufacturer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaximumLandDimensionsForHighestReliabilyMedicalAerospaceEtc() As String
            Get
                Return ResourceManager.GetString("MaximumLandDimensionsForHighestReliabilyMedicalAerospaceEtc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaximumMustExceedMinimumOrNominal() As String
            Get
                Return ResourceManager.GetString("MaximumMustExceedMinimumOrNominal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaximumSize0AssemblyRefDesHeight() As String
            Get
                Return ResourceManager.GetString("MaximumSize0AssemblyRefDesHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaxNumberOfLayersIs() As String
            Get
                Return ResourceManager.GetString("MaxNumberOfLayersIs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property McCAD() As String
            Get
                Return ResourceManager.GetString("McCAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MediumLandDimensionsForGeneralUseConsumerElectronicsEtc() As String
            Get
                Return ResourceManager.GetString("MediumLandDimensionsForGeneralUseConsumerElectronicsEtc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MELF() As String
            Get
                Return ResourceManager.GetString("MELF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MetalElectrodeFaceMELF() As String
            Get
                Return ResourceManager.GetString("MetalElectrodeFaceMELF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MfrPackageCode() As String
            Get
                Return ResourceManager.GetString("MfrPackageCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MfrPackageDescription() As String
            Get
                Return ResourceManager.GetString("MfrPackageDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MfrPackageName() As String
            Get
                Return ResourceManager.GetString("MfrPackageName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Micrometers() As String
            Get
                Return ResourceManager.GetString("Micrometers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Millimeters() As String
            Get
                Return ResourceManager.GetString("Millimeters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mils() As String
            Get
                Return ResourceManager.GetString("Mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumAllowableSizeOfASolderMaskApertureSeparationBeforeCombiningGangMaskingApertures() As String
            Get
                Return ResourceManager.GetString("MinimumAllowableSizeOfASolderMaskApertureSeparationBeforeCombiningGangMaskingApertures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumAllowableSpaceBetweenAnySilkscreenElementAndLandPatternCopper() As String
            Get
                Return ResourceManager.GetString("MinimumAllowableSpaceBetweenAnySilkscreenElementAndLandPatternCopper", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumAllowableSpaceBetweenLandAndTab() As String
            Get
                Return ResourceManager.GetString("MinimumAllowableSpaceBetweenLandAndTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumAllowableSpaceBetweenLands() As String
            Get
                Return ResourceManager.GetString("MinimumAllowableSpaceBetweenLands", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumAllowableWidthOfTheCopperRingThatWillSurroundTheHole() As String
            Get
                Return ResourceManager.GetString("MinimumAllowableWidthOfTheCopperRingThatWillSurroundTheHole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumLandDimensionsForHighestPlacementDensityCellPhonesEtc() As String
            Get
                Return ResourceManager.GetString("MinimumLandDimensionsForHighestPlacementDensityCellPhonesEtc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSize() As String
            Get
                Return ResourceManager.GetString("MinimumSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSize0AssemblyRefDesHeight() As String
            Get
                Return ResourceManager.GetString("MinimumSize0AssemblyRefDesHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSize0PasteMaskWeb() As String
            Get
                Return ResourceManager.GetString("MinimumSize0PasteMaskWeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSize0SolderMaskWeb() As String
            Get
                Return ResourceManager.GetString("MinimumSize0SolderMaskWeb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSizeSetsTheMinimumAllowableSizeSettingMinimumSizeToEqualMaximumSizeDisablesTheAutomaticScalingFeature() As String
            Get
                Return ResourceManager.GetString("MinimumSizeSetsTheMinimumAllowableSizeSettingMinimumSizeToEqualMaximumSizeDisablesTheAutomaticScalingFeature", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSpace0LandToLand() As String
            Get
                Return ResourceManager.GetString("MinimumSpace0LandToLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSpace0LandToTab() As String
            Get
                Return ResourceManager.GetString("MinimumSpace0LandToTab", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumSpace0SilkscreenToLand() As String
            Get
                Return ResourceManager.GetString("MinimumSpace0SilkscreenToLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumTrim() As String
            Get
                Return ResourceManager.GetString("MinimumTrim", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinimumTrim0StandoffHeight() As String
            Get
                Return ResourceManager.GetString("MinimumTrim0StandoffHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModularJackRJ() As String
            Get
                Return ResourceManager.GetString("ModularJackRJ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MoldedBody() As String
            Get
                Return ResourceManager.GetString("MoldedBody", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Most() As String
            Get
                Return ResourceManager.GetString("Most", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MountingHole() As String
            Get
                Return ResourceManager.GetString("MountingHole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MountingHoles() As String
            Get
                Return ResourceManager.GetString("MountingHoles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MountStyle() As String
            Get
                Return ResourceManager.GetString("MountStyle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MustBeAddedToPowerPCBLibList() As String
            Get
                Return ResourceManager.GetString("MustBeAddedToPowerPCBLibList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked() As String
            Get
                Return ResourceManager.GetString("MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MustBeBetween001And05() As String
            Get
                Return ResourceManager.GetString("MustBeBetween001And05", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NearestValueWhichToRoundAsyOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin() As String
            Get
                Return ResourceManager.GetString("NearestValueWhichToRoundAsyOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NearestValueWhichToRoundLandExtentsThisValueWillAppearHalvedWhenReferencedToTheLandOrigin() As String
            Get
                Return ResourceManager.GetString("NearestValueWhichToRoundLandExtentsThisValueWillAppearHalvedWhenReferencedToTheLandOrigin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NearestValueWhichToRoundLandOriginLocationsThisValueWillAppearHalvedWhenReferencedToTheLandPatternOrigin() As String
            Get
                Return ResourceManager.GetString("NearestValueWhichToRoundLandOriginLocationsThisValueWillAppearHalvedWhenReferencedToTheLandPatternOrigin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NearestValueWhichToRoundSilkOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin() As String
            Get
                Return ResourceManager.GetString("NearestValueWhichToRoundSilkOutlineThisValueWillAppearHalvedWhenReferencedToTheLandOrigin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NearestValueWhichToRoundTheCourtyardDrawingLinePlacementSettingThisValueToZeroDisablesRounding() As String
            Get
                Return ResourceManager.GetString("NearestValueWhichToRoundTheCourtyardDrawingLinePlacementSettingThisValueToZeroDisablesRounding", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheLeastMaterialConditionLMC() As String
            Get
                Return ResourceManager.GetString("NegativeDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheLeastMaterialConditionLMC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeToleranceMustBeLessThanNominalValue() As String
            Get
                Return ResourceManager.GetString("NegativeToleranceMustBeLessThanNominalValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeValuesWillBe() As String
            Get
                Return ResourceManager.GetString("NegativeValuesWillBe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeValuesWillBeSubtractedFromTheLandDimensionPositiveValuesWillBeAddedToTheLandDimension() As String
            Get
                Return ResourceManager.GetString("NegativeValuesWillBeSubtractedFromTheLandDimensionPositiveValuesWillBeAddedToTheLandDimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeVariationFrom() As String
            Get
                Return ResourceManager.GetString("NegativeVariationFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NegativeVariationFrom0Adjusted() As String
            Get
                Return ResourceManager.GetString("NegativeVariationFrom0Adjusted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NewLibrary() As String
            Get
                Return ResourceManager.GetString("NewLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoDuplicateLandPatternNamesFound() As String
            Get
                Return ResourceManager.GetString("NoDuplicateLandPatternNamesFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoLead() As String
            Get
                Return ResourceManager.GetString("NoLead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoLibrararyFileSelected() As String
            Get
                Return ResourceManager.GetString("NoLibrararyFileSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoLicenseFound() As String
            Get
                Return ResourceManager.GetString("NoLicenseFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoLicenseFound1() As String
            Get
                Return ResourceManager.GetString("NoLicenseFound1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nominal() As String
            Get
                Return ResourceManager.GetString("Nominal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPreferenceSettingExistsForComponentBallSize() As String
            Get
                Return ResourceManager.GetString("NoPreferenceSettingExistsForComponentBallSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPreferenceSettingExistsForComponentColumnSize() As String
            Get
                Return ResourceManager.GetString("NoPreferenceSettingExistsForComponentColumnSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPreferenceSettingExistsForComponentLeadSize() As String
            Get
                Return ResourceManager.GetString("NoPreferenceSettingExistsForComponentLeadSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Normal() As String
            Get
                Return ResourceManager.GetString("Normal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoSimilarOrMatchingItemsFound() As String
            Get
                Return ResourceManager.GetString("NoSimilarOrMatchingItemsFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotFound() As String
            Get
                Return ResourceManager.GetString("NotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NothingToDo() As String
            Get
                Return ResourceManager.GetString("NothingToDo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NothingToDoExiting() As String
            Get
                Return ResourceManager.GetString("NothingToDoExiting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Numeric() As String
            Get
                Return ResourceManager.GetString("Numeric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oblong() As String
            Get
                Return ResourceManager.GetString("Oblong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Oblong1() As String
            Get
                Return ResourceManager.GetString("Oblong1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OldFileBeingSavedAs() As String
            Get
                Return ResourceManager.GetString("OldFileBeingSavedAs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OldName() As String
            Get
                Return ResourceManager.GetString("OldName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OnLineLink() As String
            Get
                Return ResourceManager.GetString("OnLineLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Options() As String
            Get
                Return ResourceManager.GetString("Options", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrCADLayout() As String
            Get
                Return ResourceManager.GetString("OrCADLayout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OrCADPCBEditor() As String
            Get
                Return ResourceManager.GetString("OrCADPCBEditor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Origin() As String
            Get
                Return ResourceManager.GetString("Origin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OriginPin1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OriginPin1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Oscillator() As String
            Get
                Return ResourceManager.GetString("Oscillator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OuterPriphery() As String
            Get
                Return ResourceManager.GetString("OuterPriphery", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OuterPriphery0FilletWidth() As String
            Get
                Return ResourceManager.GetString("OuterPriphery0FilletWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Outline() As String
            Get
                Return ResourceManager.GetString("Outline", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OutwardFlatRibbonHeightGreaterOrEqualTo10mm3937mils() As String
            Get
                Return ResourceManager.GetString("OutwardFlatRibbonHeightGreaterOrEqualTo10mm3937mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OutwardFlatRibbonHeightLessThan10mm3937mils() As String
            Get
                Return ResourceManager.GetString("OutwardFlatRibbonHeightLessThan10mm3937mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OutwardFlatRibbonL() As String
            Get
                Return ResourceManager.GetString("OutwardFlatRibbonL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OutwardFlatRibbonLPitchGreaterThan0625mm246mils() As String
            Get
                Return ResourceManager.GetString("OutwardFlatRibbonLPitchGreaterThan0625mm246mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OutwardFlatRibbonLPitchLessThanOrEqualTo0625mm246mils() As String
            Get
                Return ResourceManager.GetString("OutwardFlatRibbonLPitchLessThanOrEqualTo0625mm246mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PackageGeometryDoesnTAllowDesiredMountedHeight() As String
            Get
                Return ResourceManager.GetString("PackageGeometryDoesnTAllowDesiredMountedHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PADSLayout() As String
            Get
                Return ResourceManager.GetString("PADSLayout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PADSLayoutASCII() As String
            Get
                Return ResourceManager.GetString("PADSLayoutASCII", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PadStack() As String
            Get
                Return ResourceManager.GetString("PadStack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pantheon() As String
            Get
                Return ResourceManager.GetString("Pantheon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PartAndDecalSavedToLibrary() As String
            Get
                Return ResourceManager.GetString("PartAndDecalSavedToLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PartSavedToLibrary() As String
            Get
                Return ResourceManager.GetString("PartSavedToLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary() As String
            Get
                Return ResourceManager.GetString("PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMask() As String
            Get
                Return ResourceManager.GetString("PasteMask", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskCalibration() As String
            Get
                Return ResourceManager.GetString("PasteMaskCalibration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskCoverage() As String
            Get
                Return ResourceManager.GetString("PasteMaskCoverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskCoverage0OnThermalLand() As String
            Get
                Return ResourceManager.GetString("PasteMaskCoverage0OnThermalLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskDeviation0FromLandDimension() As String
            Get
                Return ResourceManager.GetString("PasteMaskDeviation0FromLandDimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskDeviation0FromLandDimensionX() As String
            Get
                Return ResourceManager.GetString("PasteMaskDeviation0FromLandDimensionX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskDeviation0FromLandDimensionY() As String
            Get
                Return ResourceManager.GetString("PasteMaskDeviation0FromLandDimensionY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PasteMaskTop() As String
            Get
                Return ResourceManager.GetString("PasteMaskTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PCAD() As String
            Get
                Return ResourceManager.GetString("PCAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Periphery() As String
            Get
                Return ResourceManager.GetString("Periphery", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pin1() As String
            Get
                Return ResourceManager.GetString("Pin1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PinGridArray() As String
            Get
                Return ResourceManager.GetString("PinGridArray", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PinGridArrayPGA() As String
            Get
                Return ResourceManager.GetString("PinGridArrayPGA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PinNumber() As String
            Get
                Return ResourceManager.GetString("PinNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PinNumbers() As String
            Get
                Return ResourceManager.GetString("PinNumbers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PinS() As String
            Get
                Return ResourceManager.GetString("PinS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pins2() As String
            Get
                Return ResourceManager.GetString("Pins2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PlacementTolerance() As String
            Get
                Return ResourceManager.GetString("PlacementTolerance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PlasticLeadedChipCarrierPLCC() As String
            Get
                Return ResourceManager.GetString("PlasticLeadedChipCarrierPLCC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PlatedThroughHole() As String
            Get
                Return ResourceManager.GetString("PlatedThroughHole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Plug() As String
            Get
                Return ResourceManager.GetString("Plug", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Positions() As String
            Get
                Return ResourceManager.GetString("Positions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PositiveDeviationFromTheNominalMaterialConditionNMC() As String
            Get
                Return ResourceManager.GetString("PositiveDeviationFromTheNominalMaterialConditionNMC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PositiveDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheMaximumMaterialConditionMMCTheFinishedLandPatternSizeEqualsTheMMCRoundedToTheNearestRndValue() As String
            Get
                Return ResourceManager.GetString("PositiveDeviationFromTheNominalMaterialConditionNMCThisValueAddedToTheNMCProducesTheMaximumMaterialConditionMMCTheFinishedLandPatternSizeEqualsTheMMCRoundedToTheNearestRndValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PositiveToleranceMustBeLessThanNominalValue() As String
            Get
                Return ResourceManager.GetString("PositiveToleranceMustBeLessThanNominalValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PositiveValuesWillBeAddedToTheLandDimension() As String
            Get
                Return ResourceManager.GetString("PositiveValuesWillBeAddedToTheLandDimension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PositiveVariationFrom0Adjusted() As String
            Get
                Return ResourceManager.GetString("PositiveVariationFrom0Adjusted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PreferedUserDatFile() As String
            Get
                Return ResourceManager.GetString("PreferedUserDatFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintFailed() As String
            Get
                Return ResourceManager.GetString("PrintFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PripheryFillet() As String
            Get
                Return ResourceManager.GetString("PripheryFillet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProgramTerminatesProgramWillNotFunctionAfterThisDate() As String
            Get
                Return ResourceManager.GetString("ProgramTerminatesProgramWillNotFunctionAfterThisDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Proportional() As String
            Get
                Return ResourceManager.GetString("Proportional", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Protel99se() As String
            Get
                Return ResourceManager.GetString("Protel99se", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTHAnnularRing() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHAnnularRing", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthAxial_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthAxial_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnDIN_Image1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnDIN_Image1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnDsub_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnDsub_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnHdr_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnHdr_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnRJ_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnRJ_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnShHdr_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnShHdr_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnSM_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnSM_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthConnUSB_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthConnUSB_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHCrnrRad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHCrnrRad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHCYX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHCYX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthDip_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthDip_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthDipSocket_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthDipSocket_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthHdwr_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthHdwr_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHHoleOvrLead() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHHoleOvrLead", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHLandOnAsy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHLandOnAsy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHMaskpm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHMaskpm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthOsc_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthOsc_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthPGA_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthPGA_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHPthCrnd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHPthCrnd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthRadial_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthRadial_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHShape() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHShape", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthSIP_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthSIP_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHSpoke() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHSpoke", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthTestPts_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthTestPts_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHThIdOvrHole() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHThIdOvrHole", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHThODovrID() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHThODovrID", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthTO220_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthTO220_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthTOCyl_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthTOCyl_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PthWires_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PthWires_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PTHXYRnd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PTHXYRnd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pulsonix() As String
            Get
                Return ResourceManager.GetString("Pulsonix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QFPCQFP() As String
            Get
                Return ResourceManager.GetString("QFPCQFP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuadFlatNoLeadQFN() As String
            Get
                Return ResourceManager.GetString("QuadFlatNoLeadQFN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QuadFlatPackQFP() As String
            Get
                Return ResourceManager.GetString("QuadFlatPackQFP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RadialLead() As String
            Get
                Return ResourceManager.GetString("RadialLead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Receptacle() As String
            Get
                Return ResourceManager.GetString("Receptacle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rectagular() As String
            Get
                Return ResourceManager.GetString("Rectagular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RectagularOrSquareEndLnomGreaterOrEqualTo16mm63mils() As String
            Get
                Return ResourceManager.GetString("RectagularOrSquareEndLnomGreaterOrEqualTo16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RectagularOrSquareEndLnomLessThan16mm63mils() As String
            Get
                Return ResourceManager.GetString("RectagularOrSquareEndLnomLessThan16mm63mils", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rectangle() As String
            Get
                Return ResourceManager.GetString("Rectangle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rectangle1() As String
            Get
                Return ResourceManager.GetString("Rectangle1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rectangular() As String
            Get
                Return ResourceManager.GetString("Rectangular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseNotesNotFound() As String
            Get
                Return ResourceManager.GetString("ReleaseNotesNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RenameColumn() As String
            Get
                Return ResourceManager.GetString("RenameColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReplacementsWereMade() As String
            Get
                Return ResourceManager.GetString("ReplacementsWereMade", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Resistor() As String
            Get
                Return ResourceManager.GetString("Resistor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RightAngle() As String
            Get
                Return ResourceManager.GetString("RightAngle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rotation() As String
            Get
                Return ResourceManager.GetString("Rotation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Round() As String
            Get
                Return ResourceManager.GetString("Round", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RoundoffFor() As String
            Get
                Return ResourceManager.GetString("RoundoffFor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rows() As String
            Get
                Return ResourceManager.GetString("Rows", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RULESBodyOtl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESBodyOtl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESBodyTrim() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESBodyTrim", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESCrnrRad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESCrnrRad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESCYX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESCYX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESGangMask() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESGangMask", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESGXTmin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESGXTmin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESGXYmin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESGXYmin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESPMpct() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESPMpct", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESSilk2Pad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESSilk2Pad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESSMtab() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESSMtab", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RULESWeb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RULESWeb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveChanges() As String
            Get
                Return ResourceManager.GetString("SaveChanges", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SaveChanges1() As String
            Get
                Return ResourceManager.GetString("SaveChanges1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SearchLibraries() As String
            Get
                Return ResourceManager.GetString("SearchLibraries", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectAFabLevelToApplyGlobally() As String
            Get
                Return ResourceManager.GetString("SelectAFabLevelToApplyGlobally", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectAFileToSaveDataTo() As String
            Get
                Return ResourceManager.GetString("SelectAFileToSaveDataTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectAnEnvironmentToApplyGlobally() As String
            Get
                Return ResourceManager.GetString("SelectAnEnvironmentToApplyGlobally", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectedVersionDoesnTAllowAutoImport() As String
            Get
                Return ResourceManager.GetString("SelectedVersionDoesnTAllowAutoImport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectLibrary() As String
            Get
                Return ResourceManager.GetString("SelectLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetLocally() As String
            Get
                Return ResourceManager.GetString("SetLocally", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetsTheMethodUsedToIncreaseOrDecreaseThePasteMask() As String
            Get
                Return ResourceManager.GetString("SetsTheMethodUsedToIncreaseOrDecreaseThePasteMask", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SetsTheMethodUsedToIncreaseOrDecreaseThePasteMaskAvailableMethodsAre1AsAFixedDimensionInCurrentUnitsOr2AsPercentCoverageOfTheLandSize() As String
            Get
                Return ResourceManager.GetString("SetsTheMethodUsedToIncreaseOrDecreaseThePasteMaskAvailableMethodsAre1AsAFixedDimensionInCurrentUnitsOr2AsPercentCoverageOfTheLandSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingThisValueToZeroDisablesAutomaticTrimming() As String
            Get
                Return ResourceManager.GetString("SettingThisValueToZeroDisablesAutomaticTrimming", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingThisValueToZeroPreventsGenerationOfAllElementsOnTheAssemblyDrawingLayer() As String
            Get
                Return ResourceManager.GetString("SettingThisValueToZeroPreventsGenerationOfAllElementsOnTheAssemblyDrawingLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingThisValueToZeroPreventsGenerationOfAllLinesOnTheSilkscreenLayer() As String
            Get
                Return ResourceManager.GetString("SettingThisValueToZeroPreventsGenerationOfAllLinesOnTheSilkscreenLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingThisValueToZeroPreventsGenerationOfAllTextOnTheSilkscreenLayer() As String
            Get
                Return ResourceManager.GetString("SettingThisValueToZeroPreventsGenerationOfAllTextOnTheSilkscreenLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingThisValueToZeroWillResultInASquaredOffCorner() As String
            Get
                Return ResourceManager.GetString("SettingThisValueToZeroWillResultInASquaredOffCorner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShapeOfLandPatternsThatAreAutomaticallyTrimmedToPreventARuleConflictLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong() As String
            Get
                Return ResourceManager.GetString("ShapeOfLandPatternsThatAreAutomaticallyTrimmedToPreventARuleConflictLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShapeOfSolderMaskWhenGangMaskIsApplied() As String
            Get
                Return ResourceManager.GetString("ShapeOfSolderMaskWhenGangMaskIsApplied", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShapeOfTheLandAppliedToPin1Only() As String
            Get
                Return ResourceManager.GetString("ShapeOfTheLandAppliedToPin1Only", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShapeOfTheLandAppliedToPin1OnlyLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong() As String
            Get
                Return ResourceManager.GetString("ShapeOfTheLandAppliedToPin1OnlyLengthWidthRatioMustBeAtLeast11ForDShape151ForOblong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShroudedHeader() As String
            Get
                Return ResourceManager.GetString("ShroudedHeader", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Side() As String
            Get
                Return ResourceManager.GetString("Side", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideConcave() As String
            Get
                Return ResourceManager.GetString("SideConcave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideConcave4() As String
            Get
                Return ResourceManager.GetString("SideConcave4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideConvex() As String
            Get
                Return ResourceManager.GetString("SideConvex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideFilletWidth() As String
            Get
                Return ResourceManager.GetString("SideFilletWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideFlat() As String
            Get
                Return ResourceManager.GetString("SideFlat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideFlat4() As String
            Get
                Return ResourceManager.GetString("SideFlat4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SideLeadlessFlatOrConcave() As String
            Get
                Return ResourceManager.GetString("SideLeadlessFlatOrConcave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Silkscreen() As String
            Get
                Return ResourceManager.GetString("Silkscreen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkscreenLineWidth() As String
            Get
                Return ResourceManager.GetString("SilkscreenLineWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkscreenOutlineMap() As String
            Get
                Return ResourceManager.GetString("SilkscreenOutlineMap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkScreenPlaceRoundOff() As String
            Get
                Return ResourceManager.GetString("SilkScreenPlaceRoundOff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkscreenReferenceDesignatorHeight() As String
            Get
                Return ResourceManager.GetString("SilkscreenReferenceDesignatorHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkscreenReferenceDesignatorWidth() As String
            Get
                Return ResourceManager.GetString("SilkscreenReferenceDesignatorWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SilkscreenTop() As String
            Get
                Return ResourceManager.GetString("SilkscreenTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SingleInLine() As String
            Get
                Return ResourceManager.GetString("SingleInLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SingleInLinePackageSIP() As String
            Get
                Return ResourceManager.GetString("SingleInLinePackageSIP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Size() As String
            Get
                Return ResourceManager.GetString("Size", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SizeAdjustment() As String
            Get
                Return ResourceManager.GetString("SizeAdjustment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineDiodeFlatLeadSODFL() As String
            Get
                Return ResourceManager.GetString("SmallOutlineDiodeFlatLeadSODFL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineDiodeSOD() As String
            Get
                Return ResourceManager.GetString("SmallOutlineDiodeSOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineFlatLeadSODFLSOTFL() As String
            Get
                Return ResourceManager.GetString("SmallOutlineFlatLeadSODFLSOTFL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineJLeadSOJ() As String
            Get
                Return ResourceManager.GetString("SmallOutlineJLeadSOJ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineNoLeadSON() As String
            Get
                Return ResourceManager.GetString("SmallOutlineNoLeadSON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlinePackageSOP() As String
            Get
                Return ResourceManager.GetString("SmallOutlinePackageSOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineTransistorFlatLeadSOTFL() As String
            Get
                Return ResourceManager.GetString("SmallOutlineTransistorFlatLeadSOTFL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineTransistorSOT() As String
            Get
                Return ResourceManager.GetString("SmallOutlineTransistorSOT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineTransistorSOT143Type() As String
            Get
                Return ResourceManager.GetString("SmallOutlineTransistorSOT143Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineTransistorSOT223() As String
            Get
                Return ResourceManager.GetString("SmallOutlineTransistorSOT223", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmallOutlineTransistorSOT23Type() As String
            Get
                Return ResourceManager.GetString("SmallOutlineTransistorSOT23Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmdBGA_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdBGA_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDBGACYX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDBGACYX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDBGAMaskpm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDBGAMaskpm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDBGAVar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDBGAVar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdCAE_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdCAE_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdCFP_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdCFP_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdCGA_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdCGA_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdChip_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdChip_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdCHPA_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdCHPA_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdConn() As String
            Get
                Return ResourceManager.GetString("SmdConn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SmdConn_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdConn_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdCQFP_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdCQFP_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDCrnd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDCrnd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDCrnrRad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDCrnrRad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDCYX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDCYX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdDFN_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdDFN_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdDioSV_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdDioSV_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDHeel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDHeel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDLandOnAsy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDLandOnAsy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdLCC_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdLCC_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdLGA_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdLGA_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDMaskpm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDMaskpm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDMaskpmp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDMaskpmp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdMLD_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdMLD_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdMLF_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdMLF_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdOSC_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdOSC_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDPadShp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDPadShp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdPLC_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdPLC_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdQFN_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdQFN_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdQFP_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdQFP_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSO_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSO_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOD_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOD_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSODFL_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSODFL_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOJ_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOJ_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSON_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSON_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOT143_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOT143_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOT223_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOT223_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOT23_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOT23_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdSOTFL_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdSOTFL_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdTO_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdTO_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDToe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDToe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SmdXtal_Image() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SmdXtal_Image", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SMDXYRnd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SMDXYRnd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SoftwareMaintenanceDoesNotExtendToTheCurrentVersion0OfTheProgramTheFollowingOptionSAreDisabled() As String
            Get
                Return ResourceManager.GetString("SoftwareMaintenanceDoesNotExtendToTheCurrentVersion0OfTheProgramTheFollowingOptionSAreDisabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOICSOPCFP() As String
            Get
                Return ResourceManager.GetString("SOICSOPCFP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMask() As String
            Get
                Return ResourceManager.GetString("SolderMask", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMask0GangMaskShape() As String
            Get
                Return ResourceManager.GetString("SolderMask0GangMaskShape", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskBottom() As String
            Get
                Return ResourceManager.GetString("SolderMaskBottom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskCoverage() As String
            Get
                Return ResourceManager.GetString("SolderMaskCoverage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskCoverage0OnThermalLand() As String
            Get
                Return ResourceManager.GetString("SolderMaskCoverage0OnThermalLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskCoverageOfThermalLand() As String
            Get
                Return ResourceManager.GetString("SolderMaskCoverageOfThermalLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskDeviation() As String
            Get
                Return ResourceManager.GetString("SolderMaskDeviation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskDeviation0FromLandDimensions() As String
            Get
                Return ResourceManager.GetString("SolderMaskDeviation0FromLandDimensions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskSizeWasAdjustedToPreventWebs() As String
            Get
                Return ResourceManager.GetString("SolderMaskSizeWasAdjustedToPreventWebs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SolderMaskTop() As String
            Get
                Return ResourceManager.GetString("SolderMaskTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Spokes() As String
            Get
                Return ResourceManager.GetString("Spokes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SpokeWidth() As String
            Get
                Return ResourceManager.GetString("SpokeWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Square() As String
            Get
                Return ResourceManager.GetString("Square", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StackName() As String
            Get
                Return ResourceManager.GetString("StackName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StandardName() As String
            Get
                Return ResourceManager.GetString("StandardName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StandoffHeight() As String
            Get
                Return ResourceManager.GetString("StandoffHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String_max() As String
            Get
                Return ResourceManager.GetString("String_max", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String_min() As String
            Get
                Return ResourceManager.GetString("String_min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String_nom() As String
            Get
                Return ResourceManager.GetString("String_nom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SurfaceMountCalculators() As String
            Get
                Return ResourceManager.GetString("SurfaceMountCalculators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TestPoint() As String
            Get
                Return ResourceManager.GetString("TestPoint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing() As String
            Get
                Return ResourceManager.GetString("TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MaximumSizeSetsTheMaximumAllowableSizeSettingMaximumSizeToEqualMinimumSizeDisablesTheAutomaticScalingFeatureSettingTheMaximumValueToZeroPreventsGenerationOfAllTextOnTheAssemblyLayer() As String
            Get
                Return ResourceManager.GetString("TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MaximumSizeSetsTheMaximumAllowableSizeSettingMaximumSizeToEqualMinimumSizeDisablesTheAutomaticScalingFeatureSettingTheMaximumValueToZeroPreventsGenerationOfAllTextOnTheAssemblyLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MinimumSizeSetsTheMinimumAllowableSizeSettingMinimumSizeToEqualMaximumSizeDisablesTheAutomaticScalingFeature() As String
            Get
                Return ResourceManager.GetString("TextCanBeScaledToFitTheSizeOfOutlinesCreatedForTheAssemblyDrawing0MinimumSizeSetsTheMinimumAllowableSizeSettingMinimumSizeToEqualMaximumSizeDisablesTheAutomaticScalingFeature", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheCalculatedUnitSelection01IsNotSupportedForTheSelectedCADTool() As String
            Get
                Return ResourceManager.GetString("TheCalculatedUnitSelection01IsNotSupportedForTheSelectedCADTool", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResultInLibraryCorruption0ThisOperationHasBeenAborted() As String
            Get
                Return ResourceManager.GetString("TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResultInLibraryCorruption0ThisOperationHasBeenAborted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheDifferenceInSizeBetweenTheThermalOutAndInnerDiameters() As String
            Get
                Return ResourceManager.GetString("TheDifferenceInSizeBetweenTheThermalOutAndInnerDiameters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheFinishedLandPatternSizeEqualsTheMMCRoundedToTheNearestRndValue() As String
            Get
                Return ResourceManager.GetString("TheFinishedLandPatternSizeEqualsTheMMCRoundedToTheNearestRndValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheFollowingSpecifiedTextWasNotFound() As String
            Get
                Return ResourceManager.GetString("TheFollowingSpecifiedTextWasNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheLandProtrusionBeyondTheExtremitiesOfTheLeadOrTermination() As String
            Get
                Return ResourceManager.GetString("TheLandProtrusionBeyondTheExtremitiesOfTheLeadOrTermination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheLandProtrusionBeyondTheInternalLeadOrTerminationDimensions() As String
            Get
                Return ResourceManager.GetString("TheLandProtrusionBeyondTheInternalLeadOrTerminationDimensions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheLandProtrusionToEitherSideOfTheLeadOrTermination() As String
            Get
                Return ResourceManager.GetString("TheLandProtrusionToEitherSideOfTheLeadOrTermination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheLandProtrusionToInsideOfTheLeadOrTermination() As String
            Get
                Return ResourceManager.GetString("TheLandProtrusionToInsideOfTheLeadOrTermination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheLandProtrusionToOutsideOfTheLeadOrTermination() As String
            Get
                Return ResourceManager.GetString("TheLandProtrusionToOutsideOfTheLeadOrTermination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermalID() As String
            Get
                Return ResourceManager.GetString("ThermalID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermalID0OverHole() As String
            Get
                Return ResourceManager.GetString("ThermalID0OverHole", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermalOD() As String
            Get
                Return ResourceManager.GetString("ThermalOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermalODOver0ThermalID() As String
            Get
                Return ResourceManager.GetString("ThermalODOver0ThermalID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermID() As String
            Get
                Return ResourceManager.GetString("ThermID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThermOD() As String
            Get
                Return ResourceManager.GetString("ThermOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheSelectedFileIsNotAValidUserProfile() As String
            Get
                Return ResourceManager.GetString("TheSelectedFileIsNotAValidUserProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheSelectedTableDoesnTIncludeThisLeadOrBallSizeTheClosestValueWillBeUsed() As String
            Get
                Return ResourceManager.GetString("TheSelectedTableDoesnTIncludeThisLeadOrBallSizeTheClosestValueWillBeUsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware() As String
            Get
                Return ResourceManager.GetString("TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftwareSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware() As String
            Get
                Return ResourceManager.GetString("TheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftwareSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheSmallestAreaThatProvidesAMinimumElectricalTheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware() As String
            Get
                Return ResourceManager.GetString("TheSmallestAreaThatProvidesAMinimumElectricalTheSmallestAreaThatProvidesAMinimumElectricalAndMechanicalClearanceOfBothTheComponentAndOrLandPatternMaximumMinimumBoundariesSometimesReferedToAsPlacementBoundaryNotSupportedBySomeCADSoftware", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheXCAMPlugInIsMissing() As String
            Get
                Return ResourceManager.GetString("TheXCAMPlugInIsMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TheXCAMSourceFileWasNotFound() As String
            Get
                Return ResourceManager.GetString("TheXCAMSourceFileWasNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisColumnCanNotBeDeleted() As String
            Get
                Return ResourceManager.GetString("ThisColumnCanNotBeDeleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisColumnCanNotBeRenamed() As String
            Get
                Return ResourceManager.GetString("ThisColumnCanNotBeRenamed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisLandPatternHasNoName() As String
            Get
                Return ResourceManager.GetString("ThisLandPatternHasNoName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisOperationCannotBeUndoneContinue() As String
            Get
                Return ResourceManager.GetString("ThisOperationCannotBeUndoneContinue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisSessionHasTimedOut0YouHave1ActivationsRemaining() As String
            Get
                Return ResourceManager.GetString("ThisSessionHasTimedOut0YouHave1ActivationsRemaining", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisShapeEnhancesLeadFreeRoHSSolderability() As String
            Get
                Return ResourceManager.GetString("ThisShapeEnhancesLeadFreeRoHSSolderability", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisShouldAlwaysBeExpressedAsAPositiveValue() As String
            Get
                Return ResourceManager.GetString("ThisShouldAlwaysBeExpressedAsAPositiveValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisValueAddedToTheNMCProducesTheLeastMaterialConditionLMC() As String
            Get
                Return ResourceManager.GetString("ThisValueAddedToTheNMCProducesTheLeastMaterialConditionLMC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisValueAddedToTheNMCProducesTheMaximumMaterialConditionMMC() As String
            Get
                Return ResourceManager.GetString("ThisValueAddedToTheNMCProducesTheMaximumMaterialConditionMMC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation() As String
            Get
                Return ResourceManager.GetString("ThisValueIsAdvisoryOnlyAndDoesNotContributeToTheCalculation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThisWillEraseAllAttributeValuesExceptTheDescriptionDoYouWantToContinue() As String
            Get
                Return ResourceManager.GetString("ThisWillEraseAllAttributeValuesExceptTheDescriptionDoYouWantToContinue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThroughHoleCalculators() As String
            Get
                Return ResourceManager.GetString("ThroughHoleCalculators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOCyl() As String
            Get
                Return ResourceManager.GetString("TOCyl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOCylindricalOrigin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TOCylindricalOrigin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Toe() As String
            Get
                Return ResourceManager.GetString("Toe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToeFillet() As String
            Get
                Return ResourceManager.GetString("ToeFillet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOFlangeMount() As String
            Get
                Return ResourceManager.GetString("TOFlangeMount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOFlangeMountOrigin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TOFlangeMountOrigin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ToKeepSolderFromUnderComponentBodies() As String
            Get
                Return ResourceManager.GetString("ToKeepSolderFromUnderComponentBodies", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TopLand() As String
            Get
                Return ResourceManager.GetString("TopLand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToProduceTheNominalMaterialConditionNMC() As String
            Get
                Return ResourceManager.GetString("ToProduceTheNominalMaterialConditionNMC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToRenewMaintenanceContact() As String
            Get
                Return ResourceManager.GetString("ToRenewMaintenanceContact", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Transistor() As String
            Get
                Return ResourceManager.GetString("Transistor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TransistorOutlineCylindrical() As String
            Get
                Return ResourceManager.GetString("TransistorOutlineCylindrical", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TransistorOutlineFlangeMount() As String
            Get
                Return ResourceManager.GetString("TransistorOutlineFlangeMount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TransistorOutlineTO() As String
            Get
                Return ResourceManager.GetString("TransistorOutlineTO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TranslationFailed() As String
            Get
                Return ResourceManager.GetString("TranslationFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TrialSoftwareVersionLimitForCADOutputHasBeenReached0YouMayContinueToBuildAndSaveLandPatternsToLibraryFiles() As String
            Get
                Return ResourceManager.GetString("TrialSoftwareVersionLimitForCADOutputHasBeenReached0YouMayContinueToBuildAndSaveLandPatternsToLibraryFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TypicallyThePasteMaskStencilThickness() As String
            Get
                Return ResourceManager.GetString("TypicallyThePasteMaskStencilThickness", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ultiboard() As String
            Get
                Return ResourceManager.GetString("Ultiboard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToCreateBackupFile0TrySavingByAnotherFileName() As String
            Get
                Return ResourceManager.GetString("UnableToCreateBackupFile0TrySavingByAnotherFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToCreateEMail() As String
            Get
                Return ResourceManager.GetString("UnableToCreateEMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToCreateLibraryFile0TrySavingByAnotherFileName() As String
            Get
                Return ResourceManager.GetString("UnableToCreateLibraryFile0TrySavingByAnotherFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToOpenLinkTo() As String
            Get
                Return ResourceManager.GetString("UnableToOpenLinkTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToOpenLocalArchive() As String
            Get
                Return ResourceManager.GetString("UnableToOpenLocalArchive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnitsAreIn() As String
            Get
                Return ResourceManager.GetString("UnitsAreIn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnrecognizedFormat() As String
            Get
                Return ResourceManager.GetString("UnrecognizedFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USBTypeA() As String
            Get
                Return ResourceManager.GetString("USBTypeA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USBTypeAAndBConnector() As String
            Get
                Return ResourceManager.GetString("USBTypeAAndBConnector", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property USBTypeB() As String
            Get
                Return ResourceManager.GetString("USBTypeB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property User() As String
            Get
                Return ResourceManager.GetString("User", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserPreferenceDataFile() As String
            Get
                Return ResourceManager.GetString("UserPreferenceDataFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Vertical() As String
            Get
                Return ResourceManager.GetString("Vertical", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VerticalMountedHeightExceedsIPCRecommendedLimitOf15mm() As String
            Get
                Return ResourceManager.GetString("VerticalMountedHeightExceedsIPCRecommendedLimitOf15mm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WhenYouSelectThePin1OptionTheLandPatternOriginWillDefaultToPin1WhenYouSelectTheCenterOptionTheLandPatternOriginWillDefaultToCenter() As String
            Get
                Return ResourceManager.GetString("WhenYouSelectThePin1OptionTheLandPatternOriginWillDefaultToPin1WhenYouSelectTheCenterOptionTheLandPatternOriginWillDefaultToCenter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WidthAsAPercentOfHeight() As String
            Get
                Return ResourceManager.GetString("WidthAsAPercentOfHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WidthAsAPercentOfHeightWithAValueOf10TheWidthForAHeightOf2WouldBe020ForCADToolsWhereTextIsDrawnTheWidthWillBeTheApertureOfTheLineForCADToolsUsingFontsTheWidthWillBeTheFontWidth() As String
            Get
                Return ResourceManager.GetString("WidthAsAPercentOfHeightWithAValueOf10TheWidthForAHeightOf2WouldBe020ForCADToolsWhereTextIsDrawnTheWidthWillBeTheApertureOfTheLineForCADToolsUsingFontsTheWidthWillBeTheFontWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WidthOfAThermalSpokeExpressedAsAPercentOfTheLandSizeDividedByTheNumberOfSpokes() As String
            Get
                Return ResourceManager.GetString("WidthOfAThermalSpokeExpressedAsAPercentOfTheLandSizeDividedByTheNumberOfSpokes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WidthOfThe3DBodyModelingOutlineNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheBodyOutlineLayer() As String
            Get
                Return ResourceManager.GetString("WidthOfThe3DBodyModelingOutlineNotSupportedBySomeCADSoftwareSettingThisValueToZeroPreventsGenerationOfAllElementsOnTheBodyOutlineLayer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wire() As String
            Get
                Return ResourceManager.GetString("Wire", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WithAValueOf10TheWidthForAHeightOf2WouldBe020() As String
            Get
                Return ResourceManager.GetString("WithAValueOf10TheWidthForAHeightOf2WouldBe020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wizard() As String
            Get
                Return ResourceManager.GetString("Wizard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WouldYouLikeToKeepAttributesYouEnteredForTheLastPart() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToKeepAttributesYouEnteredForTheLastPart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WouldYouLikeToMakeThisTheDefaultLibraryForAllComponentFamilies() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToMakeThisTheDefaultLibraryForAllComponentFamilies", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XCAM() As String
            Get
                Return ResourceManager.GetString("XCAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zz() As String
            Get
                Return ResourceManager.GetString("zz", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
