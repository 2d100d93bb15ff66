Imports System.Data
Imports System.Windows.Forms

Partial Public Class LibraryTests
    ''' <summary>One cell copied with Ctrl+C and pasted with Ctrl+V into another row's cell
    ''' of the same column.</summary>
    <Fact>
    Public Sub Editor_CtrlCOneCellCtrlVIntoAnother_PastesItsText()
        Dim E = Open("EditorToolStripMenuItem_Click", Library("onecell", Cap, Res))
        Dim Desc = Column(E, "Description")
        E.DataGridView1.CurrentCell = E.DataGridView1(Desc, 0)
        CtrlKey(E, Keys.C)
        E.DataGridView1.CurrentCell = E.DataGridView1(Desc, 1)
        Assert.Empty(Answer(Sub() CtrlKey(E, Keys.V)))
        Assert.Equal({"Capacitor;Chip;0805", "Capacitor;Chip;0805"}, CType(Field(E, "dtPLB"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Description"))))
        Answer(AddressOf E.Close)
    End Sub
End Class
