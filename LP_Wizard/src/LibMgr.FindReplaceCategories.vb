' Handles the library grid on the manager form: it keeps the toolbar and context-menu items in
' step with the selection, turns a Ctrl+C or Ctrl+V key sequence into Copy or Paste, runs find,
' replace and list-all from the find dialog, filters rows by category and copies selected rows
' into a table. SelectionChanged, FindChanged and SearchRepl share LookCell as the search cursor,
' so the next search starts from the selected cell or continues after the last match. The Finding
' flag is set around every SearchRepl call so that SearchRepl's own CurrentCell moves do not reset
' that cursor. ListAll, SearchRepl and ListByCategory sort on column 0 and, in most scopes, call
' ResetLib to reload the full table before hiding rows with HideRow.
Imports System.Data.OleDb, System.IO, LPCore, LPWControlLibrary, LP_Wizard.Utilities, LP_Wizard.License

Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

#Region "Edit DataGrid"
#End Region


    ''' <summary>
    ''' While the edit text box is shown, focus goes back to it and the grid keeps no current cell,
    ''' so the edit is not left. Otherwise the selected cell becomes the starting point of the next
    ''' search, and the menu items are set from the row's data.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        'Before change selection save values into Globals.ViewData
        If Loading Then Exit Sub 'may be readding rows back into dataview
        If editTextBox IsNot Nothing Then
            If editTextBox.Visible Then
                DataGridView1.CurrentCell = Nothing
                editTextBox.Select()
            End If
        Else
            CheckOptions()
            ' SearchRepl sets CurrentCell itself while Finding is True, so leaving here keeps
            ' LookCell as SearchRepl advanced it instead of moving it back to the selected cell.
            If Finding Then Exit Sub
            'add reading of current row but does not change grid or undo list
            Try
                ' With nothing selected, the next search starts at the first data column (dvstart)
                ' of row 0.
                If DataGridView1.SelectedCells.Count = 0 Then
                    LookCell.X = dvstart
                    LookCell.Y = 0
                ElseIf DataGridView1.SelectedCells.Count > 0 Then
                    ' Takes the first non-null cell of the selection as the search start.
                    Dim objSC As DataGridViewCell = (From cell In DataGridView1.SelectedCells.Cast(Of DataGridViewCell)() _
                                  Where Not cell Is Nothing)(0)
                    LookCell.X = objSC.ColumnIndex
                    LookCell.Y = objSC.RowIndex
                End If
            Catch ex As Exception
                ReportExceptionCatched(ex)
            End Try
            ' Clearing the step and match counters makes SearchRepl begin a full new pass from
            ' this cell.
            LookCell.idx = 0
            LookCell.icount = 0
        End If
        ' All view items are disabled first. Only the single-row branch below turns the link and
        ' archive items back on; the View button and the on-screen item stay disabled here.
        ToolStripButtonView.Enabled = False
        ToolStripButtonLink.Enabled = False
        ToolStripButtonArch.Enabled = False
        CntxtMIViewOnScreen.Enabled = False
        CntxtMIViewOnLine.Enabled = False
        CntxtMIViewLocalArch.Enabled = False
        ' With more than one row selected, the link and archive items stay disabled.
        If DataGridView1.SelectedRows.Count > 1 Then
        Else
            ' ReadDGVRow fills Globals.ViewData from the row; an empty plbLink or plbarch disables
            ' the matching toolbar button and menu item.
            ReadDGVRow(LookCell.Y)
            If Globals.ViewData.plbLink = "" Then
                ToolStripButtonLink.Enabled = False
                CntxtMIViewOnLine.Enabled = False
            Else
                ToolStripButtonLink.Enabled = True
                CntxtMIViewOnLine.Enabled = True
            End If
            If Globals.ViewData.plbarch = "" Then
                ToolStripButtonArch.Enabled = False
                CntxtMIViewLocalArch.Enabled = False
            Else
                ToolStripButtonArch.Enabled = True
                CntxtMIViewLocalArch.Enabled = True
            End If
        End If

        ' The tools menu is enabled only while at least one whole row is selected, and only when
        ' Lic.Wzrd.En is set.
        If Lic.Wzrd.En Then
            If DataGridView1.SelectedRows.Count > 0 Then
                ToolStripDropDownButtonTool.Enabled = True
                ToolStripMIWzrd.Enabled = True
                CntxtMITools.Enabled = True
                CntxtMIToolsWizard.Enabled = True
            Else
                ToolStripDropDownButtonTool.Enabled = False
                CntxtMITools.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each key press adds its key code as a character to strKey. A held key repeats KeyDown, so a
    ''' character equal to the one before it is dropped. Example: Ctrl repeats as 17, 17, which
    ''' trims to one Chr(17), and C then gives Chr(17)+"C".
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        'on grid
        strKey += Chr(e.KeyCode) ' the key alone: under Mono KeyValue also carries the modifiers held
        Dim intCh As Integer = strKey.Length
        If intCh > 1 Then
            intCh -= 1
            If strKey.Substring(intCh - 1, 1) = strKey.Substring(intCh, 1) Then
                strKey = strKey.Remove(intCh, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the exact sequence of Ctrl followed by C or V triggers an action. strKey is cleared on
    ''' every key release, so each combination is read from a fresh start.
    ''' </summary>
    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp
        ' allow ctl key combination
        If strKey = Chr(17) + "C" Then
            Copy()
        ElseIf strKey = Chr(17) + "V" Then
            Paste()
        End If
        strKey = ""
        ' intCtlKey is cleared only when the released key is that same key.
        If e.KeyCode = intCtlKey Then intCtlKey = 0
    End Sub

#Region "Find and Replace"
    ''' <summary>
    ''' Builds the scope list for the find dialog: the whole library, the current list, then the
    ''' header of each visible column. SearchRepl and ListAll compare FindRepl.strLook against these
    ''' same strings to choose what they search.
    ''' </summary>
    Private Sub InitFindRepl()
        'on grid
        FindRepl.arrLook = New ArrayList
        FindRepl.arrLook.Add(strCurLib)
        FindRepl.arrLook.Add(strCurList)
        For y As Integer = 0 To Me.DataGridView1.Columns.Count - 1
            If Me.DataGridView1.Columns(y).Visible Then
                FindRepl.arrLook.Add(Me.DataGridView1.Columns(y).HeaderText)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finding stays True for the whole search, so the SelectionChanged events raised by SearchRepl
    ''' do not reset LookCell.
    ''' </summary>
    Private Sub FindNext() Handles FindDLG.FindNext
        'on grid
        Finding = True
        SearchRepl()
        Finding = False
    End Sub
    Private Sub ListAll() Handles FindDLG.ListAll
        'on grid
        Me.Cursor = Cursors.WaitCursor
        DataGridView1.CurrentCell = Nothing
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' List scope only tests rows that are already visible, so it narrows the current filter.
        ' Matching cells turn cyan, other cells get the window color, and rows without any match
        ' are hidden.
        If FindRepl.strLook = strCurList Then 'filter the grid
            Dim new_row_vis As Boolean
            For y As Integer = 0 To DataGridView1.Rows.Count - 1
                new_row_vis = False
                If DataGridView1.Rows(y).Visible Then
                    For x As Integer = dvstart To Me.DataGridView1.Columns.Count - 1
                        If CheckMatch(DataGridView1(x, y).Value.ToString) Then
                            new_row_vis = True
                            DataGridView1.Rows(y).Visible = True
                            DataGridView1(x, y).Style.BackColor = Color.Cyan
                        Else
                            DataGridView1(x, y).Style.BackColor = SystemColors.Window
                        End If
                    Next
                    If Not new_row_vis Then HideRow(y)
                End If
            Next
        Else 'show all mached cells 
            ' Other scopes reload the full table, hide every row, and show a row again if a cell
            ' in scope matches. Library scope tests all data columns; a column scope tests only
            ' the column whose header equals strLook.
            ResetLib()
            For y As Integer = 0 To DataGridView1.Rows.Count - 1
                HideRow(y)
                For x As Integer = dvstart To Me.DataGridView1.Columns.Count - 1
                    If FindRepl.strLook = strCurLib Or FindRepl.strLook = Me.DataGridView1.Columns(x).HeaderText Then
                        If CheckMatch(DataGridView1(x, y).Value.ToString) Then
                            DataGridView1.Rows(y).Visible = True
                            DataGridView1(x, y).Style.BackColor = Color.Cyan
                        Else
                            DataGridView1(x, y).Style.BackColor = SystemColors.Window
                        End If
                    End If
                Next
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Replaces text only in the current cell, and only if it matches. If no cell is current, row 0
    ''' at the first data column is used. An undo entry is then added, and SearchRepl moves on to
    ''' the next match.
    ''' </summary>
    Private Sub Replace() Handles FindDLG.Replace
        'on grid
        If FindRepl.strFind = FindRepl.strRepl Then Exit Sub
        Finding = True
        If DataGridView1.CurrentCell Is Nothing Then
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(dvstart)
        End If
        Dim str As String = DataGridView1.CurrentCell.Value.ToString
        If CheckMatch(str) Then
            Dim r As New System.Text.RegularExpressions.Regex(FindRepl.GetDecoratedFindString, FindRepl.MatchCase)
            BeginEdit(DataGridView1.CurrentCell.ColumnIndex, 0)
            DataGridView1.CurrentCell.Value = r.Replace(str, FindRepl.strRepl)
            EndEdit(0)
            AddUndo()
        End If
        SearchRepl()
        Finding = False
    End Sub
    ''' <summary>
    ''' ReplaceAll only runs one SearchRepl pass; SearchRepl does the replacing because
    ''' FindRepl.ReplAll is set.
    ''' </summary>
    Private Sub ReplaceAll() Handles FindDLG.ReplaceAll
        'on grid
        If FindRepl.strFind = FindRepl.strRepl Then Exit Sub
        Finding = True
        SearchRepl()
        Finding = False
    End Sub
    ''' <summary>
    ''' New find criteria must be counted over a full fresh pass, so the step and match counters go
    ''' back to zero.
    ''' </summary>
    Private Sub FindChanged() Handles FindDLG.Change
        'on grid need to complete another search if find whole table
        LookCell.idx = 0
        LookCell.icount = 0
    End Sub
    Private Sub dataGridView1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
    End Sub
    ''' <summary>
    ''' Moves cell by cell from LookCell: along the columns, then to the next row, and from the last
    ''' row back to row 0. In find mode it stops at the first match and leaves LookCell on the cell
    ''' after it, so FindNext goes on from there. In replace-all mode it replaces every match until
    ''' the step count passes LookCell.max.
    ''' </summary>
    Private Sub SearchRepl()
        'on grid
        If FindRepl.strFind = "" Then Exit Sub
        ToolStripButtonView.Enabled = False
        ToolStripButtonLink.Enabled = False
        ToolStripButtonArch.Enabled = False
        ToolStripDropDownButtonTool.Enabled = False
        CntxtMITools.Enabled = False
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Library and list scopes step through all data columns. Library scope first reloads the
        ' full table; list scope keeps the current filter, and the hidden rows are skipped below.
        If FindRepl.strLook = strCurLib Or FindRepl.strLook = strCurList Then
            If FindRepl.strLook = strCurLib Then ResetLib()
            ' Example: 10 columns with dvstart 2 and 6 rows give max (10-2)*(6-1)=40. Steps with
            ' idx 0 to 40 are tested, and the step with idx 41 ends the pass.
            LookCell.max = (DataGridView1.Columns.Count - dvstart) * (DataGridView1.Rows.Count - 1)
        Else
            ' A column scope walks one column: X is fixed to the column whose header equals
            ' strLook, only Y advances, and the pass lasts Rows.Count-1 steps.
            ResetLib()
            LookCell.max = DataGridView1.Rows.Count - 1
            For x As Integer = dvstart To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(x).HeaderText = FindRepl.strLook Then
                    LookCell.X = x
                    Exit For
                End If
            Next
        End If
        Dim tmpLoc As sploc
        Dim valstr As String
        Dim r As System.Text.RegularExpressions.Regex
        ' The row count can shrink after the cell was chosen, so an out-of-range row restarts at
        ' row 0.
        If LookCell.Y > DataGridView1.Rows.Count - 1 Then LookCell.Y = 0 ' rows deleted since the cell was chosen
        While True
            ' tmpLoc holds the cell tested in this step. LookCell moves on before the test, so
            ' after a match and Exit While it already points at the next cell.
            tmpLoc.X = LookCell.X : tmpLoc.Y = LookCell.Y : tmpLoc.idx = LookCell.idx
            LookCell.idx += 1
            If FindRepl.strLook = strCurLib Then
                LookCell.X += 1
                If LookCell.X > DataGridView1.Columns.Count - 1 Then
                    LookCell.X = dvstart
                    LookCell.Y += 1
                    If LookCell.Y > DataGridView1.Rows.Count - 1 Then LookCell.Y = 0
                End If
            ElseIf FindRepl.strLook = strCurList Then
                LookCell.X += 1
                If LookCell.X > DataGridView1.Columns.Count - 1 Then
                    LookCell.X = dvstart
                    LookCell.Y += 1
                    If LookCell.Y > DataGridView1.Rows.Count - 1 Then LookCell.Y = 0
                End If
            Else
                LookCell.Y += 1
                If LookCell.Y > DataGridView1.Rows.Count - 1 Then LookCell.Y = 0
            End If
            ' At the end of a pass, the message depends on the match count and the mode; a
            ' replace-all pass records one undo entry for all its edits. Both counters are reset
            ' so the next search starts a fresh pass.
            If tmpLoc.idx > LookCell.max Then
                LookCell.idx = 0
                If LookCell.icount > 0 Then
                    If FindRepl.ReplAll Then
                        AddUndo()
                        MsgFindReplace()
                    Else
                        MsgFindComplete()
                    End If
                Else
                    MsgFindNotFound()
                End If
                LookCell.icount = 0
                Exit While
            End If
            ' Hidden rows are not tested, but they still use up steps of the pass.
            If DataGridView1.Rows(tmpLoc.Y).Visible Then
                valstr = DataGridView1.Rows(tmpLoc.Y).Cells(tmpLoc.X).Value.ToString
                If CheckMatch(valstr) Then
                    LookCell.icount += 1
                    ' Each matched cell becomes current and is edited in place. BeginEdit and
                    ' EndEdit get the match number minus one, so the first match passes 0.
                    If FindRepl.ReplAll Then
                        r = New System.Text.RegularExpressions.Regex(FindRepl.GetDecoratedFindString(), FindRepl.MatchCase)
                        DataGridView1.CurrentCell = DataGridView1.Rows(tmpLoc.Y).Cells(tmpLoc.X)
                        BeginEdit(DataGridView1.CurrentCell.ColumnIndex, LookCell.icount - 1)
                        DataGridView1.CurrentCell.Value = r.Replace(valstr, FindRepl.strRepl)
                        EndEdit(LookCell.icount - 1)
                    Else
                        ' Find mode selects the match, loads its row into Globals.ViewData and
                        ' sets the link and archive items the same way SelectionChanged does, then
                        ' stops the walk.
                        DataGridView1.CurrentCell = DataGridView1.Rows(tmpLoc.Y).Cells(tmpLoc.X)
                        DataGridView1.CurrentCell.Selected = True
                        ReadDGVRow(tmpLoc.Y)
                        If Globals.ViewData.plbLink = "" Then
                            ToolStripButtonLink.Enabled = False
                            CntxtMIViewOnLine.Enabled = False
                        Else
                            ToolStripButtonLink.Enabled = True
                            CntxtMIViewOnLine.Enabled = True
                        End If
                        If Globals.ViewData.plbarch = "" Then
                            ToolStripButtonArch.Enabled = False
                            CntxtMIViewLocalArch.Enabled = False
                        Else
                            ToolStripButtonArch.Enabled = True
                            CntxtMIViewLocalArch.Enabled = True
                        End If
                        PCBL.comp = Globals.ViewData.plbComp
                        PCBL.bld = Globals.ViewData.plbBld
                        Exit While
                    End If
                End If
            End If
        End While
    End Sub
    ''' <summary>
    ''' Drops the grid's current rows and rebinds to the Plb table of dsPLB, so the rows are rebuilt
    ''' from the table and hidden rows show again. If dsPLB is Nothing, the grid stays empty. Data
    ''' columns are then made not sortable.
    ''' </summary>
    Private Sub ResetLib()
        'Return to full list only library selected (not anything else than list in grid)
        Try
            'ignore changes and clear grid and repopulate
            DataGridView1.DataSource = Nothing
            DataGridView1.Rows.Clear()
            If dsPLB IsNot Nothing Then 'dsPLB set to nothing when there is a 'validate' or there is not valid library 
                DataGridView1.DataSource = dsPLB.Tables("Plb")
            End If
            DataGridView1.CurrentCell = Nothing
            For x As Integer = dvstart To Me.DataGridView1.Columns.Count - 1
                DataGridView1.Columns(x).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hides grid row y. Mono's grid will not hide the row at the currency manager's position even
    ''' with no current cell, as .NET does, so the position first moves on to the next row (from the
    ''' last row to row 0). Where Mono keeps the position, as when no other row is left shown, the
    ''' row stays shown.
    ''' </summary>
    Private Sub HideRow(ByVal y As Integer)
        Dim cm As BindingManagerBase = DataGridView1.BindingContext(DataGridView1.DataSource)
        ' Example: with 5 rows, hiding row 4 while it holds the position moves the position to row
        ' 0.
        If cm.Position = y Then cm.Position = (y + 1) Mod DataGridView1.Rows.Count
        If cm.Position <> y Then DataGridView1.Rows(y).Visible = False
    End Sub
    ''' <summary>
    ''' Returns True when the decorated find pattern matches anywhere in the text, using
    ''' FindRepl.MatchCase as the regex options. The regex is rebuilt on every call, and a pattern
    ''' the Regex class rejects throws here without being caught.
    ''' </summary>
    Private Function CheckMatch(ByVal stringToSearchIn As String) As Boolean
        'on grid
        Dim r As New System.Text.RegularExpressions.Regex(FindRepl.GetDecoratedFindString(), FindRepl.MatchCase)
        Dim m As System.Text.RegularExpressions.MatchCollection = r.Matches(stringToSearchIn)
        Return (m.Count > 0)
    End Function
#End Region

#Region "Categories"
    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Keeps the category panel width after the splitter moves.
        CatWidth = PnlLeft.Width
    End Sub
    Private Sub ListBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstBxCat.DoubleClick
        ListByCategory()
    End Sub
    Private Sub ListBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstBxCat.KeyDown
        If e.KeyCode = Keys.Enter Then
            ListByCategory()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCatGo.Click
        ListByCategory()
    End Sub
    Private Sub ButtonCloseSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseSearch.Click
        ' Closing the category panel shrinks it to zero width and hides the splitter, rather than
        ' removing it.
        PnlLeft.Width = 0
        Splitter1.Visible = False
    End Sub
    ''' <summary>
    ''' Needs a description column (stdCols.desc of -1 means there is none) and a selected category.
    ''' It reloads the full table, hides every row, and shows a row again only if its description
    ''' contains the category text. The containment test is case-sensitive.
    ''' </summary>
    Private Sub ListByCategory()
        'on grid
        If stdCols.desc = -1 Then Exit Sub
        If LstBxCat.SelectedItem Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        DataGridView1.CurrentCell = Nothing
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Dim sel As String = LstBxCat.SelectedItem.ToString
        ' An empty category filters nothing, but the grid has already been sorted and its current
        ' cell cleared.
        If sel = "" Then
        Else
            Dim str As String
            ResetLib()
            For y As Integer = 0 To DataGridView1.Rows.Count - 1
                HideRow(y)
                str = DataGridView1(stdCols.desc, y).Value.ToString
                If str.IndexOf(sel) >= 0 Then DataGridView1.Rows(y).Visible = True
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

    Private Sub CntxtMIViewOnScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIViewOnScreen.Click
        'on grid
        ToolStripButtonView.PerformClick()
    End Sub
    Private Sub CntxtMIViewOnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIViewOnLine.Click
        'on grid
        ToolStripButtonLink.PerformClick()
    End Sub
    Private Sub CntxtMIViewLocalArch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIViewLocalArch.Click
        'on grid
        ToolStripButtonArch.PerformClick()
    End Sub
    Private Sub CntxtMITools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMITools.Click
        'on grid
        If Lic.MltiPart.En Or (DataGridView1.SelectedRows.Count < 2) Then
            CntxtMIToolsWizard.Enabled = True
        Else
            CntxtMIToolsWizard.Enabled = False
        End If
    End Sub
    Private Sub VerifyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIToolsVerify.Click
        'on grid
        ToolStripMIVerify.PerformClick()
    End Sub
    Private Sub WizardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIToolsWizard.Click
        'on grid
        ToolStripMIWzrd.PerformClick()
    End Sub
    Private Sub CntxtMIToolsChkForDup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIToolsChkForDup.Click
        'on grid
        ToolStripMIChk4Dup.PerformClick()
    End Sub
    ''' <summary>
    ''' The menu does not open when no table is loaded or while a cell is being edited in the text
    ''' box.
    ''' </summary>
    Private Sub CntxtMIEdit_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CntxtMIEdit.Opening
        'on grid
        If dtPLB Is Nothing Then e.Cancel = True : Exit Sub
        If editTextBox IsNot Nothing Then
            If editTextBox.Visible Then
                e.Cancel = True : Exit Sub
            End If
        End If
        CntxtMIDeleteRow.Enabled = False
        CntxtMIDeleteCol.Enabled = False
        If DataGridView1.SelectedRows.Count > 0 Then CntxtMIDeleteRow.Enabled = True
        ' Delete column is offered only for exactly one selected cell outside the stdCols.lp
        ' column.
        If DataGridView1.SelectedCells.Count = 1 Then
            If DataGridView1.SelectedCells(0).ColumnIndex <> stdCols.lp Then
                CntxtMIDeleteCol.Enabled = True
            End If
        End If
        CntxtMIToolsVerify.Enabled = False
        CntxtMIToolsWizard.Enabled = False
        If Lic.Wzrd.En Then
            CntxtMIToolsVerify.Enabled = True
            CntxtMIToolsWizard.Enabled = True
        End If
    End Sub
    Private Sub ToolStripMenuItemAutoSizeCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAutoSizeCol.Click
        'on grid
        DataGridView1.AutoResizeColumns()
    End Sub
    Private Sub CntxtMICopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMICopy.Click
        'on grid
        Copy()
    End Sub
    ''' <summary>
    ''' With rows selected, it copies the visible ones into Dtcopy, a new table with every column as
    ''' String. Each row is made current so the binding manager gives its DataRow; the row's index
    ''' in the Plb table is collected, and the indices are sorted so rows are copied in table order,
    ''' not selection order. Without selected rows, the first selected cell's text goes to the
    ''' clipboard.
    ''' </summary>
    Private Sub Copy()
        'column and row selected need to use selected row only
        Dtcopy = Nothing
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim objbm As BindingManagerBase
            Dim dr As DataRow
            Dim dr1 As DataRow
            Dim idx As Integer
            Dim arrRow As New ArrayList
            Dim idxrs As New ArrayList
            Dim i As Integer
            Dim y As Integer
            Dim x As Integer
            objbm = Nothing
            For i = 0 To DataGridView1.SelectedRows.Count - 1
                arrRow.Add(DataGridView1.SelectedRows(i).Index)
            Next
            For i = 0 To DataGridView1.SelectedRows.Count - 1
                idx = arrRow(i)
                If DataGridView1.Rows(idx).Visible Then

                    DataGridView1.CurrentCell = DataGridView1.Rows(idx).Cells(dvstart)
                    objbm = DataGridView1.BindingContext(DataGridView1.DataSource, DataGridView1.DataMember)
                    dr1 = CType(objbm.Current, DataRowView).Row
                    idxrs.Add(dsPLB.Tables("plb").Rows.IndexOf(dr1))

                End If
            Next
            idxrs.Sort()
            ' tmpUndo.irow is sized to the number of copied rows; with none visible, ReDim with -1
            ' leaves it empty.
            ReDim tmpUndo.irow(idxrs.Count - 1)
            Dtcopy = New DataTable() 'create new table insert rows in here
            For i = 0 To dtPLB.Columns.Count - 1
                Dtcopy.Columns.Add(dtPLB.Columns(i).ColumnName, GetType(String))
            Next
            For myrow As Integer = 0 To idxrs.Count - 1
                y = idxrs(myrow)
                dr = Dtcopy.NewRow()
                For x = 0 To dtPLB.Columns.Count - 1
                    dr(Dtcopy.Columns(x).ColumnName) = dtPLB.Rows(y).Item(x)
                Next
                Dtcopy.Rows.Add(dr)
            Next
            ' Making each row current can change the selection, so the selection is rebuilt here;
            ' selected rows that are hidden end up deselected.
            For myrow As Integer = 0 To arrRow.Count - 1
                DataGridView1.Rows(arrRow(myrow)).Selected = DataGridView1.Rows(arrRow(myrow)).Visible
            Next
        ElseIf DataGridView1.SelectedCells.Count > 0 Then
            ' copy cell value to clipboard
            Clipboard.SetText(DataGridView1.SelectedCells(0).Value.ToString)
        End If
    End Sub
    ''' <summary>
    ''' Paste does the work, just as for the Ctrl+V key sequence.
    ''' </summary>
    Private Sub CntxtMIPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIPaste.Click
        'switch will not work with grid holding plb table
        Paste()
    End Sub

End Class
