Imports LP_Wizard

Partial Public Class WizardTests
    ''' <summary>
    ''' Extended layers saved in the profile, cleared in the wizard, then the Pads layer defaults:
    ''' the box is ticked again as saved, and the defaults are shown shifted by 100 (solder mask top
    ''' 21 + 100).
    ''' </summary>
    <Fact>
    Public Sub PadsLayerDefaults_AfterClearingTheSavedExtendedLayers_ShowsTheExtendedDefaults()
        Dim Failure As Exception = Nothing, Shown As Decimal, Saved = UsrPref.Wzrd.CadTool.Pads.ExtLyr
        UsrPref.Wzrd.CadTool.Pads.ExtLyr = True
        Try
            Wizard(Sub(w)
                       Offer(w, "Pads", NewFolder("PadsDflts"))
                       w.ChkBxPadsExtLyr.Checked = False
                       Try
                           w.ButtonPadsLayerDflt.PerformClick()
                       Catch ex As Exception
                           Failure = ex
                       End Try
                       Shown = w.NumUDPadsSMT.Value
                   End Sub)
        Finally
            UsrPref.Wzrd.CadTool.Pads.ExtLyr = Saved
        End Try
        Assert.Null(Failure)
        Assert.Equal(121D, Shown)
    End Sub

    ''' <summary>The Pads ASCII layer defaults set the Pads ASCII layers (solder mask top 21).
    ''' </summary>
    <Fact>
    Public Sub PascLayerDefaults_SetThePadsAsciiLayers()
        Dim Shown As Decimal
        Wizard(Sub(w)
                   Offer(w, "Pads_Ascii", NewFolder("PascDflts"))
                   w.NumUDPascSMT.Value = 5
                   w.BtnPascDflts.PerformClick()
                   Shown = w.NumUDPascSMT.Value
               End Sub)
        Assert.Equal(21D, Shown)
    End Sub

    ''' <summary>Extended layers saved in the profile, then the Pads layer defaults: the part type
    ''' text layer default 1 stays 1, as the reference designator's and the Pads ASCII defaults' do, not 101.
    ''' </summary>
    <Fact>
    Public Sub PadsLayerDefaults_WithExtendedLayers_KeepThePartTypeLayerOne()
        Dim Shown As Decimal(), Saved = UsrPref.Wzrd.CadTool.Pads.ExtLyr
        UsrPref.Wzrd.CadTool.Pads.ExtLyr = True
        Try
            Wizard(Sub(w)
                       Offer(w, "Pads", NewFolder("PadsPttDflt"))
                       w.ButtonPadsLayerDflt.PerformClick()
                       Shown = {w.NumUDPadsSMT.Value, w.NumUDPadsRDT.Value, w.NumUDPadsPTT.Value}
                   End Sub)
        Finally
            UsrPref.Wzrd.CadTool.Pads.ExtLyr = Saved
        End Try
        Assert.Equal({121D, 1D, 1D}, Shown)
    End Sub
End Class
