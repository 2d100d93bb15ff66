' Turns the user's through-hole calculator preferences into tagged text, with one private function
' per preference family under UsrPref.Calc. Each function builds its string the same way: it opens
' an outer element named by a DatId tag, puts the read-library and write-library names inside that
' start tag, and closes it with '>'. It then adds one self-closing inner element, named by the
' DfltPref term, that holds that family's setting and fabrication values. The functions only read
' UsrPref and DfltPref, keep no state of their own, and each returns its string to the caller.
Imports LP_Misc.XMLDatPref
Imports PCBMatrix

Partial Module Dat

#Region "Preferences"
    ''' <summary>
    ''' Builds the axial family's section. The returned text has three parts in order: '&lt;' and
    ''' DatId.AXL followed by the two library lines and '&gt;'; then '&lt;', the term, sixteen
    ''' setting lines and '/&gt;'; then '&lt;/' and DatId.AXL and '&gt;'. Every MakeLine result
    ''' lands inside whichever start tag is open at that point, so the position of a line decides
    ''' which element it belongs to.
    ''' </summary>
    Private Function AddAxialPreferences() As String
        ' Only entry 0 of proc is serialized. Any other calculation entries in the proc array are
        ' not written by this function.
        Dim CalcNdx As Int32 = 0
        ' No '>' is added here, so the library-name text that follows is placed inside the outer
        ' start tag.
        Dim txt As String = "<" & DatId.AXL
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.Axial.ReadFromLibraryName)
        ' The '>' after the write-library line closes the outer start tag. Any MakeLine moved
        ' below this point would land between the outer and inner elements instead of inside the
        ' start tag.
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.Axial.WriteToLibraryName) & ">"

        ' The inner element's name is read from DfltPref, while every value written into it comes
        ' from UsrPref. The element name therefore stays the default term even when the user's
        ' values differ from the defaults.
        txt &= "<" & DfltPref.Calc.Axial.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.Axial.proc(CalcNdx).Setting.IsDefault.ToString)
        ' CornerRadius under Crnd and CornerRad under CrnrRad are two separate properties with two
        ' separate keys, and both are written. Keep each property paired with its own key when
        ' editing.
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.Axial.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.Axial.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.Axial.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.Axial.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.Axial.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.Axial.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.Axial.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        ' iFabLvl is written as a value of its own. The fabrication lines below read FabLvls(3)
        ' and not FabLvls(iFabLvl), so changing iFabLvl does not change which level's numbers are
        ' saved.
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.Axial.proc(CalcNdx).iFabLvl.ToString)
        ' Index 3 is fixed in every fabrication-level line, so FabLvls needs at least four entries
        ' or this indexing fails. The six values read from that level follow in a fixed order:
        ' AnnRng, HoleOvrLead, FabAllow, the three thermal values, and CYX.
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.Axial.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        ' The close tag must use the same DatId value as the open tag, here AXL, or the outer
        ' element is left unmatched.
        txt &= "</" & DatId.AXL & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the DIP family from UsrPref.Calc.DIP under DatId.DIP. It writes the same sixteen
    ''' inner settings, in the same order, as the axial section.
    ''' </summary>
    Private Function AddDipPreferences() As String
        Dim CalcNdx As Int32 = 0
        Dim txt As String = "<" & DatId.DIP
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.DIP.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.DIP.WriteToLibraryName) & ">"

        ' The DIP term is again taken from DfltPref.Calc.DIP at the same index 0 that the values
        ' below use, so the name and the values refer to the same proc entry.
        txt &= "<" & DfltPref.Calc.DIP.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.DIP.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.DIP.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.DIP.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.DIP.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.DIP.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.DIP.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.DIP.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.DIP.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        ' As in every family here, the selected level index is saved, but the numbers written
        ' after it still come from FabLvls(3).
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.DIP.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.DIP.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.DIP & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Despite its name, this function writes the DIPS family: the tag is DatId.DIPS and the values
    ''' come from UsrPref.Calc.DIPS. The ThOSC family is written by AddDIPSPreferences instead.
    ''' </summary>
    Private Function AddThOSCPreferences() As String
        Dim CalcNdx As Int32 = 0
        ' The tag, the library names, the term and every value in this function all come from the
        ' DIPS members, so the section is consistent within itself.
        Dim txt As String = "<" & DatId.DIPS
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.DIPS.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.DIPS.WriteToLibraryName) & ">"

        ' The term comes from DfltPref.Calc.DIPS, which matches the UsrPref.Calc.DIPS values
        ' written under it.
        txt &= "<" & DfltPref.Calc.DIPS.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.DIPS.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.DIPS.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.DIPS.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.DIPS & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the connector family under DatId.PTHConnector. It is the only section here that also
    ''' writes an Origin value, which gives its inner element seventeen settings instead of sixteen.
    ''' </summary>
    Private Function AddConnPreferences() As String
        Dim CalcNdx As Int32 = 0
        Dim txt As String = "<" & DatId.PTHConnector
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.PTHConnector.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.PTHConnector.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.PTHConnector.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.SolderMaskX.ToString)
        ' Origin sits between the solder-mask line and the pad-shape line. No other function here
        ' reads Setting.Origin.
        txt &= MakeLine(DatId.Origin, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.Origin.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.PTHConnector.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.PTHConnector.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.PTHConnector.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.PTHConnector & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the MTG family with thirteen inner settings. It leaves out the PadShp, Pin1Shp and
    ''' HoleOvrLd lines that most other sections write.
    ''' </summary>
    Private Function AddMTGPreferences() As String
        Dim CalcNdx As Int32 = 0
        Dim txt As String = "<" & DatId.MTG
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.MTG.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.MTG.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.MTG.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.MTG.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.MTG.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.MTG.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.MTG.proc(CalcNdx).Setting.SolderMaskX.ToString)
        ' CrnrRad follows Smask directly here because no pad-shape or pin-1-shape value is written
        ' for MTG.
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.MTG.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.MTG.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.MTG.proc(CalcNdx).iFabLvl.ToString)
        ' No HoleOvrLd line is written between AnnRng and FabAllow for MTG. The remaining
        ' fabrication values are still read from FabLvls(3).
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.MTG.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.MTG & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Despite its name, this function writes the ThOSC family: the tag is DatId.ThOSC and the
    ''' values come from UsrPref.Calc.ThOSC. Its name and AddThOSCPreferences are swapped relative
    ''' to the data each one writes.
    ''' </summary>
    Private Function AddDIPSPreferences() As String
        Dim CalcNdx As Int32 = 0
        ' The open tag and the close tag at the end of the function both use DatId.ThOSC.
        Dim txt As String = "<" & DatId.ThOSC
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.ThOSC.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.ThOSC.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.ThOSC.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.ThOSC.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.ThOSC.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.ThOSC.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.ThOSC & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the PGA family from UsrPref.Calc.PGA under DatId.PGA. It uses the sixteen-setting
    ''' layout, with PadShp and Pin1Shp included.
    ''' </summary>
    Private Function AddPGAPreferences() As String
        Dim CalcNdx As Int32 = 0
        Dim txt As String = "<" & DatId.PGA
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.PGA.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.PGA.WriteToLibraryName) & ">"

        ' The term name and the values come from the same PGA entry at index 0 of proc.
        txt &= "<" & DfltPref.Calc.PGA.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.PGA.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.PGA.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.PGA.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.PGA.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.PGA.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.PGA.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.PGA.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.PGA.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        ' PGA saves its own iFabLvl, but the values that follow are still taken from FabLvls(3).
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.PGA.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.PGA.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.PGA & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the values stored in UsrPref.Calc.Radial under the tag DatId.RDL. The property name
    ''' and the tag name differ, so a change to one has to be matched in the other by hand.
    ''' </summary>
    Private Function AddRadialPreferences() As String
        Dim CalcNdx As Int32 = 0
        ' RDL opens the section here and closes it again at the end of the function.
        Dim txt As String = "<" & DatId.RDL
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.Radial.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.Radial.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.Radial.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.Radial.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.Radial.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.Radial.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.Radial.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.Radial.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.Radial.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.Radial.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.Radial.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.Radial.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.Radial.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.RDL & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the SIP family from UsrPref.Calc.SIP under DatId.SIP, in the same sixteen-setting
    ''' layout as DIP.
    ''' </summary>
    Private Function AddSipPreferences() As String
        Dim CalcNdx As Int32 = 0
        Dim txt As String = "<" & DatId.SIP
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.SIP.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.SIP.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.SIP.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.SIP.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.SIP.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.SIP.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.SIP.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.SIP.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.SIP.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.SIP.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.SIP.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.SIP.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.SIP.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        txt &= "</" & DatId.SIP & ">"

        Return (txt)
    End Function
    ''' <summary>
    ''' Writes the test-point values stored in UsrPref.Calc.TestPt under the tag DatId.TP. As with
    ''' the radial section, the property name and the tag name differ.
    ''' </summary>
    Private Function AddTPPreferences() As String
        Dim CalcNdx As Int32 = 0
        ' The TestPt library names are added inside this TP start tag, before the '>' that closes
        ' it.
        Dim txt As String = "<" & DatId.TP
        txt &= MakeLine(DatId.DfltRLib, UsrPref.Calc.TestPt.ReadFromLibraryName)
        txt &= MakeLine(DatId.DfltWLib, UsrPref.Calc.TestPt.WriteToLibraryName) & ">"

        txt &= "<" & DfltPref.Calc.TestPt.proc(CalcNdx).Term
        txt &= MakeLine(DatId.UsrCalc, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.IsDefault.ToString)
        txt &= MakeLine(DatId.Crnd, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.CornerRadius.ToString)
        txt &= MakeLine(DatId.XYrnd, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.XYrnd.ToString)
        txt &= MakeLine(DatId.Smask, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.SolderMaskX.ToString)
        txt &= MakeLine(DatId.PadShp, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.PadShape.ToString)
        txt &= MakeLine(DatId.Pin1Shp, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.Pin1Shape.ToString)
        txt &= MakeLine(DatId.CrnrRad, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.CornerRad.ToString)
        txt &= MakeLine(DatId.LndOnAsy, UsrPref.Calc.TestPt.proc(CalcNdx).Setting.LandsOnAssembly.ToString)
        txt &= MakeLine(DatId.LocFabLvl, UsrPref.Calc.TestPt.proc(CalcNdx).iFabLvl.ToString)
        txt &= MakeLine(DatId.AnnRng, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).AnnRng.ToString)
        txt &= MakeLine(DatId.HoleOvrLd, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).HoleOvrLead.ToString)
        txt &= MakeLine(DatId.FabAllow, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).FabAllow.ToString)
        txt &= MakeLine(DatId.ThIDOvrHole, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).ThrmlIDOvrHole.ToString)
        txt &= MakeLine(DatId.ThODOvrID, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).ThrmlODOvrID.ToString)
        txt &= MakeLine(DatId.ThSpokePct, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).ThrmlSpokePct.ToString)
        txt &= MakeLine(DatId.CYX, UsrPref.Calc.TestPt.proc(CalcNdx).FabLvls(3).CYX.ToString)
        txt &= "/>" ' marks end of calc data for the comp setting s
        ' Closes the TP element after the inner element has been self-closed, which completes the
        ' last section built in this region.
        txt &= "</" & DatId.TP & ">"

        Return (txt)
    End Function

#End Region

End Module
