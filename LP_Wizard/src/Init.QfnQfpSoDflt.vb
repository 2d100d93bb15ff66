Imports LPCore
Imports LPCore.Initialize
Partial Module Init

#Region "  Init  (QFN, QFP)  "

    ''' <summary>
    ''' Rebuilds the QFN defaults from scratch as four lead variants, each marked IsDefault and
    ''' paired with an environment set chosen by its slot index.
    ''' </summary>
    Sub InitQFNDflt()
        Dim I As Integer

        ' The three header fields do not depend on proc, so they are set before the ReDim and are
        ' left untouched by it. Only the proc array is rebuilt below.
        DfltPref.Calc.QFN.Desc = Components.GetDescByCompType(CompType.QFN)
        ' Each family in this module reads from DfltSMLib and writes to DfltUsrLib. The read and
        ' write targets are separate fields, so changing one leaves the other as it is.
        DfltPref.Calc.QFN.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.QFN.WriteToLibraryName = DfltUsrLib
        ' ReDim takes the upper bound, so (3) gives four slots, 0 to 3. There is no Preserve, so
        ' earlier entries are discarded and a repeat call resets QFN to these values.
        ReDim DfltPref.Calc.QFN.proc(3)

        I = 0
        ' Descryption takes a LeadType member and Term takes a DatId member. Each slot pairs one
        ' of each, here _FNd with TermFNEd.
        DfltPref.Calc.QFN.proc(I).Descryption = LeadType._FNd
        DfltPref.Calc.QFN.proc(I).Term = DatId.TermFNEd
        ' IsDefault is True on every variant created in this module, across all five families.
        DfltPref.Calc.QFN.proc(I).Setting.IsDefault = True
        ' QFN, QFP and SO all share 0.05 fabrication tolerance, 0.05 assembly tolerance, 0.1
        ' corner radius and 0.05 rounding. SOFL uses finer values, and SMTConnector uses zero.
        DfltPref.Calc.QFN.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFN.proc(I).Setting.XYrnd = 0.05
        ' Every variant in this module starts with zero solder and paste offsets, paste method
        ' None and PasteMaskProcentage 100. Change them per block, because nothing here shares
        ' them.
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskProcentage = 100
        ' Slots 0 and 1 use RndRect for both the pad and the pin-1 shape. Slots 2 and 3 use Rect
        ' for both.
        DfltPref.Calc.QFN.proc(I).Setting.PadShape = PadShape.RndRect
        DfltPref.Calc.QFN.proc(I).Setting.Pin1Shape = PadShape.RndRect
        ' AutoTrimShape gets the literal 2 here. Slots 2 and 3 assign the enum member
        ' PadShape.Rect to the same field, so the number stored for those slots is whatever value
        ' that member has.
        DfltPref.Calc.QFN.proc(I).Setting.AutoTrimShape = 2
        ' CornerRad is a separate field from CornerRadius set above. CornerRadius carries the
        ' family value, while CornerRad is 0 in every variant in this module.
        DfltPref.Calc.QFN.proc(I).Setting.CornerRad = 0
        ' QFN variants use LndOnAsy.none, whereas QFP, SO, SOFL and SMTConnector use LndOnAsy.filled.
        DfltPref.Calc.QFN.proc(I).Setting.LandsOnAssembly = LndOnAsy.none
        ' iEnv starts at SMEnvironment.Nom for every variant set up in this module.
        DfltPref.Calc.QFN.proc(I).iEnv = SMEnvironment.Nom
        ' The environment set comes from QFNDefaults by slot index, not by lead type. With I = 0
        ' this fetches set 0 for _FNd, and moving this block to another slot would give it a
        ' different set.
        DfltPref.Calc.QFN.proc(I).Env = QFNDefaults.getDefaultEnvironments(I)

        I = I + 1
        DfltPref.Calc.QFN.proc(I).Descryption = LeadType._FNdpb
        DfltPref.Calc.QFN.proc(I).Term = DatId.TermFNPBd
        DfltPref.Calc.QFN.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFN.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFN.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFN.proc(I).Setting.PadShape = PadShape.RndRect
        DfltPref.Calc.QFN.proc(I).Setting.Pin1Shape = PadShape.RndRect
        DfltPref.Calc.QFN.proc(I).Setting.AutoTrimShape = 2
        DfltPref.Calc.QFN.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFN.proc(I).Setting.LandsOnAssembly = LndOnAsy.none
        DfltPref.Calc.QFN.proc(I).iEnv = SMEnvironment.Nom
        ' This is called with I = 1, so _FNdpb gets environment set 1 from QFNDefaults.
        DfltPref.Calc.QFN.proc(I).Env = QFNDefaults.getDefaultEnvironments(I)

        I = I + 1
        ' The third and fourth QFN variants switch from ROUND_SQUEARE to RECTANGULAR pads. The
        ' other values stay the same as in the first two.
        DfltPref.Calc.QFN.proc(I).Descryption = LeadType._FNr
        DfltPref.Calc.QFN.proc(I).Term = DatId.TermFNEr
        DfltPref.Calc.QFN.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFN.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFN.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFN.proc(I).Setting.PadShape = PadShape.Rect
        DfltPref.Calc.QFN.proc(I).Setting.Pin1Shape = PadShape.Rect
        ' For the rectangular variants, the pad shape, pin-1 shape and auto-trim shape all take
        ' PadShape.Rect.
        DfltPref.Calc.QFN.proc(I).Setting.AutoTrimShape = PadShape.Rect
        DfltPref.Calc.QFN.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFN.proc(I).Setting.LandsOnAssembly = LndOnAsy.none
        DfltPref.Calc.QFN.proc(I).iEnv = SMEnvironment.Nom
        DfltPref.Calc.QFN.proc(I).Env = QFNDefaults.getDefaultEnvironments(I)

        I = I + 1
        DfltPref.Calc.QFN.proc(I).Descryption = LeadType._FNrpb
        DfltPref.Calc.QFN.proc(I).Term = DatId.TermFNPBr
        DfltPref.Calc.QFN.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFN.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFN.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFN.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFN.proc(I).Setting.PadShape = PadShape.Rect
        DfltPref.Calc.QFN.proc(I).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.QFN.proc(I).Setting.AutoTrimShape = PadShape.Rect
        DfltPref.Calc.QFN.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFN.proc(I).Setting.LandsOnAssembly = LndOnAsy.none
        DfltPref.Calc.QFN.proc(I).iEnv = SMEnvironment.Nom
        DfltPref.Calc.QFN.proc(I).Env = QFNDefaults.getDefaultEnvironments(I)
    End Sub

    ''' <summary>
    ''' Rebuilds the QFP defaults as four variants: GW62, GW63, MGW62 and MGW63. Their settings
    ''' match InitSODflt value for value, so a change meant for both families must be made in both
    ''' methods.
    ''' </summary>
    Sub InitQFPDflt()
        Dim I As Integer

        ' CompType.QFP selects the description. A family built by copying this method would keep
        ' QFP's description unless the CompType here is changed along with the proc target.
        DfltPref.Calc.QFP.Desc = Components.GetDescByCompType(CompType.QFP)
        DfltPref.Calc.QFP.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.QFP.WriteToLibraryName = DfltUsrLib
        ' The upper bound is 3, giving four slots; without Preserve, earlier QFP entries are
        ' dropped.
        ReDim DfltPref.Calc.QFP.proc(3)

        ' Slots are set by assigning 0 to 3 directly rather than by incrementing. A block can
        ' therefore be moved without shifting the others' indexes, but every assigned number must
        ' stay at or below the bound of 3.
        I = 0
        ' Slots 0 and 1 use the GW lead types, GW62 and GW63, each paired with its same-named
        ' term.
        DfltPref.Calc.QFP.proc(I).Descryption = LeadType.GW62
        DfltPref.Calc.QFP.proc(I).Term = DatId.TermGW62
        DfltPref.Calc.QFP.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFP.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFP.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskProcentage = 100
        ' All four QFP slots use Round for both the pad and the pin-1 shape, unlike QFN's RndRect
        ' and Rect.
        DfltPref.Calc.QFP.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.QFP.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFP.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.QFP.proc(I).iEnv = SMEnvironment.Nom
        ' This fetches set 0 from QFPDefaults. QFP and SO fill the same slot layout but take their
        ' environments from different sources.
        DfltPref.Calc.QFP.proc(I).Env = QFPDefaults.getDefaultEnvironments(I)

        I = 1
        DfltPref.Calc.QFP.proc(I).Descryption = LeadType.GW63
        DfltPref.Calc.QFP.proc(I).Term = DatId.TermGW63
        DfltPref.Calc.QFP.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFP.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFP.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFP.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.QFP.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFP.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.QFP.proc(I).iEnv = SMEnvironment.Nom
        DfltPref.Calc.QFP.proc(I).Env = QFPDefaults.getDefaultEnvironments(I)

        I = 2
        ' Slot 2 holds MGW62, and its settings are the same as those of the GW variants.
        DfltPref.Calc.QFP.proc(I).Descryption = LeadType.MGW62
        ' The MGW variants take the OFRL terms rather than the GW terms used by slots 0 and 1.
        DfltPref.Calc.QFP.proc(I).Term = DatId.TermOFRL62
        DfltPref.Calc.QFP.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFP.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFP.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFP.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.QFP.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFP.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.QFP.proc(I).iEnv = SMEnvironment.Nom
        ' Slot 2 gets QFPDefaults set 2, following the same index pairing as the other slots.
        DfltPref.Calc.QFP.proc(I).Env = QFPDefaults.getDefaultEnvironments(I)

        ' I = 3 is the highest valid slot for the four-slot array. Assigning 4 here would raise
        ' IndexOutOfRangeException on the next line.
        I = 3
        DfltPref.Calc.QFP.proc(I).Descryption = LeadType.MGW63
        DfltPref.Calc.QFP.proc(I).Term = DatId.TermOFRL63
        DfltPref.Calc.QFP.proc(I).Setting.IsDefault = True
        DfltPref.Calc.QFP.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.QFP.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.QFP.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.QFP.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.QFP.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.QFP.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.QFP.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.QFP.proc(I).iEnv = SMEnvironment.Nom
        ' This is the last QFP slot, so QFPDefaults is asked for sets 0 through 3 in total across
        ' this method.
        DfltPref.Calc.QFP.proc(I).Env = QFPDefaults.getDefaultEnvironments(I)
    End Sub

#End Region

#Region "  Init SOFL  "

    ''' <summary>
    ''' Rebuilds the SOFL defaults as a single FL variant.
    ''' </summary>
    Sub InitSOFLDflt()
        Dim I As Integer

        ' SOFL takes its description from CompType.SO_FL.
        DfltPref.Calc.SOFL.Desc = Components.GetDescByCompType(CompType.SO_FL)
        DfltPref.Calc.SOFL.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.SOFL.WriteToLibraryName = DfltUsrLib
        ' An upper bound of 0 gives exactly one slot, so only index 0 is valid.
        ReDim DfltPref.Calc.SOFL.proc(0)

        I = 0
        ' The single variant pairs LeadType.FL with DatId.TermFL.
        DfltPref.Calc.SOFL.proc(I).Descryption = LeadType.FL
        DfltPref.Calc.SOFL.proc(I).Term = DatId.TermFL
        DfltPref.Calc.SOFL.proc(I).Setting.IsDefault = True
        ' The fabrication and assembly tolerances match QFN, QFP and SO at 0.05. The SOFL
        ' differences start with the next two fields.
        DfltPref.Calc.SOFL.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.SOFL.proc(I).Setting.AsyTol = 0.05
        ' SOFL uses a smaller corner radius (0.02) and rounding step (0.01) than QFN, QFP and SO,
        ' which use 0.1 and 0.05.
        DfltPref.Calc.SOFL.proc(I).Setting.CornerRadius = 0.02
        DfltPref.Calc.SOFL.proc(I).Setting.XYrnd = 0.01
        DfltPref.Calc.SOFL.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SOFL.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SOFL.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SOFL.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SOFL.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SOFL.proc(I).Setting.PasteMaskProcentage = 100
        ' PadShape is set to -1 rather than a PadStyleSMD member. Pin1Shape and AutoTrimShape are
        ' not assigned here, so they keep whatever the freshly ReDim'd element holds.
        DfltPref.Calc.SOFL.proc(I).Setting.PadShape = -1
        ' CornerRad stays 0 even though CornerRadius above is 0.02.
        DfltPref.Calc.SOFL.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SOFL.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SOFL.proc(I).iEnv = SMEnvironment.Nom
        ' SOFLDefaults is queried only for set 0, the one slot this method fills.
        DfltPref.Calc.SOFL.proc(I).Env = SOFLDefaults.getDefaultEnvironments(I)
    End Sub

#End Region

#Region "  Init SMC  "

    ''' <summary>
    ''' Rebuilds the SMT connector defaults as a single J-lead variant. It reads from the same
    ''' library fields as the other families.
    ''' </summary>
    Sub InitSMCDflt()
        Dim I As Integer

        ' CompType.SMTConnector selects the description stored in Desc.
        DfltPref.Calc.SMTConnector.Desc = Components.GetDescByCompType(CompType.SMTConnector)
        DfltPref.Calc.SMTConnector.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.SMTConnector.WriteToLibraryName = DfltUsrLib
        ' An upper bound of 0 gives exactly one slot, and any earlier connector entries are
        ' discarded.
        ReDim DfltPref.Calc.SMTConnector.proc(0)

        I = 0
        ' The connector variant pairs LeadType.J with DatId.TermJ.
        DfltPref.Calc.SMTConnector.proc(I).Descryption = LeadType.J
        DfltPref.Calc.SMTConnector.proc(I).Term = DatId.TermJ
        DfltPref.Calc.SMTConnector.proc(I).Setting.IsDefault = True
        ' Fabrication tolerance, assembly tolerance, corner radius and rounding all start at zero
        ' for connectors, unlike every other family here.
        DfltPref.Calc.SMTConnector.proc(I).Setting.FabricationTolerance = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.AsyTol = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.CornerRadius = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.XYrnd = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.PasteMaskProcentage = 100
        ' Connector pads and pin 1 use Rect, the same shape as the rectangular QFN variants.
        DfltPref.Calc.SMTConnector.proc(I).Setting.PadShape = PadShape.Rect
        DfltPref.Calc.SMTConnector.proc(I).Setting.Pin1Shape = PadShape.Rect
        ' AutoTrimShape is -1 for connectors, while QFP and SO use 1 and the round-square QFN
        ' variants use 2.
        DfltPref.Calc.SMTConnector.proc(I).Setting.AutoTrimShape = -1
        DfltPref.Calc.SMTConnector.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SMTConnector.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SMTConnector.proc(I).iEnv = SMEnvironment.Nom
        ' SMCDefaults supplies environment set 0 for the only slot.
        DfltPref.Calc.SMTConnector.proc(I).Env = SMCDefaults.getDefaultEnvironments(I)
    End Sub

#End Region

#Region "  Init SO  "

    ''' <summary>
    ''' Rebuilds the SO defaults as four variants with the same lead types, terms and settings as
    ''' InitQFPDflt. Only the environment source, SODefaults, differs.
    ''' </summary>
    Sub InitSODflt()
        Dim I As Integer

        ' CompType.SO selects the description. The rest of the header is set the same way as for
        ' the other families.
        DfltPref.Calc.SO.Desc = Components.GetDescByCompType(CompType.SO)
        DfltPref.Calc.SO.ReadFromLibraryName = DfltSMLib
        DfltPref.Calc.SO.WriteToLibraryName = DfltUsrLib
        ' The upper bound is 3, giving four slots; without Preserve, earlier SO entries are
        ' dropped.
        ReDim DfltPref.Calc.SO.proc(3)

        ' Slots are numbered explicitly, as in InitQFPDflt, so the blocks in the two methods line
        ' up slot for slot.
        I = 0
        ' Slot 0 pairs GW62 with TermGW62, as QFP slot 0 does.
        DfltPref.Calc.SO.proc(I).Descryption = LeadType.GW62
        DfltPref.Calc.SO.proc(I).Term = DatId.TermGW62
        DfltPref.Calc.SO.proc(I).Setting.IsDefault = True
        DfltPref.Calc.SO.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.SO.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.SO.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.SO.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.SO.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.SO.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SO.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SO.proc(I).iEnv = SMEnvironment.Nom
        ' Set 0 comes from SODefaults rather than QFPDefaults. This call is what gives SO its own
        ' environments while its settings mirror QFP.
        DfltPref.Calc.SO.proc(I).Env = SODefaults.getDefaultEnvironments(I)

        I = 1
        DfltPref.Calc.SO.proc(I).Descryption = LeadType.GW63
        DfltPref.Calc.SO.proc(I).Term = DatId.TermGW63
        DfltPref.Calc.SO.proc(I).Setting.IsDefault = True
        DfltPref.Calc.SO.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.SO.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.SO.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.SO.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.SO.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.SO.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SO.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SO.proc(I).iEnv = SMEnvironment.Nom
        DfltPref.Calc.SO.proc(I).Env = SODefaults.getDefaultEnvironments(I)

        I = 2
        ' MGW62 pairs with TermOFRL62, matching QFP slot 2.
        DfltPref.Calc.SO.proc(I).Descryption = LeadType.MGW62
        DfltPref.Calc.SO.proc(I).Term = DatId.TermOFRL62
        DfltPref.Calc.SO.proc(I).Setting.IsDefault = True
        DfltPref.Calc.SO.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.SO.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.SO.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.SO.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.SO.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.SO.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SO.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SO.proc(I).iEnv = SMEnvironment.Nom
        DfltPref.Calc.SO.proc(I).Env = SODefaults.getDefaultEnvironments(I)

        ' I = 3 fills the last of the four slots, so SO has no fifth variant.
        I = 3
        DfltPref.Calc.SO.proc(I).Descryption = LeadType.MGW63
        DfltPref.Calc.SO.proc(I).Term = DatId.TermOFRL63
        DfltPref.Calc.SO.proc(I).Setting.IsDefault = True
        DfltPref.Calc.SO.proc(I).Setting.FabricationTolerance = 0.05
        DfltPref.Calc.SO.proc(I).Setting.AsyTol = 0.05
        DfltPref.Calc.SO.proc(I).Setting.CornerRadius = 0.1
        DfltPref.Calc.SO.proc(I).Setting.XYrnd = 0.05
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.SolderMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskMethod = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskX = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskY = 0
        DfltPref.Calc.SO.proc(I).Setting.PasteMaskProcentage = 100
        DfltPref.Calc.SO.proc(I).Setting.PadShape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.Pin1Shape = PadShape.Round
        DfltPref.Calc.SO.proc(I).Setting.AutoTrimShape = 1
        DfltPref.Calc.SO.proc(I).Setting.CornerRad = 0
        DfltPref.Calc.SO.proc(I).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.SO.proc(I).iEnv = SMEnvironment.Nom
        ' SODefaults is asked for set 3, the last of the four sets this method reads.
        DfltPref.Calc.SO.proc(I).Env = SODefaults.getDefaultEnvironments(I)
    End Sub

#End Region

End Module
