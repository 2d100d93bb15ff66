Imports LP_Wizard

Partial Public Class PTHCalculatorTests
    ''' <summary>The axial calculator's three choice rows are labelled with the names its setup
    ''' passes to ShowCboA, ShowCboB and ShowCbo1 (family, body style, mount style), not left blank.</summary>
    <Fact>
    Public Sub AxialChoiceRows_CarryTheirNames()
        Dim Window = Calc(PTH, "AX", "")
        Assert.Equal("Family|Body Style|Mount Style", String.Join("|", Window.LblCompCboA.Text, Window.LblCompCboB.Text, Window.LblCompCbo1.Text))
    End Sub
End Class
