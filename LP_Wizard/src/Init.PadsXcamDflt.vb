' Fills the default wizard preferences for three CAD targets (PADS, PADS ASCII and XCAM) by
' writing straight into the shared DfltPref.Wzrd.CadTool structure. The two PADS routines build
' the same twelve-slot layer number table and the same ten-entry version table. In that table each
' Versions entry is paired by index with a padsversion value in PadsVersions, and the selected
' version Ver is copied from the last entry. The XCAM routine builds a single version entry with
' every unit and shape flag enabled. The routines only assign fields and never read them, so
' running one again resets every field it touches to these defaults.
Option Strict Off
Option Explicit On
Imports System.IO
Imports LpCore
Imports XCAM = LpCore.XCAM
Imports LibraryConfigConvert = XCAMCNV.LibraryConfigConvert
Imports LPMisc = LpCore.Misc
Imports Microsoft.Office.Interop
Imports PrilaRo
Partial Module Init
#Region "Configuration File - Default Initialization"


    ''' <summary>
    ''' Besides the layer and version tables it shares with the ASCII variant, this routine also
    ''' sets the Lp and Mp ID, label and checkout groups, the PartType and Decal captions, LibName
    ''' and both import flags; the ASCII routine leaves all of these untouched.
    ''' </summary>
    Private Sub InitPadsDflt()
        With DfltPref.Wzrd.CadTool.Pads
            .LpID = 101123
            .LpLabel = "lpepads"
            ' Both CheckOut flags start False; only the numeric IDs and labels differ between the
            ' Lp and Mp groups.
            .LpCheckOut = False

            .MpID = 101138
            .MpLabel = "mpepads"
            .MpCheckOut = False


            .Partype = "PADS PartType"
            .Decal = "PADS Decal"
            .Name = My.Resources.PADSLayout
            ' LibDir and LibName start as nullstring, so no library location is preset.
            .LibDir = nullstring

            .LibName = nullstring

            .ImportPtype = True
            .ImportDecal = True
            .ExtLyr = False
            ' ReDim without Preserve discards any earlier table and gives twelve slots (0 to 11),
            ' each of which is filled below; the numbers are kept as strings, and slots 10 and 11
            ' both hold "1".
            ReDim .LyrNos(11)
            .LyrNos(0) = "21"
            .LyrNos(1) = "28"
            .LyrNos(2) = "23"
            .LyrNos(3) = "22"
            .LyrNos(4) = "26"
            .LyrNos(5) = "29"
            .LyrNos(6) = "27"
            .LyrNos(7) = "30"
            .LyrNos(8) = "20"
            .LyrNos(9) = "25"
            .LyrNos(10) = "1"
            .LyrNos(11) = "1"

            Dim i As Integer

            'InitVersions

            ReDim .Versions(9) 'Upper bound is most recent file version
            ' PadsVersions must have the same upper bound as Versions because index k of one
            ' describes index k of the other; raising one bound without the other would leave
            ' names or enum values unpaired.
            ReDim .PadsVersions(9)
            ' i is the running slot index: each block writes slot i and then increments it, so the
            ' ten blocks fill slots 0 through 9 in order from oldest to newest.
            i = 0

            .Versions(i).Name = "5.0"
            .PadsVersions(i) = padsversion.PowerPCB_V5_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            ' Every version in this table allows only mm and mil; inch and u stay off for all ten
            ' entries.
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            ' Versions before 9.0 (slots 0 to 4) do not allow rounded rectangles but do allow
            ' DRect.
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2004.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2004_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2005.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2005_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2005.2"
            .PadsVersions(i) = padsversion.PowerPCB_V2005_2
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2007.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2007_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "9.0"
            .PadsVersions(i) = padsversion.PowerPCB_V9_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            ' From 9.0 onward (slots 5 to 9) RndRect is enabled, which is the only flag that
            ' differs between entries.
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.1"
            .PadsVersions(i) = padsversion.PowerPCB_V9_1
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.2"
            .PadsVersions(i) = padsversion.PowerPCB_V9_2
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.3"
            .PadsVersions(i) = padsversion.PowerPCB_V9_3
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "9.4"
            .PadsVersions(i) = padsversion.PowerPCB_V9_4
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            ' This last block has no increment, so i stays at 9; adding an eleventh block means
            ' raising both ReDim bounds to 10 first, or writing slot 10 throws an
            ' IndexOutOfRangeException.
            .Versions(i).CanDoShape.DRect = True

            .AlphaLoc = ConfigDLL.AlphaLocType.PartType
            ' Because i is still 9, Ver becomes "9.4", the newest entry, so the default version
            ' always follows whichever block is written last.
            .Ver = .Versions(i).Name

        End With 'With DfltPref.Wzrd.CadTool.Pads


    End Sub

    ''' <summary>
    ''' The ASCII target gets the same layer and version tables as the PADS target, but none of the
    ''' Lp/Mp, PartType/Decal, LibName or import settings; changes to a table here must be repeated
    ''' in InitPadsDflt if the two targets are to stay in step.
    ''' </summary>
    Private Sub InitPadsAsciiDflt()
        With DfltPref.Wzrd.CadTool.Pads_Ascii

            .Name = My.Resources.PADSLayoutASCII
            .LibDir = nullstring
            .ExtLyr = False


            ' ReDim clears any earlier table, and the twelve strings match the PADS defaults slot
            ' for slot, including the repeated "1" in slots 10 and 11.
            ReDim .LyrNos(11)
            .LyrNos(0) = "21"
            .LyrNos(1) = "28"
            .LyrNos(2) = "23"
            .LyrNos(3) = "22"
            .LyrNos(4) = "26"
            .LyrNos(5) = "29"
            .LyrNos(6) = "27"
            .LyrNos(7) = "30"
            .LyrNos(8) = "20"
            .LyrNos(9) = "25"
            .LyrNos(10) = "1"
            .LyrNos(11) = "1"

            Dim i As Integer

            'InitVersions

            ReDim .Versions(9) 'Upper bound is most recent file version
            ' Kept at the same bound as Versions so that slot k of PadsVersions names the enum for
            ' slot k of Versions.
            ReDim .PadsVersions(9)
            i = 0

            .Versions(i).Name = "5.0"
            .PadsVersions(i) = padsversion.PowerPCB_V5_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            ' RndRect is False for slots 0 to 4 and True from the 9.0 entry at slot 5, exactly as
            ' in the PADS table.
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2004.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2004_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2005.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2005_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2005.2"
            .PadsVersions(i) = padsversion.PowerPCB_V2005_2
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "2007.0"
            .PadsVersions(i) = padsversion.PowerPCB_V2007_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = False
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "9.0"
            .PadsVersions(i) = padsversion.PowerPCB_V9_0
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.1"
            .PadsVersions(i) = padsversion.PowerPCB_V9_1
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.2"
            .PadsVersions(i) = padsversion.PowerPCB_V9_2
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1


            .Versions(i).Name = "9.3"
            .PadsVersions(i) = padsversion.PowerPCB_V9_3
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            i = i + 1

            .Versions(i).Name = "9.4"
            .PadsVersions(i) = padsversion.PowerPCB_V9_4
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = False
            .Versions(i).CanDoUnits.u = False
            .Versions(i).CanDoShape.RndRect = True
            ' No increment follows, so i stays at 9 for the Ver assignment below.
            .Versions(i).CanDoShape.DRect = True

            .AlphaLoc = ConfigDLL.AlphaLocType.PartType
            ' Ver takes the name at slot 9, "9.4", the newest version listed.
            .Ver = .Versions(i).Name

        End With 'With DfltPref.Wzrd.CadTool.Pads_Ascii

    End Sub

    ''' <summary>
    ''' XCAM uses a single version entry and sets neither PadsVersions, AlphaLoc nor Ver, so those
    ''' fields keep whatever values they had before this call.
    ''' </summary>
    Private Sub InitXcamDflt()

        Dim i As Integer
        i = 0

        With DfltPref.Wzrd.CadTool.XCam
            .Name = My.Resources.XCAM
            ' With i = 0 this ReDim creates a one-element array, discarding any earlier entries;
            ' that lone entry has no Name assigned.
            ReDim .Versions(i)
            ' Unlike the PADS entries, this entry allows all four units (mm, mil, inch and u) and
            ' both RndRect and DRect shapes.
            .Versions(i).CanDoUnits.mm = True
            .Versions(i).CanDoUnits.mil = True
            .Versions(i).CanDoUnits.inch = True
            .Versions(i).CanDoUnits.u = True
            .Versions(i).CanDoShape.RndRect = True
            .Versions(i).CanDoShape.DRect = True
            ' LibDir starts as nullstring, the same as for both PADS targets, so no library
            ' directory is preset.
            .LibDir = nullstring
        End With

    End Sub
#End Region

End Module
