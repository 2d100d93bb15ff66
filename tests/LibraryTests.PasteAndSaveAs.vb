Imports System.Data
Imports System.IO
Imports System.Windows.Forms

Partial Public Class LibraryTests
    ''' <summary>A copied part whose land pattern differs from a library part only in case, pasted
    ''' with Overwrite, replaces that part; Undo puts the old one back.</summary>
    <Fact>
    Public Sub Editor_PasteOverwritesAPartNamedInOtherCase_UndoPutsItBack()
        Dim From = Library("casefrom", String.Join(vbTab, R0603, "new", "RESC1608X55M", "Resistor;Chip;0603", "", ""))
        Dim Into = Library("caseinto", String.Join(vbTab, R0603, "old", "resc1608x55m", "old", "", ""))
        Dim E1 = Open("EditorToolStripMenuItem_Click", From), E2 = Open("EditorToolStripMenuItem_Click", Into)
        E1.DataGridView1.Rows(0).Selected = True
        Click(E1, "CntxtMICopy_Click")
        Answer(Sub() Click(E2, "CntxtMIPaste_Click"), DialogResult.Yes, "BtnOverwrite")
        Dim Builds = Function() CType(Field(E2, "dtPLB"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Build Info"))).ToArray()
        Assert.Equal({"new"}, Builds())
        Click(E2, "ToolStripButtonUndo_Click")
        Assert.Equal({"old"}, Builds())
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    ''' <summary>Saving a loaded library under the name of another existing library (Save As, with
    ''' that name picked in its dialog) keeps the loaded file and backs up the one written over.</summary>
    <Fact>
    Public Sub Editor_SaveAsOverAnotherLibrary_KeepsTheLoadedFileAndBacksUpTheOther()
        Dim Src = Library("saveasfrom", String.Join(vbTab, R0603, "b1", "RESC1608X55M", "Resistor;Chip;0603", "", ""))
        Dim Dst = Library("saveasinto", String.Join(vbTab, C0805, "b2", "CAPC2013X100M", "Capacitor;Chip;0805", "", ""))
        Dim SrcBefore = File.ReadAllText(Src), DstBefore = File.ReadAllText(Dst)
        Dim E = Open("EditorToolStripMenuItem_Click", Src)
        Dim Info = CType(Field(E, "Library"), ValueType)   ' the boxed structure itself, not a copy
        Info.GetType().GetField("outfile").SetValue(Info, Dst)
        E.GetType().GetField("Library", Any).SetValue(E, Info)
        Assert.Empty(Answer(Sub() E.GetType().GetMethod("SaveLib", Any).Invoke(E, Nothing)))
        Assert.Equal(SrcBefore, File.ReadAllText(Src))
        Assert.Equal(DstBefore, File.ReadAllText(Path.ChangeExtension(Dst, "bak")))
        Assert.Equal(File.ReadAllLines(Src).Skip(1), File.ReadAllLines(Dst).Skip(1))
        Answer(AddressOf E.Close)
    End Sub
End Class
