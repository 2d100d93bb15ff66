Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' Families whose pattern came out wrong, each as a user reaches it: Form1's Calculator menu, the
''' family picked in SelType and its OK, the boxes typed one after the other (each box's Leave runs,
''' as when the user tabs on) and Calc's OK, on a profile of the test's own (the defaults). Every
''' tolerance is T(r) = sqrt(r^2 + 0.02) (fabrication and placement 0.05); CalcS gives S = L - 2T
''' spread by sqrt(Lr^2 + 2 Tr^2) / 2, rounded to 0.01; Y = (Z - G) / 2 rounds to XYrnd and
''' C = (Z + G) / 2 to the corner radius; X = Wmin + 2 side + T(W range) to XYrnd. A pad stack is
''' named r (rectangle), s (square) or c (circle) with its sizes in 1/100 mm, long side first.
''' </summary>
Public Class PatternFixTests
    Implements IDisposable
    Const SMD = "ToolstripMISMDCalc", PTH = "ToolstripMIPTHCalc"
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Path.GetTempPath(), "PatternFixTests", Guid.NewGuid().ToString("N"), "DefaultUser.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(DfltPref.Glbl.dat))
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Child In Main.MdiChildren.OfType(Of Calc)() : Child.Close() : Next
        Directory.Delete(Path.GetDirectoryName(DfltPref.Glbl.dat), True)
    End Sub

    ''' <summary>Opens the family's calculator, types "Box=text;Combo=index" box by box and presses OK.</summary>
    Private Function Calc(ByVal Menu As String, ByVal Family As String, ByVal Entries As String) As Calc
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Main.ToolStripDropDownButtonCalc.DropDownItems(Menu).PerformClick()
                        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
                        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = Family : Next
                        Sel.BtnOK.PerformClick()
                        Window = Main.MdiChildren.OfType(Of Calc)().Single()
                        For Each Entry In Entries.Split(";"c)
                            Dim Box = Window.Controls.Find(Entry.Split("="c)(0), True)(0), Text = Entry.Split("="c)(1)
                            Window.ActiveControl = Box
                            If TypeOf Box Is ComboBox Then CType(Box, ComboBox).SelectedIndex = CInt(Text) Else Box.Text = Text
                        Next
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Return Window
    End Function

    ''' <summary>The pads as Pad Data lists them: number, place and pad stack, one pin after the other.</summary>
    Private Shared Function Pads() As String
        Return String.Join("; ", LandPatrn.Pins.Skip(1).Select(Function(p) String.Format(CultureInfo.InvariantCulture, "{0} {1},{2} {3}",
                                 p.Name, Math.Round(p.Loc.X, 4), Math.Round(p.Loc.Y, 4), LandPatrn.PadStacks(p.iStk).Name)))
    End Function

    ' SOD (IPC set, S1 min 2.79 > A nom 2.7; nominal toe 0.35, heel 0.35, side 0.03; XYrnd 0.05, C to 0.1):
    '   S 2.79..3.21, G = 3.21 - 0.7 - T(0.42) 0.4432 = 2.0668, Z = 3.55 + 0.7 + T(0.3) 0.3317 = 4.5817;
    '   K 0 < TrmAtK 0.15 trims at the body: A at K = 2.7 - tan 10 x 1.35 / 2 = 2.5810, so with Z 4.5817
    '   Y = 1.0003 -> 1.00, C = 3.5813 -> 3.60; X = 0.5 + 0.06 + T(0.2) 0.2449 -> 0.80. Cathode C at -C/2,
    '   anode A at +C/2; name SOD, L nom 3.7 and B nom 1.6 in 1/10 mm, X H 1.35, N (nominal).
    ' SODFL (SOFL set: toe 0.2, heel 0, side 0; XYrnd 0.01, C to the corner radius 0.02): S 1.75..2.45,
    '   G = 2.45 - T(0.7) 0.7141 = 1.7359, Z = 3.5 + 0.4 + T(0.4) 0.4243 = 4.3243; Y = 1.2942 -> 1.29,
    '   C = 3.0301 -> 3.04, each pad C/2 = 1.52 off the origin (the flat-lead diode's C1 is that offset,
    '   its pads reach 2 x 1.52 + 1.29 = 4.33 = Z); X = 0.8 + T(0.2) 0.2449 -> 1.04. The 0.01 and 0.02
    '   steps are the SOFL defaults' own, not a slip.
    ' SOT143 (pitch 1.9 > 0.625, T range 0.3 < 0.5, S1 min 1.13 < A nom 1.3: JEDEC simplified, toe 0.35,
    '   heel 0.15, side 0.03): S 1.13..1.81, G = 1.81 - 0.3 - T(0.68) 0.6946 = 0.8155, Z = 2.1 + 0.7 +
    '   T(0.54) 0.5582 = 3.3582 give Y 1.25, C 2.10, Z 3.35, G 0.85; trimmed at the body (K 0): A at K =
    '   1.3 - tan 10 x 1.12 / 2 = 1.2013, from Z 3.35: Y = 1.0744 -> 1.05, C = 2.2756 -> 2.30; X1 = 0.3 +
    '   0.06 + 0.2449 -> 0.60, X2 = 0.76 + 0.06 + 0.2449 -> 1.05. Pins counter-clockwise from pin 1 at the
    '   top left, +-C/2 = 1.15 across, +-0.95 along; pin 1 takes the wide lead (X2), moved 1.05/2 - 0.60/2
    '   = 0.225 towards the middle (gap 1.9 - 0.225 - 0.525 - 0.3 = 0.85 >= 0.2); its 1.05 x 1.05 stack
    '   names its square mask and paste (ms105ps105). Name: pitch, L nom 2.37, X H 1.12, 4 pins, N.
    ' DFN 3 pins (L nom = TC 1.37 + (0.3 + 0.95) / 2 = 1.995 >= 1.6: XYrnd 0.05, C to 0.1, periphery 0):
    '   S1 max 1.995 - 0.5 = 1.495, S2 max 1.995 - 1.8 = 0.195, T(0.1) = 0.1732 gives G1 1.3218, G2
    '   0.0218, Z 1.945 + 0.1732 = 2.1182; Y1 0.3982 -> 0.40, Y2 1.0482 -> 1.05, C1 1.72 -> 1.70, C2
    '   1.07 -> 1.10, halved: pins 1 and 2 at -0.85, +-1.3/2, pin 3 at +0.55; X1 = 0.25 + 0.1732 -> 0.40
    '   (square s40), X2 = 1.5 + 0.1732 -> 1.65 (pin 3 1.65 x 1.05). Name DFN, A and B 2.00, X H 0.60, -3, N.
    ' TO cylindrical, Polarity Tab left unticked (Proportional: the lead d2 0.5 on both axes, diagonal
    '   0.7071 + 0.2 -> hole 0.90, pad 0.90 + 0.5 = 1.40): 3 pins on the circle of radius 2.54, pin 1 at
    '   180 degrees and 120 degrees apart: (1.27, -+2.1997); pin 1's pad square (s); name TO, 2.54, A nom 8.95, X H 6.60, -3, P.
    ' DIP socket, round lead d2 0.5..0.6 (hole 0.6 + 0.2 = 0.80, pad 1.30): rows at -+7.62/2, 4 pins a row
    '   from 3.81 down by 2.54; named by TC 7.62, W the lead's diameter 0.55, P pitch, L B nom 9.25, H 4.50,
    '   Q 8 pins, P.
    <Theory>
    <InlineData(SMD, "SOD", "TxtBxL1min=3.55;TxtBxL1max=3.85;TxtBxT1min=0.25;TxtBxT1max=0.45;TxtBxW1min=0.5;TxtBxW1max=0.7;TxtBxAmin=2.55;TxtBxAmax=2.85;TxtBxBmin=1.5;TxtBxBmax=1.7;TxtBxHmax=1.35;TxtBxKmin=0",
                "SOD3716X135N", "C -1.8,0 r100_80; A 1.8,0 r100_80")>
    <InlineData(SMD, "SODFL", "TxtBxL1min=3.5;TxtBxL1max=3.9;TxtBxT1min=0.6;TxtBxT1max=1.0;TxtBxW1min=0.8;TxtBxW1max=1.0;TxtBxT2min=0.6;TxtBxT2max=1.0;TxtBxW2min=0.8;TxtBxW2max=1.0;TxtBxAmin=2.6;TxtBxAmax=2.9;TxtBxBmin=1.6;TxtBxBmax=1.9;TxtBxHmax=1.1",
                "SODFL3718X110N", "C -1.52,0 r129_104; A 1.52,0 r129_104")>
    <InlineData(SMD, "SOT143", "TxtBxPitch=1.9;TxtBxL1min=2.1;TxtBxL1max=2.64;TxtBxT1min=0.3;TxtBxT1max=0.6;TxtBxW1min=0.3;TxtBxW1max=0.5;TxtBxW2min=0.76;TxtBxW2max=0.89;TxtBxAmin=1.2;TxtBxAmax=1.4;TxtBxBmin=2.8;TxtBxBmax=3.04;TxtBxHmax=1.12;TxtBxKmin=0",
                "SOT190P237X112-4N", "1 -1.15,0.725 r105_105ms105ps105; 2 -1.15,-0.95 r105_60; 3 1.15,-0.95 r105_60; 4 1.15,0.95 r105_60")>
    <InlineData(SMD, "DFN", "TxtBxPinPkg=3;TxtBxPitch=1.3;TxtBxTCnom=1.37;TxtBxAmin=1.95;TxtBxAmax=2.05;TxtBxBmin=1.95;TxtBxBmax=2.05;TxtBxHmax=0.6;TxtBxT1min=0.25;TxtBxT1max=0.35;TxtBxW1min=0.25;TxtBxW1max=0.35;TxtBxT2min=0.9;TxtBxT2max=1.0;TxtBxW2min=1.5;TxtBxW2max=1.6",
                "DFN200X200X60-3N", "1 -0.85,0.65 s40; 2 -0.85,-0.65 s40; 3 0.55,0 r165_105")>
    <InlineData(PTH, "TOCYL", "TxtBxSigPins=3;TxtBxPinPkg=3;TxtBxPinsA=3;TxtBxPitch=2.54;TxtBxAmin=8.5;TxtBxAmax=9.4;TxtBxBmin=8;TxtBxBmax=8.5;TxtBxHmin=6;TxtBxHmax=6.6;TxtBxd2min=0.4;TxtBxd2max=0.5;TxtBxKmin=0.5;TxtBxKmax=1",
                "TO254P895X660-3P", "1 -2.54,0 s140h90t140_170_40; 2 1.27,-2.1997 c140h90t140_170_40; 3 1.27,2.1997 c140h90t140_170_40")>
    <InlineData(PTH, "DIPS", "CboBxCompA=0;TxtBxSigPins=8;TxtBxPinPkg=8;TxtBxPitch=2.54;TxtBxTCnom=7.62;TxtBxAmin=10;TxtBxAmax=10.5;TxtBxBmin=9;TxtBxBmax=9.5;TxtBxHmin=4;TxtBxHmax=4.5;TxtBxd2min=0.5;TxtBxd2max=0.6;TxtBxKmin=0.5;TxtBxKmax=1",
                "DIPS762W55P254L925H450Q8P", "1 -3.81,3.81 s130h80t130_160_40; 2 -3.81,1.27 c130h80t130_160_40; 3 -3.81,-1.27 c130h80t130_160_40; 4 -3.81,-3.81 c130h80t130_160_40; " &
                "5 3.81,-3.81 c130h80t130_160_40; 6 3.81,-1.27 c130h80t130_160_40; 7 3.81,1.27 c130h80t130_160_40; 8 3.81,3.81 c130h80t130_160_40")>
    Public Sub Family_GivesItsPinsPadsAndName(ByVal Menu As String, ByVal Family As String, ByVal Entries As String, ByVal Name As String, ByVal Expected As String)
        Dim Window = Calc(Menu, Family, Entries)
        Assert.Equal(Name, Window.TxtBxLPName.Text)
        Assert.Equal(Expected, Pads())
    End Sub
End Class
