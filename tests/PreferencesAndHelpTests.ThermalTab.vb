Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class PreferencesAndHelpTests
    ''' <summary>The QFP page shows both the lands-on-assembly row (its default is filled) and the
    ''' thermal tab name row; the second goes below the first (ShowSMStg).</summary>
    <Fact>
    Public Sub Preferences_QfpPage_ShowsTheThermalTabRowBelowTheLandsOnAssemblyRow()
        Dim Prefs = OpenPreferences()
        Try
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Prefs.TreeView1.SelectedNode = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "QFP, CQFP")
            Dim Land = Prefs.PnlSMStg.PnlLandOnAsy, Tab = Prefs.PnlSMStg.appendThermalTabNamePanel
            Assert.True(Land.Visible AndAlso Tab.Visible)
            Assert.Equal(Land.Bottom, Tab.Top)
        Finally
            Prefs.Close()
        End Try
    End Sub
End Class
