Imports System.IO
Imports ConfigDLL
Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' Output written through XCAMTranslate.Process as the README's example calls it (TranslatorTests.Run).
''' </summary>
Partial Public Class TranslatorTests

    ''' <summary>
    ''' A chip as the wizard builds it (Wizard.CreateXLandPattern), in mm: pins 1 and 2 at -1 and 1,
    ''' each a 1.25 x 0.65 rectangle on TOP, a silkscreen line and the pattern name as a silkscreen text.
    ''' </summary>
    Private Shared Function Chip(Name As String) As XCAMLandPattern
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim lp As New XCAMLandPattern(f, mm, mm, mm) With {.LandPatternUnits = mm, .Name = Name}
        Dim Rect As New XCAMRectangle(f, mm, mm, mm, 1.25, 0.65)
        lp.Add(Rect)
        Dim Stack As New XCAMPadstack(f, mm, mm, mm) With {.Username = "r125_65", .PinType = XCAMPinType.Electrical}
        Stack.Add(New XCAMPad(f, mm, mm, mm) With {.Layer = "TOP", .Filled = True, .Primitive = Rect})
        lp.Add(Stack)
        For Each p In {("1", -1.0), ("2", 1.0)}
            lp.Add(New XCAMPin(f, mm, mm, mm) With {.Name = p.Item1, .X = p.Item2, .PinNumberX = p.Item2, .Padstack = Stack})
        Next
        Dim Silk As New XCAMLine(f, mm, mm, mm, 1.0, 0.0)
        lp.Add(Silk)
        lp.Add(New XCAMLineArtwork(f, mm, mm, mm, -0.5, 0.6, "SILKSCREEN TOP", 0.2, 0) With {.Primitive = Silk})
        Dim Text As New XCAMText(f, mm, mm, mm, XCAMTextSource.PatternName)
        lp.Add(Text)
        lp.Add(New XCAMTextArtwork(f, mm, mm, mm, 0, 0, "SILKSCREEN TOP", 0, 1.5, 0.15, False) With {.Primitive = Text})
        Return lp
    End Function

    ''' <summary>The SOT23 to Board Station with the layer names of the wizard's Board Station group: each pad on its name.</summary>
    <Fact>
    Public Sub BoardStation_PadsOnTheConfiguredLayerNames()
        Dim Dir = NewDir("i29 bsta")
        WriteXCAMSource(Dir)
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", New BoardStationOutputConfig With {.usrLayerNameElecT = "ELECT_TOP", .usrLayerNameElecB = "ELECT_BOT", .usrLayerNamePmask = "PASTE_MASK"}, Seen)
        AssertHolds(Text, {"PAD ""ELECT_TOP"" ""Rectangle"" 1.2 0.6 0", "PAD ""SOLDER_MASK_1"" ""Rectangle"" 1.3 0.7 0", "PAD ""PASTE_MASK"" ""Rectangle"" 1.2 0.6 0"}, Seen)
    End Sub

    ''' <summary>
    ''' Two chips in one library, as the multi-part wizard writes it (LibMgr: one XCAMLibrary, in
    ''' mm). Eagle writes inches: 1.25 / 25.4 = 0.0492126, 0.65 / 25.4 = 0.02559055; Pantheon mm.
    ''' </summary>
    <Theory>
    <InlineData("Eagle", "SMD '1' 0.0492126 0.02559055")>
    <InlineData("Pantheon", "rectangle(""PAD"", 0, 0, 1.25, 0.65")>
    Public Sub MultiPartLibrary_PadsInTheOutputUnits(Format As String, Pad As String)
        Dim Dir = NewDir("i29 " & Format)
        Dim Library As New XCAMLibrary(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.Name = "NewParts"}
        Library.Add(Chip("RESC2013X60N"))
        Library.Add(Chip("CAPC2013X130N"))
        Dim Doc As New XCAM
        Doc.Add(Library)
        Doc.ChangeUnits(UnitType.Extract, Units.Millimeters, RecursionType.Recurse)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", If(Format = "Eagle", CType(New EagleOutputConfig, OutputFormatConfig), New PantheonOutputConfig), Seen)
        AssertHolds(Text, {Pad}, Seen)
    End Sub

    ''' <summary>
    ''' A chip written as the wizard's PADS library (version 9, mm, with its line and text), then read back as
    ''' PADS input to XCAM: both pins and the 1.25 x 0.65 pad, and no message but the part count.
    ''' </summary>
    <Fact>
    Public Sub WizardsPadsLibrary_ReadsBack()
        Dim Dir = NewDir("i29 pads")
        Dim Doc As New XCAM
        Doc.Add(Chip("CAPC2013X130N"))
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Run(Dir, New XCAMInputConfig, "XCAMSource", New PadsOutputConfig With {.ExportAscii = False, .Version = PadsVersion.PowerPCB_V9_4, .DirectoryStructure = False}, Seen)
        Dim Back = NewDir("i29 pads back")
        For Each Ext In {".d", ".p"}
            File.Copy(Path.Combine(Dir, "out", "CAPC2013X130N" & Ext), Path.Combine(Back, "CAPC2013X130N" & Ext))
        Next
        Dim Text = Run(Back, New PadsInputConfig, "CAPC2013X130N", New XCAMOutputConfig, Seen)
        AssertHolds(Text, {"Name=""CAPC2013X130N""", "<Pin Name=""1"" X=""-1""", "<Pin Name=""2"" X=""1""", "Length=""1.25"" Width=""0.65"""}, Seen)
        Assert.Equal({"XCAMTranslator|1 part(s) in library CAPC2013X130N saved to directory:"}, Seen.Select(Function(s) s.Split(vbCr(0), vbLf(0))(0)))
    End Sub

    ''' <summary>
    ''' The two chips of one library to a writer that puts a library in one file: McCad's (default, older) and
    ''' CR5000's new one: both parts, and CR5000's technologies once.
    ''' </summary>
    <Theory>
    <InlineData("McCad", "(MCCAD PCB Library|(SYMBOL ""RESC2013X60N""|(SYMBOL ""CAPC2013X130N""", 0)>
    <InlineData("CR5000", "(footprint RESC2013X60N|(footprint CAPC2013X130N", 1)>
    Public Sub MultiPartLibrary_HoldsEveryPart(Format As String, Expected As String, Technologies As Integer)
        Dim Dir = NewDir("two " & Format)
        Dim Library As New XCAMLibrary(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.Name = "NewParts"}
        Library.Add(Chip("RESC2013X60N"))
        Library.Add(Chip("CAPC2013X130N"))
        Dim Doc As New XCAM
        Doc.Add(Library)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", If(Format = "McCad", CType(New McCadOutputConfig, OutputFormatConfig), New CR5000OutputConfig With {.NewCodeVersion = True}), Seen)
        AssertHolds(Text, Expected.Split("|"c), Seen)
        Assert.Equal(Technologies, Text.Split({"(technology FootprintDB"}, StringSplitOptions.None).Length - 1)
    End Sub

    ''' <summary>The chip, which has no attributes, to Expedition's older writer: the cell file gets both pins.</summary>
    <Fact>
    Public Sub ExpeditionOld_CellOfAPartWithoutAttributes()
        Dim Dir = NewDir("exp old chip")
        Dim Doc As New XCAM
        Doc.Add(Chip("CAPC2013X130N"))
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", New ExpeditionOutputConfig With {.NewCodeVersion = False}, Seen)
        AssertHolds(Text, {".PACKAGE_CELL ""CAPC2013X130N""", "..PIN ""1""", "..PIN ""2"""}, Seen)
    End Sub

    ''' <summary>
    ''' Two clockwise half circles of diameter 2 in a row, turned into Expedition coordinates (its cell
    ''' writer garbles the file, so ExpeditionFunctions is called itself): each arc's start point holds
    ''' radius -1, the end point 0.
    ''' </summary>
    <Fact>
    Public Sub ExpeditionVertexes_TwoArcsInARow()
        Dim mm = Units.Millimeters
        Dim Vertexes As New List(Of XCAMVertex) From {New XCAMVertex(0, 0), New XCAMVertex(2, 0, -180.0) With {.Diameter = 2}, New XCAMVertex(0, 0, -180.0) With {.Diameter = 2}}
        Dim Coords As List(Of XCAMTranslator.ExpeditionCoord) = Nothing
        XCAMTranslator.ExpeditionFunctions.GenerateVertexes(Vertexes, Coords, PCBFormat.Expedition, mm, mm, mm)
        Assert.Equal({-1.0, -1.0, 0.0}, Coords.Select(Function(c) c.Radius))
    End Sub

    ''' <summary>
    ''' A chip named with a slash, its pads turned 22.5 degrees, through the old writers: each file lands in the
    ''' output folder, the slash made "_" (P-CAD, CADSTAR, Ultiboard) or "-" (the Allegro device file); CADSTAR turns
    ''' 22.5 degrees into thousandths, ORIENT 22500.
    ''' </summary>
    <Theory>
    <InlineData("P-CAD", "(patternDefExtended ""RES_C2013""")>
    <InlineData("CADSTAR", "/RES_C2013.cpa", "(ORIENT 22500)")>
    <InlineData("Ultiboard", "/RES_C2013.")>
    <InlineData("Allegro", "/res-c2013.txt")>
    Public Sub OldWriters_NameWithSlash_InTheOutputFolder(Format As String, ParamArray Expected As String())
        Dim Dir = NewDir("slash " & Format)
        Dim lp = Chip("RES/C2013")
        lp.Height = 0.6
        lp.Pins.Pins(0).Padstack.Pads(0).Rotation = 22.5
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Output As OutputFormatConfig = If(Format = "CADSTAR", New CADSTAROutputConfig, If(Format = "Ultiboard", CType(New UltiboardOutputConfig, OutputFormatConfig), If(Format = "P-CAD", CType(New PCadOutputConfig, OutputFormatConfig), New AllegroOutputConfig)))
        Output.NewCodeVersion = False
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", Output, Seen), Expected, Seen)
    End Sub

    ''' <summary>
    ''' A chip whose pads are 1.0 mm squares with 0.2 mm chamfers, to CADSTAR: a square has no side extensions,
    ''' ROUNDED 100000 0 0 20000 in hundredths of a micron.
    ''' </summary>
    <Fact>
    Public Sub Cadstar_ChamferedSquarePad_HasNoSideExtensions()
        Dim Dir = NewDir("cadstar chamfer")
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM, c = XCAMCornerStyle.Chamfer
        Dim lp = Chip("CHAMFER")
        lp.Height = 0.6
        Dim Sq As New XCAMSquare(f, mm, mm, mm, 1.0, 0.2, 0.2, 0.2, 0.2, c, c, c, c)
        lp.Add(Sq)
        lp.Pins.Pins(0).Padstack.Pads(0).Primitive = Sq
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", New CADSTAROutputConfig With {.NewCodeVersion = True}, Seen), {"(ROUNDED 100000 0 0 20000"}, Seen)
    End Sub

    ''' <summary>The CR5000 translator handed no model: it adds no library and throws nothing.</summary>
    <Fact>
    Public Sub CR5000_NoModel_AddsNothing()
        Dim Libraries As List(Of XCAMTranslator.CR5000Library) = Nothing
        Call New XCAMTranslator.CR5000Translator().Translate_XCAM_To_CR5000(CType(Nothing, XCAM), Libraries, New CR5000OutputConfig)
        Assert.Null(Libraries)
    End Sub

    ''' <summary>A PADS DFT configuration in mils written out: its UNITS line ends, and the closing brace stands on its own line.</summary>
    <Fact>
    Public Sub PadsDFTConfiguration_InMils_UnitsLineEnds()
        Dim Stream As New MemoryStream, Writer As New StreamWriter(Stream)
        Call New XCAMTranslator.PadsDFTConfiguration(PCBFormat.Pads, Units.Mils, Units.Mils, Units.Mils) With {.Units = Units.Mils}.Write(Writer)
        Writer.Flush()
        Assert.Equal({"DFT_CONFIGURATION PARENT", "{", "UNITS ", "}", ""}, Text.Encoding.UTF8.GetString(Stream.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.None))
    End Sub

    ''' <summary>The chip with a third pin naming a padstack the part lacks, to Expedition's writer: the cell file is still written.</summary>
    <Fact>
    Public Sub Expedition_PinWithoutPadstack_CellWritten()
        Dim Dir = NewDir("exp no padstack")
        Dim lp = Chip("CAPC2013X130N")
        lp.Add(New XCAMPin(PCBFormat.XCAM, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.Name = "3", .PadstackID = "none"})
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", New ExpeditionOutputConfig, Seen), {"CAPC2013X130N_Cell.hkp"}, Seen)
    End Sub

    ''' <summary>The chip with a free text "X1" on ASSEMBLY TOP and no labels, to Expedition's older writer: the cell is written to its end, the text on ASSEMBLY.</summary>
    <Fact>
    Public Sub ExpeditionOld_FreeText_InTheCell()
        Dim Dir = NewDir("exp old text")
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim lp = Chip("CAPC2013X130N")
        Dim Text As New XCAMText(f, mm, mm, mm, XCAMTextSource.Value) With {.Value = "X1"}
        lp.Add(Text)
        lp.Add(New XCAMTextArtwork(f, mm, mm, mm, 0, 1, "ASSEMBLY TOP", 0, 1.0, 0.1, False) With {.Primitive = Text})
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", New ExpeditionOutputConfig With {.NewCodeVersion = False}, Seen), {"....TEXT_LYR ASSEMBLY"}, Seen)
    End Sub

    ''' <summary>
    ''' The chip to CADSTAR's older writer with the layer names and maps of the translator's default
    ''' configuration (silk "Top Silk" on LAY16): LAY16, a top-side layer (NONELEC 1) in the stack, carries
    ''' the top silk name, and LAY13, on side 2, the bottom one.
    ''' </summary>
    <Fact>
    Public Sub CadstarOld_TopSilkLayer_OnTheTopSide()
        Dim Dir = NewDir("cadstar silk")
        Dim lp = Chip("CAPC2013X130N")
        lp.Height = 0.6
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Dim Output As New CADSTAROutputConfig With {.NewCodeVersion = False, .usrLayerNameSilk = "Top Silk", .Layer_map_silk = "LAY16"}
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", Output, Seen).Replace(vbCr, "")
        AssertHolds(Text, {"(LAYER LAY16 ""Top Silk""" & vbLf & "    (NONELEC 1)", "(LAYER LAY13 ""Bottom Silk""" & vbLf & "    (NONELEC 2)"}, Seen)
    End Sub

    ''' <summary>
    ''' The chip with pin 1's pad turned 180 degrees, to OrCAD Layout: the 1.25 x 0.65 rectangle keeps its
    ''' orientation, half sizes Rect 625000 325000 in nm, as at 0 degrees.
    ''' </summary>
    <Fact>
    Public Sub Orcad_RectPadTurned180_KeepsItsOrientation()
        Dim Dir = NewDir("orcad 180")
        Dim lp = Chip("CAPC2013X130N")
        lp.Pins.Pins(0).Padstack.Pads(0).Rotation = 180
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", New OrcadOutputConfig, Seen), {"(L 1(Rect 625000 325000 625000 325000))"}, Seen)
    End Sub

    ''' <summary>
    ''' PADS 2005 stack lines read and given back as text: a square's corner radius 0.25 stands as its own
    ''' field after S, a round has none, and a rectangular finger's 0.1 follows its finger fields, as the reader
    ''' takes them.
    ''' </summary>
    <Fact>
    Public Sub PadsStackLine_2005_WrittenAsText_AsRead()
        Dim Lines = {"-2 1.5 S 0.25 0.8", "-2 60 R 35", "-2 1 RF 90 2 0 0.1 0.3"}
        Dim Asc = Path.Combine(NewDir("stack line text"), "pads.asc")
        File.WriteAllText(Asc, String.Join(vbCrLf, Lines) & vbCrLf & "*END*" & vbCrLf)
        Dim Written As New List(Of String)
        Using Parser As New XCAMTranslator.PCBParser(Asc, "([ \t]+|$)")
            Dim Line = Parser.ReadLine()
            For i = 1 To 3
                Dim Stack As New XCAMTranslator.PadsStackLine(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)
                Stack.Read(Line, Parser, False, PadsVersion.PowerPCB_V2005_0)
                Written.Add(Stack.Write(PadsVersion.PowerPCB_V2005_0))
            Next
        End Using
        Assert.Equal(Lines, Written)
    End Sub
End Class
