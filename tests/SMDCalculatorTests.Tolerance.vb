Imports System.Windows.Forms

''' <summary>
''' The Alternate Input view when a plus tolerance box is emptied and its minus box is left again.
''' </summary>
Partial Public Class SMDCalculatorTests

    ''' <summary>The minus box is left while its plus box is empty: nothing is converted, and the
    ''' form goes on to take the plus box and the other entries, with the same CHP lands as
    ''' NominalAndTolerance_BecomeMinAndMax.</summary>
    <Theory>
    <InlineData("TxtBxL1tolM", "TxtBxL1tolP")>
    <InlineData("TxtBxW1tolM", "TxtBxW1tolP")>
    Public Sub MinusLeftWithThePlusEmpty_LeavesTheFormWorking(ByVal Minus As String, ByVal Plus As String)
        Dim f = Open("CHP")
        CType(Box(f, "BtnAltInp"), Button).PerformClick()
        Enter(f, "TxtBxL1NomTol=1.6;TxtBxL1tolM=-0.15;TxtBxL1tolP=0.15;TxtBxT1NomTol=0.3;TxtBxT1tolM=-0.15;TxtBxT1tolP=0.15;" &
                 "TxtBxT2nom=0.3;TxtBxT2tolM=-0.15;TxtBxT2tolP=0.15;TxtBxW1nom=0.8;TxtBxW1tolM=-0.15;TxtBxW1tolP=0.15;" &
                 Minus & "=-0.15;" & Plus & "=;" & Minus & "=-0.15;" & Plus & "=0.15;TxtBxHnom=0.9;TxtBxHtolM=-0.05;TxtBxHtolP=0.05")
        Assert.Equal("1.45 1.75 0.65 0.95", Shown(f, "TxtBxL1min", "TxtBxL1max", "TxtBxW1min", "TxtBxW1max"))
        Assert.Equal("1.00 0.90 0.80", Shown(f, "TxtLPX1", "TxtLPY1", "TxtLPC1"))
        f.Close()
    End Sub
End Class
