' Handles the grid's context-menu commands for adding and deleting rows and columns of the part
' table dtPLB, along with the undo and redo buttons, the undo replay and pasting. Each edit fills
' tmpUndo, and for row additions also tmpRedo, with an action code and the data needed to reverse
' it, then calls AddUndo. Undo reads the entry at UndoPointer and reverses it by code: 1 added or
' overwritten rows, 2 deleted rows, 3 cell values, 4 a renamed header, 5 an added column, 6 a
' hidden column, 7 a column order, 8 a whole-table snapshot. Stored row positions are dtPLB.Rows
' indices, not grid indices, because the grid's view can be sorted. Paste either writes clipboard
' text into the selected cells or merges rows from Globals.dtCopy.
Option Strict Off
Option Explicit On
Partial Class LibMgr
    Inherits System.Windows.Forms.Form
#Region "Variable declarations"
#End Region

    ''' <summary>
    ''' Appends one blank row with a fresh index value and records it as an action-1 undo entry
    ''' whose undo row is left empty.
    ''' </summary>
    Private Sub CntxtMINewRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMINewRow.Click
        Dim iCol As Integer
        Dim dr As DataRow
        Dim rr As DataRow
        Dim irec As Integer
        Dim i As Integer

        ' Undo and redo tables are rebuilt for every call, so each entry holds only this one row.
        tmpUndo.action = 1
        tmpUndo.dt = New DataTable
        tmpRedo.dt = New DataTable

        dr = dtPLB.NewRow
        rr = tmpRedo.dt.NewRow
        ' Both history tables copy dtPLB's column names as String columns, and every field of the
        ' new row starts as an empty string.
        For iCol = 0 To dtPLB.Columns.Count - 1
            tmpRedo.dt.Columns.Add(dtPLB.Columns(iCol).ColumnName, GetType(String))
            tmpUndo.dt.Columns.Add(dtPLB.Columns(iCol).ColumnName, GetType(String))

            Dim tmp As String
            tmp = dtPLB.Columns(i).ColumnName
            dr(dtPLB.Columns(iCol).ColumnName) = ""
            rr(tmpRedo.dt.Columns(iCol).ColumnName) = ""
        Next
        ' The index sequence continues from column 0 of the last table row; with no rows,
        ' IncStr("") starts it.
        i = dtPLB.Rows.Count - 1
        If i < 0 Then 'start a new part number indx
            strIndx = IncStr("")
        Else
            strIndx = IncStr(dtPLB.Rows(i).Item(0).ToString)
        End If
        ' Only the column named strIndxHdr receives the new index; the other fields stay "".
        For iCol = 0 To dtPLB.Columns.Count - 1
            If tmpUndo.dt.Columns(iCol).ColumnName = strIndxHdr Then dr.Item(tmpUndo.dt.Columns(iCol).ColumnName) = strIndx
            If tmpUndo.dt.Columns(iCol).ColumnName = strIndxHdr Then dr.Item(tmpUndo.dt.Columns(iCol).ColumnName) = strIndx
        Next iCol
        dtPLB.Rows.Add(dr)
        ' A new library's grid gets its first sort here, once it has a row, and not from BeginEdit,
        ' whose sort would then rebuild the rows under the cell being edited. A sorted grid stays.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Rows.Add appends, and a grid sort orders only the view, so the new row's table index is
        ' Count - 1.
        irec = dtPLB.Rows.Count - 1
        DataGridView1.Rows(irec).Selected = True

        ' The redo row and its table index are stored at matching positions in tmpRedo.dt and
        ' tmpRedo.irow.
        tmpRedo.dt.Rows.Add(rr)
        iCol = tmpRedo.dt.Rows.Count - 1
        ReDim Preserve tmpRedo.irow(iCol)
        tmpRedo.irow(iCol) = irec

        ' The undo row is left with every field DBNull, which Undo case 1 reads as "this row was
        ' added" and answers by removing the last row of dtPLB.
        Dim ur As DataRow
        ur = tmpUndo.dt.NewRow
        tmpUndo.dt.Rows.Add(ur)

        ReDim Preserve tmpUndo.irow(iCol)
        tmpUndo.irow(iCol) = irec

        i = dtPLB.Rows.Count - 1
        ' Moving CurrentCell to the first editable column, dvstart, also scrolls the new row into
        ' view.
        DataGridView1.CurrentCell = DataGridView1.Rows(i).Cells(dvstart)
        DataGridView1.FirstDisplayedCell = DataGridView1.CurrentCell
        AddUndo()
    End Sub
    ''' <summary>
    ''' Deletes every selected row and records each one's values and table position as an action-2
    ''' undo entry.
    ''' </summary>
    Private Sub CntxtMIDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIDeleteRow.Click
        Dim bm As BindingManagerBase = Nothing
        Dim dr As DataRow
        Dim i As Integer
        Dim k As Integer
        Dim iSelList As New ArrayList
        Dim iRec As Integer
        Dim irecList As New ArrayList
        Dim iCol As Integer

        tmpUndo.action = 2

        ' Grid indices are copied out first, so the list is fixed before the loop below moves
        ' CurrentCell.
        k = DataGridView1.SelectedRows.Count - 1
        For i = 0 To k
            iSelList.Add(DataGridView1.SelectedRows(i).Index)
        Next
        For i = 0 To k
            iRec = CInt(iSelList.Item(i))
            ' Making the row current lets the binding manager's Current give its DataRow, and
            ' IndexOf turns that into the dtPLB position, which differs from the grid index once
            ' the view is sorted.
            DataGridView1.CurrentCell = DataGridView1.Rows(iRec).Cells(dvstart)
            bm = Me.DataGridView1.BindingContext(Me.DataGridView1.DataSource, Me.DataGridView1.DataMember)
            dr = CType(bm.Current, DataRowView).Row
            irecList.Add(dsPLB.Tables("plb").Rows.IndexOf(dr))

        Next
        ' Descending order keeps the indices still pending valid while RemoveAt shifts later rows;
        ' with rows 2 and 5 selected, 5 is removed before 2.
        irecList.Sort()
        irecList.Reverse()


        ' irow and the undo rows share the same order, so irow(i) is the position the values in
        ' tmpUndo.dt.Rows(i) came from.
        ReDim tmpUndo.irow(irecList.Count - 1)
        tmpUndo.dt = New DataTable
        For i = 0 To dtPLB.Columns.Count - 1
            tmpUndo.dt.Columns.Add(dtPLB.Columns(i).ColumnName, GetType(String))
        Next i
        For i = 0 To irecList.Count - 1
            k = CInt(irecList.Item(i))
            tmpUndo.irow(i) = k

            dr = tmpUndo.dt.NewRow
            For iCol = 0 To dtPLB.Columns.Count - 1
                dr(tmpUndo.dt.Columns(iCol).ColumnName) = dtPLB.Rows(k).Item(iCol)
            Next iCol
            tmpUndo.dt.Rows.Add(dr)

            ' The values are copied before removal because the DataRow cannot be read once it has
            ' been removed.
            dtPLB.Rows.RemoveAt(k)
        Next
        ' The part count label tracks dtPLB's row count after the removal.
        LblNoParts.Text = dtPLB.Rows.Count.ToString("0")
        AddUndo()
    End Sub
    ''' <summary>
    ''' Adds an empty String column with a unique name to both the table and the grid, then hands
    ''' off to header editing as an action-5 entry.
    ''' </summary>
    Private Sub CntxtMINewColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMINewColumn.Click
        'assign a unique name for the column some thing like new column followed by a number as necessary
        Dim ColName As String
        Dim i As Integer
        Dim dt As DataColumn

        tmpUndo.action = 5

        ' Numbers are appended until the name is free; if "New Column" and "New Column1" exist,
        ' the result is "New Column2".
        ColName = "New Column"
        i = 1
        Dim AddColName As String = ColName
        Do While dtPLB.Columns.Contains(AddColName)
            AddColName = ColName & i.ToString
            i = i + 1
        Loop

        ' Columns.Add with only a name creates a String column.
        dt = dtPLB.Columns.Add(AddColName)

        ' DataPropertyName binds the grid column to the new table column of the same name.
        Dim txt As New DataGridViewTextBoxColumn
        txt.DataPropertyName = AddColName
        txt.Name = AddColName
        txt.HeaderText = AddColName

        DataGridView1.Columns.Add(txt)

        i = DataGridView1.Columns.Count - 1
        DataGridView1.Select()
        DataGridView1.ClearSelection()
        ' Without rows there is no cell to focus, so only the column is added.
        If DataGridView1.Rows.Count > 0 Then
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(i)
            DataGridView1.FirstDisplayedCell = DataGridView1.CurrentCell
            DataGridView1.Rows(0).Cells(i).Selected = True
        End If

        ' Undo case 5 removes the last grid column and the last table column, so it depends on the
        ' new column staying last in both.
        ThisCol = DataGridView1.Columns.Count - 1
        tmpUndo.action = 5

        ' oldValue is empty because the column had no earlier name; inewIndex records where it was
        ' added.
        tmpUndo.Col.oldValue = ""
        tmpUndo.Col.inewIndex = ThisCol
        EditHeader()
    End Sub
    Private Sub CntxtMIDeleteCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIDeleteCol.Click
        ' The column to delete is taken from the first selected cell, so at least one cell must be
        ' selected.
        Call DeleteCol(DataGridView1.SelectedCells(0).ColumnIndex)
    End Sub
    ''' <summary>
    ''' Clears the undo history position: pointer -1 means no entry to undo, and both buttons are
    ''' disabled.
    ''' </summary>
    Private Sub ResetUndo()
        ToolStripButtonUndo.Enabled = False
        ToolStripButtonRedo.Enabled = False
        tmpUndo.action = -1
        UndoPointer = -1
    End Sub
    ''' <summary>
    ''' The entry at UndoPointer is reversed first and the pointer steps back afterwards; from
    ''' pointer 0 it reaches -1, which disables Undo.
    ''' </summary>
    Private Sub ToolStripButtonUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndo.Click
        Undo()
        If UndoPointer > -1 Then
            UndoPointer = UndoPointer - 1
        End If
        If UndoPointer < 0 Then
            ToolStripButtonUndo.Enabled = False
        End If
        ToolStripButtonRedo.Enabled = True
    End Sub
    ''' <summary>
    ''' Redo steps forward first and then reapplies that entry, never past UBound(UndoList), where
    ''' the Redo button is disabled.
    ''' </summary>
    Private Sub ToolStripButtonRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRedo.Click
        If UndoPointer < UBound(UndoList) Then
            UndoPointer = UndoPointer + 1
        End If
        Redo()
        If UndoPointer >= UBound(UndoList) Then
            ToolStripButtonRedo.Enabled = False
        End If
        ToolStripButtonUndo.Enabled = True
    End Sub

    ''' <summary>
    ''' Reverses the history entry at UndoPointer according to its action code, then refreshes the
    ''' part count.
    ''' </summary>
    Private Sub Undo()
        Dim iRow As Integer
        Dim iCol As Integer
        Dim dr As DataRow
        Dim r As Integer
        Dim nr As DataRow

        ' Cells are deselected one by one until none remain, so no old selection survives the
        ' restore.
        While DataGridView1.SelectedCells.Count > 0
            DataGridView1.SelectedCells(0).Selected = False
        End While
        DataChanged = True

        ' tmpUndo and tmpRedo are loaded from parallel lists at the same index.
        tmpUndo = UndoList(UndoPointer)
        tmpRedo = RedoList(UndoPointer)
        ' Undoing stays True only while the table is being restored.
        Undoing = True
        Select Case tmpUndo.action
            Case 1
                For iRow = 0 To UBound(tmpUndo.irow)
                    ' An all-DBNull undo row marks an added row, and added rows sit at the end of
                    ' dtPLB because Rows.Add appends, so the last row is removed.
                    If tmpUndo.dt.Rows(iRow).Item(0) Is System.DBNull.Value Then
                        dtPLB.Rows.RemoveAt(dtPLB.Rows.Count - 1)
                    Else
                        nr = dtPLB.NewRow
                        For iCol = 0 To dtPLB.Columns.Count - 1
                            nr(dtPLB.Columns(iCol).ColumnName) = tmpUndo.dt.Rows(iRow).Item(iCol)
                        Next iCol
                        ' Otherwise the row was overwritten, and the saved values replace it at
                        ' its original position.
                        dtPLB.Rows.RemoveAt(tmpUndo.irow(iRow))
                        dtPLB.Rows.InsertAt(nr, tmpUndo.irow(iRow))
                    End If
                Next
            Case 2
                ' Rows were removed in descending order, so they are reinserted in ascending
                ' order; for 5 and 2, row 2 goes back first, which puts the later row back at
                ' index 5.
                For iRow = UBound(tmpUndo.irow) To 0 Step -1
                    dr = dtPLB.NewRow
                    For iCol = 0 To dtPLB.Columns.Count - 1
                        dr(dtPLB.Columns(iCol).ColumnName) = tmpUndo.dt.Rows(iRow).Item(iCol)
                    Next
                    dtPLB.Rows.InsertAt(dr, tmpUndo.irow(iRow))
                Next
            Case 3
                ' Locations are dtPLB row and column indices, as Paste records them.
                For r = 0 To UBound(tmpUndo.Cell)
                    dtPLB.Rows(tmpUndo.Cell(r).loc.Y).Item(tmpUndo.Cell(r).loc.X) = UndoList(UndoPointer).Cell(r).oldValue
                Next

            Case 4
                ' The same index is used for the grid column and the table column, so the two
                ' column orders must match at this position.
                iCol = tmpUndo.Col.ioldIndex
                headerInEdit = DataGridView1.Columns(iCol)
                headerInEdit.HeaderText = tmpUndo.Col.oldValue
                dtPLB.Columns(iCol).ColumnName = tmpUndo.Col.oldValue
                headerInEdit.DataPropertyName = tmpUndo.Col.oldValue
                headerInEdit.HeaderText = tmpUndo.Col.oldValue
                Call ChangeHdrText()
                headerInEdit = Nothing
            Case 5
                ' Relies on the added column still being last in both the grid and the table.
                DataGridView1.Columns.RemoveAt(DataGridView1.Columns.Count - 1)
                dtPLB.Columns.RemoveAt(dtPLB.Columns.Count - 1)
            Case 6
                DataGridView1.Columns(tmpUndo.iCol).Visible = True
            Case 7
                Dim i As Integer
                ' Column i gets back its stored display index, restoring the earlier visual order.
                For i = 0 To UBound(tmpUndo.Col.newOrder)
                    DataGridView1.Columns(i).DisplayIndex = tmpUndo.Col.oldOrder(i)
                Next
            Case 8
                ' The table is rebuilt from the snapshot in tmpUndo.dt, with every column as a
                ' default String column and every value copied as text.
                dsPLB.Tables.Remove(dtPLB)
                dtPLB = New DataTable("Plb")
                dsPLB.Tables.Add(dtPLB)
                For iCol = 0 To tmpUndo.dt.Columns.Count - 1
                    dtPLB.Columns.Add(tmpUndo.dt.Columns(iCol).ColumnName)
                Next iCol
                For iRow = 0 To tmpUndo.dt.Rows.Count - 1
                    nr = dtPLB.NewRow
                    For iCol = 0 To tmpUndo.dt.Columns.Count - 1
                        nr.Item(dtPLB.Columns(iCol).ColumnName) = tmpUndo.dt.Rows(iRow).Item(iCol).ToString
                    Next iCol
                    dtPLB.Rows.Add(nr)
                Next iRow
                ' AcceptChanges leaves the restored rows unmodified, so they count as loaded data
                ' rather than pending edits.
                dtPLB.AcceptChanges()
                DataGridView1.DataSource = dsPLB.Tables("Plb")
                ' Rebinding drops the grid's sort, so column 0 is sorted again.
                DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End Select

        Undoing = False
        ' Resetting the action code stops the entry just replayed from being treated as a pending
        ' edit.
        tmpUndo.action = -1
        LblNoParts.Text = dtPLB.Rows.Count.ToString("0")
    End Sub
    ''' <summary>
    ''' Pastes either clipboard text into the selected cells, recorded as action 3, or the rows of
    ''' Globals.dtCopy, which are merged with or overwrite existing parts; the second mode clears
    ''' the undo history.
    ''' </summary>
    Private Sub Paste()
        Dim i As Integer
        Dim iorg As Integer
        Dim ilp As Integer
        Dim remrow As Integer
        Dim remCol As Integer
        Dim sFld As String
        Dim k As Integer
        Dim strCopy As String
        Dim col As Integer

        Try
            ' With no copied table, plain clipboard text goes into every selected cell.
            If Globals.dtCopy Is Nothing Then
                If DataGridView1.CurrentCell Is Nothing Then Exit Sub
                If Not DataGridView1.CurrentCell.Visible Then Exit Sub 'never should get here.....
                ' Nothing happens unless the clipboard holds text.
                If Clipboard.GetDataObject IsNot Nothing AndAlso Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then
                    tmpUndo.action = 3

                    Dim bm As BindingManagerBase
                    Dim dr As DataRow

                    bm = Nothing
                    ' This binding manager tracks the grid's current row, which the loop below
                    ' moves cell by cell.
                    bm = Me.DataGridView1.BindingContext(Me.DataGridView1.DataSource)

                    Dim selCells As Integer
                    selCells = DataGridView1.SelectedCells.Count - 1

                    ' If any selected cell lies left of dvstart, the whole paste is abandoned
                    ' before anything is written.
                    Dim sCellLoc(selCells) As sploc
                    For i = 0 To selCells
                        sCellLoc(i).Y = DataGridView1.SelectedCells(i).RowIndex
                        sCellLoc(i).X = DataGridView1.SelectedCells(i).ColumnIndex
                        If sCellLoc(i).X < dvstart Then Exit Sub
                    Next
                    remCol = 0
                    For i = 0 To selCells
                        ' Making each cell current lets bm.Current give its DataRow, which maps to
                        ' a dtPLB row index.
                        DataGridView1.CurrentCell = DataGridView1.Rows(sCellLoc(i).Y).Cells(sCellLoc(i).X)
                        dr = CType(bm.Current, DataRowView).Row
                        remrow = dsPLB.Tables("plb").Rows.IndexOf(dr)
                        ' The table column is found by the grid header text, so header text and
                        ' column name must be equal.
                        col = dsPLB.Tables("plb").Columns.IndexOf(DataGridView1.Columns(sCellLoc(i).X).HeaderText)

                        DataGridView1.Columns(sCellLoc(i).X).Visible = True
                        sFld = dtPLB.Rows(remrow).Item(col).ToString
                        strCopy = Clipboard.GetDataObject.GetData(DataFormats.Text).ToString
                        ' Only cells whose text differs are written and recorded; with three cells
                        ' selected and two already holding the clipboard text, the entry has one
                        ' cell and remCol ends at 1.
                        If sFld <> strCopy Then
                            ReDim Preserve tmpUndo.Cell(remCol)
                            tmpUndo.Cell(remCol).loc.Y = remrow
                            tmpUndo.Cell(remCol).loc.X = col
                            tmpUndo.Cell(remCol).oldValue = sFld
                            tmpUndo.Cell(remCol).newValue = strCopy
                            DataGridView1.CurrentCell.Value = strCopy
                            remCol = remCol + 1
                        End If
                    Next i
                    ' The original selection is restored, since moving CurrentCell above changed
                    ' it.
                    For i = 0 To selCells
                        DataGridView1.Rows(sCellLoc(i).Y).Cells(sCellLoc(i).X).Selected = True
                    Next
                    ' A paste that changes nothing adds no history entry.
                    If remCol > 0 Then AddUndo()

                End If
            Else

                Dim dr As DataRow
                Dim rr As DataRow
                Dim ur As DataRow
                Dim CopyColHdr As String = ""
                Dim CopyColIndx As Integer
                Dim sIndx As String

                'first add any columns present in the copy list and not present in the plb datagrid
                'build undo copy
                'next overwrite or add records from the copy list
                'include deuplicate lp's on the copy operation and over write the old ones. If no duplicates check
                tmpUndo.action = 1
                tmpUndo.dt = New DataTable
                tmpRedo.dt = New DataTable
                ' Globals.dtCopy gains any dtPLB column it lacks, so its columns include all of
                ' dtPLB's.
                For ilp = 0 To dtPLB.Columns.Count - 1

                    CopyColHdr = dtPLB.Columns(ilp).ColumnName
                    If Not Globals.dtCopy.Columns.Contains(CopyColHdr) Then
                        Globals.dtCopy.Columns.Add(CopyColHdr)
                    End If
                Next
                'next find any new column headers
                CopyColIndx = Globals.dtCopy.Columns.Count - 1
                ' k is the part-name column in the copied rows; it is compared with dtPLB's
                ' stdCols.lp column.
                k = Globals.dtCopy.Columns.IndexOf(Globals.DfltPref.Glbl.PCBL(2).Name)

                ' CopyThis codes per copied row: 1 adds a new row, 0 overwrites the existing part
                ' with the same name, and -1 skips the row; every row starts at 1.
                ReDim Edit.CopyThis(Globals.dtCopy.Rows.Count - 1)
                For ilp = 0 To Globals.dtCopy.Rows.Count - 1
                    Edit.CopyThis(ilp) = 1
                Next ilp

                ' The duplicate check runs only when dtPLB has a part-name column.
                If ilp > -1 And stdCols.lp > -1 Then 'make sure we don't do duplicate part numbers
                    Edit.CopyAll = False
                    Edit.OverWriteAll = False
                    Edit.CancelAll = False
                    CopyDLG = New Ask2Copy
                    ' Names are compared without regard to case, and the dialog opens once for
                    ' each matching pair.
                    For remrow = 0 To Globals.dtCopy.Rows.Count - 1 'check for duplicate lp and open dialog to check for such conditions
                        For remCol = 0 To dtPLB.Rows.Count - 1
                            If Globals.dtCopy.Rows(remrow).Item(k).ToString.ToLower = dtPLB.Rows(remCol).Item(stdCols.lp).ToString.ToLower Then
                                ' After an "all" choice the remaining pairs are not asked about.
                                If Edit.OverWriteAll Then
                                    GoTo DuplicatesChecked
                                ElseIf Edit.CopyAll Then
                                    GoTo DuplicatesChecked
                                End If
                                Edit.OverWrite = False
                                Edit.Copy = False
                                Edit.DontCopy = False
                                Edit.CopyName = Globals.dtCopy.Rows(remrow).Item(k).ToString
                                ' The dialog's choice comes back through the Edit flags, which
                                ' were cleared just before it opened.
                                CopyDLG.ShowDialog()
                                If Edit.OverWriteAll Then
                                    GoTo DuplicatesChecked
                                ElseIf Edit.CopyAll Then
                                    GoTo DuplicatesChecked
                                ElseIf Edit.OverWrite Then
                                    Edit.CopyThis(remrow) = 0
                                ElseIf Edit.Copy Then
                                    Edit.CopyThis(remrow) = 1
                                ElseIf Edit.DontCopy Then
                                    Edit.CopyThis(remrow) = -1
                                Else
                                    ' If no flag is set, the whole paste is cancelled with nothing
                                    ' changed.
                                    GoTo CancelPaste
                                End If
                            End If
                        Next
                    Next
                End If
DuplicatesChecked:
                ' An "all" choice replaces every row's code, including rows that had no duplicate.
                If Edit.OverWriteAll Or Edit.CopyAll Then
                    For ilp = 0 To Globals.dtCopy.Rows.Count - 1
                        If Edit.OverWriteAll Then
                            Edit.CopyThis(ilp) = 0
                        Else
                            Edit.CopyThis(ilp) = 1
                        End If
                    Next
                End If
                ' If every row is marked -1, or dtCopy has no rows (UBound -1, so the loop ends
                ' with ilp at 0), nothing is pasted.
                For ilp = 0 To UBound(Edit.CopyThis)
                    If Edit.CopyThis(ilp) = 0 Or Edit.CopyThis(ilp) = 1 Then
                        Exit For
                    End If
                Next
                If ilp > UBound(Edit.CopyThis) Then
                    Exit Sub
                End If
                Dim SameCols As Boolean
                SameCols = True
                Dim iCol As Integer
                ' SameCols holds only when both tables have the same column names in the same
                ' order.
                If dtPLB.Columns.Count - 1 = CopyColIndx Then
                    For iCol = 0 To dtPLB.Columns.Count - 1
                        If dtPLB.Columns(iCol).ColumnName <> Globals.dtCopy.Columns(iCol).ColumnName Then
                            SameCols = False
                            Exit For
                        End If
                    Next
                Else
                    SameCols = False
                End If

                'If merge then create an undo record where all the columns of the original table are listed otherwise 
                'list all the columns of the copied table if different

                If MsgBox(My.Resources.ThisOperationCannotBeUndoneContinue, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    ' The paste is kept out of the undo history: the history is cleared before the
                    ' table changes.
                    ResetUndo()
                    tmpUndo.action = 1

                    ' The column scan repeats for each copied row, but a missing column is added
                    ' only once, since it then exists in dtPLB.
                    For ilp = 0 To UBound(Edit.CopyThis)
                        For remCol = 0 To CopyColIndx
                            CopyColHdr = Globals.dtCopy.Columns(remCol).ColumnName
                            iCol = dtPLB.Columns.IndexOf(CopyColHdr)
                            If iCol < 0 Then
                                Dim t As New DataGridViewTextBoxColumn
                                t.HeaderText = CopyColHdr
                                t.DataPropertyName = CopyColHdr
                                t.Name = ilp.ToString
                                dtPLB.Columns.Add(CopyColHdr, GetType(String))
                                DataGridView1.Columns.Add(t)
                            Else
                                For iCol = dvstart To DataGridView1.Columns.Count - 1
                                    If DataGridView1.Columns(iCol).HeaderText = CopyColHdr Then DataGridView1.Columns(iCol).Visible = True
                                Next
                            End If

                        Next
                    Next

                    'build column entries for undo/redo
                    For iCol = 0 To CopyColIndx
                        ' After the additions dtPLB has CopyColIndx + 1 columns, and the history
                        ' tables follow dtPLB's order.
                        tmpRedo.dt.Columns.Add(dtPLB.Columns(iCol).ColumnName, GetType(String))
                        tmpUndo.dt.Columns.Add(dtPLB.Columns(iCol).ColumnName, GetType(String))
                    Next iCol


                    ' Values are matched by column name, because dtCopy and dtPLB can hold the
                    ' same columns in a different order.
                    For ilp = 0 To Globals.dtCopy.Rows.Count - 1
                        ur = dtPLB.NewRow
                        rr = tmpRedo.dt.NewRow
                        For remCol = 0 To CopyColIndx  'now make an array of matching column headings
                            CopyColHdr = dtPLB.Columns(remCol).ColumnName
                            If remCol = stdCols.lp Then Edit.CopyName = CopyColHdr
                            For iorg = 0 To CopyColIndx
                                If Globals.dtCopy.Columns(iorg).ColumnName = CopyColHdr Then
                                    ur.Item(dtPLB.Columns(remCol).ColumnName) = Globals.dtCopy.Rows(ilp).Item(iorg)
                                    rr.Item(tmpRedo.dt.Columns(remCol).ColumnName) = Globals.dtCopy.Rows(ilp).Item(iorg)
                                End If
                            Next iorg
                        Next
                        ' Each row's code decides between replacing matching parts, adding a new
                        ' part, or doing nothing when it is -1.
                        Select Case Edit.CopyThis(ilp)
                            Case 0 'overwrite
                                Edit.CopyName = Globals.dtCopy.Rows(ilp).Item(k).ToString
                                For remrow = 0 To dtPLB.Rows.Count - 1
                                    If dtPLB.Rows(remrow).Item(stdCols.lp).ToString.ToLower = Edit.CopyName.ToLower Then
                                        ' An overwritten part keeps its existing index value
                                        ' rather than the one in the copied row.
                                        sIndx = dtPLB.Rows(remrow).Item(0).ToString
                                        For remCol = 0 To CopyColIndx
                                            If tmpUndo.dt.Columns(remCol).ColumnName = strIndxHdr Then
                                                ur.Item(tmpUndo.dt.Columns(remCol).ColumnName) = sIndx
                                            End If
                                            If tmpUndo.dt.Columns(remCol).ColumnName = strIndxHdr Then
                                                rr.Item(tmpUndo.dt.Columns(remCol).ColumnName) = sIndx
                                            End If
                                        Next
                                        ' The old row is saved with its position, so Undo case 1
                                        ' can put it back in place.
                                        dr = tmpUndo.dt.NewRow
                                        For remCol = 0 To CopyColIndx
                                            dr.Item(tmpUndo.dt.Columns(remCol).ColumnName) = dtPLB.Rows(remrow).Item(remCol)
                                        Next
                                        tmpUndo.dt.Rows.Add(dr)
                                        remCol = tmpUndo.dt.Rows.Count - 1
                                        ReDim Preserve tmpUndo.irow(remCol)
                                        tmpUndo.irow(remCol) = remrow
                                        dtPLB.Rows.RemoveAt(remrow)
                                        ' A fresh row takes ur's values each time, so several
                                        ' matching parts can each be replaced.
                                        Dim nr As DataRow = dtPLB.NewRow
                                        nr.ItemArray = ur.ItemArray
                                        dtPLB.Rows.InsertAt(nr, remrow)

                                        ' Adding by ItemArray copies the values, leaving rr free
                                        ' to be used for the next match.
                                        tmpRedo.dt.Rows.Add(rr.ItemArray)
                                        remCol = tmpRedo.dt.Rows.Count - 1
                                        ReDim Preserve tmpRedo.irow(remCol)
                                        tmpRedo.irow(remCol) = remrow
                                    End If
                                Next
                            Case 1 'merge
                                'do a datarow add
                                remCol = dtPLB.Rows.Count - 1
                                ' A merged row gets the next index after the last table row, or
                                ' the first index for an empty table.
                                If remCol < 0 Then
                                    sIndx = IncStr("")
                                Else
                                    sIndx = IncStr(dtPLB.Rows(remCol).Item(0).ToString)
                                End If
                                For remrow = 0 To CopyColIndx
                                    If tmpUndo.dt.Columns(remrow).ColumnName = strIndxHdr Then
                                        ur.Item(tmpUndo.dt.Columns(remrow).ColumnName) = sIndx
                                    End If
                                    If tmpUndo.dt.Columns(remrow).ColumnName = strIndxHdr Then
                                        rr.Item(tmpUndo.dt.Columns(remrow).ColumnName) = sIndx
                                    End If
                                Next
                                ' The row is appended, so its table index is Count - 1 whatever
                                ' the grid's sort order.
                                dtPLB.Rows.Add(ur)
                                ' Sorted as a new row is (CntxtMINewRow_Click), for a paste into a new library.
                                DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                                remCol = dtPLB.Rows.Count - 1
                                Me.DataGridView1.Rows(remCol).Selected = True

                                tmpRedo.dt.Rows.Add(rr)

                                remrow = tmpRedo.dt.Rows.Count - 1
                                ReDim Preserve tmpRedo.irow(remrow)
                                tmpRedo.irow(remrow) = remCol

                                ' The empty undo row marks the row as added, as in
                                ' CntxtMINewRow_Click.
                                dr = tmpUndo.dt.NewRow
                                tmpUndo.dt.Rows.Add(dr)

                                ReDim Preserve tmpUndo.irow(remrow)
                                tmpUndo.irow(remrow) = remCol

                        End Select
                    Next ilp
                    DataGridView1.AutoResizeColumns()
                    ' An entry is kept only when the column set did not change; otherwise just the
                    ' part count is refreshed.
                    If SameCols Then
                        AddUndo()
                    Else
                        LblNoParts.Text = dtPLB.Rows.Count.ToString("0")
                    End If

                End If
            End If
' The cancel branch of the duplicate dialog jumps here, skipping all changes.
CancelPaste:
        Catch ex As Exception
            ' The resource text is a format string, with a line break passed in for its
            ' placeholder.
            MsgBox(String.Format(My.Resources.AnErrorOcurredDuringPasteUnableToCopySelectedData0IfOverwritingTryManuallyDeletingExistingInstancesOf0CopiedMaterialBeforePasting, Environment.NewLine), MsgBoxStyle.Exclamation, Globals.ProductID)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

End Class
