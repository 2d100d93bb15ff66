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
End Class
