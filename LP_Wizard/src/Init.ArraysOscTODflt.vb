' Fills the default preference tables in DfltPref.Calc for five component families. LGA and CGA
' get one entry holding rows keyed by ball size, while CHPA, OSC and TOtl get one settings entry
' per lead type. Each sub first records a description from Components.GetDescByCompType and the
' library names to read from and write to. It then ReDims its array and fills each element field
' by field inside With blocks. ReDim without Preserve drops what the array held, so calling a sub
' again resets that family to these values. Each sub writes only its own member of DfltPref.Calc,
' so their order among themselves does not matter.
Imports LPCore.Dat
Imports LPCore.GlobalConversion
Imports LPCore.Initialize

Partial Module Init

    ''' <summary>
    ''' Builds one LGA entry whose six rows run from ball size 0.6 down to 0.15.
    ''' </summary>
    Public Sub InitLGADflt()
        DfltPref.Calc.LGA.Desc = Components.GetDescByCompType(CompType.LGA)
        ' DfltSM_GA_Lib and DfltUsrLib are read when this runs, so they must already hold their
        ' values for the defaults to name the intended libraries.
        DfltPref.Calc.LGA.DfltRLib = DfltSM_GA_Lib
        DfltPref.Calc.LGA.DfltWLib = DfltUsrLib

        ' ReDim takes an upper bound, so proc(0) yields a single element, and any earlier LGA
        ' entries are discarded.
        ReDim DfltPref.Calc.LGA.proc(0)
        'IPC 4.7.2.2
        With DfltPref.Calc.LGA.proc(0)

            ' TableSize works as the upper bound of the row array, not a count: 5 gives rows 0
            ' through 5, six in all, matching the six blocks below. Adding a row needs TableSize
            ' raised first, or the extra .Proc(i) write throws IndexOutOfRangeException.
            .TableSize = 5
            ReDim .Proc(.TableSize)
            .Desc = LeadType.LGA0
            .Term = DatId.TermLGA
            .Dflt = True
            ' i advances by one after each row, so block order sets row order, here by falling
            ' ball size.
            Dim i As Integer = 0
            .Proc(i).BallSize = 0.6
            ' Across all LGA rows BallAdj, LandVar and the mask offsets stay zero and CYX stays 1;
            ' only BallSize and XYrnd differ from row to row.
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            ' The two largest balls, 0.6 and 0.35, get an XYrnd of 0.05.
            .Proc(i).Setting.XYrnd = 0.05
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.35
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.05
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.3
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            ' From the 0.3 row down, XYrnd drops to 0.01.
            .Proc(i).Setting.XYrnd = 0.01
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.25
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.01
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.2
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.01
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            ' Last row, at index 5, equal to TableSize; one more increment and write would run
            ' past the array.
            .Proc(i).BallSize = 0.15
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.0
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.01
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
        End With

    End Sub
    ''' <summary>
    ''' Builds one CGA entry with three rows for ball sizes 0.89, 0.54 and 0.51.
    ''' </summary>
    Public Sub InitCGADflt()

        DfltPref.Calc.CGA.Desc = Components.GetDescByCompType(CompType.CGA)
        DfltPref.Calc.CGA.DfltRLib = DfltSM_GA_Lib
        DfltPref.Calc.CGA.DfltWLib = DfltUsrLib

        'IPC 4.7.2.3
        Dim iCGA As Integer = 0
        ' iCGA stays 0, so proc gets exactly one element and the With block targets it.
        ReDim DfltPref.Calc.CGA.proc(iCGA)
        With DfltPref.Calc.CGA.proc(iCGA)
            ' Upper bound 2 gives rows 0 to 2, one for each of the three blocks below.
            .TableSize = 2
            ReDim .Proc(.TableSize)
            .Desc = LeadType.CGA0
            .Term = DatId.TermCGA
            .Dflt = True
            Dim i As Integer = 0
            .Proc(i).BallSize = 0.89
            .Proc(i).Setting.BallAdj = 0
            ' Unlike the LGA rows, every CGA row adds 0.05 to LandVar.plus while minus stays 0.
            .Proc(i).Setting.LandVar.plus = 0.05
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.05
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.54
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.05
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.05
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
            i += 1
            .Proc(i).BallSize = 0.51
            .Proc(i).Setting.BallAdj = 0
            .Proc(i).Setting.LandVar.plus = 0.05
            .Proc(i).Setting.LandVar.minus = 0.0
            .Proc(i).Setting.XYrnd = 0.05
            .Proc(i).Setting.SolderMaskX = 0.0
            .Proc(i).Setting.SolderMaskY = 0.0
            .Proc(i).Setting.PasteMaskX = 0.0
            .Proc(i).Setting.CYX = 1
        End With

    End Sub

    ''' <summary>
    ''' Builds two CHPA lead-type entries that share all settings and differ only in Descryption,
    ''' Term and the environment set they fetch.
    ''' </summary>
    Public Sub InitCHPADflt()
        DfltPref.Calc.CHPA.Desc = Components.GetDescByCompType(CompType.CHPArray)
        ' These three families use the ReadFromLibraryName and WriteToLibraryName fields with
        ' DfltSMLib, whereas LGA and CGA use DfltRLib and DfltWLib with DfltSM_GA_Lib.
        DfltPref.Calc.CHPA.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.CHPA.WriteToLibraryName = DfltUsrLib
        ' Upper bound 1 gives two entries, indices 0 and 1.
        ReDim DfltPref.Calc.CHPA.proc(1)

        Dim i As Integer = 0
        With DfltPref.Calc.CHPA.proc(i)
            .Descryption = LeadType.CHPA0
            .Term = DatId.TermLLC7
            .Setting.IsDefault = True
            ' Every CHPA, OSC and TOtl entry here writes the same numbers: 0.05 for both
            ' tolerances and XYrnd, 0.1 corner radius, zero mask offsets, paste method 0 and paste
            ' percentage 100. Entries differ only in lead type, terminal id, pad shapes, LndOnAsy
            ' and environments.
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.NA
            .iEnv = 1
            ' The entry's own index is passed, so CHPA0 gets environment set 0 and CHPA1 gets set
            ' 1.
            .Env = CHPADefaults.getDefaultEnvironments(i)
        End With

        ' i serves both as the With target and as the getDefaultEnvironments argument, so moving
        ' an entry means changing both together.
        i = 1
        With DfltPref.Calc.CHPA.proc(i)
            .Descryption = LeadType.CHPA1
            .Term = DatId.TermLLC8
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.NA
            .iEnv = 1
            .Env = CHPADefaults.getDefaultEnvironments(i)
        End With

    End Sub

    ''' <summary>
    ''' Builds five OSC lead-type entries, each paired with a terminal id and an environment set
    ''' from OSCDefaults.
    ''' </summary>
    Public Sub InitOSCDflt()

        DfltPref.Calc.OSC.Desc = Components.GetDescByCompType(CompType.OSC)
        DfltPref.Calc.OSC.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.OSC.WriteToLibraryName = DfltUsrLib
        ' Upper bound 4 gives five entries, indices 0 to 4, each filled once below.
        ReDim DfltPref.Calc.OSC.proc(4)

        Dim i As Integer = 0
        With DfltPref.Calc.OSC.proc(i)
            .Descryption = LeadType.OSCCV
            .Term = DatId.TermCC
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.NA
            .iEnv = 1
            .Env = OSCDefaults.getDefaultEnvironments(i)
        End With

        i = 1
        With DfltPref.Calc.OSC.proc(i)
            .Descryption = LeadType.OSC2F
            .Term = DatId.TermCFC
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.NA
            .iEnv = 1
            .Env = OSCDefaults.getDefaultEnvironments(i)
        End With

        i = 2
        With DfltPref.Calc.OSC.proc(i)
            .Descryption = LeadType.J
            .Term = DatId.TermJ
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            ' J and OSCL, entries 2 and 3, are the only OSC entries that set rectangular pad, pin
            ' 1 and auto-trim shapes and filled LndOnAsy. The other three leave PadShape and
            ' LandsOnAssembly at NA and never assign Pin1Shape or AutoTrimShape.
            .Setting.PadShape = PadShape.Rect
            .Setting.Pin1Shape = PadShape.Rect
            .Setting.AutoTrimShape = PadShape.Rect
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.filled
            .iEnv = 1
            .Env = OSCDefaults.getDefaultEnvironments(i)
        End With

        i = 3
        With DfltPref.Calc.OSC.proc(i)
            .Descryption = LeadType.OSCL
            .Term = DatId.TermIFRL
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.Rect
            .Setting.Pin1Shape = PadShape.Rect
            .Setting.AutoTrimShape = PadShape.Rect
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.filled
            .iEnv = 1
            .Env = OSCDefaults.getDefaultEnvironments(i)
        End With

        i = 4
        With DfltPref.Calc.OSC.proc(i)
            .Descryption = LeadType.OSCCF
            .Term = DatId.TermCF
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.NA
            .iEnv = 1
            ' Passes 0 instead of i, so this OSCCF entry gets the environment set for index 0, the
            ' one the OSCCV entry also fetches; OSCDefaults is never asked for index 4.
            .Env = OSCDefaults.getDefaultEnvironments(0)
        End With

    End Sub

    ''' <summary>
    ''' Builds two TOtl entries, GW62 and GW63, with matching settings.
    ''' </summary>
    Public Sub InitTOtlDflt()

        DfltPref.Calc.TOtl.Desc = Components.GetDescByCompType(CompType.TOtl)
        DfltPref.Calc.TOtl.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.TOtl.WriteToLibraryName = DfltUsrLib
        ' Upper bound 1 gives the two entries filled below.
        ReDim DfltPref.Calc.TOtl.proc(1)


        Dim i As Integer = 0
        With DfltPref.Calc.TOtl.proc(i)
            .Descryption = LeadType.GW62
            .Term = DatId.TermGW62
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            ' Both TOtl entries pair filled LndOnAsy with PadShape NA, a mix no CHPA or OSC entry
            ' uses.
            .Setting.LandsOnAssembly = LndOnAsy.filled
            .iEnv = 1
            ' As in CHPA, the environment set comes from the entry's own index: 0 for GW62, 1 for
            ' GW63.
            .Env = TOtlDefaults.getDefaultEnvironments(i)
        End With

        i = 1
        With DfltPref.Calc.TOtl.proc(i)
            .Descryption = LeadType.GW63
            .Term = DatId.TermGW63
            .Setting.IsDefault = True
            .Setting.FabricationTolerance = 0.05
            .Setting.AsyTol = 0.05
            .Setting.CornerRadius = 0.1
            .Setting.XYrnd = 0.05
            .Setting.SolderMaskX = 0.0
            .Setting.SolderMaskY = 0.0
            .Setting.PasteMaskMethod = 0
            .Setting.PasteMaskX = 0.0
            .Setting.PasteMaskY = 0.0
            .Setting.PasteMaskProcentage = 100
            .Setting.PadShape = PadShape.NA
            .Setting.CornerRad = 0
            .Setting.LandsOnAssembly = LndOnAsy.filled
            .iEnv = 1
            .Env = TOtlDefaults.getDefaultEnvironments(i)
        End With
    End Sub

End Module
