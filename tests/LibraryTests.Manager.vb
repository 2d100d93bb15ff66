Imports System.Data
Imports System.Windows.Forms

Partial Public Class LibraryTests
    ''' <summary>In a new library (the list's last item), a new row's cell takes what is typed
    ''' into it.</summary>
    <Fact>
    Public Sub Editor_NewLibraryNewRow_ACellEdits()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("newlib", Cap))
        Answer(Sub() E.CboBxLibFiles.SelectedIndex = E.CboBxLibFiles.Items.Count - 1)
        Click(E, "CntxtMINewRow_Click")
        Edit(E, 0, "Land Pattern", "NEWPART")   ' a double-click into the cell, then typing
        Assert.Equal({"NEWPART"}, CType(Field(E, "dtPLB"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Land Pattern"))))
        Answer(AddressOf E.Close)
    End Sub

    ''' <summary>Two rows copied from another editor and pasted into a new library: a pasted
    ''' row's cell takes what is typed into it.</summary>
    <Fact>
    Public Sub Editor_NewLibraryPastedRows_ACellEdits()
        Dim E1 = Open("EditorToolStripMenuItem_Click", Library("newlibfrom", Cap, Res)), E2 = Open("EditorToolStripMenuItem_Click", Library("newlibinto", Big))
        Answer(Sub() E2.CboBxLibFiles.SelectedIndex = E2.CboBxLibFiles.Items.Count - 1)
        E1.DataGridView1.Rows(0).Selected = True : E1.DataGridView1.Rows(1).Selected = True
        Click(E1, "CntxtMICopy_Click")
        Answer(Sub() Click(E2, "CntxtMIPaste_Click"), DialogResult.Yes)
        Edit(E2, 1, "Land Pattern", "NEWPART")
        Assert.Equal({"CAPC2013X100M", "NEWPART"}, CType(Field(E2, "dtPLB"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Land Pattern"))))
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    ''' <summary>A sort by a column header click, undone, or undone and redone: a cell then takes
    ''' what is typed into it.</summary>
    <Fact>
    Public Sub Editor_ColumnSortUndone_ACellEdits()
        Assert.Equal({"Capacitor", "Resistor;Chip;0603", "Resistor;Chip;1206"}, SortUndoEdit("sortundo", "ToolStripButtonUndo_Click"))
    End Sub

    <Fact>
    Public Sub Editor_ColumnSortRedone_ACellEdits()
        Assert.Equal({"Capacitor", "Resistor;Chip;0603", "Resistor;Chip;1206"}, SortUndoEdit("sortredo", "ToolStripButtonUndo_Click", "ToolStripButtonRedo_Click"))
    End Sub

    ''' <summary>Sorts by Description, clicks the Undo/Redo buttons given, types "Capacitor" into the
    ''' first row's Description; returns the Descriptions shown.</summary>
    Private Shared Function SortUndoEdit(Name As String, ParamArray Buttons As String()) As String()
        Dim E = Open("EditorToolStripMenuItem_Click", Library(Name, Big, Cap, Res))
        Dim Desc = Column(E, "Description")
        E.GetType().GetMethod("DataGridView1_ColumnHeaderMouseClick", Any).Invoke(E, {E.DataGridView1, New DataGridViewCellMouseEventArgs(Desc, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
        For Each B In Buttons : Click(E, B) : Next
        Edit(E, 0, "Description", "Capacitor")
        Dim Shown = E.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Desc).Value)).ToArray()
        Answer(AddressOf E.Close)
        Return Shown
    End Function
End Class
