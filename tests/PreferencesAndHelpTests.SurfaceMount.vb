Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class PreferencesAndHelpTests
    ''' <summary>A corner round that is no number keeps the chip page when another page is picked,
    ''' and the read library picked there (for chips alone) is not stored (CheckSMStgInp, AsnProc).</summary>
    <Fact>
    Public Sub Preferences_ChipCornerRoundNotANumber_KeepsThePageAndItsLibrary()
        Dim Libs = {"PCBM-STARTER", "THP7251", "Wizard"}.Select(Function(n) Path.Combine(Application.StartupPath & "\CAD Data", n & ".plb09")).ToArray()
        UsrPref.Glbl.plbFiles = Libs
        Dim Prefs = OpenPreferences()
        Try
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Dim Chip = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Chip")
            Prefs.TreeView1.SelectedNode = Chip
            Run(Sub() Prefs.CboBxReadLibrary.SelectedIndex = 1, Answer:=DialogResult.No)
            Prefs.PnlSMStg.TxtBxUsrCRnd.Text = "abc"
            Prefs.TreeView1.SelectedNode = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Global Settings")
            Assert.Same(Chip, Prefs.TreeView1.SelectedNode)
            Assert.Equal(Libs(0), IntrmPref.Calc.CHP.ReadFromLibraryName)
        Finally
            Prefs.PnlSMStg.TxtBxUsrCRnd.Text = "0.02"
            Prefs.Close()
        End Try
    End Sub
End Class
