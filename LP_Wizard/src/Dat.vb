' Builds the user preference data as one XML string and saves it to the file named in
' UsrPref.Glbl.dat. MakeDfltDat drives the work by appending, in a fixed order, the fragments
' returned by the Add…Preferences functions into the module-level strXml. Each fragment reads
' values from the global UsrPref structure and takes its element and attribute names from DatId;
' the calculation sections also take element names from DfltPref. MakeLine formats and escapes
' each attribute. The finished string is parsed into an XmlDocument, which is written out unless
' the existing file is read-only.
Partial Module Dat
    ''' <summary>
    ''' Accumulator for the document text; MakeDfltDat resets it by plain assignment at its first
    ''' step, so repeated calls start fresh instead of appending to the last result.
    ''' </summary>
    Private strXml As String
    ''' <summary>
    ''' Separator placed before every attribute so MakeLine output can follow a tag name or a
    ''' previous attribute directly.
    ''' </summary>
    Private strSp As String = " "
    Private strEq As String = "="
    Private XmlReader As Xml.XmlTextReader
    Private Xmldoc As Xml.XmlDocument
    Private nType As Xml.XmlNodeType
    Public DatFnum As Integer
    ''' <summary>
    ''' Source of every element and attribute name written here; the Add functions only concatenate
    ''' these names, so they must already hold valid XML names before MakeDfltDat runs.
    ''' </summary>
    Public DatId As sDatID
    Public strDefaultDat As String
    Public CompleteDatFileHdr As String

    ''' <summary>
    ''' Writes the complete preference file. The order of the Add calls below sets the order of the
    ''' elements in the saved XML. Each section is a complete element, so sections can be moved
    ''' without affecting the others.
    ''' </summary>
    Public Sub MakeDfltDat()
        ' Opens the root element, and the assignment discards any earlier content. The start tag
        ' is left open so the attributes on the next two lines attach to it.
        strXml = "<" & DatId.UsrProfile
        ' The compatibility value goes in without escaping, so it must not contain quotes, angle
        ' brackets or ampersands, or LoadXml below fails.
        strXml = strXml & strSp & DatId.Comp & strEq & Chr(34) & Form1.DatCompatibility & Chr(34)
        ' The data file path is escaped because it is free text; an ampersand in the path, for
        ' example, becomes &amp;. The closing > ends the root start tag so the sections follow as
        ' children.
        strXml = strXml & strSp & DatId.DfltDat & strEq & Chr(34) & System.Security.SecurityElement.Escape(UsrPref.Glbl.dat) & Chr(34) & ">"
        strXml = strXml & AddNetPreferences()
        ' AddFiles calls UBound on the array, which would fail on Nothing, so the whole files
        ' section is left out when no array has been assigned.
        If UsrPref.Glbl.plbFiles IsNot Nothing Then strXml = strXml & AddFiles()
        strXml = strXml & AddGlobalPreferences()
        strXml = strXml & AddFiducialPreferences()
        strXml = strXml & AddLayerPreferences()
        strXml = strXml & AddDraftPreferences()

        ' Every section from here to the matching close tag is nested under one
        ' calculation-preference wrapper element.
        strXml = strXml & "<" & DatId.CalcPref & ">"     'Calculation preference starts, includes all preference for the calculation filenames in wzrd data XML file

        strXml = strXml & AddBGAPreferences()
        strXml = strXml & AddCAEPreferences()
        strXml = strXml & AddCHPPreferences()
        strXml = strXml & AddCHPAPreferences()
        strXml = strXml & AddCGAPreferences()
        strXml = strXml & AddDFNPreferences()
        strXml = strXml & AddDIOSVPreferences()
        strXml = strXml & AddXTLPreferences()
        strXml = strXml & AddLCCPreferences()
        strXml = strXml & AddLGAPreferences()
        strXml = strXml & AddMLDPreferences()
        strXml = strXml & AddMLFPreferences()
        strXml = strXml & AddOSCPreferences()
        strXml = strXml & AddPLCPreferences()
        strXml = strXml & AddQFNPreferences()
        strXml = strXml & AddQFPPreferences()
        strXml = strXml & AddSOPreferences()
        strXml = strXml & AddSODPreferences()
        strXml = strXml & AddSOFLPreferences()
        strXml = strXml & AddSOJPreferences()
        strXml = strXml & AddSONPreferences()
        strXml = strXml & AddSOTPreferences()
        strXml = strXml & AddTOPreferences()

        ' These sections still belong inside the calculation wrapper opened above; only the close
        ' tag below ends it.
        strXml = strXml & AddAxialPreferences()
        strXml = strXml & AddConnPreferences()
        strXml = strXml & AddDipPreferences()
        strXml = strXml & AddDIPSPreferences()
        strXml = strXml & AddThOSCPreferences()
        strXml = strXml & AddMTGPreferences()
        strXml = strXml & AddPGAPreferences()
        strXml = strXml & AddRadialPreferences()
        strXml = strXml & AddSipPreferences()
        strXml = strXml & AddTPPreferences()
        strXml = strXml & AddTh_TO220Preferences()
        strXml = strXml & AddTh_TOCylPreferences()
        strXml = strXml & AddWirePreferences()
        strXml = strXml & "</" & DatId.CalcPref & ">"    'Calculation preference ends

        ' The wizard section comes after the calculation wrapper is closed and before the root is
        ' closed, so it is a direct child of the root.
        strXml = strXml & AddWzrdPreferences()
        strXml = strXml & "</" & DatId.UsrProfile & ">"

        ' A local document is used for parsing and saving. LoadXml parses the whole string and
        ' throws if any fragment is malformed, so in that case nothing is written to disk.
        Dim Xmldoc As New Xml.XmlDocument
        Xmldoc.LoadXml(strXml)
        ' An existing file is overwritten only when it is writable. A missing file is created by
        ' Save, which still needs its folder to exist.
        If IO.File.Exists(UsrPref.Glbl.dat) Then
            Dim fi As New IO.FileInfo(UsrPref.Glbl.dat)
            ' For a read-only file the user is told and the save is skipped, so the file on disk
            ' keeps its previous content.
            If fi.IsReadOnly Then
                MsgBox(My.Resources.UserPreferenceDataFile & vbCrLf & UsrPref.Glbl.dat & vbCrLf & My.Resources.IsReadOnlyPreferenceChangesWillNotBeSaved,
                                    MsgBoxStyle.Information, ProductID)
            Else
                Xmldoc.Save(UsrPref.Glbl.dat)
            End If
        Else
            Xmldoc.Save(UsrPref.Glbl.dat)
        End If
    End Sub

    ''' <summary>
    ''' Returns one attribute with a leading space, such as ' units="1"' for name units and value 1.
    ''' Only the value is escaped, so "a&lt;b" is written as a&amp;lt;b. The name is inserted as
    ''' given.
    ''' </summary>
    Private Function MakeLine(ByVal name As String, ByVal value As String) As String
        MakeLine = strSp & name & strEq & Chr(34) & System.Security.SecurityElement.Escape(value) & Chr(34)
    End Function

    ''' <summary>
    ''' The network section has a single attribute, and it is written with an explicit start tag and
    ''' end tag rather than as a self-closing element.
    ''' </summary>
    Private Function AddNetPreferences() As String
        AddNetPreferences = "<" & DatId.NetPref
        AddNetPreferences = AddNetPreferences & MakeLine(DatID.Chk4Updt, UsrPref.Netwk.AutoChk.ToString)
        AddNetPreferences = AddNetPreferences & ">"
        AddNetPreferences = AddNetPreferences & "</" & DatId.NetPref & ">"
    End Function

    ''' <summary>
    ''' Writes one child element per stored file path, each carrying its path in a name attribute. A
    ''' zero-length array gives UBound −1, so the loop is skipped and only the empty wrapper is
    ''' written; with two paths the loop runs for i = 0 and 1.
    ''' </summary>
    Private Function AddFiles() As String

        AddFiles = "<" & DatId.plbFiles & ">"
        For i As Integer = 0 To UBound(UsrPref.Glbl.plbFiles)
            AddFiles = AddFiles & "<" & DatId.PlbFile & MakeLine(DatID.Name, UsrPref.Glbl.plbFiles(i)) & "/>"
        Next
        AddFiles = AddFiles & "</" & DatId.plbFiles & ">"
    End Function

    Private Function AddGlobalPreferences() As String
        Dim i As Integer

        AddGlobalPreferences = "<" & DatId.GlblPref
        ' The unit enum is cast to Integer first, so the number is stored rather than the enum
        ' member's name.
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.Units, CType(UsrPref.Glbl.Unit.CurrentUnit, Integer).ToString())
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.HinName, UsrPref.Glbl.HinName.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.UsrGlbl, UsrPref.Rule.Dflt.ToString())
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.Gmin, UsrPref.Rule.minG.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.Gtmin, UsrPref.Rule.minGt.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.SilkSpc, UsrPref.Rule.Silk2Pad.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.Web, UsrPref.Rule.SMWebMin.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.GangMask, UsrPref.Rule.GangMskShp.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.TrmAtK, UsrPref.Rule.TrmAtK.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.GlblEnv, UsrPref.Glbl.iEnv.ToString)
        ' Only element 3 of the suffix array is written; the other elements are not saved here.
        ' The same holds for fSufx two lines below.
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.eSufx, UsrPref.Glbl.eSufx(3).ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.GlblFabLvl, UsrPref.Glbl.iFabLvl.ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.fSufx, UsrPref.Glbl.fSufx(3).ToString)
        AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.WarnUnsavedCalcExit, UsrPref.Glbl.WarnUnsavedCalcExit.ToString)
        ' Closing the start tag here lets the optional attribute list follow as child elements of
        ' the global section.
        AddGlobalPreferences = AddGlobalPreferences & ">"

        ' The attribute list is written only when the array exists; when it is Nothing the global
        ' section has no children.
        If UsrPref.Glbl.Attribs IsNot Nothing Then
            AddGlobalPreferences = AddGlobalPreferences & "<" & DatId.Attribs & ">"
            For i = 0 To UBound(UsrPref.Glbl.Attribs)
                ' Each user attribute becomes a self-closing element with its name and its include
                ' flag as attributes.
                AddGlobalPreferences = AddGlobalPreferences & "<" & DatId.Attrib &
                                       MakeLine(DatId.Name, UsrPref.Glbl.Attribs(i).Name)
                AddGlobalPreferences = AddGlobalPreferences & MakeLine(DatId.AttrIncl, UsrPref.Glbl.Attribs(i).include.ToString)
                AddGlobalPreferences = AddGlobalPreferences & "/>"
            Next
            AddGlobalPreferences = AddGlobalPreferences & "</" & DatId.Attribs & ">"
        End If
        AddGlobalPreferences = AddGlobalPreferences & "</" & DatId.GlblPref & ">"
    End Function

    Private Function AddFiducialPreferences() As String
        AddFiducialPreferences = "<" & DatId.FidPref

        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidLandSize, UsrPref.Fiducial.Land.ToString)
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidMaskSize, UsrPref.Fiducial.Mask.ToString)
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidKptSize, UsrPref.Fiducial.KpOut.ToString)
        ' Shape is passed as-is, without ToString, because MakeLine already takes a String here.
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidLndShp, UsrPref.Fiducial.Shape)
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidLndRot, UsrPref.Fiducial.Rot.ToString)
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidBgaAdd, UsrPref.Fiducial.BGAAdd.ToString)
        AddFiducialPreferences = AddFiducialPreferences & MakeLine(DatId.FidQfpAdd, UsrPref.Fiducial.QFPAdd.ToString)
        AddFiducialPreferences = AddFiducialPreferences & ">"
        AddFiducialPreferences = AddFiducialPreferences & "</" & DatId.FidPref & ">"
    End Function

    ''' <summary>
    ''' Writes one preference element per layer, each holding a display colour and a printer colour.
    ''' </summary>
    Private Function AddLayerPreferences() As String
        Dim i As Integer
        Dim Pref As String

        AddLayerPreferences = "<" & DatId.LayerPref & ">"
        ' Literal prefix for each layer element. The layer id follows in raw quotes without
        ' escaping, so ids must not contain quotes or ampersands.
        Pref = "<preference name="
        ' The loop bound comes from DatId.LyrID, but UsrPref.Lyr is read with the same index, so
        ' Lyr must have at least as many entries as LyrID.
        For i = 0 To UBound(DatId.LyrID)
            AddLayerPreferences = AddLayerPreferences & Pref & Chr(34) & DatId.LyrID(i) & Chr(34)
            ' Each colour is written as one comma-separated string built by MakeColDat.
            AddLayerPreferences = AddLayerPreferences & MakeLine(DatId.LyrDispCol, MakeColDat(UsrPref.Lyr(i).DispCol))
            AddLayerPreferences = AddLayerPreferences & MakeLine(DatId.LyrPtrCol, MakeColDat(UsrPref.Lyr(i).PtrCol))
            AddLayerPreferences = AddLayerPreferences & "/>"
        Next i
        AddLayerPreferences = AddLayerPreferences & "</" & DatId.LayerPref & ">"
    End Function

    ''' <summary>
    ''' Joins the four components in the order A, R, G, B. For example, A=255, R=0, G=128, B=64
    ''' gives "255,0,128,64". Any code that reads this back must split the string in that same
    ''' order.
    ''' </summary>
    Private Function MakeColDat(ByVal Col As sCol) As String
        MakeColDat = Col.A.ToString & "," & Col.R.ToString & "," & Col.G.ToString & "," & Col.B.ToString
    End Function

    ''' <summary>
    ''' Draft settings are written as flat attributes on one element. The nested text structures
    ''' (SilkTxt.H, SilkTxt.Ratio, AssyTxt.Hmin and so on) each become a separate attribute.
    ''' </summary>
    Private Function AddDraftPreferences() As String
        AddDraftPreferences = "<" & DatId.DrftPref

        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.UsrDrft, UsrPref.Draft.Dflt.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.SilkLnW, UsrPref.Draft.SilkLn.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatID.SilkTxtH, UsrPref.Draft.SilkTxt.H.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatID.SilkTxtR, UsrPref.Draft.SilkTxt.Ratio.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.SilkMap, UsrPref.Draft.SilkMap.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.SilkRnd, UsrPref.Draft.SilkRnd.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.AsyLnW, UsrPref.Draft.AsyLn.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatID.AssyTxtHmin, UsrPref.Draft.AssyTxt.Hmin.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatID.AssyTxtHmax, UsrPref.Draft.AssyTxt.Hmax.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatID.AssyTxtR, UsrPref.Draft.AssyTxt.Ratio.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.AssyMap, UsrPref.Draft.AssyMap.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.AssyRnd, UsrPref.Draft.AssyRnd.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.SmaskT, UsrPref.Draft.SmaskT.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.PmaskT, UsrPref.Draft.PmaskT.ToString)

        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.CYLnW, UsrPref.Draft.CyLn.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.BdyLnW, UsrPref.Draft.BdyOtl.ToString)
        AddDraftPreferences = AddDraftPreferences & MakeLine(DatId.XonCY, UsrPref.Draft.XonCY.ToString)
        AddDraftPreferences = AddDraftPreferences & ">"
        AddDraftPreferences = AddDraftPreferences & "</" & DatId.DrftPref & ">"
    End Function

    ''' <summary>
    ''' Writes the BGA section. Read and write library names go on the section element. Inside it
    ''' there is one child per process, and each process contains a table of row elements holding
    ''' the per-row land settings.
    ''' </summary>
    Private Function AddBGAPreferences() As String
        Dim i, j As Integer

        AddBGAPreferences = "<" & DatId.BGA 'BGA commands and tables starts
        AddBGAPreferences &= MakeLine(DatId.DfltRLib, UsrPref.Calc.BGA.DfltRLib)
        AddBGAPreferences &= MakeLine(DatId.DfltWLib, UsrPref.Calc.BGA.DfltWLib)
        AddBGAPreferences &= ">"

        ' The loop bound comes from UsrPref, but the element name below comes from DfltPref at the
        ' same index, so DfltPref's process array must be at least as long.
        For i = 0 To UBound(UsrPref.Calc.BGA.proc)
            ' The process element is named after the term string, which is inserted unescaped and
            ' so must be a valid XML name. The same term closes the element after the rows.
            AddBGAPreferences = AddBGAPreferences & "<" & DfltPref.Calc.BGA.proc(i).Term
            AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.BGA.proc(i).Dflt.ToString)
            AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.TableSize, UsrPref.Calc.BGA.proc(i).TableSize.ToString)
            ' Closing this start tag makes the rows below children of the process element.
            AddBGAPreferences = AddBGAPreferences & ">"
            For j = 0 To UBound(UsrPref.Calc.BGA.proc(i).Proc)
                ' The row index is appended to form the element name. For j = 0, 1, 2 this gives
                ' row_0, row_1 and row_2, one element per entry of that process's table.
                AddBGAPreferences = AddBGAPreferences & "<row_" & j.ToString
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.BallSize, UsrPref.Calc.BGA.proc(i).Proc(j).BallSize.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.BallAdj, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.BallAdj.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.LandVarP, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.LandVar.plus.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.LandvarM, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.LandVar.minus.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.XYrnd.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.SolderMaskX.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.SolderMaskY.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.PasteMaskX.ToString)
                AddBGAPreferences = AddBGAPreferences & MakeLine(DatId.CYX, UsrPref.Calc.BGA.proc(i).Proc(j).Setting.CYX.ToString)
                AddBGAPreferences = AddBGAPreferences & "/>"
            Next j
            ' Closes the process element using the same DfltPref term it was opened with, so the
            ' two names match and the document parses.
            AddBGAPreferences = AddBGAPreferences & "</" & DfltPref.Calc.BGA.proc(i).Term & ">"
        Next i
        AddBGAPreferences = AddBGAPreferences & "</" & DatId.BGA & ">"
    End Function

    ''' <summary>
    ''' Same layout as the BGA section, applied to the CGA data.
    ''' </summary>
    Private Function AddCGAPreferences() As String
        Dim i, j As Integer

        AddCGAPreferences = "<" & DatId.CGA 'CGA commands and tables starts
        AddCGAPreferences &= MakeLine(DatId.DfltRLib, UsrPref.Calc.CGA.DfltRLib)
        AddCGAPreferences &= MakeLine(DatId.DfltWLib, UsrPref.Calc.CGA.DfltWLib)
        AddCGAPreferences &= ">"

        For i = 0 To UBound(UsrPref.Calc.CGA.proc)
            AddCGAPreferences = AddCGAPreferences & "<" & DfltPref.Calc.CGA.proc(i).Term
            AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.CGA.proc(i).Dflt.ToString)
            AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.TableSize, UsrPref.Calc.CGA.proc(i).TableSize.ToString)
            AddCGAPreferences = AddCGAPreferences & ">"
            For j = 0 To UBound(UsrPref.Calc.CGA.proc(i).Proc)
                AddCGAPreferences = AddCGAPreferences & "<row_" & j.ToString
                ' The BallSize and BallAdj fields are saved under the LeadSize and LeadAdj
                ' attribute names here, not BallSize and BallAdj as in the BGA section.
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.LeadSize, UsrPref.Calc.CGA.proc(i).Proc(j).BallSize.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.LeadAdj, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.BallAdj.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.LandVarP, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.LandVar.plus.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.LandvarM, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.LandVar.minus.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.XYrnd.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.SolderMaskX.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.SolderMaskY.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.PasteMaskX.ToString)
                AddCGAPreferences = AddCGAPreferences & MakeLine(DatId.CYX, UsrPref.Calc.CGA.proc(i).Proc(j).Setting.CYX.ToString)
                AddCGAPreferences = AddCGAPreferences & "/>"
            Next j
            AddCGAPreferences = AddCGAPreferences & "</" & DfltPref.Calc.CGA.proc(i).Term & ">"
        Next i
        AddCGAPreferences = AddCGAPreferences & "</" & DatId.CGA & ">"
    End Function

    ''' <summary>
    ''' Same layout as the CGA section, including the LeadSize and LeadAdj attribute names, applied
    ''' to the LGA data.
    ''' </summary>
    Private Function AddLGAPreferences() As String
        Dim i, j As Integer

        AddLGAPreferences = "<" & DatId.LGA 'LGA commands and tables starts
        AddLGAPreferences &= MakeLine(DatId.DfltRLib, UsrPref.Calc.LGA.DfltRLib)
        AddLGAPreferences &= MakeLine(DatId.DfltWLib, UsrPref.Calc.LGA.DfltWLib)
        AddLGAPreferences &= ">"

        For i = 0 To UBound(UsrPref.Calc.LGA.proc)
            AddLGAPreferences = AddLGAPreferences & "<" & DfltPref.Calc.LGA.proc(i).Term
            AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.LGA.proc(i).Dflt.ToString)
            AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.TableSize, UsrPref.Calc.LGA.proc(i).TableSize.ToString)
            AddLGAPreferences = AddLGAPreferences & ">"
            For j = 0 To UBound(UsrPref.Calc.LGA.proc(i).Proc)
                AddLGAPreferences = AddLGAPreferences & "<row_" & j.ToString
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.LeadSize, UsrPref.Calc.LGA.proc(i).Proc(j).BallSize.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.LeadAdj, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.BallAdj.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.LandVarP, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.LandVar.plus.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.LandvarM, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.LandVar.minus.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.XYrnd.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.SolderMaskX.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.SolderMaskY.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.PasteMaskX.ToString)
                AddLGAPreferences = AddLGAPreferences & MakeLine(DatId.CYX, UsrPref.Calc.LGA.proc(i).Proc(j).Setting.CYX.ToString)
                AddLGAPreferences = AddLGAPreferences & "/>"
            Next j
            AddLGAPreferences = AddLGAPreferences & "</" & DfltPref.Calc.LGA.proc(i).Term & ">"
        Next i
        AddLGAPreferences = AddLGAPreferences & "</" & DatId.LGA & ">"
    End Function

    ''' <summary>
    ''' Writes the CHPA section. Unlike the BGA-style sections there is no row table: each process
    ''' is one self-closing element whose attributes are that process's settings followed by its
    ''' environment values.
    ''' </summary>
    Private Function AddCHPAPreferences() As String
        Dim i As Integer
        AddCHPAPreferences = "<" & DatId.CHPA
        AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.DfltRLib, UsrPref.Calc.CHPA.ReadFromLibraryName)
        ' The > appended here closes the section start tag, so the process elements become its
        ' children.
        AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.DfltWLib, UsrPref.Calc.CHPA.WriteToLibraryName) & ">"
        For i = 0 To UBound(UsrPref.Calc.CHPA.proc)
            ' Element names again come from DfltPref at the loop index, so DfltPref's CHPA process
            ' array must cover every index in UsrPref's array.
            AddCHPAPreferences = AddCHPAPreferences & "<" & Globals.DfltPref.Calc.CHPA.proc(i).Term
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.CHPA.proc(i).Setting.IsDefault.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.FabTol, UsrPref.Calc.CHPA.proc(i).Setting.FabricationTolerance.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.AsyTol, UsrPref.Calc.CHPA.proc(i).Setting.AsyTol.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.Crnd, UsrPref.Calc.CHPA.proc(i).Setting.CornerRadius.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.CHPA.proc(i).Setting.XYrnd.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.CHPA.proc(i).Setting.SolderMaskX.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.CHPA.proc(i).Setting.SolderMaskY.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.PmaskCal, UsrPref.Calc.CHPA.proc(i).Setting.PasteMaskMethod.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.CHPA.proc(i).Setting.PasteMaskX.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.PmaskYu, UsrPref.Calc.CHPA.proc(i).Setting.PasteMaskY.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.Pmaskp, UsrPref.Calc.CHPA.proc(i).Setting.PasteMaskProcentage.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.CrnrRad, UsrPref.Calc.CHPA.proc(i).Setting.CornerRad.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.LndOnAsy, UsrPref.Calc.CHPA.proc(i).Setting.LandsOnAssembly.ToString)
            ' Stores the process's environment index. The next four attributes store the user
            ' environment's courtyard, toe, heel and side values.
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.LocEnv, UsrPref.Calc.CHPA.proc(i).iEnv.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.CYX, UsrPref.Calc.CHPA.proc(i).Env.User.Courtyard.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.ToeGoal, UsrPref.Calc.CHPA.proc(i).Env.User.Toe.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.HeelGoal, UsrPref.Calc.CHPA.proc(i).Env.User.Heel.ToString)
            AddCHPAPreferences = AddCHPAPreferences & MakeLine(DatId.SideGoal, UsrPref.Calc.CHPA.proc(i).Env.User.Side.ToString)
            AddCHPAPreferences = AddCHPAPreferences & "/>"
        Next i
        AddCHPAPreferences = AddCHPAPreferences & "</" & DatId.CHPA & ">"
    End Function

    ''' <summary>
    ''' Writes the OSC section with the same flat per-process layout as CHPA. Some attributes are
    ''' added only for later processes.
    ''' </summary>
    Private Function AddOSCPreferences() As String
        Dim i As Integer
        AddOSCPreferences = "<" & DatId.OSC
        AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.DfltRLib, UsrPref.Calc.OSC.ReadFromLibraryName)
        AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.DfltWLib, UsrPref.Calc.OSC.WriteToLibraryName) & ">"
        ' As in the other sections, the loop bound comes from UsrPref while the element names come
        ' from DfltPref at the same index.
        For i = 0 To UBound(UsrPref.Calc.OSC.proc)
            AddOSCPreferences = AddOSCPreferences & "<" & Globals.DfltPref.Calc.OSC.proc(i).Term
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.OSC.proc(i).Setting.IsDefault.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.FabTol, UsrPref.Calc.OSC.proc(i).Setting.FabricationTolerance.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.AsyTol, UsrPref.Calc.OSC.proc(i).Setting.AsyTol.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.Crnd, UsrPref.Calc.OSC.proc(i).Setting.CornerRadius.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.OSC.proc(i).Setting.XYrnd.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.OSC.proc(i).Setting.SolderMaskX.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.OSC.proc(i).Setting.SolderMaskY.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.PmaskCal, UsrPref.Calc.OSC.proc(i).Setting.PasteMaskMethod.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.OSC.proc(i).Setting.PasteMaskX.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.PmaskYu, UsrPref.Calc.OSC.proc(i).Setting.PasteMaskY.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.Pmaskp, UsrPref.Calc.OSC.proc(i).Setting.PasteMaskProcentage.ToString)
            ' Pad shape, pin 1 shape and auto-trim are written only for indexes above 1. With
            ' three processes (i = 0, 1, 2), only i = 2 gets them, and i = 0 and 1 have no such
            ' attributes.
            If i > 1 Then
                'Pad shape
                AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.PadShp, UsrPref.Calc.OSC.proc(i).Setting.PadShape.ToString)
                'Pin 1 shape
                AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.Pin1Shp, UsrPref.Calc.OSC.proc(i).Setting.Pin1Shape.ToString)
                'AutoTrim
                AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.TrimShp, UsrPref.Calc.OSC.proc(i).Setting.AutoTrimShape.ToString)
            End If
            ' The lands-on-assembly attribute follows the same index rule, so processes 0 and 1
            ' are saved without it.
            If i > 1 Then
                AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.LndOnAsy, UsrPref.Calc.OSC.proc(i).Setting.LandsOnAssembly.ToString)
            End If
            ' The attributes from here on are written for every process, whatever its index.
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.CrnrRad, UsrPref.Calc.OSC.proc(i).Setting.CornerRad.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.LocEnv, UsrPref.Calc.OSC.proc(i).iEnv.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.CYX, UsrPref.Calc.OSC.proc(i).Env.User.Courtyard.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.ToeGoal, UsrPref.Calc.OSC.proc(i).Env.User.Toe.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.HeelGoal, UsrPref.Calc.OSC.proc(i).Env.User.Heel.ToString)
            AddOSCPreferences = AddOSCPreferences & MakeLine(DatId.SideGoal, UsrPref.Calc.OSC.proc(i).Env.User.Side.ToString)
            AddOSCPreferences = AddOSCPreferences & "/>"
        Next i
        AddOSCPreferences = AddOSCPreferences & "</" & DatId.OSC & ">"
    End Function

    ''' <summary>
    ''' Writes the TOtl section with exactly the CHPA layout: each process is one self-closing
    ''' element holding its settings, its environment index and its user environment values.
    ''' </summary>
    Private Function AddTOPreferences() As String
        Dim i As Integer
        AddTOPreferences = "<" & DatId.TOtl
        AddTOPreferences = AddTOPreferences & MakeLine(DatId.DfltRLib, UsrPref.Calc.TOtl.ReadFromLibraryName)
        AddTOPreferences = AddTOPreferences & MakeLine(DatId.DfltWLib, UsrPref.Calc.TOtl.WriteToLibraryName) & ">"
        For i = 0 To UBound(UsrPref.Calc.TOtl.proc)
            AddTOPreferences = AddTOPreferences & "<" & Globals.DfltPref.Calc.TOtl.proc(i).Term
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.UsrCalc, UsrPref.Calc.TOtl.proc(i).Setting.IsDefault.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.FabTol, UsrPref.Calc.TOtl.proc(i).Setting.FabricationTolerance.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.AsyTol, UsrPref.Calc.TOtl.proc(i).Setting.AsyTol.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.Crnd, UsrPref.Calc.TOtl.proc(i).Setting.CornerRadius.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.XYrnd, UsrPref.Calc.TOtl.proc(i).Setting.XYrnd.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.SmaskX, UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskX.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.SmaskY, UsrPref.Calc.TOtl.proc(i).Setting.SolderMaskY.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.PmaskCal, UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskMethod.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.PmaskXu, UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskX.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.PmaskYu, UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskY.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.Pmaskp, UsrPref.Calc.TOtl.proc(i).Setting.PasteMaskProcentage.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.CrnrRad, UsrPref.Calc.TOtl.proc(i).Setting.CornerRad.ToString)
            ' Unlike OSC, lands-on-assembly is written for every process here, with no index
            ' condition.
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.LndOnAsy, UsrPref.Calc.TOtl.proc(i).Setting.LandsOnAssembly.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.LocEnv, UsrPref.Calc.TOtl.proc(i).iEnv.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.CYX, UsrPref.Calc.TOtl.proc(i).Env.User.Courtyard.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.ToeGoal, UsrPref.Calc.TOtl.proc(i).Env.User.Toe.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.HeelGoal, UsrPref.Calc.TOtl.proc(i).Env.User.Heel.ToString)
            AddTOPreferences = AddTOPreferences & MakeLine(DatId.SideGoal, UsrPref.Calc.TOtl.proc(i).Env.User.Side.ToString)
            AddTOPreferences = AddTOPreferences & "/>"
        Next i
        AddTOPreferences = AddTOPreferences & "</" & DatId.TOtl & ">"
    End Function

End Module 'Dat
