Imports LP_Wizard
Imports LPCore.Data.Structures

''' <summary>The header-family connectors (D-sub, modular jack) through their samples: the drawn
''' assembly dimensions and the description the calculator writes.</summary>
Partial Public Class PTHCalculatorTests

    ''' <summary>A vertical D-sub (mount-style bit 2) has a body with rounded corners, 30.81 x 12.55
    ''' about the origin offset (-5.4864, -1.4224); its A and B dimensions run along the body's
    ''' lower and right edges (dimension Y is negated).</summary>
    <Fact>
    Public Sub DSubVertical_BodyDimensionsSpanTheRoundedBody()
        SampleDemo(Conn, "DB", "CboBxGeneric3=1")
        Dim Span = Function(v As String) LandPatrn.DimPts.Where(Function(d) d.Value = v).Select(Function(d) Math.Round(d.PtA.X, 4) & "," & Math.Round(d.PtA.Y, 4) & " " & Math.Round(d.PtB.X, 4) & "," & Math.Round(d.PtB.Y, 4)).Single()
        Assert.Equal("-20.8914,-4.8526 9.9186,-4.8526", Span("Anom"))
        Assert.Equal("9.9186,-4.8526 9.9186,7.6974", Span("Bnom"))
    End Sub

    ''' <summary>The 8-position right-angle jack's description names its mount style and pin count
    ''' once, then the body.</summary>
    <Fact>
    Public Sub ModularJack_DescriptionNamesMountAndPinsOnce()
        SampleDemo(Conn, "RJ", "")
        Assert.Equal("Modular Jack (RJ),right angle,recept.;8 pin,15.90mm L X 21.30mm W X 13.50mm H", ThisDoc.plb.desc)
    End Sub
End Class
