''' <summary>The DIP socket samples hold the width across the rows in A and the
''' body length in B, so Demo names the socket by its length (L) and draws the body over the pins.</summary>
Partial Public Class PTHCalculatorTests

    <Theory>
    <InlineData(0, "9.91 10.41 17.53 18.03", "DIPS762W50P254L1778H432Q14")>
    <InlineData(1, "9.91 10.41 17.53 18.03", "DIPS762W63P254L1778H450Q14")>
    <InlineData(2, "9.40 9.91 18.54 19.05", "DIPS762W51P254L1880H420Q14")>
    Public Sub DipSocket_Demo_NamedByItsBodyLength(ByVal Lead As Integer, ByVal Body As String, ByVal Name As String)
        Dim Window = SampleDemo(PTH, "DIPS", "CboBxCompA=" & Lead)
        Assert.Equal(Body, SampleBoxes(Window, "TxtBxAmin", "TxtBxAmax", "TxtBxBmin", "TxtBxBmax"))
        Assert.StartsWith(Name, Window.TxtBxLPName.Text)
    End Sub
End Class
