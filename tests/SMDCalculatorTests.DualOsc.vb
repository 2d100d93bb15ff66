''' <summary>
''' The OSC corner-concave fillets, from the same entries as the OSC group above but with row 2
''' ranges that differ from row 1 (L2 0.4, S2 0.2): the lands stay 1.45 1.85 3.80, and the row 1
''' toe and heel must use the L1 and S1 tolerances, T(0.2) 0.2449 and T(0.4) 0.4243:
''' toe = (3.80 + 1.85 - 4.9 - 0.2449) / 2 -> 0.25, heel = (2.4 - 0.4243 - 1.95) / 2 -> 0.01.
''' </summary>
Partial Public Class SMDCalculatorTests
    <Fact>
    Public Sub OscRow1Fillets_UseTheRow1Tolerances()
        Dim f = Open("OSC")
        Enter(f, "TxtBxL1min=4.9;TxtBxL1max=5.1;TxtBxS1min=2.0;TxtBxS1max=2.4;TxtBxL2min=3.0;TxtBxL2max=3.4;TxtBxS2min=1.1;TxtBxS2max=1.3;TxtBxHmax=1.2")
        Assert.Equal("1.45 1.85 3.80 0.25 0.01", Shown(f, "TxtLPX1", "TxtLPY1", "TxtLPC1", "TxtStatToeMin", "TxtStatHeelMin"))
        f.Close()
    End Sub
End Class
