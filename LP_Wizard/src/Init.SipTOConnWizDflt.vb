Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Init

    ''' <summary>
    ''' Fills the single-inline defaults as one PTH procedure with four fabrication levels. The test
    ''' point, TO-220, TO-cylinder, wire and connector routines use the same table layout. They
    ''' differ only in source library, Origin, pin 1 shape and a few Setting fields.
    ''' </summary>
    Private Sub InitSIPDflt()
        ' x is held at 0 and serves only as the index of the one procedure slot. Every proc(x)
        ' reference below addresses that entry, so giving x another value before the ReDim would
        ' change both the array size and the slot being filled.
        Dim x As Integer

        x = 0
        ' Desc is looked up by component type rather than written as a literal. Every routine in
        ' this module fills its Desc through the same GetDescByCompType call.
        DfltPref.Calc.SIP.Desc = Components.GetDescByCompType(CompType.SIP)
        ' Both library names are copied from the module values as they stand when this runs.
        ' Reassigning DfltPTHLib or DfltUsrLib afterwards does not change these two fields.
        DfltPref.Calc.SIP.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.SIP.WriteToLibraryName = DfltUsrLib

        ' ReDim without Preserve and with x = 0 leaves exactly one procedure, proc(0), and drops
        ' any earlier entries.
        ReDim DfltPref.Calc.SIP.proc(x)

        ' Descryption and Term pair the single procedure with LeadType.PTH and DatId.TermPTH.
        ' Every routine in this file uses that same pair.
        DfltPref.Calc.SIP.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.SIP.proc(x).Term = DatId.TermPTH

        ' Setting values are given once for the whole procedure, while the per-level values go
        ' into FabLvls further down. Setting.CYX here and the CYX of each level are separate
        ' fields.
        DfltPref.Calc.SIP.proc(x).Setting.IsDefault = True
        DfltPref.Calc.SIP.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.SIP.proc(x).Setting.SolderMaskX = 0.0#
        ' SIP, test point and wire use Origin.Centroid. TO-220 and the connector use Origin.Pin1,
        ' and the TO-cylinder routine assigns the plain number 0.
        DfltPref.Calc.SIP.proc(x).Setting.Origin = Origin.Centroid
        DfltPref.Calc.SIP.proc(x).Setting.PadShape = PadShape.Round
        ' Round pads with a rectangular pin 1 pad. Of the routines in this file, only SIP, TO-220,
        ' TO-cylinder and the connector assign Pin1Shape.
        DfltPref.Calc.SIP.proc(x).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.SIP.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.SIP.proc(x).Setting.CYX = 1.0#
        DfltPref.Calc.SIP.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        ' iFabLvl and the FabLvls bound must stay in step. With iFabLvl = 4 the ReDim gives an
        ' upper bound of 4 - 1 = 3, so the indices are 0 to 3. Adding a fifth block below without
        ' raising iFabLvl throws IndexOutOfRangeException.
        DfltPref.Calc.SIP.proc(x).iFabLvl = 4
        ReDim DfltPref.Calc.SIP.proc(x).FabLvls(DfltPref.Calc.SIP.proc(x).iFabLvl - 1)

        ' y goes up by one per block, so the block order is the level order. Level 0 has the
        ' largest HoleOvrLead and FabAllow (0.25, 0.6) and level 2 the smallest (0.15, 0.4). Level
        ' 3 repeats level 1. AnnRng 0.05 and ThrmlSpokePct 60 are the same at every level.
        Dim y As Integer = 0
        ' Index 0 has the widest allowances of the table: HoleOvrLead 0.25, FabAllow 0.6,
        ' ThrmlIDOvrHole 0.6, ThrmlODOvrID 0.4 and CYX 0.5.
        DfltPref.Calc.SIP.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.SIP.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.SIP.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.SIP.proc(x).FabLvls(y).CYX = 0.5

        ' Each y = y + 1 moves to the next slot. Dropping one makes the next block overwrite the
        ' level just written. An extra one pushes the last block past the upper bound of 3.
        y = y + 1
        DfltPref.Calc.SIP.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.SIP.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.SIP.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.SIP.proc(x).FabLvls(y).CYX = 0.25

        ' Index 2 is the tightest level. Every field except AnnRng and ThrmlSpokePct has its
        ' smallest value here, for example CYX 0.1 against 0.5 at index 0 and 0.25 at index 1.
        y = y + 1
        DfltPref.Calc.SIP.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.SIP.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.SIP.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.SIP.proc(x).FabLvls(y).CYX = 0.1

        ' The index 3 block holds the index 1 numbers field for field. A change meant for both
        ' levels has to be typed into both blocks.
        y = y + 1
        DfltPref.Calc.SIP.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.SIP.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.SIP.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.SIP.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.SIP.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Same four-level table as SIP, read from DfltPTHLib.
    ''' </summary>
    Private Sub InitTPDflt()
        ' As in the SIP routine, x stays 0 and selects the only procedure slot.
        Dim x As Integer

        x = 0
        ' The description uses CompType.TestPt. The library pair follows the SIP routine: it reads
        ' from DfltPTHLib and writes to DfltUsrLib.
        DfltPref.Calc.TestPt.Desc = Components.GetDescByCompType(CompType.TestPt)
        DfltPref.Calc.TestPt.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.TestPt.WriteToLibraryName = DfltUsrLib

        ' ReDim without Preserve drops any test point procedures left from an earlier call and
        ' leaves proc(0) only.
        ReDim DfltPref.Calc.TestPt.proc(x)

        DfltPref.Calc.TestPt.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.TestPt.proc(x).Term = DatId.TermPTH

        ' Unlike SIP, this block sets no Pin1Shape and no Setting.CYX. Those keep whatever the
        ' newly created proc(0) holds.
        DfltPref.Calc.TestPt.proc(x).Setting.IsDefault = True
        DfltPref.Calc.TestPt.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.TestPt.proc(x).Setting.SolderMaskX = 0.0#
        DfltPref.Calc.TestPt.proc(x).Setting.Origin = Origin.Centroid
        DfltPref.Calc.TestPt.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.TestPt.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.TestPt.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.TestPt.proc(x).iFabLvl = 4
        ' Bound is iFabLvl - 1 = 3; the four blocks below fill indices 0 to 3 in order.
        ReDim DfltPref.Calc.TestPt.proc(x).FabLvls(DfltPref.Calc.TestPt.proc(x).iFabLvl - 1)

        Dim y As Integer = 0
        ' The four level blocks here match the SIP routine and InitAxialDflt number for number. A
        ' change to the shared table has to be repeated in each of these routines.
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).CYX = 0.5

        y = y + 1
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).CYX = 0.25

        y = y + 1
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).CYX = 0.1

        ' This block writes index 3, which equals iFabLvl - 1 and is the last slot the ReDim
        ' allows. It repeats the index 1 values.
        y = y + 1
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.TestPt.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Same four-level table as SIP.
    ''' </summary>
    Private Sub InitTh_TO220Dflt()
        ' x is fixed at 0, the single procedure index, as in the other routines of this file.
        Dim x As Integer

        x = 0
        ' Desc is looked up with CompType.OSC, the same type the TO-cylinder routine passes.
        DfltPref.Calc.Th_TO220.Desc = Components.GetDescByCompType(CompType.OSC)
        DfltPref.Calc.Th_TO220.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.Th_TO220.WriteToLibraryName = DfltUsrLib

        ' A fresh one-entry proc array replaces whatever Th_TO220 held before.
        ReDim DfltPref.Calc.Th_TO220.proc(x)

        DfltPref.Calc.Th_TO220.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.Th_TO220.proc(x).Term = DatId.TermPTH

        DfltPref.Calc.Th_TO220.proc(x).Setting.IsDefault = True
        DfltPref.Calc.Th_TO220.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.Th_TO220.proc(x).Setting.SolderMaskX = 0.0#
        ' Origin is _2nd here and for the connector; SIP, test point and wire use _1st.
        DfltPref.Calc.Th_TO220.proc(x).Setting.Origin = Origin.Pin1
        DfltPref.Calc.Th_TO220.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.Th_TO220.proc(x).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.Th_TO220.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.Th_TO220.proc(x).Setting.CYX = 1.0#
        DfltPref.Calc.Th_TO220.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.Th_TO220.proc(x).iFabLvl = 4
        ' Bound is iFabLvl - 1 = 3; keep it matched to the number of blocks below.
        ReDim DfltPref.Calc.Th_TO220.proc(x).FabLvls(DfltPref.Calc.Th_TO220.proc(x).iFabLvl - 1)

        Dim y As Integer = 0
        ' The levels follow the SIP table. HoleOvrLead, for example, runs 0.25, 0.2, 0.15, 0.2
        ' across indices 0 to 3.
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).CYX = 0.5

        y = y + 1
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).CYX = 0.25

        y = y + 1
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).CYX = 0.1

        ' Index 3 is the last level and copies index 1.
        y = y + 1
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TO220.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Same four-level table as SIP.
    ''' </summary>
    Private Sub InitTh_TOCylDflt()
        ' x stays 0 and indexes the one TO-cylinder procedure.
        Dim x As Integer

        x = 0
        ' The description uses CompType.OSC, as the TO-220 routine does.
        DfltPref.Calc.Th_TOCyl.Desc = Components.GetDescByCompType(CompType.OSC)
        DfltPref.Calc.Th_TOCyl.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.Th_TOCyl.WriteToLibraryName = DfltUsrLib

        ' ReDim without Preserve resets Th_TOCyl to a single entry each time this runs.
        ReDim DfltPref.Calc.Th_TOCyl.proc(x)

        DfltPref.Calc.Th_TOCyl.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.Th_TOCyl.proc(x).Term = DatId.TermPTH

        DfltPref.Calc.Th_TOCyl.proc(x).Setting.IsDefault = True
        ' This is the only routine in this file that sets CornerRadius as well as CornerRad. The
        ' two fields are assigned independently, 0.001 and 0 here.
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.CornerRadius = 0.001
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.SolderMaskX = 0.0#
        ' Origin gets the plain number 0 here, while the other routines in this file assign named
        ' Origin members.
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.Origin = 0
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.CYX = 1.0#
        DfltPref.Calc.Th_TOCyl.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        DfltPref.Calc.Th_TOCyl.proc(x).iFabLvl = 4
        ' Bound is iFabLvl - 1 = 3; keep it matched to the number of blocks below.
        ReDim DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(DfltPref.Calc.Th_TOCyl.proc(x).iFabLvl - 1)

        Dim y As Integer = 0
        ' The level values are the same four-level table as SIP: CYX goes 0.5, 0.25, 0.1, 0.25
        ' across indices 0 to 3.
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).CYX = 0.5

        y = y + 1
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).CYX = 0.25

        y = y + 1
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).CYX = 0.1

        ' Index 3 is the final slot and repeats the index 1 numbers.
        y = y + 1
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Th_TOCyl.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Same four-level table as SIP, read from DfltPTHLib.
    ''' </summary>
    Private Sub InitWireDflt()
        ' x is 0 throughout and indexes the one wire procedure.
        Dim x As Integer

        x = 0
        ' The description uses CompType.Wire, and the wire reads from the through-hole library
        ' like SIP.
        DfltPref.Calc.Wire.Desc = Components.GetDescByCompType(CompType.Wire)
        DfltPref.Calc.Wire.ReadFromLibraryName = DfltPTHLib
        DfltPref.Calc.Wire.WriteToLibraryName = DfltUsrLib

        ' This leaves a single entry, proc(0), and drops any earlier wire procedures.
        ReDim DfltPref.Calc.Wire.proc(x)

        DfltPref.Calc.Wire.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.Wire.proc(x).Term = DatId.TermPTH

        ' As with the test point, this block sets no Pin1Shape and no Setting.CYX, so those keep
        ' whatever the new proc(0) holds.
        DfltPref.Calc.Wire.proc(x).Setting.IsDefault = True
        DfltPref.Calc.Wire.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.Wire.proc(x).Setting.SolderMaskX = 0.0#
        ' The wire uses Origin.Centroid, as SIP and the test point do.
        DfltPref.Calc.Wire.proc(x).Setting.Origin = Origin.Centroid
        DfltPref.Calc.Wire.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.Wire.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.Wire.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.Wire.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        ' Four fabrication levels are declared. The ReDim below sizes FabLvls from this count.
        DfltPref.Calc.Wire.proc(x).iFabLvl = 4
        ' Bound is iFabLvl - 1 = 3; keep it matched to the number of blocks below.
        ReDim DfltPref.Calc.Wire.proc(x).FabLvls(DfltPref.Calc.Wire.proc(x).iFabLvl - 1)

        Dim y As Integer = 0
        ' The level blocks match the SIP table exactly, so index 0 again carries the widest
        ' values.
        DfltPref.Calc.Wire.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Wire.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.Wire.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Wire.proc(x).FabLvls(y).CYX = 0.5

        y = y + 1
        DfltPref.Calc.Wire.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Wire.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Wire.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Wire.proc(x).FabLvls(y).CYX = 0.25

        y = y + 1
        DfltPref.Calc.Wire.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Wire.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.Wire.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Wire.proc(x).FabLvls(y).CYX = 0.1

        ' The last block fills index 3 with the index 1 values.
        y = y + 1
        DfltPref.Calc.Wire.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.Wire.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.Wire.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.Wire.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.Wire.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Same four-level table as SIP. This is the only block that reads from the connector library.
    ''' </summary>
    Private Sub InitConnDflt()
        ' x stays 0 and selects the one connector procedure.
        Dim x As Integer

        x = 0
        ' The description uses CompType.PTHConnector.
        DfltPref.Calc.PTHConnector.Desc = Components.GetDescByCompType(CompType.PTHConnector)
        ' Reads from DfltConLib instead of DfltPTHLib. It still writes to DfltUsrLib like every
        ' other block.
        DfltPref.Calc.PTHConnector.ReadFromLibraryName = DfltConLib
        DfltPref.Calc.PTHConnector.WriteToLibraryName = DfltUsrLib

        ' ReDim without Preserve leaves just proc(0) for the connector.
        ReDim DfltPref.Calc.PTHConnector.proc(x)

        DfltPref.Calc.PTHConnector.proc(x).Descryption = LeadType.PTH
        DfltPref.Calc.PTHConnector.proc(x).Term = DatId.TermPTH

        DfltPref.Calc.PTHConnector.proc(x).Setting.IsDefault = True
        DfltPref.Calc.PTHConnector.proc(x).Setting.XYrnd = 0.05
        DfltPref.Calc.PTHConnector.proc(x).Setting.SolderMaskX = 0.0#
        ' Only the connector block also sets SolderMaskY.
        DfltPref.Calc.PTHConnector.proc(x).Setting.SolderMaskY = 0.0#
        ' The connector shares Origin.Pin1 with the TO-220 routine.
        DfltPref.Calc.PTHConnector.proc(x).Setting.Origin = Origin.Pin1
        DfltPref.Calc.PTHConnector.proc(x).Setting.PadShape = PadShape.Round
        DfltPref.Calc.PTHConnector.proc(x).Setting.Pin1Shape = PadShape.Rect
        DfltPref.Calc.PTHConnector.proc(x).Setting.CornerRad = 0.0#
        DfltPref.Calc.PTHConnector.proc(x).Setting.CYX = 1.0#
        DfltPref.Calc.PTHConnector.proc(x).Setting.LandsOnAssembly = LndOnAsy.filled
        ' iFabLvl 4 gives FabLvls indices 0 to 3 through the ReDim that follows.
        DfltPref.Calc.PTHConnector.proc(x).iFabLvl = 4
        ' Bound is iFabLvl - 1 = 3; keep it matched to the number of blocks below.
        ReDim DfltPref.Calc.PTHConnector.proc(x).FabLvls(DfltPref.Calc.PTHConnector.proc(x).iFabLvl - 1)

        Dim y As Integer = 0
        ' The level values are identical to the SIP table, from HoleOvrLead 0.25 at index 0 to 0.2
        ' at index 3.
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).HoleOvrLead = 0.25
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).FabAllow = 0.6
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.6
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlODOvrID = 0.4
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).CYX = 0.5

        y = y + 1
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).CYX = 0.25

        y = y + 1
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).HoleOvrLead = 0.15
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).FabAllow = 0.4
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.3
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlODOvrID = 0.2
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).CYX = 0.1

        ' Index 3 is the upper bound and repeats index 1.
        y = y + 1
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).AnnRng = 0.05
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).HoleOvrLead = 0.2
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).FabAllow = 0.5
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlIDOvrHole = 0.4
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlODOvrID = 0.3
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).ThrmlSpokePct = 60
        DfltPref.Calc.PTHConnector.proc(x).FabLvls(y).CYX = 0.25
    End Sub

    ''' <summary>
    ''' Sets the general wizard fields first and then the per-format export defaults. Because
    ''' plbName is copied from DfltUsrLib, this must run after DfltUsrLib holds its final name.
    ''' </summary>
    Private Sub InitWizDflt()
        ' The general wizard flags are set first. WrtPlb is on, eMail is off and CheckoutAll is
        ' on, and CadType is copied from strNone.
        DfltPref.Wzrd.WrtPlb = True
        DfltPref.Wzrd.eMail = False
        DfltPref.Wzrd.CadType = strNone
        ' The export library name starts the same as the WriteToLibraryName of every calculation
        ' block. Changing one later does not change the other.
        DfltPref.Wzrd.plbName = DfltUsrLib
        DfltPref.Wzrd.CheckoutAll = True

        ' The export routines run in a fixed sequence after the general fields, so any of them
        ' sees plbName and CadType already assigned above.
        InitAllegroDflt()
        InitBoarstationDflt()
        InitExpeditionDflt()
        InitOrcadPCBDflt()
        InitPadsDflt()
        InitPadsAsciiDflt()
        InitXcamDflt()
    End Sub

End Module
