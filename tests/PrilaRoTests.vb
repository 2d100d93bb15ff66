Imports PrilaRo

Public Class PrilaRoTests
    <Fact>
    Public Sub ConvertUnits_GoesThroughMetersAndInches()
        ' The last argument makes the comparison exact to 8 decimal places, so 1 inch must give
        ' 25.4 mm within that precision.
        Assert.Equal(25.4, PCBFunctions.ConvertUnits(1, Units.Inches, Units.Millimeters), 8)
        Assert.Equal(2.54, PCBFunctions.ConvertUnits(100, Units.Mils, Units.Millimeters), 8)
        ' 1 mm is 1 / 25.4 inch, or 1000 / 25.4 = 39.370078740... mils, which matches the expected
        ' value to 8 places.
        Assert.Equal(39.37007874, PCBFunctions.ConvertUnits(1, Units.Millimeters, Units.Mils), 8)
        ' One Basic unit is 600/900 nm, so 1,500,000 of them are a millimetre.
        Assert.Equal(1.0, PCBFunctions.ConvertUnits(1500000, Units.Basic, Units.Millimeters), 8)
        ' Metric counts as millimetres: no conversion, no rounding.
        Assert.Equal(1.123456789, PCBFunctions.ConvertUnits(1.123456789, Units.Metric, Units.Millimeters))
    End Sub

    <Fact>
    Public Sub VersionTexts_RoundTrip_AndUnknownTextFallsBack()
        For Each v As PadsVersion In [Enum].GetValues(GetType(PadsVersion))
            Dim t As String = PCBFunctions.ConvertPadsVersionToString(v)
            ' A version whose text is Nothing is skipped, so only versions that have a text must
            ' convert back to themselves.
            If t IsNot Nothing Then Assert.Equal(v, PCBFunctions.ConvertStringToPadsVersion(t))
        Next
        For Each v As PcadVersion In [Enum].GetValues(GetType(PcadVersion))
            ' Each PcadVersion is round-tripped with no Nothing check, so each one must have a
            ' text that converts back to it.
            Assert.Equal(v, PCBFunctions.ConvertStringToPcadVersion(PCBFunctions.ConvertPcadVersionToString(v)))
        Next
        For Each v As AllegroVersion In [Enum].GetValues(GetType(AllegroVersion))
            Dim t As String = PCBFunctions.ConvertAllegroVersionToString(v)
            If t IsNot Nothing Then Assert.Equal(v, PCBFunctions.ConvertStringToAllegroVersion(t))
        Next
        ' These two texts do not come from the version-to-text conversion, and these lines fix the
        ' version each one maps to.
        Assert.Equal(PadsVersion.PowerPCB_LibraryV4, PCBFunctions.ConvertStringToPadsVersion("PADS 99"))
        Assert.Equal(PcadVersion.Pcad2002, PCBFunctions.ConvertStringToPcadVersion("1999"))
    End Sub
End Class
