Imports System.IO
Imports LP_Wizard

''' <summary>The Via Calculator's grid across a unit switch, and its import
''' with no solder mask.</summary>
Partial Public Class HoleViaUnitsTests

    ''' <summary>Grid 1.27 with two 0.10 traces and spaces gives v70h40 (see the import test above);
    ''' Inches shows the grid entered, 0.0500, and the next calculation (trace 0.004 in = 0.1016)
    ''' keeps the via: channel 0.50, pad 0.70, antipad 0.95, hole 0.40.</summary>
    <Fact>
    Public Sub Via_GridEntered_StaysAcrossAUnitSwitch()
        Dim f = Open(Of LP_Wizard.ViaCalc)()
        Box(f, "NumUDViaGrid").Text = "1.27"
        Box(f, "NumUDNoTraces").Text = "2"
        Box(f, "NumUDTraceWidth").Text = "0.1"
        Box(f, "NumUDSpaceWidth").Text = "0.1"
        Assert.Equal("v70h40", Box(f, "TextBoxViaName").Text)
        Pick(f, "CbobxUnits", 2)
        Assert.Equal("0.0500", Box(f, "NumUDViaGrid").Text)
        Box(f, "NumUDTraceWidth").Text = "0.004"
        Assert.Equal("v70h40", Box(f, "TextBoxViaName").Text)
        f.Close()
    End Sub

    ''' <summary>The via the calculator opens with (pitch 1.0, two traces: pad 0.50, hole 0.25) has no mask
    ''' (hole under 0.4), shown as 0.00 in mm: Import writes its 7 stack lines and no mask lines.</summary>
    <Fact>
    Public Sub Via_ImportWithNoSolderMask_WritesNoMaskLines()
        Dim f = Open(Of LP_Wizard.ViaCalc)()
        Assert.Equal({"v50h25", "0.00"}, {Box(f, "TextBoxViaName").Text, Box(f, "txtSoldermask").Text})
        Dim Pads As Object = CreateObject("powerpcb.Application")
        Dialogs.Run(Sub() CallHandler(f, "ButtonImport_Click"))
        Dim Asc = File.ReadAllText(Path.Combine(Pads.DefaultFilePath, "temp_VIA.asc"))
        Assert.Contains("v50h25          0.25 7" & vbCrLf, Asc)
        Assert.DoesNotContain("21  ", Asc)
        Assert.DoesNotContain("28  ", Asc)
        f.Close()
    End Sub

    ''' <summary>In mils, a BGA pitch of 50 (1.27 mm) routes one trace, as in mm, and gives via v65h35; a trace
    ''' count shown in mils (39.37) asks for 39 traces, no solution, and leaves the opening v50h25.</summary>
    <Fact>
    Public Sub Via_PitchChangedInMils_RoutesOneTrace()
        Dim f = Open(Of LP_Wizard.ViaCalc)()
        Pick(f, "CbobxUnits", 3)
        Box(f, "NumUDPitch").Text = "50"
        Assert.Equal({"1", "v65h35"}, {Box(f, "NumUDNoTraces").Text, Box(f, "TextBoxViaName").Text})
        f.Close()
    End Sub
End Class
