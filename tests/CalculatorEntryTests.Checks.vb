Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>A catalogue connector with a valid height and a hole of 0, then OK: the hole error
    ''' stands though the height passes, so no pattern is computed.</summary>
    <Theory>
    <InlineData("DB", "TxtBxGenericH=12.5;TxtBxGenericd=0")>
    <InlineData("RJ", "TxtBxGenericH=13.5;TxtBxGenericd=0")>
    <InlineData("USB", "TxtBxGenericA=14.5;TxtBxGenericB=13;TxtBxGenericH=7;TxtBxGenericd=0;TxtBxGenericMd=2.3;TxtBxGenericMA=13.14")>
    Public Sub ConnectorHoleOfZero_WithAValidHeight_IsRefused(ByVal Family As String, ByVal Entries As String)
        Dim Window = Calc(Conn, Family, Entries)
        Assert.NotEqual("", Window.ErrorProvider1.GetError(Window.TxtBxGenericd))
        Assert.Equal("", Window.TxtBxLPName.Text)
    End Sub
End Class
