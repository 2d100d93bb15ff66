Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class PreferencesAndHelpTests
    <Fact>
    Public Sub Preferences_ChipPageShowsItsLibraries_AndSaveKeepsThem()
        ' The libraries in "CAD Data" beside the program, named as its start lists them there (the
        ' folder's files, by Directory.GetFiles); the test host's folder has none of its own.
        Dim Libs = {"PCBM-STARTER", "THP7251", "Wizard"}.Select(Function(n) Path.Combine(Application.StartupPath & "\CAD Data", n & ".plb09")).ToArray()
        UsrPref.Glbl.plbFiles = Libs
        Dim Prefs = OpenPreferences()
        Try
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Prefs.TreeView1.SelectedNode = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Chip")
            Assert.EndsWith("PCBM-STARTER.plb09", Prefs.CboBxReadLibrary.Text)
            Assert.EndsWith("Wizard.plb09", Prefs.CboBxWriteLibrary.Text)
            ' Save, as it runs once the licence check has passed.
            GetType(Pref).GetMethod("BtnSave_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Prefs, {Nothing, EventArgs.Empty})
        Finally
            Prefs.Close()
        End Try

        Dialogs.Run(Sub() Dat.GetDfltDat())                    ' the next start's load
        Assert.Equal({Libs(0), Libs(2)}, {UsrPref.Calc.CHP.ReadFromLibraryName, UsrPref.Calc.CHP.WriteToLibraryName})
    End Sub
End Class
