' Loads a tab-separated library file into a DataTable bound to DataGridView1, builds an empty
' library from the preference column names, and writes the grid back to disk in its on-screen
' column order. LoadLib and NewLib both put a hidden index column and a hidden onLineLinkError
' column ahead of the data columns. They also record where the known columns sit in stdCols and
' count the leading columns in dvstart. SaveLib, CheckOptions and ReadDGVRow all rely on those
' values. ReadDGVRow copies one grid row into ViewData, and the button states follow from that
' copy; the mouse handlers track the clicked row, snapshot column order for undo, and forward
' double-clicks to the enabled toolbar button.
Option Strict Off
Option Explicit On

Imports LP_Wizard.Globals
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms

Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

    'global variables for entire form

    'Loading of library data into form variables
    '-------------------------------------------
    Private Sub LoadLib()

        ' FileErr stays True unless the read reaches the success path further down; both error
        ' handlers leave it set.
        FileErr = True
        Dim C As DataGridViewTextBoxColumn
        Dim i, irows As Integer
        Dim ucols As Integer
        Dim strCols() As String
        Dim strPgm, hdr As String
        Dim f As Integer = FreeFile()

        Cursor = Cursors.WaitCursor
        ' Loading is raised while the table and grid are rebuilt, and every exit path lowers it
        ' again.
        Loading = True
        ' Open failures go to ErrorHandler, which still runs the common exit below that re-enables
        ' the save and view buttons.
        On Error GoTo ErrorHandler
        FileOpen(f, Library.infile, OpenMode.Input, OpenAccess.Read)
        Library.LastWriteTime = File.GetLastWriteTimeUtc(CboBxLibFiles.SelectedItem.ToString)
        
        ' Once the file is open, any failure goes to ReadErrorHandler instead, which skips the
        ' common exit, so the buttons and find/replace state are left as they were.
        On Error GoTo ReadErrorHandler

        
        hdr = LineInput(f)
        dvstart = 0                     'starting location of array in datagrid

        ' A value of -1 marks a known column as absent; later code tests for a negative value
        ' before indexing cells with these.
        stdCols.comp = -1
        stdCols.bld = -1
        stdCols.desc = -1
        stdCols.lp = -1
        stdCols.link = -1
        stdCols.lclarch = -1

        ' A file whose first line does not start with plbFileHdr gets a message and no new table,
        ' so the grid keeps its previous contents; FileErr is still cleared for this case.
        If hdr.StartsWith(plbFileHdr) Then

            hdr = LineInput(f)              'read col names
            ' The second line holds the tab-separated column names; each one is trimmed and
            ' becomes a string column after the two leading ones, and a repeated name makes
            ' Columns.Add throw into the read handler.
            strCols = hdr.Split(Chr(9))
            ucols = UBound(strCols) + 1   

            ' The find/replace look-up list is restarted with the current library name as its
            ' first entry.
            FindRepl.arrLook = New ArrayList
            FindRepl.arrLook.Add(strCurLib)

            'Create data table to match library
            dsPLB = New DataSet
            dtPLB = New DataTable("Plb")
            dsPLB.Tables.Clear()
            dsPLB.Tables.Add(dtPLB)
            DataGridView1.Columns.Clear()

            'Add columns to table
            dtPLB.Columns.Add(strIndxHdr, Type.GetType("System.String"))
            If Not dtPLB.Columns.Contains("onLineLinkError") Then dtPLB.Columns.Add("onLineLinkError", Type.GetType("System.String"))

            Dim col As String
            For i = 0 To ucols - 1
                col = strCols(i).Trim
                dtPLB.Columns.Add(col, Type.GetType("System.String"))
            Next i
            DataGridView1.ColumnHeadersVisible = True
            DataGridView1.RowHeadersVisible = True

            'populate data table with part by parts data
            i = 1
            While Not EOF(f)
                ' Two empty fields are prepended so each line lines up with the index and
                ' onLineLinkError columns, e.g. "R1<tab>0402<tab>X" splits to "", "", "R1",
                ' "0402", "X". A line with more fields than there are columns makes Rows.Add
                ' throw.
                hdr = "" & Chr(9) & Chr(9) & LineInput(f)
                strCols = hdr.Split(Chr(9))
                dtPLB.Rows.Add(strCols)
                i += 1

            End While
            ' Accepting changes makes the freshly loaded rows count as unchanged rather than
            ' added.
            dtPLB.AcceptChanges()
            DataGridView1.AutoGenerateColumns = False

            CheckOnLineLinksToolStripMenuItem.Enabled = False
            CheckOnLineLinksToolStripMenuItem1.Enabled = False

            ' Grid columns are created in table order, so a grid index equals the table column
            ' index, which is what stdCols stores. Select Case takes the first name that matches.
            ' dvstart counts the index, onLineLinkError, comp and bld columns even when comp or
            ' bld is shown.
            For irows = 0 To dtPLB.Columns.Count - 1
                col = dtPLB.Columns(irows).ColumnName
                C = New DataGridViewTextBoxColumn
                C.DataPropertyName = col
                C.Name = col
                C.HeaderText = col
                ' Programmatic sort mode leaves the sorting to OrderCol rather than to header
                ' clicks.
                C.SortMode = DataGridViewColumnSortMode.Programmatic
                DataGridView1.Columns.Add(C)

                Select Case col.ToLower
                    Case strIndxHdr.ToLower
                        DataGridView1.Columns.Item(irows).Visible = False
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(0).Name.ToLower
                        stdCols.comp = irows
                        DataGridView1.Columns.Item(irows).Visible = DfltPref.Glbl.PCBL(0).include
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(1).Name.ToLower
                        stdCols.bld = irows
                        DataGridView1.Columns.Item(irows).Visible = DfltPref.Glbl.PCBL(1).include
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(2).Name.ToLower
                        stdCols.lp = irows
                    Case DfltPref.Glbl.Attribs(1).Name.ToLower
                        stdCols.desc = irows
                    Case DfltPref.Glbl.Attribs(7).Name.ToLower
                        stdCols.link = irows
                        CheckOnLineLinksToolStripMenuItem.Enabled = True
                        CheckOnLineLinksToolStripMenuItem1.Enabled = True
                    Case DfltPref.Glbl.Attribs(8).Name.ToLower
                        stdCols.lclarch = irows
                    Case "onLineLinkError".ToLower
                        C.Visible = False
                        dvstart += 1
                End Select

            Next irows

            DataGridView1.DataSource = dsPLB.Tables("Plb")

            iLastSort = -1            'reset column order
            ' When the file has no LP column, stdCols.lp is still -1 when it is passed here.
            OrderCol(stdCols.lp)      'sort by comp/value (not packsize)
            DataGridView1.AutoResizeColumns()

            LblNoParts.Text = dtPLB.Rows.Count.ToString
            PnlNoParts.Visible = True

            LstBxCat.Items.Clear()
            If stdCols.desc >= 0 Then
                LstBxCat.Sorted = False
                Dim cats() As String
                ' The category list holds the text before the first ';' of each description cell,
                ' once each. For example, "Resistor;0402" and "Resistor;0603" add only "Resistor".
                ' Split always returns at least one element, so cats(0) exists even for an empty
                ' cell.
                For irows = 0 To DataGridView1.RowCount - 1
                    If DataGridView1.Rows(irows).Cells(stdCols.desc).Value IsNot Nothing Then
                        strPgm = DataGridView1.Rows(irows).Cells(stdCols.desc).Value.ToString
                        cats = strPgm.Split(";")
                        If cats IsNot Nothing Then
                            If Not LstBxCat.Items.Contains(cats(0)) Then
                                LstBxCat.Items.Add(cats(0))
                            End If
                        End If
                    End If
                Next irows
                LstBxCat.Sorted = True
            End If
            Call ResetUndo()             'initialize undo
        Else
            MessageUnrFileFormat()
        End If

        FileErr = False
        ' The write time is read again from the path actually opened; the earlier read used the
        ' combo box selection.
        Library.LastWriteTime = File.GetLastWriteTimeUtc(Library.infile)

        GoTo MayExit
ErrorHandler:        

        MessageErrFileOpen(Library.infile)

        GoTo MayExit
ReadErrorHandler:
        
        Loading = False
        MessageErrFileRead()
        FileClose(f)
        GoTo subEnd

MayExit:
            Loading = False
            ' Errors are ignored during cleanup so that closing a handle that never opened cannot
            ' stop the buttons being re-enabled.
            On Error Resume Next
            FileClose(f)

            ToolStripDropDownButtonSave.Enabled = True
            ToolStripButtonShowCat.Enabled = True
            ToolStripButtonShowAll.Enabled = True
            ToolStripMISave.Enabled = True
            Call InitFindRepl()

       
        On Error GoTo subEnd
        '27-Mar-2011: When this was not inside the subroutine, preferences for Library Manager 
        'form was not read if there were no records in the form.
        If DataGridView1.Rows.Count > 0 Then
            ' The first selected cell is the one at dvstart, the first column after the leading
            ' ones; with all four leading columns present that is index 4.
            DataGridView1.Select()
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(dvstart)
            DataGridView1.CurrentCell.Selected = True
            ' Setting Last to -1 while Cur is 0 makes CheckOptions treat row 0 as a new row
            ' instead of exiting early.
            RowIndx.Last = -1           'initial condition
            RowIndx.Cur = 0
            LookCell.X = dvstart
            LookCell.Y = 0
            Call CheckOptions()
            Call ReadDGVRow(LookCell.Y)

            ' The link and archive buttons follow the values ReadDGVRow just copied from the first
            ' row.
            If ViewData.plbLink = "" Then
                ToolStripButtonLink.Enabled = False
                CntxtMIViewOnLine.Enabled = False
            Else
                ToolStripButtonLink.Enabled = True
                CntxtMIViewOnLine.Enabled = True
            End If
            If ViewData.plbarch = "" Then
                ToolStripButtonArch.Enabled = False
                CntxtMIViewLocalArch.Enabled = False
            Else
                ToolStripButtonArch.Enabled = True
                CntxtMIViewLocalArch.Enabled = True
            End If
        End If
subEnd:
        Cursor = Cursors.Default
    End Sub

    Private Sub CheckOptions()

        Dim row As Integer
        Dim i, j As Integer
        Dim strCell As String

        ' The button scan runs only once per row change; RowIndx.Cur is set by the mouse-down
        ' handler.
        If RowIndx.Last = RowIndx.Cur Then Exit Sub
        RowIndx.Last = RowIndx.Cur

        ' Buttons are only re-evaluated when exactly one cell is selected; otherwise they keep
        ' their current state.
        If DataGridView1.SelectedCells.Count = 1 Then

            row = DataGridView1.SelectedCells(0).RowIndex
            ' The view and link buttons and the archive dialog are cleared first, and only
            ' non-empty cells of the selected row turn them back on.
            ToolStripButtonView.Enabled = False
            ToolStripButtonLink.Enabled = False
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.InitialDirectory = ""

            For i = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Rows(row).Cells(i).Value IsNot Nothing Then
                    strCell = DataGridView1.Rows(row).Cells(i).Value.ToString

                    If strCell = "" Then
                    Else
                        ' Absent columns hold -1 in stdCols, which never equals a column index, so
                        ' they are never matched; the bld case deliberately does nothing.
                        Select Case i
                            Case stdCols.comp 'Col 0
                                ToolStripButtonView.Enabled = True
                            Case stdCols.bld 'Col 1
                            Case stdCols.link
                                WebLink = strCell
                                ToolStripButtonLink.Enabled = True
                            Case stdCols.lclarch
                                OpenFileDialog1.FileName = strCell
                                OpenFileDialog1.Filter = "Data Archive Files (*.*)|*.*"
                                ' The initial folder is the text before the last backslash. For
                                ' example, "C:\Parts\sheet.pdf" gives j = 8 and "C:\Parts". A path
                                ' with no backslash (j = -1) or only a leading one (j = 0) falls
                                ' back to PgmDir.
                                j = strCell.LastIndexOf("\")
                                If j > 0 Then
                                    OpenFileDialog1.InitialDirectory = Mid(strCell, 1, j)
                                Else
                                    OpenFileDialog1.InitialDirectory = PgmDir
                                End If

                        End Select
                    End If
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid with an empty library whose columns are index, onLineLinkError, the PCBL
    ''' names and the user attribute names. The in and out paths are emptied and plain Save is
    ''' disabled, so the first save has to go through Save As.
    ''' </summary>
    Private Sub NewLib()

        Library.infile = Nothing
        PnlLeft.Width = 0
        Splitter1.Visible = False
        LstBxCat.Items.Clear()

        dsPLB = New DataSet
        dtPLB = New DataTable("Plb")
        dsPLB.Tables.Clear()
        dsPLB.Tables.Add(dtPLB)
        DataGridView1.Columns.Clear()

        'Add columns to table
        dtPLB.Columns.Add(strIndxHdr, Type.GetType("System.String"))
        If Not dtPLB.Columns.Contains("onLineLinkError") Then dtPLB.Columns.Add("onLineLinkError", Type.GetType("System.String"))

        Dim strCol As String
        Dim i As Integer
        ' The loop bound comes from UsrPref but the PCBL names are taken from DfltPref.
        For i = 0 To UBound(UsrPref.Glbl.PCBL)
            strCol = DfltPref.Glbl.PCBL(i).Name
            dtPLB.Columns.Add(strCol, Type.GetType("System.String"))
        Next i
        For i = 0 To UBound(UsrPref.Glbl.Attribs)
            strCol = UsrPref.Glbl.Attribs(i).Name
            dtPLB.Columns.Add(strCol, Type.GetType("System.String"))
        Next i

        DataGridView1.ColumnHeadersVisible = True
        DataGridView1.RowHeadersVisible = True
        dtPLB.AcceptChanges()
        DataGridView1.AutoGenerateColumns = False

        CheckOnLineLinksToolStripMenuItem.Enabled = False
        CheckOnLineLinksToolStripMenuItem1.Enabled = False

        stdCols.comp = -1
        stdCols.bld = -1
        stdCols.lp = -1
        stdCols.desc = -1
        stdCols.link = -1
        stdCols.lclarch = -1

        dvstart = 0                     'starting location of array in datagrid
        For i = 0 To dtPLB.Columns.Count - 1
            strCol = dtPLB.Columns(i).ColumnName
            ' No grid column is made for the column named like DfltPref.Glbl.Attribs(0), so it
            ' exists only in the table and is neither shown nor written by SaveLib, which walks
            ' grid columns.
            If strCol <> DfltPref.Glbl.Attribs(0).Name Then
                Dim c As New DataGridViewTextBoxColumn
                c.DataPropertyName = strCol
                c.Name = strCol
                c.HeaderText = strCol
                c.SortMode = DataGridViewColumnSortMode.Programmatic
                DataGridView1.Columns.Add(c)

                Select Case strCol.ToLower
                    Case strIndxHdr.ToLower
                        c.Visible = False
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(0).Name.ToLower
                        ' c.Index is valid only after the Add; it is a grid index, which runs one
                        ' behind the table index once the skipped column has been passed.
                        stdCols.comp = c.Index
                        c.Visible = DfltPref.Glbl.PCBL(0).include
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(1).Name.ToLower
                        stdCols.bld = c.Index
                        c.Visible = DfltPref.Glbl.PCBL(1).include
                        dvstart += 1
                    Case DfltPref.Glbl.PCBL(2).Name.ToLower
                        stdCols.lp = c.Index
                    Case DfltPref.Glbl.Attribs(0).Name.ToLower
                        stdCols.desc = c.Index
                    Case DfltPref.Glbl.Attribs(7).Name.ToLower
                        stdCols.link = c.Index
                        CheckOnLineLinksToolStripMenuItem.Enabled = True
                        CheckOnLineLinksToolStripMenuItem1.Enabled = True
                    Case DfltPref.Glbl.Attribs(8).Name.ToLower
                        stdCols.lclarch = c.Index
                    Case "onLineLinkError".ToLower
                        c.Visible = False
                        dvstart += 1
                End Select
            End If
        Next i

        DataGridView1.DataSource = dsPLB.Tables("Plb")
        iLastSort = -1
        LblNoParts.Text = dtPLB.Rows.Count.ToString
        PnlNoParts.Visible = True
        Call InitFindRepl()

        ToolStripDropDownButtonSave.Enabled = True
        ToolStripButtonShowCat.Enabled = True
        ToolStripButtonShowAll.Enabled = True
        ToolStripMISave.Enabled = False

        'Initialize file variables
        Library.infile = ""
        Library.outfile = ""

        RowIndx.Last = -1
        RowIndx.Cur = -1

        ' The new library is marked as changed so it counts as unsaved.
        DataChanged = True
    End Sub

    'Save As Library
    '---------------
    Private Function SaveLibAs() As Boolean

        ' The dialog opens in the library's folder with its current name; Library.outfile changes
        ' only when the user confirms, and the saved path is then added to the file list.
        SaveFileDialog1.Filter = "LP Library File (*." & plbFileExt & ")|*." & plbFileExt & "|All Files|*.*"
        SaveFileDialog1.InitialDirectory = Library.dir
        SaveFileDialog1.FileName = Library.name

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Library.outfile = SaveFileDialog1.FileName
            Call SaveLib()
            AddLibFile(Library.outfile)
        End If

    End Function

    'Save Library to file
    '--------------------
    Private Function SaveLib() As Boolean

        Dim f As Integer
        Dim col1 As Integer
        Dim iColDisplayOrder As Integer
        Dim irow As Integer
        Dim str As String
        Dim bakfile As String           'backup filename (previously saved file)
        Dim iBegChar As Integer
        Dim iCharCnt As Integer
        Dim iPckChar As Integer

        ' True is set only after every row has been written and the file has been closed.
        SaveLib = False 'assume failure
        ' An extension is added only when there is no '.' anywhere in the path, so a dot in a
        ' folder name, as in "C:\v1.2\lib", leaves the name unchanged.
        iBegChar = Library.outfile.LastIndexOf(".")
        If iBegChar < 0 Then            'append extension if none exists
            Library.outfile += "." & plbFileExt
        End If

        On Error GoTo ErrorHandler

        'Rename existing library file to .bak
        If IO.File.Exists(Library.outfile) Then
            ' The backup name replaces everything from the last '.', so "C:\Libs\parts.plb"
            ' becomes "C:\Libs\parts.bak". An old backup is deleted first so the rename has a free
            ' target. A failure here shows a message and nothing is written.
            bakfile = Library.outfile
            iBegChar = bakfile.LastIndexOf(".")
            iCharCnt = bakfile.Length - iBegChar
            bakfile = bakfile.Remove(iBegChar, iCharCnt)
            bakfile = bakfile & ".bak"
            If IO.File.Exists(bakfile) Then Kill(bakfile)
            If IO.File.Exists(Library.outfile) Then Rename(Library.outfile, bakfile)
        End If

        GoTo newfile
ErrorHandler:        
        MsgBox(String.Format(My.Resources.UnableToCreateBackupFile0TrySavingByAnotherFileName, Environment.NewLine), MsgBoxStyle.Exclamation, FormHdrText)
        GoTo subExit

newfile:
        On Error GoTo WriteErrorHandler
        Cursor = Cursors.WaitCursor
        'Open new library file and store data
        f = FreeFile()
        ' From here on the saved file is the loaded one, so the next save backs it up. The name
        ' and folder are split at the last backslash or slash, so the path must contain one. Otherwise
        ' Substring throws and the write error is shown.
        Library.infile = Library.outfile
        iBegChar = Library.infile.LastIndexOfAny("\/".ToCharArray)
        Library.name = Library.infile.Substring(iBegChar + 1)
        Library.dir = Library.infile.Substring(0, iBegChar)
        FileOpen(f, Library.outfile, OpenMode.Output, OpenAccess.Write)
        PrintLine(f, plbFileHdr)

        'Set titles for Comp/Value. Bld, LP#, (optional col 1)
        str = ""
        ' Columns are written in on-screen order: for each display position from ColumnsToIgnore
        ' upward, the inner loop finds the column holding that position. A column is written if
        ' its index is below dvstart, even when hidden, or if it is visible; hidden user columns
        ' are dropped.
        For iColDisplayOrder = ColumnsToIgnore To DataGridView1.Columns.Count - 1
            For col1 = 1 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(col1).DisplayIndex = iColDisplayOrder Then
                    If col1 < dvstart Or DataGridView1.Columns(col1).Visible Then
                        If str <> "" Then str = str & Chr(9)
                        str = str & DataGridView1.Columns(col1).HeaderText
                    End If
                    Exit For
                End If
            Next col1
        Next iColDisplayOrder
        PrintLine(f, str)

        For irow = 0 To DataGridView1.Rows.Count - 1
            str = ""
            For iColDisplayOrder = ColumnsToIgnore To DataGridView1.Columns.Count - 1
                For iPckChar = ColumnsToIgnore To DataGridView1.Columns.Count - 1                'Must search rather than use format ColumnsToIgnore To DataGridView1.Columns.Count - 1 To ColumnsToIgnore
                    If DataGridView1.Columns(iPckChar).DisplayIndex = iColDisplayOrder Then
                        If iPckChar < dvstart Or DataGridView1.Columns(iPckChar).Visible Then
                            ' A tab goes before each written field except the one at display
                            ' position ColumnsToIgnore.
                            If iColDisplayOrder > ColumnsToIgnore Then str = str & Chr(9)  'if not last equal col, add tab
                            ' A cell whose Value is Nothing throws here and ends in the write
                            ' handler with a partly written file.
                            str = str & DataGridView1.Rows(irow).Cells(iPckChar).Value.ToString
                        End If
                        Exit For
                    End If
                Next iPckChar
            Next iColDisplayOrder
            PrintLine(f, str)
        Next irow

        FileClose(f)
        DataChanged = False
        ' A new path is inserted ahead of the last combo entry and selected, e.g. with three
        ' entries it lands at index 2. Loading is raised around this, as LoadLib does while it
        ' fills the grid.
        If Not CboBxLibFiles.Items.Contains(Library.outfile) Then
            Loading = True
            col1 = CboBxLibFiles.Items.Count - 1
            CboBxLibFiles.Items.Insert(col1, Library.outfile)
            CboBxLibFiles.SelectedIndex = col1
            Loading = False
        End If
        SaveLib = True
        ToolStripMISave.Enabled = True
        GoTo subExit
WriteErrorHandler:        
        ' The save returns False, but Library.infile, name and dir already point at the new path.
        FileClose(f)
        MsgBox(String.Format(My.Resources.UnableToCreateLibraryFile0TrySavingByAnotherFileName, Environment.NewLine), MsgBoxStyle.Exclamation, FormHdrText)
        
subExit:
        Cursor = Cursors.Default
        
    End Function

    ''' <summary>
    ''' Copies row irow into ViewData using the stdCols positions and sets the view buttons to
    ''' match. Any exception, such as indexing cell -1 when there is no LP column, clears PCBL.comp
    ''' and returns False.
    ''' </summary>
    Private Function ReadDGVRow(ByVal irow As Integer) As Boolean

        Dim i, j, lastattr As Integer
        Dim strcnv() As String

        Try
            If stdCols.comp < 0 Then
                ViewData.plbComp = ""
                ViewData.calctype = ""
            Else
                ViewData.plbComp = DataGridView1.Rows(irow).Cells(stdCols.comp).Value.ToString
                ' calctype is the text before the first ';', e.g. "RES;0402" gives "RES".
                strcnv = ViewData.plbComp.Split(";")
                ViewData.calctype = strcnv(0)
            End If

            If stdCols.bld < 0 Then
                ViewData.plbBld = ""
            Else
                ViewData.plbBld = DataGridView1.Rows(irow).Cells(stdCols.bld).Value.ToString
            End If

            If stdCols.link < 0 Then
                ViewData.plbLink = ""
            Else
                ViewData.plbLink = DataGridView1.Rows(irow).Cells(stdCols.link).Value.ToString
            End If

            If stdCols.lclarch < 0 Then
                ViewData.plbarch = ""
            Else
                ViewData.plbarch = DataGridView1.Rows(irow).Cells(stdCols.lclarch).Value.ToString
            End If

            If ViewData.plbComp = "" Then
                ToolStripButtonView.Enabled = False
                CntxtMIViewOnScreen.Enabled = False
            Else
                ToolStripButtonView.Enabled = True
                CntxtMIViewOnScreen.Enabled = True
            End If

            Form1.dataLink = ViewData.plbLink
            Form1.archLink = ViewData.plbarch
            ' The LP column is read without the absent-column check used above.
            ViewData.plbLand = DataGridView1.Rows(irow).Cells(stdCols.lp).Value.ToString

            ' Transfer each datagrid column into ViewData structure
            ' This is a one row data entry for a part.
            ' Column indexes are defined in previously defined stdCols structures.
            '
            ' First, get array of attributes.
            lastattr = -1 'first row in array of attributes
            ' Attribs is reset to one element and then regrown. Every column from ColumnsToIgnore
            ' on that is not comp, bld or LP becomes one entry, in grid index order and named by
            ' its header text.
            ReDim ViewData.Attribs(0)

            For i = ColumnsToIgnore To DataGridView1.Columns.Count - 1
                If i <> stdCols.comp And i <> stdCols.bld And i <> stdCols.lp Then

                    lastattr += 1
                    ReDim Preserve ViewData.Attribs(lastattr)
                    ViewData.Attribs(lastattr).Name = DataGridView1.Columns(i).HeaderText
                    ViewData.Attribs(lastattr).Value = DataGridView1.Rows(irow).Cells(i).Value.ToString
                    ViewData.Attribs(lastattr).include = False

                    ' The description match ignores case, but the include flag comes from an
                    ' exact, case-sensitive name match in UsrPref; a column with no match stays
                    ' excluded.
                    If ViewData.Attribs(lastattr).Name.ToLower = DfltPref.Glbl.Attribs(0).Name.ToLower Then 'Set ThisDoc.plb.desc to "desc" attribute so can be used to get PCBAssyGrp
                        ThisDoc.plb.desc = ViewData.Attribs(lastattr).Value
                    End If
                    For j = 0 To UBound(UsrPref.Glbl.Attribs)
                        If ViewData.Attribs(lastattr).Name = UsrPref.Glbl.Attribs(j).Name Then
                            ViewData.Attribs(lastattr).include = UsrPref.Glbl.Attribs(j).include
                            Exit For
                        End If
                    Next j
                End If
            Next i
            Return True
        Catch ex As Exception
            PCBL.comp = ""
            Return False
        End Try


    End Function

    Private Sub MsgFindReplace()
        Dim str As String

        ' The count is placed directly in front of the resource text with nothing in between.
        str = LookCell.icount.ToString & (My.Resources.ReplacementsWereMade)
        MsgBox(str, MsgBoxStyle.Information, strFindRepl)
    End Sub

    Private Sub MsgFindComplete()
        MsgBox(My.Resources.FindHasReachedTheStartingPointOfTheSearch, MsgBoxStyle.Information, strFindRepl)

    End Sub
    Private Sub MsgFindNotFound()
        MsgBox(My.Resources.TheFollowingSpecifiedTextWasNotFound & vbNewLine & FindRepl.strFind, MsgBoxStyle.Information, strFindRepl)
    End Sub
    Private Sub CantRenameCol()
        MsgBox(My.Resources.ThisColumnCanNotBeRenamed, MsgBoxStyle.Information, My.Resources.RenameColumn)
    End Sub

    Private Sub ColNameExists()
        MsgBox(My.Resources.ColumnNameAlreadyExists, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.RenameColumn)
    End Sub


    Private Sub DataGrid1_Mousedown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim hiTestInfo As System.Windows.Forms.DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        ' RowIndex is -1 when the click is not on a row; CheckOptions compares this value with the
        ' last row it evaluated.
        RowIndx.Cur = hiTestInfo.RowIndex               'stores the row clicked
        intCtlKey = 0                                   ' a click starts no Ctrl combination
        Select Case hiTestInfo.Type
            ' On a header click the current cell is cleared. The clicked column's display
            ' position, its header text and the display positions of all columns are saved in
            ' tmpUndo, so a later rename or drag reorder can be undone.
            Case DataGridViewHitTestType.ColumnHeader
                DataGridView1.CurrentCell = Nothing     'prevent editing column header
                tmpUndo.Col.ioldIndex = DataGridView1.Columns(hiTestInfo.ColumnIndex).DisplayIndex
                tmpUndo.Col.oldValue = DataGridView1.Columns(hiTestInfo.ColumnIndex).HeaderText
                ReDim tmpUndo.Col.oldOrder(DataGridView1.Columns.Count - 1)
                For i As Integer = 0 To DataGridView1.Columns.Count - 1
                    tmpUndo.Col.oldOrder(i) = DataGridView1.Columns(i).DisplayIndex
                Next i

                DataGridView1.ClearSelection()
            Case DataGridViewHitTestType.Cell
            Case DataGridViewHitTestType.None
            Case DataGridViewHitTestType.RowHeader
            Case DataGridViewHitTestType.TopLeftHeader

        End Select


    End Sub

    ''' <summary>
    ''' Double-clicking a row header runs the first enabled action: view, then local archive, then
    ''' online link.
    ''' </summary>
    Private Sub DataGridView1_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseDoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Return
        If ToolStripButtonView.Enabled Then
            ToolStripButtonView.PerformClick()
        ElseIf ToolStripButtonArch.Enabled Then
            ToolStripButtonArch.PerformClick()
        ElseIf ToolStripButtonLink.Enabled Then
            ToolStripButtonLink.PerformClick()
        End If
    End Sub


    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        ' The same action order as a row-header double-click applies, but nothing happens while
        ' Mode is set.
        If Mode Then Return     'returned from package data form
        If DataGridView1.SelectedCells.Count = 0 Then Return
        If ToolStripButtonView.Enabled Then
            ToolStripButtonView.PerformClick()
        ElseIf ToolStripButtonArch.Enabled Then
            ToolStripButtonArch.PerformClick()
        ElseIf ToolStripButtonLink.Enabled Then
            ToolStripButtonLink.PerformClick()
        End If
    End Sub

End Class
