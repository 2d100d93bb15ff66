Imports LPCore, LPCore.Utilities, XCAMDLL
Imports PCBMatrix, PrilaRo
Imports LPCore.Data.Structures
Imports System.IO, System.Windows, Microsoft.Office.Interop, Microsoft.VisualBasic.FileIO.FileSystem
Imports LP_Misc.Utilities, LP_Misc.Extensions

Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

    Private Sub bw_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim plbFP As Integer
        Dim WizOutErrCode As Integer = 0
        Dim FileName As String
        Dim ErrNotBuild As String = "Unable to Build "
        Dim iRow As Integer
        Dim sRow As String
        Dim count As Integer
        Dim icol As Integer
        Dim idir As Integer
        Dim ExtPlb As String
        Dim BldInfoErr As Integer
        Dim pRow As Integer
        Dim xComp As XCAMLandPattern    ' Used only when Existing Library is involved
        Dim XAttribs() As sAttrib       ' Used only when Existing Library is involved
        Dim i As Integer

        Try
            WizOutErrCode = 10

            'Initialize XCAM - this needs to be done only once in a thread environment
            xXCAM = New XCAM()

            ' Create new library
            xLibrary = New XCAMLibrary(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)

            LandPatrn = New sLandPat

            WizOutErrCode = 20

            If WizOut.PlbFile <> "" Then
                'Open the .plb file and write header record to it
                plbFP = FreeFile()
                FileOpen(plbFP, WizOut.PlbFile, OpenMode.Output)
                ' Print file header into plb
                PrintLine(plbFP, plbFileHdr)
                ExtPlb = DfltPref.Glbl.PCBL(0).Name
                ExtPlb &= vbTab & DfltPref.Glbl.PCBL(1).Name
                ' The first two header fields are the comp and bld names. The remaining headers
                ' start after the ignored columns and those two.
                For iCol = ColumnsToIgnore + 2 To DataGridView1.Columns.Count - 1
                    ExtPlb &= vbTab & DataGridView1.Columns(iCol).HeaderText
                Next
                ' print file header title into plb file
                PrintLine(plbFP, ExtPlb)
            End If

            pRow = DataGridView1.SelectedRows.Count
            count = 1
            iCount = 0
            Report = ""     ' Initialize report string
            ' Determine the offset used when saving the BldData in Attributes
            For iCol = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(iCol).HeaderText = DfltPref.Glbl.PCBL(0).Name Or _
                DataGridView1.Columns(iCol).HeaderText = DfltPref.Glbl.PCBL(1).Name Or _
                DataGridView1.Columns(iCol).HeaderText = DfltPref.Glbl.Attribs(1).Name Then Continue For
                iAttribs += 1
            Next
            ThisDoc.AttribsFromPlb = False
            ThisDoc.AttribsFromEdit = False

            ' Walks the selection from its last index to its first. idir maps each entry to its
            ' actual grid row.
            For iRow = DataGridView1.SelectedRows.Count - 1 To 0 Step -1
                ' Exit if cancellation is pending
                If BackgroundWorker.CancellationPending Then
                    e.Cancel = True
                    Exit For
                Else
                    WizOutErrCode = 30

                    If (iRow Mod 20) = 0 Then My.Application.DoEvents()
                    xComp = Nothing

                    ' Find the Row corresponding to this SelectedRow
                    idir = DataGridView1.SelectedRows(iRow).Index

                    ' Initialize the land and patterns names
                    PCBL.comp = ""              ' Clear comp
                    PCBL.bld = ""               ' Clear bld

                    ' ReadDGVRow fills ViewData, which every later step of this row reads. It must
                    ' run before ThisDoc is filled from it.
                    ReadDGVRow(idir)     ' Populate ViewData with this row's component data
                    WizOutErrCode = 40

                    ' Clears ThisDoc before this row's data is copied in, so no field from the
                    ' previous row carries over.
                    ThisDoc = Nothing
                    ThisDoc.plb.comp = ViewData.plbComp
                    ThisDoc.plb.bld = ViewData.plbBld
                    ' ReDim to iAttribs gives iAttribs + 1 slots. Example: 7 columns with the 3
                    ' excluded ones leave 4, so indices run 0 to 4.
                    ReDim Preserve ThisDoc.Attribs(iAttribs)
                    If MyLibrary Is Nothing Then
                        ' FileName serves only as the label for report lines, for example "Unable
                        ' to Build " followed by the land pattern name.
                        FileName = ErrNotBuild & ViewData.plbLand

                        ' Extract component information and validate path information
                        CalcType = ViewData.calctype
                        ThisDoc.Calctype = CalcType
                        WizOutErrCode = 50
                        Extract.ExtractComp()
                        ' Complete set of data
                        If ThisDoc.Comp.ErrCode = 0 Then
                            ' Allocate XCAM Land pattern
                            WizOutErrCode = 60
                            xComp = New XCAMLandPattern(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)

                            ' Get the build info and staging the build directories.
                            If MultiPtOpt.KeepStg Then
                                WizOutErrCode = 70
                                'Use plb file entries and save previous staging files
                                BldInfoErr = Extract.ExtractBldInfo()
                            Else
                                ' Create new build data
                                WizOutErrCode = 80
                                BldInfoErr = Extract.CreateNewBuild()
                                ' A BGA gets a fiducial when either the row pitch or the column
                                ' pitch is below the threshold. A QFP is tested on its single
                                ' pitch. Example: threshold 0.5 with pitch 0.4 gives Fid True.
                                ' These flags are set only when a new build is created.
                                If CalcType = CompType.BGA Then
                                    If ThisDoc.Comp.Dimens.PitchRow < UsrPref.Fiducial.QFPAdd Or _
                                       ThisDoc.Comp.Dimens.PitchCol < UsrPref.Fiducial.QFPAdd Then
                                        ThisDoc.Comp.Misc.Fid = True
                                    Else
                                        ThisDoc.Comp.Misc.Fid = False
                                    End If
                                ElseIf CalcType = CompType.QFP Then
                                    ' Calculate fiducial scan information for the component 
                                    If ThisDoc.Comp.Dimens.Pitch < UsrPref.Fiducial.QFPAdd Then
                                        ThisDoc.Comp.Misc.Fid = True
                                    Else
                                        ThisDoc.Comp.Misc.Fid = False
                                    End If
                                End If
                            End If

                            ' Zero means the build info was extracted or created without error.
                            ' Anything else is reported as bad build data.
                            If BldInfoErr = 0 Then
                                ' Perform calculations for this batch or part
                                WizOutErrCode = 90
                                Calculations.Calculate()
                                WizOutErrCode = 100
                                ' Successful calculation
                                If ThisDoc.Comp.ErrCode = 0 Then
                                    iCount += 1
                                    WizOutErrCode = 110
                                    ' At this stage, the following needs to be done:
                                    ' 1. If Keep Footprint Names is checked, extract the footprint name 
                                    '    from dgv and assigne it (after stripping out the Global Suffix if needed) 
                                    '    to LandPatrn.name.
                                    ' 2. Extract each of the specified attributes 
                                    '    from dgv and assign them to XAttribs. 
                                    '    XAttribs is used to add these attributes 
                                    '    to the XCAM library.
                                    If MultiPtOpt.KeepName Then
                                        ' This will be the footprint name used if Keep Footprints is 
                                        ' checked in preferences - strip out the global suffix
                                        WizOutErrCode = 120
                                        sRow = DataGridView1.Rows(idir).Cells(stdCols.lp).Value.ToString
                                        ' BldInfoErr is reused here as the start of the old
                                        ' suffix. 0 means no suffix to strip, and the name is then
                                        ' kept as it is. Example: "SOIC8-N" with suffix "-N" gives
                                        ' 5, so the name becomes "SOIC8" plus the new global
                                        ' suffix.
                                        BldInfoErr = 0   ' Index of occurence of the global suffix in the footprint name
                                        If ThisDoc.Technology = Technology.SMD_PART Then
                                            If MultiPtOpt.OldeSufx <> "" And sRow.EndsWith(MultiPtOpt.OldeSufx) Then
                                                ' The footprint name ends with the global electrical suffix - strip it
                                                BldInfoErr = sRow.LastIndexOf(MultiPtOpt.OldeSufx)
                                            End If
                                        Else
                                            If MultiPtOpt.OldfSufx <> "" And sRow.EndsWith(MultiPtOpt.OldfSufx) Then
                                                ' The footprint name ends with the global fabrication suffix - strip it
                                                BldInfoErr = sRow.LastIndexOf(MultiPtOpt.OldfSufx)
                                            End If
                                        End If
                                        ' The name is rebuilt only when NewGlblSfx is set and an
                                        ' old suffix was found. In every other case the grid name
                                        ' is used unchanged.
                                        If Not MultiPtOpt.NewGlblSfx Or BldInfoErr = 0 Then
                                            LandPatrn.Name = sRow
                                        Else
                                            WizOutErrCode = 130
                                            LandPatrn.Name = sRow.Substring(0, BldInfoErr)
                                            ' SMD_PART takes the electrical suffix indexed by
                                            ' environment. Any other value takes the fabrication
                                            ' suffix indexed by fabrication level.
                                            If ThisDoc.Technology = Technology.SMD_PART Then
                                                LandPatrn.Name &= UsrPref.Glbl.eSufx(ThisDoc.Proc.iEnv)
                                            Else
                                                LandPatrn.Name &= UsrPref.Glbl.fSufx(ThisDoc.Proc.iFabLvl)
                                            End If
                                        End If
                                    End If
                                    WizOutErrCode = 140
                                    If Not(WizOut.TargetSys.ToLower = strNone) Then
                                        WizOutErrCode = 150
                                        ' Load the selected attributes
                                        ' First reset the Attrib array in case another component was processed before this one
                                        BldInfoErr = 0
                                        ' XAttribs(0) always holds the height, named after the
                                        ' first default attribute. Grid attributes that have a
                                        ' name and are included follow in grid order. Example:
                                        ' three included attributes give four entries, 0 to 3.
                                        ReDim XAttribs(BldInfoErr)
                                        XAttribs(BldInfoErr).Name = DfltPref.Glbl.Attribs(BldInfoErr).Name
                                        XAttribs(BldInfoErr).Value = LandPatrn.Dimens.H.ToString
                                        XAttribs(BldInfoErr).include = UsrPref.Glbl.Attribs(BldInfoErr).include
                                        WizOutErrCode = 160
                                        BldInfoErr += 1
                                        ' Extract the rest of the columns
                                        For iCol = 0 To UBound(ViewData.Attribs)
                                            WizOutErrCode = 170
                                            If Not ViewData.Attribs(iCol).Name Is Nothing And ViewData.Attribs(iCol).include Then
                                                ReDim Preserve XAttribs(BldInfoErr)
                                                XAttribs(BldInfoErr).include = True
                                                ' The description attribute is matched without
                                                ' regard to case. Its value comes from the grid only
                                                ' when KeepDesc is set; otherwise it comes from the
                                                ' computed plb description.
                                                If ViewData.Attribs(iCol).Name.ToLower = DfltPref.Glbl.Attribs(1).Name.ToLower Then
                                                    WizOutErrCode = 190
                                                    XAttribs(BldInfoErr).Name = DfltPref.Glbl.Attribs(1).Name
                                                    If MultiPtOpt.KeepDesc Then
                                                        XAttribs(BldInfoErr).Value = ViewData.Attribs(iCol).Value
                                                    Else
                                                        XAttribs(BldInfoErr).Value = ThisDoc.plb.desc
                                                    End If
                                                Else
                                                    XAttribs(BldInfoErr).Name = ViewData.Attribs(iCol).Name.ToString
                                                    If ViewData.Attribs(iCol).Value IsNot Nothing Then
                                                        XAttribs(BldInfoErr).Value = ViewData.Attribs(iCol).Value.ToString
                                                    Else
                                                        XAttribs(BldInfoErr).Value = ""
                                                    End If
                                                End If
                                                BldInfoErr += 1
                                            End If
                                        Next
                                        WizOutErrCode = 220
                                        If MyLibrary Is Nothing Then
                                            Wizard.CreateXLandPattern(xComp, XAttribs)
                                        Else
                                            ' Find the matched footprint in the library
                                            xComp = MyLibrary.FindLandPattern(LandPatrn.Name.Replace("/", "-"))
                                        End If
                                    End If

                                    WizOutErrCode = 230
                                    If WizOut.PlbFile <> "" Then
                                        WizOutErrCode = 240
                                        ' Add new build data in order to compact build for the plb file.
                                        Compact.CompactBuild()
                                        ' Print selected plb file entries into the plb file
                                        sRow = ""
                                        WizOutErrCode = 250
                                        'Save compacted build data into plb file
                                        For iCol = 1 To DataGridView1.Columns.Count - 1
                                            WizOutErrCode = 260
                                            Select Case iCol
                                                Case 1
                                                    WizOutErrCode = 270
                                                    sRow = LandPatrn.plbComp
                                                Case 2
                                                    WizOutErrCode = 280
                                                    sRow &= vbTab & LandPatrn.plbBld
                                                Case LandIdx
                                                    ' Replace the old footprint name with the new one that reflects the current build
                                                    WizOutErrCode = 290
                                                    sRow &= vbTab & LandPatrn.Name
                                                Case DescIdx        ' The desc is identified as the Pad Stack - however it might have subsequently been renamed
                                                    WizOutErrCode = 300
                                                    If MultiPtOpt.KeepDesc Then
                                                        WizOutErrCode = 310
                                                        For i = 0 To UBound(ViewData.Attribs)
                                                            WizOutErrCode = 320
                                                            ' A column whose header matches no attribute name
                                                            ' adds no field. A header matched by several
                                                            ' attributes adds one field for each.
                                                            If ViewData.Attribs(i).Name = DataGridView1.Columns(iCol).HeaderText Then
                                                                WizOutErrCode = 330
                                                                sRow &= vbTab & Convert.ToString(ViewData.Attribs(i).Value)
                                                            End If
                                                        Next
                                                    Else
                                                        WizOutErrCode = 340
                                                        sRow &= vbTab & ThisDoc.plb.desc
                                                    End If
                                                Case Else
                                                    WizOutErrCode = 350
                                                    For i = 0 To UBound(ViewData.Attribs)
                                                        WizOutErrCode = 360
                                                        If ViewData.Attribs(i).Name = DataGridView1.Columns(iCol).HeaderText Then
                                                            WizOutErrCode = 370
                                                            sRow &= vbTab & Convert.ToString(ViewData.Attribs(i).Value)
                                                        End If
                                                    Next
                                            End Select
                                        Next
                                        WizOutErrCode = 380
                                        PrintLine(plbFP, sRow)
                                    End If
                                Else    ' Calculations failed
                                    WizOutErrCode = 390
                                    xComp = Nothing
                                    Report &= FileName & " - calculation failed".ToLower & vbCrLf & vbCrLf
                                End If
                            Else    ' Potential Pad Stack is missing or incomplete
                                WizOutErrCode = 400
                                xComp = Nothing
                                Report &= FileName & " - bad build data".ToLower & vbCrLf & vbCrLf
                            End If
                        Else
                            WizOutErrCode = 410
                            ' A part with bad data is reported only when a target system is
                            ' chosen. It is still written to the plb with its existing footprint
                            ' name and an empty build field.
                            If WizOut.TargetSys.ToLower <> strNone Then
                                Report &= FileName & " - bad or missing component data".ToLower & vbCrLf & vbCrLf
                            End If
                            WizOutErrCode = 411
                            If WizOut.PlbFile <> "" Then
                                sRow = "" ' Need to build this string with the new footprint name created from this component data
                                For idx = 1 To DataGridView1.Columns.Count - 1
                                    Select Case idx
                                        Case 2
                                            sRow &= vbTab
                                        Case LandIdx
                                            ' Replace the old footprint name with the new one that reflects the current build
                                            sRow &= vbTab & DataGridView1.Rows(idir).Cells(stdCols.lp).Value.ToString
                                        Case DescIdx        ' The desc is identified as the Pad Stack - however it might have subsequently been renamed
                                            For i = 0 To UBound(ViewData.Attribs)
                                                If ViewData.Attribs(i).Name = DataGridView1.Columns(idx).HeaderText Then
                                                    sRow &= vbTab & Convert.ToString(ViewData.Attribs(i).Value)
                                                End If
                                            Next
                                        Case Else
                                            For i = 0 To UBound(ViewData.Attribs)
                                                If ViewData.Attribs(i).Name = DataGridView1.Columns(idx).HeaderText Then
                                                    sRow &= vbTab & Convert.ToString(ViewData.Attribs(i).Value)
                                                End If
                                            Next
                                    End Select
                                Next
                                WizOutErrCode = 380
                                PrintLine(plbFP, sRow)
                            End If
                        End If
                    Else
                        ' This is an existing library
                        ' Retrieve the footprint record from the XCAM library 
                        LandPatrn.Name = ViewData.plbLand
                        ' Existing library: the footprint is looked up with "/" replaced by "-".
                        ' iCount goes up even when no match is found.
                        xComp = MyLibrary.FindLandPattern(LandPatrn.Name.Replace("/", "-"))
                        iCount += 1
                    End If
                    ' Only land patterns that exist are added, so a failed lookup or a failed
                    ' build leaves the library unchanged.
                    If xComp IsNot Nothing Then
                        ' Add the footprint to the XCAM library
                        xLibrary.Add(xComp)

                    End If
                    WizOutErrCode = 420
                    ' Progress is the share of rows done. Example: the 3rd of 4 rows gives 75.
                    ' With no selection the loop never runs, so pRow is never used as a divisor.
                    BackgroundWorker.ReportProgress(CInt(100 * (count / pRow)), Nothing)
                    count += 1
                End If

            Next

        Catch ex As Exception
            ' Any exception ends the whole row loop. The rows already written stay in the plb
            ' file.
            Utilities.ReportExceptionCatched(ex)
        End Try
        ' Kept in its own Try so the plb file is closed even after the loop has thrown.
        Try
            WizOutErrCode = 600
            ' Close the open files
            FileClose(plbFP)
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub


    ''' <summary>
    ''' After a cancel no report is written, and the XML library is neither saved nor translated.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim BuildErrCode As Integer
        Dim FP As Integer = 0
        If e.Cancelled Then
            ' Report cancellation to user here
            PRGSDLG.CancelDialog()
            Return
        Else
            PRGSDLG.CloseDialog()
            ' Not disposed here, inside its own modal loop: under Mono neither that loop nor the next dialog's would end.
        End If

        Try
            BuildErrCode = 470
            FP = FreeFile()
            ' OpenMode.Output replaces the report from the previous run.
            Dim Fp1 = PgmDir & "\Multi-Part Wizard Report.txt"
            FileOpen(FP, Fp1, OpenMode.Output)
            PrintLine(FP, "LP Suite Multi-Part Wizard Report" & vbCrLf)
            PrintLine(FP, "LP Program Version: " & Form1.VersionNum)
            PrintLine(FP, Now.ToString & vbCrLf & vbCrLf)
            BuildErrCode = 490
            If WizOut.PlbFile <> "" Then
                BuildErrCode = 480
                Print(FP, iCount.ToString & " Land patterns were added to plb file:" & vbCrLf & WizOut.PlbFile & "." & vbCrLf & vbCrLf)
            End If
            'Save to .xml library file
            If WizOut.TargetSys.ToLower <> strNone.ToLower Then
                'Translate to the target library	
                BuildErrCode = 500
                ' The units are converted to the user's current unit before saving, because the
                ' library was built in millimetres.
                xLibrary.Name = xLibName
                xXCAM.Add(xLibrary)
                'Use plb file units in Translation
                Select Case UsrPref.Glbl.Unit.CurrentUnit
                    Case iUnit.Micrometers
                        xXCAM.ChangeUnits(UnitType.Extract, Units.Microns, RecursionType.Recurse)
                    Case iUnit.Inches
                        xXCAM.ChangeUnits(UnitType.Extract, Units.Inches, RecursionType.Recurse)
                    Case iUnit.Mils
                        xXCAM.ChangeUnits(UnitType.Extract, Units.Mils, RecursionType.Recurse)
                    Case Else
                        xXCAM.ChangeUnits(UnitType.Extract, Units.Millimeters, RecursionType.Recurse)
                End Select
                ' Save the XCAM library as a .xml file
                XFName = Path.Combine(PgmDir, "XCAMSource.XML")

                ' The worker field is reused for writing the XML. This second worker reports no
                ' progress, so the dialog shows a marquee instead.
                BackgroundWorker = New System.ComponentModel.BackgroundWorker
                BackgroundWorker.WorkerReportsProgress = False
                BackgroundWorker.WorkerSupportsCancellation = True
                AddHandler BackgroundWorker.DoWork, AddressOf xw_DoWork
                AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf StandardWorkerCompletedEventHandler
                PRGSDLG = New Progress()
                PRGSDLG.Owner = Me
                PRGSDLG.ProgressBar1.Style = ProgressBarStyle.Marquee
                PRGSDLG.Text = "Writing XCAM source - please wait"
                PRGSDLG.TopMost = True
                StartBackgroundWorker()
                PRGSDLG.ShowDialog()
                ' If the XML writer did not finish, the report file is closed with only its
                ' header, and Notepad is not opened.
                If PRGSDLG.Done = False Then
                    FileClose(FP)
                    Return
                End If

                ' The translated file name is derived from the base XCAM library 
                xLibName = Path.Combine(xLibDir, xLibName)
                ' Translate returns False when it succeeds. The success line is written on False
                ' and the failure line on True.
                If Not WizIO.Translate() Then
                    If PadsAutoImport IsNot Nothing Then
                        PadsAutoImport.AutoImport()
                        ' A PADS import error replaces everything gathered in Report. The jump
                        ' skips the success line, so the report shows only that error.
                        If PadsAutoImport.PadsImportErr <> "" Then
                            Report = PadsAutoImport.PadsImportErr & vbCrLf
                            GoTo WriteReport
                        End If
                    End If
                    Print(FP, iCount.ToString & " Land patterns were added to library:" & vbCrLf & xLibName & "." & vbCrLf & vbCrLf)
                Else
                    Print(FP, xLibrary.Name & " translation failed".ToLower() & vbCrLf & vbCrLf)
                End If

            End If
            BuildErrCode = 510
WriteReport:
            If Report <> "" Then
                BuildErrCode = 520
                Print(FP, Report)
            End If
            BuildErrCode = 530
            FileClose(FP)
            BuildErrCode = 540
            Process.Start("notepad.exe", Fp1)
        Catch ex As Exception
            ' BuildErrCode names the last step reached before the exception.
            If FP <> 0 Then FileClose(FP)
            MsgBox(My.Resources.GeneralErrorCreatingMultipartOutputErrorCode & BuildErrCode, vbExclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        PRGSDLG.Update(e.ProgressPercentage)
    End Sub

    Private Sub ButtonlibList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonlibList.Click
        OpenFileDialog1 = New OpenFileDialog()
        OpenFileDialog1.Filter = "PCBM Library Files (*." & plbFileExt & ")|*." & plbFileExt & "|All Files|*.*"
        OpenFileDialog1.InitialDirectory = Path.Combine(PgmDir, plbDir)
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            AddLibFile(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' If the file is already listed it is only selected. Otherwise it is appended, and in BldData
    ''' mode the new library entry is moved back to the end of the list.
    ''' </summary>
    Private Sub AddLibFile(ByVal FileName As String)
        Dim i As Integer
        If CboBxLibFiles.Items.Contains(FileName) Then
            i = CboBxLibFiles.Items.IndexOf(FileName)
            CboBxLibFiles.SelectedIndex = i
        Else
            ' Loading makes the selection handler ignore changes while the items are being edited.
            ' The final SelectedIndex assignment comes after Loading is cleared so that it loads
            ' the file.
            Loading = True
            If CboBxLibFiles.Items.Contains(strNewLib) Then
                i = CboBxLibFiles.Items.IndexOf(strNewLib)
                CboBxLibFiles.Items.RemoveAt(i)
            End If
            CboBxLibFiles.Items.Add(FileName)
            i = CboBxLibFiles.Items.Count - 1
            If Mode Then CboBxLibFiles.Items.Add(strNewLib)
            Loading = False
            CboBxLibFiles.MaxDropDownItems = CboBxLibFiles.Items.Count - 1
            CboBxLibFiles.SelectedIndex = i
        End If
    End Sub

    Private Sub CboBxLibFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxLibFiles.SelectedIndexChanged
        ' The tooltip follows the selection even while Loading suppresses the rest of this
        ' handler.
        ToolTip1.SetToolTip(CboBxLibFiles, CStr(CboBxLibFiles.SelectedItem))
        If Loading = True Then Exit Sub
        ' If AskToSave returns True, the previous library is selected again under Loading, so
        ' nothing is cleared or reloaded.
        If Not (LastLib = CboBxLibFiles.SelectedItem.ToString) Then      ' Only perform this check when the selection has actually changed
            If AskToSave() = True Then
                Loading = True
                CboBxLibFiles.SelectedIndex = CboBxLibFiles.Items.IndexOf(LastLib)
                Loading = False
                Exit Sub
            End If
        End If
        LastLib = CboBxLibFiles.SelectedItem.ToString

        DataGridView1.Columns.Clear()
        DataChanged = False
        LblNoParts.Text = ""

        If CboBxLibFiles.SelectedItem.ToString = strNewLib Then
            Library.dir = Path.Combine(PgmDir, plbDir)
            NewLib()
        Else
            ' Index 0 is not reloaded here.
            If CboBxLibFiles.SelectedIndex > 0 Then
                ' Not the first (the current library), or the last (the String indicating a new library)
                Library.infile = CboBxLibFiles.SelectedItem.ToString
                If Not File.Exists(Library.infile) Then
                    Messages.MessageFileNotFound(Library.infile)
                    Exit Sub
                End If
                ' Splits at the last backslash or slash. Example: "C:\Libs\a.plb" gives the name "a.plb"
                ' and the directory "C:\Libs".
                Dim i As Integer = Library.infile.LastIndexOfAny("\/".ToCharArray)
                Library.name = Library.infile.Substring(i + 1)
                Library.dir = Library.infile.Substring(0, i)
                ' Saving writes back to the same file that was loaded.
                Library.outfile = Library.infile
                LoadLib()
            End If
        End If
    End Sub

End Class
