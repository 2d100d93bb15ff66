' Fills the shared DfltPref.Calc default records for six through-hole families: DIP, DIPS, MTG,
' ThOSC, PGA and Radial. Each routine follows the same steps. It takes a description from
' Components.GetDescByCompType, reads from DfltPTHLib and writes to DfltUsrLib, then builds a
' single proc element at index 0 holding a PTH terminal, pad settings and a four-entry FabLvls
' table. Because each ReDim runs without Preserve, a call replaces any earlier proc or FabLvls
' arrays for that family rather than merging with them. MTG differs from the other five: it has
' round pads, XYrnd 0.1, and no HoleOvrLead, Pin1Shape, CornerRad or Setting.CYX.
Partial Module Init


    'DIP Default Values
    '******************************************************
    Private Sub InitDIPDflt()
        ' i never changes from 0, so ReDim proc(i) below makes a one-element array and DIP gets
        ' exactly one terminal-type record, at index 0.
        Dim i As Integer = 0

        ' The description is looked up by CompType.DIP, so the text stored here follows whatever
        ' the Components table returns for that type rather than a literal kept in this file.
        DfltPref.Calc.DIP.Desc = Components.GetDescByCompType(CompType.DIP)
        DfltPref.Calc.DIP.ReadFromLibraryName = DfltPTHLib '<---- Now read from the main library since we turned off the DIP library
        ' Reading and writing use separate libraries: lookups go to DfltPTHLib while new parts are
        ' written to DfltUsrLib.
        DfltPref.Calc.DIP.WriteToLibraryName = DfltUsrLib

        'DIP Terminal Type
        '-----------------
        ReDim DfltPref.Calc.DIP.proc(i)
        ' The ReDim just above has no Preserve, so this element is brand new and any proc data set
        ' before this call is lost. Fields not assigned in this block keep the new element's
        ' initial values.
        DfltPref.Calc.DIP.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.DIP.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.DIP.proc(i).Setting.IsDefault = True
        DfltPref.Calc.DIP.proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.DIP.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.DIP.proc(i).Setting.Origin = -1
        DfltPref.Calc.DIP.proc(i).Setting.PadShape = PadShape.Oblong
        ' Pin 1 gets Rect while the other pads use Oblong, so the first pin's pad shape differs
        ' from the rest.
        DfltPref.Calc.DIP.proc(i).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.DIP.proc(i).Setting.CornerRad = 0
        DfltPref.Calc.DIP.proc(i).Setting.CYX = 1
        DfltPref.Calc.DIP.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled

        ' iFabLvl is set to 4 in all six routines in this module, before the FabLvls table is
        ' built.
        DfltPref.Calc.DIP.proc(i).iFabLvl = 4
        ' Upper bound 3 gives four entries, indexes 0 through 3. cFab is raised three times below
        ' and ends at 3; one more increment followed by an assignment would throw
        ' IndexOutOfRangeException.
        ReDim DfltPref.Calc.DIP.proc(i).FabLvls(3)
        Dim cFab As Integer = 0

        ' Entry 0 holds the largest values in the table: HoleOvrLead 0.25, FabAllow 0.6,
        ' ThrmlIDOvrHole 0.6, ThrmlODOvrID 0.4, CYX 0.5. AnnRng 0.05 and ThrmlSpokePct 60 are the
        ' same in all four entries.
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).HoleOvrLead = 0.25
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).FabAllow = 0.6
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).CYX = 0.5

        ' cFab is raised before each block, so every block writes a fresh entry. Entry 1 steps
        ' each varying value down from entry 0, for example HoleOvrLead 0.25 to 0.2 and CYX 0.5 to
        ' 0.25.
        cFab = cFab + 1
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).CYX = 0.25

        ' Entry 2 has the smallest values: HoleOvrLead 0.15, FabAllow 0.4, ThrmlIDOvrHole 0.3,
        ' ThrmlODOvrID 0.2, CYX 0.1.
        cFab = cFab + 1
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).HoleOvrLead = 0.15
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).CYX = 0.1

        ' Entry 3 repeats entry 1 value for value. Editing only one of the two leaves them
        ' different.
        cFab = cFab + 1
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIP.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub

    'DIP Short Default Values
    '******************************************************
    Private Sub InitDIPSDflt()
        ' This routine mirrors InitDIPDflt but writes DfltPref.Calc.DIPS and looks up
        ' CompType.DIPS. The numbers are duplicated rather than shared, so changing one routine
        ' does not change the other.
        Dim i As Integer = 0

        DfltPref.Calc.DIPS.Desc = Components.GetDescByCompType(CompType.DIPS)
        DfltPref.Calc.DIPS.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.DIPS.WriteToLibraryName = DfltUsrLib

        'DIP Terminal Type
        '-----------------
        ReDim DfltPref.Calc.DIPS.proc(i)
        ' The same PTH terminal and pad settings as DIP: Oblong pads with a Rect pin 1, XYrnd
        ' 0.05, zero solder-mask and corner values, and Setting.CYX 1.
        DfltPref.Calc.DIPS.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.DIPS.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.DIPS.proc(i).Setting.IsDefault = True
        DfltPref.Calc.DIPS.proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.DIPS.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.DIPS.proc(i).Setting.Origin = -1
        DfltPref.Calc.DIPS.proc(i).Setting.PadShape = PadShape.Oblong
        DfltPref.Calc.DIPS.proc(i).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.DIPS.proc(i).Setting.CornerRad = 0
        DfltPref.Calc.DIPS.proc(i).Setting.CYX = 1
        DfltPref.Calc.DIPS.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled

        ' As in the other routines, iFabLvl is 4 and FabLvls gets upper bound 3, giving the four
        ' entries filled below.
        DfltPref.Calc.DIPS.proc(i).iFabLvl = 4
        ReDim DfltPref.Calc.DIPS.proc(i).FabLvls(3)
        Dim cFab As Integer = 0
        ' Entries 0 to 2 step down in the same way as DIP's: HoleOvrLead 0.25, 0.2, 0.15 and CYX
        ' 0.5, 0.25, 0.1.
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).HoleOvrLead = 0.25
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).FabAllow = 0.6
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).CYX = 0.5

        cFab = cFab + 1
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).CYX = 0.25

        cFab = cFab + 1
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).HoleOvrLead = 0.15
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).CYX = 0.1

        ' Entry 3 again copies entry 1: HoleOvrLead 0.2, FabAllow 0.5, CYX 0.25.
        cFab = cFab + 1
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.DIPS.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub

    'Mtg Default Values
    '******************************************************
    Private Sub InitMtgDflt()
        ' This routine builds the mounting-hole record in DfltPref.Calc.MTG, again with a single
        ' proc element at index 0.
        Dim i As Integer = 0

        DfltPref.Calc.MTG.Desc = Components.GetDescByCompType(CompType.MTG)
        DfltPref.Calc.MTG.ReadFromLibraryName = DfltPTHLib '<---- Now using XCAM Config (main) library
        ' Only the read library has changed for this family; new MTG parts still go to DfltUsrLib,
        ' as in the other routines.
        DfltPref.Calc.MTG.WriteToLibraryName = DfltUsrLib

        'Term Type
        '-----------------
        ReDim DfltPref.Calc.MTG.proc(i)
        DfltPref.Calc.MTG.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.MTG.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.MTG.proc(i).Setting.IsDefault = True
        ' XYrnd is 0.1 here, twice the 0.05 used by the other five routines.
        DfltPref.Calc.MTG.proc(i).Setting.XYrnd = 0.1
        DfltPref.Calc.MTG.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.MTG.proc(i).Setting.Origin = -1
        ' The pad is Round, and Pin1Shape, CornerRad and Setting.CYX are never assigned. Because
        ' proc was just re-dimensioned, those fields keep the new element's initial values.
        DfltPref.Calc.MTG.proc(i).Setting.PadShape = PadShape.Round
        DfltPref.Calc.MTG.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled

        DfltPref.Calc.MTG.proc(i).iFabLvl = 4
        ReDim DfltPref.Calc.MTG.proc(i).FabLvls(3)
        Dim cFab As Integer = 0
        ' HoleOvrLead is never assigned in any of MTG's four entries. The remaining fields step
        ' down as in DIP: FabAllow 0.6, 0.5, 0.4 and CYX 0.5, 0.25, 0.1.
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).FabAllow = 0.6  '<---- Added Fab Allow in here (not used by old Mtg Blocks but should be)
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).CYX = 0.5


        ' Entry 1 keeps AnnRng 0.05 and ThrmlSpokePct 60, like every entry here, and lowers the
        ' thermal values to 0.4 and 0.3.
        cFab = cFab + 1
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).CYX = 0.25

        cFab = cFab + 1
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).CYX = 0.1

        ' Entry 3 copies entry 1's values, matching the pattern of the other families.
        cFab = cFab + 1
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.MTG.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub

    'OSC Default Values
    '******************************************************
    Private Sub InitThOSCDflt()

        ' The record is stored under DfltPref.Calc.ThOSC, while its description is looked up with
        ' CompType.OSC, so the field name and the enum name differ.
        Dim i As Integer = 0

        ' ***OSC is not treated as a 2xN array***
        DfltPref.Calc.ThOSC.Desc = Components.GetDescByCompType(CompType.OSC)
        DfltPref.Calc.ThOSC.ReadFromLibraryName = DfltPTHLib
        ' The library names are the same pair used by every routine in this module.
        DfltPref.Calc.ThOSC.WriteToLibraryName = DfltUsrLib

        'OSC Terminal Type
        '-----------------
        ReDim DfltPref.Calc.ThOSC.proc(i)
        ' The terminal and pad settings are the same as DIP's, value for value, even though this
        ' record is kept separate from the 2xN families.
        DfltPref.Calc.ThOSC.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.ThOSC.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.ThOSC.proc(i).Setting.IsDefault = True
        DfltPref.Calc.ThOSC.proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.ThOSC.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.ThOSC.proc(i).Setting.Origin = -1
        DfltPref.Calc.ThOSC.proc(i).Setting.PadShape = PadShape.Oblong
        DfltPref.Calc.ThOSC.proc(i).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.ThOSC.proc(i).Setting.CornerRad = 0
        DfltPref.Calc.ThOSC.proc(i).Setting.CYX = 1
        DfltPref.Calc.ThOSC.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled

        ' iFabLvl is 4 and the table has four entries (upper bound 3), the same shape as the other
        ' families.
        DfltPref.Calc.ThOSC.proc(i).iFabLvl = 4
        ReDim DfltPref.Calc.ThOSC.proc(i).FabLvls(3)
        Dim cFab As Integer = 0

        ' Entry 0 uses the largest values; entries 1 and 2 step down to HoleOvrLead 0.2 and then
        ' 0.15.
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).HoleOvrLead = 0.25
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).FabAllow = 0.6
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).CYX = 0.5

        cFab = cFab + 1
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).CYX = 0.25

        cFab = cFab + 1
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).HoleOvrLead = 0.15
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).CYX = 0.1

        ' Entry 3 duplicates entry 1, as in every other table in this module.
        cFab = cFab + 1
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.ThOSC.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub


    'PGA Default Values
    '******************************************************
    Private Sub InitPGADflt()
        ' This routine fills DfltPref.Calc.PGA with one PTH terminal record and the same settings
        ' as DIP.
        Dim i As Integer = 0

        DfltPref.Calc.PGA.Desc = Components.GetDescByCompType(CompType.PGA)
        DfltPref.Calc.PGA.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.PGA.WriteToLibraryName = DfltUsrLib

        'PGA Terminal Type
        '-----------------
        ReDim DfltPref.Calc.PGA.proc(i)
        DfltPref.Calc.PGA.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.PGA.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.PGA.proc(i).Setting.IsDefault = True
        DfltPref.Calc.PGA.proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.PGA.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.PGA.proc(i).Setting.Origin = -1
        ' PGA also uses Oblong pads with a Rect pin 1, so these Setting values match the DIP
        ' routine exactly.
        DfltPref.Calc.PGA.proc(i).Setting.PadShape = PadShape.Oblong
        DfltPref.Calc.PGA.proc(i).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.PGA.proc(i).Setting.CornerRad = 0
        DfltPref.Calc.PGA.proc(i).Setting.CYX = 1
        DfltPref.Calc.PGA.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled


        ' The four-entry table (indexes 0 to 3) is filled below, one block per cFab value.
        DfltPref.Calc.PGA.proc(i).iFabLvl = 4
        ReDim DfltPref.Calc.PGA.proc(i).FabLvls(3)
        Dim cFab As Integer = 0

        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).HoleOvrLead = 0.25
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).FabAllow = 0.6
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).CYX = 0.5

        cFab = cFab + 1
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).CYX = 0.25

        ' Entry 2 is the smallest level: HoleOvrLead 0.15, FabAllow 0.4, CYX 0.1.
        cFab = cFab + 1
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).HoleOvrLead = 0.15
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).CYX = 0.1

        ' Entry 3 matches entry 1. Changing one without the other makes them diverge.
        cFab = cFab + 1
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.PGA.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub

    'Radial Default Values
    '******************************************************
    Private Sub InitRadialDflt()
        ' This routine fills DfltPref.Calc.Radial in the same way as InitPGADflt. It is the last
        ' routine here, and each one stands alone, so the order in which callers run them does not
        ' change the values written.
        Dim i As Integer = 0

        ' The description comes from CompType.Radial and is stored in the Radial record's Desc.
        DfltPref.Calc.Radial.Desc = Components.GetDescByCompType(CompType.Radial)
        DfltPref.Calc.Radial.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.Radial.WriteToLibraryName = DfltUsrLib

        'Radial Terminal Type
        '-----------------
        ReDim DfltPref.Calc.Radial.proc(i)
        DfltPref.Calc.Radial.proc(i).Descryption = LeadType.PTH
        DfltPref.Calc.Radial.proc(i).Term = Dat.DatId.TermPTH
        DfltPref.Calc.Radial.proc(i).Setting.IsDefault = True
        DfltPref.Calc.Radial.proc(i).Setting.XYrnd = 0.05
        DfltPref.Calc.Radial.proc(i).Setting.SolderMaskX = 0
        DfltPref.Calc.Radial.proc(i).Setting.Origin = -1
        ' Radial uses the same Oblong pad with a Rect pin 1 and Setting.CYX 1 as the other non-MTG
        ' families.
        DfltPref.Calc.Radial.proc(i).Setting.PadShape = PadShape.Oblong
        DfltPref.Calc.Radial.proc(i).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.Radial.proc(i).Setting.CornerRad = 0
        DfltPref.Calc.Radial.proc(i).Setting.CYX = 1
        DfltPref.Calc.Radial.proc(i).Setting.LandsOnAssembly = LndOnAsy.filled


        ' iFabLvl is 4 and FabLvls gets upper bound 3, giving four entries, as in every routine
        ' here.
        DfltPref.Calc.Radial.proc(i).iFabLvl = 4
        ReDim DfltPref.Calc.Radial.proc(i).FabLvls(3)
        Dim cFab As Integer = 0

        ' Entries 0 to 2 step FabAllow 0.6, 0.5, 0.4 and ThrmlODOvrID 0.4, 0.3, 0.2, while AnnRng
        ' stays at 0.05.
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).HoleOvrLead = 0.25
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).FabAllow = 0.6
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.4
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).CYX = 0.5

        cFab = cFab + 1
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).CYX = 0.25

        cFab = cFab + 1
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).HoleOvrLead = 0.15
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).FabAllow = 0.4
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.2
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).CYX = 0.1

        ' The final entry copies entry 1 and leaves cFab at 3, the array's upper bound.
        cFab = cFab + 1
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).AnnRng = 0.05
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).HoleOvrLead = 0.2
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).FabAllow = 0.5
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlODOvrID = 0.3
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).ThrmlSpokePct = 60
        DfltPref.Calc.Radial.proc(i).FabLvls(cFab).CYX = 0.25

    End Sub

End Module
