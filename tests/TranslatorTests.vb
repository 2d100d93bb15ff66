Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ConfigDLL
Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' The translator's jobs through XCAMTranslate.Process, the entry the wizard calls: a configuration
''' file names the input library and one output format, and the files written must hold the part
''' SOT23 and its pads in that format's units. The part, in mm: pin 1 a 1.2 x 0.6 rectangle turned
''' 90 degrees at (-0.95, -1.1); pins 2 and 3 a 0.9 circle at (0.95, -1.1) and (0, 1.1); each pad
''' with a solder mask pad 0.1 larger and a paste pad of its own size.
''' </summary>
Public Class TranslatorTests

    ''' <summary>Writes XCAMSource.XML as the wizard does (Wizard.CreateXLandPattern, XCAM.Write).</summary>
    Private Shared Sub WriteXCAMSource(Dir As String)
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim lp As New XCAMLandPattern(f, mm, mm, mm) With {.LandPatternUnits = mm, .Name = "SOT23", .Family = "SOT", .Height = 1.1}
        Dim Prims As XCAMPrimitive() = {New XCAMRectangle(f, mm, mm, mm, 1.2, 0.6), New XCAMRectangle(f, mm, mm, mm, 1.3, 0.7),
                                        New XCAMCircle(f, mm, mm, mm, 0.9, 0, 360), New XCAMCircle(f, mm, mm, mm, 1.0, 0, 360)}
        Dim Stacks As New List(Of XCAMPadstack)
        For Each s In {("r120_60", 0, 90.0), ("c90", 2, 0.0)}
            Dim Stack As New XCAMPadstack(f, mm, mm, mm) With {.Username = s.Item1, .PinType = XCAMPinType.Electrical}
            lp.Add(Prims(s.Item2)) : lp.Add(Prims(s.Item2 + 1))
            For Each p In {("TOP", 0), ("SOLDERMASK TOP", 1), ("PASTEMASK TOP", 0)}
                Stack.Add(New XCAMPad(f, mm, mm, mm) With {.Layer = p.Item1, .Filled = True, .Rotation = s.Item3, .Primitive = Prims(s.Item2 + p.Item2)})
            Next
            lp.Add(Stack) : Stacks.Add(Stack)
        Next
        For Each p In {("1", -0.95, -1.1, 0), ("2", 0.95, -1.1, 1), ("3", 0.0, 1.1, 1)}
            lp.Add(New XCAMPin(f, mm, mm, mm) With {.Name = p.Item1, .X = p.Item2, .Y = p.Item3, .PinNumberX = p.Item2, .PinNumberY = p.Item3, .Padstack = Stacks(p.Item4)})
        Next
        Dim Silk As New XCAMLine(f, mm, mm, mm, 3.0, 0.0)
        lp.Add(Silk)
        lp.Add(New XCAMLineArtwork(f, mm, mm, mm, -1.5, 1.25, "SILKSCREEN TOP", 0.2, 0) With {.Primitive = Silk})
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
    End Sub

    ''' <summary>
    ''' Writes a configuration (built as WizIO.GenerateConfigFile builds the wizard's) into a fresh
    ''' folder, runs Process on it and returns every file written below "out", each after its name.
    ''' Every message box is answered (as Dialogs.Run does); the progress dialog is left to close
    ''' itself when its worker ends. Seen gets "caption|message" for each box.
    ''' </summary>
    Private Shared Function Run(Dir As String, Input As InputFormatConfig, Library As String, Output As OutputFormatConfig, ByRef Seen As List(Of String)) As String
        Dim Config As New LPWizard_Config_File With {.Builder = PCBMBuilder.LPWizard}
        Config.Add_ConfigLibrary(Library)
        Input.LibraryDirectory = Dir
        Config.Add_InputFormat(Input)
        Output.LibraryDirectory = Path.Combine(Dir, "out")
        Output.OutputUnits = Units.Millimeters
        Config.Add_OutputFormat(Output)
        Config.Write(Path.Combine(Dir, "t.config"))
        Dim Boxes As New List(Of String)
        Dim Watch As New Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   For Each Box In Application.OpenForms.Cast(Of Form)().Where(Function(b) b.Modal AndAlso Not TypeOf b Is XCAMTranslator.Progress_Dialog).ToList()
                                       Dim Text = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       Boxes.Add(Box.Text & "|" & If(Text IsNot Nothing, CStr(Text.GetValue(Box)), ""))
                                       Box.DialogResult = DialogResult.OK
                                   Next
                               End Sub
        Watch.Start()
        Try
            XCAMTranslator.XCAMTranslate.Process(Path.Combine(Dir, "t.config"))
        Finally
            Watch.Stop()
        End Try
        Seen = Boxes
        Dim OutDir = Path.Combine(Dir, "out")
        If Not Directory.Exists(OutDir) Then Return ""
        Return String.Join(vbLf, Directory.GetFiles(OutDir, "*", SearchOption.AllDirectories).Select(Function(File) File & vbLf & IO.File.ReadAllText(File)))
    End Function

    Private Shared Function NewDir(Name As String) As String
        Dim Dir = Path.Combine(Path.GetTempPath(), "TranslatorTests", Name)
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        Directory.CreateDirectory(Dir)
        Return Dir
    End Function

    Private Shared Sub AssertHolds(Text As String, Expected As String(), Seen As List(Of String))
        For Each e In Expected
            Assert.True(Text.Contains(e), "missing: " & e & vbLf & "message boxes: " & String.Join(" / ", Seen) & vbLf & Text)
        Next
    End Sub

    ''' <summary>
    ''' One row per output format. Worked by hand from the writers' unit factors (1 in = 25.4 mm,
    ''' 1 mil = 0.0254 mm):
    ''' Eagle writes on the inch grid: 1.2 / 25.4 = 0.04724409, 0.6 -> 0.02362205, -0.95 -> -0.03740157, -1.1 -> -0.04330709.
    ''' CADSTAR in hundredths of a micron about a 100 mm origin: ROUND 0.9 = 90000; RECTANGLE width 0.6 = 60000 and
    ''' ends (1.2 - 0.6) / 2 = 30000; pin 1 at 10000000 - 95000 = 9905000, 10000000 - 110000 = 9890000.
    ''' CR-5000 in DB units of 0.01 micron: circle radius 0.45 = 45000, rectangle 0.6 x 1.2 = 60000 x 120000, pin 1 -95000 -110000.
    ''' Ultiboard in nm, half sizes: 600000 x 300000, radius 450000, pin 1 at -950000 -1100000.
    ''' Pulsonix (PADS V5 library in mils): 0.6 / 0.0254 = 23.62, 1.2 -> 47.24, 0.9 -> 35.43, -0.95 -> -37.4015748, -1.1 -> -43.30708661.
    ''' OrCAD Layout in nm, half sizes of the turned rectangle: 300000 x 600000, round radius 450000.
    ''' The others keep mm. A row ending in "old" sets NewCodeVersion False, which runs the *_Old writer;
    ''' the new Expedition writer garbles its files (fileGarbler), so only their names are checked.
    ''' </summary>
    <Theory>
    <InlineData("Eagle", "Grid inch;", "Edit SOT23.pac;", "SMD '1' 0.04724409 0.02362205 -0 R90 (-0.03740157 -0.04330709);", "SMD '2' 0.03543307 0.03543307")>
    <InlineData("McCad", "(SYMBOL ""SOT23""", "(UNITS MM)", "(PAD RECT (WIDTH 0.6) (HEIGHT 1.2)", "(PAD ROUND (WIDTH 0.9)", "(PIN 1 (PADSTACK 2) (AT -0.95, -1.1))")>
    <InlineData("CADSTAR", "(SYMDEF L0 ""SOT23""", "(METRIC HUNDREDTH MICRON)", "(ROUND 90000)", "(RECTANGLE 60000 30000 30000", "(PAD 1 (PT 9905000 9890000)")>
    <InlineData("P-CAD", "(patternDefExtended ""SOT23""", "(padShapeType Rect) (shapeWidth 1.2 mm) (shapeHeight 0.6 mm)", "(padShapeType Ellipse) (shapeWidth 0.9 mm)", "(pt -0.95 mm -1.1 mm) (rotation 90)")>
    <InlineData("CR5000", "(footprint SOT23", "(unit DBUNIT)", "(circle 45000", "(width 60000)", "(height 120000)", "(PT -95000 -110000)")>
    <InlineData("Pantheon", "part(""SOT23"",@component,@millimeters)", "rectangle(""PAD"", 0, 0, 1.2, 0.6, 90)", "circle(""PAD"", 0, 0, 0.9)", "-0.95, -1.1,0")>
    <InlineData("Ultiboard", "Name=""&amp;ASCSOT23""", "CenterX=""-950000"" CenterY=""-1100000""", "HalfWidth=""600000"" HalfHeight=""300000""", "Radius=""450000""")>
    <InlineData("Pulsonix", "SOT23 I 0 0", "-2 23.62 RF 90 47.24 0", "-2 35.43 R", "T-37.4015748 -43.30708661")>
    <InlineData("Altium", "!PADS-POWERPCB-V5.0-METRIC!", "SOT23 M 0 0", "-2 0.6 RF 90 1.2 0", "-2 0.9 R", "T-0.95 -1.1")>
    <InlineData("Protel", "!PADS-POWERPCB-V3.5-METRIC!", "SOT23 M 0 0", "-2 0.6 RF 90 1.2 0", "-2 0.9 R", "T-0.95 -1.1")>
    <InlineData("OrCAD", "(SYM 1(N ""SOT23"")", "(L 1(Rect 300000 600000 300000 600000))", "(L 1(Round 450000))", "-950000 -1100000")>
    <InlineData("XCAM", "Name=""SOT23""", "Length=""1.2"" Width=""0.6""", "Diameter=""0.9""", "X=""-0.95"" Y=""-1.1""")>
    <InlineData("Allegro", "newdrawfillin ""sot23.dra""", "FORM padedit decimal_places 4", "FORM padedit width 1.2", "FORM padedit height 0.6", "FORM padedit width 0.9", "pick -0.95 -1.1")>
    <InlineData("Allegro old", "newdrawfillin ""sot23.dra""", "FORM padedit units Millimeter", "FORM padedit width 1.2", "FORM padedit height 0.6", "FORM padedit width 0.9", "pick -0.95 -1.1")>
    <InlineData("Expedition", "SOT23_Cell.hkp", "SOT23_Padstack.hkp")>
    <InlineData("Expedition old", ".PACKAGE_CELL ""SOT23""", ".UNITS MM", "...WIDTH 1.2", "...HEIGHT 0.6", "...DIAMETER 0.9", "...XY (-0.95, -1.1)")>
    <InlineData("BoardStation", "GEOMETRY ""SOT23""", "UNITS MILLIMETERS", "PAD ""-2"" ""Rectangle"" 1.2 0.6 0", "PAD ""-2"" ""Round"" 0.9 0 0", "PIN ""1"" ""r120_60"" -0.95 -1.1 90")>
    <InlineData("PADS", "*PADS-LIBRARY-PCB-DECALS-V4*", "SOT23 M 0 0", "-2 0.6 RF 90 1.2 0", "-2 0.9 R", "T-0.95 -1.1")>
    <InlineData("PADS ASCII", "!PADS-POWERPCB-V2005.0-METRIC!", "SOT23 M 0 0", "-2 0.6 RF 90 1.2 0", "-2 0.9 R", "T-0.95 -1.1")>
    Public Sub XCAMLibrary_IsWrittenInEachFormat(Format As String, ParamArray Expected As String())
        Dim Dir = NewDir(Format)
        WriteXCAMSource(Dir)
        Dim Output As OutputFormatConfig = Nothing
        Select Case Format.Replace(" old", "")
            Case "Eagle" : Output = New EagleOutputConfig
            Case "McCad" : Output = New McCadOutputConfig
            Case "CADSTAR" : Output = New CADSTAROutputConfig
            Case "P-CAD" : Output = New PCadOutputConfig
            Case "CR5000" : Output = New CR5000OutputConfig
            Case "Pantheon" : Output = New PantheonOutputConfig
            Case "Ultiboard" : Output = New UltiboardOutputConfig
            Case "Pulsonix" : Output = New PulsonixOutputConfig
            Case "Altium" : Output = New AltiumOutputConfig
            Case "Protel" : Output = New ProtelOutputConfig
            Case "OrCAD" : Output = New OrcadOutputConfig
            Case "XCAM" : Output = New XCAMOutputConfig
            Case "Allegro" : Output = New AllegroOutputConfig
            Case "Expedition" : Output = New ExpeditionOutputConfig
            Case "BoardStation" : Output = New BoardStationOutputConfig
            Case "PADS" : Output = New PadsOutputConfig With {.ExportAscii = False}
            Case "PADS ASCII" : Output = New PadsOutputConfig With {.ExportAscii = True}
        End Select
        If Format.EndsWith(" old") Then Output.NewCodeVersion = False
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", Output, Seen)
        AssertHolds(Text, Expected, Seen)
    End Sub

    ''' <summary>
    ''' PADS library (.d/.p) and OrCAD Layout (.min) input, each to XCAM. The OrCAD file holds
    ''' nanometres and half sizes: Rect 300000 x 600000 is a 0.6 x 1.2 mm land, Round 450000 a 0.9 mm
    ''' one, -950000 -1100000 the point (-0.95, -1.1) mm.
    ''' </summary>
    <Theory>
    <InlineData("PADS", "Length=""1.2"" Width=""0.6""")>
    <InlineData("OrCAD", "Length=""0.6"" Width=""1.2""")>
    Public Sub InputLibrary_IsReadIntoXCAM(Format As String, Rectangle As String)
        Dim Dir = NewDir("in " & Format)
        Dim Input As InputFormatConfig
        If Format = "PADS" Then
            Input = New PadsInputConfig
            File.WriteAllText(Path.Combine(Dir, "LIB.d"), "*PADS-LIBRARY-PCB-DECALS-V4*" & vbLf & vbLf & "SOT23 M 0 0 0 0 0 0 2 2" & vbLf &
                "T-0.95 -1.1 -0.95 -1.1" & vbLf & "T0.95 -1.1 0.95 -1.1" & vbLf &
                "PAD 1 3 N 0" & vbLf & "-2 0.6 RF 90 1.2 0" & vbLf & "-1 0 R" & vbLf & "0 0 R" & vbLf &
                "PAD 2 3 N 0" & vbLf & "-2 0.9 R" & vbLf & "-1 0 R" & vbLf & "0 0 R" & vbLf & vbLf & "*END*" & vbLf)
            File.WriteAllText(Path.Combine(Dir, "LIB.p"), "*PADS-LIBRARY-PART-TYPES-V4*" & vbLf & vbLf & "SOT23 SOT23 M SOT 0 0 0 0 0 2" & vbLf & vbLf & "*END*" & vbLf)
        Else
            Input = New OrcadInputConfig
            File.WriteAllText(Path.Combine(Dir, "LIB.min"), "(MIN" & vbLf & "(Version 9200)" & vbLf & "(Begin" & vbLf &
                "(Header" & vbLf & "  (InchFactor 0.00000003937007874016)" & vbLf & "  (Metric)(Library)" & vbLf & "  )" & vbLf &
                "(L 1(N ""TOP"")(N ""TOP"")(N ""TOP"")(Uid -2)(Etch))" & vbLf &
                "(THRU 1(N ""R"")(Uid -3)(NonPlated)" & vbLf & "  (L 1(Rect 300000 600000 300000 600000))" & vbLf & "  )" & vbLf &
                "(THRU 2(N ""C"")(Uid -4)(NonPlated)" & vbLf & "  (L 1(Round 450000))" & vbLf & "  )" & vbLf &
                "(SYM 1(N ""SOT23"")(Uid -5 0 0 1100000 0)(Derived 0)" & vbLf &
                "  (P 1(N ""1"") -950000 -1100000 1(ExitRule ""Std""))" & vbLf & "  (P 2(N ""2"") 950000 -1100000 2(ExitRule ""Std""))" & vbLf & "  )" & vbLf &
                "(End)))" & vbLf)
        End If
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, Input, "LIB", New XCAMOutputConfig, Seen)
        AssertHolds(Text, {"Name=""SOT23""", Rectangle, "Diameter=""0.9""", "X=""-0.95"" Y=""-1.1"""}, Seen)
    End Sub

    ''' <summary>
    ''' OrCAD Layout input to XCAM, one pin on THRU 1: without a NonPlated flag the drill (layer 13,
    ''' Round 200000 = 0.4 mm) is a plated hole; an Oblong pad is read and the part still comes through.
    ''' </summary>
    <Theory>
    <InlineData("(L 1(Round 450000))", "Plated=""true""")>
    <InlineData("(L 1(Oblong 300000 600000 300000 600000))", "Name=""DIP1""")>
    Public Sub OrcadThru_IsReadIntoXCAM(Top As String, Expected As String)
        Dim Dir = NewDir("in OrCAD thru")
        Dim Layers = String.Concat(Enumerable.Range(2, 11).Select(Function(i) "  (L " & i & "(UNDEF))" & vbLf))
        File.WriteAllText(Path.Combine(Dir, "LIB.min"), "(MIN" & vbLf & "(Version 9200)" & vbLf & "(Begin" & vbLf &
            "(Header" & vbLf & "  (InchFactor 0.00000003937007874016)" & vbLf & "  (Metric)(Library)" & vbLf & "  )" & vbLf &
            "(L 1(N ""TOP"")(N ""TOP"")(N ""TOP"")(Uid -2)(Etch))" & vbLf &
            "(THRU 1(N ""P"")(Uid -3)" & vbLf & "  " & Top & vbLf & Layers & "  (L 13(Round 200000))" & vbLf & "  )" & vbLf &
            "(SYM 1(N ""DIP1"")(Uid -5 0 0 1100000 0)(Derived 0)" & vbLf &
            "  (P 1(N ""1"") 0 0 1(ExitRule ""Std""))" & vbLf & "  )" & vbLf & "(End)))" & vbLf)
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New OrcadInputConfig, "LIB", New XCAMOutputConfig, Seen)
        AssertHolds(Text, {Expected}, Seen)
    End Sub

    ''' <summary>
    ''' A PADS library whose decals SOT23X (a 0.6 x 1.2 rectangle, turned 90), SOT23 (0.9 round) and
    ''' SOT89 (1.5 round) come in another order than the part types naming them; one row has a part
    ''' with two decals (SOT23:SOT23X) and pin names before the next part. Each decal is read under
    ''' its own name.
    ''' </summary>
    <Theory>
    <InlineData("SOT89 SOT89 M SOT 0 0 0 0 0 2", "SOT23 SOT23 M SOT 0 0 0 0 0 2", "SOT23X SOT23X M SOT 0 0 0 0 0 2")>
    <InlineData("ALT SOT23:SOT23X M SOT 0 0 0 2 0" & vbLf & "A K", "SOT89 SOT89 M SOT 0 0 0 0 0 2")>
    Public Sub PadsLibrary_EachDecalIsReadUnderItsName(ParamArray PartTypes As String())
        Dim Dir = NewDir("in PADS " & PartTypes.Length)
        Dim Decal = Function(Name As String, Pad As String) Name & " M 0 0 0 0 0 0 2 2" & vbLf & "T-0.95 -1.1 -0.95 -1.1" & vbLf & "T0.95 -1.1 0.95 -1.1" & vbLf &
            "PAD 1 3 N 0" & vbLf & Pad & vbLf & "-1 0 R" & vbLf & "0 0 R" & vbLf & "PAD 2 3 N 0" & vbLf & Pad & vbLf & "-1 0 R" & vbLf & "0 0 R" & vbLf & vbLf
        File.WriteAllText(Path.Combine(Dir, "LIB.d"), "*PADS-LIBRARY-PCB-DECALS-V4*" & vbLf & vbLf & Decal("SOT23X", "-2 0.6 RF 90 1.2 0") &
            Decal("SOT23", "-2 0.9 R") & Decal("SOT89", "-2 1.5 R") & "*END*" & vbLf)
        File.WriteAllText(Path.Combine(Dir, "LIB.p"), "*PADS-LIBRARY-PART-TYPES-V4*" & vbLf & vbLf & String.Join(vbLf & vbLf, PartTypes) & vbLf & vbLf & "*END*" & vbLf)
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New PadsInputConfig, "LIB", New XCAMOutputConfig, Seen)
        AssertHolds(Text, {"Name=""SOT23X""", "Length=""1.2"" Width=""0.6""", "Name=""SOT23""", "Diameter=""0.9""", "Name=""SOT89""", "Diameter=""1.5"""}, Seen)
    End Sub

    ''' <summary>A configuration naming an input library that is not there: XCAM.Read's own message, and nothing written.</summary>
    <Fact>
    Public Sub MissingInputLibrary_ShowsTheReadersMessage()
        Dim Dir = NewDir("missing")
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", New PadsOutputConfig With {.ExportAscii = True}, Seen)
        Assert.Contains("XCAMDLL|Unable to load XML file.", Seen)
        Assert.Equal("", Text)
    End Sub
End Class
