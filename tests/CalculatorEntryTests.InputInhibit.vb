Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>A wire gauge picked (its diameter filled in), then, after Tab, a diameter typed
    ''' over it: the typed diameter drops the gauge, so OK keeps no gauge the wire no longer has.</summary>
    <Fact>
    Public Sub WireDiameterTypedAfterAGauge_DropsTheGauge()
        Dim Window = Calc(PTH, "WIRE", "CboBxCompWireGa=5;TxtBxCompWireDia=1.2")
        Assert.Equal(-1, Window.CboBxCompWireGa.SelectedIndex)
        Assert.Equal(0, ThisDoc.Comp.Misc.WireGa)
    End Sub
End Class
