Imports LP_Wizard

Partial Public Class PatternFixTests
    ' SMD TO (the TO case of SMDCalculatorTests): the body centre is L nom / 2 - T3 min - B nom / 2 =
    '   4.95 - 0.8 - 3.0475 = 1.1025, so the body's right edge is at 4.15 and the tab's corner chamfer
    '   (T3 min x 0.33 = 0.264) ends at 4.414, before the tab tip at 4.95. The assembly A dimension
    '   stands there, not at B nom + chamfer = 6.359 from the origin.
    <Fact>
    Public Sub SmdTO_AssemblyADimensionStandsAtTheTabChamfer()
        Calc(SMD, "TO", "TxtBxPitch=2.28;TxtBxPinPkg=3;TxtBxL1min=9.4;TxtBxL1max=10.4;TxtBxT1min=0.6;TxtBxT1max=1.0;TxtBxT2min=0.9;TxtBxT2max=1.5;TxtBxT3min=0.8;TxtBxT3max=1.2;TxtBxW1min=0.65;TxtBxW1max=0.9;TxtBxW2min=5.0;TxtBxW2max=5.5;TxtBxAmin=6.35;TxtBxAmax=6.73;TxtBxBmin=5.97;TxtBxBmax=6.22;TxtBxHmax=2.39")
        Dim ADim = LandPatrn.DimPts.Single(Function(d) d.Value = "Anom")
        Assert.Equal(4.414, ADim.PtA.X, 4)
        Assert.Equal(4.414, ADim.PtB.X, 4)
    End Sub
End Class
