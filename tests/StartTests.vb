Imports System.Windows.Forms

Public Class StartTests
    <Fact>
    Public Sub Start_OpensTheMainWindowInCalculatorMode()
        Dim Main As Form = Dialogs.MainForm()
        If Main.Visible Then Main.Close() : Main = Dialogs.MainForm()
        ' The profile goes to a folder of the test's own, and the update check's request to a proxy
        ' on this machine where nothing listens; Cancel keeps the check on when it can't be reached.
        LP_Wizard.DfltPref.Glbl.dat = IO.Path.Combine(IO.Path.GetTempPath(), "StartTests.xml")
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        Dim Seen = Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)

        Assert.Contains(Seen, Function(s) s.EndsWith("|License not found, LP Wizard will run in 'Calculator' mode"))
        Dim Bar = CType(Main.Controls.Find("ToolStrip1", True)(0), ToolStrip)
        Dim Calculators = CType(Bar.Items("ToolStripDropDownButtonCalc"), ToolStripDropDownButton)
        Assert.Equal({"SMD Calculator", "PTH Calculator", "SMD Connector Calculator", "PTH Connector Calculator",
                      "Hole Size Calculator", "Hole Padstack Calculator", "Via Calculator", "Convert Units"},
                     Calculators.DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
        ' The editor is offered only with a licence.
        Assert.False(CType(Bar.Items("ToolStripDropDownButtonLibMgr"), ToolStripDropDownButton).DropDownItems("ToolStripMIEditor").Visible)
    End Sub
End Class
