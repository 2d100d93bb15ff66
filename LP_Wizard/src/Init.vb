' Sets up shared lookup values once at start-up. InitializeCalc builds the default library file
' paths from the program's start-up folder and then runs the table routines one after another.
' Those routines fill CompType, LeadType, MountType, Family, str_GAAlpha and Dat.DatId, so
' InitializeCalc has to run before any code reads those holders. Component types come from
' Components.GetTypeByCount, keyed by a technology group and a position within it. Most display
' texts come from My.Resources, and data ids are fixed literal strings. Nothing here branches or
' reads user input.
Partial Module Init
    '********************************************************************************************
    ' InitializeCalc: sets the default library paths and fills the component, lead, mount,
    ' family and data id tables used throughout wizard
    '********************************************************************************************
    Private plbDir As String
    ''' <summary>
    ''' These hold the full paths of the default library files and are filled by InitializeCalc.
    ''' Because they are Private in a Partial Module, every part of Init can reach them, but no
    ''' other module can.
    ''' </summary>
    Private DfltSMLib As String
    ''' <summary>
    ''' This path is built from the same file name as DfltSMLib, so after InitializeCalc both fields
    ''' hold equal paths. Changing the name on one line does not change the other.
    ''' </summary>
    Private DfltSM_GA_Lib As String
    Private DfltPTHLib As String
    Private DfltConLib As String
    Private DfltUsrLib As String

    ''' <summary>
    ''' This must run before any code reads the library paths or the tables below. It first derives
    ''' plbDir from the start-up folder, then builds the five default paths, and then calls the
    ''' table routines. There are no branches, so every call runs in this fixed order.
    ''' </summary>
    Public Sub InitializeCalc()
        ' StartupPath is the folder that holds the executable, not the current working directory.
        ' The library folder therefore follows wherever the program is installed.
        PgmDir = System.Windows.Forms.Application.StartupPath
        ' The folder is joined with a literal backslash rather than Path.Combine. For example, a
        ' start-up folder of C:\App gives C:\App\CAD Data.
        plbDir = PgmDir & "\CAD Data"

        ' Path.Combine adds the separator between plbDir and the file name. plbFileExt is read at
        ' this moment, so it must already hold the extension. A later change to plbFileExt does
        ' not update these stored strings.
        DfltSMLib = System.IO.Path.Combine(plbDir, "PCBM-STARTER." + plbFileExt)
        DfltSM_GA_Lib = System.IO.Path.Combine(plbDir, "PCBM-STARTER." + plbFileExt)
        DfltPTHLib = System.IO.Path.Combine(plbDir, "THP7251." + plbFileExt)
        DfltConLib = System.IO.Path.Combine(plbDir, "CNP7251." + plbFileExt)
        ' DfltUsrLib sits in the same folder as the other four, so all five default paths move
        ' together if plbDir changes.
        DfltUsrLib = System.IO.Path.Combine(plbDir, "Wizard." + plbFileExt)

        ' The paths are assigned before these calls, so they are already set when any table
        ' routine runs. InitCompType through InitDatId each write only their own holder and read
        ' none of the others.
        InitCompType()
        InitLeadTypes()
        InitMntTypes()
        InitFamilyID()
        InitBGAAlpha()
        InitDatId()
        InitDimMod()
        InitShp()
        InitBldId()
        InitDflts()
    End Sub

    ''' <summary>
    ''' This fills CompType by asking Components.GetTypeByCount for the value at a given position
    ''' within a technology group. Positions restart at 1 in each of the four groups. For example,
    ''' SMD_PART position 2 gives CompType.BGA, while PTH_PART position 2 gives CompType.DIP.
    ''' Nothing in this routine checks which value it received, so the counts must line up one to
    ''' one with the ordering behind GetTypeByCount.
    ''' </summary>
    Private Sub InitCompType()
        'Component types are taken from the technology and their count so that they can be
        'generalized out to LPCore
        CompType.CAE = Components.GetTypeByCount(Technology.SMD_PART, 1)
        CompType.BGA = Components.GetTypeByCount(Technology.SMD_PART, 2)
        CompType.CFP = Components.GetTypeByCount(Technology.SMD_PART, 3)
        CompType.CGA = Components.GetTypeByCount(Technology.SMD_PART, 4)
        CompType.CQFP = Components.GetTypeByCount(Technology.SMD_PART, 5)
        CompType.CHP = Components.GetTypeByCount(Technology.SMD_PART, 6)
        CompType.CHPArray = Components.GetTypeByCount(Technology.SMD_PART, 7)
        CompType.XTL = Components.GetTypeByCount(Technology.SMD_PART, 8)
        CompType.DFN = Components.GetTypeByCount(Technology.SMD_PART, 9)
        CompType.DIOSV = Components.GetTypeByCount(Technology.SMD_PART, 10)
        CompType.LGA = Components.GetTypeByCount(Technology.SMD_PART, 11)
        CompType.LCC = Components.GetTypeByCount(Technology.SMD_PART, 12)
        CompType.MLF = Components.GetTypeByCount(Technology.SMD_PART, 13)
        CompType.MLD = Components.GetTypeByCount(Technology.SMD_PART, 14)
        CompType.OSC = Components.GetTypeByCount(Technology.SMD_PART, 15)
        CompType.PLC = Components.GetTypeByCount(Technology.SMD_PART, 16)
        CompType.QFN = Components.GetTypeByCount(Technology.SMD_PART, 17)
        CompType.QFP = Components.GetTypeByCount(Technology.SMD_PART, 18)
        CompType.SO = Components.GetTypeByCount(Technology.SMD_PART, 19)
        CompType.SOD = Components.GetTypeByCount(Technology.SMD_PART, 20)
        CompType.SODFL = Components.GetTypeByCount(Technology.SMD_PART, 21)
        CompType.SOJ = Components.GetTypeByCount(Technology.SMD_PART, 22)
        CompType.SON = Components.GetTypeByCount(Technology.SMD_PART, 23)
        CompType.SOTFL = Components.GetTypeByCount(Technology.SMD_PART, 24)
        CompType.SOT23 = Components.GetTypeByCount(Technology.SMD_PART, 25)
        CompType.SOT143 = Components.GetTypeByCount(Technology.SMD_PART, 26)
        CompType.SOT223 = Components.GetTypeByCount(Technology.SMD_PART, 27)
        ' SMD_PART runs without gaps from 1 to 28. Each field depends only on its own position, so
        ' inserting a type in the middle shifts every later field.
        CompType.TOtl = Components.GetTypeByCount(Technology.SMD_PART, 28)
        'These use a descriptive term instead of the count value
        CompType.SO_FL = "SO_FL"
        ' SO_FL and SOT are fixed literals. Unlike SODFL, SOTFL and SOT23 to SOT223 above, they do
        ' not depend on GetTypeByCount.
        CompType.SOT = "SOT"

        ' Counting restarts at 1 for PTH_PART, which covers twelve positions here.
        CompType.Axial = Components.GetTypeByCount(Technology.PTH_PART, 1)
        CompType.DIP = Components.GetTypeByCount(Technology.PTH_PART, 2)
        CompType.DIPS = Components.GetTypeByCount(Technology.PTH_PART, 3)
        CompType.MTG = Components.GetTypeByCount(Technology.PTH_PART, 4)
        CompType.TH_OSC = Components.GetTypeByCount(Technology.PTH_PART, 5)
        CompType.PGA = Components.GetTypeByCount(Technology.PTH_PART, 6)
        CompType.Radial = Components.GetTypeByCount(Technology.PTH_PART, 7)
        CompType.SIP = Components.GetTypeByCount(Technology.PTH_PART, 8)
        CompType.TestPt = Components.GetTypeByCount(Technology.PTH_PART, 9)
        CompType.TH_TO220 = Components.GetTypeByCount(Technology.PTH_PART, 10)
        CompType.TH_TOCyl = Components.GetTypeByCount(Technology.PTH_PART, 11)
        CompType.Wire = Components.GetTypeByCount(Technology.PTH_PART, 12)

        ' SMD_CONN has a single position and PTH_CONN has five. SMTConnector and DSUB both use
        ' position 1, but they come from different groups, so they are not the same lookup.
        CompType.SMTConnector = Components.GetTypeByCount(Technology.SMD_CONN, 1)
        CompType.DSUB = Components.GetTypeByCount(Technology.PTH_CONN, 1)
        CompType.HDR = Components.GetTypeByCount(Technology.PTH_CONN, 2)
        CompType.RJ = Components.GetTypeByCount(Technology.PTH_CONN, 3)
        CompType.SHDR = Components.GetTypeByCount(Technology.PTH_CONN, 4)
        CompType.USB = Components.GetTypeByCount(Technology.PTH_CONN, 5)
        'These use a descriptive term instead of the count value
        CompType.PTHConnector = "CON"
        ' CON, GEN, DIN and SM are literals that stay the same in every language. USBA and USBB
        ' below come from resources and take whatever text the resource file holds for the current
        ' culture.
        CompType.GEN = "GEN"
        CompType.DIN = "DIN"
        CompType.SMA = "SM"
        CompType.USBA = My.Resources.USBTypeA
        CompType.USBB = My.Resources.USBTypeB

    End Sub

    ''' <summary>
    ''' This sets the LeadType texts, nearly all read from My.Resources, so they are the strings for
    ''' the UI culture in effect when this runs. They are assigned once here, so a later culture
    ''' change leaves them as they were.
    ''' </summary>
    Private Sub InitLeadTypes()
        LeadType.BGA0 = My.Resources.BallCollapsing
        LeadType.BGA1 = My.Resources.BallNonCollapsing
        LeadType.LGA0 = My.Resources.NoLead
        LeadType.CGA0 = My.Resources.Column
        LeadType.CAE0 = My.Resources.OutwardFlatRibbonHeightLessThan10mm3937mils
        LeadType.CAE1 = My.Resources.OutwardFlatRibbonHeightGreaterOrEqualTo10mm3937mils
        LeadType.CHP0 = My.Resources.RectagularOrSquareEndLnomLessThan16mm63mils
        LeadType.CHP1 = My.Resources.RectagularOrSquareEndLnomGreaterOrEqualTo16mm63mils
        LeadType.CHPA0 = My.Resources.LeadlessChipPitchLessThan08mm315mils
        LeadType.CHPA1 = My.Resources.LeadlessChipPitchGreaterOrEqualTo08mm315mils
        LeadType._SV0 = My.Resources.LeadlessChipLnomLessThan16mm63mils
        LeadType._SV1 = My.Resources.LeadlessChipLnomGreaterOrEqualTo16mm63mils
        ' XTL reuses the same resource as CAE0, so both fields hold the same text. Code that tells
        ' lead types apart by comparing these strings cannot distinguish the two.
        LeadType.XTL = My.Resources.OutwardFlatRibbonHeightLessThan10mm3937mils
        LeadType.FL = My.Resources.FlatLead
        LeadType.LCC = My.Resources.LeadlessChipCarrier
        LeadType.MLD = My.Resources.InwardFlatRibbonL
        'End cap
        LeadType.MLF = My.Resources.CylindricalEndCap
        LeadType.OSCCV = My.Resources.CornerConcave
        LeadType.OSC2F = My.Resources.SideLeadlessFlatOrConcave
        ' OSCCF is the only lead text in this routine set from a literal, so it does not follow
        ' the resource culture like the others.
        LeadType.OSCCF = "Corner Flat"
        LeadType.J = My.Resources.InwardJ
        LeadType.OSCL = My.Resources.InwardFlatL
        LeadType._FNd = My.Resources.FlatNoLeadDShapeEdgeLeads
        LeadType._FNdpb = My.Resources.FlatNoLeadDShapePullBackFromEdge
        LeadType._FNr = My.Resources.FlatNoLeadRectangularEdgeLeads
        LeadType._FN0 = My.Resources.FlatNoLeadRectangularPullBackFromEdgeAnomLessThan16mm63mils
        LeadType._FN1 = My.Resources.FlatNoLeadRectangularPullBackFromEdgeAnomGreaterOrEqualTo16mm63mils
        LeadType._FNrpb = My.Resources.FlatNoLeadRectangularPullBackFromEdge
        LeadType.GW62 = My.Resources.GullWingPitchLessThanOrEqualTo0625mm246mils
        LeadType.GW63 = My.Resources.GullWingPitchGreaterThan0625mm246mils
        LeadType.GW = My.Resources.Gullwing
        LeadType.MGW62 = My.Resources.OutwardFlatRibbonLPitchLessThanOrEqualTo0625mm246mils
        LeadType.MGW63 = My.Resources.OutwardFlatRibbonLPitchGreaterThan0625mm246mils
        LeadType.MGW = My.Resources.OutwardFlatRibbonL
        LeadType.PTH = My.Resources.PlatedThroughHole

    End Sub

    ''' <summary>
    ''' Only horizontal and vertical mount texts are set, and both come from resources.
    ''' </summary>
    Private Sub InitMntTypes()
        MountType.H = My.Resources.Horizontal
        MountType.V = My.Resources.Vertical
    End Sub

    ''' <summary>
    ''' This fills Family with three kinds of value: Desc texts (some from resources, some literal),
    ''' short Logic codes such as CAP or DIO, and per-package id strings such as CHPID or AxID. Not
    ''' every family sets every id. Fuse, for instance, sets only MLDID, AxID and RadID, so its
    ''' other id fields are left as they were before this call.
    ''' </summary>
    Private Sub InitFamilyID()
        ' Selct is a literal rather than a resource. The Osc entries below likewise set only
        ' literal description texts, with no Logic code or id strings.
        Family.Selct = "Select Family"
        Family.Osc.CCDesc = "Oscillator,corner concave"
        Family.Osc.SCDesc = "Oscillator,side concave"
        Family.Osc.JDesc = "Oscillator,J-lead"
        Family.Osc.LDesc = "Oscillator,L-lead"
        Family.Osc.CFDesc = "Oscillator,corner flat"

        Family.Logic.Cap = "CAP"
        Family.CAE = My.Resources.CapacitorAluminumElectrolytic
        ' CapNP sets five ids, one for each package style it covers. CapW below sets only its Desc
        ' and CHPID.
        Family.CapNP.Desc = My.Resources.CapacitorNonPolarized
        Family.CapNP.CHPID = "CAPC"
        Family.CapNP.MLDID = "CAPM"
        Family.CapNP.CHPAID = "CAPCA"
        Family.CapNP.AxID = "CAPA"
        Family.CapNP.RadID = "CAPR"

        Family.CapP.Desc = My.Resources.CapacitorPolarized
        Family.CapP.CHPID = "CAPCP"
        Family.CapP.MLDID = "CAPMP"
        Family.CapP.AxID = "CAPPA"
        Family.CapP.RadID = "CAPPR"
        Family.CapW.Desc = "Capacitor,wire-rect."
        Family.CapW.CHPID = "CAPCWR"

        Family.Logic.Dio = "DIO"
        Family.Dio.Desc = My.Resources.Diode
        Family.Dio.CHPID = "DIOC"
        Family.Dio.CHPAID = "DIOCA"
        Family.Dio.DIOSVID = "DIOSV"
        Family.Dio.MELFID = "DIOMELF"
        Family.Dio.MLDID = "DIOM"
        Family.Dio.AxID = "DIOA"

        Family.Logic.Fuse = "FUS"
        Family.Fuse.Desc = My.Resources.Fuse
        Family.Fuse.MLDID = "FUSM"
        Family.Fuse.AxID = "FUSA"
        Family.Fuse.RadID = "FUSR"

        Family.IC.Desc = "Integrated Circuit"
        Family.IC.CHPAID = "SOCA"

        Family.Logic.Ind = "IND"
        Family.Ind.Desc = My.Resources.Inductor
        Family.Ind.CHPAID = "INDCA"
        Family.Ind.CHPID = "INDC"
        Family.Ind.MLDID = "INDM"
        Family.Ind.AxID = "INDA"
        Family.Ind.RadID = "INDR"
        Family.IndP.Desc = "Precision inductor"
        Family.IndP.MLDID = "INDP"

        Family.Logic.Res = "RES"
        Family.Res.Desc = My.Resources.Resistor
        Family.Res.CHPID = "RESC"
        Family.Res.CHPAID = "RESCA"
        Family.Res.MELFID = "RESMELF"
        Family.Res.MLDID = "RESM"
        Family.Res.AxID = "RESA"
        Family.Led.Desc = "LED"
        ' Logic.Led is taken from Led.Desc rather than written out, so this line must stay after
        ' Led.Desc is set. If it were moved above that line, Logic.Led would receive whatever
        ' Led.Desc held before, not LED.
        Family.Logic.Led = Family.Led.Desc
        Family.Led.CHPID = "LEDC"
        Family.Led.DIOSVID = "LEDSV"
        Family.Led.MLDID = "LEDM"
        Family.Led.RadID = "LEDR"
        ' Trans sets only Desc and CHPAID after its Logic code. IC above likewise sets only Desc
        ' and CHPAID, and it has no Logic code at all.
        Family.Logic.Trans = "TRX"
        Family.Trans.Desc = My.Resources.Transistor
        Family.Trans.CHPAID = "SOTCA"
    End Sub

    ''' <summary>
    ''' This fills str_GAAlpha positions 0 to 20. The capital letters go in alphabetical order but
    ''' leave out I, O, Q, S, X and Z. The array is not sized here, so it must already allow index
    ''' 20; otherwise the assignment throws IndexOutOfRangeException.
    ''' </summary>
    Private Sub InitBGAAlpha()
        ' Position 0 is left empty so that letters start at index 1, which gives A.
        str_GAAlpha(0) = ""
        str_GAAlpha(1) = "A"
        str_GAAlpha(2) = "B"
        str_GAAlpha(3) = "C"
        str_GAAlpha(4) = "D"
        str_GAAlpha(5) = "E"
        str_GAAlpha(6) = "F"
        str_GAAlpha(7) = "G"
        str_GAAlpha(8) = "H"
        str_GAAlpha(9) = "J"
        str_GAAlpha(10) = "K"
        str_GAAlpha(11) = "L"
        str_GAAlpha(12) = "M"
        str_GAAlpha(13) = "N"
        str_GAAlpha(14) = "P"
        str_GAAlpha(15) = "R"
        str_GAAlpha(16) = "T"
        str_GAAlpha(17) = "U"
        str_GAAlpha(18) = "V"
        str_GAAlpha(19) = "W"
        ' Index 20 is Y, the last entry, because X and Z are excluded. No entry beyond 20 is set.
        str_GAAlpha(20) = "Y"

    End Sub

    ''' <summary>
    ''' This assigns the fixed name strings held in Dat.DatId. Where these strings are used as names
    ''' for stored settings, changing a literal means a value saved under the old spelling is no
    ''' longer matched. Spelling and case should therefore be kept exactly, including the mixed case
    ''' of entries such as min_soldermask_Web.
    ''' </summary>
    Private Sub InitDatId()

        Dat.DatId.UsrProfile = "PCB_Matrix_LP_User_Profile"
        Dat.DatId.Comp = "compatability"                                'LPCore user profile update used for LPWizard only
        Dat.DatId.DfltDat = "default_dat"                               'LPCore Misc used for LPCalc and LPWizard
        Dat.DatId.NetPref = "Internet_preferences"                      'LPCore Check4Update profile
        Dat.DatId.Chk4Updt = "check_for_software_update"                'LPCore Check4Update profile - we check for software update under this folder
        Dat.DatId.plbFiles = "Plb_Files"                                'LPCore Existing_Library_Directory_Location
        Dat.DatId.GlblPref = "Global_Preferences"                       'Preference heading for Global preferences
        Dat.DatId.LayerPref = "Layer_Preferences"                       'Preference heading for Layer preferences
        Dat.DatId.CalcPref = "Calculator_Preferences"                   'Preference heading for calculator preferences
        Dat.DatId.DrftPref = "Drafting_Preferences"                     'Preference heading for drafting preferences
        Dat.DatId.WzrdPref = "Wizard_Preferences"                       'Preference heading for Wizard preferences
        ' UsrGlbl, UsrCalc and UsrDrft all hold the same default_settings string. A lookup by this
        ' name alone cannot tell the global, calculator and drafting sets apart.
        Dat.DatId.UsrGlbl = "default_settings"                          'Preference heading for global user preference

        Dat.DatId.Units = "units"                                       'LPCore Global Preference
        Dat.DatId.Accuracy = "accuracy"                                 'LPCore Global Preference
        Dat.DatId.Accuracies = "accuracies"                             'LPCore Global Preference
        Dat.DatId.SuppressZero = "suppress_zero"
        Dat.DatId.HinName = "include_height_in_name"                    '	LPCore Global
        Dat.DatId.GlblEnv = "global_environment"                        '	LPCore Global
        Dat.DatId.eSufx = "user_environment_suffix"                     '	LPCore
        Dat.DatId.GlblFabLvl = "global_fab_level"                       '	LPCore
        Dat.DatId.fSufx = "user_fab_level_suffix"                       '	LPCore
        Dat.DatId.Gmin = "min_land_land_space"                          '	Global
        Dat.DatId.Gtmin = "min_land_tab_space"
        Dat.DatId.SilkSpc = "min_silkscreen_pad_space"                  '	Global
        Dat.DatId.Web = "min_soldermask_Web"                            '	Global
        Dat.DatId.GangMask = "gangmask_shape"
        Dat.DatId.WarnUnsavedCalcExit = "warn_on_unsaved_calc_exit"     'LPCore
        Dat.DatId.FidPref = "fiducial"                                  '	LPCore
        Dat.DatId.FidLndShp = "shape"
        Dat.DatId.FidLndRot = "rotation"
        Dat.DatId.FidLandSize = "land_size"
        Dat.DatId.FidMaskSize = "mask_size"
        Dat.DatId.FidKptSize = "keepout_size"
        Dat.DatId.FidBgaAdd = "add_fiducial_to_bga"
        Dat.DatId.FidQfpAdd = "add_fiducial_to_qfp"

        'From LPCORE: for LPCore to search LPWizard preferences so that we can start merging preferences
        'into LPCore. The Layer String Array is below and is represented in the LPCore CalcLayer() array. This
        'layer ID (Name) is used only in LPWizard right now. The layers in LPCalc are PadTop, PadTherm and so on...
        ReDim Dat.DatId.LyrID(25)
        ' ReDim with upper bound 25 creates 26 slots, indices 0 to 25, and drops anything the
        ' array held before, so each call starts from a fresh list. All 26 slots are filled below.
        Dat.DatId.LyrID(0) = "pad_top"
        Dat.DatId.LyrID(1) = "pad_inner"
        Dat.DatId.LyrID(2) = "antipad_inner"
        Dat.DatId.LyrID(3) = "thermal_inner"
        Dat.DatId.LyrID(4) = "pad_bottom"
        Dat.DatId.LyrID(5) = "solder_mask_top"
        Dat.DatId.LyrID(6) = "solder_mask_bottom"
        Dat.DatId.LyrID(7) = "paste_mask_top"
        Dat.DatId.LyrID(8) = "paste_mask_bottom"
        Dat.DatId.LyrID(9) = "silk_top"
        Dat.DatId.LyrID(10) = "silk_bottom"
        Dat.DatId.LyrID(11) = "assy_top"
        Dat.DatId.LyrID(12) = "assy_bottom"
        Dat.DatId.LyrID(13) = "courtyard_top"
        Dat.DatId.LyrID(14) = "body_outline"
        Dat.DatId.LyrID(15) = "keepout_top"
        Dat.DatId.LyrID(16) = "keepout_inner"
        Dat.DatId.LyrID(17) = "keepout_bottom"
        Dat.DatId.LyrID(18) = "keepout_all"
        Dat.DatId.LyrID(19) = "background"
        Dat.DatId.LyrID(20) = "highlight"
        Dat.DatId.LyrID(21) = "component"
        Dat.DatId.LyrID(22) = "goal"
        Dat.DatId.LyrID(23) = "dimensions"
        Dat.DatId.LyrID(24) = "pin_numbers"
        ' Index 25 is the last slot. Adding a layer id needs a larger bound in the ReDim above;
        ' otherwise an assignment at index 26 throws IndexOutOfRangeException.
        Dat.DatId.LyrID(25) = "grid"

        Dat.DatId.LyrDispCol = "display_color"                          '	LPCore
        Dat.DatId.LyrPtrCol = "printer_color"                           'LPCore
        ' PMB, SSB and ADB use shortened forms: paste_mask_bot, silk_bot and assy_bot. These
        ' differ from the LyrID entries paste_mask_bottom, silk_bottom and assy_bottom, so the two
        ' spellings are not interchangeable.
        Dat.DatId.PMB = "paste_mask_bot"
        Dat.DatId.SSB = "silk_bot"
        Dat.DatId.ADB = "assy_bot"

        ' The package ids mix upper and lower case, and some contain hyphens, such as
        ' Dual_Flat_No-lead and Metal_ELectrode_Face. Any comparison against them must use exactly
        ' the same characters.
        Dat.DatId.BGA = "Ball_Grid_Array"                               'LPWizard used
        Dat.DatId.CAE = "smd_Aluminum_Electrolytic_Capacitor"           'LPWizard used
        Dat.DatId.CHP = "Chip"                                          'LPWizard coded
        Dat.DatId.CHPA = "Chip_Array"                                   'LPwizard used
        Dat.DatId.CGA = "Column_Grid_Array"                             'LPWizard used
        Dat.DatId.XTL = "Crystal"                                       'LPWizard coded
        Dat.DatId.DFN = "Dual_Flat_No-lead"                             'LPWizard coded
        Dat.DatId.DIOSV = "Diode_Side_Concave"                          'LPWizard coded
        Dat.DatId.LCC = "Leadless_Chip_Carrier"                         'LPWizard coded
        Dat.DatId.LGA = "Land_Grid_Array"                               'LPWizard used
        Dat.DatId.MLD = "Molded_Body"                                   'LPwizard
        Dat.DatId.MLF = "Metal_ELectrode_Face"                          'LPWizard coded
        Dat.DatId.OSC = "smd_OSCillator"                                'LPWizard coded
        Dat.DatId.PLC = "Plastic_Leaded_Chip_Carrier"                   'LPwizard
        Dat.DatId.QFN = "Quad_Flat_No-lead"                             'LPWizard coded
        Dat.DatId.QFP = "Quad_Flat_Pack"                                'LPWizard coded
        Dat.DatId.SMTConnector = "Surface_Mount_Connector"              'LPwizard
        Dat.DatId.SOIC = "Small_Outline_IC"                             'LPWizard coded
        Dat.DatId.SOD = "Small_Outline_Diode"                           'LPWizard coded
        Dat.DatId.SOFL = "Small_Outline_Flat_No-lead"                   'LPwizard
        Dat.DatId.SOJ = "Small_Outline_J-lead"                          'LPWizard coded
        Dat.DatId.SON = "Small_Outline_No-lead"                         'LPWizard coded
        Dat.DatId.SOT = "Small_Outline_Transistor"                      'LPWizard coded
        Dat.DatId.TOtl = "Transistor_Outline"                           'LPWizard coded

        Dat.DatId.AXL = "Axial_Lead"                                    'LPWizard coded
        Dat.DatId.DIP = "Dual_Inline_Plastic"                           'LPWizard coded
        Dat.DatId.DIPS = "Dual_Inline_Socket"                           'LPwizard
        Dat.DatId.PTHConnector = "Connectors"                           'LPWizard coded
        Dat.DatId.MTG = "Mounting_Hole"                                 'LPWizard coded
        Dat.DatId.ThOSC = "pth_Oscillator"                              'LPwizard
        Dat.DatId.PGA = "Pin_Grid_Array"                                'LPWizard coded
        Dat.DatId.RDL = "Radial_Lead"                                   'LPWizard coded
        Dat.DatId.SIP = "Single_Inline_Plastic"                         'LPWizard coded
        Dat.DatId.TP = "Test_Point"                                     'LPWizard coded
        ' TO-220 uses a hyphen where the neighbouring ids use underscores.
        Dat.DatId.Th_TO220 = "TO-220"                                   'LPWizard coded
        Dat.DatId.Th_TOCyl = "TO_Cylindrical"                           'LPWizard coded
        Dat.DatId.WIR = "Wire"                                          'LPWizard coded

        ' The terminal ids below are mostly lower case with underscores, but several include
        ' hyphens, dots and a capital L, as in rect_square-end_Lmax_under_1.6mm. All of these
        ' characters are part of the name.
        Dat.DatId.TermBC = "collapsing_ball"
        Dat.DatId.TermBN = "non-collapsing_ball"
        Dat.DatId.BallSize = "ball_size"

        Dat.DatId.LeadSize = "lead_size"
        Dat.DatId.TermCGA = "column_grid_array"
        Dat.DatId.TermOFR9 = "outward_flat_ribbon_height_under_10mm"
        Dat.DatId.TermOFR10 = "outward_flat_ribbon_height_10mm_up"
        Dat.DatId.TermRS1 = "rect_square-end_Lmax_under_1.6mm"
        Dat.DatId.TermRS2 = "rect_square-end_Lmax_1.6mm_up"
        Dat.DatId.TermLLC7 = "leadless_chip_pitch_under_0.8mm"
        Dat.DatId.TermLLC8 = "leadless_chip_pitch_0.8mm_up"
        Dat.DatId.Term_SV0 = "leadless_chip_under_1.6mm"
        Dat.DatId.Term_SV1 = "leadless_chip_1.6mm_up"
        Dat.DatId.TermUND = "Undefined"
        Dat.DatId.TermLLC = "leadless_chip_carrier"
        Dat.DatId.TermLGA = "land_grid_array"
        Dat.DatId.TermIFRL = "inward_flat_ribbon_L"
        Dat.DatId.TermCEC = "cylindrical_end_cap"
        Dat.DatId.TermCC = "corner_concave"
        Dat.DatId.TermCF = "corner_flat"
        Dat.DatId.TermCFC = "chip_flat_and_concave"
        Dat.DatId.TermJ = "j-lead"
        Dat.DatId.TermFL = "flat_leaded"
        Dat.DatId.TermFNE = "flat_no_lead_edge"
        Dat.DatId.TermFNPB = "flat_no_lead_pull-back"
        Dat.DatId.TermFNEd = "flat_no_lead_edge_d"
        Dat.DatId.TermFNPBd = "flat_no_lead_pullback_d"
        Dat.DatId.TermFNEr = "flat_no_lead_edge_r"
        Dat.DatId.TermFNPBr = "flat_no_lead_pullback_r"
        Dat.DatId.TermFN0 = "flat_no_lead_pullback_r_under_1.6mm"
        Dat.DatId.TermFN1 = "flat_no_lead_pullback_r_1.6mm_up"
        Dat.DatId.TermGW62 = "gull-wing_pitch_0.625mm_down"
        Dat.DatId.TermGW63 = "gull-wing_pitch_over_0.625mm"
        Dat.DatId.TermOFRL62 = "outward_flat_ribbon_L_pitch_0.625mm_down"
        Dat.DatId.TermOFRL63 = "outward_flat_ribbon_L_pitch_over_0.625mm"
        Dat.DatId.TermPTH = "plated_thru_hole"
        Dat.DatId.TermNPTH = "non_plated_thru_hole"

        Dat.DatId.UsrCalc = "default_settings"                          '	LPCore Default Calc preference
        Dat.DatId.TableSize = "table_size"
        Dat.DatId.DfltLib = "default_library"
        Dat.DatId.DfltRLib = "default_read_library"
        Dat.DatId.DfltWLib = "default_write_library"
        Dat.DatId.FabTol = "fabrication_tolerance"
        Dat.DatId.AsyTol = "placement_tolerance"
        Dat.DatId.BallAdj = "ball_adjustment"
        Dat.DatId.LeadAdj = "lead_adjustment"
        Dat.DatId.LandVarP = "land_var_plus"
        Dat.DatId.LandvarM = "land_var_minus"
        Dat.DatId.Crnd = "c_round"
        Dat.DatId.XYrnd = "xy_round"
        Dat.DatId.LocEnv = "environment"                                '	LPCore
        Dat.DatId.LocFabLvl = "fabrication_level"                       ' 	LPCore
        Dat.DatId.AnnRng = "fab_allowance"
        Dat.DatId.HoleOvrLd = "hole_over_lead"
        Dat.DatId.FabAllow = "annular_ring"
        Dat.DatId.ThIDOvrHole = "therm_id_over_hole"
        Dat.DatId.AntiPadOvrHole = "antipad_over_hole"
        Dat.DatId.ThODOvrID = "therm_od_over_id"
        Dat.DatId.ThSpokePct = "therm_spoke_pct"
        Dat.DatId.ToeGoal = "toe_goal"
        Dat.DatId.HeelGoal = "heel_goal"
        Dat.DatId.SideGoal = "side_goal"
        Dat.DatId.PphyGoal = "periphery_goal"
        Dat.DatId.CYX = "courtyard_excess"
        Dat.DatId.Origin = "origin"
        Dat.DatId.PadShp = "default_land_shape"                         'LPWizard coded
        Dat.DatId.Pin1Shp = "pin_1_land_shape"                          'LPWizard coded
        Dat.DatId.TrimShp = "auto_trim_land_shape"
        Dat.DatId.TrmAtK = "min_trim_standoff"
        Dat.DatId.LndOnAsy = "land_on_assembly_dwg"
        Dat.DatId.ThermalTabName = "thermal_tab_name"

        Dat.DatId.UsrDrft = "default_settings"
        Dat.DatId.SilkLnW = "silkscreen_line_width"
        Dat.DatId.SilkTxtH = "silkscreen_text_height"
        Dat.DatId.SilkTxtR = "silkscreen_text_ratio"                    'LPcore
        Dat.DatId.SilkMap = "silkscreen_map"                            'LPcore
        Dat.DatId.SilkRnd = "silkscreen_round"                          'LPcore
        Dat.DatId.AsyLnW = "assembly_line_width"
        Dat.DatId.AssyTxtHmax = "assembly_text_height_max"              'LPCore
        Dat.DatId.AssyTxtHmin = "assembly_text_height_min"              'LPCore
        Dat.DatId.AssyTxtR = "assembly_text_ratio"                      'LPcore
        Dat.DatId.AssyMap = "assembly_map"                              'LPcore
        Dat.DatId.AssyRnd = "assembly_round"                            'LPcore
        ' Solder mask oversize has a general name plus separate x and y names. Paste mask uses a
        ' calibration name, x and y unit names and a percentage. Both masks also get a separate
        ' tab percentage below.
        Dat.DatId.Smask = "solder_mask_over_size"
        Dat.DatId.SmaskX = "solder_mask_over_size_x"
        Dat.DatId.SmaskY = "solder_mask_over_size_y"
        Dat.DatId.PmaskCal = "paste_mask_calibration"
        Dat.DatId.PmaskXu = "paste_mask_over_size_x_unit"
        Dat.DatId.PmaskYu = "paste_mask_over_size_y_unit"
        Dat.DatId.Pmaskp = "paste_mask_over_size_pct"
        Dat.DatId.SmaskT = "solder_mask_tab_over_size_pct"              'LPCore
        Dat.DatId.PmaskT = "paste_mask_tab_over_size_pct"               'LPCore
        Dat.DatId.CrnrRad = "corner_radius"
        Dat.DatId.CYLnW = "courtyard_line_width"
        Dat.DatId.BdyLnW = "body_model_line_width"                      'LPCore
        Dat.DatId.XonCY = "origin_with_courtyard"                       'LPCore

        ' The names from here on cover output settings: check-out flags, the library name and
        ' directory, attribute entries, and per-tool option groups.
        Dat.DatId.AllChkOut = "All_check_out"                           'LPCore code LPWiz Product tab
        Dat.DatId.LPChkOut = "Lp_check_out"                             'LPCore code LPWiz Product tab
        Dat.DatId.MPChkOut = "mp_check_out"                             'LPCore code
        Dat.DatId.WrtPlb = "write_to_plb"                               'LPCore
        Dat.DatId.plbName = "plb_name"                                  'LPCore
        Dat.DatId.eMail = "enable_email"                                'LPCore
        Dat.DatId.LibDir = "library_directory"                          'LPCore
        Dat.DatId.LibName = "library_name"                              'LPCore
        Dat.DatId.Ptype = "create_parttype"                             'LPCore
        Dat.DatId.Decal = "create_decal"                                'LPCore
        Dat.DatId.EtxLyr = "extended_layers"                            'LPcore
        Dat.DatId.CadType = "cad_tool"                                  'LPCore
        Dat.DatId.Attribs = "attributes"                                'LPCore
        Dat.DatId.Attrib = "attribute"                                  'LPCore
        Dat.DatId.PlbFile = "plb_file"
        Dat.DatId.Name = "name"
        Dat.DatId.AttrIncl = "include_in_cad_output"                    'LPCore
        Dat.DatId.SilkRefDes = "silk_ref_des"                           'LPCore
        Dat.DatId.SilkType = "silk_type"
        Dat.DatId.AllOpt = "allegro_options"                            'LPCore
        Dat.DatId.BstaOpt = "board_station_options"
        Dat.DatId.BstaAsyLbl = "board_station_asy_label"
        Dat.DatId.ExpOpt = "expedition_options"                         'LPCore
        Dat.DatId.OrcPOpt = "orcad_pcb_options"                         'LPCore
        Dat.DatId.PadsOpt = "pads_options"                              'LPCore
        Dat.DatId.AlphaLoc = "alphanumeric_pin_location"
        Dat.DatId.PascOpt = "pads_ascii_options"                        'LPCore code
        Dat.DatId.XcamOpt = "xcam_options"                              'LPCore code

        ' The remaining names cover tool run settings and file naming. The routine ends with
        ' ScrptDir, and no Dat.DatId entry is assigned after it.
        Dat.DatId.FtinFile = "ftin_file"
        Dat.DatId.CdTlAutoRn = "enable_auto_run"                        'LPCore
        Dat.DatId.CdToolVer = "version"                                 'LPCore
        Dat.DatId.CdToolExp2 = "export_to"
        Dat.DatId.FileCase = "lower_case_file_names"                    'LPCore
        Dat.DatId.Skill = "enable_skill"                                'LPCore
        Dat.DatId.NoGraph = "enable_nograph"                            'LPCore
        Dat.DatId.MakePstkFile = "make_separate_pad_stack_file"
        Dat.DatId.ScrptDir = "script_file_directory"                    'LPCore

    End Sub


End Module
