' Holds one wizard configuration in memory and loads or saves it as an XML element named Config.
' The configuration records which builder produced it, a list of named libraries, the input
' formats read from and the output formats written to. Callers fill it in one of two ways: the
' typed Add_* builders copy their arguments into a new per-format config object and append it,
' while Read replaces whole sections from a parsed XML node. The three collections are created
' lazily, so each stays Nothing until its first item is added or its section is read, and the code
' here checks for Nothing before using them. GenerateNode and Write run the reverse path, asking
' each collection for its own child node under the root element. Option Compare Text makes every
' string = and string Select Case in this file case-insensitive, which affects Delete, the
' root-name check and the Builder attribute values in Read.
Option Compare Text
Imports PrilaRo
Imports System.Xml
Imports System.Windows.Forms
Public Class LPWizard_Config_File
    ''' <summary>
    ''' Root element name used both when reading, where the node name must match it, and when
    ''' writing. The constructor sets it, so comparisons and output depend on New having run.
    ''' </summary>
    Private ElementName As String
    Private sSecretKey As String = "YOUR_SECRET_KEY"

    ''' <summary>
    ''' Which tool the configuration belongs to. It is written as the Builder attribute and set from
    ''' that attribute on Read.
    ''' </summary>
    Private _Builder As PCBMBuilder
    Public Property Builder() As PCBMBuilder
        Get
            Return _Builder
        End Get
        Set(Value As PCBMBuilder)
            _Builder = Value
        End Set
    End Property
    ''' <summary>
    ''' Named libraries. This stays Nothing until Add_ConfigLibrary or a Libraries section in Read
    ''' creates it.
    ''' </summary>
    Private _ConfigLibraries As ConfigLibraries
    Public Property ConfigLibraries() As ConfigLibraries
        Get
            Return _ConfigLibraries
        End Get
        Set(Value As ConfigLibraries)
            _ConfigLibraries = Value
        End Set
    End Property
    ''' <summary>
    ''' Input format entries. Add_InputFormat appends to this collection, while Read replaces it
    ''' wholesale.
    ''' </summary>
    Private _InputFormats As InputFormatsConfig
    Public Property InputFormats() As InputFormatsConfig
        Get
            Return _InputFormats
        End Get
        Set(Value As InputFormatsConfig)
            _InputFormats = Value
        End Set
    End Property

    ''' <summary>
    ''' Output format entries, one per Add_* call, so the same format can appear more than once.
    ''' ExtractFormats reduces them to distinct formats.
    ''' </summary>
    Private _OutputFormats As OutputFormatsConfig
    Public Property OutputFormats() As OutputFormatsConfig
        Get
            Return _OutputFormats
        End Get
        Set(Value As OutputFormatsConfig)
            _OutputFormats = Value
        End Set
    End Property
    ''' <summary>
    ''' Appends a library entry, creating the collection on first use. No duplicate check happens
    ''' here, so adding the same name twice yields two entries, and Delete later removes both.
    ''' </summary>
    Public Sub Add_ConfigLibrary(ByVal Config As ConfigLibrary)
        If (Me.ConfigLibraries Is Nothing) Then
            Me.ConfigLibraries = New ConfigLibraries
        End If
        Me.ConfigLibraries.Add(Config)
    End Sub
    ''' <summary>
    ''' Wraps a bare library name in a new ConfigLibrary and appends it through the overload above.
    ''' Only Name is set on the new entry.
    ''' </summary>
    Public Sub Add_ConfigLibrary(ByVal Library As String)
        Dim LibraryConfig As New ConfigLibrary
        LibraryConfig.Name = Library
        Add_ConfigLibrary(LibraryConfig)
    End Sub

    ''' <summary>
    ''' Shortcut with the same effect as Add_InputFormat(PCBFormat.XCAM, dir): it builds an XCAM
    ''' input entry pointing at the given library directory and appends it.
    ''' </summary>
    Public Sub Add_XCAMInputFormat(ByVal LibraryDirectory As String)
        Dim XCAM As New XCAMInputConfig
        XCAM.LibraryDirectory = LibraryDirectory
        Add_InputFormat(XCAM)
    End Sub

    ''' <summary>
    ''' Common sink for every input entry. It creates InputFormats lazily, then appends without
    ''' looking for an existing entry of the same format.
    ''' </summary>
    Public Sub Add_InputFormat(ByVal Config As InputFormatConfig)
        If InputFormats Is Nothing Then
            InputFormats = New InputFormatsConfig
        End If
        InputFormats.Add(Config)
    End Sub

    ''' <summary>
    ''' Maps a format enum value to its input config class. Only Pads, XCAM and Orcad have a case.
    ''' Any other value falls through the Select, adds nothing and raises no error.
    ''' </summary>
    Public Sub Add_InputFormat(ByVal InputFormat As PrilaRo.PCBFormat, ByVal LibDirectory As String)
        Select Case InputFormat
            Case PrilaRo.PCBFormat.Pads
                Dim Pads As New PadsInputConfig
                Pads.LibraryDirectory = LibDirectory
                Add_InputFormat(Pads)
            Case PrilaRo.PCBFormat.XCAM
                Dim XCAM As New XCAMInputConfig
                XCAM.LibraryDirectory = LibDirectory
                Add_InputFormat(XCAM)
            Case PrilaRo.PCBFormat.Orcad
                Dim Orcad As New OrcadInputConfig
                Orcad.LibraryDirectory = LibDirectory
                Add_InputFormat(Orcad)
        End Select
    End Sub

    ''' <summary>
    ''' Builds an Allegro output entry from explicit settings and appends it. The version arrives as
    ''' text and is converted by PCBFunctions.ConvertStringToAllegroVersion before being stored.
    ''' Each usrPadsLayer* argument goes into the matching usrLayerName* property of the Allegro
    ''' config, one to one.
    ''' </summary>
    Public Sub Add_AllegroOutputFormat(ByVal Version As String, _
                                       ByVal LibraryGenerate As Boolean, _
                                       ByVal AllegroAsOrcad As Boolean, _
                                       ByVal AllegroImport As Boolean, _
                                       ByVal usrPadsLayerSilk As String, _
                                       ByVal usrPadsLayerCY As String, _
                                       ByVal usrPadsLayer3D As String, _
                                       ByVal usrPadsLayerAssy As String, _
                                       ByVal usrPadsLayerPmask As String, _
                                       ByVal usrPadsLayerPmaskb As String, _
                                       ByVal usrPadsLayerSmask As String, _
                                       ByVal usrPadsLayerSmaskb As String, _
                                       ByVal DirectImport As Boolean, _
                                       ByVal DirectoryStructure As Boolean, _
                                       ByVal LibraryDirectory As String)
        Dim Config As New AllegroOutputConfig
        ' Only the version goes through a conversion; every other stored argument is copied
        ' straight into a like-named property.
        Config.Version = PCBFunctions.ConvertStringToAllegroVersion(Version)
        Config.LibraryGenerate = LibraryGenerate
        Config.usrLayerNameSilk = usrPadsLayerSilk
        Config.usrLayerNameCY = usrPadsLayerCY
        Config.usrLayerName3D = usrPadsLayer3D
        Config.usrLayerNameAssy = usrPadsLayerAssy
        Config.usrLayerNamePmask = usrPadsLayerPmask
        Config.usrLayerNamePmaskb = usrPadsLayerPmaskb
        Config.usrLayerNameSmask = usrPadsLayerSmask
        Config.usrLayerNameSmaskb = usrPadsLayerSmaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' Builds a BoardStation output entry and appends it. It carries eight usrLayerName* values,
    ''' the DirectImport and DirectoryStructure flags, and the library directory. There is no
    ''' LibraryGenerate parameter, so that property keeps whatever value the config class starts
    ''' with.
    ''' </summary>
    Public Sub Add_BoardStationOutputFormat(ByVal usrLayerNameSilk As String, _
                                           ByVal usrLayerNameCY As String, _
                                           ByVal usrLayerName3D As String, _
                                           ByVal usrLayerNameAssy As String, _
                                           ByVal usrLayerNamePmask As String, _
                                           ByVal usrLayerNamePmaskb As String, _
                                           ByVal usrLayerNameSmask As String, _
                                           ByVal usrLayerNameSmaskb As String, _
                                           ByVal DirectImport As Boolean, _
                                           ByVal DirectoryStructure As Boolean, _
                                           ByVal LibraryDirectory As String)

        Dim Config As New BoardStationOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3D
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The CADSTAR entry carries two parallel sets of text: the usrLayerName* values and the
    ''' Layer_map_* values for silk, assembly, courtyard, Pastemask and Soldermask. Only the non-b
    ''' mask variants exist for this format, so there are no Pmaskb, Smaskb or bottom-map
    ''' parameters.
    ''' </summary>
    Public Sub Add_CADSTAROutputFormat(ByVal usrLayerNameSilk As String, _
                                       ByVal usrLayerNameCY As String, _
                                       ByVal usrLayerNameAssy As String, _
                                       ByVal usrLayerNamePmask As String, _
                                       ByVal usrLayerNameSmask As String, _
                                       ByVal LayerMapSilk As String, _
                                       ByVal LayerMapAssembly As String, _
                                       ByVal LayerMapCourtyard As String, _
                                       ByVal LayerMapPastemask As String, _
                                       ByVal LayerMapSoldermask As String, _
                                       ByVal DirectImport As Boolean, _
                                       ByVal DirectoryStructure As Boolean, _
                                       ByVal LibraryDirectory As String)

        Dim Config As New CADSTAROutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' CR5000 is the widest of the string-based builders. Besides the usual layers it takes ElecT
    ''' and ElecB names with matching top and bottom layer maps, plus both the plain and b-suffixed
    ''' mask names and maps. Every layer parameter is a String, so a swapped pair of arguments still
    ''' compiles and is silently stored in the wrong property.
    ''' </summary>
    Public Sub Add_CR5000OutputFormat(ByVal usrLayerElecT As String, _
                                      ByVal usrLayerElecB As String, _
                                      ByVal usrLayerSilk As String, _
                                      ByVal usrLayerCY As String, _
                                      ByVal usrLayerAssy As String, _
                                      ByVal usrLayerPmask As String, _
                                      ByVal usrLayerPmaskb As String, _
                                      ByVal usrLayerSmask As String, _
                                      ByVal usrLayerSmaskb As String, _
                                      ByVal LayerMapTop As String, _
                                      ByVal LayerMapBottom As String, _
                                      ByVal LayerMapSilk As String, _
                                      ByVal LayerMapCourtyard As String, _
                                      ByVal LayerMapAssembly As String, _
                                      ByVal LayerMapPastemask As String, _
                                      ByVal LayerMapPastemaskb As String, _
                                      ByVal LayerMapSoldermask As String, _
                                      ByVal LayerMapSoldermaskb As String, _
                                      ByVal DirectImport As Boolean, _
                                      ByVal DirectoryStructure As Boolean, _
                                      ByVal LibraryDirectory As String)

        Dim Config As New CR5000OutputConfig
        Config.usrLayerNameElecT = usrLayerElecT
        Config.usrLayerNameElecB = usrLayerElecB
        Config.usrLayerNameSilk = usrLayerSilk
        Config.usrLayerNameCY = usrLayerCY
        Config.usrLayerNameAssy = usrLayerAssy
        Config.usrLayerNamePmask = usrLayerPmask
        Config.usrLayerNamePmaskb = usrLayerPmaskb
        Config.usrLayerNameSmask = usrLayerSmask
        Config.usrLayerNameSmaskb = usrLayerSmaskb
        Config.Layer_map_top = LayerMapTop
        Config.Layer_map_bottom = LayerMapBottom
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Pastemaskb = LayerMapPastemaskb
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.Layer_map_Soldermaskb = LayerMapSoldermaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The Eagle entry has seven usrLayerName* values and a LibraryGenerate flag. It takes no 3D
    ''' name and no layer maps, so those properties stay at the config class's starting values.
    ''' </summary>
    Public Sub Add_EagleOutputFormat(ByVal usrLayerNameSilk As String, _
                                     ByVal usrLayerNameCY As String, _
                                     ByVal usrLayerNameAssy As String, _
                                     ByVal usrLayerNamePmask As String, _
                                     ByVal usrLayerNamePmaskb As String, _
                                     ByVal usrLayerNameSmask As String, _
                                     ByVal usrLayerNameSmaskb As String, _
                                     ByVal LibraryGenerate As Boolean, _
                                     ByVal DirectImport As Boolean, _
                                     ByVal DirectoryStructure As Boolean, _
                                     ByVal LibraryDirectory As String)

        Dim Config As New EagleOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.LibraryGenerate = LibraryGenerate
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' Expedition takes its eight layer values as Integers rather than names. Callers holding text
    ''' must convert it before calling.
    ''' </summary>
    Public Sub Add_ExpeditionOutputFormat(ByVal usrLayerNameSilk As Integer, _
                                          ByVal usrLayerNameCY As Integer, _
                                          ByVal usrLayerName3D As Integer, _
                                          ByVal usrLayerNameAssy As Integer, _
                                          ByVal usrLayerNamePmask As Integer, _
                                          ByVal usrLayerNamePmaskb As Integer, _
                                          ByVal usrLayerNameSmask As Integer, _
                                          ByVal usrLayerNameSmaskb As Integer, _
                                          ByVal DirectImport As Boolean, _
                                          ByVal DirectoryStructure As Boolean, _
                                          ByVal LibraryDirectory As String)

        Dim Config As New ExpeditionOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3D
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The McCad entry combines eight layer names, seven layer maps (there is no 3D map) and the
    ''' LibraryGenerate flag. The lower-case parameter usrLayerName3d is copied to usrLayerName3D as
    ''' written.
    ''' </summary>
    Public Sub Add_McCadOutputFormat(ByVal usrLayerNameSilk As String, _
                                     ByVal usrLayerNameCY As String, _
                                     ByVal usrLayerName3d As String, _
                                     ByVal usrLayerNameAssy As String, _
                                     ByVal usrLayerNamePmask As String, _
                                     ByVal usrLayerNamePmaskb As String, _
                                     ByVal usrLayerNameSmask As String, _
                                     ByVal usrLayerNameSmaskb As String, _
                                     ByVal LayerMapSilk As String, _
                                     ByVal LayerMapCourtyard As String, _
                                     ByVal LayerMapAssembly As String, _
                                     ByVal LayerMapPastemask As String, _
                                     ByVal LayerMapPastemaskb As String, _
                                     ByVal LayerMapSoldermask As String, _
                                     ByVal LayerMapSoldermaskb As String, _
                                     ByVal LibraryGenerate As Boolean, _
                                     ByVal DirectImport As Boolean, _
                                     ByVal DirectoryStructure As Boolean, _
                                     ByVal LibraryDirectory As String)

        Dim Config As New McCadOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3d
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Pastemaskb = LayerMapPastemaskb
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.Layer_map_Soldermaskb = LayerMapSoldermaskb
        Config.LibraryGenerate = LibraryGenerate
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The Orcad entry has the same shape as the Expedition builder: eight Integer layer values
    ''' plus the import, directory-structure and library-directory settings. It has no
    ''' LibraryGenerate flag.
    ''' </summary>
    Public Sub Add_OrcadOutputFormat(ByVal usrLayerNameSilk As Integer, _
                                     ByVal usrLayerNameCY As Integer, _
                                     ByVal usrLayerName3D As Integer, _
                                     ByVal usrLayerNameAssy As Integer, _
                                     ByVal usrLayerNamePmask As Integer, _
                                     ByVal usrLayerNamePmaskb As Integer, _
                                     ByVal usrLayerNameSmask As Integer, _
                                     ByVal usrLayerNameSmaskb As Integer, _
                                     ByVal DirectImport As Boolean, _
                                     ByVal DirectoryStructure As Boolean, _
                                     ByVal LibraryDirectory As String)

        Dim Config As New OrcadOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3D
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' Pads is the only builder here that sets both a version enum and ExportAscii. It has extra
    ''' silk and assembly slots (Silkb, SilkName, SilkType, Assyb), giving twelve Integer layer
    ''' values in all. Because these twelve share one type and are positional, their order in the
    ''' call alone decides which property each one lands in.
    ''' </summary>
    Public Sub Add_PadsOutputFormat(ByVal Version As PrilaRo.PadsVersion, _
                                    ByVal ExportAscii As Boolean, _
                                    ByVal usrLayerNameSilk As Integer, _
                                    ByVal usrLayerNameSilkb As Integer, _
                                    ByVal usrLayerNameSilkName As Integer, _
                                    ByVal usrLayerNameSilkType As Integer, _
                                    ByVal usrLayerNameCY As Integer, _
                                    ByVal usrLayerName3D As Integer, _
                                    ByVal usrLayerNameAssy As Integer, _
                                    ByVal usrLayerNameAssyb As Integer, _
                                    ByVal usrLayerNamePmask As Integer, _
                                    ByVal usrLayerNamePmaskb As Integer,
                                    ByVal usrLayerNameSmask As Integer, _
                                    ByVal usrLayerNameSmaskb As Integer, _
                                    ByVal LibraryGenerate As Boolean, _
                                    ByVal DirectImport As Boolean, _
                                    ByVal DirectoryStructure As Boolean, _
                                    ByVal LibraryDirectory As String)

        Dim Config As New PadsOutputConfig
        Config.Version = Version
        Config.ExportAscii = ExportAscii
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameSilkb = usrLayerNameSilkb
        Config.usrLayerNameSilkName = usrLayerNameSilkName
        Config.usrLayerNameSilkType = usrLayerNameSilkType
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3D
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNameAssyb = usrLayerNameAssyb
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb

        Config.LibraryGenerate = LibraryGenerate
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The Pantheon entry has seven layer names, seven matching layer maps and a padstack_to_file
    ''' flag. That flag is the last parameter, after LibraryDirectory, rather than grouped with the
    ''' other Booleans, so positional callers must put it at the end.
    ''' </summary>
    Public Sub Add_PantheonOutputFormat(ByVal usrLayerNameSilk As String, _
                                        ByVal usrLayerNameCY As String, _
                                        ByVal usrLayerNameAssy As String, _
                                        ByVal usrLayerNamePmask As String, _
                                        ByVal usrLayerNamePmaskb As String, _
                                        ByVal usrLayerNameSmask As String, _
                                        ByVal usrLayerNameSmaskb As String, _
                                        ByVal LayerMapSilk As String, _
                                        ByVal LayerMapCourtyard As String, _
                                        ByVal LayerMapAssembly As String, _
                                        ByVal LayerMapPastemask As String, _
                                        ByVal LayerMapPastemaskb As String, _
                                        ByVal LayerMapSoldermask As String, _
                                        ByVal LayerMapSoldermaskb As String, _
                                        ByVal DirectImport As Boolean, _
                                        ByVal DirectoryStructure As Boolean, _
                                        ByVal LibraryDirectory As String, _
                                        ByVal padstack_to_file As Boolean)

        Dim Config As New PantheonOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Pastemaskb = LayerMapPastemaskb
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.Layer_map_Soldermaskb = LayerMapSoldermaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Config.padstack_to_file = padstack_to_file
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The Pcad entry stores its PcadVersion enum directly, with no string conversion as Allegro
    ''' needs. It also takes five layer names and five layer maps, covering only the non-b mask
    ''' variants.
    ''' </summary>
    Public Sub Add_PcadOutputFormat(ByVal Version As PrilaRo.PcadVersion, _
                                    ByVal usrLayerNameSilk As String, _
                                    ByVal usrLayerNameCY As String, _
                                    ByVal usrLayerNameAssy As String, _
                                    ByVal usrLayerNamePmask As String, _
                                    ByVal usrLayerNameSmask As String, _
                                    ByVal LayerMapSilk As String, _
                                    ByVal LayerMapCourtyard As String, _
                                    ByVal LayerMapAssembly As String, _
                                    ByVal LayerMapPastemask As String, _
                                    ByVal LayerMapSoldermask As String, _
                                    ByVal DirectImport As Boolean, _
                                    ByVal DirectoryStructure As Boolean, _
                                    ByVal LibraryDirectory As String)

        Dim Config As New PCadOutputConfig
        Config.Version = Version
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub

    ''' <summary>
    ''' The Ultiboard entry has eight layer names, seven layer maps (no 3D map) and the usual flags
    ''' and directory. It has no LibraryGenerate parameter.
    ''' </summary>
    Public Sub Add_UltiboardOutputFormat(ByVal usrLayerNameSilk As String, _
                                         ByVal usrLayerNameCY As String, _
                                         ByVal usrLayerName3D As String, _
                                         ByVal usrLayerNameAssy As String, _
                                         ByVal usrLayerNamePmask As String, _
                                         ByVal usrLayerNamePmaskb As String, _
                                         ByVal usrLayerNameSmask As String, _
                                         ByVal usrLayerNameSmaskb As String, _
                                         ByVal LayerMapSilk As String, _
                                         ByVal LayerMapCourtyard As String, _
                                         ByVal LayerMapAssembly As String, _
                                         ByVal LayerMapPastemask As String, _
                                         ByVal LayerMapPastemaskb As String, _
                                         ByVal LayerMapSoldermask As String, _
                                         ByVal LayerMapSoldermaskb As String, _
                                         ByVal DirectImport As Boolean, _
                                         ByVal DirectoryStructure As Boolean, _
                                         ByVal LibraryDirectory As String)

        Dim Config As New UltiboardOutputConfig
        Config.usrLayerNameSilk = usrLayerNameSilk
        Config.usrLayerNameCY = usrLayerNameCY
        Config.usrLayerName3D = usrLayerName3D
        Config.usrLayerNameAssy = usrLayerNameAssy
        Config.usrLayerNamePmask = usrLayerNamePmask
        Config.usrLayerNamePmaskb = usrLayerNamePmaskb
        Config.usrLayerNameSmask = usrLayerNameSmask
        Config.usrLayerNameSmaskb = usrLayerNameSmaskb
        Config.Layer_map_silk = LayerMapSilk
        Config.Layer_map_courtyard = LayerMapCourtyard
        Config.Layer_map_assembly = LayerMapAssembly
        Config.Layer_map_Pastemask = LayerMapPastemask
        Config.Layer_map_Pastemaskb = LayerMapPastemaskb
        Config.Layer_map_Soldermask = LayerMapSoldermask
        Config.Layer_map_Soldermaskb = LayerMapSoldermaskb
        Config.DirectImport = DirectImport
        Config.DirectoryStructure = DirectoryStructure
        Config.LibraryDirectory = LibraryDirectory
        Add_OutputFormat(Config)
    End Sub
    ''' <summary>
    ''' Common sink for every output entry, whether typed or enum-based. It creates OutputFormats
    ''' lazily and appends, so repeated calls for one format accumulate entries rather than
    ''' replacing an earlier one.
    ''' </summary>
    Public Sub Add_OutputFormat(ByVal Config As OutputFormatConfig)
        If OutputFormats Is Nothing Then
            OutputFormats = New OutputFormatsConfig
        End If
        OutputFormats.Add(Config)
    End Sub

    ''' <summary>
    ''' Creates a minimally filled output entry for a format enum; the Add overloads use this. Only
    ''' LibraryDirectory is set in every case. LibraryGenerate is applied only for Pads, XCAM, Eagle
    ''' and McCad, and Pads additionally gets ExportAscii = False. Layer names, layer maps and
    ''' versions keep the config class's starting values, and a format with no case here adds
    ''' nothing.
    ''' </summary>
    Public Sub Add_OutputFormat(ByVal OutputFormat As PrilaRo.PCBFormat, ByVal LibDirectory As String, ByVal LibraryGenerate As Boolean)
        Select Case OutputFormat
            Case PrilaRo.PCBFormat.Pads
                Dim Pads As New PadsOutputConfig
                Pads.LibraryDirectory = LibDirectory
                Pads.LibraryGenerate = LibraryGenerate
                Pads.ExportAscii = False
                Add_OutputFormat(Pads)
            Case PrilaRo.PCBFormat.XCAM
                Dim XCAM As New XCAMOutputConfig
                XCAM.LibraryDirectory = LibDirectory
                XCAM.LibraryGenerate = LibraryGenerate
                Add_OutputFormat(XCAM)
            Case PrilaRo.PCBFormat.Eagle
                Dim Eagle As New EagleOutputConfig
                Eagle.LibraryDirectory = LibDirectory
                Eagle.LibraryGenerate = LibraryGenerate
                Add_OutputFormat(Eagle)
            Case PrilaRo.PCBFormat.McCad
                Dim McCad As New McCadOutputConfig
                McCad.LibraryDirectory = LibDirectory
                McCad.LibraryGenerate = LibraryGenerate
                Add_OutputFormat(McCad)
            Case PrilaRo.PCBFormat.Pcad
                Dim PCad As New PCadOutputConfig
                PCad.LibraryDirectory = LibDirectory
                Add_OutputFormat(PCad)
            Case PrilaRo.PCBFormat.CADSTAR
                Dim Cadstar As New CADSTAROutputConfig
                Cadstar.LibraryDirectory = LibDirectory
                Add_OutputFormat(Cadstar)
            Case PrilaRo.PCBFormat.CR5000
                Dim CR5000 As New CR5000OutputConfig
                CR5000.LibraryDirectory = LibDirectory
                Add_OutputFormat(CR5000)
            Case PrilaRo.PCBFormat.Pantheon
                Dim Pantheon As New PantheonOutputConfig
                Pantheon.LibraryDirectory = LibDirectory
                Add_OutputFormat(Pantheon)
            Case PrilaRo.PCBFormat.Ultiboard
                Dim Ultiboard As New UltiboardOutputConfig
                Ultiboard.LibraryDirectory = LibDirectory
                Add_OutputFormat(Ultiboard)
            Case PrilaRo.PCBFormat.Allegro
                Dim Allegro As New AllegroOutputConfig
                Allegro.LibraryDirectory = LibDirectory
                Add_OutputFormat(Allegro)
            Case PrilaRo.PCBFormat.BoardStation
                Dim BoardStation As New BoardStationOutputConfig
                BoardStation.LibraryDirectory = LibDirectory
                Add_OutputFormat(BoardStation)
            Case PrilaRo.PCBFormat.Expedition
                Dim Expedition As New ExpeditionOutputConfig
                Expedition.LibraryDirectory = LibDirectory
                Add_OutputFormat(Expedition)
            Case PrilaRo.PCBFormat.Orcad
                Dim Orcad As New OrcadOutputConfig
                Orcad.LibraryDirectory = LibDirectory
                Add_OutputFormat(Orcad)
        End Select
    End Sub

    ''' <summary>
    ''' One-shot setup for a single library plus one input and one output entry. The input entry
    ''' uses LibDirectory and the output entry uses OutputDirectory as its library directory.
    ''' Because the Add_* calls append, calling this twice leaves two of each.
    ''' </summary>
    Public Sub Add(ByVal MyBuilder As PCBMBuilder, _
                   ByVal Library As String, _
                   ByVal InputFormat As PrilaRo.PCBFormat, _
                   ByVal OutputFormat As PrilaRo.PCBFormat, _
                   ByVal LibDirectory As String, _
                   ByVal OutputDirectory As String, _
                   ByVal LibraryGenerate As Boolean)

        ' Builder is overwritten rather than merged, so the last Add call decides it.
        Me.Builder = MyBuilder
        Me.Add_ConfigLibrary(Library)
        Me.Add_InputFormat(InputFormat, LibDirectory)
        Me.Add_OutputFormat(OutputFormat, OutputDirectory, LibraryGenerate)
    End Sub

    ''' <summary>
    ''' Same flow, but for many library names. Here both the input entry and the output entry
    ''' receive LibDirectory as their library directory.
    ''' </summary>
    Public Sub Add(ByVal MyBuilder As PCBMBuilder, _
                       ByVal Libraries() As String, _
                       ByVal InputFormat As PrilaRo.PCBFormat, _
                       ByVal OutputFormat As PrilaRo.PCBFormat, _
                       ByVal LibDirectory As String, _
                       ByVal OutputDirectory As String, _
                       ByVal LibraryGenerate As Boolean)

        Me.Builder = MyBuilder
        ' A Nothing array is skipped, and an empty array simply adds no libraries. The input and
        ' output entries are added either way.
        If Not Libraries Is Nothing Then
            Dim LibraryConfig As ConfigLibrary
            For Each Library As String In Libraries
                LibraryConfig = New ConfigLibrary
                LibraryConfig.Name = Library
                Me.Add_ConfigLibrary(LibraryConfig)
            Next
        End If
        Me.Add_InputFormat(InputFormat, LibDirectory)
        Me.Add_OutputFormat(OutputFormat, LibDirectory, LibraryGenerate)
    End Sub

    ''' <summary>
    ''' Adds one input entry and several output entries. Each element of the array goes through the
    ''' enum-based Add_OutputFormat. For example, {Pads, Eagle, Pads} yields three output entries,
    ''' two of them Pads, and ExtractFormats later reports Pads only once.
    ''' </summary>
    Public Sub Add(ByVal MyBuilder As PCBMBuilder, _
                   ByVal Libraries() As String, _
                   ByVal InputFormat As PrilaRo.PCBFormat, _
                   ByVal OutputFormats() As PrilaRo.PCBFormat, _
                   ByVal LibDirectory As String, _
                   ByVal OutputDirectory As String, _
                   ByVal LibraryGenerate As Boolean)

        Me.Builder = MyBuilder
        If Not Libraries Is Nothing Then
            Dim LibraryConfig As ConfigLibrary
            For Each Library As String In Libraries
                LibraryConfig = New ConfigLibrary
                LibraryConfig.Name = Library
                Me.Add_ConfigLibrary(LibraryConfig)
            Next
        End If
        Me.Add_InputFormat(InputFormat, LibDirectory)
        ' OutputFormats here is the array parameter, which shadows the property of the same name
        ' inside this method. The stored collection is reached only through Add_OutputFormat.
        If OutputFormats IsNot Nothing Then
            For Each OutputFormat As PrilaRo.PCBFormat In OutputFormats
                Me.Add_OutputFormat(OutputFormat, LibDirectory, LibraryGenerate)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fully array-based variant; the libraries, input and output arrays may each be Nothing and
    ''' are then skipped. For example, Libraries {"A","B"}, InputFormats {XCAM} and OutputFormats
    ''' {Eagle, Orcad} add two libraries, one XCAM input, and an Eagle and an Orcad output, all
    ''' pointing at LibDirectory.
    ''' </summary>
    Public Sub Add(ByVal MyBuilder As PCBMBuilder, _
                       ByVal Libraries() As String, _
                       ByVal InputFormats() As PrilaRo.PCBFormat, _
                       ByVal OutputFormats() As PrilaRo.PCBFormat, _
                       ByVal LibDirectory As String, _
                       ByVal OutputDirectory As String, _
                       ByVal LibraryGenerate As Boolean)

        Me.Builder = MyBuilder
        If Not Libraries Is Nothing Then
            Dim LibraryConfig As ConfigLibrary
            For Each Library As String In Libraries
                LibraryConfig = New ConfigLibrary
                LibraryConfig.Name = Library
                Me.Add_ConfigLibrary(LibraryConfig)
            Next
        End If
        ' InputFormats is the parameter here, hiding the property. Each element goes through the
        ' enum-based Add_InputFormat, which ignores formats other than Pads, XCAM and Orcad.
        If InputFormats IsNot Nothing Then
            For Each InputFormat As PrilaRo.PCBFormat In InputFormats
                Me.Add_InputFormat(InputFormat, LibDirectory)
            Next
        End If
        If OutputFormats IsNot Nothing Then
            For Each OutputFormat As PrilaRo.PCBFormat In OutputFormats
                Me.Add_OutputFormat(OutputFormat, LibDirectory, LibraryGenerate)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes every library whose Name equals SelectedItem, compared ignoring case because of
    ''' Option Compare Text. It does nothing when no library collection exists yet.
    ''' </summary>
    Public Sub Delete(ByVal SelectedItem As String)
        If Not Me.ConfigLibraries Is Nothing Then
            Dim i As Integer = 0
            Dim Found As Boolean = False
            ' The loop runs to the end of the list. i advances only when an entry is kept, because
            ' a removal shifts the next entry into slot i. Example: names {A, B, B, C}, deleting
            ' "b": i=0 keeps A; i=1 removes B giving {A, B, C}; i=1 removes B again giving {A, C};
            ' i=1 keeps C; i=2 stops.
            While i < Me.ConfigLibraries.Libraries.Count And Not Found
                Dim Row As ConfigLibrary = Me.ConfigLibraries.Libraries.Item(i)
                Dim ItemToFind As String = Row.Name
                If ItemToFind = SelectedItem Then
                    Me.ConfigLibraries.Libraries.Remove(Me.ConfigLibraries.Libraries(i))
                Else
                    i += 1
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Linear membership test that stops right after the first match. Example: Formats {Pads,
    ''' Eagle} and Format Eagle: i=0 does not match; i=1 matches and sets Found; i becomes 2 and the
    ''' loop ends, returning True. Formats must not be Nothing, and ExtractFormats calls this only
    ''' once its list exists.
    ''' </summary>
    Private Function FindFormat(ByVal Formats As List(Of PrilaRo.PCBFormat), ByVal Format As PrilaRo.PCBFormat) As Boolean
        Dim Found As Boolean

        Dim i As Integer = 0
        Found = False
        While i < Formats.Count And Not Found
            Dim ItemToFind As PrilaRo.PCBFormat = Formats(i)
            If Format = ItemToFind Then
                Found = True
            End If
            i = i + 1
        End While
        FindFormat = Found
    End Function

    ''' <summary>
    ''' Returns the distinct Format values of the output entries in first-seen order. For example,
    ''' entries Pads, Eagle, Pads give {Pads, Eagle}. It returns Nothing rather than an empty list
    ''' when OutputFormats is Nothing or holds no entries, so callers must check for Nothing.
    ''' </summary>
    Public Function ExtractFormats() As List(Of PrilaRo.PCBFormat)
        Dim Formats As List(Of PrilaRo.PCBFormat)
        ' Starting from Nothing rather than an empty list is what makes the method return Nothing
        ' when there are no output entries.
        Formats = Nothing

        If OutputFormats IsNot Nothing Then
            For Each Config As OutputFormatConfig In OutputFormats.OutputFormats
                ' The first entry creates the list. Later entries are added only if FindFormat
                ' does not already see their format, which keeps each format once.
                If Formats Is Nothing Then
                    Formats = New List(Of PrilaRo.PCBFormat)
                    Formats.Add(Config.Format)
                ElseIf FindFormat(Formats, Config.Format) = False Then
                    If Formats Is Nothing Then
                        Formats = New List(Of PrilaRo.PCBFormat)
                    End If
                    Formats.Add(Config.Format)
                End If
            Next
        End If
        ExtractFormats = Formats

    End Function

    ''' <summary>
    ''' Loads the factory settings for the LP Wizard builder. It adds an XCAM input rooted at the
    ''' application folder, then passes this instance, the same folder and fixed layer values to a
    ''' series of ConfigFunctions helpers, one per output tool. Nothing is cleared first, so running
    ''' this on a populated instance appends the XCAM input next to any existing inputs.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        'On va initialiser les différentes valeurs par défaut

        Me.Builder = PCBMBuilder.LPWizard

        ' Application.StartupPath is the folder of the running executable. It is used both as the
        ' XCAM library directory and as the directory handed to each helper.
        Dim sPath As String = Application.StartupPath

        ' XCAM is the only input format added by default.
        Me.Add_XCAMInputFormat(sPath)

        ' The literal layer values in these calls follow the kind each matching Add_* builder in
        ' this class takes: integers for Orcad, Expedition and Pads, text for the other tools.
        ConfigFunctions.Add_OrcadOutputFormat(Me, sPath, 26, 20, 25, 27, 23, 22, 21, 28, False, True)

        ConfigFunctions.Add_McCadOutputFormat(Me, sPath, "66", "64", "76", "68", "70", "71", "72", "73", "66", "64", "68", "70", "71", "72", "73", True, False, True)

        ConfigFunctions.Add_EagleOutputFormat(Me, sPath, "66", "64", "68", "76", "70", "71", "72", "73", "66", "64", "76", "70", "71", "72", "73", True, False, True)

        ConfigFunctions.Add_ExpeditionOutputFormat(Me, sPath, 26, 20, 25, 27, 23, 22, 21, 28, False, True)

        ConfigFunctions.Add_PadsOutputFormats(Me, sPath, 26, 29, 26, 26, 20, 25, 27, 30, 23, 22, 21, 28, False, True)

        ConfigFunctions.Add_PantheonOutputFormat(Me, sPath, "SILKSCREEN", "COMPONENT_PLACEMENT_OUTLINE", "COMPONENT_BODY_OUTLINE", "PASTE_MASK", "PASTE_MASK_BOTTOM", "SOLDER_MASK", "SOLDER_MASK_BOTTOM", "SILKSCREEN", "COMPONENT_PLACEMENT_OUTLINE", "COMPONENT_BODY_OUTLINE", "PASTE_MASK", "PASTE_MASK_BOTTOM", "SOLDER_MASK", "SOLDER_MASK_BOTTOM", False, True, False)

        ConfigFunctions.Add_CADSTAROutputFormat(Me, sPath, "Top Silk", "Placement Outline", "Top Assembly", "Top Paste", "Top Solder Resist", "LAY16", "LAY14", "LAY12", "LAY7", "LAY9", False, True)

        ConfigFunctions.Add_CR5000OutputFormat(Me, sPath, "COND-A", "COND-B", "SYMBOL-A", "COMPAREA-A", "SYMBOL-A1", "METAL-A", "METAL-B", "RESIST-A", "RESIST-B", "COND-A", "COND-B", "SYMBOL-A", "COMPAREA-A", "SYMBOL-A1", "METAL-A", "METAL-B", "RESIST-A", "RESIST-B", False, True)

        ConfigFunctions.Add_PcadOutputFormats(Me, sPath, "LayerNumRef 6", "LayerNumRef 29", "LayerNumRef 10", "LayerNumRef 8", "LayerNumRef 9", "LayerNumRef 6", "LayerNumRef 29", "LayerNumRef 10", "LayerNumRef 8", "LayerNumRef 9", False, True)

        ConfigFunctions.Add_BoardStationOutputFormat(Me, sPath, "SILKSCREEN", "PLACE", "COMPONENT_BODY_OUTLINE", "ASSEMBLY", "PASTE_MASK_1", "PASTE_MASK_2", "SOLDER_MASK_1", "SOLDER_MASK_2", "SILKSCREEN", "PLACE", "COMPONENT_BODY_OUTLINE", "ASSEMBLY", "PASTE_MASK_1", "PASTE_MASK_2", "SOLDER_MASK_1", "SOLDER_MASK_2", False, True)

        ' Orcad appears twice in the defaults: once through Add_OrcadOutputFormat and once through
        ' Add_OrcadPCBEditorOutputFormats, with the same integer values.
        ConfigFunctions.Add_OrcadPCBEditorOutputFormats(Me, sPath, 26, 20, 25, 27, 23, 22, 21, 28, False, True)

        ConfigFunctions.Add_AllegroOutputFormats(Me, sPath, False, "SILKSCREEN_TOP", "PLACE_BOUND_TOP", "DISPLAY_TOP", "ASSEMBLY_TOP", "PASTEMASK_TOP", "PASTEMASK_BOTTOM", "SOLDERMASK_TOP", "SOLDERMASK_BOTTOM", False, True)

        ConfigFunctions.Add_UltiboardOutputFormat(Me, sPath, "66", "64", "68", "76", "70", "71", "72", "73", "66", "64", "76", "70", "71", "72", "73", False, True)

    End Sub

    ''' <summary>
    ''' Loads an XML file and hands its root element to Read(Node). Any exception is caught, whether
    ''' from a missing or malformed file or from the nested section reads: the user sees the
    ''' resource message, the details go to Trace, and False is returned. A wrong root name also
    ''' returns False, but through Read(Node)'s own message box. Sections absent from the file keep
    ''' their current values.
    ''' </summary>
    Public Function Read(ByVal XMLFilename As String) As Boolean
        Dim BReturn As Boolean
        Dim XMLDOC As New XmlDocument

        BReturn = True
        Try
            XMLDOC.Load(XMLFilename)
            BReturn = Me.Read(XMLDOC.DocumentElement)

        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)
            ' ex.ToString keeps the exception type and stack trace in the trace output, while the
            ' message box shows only the resource text.
            Trace.WriteLine(ex.ToString)
            BReturn = False
        End Try
        Return BReturn
    End Function

    ''' <summary>
    ''' Applies a Config element to this instance. The node name must equal ElementName, ignoring
    ''' case. Otherwise a message box names the expected element and False is returned without
    ''' touching any state.
    ''' </summary>
    Public Function Read(ByVal Node As XmlNode) As Boolean
        Dim BReturn As Boolean

        BReturn = True
        ' now go through and find user choices, and set configuration to that
        If Node.Name = ElementName Then
            ' Only the Builder attribute is recognised; other attributes are ignored. A Builder
            ' value other than the two handled strings leaves Builder as it was, and so does a
            ' missing attribute.
            For Each attr As XmlAttribute In Node.Attributes
                'these are read from some xml file
                Select Case attr.Name
                    Case "Builder"
                        Dim sBuilder As String = attr.Value
                        Select Case sBuilder
                            Case "XCAM Translator"
                                Me.Builder = PCBMBuilder.XCAMTranslator
                            Case "LP Wizard"
                                Me.Builder = PCBMBuilder.LPWizard
                        End Select
                End Select
            Next

            ' Each recognised child replaces the whole matching collection with a freshly read
            ' one, so entries added earlier through Add_* are dropped for that section. Sections
            ' the node lacks keep their previous content. If a child name repeats, the last one
            ' wins, and unrecognised children are skipped.
            For Each xmlChildNode As XmlNode In Node.ChildNodes
                Select Case xmlChildNode.Name
                    Case "Libraries"
                        Dim Libraries As New ConfigLibraries
                        Libraries.Read(xmlChildNode)
                        Me.ConfigLibraries = Libraries
                    Case "InputFormats"
                        Dim InputFormats As New InputFormatsConfig
                        InputFormats.Read(xmlChildNode)
                        Me.InputFormats = InputFormats
                    Case "OutputFormats"
                        Dim OutputFormats As New OutputFormatsConfig
                        OutputFormats.Read(xmlChildNode)
                        Me.OutputFormats = OutputFormats
                End Select
            Next
        Else
            MsgBox(String.Format("Could not find a {0} object in this XML File", ElementName))
            BReturn = False
        End If
        Return BReturn
    End Function

    ''' <summary>
    ''' Builds the root element for this configuration in XMLDoc but does not attach it; the caller
    ''' appends it. Builder is written only when it is not None, and each collection contributes a
    ''' child only when it exists, so an untouched instance yields an empty element named
    ''' ElementName.
    ''' </summary>
    Public Function GenerateNode(ByVal XMLDoc As XmlDocument) As XmlNode
        ' ElementName comes from the constructor, so the root is named Config, which is the name
        ' Read(Node) checks for when loading.
        Dim CurrentNode As XmlNode = XMLDoc.CreateElement(ElementName)
        Dim Attrib As XmlAttribute
        If Me.Builder <> PCBMBuilder.None Then
            Attrib = XMLDoc.CreateAttribute("Builder")
            Select Case Me.Builder
                Case PCBMBuilder.LPWizard
                    Attrib.Value = "LP Wizard"
                Case PCBMBuilder.XCAMTranslator
                    Attrib.Value = "XCAM Translator"
            End Select
            ' SetAttributeNode is a member of XmlElement, not XmlNode, hence the cast.
            ' CreateElement returns an XmlElement, so the cast holds.
            CType(CurrentNode, XmlElement).SetAttributeNode(Attrib)
        End If
        ' Children are written in the order libraries, input formats, output formats. Read matches
        ' children by name, so this order does not matter when loading back.
        If Not Me.ConfigLibraries Is Nothing Then
            Dim xNode As XmlNode = Me.ConfigLibraries.GenerateNode(XMLDoc)
            CurrentNode.AppendChild(xNode)
        End If
        If Not Me.InputFormats Is Nothing Then
            Dim xNode As XmlNode = Me.InputFormats.GenerateNode(XMLDoc)
            CurrentNode.AppendChild(xNode)
        End If

        If Not Me.OutputFormats Is Nothing Then
            Dim xNode As XmlNode = Me.OutputFormats.GenerateNode(XMLDoc)
            CurrentNode.AppendChild(xNode)
        End If
        Return CurrentNode
    End Function

    ''' <summary>
    ''' Serialises to a new document whose only child is the root from GenerateNode, then saves it,
    ''' replacing any existing file at that path. Unlike Read, errors from Save such as a bad path
    ''' or no write access are not caught and reach the caller.
    ''' </summary>
    Public Sub Write(ByVal XMLFilename As String)
        'Eventually should take it out of this file 
        Dim X As New XmlDocument
        Dim Node As XmlNode

        'Generates a top level configuration nde. 
        Node = GenerateNode(X)
        'Append it to the document
        X.AppendChild(Node)
        'Save the file
        X.Save(XMLFilename)
    End Sub

    ''' <summary>
    ''' Sets the root element name. The collections stay Nothing, and Builder keeps its type's
    ''' default value, until something populates them.
    ''' </summary>
    Public Sub New()
        Me.ElementName = "Config"
    End Sub

End Class
