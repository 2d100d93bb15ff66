Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The Calculator menu's hole size, hole/padstack, via and unit calculators, each opened as its
''' Form1 menu handler opens it and driven by typing into its boxes.
''' </summary>
Public Class HoleViaUnitsTests
    Private Shared Started As Boolean

    ''' <summary>What the program's start gives these forms: Form1.New's culture and
    ''' Init.InitializeCalc, then GetDfltDat's user preferences as a copy of the defaults (mm).</summary>
    Private Shared Function Open(Of T As {Form, New})() As T
        If Not Started Then
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Dim Asm As Assembly = GetType(LP_Wizard.HoleCalc).Assembly
            Asm.GetType("LP_Wizard.Init").GetMethod("InitializeCalc").Invoke(Nothing, Nothing)
            Dim Glb As Type = Asm.GetType("LP_Wizard.Globals")
            Dim Args() As Object = {Activator.CreateInstance(Glb.GetField("UsrPref").FieldType), Glb.GetField("DfltPref").GetValue(Nothing)}
            Asm.GetType("LP_Wizard.mdlCopyPref").GetMethod("CopyPref").Invoke(Nothing, Args)
            Glb.GetField("UsrPref").SetValue(Nothing, Args(0))
            Started = True
        End If
        Dim f As New T
        f.Show()
        Return f
    End Function

    Private Shared Function Box(ByVal f As Form, ByVal Name As String) As Control
        Return f.Controls.Find(Name, True)(0)
    End Function

    Private Shared Sub Pick(ByVal f As Form, ByVal Name As String, ByVal Index As Integer)
        CType(Box(f, Name), ComboBox).SelectedIndex = Index
    End Sub

    Private Shared Sub CallHandler(ByVal f As Form, ByVal Name As String)
        f.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub HoleSize_FromScrewTableAndUserSize_WithFit()
        Dim f = Open(Of LP_Wizard.HoleCalc)()
        ' ANSI #8 is 0.164 in = 4.1656 mm. Tight + Fit (index 5) adds FitSlop(4.1656, 2): the band
        ' 3.6576..4.3053 gives Slop 0.006 + Fit 0.0115 = 0.0175 in = 0.4445 mm; 4.6101 rounded to
        ' 0.05 mm is 4.60.
        Pick(f, "CboBxType", 1)
        CType(Box(f, "CboBxSize"), ComboBox).SelectedItem = "8"
        Pick(f, "CboBxFit", 5)
        Assert.Equal("4.60", Box(f, "TxtBxMtgHdwrDia").Text)
        ' A user lead of 1 x 0.5 mm: its diagonal Round5(sqrt(1.25)) = 1.11803, Normal adds 0.15.
        Pick(f, "CboBxType", 3)
        Pick(f, "CboBxFit", 3)
        Box(f, "CboBxSize").Text = "1, 0.5"
        Assert.Equal("1.26803", Box(f, "TxtBxMtgHdwrDia").Text)
        ' Text that is not a number clears the result and computes nothing.
        Box(f, "CboBxSize").Text = "abc"
        Assert.Equal("", Box(f, "TxtBxMtgHdwrDia").Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub HolePadstack_ProportionalThenLevelA_SizesNameAndPreview()
        Dim f = Open(Of LP_Wizard.HolePadstackCalc)()
        ' Proportional level, round plated lead 0.80: hole RoundOff(0.80 + 0.20, 0.05) = 1.00; 1.5 x
        ' 1.00 leaves 0.5 around the hole, so the land is 1.00 + 0.5 = 1.50 (FabAllow 1.50 - 0.10 -
        ' 1.00 = 0.40); thermal ID RoundOff(1.50) = 1.50, OD RoundUp(0.7 + 1.1 x 1.00) = 1.80; spoke %
        ' 4 x 0.4 / (1.50 + 0.10) = 100, so the spoke is 1.80 / 4 = 0.45.
        Box(f, "TextBoxDia").Text = "0.80"
        Assert.Equal({"1.00", "1.50", "1.50", "1.80", "1.80", "0.45", "0.40"},
                     {Box(f, "TxtBxHoleX").Text, Box(f, "TxtBxPadX").Text, Box(f, "TxtBxThermalIDX").Text, Box(f, "TxtBxThermalODX").Text,
                      Box(f, "TxtBxAntiPadX").Text, Box(f, "TxtBxSpokeWidth").Text, Box(f, "TxtBxFabAllow").Text})
        Assert.Equal("c150h100t150_180_45", Box(f, "TxtBxName").Text)
        ' Level A (0.25, 0.05, 0.60, 0.60, 0.40, 60 %): hole 1.05, land 1.05 + 0.10 + 0.60 = 1.75,
        ' ID 1.65, OD 2.05 (also the anti-pad), spoke RoundOff(0.6 x 2.05 / 4 = 0.3075, 0.05) = 0.30.
        Pick(f, "ComboBoxEnvironment", 0)
        Assert.Equal("c175h105t165_205_30", Box(f, "TxtBxName").Text)
        Assert.Equal("1.75", Box(f, "TxtBxSoldermaskX").Text)
        ' The preview fits anti-pad 205 + 10 % = 225 hundredths into the box height; 70 hundredths
        ' right of the centre lies between the hole (radius 52.5) and the land's edge (87.5): blue.
        Dim Pic = CType(Box(f, "PictureBoxViewer"), PictureBox)
        Dim Img = CType(Pic.Image, Bitmap)
        Assert.Equal(Color.Blue.ToArgb(), Img.GetPixel(Pic.Width \ 2 + CInt(70 * Pic.Height / 225), Pic.Height \ 2).ToArgb())
        ' A diameter that is not a number keeps the results and marks them not valid.
        Box(f, "TextBoxDia").Text = "abc"
        Assert.Equal("c175h105t165_205_30", Box(f, "TxtBxName").Text)
        Assert.Equal(Color.Red, Box(f, "ButtonValid").BackColor)
        f.Close()
    End Sub

    <Fact>
    Public Sub Via_FromPitchAndTraces_AndImportIntoTheRunningCadProgram()
        Dim f = Open(Of LP_Wizard.ViaCalc)()
        ' Pitch 1.27: BGA pad RoundDown(0.635, 0.05) = 0.60, pad-to-via space 0.25. Then two 0.10
        ' traces with 0.10 spaces on the 1.27 grid: channel 0.10 + 2 x 0.20 = 0.50, pad
        ' RoundDown(0.77, 0.05) = 0.75, caps HCal 0.77 and VCal 1.27 - 0.30 = 0.97; antipad 0.75 +
        ' 0.25 = 1.00 > 0.97, so the pad drops to 0.70 and the antipad to 0.95; hole 0.95 - 0.55 =
        ' 0.40, spoke RoundOff(0.24, 0.05) = 0.25, mask = hole (not under 0.4), board 7 x 0.40.
        Box(f, "NumUDPitch").Text = "1.27"
        Box(f, "NumUDNoTraces").Text = "2"
        Box(f, "NumUDTraceWidth").Text = "0.1"
        Box(f, "NumUDSpaceWidth").Text = "0.1"
        Assert.Equal({"0.70", "0.40", "0.95", "0.25", "0.40", "2.80", "v70h40"},
                     {Box(f, "txtViaPadSize").Text, Box(f, "txtFinishedHole").Text, Box(f, "txtAntiPad").Text, Box(f, "txtSpokeWidth").Text,
                      Box(f, "txtSoldermask").Text, Box(f, "TextBoxDrillSet").Text, Box(f, "TextBoxViaName").Text})
        ' A pitch that is not a number changes nothing; leaving the box flags it.
        Box(f, "NumUDPitch").Text = "abc"
        CallHandler(f, "NumUDPitch_Leave")
        Assert.Equal("0.70", Box(f, "txtViaPadSize").Text)
        Dim Errs = CType(f.GetType().GetProperty("ErrorProvider1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ErrorProvider)
        Assert.Equal("Value must be > 0.3 and < 2", Errs.GetError(Box(f, "NumUDPitch")))
        ' Import (its button is shown only to PADS licences): the running program reports 9.5, read
        ' as ASCII version 9.4, newer than the four keystroke-macro versions, so a one-line script
        ' macro imports temp_VIA.asc: the via line (7 stack lines + 2 mask lines) and its stack.
        Dim Pads As Object = CreateObject("powerpcb.Application")
        Dim Seen = Dialogs.Run(Sub() CallHandler(f, "ButtonImport_Click"))
        Assert.Equal("v70h40 added to current design", Seen.Last().Split("|"c)(1))
        Dim Asc = File.ReadAllText(Path.Combine(Pads.DefaultFilePath, "temp_VIA.asc"))
        Assert.StartsWith("!PADS-POWERPCB-V9.4-METRIC! DESIGN DATABASE ASCII FILE 1.0", Asc)
        Assert.Contains("v70h40          0.40 9" & vbCrLf & "-2 0.70 R" & vbCrLf & "-2 0.70 RT 0.70 45 0.25 0", Asc)
        Assert.Contains("-1 0.95 RA" & vbCrLf & "0  0.70 R", Asc)
        Assert.Contains("21  0.40 R" & vbCrLf & "28  0.40 R", Asc)
        Assert.Equal(Asc, Pads.ActiveDocument.Imported(Pads.ActiveDocument.Imported.Count - 1))
        f.Close()
    End Sub

    <Fact>
    Public Sub UnitConverter_FillsTheOtherBoxes_AndClearsThemOnText()
        Dim f = Open(Of LP_Wizard.ConvUnits)()
        ' 100 mil = Round5(100 / 39.37007874) = 2.54 mm = 2540 um = 0.100 in.
        Box(f, "TxtBxMils").Text = "100"
        Assert.Equal({"2.54", "2540", "0.100"}, {Box(f, "TxtBxMetric").Text, Box(f, "TxtBxMicron").Text, Box(f, "TxtBxInch").Text})
        ' 1 mm = 1000 um = 0.0393701 in (7 places) = 39.3701 mil (4 places).
        Box(f, "TxtBxMetric").Text = "1"
        Assert.Equal({"1000", "0.0393701", "39.3701"}, {Box(f, "TxtBxMicron").Text, Box(f, "TxtBxInch").Text, Box(f, "TxtBxMils").Text})
        Box(f, "TxtBxInch").Text = "abc"
        Assert.Equal({"", "", ""}, {Box(f, "TxtBxMetric").Text, Box(f, "TxtBxMicron").Text, Box(f, "TxtBxMils").Text})
        f.Close()
    End Sub
End Class
