' Validates the wizard's export settings and runs the export of one land pattern to the selected
' CAD target. Create first calls CheckAttribs on the attribute grid, and CheckAttribs calls ChkCAD
' over the rest of the form while logging. Create then builds an XCAM land pattern from the
' checked grid rows and writes it to XCAMSource.XML in the program directory. That file then goes
' to the translator, to the XCAM copy or to the PADS auto-import path. Both checks mark bad
' controls through ErrorProvider1 or the grid cells' ErrorText and return True on error. ChkCAD
' also stores the PADS names and the PADS batch options in the shared PadsPartName, PadsDecalName
' and MultiPtOpt state.
Imports LP_Wizard.Globals
Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when any check fails and False when the form is usable; a thrown exception also
    ''' counts as failure. Each check marks its own control and only sets temp, so every error is
    ''' shown in one pass instead of stopping at the first. The order is: part or library name, PADS
    ''' grid names, PLB file name, then the settings of the selected CAD tool. problem keeps only
    ''' the last message produced, and that is what is traced at the end.
    ''' </summary>
    Private Function ChkCAD() As Boolean
        'this function checks for errors in the entire form
        'if none returns false; error true
        Dim temp As Boolean = False
        Dim problem As String = Nothing
        Dim cell As DataGridViewCell
        Dim point As Point
        Dim iRowPtyp As Integer
        Dim iRowDcmp As Integer
        Dim TT As ToolTip
        '
        ' if ExportPADS is true, then there must be rows in the datagridview
        ' one with the name "PADS PartType" and the other with the name "PADS Decal"
        ' and they both must have entries.
        '
        Try
            '
            ' if not in loop mode, this form is for one part only, and we must check
            ' the name
            '
            If MultiPtOpt.PartInSingleMode Then

                ' In single mode the land pattern name must be filled in first; if it is empty,
                ' the PADS and illegal-character checks are skipped and only this error is set.
                problem = Messages.ChkNotNothing(TxtBxLPName.Text) 'file name cannot be nothing
                If problem = "" Then
                    ' Both PADS targets share the part type and decal name rules below; Pads_Ascii
                    ' gets only these name checks, not the library and batch settings checked
                    ' later in the Pads case.
                    If WizOut.TargetSys = DfltPref.Wzrd.CadTool.Pads.Name _
                        Or WizOut.TargetSys = DfltPref.Wzrd.CadTool.Pads_Ascii.Name Then
                        Dim i As Integer
                        '
                        ' look in data grid view for row with can be "PADS PartType" or "PADS Decal"
                        ' first must find out which rows contains these two strings, by scanning the
                        ' rows.
                        '
                        iRowPtyp = -1
                        iRowDcmp = -1
                        ' The names are reset before the scan so that a check which finds no PADS
                        ' rows, or blank entries, keeps no stale names from an earlier run.
                        PadsPartName = ""
                        PadsDecalName = ""
                        ' Column 1 holds the attribute name and column 2 its value. Every value
                        ' cell's error text is cleared first, so marks from an earlier check
                        ' disappear once fixed. If a name occurs in more than one row, the last
                        ' such row wins.
                        For i = 0 To DataGridView1.Rows.Count - 1
                            cell = DataGridView1.Item(2, i)
                            cell.ErrorText = ""
                            ' Rows with no name, such as the empty new row at the end of the grid,
                            ' are skipped.
                            If DataGridView1.Rows(i).Cells(1).Value IsNot Nothing Then
                                If DataGridView1.Rows(i).Cells(1).Value.ToString = "PADS PartType" Then
                                    iRowPtyp = i
                                ElseIf DataGridView1.Rows(i).Cells(1).Value.ToString = "PADS Decal" Then
                                    iRowDcmp = i
                                End If

                            End If
                        Next i
                        TT = Nothing
                        '
                        ' if valid rows were found handle them
                        '
                        If iRowPtyp > -1 Or iRowDcmp > -1 Then 'a House defined Pads partType has been exported
                            '
                            ' handle errors here
                            '
                            If iRowPtyp > -1 Then
                                ' The part type value must be present and free of '-' and '/'; a
                                ' failure is shown as the value cell's ErrorText.
                                TT = Nothing
                                PadsPartName = ""
                                If DataGridView1.Rows(iRowPtyp).Cells(2).Value IsNot Nothing Then
                                    PadsPartName = DataGridView1.Rows(iRowPtyp).Cells(2).Value.ToString
                                End If
                                '
                                ' generate tool tip for critical errors
                                '
                                If PadsPartName = "" Then
                                    temp = True
                                    point = New Point(-2, -2)
                                    cell = DataGridView1.Rows(iRowPtyp).Cells(2)
                                    cell.ErrorText = "Entry can not be blank"
                                    ' The first time a cell is marked, its original padding is
                                    ' stored in Tag and the padding is zeroed; because Tag is then
                                    ' non-null, later checks do not overwrite the saved padding
                                    ' with the zeroed one.
                                    If cell.Tag Is Nothing Then
                                        cell.Tag = cell.Style.Padding
                                        cell.Style.Padding = New Padding(0, 0, 0, 0)
                                        point = New Point(-2, -2)
                                    End If
                                    If TT Is Nothing Then
                                        TT = New ToolTip
                                        TT.InitialDelay = 0
                                        TT.ReshowDelay = 0
                                        TT.Active = True
                                    End If
                                Else
                                    ' Chk4IllegalChr returns an empty string when the name is
                                    ' acceptable, otherwise the message to show.
                                    problem = Messages.Chk4IllegalChr(PadsPartName, "-/") 'declare for balloon tips
                                    If problem <> "" Then
                                        temp = True
                                        point = New Point(-2, -2)
                                        cell = DataGridView1.Rows(iRowPtyp).Cells(2)
                                        cell.ErrorText = problem
                                        If cell.Tag Is Nothing Then
                                            cell.Tag = cell.Style.Padding
                                            cell.Style.Padding = New Padding(0, 0, 0, 0)
                                            point = New Point(-2, -2)
                                        End If
                                        If TT Is Nothing Then
                                            TT = New ToolTip
                                            TT.InitialDelay = 0
                                            TT.ReshowDelay = 0
                                            TT.Active = True
                                        End If
                                    End If
                                End If
                            End If
                            ' The decal row is checked by the same rules, independently of the
                            ' part type row, so both cells can be marked in one pass; for example,
                            ' an empty part type and a decal of 'A/B' give both cells an error.
                            If iRowDcmp > -1 Then
                                TT = Nothing
                                PadsDecalName = ""
                                If DataGridView1.Rows(iRowDcmp).Cells(2).Value IsNot Nothing Then
                                    PadsDecalName = DataGridView1.Rows(iRowDcmp).Cells(2).Value.ToString
                                End If
                                '
                                ' generate tool tip for critical errors
                                '
                                If PadsDecalName = "" Then
                                    temp = True
                                    point = New Point(-2, -2)
                                    cell = DataGridView1.Rows(iRowDcmp).Cells(2)
                                    cell.ErrorText = "Entry can not be blank"
                                    If cell.Tag Is Nothing Then
                                        cell.Tag = cell.Style.Padding
                                        cell.Style.Padding = New Padding(0, 0, 0, 0)
                                        point = New Point(-2, -2)
                                    End If
                                    If TT Is Nothing Then
                                        TT = New ToolTip
                                        TT.InitialDelay = 0
                                        TT.ReshowDelay = 0
                                        TT.Active = True
                                    End If
                                Else
                                    problem = Messages.Chk4IllegalChr(PadsDecalName, "-/") 'declare for balloon tips
                                    If problem <> "" Then
                                        temp = True
                                        point = New Point(-2, -2)
                                        cell = DataGridView1.Rows(iRowDcmp).Cells(2)
                                        cell.ErrorText = problem
                                        If cell.Tag Is Nothing Then
                                            cell.Tag = cell.Style.Padding
                                            cell.Style.Padding = New Padding(0, 0, 0, 0)
                                            point = New Point(-2, -2)
                                        End If
                                        If TT Is Nothing Then
                                            TT = New ToolTip
                                            TT.InitialDelay = 0
                                            TT.ReshowDelay = 0
                                            TT.Active = True
                                        End If

                                    End If
                                End If
                            End If

                        Else 'handle default names here
                            'this is for Centroid files, which contain both
                            ' decals and part types
                            problem = Messages.Chk4IllegalChr(TxtBxLPName.Text, "-/") 'declare for balloon tips
                            ' With no PADS rows in the grid, the land pattern name serves as both
                            ' part type and decal name, so it must obey the stricter '-/' rule.
                            ErrorProvider1.SetError(TxtBxLPName, problem)
                            PadsPartName = TxtBxLPName.Text
                            PadsDecalName = TxtBxLPName.Text
                        End If
                    Else
                        ' Other targets forbid only '-' in the land pattern name; SetError with an
                        ' empty string clears any earlier mark on the text box.
                        problem = Messages.Chk4IllegalChr(TxtBxLPName.Text, "-") 'declare for balloon tips
                        ErrorProvider1.SetError(TxtBxLPName, problem)
                    End If
                    ' In the PADS-row case problem holds only the latest name check, but an
                    ' earlier failure has already set temp, so a later clean result does not hide
                    ' it.
                    If problem <> "" Then
                        temp = True
                    End If
                Else
                    ' problem here is the non-empty message returned by ChkNotNothing.
                    ErrorProvider1.SetError(TxtBxLPName, problem) 'declare in resource file
                    temp = True
                End If
            Else 'currntly this cannot happen
                ' Outside single mode only the library name is required.
                problem = Messages.ChkNotNothing(TxtBxLibName.Text) 'default LibName = PkgName
                ErrorProvider1.SetError(TxtBxLibName, problem) 'declare in resource file
                If problem <> "" Then
                    temp = True
                End If
            End If
            If (ChkBxWritePlb.Checked) Then
                ' The PLB file name counts as missing when it is empty or equal to nullstring.
                If TxtBxPlbFileName.Text = "" Or TxtBxPlbFileName.Text = nullstring Then
                    ErrorProvider1.SetError(TxtBxPlbFileName,
                        My.Resources.SelectAFileToSaveDataTo) 'declare in resource file
                    temp = True
                End If
            End If
            '
            ' reset flags for batch export
            '
            MultiPtOpt.ExportPadsPType = False
            ' Both PADS export flags are cleared on every check and set again only in the Pads
            ' case below, so any other target leaves them False for batch export.
            MultiPtOpt.ExportPadsDecal = False

            ' Each target first validates its output directory: a directory that does not exist
            ' gets errDir, otherwise an empty path gets errFname.
            If WizOut.TargetSys <> strNone Then 'here we add chks for neutral etc.
                Select Case WizOut.TargetSys
                    Case DfltPref.Wzrd.CadTool.Allegro.Name
                        If Not (IO.Directory.Exists(TxtBxAllScrFileDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxAllScrFileDir, errDir)
                            temp = True
                        ElseIf TxtBxAllScrFileDir.Text = "" Or TxtBxAllScrFileDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxAllScrFileDir, errFname)
                            temp = True
                        End If
                        ' Allegro also needs seven text boxes filled in; each is checked and
                        ' marked on its own so all missing ones show together.
                        problem = Messages.ChkNotNothing(TxtBxAllSMT.Text) 'declare in resource file
                        ErrorProvider1.SetError(TxtBxAllSMT, problem)
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAllSMB.Text)
                        ErrorProvider1.SetError(TxtBxAllSMB, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAllPMT.Text)
                        ErrorProvider1.SetError(TxtBxAllPMT, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAllSST.Text)
                        ErrorProvider1.SetError(TxtBxAllSST, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAllADT.Text)
                        ErrorProvider1.SetError(TxtBxAllADT, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAllCY.Text)
                        ErrorProvider1.SetError(TxtBxAllCY, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxAll3D.Text)
                        ErrorProvider1.SetError(TxtBxAll3D, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                    ' BoardStation and Expedition need only an existing output directory.
                    Case DfltPref.Wzrd.CadTool.BoardStation.Name
                        If Not (IO.Directory.Exists(TxtBxBdStaDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxBdStaDir, errDir)
                            temp = True
                        ElseIf TxtBxBdStaDir.Text = "" Or TxtBxBdStaDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxBdStaDir, errFname)
                            temp = True
                        End If

                    Case DfltPref.Wzrd.CadTool.Expedition.Name
                        If Not (IO.Directory.Exists(TxtBxExpDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxExpDir, errDir)
                            temp = True
                        ElseIf TxtBxExpDir.Text = "" Or TxtBxExpDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxExpDir, errFname)
                            temp = True
                        End If

                    Case DfltPref.Wzrd.CadTool.Orcad_PCB.Name
                        If Not (IO.Directory.Exists(TxtBxOrcadScrDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxOrcadScrDir, errDir)
                            temp = True
                        ElseIf TxtBxOrcadScrDir.Text = "" Or TxtBxOrcadScrDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxOrcadScrDir, errFname)
                            temp = True
                        End If
                        ' OrCAD PCB needs seven filled entries as well, checked the same way as
                        ' Allegro's.
                        problem = Messages.ChkNotNothing(TxtBxOrPSMT.Text)
                        ErrorProvider1.SetError(TxtBxOrPSMT, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrPSMB.Text)
                        ErrorProvider1.SetError(TxtBxOrPSMB, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrPPMT.Text)
                        ErrorProvider1.SetError(TxtBxOrPPMT, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrPSST.Text)
                        ErrorProvider1.SetError(TxtBxOrPSST, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrPADT.Text)
                        ErrorProvider1.SetError(TxtBxOrPADT, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrPCY.Text)
                        ErrorProvider1.SetError(TxtBxOrPCY, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                        problem = Messages.ChkNotNothing(TxtBxOrP3D.Text)
                        ErrorProvider1.SetError(TxtBxOrP3D, problem) 'declare in resource file
                        If problem <> "" Then
                            temp = True
                        End If
                    Case DfltPref.Wzrd.CadTool.Pads.Name
                        If Not (IO.Directory.Exists(TxtBxPadsDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxPadsDir, errDir)
                            temp = True
                        ElseIf TxtBxPadsDir.Text = "" Or TxtBxPadsDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxPadsDir, errFname)
                            temp = True
                        End If
                        ' also allow decal only
                        If (ChkBxPadsPType.Checked Or ChkBxPadsDecal.Checked) AndAlso
                            (TxtBxPadsLib.Text = "" Or TxtBxPadsLib.Text.ToLower = "nothing") Then
                            ' A library name is required whenever a part type or a decal is to be
                            ' exported, so a decal-only export is accepted; the literal text
                            ' 'nothing', in any case, counts as empty.
                            ErrorProvider1.SetError(TxtBxPadsLib, "Enter a library name") 'declare in resource file
                            temp = True
                        End If
                        '
                        ' save setting if this step has been reached
                        ' for batch mode
                        '
                        If ChkBxPadsPType.Checked Or ChkBxPadsDecal.Checked Then
                            ' These settings are kept in MultiPtOpt for later batch runs and are
                            ' stored even if the checks above failed. CboBxPadsVer needs a
                            ' selected item here, or ToString throws and the catch marks the form
                            ' as failed.
                            MultiPtOpt.PadsDir = TxtBxPadsDir.Text
                            MultiPtOpt.ThisVer = CboBxPadsVer.SelectedItem.ToString
                            MultiPtOpt.PadsLib = TxtBxPadsLib.Text
                        End If

                        ' The flags are copied straight from the check boxes, so unchecking both
                        ' leaves both False.
                        MultiPtOpt.ExportPadsPType = ChkBxPadsPType.Checked
                        MultiPtOpt.ExportPadsDecal = ChkBxPadsDecal.Checked

                    ' Pads_Ascii needs only an existing output directory.
                    Case DfltPref.Wzrd.CadTool.Pads_Ascii.Name
                        If Not (IO.Directory.Exists(TxtBxPascDir.Text)) Then
                            ErrorProvider1.SetError(TxtBxPascDir, errDir)
                            temp = True
                        ElseIf TxtBxPascDir.Text = "" Or TxtBxPascDir.Text = nullstring Then
                            ErrorProvider1.SetError(TxtBxPascDir, errFname)
                            temp = True

                        End If

                End Select
            End If

        Catch ex As Exception
            ' Any exception counts as a failed check, so the caller treats the form as invalid.
            temp = True
            Utilities.ReportExceptionCatched(ex)
        End Try
        ' The trace records the overall result and the last message in problem, which may come
        ' from an earlier check than the one that actually failed, since directory checks do not
        ' set problem.
        Trace.WriteLine("error = " & temp.ToString)
        If problem <> "" Then
            Trace.WriteLine("details: " & problem)
        End If

        Return temp
    End Function

    ''' <summary>
    ''' Runs the export of the current land pattern. It returns True only when the attribute check
    ''' passed, there was something to do, nothing threw and WritePLB did not return 1. In single
    ''' mode it builds and translates the XCAM data when GenerateConfigFile returns True, then
    ''' writes and mails the PLB if those are selected. Outside single mode it only records the PLB
    ''' file name in WizOut.
    ''' </summary>
    Private Function Create() As Boolean
        ' trans is set only when WritePLB returns 1.
        Dim trans As Boolean = False
        Dim [single] As Boolean
        Dim PgFilled As Boolean = False
        Dim iAtt As Integer
        Dim k As Integer
        Dim attribs() As Globals.sAttrib
        Dim xl As XCAMDLL.XCAMLandPattern
        Dim xc As XCAMDLL.XCAM
        Dim destination As String
        Dim source As String

        Try
            ' Only the attribute grid result stops the export here; the form check that
            ' CheckAttribs runs is logged but does not block.
            If CheckAttribs() Then
                Trace.WriteLine("attribute error found...exiting")
                Exit Try
            End If
            ' CAD type index 0 with neither PLB write nor email selected means there is no output;
            ' Exit Try then leads to a False return.
            If ((CboBxCADType.SelectedIndex = 0) And (Not ChkBxWritePlb.Checked) And (Not ChkBxEmailPlb.Checked)) Then
                MsgBox(My.Resources.NothingToDo, MsgBoxStyle.Information, FormHdrText)
                Trace.WriteLine(My.Resources.NothingToDoExiting)
                Exit Try
            End If

            [single] = False
            ' Without a target system, single stays False, so no XCAM data is built or translated,
            ' but the PLB steps below still run.
            If WizOut.TargetSys <> strNone Then [single] = GenerateConfigFile()
            If (MultiPtOpt.PartInSingleMode) Then
                If ([single]) Then
                    iAtt = 0
                    ' Erase sets attribs to Nothing; if no grid row qualifies, it is passed to
                    ' CreateXLandPattern as Nothing.
                    Erase attribs
                    'count number of attributes, create CAMLandPattern
                    For k = 0 To DataGridView1.Rows.Count - 1
                        ' Only rows whose column 0 check box is set become attributes.
                        If (CBool(DataGridView1.Rows(k).Cells(0).Value)) Then
                            If DataGridView1.Rows(k).Cells(1).Value Is Nothing Then Continue For 'empty row at end of grid
                            ' For Expedition, a row whose value is blank or only whitespace is
                            ' left out entirely.
                            If WizOut.TargetSys = DfltPref.Wzrd.CadTool.Expedition.Name And
                             Trim(Convert.ToString(DataGridView1.Rows(k).Cells(2).Value)) = "" Then
                                'Expedition library wants a value for some standard keys which LP doesn't normally produce
                                Continue For ' don't include empty Expedition defined attributes
                            End If
                            ' The array grows by one per kept row, so iAtt ends as its length; for
                            ' example, three checked rows of which one has no name give attribs(0)
                            ' and attribs(1).
                            ReDim Preserve attribs(iAtt)
                            attribs(iAtt).Name = DataGridView1.Rows(k).Cells(1).Value.ToString
                            If (DataGridView1.Rows(k).Cells(2).Value IsNot Nothing) Then
                                attribs(iAtt).Value = _
                                            DataGridView1.Rows(k).Cells(2).Value.ToString
                            Else
                                attribs(iAtt).Value = ""
                            End If
                            attribs(iAtt).include = True
                            iAtt = iAtt + 1
                        End If
                    Next
                    xc = New XCAMDLL.XCAM
                    ' The land pattern is built in millimetres in all three slots. The block
                    ' below converts packages to the document's unit and keeps millimetres for any
                    ' other unit.
                    xl = New XCAMDLL.XCAMLandPattern(PrilaRo.PCBFormat.XCAM, _
                                                     PrilaRo.Units.Millimeters, _
                                                     PrilaRo.Units.Millimeters, _
                                                     PrilaRo.Units.Millimeters)
                    Wizard.CreateXLandPattern(xl, attribs)
                    xc.Add(xl)

                    ' The extract units follow the document's unit.
                    Select Case ThisDoc.Unit
                        Case iUnit.Micrometers
                            xc.ChangeUnits(PrilaRo.UnitType.Extract, _
                                           PrilaRo.Units.Microns, _
                                           PrilaRo.RecursionType.Recurse)
                        Case iUnit.Inches
                            xc.ChangeUnits(PrilaRo.UnitType.Extract, _
                                           PrilaRo.Units.Inches, _
                                           PrilaRo.RecursionType.Recurse)
                        Case iUnit.Mils
                            xc.ChangeUnits(PrilaRo.UnitType.Extract, _
                                           PrilaRo.Units.Mils, _
                                           PrilaRo.RecursionType.Recurse)
                        Case Else
                            xc.ChangeUnits(PrilaRo.UnitType.Extract, _
                                           PrilaRo.Units.Millimeters, _
                                           PrilaRo.RecursionType.Recurse)
                    End Select

                    ' The XCAM copy below uses this file in PgmDir as its source.
                    xc.Write(PgmDir & "\XCAMSource.XML")

                    'tests with Pads use of special translator 
                    '   intercept it here before it get bypassed for the PADS text translator
                    '      by the lower priority definition/check
                    If ((WizOut.TargetSys = DfltPref.Wzrd.CadTool.Pads.Name) _
                                And (ChkBxPadsPType.Checked Or ChkBxPadsDecal.Checked)) Then
                        ' For a PADS part type or decal export, AutoImport runs only when
                        ' Translate returns False.
                        If Not Translate() Then
                            AutoImport()
                        End If
                    ElseIf (WizOut.TargetSys = DfltPref.Wzrd.CadTool.XCam.Name) Then

                        ' For the XCAM target, the written file is copied into the chosen XCAM
                        ' directory under the land pattern's name with an .xml extension.
                        source = IO.Path.Combine(PgmDir, "XCAMSource.XML")
                        destination = IO.Path.Combine(TxtBxXCAMDir.Text, _
                                                      LandPatrn.Name & ".xml")

                        ' A True result from Save2Xcam shows the file-open error for the
                        ' destination.
                        If Save2Xcam(source, destination) Then
                            Messages.MessageErrFileOpen(destination)
                        End If
                    Else
                        ' Every other target calls Translate and ignores its result.
                        Translate()
                    End If
                End If
                If (ChkBxWritePlb.Checked) Then
                    ' A WritePLB result of 1 sets trans, which keeps PgFilled False and leaves
                    ' Calc.PartSaved unchanged.
                    If WritePLB() = 1 Then
                        trans = True
                    End If
                End If

                If (ChkBxEmailPlb.Checked) Then
                    ' A failed email becomes an exception so that the catch below reports it and
                    ' Create returns False.
                    If Not eMailPlb() Then Throw New ArgumentException()
                End If
            Else ' from LP; centroid file output must be selected
                ' Outside single mode nothing is exported here; WizOut.PlbFile gets the PLB file
                ' name, or an empty string when writing is not selected.
                If (ChkBxWritePlb.Checked) Then
                    WizOut.PlbFile = TxtBxPlbFileName.Text
                Else
                    WizOut.PlbFile = ""
                End If
            End If
            ' Reached only when no step above exited the Try block or threw.
            If Not trans Then
                PgFilled = True
                Calc.PartSaved = 1 'sets flag to save current state
            End If
        Catch ex As Exception
            ' Any exception skips the PartSaved flag, so PgFilled stays False.
            Utilities.ReportExceptionCatched(ex)
        End Try

        Return PgFilled
    End Function

    ''' <summary>
    ''' Returns True when some attribute row has a value but no name. Each such row gets 'Entry can
    ''' not be blank' on its name cell, and the first one becomes the current cell. Rows with a
    ''' name, or with neither name nor value, pass. An empty grid returns False at once without
    ''' running ChkCAD.
    ''' </summary>
    Private Function CheckAttribs() As Boolean
        'this function checks for errors in the datagrid
        'if none returns false; error true
        Dim c As DataGridViewCell
        Dim p As Point
        Dim errFound As Boolean = False
        ' Count - 1 is the last row index, so an empty grid gives -1.
        Dim numRows As Integer = DataGridView1.Rows.Count - 1
        Dim TT As ToolTip
        '
        If numRows < 0 Then Return errFound ' CAM350 package has 0 attributes
        ' Cleared here, so that the first row in error becomes the current cell below.
        DataGridView1.CurrentCell = Nothing
        For I As Integer = 0 To numRows
            TT = Nothing

            ' A value that is Nothing or converts to an empty string is not an error, so the
            ' trailing new row passes.
            If DataGridView1.Rows(I).Cells(1).Value Is Nothing _
                And Not DataGridView1.Rows(I).Cells(2).Value Is Nothing Then
                If DataGridView1.Rows(I).Cells(2).Value.ToString <> "" Then
                    ' editing a row that doesn't contain value in name?
                    p = New Point(-2, -2)
                    c = DataGridView1.Rows(I).Cells(1)
                    c.ErrorText = "Entry can not be blank"
                    ' As in ChkCAD, Tag keeps the padding from before the first mark, so repeated
                    ' checks do not lose it.
                    If c.Tag Is Nothing Then
                        c.Tag = c.Style.Padding
                        c.Style.Padding = New Padding(0, 0, 0, 0)
                        p = New Point(-2, -2)
                    End If
                    If TT Is Nothing Then
                        TT = New ToolTip
                        TT.InitialDelay = 0
                        TT.ReshowDelay = 0
                        TT.Active = True
                    End If
                    ' The first row with a blank name becomes the current cell.
                    If DataGridView1.CurrentCell Is Nothing Then
                        ' The current cell was cleared above, so only the first row in error is
                        ' selected.
                        DataGridView1.CurrentCell = DataGridView1.Rows(I).Cells(1)
                    End If
                    errFound = True
                End If
            End If
        Next
        ' ChkCAD is called here only for the trace, but each call still re-marks the whole form
        ' and resets the MultiPtOpt PADS flags.
        Trace.WriteLine("attribute error = " & ChkCAD().ToString)
        Return errFound
    End Function
End Class
