Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class PreferencesAndHelpTests
    ''' <summary>A ball size that is no number stays in its cell (CellEndEdit stores nothing); the
    ''' size above it is then typed and checked against it without an error (ChkCell).</summary>
    <Fact>
    Public Sub Preferences_BallSizeNextToOneThatIsNoNumber_IsCheckedWithoutAnError()
        Dim Prefs = OpenPreferences()
        Try
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Prefs.TreeView1.SelectedNode = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "BGA")
            Prefs.RadBtnStg_GAUsr.Checked = True
            Dim Grid = Prefs.DGVBGAUsr
            For Each Entry In {New With {.Row = 1, .Text = "abc"}, New With {.Row = 0, .Text = "0.9"}}
                Grid.CurrentCell = Grid.Rows(Entry.Row).Cells(0)
                Grid.BeginEdit(True)
                Grid.EditingControl.Text = Entry.Text
                Grid.EndEdit()
            Next
            Assert.Equal("", Grid.Rows(0).Cells(0).ErrorText)
        Finally
            Prefs.Close()
        End Try
    End Sub
End Class
