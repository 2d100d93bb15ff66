Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The SMD calculators' sample parts as a user meets them: Calculators > SMD, the family picked in
''' the list, the Demo button (GetDummy's sample through the family's Extract reader into the
''' boxes) and OK, on a profile of the test's own (the defaults, mm) and with web requests sent to
''' 127.0.0.1. The lands follow SMDCalculatorTests' rules.
''' </summary>
Public Class SamplePartSMDTests
    Implements IDisposable
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Path.GetTempPath(), "SamplePartSMDTests", Guid.NewGuid().ToString("N"), "DefaultUser.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(DfltPref.Glbl.dat))
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.ToolStripButtonExit.PerformClick()
        Directory.Delete(Path.GetDirectoryName(DfltPref.Glbl.dat), True)
    End Sub

    Private Function Open(ByVal Family As String) As Calc
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Main.ToolStripDropDownButtonCalc.DropDownItems("ToolstripMISMDCalc").PerformClick()
                        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
                        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = Family : Next
                        Sel.BtnOK.PerformClick()
                        Window = Main.MdiChildren.OfType(Of Calc)().Single()
                    End Sub)
        Return Window
    End Function

    ''' <summary>"Name=text ..." for each box named in Boxes ("Name=..." pairs, TxtBx left out).</summary>
    Private Shared Function Shown(ByVal Window As Calc, ByVal Boxes As String) As String
        Return String.Join(" ", Boxes.Split(" "c).Select(Function(b) b.Split("="c)(0)).Select(Function(n) n & "=" & Window.Controls.Find("TxtBx" & n, True)(0).Text))
    End Function

    ' One family per Extract reader group, as it opens (the list's first choice, no tab):
    ' CHP 0603 capacitor (toe 0.35, heel and side 0): S 0.64..1.16, G = 1.1598 - 0.5385, Z = 1.45 +
    '   0.7 + 0.3317; Y 0.9302 -> 0.95, C 1.5515 -> 1.6 shown halved 0.80; X = 0.65 + 0.3317 -> 1.00.
    ' SOIC-14 (MS-012): K 0.10 under TrmAtK 0.15 trims the lands at the body: 1.55 x 0.60 at C 5.40.
    ' LQFP-64 10 x 10 (MS-026): 1.50 x 0.30 at C 11.40.
    ' BGA-256 1.0 pitch, 0.50 collapsing ball: RoundOff(0.40) + 0.05 = 0.45; C 15 x 1.0.
    <Theory>
    <InlineData("CHP", "L1min=1.45 L1max=1.75 T1min=0.20 T1max=0.50 W1min=0.65 W1max=0.95 Hmax=0.95", "CAPC1608X95N", 2, "1.00 0.95 0.80")>
    <InlineData("SOIC", "Pitch=1.27 PinPkg=14 L1min=5.80 L1max=6.20 T1min=0.40 T1max=1.27 W1min=0.31 W1max=0.51 Amin=3.80 Amax=4.00 Bmin=8.55 Bmax=8.75 Hmax=1.75 Kmin=0.10", "SOIC127P600X175-14N", 14, "0.60 1.55 5.40")>
    <InlineData("QFP", "Pitch=0.50 PinsA=16 PinsB=16 L1min=11.80 L1max=12.20 T1min=0.45 T1max=0.75 W1min=0.17 W1max=0.27 Amin=9.80 Amax=10.20 Hmax=1.60 Kmin=0.05", "QFP50P1200X1200X160-64N", 64, "0.30 1.50 11.40")>
    <InlineData("BGA", "_GARowCnt=16 _GAColCnt=16 _GARowPitch=1.00 _GAColPitch=1.00 BGABall=0.50 Amin=16.90 Amax=17.10 Bmin=16.90 Bmax=17.10 Hmax=1.55", "BGA256C100P16X16_1700X1700X155", 256, "0.45 0.45 15.00")>
    Public Sub Demo_FillsTheBoxesWithTheSample_AndOKComputesItsPattern(ByVal Family As String, ByVal Boxes As String, ByVal Name As String, ByVal Pins As Integer, ByVal Lands As String)
        Dim Window = Open(Family)
        Dialogs.Run(Sub() Window.BtnCompDemo.PerformClick())
        Assert.Equal(Boxes, Shown(Window, Boxes))
        Dialogs.Run(Sub() Window.BtnCompOK.PerformClick())
        Assert.Equal(Name, Window.TxtBxLPName.Text)
        Assert.Equal(Pins, LandPatrn.Pins.Skip(1).Count(Function(p) p.bShow))
        Assert.Equal(Lands, String.Join(" ", Window.TxtLPX1.Text, Window.TxtLPY1.Text, Window.TxtLPC1.Text))
    End Sub

    ''' <summary>Oscillator's style list: each switch resets the part with the chosen style's
    ''' sample (J lead: lead centres TC 7.60; L Bend: 9.50), and the list keeps the choice.</summary>
    <Fact>
    Public Sub Oscillator_JLeadThenLBend_KeepTheChosenStyle()
        Dim Window = Open("OSC")
        For Each Style In {"J lead|7.60|OSCJ508P870X1400X470-4N", "L Bend|9.50|OSCL508P870X1400X470-4N"}
            Dim Want = Style.Split("|"c)
            Dialogs.Run(Sub() Window.CboBxCompA.SelectedItem = Want(0))
            Assert.Equal(Want(0), Window.CboBxCompA.Text)
            Dialogs.Run(Sub() Window.BtnCompDemo.PerformClick())
            Dialogs.Run(Sub() Window.BtnCompOK.PerformClick())
            Assert.Equal({Want(0), Want(1), Want(2)}, {Window.CboBxCompA.Text, Window.TxtBxTCnom.Text, Window.TxtBxLPName.Text})
        Next
    End Sub

    ''' <summary>PLCC and SOJ samples, then the User environment (the list's fourth entry): its default
    ''' goals are the Nominal ones, so the lands stay as the Nominal start computed them.</summary>
    <Theory>
    <InlineData("PLCC")>
    <InlineData("SOJ")>
    Public Sub JLead_UserEnvironment_KeepsTheNominalLands(ByVal Family As String)
        Dim Window = Open(Family)
        Dialogs.Run(Sub() Window.BtnCompDemo.PerformClick())
        Dialogs.Run(Sub() Window.BtnCompOK.PerformClick())
        Dim Nominal = String.Join(" ", Window.TxtLPX1.Text, Window.TxtLPY1.Text, Window.TxtLPC1.Text)
        Dialogs.Run(Sub() Window.CboBxEnv.SelectedIndex = 3)
        Assert.Equal(Nominal, String.Join(" ", Window.TxtLPX1.Text, Window.TxtLPY1.Text, Window.TxtLPC1.Text))
    End Sub
End Class
