' Serializes the user preferences into XML text and loads or rewrites the preference data files at
' startup. GetDfltDat resets UsrPref from DfltPref and, if the default data file exists, reads it
' through the module-level XmlReader. It validates the root element with CheckDatHdr and the
' compatibility attribute with CheckAttrib, follows the DfltDat attribute to a user file if one is
' named, and then calls ReadDat. Every path, including success and any runtime error, ends in
' WriteDat. WriteDat first updates the DfltDat pointer inside the default file through
' ModUsrDatFileName and then calls MakeDfltDat. The Add*Preferences functions return fragments
' built from UsrPref, with each MakeLine result placed inside a start tag.
#Region " Imports "

Imports System.IO, System.Xml, system.String
Imports Microsoft.VisualBasic.FileSystem, System.Reflection
Imports LPCoreCls.MModLPCoreLib, LPCoreCls.CPDFSetting
Imports LP_Wizard.MModRoutines, LP_Wizard.Common, LP_Wizard.MdlParse
Imports System.Diagnostics.Trace


#End Region


Partial Public Module Dat

#Region " ID Declarations "

#End Region

#Region " Priviate Subs "

    ''' <summary>
    ''' Builds one outer element named DatId.Th_TO220 with the two library-name values in its start
    ''' tag. It holds a single self-closing child element whose attributes are the user's settings
    ''' for process 0, with fabrication values taken from FabLvls(3).
    ''' </summary>
    Private Function AddTh_TO220Preferences() As String
        ' pn never changes, so only proc(0) is written and any other process entries are not saved
        ' by this function.
        Dim pn As Integer = 0
        Dim sTmp As String
        sTmp = "<" + DatId.Th_TO220
        sTmp = sTmp + MakeLine(DatId.DfltRLib, UsrPref.Calc.Th_TO220.ReadFromLibraryName)
        ' This ">" closes the outer start tag, so anything appended before it lands in the outer
        ' tag and anything after it belongs to the child.
        sTmp = sTmp + MakeLine(DatId.DfltWLib, UsrPref.Calc.Th_TO220.WriteToLibraryName) + ">"
        ' The child's tag name comes from DfltPref while all of its values come from UsrPref, so
        ' the tag stays the default term whatever the user's term holds.
        sTmp = sTmp + "<" + DfltPref.Calc.Th_TO220.proc(pn).Term
        sTmp = sTmp + MakeLine(DatId.UsrCalc, UsrPref.Calc.Th_TO220.proc(pn).Setting.IsDefault.ToString)
        'Setting
        sTmp = sTmp + MakeLine(DatId.Crnd, UsrPref.Calc.Th_TO220.proc(pn).Setting.CornerRadius.ToString)
        sTmp = sTmp + MakeLine(DatId.XYrnd, UsrPref.Calc.Th_TO220.proc(pn).Setting.XYrnd.ToString)
        sTmp = sTmp + MakeLine(DatId.Smask, UsrPref.Calc.Th_TO220.proc(pn).Setting.SolderMaskX.ToString)
        sTmp = sTmp + MakeLine(DatId.Origin, UsrPref.Calc.Th_TO220.proc(pn).Setting.Origin.ToString)
        'Setting.Shape
        sTmp = sTmp + MakeLine(DatId.PadShp, UsrPref.Calc.Th_TO220.proc(pn).Setting.PadShape.ToString)
        sTmp = sTmp + MakeLine(DatId.Pin1Shp, UsrPref.Calc.Th_TO220.proc(pn).Setting.Pin1Shape.ToString)
        sTmp = sTmp + MakeLine(DatId.CrnrRad, UsrPref.Calc.Th_TO220.proc(pn).Setting.CornerRad.ToString)
        'Setting.FabLvl(iUpper)
        sTmp = sTmp + MakeLine(DatId.LndOnAsy, UsrPref.Calc.Th_TO220.proc(pn).Setting.LandsOnAssembly.ToString)
        ' iFabLvl is saved as its own value, but the fabrication values below always come from
        ' FabLvls(3), whatever iFabLvl holds.
        sTmp = sTmp + MakeLine(DatId.LocFabLvl, UsrPref.Calc.Th_TO220.proc(pn).iFabLvl.ToString)

        ' Index 3 is fixed in all three calculation writers; the reader must take these values
        ' back into the same slot.
        sTmp = sTmp + MakeLine(DatId.AnnRng, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).AnnRng.ToString)
        sTmp = sTmp + MakeLine(DatId.HoleOvrLd, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).HoleOvrLead.ToString)
        sTmp = sTmp + MakeLine(DatId.FabAllow, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).FabAllow.ToString)
        sTmp = sTmp + MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).ThrmlIDOvrHole.ToString)
        sTmp = sTmp + MakeLine(DatId.ThODOvrID, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).ThrmlODOvrID.ToString)
        sTmp = sTmp + MakeLine(DatId.ThSpokePct, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).ThrmlSpokePct.ToString)
        sTmp = sTmp + MakeLine(DatId.CYX, UsrPref.Calc.Th_TO220.proc(pn).FabLvls(3).CYX.ToString)
        ' Self-closes the child element; the outer element is then closed explicitly with its
        ' matching name.
        sTmp = sTmp + "/>"
        'end Setting.fablvl
        'end Setting
        sTmp = sTmp + "</" + DatId.Th_TO220 + ">"
        Return sTmp
    End Function

    ''' <summary>
    ''' Same layout and attribute order as AddTh_TO220Preferences but drawn from the Th_TOCyl
    ''' branch; a change to one layout should be mirrored in the other and in the reading code.
    ''' </summary>
    Private Function AddTh_TOCylPreferences() As String
        Dim pn As Integer = 0
        Dim sTmp As String
        sTmp = "<" + DatId.Th_TOCyl
        sTmp = sTmp + MakeLine(DatId.DfltRLib, UsrPref.Calc.Th_TOCyl.ReadFromLibraryName)
        sTmp = sTmp + MakeLine(DatId.DfltWLib, UsrPref.Calc.Th_TOCyl.WriteToLibraryName) + ">"
        sTmp = sTmp + "<" + DfltPref.Calc.Th_TOCyl.proc(pn).Term
        sTmp = sTmp + MakeLine(DatId.UsrCalc, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.IsDefault.ToString)
        'Setting
        sTmp = sTmp + MakeLine(DatId.Crnd, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.CornerRadius.ToString)
        sTmp = sTmp + MakeLine(DatId.XYrnd, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.XYrnd.ToString)
        sTmp = sTmp + MakeLine(DatId.Smask, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.SolderMaskX.ToString)
        sTmp = sTmp + MakeLine(DatId.Origin, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.Origin.ToString)
        'Setting.Shape
        sTmp = sTmp + MakeLine(DatId.PadShp, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.PadShape.ToString)
        sTmp = sTmp + MakeLine(DatId.Pin1Shp, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.Pin1Shape.ToString)
        sTmp = sTmp + MakeLine(DatId.CrnrRad, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.CornerRad.ToString)
        'Setting.FabLvl(iUpper)
        sTmp = sTmp + MakeLine(DatId.LndOnAsy, UsrPref.Calc.Th_TOCyl.proc(pn).Setting.LandsOnAssembly.ToString)
        sTmp = sTmp + MakeLine(DatId.LocFabLvl, UsrPref.Calc.Th_TOCyl.proc(pn).iFabLvl.ToString)

        sTmp = sTmp + MakeLine(DatId.AnnRng, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).AnnRng.ToString)
        sTmp = sTmp + MakeLine(DatId.HoleOvrLd, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).HoleOvrLead.ToString)
        sTmp = sTmp + MakeLine(DatId.FabAllow, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).FabAllow.ToString)
        sTmp = sTmp + MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).ThrmlIDOvrHole.ToString)
        sTmp = sTmp + MakeLine(DatId.ThODOvrID, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).ThrmlODOvrID.ToString)
        sTmp = sTmp + MakeLine(DatId.ThSpokePct, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).ThrmlSpokePct.ToString)
        sTmp = sTmp + MakeLine(DatId.CYX, UsrPref.Calc.Th_TOCyl.proc(pn).FabLvls(3).CYX.ToString)
        sTmp = sTmp + "/>"
        'end Setting.fablvl
        'end Setting
        sTmp = sTmp + "</" + DatId.Th_TOCyl + ">"
        Return sTmp
    End Function


    ''' <summary>
    ''' Same structure as the two TO writers for the Wire branch, again for process 0 and
    ''' fabrication slot 3 only.
    ''' </summary>
    Private Function AddWirePreferences() As String
        Dim pn As Integer = 0
        Dim sTmp As String
        sTmp = "<" + DatId.WIR
        sTmp = sTmp + MakeLine(DatId.DfltRLib, UsrPref.Calc.Wire.ReadFromLibraryName)
        sTmp = sTmp + MakeLine(DatId.DfltWLib, UsrPref.Calc.Wire.WriteToLibraryName) + ">"
        sTmp = sTmp + "<" + DfltPref.Calc.Wire.proc(pn).Term
        sTmp = sTmp + MakeLine(DatId.UsrCalc, UsrPref.Calc.Wire.proc(pn).Setting.IsDefault.ToString)
        'Setting
        sTmp = sTmp + MakeLine(DatId.Crnd, UsrPref.Calc.Wire.proc(pn).Setting.CornerRadius.ToString)
        sTmp = sTmp + MakeLine(DatId.XYrnd, UsrPref.Calc.Wire.proc(pn).Setting.XYrnd.ToString)
        ' Unlike the two TO writers, no Origin value is written here, so the Wire child element
        ' has one fewer attribute.
        sTmp = sTmp + MakeLine(DatId.Smask, UsrPref.Calc.Wire.proc(pn).Setting.SolderMaskX.ToString)
        'Setting.Shape
        sTmp = sTmp + MakeLine(DatId.PadShp, UsrPref.Calc.Wire.proc(pn).Setting.PadShape.ToString)
        sTmp = sTmp + MakeLine(DatId.Pin1Shp, UsrPref.Calc.Wire.proc(pn).Setting.Pin1Shape.ToString)
        sTmp = sTmp + MakeLine(DatId.CrnrRad, UsrPref.Calc.Wire.proc(pn).Setting.CornerRad.ToString)
        'Setting.FabLvl(iUpper)
        sTmp = sTmp + MakeLine(DatId.LndOnAsy, UsrPref.Calc.Wire.proc(pn).Setting.LandsOnAssembly.ToString)
        sTmp = sTmp + MakeLine(DatId.LocFabLvl, UsrPref.Calc.Wire.proc(pn).iFabLvl.ToString)

        sTmp = sTmp + MakeLine(DatId.AnnRng, UsrPref.Calc.Wire.proc(pn).FabLvls(3).AnnRng.ToString)
        sTmp = sTmp + MakeLine(DatId.HoleOvrLd, UsrPref.Calc.Wire.proc(pn).FabLvls(3).HoleOvrLead.ToString)
        sTmp = sTmp + MakeLine(DatId.FabAllow, UsrPref.Calc.Wire.proc(pn).FabLvls(3).FabAllow.ToString)
        sTmp = sTmp + MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.Wire.proc(pn).FabLvls(3).ThrmlIDOvrHole.ToString)
        sTmp = sTmp + MakeLine(DatId.ThODOvrID, UsrPref.Calc.Wire.proc(pn).FabLvls(3).ThrmlODOvrID.ToString)
        sTmp = sTmp + MakeLine(DatId.ThSpokePct, UsrPref.Calc.Wire.proc(pn).FabLvls(3).ThrmlSpokePct.ToString)
        sTmp = sTmp + MakeLine(DatId.CYX, UsrPref.Calc.Wire.proc(pn).FabLvls(3).CYX.ToString)
        sTmp = sTmp + "/>"
        'end Setting.fablvl
        'end Setting
        sTmp = sTmp + "</" + DatId.WIR + ">"
        Return sTmp
    End Function

    ''' <summary>
    ''' Builds the wizard element. Its start tag carries the global wizard options, and it contains
    ''' one self-closing child per CAD tool option set, in the fixed order Allegro, BoardStation,
    ''' Expedition, Orcad, PADS and PADS ASCII.
    ''' </summary>
    Private Function AddWzrdPreferences() As String
        Dim sTmp As String
        sTmp = "<" + DatId.WzrdPref
        sTmp = sTmp + MakeLine(DatId.WrtPlb, UsrPref.Wzrd.WrtPlb.ToString)
        sTmp = sTmp + MakeLine(DatId.eMail, UsrPref.Wzrd.eMail.ToString)
        sTmp = sTmp + MakeLine(DatId.plbName, UsrPref.Wzrd.plbName)
        sTmp = sTmp + MakeLine(DatId.CadType, UsrPref.Wzrd.CadType)
        sTmp = sTmp + MakeLine(DatId.AllChkOut, UsrPref.Wzrd.CheckoutAll.ToString)
        ' Closes the wizard start tag so that the tool option elements that follow become its
        ' children.
        sTmp = sTmp + ">"
        'allegro
        sTmp = sTmp + "<" + DatId.AllOpt
        sTmp = sTmp + MakeLine(DatId.LPChkOut, UsrPref.Wzrd.CadTool.Allegro.LpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.MPChkOut, UsrPref.Wzrd.CadTool.Allegro.MpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.CdTlAutoRn, UsrPref.Wzrd.CadTool.Allegro.AutoRn.ToString)
        sTmp = sTmp + MakeLine(DatId.FileCase, UsrPref.Wzrd.CadTool.Allegro.FileCase.ToString)
        sTmp = sTmp + MakeLine(DatId.NoGraph, UsrPref.Wzrd.CadTool.Allegro.NoGraph.ToString)
        sTmp = sTmp + MakeLine(DatId.CdToolVer, UsrPref.Wzrd.CadTool.Allegro.Ver)
        sTmp = sTmp + MakeLine(DatId.ScrptDir, UsrPref.Wzrd.CadTool.Allegro.ScrptDir)
        ' Layer names are paired with non-matching LyrID slots: LyrNames(1), (2), (3), (5), (6),
        ' (7) go to LyrID 5, 6, 7, 11, 13, 14. LyrNames(0) and LyrNames(4) are not written for
        ' this tool.
        sTmp = sTmp + MakeLine(DatId.LyrID(5), UsrPref.Wzrd.CadTool.Allegro.LyrNames(1))
        sTmp = sTmp + MakeLine(DatId.LyrID(6), UsrPref.Wzrd.CadTool.Allegro.LyrNames(2))
        sTmp = sTmp + MakeLine(DatId.LyrID(7), UsrPref.Wzrd.CadTool.Allegro.LyrNames(3))
        sTmp = sTmp + MakeLine(DatId.LyrID(11), UsrPref.Wzrd.CadTool.Allegro.LyrNames(5))
        sTmp = sTmp + MakeLine(DatId.LyrID(13), UsrPref.Wzrd.CadTool.Allegro.LyrNames(6))
        sTmp = sTmp + MakeLine(DatId.LyrID(14), UsrPref.Wzrd.CadTool.Allegro.LyrNames(7))
        sTmp = sTmp + "/>"
        'bstaion
        sTmp = sTmp + "<" + DatId.BstaOpt
        sTmp = sTmp + MakeLine(DatId.LPChkOut, UsrPref.Wzrd.CadTool.BoardStation.LpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.MPChkOut, UsrPref.Wzrd.CadTool.BoardStation.MpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.LibDir, UsrPref.Wzrd.CadTool.BoardStation.LibDir)
        ' BoardStation writes LyrNames 0 to 8 in order against LyrID slots 0, 4, 5, 6, 7, 9, 11,
        ' 13, 14. For example, LyrNames(5) is stored under LyrID(9).
        sTmp = sTmp + MakeLine(DatId.LyrID(0), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(0))
        sTmp = sTmp + MakeLine(DatId.LyrID(4), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(1))
        sTmp = sTmp + MakeLine(DatId.LyrID(5), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(2))
        sTmp = sTmp + MakeLine(DatId.LyrID(6), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(3))
        sTmp = sTmp + MakeLine(DatId.LyrID(7), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(4))
        sTmp = sTmp + MakeLine(DatId.LyrID(9), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(5))
        sTmp = sTmp + MakeLine(DatId.LyrID(11), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(6))
        sTmp = sTmp + MakeLine(DatId.LyrID(13), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(7))
        sTmp = sTmp + MakeLine(DatId.LyrID(14), UsrPref.Wzrd.CadTool.BoardStation.LyrNames(8))
        sTmp = sTmp + "/>"
        'Expedition
        sTmp = sTmp + "<" + DatId.ExpOpt
        ' Expedition saves only the two checkout flags and the library directory; no layer names
        ' or version are written for it.
        sTmp = sTmp + MakeLine(DatId.LPChkOut, UsrPref.Wzrd.CadTool.Expedition.LpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.MPChkOut, UsrPref.Wzrd.CadTool.Expedition.MpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.LibDir, UsrPref.Wzrd.CadTool.Expedition.LibDir)
        sTmp = sTmp + "/>"
        'Orcad Layout
        sTmp = sTmp + "<" + DatId.OrcPOpt
        sTmp = sTmp + MakeLine(DatId.LPChkOut, UsrPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.MPChkOut, UsrPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.CdTlAutoRn, UsrPref.Wzrd.CadTool.Orcad_PCB.AutoRn.ToString)
        sTmp = sTmp + MakeLine(DatId.NoGraph, UsrPref.Wzrd.CadTool.Orcad_PCB.NoGraph.ToString)
        sTmp = sTmp + MakeLine(DatId.CdToolVer, UsrPref.Wzrd.CadTool.Orcad_PCB.Ver)
        sTmp = sTmp + MakeLine(DatId.ScrptDir, UsrPref.Wzrd.CadTool.Orcad_PCB.ScrptDir)
        ' Orcad uses the Allegro mapping plus LyrNames(4) under LyrID(9), so its names 1 to 7 map
        ' to slots 5, 6, 7, 9, 11, 13, 14.
        sTmp = sTmp + MakeLine(DatId.LyrID(5), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1))
        sTmp = sTmp + MakeLine(DatId.LyrID(6), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2))
        sTmp = sTmp + MakeLine(DatId.LyrID(7), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3))
        sTmp = sTmp + MakeLine(DatId.LyrID(9), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4))
        sTmp = sTmp + MakeLine(DatId.LyrID(11), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5))
        sTmp = sTmp + MakeLine(DatId.LyrID(13), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6))
        sTmp = sTmp + MakeLine(DatId.LyrID(14), UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7))
        sTmp = sTmp + "/>"
        'PADS
        sTmp = sTmp + "<" + DatId.PadsOpt
        sTmp = sTmp + MakeLine(DatId.LPChkOut, UsrPref.Wzrd.CadTool.Pads.LpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.MPChkOut, UsrPref.Wzrd.CadTool.Pads.MpCheckOut.ToString)
        sTmp = sTmp + MakeLine(DatId.CdToolVer, UsrPref.Wzrd.CadTool.Pads.Ver)
        sTmp = sTmp + MakeLine(DatId.LibDir, UsrPref.Wzrd.CadTool.Pads.LibDir)
        sTmp = sTmp + MakeLine(DatId.LibName, UsrPref.Wzrd.CadTool.Pads.LibName)
        sTmp = sTmp + MakeLine(DatId.Ptype, UsrPref.Wzrd.CadTool.Pads.ImportPtype.ToString)
        sTmp = sTmp + MakeLine(DatId.Decal, UsrPref.Wzrd.CadTool.Pads.ImportDecal.ToString)
        sTmp = sTmp + MakeLine(DatId.EtxLyr, UsrPref.Wzrd.CadTool.Pads.ExtLyr.ToString)
        'Referencing from EDABDvr array
        sTmp = sTmp + MakeLine(DatId.LyrID(5), UsrPref.Wzrd.CadTool.Pads.LyrNos(0))
        sTmp = sTmp + MakeLine(DatId.LyrID(6), UsrPref.Wzrd.CadTool.Pads.LyrNos(1))
        sTmp = sTmp + MakeLine(DatId.LyrID(7), UsrPref.Wzrd.CadTool.Pads.LyrNos(2))
        sTmp = sTmp + MakeLine(DatId.PMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(3))
        sTmp = sTmp + MakeLine(DatId.LyrID(9), UsrPref.Wzrd.CadTool.Pads.LyrNos(4))
        sTmp = sTmp + MakeLine(DatId.SSB, UsrPref.Wzrd.CadTool.Pads.LyrNos(5))
        sTmp = sTmp + MakeLine(DatId.LyrID(11), UsrPref.Wzrd.CadTool.Pads.LyrNos(6))
        sTmp = sTmp + MakeLine(DatId.ADB, UsrPref.Wzrd.CadTool.Pads.LyrNos(7))
        sTmp = sTmp + MakeLine(DatId.LyrID(13), UsrPref.Wzrd.CadTool.Pads.LyrNos(8))
        sTmp = sTmp + MakeLine(DatId.LyrID(14), UsrPref.Wzrd.CadTool.Pads.LyrNos(9))
        sTmp = sTmp + MakeLine(DatId.SilkRefDes, UsrPref.Wzrd.CadTool.Pads.LyrNos(10))
        sTmp = sTmp + MakeLine(DatId.SilkType, UsrPref.Wzrd.CadTool.Pads.LyrNos(11))
        sTmp = sTmp + MakeLine(DatId.AlphaLoc, UsrPref.Wzrd.CadTool.Pads.AlphaLoc.ToString)
        sTmp = sTmp + "/>"
        'PADS ASCII
        sTmp = sTmp + "<" + DatId.PascOpt
        ' PADS ASCII has no checkout flags or library name, but uses the same LyrNos-to-id mapping
        ' as the PADS block above.
        sTmp = sTmp + MakeLine(DatId.CdToolVer, UsrPref.Wzrd.CadTool.Pads_Ascii.Ver)
        sTmp = sTmp + MakeLine(DatId.LibDir, UsrPref.Wzrd.CadTool.Pads_Ascii.LibDir)
        sTmp = sTmp + MakeLine(DatId.EtxLyr, UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr.ToString)
        'Referencing from EDABDvr array
        sTmp = sTmp + MakeLine(DatId.LyrID(5), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0))
        sTmp = sTmp + MakeLine(DatId.LyrID(6), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1))
        sTmp = sTmp + MakeLine(DatId.LyrID(7), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2))
        sTmp = sTmp + MakeLine(DatId.PMB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3))
        sTmp = sTmp + MakeLine(DatId.LyrID(9), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4))
        sTmp = sTmp + MakeLine(DatId.SSB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5))
        sTmp = sTmp + MakeLine(DatId.LyrID(11), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6))
        sTmp = sTmp + MakeLine(DatId.ADB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7))
        sTmp = sTmp + MakeLine(DatId.LyrID(13), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8))
        sTmp = sTmp + MakeLine(DatId.LyrID(14), UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9))
        sTmp = sTmp + MakeLine(DatId.SilkRefDes, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10))
        sTmp = sTmp + MakeLine(DatId.SilkType, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11))
        sTmp = sTmp + MakeLine(DatId.AlphaLoc, UsrPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc.ToString)
        sTmp = sTmp + "/>"
        'end CadTool
        sTmp = sTmp + "</" + DatId.WzrdPref + ">"
        Return sTmp
    End Function
#End Region

#Region " Public Subs "

    ''' <summary>
    ''' Loads preferences at startup. UsrPref starts as a copy of DfltPref, so every failure path
    ''' still leaves usable defaults, and every path finishes by writing the data file back.
    ''' </summary>
    Public Sub GetDfltDat()
        Dim sDatDfltFn As String
        ' DatFnum receives a free file number here, but nothing else in this routine uses it.
        DatFnum = FreeFile()
        sDatDfltFn = ""
        ' Set the preference to first value
        UsrPref = New sPref
        CopyPref(UsrPref, DfltPref)
        ' On a first run with no default data file, WriteDat creates one from the defaults and
        ' nothing is read.
        If Not File.Exists(DfltPref.Glbl.dat) Then
            WriteDat()
            Return
        End If
        ' From here on any runtime error, including errors raised inside CheckAttrib, which has no
        ' handler of its own, jumps to err, so the reader is closed and the file rewritten.
        On Error GoTo err
        XmlReader = New XmlTextReader(DfltPref.Glbl.dat)
        ' True means the root element was not the user profile (the file has been renamed to .old)
        ' or reading failed, so nothing is loaded.
        If CheckDatHdr() Then
            GoTo err
        End If
        ' True means the user chose to recreate an older file, so ReadDat is skipped and the
        ' defaults are written out instead.
        If CheckAttrib() Then
            GoTo err
        End If
        ' CheckAttrib has already consumed the first root attribute, so the DfltDat pointer is
        ' only found when it is the second attribute. Otherwise, reading continues from the
        ' default file itself.
        XmlReader.MoveToNextAttribute()
        If XmlReader.Name = DatId.DfltDat Then
            ' A relative path here is resolved against the current working directory.
            If System.IO.File.Exists(XmlReader.Value) Then
                Trace.WriteLine("User prefered  file found - " & XmlReader.Value)
                UsrPref.Glbl.dat = XmlReader.Value
                CloseXmlReader(XmlReader)
                ' The reader is switched to the user file, and that file gets the same header and
                ' compatibility checks as the default file.
                XmlReader = New XmlTextReader(UsrPref.Glbl.dat)
                If CheckDatHdr() Then
                    GoTo err
                End If
                If CheckAttrib() Then
                    GoTo err
                End If
            Else
                Trace.WriteLine("User prefered  file not found - " & XmlReader.Value)
                MsgBox(My.Resources.PreferedUserDatFile & XmlReader.Value & My.Resources.NotFound + vbCrLf + My.Resources.LoadingDefaultUserProfile + DfltPref.Glbl.dat, MsgBoxStyle.Information)
                ' Falling back to the default path before jumping to err makes WriteDat store the
                ' default path as the DfltDat pointer.
                UsrPref.Glbl.dat = DfltPref.Glbl.dat
                GoTo err
            End If
        End If
        ' A True result discards whatever ReadDat has partly applied and restores a fresh copy of
        ' the defaults.
        If ReadDat() Then
            'set it the same as dflt file
            UsrPref = New sPref
            CopyPref(UsrPref, DfltPref)
        End If
' Reached on success as well as failure, so the file is always rewritten from the current UsrPref
' after the reader is released.
err:
        CloseXmlReader(XmlReader)
        WriteDat()
        Return
    End Sub
    ''' <summary>
    ''' Advances the shared reader to the first element and leaves it positioned there so that
    ''' CheckAttrib can read the root's attributes. A root other than the user profile element is
    ''' reported and renamed, and the function returns True. A document with no element at all ends
    ''' the loop and returns False.
    ''' </summary>
    Private Function CheckDatHdr() As Boolean
        On Error GoTo err
        Do Until Not XmlReader.Read
            nType = XmlReader.NodeType
            If nType = Xml.XmlNodeType.Element Then
                If XmlReader.Name = DatId.UsrProfile Then
                    Trace.WriteLine("Valid user profile found - " & XmlReader.Name)
                    Exit Do
                Else
                    Trace.WriteLine("No valid user profile found.")
                    Dim OldFn1, msg2 As String
                    ' The new name is the path with ".xml" replaced by ".old"; for example,
                    ' prefs.xml becomes prefs.old.
                    OldFn1 = UsrPref.Glbl.dat.Replace(".xml", ".old")
                    msg2 = My.Resources.InvalidUserProfile + vbCrLf + UsrPref.Glbl.dat + vbCrLf _
                    + My.Resources.CreatingNewUserProfile + vbCrLf _
                    + My.Resources.OldFileBeingSavedAs + vbCrLf + OldFn1
                    MsgBox(msg2, MsgBoxStyle.Information, My.Resources.ErrorReadingFile)
                    ' An existing .old file is deleted first so that the rename has a free target.
                    If File.Exists(OldFn1) Then Kill(OldFn1)
                    ' The reader still holds the file open, so it is closed before the rename.
                    XmlReader.Close()
                    Rename(UsrPref.Glbl.dat, OldFn1)
                    Return True
                End If
            End If
        Loop
        Return False
err:
        ' Any error while scanning is treated the same as an invalid header.
        Return True
    End Function
    ' Return:
    '   True - If not compatible OR found dflt file
    Private Function CheckAttrib() As Boolean
        ' Reads the first attribute of the current root element. If it is the compatibility value
        ' and is lower than Form1.DatCompatibility, the user is asked whether to recreate the
        ' file. For example, a file value of 1.5 against a program value of 2.0 prompts, and a "Y"
        ' answer returns True. A non-numeric value makes CDbl raise an error, which the caller's
        ' handler takes.
        Dim msg As String = "", msg2 As String
        Dim v As Double
        XmlReader.MoveToNextAttribute()
        If XmlReader.Name = DatId.Comp Then
            v = CDbl(XmlReader.Value)
            If Form1.DatCompatibility > v Then
                Trace.WriteLine("Incompatibility possible.")
                msg2 = "Default data file: " + vbCrLf + UsrPref.Glbl.dat + vbCrLf + "may not be compatable with the current software." + vbCrLf + "Would you like to create a new default data file?"
                msg = MessageYN(msg2)
                If msg = "Y" Then Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Keeps the default file's pointer to the user file current, then writes the data file. If the
    ''' pointer cannot be updated, UsrPref is first reset to the defaults, so what MakeDfltDat
    ''' writes falls back to the default preferences.
    ''' </summary>
    Public Sub WriteDat()
        Try
            If ModUsrDatFileName() Then
                Trace.WriteLine("Problem reading Default dat.")
                ' Restore defaults
                UsrPref = New sPref
                CopyPref(UsrPref, DfltPref)
            End If
            MakeDfltDat()
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ' Modify user file name in dflt file
    ' Return value:
    '   True    File creation failure
    Public Function ModUsrDatFileName() As Boolean
        ' Loads the whole default file into Xmldoc, replaces the text of the root's DfltDat
        ' attribute with UsrPref.Glbl.dat, and saves the document over the same file. If the root
        ' has no such attribute, the file is saved unchanged and no attribute is added.
        Dim i As Integer
        Try
            If File.Exists(DfltPref.Glbl.dat) Then
                XmlReader = New XmlTextReader(DfltPref.Glbl.dat)
                Xmldoc = New XmlDocument()
                XmlReader.Read()
                Xmldoc.Load(XmlReader)
                ' The reader is closed before Save because it still has the same file open.
                CloseXmlReader(XmlReader)
                For i = 0 To Xmldoc.DocumentElement.Attributes.Count - 1
                    'changes only 1 attrib for simplicity
                    If Xmldoc.DocumentElement.Attributes(i).Name = DatId.DfltDat Then
                        Xmldoc.DocumentElement.Attributes(i).InnerText = UsrPref.Glbl.dat
                    End If
                Next
                Xmldoc.Save(DfltPref.Glbl.dat)
                Return False
            Else
                Trace.WriteLine("File not found - " & DfltPref.Glbl.dat)
                Return True
            End If
        Catch genExc As Exception
            ' The reader may still be open if the error happened before it was closed above, so it
            ' is closed here before the failure is reported.
            If XmlReader IsNot Nothing Then XmlReader.Close()
            ReportExceptionCatched(genExc)
            Return True
        End Try
    End Function

#End Region

End Module
