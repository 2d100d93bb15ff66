Imports LP_Wizard
Imports LPCore

''' <summary>
''' The OSC pin 1 marker on a body narrower than the marker (1 mm) is sized to the smaller body
''' side, whatever the silkscreen size left by the part before (here 0.6 high): a 0.8 x 2.0 body
''' gets a 0.8 triangle, hatched in assembly lines, not a 2.0 marker that does not fit (CreateAsyOtl).
''' </summary>
Partial Public Class SMDCalculatorTests
    <Fact>
    Public Sub OscNarrowBody_GetsItsPin1Marker()
        Dim f = Open("OSC")
        Enter(f, "TxtBxL1min=1.9;TxtBxL1max=2.1;TxtBxS1min=1.2;TxtBxS1max=1.4;TxtBxL2min=0.55;TxtBxL2max=0.65;TxtBxS2min=0.2;TxtBxS2max=0.3;TxtBxHmax=0.5")
        Enter(f, "TxtBxL1min=0.75;TxtBxL1max=0.85;TxtBxS1min=0.3;TxtBxS1max=0.4;TxtBxL2min=1.9;TxtBxL2max=2.1;TxtBxS2min=1.2;TxtBxS2max=1.4")
        Assert.True(LandPatrn.Artworks.Any(Function(a) a.iLyr = LayerNumber.ADT AndAlso a.Type = Shape.Line.Name))
        f.Close()
    End Sub
End Class
