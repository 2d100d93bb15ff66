Imports System.Windows.Forms

Partial Public Class SMDCalculatorTests
    ''' <summary>Keepout inner and bottom, turned on in the layers dialog, are shown on when the
    ''' dialog opens again (SetLayers_Load).</summary>
    <Fact>
    Public Sub Layers_KeepoutInnerAndBottomTurnedOn_AreShownOnAtTheNextOpening()
        Dim f = Open("CHP")
        Dim Lyr = CType(Box(f, "ToolStrip1"), ToolStrip).Items("ToolStripButtonLyr")
        Lyr.PerformClick()
        Dim Dlg = f.OwnedForms.OfType(Of LP_Wizard.SetLayers)().Single()
        Dlg.ChkBxLyrKI.Checked = True
        Dlg.ChkBxLyrKB.Checked = True
        Dlg.Close()
        Lyr.PerformClick()
        Dlg = f.OwnedForms.OfType(Of LP_Wizard.SetLayers)().Single()
        Dim Shown = {Dlg.ChkBxLyrKI.Checked, Dlg.ChkBxLyrKB.Checked}
        Dlg.Close()
        f.Close()
        Assert.Equal({True, True}, Shown)
    End Sub
End Class
