Imports System.Globalization
Imports LP_Wizard

Partial Public Class PatternFixTests
    ' SODFL (SOFL set: Silk2Pad 0.25, SilkLn 0.2, SilkRnd 0.1) with one pad 0.8 + T(0.2) -> 1.04 and the
    '   other 1.3 + 0.2449 -> 1.54 wide: B nom 1.75 less 1.04 leaves room for one line (0.71 > 0.7), less
    '   1.54 for none. The lines at +-R2/2 (1.75 -> 1.80) start at the narrow pad's body end, A nom 2.75
    '   -> 2.8 / 2, and run R1 1.9; R1 and R2 are dimensioned half a stroke outside those lines.
    <Theory>
    <InlineData("TxtBxW1min=0.8;TxtBxW1max=1.0;TxtBxW2min=1.3;TxtBxW2max=1.5", "R1 -1.4,-1 0.5,-1; R2 0.6,-0.9 0.6,0.9")>
    <InlineData("TxtBxW1min=1.3;TxtBxW1max=1.5;TxtBxW2min=0.8;TxtBxW2max=1.0", "R1 -0.5,-1 1.4,-1; R2 1.5,-0.9 1.5,0.9")>
    Public Sub SODFLOneLineSilk_IsDimensionedAtItsLines(ByVal Widths As String, ByVal Expected As String)
        Calc(SMD, "SODFL", "TxtBxL1min=3.5;TxtBxL1max=3.9;TxtBxT1min=0.6;TxtBxT1max=1.0;TxtBxT2min=0.6;TxtBxT2max=1.0;" & Widths & ";TxtBxAmin=2.6;TxtBxAmax=2.9;TxtBxBmin=1.6;TxtBxBmax=1.9;TxtBxHmax=1.1")
        Assert.Equal(Expected, String.Join("; ", LandPatrn.DimPts.Where(Function(d) d.Value.StartsWith("R")).Select(Function(d) String.Format(CultureInfo.InvariantCulture, "{0} {1},{2} {3},{4}", d.Value, d.PtA.X, d.PtA.Y, d.PtB.X, d.PtB.Y))))
    End Sub
End Class
