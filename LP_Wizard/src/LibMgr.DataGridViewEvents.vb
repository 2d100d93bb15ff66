' Keeps the grid's table dtPLB in step with its user-facing edits. It records an undo/redo pair
' for each edit and replays the stored redo side. It also runs a header rename box, a column-click
' sort and an on-line link check. Handlers fill tmpUndo and tmpRedo, and AddUndo pushes them into
' UndoList and RedoList at UndoPointer; Redo reads the pair back under the Undoing flag, which
' stops the column reorder handler from recording its own changes. Renames and sorts rebuild dtPLB
' from the grid, replace it in dsPLB as "Plb", rebind it and sort it by column 0. That rebuild
' expects each grid header text to equal its table column name, and BeginEdit relies on the same
' rule. The link check runs on a BackgroundWorker behind a modal progress dialog and writes each
' result into the "onLineLinkError" cell, and RowPrePaint colours the row from it.
Imports WelleRo
Imports XCAM.BoardLayout
Imports System.Data.OleDb
Imports LPCore
Imports LP_Misc
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports XCAM.Plugin
Imports Config.Ini

Partial Public Class LibMgr
    Inherits System.Windows.Forms.Form

#Region " Undo/Redo Declarations and Functions"

    ''' <summary>
    ''' Applies the redo side of the entry at UndoPointer to dtPLB or to the grid columns, choosing
    ''' the work by the recorded action.
    ''' </summary>
    Private Sub Redo()
        Dim i As Integer, j As Integer
        Dim dr As DataRow
        Dim col As DataGridViewTextBoxColumn
        Dim sColName As String
        Dim rStr As DataRow

        ' Deselecting through index 0 until the count is zero clears every selected cell before
        ' the table is changed.
        While DataGridView1.SelectedCells.Count > 0
            DataGridView1.SelectedCells(0).Selected = False
        End While

        tmpUndo = UndoList(UndoPointer)
        tmpRedo = RedoList(UndoPointer)
        ' While Undoing is set, ColumnDisplayIndexChanged returns at once, so the DisplayIndex
        ' changes below add no new entry.
        Undoing = True
        DataChanged = True

        Select Case tmpUndo.action

            Case sActions.delRow ' delete row
                ' Each stored row index pairs with row i of tmpRedo.dt. A DBNull first column in
                ' tmpUndo.dt means the row is appended; otherwise the row at the stored index is
                ' replaced in place.
                For i = 0 To UBound(tmpUndo.irow)
                    dr = dtPLB.NewRow
                    For j = 0 To dtPLB.Columns.Count - 1
                        dr(dtPLB.Columns(j).ColumnName) = tmpRedo.dt.Rows(i)(j)
                    Next

                    If tmpUndo.dt.Rows(i)(0) Is DBNull.Value Then
                        ' if row is added, add it at end of table
                        dtPLB.Rows.Add(dr)
                    Else ' if row is deleted, re-add it to original position
                        dtPLB.Rows.RemoveAt(tmpUndo.irow(i))
                        dtPLB.Rows.InsertAt(dr, tmpUndo.irow(i))
                    End If
                Next

            Case sActions.addRow ' add row
                For i = 0 To UBound(tmpUndo.irow)

                    ' Rows are removed by the stored indices in array order, so each later index
                    ' counts from the table as already shortened.
                    dtPLB.Rows.RemoveAt(tmpUndo.irow(i))
                Next

            Case sActions.editCell ' edit cell
                For i = 0 To UBound(tmpUndo.Cell)
                    ' loc.Y is the table row and loc.X the table column that BeginEdit found.
                    dtPLB.Rows(tmpUndo.Cell(i).loc.Y)(tmpUndo.Cell(i).loc.X) = _
                        UndoList(UndoPointer).Cell(i).newValue
                Next

            Case sActions.editHdr ' edit column header
                ' The table column and the grid binding both take the new name, and then
                ' ChangeHdrText rebuilds and rebinds the table under the new header.
                i = tmpUndo.Col.inewIndex
                headerInEdit = DataGridView1.Columns(i)
                headerInEdit.HeaderText = tmpUndo.Col.newValue
                dtPLB.Columns(i).ColumnName = tmpUndo.Col.newValue
                headerInEdit.DataPropertyName = tmpUndo.Col.newValue
                headerInEdit.HeaderText = tmpUndo.Col.newValue
                ChangeHdrText()
                headerInEdit = Nothing

            Case sActions.addCol ' add column
                sColName = tmpUndo.Col.newValue

                ' The table column and the grid column share one name, so the grid column binds to
                ' the new data through DataPropertyName.
                dtPLB.Columns.Add(sColName)

                col = New DataGridViewTextBoxColumn
                col.DataPropertyName = sColName
                col.Name = sColName
                col.HeaderText = sColName
                DataGridView1.Columns.Add(col)

                DataGridView1.Focus()
                j = DataGridView1.Columns.Count - 1
                ' Jumps to row 0 of the new last column, which needs the grid to hold at least one
                ' row.
                DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(j)
                DataGridView1.FirstDisplayedCell = DataGridView1.CurrentCell

            Case sActions.rmCol ' remove column
                ' Only hides the column; its data stays in dtPLB.
                DataGridView1.Columns(tmpUndo.iCol).Visible = False

            Case sActions.reorderCol

                For i = 0 To UBound(tmpUndo.Col.newOrder)
                    ' newOrder is indexed by grid column index, and each value is that column's
                    ' display position.
                    DataGridView1.Columns(i).DisplayIndex = tmpUndo.Col.newOrder(i)
                Next

            Case sActions.reorderList ' re-order list
                ' Replaces the table with a string copy of the sorted snapshot, whose column 0
                ' holds the keys from OrderCol. Sorting by column 0 then shows that order.
                dsPLB.Tables.Remove(dtPLB)
                dtPLB = New DataTable("Plb")
                dsPLB.Tables.Add(dtPLB)
                For i = 0 To tmpRedo.dt.Columns.Count - 1
                    dtPLB.Columns.Add(tmpRedo.dt.Columns(i).ColumnName)
                Next
                For i = 0 To tmpRedo.dt.Rows.Count - 1
                    rStr = dtPLB.NewRow
                    For j = 0 To tmpRedo.dt.Columns.Count - 1
                        rStr(dtPLB.Columns(j).ColumnName) = tmpRedo.dt.Rows(i)(j).ToString
                    Next
                    dtPLB.Rows.Add(rStr)
                Next
                ' AcceptChanges leaves the rebuilt rows Unchanged, so they do not read as new
                ' additions.
                dtPLB.AcceptChanges()
                DataGridView1.DataSource = dsPLB.Tables("Plb")
                DataGridView1.Sort(DataGridView1.Columns(0), ComponentModel.ListSortDirection.Ascending)

        End Select

        Undoing = False

        tmpUndo.action = sActions.none
        LblNoParts.Text = dtPLB.Rows.Count.ToString("0")
    End Sub

    ''' <summary>
    ''' Pushes tmpUndo and tmpRedo as one entry. Once UndoPointer has reached UndoLimit, the oldest
    ''' undo entry is dropped by moving each later one down a slot, and the new pair goes into the
    ''' last slot.
    ''' </summary>
    Private Sub AddUndo()
        Dim i As Integer
        If UndoPointer = UndoLimit Then
            For i = 0 To UBound(UndoList) - 1
                UndoList(i) = UndoList(i + 1)
            Next
        Else
            UndoPointer += 1
            ReDim Preserve UndoList(UndoPointer)
            ReDim Preserve RedoList(UndoPointer)
        End If
        UndoList(UndoPointer) = tmpUndo
        RedoList(UndoPointer) = tmpRedo

        tmpUndo.action = sActions.none
        LblNoParts.Text = dtPLB.Rows.Count.ToString("0")
        ToolStripButtonUndo.Enabled = True
        ' A newly recorded action leaves nothing to redo, so Redo is switched off and Undo on.
        ToolStripButtonRedo.Enabled = False
        DataChanged = True
    End Sub
#End Region

#Region "DataGridView Events"
    ' delete row
    Private Sub DataGridView1_RowDeleting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        ' Cancelling here means the grid's own delete key never removes rows.
        e.Cancel = True ' block user deleting rows
    End Sub

    Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded
        If Not Undoing Then Return
    End Sub

    Private Sub DataGridView1_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnAdded
        If Not Undoing Then Return
    End Sub

    ' begin edit cell
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If Loading Then Exit Sub
        ' Mono's grid starts an edit on Ctrl+C or Ctrl+V, on the letter's release too; they are left to KeyDown and KeyUp,
        ' as on Windows. Ctrl is taken from the key events (intCtlKey), not the polled ModifierKeys, which lags fast keys.
        If intCtlKey <> 0 Then e.Cancel = True : Exit Sub
        ' Row 0 of the edit record is used, so each cell edit records exactly one cell.
        DataChanged = True
        BeginEdit(e.ColumnIndex, 0)
    End Sub

    ' begin edit
    Private Sub BeginEdit(ByVal e As Integer, ByVal icell As Integer)

        ' Sorts by column 0 before the current row is read, so the binding's Current item is the
        ' row shown in the grid's order.
        DataGridView1.Sort(DataGridView1.Columns(0), ComponentModel.ListSortDirection.Ascending)

        tmpUndo.action = sActions.editCell

        ' get current value
        Dim cm As BindingManagerBase = Nothing
        cm = DataGridView1.BindingContext.Item(DataGridView1.DataSource, DataGridView1.DataMember)
        ' Finding the DataRow through the binding manager gives its index in the table itself,
        ' which can differ from the grid row index.
        Dim row As DataRow = CType(cm.Current, DataRowView).Row
        Dim iRow As Integer = dsPLB.Tables("plb").Rows.IndexOf(row)

        ' save button status to restore later
        UndoState = ToolStripButtonUndo.Enabled
        ' Both buttons stay off while the cell is in edit. EndEdit restores them if the value
        ' turns out unchanged.
        ToolStripButtonUndo.Enabled = False
        RedoState = ToolStripButtonRedo.Enabled
        ToolStripButtonRedo.Enabled = False
        'save values

        ReDim Preserve tmpUndo.Cell(icell)
        ' ReDim Preserve grows Cell to at least icell+1 entries and keeps any earlier ones.
        tmpUndo.Cell(icell).loc.Y = iRow
        ' The table column is found by the grid column's header text. iRow is reused here to hold
        ' that column index.
        iRow = dsPLB.Tables("plb").Columns.IndexOf(DataGridView1.Columns(e).HeaderText)
        tmpUndo.Cell(icell).loc.X = iRow

        tmpUndo.Cell(icell).oldValue = dtPLB.Rows(tmpUndo.Cell(icell).loc.Y)(tmpUndo.Cell(icell).loc.X).ToString
    End Sub

    ' end edit
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If Loading Then Exit Sub
        ' EndEdit reads the committed value, and then AddUndo stores the record and turns Undo on.
        EndEdit(0)
        AddUndo()
    End Sub

    ' Mono's grid ends an edit left with Escape without CellEndEdit; it only takes the edit box
    ' away, so the buttons get back the states saved by BeginEdit here.
    Private Sub DataGridView1_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles DataGridView1.ControlRemoved
        ' Runs only while a cell edit record is pending and the grid has left edit mode, so
        ' removing other controls does nothing.
        If tmpUndo.action = sActions.editCell AndAlso Not DataGridView1.IsCurrentCellInEditMode Then EndEdit(0)
    End Sub

    Private Sub EndEdit(ByVal icell As Integer)
        If Loading Then Exit Sub
        Try
            ' Reads back from the same table cell whose old value BeginEdit saved; both are
            ' compared as strings.
            tmpUndo.Cell(icell).newValue = dtPLB.Rows(tmpUndo.Cell(icell).loc.Y)(tmpUndo.Cell(icell).loc.X).ToString
            ' An unchanged value, e.g. "10" edited to "10", puts the buttons back to the states
            ' saved by BeginEdit.
            If tmpUndo.Cell(icell).newValue = tmpUndo.Cell(icell).oldValue Then
                ToolStripButtonUndo.Enabled = UndoState
                ToolStripButtonRedo.Enabled = RedoState
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception raised while reading the cell goes to ReportExceptionCatched instead
            ' of reaching the grid event.
            ReportExceptionCatched(ex)
        End Try
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Exit Sub
    End Sub

    Private Sub DeleteCol(ByVal iCol As Integer)
        ' Removal is only hiding, which Redo repeats through iCol.
        DataGridView1.Columns(iCol).Visible = False
        tmpUndo.action = sActions.rmCol
        tmpUndo.iCol = iCol
        AddUndo()
    End Sub
    Private Sub DataGridView1_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnDisplayIndexChanged
        ' Redo sets DisplayIndex itself, so its changes must not be recorded again.
        If Undoing Then Exit Sub
        DataChanged = True
        tmpUndo.action = sActions.reorderCol
        ' Plain ReDim clears the array. Hidden columns keep 0, because only visible ones are
        ' filled in below.
        ReDim tmpUndo.Col.newOrder(DataGridView1.Columns.Count - 1)

        For i = 0 To DataGridView1.Columns.Count - 1
            If DataGridView1.Columns(i).Visible Then
                Dim DisplayedIndex = DataGridView1.Columns(i).DisplayIndex
                tmpUndo.Col.newOrder(i) = DisplayedIndex
                ' Tracks the column whose header equals Col.oldValue, which the header
                ' double-click sets, and stores its new display position.
                If DataGridView1.Columns(i).HeaderText = tmpUndo.Col.oldValue Then
                    tmpUndo.Col.inewIndex = DisplayedIndex
                End If
            End If
        Next
        ' The event fires once for each column whose display index shifts. After the first record
        ' ioldIndex matches inewIndex, so later firings that find the same position add nothing.
        If tmpUndo.Col.inewIndex <> tmpUndo.Col.ioldIndex Then
            tmpUndo.Col.ioldIndex = tmpUndo.Col.inewIndex
            AddUndo()
        End If

    End Sub

    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ' Clicking the column that the list is already ordered by does nothing, so no empty
        ' reorder is recorded.
        If e.ColumnIndex = iLastSort Then Exit Sub
        DataChanged = True
        OrderCol(e.ColumnIndex)
    End Sub

    Private Sub OrderCol(ByVal e As Integer)
        Dim r As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim iLast As Integer
        Dim HoldString As String


        ' iLast keeps the previous sort column so the first sort, where it is -1, can skip
        ' recording.
        iLast = iLastSort
        iLastSort = e
        tmpUndo.action = sActions.reorderList
        ' tmpUndo.dt gets a string copy of the table in its present row order before the sort.
        tmpUndo.dt = New DataTable
        tmpRedo.dt = New DataTable

        For i = 0 To dtPLB.Columns.Count - 1
            tmpUndo.dt.Columns.Add(dtPLB.Columns(i).ColumnName)
        Next

        For i = 0 To dtPLB.Rows.Count - 1
            r = tmpUndo.dt.NewRow
            For j = 0 To dtPLB.Columns.Count - 1
                r(tmpUndo.dt.Columns(j).ColumnName) = dtPLB.Rows(i)(j).ToString
            Next
            tmpUndo.dt.Rows.Add(r)
        Next

        ' The grid sort fixes the new row order, which is then copied from the grid's rows as they
        ' are displayed.
        DataGridView1.Sort(DataGridView1.Columns(e), ComponentModel.ListSortDirection.Ascending)

        HoldString = ""
        For i = 0 To DataGridView1.Columns.Count - 1
            tmpRedo.dt.Columns.Add(DataGridView1.Columns(i).HeaderText)
        Next

        For i = 0 To DataGridView1.Rows.Count - 1
            r = tmpRedo.dt.NewRow
            For j = 0 To DataGridView1.Columns.Count - 1
                Select Case j
                    Case 0
                        ' Column 0 of each row is overwritten with the next key from IncStr
                        ' ("aaaa", "aaab", ...), so a later ascending sort on column 0 reproduces
                        ' this order.
                        HoldString = IncStr(HoldString)
                        r(tmpRedo.dt.Columns(j).ColumnName) = HoldString
                    Case Else
                        r(tmpRedo.dt.Columns(j).ColumnName) = DataGridView1.Rows(i).Cells(j).Value.ToString
                End Select
            Next
            tmpRedo.dt.Rows.Add(r)
        Next

        ' The rebuilt table replaces dtPLB under the name "Plb" and is rebound, so the grid shows
        ' the keyed order.
        dsPLB.Tables.Remove(dtPLB)
        dtPLB = New DataTable("Plb")
        dsPLB.Tables.Add(dtPLB)
        For i = 0 To tmpRedo.dt.Columns.Count - 1
            dtPLB.Columns.Add(tmpRedo.dt.Columns(i).ColumnName)
        Next
        For i = 0 To tmpRedo.dt.Rows.Count - 1
            r = dtPLB.NewRow
            For j = 0 To tmpRedo.dt.Columns.Count - 1
                r(dtPLB.Columns(j).ColumnName) = tmpRedo.dt.Rows(i)(j).ToString
            Next
            dtPLB.Rows.Add(r)
        Next
        dtPLB.AcceptChanges()
        DataGridView1.DataSource = dsPLB.Tables("Plb")
        DataGridView1.Sort(DataGridView1.Columns(0), ComponentModel.ListSortDirection.Ascending)

        If iLast = -1 Then Exit Sub ' don't add undo if this is the first sort
        AddUndo()
    End Sub

    Private Function IncStr(ByVal str As String) As String
        Dim i As Integer
        Dim ch As String

        ' An empty seed starts the key sequence at "aaaa".
        If str = "" Then
            IncStr = "aaaa"
            Exit Function
        End If

        IncStr = str
        ' Works like an odometer from the last character: each character is stepped, and a
        ' character that wraps to "a" carries into the one before it.
        For i = str.Length To 1 Step -1 ' begin at end of string
            ch = IncChr(Mid(str, i, 1)) ' Increment character
            IncStr = IncStr.Remove(i - 1, 1)
            IncStr = IncStr.Insert(i - 1, ch)
            ' Every character wrapping leaves a string of "a" of the same length; no character is
            ' ever added.
            If ch <> "a" Then
                ' if the character is not equal to "a" (the standard low-value character)
                ' there will be no carry-over, so we are finished
                Exit For
            End If
        Next
    End Function

    Private Function IncChr(ByVal str As String) As String
        ' Increment alphanumeric character and deal with carry by
        ' resetting character to "a" (the standard low-value character)

        Dim iStr As Integer
        ' Only the first character's code counts. A code of 122 or more wraps to "a", and any
        ' lower code steps up by one, e.g. "b" becomes "c".
        iStr = Asc(str)
        If iStr >= 122 Then
            Return "a"
        Else
            Return Chr(iStr + 1)
        End If
    End Function
#End Region

#Region " Column Name Editor "

    Private Sub DataGridView1_ColumnHeaderMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseDoubleClick
        ' Header renaming works only while Mode is True.
        If Mode = False Then Exit Sub

        If editTextBox IsNot Nothing AndAlso editTextBox.Visible Then
            Exit Sub
        End If

        ' ThisCol is shared with EditHeader, CommitChanges and DiscardChanges, which read the
        ' column from it.
        ThisCol = e.ColumnIndex

        ' The stdCols.lp column is refused and reported through CantRenameCol.
        If ThisCol = stdCols.lp Then
            CantRenameCol()
            Exit Sub
        End If

        ' Old and new index start equal. CommitChanges reads the new name back from inewIndex and
        ' records only when the name changed.
        tmpUndo.action = sActions.editHdr
        tmpUndo.Col.ioldIndex = ThisCol
        tmpUndo.Col.inewIndex = ThisCol
        tmpUndo.Col.oldValue = DataGridView1.Columns(ThisCol).HeaderText

        EditHeader()
    End Sub

    Public Sub editTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' EditHeader gives the box mouse capture, so a click anywhere reaches it. A click outside
        ' its client area counts as leaving the box and commits the name.
        If (editTextBox.Capture) Then
            Dim p As Point = New Point(MousePosition.X, MousePosition.Y)
            p = editTextBox.PointToClient(p)
            If (Not editTextBox.ClientRectangle.Contains(p)) Then
                CommitChanges()
            End If
        End If
    End Sub

    Public Sub editTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' A key in the box ends a commit left unfinished by a refused name. Until then the flag
        ' keeps Mono's focus round trip after the message from committing the same name again.
        isCommittingChanges = False
        If e.KeyData = Keys.Enter Then
            CommitChanges()
        ElseIf e.KeyData = Keys.Escape Then
            DiscardChanges()
        End If
    End Sub

    Public Sub editTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Blank or spaces-only text cancels the rename instead of committing an empty name.
        Dim hdrText As String = editTextBox.Text.Trim()
        If hdrText = "" Then
            DiscardChanges()
            Exit Sub
        End If
        ' A hidden box means the rename was already committed or discarded, e.g. when
        ' CommitChanges hides it and focus leaves.
        If editTextBox.Visible = False Then
            Exit Sub
        End If
        editTextBox.Text = hdrText
        CommitChanges()
    End Sub

    Private Sub CommitChanges()
        ' Re-entry while a commit is pending, e.g. LostFocus after the duplicate-name message,
        ' only puts focus back in the box.
        If isCommittingChanges Then
            editTextBox.Select()
            Exit Sub
        End If
        ' Blank text leaves the box open and changes nothing.
        If editTextBox.Text.Trim = "" Then
            Exit Sub
        End If

        DataChanged = True
        isCommittingChanges = True
        Dim i As Integer
        ' The name is compared case-insensitively with every other header, so "Value" is refused
        ' when "value" exists.
        For i = 0 To DataGridView1.Columns.Count - 1
            If i <> headerInEdit.HeaderCell.ColumnIndex Then
                If DataGridView1.Columns(i).HeaderText.ToLower = editTextBox.Text.ToLower Then
                    ColNameExists()
                    editTextBox.Select()
                    editTextBox.SelectAll()
                    Exit Sub
                End If
            End If
        Next
        i = headerInEdit.HeaderCell.ColumnIndex
        Try
            editTextBox.Capture = False

            editTextBox.Visible = False

            ' Table column, DataPropertyName and header take the same text, which keeps the rule
            ' that ChangeHdrText and BeginEdit rely on.
            dtPLB.Columns(i).ColumnName = editTextBox.Text
            headerInEdit.DataPropertyName = editTextBox.Text
            headerInEdit.HeaderText = editTextBox.Text
            ChangeHdrText()
            headerInEdit = Nothing

            tmpUndo.Col.newValue = DataGridView1.Columns(tmpUndo.Col.inewIndex).HeaderText

            ' Only the old name is lowercased. Renaming "Abc" to "abc" records nothing, while
            ' "abc" to "Abc" is recorded.
            If tmpUndo.Col.oldValue.ToLower <> tmpUndo.Col.newValue Then
                AddUndo()
            End If

            ' Moves the current cell to row 0 of the renamed column only when the grid has rows.
            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(ThisCol)
            End If

        Finally
            isCommittingChanges = False
        End Try
    End Sub

    Private Sub ChangeHdrText()
        ' Rebuilds the table from the grid: columns come from header texts in grid column order,
        ' rows in displayed order, and every value is stored as a string. The new table is then
        ' rebound and sorted by column 0.
        dsPLB.Tables.Remove(dtPLB)
        dtPLB = New DataTable("Plb")
        dsPLB.Tables.Add(dtPLB)
        For j = 0 To DataGridView1.Columns.Count - 1
            dtPLB.Columns.Add(DataGridView1.Columns(j).HeaderText)
        Next
        For i = 0 To DataGridView1.Rows.Count - 1
            Dim r As DataRow = dtPLB.NewRow
            For j = 0 To DataGridView1.Columns.Count - 1
                r(dtPLB.Columns(j).ColumnName) = DataGridView1.Rows(i).Cells(j).Value.ToString
            Next
            dtPLB.Rows.Add(r)
        Next
        dtPLB.AcceptChanges()
        DataGridView1.DataSource = dsPLB.Tables("Plb")
        DataGridView1.Sort(DataGridView1.Columns(0), ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub DiscardChanges()
        editTextBox.Capture = False
        editTextBox.Visible = False
        headerInEdit = Nothing
        ' Needs at least one grid row, since it goes to row 0 of ThisCol.
        DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(ThisCol)
    End Sub

    Private Sub EditHeader()
        ' Row index -1 gives the header cell's rectangle, which places the box over the header.
        Dim totalBounds As Rectangle = DataGridView1.GetCellDisplayRectangle(ThisCol, -1, False)
        If editTextBox IsNot Nothing AndAlso editTextBox.Visible Then
            Exit Sub
        End If

        headerInEdit = DataGridView1.Columns(ThisCol)
        ' The box is created and its handlers attached once, so later renames reuse it and no
        ' handler is attached twice.
        If editTextBox Is Nothing Then
            editTextBox = New TextBox()
            editTextBox.BorderStyle = BorderStyle.None
            editTextBox.Text = headerInEdit.HeaderText
            editTextBox.Visible = False
            editTextBox.Multiline = True
            ' Return goes to editTextBox_KeyDown, not to the grid around the box, and types no line break.
            editTextBox.AcceptsReturn = True
            AddHandler editTextBox.KeyPress, Sub(s As Object, k As KeyPressEventArgs) k.Handled = (k.KeyChar = ControlChars.Cr)
            AddHandler editTextBox.LostFocus, New EventHandler(AddressOf editTextBox_LostFocus)
            AddHandler editTextBox.KeyDown, New KeyEventHandler(AddressOf editTextBox_KeyDown)
            AddHandler editTextBox.MouseDown, New MouseEventHandler(AddressOf editTextBox_MouseDown)
            DataGridView1.Controls.Add(editTextBox)
            editTextBox.BringToFront()
        End If

        ' Fits the box inside the header with small margins, e.g. a 100x22 header at left 50, top
        ' 0 gives a 98x18 box at left 51, top 3.
        editTextBox.Height = totalBounds.Height - 4
        editTextBox.Width = totalBounds.Width - 2
        editTextBox.Top = totalBounds.Top + 3
        editTextBox.Left = totalBounds.Left + 1
        editTextBox.Text = headerInEdit.HeaderText
        editTextBox.Visible = True
        ' Capture makes clicks outside the box reach editTextBox_MouseDown, which commits the
        ' name.
        editTextBox.Capture = True
        editTextBox.Focus()
    End Sub
#End Region ' Column Name Editor

#Region "Check On Line Links"

    Public Structure sFindRepl
        Dim FindNxt As Boolean ' Find Next button flag
        Dim ListAll As Boolean ' List All button flag
        Dim ReplNxt As Boolean ' Replace Next button flag
        Dim ReplAll As Boolean ' Replace All button flag
        Dim strFind As String ' string to find
        Dim arrLook As ArrayList
        Dim strLook As String ' column to look in
        Dim strRepl As String ' replace string
        Dim MatchCase As RegexOptions
        Dim MatchWord As Boolean
        Dim UseWildcards As Boolean
        Dim UseRegEx As Boolean

        ''' <summary>
        ''' Builds the regex pattern for a search. With wildcards the text is escaped and then "?"
        ''' becomes "." and "*" becomes ".*", e.g. "R1*" gives "R1.*"; regex mode uses the text as
        ''' typed, and otherwise the text is escaped, e.g. "a.b" gives "a\.b".
        ''' </summary>
        Public Function GetDecoratedFindString() As String
            Dim Find As String = ""
            ' The wildcard and regex flags, and the wildcard text, are read from FindRepl, while
            ' the plain branch and MatchWord use this instance's own fields. Wildcards win when
            ' both flags are set.
            If FindRepl.UseWildcards Then
                Find = Regex.Escape(FindRepl.strFind)
                Find = Find.Replace("\?", ".")
                Find = Find.Replace("\*", ".*")
            ElseIf FindRepl.UseRegEx Then
                Find = strFind
            Else
                Find = Regex.Escape(strFind)
            End If
            ' MatchWord wraps the pattern in word boundaries, e.g. "\ba\.b\b".
            If (MatchWord) Then
                Find = "\b" & Find & "\b"
            End If
            Return Find
        End Function
    End Structure ' sFindRepl
    ' Index into Glbl.Attribs of the on-line link attribute (Init sets Attribs(7) to OnLineLink).
    Private Enum ATTRIB_INDICES : onLineLink = 7 : End Enum
    Partial Public Class SelectedRowsSorter
        Implements IComparer
    End Class

    Private Sub verifyOnLineLink_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs)

        Try
            ' Runs on the worker thread, and only when the grid has the column named by the link
            ' attribute.
            If DataGridView1.Columns.Contains(DfltPref.Glbl.Attribs(ATTRIB_INDICES.onLineLink).Name) Then
                Dim selectedItemCnt As Integer = 0
                Dim i As Integer = 0
                Dim broken As Integer = 0
                Dim checked As Integer = 0

                Dim selectedRowCnt = DataGridView1.SelectedRows.Count

                BackgroundWorker.ReportProgress(0, String.Format("Status: 0/{0}", selectedRowCnt))

                ' The selection is copied into an array and sorted with SelectedRowsSorter, so
                ' rows are checked in that comparer's order rather than selection order.
                Dim selectedRows(selectedRowCnt - 1) As DataGridViewRow
                DataGridView1.SelectedRows.CopyTo(selectedRows, 0)

                Array.Sort(selectedRows, New SelectedRowsSorter)
                For Each selectedRow As DataGridViewRow In selectedRows

                    If BackgroundWorker.CancellationPending Then
                        e.Cancel = True
                        OnLineLinkVerificationStatus = ""
                        Exit Sub
                    End If

                    Dim onLineLinkCell As DataGridViewCell = selectedRow.Cells(DfltPref.Glbl.Attribs(ATTRIB_INDICES.onLineLink).Name)

                    ' The cancel event is reset before each row, so a cancel that was already
                    ' handled does not stop the next check.
                    cancelLinkChecker.Reset()
                    Dim validation As String = ""
                    ' A failed check whose status equals LinkChecker.EMPTYStatus counts as empty;
                    ' any other failure counts as broken.
                    If Not LinkChecker.isValid(onLineLinkCell.Value.ToString, validation, cancelLinkChecker) Then
                        If validation = LinkChecker.EMPTYStatus Then
                            selectedItemCnt += 1
                        Else
                            broken += 1
                        End If
                    End If

                    ' After a cancel request the row's result is not written and no progress is
                    ' reported.
                    If Not BackgroundWorker.CancellationPending Then
                        selectedRow.Cells("onLineLinkError").Value = validation

                        checked += 1
                        Dim msg As String = String.Format("Status: {0}/{1}", checked, DataGridView1.SelectedRows.Count)
                        ' Percent of the row count taken at the start, e.g. 3 of 12 rows gives 25.
                        Dim progress = 100 * (CDbl(checked) / selectedRowCnt)
                        BackgroundWorker.ReportProgress(CInt(progress), msg)
                    End If

                Next ' For Each selectedRow As DataGridViewRow In selectedRows
                OnLineLinkVerificationStatus = "Scan results: " & vbNewLine
                OnLineLinkVerificationStatus &= vbTab & String.Format("{0} links checked", checked) & vbNewLine
                ' OK is the rest of the checked rows, e.g. 10 checked, 2 broken and 1 empty give 7
                ' OK.
                OnLineLinkVerificationStatus &= vbTab & String.Format("{0} links OK", checked - broken - selectedItemCnt) & vbNewLine
                OnLineLinkVerificationStatus &= vbTab & String.Format("{0} links empty", selectedItemCnt) & vbNewLine
                OnLineLinkVerificationStatus &= vbTab & String.Format("{0} links broken", broken)
            End If

        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub ' END: verifyOnLineLink_DoWork

    Private Sub OnLineLinksWorkerCompletedEventHandler(ByVal sender As Object, ByVal e As ComponentModel.RunWorkerCompletedEventArgs)
        Dim msg As String
        ' A cancelled run cancels the dialog. Its status is empty when the cancel was seen inside
        ' the loop, so the message then carries no counts.
        If Not e.Cancelled Then
            PRGSDLG.CloseDialog()
            msg = "On-Line-Link verification task was done."
        Else
            PRGSDLG.CancelDialog()
            msg = "On-Line-Link verification task was canceled."
        End If
        MsgBox(msg & vbNewLine & vbNewLine & OnLineLinkVerificationStatus)
    End Sub

    Private Sub CheckOnLineLinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOnLineLinksToolStripMenuItem.Click, CheckOnLineLinksToolStripMenuItem1.Click

        ' With no selected rows no worker or dialog is created.
        If DataGridView1.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        Try

            If DataGridView1.Columns.Contains(DfltPref.Glbl.Attribs(ATTRIB_INDICES.onLineLink).Name) Then

                ' A new worker is made on each click, so handlers from an earlier run are not
                ' attached to it.
                BackgroundWorker = New ComponentModel.BackgroundWorker
                BackgroundWorker.WorkerReportsProgress = True
                BackgroundWorker.WorkerSupportsCancellation = True
                AddHandler BackgroundWorker.DoWork, New ComponentModel.DoWorkEventHandler(AddressOf verifyOnLineLink_DoWork)
                AddHandler BackgroundWorker.ProgressChanged, AddressOf verify_ProgressChanged
                AddHandler BackgroundWorker.RunWorkerCompleted, AddressOf OnLineLinksWorkerCompletedEventHandler

                PRGSDLG = New Progress
                PRGSDLG.Owner = Me

                PRGSDLG.ProgressBar1.Style = ProgressBarStyle.Continuous
                PRGSDLG.Text = "Verifying selection - please wait"

                StartBackgroundWorker()

                ' ShowDialog blocks here until the progress dialog closes, while the worker runs
                ' the checks.
                PRGSDLG.ShowDialog()

                ' A dialog closed without Done sets cancelLinkChecker, which is passed to
                ' LinkChecker.isValid for the check in progress.
                If PRGSDLG.Done Then
                Else
                    cancelLinkChecker.Set()
                End If

                ' The repaint runs RowPrePaint again, which colours rows from the results just
                ' written.
                DataGridView1.Refresh()
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try

    End Sub

    Private Sub DataGridView1_RowPrePaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles DataGridView1.RowPrePaint
        ' Needs an "onLineLinkError" column whose cell value is not Nothing in every painted row.
        Dim onLineLinkErrColIndex As Integer = DataGridView1.Columns("onLineLinkError").Index
        Dim onLineLinkError As String = DataGridView1.Rows(e.RowIndex).Cells(onLineLinkErrColIndex).Value.ToString

        ' An empty result leaves the row's colours as they are. LinkChecker.OKStatus gives green,
        ' EMPTYStatus yellow, and any other text red, with that text as the tooltip of every cell.
        If Not String.IsNullOrEmpty(onLineLinkError) Then
            If onLineLinkError = LinkChecker.OKStatus Then
                Dim dgvrow = DataGridView1.Rows(e.RowIndex)
                dgvrow.DefaultCellStyle.BackColor = Color.LightGreen
                dgvrow.DefaultCellStyle.SelectionBackColor = Color.Green
                Exit Sub
            End If

            If onLineLinkError = LinkChecker.EMPTYStatus Then
                Dim dgvrow = DataGridView1.Rows(e.RowIndex)
                dgvrow.DefaultCellStyle.BackColor = Color.Yellow
                dgvrow.DefaultCellStyle.SelectionBackColor = Color.Gold

                For Each dgvcell As DataGridViewCell In dgvrow.Cells
                    dgvcell.ToolTipText = onLineLinkError
                Next
                Exit Sub
            End If

            Dim dgvrow1 = DataGridView1.Rows(e.RowIndex)
            dgvrow1.DefaultCellStyle.BackColor = Color.Red
            dgvrow1.DefaultCellStyle.SelectionBackColor = Color.DarkRed

            For Each dgvcell As DataGridViewCell In dgvrow1.Cells
                dgvcell.ToolTipText = onLineLinkError
            Next
        End If
    End Sub

#End Region

    Private Sub LibMgr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Before the grid takes the key (KeyPreview): Ctrl held as the key event says, or as the grid's last KeyDown was.
        intCtlKey = If(e.Control OrElse Strings.Right(strKey, 1) = Chr(17), e.KeyCode, 0)
        ' Ctrl+F opens the find dialog from anywhere on the form.
        If e.Control And e.KeyCode = Keys.F Then
            ShowFindDialog()
        End If
    End Sub


End Class ' LibMgr
