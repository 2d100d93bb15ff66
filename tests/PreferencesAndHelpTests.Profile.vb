Imports System.IO
Imports LP_Wizard

Partial Public Class PreferencesAndHelpTests
    ''' <summary>A library name with an ampersand (a folder "R&amp;D") is saved in the profile and read
    ''' back at the next start, as any other name is.</summary>
    <Fact>
    Public Sub Profile_LibraryNameWithAmpersand_IsSavedAndReadBack()
        Dim Plb = Path.Combine(Dir, "R&D", "Wizard.plb09")
        UsrPref.Calc.CHP.WriteToLibraryName = Plb
        Dialogs.Run(Sub() Dat.WriteDat())
        Dialogs.Run(Sub() Dat.GetDfltDat())                    ' the next start's load
        Assert.Equal(Plb, UsrPref.Calc.CHP.WriteToLibraryName)
    End Sub

    ''' <summary>A calculator section that this version doesn't know, written as an empty element,
    ''' is skipped alone: the sections after it are still read.</summary>
    <Fact>
    Public Sub Profile_UnknownEmptyCalculatorSection_KeepsTheSectionsAfterIt()
        UsrPref.Calc.CHP.WriteToLibraryName = "Mine.plb09"
        Dialogs.Run(Sub() Dat.WriteDat())
        Dim Calc = "<" & Dat.DatId.CalcPref & ">"
        Dim Text = File.ReadAllText(DfltPref.Glbl.dat)
        Assert.Contains(Calc, Text)
        File.WriteAllText(DfltPref.Glbl.dat, Text.Replace(Calc, Calc & "<Newer DfltLib=""x"" />"))
        Dialogs.Run(Sub() Dat.GetDfltDat())
        Assert.Equal("Mine.plb09", UsrPref.Calc.CHP.WriteToLibraryName)
    End Sub
End Class
