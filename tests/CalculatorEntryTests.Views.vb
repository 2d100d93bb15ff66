Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>A library of rectangular radial capacitors (A 7.0-7.4, B 2.3-2.7), one row per name;
    ''' the radial calculator with a rectangular body and those A and B entered, then Find.</summary>
    Private Function RadialFind(ParamArray Names As String()) As Calc
        Dim Plb = Path.Combine(Path.GetDirectoryName(DfltPref.Glbl.dat), "radial.plb09")
        File.WriteAllLines(Plb, {plbFileHdr, String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description")}.Concat(
                           Names.Select(Function(n) String.Join(vbTab, "RAD;CAPR;1;0;0;460000;540000;700000;740000;230000;270000;45000;55000;670000;0", "", n, "Capacitor"))))
        UsrPref.Glbl.plbFiles = {Plb}
        Dim Window = Calc(PTH, "RAD", "CboBxCompB=1;TxtBxAmin=7;TxtBxAmax=7.4;TxtBxBmin=2.3;TxtBxBmax=2.7")
        Dialogs.Run(Sub() Window.ToolStripButtonFind.PerformClick())
        Return Window
    End Function

    ''' <summary>Find on a rectangular radial body: the part with the A and B entered is listed.</summary>
    <Fact>
    Public Sub RadialRectangularBody_FindListsThePartByAAndB()
        Dim Window = RadialFind("RADPART")
        Assert.Equal({"RADPART"}, Window.DGVSearch.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(2).Value))
    End Sub

    ''' <summary>Two found parts, both rows selected (the grid in multi-part mode): the selection
    ''' is taken as several parts, not as one.</summary>
    <Fact>
    Public Sub SearchGrid_TwoWholeRowsSelected_AreSeveralParts()
        Dim Window = RadialFind("RADPART1", "RADPART2")
        Dialogs.Run(Sub()
                        Window.DGVSearch.MultiSelect = True
                        Window.DGVSearch.ClearSelection()
                        Window.DGVSearch.Rows(0).Selected = True
                        Window.DGVSearch.Rows(1).Selected = True
                    End Sub)
        Assert.Equal(2, Window.DGVSearch.SelectedRows.Count)
        Assert.False(CBool(GetType(Calc).GetField("MultiPtOnePt", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window)))
    End Sub
End Class
