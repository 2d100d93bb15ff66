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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("XCAMTranslator.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property AProblemWasEncouteredProgramWillRunInSharewareMode0See1() As String
            Get
                Return ResourceManager.GetString("AProblemWasEncouteredProgramWillRunInSharewareMode0See1", resourceCulture)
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
        
        Friend ReadOnly Property CouldNotFindA0ObjectInThisXMLFile() As String
            Get
                Return ResourceManager.GetString("CouldNotFindA0ObjectInThisXMLFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary() As String
            Get
                Return ResourceManager.GetString("DecalSNotImportedDecalSMayAlreadyExistInPowerPCBLibrary", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorAttemptingToAddAPartDecalOrPartTypeInOnePADSFormatToALibraryOfADifferentPADSFormat() As String
            Get
                Return ResourceManager.GetString("ErrorAttemptingToAddAPartDecalOrPartTypeInOnePADSFormatToALibraryOfADifferentPADSFormat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCannotSaveConfigFileIfThereAreNoLibraries() As String
            Get
                Return ResourceManager.GetString("ErrorCannotSaveConfigFileIfThereAreNoLibraries", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCannotSaveConfigFileIfYouHaveNoInputFormat() As String
            Get
                Return ResourceManager.GetString("ErrorCannotSaveConfigFileIfYouHaveNoInputFormat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorCannotSaveConfigFileIfYouHaveNoOutputFormats() As String
            Get
                Return ResourceManager.GetString("ErrorCannotSaveConfigFileIfYouHaveNoOutputFormats", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorUnableToPerformTranslation() As String
            Get
                Return ResourceManager.GetString("ErrorUnableToPerformTranslation", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FatalErrorWhileAttemptingToParse() As String
            Get
                Return ResourceManager.GetString("FatalErrorWhileAttemptingToParse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GENERATED_BY_INFO() As String
            Get
                Return ResourceManager.GetString("GENERATED_BY_INFO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LibraryListEmptyPleaseAddALibraryToTranslateAndRetry() As String
            Get
                Return ResourceManager.GetString("LibraryListEmptyPleaseAddALibraryToTranslateAndRetry", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LicenseDiscrepancy() As String
            Get
                Return ResourceManager.GetString("LicenseDiscrepancy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LicenseKeyNotFoundAllLicensedOptionsAreDisabled0IfThisIsANetworkKeyTheMaximumNumberOfUsersMayHaveBeenReached() As String
            Get
                Return ResourceManager.GetString("LicenseKeyNotFoundAllLicensedOptionsAreDisabled0IfThisIsANetworkKeyTheMaximumNumberOfUsersM" & _
                        "ayHaveBeenReached", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked() As String
            Get
                Return ResourceManager.GetString("MustBeAddedToPowerPCBLibList0AndAllowSearchCheckboxMustBeChecked", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NotFoundCreatingASCII() As String
            Get
                Return ResourceManager.GetString("NotFoundCreatingASCII", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PartSInLibrary() As String
            Get
                Return ResourceManager.GetString("PartSInLibrary", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary() As String
            Get
                Return ResourceManager.GetString("PartSNotImportedPartSMayAlreadyExistInPowerPCBLibrary", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RemainingSessions() As String
            Get
                Return ResourceManager.GetString("RemainingSessions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SavedToDirectory() As String
            Get
                Return ResourceManager.GetString("SavedToDirectory", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SeeErrorLogForDetails() As String
            Get
                Return ResourceManager.GetString("SeeErrorLogForDetails", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SoftwareMaintenanceDoesNotExtendToTheCurrentVersion0OfTheProgramTheFollowingOptionSAreDisabled() As String
            Get
                Return ResourceManager.GetString("SoftwareMaintenanceDoesNotExtendToTheCurrentVersion0OfTheProgramTheFollowingOptionSAreDisab" & _
                        "led", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResultInLibraryCorruption0ThisOperationHasBeenAborted() As String
            Get
                Return ResourceManager.GetString("TheConnectedPowerPCBServerDoesnTMatch0TheFileVersionThatWasCreated0VersionMismatchCanResult" & _
                        "InLibraryCorruption0ThisOperationHasBeenAborted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThisLicenseIsLimitedTo0Activations1() As String
            Get
                Return ResourceManager.GetString("ThisLicenseIsLimitedTo0Activations1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThisSessionHasTimedOut0YouHave1ActivationsRemaining() As String
            Get
                Return ResourceManager.GetString("ThisSessionHasTimedOut0YouHave1ActivationsRemaining", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ThisSessionWillTimeOutIn8Hours() As String
            Get
                Return ResourceManager.GetString("ThisSessionWillTimeOutIn8Hours", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToRenewMaintenanceContactSupportcalriVexCom() As String
            Get
                Return ResourceManager.GetString("ToRenewMaintenanceContactSupportcalriVexCom", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnableToLoadXMLFile() As String
            Get
                Return ResourceManager.GetString("UnableToLoadXMLFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnableToOpenLinkTo() As String
            Get
                Return ResourceManager.GetString("UnableToOpenLinkTo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Universal_Translator() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Universal_Translator", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property XCAMObjectNotFound() As String
            Get
                Return ResourceManager.GetString("XCAMObjectNotFound", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
