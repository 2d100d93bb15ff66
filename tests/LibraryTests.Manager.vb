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
End Class
