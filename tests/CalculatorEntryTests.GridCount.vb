Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>Demo and OK, then the column count (BGA) or the row count (PGA, numbered
    ''' rows) emptied and OK again: the box is marked and no pattern is computed.</summary>
    <Theory>
    <InlineData(SMD, "BGA", "TxtBx_GAColCnt")>
    <InlineData(PTH, "PGA", "TxtBx_GARowCnt")>
    Public Sub EmptyGridCount_IsRefusedAndComputesNothing(ByVal Menu As String, ByVal Family As String, ByVal Count As String)
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Window = Open(Menu, Family)
                        Window.BtnCompDemo.PerformClick()
                        Window.BtnCompOK.PerformClick()
                        Window.ActiveControl = Window.Controls.Find(Count, True)(0)
                        Window.ActiveControl.Text = ""
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Assert.NotEqual("", Window.ErrorProvider1.GetError(Window.Controls.Find(Count, True)(0)))
        Assert.Equal("", Window.TxtBxLPName.Text)
    End Sub
End Class
