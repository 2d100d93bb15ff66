Imports System.Data
Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>Demo and OK, then the column count (BGA) or the row count (PGA, numbered
    ''' rows) emptied and OK again: the box is marked and no pattern is computed.</summary>
    <Theory>
    <InlineData(SMD, "BGA", "TxtBx_GAColCnt")>
    <InlineData(PTH, "PGA", "TxtBx_GARowCnt")>
    Public Sub EmptyGridCount_IsRefusedAndComputesNothing(ByVal Menu As String, ByVal Family As String, ByVal Count As String)
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Window = Open(Menu, Family)
                        Window.BtnCompDemo.PerformClick()
                        Window.BtnCompOK.PerformClick()
                        Window.ActiveControl = Window.Controls.Find(Count, True)(0)
                        Window.ActiveControl.Text = ""
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Assert.NotEqual("", Window.ErrorProvider1.GetError(Window.Controls.Find(Count, True)(0)))
        Assert.Equal("", Window.TxtBxLPName.Text)
    End Sub
End Class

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
