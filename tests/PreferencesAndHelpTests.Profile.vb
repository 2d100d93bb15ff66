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

    ''' <summary>PADS layers: solder mask top 25 and route 5 entered, extended layers ticked (125 and 105),
    ''' then cleared again: the numbers entered come back (25 and 5), not the defaults (21 and 1).</summary>
    <Fact>
    Public Sub Preferences_PadsExtendedLayersTickedThenCleared_KeepTheLayersEntered()
        Dim Prefs = OpenPreferences()
        Dim Shown As Decimal()
        Try
            Prefs.NumUDPadsSMT.Value = 25
            Prefs.NumUDPadsRDT.Value = 5
            Prefs.ChkBxPadsExtLyr.Checked = True
            Shown = {Prefs.NumUDPadsSMT.Value, Prefs.NumUDPadsRDT.Value, 0, 0}
            Prefs.ChkBxPadsExtLyr.Checked = False
            Shown(2) = Prefs.NumUDPadsSMT.Value : Shown(3) = Prefs.NumUDPadsRDT.Value
        Finally
            Prefs.Close()
        End Try
        Assert.Equal({125D, 105D, 25D, 5D}, Shown)
    End Sub
End Class
