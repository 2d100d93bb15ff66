Imports System.IO
Imports ConfigDLL
Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' The PADS and OrCAD Layout readers and writers, each called on its own with a few lines of its format.
''' </summary>
Partial Public Class TranslatorTests

    ''' <summary>
    ''' A pin's outline, a poly of the lines (1, 0) and (0, 1) mm, turned into an OrCAD Layout obstacle for
    ''' the pin at (1, 2): each segment goes on from the last vertex, (1, 2), (2, 2), (2, 3) in layout units.
    ''' </summary>
    <Fact>
    Public Sub OrcadObstacle_PinPolyLines_ChainFromThePin()
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim Poly As New XCAMPoly(f, mm, mm, mm, False)
        Poly.Add(New XCAMLine(f, mm, mm, mm, 1.0, 0.0))
        Poly.Add(New XCAMLine(f, mm, mm, mm, 0.0, 1.0))
        Dim Obstacle As New XCAMTranslator.OrcadLayoutObstacle
        Obstacle.Import(New XCAMPoint(1, 2), New XCAMPolyArtwork(Poly, "SILKSCREEN TOP", 0.2, False, 0, 0, 0), Nothing, 1)
        Assert.Equal({"1000000 2000000", "2000000 2000000", "2000000 3000000"}, Obstacle.Vertexes.Select(Function(v) v.X & " " & v.Y))
    End Sub

    ''' <summary>A PADS ASCII design whose header names version 9.4, read and written again: the written header names V9.4.</summary>
    <Fact>
    Public Sub PadsAsciiDesign_ReadAndWritten_KeepsItsVersion()
        Dim Dir = NewDir("ascii version")
        File.WriteAllText(Path.Combine(Dir, "in.asc"), "!PADS-POWERPCB-V9.4-METRIC! DESIGN DATABASE ASCII FILE 1.0" & vbCrLf & "*END*" & vbCrLf)
        Dim Design As New XCAMTranslator.PadsAscii
        Assert.True(Design.Read(Dir, "in.asc", PadsVersion.PowerPCB_V9_4))
        Design.Write(Dir, "out.asc")
        Assert.StartsWith("!PADS-POWERPCB-V9.4-METRIC!", File.ReadAllText(Path.Combine(Dir, "out.asc")))
    End Sub

    ''' <summary>
    ''' Three PADS 2005 stack lines read one after the other: the 1.5 square keeps its corner radius 0.25 and
    ''' drill 0.8, the 60 round (which has no corner radius) its drill 35, and the rectangular finger, whose
    ''' corner radius 0.1 follows its finger fields, its drill 0.3.
    ''' </summary>
    <Fact>
    Public Sub PadsStackLine_2005_KeepsCornerRadiusAndDrill()
        Dim Asc = Path.Combine(NewDir("stack line"), "pads.asc")
        File.WriteAllText(Asc, "-2 1.5 S 0.25 0.8" & vbCrLf & "-2 60 R 35" & vbCrLf & "-2 1 RF 90 2 0 0.1 0.3" & vbCrLf & "*END*" & vbCrLf)
        Dim Values As New List(Of Double)
        Using Parser As New XCAMTranslator.PCBParser(Asc, "([ \t]+|$)")
            Dim Line = Parser.ReadLine()
            For i = 1 To 3
                Dim Stack As New XCAMTranslator.PadsStackLine(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)
                Stack.Read(Line, Parser, False, PadsVersion.PowerPCB_V2005_0)
                Values.AddRange({Stack.CornerRadius, Stack.Drill})
            Next
        End Using
        Assert.Equal({0.25, 0.8, 0, 35, 0.1, 0.3}, Values)
    End Sub

    ''' <summary>A PADS ASCII header whose TEARDROPDATA line ends with the flag C: the header holds Curved.</summary>
    <Fact>
    Public Sub PadsAsciiHeader_TeardropFlag_IsKept()
        Dim Asc = Path.Combine(NewDir("teardrop"), "pads.asc")
        File.WriteAllText(Asc, "*PCB*" & vbCrLf & "TEARDROPDATA 10 20 C" & vbCrLf & "*END*" & vbCrLf)
        Dim Header As New XCAMTranslator.PadsAsciiHeaderSection(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters)
        Using Parser As New XCAMTranslator.PCBParser(Asc, "([ \t]+|$)")
            Header.Read(Parser.ReadLine(), Parser)
        End Using
        Assert.Equal(XCAMTranslator.PadsTeardropDataFlags.Curved, Header.TeardropDataFlags)
    End Sub

    ''' <summary>
    ''' The library header of an empty PADS 2005 SP2 decal, extended layers off: after its name, units and
    ''' eight counts and coordinates comes the flag 0.
    ''' </summary>
    <Fact>
    Public Sub PadsDecalLibraryHeader_2005SP2_EndsWithTheFlag()
        Dim D = Path.Combine(NewDir("decal header"), "lib.d")
        Dim Decal As New XCAMTranslator.PadsPartDecal(PCBFormat.Pads, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.Name = "DEC", .Units = Units.Millimeters, .Version = PadsVersion.PowerPCB_V2005_2}
        Using Writer As New StreamWriter(D)
            Decal.Write_DecalHeader_Library(Writer)
        End Using
        Assert.Equal("DEC M 0 0 0 0 0 0 0 0 0", File.ReadAllText(D).TrimEnd())
    End Sub

    ''' <summary>
    ''' A 1.5 mm square pad with a thermal and an antipad, imported into a PADS padstack: its thermal and
    ''' antipad lines are the square ones, ST and SA, as the pad is square (beside the round placeholders of the other layers).
    ''' </summary>
    <Fact>
    Public Sub PadsPadstack_SquarePad_GetsSquareThermalAndAntipad()
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim Stack As New XCAMPadstack(f, mm, mm, mm)
        Stack.Add(New XCAMPad(f, mm, mm, mm) With {.Layer = "TOP", .Filled = True, .Primitive = New XCAMSquare(f, mm, mm, mm, 1.5),
                  .Thermal = New XCAMThermal(f, mm, mm, mm, 1.6, 2.0, 4, 45, 0.2), .Antipad = New XCAMAntipad(f, mm, mm, mm, 2.2)})
        Dim Padstack As New XCAMTranslator.PadsPadstack(PCBFormat.Pads, mm, mm, mm)
        Padstack.Import(Stack, PadsVersion.PowerPCB_V2005_0)
        Assert.Equal({"R", "R", "S", "SA", "ST"}, Padstack.StackLines.Select(Function(l) l.ConvertShape()).OrderBy(Function(c) c))
    End Sub

    ''' <summary>
    ''' A poly outline, the lines (1, 0) and (0, 1) mm, imported into a PADS 2005 decal: its piece and the
    ''' piece's segments are in the decal's format, PADS.
    ''' </summary>
    <Fact>
    Public Sub PadsDecal_PolyArtwork_KeepsTheDecalFormat()
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim Poly As New XCAMPoly(f, mm, mm, mm, False)
        Poly.Add(New XCAMLine(f, mm, mm, mm, 1.0, 0.0))
        Poly.Add(New XCAMLine(f, mm, mm, mm, 0.0, 1.0))
        Dim Decal As New XCAMTranslator.PadsPartDecal(PCBFormat.Pads, mm, mm, mm)
        Decal.ImportArtwork(New XCAMPolyArtwork(Poly, "SILKSCREEN TOP", 0.2, False, 0, 0, 0), PadsVersion.PowerPCB_V2005_0, True, False)
        Dim Piece = Decal.Pieces.Single()
        Assert.Equal({"Pads", "Pads", "Pads", "Pads"}, {Piece.Format}.Concat(Piece.Elements.Select(Function(e) e.Format)).Select(Function(v) v.ToString()))
    End Sub
End Class
