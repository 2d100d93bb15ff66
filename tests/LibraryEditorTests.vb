Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The library editor's keys, new column, Replace All and Undo/Redo, each as a user meets it, from
''' Form1's editor handler (the licence check passed) through the editor's own handlers.
''' </summary>
Partial Public Class LibraryTests
    Private Shared ReadOnly Cap As String = String.Join(vbTab, C0805, "b1", "CAPC2013X100M", "Capacitor;Chip;0805", "", "")
    Private Shared ReadOnly Res As String = String.Join(vbTab, R0603, "b2", "RESC1608X55M", "Resistor;Chip;0603", "", "")
    Private Shared ReadOnly Big As String = String.Join(vbTab, R1206, "b3", "RESC3216X60M", "Resistor;Chip;1206", "", "")

    <Fact>
    Public Sub Editor_ShiftClickAndCtrlCCtrlV_CopyTheRowsIntoTheOtherEditor()
        Dim E1 = Open("EditorToolStripMenuItem_Click", Library("keysfrom", Res, Big)), E2 = Open("EditorToolStripMenuItem_Click", Library("keysinto", Cap))
        E1.DataGridView1.Rows(0).Selected = True
        Key(E1, "DataGridView1_KeyDown", Keys.Shift Or Keys.ShiftKey)   ' Shift held for a click on the second row
        E1.DataGridView1.Rows(1).Selected = True
        Key(E1, "DataGridView1_KeyUp", Keys.ShiftKey)
        CtrlKey(E1, Keys.C)
        Assert.Equal({"This operation cannot be undone. Continue?"}, Answer(Sub() CtrlKey(E2, Keys.V), DialogResult.Yes))
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "RESC3216X60M"}, Shown(E2))
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    <Fact>
    Public Sub Editor_NewColumnNamedWithReturn_ShowsTheName()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("newcolreturn", Cap, Res))
        Click(E, "CntxtMINewColumn_Click")
        Dim Name = CType(Field(E, "editTextBox"), TextBox)
        Name.Text = "Supplier"
        Press(Name, Keys.Return)
        Assert.False(Name.Visible)
        Assert.Equal("Supplier", E.DataGridView1.Columns(E.DataGridView1.Columns.Count - 1).HeaderText)
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_NewColumnNamedByClickingAway_ThenACellEdits()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("newcolclick", Cap, Res))
        Click(E, "CntxtMINewColumn_Click")
        Dim Name = CType(Field(E, "editTextBox"), TextBox)
        Name.Text = "Supplier"
        E.editTextBox_LostFocus(Name, EventArgs.Empty)   ' a click outside the box
        Edit(E, 1, "Supplier", "Acme")   ' a double-click into a cell, then typing
        Assert.Equal({"", "Acme"}, E.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Column(E, "Supplier")).Value)))
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_ReplaceAllAfterDeleteUndoDelete_ReplacesInTheRowsLeft()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("replafterdelete", Cap, Res, Big))
        Click(E, "CntxtMINewRow_Click")   ' the new row, selected
        Click(E, "CntxtMIDeleteRow_Click")
        Click(E, "ToolStripButtonUndo_Click")
        E.DataGridView1.Rows(2).Selected = True   ' the last part before the new row
        Click(E, "CntxtMIDeleteRow_Click")
        Click(E, "ToolStripButtonFind_Click")
        Dim Dlg = CType(Field(E, "FindDLG"), Find)
        Click(Dlg, "Find_Activated")
        Click(Dlg, "ToolStripButtonRepl_Click")
        Dlg.CboBxFind.Text = "Chip"
        Dlg.CboBxReplace.Text = "SMD"
        Dlg.CboBxLook.SelectedItem = "Description"
        Assert.Equal({"2Replacements were made"}, Answer(Sub() Click(Dlg, "BtnReplAll_Click")))
        Assert.Equal({"Capacitor;SMD;0805", "Resistor;SMD;0603", ""}, E.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Column(E, "Description")).Value)))
        Answer(AddressOf Dlg.Close) : Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_NewColumnNamedAsAnExistingOne_IsRefusedThenTakesAnotherName()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("newcoldup", Cap, Res))
        Click(E, "CntxtMINewColumn_Click")
        Dim Name = CType(Field(E, "editTextBox"), TextBox)
        Name.Text = "Description"
        Assert.Equal({"Column name already exists"}, Answer(Sub() Press(Name, Keys.Return)))
        Assert.Empty(Answer(Sub() E.editTextBox_LostFocus(Name, EventArgs.Empty)))   ' Mono's focus round trip as the message closes
        Assert.Equal("Description", Name.Text)   ' the refused name, to be changed
        Name.Text = "Supplier"
        Press(Name, Keys.Return)
        Assert.False(Name.Visible)
        Assert.Equal("Supplier", E.DataGridView1.Columns(E.DataGridView1.Columns.Count - 1).HeaderText)
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_CellLeftWithEscape_KeepsUndoAndRedo()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("escape", Cap, Res))
        Click(E, "CntxtMINewRow_Click") : Click(E, "CntxtMINewRow_Click")
        Click(E, "ToolStripButtonUndo_Click")   ' one step to undo, one to redo
        E.DataGridView1.CurrentCell = E.DataGridView1(Column(E, "Description"), 0)
        E.DataGridView1.BeginEdit(True)   ' a double-click into the cell
        Press(E.DataGridView1.EditingControl, Keys.Escape)
        Assert.False(E.DataGridView1.IsCurrentCellInEditMode)
        Assert.True(E.ToolStripButtonUndo.Enabled)
        Assert.True(E.ToolStripButtonRedo.Enabled)
        Answer(AddressOf E.Close)
    End Sub

    ' ---- keys ----

    ''' <summary>A key event on the grid as Mono raises it: KeyData carries the modifiers held, so KeyValue does too.</summary>
    Private Shared Sub Key(L As LibMgr, Handler As String, Data As Keys)
        L.GetType().GetMethod(Handler, Any).Invoke(L, {L.DataGridView1, New KeyEventArgs(Data)})
    End Sub

    ''' <summary>Ctrl down (repeating while held), the letter down and up, then Ctrl up.</summary>
    Private Shared Sub CtrlKey(L As LibMgr, Letter As Keys)
        Key(L, "DataGridView1_KeyDown", Keys.Control Or Keys.ControlKey) : Key(L, "DataGridView1_KeyDown", Keys.Control Or Keys.ControlKey)
        Key(L, "DataGridView1_KeyDown", Keys.Control Or Letter) : Key(L, "DataGridView1_KeyUp", Keys.Control Or Letter)
        Key(L, "DataGridView1_KeyUp", Keys.ControlKey)
    End Sub

    ''' <summary>
    ''' A key pressed in a focused control, as the message loop hands it on: first to the key
    ''' preprocessing of the control and its parents; unless taken there, to the control, followed by
    ''' its character (for Return and Escape the key's code).
    ''' </summary>
    Private Shared Sub Press(C As Control, Code As Keys)
        Dim M = Message.Create(C.Handle, &H100, New IntPtr(Code), IntPtr.Zero)   ' WM_KEYDOWN
        If C.PreProcessMessage(M) Then Return
        Dim WndProc = GetType(Control).GetMethod("WndProc", Any)
        WndProc.Invoke(C, {M})
        WndProc.Invoke(C, {Message.Create(C.Handle, &H102, New IntPtr(Code), IntPtr.Zero)})   ' WM_CHAR
    End Sub
End Class
