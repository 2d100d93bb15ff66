' Fills the shared default-preference record DfltPref.Calc with starting values for each package
' family, with one public Sub per family. Each Sub runs in the same order: it sets the family
' description from Components.GetDescByCompType, points reading at DfltSMLib and writing at
' DfltUsrLib, resizes the family's proc array, then fills each slot with a lead description, a
' terminal id, a block of Setting values, iEnv and an Env set. The Env set comes from the family's
' own Defaults module, called with the slot's index, so slot numbering and those calls must stay
' in step. No Sub calls another, so they can run in any order once DfltPref, DfltSMLib and
' DfltUsrLib are ready. Each call discards and rebuilds only its own family's procedures.
Imports LPCore.Initialize
Partial Module Init

#Region "CAE"
    ''' <summary>
    ''' Builds two CAE procedures in slots 0 and 1. They differ only in lead description, terminal
    ''' id and the index passed for Env, because every Setting value is the same in both.
    ''' </summary>
    Public Sub InitCAEDflt()
        ' The description is looked up by CompType.CAE. Each Sub passes its own CompType, so a
        ' copied block must change this enum member as well as the DfltPref.Calc field.
        DfltPref.Calc.CAE.Desc = Components.GetDescByCompType(CompType.CAE)
        ' All nine families read from DfltSMLib and write to DfltUsrLib. Both must hold their
        ' final values before any of these Subs runs, since the strings are taken at call time.
        DfltPref.Calc.CAE.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.CAE.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.CAE.proc(1)
        ' The ReDim above gives upper bound 1, which means two slots, 0 and 1. Without Preserve it
        ' throws away earlier CAE procedures, so a repeat call starts fresh. A third procedure
        ' needs the bound raised to 2, or proc(2) throws IndexOutOfRangeException.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       C A E -   0
        c = 0
        ' Descryption and Term together mark which procedure a slot holds. Slot 0 pairs
        ' LeadType.CAE0 with DatId.TermOFR9.
        DfltPref.Calc.CAE.proc(c).Descryption = LeadType.CAE0
        DfltPref.Calc.CAE.proc(c).Term = DatId.TermOFR9
        'Define the default setting
        DfltPref.Calc.CAE.proc(c).Setting.IsDefault = True
        ' Fabrication and assembly tolerance both start at 0.05 in every procedure across all nine
        ' Subs.
        DfltPref.Calc.CAE.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.CAE.proc(c).Setting.AsyTol = 0.05
        ' CAE uses CornerRadius 0.1 with XYrnd 0.05 in both slots. CHP, DFN and DIOSV use 0.02 and
        ' 0.01 in slot 0 and switch to this pair only in slot 1.
        DfltPref.Calc.CAE.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.CAE.proc(c).Setting.XYrnd = 0.05
        ' Solder mask and paste mask offsets start at zero, with paste method 0 and a percentage
        ' of 100, identically in every procedure here.
        DfltPref.Calc.CAE.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.CAE.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskProcentage = 100
        ' PadShape and LandsOnAssembly are raw -1 here, as in every family except LCC and PLC,
        ' which assign PadShape members and 0 or 1. Pin1Shape and AutoTrimShape are not set here,
        ' so they keep what the element held after ReDim.
        DfltPref.Calc.CAE.proc(c).Setting.PadShape = -1
        DfltPref.Calc.CAE.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.CAE.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.CAE.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' getDefaultEnvironments is called with the slot index c, so slot 0 receives whatever
        ' CAEDefaults returns for 0. Reordering slots here without matching that module would give
        ' a procedure another slot's environments.
        DfltPref.Calc.CAE.proc(c).Env = CAEDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> CAE.OFR9
        '----------------------------------------------------------------------
        '                       C A E -   1
        c = 1
        ' Slot 1 repeats slot 0's settings value for value. Only LeadType.CAE1, TermOFR10 and the
        ' index 1 passed for Env change.
        DfltPref.Calc.CAE.proc(c).Descryption = LeadType.CAE1
        DfltPref.Calc.CAE.proc(c).Term = DatId.TermOFR10
        'Define the default setting
        DfltPref.Calc.CAE.proc(c).Setting.IsDefault = True
        DfltPref.Calc.CAE.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.CAE.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.CAE.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.CAE.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.CAE.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.CAE.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.CAE.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.CAE.proc(c).Setting.PadShape = -1
        DfltPref.Calc.CAE.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.CAE.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.CAE.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' With c = 1, CAEDefaults is asked for its second environment set, which matches the upper
        ' bound of 1 chosen by the ReDim.
        DfltPref.Calc.CAE.proc(c).Env = CAEDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> CAE.OFR10
    End Sub
#End Region

#Region "CHP"
    ''' <summary>
    ''' Builds two CHP procedures. Slot 0 gets the finer corner and rounding values, 0.02 and 0.01,
    ''' and slot 1 the 0.1 and 0.05 pair shared by most other families.
    ''' </summary>
    Public Sub InitCHPDflt()
        DfltPref.Calc.CHP.Desc = Components.GetDescByCompType(CompType.CHP)
        DfltPref.Calc.CHP.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.CHP.WriteToLibraryName = DfltUsrLib
        '--------------------------------------------------------
        ReDim DfltPref.Calc.CHP.proc(1)
        ' The ReDim bound of 1 allows exactly slots 0 and 1. It also wipes any CHP procedures
        ' loaded earlier.
        Dim c As Integer
        '--------------------------------------------------------
        '                       C H P   0
        c = 0
        ' Slot 0 pairs LeadType.CHP0 with DatId.TermRS1, and slot 1 pairs CHP1 with TermRS2.
        DfltPref.Calc.CHP.proc(c).Descryption = LeadType.CHP0
        DfltPref.Calc.CHP.proc(c).Term = DatId.TermRS1
        'Define the default setting
        DfltPref.Calc.CHP.proc(c).Setting.IsDefault = True
        DfltPref.Calc.CHP.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.CHP.proc(c).Setting.AsyTol = 0.05
        ' Only this slot uses 0.02 and 0.01. Changing them here leaves slot 1 untouched because
        ' the two blocks set their values independently.
        DfltPref.Calc.CHP.proc(c).Setting.CornerRadius = 0.02
        DfltPref.Calc.CHP.proc(c).Setting.XYrnd = 0.01
        DfltPref.Calc.CHP.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.CHP.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.CHP.proc(c).Setting.PadShape = -1
        DfltPref.Calc.CHP.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.CHP.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.CHP.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' CHPDefaults receives index 0, the same index used for this slot's Descryption and Term.
        DfltPref.Calc.CHP.proc(c).Env = CHPDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> CHP.RS1
        '--------------------------------------------------------
        '                       C H P   1
        c = 1
        DfltPref.Calc.CHP.proc(c).Descryption = LeadType.CHP1
        DfltPref.Calc.CHP.proc(c).Term = DatId.TermRS2
        'Define the default setting
        DfltPref.Calc.CHP.proc(c).Setting.IsDefault = True
        DfltPref.Calc.CHP.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.CHP.proc(c).Setting.AsyTol = 0.05
        ' Slot 1 goes back to 0.1 and 0.05, so the two CHP procedures differ in corner and
        ' rounding values as well as in terminal id.
        DfltPref.Calc.CHP.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.CHP.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.CHP.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.CHP.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.CHP.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.CHP.proc(c).Setting.PadShape = -1
        DfltPref.Calc.CHP.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.CHP.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.CHP.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' Index 1 asks CHPDefaults for its second set, which needs that module to supply one for
        ' every slot created by the ReDim.
        DfltPref.Calc.CHP.proc(c).Env = CHPDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> CHP.RS2
    End Sub
#End Region

#Region "DFN"
    ''' <summary>
    ''' Builds two DFN procedures with the same layout as CHP: slot 0 uses the finer 0.02 and 0.01
    ''' values, and slot 1 uses 0.1 and 0.05.
    ''' </summary>
    Public Sub InitDFNDflt()
        DfltPref.Calc.DFN.Desc = Components.GetDescByCompType(CompType.DFN)
        DfltPref.Calc.DFN.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.DFN.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.DFN.proc(1)
        ' The ReDim bound of 1 gives two slots. Earlier DFN procedures are discarded.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       D F N -   0
        c = 0
        ' LeadType._FN0 and DatId.TermFN0 are used as they stand for slot 0.
        DfltPref.Calc.DFN.proc(c).Descryption = LeadType._FN0
        DfltPref.Calc.DFN.proc(c).Term = DatId.TermFN0
        'Define the default setting
        DfltPref.Calc.DFN.proc(c).Setting.IsDefault = True
        DfltPref.Calc.DFN.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.DFN.proc(c).Setting.AsyTol = 0.05
        ' Slot 0 keeps the finer corner radius and rounding. Slot 1 below uses the coarser pair.
        DfltPref.Calc.DFN.proc(c).Setting.CornerRadius = 0.02
        DfltPref.Calc.DFN.proc(c).Setting.XYrnd = 0.01
        DfltPref.Calc.DFN.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.DFN.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.DFN.proc(c).Setting.PadShape = -1
        DfltPref.Calc.DFN.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.DFN.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.DFN.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        DfltPref.Calc.DFN.proc(c).Env = DFNDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> DFN.FN0
        '----------------------------------------------------------------------
        '                       D F N -   1
        c += 1
        ' c reaches 1 through the c += 1 above rather than a direct assignment. It lands on the
        ' same slot as the other families' c = 1 only because c was 0 just before.
        DfltPref.Calc.DFN.proc(c).Descryption = LeadType._FN1
        DfltPref.Calc.DFN.proc(c).Term = DatId.TermFN1
        'Define the default setting
        DfltPref.Calc.DFN.proc(c).Setting.IsDefault = True
        DfltPref.Calc.DFN.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.DFN.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.DFN.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.DFN.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.DFN.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.DFN.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.DFN.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.DFN.proc(c).Setting.PadShape = -1
        DfltPref.Calc.DFN.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.DFN.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.DFN.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' DFNDefaults receives 1 here. The index comes from the incremented c, so any extra step
        ' that changes c above would shift which environment set is fetched.
        DfltPref.Calc.DFN.proc(c).Env = DFNDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> DFN.FN1
    End Sub
#End Region

#Region "ESV"
    ''' <summary>
    ''' Builds two DIOSV procedures, following the same two-slot layout with finer values in slot 0
    ''' as CHP and DFN.
    ''' </summary>
    Public Sub InitDIOSVDflt()
        DfltPref.Calc.DIOSV.Desc = Components.GetDescByCompType(CompType.DIOSV)
        DfltPref.Calc.DIOSV.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.DIOSV.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.DIOSV.proc(1)
        ' The ReDim bound of 1 means two slots, and the array is rebuilt on each call.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       D I O D E S V -   0
        c = 0
        DfltPref.Calc.DIOSV.proc(c).Descryption = LeadType._SV0
        ' Slot 0 uses LeadType._SV0 with DatId.Term_SV0, and slot 1 uses _SV1 with Term_SV1.
        DfltPref.Calc.DIOSV.proc(c).Term = DatId.Term_SV0
        'Define the default setting
        DfltPref.Calc.DIOSV.proc(c).Setting.IsDefault = True
        DfltPref.Calc.DIOSV.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.DIOSV.proc(c).Setting.AsyTol = 0.05
        ' As in CHP and DFN, only slot 0 gets CornerRadius 0.02 and XYrnd 0.01.
        DfltPref.Calc.DIOSV.proc(c).Setting.CornerRadius = 0.02
        DfltPref.Calc.DIOSV.proc(c).Setting.XYrnd = 0.01
        DfltPref.Calc.DIOSV.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.DIOSV.proc(c).Setting.PadShape = -1
        DfltPref.Calc.DIOSV.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.DIOSV.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        DfltPref.Calc.DIOSV.proc(c).Env = DIOSVDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> DIODE.SV0
        '----------------------------------------------------------------------
        '                       D I O D E S V -   1
        c = 1
        DfltPref.Calc.DIOSV.proc(c).Descryption = LeadType._SV1
        DfltPref.Calc.DIOSV.proc(c).Term = DatId.Term_SV1
        'Define the default setting
        DfltPref.Calc.DIOSV.proc(c).Setting.IsDefault = True
        DfltPref.Calc.DIOSV.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.DIOSV.proc(c).Setting.AsyTol = 0.05
        ' Slot 1 uses the 0.1 and 0.05 pair.
        DfltPref.Calc.DIOSV.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.DIOSV.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.DIOSV.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.DIOSV.proc(c).Setting.PadShape = -1
        DfltPref.Calc.DIOSV.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.DIOSV.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.DIOSV.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' DIOSVDefaults is indexed by the same c as the slot being filled.
        DfltPref.Calc.DIOSV.proc(c).Env = DIOSVDefaults.getDefaultEnvironments(c)
        'COMPLETE THE DEFAULT PROCEDURE ==> DIODE.SV1
    End Sub
#End Region

#Region "XTL"
    ''' <summary>
    ''' Builds a single XTL procedure. Its settings match the CAE slots exactly; only the lead
    ''' description, the TermUND terminal id and the Env source differ.
    ''' </summary>
    Public Sub InitXTLDflt()
        DfltPref.Calc.XTL.Desc = Components.GetDescByCompType(CompType.XTL)
        DfltPref.Calc.XTL.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.XTL.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.XTL.proc(0)
        ' The ReDim above uses bound 0, giving one slot. Writing proc(1) in this Sub would throw
        ' IndexOutOfRangeException unless the bound is raised.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       X T A L   C R Y S T A L
        c = 0
        DfltPref.Calc.XTL.proc(c).Descryption = LeadType.XTL
        ' The terminal id is DatId.TermUND, used as it stands.
        DfltPref.Calc.XTL.proc(c).Term = DatId.TermUND
        'Define the default setting
        DfltPref.Calc.XTL.proc(c).Setting.IsDefault = True
        DfltPref.Calc.XTL.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.XTL.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.XTL.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.XTL.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.XTL.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.XTL.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.XTL.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.XTL.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.XTL.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.XTL.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.XTL.proc(c).Setting.PadShape = -1
        DfltPref.Calc.XTL.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.XTL.proc(c).Setting.LandsOnAssembly = -1
        '05/01/2006 CHANGE UNIT LOADING >>>>>
        DfltPref.Calc.XTL.proc(c).iEnv = 1  '=1 - Default ELEC Fi
        ' XTLDefaults is asked only for index 0 because this family has one slot.
        DfltPref.Calc.XTL.proc(c).Env = XTLDefaults.getDefaultEnvironments(c)
    End Sub
#End Region

#Region "MLD"
    ''' <summary>
    ''' Builds a single MLD procedure with the same Setting values as XTL, paired with
    ''' DatId.TermIFRL.
    ''' </summary>
    Public Sub InitMLDDflt()
        DfltPref.Calc.MLD.Desc = Components.GetDescByCompType(CompType.MLD)
        DfltPref.Calc.MLD.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.MLD.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.MLD.proc(0)
        ' The ReDim bound of 0 gives one slot.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       M L D -   0
        c = 0
        DfltPref.Calc.MLD.proc(c).Descryption = LeadType.MLD
        DfltPref.Calc.MLD.proc(c).Term = DatId.TermIFRL
        'Define the default setting
        DfltPref.Calc.MLD.proc(c).Setting.IsDefault = True
        DfltPref.Calc.MLD.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.MLD.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.MLD.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.MLD.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.MLD.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.MLD.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.MLD.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.MLD.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.MLD.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.MLD.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.MLD.proc(c).Setting.PadShape = -1
        DfltPref.Calc.MLD.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.MLD.proc(c).Setting.LandsOnAssembly = -1
        DfltPref.Calc.MLD.proc(c).iEnv = 1
        ' MLDDefaults is called with 0, the only valid slot index after the ReDim above.
        DfltPref.Calc.MLD.proc(c).Env = MLDDefaults.getDefaultEnvironments(c)
    End Sub
#End Region

#Region "MLF"
    ''' <summary>
    ''' Builds a single MLF procedure with the same Setting values as MLD, paired with
    ''' DatId.TermCEC.
    ''' </summary>
    Public Sub InitMLFDflt()
        DfltPref.Calc.MLF.Desc = Components.GetDescByCompType(CompType.MLF)
        DfltPref.Calc.MLF.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.MLF.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.MLF.proc(0)
        ' The ReDim bound of 0 gives one slot.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       M L F -   0
        c = 0
        DfltPref.Calc.MLF.proc(c).Descryption = LeadType.MLF
        DfltPref.Calc.MLF.proc(c).Term = DatId.TermCEC
        'Define the default setting
        DfltPref.Calc.MLF.proc(c).Setting.IsDefault = True
        DfltPref.Calc.MLF.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.MLF.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.MLF.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.MLF.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.MLF.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.MLF.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.MLF.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.MLF.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.MLF.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.MLF.proc(c).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.MLF.proc(c).Setting.PadShape = -1
        DfltPref.Calc.MLF.proc(c).Setting.CornerRad = 0
        DfltPref.Calc.MLF.proc(c).Setting.LandsOnAssembly = -1
        DfltPref.Calc.MLF.proc(c).iEnv = 1
        ' MLFDefaults is called with 0, the only slot index.
        DfltPref.Calc.MLF.proc(c).Env = MLFDefaults.getDefaultEnvironments(c)
    End Sub
#End Region

#Region "LCC"
    ''' <summary>
    ''' Builds a single LCC procedure. Apart from the shared tolerances and masks, it sets all three
    ''' pad-shape fields to PadShape.Rect and LandsOnAssembly to 0.
    ''' </summary>
    Public Sub InitLCCDflt()
        DfltPref.Calc.LCC.Desc = Components.GetDescByCompType(CompType.LCC)
        DfltPref.Calc.LCC.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.LCC.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.LCC.proc(0)
        ' The ReDim bound of 0 gives one slot, which is rebuilt on each call.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       L C C -   0
        c = 0
        DfltPref.Calc.LCC.proc(c).Descryption = LeadType.LCC
        ' The terminal id is DatId.TermLLC.
        DfltPref.Calc.LCC.proc(c).Term = DatId.TermLLC
        'Define the default setting
        DfltPref.Calc.LCC.proc(c).Setting.IsDefault = True
        DfltPref.Calc.LCC.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.LCC.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.LCC.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.LCC.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.LCC.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.LCC.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.LCC.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.LCC.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.LCC.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.LCC.proc(c).Setting.PasteMaskProcentage = 100
        ' LCC is one of only two families that set Pin1Shape and AutoTrimShape, and they match the
        ' main pad shape, which is Rect.
        DfltPref.Calc.LCC.proc(c).Setting.PadShape = PadShape.Rect
        DfltPref.Calc.LCC.proc(c).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.LCC.proc(c).Setting.AutoTrimShape = PadShape.Rect
        DfltPref.Calc.LCC.proc(c).Setting.CornerRad = 0
        ' LandsOnAssembly is 0 here, where most families use -1 and PLC uses 1.
        DfltPref.Calc.LCC.proc(c).Setting.LandsOnAssembly = 0
        DfltPref.Calc.LCC.proc(c).iEnv = 1
        ' LCCDefaults is called with index 0 for the single slot.
        DfltPref.Calc.LCC.proc(c).Env = LCCDefaults.getDefaultEnvironments(c)
    End Sub
#End Region

#Region "PLC"
    ''' <summary>
    ''' Builds a single PLC procedure that uses LeadType.J, round pads for all three shape fields,
    ''' and LandsOnAssembly 1.
    ''' </summary>
    Public Sub InitPLCDflt()
        DfltPref.Calc.PLC.Desc = Components.GetDescByCompType(CompType.PLC)
        DfltPref.Calc.PLC.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.PLC.WriteToLibraryName = DfltUsrLib
        '----------------------------------------------------------------------
        ReDim DfltPref.Calc.PLC.proc(0)
        ' The ReDim bound of 0 gives one slot.
        Dim c As Integer
        '----------------------------------------------------------------------
        '                       P L C -   0
        c = 0
        DfltPref.Calc.PLC.proc(c).Descryption = LeadType.J
        ' Term is the literal string "default" rather than a DatId member. No other procedure in
        ' these Subs does this.
        DfltPref.Calc.PLC.proc(c).Term = "default"
        'Define the default setting
        DfltPref.Calc.PLC.proc(c).Setting.IsDefault = True
        DfltPref.Calc.PLC.proc(c).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.PLC.proc(c).Setting.AsyTol = 0.05
        DfltPref.Calc.PLC.proc(c).Setting.CornerRadius = 0.1
        DfltPref.Calc.PLC.proc(c).Setting.XYrnd = 0.05
        DfltPref.Calc.PLC.proc(c).Setting.SolderMaskX = 0
        DfltPref.Calc.PLC.proc(c).Setting.SolderMaskY = 0
        DfltPref.Calc.PLC.proc(c).Setting.PasteMaskMethod = 0
        DfltPref.Calc.PLC.proc(c).Setting.PasteMaskX = 0
        DfltPref.Calc.PLC.proc(c).Setting.PasteMaskY = 0
        DfltPref.Calc.PLC.proc(c).Setting.PasteMaskProcentage = 100
        ' PadShape, Pin1Shape and AutoTrimShape are all Round here, where LCC uses Rect for the
        ' same three fields.
        DfltPref.Calc.PLC.proc(c).Setting.PadShape = PadShape.Round
        DfltPref.Calc.PLC.proc(c).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.PLC.proc(c).Setting.AutoTrimShape = PadShape.Round
        DfltPref.Calc.PLC.proc(c).Setting.CornerRad = 0
        ' LandsOnAssembly is 1, unlike LCC's 0 and the -1 used by the other families.
        DfltPref.Calc.PLC.proc(c).Setting.LandsOnAssembly = 1
        DfltPref.Calc.PLC.proc(c).iEnv = 1
        ' PLCDefaults is called with index 0, completing the family's only slot.
        DfltPref.Calc.PLC.proc(c).Env = PLCDefaults.getDefaultEnvironments(c)
    End Sub
#End Region

End Module
