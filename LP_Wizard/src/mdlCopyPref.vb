' Copies a preference set from a source value into a destination passed by reference. Every array
' is rebuilt with ReDim and filled element by element, so the destination holds its own arrays.
' CopyPref runs the section copiers in a fixed order inside one Try: network, files, global and
' rule settings, fiducial, layers, drafting, each Calc process type, then wizard and CAD-tool
' settings. Some array sizes come from BldId.LayerNames, DfltPref or a fixed count of four rather
' than from the source. Destination fields that no copier names keep their old values, while
' unnamed members of rebuilt array elements start at their defaults.
Option Strict Off
Option Explicit On
Module mdlCopyPref
    ''' <summary>
    ''' Only ThisPref is written; Tmppref is only read. CopyNetwk, CopyFiducial, CopyLayers,
    ''' CopyDraft, CopyWzrd and the process-type copiers have no handler of their own. An index or
    ''' null error in one of them lands in this Catch and leaves ThisPref partly updated: sections
    ''' before it are copied and sections after it are untouched. CopyFiles and CopyGlobal catch
    ''' their own errors, so a failure there does not stop the rest.
    ''' </summary>
    Public Sub CopyPref(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        Try
            Call CopyNetwk(ThisPref, Tmppref)
            Call CopyFiles(ThisPref, Tmppref)
            Call CopyGlobal(ThisPref, Tmppref)
            Call CopyFiducial(ThisPref, Tmppref)
            Call CopyLayers(ThisPref, Tmppref)
            Call CopyDraft(ThisPref, Tmppref)
            ' BGA, CGA and LGA are s_GAProcType values whose entries carry a per-row table, so
            ' they go through Copy_GAProcType; every other Calc member below uses CopyProcType.
            Call Copy_GAProcType(ThisPref.Calc.BGA, Tmppref.Calc.BGA)
            Call Copy_GAProcType(ThisPref.Calc.CGA, Tmppref.Calc.CGA)
            Call Copy_GAProcType(ThisPref.Calc.LGA, Tmppref.Calc.LGA)

            Call CopyProcType(ThisPref.Calc.CHPA, Tmppref.Calc.CHPA)
            Call CopyProcType(ThisPref.Calc.DIOSV, Tmppref.Calc.DIOSV)
            Call CopyProcType(ThisPref.Calc.OSC, Tmppref.Calc.OSC)
            Call CopyProcType(ThisPref.Calc.TOtl, Tmppref.Calc.TOtl)
            Call CopyProcType(ThisPref.Calc.CAE, Tmppref.Calc.CAE)
            Call CopyProcType(ThisPref.Calc.XTL, Tmppref.Calc.XTL)
            Call CopyProcType(ThisPref.Calc.DFN, Tmppref.Calc.DFN)
            Call CopyProcType(ThisPref.Calc.CHP, Tmppref.Calc.CHP)
            Call CopyProcType(ThisPref.Calc.MLD, Tmppref.Calc.MLD)
            Call CopyProcType(ThisPref.Calc.MLF, Tmppref.Calc.MLF)
            Call CopyProcType(ThisPref.Calc.LCC, Tmppref.Calc.LCC)
            Call CopyProcType(ThisPref.Calc.PLC, Tmppref.Calc.PLC)
            Call CopyProcType(ThisPref.Calc.QFN, Tmppref.Calc.QFN)
            Call CopyProcType(ThisPref.Calc.QFP, Tmppref.Calc.QFP)
            Call CopyProcType(ThisPref.Calc.SMTConnector, Tmppref.Calc.SMTConnector)
            Call CopyProcType(ThisPref.Calc.SO, Tmppref.Calc.SO)
            Call CopyProcType(ThisPref.Calc.SOD, Tmppref.Calc.SOD)
            Call CopyProcType(ThisPref.Calc.SOFL, Tmppref.Calc.SOFL)
            Call CopyProcType(ThisPref.Calc.SOJ, Tmppref.Calc.SOJ)
            Call CopyProcType(ThisPref.Calc.SON, Tmppref.Calc.SON)
            Call CopyProcType(ThisPref.Calc.SOT, Tmppref.Calc.SOT)

            Call CopyProcType(ThisPref.Calc.Axial, Tmppref.Calc.Axial)
            Call CopyProcType(ThisPref.Calc.DIP, Tmppref.Calc.DIP)
            Call CopyProcType(ThisPref.Calc.DIPS, Tmppref.Calc.DIPS)
            Call CopyProcType(ThisPref.Calc.MTG, Tmppref.Calc.MTG)
            Call CopyProcType(ThisPref.Calc.ThOSC, Tmppref.Calc.ThOSC)
            Call CopyProcType(ThisPref.Calc.PGA, Tmppref.Calc.PGA)
            Call CopyProcType(ThisPref.Calc.Radial, Tmppref.Calc.Radial)
            Call CopyProcType(ThisPref.Calc.SIP, Tmppref.Calc.SIP)
            Call CopyProcType(ThisPref.Calc.TestPt, Tmppref.Calc.TestPt)
            Call CopyProcType(ThisPref.Calc.Th_TO220, Tmppref.Calc.Th_TO220)
            Call CopyProcType(ThisPref.Calc.Th_TOCyl, Tmppref.Calc.Th_TOCyl)
            Call CopyProcType(ThisPref.Calc.Wire, Tmppref.Calc.Wire)

            Call CopyProcType(ThisPref.Calc.PTHConnector, Tmppref.Calc.PTHConnector)

            ' Wizard settings are copied last. CopyWzrd sizes its layer lists from DfltPref, so
            ' DfltPref's lists must already exist when CopyPref runs, or UBound throws into the
            ' Catch below.
            Call CopyWzrd(ThisPref, Tmppref)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    Private Sub CopyNetwk(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        ThisPref.Netwk.AutoChk = Tmppref.Netwk.AutoChk
    End Sub

    Private Sub CopyFiles(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        Dim i, omx As Integer

        ' A missing list is not an error here: the destination keeps whatever plbFiles it already
        ' had.
        If Tmppref.Glbl.plbFiles Is Nothing Then Exit Sub

        Try
            omx = UBound(Tmppref.Glbl.plbFiles)
            ' UBound of a zero-length array is -1, so an empty source also leaves the destination
            ' list as it was instead of replacing it with an empty one.
            If omx < 0 Then Exit Sub

            ' ReDim without Preserve gives the destination a new array of omx + 1 slots. For
            ' example, three source files give UBound 2 and ReDim(2), so indices 0 to 2 are
            ' filled.
            ReDim ThisPref.Glbl.plbFiles(omx)
            For i = 0 To omx
                ThisPref.Glbl.plbFiles(i) = Tmppref.Glbl.plbFiles(i)
            Next
        Catch ex As Exception
            ' Errors are reported and swallowed here, so CopyPref continues with the global
            ' settings.
            ReportExceptionCatched(ex)
        End Try

    End Sub
    Private Sub CopyGlobal(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        Dim i, omx As Integer

        Try
            ThisPref.Glbl.dat = Tmppref.Glbl.dat
            ' Unit is duplicated through Clone and cast back to sUnit, so the destination receives
            ' the copy Clone returns rather than the source's own Unit.
            ThisPref.Glbl.Unit = CType(Tmppref.Glbl.Unit.Clone(), Globals.sUnit)
            ThisPref.Glbl.HinName = Tmppref.Glbl.HinName
            ThisPref.Rule.Dflt = Tmppref.Rule.Dflt
            ThisPref.Rule.minG = Tmppref.Rule.minG
            ThisPref.Rule.minGt = Tmppref.Rule.minGt
            ThisPref.Rule.Silk2Pad = Tmppref.Rule.Silk2Pad
            ThisPref.Rule.SMWebMin = Tmppref.Rule.SMWebMin
            ThisPref.Rule.GangMskShp = Tmppref.Rule.GangMskShp
            ThisPref.Rule.TrmAtK = Tmppref.Rule.TrmAtK
            ThisPref.Glbl.iEnv = Tmppref.Glbl.iEnv
            ThisPref.Glbl.iFabLvl = Tmppref.Glbl.iFabLvl
            ThisPref.Glbl.WarnUnsavedCalcExit = Tmppref.Glbl.WarnUnsavedCalcExit

            ' Unlike plbFiles and Attribs, these three arrays are not checked for Nothing. A
            ' missing one makes UBound throw; the Catch below reports it, and every array after it
            ' in this method is left uncopied.
            omx = UBound(Tmppref.Glbl.eSufx)
            ReDim ThisPref.Glbl.eSufx(omx)
            For i = 0 To omx
                ThisPref.Glbl.eSufx(i) = Tmppref.Glbl.eSufx(i)
            Next

            omx = UBound(Tmppref.Glbl.fSufx)
            ReDim ThisPref.Glbl.fSufx(omx)
            For i = 0 To omx
                ThisPref.Glbl.fSufx(i) = Tmppref.Glbl.fSufx(i)
            Next

            omx = UBound(Tmppref.Glbl.PCBL)
            ReDim ThisPref.Glbl.PCBL(omx)
            For i = 0 To omx
                ThisPref.Glbl.PCBL(i) = Tmppref.Glbl.PCBL(i)
            Next

            omx = UBound(Tmppref.Glbl.Attribs)
            ' An empty Attribs list exits early and leaves the destination's Attribs unchanged;
            ' this is the last step, so nothing else is skipped.
            If omx < 0 Then Exit Sub
            ReDim ThisPref.Glbl.Attribs(omx)
            ' Only Name and include are carried over; any other member of an attribute entry in
            ' the rebuilt array starts at its default.
            For i = 0 To omx
                ThisPref.Glbl.Attribs(i).Name = Tmppref.Glbl.Attribs(i).Name
                ThisPref.Glbl.Attribs(i).include = Tmppref.Glbl.Attribs(i).include
            Next

        Catch ex As Exception
            ' Reported and swallowed, so CopyPref goes on to the fiducial settings even when a
            ' list here failed.
            ReportExceptionCatched(ex)
        End Try

    End Sub
    Private Sub CopyFiducial(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        ThisPref.Fiducial.Land = Tmppref.Fiducial.Land
        ThisPref.Fiducial.Mask = Tmppref.Fiducial.Mask
        ThisPref.Fiducial.KpOut = Tmppref.Fiducial.KpOut
        ThisPref.Fiducial.Shape = Tmppref.Fiducial.Shape
        ThisPref.Fiducial.Rot = Tmppref.Fiducial.Rot
        ThisPref.Fiducial.BGAAdd = Tmppref.Fiducial.BGAAdd
        ThisPref.Fiducial.QFPAdd = Tmppref.Fiducial.QFPAdd
    End Sub

    ''' <summary>
    ''' Public, so it can also be called alone, in which case exceptions go to the caller because
    ''' there is no handler here. The destination is sized from BldId.LayerNames, not from
    ''' Tmppref.Lyr. The source therefore needs at least as many entries as LayerNames, or the loop
    ''' throws at the first missing index. Only the two colours are copied; other members of each
    ''' rebuilt Lyr entry start at their defaults.
    ''' </summary>
    Public Sub CopyLayers(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        ReDim ThisPref.Lyr(UBound(BldId.LayerNames))

        Dim i As Integer

        For i = 0 To UBound(BldId.LayerNames)
            ' Each colour is copied one channel at a time: alpha, red, green and blue.
            ThisPref.Lyr(i).DispCol.A = Tmppref.Lyr(i).DispCol.A
            ThisPref.Lyr(i).DispCol.R = Tmppref.Lyr(i).DispCol.R
            ThisPref.Lyr(i).DispCol.G = Tmppref.Lyr(i).DispCol.G
            ThisPref.Lyr(i).DispCol.B = Tmppref.Lyr(i).DispCol.B

            ThisPref.Lyr(i).PtrCol.A = Tmppref.Lyr(i).PtrCol.A
            ThisPref.Lyr(i).PtrCol.R = Tmppref.Lyr(i).PtrCol.R
            ThisPref.Lyr(i).PtrCol.G = Tmppref.Lyr(i).PtrCol.G
            ThisPref.Lyr(i).PtrCol.B = Tmppref.Lyr(i).PtrCol.B
        Next
    End Sub
    ''' <summary>
    ''' Scalar drafting settings are assigned directly. SilkTxt and AssyTxt are copied member by
    ''' member, so only H and Ratio, and Hmin, Hmax and Ratio, reach the destination; other members
    ''' of those keep their old values.
    ''' </summary>
    Private Sub CopyDraft(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)
        ThisPref.Draft.Dflt = Tmppref.Draft.Dflt

        ThisPref.Draft.SilkLn = Tmppref.Draft.SilkLn
        ThisPref.Draft.SilkTxt.H = Tmppref.Draft.SilkTxt.H
        ThisPref.Draft.SilkTxt.Ratio = Tmppref.Draft.SilkTxt.Ratio
        ThisPref.Draft.SilkMap = Tmppref.Draft.SilkMap
        ThisPref.Draft.SilkRnd = Tmppref.Draft.SilkRnd

        ThisPref.Draft.AsyLn = Tmppref.Draft.AsyLn
        ThisPref.Draft.AssyTxt.Hmin = Tmppref.Draft.AssyTxt.Hmin
        ThisPref.Draft.AssyTxt.Hmax = Tmppref.Draft.AssyTxt.Hmax
        ThisPref.Draft.AssyTxt.Ratio = Tmppref.Draft.AssyTxt.Ratio
        ThisPref.Draft.AssyMap = Tmppref.Draft.AssyMap
        ThisPref.Draft.AssyRnd = Tmppref.Draft.AssyRnd

        ThisPref.Draft.SmaskT = Tmppref.Draft.SmaskT
        ThisPref.Draft.PmaskT = Tmppref.Draft.PmaskT

        ThisPref.Draft.CyLn = Tmppref.Draft.CyLn
        ThisPref.Draft.BdyOtl = Tmppref.Draft.BdyOtl
        ThisPref.Draft.XonCY = Tmppref.Draft.XonCY
    End Sub
    ''' <summary>
    ''' Has no access modifier, so it is Public in this module, and it has no handler of its own.
    ''' Each CAD tool's layer list is rebuilt with the length of the matching list in DfltPref. The
    ''' source list must be at least that long, and any source entries beyond it are dropped.
    ''' Expedition and XCam have no list here, so only their scalar fields are copied.
    ''' </summary>
    Sub CopyWzrd(ByRef ThisPref As Globals.sPref, ByVal Tmppref As Globals.sPref)

        Dim p As Integer

        ThisPref.Wzrd.WrtPlb = Tmppref.Wzrd.WrtPlb
        ThisPref.Wzrd.eMail = Tmppref.Wzrd.eMail
        ThisPref.Wzrd.plbName = Tmppref.Wzrd.plbName
        ThisPref.Wzrd.CadType = Tmppref.Wzrd.CadType
        ThisPref.Wzrd.CheckoutAll = Tmppref.Wzrd.CheckoutAll

        ThisPref.Wzrd.CadTool.Allegro.LpCheckOut = Tmppref.Wzrd.CadTool.Allegro.LpCheckOut
        ThisPref.Wzrd.CadTool.Allegro.MpCheckOut = Tmppref.Wzrd.CadTool.Allegro.MpCheckOut
        ThisPref.Wzrd.CadTool.Allegro.AutoRn = Tmppref.Wzrd.CadTool.Allegro.AutoRn
        ThisPref.Wzrd.CadTool.Allegro.NoGraph = Tmppref.Wzrd.CadTool.Allegro.NoGraph
        ThisPref.Wzrd.CadTool.Allegro.FileCase = Tmppref.Wzrd.CadTool.Allegro.FileCase
        ThisPref.Wzrd.CadTool.Allegro.Ver = Tmppref.Wzrd.CadTool.Allegro.Ver
        ThisPref.Wzrd.CadTool.Allegro.ScrptDir = Tmppref.Wzrd.CadTool.Allegro.ScrptDir
        ' Example: if DfltPref's Allegro list has UBound 9, the destination gets ten names,
        ' indices 0 to 9, read from the same indices of Tmppref.
        ReDim ThisPref.Wzrd.CadTool.Allegro.LyrNames(UBound(DfltPref.Wzrd.CadTool.Allegro.LyrNames))
        For p = 0 To UBound(DfltPref.Wzrd.CadTool.Allegro.LyrNames)
            ThisPref.Wzrd.CadTool.Allegro.LyrNames(p) = Tmppref.Wzrd.CadTool.Allegro.LyrNames(p)
        Next

        ThisPref.Wzrd.CadTool.BoardStation.LpCheckOut = Tmppref.Wzrd.CadTool.BoardStation.LpCheckOut
        ThisPref.Wzrd.CadTool.BoardStation.MpCheckOut = Tmppref.Wzrd.CadTool.BoardStation.MpCheckOut
        ThisPref.Wzrd.CadTool.BoardStation.LibDir = Tmppref.Wzrd.CadTool.BoardStation.LibDir
        ' Same sizing rule as the Allegro list: DfltPref decides the length, and Tmppref supplies
        ' the values.
        ReDim ThisPref.Wzrd.CadTool.BoardStation.LyrNames(UBound(DfltPref.Wzrd.CadTool.BoardStation.LyrNames))
        For p = 0 To UBound(DfltPref.Wzrd.CadTool.BoardStation.LyrNames)
            ThisPref.Wzrd.CadTool.BoardStation.LyrNames(p) = Tmppref.Wzrd.CadTool.BoardStation.LyrNames(p)
        Next

        ThisPref.Wzrd.CadTool.Expedition.LpCheckOut = Tmppref.Wzrd.CadTool.Expedition.LpCheckOut
        ThisPref.Wzrd.CadTool.Expedition.MpCheckOut = Tmppref.Wzrd.CadTool.Expedition.MpCheckOut
        ThisPref.Wzrd.CadTool.Expedition.LibDir = Tmppref.Wzrd.CadTool.Expedition.LibDir

        ThisPref.Wzrd.CadTool.Orcad_PCB.LpCheckOut = Tmppref.Wzrd.CadTool.Orcad_PCB.LpCheckOut
        ThisPref.Wzrd.CadTool.Orcad_PCB.MpCheckOut = Tmppref.Wzrd.CadTool.Orcad_PCB.MpCheckOut
        ThisPref.Wzrd.CadTool.Orcad_PCB.AutoRn = Tmppref.Wzrd.CadTool.Orcad_PCB.AutoRn
        ThisPref.Wzrd.CadTool.Orcad_PCB.NoGraph = Tmppref.Wzrd.CadTool.Orcad_PCB.NoGraph
        ThisPref.Wzrd.CadTool.Orcad_PCB.Ver = Tmppref.Wzrd.CadTool.Orcad_PCB.Ver
        ThisPref.Wzrd.CadTool.Orcad_PCB.ScrptDir = Tmppref.Wzrd.CadTool.Orcad_PCB.ScrptDir
        ReDim ThisPref.Wzrd.CadTool.Orcad_PCB.LyrNames(UBound(DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames))
        For p = 0 To UBound(DfltPref.Wzrd.CadTool.Orcad_PCB.LyrNames)
            ThisPref.Wzrd.CadTool.Orcad_PCB.LyrNames(p) = Tmppref.Wzrd.CadTool.Orcad_PCB.LyrNames(p)
        Next

        ThisPref.Wzrd.CadTool.Pads.LpCheckOut = Tmppref.Wzrd.CadTool.Pads.LpCheckOut
        ThisPref.Wzrd.CadTool.Pads.MpCheckOut = Tmppref.Wzrd.CadTool.Pads.MpCheckOut
        ThisPref.Wzrd.CadTool.Pads.Ver = Tmppref.Wzrd.CadTool.Pads.Ver
        ThisPref.Wzrd.CadTool.Pads.LibDir = Tmppref.Wzrd.CadTool.Pads.LibDir
        ThisPref.Wzrd.CadTool.Pads.LibName = Tmppref.Wzrd.CadTool.Pads.LibName
        ThisPref.Wzrd.CadTool.Pads.ImportPtype = Tmppref.Wzrd.CadTool.Pads.ImportPtype
        ThisPref.Wzrd.CadTool.Pads.ImportDecal = Tmppref.Wzrd.CadTool.Pads.ImportDecal
        ThisPref.Wzrd.CadTool.Pads.ExtLyr = Tmppref.Wzrd.CadTool.Pads.ExtLyr
        ' Pads and Pads_Ascii carry LyrNos instead of LyrNames, sized the same way from DfltPref.
        ReDim ThisPref.Wzrd.CadTool.Pads.LyrNos(UBound(DfltPref.Wzrd.CadTool.Pads.LyrNos))
        For p = 0 To UBound(DfltPref.Wzrd.CadTool.Pads.LyrNos)
            ThisPref.Wzrd.CadTool.Pads.LyrNos(p) = Tmppref.Wzrd.CadTool.Pads.LyrNos(p)
        Next
        ThisPref.Wzrd.CadTool.Pads.AlphaLoc = Tmppref.Wzrd.CadTool.Pads.AlphaLoc

        ThisPref.Wzrd.CadTool.Pads_Ascii.LibDir = Tmppref.Wzrd.CadTool.Pads_Ascii.LibDir
        ThisPref.Wzrd.CadTool.Pads_Ascii.Ver = Tmppref.Wzrd.CadTool.Pads_Ascii.Ver
        ThisPref.Wzrd.CadTool.Pads_Ascii.ExtLyr = Tmppref.Wzrd.CadTool.Pads_Ascii.ExtLyr
        ReDim ThisPref.Wzrd.CadTool.Pads_Ascii.LyrNos(UBound(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos))
        For p = 0 To UBound(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos)
            ThisPref.Wzrd.CadTool.Pads_Ascii.LyrNos(p) = Tmppref.Wzrd.CadTool.Pads_Ascii.LyrNos(p)
        Next
        ThisPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc = Tmppref.Wzrd.CadTool.Pads_Ascii.AlphaLoc

        ThisPref.Wzrd.CadTool.XCam.LibDir = Tmppref.Wzrd.CadTool.XCam.LibDir


    End Sub

    ''' <summary>
    ''' A source with no proc array is skipped entirely, Desc and library names included, so the
    ''' destination keeps its previous values. Otherwise each entry is rebuilt with Dflt, Desc, Term
    ''' and TableSize, and its row table is then copied by CopyTable.
    ''' </summary>
    Private Sub Copy_GAProcType(ByRef ThisProcType As Globals.s_GAProcType, ByVal TmpProcType As Globals.s_GAProcType)

        Dim i, omx As Integer

        If TmpProcType.proc Is Nothing Then Exit Sub
        ThisProcType.Desc = TmpProcType.Desc
        ThisProcType.DfltRLib = TmpProcType.DfltRLib
        ThisProcType.DfltWLib = TmpProcType.DfltWLib

        omx = UBound(TmpProcType.proc)
        ' An empty proc array (UBound -1) copies the header fields above but leaves the
        ' destination's proc array as it was.
        If omx >= 0 Then
            ReDim ThisProcType.proc(omx)
            For i = 0 To omx
                ThisProcType.proc(i).Dflt = TmpProcType.proc(i).Dflt

                ThisProcType.proc(i).Desc = TmpProcType.proc(i).Desc
                ThisProcType.proc(i).Term = TmpProcType.proc(i).Term
                ThisProcType.proc(i).TableSize = TmpProcType.proc(i).TableSize
                ' TableSize acts as the upper bound of the row table, so 0 still means one row; a
                ' negative value means no table is copied for this entry.
                If ThisProcType.proc(i).TableSize >= 0 Then
                    CopyTable(ThisProcType.proc(i), TmpProcType.proc(i))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Follows the same skip rule as Copy_GAProcType: a source without a proc array leaves the
    ''' destination untouched, and an empty one copies only Desc and the two library names. Each
    ''' proc entry gets its listed Setting members and its iEnv and iFabLvl indices. It then gets
    ''' Env and FabLvls through CopyEnv and CopyFabLvls.
    ''' </summary>
    Private Sub CopyProcType(ByRef ThisProcType As Globals.sProcType, ByVal TmpProcType As Globals.sProcType)
        Dim i, omx As Integer


        If TmpProcType.proc Is Nothing Then Exit Sub
        ThisProcType.Desc = TmpProcType.Desc
        ThisProcType.ReadFromLibraryName = TmpProcType.ReadFromLibraryName
        ThisProcType.WriteToLibraryName = TmpProcType.WriteToLibraryName

        omx = UBound(TmpProcType.proc)
        If omx >= 0 Then
            ReDim ThisProcType.proc(omx)
            For i = 0 To omx


                ' FabLvls & Envs defined in sProc
                ThisProcType.proc(i).Setting.IsDefault = TmpProcType.proc(i).Setting.IsDefault
                ThisProcType.proc(i).Setting.FabricationTolerance = TmpProcType.proc(i).Setting.FabricationTolerance
                ThisProcType.proc(i).Setting.AsyTol = TmpProcType.proc(i).Setting.AsyTol
                ThisProcType.proc(i).Setting.CornerRadius = TmpProcType.proc(i).Setting.CornerRadius
                ThisProcType.proc(i).Setting.XYrnd = TmpProcType.proc(i).Setting.XYrnd
                ThisProcType.proc(i).Setting.SolderMaskX = TmpProcType.proc(i).Setting.SolderMaskX
                ThisProcType.proc(i).Setting.SolderMaskY = TmpProcType.proc(i).Setting.SolderMaskY
                ThisProcType.proc(i).Setting.PasteMaskMethod = TmpProcType.proc(i).Setting.PasteMaskMethod
                ThisProcType.proc(i).Setting.PasteMaskX = TmpProcType.proc(i).Setting.PasteMaskX
                ThisProcType.proc(i).Setting.PasteMaskY = TmpProcType.proc(i).Setting.PasteMaskY
                ThisProcType.proc(i).Setting.PasteMaskProcentage = TmpProcType.proc(i).Setting.PasteMaskProcentage
                ThisProcType.proc(i).Setting.Origin = TmpProcType.proc(i).Setting.Origin
                ThisProcType.proc(i).Setting.PadShape = TmpProcType.proc(i).Setting.PadShape
                ThisProcType.proc(i).Setting.Pin1Shape = TmpProcType.proc(i).Setting.Pin1Shape
                ThisProcType.proc(i).Setting.AutoTrimShape = TmpProcType.proc(i).Setting.AutoTrimShape
                ThisProcType.proc(i).Setting.CornerRad = TmpProcType.proc(i).Setting.CornerRad
                ThisProcType.proc(i).Setting.LandsOnAssembly = TmpProcType.proc(i).Setting.LandsOnAssembly
                ThisProcType.proc(i).Setting.ThermalTabName = TmpProcType.proc(i).Setting.ThermalTabName
                ThisProcType.proc(i).iEnv = TmpProcType.proc(i).iEnv
                ThisProcType.proc(i).iFabLvl = TmpProcType.proc(i).iFabLvl
                ' Env and FabLvls go through helpers because each needs its own null check, and
                ' Env is cloned rather than assigned.
                Call CopyEnv(ThisProcType.proc(i), TmpProcType.proc(i))
                Call CopyFabLvls(ThisProcType.proc(i), TmpProcType.proc(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' A null source Env leaves the destination's Env as it is. Otherwise the destination gets the
    ''' object Clone returns; TryCast yields Nothing rather than throwing if that object is not an
    ''' LPCore.Data.SMDEnvironments.
    ''' </summary>
    Private Sub CopyEnv(ByRef ThisProc As Globals.sProc, ByVal TmpProc As Globals.sProc)
        If TmpProc.Env Is Nothing Then Exit Sub
        ThisProc.Env = TryCast(TmpProc.Env.Clone(), LPCore.Data.SMDEnvironments)
    End Sub

    ''' <summary>
    ''' Treats the fabrication-level table as exactly four entries, indices 0 to 3, whatever the
    ''' source length. A source with fewer than four throws, and that error reaches CopyPref's
    ''' Catch; entries beyond the fourth are dropped. A null source table leaves the destination's
    ''' table unchanged, though iFabLvl is still copied first.
    ''' </summary>
    Private Sub CopyFabLvls(ByRef ThisProc As Globals.sProc, ByVal TmpProc As Globals.sProc)
        Dim i As Integer
        Dim omx As Integer

        ThisProc.iFabLvl = TmpProc.iFabLvl
        If TmpProc.FabLvls Is Nothing Then Exit Sub
        omx = 3
        ReDim ThisProc.FabLvls(omx)
        For i = 0 To omx
            ThisProc.FabLvls(i).AnnRng = TmpProc.FabLvls(i).AnnRng
            ThisProc.FabLvls(i).HoleOvrLead = TmpProc.FabLvls(i).HoleOvrLead
            ThisProc.FabLvls(i).FabAllow = TmpProc.FabLvls(i).FabAllow
            ThisProc.FabLvls(i).ThrmlIDOvrHole = TmpProc.FabLvls(i).ThrmlIDOvrHole
            ThisProc.FabLvls(i).ThrmlODOvrID = TmpProc.FabLvls(i).ThrmlODOvrID
            ThisProc.FabLvls(i).ThrmlSpokePct = TmpProc.FabLvls(i).ThrmlSpokePct
            ThisProc.FabLvls(i).CYX = TmpProc.FabLvls(i).CYX
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the row table of one s_GAProc entry. The size comes from ThisProc.TableSize, which
    ''' Copy_GAProcType has just set equal to the source's. The source Proc must therefore have at
    ''' least TableSize + 1 rows: with TableSize 4, rows 0 to 4 are copied. A null source table
    ''' leaves the destination's Proc as it was.
    ''' </summary>
    Private Sub CopyTable(ByRef ThisProc As Globals.s_GAProc, ByVal TmpProc As Globals.s_GAProc)
        Dim i As Integer
        If TmpProc.Proc Is Nothing Then Exit Sub
        ReDim ThisProc.Proc(ThisProc.TableSize)
        For i = 0 To ThisProc.TableSize
            ' Per row, only BallSize and the listed Setting members are copied; any other Setting
            ' member in the rebuilt row starts at its default.
            ThisProc.Proc(i).BallSize = TmpProc.Proc(i).BallSize
            ThisProc.Proc(i).Setting.FabricationTolerance = TmpProc.Proc(i).Setting.FabricationTolerance
            ThisProc.Proc(i).Setting.AsyTol = TmpProc.Proc(i).Setting.AsyTol
            ThisProc.Proc(i).Setting.BallAdj = TmpProc.Proc(i).Setting.BallAdj
            ThisProc.Proc(i).Setting.LandVar.plus = TmpProc.Proc(i).Setting.LandVar.plus
            ThisProc.Proc(i).Setting.LandVar.minus = TmpProc.Proc(i).Setting.LandVar.minus
            ThisProc.Proc(i).Setting.XYrnd = TmpProc.Proc(i).Setting.XYrnd
            ThisProc.Proc(i).Setting.SolderMaskX = TmpProc.Proc(i).Setting.SolderMaskX
            ThisProc.Proc(i).Setting.SolderMaskY = TmpProc.Proc(i).Setting.SolderMaskY
            ThisProc.Proc(i).Setting.PasteMaskX = TmpProc.Proc(i).Setting.PasteMaskX
            ThisProc.Proc(i).Setting.CYX = TmpProc.Proc(i).Setting.CYX
            ThisProc.Proc(i).Setting.ThermalTabName = TmpProc.Proc(i).Setting.ThermalTabName

        Next

    End Sub


End Module
