''' <summary>
''' Registers output-format entries on an LPWizard_Config_File, with one wrapper per target layout
''' tool. Each wrapper supplies default layer names or numbers and forwards them to the config's
''' Add_ method of the matching name. The caller passes in the config object and a library
''' directory, and every wrapper hands LibraryDirectory on to the config. The Pads wrapper registers
''' up to fourteen entries, reading shared settings from PrilaRo.PCBVariables and the module's
''' Concise flag. The Pcad wrapper adds three PcadVersion entries, and the OrcadPCBEditor wrapper
''' adds two Allegro versions through the config's Allegro method.
''' </summary>
Public Module ConfigFunctions
#Region "Config File Handling"
    ''' <summary>
    ''' Module-wide default for direct import. Inside any method below that declares a parameter
    ''' named DirectImport, that parameter hides this field, so the body sees the caller's argument
    ''' and not this value.
    ''' </summary>
    Private DirectImport As Boolean = False
    ''' <summary>
    ''' Module-wide default for the directory-structure setting, starting at True. As with
    ''' DirectImport, a parameter of the same name in a method below hides this field inside that
    ''' method.
    ''' </summary>
    Private DirectoryStructure As Boolean = True
    ''' <summary>
    ''' Sets how many Pads entries Add_PadsOutputFormats registers. At its initial False, all
    ''' fourteen Add_PadsOutputFormat calls run. When it is True, only the PowerPCB_VX_2 call
    ''' between the two If blocks runs, so the config gets a single Pads entry.
    ''' </summary>
    Private Concise As Boolean = False
    ''' <summary>
    ''' Registers Pads output for seven PadsVersion values, each paired with the twelve integer
    ''' layer numbers given here. The second argument is Not DoExportAscii in the first pass and
    ''' DoExportAscii in the second, so with Concise False each version is added twice, once with
    ''' that flag False and once True, whatever the shared setting is. Example: with DoExportAscii
    ''' True, the first pass adds V9_5 with False, and the second adds V9_5 with True. Config is
    ''' ByRef, but the method never assigns to it; it only calls Config's Add_PadsOutputFormat, so
    ''' the caller's object receives every entry.
    ''' </summary>
    Public Sub Add_PadsOutputFormats(ByRef Config As LPWizard_Config_File, _
                     ByVal LibraryDirectory As String, _
                     Optional ByVal usrLayerNameSilk As Integer = 26, _
                     Optional ByVal usrLayerNameSilkb As Integer = 29, _
                     Optional ByVal usrLayerNameSilkName As Integer = 26, _
                     Optional ByVal usrLayerNameSilkType As Integer = 26, _
                     Optional ByVal usrLayerNameCY As Integer = 20, _
                     Optional ByVal usrLayerName3D As Integer = 25, _
                     Optional ByVal usrLayerNameAssy As Integer = 27, _
                     Optional ByVal usrLayerNameAssyb As Integer = 30, _
                     Optional ByVal usrLayerNamePmask As Integer = 23, _
                     Optional ByVal usrLayerNamePmaskb As Integer = 22, _
                     Optional ByVal usrLayerNameSmask As Integer = 21, _
                     Optional ByVal usrLayerNameSmaskb As Integer = 28, _
                     Optional ByVal DirectImport As Boolean = False, _
                     Optional ByVal DirectoryStructure As Boolean = True)
        ' First pass: six versions, from V9_5 through VX_1, each with the export flag negated. The
        ' negated VX_2 entry sits outside this block, so a concise config still gets that one
        ' entry.
        If Not Concise Then
            ' Library generation, direct import and directory structure come from
            ' PrilaRo.PCBVariables, not from this method's parameters. Every call in this
            ' method does the same. A caller that changes those shared values before calling
            ' changes all entries at once.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V9_5, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Same argument list as the call above; only the PadsVersion changes. Calls bind
            ' positionally, so the layer numbers must stay in the callee's order: silk, silk
            ' bottom, silk name, silk type, CY, 3D, assembly top and bottom, then paste and solder
            ' masks.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V9_5_3, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Third version of the first pass, still with the negated export flag.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V2005_0, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Fourth version of the first pass, still with the negated export flag.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V2005_8_4, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Fifth version of the first pass, still with the negated export flag.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_0, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Last call of the first pass. All fourteen calls share one argument list apart from
            ' the version and whether DoExportAscii is negated, so a parameter added to the callee
            ' has to be added to each call.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_1, _
                                        Not PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
        End If
        ' Runs whatever the value of Concise, which makes it the only Pads entry when Concise is
        ' True. Its export flag is negated, like those of the first pass.
        Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_2, _
                                    Not PrilaRo.PCBVariables.DoExportAscii, _
                                    usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                    usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                    usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                    PrilaRo.PCBVariables.DoLibraryGenerate, _
                                    PrilaRo.PCBVariables.DoDirectImport, _
                                    PrilaRo.PCBVariables.DoDirectoryStructure, _
                                    LibraryDirectory)
        ' Second pass: the same versions in the same order, now passing DoExportAscii unchanged.
        ' Here VX_2 is inside the block, so a concise config gets no entry with the flag as set.
        If Not Concise Then
            ' Pairs with the negated V9_5 entry of the first pass, so the config holds V9_5 with
            ' both export settings.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V9_5, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Second-pass counterpart of the V9_5_3 entry above.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V9_5_3, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Second-pass counterpart of the V2005_0 entry.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V2005_0, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Second-pass counterpart of the V2005_8_4 entry.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_V2005_8_4, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Second-pass counterpart of the VX_0 entry.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_0, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' Second-pass counterpart of the VX_1 entry.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_1, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
            ' With Concise False this is the second VX_2 entry; it differs from the unconditional
            ' one only in the export flag.
            Config.Add_PadsOutputFormat(PrilaRo.PadsVersion.PowerPCB_VX_2, _
                                        PrilaRo.PCBVariables.DoExportAscii, _
                                        usrLayerNameSilk, usrLayerNameSilkb, usrLayerNameSilkName, usrLayerNameSilkType, _
                                        usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, usrLayerNameAssyb, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        PrilaRo.PCBVariables.DoLibraryGenerate, _
                                        PrilaRo.PCBVariables.DoDirectImport, _
                                        PrilaRo.PCBVariables.DoDirectoryStructure, _
                                        LibraryDirectory)
        End If
    End Sub
    ''' <summary>
    ''' Registers one Allegro entry for the version string given, passing every argument to the
    ''' config's method of the same name. LibraryDirectory is second in this signature but moves to
    ''' the last position in the forwarded call. LibraryGenerate defaults to True here, while
    ''' AllegroAsOrcad and AllegroImport default to False.
    ''' </summary>
    Public Sub Add_AllegroOutputFormat(ByRef Config As LPWizard_Config_File, ByVal Version As String, _
                                       ByVal LibraryDirectory As String, _
                                       Optional ByVal LibraryGenerate As Boolean = True, _
                                       Optional ByVal AllegroAsOrcad As Boolean = False, _
                                       Optional ByVal AllegroImport As Boolean = False, _
                                       Optional ByVal usrLayerNameSilk As String = "SILKSCREEN_TOP", _
                                       Optional ByVal usrLayerNameCY As String = "PLACE_BOUND_TOP", _
                                       Optional ByVal usrLayerName3D As String = "DISPLAY_TOP", _
                                       Optional ByVal usrLayerNameAssy As String = "ASSEMBLY_TOP", _
                                       Optional ByVal usrLayerNamePmask As String = "PASTEMASK_TOP", _
                                       Optional ByVal usrLayerNamePmaskb As String = "PASTEMASK_BOTTOM", _
                                       Optional ByVal usrLayerNameSmask As String = "SOLDERMASK_TOP", _
                                       Optional ByVal usrLayerNameSmaskb As String = "SOLDERMASK_BOTTOM", _
                                       Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Arguments bind by position, so this list follows the callee's order: version, then the
        ' library, Orcad and import flags, then eight layer names from silk to bottom solder mask,
        ' then DirectImport, DirectoryStructure and the directory.
        Config.Add_AllegroOutputFormat(Version, LibraryGenerate, AllegroAsOrcad, AllegroImport, _
                                        usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, _
                                        usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers Allegro output by delegating to Add_AllegroOutputFormat above for the fixed
    ''' version 15.7 only. Unlike that wrapper, LibraryGenerate defaults to False here. Orcad mode
    ''' and import are not parameters: the locals below fix them for every call.
    ''' </summary>
    Public Sub Add_AllegroOutputFormats(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                                        Optional ByVal LibraryGenerate As Boolean = False, _
                                        Optional ByVal usrLayerNameSilk As String = "SILKSCREEN_TOP", _
                                        Optional ByVal usrLayerNameCY As String = "PLACE_BOUND_TOP", _
                                        Optional ByVal usrLayerName3D As String = "DISPLAY_TOP", _
                                        Optional ByVal usrLayerNameAssy As String = "ASSEMBLY_TOP", _
                                        Optional ByVal usrLayerNamePmask As String = "PASTEMASK_TOP", _
                                        Optional ByVal usrLayerNamePmaskb As String = "PASTEMASK_BOTTOM", _
                                        Optional ByVal usrLayerNameSmask As String = "SOLDERMASK_TOP", _
                                        Optional ByVal usrLayerNameSmaskb As String = "SOLDERMASK_BOTTOM", _
                                        Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Local flags that a caller of this wrapper cannot change. Add_OrcadPCBEditorOutputFormats
        ' uses the opposite pair, with AllegroAsOrcad True and AllegroImport False.
        Dim AllegroAsOrcad As Boolean = False
        Dim AllegroImport As Boolean = True ' make that default, if we are on Allegro
        ' generate a file out for 15.7
        Add_AllegroOutputFormat(Config, "15.7", LibraryDirectory, LibraryGenerate, AllegroAsOrcad, AllegroImport, _
                                usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, _
                                usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                DirectImport, DirectoryStructure)
    End Sub
    ''' <summary>
    ''' Registers an Expedition entry from integer layer numbers. The defaults 26, 20, 25, 27, 23,
    ''' 22, 21 and 28 are the same ones the Pads and Orcad wrappers use for the matching layers. No
    ''' library-generation flag takes part in this call.
    ''' </summary>
    Public Sub Add_ExpeditionOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                                      Optional ByVal usrLayerNameSilk As Integer = 26, _
                                      Optional ByVal usrLayerNameCY As Integer = 20, _
                                      Optional ByVal usrLayerName3D As Integer = 25, _
                                      Optional ByVal usrLayerNameAssy As Integer = 27, _
                                      Optional ByVal usrLayerNamePmask As Integer = 23, _
                                      Optional ByVal usrLayerNamePmaskb As Integer = 22, _
                                      Optional ByVal usrLayerNameSmask As Integer = 21, _
                                      Optional ByVal usrLayerNameSmaskb As Integer = 28, _
                                      Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Straight pass-through: the eight numbers in declaration order, with top before bottom
        ' for both masks, then the two flags and the directory.
        Config.Add_ExpeditionOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssy, _
                                          usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                          DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers a BoardStation entry from layer-name strings. Each default user name equals the
    ''' default of its LayerMap counterpart, for example SILKSCREEN for both silk parameters, and
    ''' the bottom masks end in _2 where the top ones end in _1.
    ''' </summary>
    Public Sub Add_BoardStationOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                                    Optional ByVal usrLayerNameSilk As String = "SILKSCREEN", _
                                    Optional ByVal usrLayerNameCY As String = "PLACE", _
                                    Optional ByVal usrLayerName3D As String = "COMPONENT_BODY_OUTLINE", _
                                    Optional ByVal usrLayerNameAssembly As String = "ASSEMBLY", _
                                    Optional ByVal usrLayerNamePmask As String = "PASTE_MASK_1", _
                                    Optional ByVal usrLayerNamePmaskb As String = "PASTE_MASK_2", _
                                    Optional ByVal usrLayerNameSmask As String = "SOLDER_MASK_1", _
                                    Optional ByVal usrLayerNameSmaskb As String = "SOLDER_MASK_2", _
                                    Optional ByVal LayerMapSilk As String = "SILKSCREEN", _
                                    Optional ByVal LayerMapCY As String = "PLACE", _
                                    Optional ByVal LayerMap3D As String = "COMPONENT_BODY_OUTLINE", _
                                    Optional ByVal LayerMapAssembly As String = "ASSEMBLY", _
                                    Optional ByVal LayerMapPmask As String = "PASTE_MASK_1", _
                                    Optional ByVal LayerMapPmaskb As String = "PASTE_MASK_2", _
                                    Optional ByVal LayerMapSmask As String = "SOLDER_MASK_1", _
                                    Optional ByVal LayerMapSmaskb As String = "SOLDER_MASK_2", _
                                    Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Forwards the eight user layer names in declaration order, then DirectImport,
        ' DirectoryStructure and LibraryDirectory.
        Config.Add_BoardStationOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssembly, _
                                            usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                            DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers a CADSTAR entry with top-side layers only: five user layer names and five layer
    ''' maps, with no bottom masks and no 3D layer. The map defaults are LAY identifiers, while the
    ''' name defaults are readable layer titles.
    ''' </summary>
    Public Sub Add_CADSTAROutputFormat(ByRef Config As LPWizard_Config_File, _
                        ByVal LibraryDirectory As String, _
                        Optional ByVal usrLayerNameSilk As String = "Top Silk", _
                        Optional ByVal usrLayerNameCY As String = "Placement Outline", _
                        Optional ByVal usrLayerNameAssembly As String = "Top Assembly", _
                        Optional ByVal usrLayerNamePmask As String = "Top Paste", _
                        Optional ByVal usrLayerNameSmask As String = "Top Solder Resist", _
                        Optional ByVal LayerMapSilk As String = "LAY16", _
                        Optional ByVal LayerMapCY As String = "LAY14", _
                        Optional ByVal LayerMapAssembly As String = "LAY12", _
                        Optional ByVal LayerMapPmask As String = "LAY7", _
                        Optional ByVal LayerMapSmask As String = "LAY9", _
                        Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' The maps go out as silk, assembly, CY, paste and solder, which differs from the
        ' declaration order, where CY comes before assembly. The user names go out in declaration
        ' order.
        Config.Add_CADSTAROutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, usrLayerNamePmask, _
                                       usrLayerNameSmask, LayerMapSilk, LayerMapAssembly, LayerMapCY, LayerMapPmask, LayerMapSmask, _
                                       DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers a CR5000 entry; it is the only wrapper here that also carries electrical top and
    ''' bottom layers. Each user name defaults to the same string as its map, e.g. COND-A for both
    ''' usrLayerNameElecT and LayerMapTop, and bottom layers use the -B suffix where top layers use
    ''' -A.
    ''' </summary>
    Public Sub Add_CR5000OutputFormat(ByRef Config As LPWizard_Config_File, _
                    ByVal LibraryDirectory As String, _
                    Optional ByVal usrLayerNameElecT As String = "COND-A", _
                    Optional ByVal usrLayerNameElecB As String = "COND-B", _
                    Optional ByVal usrLayerNameSilk As String = "SYMBOL-A", _
                    Optional ByVal usrLayerNameCY As String = "COMPAREA-A", _
                    Optional ByVal usrLayerNameAssembly As String = "SYMBOL-A1", _
                    Optional ByVal usrLayerNamePmask As String = "METAL-A", _
                    Optional ByVal usrLayerNamePmaskb As String = "METAL-B", _
                    Optional ByVal usrLayerNameSmask As String = "RESIST-A", _
                    Optional ByVal usrLayerNameSmaskb As String = "RESIST-B", _
                    Optional ByVal LayerMapTop As String = "COND-A", _
                    Optional ByVal LayerMapBottom As String = "COND-B", _
                    Optional ByVal LayerMapSilk As String = "SYMBOL-A", _
                    Optional ByVal LayerMapCY As String = "COMPAREA-A", _
                    Optional ByVal LayerMapAssembly As String = "SYMBOL-A1", _
                    Optional ByVal LayerMapPmask As String = "METAL-A", _
                    Optional ByVal LayerMapPmaskb As String = "METAL-B", _
                    Optional ByVal LayerMapSmask As String = "RESIST-A", _
                    Optional ByVal LayerMapSmaskb As String = "RESIST-B", _
                    Optional ByVal DirectImport As Boolean = False, _
                    Optional ByVal DirectoryStructure As Boolean = True)
        ' The eighteen layer arguments go through in declaration order, nine user names and then
        ' nine maps. DirectImport, DirectoryStructure and the directory follow them.
        Config.Add_CR5000OutputFormat(usrLayerNameElecT, usrLayerNameElecB, usrLayerNameSilk, usrLayerNameCY, _
                                      usrLayerNameAssembly, usrLayerNamePmask, usrLayerNamePmaskb, usrLayerNameSmask, _
                                      usrLayerNameSmaskb, LayerMapTop, LayerMapBottom, LayerMapSilk, LayerMapCY, _
                                      LayerMapAssembly, LayerMapPmask, LayerMapPmaskb, LayerMapSmask, LayerMapSmaskb, _
                                      DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers an Eagle entry whose layers are numeric strings such as "66" for silk and "64" for
    ''' CY. LibraryGenerate defaults to True and is forwarded between the layer names and the two
    ''' import flags.
    ''' </summary>
    Public Sub Add_EagleOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                            Optional ByVal usrLayerNameSilk As String = "66", _
                            Optional ByVal usrLayerNameCY As String = "64", _
                            Optional ByVal usrLayerName3D As String = "68", _
                            Optional ByVal usrLayerNameAssembly As String = "76", _
                            Optional ByVal usrLayerNamePmask As String = "70", _
                            Optional ByVal usrLayerNamePmaskb As String = "71", _
                            Optional ByVal usrLayerNameSmask As String = "72", _
                            Optional ByVal usrLayerNameSmaskb As String = "73", _
                            Optional ByVal LayerMapSilk As String = "66", _
                            Optional ByVal LayerMapCourtyard As String = "64", _
                            Optional ByVal LayerMapAssembly As String = "76", _
                            Optional ByVal LayerMapPastemask As String = "70", _
                            Optional ByVal LayerMapPastemaskb As String = "71", _
                            Optional ByVal LayerMapSoldermask As String = "72", _
                            Optional ByVal LayerMapSoldermaskb As String = "73", _
                            Optional ByVal LibraryGenerate As Boolean = True, _
                            Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Passes seven user names in this order: silk, CY, assembly, top and bottom paste mask,
        ' top and bottom solder mask. LibraryGenerate, the two flags and the directory follow.
        Config.Add_EagleOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, usrLayerNamePmask, _
                                    usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, LibraryGenerate, _
                                    DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers a McCad entry using the same numeric-string scheme as the Eagle and Ultiboard
    ''' wrappers, except that the 3D and assembly defaults are swapped. Here 3D defaults to "76" and
    ''' assembly to "68", and LayerMapAssembly also defaults to "68".
    ''' </summary>
    Public Sub Add_McCadOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                        Optional ByVal usrLayerNameSilk As String = "66", _
                        Optional ByVal usrLayerNameCY As String = "64", _
                        Optional ByVal usrLayerName3D As String = "76", _
                        Optional ByVal usrLayerNameAssembly As String = "68", _
                        Optional ByVal usrLayerNamePmask As String = "70", _
                        Optional ByVal usrLayerNamePmaskb As String = "71", _
                        Optional ByVal usrLayerNameSmask As String = "72", _
                        Optional ByVal usrLayerNameSmaskb As String = "73", _
                        Optional ByVal LayerMapSilk As String = "66", _
                        Optional ByVal LayerMapCourtyard As String = "64", _
                        Optional ByVal LayerMapAssembly As String = "68", _
                        Optional ByVal LayerMapPastemask As String = "70", _
                        Optional ByVal LayerMapPastemaskb As String = "71", _
                        Optional ByVal LayerMapSoldermask As String = "72", _
                        Optional ByVal LayerMapSoldermaskb As String = "73", _
                        Optional ByVal LibraryGenerate As Boolean = True, _
                        Optional ByVal DirectImport As Boolean = False, _
                        Optional ByVal DirectoryStructure As Boolean = True)
        ' Forwards eight user names, then seven layer maps, then LibraryGenerate, the two flags
        ' and the directory, all in declaration order.
        Config.Add_McCadOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssembly, _
                                          usrLayerNamePmask, usrLayerNamePmaskb, _
                                        usrLayerNameSmask, usrLayerNameSmaskb, _
                                        LayerMapSilk, LayerMapCourtyard, LayerMapAssembly, _
                                        LayerMapPastemask, LayerMapPastemaskb, LayerMapSoldermask, _
                                        LayerMapSoldermaskb, LibraryGenerate, DirectImport, _
                                        DirectoryStructure, _
                                        LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers an Orcad entry from integer layer numbers with the same defaults as the Expedition
    ''' wrapper.
    ''' </summary>
    Public Sub Add_OrcadOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
        Optional ByVal usrLayerNameSilk As Integer = 26, _
        Optional ByVal usrLayerNameCY As Integer = 20, _
        Optional ByVal usrLayerName3D As Integer = 25, _
        Optional ByVal usrLayerNameAssembly As Integer = 27, _
        Optional ByVal usrLayerNamePmask As Integer = 23, _
        Optional ByVal usrLayerNamePmaskb As Integer = 22, _
        Optional ByVal usrLayerNameSmask As Integer = 21, _
        Optional ByVal usrLayerNameSmaskb As Integer = 28, _
        Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Pass-through in declaration order, with the masks top before bottom and the directory
        ' last.
        Config.Add_OrcadOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssembly, _
                                     usrLayerNamePmask, usrLayerNamePmaskb, _
                                      usrLayerNameSmask, usrLayerNameSmaskb, _
                                      DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers Orcad PCB Editor output through the config's Allegro method, not an Orcad-specific
    ''' one. It adds entries for versions 15.7 and 16.0 with identical settings. Layers arrive as
    ''' integers, with the same defaults as the Orcad wrapper.
    ''' </summary>
    Public Sub Add_OrcadPCBEditorOutputFormats(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                            Optional ByVal usrLayerNameSilk As Integer = 26, _
                            Optional ByVal usrLayerNameCY As Integer = 20, _
                            Optional ByVal usrLayerName3D As Integer = 25, _
                            Optional ByVal usrLayerNameAssembly As Integer = 27, _
                            Optional ByVal usrLayerNamePmask As Integer = 23, _
                            Optional ByVal usrLayerNamePmaskb As Integer = 22, _
                            Optional ByVal usrLayerNameSmask As Integer = 21, _
                            Optional ByVal usrLayerNameSmaskb As Integer = 28, _
                            Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' AllegroAsOrcad is set True here, which sets these entries apart from those made by
        ' Add_AllegroOutputFormats, where it is False. Import and library generation are fixed by
        ' these locals, not taken from the caller.
        Dim AllegroAsOrcad As Boolean = True
        Dim AllegroImport As Boolean = False
        Dim LibraryGenerate As Boolean = True
        ' The Allegro method takes layer names as strings, so each integer goes through CStr; the
        ' default silk layer 26 arrives as "26". The config method is called directly rather than
        ' through the module's Add_AllegroOutputFormat wrapper.
        Config.Add_AllegroOutputFormat("15.7", LibraryGenerate, AllegroAsOrcad, AllegroImport, _
                    CStr(usrLayerNameSilk), CStr(usrLayerNameCY), CStr(usrLayerName3D), CStr(usrLayerNameAssembly), _
                    CStr(usrLayerNamePmask), CStr(usrLayerNamePmaskb), CStr(usrLayerNameSmask), CStr(usrLayerNameSmaskb), _
                    DirectImport, DirectoryStructure, LibraryDirectory)
        ' Second entry, identical to the first apart from the version string.
        Config.Add_AllegroOutputFormat("16.0", LibraryGenerate, AllegroAsOrcad, AllegroImport, _
                            CStr(usrLayerNameSilk), CStr(usrLayerNameCY), CStr(usrLayerName3D), CStr(usrLayerNameAssembly), _
                            CStr(usrLayerNamePmask), CStr(usrLayerNamePmaskb), CStr(usrLayerNameSmask), CStr(usrLayerNameSmaskb), _
                            DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers a Pantheon entry; it is the only wrapper here that takes Padstack_To_File. That
    ''' flag defaults to False and is forwarded after LibraryDirectory as the last argument. Each
    ''' user name defaults to the same string as its map.
    ''' </summary>
    Public Sub Add_PantheonOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                            Optional ByVal usrLayerNameSilk As String = "SILKSCREEN", _
                            Optional ByVal usrLayerNameCY As String = "COMPONENT_PLACEMENT_OUTLINE", _
                            Optional ByVal usrLayerNameAssembly As String = "COMPONENT_BODY_OUTLINE", _
                            Optional ByVal usrLayerNamePmask As String = "PASTE_MASK", _
                            Optional ByVal usrLayerNamePmaskb As String = "PASTE_MASK_BOTTOM", _
                            Optional ByVal usrLayerNameSmask As String = "SOLDER_MASK", _
                            Optional ByVal usrLayerNameSmaskb As String = "SOLDER_MASK_BOTTOM", _
                            Optional ByVal LayerMapSilk As String = "SILKSCREEN", _
                            Optional ByVal LayerMapCourtyard As String = "COMPONENT_PLACEMENT_OUTLINE", _
                            Optional ByVal LayerMapAssembly As String = "COMPONENT_BODY_OUTLINE", _
                            Optional ByVal LayerMapPastemask As String = "PASTE_MASK", _
                            Optional ByVal LayerMapPastemaskb As String = "PASTE_MASK_BOTTOM", _
                            Optional ByVal LayerMapSoldermask As String = "SOLDER_MASK", _
                            Optional ByVal LayerMapSoldermaskb As String = "SOLDER_MASK_BOTTOM", _
                            Optional ByVal DirectImport As Boolean = False, _
                            Optional ByVal DirectoryStructure As Boolean = True, _
                            Optional ByVal Padstack_To_File As Boolean = False)
        ' Seven user names, then seven maps, each list ordered silk, courtyard, assembly, top and
        ' bottom paste, top and bottom solder. The two flags, the directory and the padstack flag
        ' follow.
        Config.Add_PantheonOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, usrLayerNamePmask, _
                                        usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, _
                                        LayerMapSilk, LayerMapCourtyard, LayerMapAssembly, LayerMapPastemask, _
                                        LayerMapPastemaskb, LayerMapSoldermask, LayerMapSoldermaskb, _
                                        DirectImport, DirectoryStructure, LibraryDirectory, Padstack_To_File)
    End Sub
    ''' <summary>
    ''' Registers three Pcad entries, Pcad2004, PcadLight and PcadLight2005, with the same five
    ''' top-side layer names and maps. The defaults are LayerNumRef strings, identical for each name
    ''' and its map, e.g. "LayerNumRef 6" for silk.
    ''' </summary>
    Public Sub Add_PcadOutputFormats(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                        Optional ByVal usrLayerNameSilk As String = "LayerNumRef 6", _
                        Optional ByVal usrLayerNameCY As String = "LayerNumRef 29", _
                        Optional ByVal usrLayerNameAssembly As String = "LayerNumRef 10", _
                        Optional ByVal usrLayerNamePmask As String = "LayerNumRef 8", _
                        Optional ByVal usrLayerNameSmask As String = "LayerNumRef 9", _
                        Optional ByVal LayerMapSilk As String = "LayerNumRef 6", _
                        Optional ByVal LayerMapCY As String = "LayerNumRef 29", _
                        Optional ByVal LayerMapAssembly As String = "LayerNumRef 10", _
                        Optional ByVal LayerMapPmask As String = "LayerNumRef 8", _
                        Optional ByVal LayerMapSmask As String = "LayerNumRef 9", _
                        Optional ByVal DirectImport As Boolean = False, _
                        Optional ByVal DirectoryStructure As Boolean = True)
        ' Each call passes the version first, then names and maps in declaration order, with CY
        ' before assembly in both lists, then the two flags and the directory.
        Config.Add_PcadOutputFormat(PrilaRo.PcadVersion.Pcad2004, usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, _
                            usrLayerNamePmask, usrLayerNameSmask, LayerMapSilk, LayerMapCY, LayerMapAssembly, LayerMapPmask, LayerMapSmask, _
                            DirectImport, DirectoryStructure, LibraryDirectory)
        ' Same arguments as the Pcad2004 call; only the PcadVersion differs.
        Config.Add_PcadOutputFormat(PrilaRo.PcadVersion.PcadLight, usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, _
                            usrLayerNamePmask, usrLayerNameSmask, LayerMapSilk, LayerMapCY, LayerMapAssembly, LayerMapPmask, LayerMapSmask, _
                            DirectImport, DirectoryStructure, LibraryDirectory)
        ' Third and last Pcad entry, again with unchanged arguments.
        Config.Add_PcadOutputFormat(PrilaRo.PcadVersion.PcadLight2005, usrLayerNameSilk, usrLayerNameCY, usrLayerNameAssembly, _
                           usrLayerNamePmask, usrLayerNameSmask, LayerMapSilk, LayerMapCY, LayerMapAssembly, LayerMapPmask, LayerMapSmask, _
                           DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
    ''' <summary>
    ''' Registers an Ultiboard entry whose numeric defaults match the Eagle wrapper's, with 3D at
    ''' "68" and assembly at "76".
    ''' </summary>
    Public Sub Add_UltiboardOutputFormat(ByRef Config As LPWizard_Config_File, ByVal LibraryDirectory As String, _
                        Optional ByVal usrLayerNameSilk As String = "66", _
                        Optional ByVal usrLayerNameCY As String = "64", _
                        Optional ByVal usrLayerName3D As String = "68", _
                        Optional ByVal usrLayerNameAssembly As String = "76", _
                        Optional ByVal usrLayerNamePmask As String = "70", _
                        Optional ByVal usrLayerNamePmaskb As String = "71", _
                        Optional ByVal usrLayerNameSmask As String = "72", _
                        Optional ByVal usrLayerNameSmaskb As String = "73", _
                        Optional ByVal LayerMapSilk As String = "66", _
                        Optional ByVal LayerMapCY As String = "64", _
                        Optional ByVal LayerMapAssembly As String = "76", _
                        Optional ByVal LayerMapPmask As String = "70", _
                        Optional ByVal LayerMapPmaskb As String = "71", _
                        Optional ByVal LayerMapSmask As String = "72", _
                        Optional ByVal LayerMapSmaskb As String = "73", _
                        Optional ByVal DirectImport As Boolean = False, Optional ByVal DirectoryStructure As Boolean = True)
        ' Every parameter is forwarded in declaration order: eight user names, seven maps, the two
        ' flags, then the directory.
        Config.Add_UltiboardOutputFormat(usrLayerNameSilk, usrLayerNameCY, usrLayerName3D, usrLayerNameAssembly, usrLayerNamePmask, _
                                usrLayerNamePmaskb, usrLayerNameSmask, usrLayerNameSmaskb, LayerMapSilk, LayerMapCY, LayerMapAssembly, _
                                LayerMapPmask, LayerMapPmaskb, LayerMapSmask, LayerMapSmaskb, DirectImport, DirectoryStructure, LibraryDirectory)
    End Sub
#End Region
End Module
