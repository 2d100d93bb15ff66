Imports System.Math
Imports System.Reflection
Imports PCBMatrix
Imports LPWVariables
Imports xcam
Imports XCAMCNV


Partial Module Init

    ''' <summary>
    ''' Builds two SOD procedures that read from DfltSMLib and write to DfltUsrLib. Their Setting
    ''' values are identical, and only Descryption, Term and the environment index differ between
    ''' them.
    ''' </summary>
    Public Sub InitSODDflt()
        With DfltPref.Calc.SOD
            .Desc = Components.GetDescByCompType(CompType.SOD)

            ' The surface-mount families in this file read from DfltSMLib. InitAxialDflt is the
            ' one routine here that reads from DfltPTHLib.
            .ReadFromLibraryName = DfltSMLib
            .WriteToLibraryName = DfltUsrLib

            ' ReDim takes the upper bound, so proc(1) holds two entries, indices 0 and 1. Without
            ' Preserve it also drops entries from any earlier call, so rerunning resets every SOD
            ' default.
            ReDim .proc(1)

            Dim p As Integer = 0
            ' Entry 0 pairs LeadType.GW with TermGW63, and entry 1 pairs LeadType.MGW with
            ' TermOFRL63.
            .proc(p).Descryption = LeadType.GW

            .proc(p).Term = Dat.DatId.TermGW63

            ' Each entry repeats the full settings list. A shared default such as
            ' FabricationTolerance has to be changed in every block, not once.
            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                ' CornerRadius and CornerRad are separate fields, set to 0.1 and 0 in every entry
                ' of these families.
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05
                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                ' Every SOD, SOJ, SON and SOT entry uses PasteMaskProcentage 100 with
                ' PasteMaskMethod, PasteMaskX and PasteMaskY at 0.
                .Setting.PasteMaskProcentage = 100
                ' The shape fields take plain integers rather than enum members. SOD sets
                ' PadShape, Pin1Shape and AutoTrimShape all to 1.
                .Setting.PadShape = 1
                .Setting.Pin1Shape = 1
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                ' iEnv is 1 in every entry of these surface-mount families.
                .iEnv = 1
                ' The index p is passed on, so each entry gets the environments for its position.
                ' Moving an entry to another index changes which environments it receives.
                .Env = LPCore.Initialize.SODDefaults.getDefaultEnvironments(p)
            End With

            ' p is set straight to 1, the upper bound given by ReDim .proc(1). A higher value
            ' would fall outside the array.
            p = 1
            .proc(p).Descryption = LeadType.MGW

            .proc(p).Term = Dat.DatId.TermOFRL63

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05
                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 1
                .Setting.Pin1Shape = 1
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SODDefaults.getDefaultEnvironments(p)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Builds one SOJ procedure that pairs LeadType.J with TermJ. It reads from DfltSMLib and
    ''' writes to DfltUsrLib.
    ''' </summary>
    Public Sub InitSOJDflt()
        With DfltPref.Calc.SOJ
            .Desc = Components.GetDescByCompType(CompType.SOJ)

            .ReadFromLibraryName = DfltSMLib
            .WriteToLibraryName = DfltUsrLib

            ' A single entry, index 0.
            ReDim .proc(0)


            ' p stays 0 throughout. The environment call therefore only ever receives index 0.
            Dim p As Integer = 0
            .proc(p).Descryption = LeadType.J

            .proc(p).Term = Dat.DatId.TermJ

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                ' PadShape and Pin1Shape are 0 for SOJ.
                .Setting.PadShape = 0
                .Setting.Pin1Shape = 0
                ' SOJ is the only family here with AutoTrimShape -1 and PadShape and Pin1Shape at
                ' 0 together with it.
                .Setting.AutoTrimShape = -1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SOJDefaults.getDefaultEnvironments(p)
            End With

        End With
    End Sub

    ''' <summary>
    ''' Builds four SON procedures at indices 0 to 3, one for each of _FNd, _FNdpb, _FNr and _FNrpb.
    ''' Each gets environments by its own index.
    ''' </summary>
    Public Sub InitSONDflt()
        With DfltPref.Calc.SON
            .Desc = Components.GetDescByCompType(CompType.SON)

            .ReadFromLibraryName = DfltSMLib
            .WriteToLibraryName = DfltUsrLib

            ' Four entries, indices 0 to 3, matching the three p += 1 steps below. Adding a lead
            ' type means raising this bound too, or the new index overflows the array.
            ReDim .proc(3)

            Dim p As Integer = 0
            ' Entry 0 pairs _FNd with TermFNEd, and entry 1 pairs _FNdpb with TermFNPBd.
            .proc(p).Descryption = LeadType._FNd

            .proc(p).Term = Dat.DatId.TermFNEd

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                ' The two _FNd types use shape 2, while _FNr and _FNrpb below use 1.
                .Setting.PadShape = 2
                .Setting.Pin1Shape = 2
                .Setting.AutoTrimShape = 2
                .Setting.CornerRad = 0
                ' SON entries use LandsOnAssembly 0, where SOD, SOJ and SOT use 1 and Axial uses
                ' 2.
                .Setting.LandsOnAssembly = 0
                .iEnv = 1
                .Env = LPCore.Initialize.SONDefaults.getDefaultEnvironments(p)
            End With


            ' The p += 1 steps walk 0, 1, 2, 3. The number of steps must stay in line with the
            ' bound of 3 set by the ReDim.
            p += 1
            .proc(p).Descryption = LeadType._FNdpb

            .proc(p).Term = Dat.DatId.TermFNPBd

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 2
                .Setting.Pin1Shape = 2
                .Setting.AutoTrimShape = 2
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 0
                .iEnv = 1
                .Env = LPCore.Initialize.SONDefaults.getDefaultEnvironments(p)
            End With

            ' Index 2 switches the shape fields to 1 while keeping LandsOnAssembly at 0. Its
            ' pairing is _FNr with TermFNEr.
            p += 1
            .proc(p).Descryption = LeadType._FNr

            .proc(p).Term = Dat.DatId.TermFNEr

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 1
                .Setting.Pin1Shape = 1
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 0
                .iEnv = 1
                .Env = LPCore.Initialize.SONDefaults.getDefaultEnvironments(p)
            End With

            ' Index 3, _FNrpb with TermFNPBr, is the last slot the ReDim allows.
            p += 1
            .proc(p).Descryption = LeadType._FNrpb

            .proc(p).Term = Dat.DatId.TermFNPBr

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 1
                .Setting.Pin1Shape = 1
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 0
                .iEnv = 1
                .Env = LPCore.Initialize.SONDefaults.getDefaultEnvironments(p)
            End With

        End With
    End Sub


    ''' <summary>
    ''' Builds four SOT procedures from explicit indices 0 to 3. They differ only in lead type,
    ''' terminal and environment index.
    ''' </summary>
    Public Sub InitSOTDflt()
        With DfltPref.Calc.SOT
            .Desc = Components.GetDescByCompType(CompType.SOT)

            .ReadFromLibraryName = DfltSMLib
            .WriteToLibraryName = DfltUsrLib

            ' Four entries, indices 0 to 3, filled through explicit p values rather than
            ' increments.
            ReDim .proc(3)


            Dim p As Integer = 0
            ' The four pairings are GW62 with TermGW62 at 0, GW63 with TermGW63 at 1, MGW62 with
            ' TermOFRL62 at 2, and MGW63 with TermOFRL63 at 3.
            .proc(p).Descryption = LeadType.GW62

            .proc(p).Term = Dat.DatId.TermGW62

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                ' All four SOT entries use PadShape and Pin1Shape 0 with AutoTrimShape 1. SOD, by
                ' contrast, sets all three to 1.
                .Setting.PadShape = 0
                .Setting.Pin1Shape = 0
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SOTDefaults.getDefaultEnvironments(p)
            End With

            ' Because p is assigned explicitly, an entry can move to another slot by changing its
            ' number. Its environments then follow the new index.
            p = 1
            .proc(p).Descryption = LeadType.GW63

            .proc(p).Term = Dat.DatId.TermGW63

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 0
                .Setting.Pin1Shape = 0
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SOTDefaults.getDefaultEnvironments(p)
            End With

            p = 2
            .proc(p).Descryption = LeadType.MGW62

            .proc(p).Term = Dat.DatId.TermOFRL62

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 0
                .Setting.Pin1Shape = 0
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SOTDefaults.getDefaultEnvironments(p)
            End With

            ' p = 3 is the highest index the ReDim .proc(3) allows.
            p = 3
            .proc(p).Descryption = LeadType.MGW63

            .proc(p).Term = Dat.DatId.TermOFRL63

            With .proc(p)
                .Setting.IsDefault = True
                .Setting.FabricationTolerance = 0.05
                .Setting.AsyTol = 0.05
                .Setting.CornerRadius = 0.1
                .Setting.XYrnd = 0.05

                .Setting.SolderMaskX = 0
                .Setting.SolderMaskY = 0
                .Setting.PasteMaskMethod = 0
                .Setting.PasteMaskX = 0
                .Setting.PasteMaskY = 0
                .Setting.PasteMaskProcentage = 100
                .Setting.PadShape = 0
                .Setting.Pin1Shape = 0
                .Setting.AutoTrimShape = 1
                .Setting.CornerRad = 0
                .Setting.LandsOnAssembly = 1
                .iEnv = 1
                .Env = LPCore.Initialize.SOTDefaults.getDefaultEnvironments(p)
            End With

        End With
    End Sub

    ''' <summary>
    ''' Fills the through-hole families one after another. DfltPTHLib and DfltUsrLib must already be
    ''' set, since Axial copies them.
    ''' </summary>
    Private Sub InitPTH()
        ' Runs thirteen family routines in sequence. InitAxialDflt, InitConnDflt, InitSIPDflt,
        ' InitTPDflt, InitTh_TO220Dflt, InitTh_TOCylDflt and InitWireDflt each rebuild a
        ' single-procedure, four-level through-hole table.
        InitAxialDflt()
        InitDIPDflt()
        InitDIPSDflt()
        InitConnDflt()
        InitMtgDflt()
        InitThOSCDflt()
        InitPGADflt()
        InitRadialDflt()
        InitSIPDflt()
        InitTPDflt()
        InitTh_TO220Dflt()
        InitTh_TOCylDflt()
        InitWireDflt()
    End Sub

    Private Sub InitAxialDflt()
        ' p is declared before the With because ReDim .proc(p) uses it as the upper bound. Its
        ' value 0 therefore sets both the array size and the slot filled.
        Dim p As Integer = 0
        With DfltPref.Calc.Axial
            .Desc = Components.GetDescByCompType(CompType.Axial)

            ' Axial reads from DfltPTHLib and writes to DfltUsrLib, so both must hold their final
            ' names before InitPTH calls this.
            .ReadFromLibraryName = DfltPTHLib
            .WriteToLibraryName = DfltUsrLib

            ' p is 0 here, so this creates a single entry. Changing the starting value of p also
            ' changes the array size.
            ReDim .proc(p)

            .proc(p).Descryption = LeadType.PTH

            .proc(p).Term = Dat.DatId.TermPTH

            ' Only these Setting fields are given values here. FabricationTolerance, AsyTol and
            ' the paste mask fields are left as the new array element starts out.
            With .proc(p).Setting
                .IsDefault = True
                .CornerRadius = 0.1
                .XYrnd = 0.05
                .SolderMaskX = 0
                ' Origin is given as the plain number -1, and PadShape and Pin1Shape are given as
                ' the plain numbers 0 and 1.
                .Origin = -1
                .PadShape = 0
                .Pin1Shape = 1
                .CornerRad = 0
                .CYX = 1
                ' LandsOnAssembly is the plain number 2 here.
                .LandsOnAssembly = 2
            End With

            ' iFabLvl 4 and the literal bound 3 below are written separately, unlike the routines
            ' that ReDim with iFabLvl - 1. Changing the level count means editing both.
            .proc(p).iFabLvl = 4
            ' Four fabrication levels, indices 0 to 3.
            ReDim .proc(p).FabLvls(3)

            ' Levels A to C shrink the allowances step by step, e.g. HoleOvrLead 0.25, 0.20, 0.15
            ' and CYX 0.5, 0.25, 0.1. AnnRng stays at 0.05 and ThrmlSpokePct at 60 throughout.
            Dim i As Integer = 0
            '    JT53 AxialTh A
            .proc(p).FabLvls(i).AnnRng = 0.05
            .proc(p).FabLvls(i).HoleOvrLead = 0.25
            .proc(p).FabLvls(i).FabAllow = 0.6
            .proc(p).FabLvls(i).ThrmlIDOvrHole = 0.6
            .proc(p).FabLvls(i).ThrmlODOvrID = 0.4
            .proc(p).FabLvls(i).ThrmlSpokePct = 60
            .proc(p).FabLvls(i).CYX = 0.5

            ' i += 1 moves from level A at index 0 to level B at index 1.
            i += 1
            '    JT53 AxialTh B
            .proc(p).FabLvls(i).AnnRng = 0.05
            .proc(p).FabLvls(i).HoleOvrLead = 0.2
            .proc(p).FabLvls(i).FabAllow = 0.5
            .proc(p).FabLvls(i).ThrmlIDOvrHole = 0.4
            .proc(p).FabLvls(i).ThrmlODOvrID = 0.3
            .proc(p).FabLvls(i).ThrmlSpokePct = 60
            .proc(p).FabLvls(i).CYX = 0.25

            ' The step to index 2 reaches level C, the tightest set of allowances.
            i += 1
            '    JT53 AxialTh C
            .proc(p).FabLvls(i).AnnRng = 0.05
            .proc(p).FabLvls(i).HoleOvrLead = 0.15
            .proc(p).FabLvls(i).FabAllow = 0.4
            .proc(p).FabLvls(i).ThrmlIDOvrHole = 0.3
            .proc(p).FabLvls(i).ThrmlODOvrID = 0.2
            .proc(p).FabLvls(i).ThrmlSpokePct = 60
            .proc(p).FabLvls(i).CYX = 0.1

            ' This fourth level carries exactly the level B values.
            i += 1
            .proc(p).FabLvls(i).AnnRng = 0.05
            .proc(p).FabLvls(i).HoleOvrLead = 0.2
            .proc(p).FabLvls(i).FabAllow = 0.5
            .proc(p).FabLvls(i).ThrmlIDOvrHole = 0.4
            .proc(p).FabLvls(i).ThrmlODOvrID = 0.3
            .proc(p).FabLvls(i).ThrmlSpokePct = 60
            .proc(p).FabLvls(i).CYX = 0.25

        End With
    End Sub

End Module
