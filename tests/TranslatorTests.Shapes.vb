Imports System.IO
Imports System.Reflection
Imports ConfigDLL
Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' The pad and outline geometry cases of the Pantheon, RSI and Ultiboard writers.
''' </summary>
Partial Public Class TranslatorTests

    ''' <summary>A complex pad's vertex at the pin's origin, turned 90 degrees (RSI.rotatePoint): it stays at (0, 0).</summary>
    <Fact>
    Public Sub RSI_PointOnTheCentre_StaysThere()
        Dim Args As Object() = {0.0, 0.0, 90.0, 0.0, 0.0, 1.0, 1.0}
        GetType(XCAMTranslator.RSI).GetMethod("rotatePoint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New XCAMTranslator.RSI, Args)
        Assert.Equal({0.0, 0.0}, {Args(5), Args(6)})
    End Sub

    ''' <summary>The chip to Ultiboard's older writer: its silkscreen line, the last outline, is written once.</summary>
    <Fact>
    Public Sub UltiboardOld_LastOutline_WrittenOnce()
        Dim Dir = NewDir("ulti outline")
        Dim lp = Chip("CHIP")
        lp.Height = 0.6
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        Dim Text = Run(Dir, New XCAMInputConfig, "XCAMSource", New UltiboardOutputConfig With {.NewCodeVersion = False}, Seen)
        Assert.Equal(1, Text.Split({"<Polyline Class=""CDrawPolyline"""}, StringSplitOptions.None).Length - 1)
    End Sub

    ''' <summary>
    ''' A chip whose pads are 1.0 mm squares chamfered by half their size, to Pantheon: the pad is a path of
    ''' width 1 whose ends meet at the centre, so it spans 1 mm, not 2.
    ''' </summary>
    <Fact>
    Public Sub Pantheon_SquareChamferedByHalf_SpansItsSize()
        Dim Dir = NewDir("pantheon chamfer")
        Dim mm = Units.Millimeters, f = PCBFormat.XCAM, c = XCAMCornerStyle.Chamfer
        Dim lp = Chip("DIAMOND")
        Dim Sq As New XCAMSquare(f, mm, mm, mm, 1.0, 0.5, 0.5, 0.5, 0.5, c, c, c, c)
        lp.Add(Sq)
        lp.Pins.Pins(0).Padstack.Pads(0).Primitive = Sq
        Dim Doc As New XCAM
        Doc.Add(lp)
        Doc.Write(Path.Combine(Dir, "XCAMSource.XML"))
        Dim Seen As List(Of String) = Nothing
        AssertHolds(Run(Dir, New XCAMInputConfig, "XCAMSource", New PantheonOutputConfig With {.NewCodeVersion = True}, Seen), {"path(""PAD"", 1, @solid, @circular, 0, 0, 0, 0)"}, Seen)
    End Sub
End Class
