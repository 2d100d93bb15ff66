' Runs the library manager window: it fills the library dropdown, switches the window between edit
' and search mode, asks to save on close, and starts the long verify, XCAM-read and multi-part
' build jobs. Each long job follows the same order: make a new BackgroundWorker, attach its
' handlers, make a new PRGSDLG, call StartBackgroundWorker, then block on PRGSDLG.ShowDialog. The
' completion handler closes or cancels the dialog, and the caller then checks PRGSDLG.Done before
' it goes on. Because the work runs on the worker thread, the code shares state through class
' members such as BackgroundWorker, PRGSDLG, Report, ThisDoc and MultiPtOpt.
Imports LPCore
Imports LPWControlLibrary
Imports XCAMDLL
Imports PrilaRo
Imports System.IO
Imports System.ComponentModel
Imports System.Text.RegularExpressions


Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

#Region " public Data "

#End Region

#Region " private Data "

#End Region

    ''' <summary>
    ''' Rebuilds CboBxLibFiles in this order: the strSelLib prompt at index 0, then the registry
    ''' files, then any remembered libraries the registry lacks, then strNewLib in edit mode. In
    ''' edit mode (Mode True) the old entries, except strNewLib, are kept first so that unsaved
    ''' libraries survive the rebuild. Loading is True for the whole rebuild and is cleared at the
    ''' end.
    ''' </summary>
    Public Sub UpdateLibList()
        Dim i, ndx As Integer
        Dim myLibs As New ArrayList
        ' theIdx stays -1 when nothing is selected or when the selected entry is strNewLib, so the
        ' reselection step at the end is skipped.
        Dim theIdx As Integer = -1
        Dim [lib] As String
        If Mode Then
            'remember the current dropdown list except for the current "New" library being created.
            For ndx = 0 To CboBxLibFiles.Items.Count - 1
                [lib] = CboBxLibFiles.Items(ndx).ToString
                If [lib] <> strNewLib Then
                    myLibs.Add([lib])
                    ' The selected entry's combo position is recorded here, while the old list is
                    ' still in place, because Clear below discards the selection.
                    If ndx = CboBxLibFiles.SelectedIndex Then theIdx = ndx
                End If
            Next
        End If
        'load the dropdown with the default message
        Loading = True
        CboBxLibFiles.Items.Clear()
        ' The prompt always takes index 0, so the real libraries start at index 1 in the rebuilt
        ' list.
        CboBxLibFiles.Items.Add(strSelLib)
        'load it again with registry entries
        If Not (UsrPref.Glbl.plbFiles Is Nothing) Then
            ' UBound gives the last valid index, so the loop covers every registry entry. A
            ' Nothing array is skipped by the check above, which leaves only the prompt.
            For i = 0 To UBound(UsrPref.Glbl.plbFiles)
                CboBxLibFiles.Items.Add(UsrPref.Glbl.plbFiles(i))
            Next
        End If
        'set the dropdown index to the first file (default message) to force a refresh of all libraries
        CboBxLibFiles.SelectedIndex = 0
        'add back any new libraries not saved in the Registry file
        For i = 0 To myLibs.Count - 1
            ' A library is re-added only if the registry did not already list it, so no name
            ' appears twice.
            [lib] = myLibs(i).ToString
            'don't duplicate effort if the library was already saved in the Registry file
            If Not CboBxLibFiles.Items.Contains([lib]) Then CboBxLibFiles.Items.Add([lib])
        Next
        'add the default "New" library to the dropdown list if in Edit Mode
        If Mode Then CboBxLibFiles.Items.Add(strNewLib)
        'set the maximum number of items to display in the dropdown
        CboBxLibFiles.MaxDropDownItems = CboBxLibFiles.Items.Count
        'reselect the previously selected library if applicable
        If theIdx >= 0 Then
            ' Looks up the remembered name by text in the rebuilt list. For example, if "Std.plb"
            ' was selected and the registry lists it second, it is found at i = 2, because the
            ' prompt sits at 0. The assignment to i is the one that stays selected.
            For i = 0 To CboBxLibFiles.Items.Count - 1
                If myLibs(theIdx).ToString = CboBxLibFiles.Items(i).ToString Then
                    CboBxLibFiles.SelectedIndex = theIdx
                    CboBxLibFiles.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        ' Loading goes back to False only after the final selection is set.
        Loading = False
    End Sub

    Private Sub LibMgr_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        For Each f As Form In OwnedForms
            If f Is Me Then
                FindDLG.Show()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Init runs first, and then every control is set from Mode. Edit mode shows the save,
    ''' undo/redo, tools and the delete/new/paste menu entries, and lets the grid be edited with
    ''' multi-row selection by row header. Search mode hides these and makes the grid read-only with
    ''' single full-row selection. The wizard entries depend on the license flag Lic.MltiPart.En,
    ''' not on Mode.
    ''' </summary>
    Private Sub LibMgr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init() 'load local variables
        DataGridView1.ReadOnly = Not Mode
        ToolStripDropDownButtonSave.Visible = Mode
        ToolStripButtonUndo.Visible = Mode
        ToolStripButtonRedo.Visible = Mode
        ToolStripSeparator3.Visible = Mode
        ToolStripDropDownButtonTool.Visible = Mode
        CntxtMISep2.Visible = Mode
        CntxtMIDelete.Visible = Mode
        CntxtMINew.Visible = Mode
        CntxtMIPaste.Visible = Mode
        CntxtMISep3.Visible = Mode
        CntxtMITools.Visible = Mode
        CntxtMIToolsWizard.Enabled = Lic.MltiPart.En
        ToolStripMIWzrd.Enabled = Lic.MltiPart.En
        ' Save and the category and show-all buttons start out disabled whatever the mode is.
        ToolStripDropDownButtonSave.Enabled = False
        ToolStripButtonShowCat.Enabled = False
        ToolStripButtonShowAll.Enabled = False
        If Mode Then
            Me.Text = My.Resources.EditLibraries
            DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            DataGridView1.MultiSelect = True
        Else
            Me.Text = My.Resources.SearchLibraries
            DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DataGridView1.MultiSelect = False
        End If
    End Sub

#Region " Initialize and Save "

    ''' <summary>
    ''' Closing is stopped whenever AskToSave returns True, that is, when the user cancels or the
    ''' save fails.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = AskToSave()
    End Sub

    ''' <summary>
    ''' Returns True to mean "cancel the close". It asks only when DataChanged and Mode are both
    ''' True. From MessageYNC, "C" cancels, "Y" saves and cancels only if SaveLib returns False, and
    ''' any other answer lets the window close without saving.
    ''' </summary>
    Private Function AskToSave() As Boolean
        Dim Answer As String
        Dim SaveCancel As Boolean

        SaveCancel = False
        If DataChanged And Mode Then
            Answer = MessageYNC("Save Library Editor changes?")
            If Answer = "C" Then
                SaveCancel = True
            ElseIf Answer = "Y" Then
                If Not SaveLib() Then
                    SaveCancel = True
                End If
            Else
                SaveCancel = False
            End If
        End If
        Return SaveCancel
    End Function

#End Region

#Region " Toolbar and File Menuitem Clicks "

    Private Sub ToolStripButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClose.Click
        Close()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMISave.Click
        ' A plain Save goes straight to SaveLib only when the grid has columns and Library.outfile
        ' is set. Otherwise it goes to SaveLibAs, and this includes an empty grid.
        If DataGridView1.Columns.Count > 0 And Not (Library.outfile = "") Then
            SaveLib()
        Else
            SaveLibAs()
        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMISaveAs.Click
        ' Save As does nothing while the grid has no columns.
        If DataGridView1.Columns.Count > 0 Then SaveLibAs()
    End Sub

#End Region

#Region " Toolbar Menu Items "

    ''' <summary>
    ''' The find dialog is offered only when dtPLB exists and has at least one column and one row.
    ''' The current FindDLG is reused if it is still among this form's owned forms; otherwise a new
    ''' one is made and owned by this form.
    ''' </summary>
    Private Sub ShowFindDialog()
        Dim f As Form
        Dim found As Boolean

        If dtPLB Is Nothing Then Exit Sub
        If dtPLB.Columns.Count < 1 Or dtPLB.Rows.Count < 1 Then Exit Sub
        found = False
        For Each f In OwnedForms
            If f Is FindDLG Then
                found = True
                Exit For
            End If
        Next
        If Not found Then
            FindDLG = New Find()
            FindDLG.Owner = Me
        End If
        ' EnRepl is set on the Find type, not on the instance, and follows Mode, so replace is
        ' tied to edit mode.
        Find.EnRepl = Mode
        FindDLG.Show()
    End Sub

    Private Sub ToolStripButtonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFind.Click
        ShowFindDialog()
    End Sub

    Private Sub ToolStripButtonShowCat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowCat.Click
        ' The category panel is reopened at CatWidth only when there are categories to show.
        If LstBxCat.Items.Count > 0 Then
            PnlLeft.Width = CatWidth
            Splitter1.Visible = True
        End If
    End Sub

    Private Sub ToolStripButtonShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowAll.Click
        ResetLib()
    End Sub

    Private Sub ToolStripButtonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonView.Click
        ' If neither rows nor cells are selected, idx stays 0 and row 0 is read. ReadDGVRow must
        ' fill the view data before View is raised.
        Dim idx As Integer
        If DataGridView1.SelectedRows.Count = 1 Then
            idx = DataGridView1.SelectedRows(0).Index
        ElseIf DataGridView1.SelectedCells.Count >= 1 Then
            idx = DataGridView1.SelectedCells(0).RowIndex
        End If
        ReadDGVRow(idx)
        RaiseEvent View()
    End Sub

    Private Sub ToolStripButtonLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLink.Click
        RaiseEvent OpenLink()
    End Sub

    Private Sub ToolStripButtonArch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonArch.Click
        RaiseEvent OpenArch()
    End Sub

    ''' <summary>
    ''' Checks the selected rows on a background worker and writes the result to "Verify Report.txt"
    ''' in PgmDir, which is opened in Notepad. hdrIdx marks the stage in any error message: 10 for
    ''' the column scan, 20 for the worker setup, 30 for the progress dialog and 40 for the report
    ''' writing. It exits with no message if the component column (PCBL(0)) or the build column
    ''' (PCBL(1)) is missing.
    ''' </summary>
    Private Sub ToolStripMIVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMIVerify.Click
        Dim col, CompIdx, BuildIdx As Integer
        Dim hdrIdx As Integer = 10
        Dim LogFile As Integer
        Dim FileName As String
        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub
        BuildIdx = -1
        CompIdx = -1
        Try
            For col = 0 To DataGridView1.Columns.Count - 1
                Select Case DataGridView1.Columns(col).HeaderCell.Value.ToString
                    Case DfltPref.Glbl.PCBL(0).Name : CompIdx = col
                    Case DfltPref.Glbl.PCBL(1).Name : BuildIdx = col
                    Case Else
                End Select
            Next
            If CompIdx = -1 Or BuildIdx = -1 Then Exit Sub
            hdrIdx = 20
            MultiPtOpt.PartInSingleMode = True
            'start bw dlg
            BackgroundWorker = New BackgroundWorker
            BackgroundWorker.WorkerReportsProgress = True
            BackgroundWorker.WorkerSupportsCancellation = True
            AddHandler BackgroundWorker.DoWork, AddressOf verify_DoWork
            AddHandler BackgroundWorker.ProgressChanged, AddressOf verify_ProgressChanged
            AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf StandardWorkerCompletedEventHandler

            hdrIdx = 30
            PRGSDLG = New Progress()
            PRGSDLG.Owner = Me
            PRGSDLG.ProgressBar1.Style = ProgressBarStyle.Continuous
            PRGSDLG.Text = "Verifying selection - please wait"
            PRGSDLG.TopMost = True
            StartBackgroundWorker()
            ' ShowDialog blocks here until StandardWorkerCompletedEventHandler closes or cancels
            ' the dialog. If Done is False, no report is written.
            PRGSDLG.ShowDialog()
            If Not PRGSDLG.Done Then Exit Sub

            hdrIdx = 40
            LogFile = FreeFile()
            FileName = PgmDir & "\Verify Report.txt"
            ' OpenMode.Output replaces any earlier report. FreeFile above supplies a file number
            ' that is not in use.
            FileOpen(LogFile, FileName, OpenMode.Output)
            'now start writing to the file.
            PrintLine(LogFile, "LP Suite Verification Report." & vbCrLf)
            PrintLine(LogFile, Now.ToString & vbCrLf & vbCrLf)
            If Report = "" Then
                PrintLine(LogFile, "No discrepancies found.")
            Else
                PrintLine(LogFile, Report)
            End If
            FileClose(LogFile)
            Process.Start("notepad.exe", FileName)
        Catch ex As Exception
            MsgBox(My.Resources.GeneralVerifyErrorErrorCode & CType(hdrIdx, String), MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. For each selected row it takes the data through ExtractComp, then
    ''' ExtractBldInfo (0 means success), then Calculate, and stops at the first failing stage. That
    ''' stage adds a line to Report, named by the land pattern. A row that passes adds a line only
    ''' when LandPatrn.Warn.Verify is not empty.
    ''' </summary>
    Private Sub verify_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim msgHdr As String = "Unable to Verify "
        Dim msg As String
        Dim hdrIdx As Integer = 100
        Dim j, i, i1, CompIdx, BuildIdx, count As Integer

        BuildIdx = -1
        ' i1 starts at -1 and counts every column except the land column, so it ends as the upper
        ' bound for ThisDoc.Attribs. For example, 6 columns with one land column give i1 = 4,
        ' which is 5 attribute slots.
        i1 = -1
        Try
            For j = 0 To DataGridView1.Columns.Count - 1
                Select Case DataGridView1.Columns(j).HeaderCell.Value.ToString
                    Case DfltPref.Glbl.PCBL(2).Name : BuildIdx = j
                    Case Else : i1 += 1
                End Select
            Next
            Report = ""     ' Initialize report string, as the wizard's bw_DoWork does
            count = DataGridView1.SelectedRows.Count
            For i = 0 To DataGridView1.SelectedRows.Count - 1
                hdrIdx = 110
                ' Cancellation is checked once per row, so a cancel request takes effect before
                ' the next row begins.
                If (BackgroundWorker.CancellationPending) Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' CompIdx here holds a grid row index, not a column index as it does in the
                ' caller.
                CompIdx = DataGridView1.SelectedRows(i).Index
                'load the session record with zeros
                PCBL.comp = "" : PCBL.bld = ""
                ' ThisDoc is cleared and its attributes are re-dimensioned for each row, so
                ' nothing carries over from the previous part.
                ThisDoc = Nothing
                ReDim ThisDoc.Attribs(i1)
                hdrIdx = 120
                'read the row to ThisDoc
                ReadDGVRow(CompIdx)
                hdrIdx = 130
                'save the data in a session file
                ThisDoc.plb.comp = ViewData.plbComp : ThisDoc.plb.bld = ViewData.plbBld
                msg = msgHdr & ViewData.plbLand
                CalcType = ViewData.calctype : ThisDoc.Calctype = CalcType
                'read component dimensions
                hdrIdx = 140
                ExtractComp()
                If ThisDoc.Comp.ErrCode = 0 Then
                    'read build
                    hdrIdx = 150
                    If ExtractBldInfo() = 0 Then
                        'excute the calculations (bldLand is populated with the land pattern selected from the calculator list box.
                        hdrIdx = 160
                        Calculate()
                        If ThisDoc.Comp.ErrCode = 0 Then
                            'save comments on results including a dot if it wasn't verified
                            If LandPatrn.Warn.Verify = "" Then
                                'do nothing
                            Else
                                Report += ViewData.plbLand & ": " & LandPatrn.Warn.Verify & vbCrLf
                            End If
                        Else
                            Report += msg & " - calculation failed".ToLower & vbCrLf & vbCrLf
                        End If
                    Else
                        Report += msg & " - bad build data".ToLower & vbCrLf & vbCrLf
                    End If
                Else
                    Report += msg & " - bad or missing component data".ToLower & vbCrLf & vbCrLf
                End If

                ' The percentage counts completed rows. For example, with 4 rows selected,
                ' finishing the second row (i = 1) reports CInt(100 * 2 / 4) = 50.
                BackgroundWorker.ReportProgress(CInt(100.0 * (CDbl(i + 1) / CDbl(count))), Nothing)
            Next
        Catch ex As Exception
            ' An exception ends the whole loop. The stage code (100 to 160) is added to Report so
            ' the report can still be written after the message box.
            Report &= vbCrLf & vbCrLf & msg & "error code = " & hdrIdx & vbCrLf
            MsgBox(My.Resources.GeneralVerifyErrorErrorCode & CType(hdrIdx, String), MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the worker's percentage on to the progress dialog, with the text from UserState when
    ''' there is any.
    ''' </summary>
    Private Sub verify_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        If Not e.UserState Is Nothing Then
            PRGSDLG.Update(e.ProgressPercentage, e.UserState.ToString)
        Else
            PRGSDLG.Update(e.ProgressPercentage)
        End If
    End Sub

    ''' <summary>
    ''' The greedy "^.*\\" matches up to the last backslash, so only the final path part is kept.
    ''' For example, "C:\Libs\Std" becomes "Std". A string with no backslash is returned unchanged.
    ''' </summary>
    Private Function ClipPath(ByVal LibDirectory As String) As String
        Dim reg As Regex = New Regex("^.*\\(.*)$")
        Dim m As Match = reg.Match(LibDirectory)
        If m.Success Then
            Dim g As Capture = m.Groups(1).Captures(0)
            ClipPath = g.ToString
        Else
            ClipPath = LibDirectory
        End If
    End Function

    ''' <summary>
    ''' The greedy "(.*)\." cuts at the last dot, so "Std.v2.plb" becomes "Std.v2". If the file name
    ''' has no dot, a dot in a folder name is cut instead, and text with no dot is returned
    ''' unchanged.
    ''' </summary>
    Private Function ClipExtension(ByVal LibDirectory As String) As String
        Dim reg As Regex = New Regex("^(.*)\..*$")
        Dim m As Match = reg.Match(LibDirectory)
        If m.Success Then
            Dim g As Capture = m.Groups(1).Captures(0)
            ClipExtension = g.ToString
        Else
            ClipExtension = LibDirectory
        End If
    End Function

    Private Sub ToolStripDropDownButtonTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButtonTool.Click
        ' Each time the Tools dropdown opens, the wizard entry is re-evaluated. It is enabled with
        ' the multi-part license, or without it when fewer than two rows are selected.
        If Lic.MltiPart.En Or DataGridView1.SelectedRows.Count < 2 Then
            ToolStripMIWzrd.Enabled = True
        Else
            ToolStripMIWzrd.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the selected parts in the multi-part wizard. It first finds the component, build,
    ''' land and description columns, where -1 means not found. Without the component or build
    ''' column it reads the matching XCAM XML in the background; otherwise it raises OpenBatQuerry.
    ''' It then raises OpenWizard, sets up the optional PADS export, and runs bw_DoWork behind a
    ''' progress dialog. Afterwards it resets the shared XCAM objects and ThisDoc.
    ''' </summary>
    Private Sub ToolStripMIWzrd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMIWzrd.Click
        If DataGridView1.SelectedRows.Count < 1 Then Exit Sub

        Dim i As Integer
        Dim str As String
        Dim libName As String

        CompIdx = -1 : BldIdx = -1 : LandIdx = -1 : DescIdx = -1 : iAttribs = -1
        MyXCAM = Nothing
        MyLibrary = Nothing
        LandPatrn = New LPCore.Data.Structures.sLandPat
        For i = 0 To DataGridView1.Columns.Count - 1
            str = DataGridView1.Columns(i).HeaderCell.Value.ToString
            Select Case str
                Case DfltPref.Glbl.PCBL(0).Name : CompIdx = i
                Case DfltPref.Glbl.PCBL(1).Name : BldIdx = i
                Case DfltPref.Glbl.PCBL(2).Name : LandIdx = i
                Case DfltPref.Glbl.Attribs(1).Name : DescIdx = i
                Case Else ' Miscellaneous attributes
            End Select
        Next
        If DataGridView1.SelectedRows.Count = 1 Then 'triggers a single part operation with no flipping
            MultiPtOpt.OnePartSelectedInMultiPartWizard = True
        Else 'disables single part operations from the library or navigational map
            MultiPtOpt.OnePartSelectedInMultiPartWizard = False
        End If
        MultiPtOpt.PartInSingleMode = False
        WizIO.Save2PlbFname = UsrPref.Wzrd.plbName
        'test for needing to read the XCAM source file
        If CompIdx = -1 Or BldIdx = -1 Then
            MultiPtOpt.CanDoPlb = False 'disables single part operations from the library or navigational map
            str = CType(CboBxLibFiles.SelectedItem, String)
            ' For example, a selected "C:\Libs\Std.plb" becomes "Std", so the file read is
            ' "<startup>\CAD Data\XCAM\Std.xml".
            libName = ClipPath(ClipExtension(str))
            Dim dataPath As String = Path.Combine(Application.StartupPath, "CAD Data")
            Dim newPath As String = Path.Combine(dataPath, "XCAM")
            XCAMDataFilename = Path.Combine(newPath, libName & ".xml")
            If File.Exists(XCAMDataFilename) Then
                ' A "C" answer from MessageOKC aborts the command before any reading starts.
                If MessageOKC("Loading XCAM library data." & vbCrLf & _
                        "This can take several minutes depending on the library size.") = "C" Then
                    Exit Sub
                End If

                MyXCAM = New XCAM
                'start bw dlg to read the xcam library
                BackgroundWorker = New BackgroundWorker
                BackgroundWorker.WorkerReportsProgress = False
                BackgroundWorker.WorkerSupportsCancellation = True
                AddHandler BackgroundWorker.DoWork, AddressOf xr_DoWork
                AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf StandardWorkerCompletedEventHandler

                PRGSDLG = New Progress()
                PRGSDLG.Owner = Me
                ' The marquee style is used because this worker reports no progress.
                PRGSDLG.ProgressBar1.Style = ProgressBarStyle.Marquee
                PRGSDLG.Text = "Reading XCAM source - please wait"
                PRGSDLG.TopMost = True
                StartBackgroundWorker()
                PRGSDLG.ShowDialog()
                ' FindLibrary is called only after a read that was not cancelled.
                If Not PRGSDLG.Done Then Exit Sub
                MyLibrary = MyXCAM.FindLibrary(libName)

            Else
                MsgBox("File:" & vbCrLf & XCAMDataFilename & vbCrLf & " not found...exiting", MsgBoxStyle.Exclamation, ProductID)
                Exit Sub
            End If
        Else 'read the special PLB file
            MultiPtOpt.CanDoPlb = True 'enables single part operations from the library or navigational map
            RaiseEvent OpenBatQuerry()
            If MultiPtOpt.Cancel Then Exit Sub 'this is set if the user clicked the cancel button
        End If

        ThisDoc.Unit = UsrPref.Glbl.Unit.CurrentUnit
        RaiseEvent OpenWizard()
        If MultiPtOpt.Cancel Then Exit Sub
        ' PadsAutoImport is set up only when at least one PADS export flag is set. It uses
        ' xLibName for both the part name and the decal name; otherwise it is cleared.
        If MultiPtOpt.ExportPadsPType Or MultiPtOpt.ExportPadsDecal Then
            PadsAutoImport = New ClassPadsAutoImport

            PadsAutoImport.PadsDir = MultiPtOpt.PadsDir
            PadsAutoImport.PadsPartName = xLibName
            PadsAutoImport.PadsDecalName = xLibName
            PadsAutoImport.ThisVer = MultiPtOpt.ThisVer
            PadsAutoImport.PadsLib = MultiPtOpt.PadsLib
            PadsAutoImport.ExportPadsPType = MultiPtOpt.ExportPadsPType
            PadsAutoImport.ExportPadsDecal = MultiPtOpt.ExportPadsDecal
        Else
            PadsAutoImport = Nothing
        End If
        RaiseEvent CloseCalc()

        Refresh()
        'start bw dlg
        BackgroundWorker = New BackgroundWorker
        BackgroundWorker.WorkerReportsProgress = True
        BackgroundWorker.WorkerSupportsCancellation = True
        AddHandler BackgroundWorker.DoWork, AddressOf bw_DoWork
        AddHandler BackgroundWorker.ProgressChanged, AddressOf bw_ProgressChanged
        ' This build uses bw_RunWorkerCompleted in place of the standard completion handler.
        AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted

        PRGSDLG = New Progress()
        PRGSDLG.Owner = Me
        PRGSDLG.ProgressBar1.Style = ProgressBarStyle.Continuous
        PRGSDLG.Text = "Building selection - please wait"
        PRGSDLG.TopMost = True
        StartBackgroundWorker()
        PRGSDLG.ShowDialog()

        ' These resets run whatever the outcome of the build. The XCAM objects are replaced with
        ' empty inch-unit libraries, and ThisDoc is cleared before garbage collection.
        MyXCAM = New XCAM : xXCAM = New XCAM
        xLibrary = New XCAMLibrary(PCBFormat.xCAM, Units.Inches, Units.Inches, Units.Inches)
        MyLibrary = New XCAMLibrary(PCBFormat.xCAM, Units.Inches, Units.Inches, Units.Inches)
        ThisDoc = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Called by the progress dialog's ProgressCancel event. It only requests a cancel; the DoWork
    ''' handlers have to check CancellationPending themselves.
    ''' </summary>
    Private Sub CancelBW() Handles PRGSDLG.ProgressCancel
        CancelBackgroundWorker()
    End Sub

    Private Sub StartBackgroundWorker()
        ' RunWorkerAsync throws if the worker is already busy, so a busy worker is left running
        ' and is not restarted.
        If Not BackgroundWorker.IsBusy Then
            BackgroundWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub CancelBackgroundWorker()
        ' CancelAsync throws when the worker does not support cancellation, so the flag is checked
        ' first.
        If BackgroundWorker.WorkerSupportsCancellation Then
            BackgroundWorker.CancelAsync()
        End If
    End Sub

    ''' <summary>
    ''' Closes the dialog on normal completion, or cancels it when DoWork set e.Cancel. Either way
    ''' the blocked ShowDialog call returns.
    ''' </summary>
    Private Sub StandardWorkerCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Not (e.Cancelled) Then
            PRGSDLG.CloseDialog()
        Else
            PRGSDLG.CancelDialog()
        End If
    End Sub

    ''' <summary>
    ''' Read runs to completion first, and only then is a pending cancel turned into a cancelled
    ''' result. A cancel does not shorten the read, but it does stop the caller from using the
    ''' loaded data.
    ''' </summary>
    Private Sub xr_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'find the library tree in the XML file and populate the Dictionary Of key/XCAMLibrary types
        MyXCAM.Read(XCAMDataFilename)
        ' Give the worker the chance to cancel the operation
        e.Cancel = BackgroundWorker.CancellationPending
    End Sub

    Private Sub xw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Writes xXCAM to XFName. As with the read, a cancel is noted only after the write has
        ' finished.
        xXCAM.Write(XFName)
        ' Give the worker the chance to cancel the operation
        e.Cancel = BackgroundWorker.CancellationPending
    End Sub

#End Region

End Class
