Imports System.IO
Imports System.Threading.Tasks
Imports PrilaRo
Imports XCAMDLL

Public Class XCAMDLLTests
    Const MilsPerMm As Double = 39.37007874

    ''' <summary>
    ''' Built as Wizard.CreateXLandPattern does: primitives go into the land pattern and are linked from
    ''' pads and artworks. Pin 1 has a rectangle padstack, pins 2 and 3 a circle one whose pad is offset
    ''' (as a translator's finger offset), and two silkscreen lines frame the part. The padstacks are
    ''' Electrical, as the reader makes them from their pins.
    ''' </summary>
    Private Shared Function NewPart() As XCAM
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim lp As New XCAMLandPattern(f, mm, mm, mm) With {.LandPatternUnits = mm, .Name = "SOT23", .Family = "SOT", .Height = 1.1}
        Dim rect As New XCAMRectangle(f, mm, mm, mm, 1.2, 0.6), circ As New XCAMCircle(f, mm, mm, mm, 0.9, 0, 360)
        lp.Add(rect) : lp.Add(circ)
        Dim rectStack As New XCAMPadstack(f, mm, mm, mm) With {.Username = "r120_60", .PinType = XCAMPinType.Electrical}
        rectStack.Add(New XCAMPad(f, mm, mm, mm) With {.Layer = "TOP", .Filled = True, .Rotation = 90, .Primitive = rect})
        Dim circStack As New XCAMPadstack(f, mm, mm, mm) With {.Username = "c90", .PinType = XCAMPinType.Electrical}
        circStack.Add(New XCAMPad(f, mm, mm, mm) With {.Layer = "TOP", .Filled = True, .X = 0.25, .Primitive = circ})
        lp.Add(rectStack) : lp.Add(circStack)
        For Each p In {("1", -0.95, -1.1, rectStack), ("2", 0.95, -1.1, circStack), ("3", 0.0, 1.1, circStack)}
            lp.Add(New XCAMPin(f, mm, mm, mm) With {.Name = p.Item1, .X = p.Item2, .Y = p.Item3, .PinNumberX = p.Item2, .PinNumberY = p.Item3, .Padstack = p.Item4})
        Next
        For Each l In {New XCAMLine(f, mm, mm, mm, 3.0, 0.0), New XCAMLine(f, mm, mm, mm, 0.0, -2.5)}
            lp.Add(l)
            lp.Add(New XCAMLineArtwork(f, mm, mm, mm, -1.5, 1.25, "SILKSCREEN TOP", 0.2, 0) With {.Primitive = l})
        Next
        Dim doc As New XCAM
        doc.Add(lp)
        Return doc
    End Function

    ''' <summary>Every length of the part: pin and pad positions, pad sizes, line origins, widths and ends, height.</summary>
    Private Shared Function Lengths(lp As XCAMLandPattern) As Double()
        Return lp.Pins.Pins.SelectMany(Function(p) {p.X, p.Y, p.PinNumberX, p.PinNumberY}).Concat(
            lp.Padstacks.Padstacks.SelectMany(Function(s) s.Pads).SelectMany(Function(d) If(TypeOf d.Primitive Is XCAMCircle,
                {d.X, d.Y, DirectCast(d.Primitive, XCAMCircle).Diameter}, {d.X, d.Y, DirectCast(d.Primitive, XCAMRectangle).Length, DirectCast(d.Primitive, XCAMRectangle).Width}))).Concat(
            lp.Artworks.Artworks.Cast(Of XCAMLineArtwork).SelectMany(Function(a) {a.X, a.Y, a.LineWidth, DirectCast(a.Primitive, XCAMLine).EndPointX, DirectCast(a.Primitive, XCAMLine).EndPointY})).Concat({lp.Height}).ToArray()
    End Function

    ''' <summary>Writes with the model's Write and reads into a new XCAM; a read that stops on a message box fails here instead of hanging.</summary>
    Private Shared Function WriteAndRead(doc As XCAM) As XCAMLandPattern
        Dim file As String = Path.Combine(Path.GetTempPath(), "XCAMDLLTests.xml")
        doc.Write(file)
        Dim back As New XCAM
        Dim reading = Task.Run(Function() back.Read(file))
        Assert.True(reading.Wait(60000) AndAlso reading.Result, "XCAM.Read failed or stopped on a message box")
        Return back.LandPatterns.Single()
    End Function

    <Fact>
    Public Sub LandPattern_WrittenToXmlAndReadBack_IsEqual()
        Dim doc = NewPart()
        Dim lp = doc.LandPatterns(0), back = WriteAndRead(doc)

        Assert.True(back = lp)
        Assert.Equal({"SOT23", "SOT", "Millimeters"}, {back.Name, back.Family, back.LandPatternUnits.ToString})
        Assert.Equal({"1", "2", "3"}, back.Pins.Pins.Select(Function(p) p.Name))
        Assert.Equal({"r120_60", "c90", "c90"}, back.Pins.Pins.Select(Function(p) p.Padstack.Username))
        Assert.Equal({"r120_60", "c90"}, back.Padstacks.Padstacks.Select(Function(s) s.Username))
        Dim rectPad = back.FindPin("1").Padstack.Pads.Single(), circPad = back.FindPin("3").Padstack.Pads.Single()
        Assert.Equal({"TOP", "TOP"}, {rectPad.Layer, circPad.Layer})
        Assert.Equal(90.0, rectPad.Rotation)
        Assert.Equal({"SILKSCREEN TOP", "SILKSCREEN TOP"}, back.Artworks.Artworks.Select(Function(a) a.DetermineLayer))
        Assert.Equal(Lengths(lp), Lengths(back))
    End Sub

    <Fact>
    Public Sub ChangeUnits_ToMilsAndBack_ScalesEveryLength_AndTheFileIsInMils()
        Dim doc = NewPart()
        Dim lp = doc.LandPatterns(0), mm = Lengths(lp)

        doc.ChangeUnits(UnitType.Extract, Units.Mils, RecursionType.Recurse)
        Assert.Equal(Units.Mils, lp.LandPatternUnits)
        Dim mils = mm.Select(Function(v) v * MilsPerMm).ToArray()
        Assert.Equal(mils, Lengths(lp), Function(a, b) Math.Abs(a - b) < 0.000001)
        ' Written and read back in mils (the file keeps two decimals of a mil).
        Dim back = WriteAndRead(doc)
        Assert.Equal(Units.Mils, back.LandPatternUnits)
        Assert.Equal(mils, Lengths(back), Function(a, b) Math.Abs(a - b) <= 0.005)
        Assert.Equal(90.0, back.FindPin("1").Padstack.Pads(0).Rotation)

        doc.ChangeUnits(UnitType.Extract, Units.Millimeters, RecursionType.Recurse)
        Assert.Equal(mm, Lengths(lp))
    End Sub

    <Fact>
    Public Sub WrittenInMils_NoHeightAndPinRotation_ReadBackUnscaled()
        Dim doc = NewPart()
        doc.LandPatterns(0).Height = -1
        doc.LandPatterns(0).FindPin("1").Rotation = 90
        doc.ChangeUnits(UnitType.Extract, Units.Mils, RecursionType.Recurse)
        Dim back = WriteAndRead(doc)
        Assert.Equal(-1.0, back.Height)
        Assert.Equal(90.0, back.FindPin("1").Rotation)
    End Sub

    <Fact>
    Public Sub LandPattern_WithoutPins_ReadsBack()
        Dim doc As New XCAM
        doc.Add(New XCAMLandPattern(PCBFormat.XCAM, Units.Millimeters, Units.Millimeters, Units.Millimeters) With {.LandPatternUnits = Units.Millimeters, .Name = "FID1"})
        Assert.Equal("FID1", WriteAndRead(doc).Name)
    End Sub

    <Fact>
    Public Sub ReducePadstackRotations_PadsAtMinus90_TurnsThePinTo270()
        Dim lp = NewPart().LandPatterns(0)
        lp.FindPin("1").Padstack.Pads(0).Rotation = -90
        lp.ReducePadstackRotations()
        Assert.Equal(270.0, lp.FindPin("1").Rotation)
    End Sub

    <Fact>
    Public Sub Square_WithDifferentCornerLengths_KeepsThemThroughXml()
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM
        Dim sq As New XCAMSquare(f, mm, mm, mm, 1.0, 0.1, 0, 0, 0.1), back As New XCAMSquare(f, mm, mm, mm)
        back.Read(sq.GenerateNode(New Xml.XmlDocument))
        Assert.Equal({0.1, 0, 0, 0.1}, back.CornerLengths)
    End Sub

    <Fact>
    Public Sub StraightRectangleOutline_IsRecognisedWithItsSize()
        Dim gen As New XCAMVertexGenerator
        Dim shape = gen.DetermineShape(gen.GenerateVertexes_4SidedShape(New XCAMPoint(0, 3), 0, 2.0, 1.0, XCAMCornerStyle.Straight, 0, Nothing))
        Assert.Equal(XCAMPrimitiveType.Rectangle, shape.PrimitiveType)
        Assert.Equal({2.0, 1.0, 3.0}, {shape.Length, shape.Width, shape.Y})
    End Sub

    ''' <summary>A padstack name whose hole has no layer span is written back as it was read.</summary>
    <Fact>
    Public Sub IPCPadstackName_HoleWithoutLayerSpan_IsWrittenBackUnchanged()
        Assert.Equal("c150hc100", New IPC7x51PadstackName.IPC7x51PSName("c150hc100").ToString())
    End Sub

    ''' <summary>A padstack name with a chamfered corner pattern, flag 1 or 0, is written back as it was read.</summary>
    <Theory>
    <InlineData("r150_80c1_10")>
    <InlineData("r150_80c0_10")>
    Public Sub IPCPadstackName_ChamferedCornerPattern_IsWrittenBackUnchanged(name As String)
        Assert.Equal(name, New IPC7x51PadstackName.IPC7x51PSName(name).ToString())
    End Sub

    ''' <summary>Changing a board's units with recursion scales its land patterns' lengths and gives its graphics the new units.</summary>
    <Fact>
    Public Sub Board_ChangeUnitsWithRecursion_ChangesItsLandPatternsAndGraphics()
        Dim lp = NewPart().LandPatterns(0), mm = Lengths(lp), board As New XCAMBoard, g As New XCAMGraphic(PCBFormat.XCAM)
        board.Add(lp) : board.Add(g)
        board.ChangeUnits(UnitType.Extract, Units.Mils, RecursionType.Recurse)
        Assert.Equal(mm.Select(Function(v) v * MilsPerMm).ToArray(), Lengths(lp), Function(a, b) Math.Abs(a - b) < 0.000001)
        Assert.Equal(Units.Mils, g.ExtractUnits)
    End Sub

    ''' <summary>A poly of four lines tracing a 2 by 1 rectangle, clockwise or counterclockwise from a south run, interpolates to a 2 by 1 rectangle.</summary>
    <Theory>
    <InlineData(2.0, 0.0, 0.0, -1.0, -2.0, 0.0, 0.0, 1.0)>
    <InlineData(0.0, -1.0, 2.0, 0.0, 0.0, 1.0, -2.0, 0.0)>
    Public Sub Poly_FourLinesTracingARectangle_IsThatRectangle(ParamArray ends As Double())
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM, poly As New XCAMPoly(f, mm, mm, mm)
        For i = 0 To ends.Length - 1 Step 2
            poly.Add(New XCAMLine(f, mm, mm, mm, ends(i), ends(i + 1)))
        Next
        Dim rect = Assert.IsType(Of XCAMRectangle)(poly.Interpolate())
        Assert.Equal({2.0, 1.0}, {rect.Length, rect.Width})
    End Sub
End Class
