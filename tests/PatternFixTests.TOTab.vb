Imports LP_Wizard

Partial Public Class PatternFixTests
    ' TO220 flange mount (the TO220 case of PTHCalculatorTests): the tab pad, pin 4 at C1 3.5 from
    '   pin 1, is X2 = A max 10.40 by Y2 = T2 + B + sqrt(0.2^2 + 0.8^2) 11.12 -> 11.10, so its stack
    '   takes the rectangle symbol (r), though the signal pads are square (X1 = Y1 1.80).
    <Fact>
    Public Sub FlangeTO220_TabStackFollowsTheTabSizes()
        Dim Window = Calc(PTH, "TO220", "CboBxCompA=0;TxtBxPitch=2.54;TxtBxPinPkg=3;TxtBxSnom=0;TxtBxLnom=3.5;TxtBxAmin=9.7;TxtBxAmax=10.4;TxtBxBmin=8.6;TxtBxBmax=9.4;TxtBxHmin=4.3;TxtBxHmax=4.6;TxtBxT1min=0.5;TxtBxT1max=0.6;TxtBxT2min=1.2;TxtBxT2max=1.4;TxtBxW1min=0.7;TxtBxW1max=0.8;TxtBxd2min=3.5;TxtBxd2max=3.9;TxtBxMmin=15;TxtBxMmax=15.5")
        Dim Tab = LandPatrn.PadStacks(LandPatrn.Pins(4).iStk)
        Assert.Equal("TO254P1030X1005X460-3P", Window.TxtBxLPName.Text)
        Assert.Equal("r1110_1040c555h370t420_480_55 r", Tab.Name & " " & Tab.Sym)
    End Sub
End Class
