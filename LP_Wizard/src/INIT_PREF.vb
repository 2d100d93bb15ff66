' Fills the shared DfltPref.Wzrd.CadTool structure with default settings for four CAD tool
' entries: Allegro, BoardStation, Expedition and Orcad_PCB. Each Private Sub writes one tool's
' numeric identifiers and labels, its display name from the project resources, and its per-version
' unit and shape capability flags; some also write a layer name table. Arrays are reallocated with
' ReDim and no Preserve, so any earlier contents are discarded. The Allegro and Orcad_PCB routines
' fill two parallel arrays, AllegroVersions and Versions, through one running counter, then copy
' the name of the last filled slot into Ver as the default version. The routines write disjoint
' fields, so their results do not depend on the order they run in.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports PrilaRo
Imports XCAMCNV.RBCNV

Partial Module Init

    ''' <summary>
    ''' Resets the CadTool.Allegro entry to its defaults. It fills eleven version entries that all
    ''' report every unit and both shape kinds, and leaves the newest one, 16.5, selected in Ver.
    ''' </summary>
    Private Sub InitAllegroDflt()

        ' Running index shared by AllegroVersions and Versions; after the last block it holds 10,
        ' the top index of both arrays.
        Dim versionnum As Integer

        ' Two parallel groups, Lp and Mp, each get a numeric ID, a text label and a CheckOut flag;
        ' both CheckOut flags start False.
        DfltPref.Wzrd.CadTool.Allegro.LpID = 101114
        DfltPref.Wzrd.CadTool.Allegro.LpLabel = "lpeallegro"
        DfltPref.Wzrd.CadTool.Allegro.LpCheckOut = False
        DfltPref.Wzrd.CadTool.Allegro.MpID = 101129
        DfltPref.Wzrd.CadTool.Allegro.MpLabel = "mpeallegro"
        DfltPref.Wzrd.CadTool.Allegro.MpCheckOut = False
        ' The name is taken from My.Resources rather than a literal, so the shown text follows the
        ' resource file.
        DfltPref.Wzrd.CadTool.Allegro.Name = My.Resources.Allegro
        DfltPref.Wzrd.CadTool.Allegro.AutoRn = True
        DfltPref.Wzrd.CadTool.Allegro.FileCase = True
        DfltPref.Wzrd.CadTool.Allegro.NoGraph = False
        ' nullstring means no script directory is chosen by default.
        DfltPref.Wzrd.CadTool.Allegro.ScrptDir = nullstring
        ' ReDim with bound 7 creates eight slots, 0 through 7. Only slots 1 through 7 are assigned
        ' below, so slot 0 keeps its default of Nothing.
        ReDim DfltPref.Wzrd.CadTool.Allegro.LyrNames(7)
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(1) = "SOLDERMASK_TOP"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(2) = "SOLDERMASK_BOTTOM"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(3) = "PASTEMASK_TOP"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(4) = "SILKSCREEN_TOP"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(5) = "ASSEMBLY_TOP"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(6) = "PLACE_BOUND_TOP"
        DfltPref.Wzrd.CadTool.Allegro.LyrNames(7) = "DISPLAY_TOP"

        ' Bound 10 gives eleven slots, 0 through 10, matching the eleven version blocks exactly.
        ' To add a version, raise both bounds together; otherwise the extra assignment throws
        ' IndexOutOfRangeException.
        ReDim DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(10)
        ReDim DfltPref.Wzrd.CadTool.Allegro.Versions(10)

        ' The counter starts at 0, so the first block fills slot 0 of both arrays.
        versionnum = 0
        ' Each block stores an AllegroVersion enum value and a Versions record at the same index.
        ' The index is what ties a display Name to its enum value.
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_0
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.0"
        ' Every Allegro block sets all four unit flags and both shape flags to True. The blocks
        ' differ only in the enum value and the Name.
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        ' The counter is incremented before each later block, so block n writes slot n and no slot
        ' is skipped or written twice.
        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_1
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.1"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_2
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.2"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_5
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.5"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        ' 15.51 falls between 15.5 and 15.7, keeping the list in ascending numeric order, so the
        ' last slot holds the highest version.
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_51
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.51"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro15_7
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "15.7"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro16_0
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "16.0"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro16_01
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "16.01"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro16_2
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "16.2"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro16_3
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "16.3"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        ' This eleventh block writes slot 10, the last slot allocated above.
        DfltPref.Wzrd.CadTool.Allegro.AllegroVersions(versionnum) = AllegroVersion.Allegro16_5
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name = "16.5"
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).CanDoShape.DRect = True

        ' versionnum is 10 here, so Ver becomes "16.5". Adding, removing or reordering blocks
        ' changes which version is the default.
        DfltPref.Wzrd.CadTool.Allegro.Ver = DfltPref.Wzrd.CadTool.Allegro.Versions(versionnum).Name

    End Sub

    ''' <summary>
    ''' Resets the CadTool.BoardStation entry. It has a single capability record that allows only
    ''' millimetres and neither extra shape kind, plus a nine-entry layer table.
    ''' </summary>
    Private Sub InitBoarstationDflt()

        Dim versionnum As Integer

        ' The counter stays 0 throughout, so the ReDim below allocates exactly one Versions
        ' element.
        versionnum = 0

        DfltPref.Wzrd.CadTool.BoardStation.LpID = 101116
        DfltPref.Wzrd.CadTool.BoardStation.LpLabel = "lpeboardstation"
        DfltPref.Wzrd.CadTool.BoardStation.LpCheckOut = False
        DfltPref.Wzrd.CadTool.BoardStation.MpID = 101131
        DfltPref.Wzrd.CadTool.BoardStation.MpLabel = "mpeboardstation"
        DfltPref.Wzrd.CadTool.BoardStation.MpCheckOut = False
        DfltPref.Wzrd.CadTool.BoardStation.Name = My.Resources.BoardStation
        ' One element at index 0. No Name is set for it and no Ver is assigned in this routine.
        ReDim DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum)
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoUnits.mm = True
        ' Of the four unit flags, only mm is True for this tool.
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoUnits.mil = False
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoUnits.inch = False
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoUnits.u = False
        ' Both shape flags are False for this tool, unlike the other three entries.
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoShape.RndRect = False
        DfltPref.Wzrd.CadTool.BoardStation.Versions(versionnum).CanDoShape.DRect = False
        ' This entry sets LibDir rather than ScrptDir, and its default is nullstring.
        DfltPref.Wzrd.CadTool.BoardStation.LibDir = nullstring
        ' Bound 8 gives nine slots, and all of them, 0 through 8, are assigned. This table starts
        ' at 0, unlike the Allegro and Orcad_PCB tables, which leave slot 0 empty.
        ReDim DfltPref.Wzrd.CadTool.BoardStation.LyrNames(8)
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(0) = "ELECT_TOP"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(1) = "ELECT_BOT"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(2) = "SOLDER_MASK_1"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(3) = "SOLDER_MASK_2"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(4) = "PASTE_MASK"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(5) = "SILKSCREEN"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(6) = "ASSEMBLY"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(7) = "PLACE"
        DfltPref.Wzrd.CadTool.BoardStation.LyrNames(8) = "COMPONENT_BODY_OUTLINE"

    End Sub

    ''' <summary>
    ''' Resets the CadTool.Expedition entry. It has one capability record that allows every unit and
    ''' both shape kinds; this routine sets no layer table and no Ver.
    ''' </summary>
    Private Sub InitExpeditionDflt()

        Dim versionnum As Integer

        ' Fixed at 0, so Versions gets exactly one element.
        versionnum = 0

        DfltPref.Wzrd.CadTool.Expedition.LpID = 101120
        DfltPref.Wzrd.CadTool.Expedition.LpLabel = "lpeexpedition"
        DfltPref.Wzrd.CadTool.Expedition.LpCheckOut = False
        DfltPref.Wzrd.CadTool.Expedition.MpID = 101135
        DfltPref.Wzrd.CadTool.Expedition.MpLabel = "mpeexpedition"
        DfltPref.Wzrd.CadTool.Expedition.MpCheckOut = False
        DfltPref.Wzrd.CadTool.Expedition.Name = My.Resources.Expedition
        ' One element at index 0; its Name is left unset.
        ReDim DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum)
        ' All four unit flags and both shape flags are True, matching the Allegro records.
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Expedition.Versions(versionnum).CanDoShape.DRect = True
        ' The library directory has no default here.
        DfltPref.Wzrd.CadTool.Expedition.LibDir = nullstring

    End Sub

    ''' <summary>
    ''' Resets the CadTool.Orcad_PCB entry. It follows the same pattern as InitAllegroDflt, with the
    ''' same layer names and the same AllegroVersion enum, but keeps only five versions from 15.7
    ''' upward and does not assign FileCase.
    ''' </summary>
    Private Sub InitOrcadPCBDflt()

        ' Shared index into AllegroVersions and Versions; it ends at 4.
        Dim versionnum As Integer

        DfltPref.Wzrd.CadTool.Orcad_PCB.LpID = 101126
        DfltPref.Wzrd.CadTool.Orcad_PCB.LpLabel = "lpepcbeditor"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut = False
        DfltPref.Wzrd.CadTool.Orcad_PCB.MpID = 101141
        DfltPref.Wzrd.CadTool.Orcad_PCB.MpLabel = "mpepcbeditor"
        DfltPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut = False
        DfltPref.Wzrd.CadTool.Orcad_PCB.Name = My.Resources.OrCADPCBEditor
        ' AutoRn and NoGraph get the same defaults as the Allegro entry.
        DfltPref.Wzrd.CadTool.Orcad_PCB.AutoRn = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.NoGraph = False
        DfltPref.Wzrd.CadTool.Orcad_PCB.ScrptDir = nullstring
        ' Eight slots, 0 through 7. Slots 1 through 7 get the same names as the Allegro table, and
        ' slot 0 stays Nothing.
        ReDim DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7)
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1) = "SOLDERMASK_TOP"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2) = "SOLDERMASK_BOTTOM"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3) = "PASTEMASK_TOP"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4) = "SILKSCREEN_TOP"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5) = "ASSEMBLY_TOP"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6) = "PLACE_BOUND_TOP"
        DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7) = "DISPLAY_TOP"

        ' Bound 4 gives five slots, 0 through 4, filled exactly by the five blocks below. Both
        ' bounds must grow together when a version is added.
        ReDim DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(4)
        ReDim DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(4)

        versionnum = 0
        ' The first slot already holds Allegro15_7. This entry reuses the AllegroVersion enum for
        ' its versions.
        DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(versionnum) = AllegroVersion.Allegro15_7
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name = "15.7"
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.DRect = True

        ' The counter is incremented before each later block, so the five blocks fill slots 0
        ' through 4 in order.
        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(versionnum) = AllegroVersion.Allegro16_01
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name = "16.01"
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(versionnum) = AllegroVersion.Allegro16_2
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name = "16.2"
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(versionnum) = AllegroVersion.Allegro16_3
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name = "16.3"
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.RndRect = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.DRect = True

        versionnum = versionnum + 1
        DfltPref.Wzrd.CadTool.Orcad_PCB.AllegroVersions(versionnum) = AllegroVersion.Allegro16_5
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name = "16.5"
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mm = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.mil = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.inch = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoUnits.u = True
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.RndRect = True
        ' Every Orcad_PCB block sets all four unit flags and both shape flags to True, just as the
        ' Allegro blocks do.
        DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).CanDoShape.DRect = True

        ' versionnum is 4 here, so Ver becomes "16.5", the last and highest entry.
        DfltPref.Wzrd.CadTool.Orcad_PCB.Ver = DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(versionnum).Name
        ' ScrptDir was already set to nullstring above, so this second assignment leaves the value
        ' unchanged.
        DfltPref.Wzrd.CadTool.Orcad_PCB.ScrptDir = nullstring

    End Sub

End Module
