Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("XCAMDLL.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Color.
        '''</summary>
        Friend ReadOnly Property Color() As String
            Get
                Return ResourceManager.GetString("Color", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Color set for layer.
        '''</summary>
        Friend ReadOnly Property ColorSetForLayer() As String
            Get
                Return ResourceManager.GetString("ColorSetForLayer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Could not find a {0} object in this XML file.
        '''</summary>
        Friend ReadOnly Property CouldNotFindA0ObjectInThisXMLFile() As String
            Get
                Return ResourceManager.GetString("CouldNotFindA0ObjectInThisXMLFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Did not include color for either RG or B, input ignored.
        '''</summary>
        Friend ReadOnly Property DidNotIncludeAColorForEitherRGOrBInputIgnored() As String
            Get
                Return ResourceManager.GetString("DidNotIncludeAColorForEitherRGOrBInputIgnored", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to {0} does not match a predefined color, input ignored..
        '''</summary>
        Friend ReadOnly Property DoesNotMatchAPredefinedColorInputIgnored() As String
            Get
                Return ResourceManager.GetString("DoesNotMatchAPredefinedColorInputIgnored", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This pin has an Artwork primitive on layer {0} that does not match the layer {1}, however this is a SMD land pattern.  This may be due to using a passive part on incorrect layers, leaving Artwork in place..
        '''</summary>
        Friend ReadOnly Property LinkerErrorArtworkPrimitiveInPinDoesnTHaveAPrimitiveInTheDatabase() As String
            Get
                Return ResourceManager.GetString("LinkerErrorArtworkPrimitiveInPinDoesnTHaveAPrimitiveInTheDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This pad is on layer {0} and calls out primitive {1} that isn&apos;t in this landpattern.  You may need to check the primitives in this landpattern..
        '''</summary>
        Friend ReadOnly Property LinkerErrorPadPrimitiveCalledOutThatDoesnTHaveAPrimitiveInTheDatabase() As String
            Get
                Return ResourceManager.GetString("LinkerErrorPadPrimitiveCalledOutThatDoesnTHaveAPrimitiveInTheDatabase", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to LPWizardVersion.
        '''</summary>
        Friend ReadOnly Property LPWizardVersionAttributeName() As String
            Get
                Return ResourceManager.GetString("LPWizardVersionAttributeName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Unable to load XML file.
        '''</summary>
        Friend ReadOnly Property UnableToLoadXMLFile() As String
            Get
                Return ResourceManager.GetString("UnableToLoadXMLFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to zz.
        '''</summary>
        Friend ReadOnly Property zz() As String
            Get
                Return ResourceManager.GetString("zz", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
