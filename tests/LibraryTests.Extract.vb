Imports LP_Wizard

Partial Public Class LibraryTests
    ''' <summary>A component line of another type in a BGA library (16 fields, as a BGA line has, but
    ''' the type CHP) is no BGA part: its extraction fails, so the calculator and the wizard skip it.</summary>
    <Fact>
    Public Sub Extract_BGALineOfAnotherType_Fails()
        ThisDoc = Nothing
        CalcType = CompType.BGA : ThisDoc.Calctype = CompType.BGA
        ThisDoc.plb.comp = "CHP;0;0 64;1;80000;8;80000;8;64;40000;0;0;0;700000;700000;120000"
        Extract.ExtractComp()
        Assert.NotEqual(0, ThisDoc.Comp.ErrCode)
    End Sub
End Class
