Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard
Imports LPCore.Data.Structures

''' <summary>
''' The through-hole and connector calculators as the program reaches them: Form1's Calculator
''' menu, the family list (SelType), the Calc window's entries and its OK button, on a profile of
''' the test's own (the defaults) and with web requests sent to 127.0.0.1. The profile's fabrication
''' level is Proportional: the hole is the lead (a rectangular lead's diagonal) plus 0.2 rounded to
''' 0.05, and the pad the hole plus 0.5, or 1.5 times the hole (1.55 for leads to 0.45) rounded
''' where that is more (CalcPthScale, CalcPthLands).
''' </summary>
Public Class PTHCalculatorTests
    Implements IDisposable
    Const PTH = "ToolstripMIPTHCalc", Conn = "ToolstripMIPTHConnCalc"
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Path.GetTempPath(), "PTHCalculatorTests", Guid.NewGuid().ToString("N"), "DefaultUser.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(DfltPref.Glbl.dat))
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.ToolStripButtonExit.PerformClick()
        Directory.Delete(Path.GetDirectoryName(DfltPref.Glbl.dat), True)
    End Sub

    ''' <summary>Opens the family's calculator from the menu, makes the entries ("Box=text;Combo=index")
    ''' and presses OK; with a library Part (and its Build), loads it first as a picked library row does.</summary>
    Private Function Calc(ByVal Menu As String, ByVal Family As String, ByVal Entries As String, Optional ByVal Part As String = Nothing, Optional ByVal Build As String = Nothing) As Calc
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Main.ToolStripDropDownButtonCalc.DropDownItems(Menu).PerformClick()
                        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
                        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = Family : Next
                        Sel.BtnOK.PerformClick()
                        Window = Main.MdiChildren.OfType(Of Calc)().Single()
                        If Part IsNot Nothing Then PCBL.comp = Part : PCBL.bld = Build : ThisDoc.plb.comp = Part : ThisDoc.plb.bld = Build
                        For Each Entry In Entries.Split(";"c).Where(Function(e) e <> "")
                            Dim Box = Window.Controls.Find(Entry.Split("="c)(0), True)(0), Text = Entry.Split("="c)(1)
                            If TypeOf Box Is ComboBox Then CType(Box, ComboBox).SelectedIndex = CInt(Text) Else Box.Text = Text
                        Next
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Return Window
    End Function

    <Theory>
    <InlineData(PTH, "AX", "TxtBxL1min=6;TxtBxL1max=6.5;TxtBxd2min=0.55;TxtBxd2max=0.65;TxtBxD1min=2.2;TxtBxD1max=2.5", 0.85, 1.35)> ' lead d2 0.65: hole 0.85, pad 0.85 + 0.5
    <InlineData(PTH, "DIP", Dip8, 0.7, 1.2)> ' lead 0.3 x 0.4, diagonal 0.5: hole 0.7, pad 1.2
    <InlineData(PTH, "SIP", "TxtBxSigPins=8;TxtBxPinPkg=8;TxtBxPitch=2.54;TxtBxT1min=0.5;TxtBxT1max=0.6;TxtBxW1min=0.7;TxtBxW1max=0.8;TxtBxAmin=2.5;TxtBxAmax=3;TxtBxBmin=20;TxtBxBmax=20.5;TxtBxHmin=5;TxtBxHmax=6;TxtBxh2min=3;TxtBxh2max=3.5;TxtBxKmin=0.5;TxtBxKmax=1", 1.2, 1.8)> ' diagonal 1.0: hole 1.2, 1.5 x 1.2 = 1.8 is over hole + 0.5
    <InlineData(PTH, "DIPS", "CboBxCompA=0;TxtBxSigPins=8;TxtBxPinPkg=8;TxtBxPitch=2.54;TxtBxTCnom=7.62;TxtBxAmin=10;TxtBxAmax=10.5;TxtBxBmin=9;TxtBxBmax=9.5;TxtBxHmin=4;TxtBxHmax=4.5;TxtBxd2min=0.5;TxtBxd2max=0.6;TxtBxKmin=0.5;TxtBxKmax=1", 0.8, 1.3)> ' round pin 0.6: hole 0.8
    <InlineData(PTH, "PTHOSC", "TxtBxSigPins=4;TxtBxPinPkg=4;TxtBxPitch=7.62;TxtBxTCnom=15.24;TxtBxAmin=20;TxtBxAmax=20.5;TxtBxBmin=12.5;TxtBxBmax=13;TxtBxHmin=5;TxtBxHmax=5.5;TxtBxd2min=0.4;TxtBxd2max=0.45;TxtBxKmin=0.5;TxtBxKmax=1", 0.65, 1.15)> ' lead 0.45: 1.55 x 0.65 rounds up to 1.05, under hole + 0.5
    <InlineData(PTH, "PGA", "TxtBx_GARowPitch=2.54;TxtBx_GAColPitch=2.54;TxtBx_GARowCnt=10;TxtBx_GAColCnt=10;TxtBx_GATtlPins=100;TxtBxAmin=26;TxtBxAmax=26.5;TxtBxBmin=26;TxtBxBmax=26.5;TxtBxHmin=3;TxtBxHmax=3.5;TxtBxd2min=0.4;TxtBxd2max=0.5", 0.7, 1.2)>
    <InlineData(PTH, "RAD", "CboBxCompB=0;TxtBxHmin=10;TxtBxHmax=11;TxtBxL1min=4.5;TxtBxL1max=5.5;TxtBxd2min=0.45;TxtBxd2max=0.55;TxtBxD1min=6;TxtBxD1max=6.5", 0.75, 1.25)>
    <InlineData(PTH, "TO220", "CboBxCompA=0;TxtBxPitch=2.54;TxtBxPinPkg=3;TxtBxSnom=0;TxtBxLnom=3.5;TxtBxAmin=9.7;TxtBxAmax=10.4;TxtBxBmin=8.6;TxtBxBmax=9.4;TxtBxHmin=4.3;TxtBxHmax=4.6;TxtBxT1min=0.5;TxtBxT1max=0.6;TxtBxT2min=1.2;TxtBxT2max=1.4;TxtBxW1min=0.7;TxtBxW1max=0.8;TxtBxd2min=3.5;TxtBxd2max=3.9;TxtBxMmin=15;TxtBxMmax=15.5", 1.2, 1.8)> ' lead 0.6 x 0.8, diagonal 1.0
    <InlineData(PTH, "TOCYL", "TxtBxSigPins=3;TxtBxPinPkg=3;TxtBxPinsA=3;TxtBxPitch=2.54;TxtBxPolAngle=45;TxtBxAmin=8.5;TxtBxAmax=9.4;TxtBxBmin=8;TxtBxBmax=8.5;TxtBxHmin=6;TxtBxHmax=6.6;TxtBxd2min=0.4;TxtBxd2max=0.5;TxtBxKmin=0.5;TxtBxKmax=1", 0.9, 1.4)> ' d2 0.5 taken on both axes: diagonal 0.7071, hole 0.9
    <InlineData(PTH, "MTG", "CboBxMtgHdwrType=2;TxtBxMtgHdwrDia=3.2;TxtBxMtgAppDia=6", 3.2, 6.0)> ' the hole as entered; the pad is the head 6.0 plus no fabrication tolerance
    <InlineData(PTH, "TP", "CboBxCompA=0;CboBxComp1=0;TxtBxHmin=1;TxtBxHmax=1.5;TxtBxd2min=0.5;TxtBxd2max=0.6;TxtBxD1min=1.5;TxtBxD1max=2", 0.8, 1.3)>
    <InlineData(PTH, "WIRE", "TxtBxCompWireDia=0.8", 1.0, 1.5)> ' wire 0.8: hole 1.0, 1.5 x 1.0 is not over hole + 0.5
    <InlineData(Conn, "HDR", "CboBxComp1=0;TxtBx_GARowPitch=2.54;TxtBx_GAColPitch=2.54;TxtBx_GARowCnt=2;TxtBx_GAColCnt=5;TxtBx_GATtlPins=10;TxtBxAmin=12.5;TxtBxAmax=12.8;TxtBxBmin=5;TxtBxBmax=5.2;TxtBxHmin=8;TxtBxHmax=8.5;TxtBxh2min=3;TxtBxh2max=3.2;TxtBxT1min=0.6;TxtBxT1max=0.64;TxtBxW1min=0.6;TxtBxW1max=0.64;TxtBxd2min=0.6;TxtBxd2max=0.64", 0.85, 1.35)> ' round lead 0.64: hole 0.84 rounds to 0.85
    <InlineData(Conn, "SHDR", "TxtBxGenericH=9;TxtBxGenericd=0.64;TxtBxGenericPosCnt=5;TxtBxGenericRowCnt=2;TxtBxGenericRowPitch=2.54;TxtBxGenericPosPitch=2.54", 0.65, 1.15)> ' catalogue connectors take d as the hole (lead d - 0.2); lead 0.44: 1.55 x 0.65 rounds up to 1.05
    <InlineData(Conn, "DB", "TxtBxGenericH=12.5;TxtBxGenericd=1.0", 1.0, 1.5)>
    <InlineData(Conn, "RJ", "TxtBxGenericH=13.5;TxtBxGenericd=0.5", 0.5, 1.0)>
    <InlineData(Conn, "USB", "TxtBxGenericA=14.5;TxtBxGenericB=13;TxtBxGenericH=7;TxtBxGenericd=0.9;TxtBxGenericMd=2.3;TxtBxGenericMA=13.14", 0.9, 1.4)>
    Public Sub Family_ComputesHoleAndPadFromTheEnteredLead_AndFromItsLibraryLine(ByVal Menu As String, ByVal Family As String, ByVal Entries As String, ByVal Hole As Double, ByVal Pad As Double)
        Calc(Menu, Family, Entries)
        Dim LP = LandPatrn
        Assert.Equal(Hole, LP.Dimens.DX1, 4)
        Assert.Equal(Pad, LP.Dimens.X1, 4)
        Assert.False(String.IsNullOrEmpty(LP.Name))
        Assert.NotEmpty(LP.Artworks)
        ' Read back as a library part: the line the library writer makes (CompactBuild, behind the
        ' licence) goes through the family's Extract reader on OK and gives the same lands.
        Compact.CompactBuild()
        Dim Part = LP.plbComp, Build = "<Build_Info>" & LP.plbBld & "</Build_Info>"
        Main.MdiChildren.OfType(Of Calc)().Single().Close()
        Calc(Menu, Family, "", Part, Build)
        Assert.Equal(Hole, LandPatrn.Dimens.DX1, 4)
        Assert.Equal(Pad, LandPatrn.Dimens.X1, 4)
    End Sub

    Const Dip8 = "TxtBxSigPins=8;TxtBxPinPkg=8;TxtBxPitch=2.54;TxtBxTCnom=7.62;TxtBxT1min=0.25;TxtBxT1max=0.3;TxtBxW1min=0.35;TxtBxW1max=0.4;TxtBxAmin=9;TxtBxAmax=10;TxtBxBmin=6.1;TxtBxBmax=7.1;TxtBxHmin=3.3;TxtBxHmax=5.3;TxtBxh2min=3;TxtBxh2max=3.5;TxtBxKmin=0.4;TxtBxKmax=0.5"

    ''' <summary>The level picked on the Calculator Settings tab recalculates with that level's hole
    ''' over lead and fabrication allowance (Init.DipPgaRadialDflt.vb's DIP table, kept in the
    ''' profile), named as the code numbers the levels (PthFabLevel; 3 is User, 4 Proportional): hole
    ''' = lead diagonal 0.5 + hole over lead, pad = hole + allowance + 2 x annular ring 0.05.</summary>
    <Theory>
    <InlineData(0, "Most", 0.75, 1.45)> ' 0.5 + 0.25; 0.75 + 0.6 + 0.1
    <InlineData(1, "Nominal", 0.7, 1.3)> ' 0.5 + 0.2; 0.7 + 0.5 + 0.1
    <InlineData(2, "Least", 0.65, 1.15)> ' 0.5 + 0.15; 0.65 + 0.4 + 0.1
    <InlineData(4, "Proportional", 0.7, 1.2)> ' the profile's level (CalcPthScale): 0.5 + 0.2; 0.7 + 0.5
    Public Sub FabricationLevel_SetsHoleOverLeadAndPad(ByVal Level As Integer, ByVal Name As String, ByVal Hole As Double, ByVal Pad As Double)
        Dim Window = Calc(PTH, "DIP", Dip8)
        Dialogs.Run(Sub() Window.CboBxPthFabLvl.SelectedIndex = Level)
        Assert.Equal(Name, Window.CboBxPthFabLvl.Text)
        Assert.Equal(Hole, LandPatrn.Dimens.DX1, 4)
        Assert.Equal(Pad, LandPatrn.Dimens.X1, 4)
    End Sub

    ''' <summary>A DIP's two rows stand the lead span TC apart about the centre, the pins a pitch apart
    ''' and centred along the rows; a header's grid starts at pin 1 and steps by the row and column
    ''' pitches.</summary>
    <Theory>
    <InlineData(PTH, "DIP", Dip8, 7.62, 7.62, "-3.81,-1.27 -3.81,-3.81 -3.81,1.27 -3.81,3.81 3.81,-1.27 3.81,-3.81 3.81,1.27 3.81,3.81")> ' rows at +-7.62/2; 4 pins a row: (4-1) x 2.54 / 2 = 3.81
    <InlineData(Conn, "HDR", "CboBxComp1=0;TxtBx_GARowPitch=2.54;TxtBx_GAColPitch=2.54;TxtBx_GARowCnt=2;TxtBx_GAColCnt=3;TxtBx_GATtlPins=6;TxtBxAmin=7.5;TxtBxAmax=7.8;TxtBxBmin=5;TxtBxBmax=5.2;TxtBxHmin=8;TxtBxHmax=8.5;TxtBxh2min=3;TxtBxh2max=3.2;TxtBxT1min=0.6;TxtBxT1max=0.64;TxtBxW1min=0.6;TxtBxW1max=0.64;TxtBxd2min=0.6;TxtBxd2max=0.64",
                5.08, 2.54, "0,0 0,2.54 2.54,0 2.54,2.54 5.08,0 5.08,2.54")> ' 3 columns x 2 rows at 2.54
    Public Sub Pins_StandAtPitchInTheirRows(ByVal Menu As String, ByVal Family As String, ByVal Entries As String, ByVal C1 As Double, ByVal C2 As Double, ByVal Places As String)
        Calc(Menu, Family, Entries)
        Dim LP = LandPatrn
        Assert.Equal(C1, LP.Dimens.C1, 4)
        Assert.Equal(C2, LP.Dimens.C2, 4)
        Assert.Equal(Places, String.Join(" ", LP.Pins.Skip(1).Select(Function(p) Math.Round(p.Loc.X, 4) & "," & Math.Round(p.Loc.Y, 4)).OrderBy(Function(p) p, StringComparer.Ordinal)))
    End Sub

    <Fact>
    Public Sub OddPinCountForADIP_IsRejectedWithTheCodesMessageAndComputesNothing()
        Dim Window = Calc(PTH, "DIP", Dip8.Replace("TxtBxPinPkg=8", "TxtBxPinPkg=7"))
        Assert.Equal("Entry must be an even number", Window.ErrorProvider1.GetError(Window.TxtBxPinPkg))
        Assert.Equal("", LandPatrn.Name)
        Assert.Equal("", Window.TxtBxLPName.Text)
    End Sub
End Class
