Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The SMD calculators as Form1's Calculators > SMD menu reaches them: OpenCalc(0), the family
''' picked in SelType and its OK (SelectCalculator opens Calc), the boxes typed one after the other
''' (each box's Leave runs, as when the user tabs on) and Calc's OK. Defaults: nominal environment,
''' minG 0.2, fabrication and placement tolerances 0.05, so every tolerance is
''' T(r) = sqrt(r^2 + 0.02); Z = Lmin + 2 toe + T(L range), G = Smax - 2 heel - T(S range),
''' X = Wmin + 2 side + T(W range), Y = (Z - G) / 2 and C = (Z + G) / 2, Y rounded to XYrnd and C to
''' CornerRadius; CalcS gives S = L - 2T with spread sqrt(Lr^2 + 2 Tr^2) / 2, rounded to 0.01.
''' </summary>
Public Class SMDCalculatorTests
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>The program's start as StartTests makes it (profile in a file of the test's own,
    ''' update check to a proxy on this machine where nothing listens), then Calculators > SMD.</summary>
    Private Shared Function Open(ByVal Family As String) As Form
        Dim Main = Dialogs.MainForm()
        If Not Main.Visible Then
            LP_Wizard.DfltPref.Glbl.dat = IO.Path.Combine(IO.Path.GetTempPath(), "SMDCalculatorTests.xml")
            IO.File.Delete(LP_Wizard.DfltPref.Glbl.dat)
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
            Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
        End If
        Dialogs.Run(Sub() Main.GetType().GetMethod("OpenCalc", Any).Invoke(Main, {0}))
        Dim Sel = CType(Main.GetType().GetProperty("childformSelType", Any).GetValue(Main), LP_Wizard.SelType)
        For Each Item As ListViewItem In CType(Sel.Controls.Find("ListView1", True)(0), ListView).Items
            Item.Selected = (Item.SubItems(1).Text = Family)
        Next
        Dialogs.Run(Sub() Sel.OK())
        Return CType(Main.GetType().GetProperty("childformCalc", Any).GetValue(Main), Form)
    End Function

    Private Shared Function Box(ByVal f As Form, ByVal Name As String) As Control
        Return f.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>Types "Box=text;..." box by box, then presses OK.</summary>
    Private Shared Function Enter(ByVal f As Form, ByVal Entries As String) As List(Of String)
        For Each Entry In Entries.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim Pair = Entry.Split("="c)
            f.ActiveControl = Box(f, Pair(0))
            If TypeOf Box(f, Pair(0)) Is ComboBox Then CType(Box(f, Pair(0)), ComboBox).SelectedIndex = CInt(Pair(1)) Else Box(f, Pair(0)).Text = Pair(1)
        Next
        f.ActiveControl = Box(f, "BtnCompOK")
        Return Dialogs.Run(Sub() CType(Box(f, "BtnCompOK"), Button).PerformClick())
    End Function

    Private Shared Function Shown(ByVal f As Form, ByVal ParamArray Names() As String) As String
        Return String.Join(" ", Names.Select(Function(n) Box(f, n).Text))
    End Function

    ' Expected: X1 Y1 C1 as the Land Pattern tab shows them (mm); the name starts with the family's
    ' prefix and its sizes (pitch, then body in 1/100 mm; chips L and W in 1/10 mm).
    ' CHP 1608, L nom 1.6 (not < 1.6: process 1, XYrnd 0.05, C to 0.1, toe 0.35, heel 0, side 0):
    '   CalcS: S 1.0 -+ sqrt(0.09 + 0.18)/2 = 0.74..1.26; G = 1.26 - 0.5389 = 0.7211, Z = 1.45 + 0.7 +
    '   0.3317 = 2.4817; Y = 0.88 -> 0.90, C = 1.60 shown halved (pad offset) 0.80; X = 0.65 + 0.3317 -> 1.00.
    ' BGA 0.45 collapsing ball (BallAdj -20 %, LandVar +0.05, XYrnd 0.05): RoundOff(0.36) = 0.35 + 0.05 =
    '   0.40 = X1 = Y1; pitch 0.8 leaves 0.40 >= minG; C1 = 9 x 0.8 = 7.20.
    ' CHPA side concave (body style 1: V in the name), pitch 0.5 (< 0.8: toe 0.30, heel/side -0.07): S 1.23..1.57, G = 1.57 + 0.14 - 0.3682 = 1.3418,
    '   Z = 1.9 + 0.6 + 0.2449 = 2.7449; Y = 0.7016 -> 0.70, C = 2.0434 -> 2.00; X = 0.2 - 0.14 + 0.1732 -> 0.25.
    ' OSC corner concave (toe 0.25, heel 0, side 0): G1 = 2.4 - 0.4243, Z1 = 4.9 + 0.5 + 0.2449 give Y1 1.8346
    '   -> 1.85, C1 3.8103 -> 3.80; rows 2: G2 = 1.4 - 0.4243, Z2 = 3.1 + 0.5 + 0.2449 give X1 1.4346 -> 1.45.
    ' TO pitch 2.28 (> 0.625: toe/heel 0.35, side 0.03): S 7.73..8.87, G = 8.87 - 0.7 - 1.1487 = 7.0213,
    '   Z = 9.4 + 0.7 + 1.0100 = 11.1100; Y1 = 2.0443 -> 2.05, C1 = RoundOff(9.0656, 0.1) / 2 = 4.55;
    '   X1 = 0.65 + 0.06 + 0.2872 -> 1.00; body at K leaves the lead pad (overlap < 0).
    ' DFN 2 pins, TC 0.55 (L 0.75..0.85 < 1.6: XYrnd 0.01, C to 0.02, periphery 0): S 0.2..0.4,
    '   G = 0.4 - 0.1732 = 0.2268, Z = 0.75 + 0.1732 = 0.9232; Y = 0.3482 -> 0.35, C = 0.575 -> 0.58;
    '   X = 0.4 + 0.1732 -> 0.57.
    ' DIOSV 2 pins, L nom 2.5 (>= 1.6: toe 0.45, heel/side -0.07): S 1.53..1.87, G = 1.87 + 0.14 - 0.3682,
    '   Z = 2.4 + 0.9 + 0.2449; Y = 0.9516 -> 0.95, C = 2.5934 -> 2.60; X = 0.3 - 0.14 + 0.2449 -> 0.40.
    ' QFN D-shape, no pull-back (toe 0.30, heel 0, side -0.04), L = A 4.9..5.1: S 4.03..4.37,
    '   G = 4.37 - 0.3682 = 4.0018, Z = 4.9 + 0.6 + 0.2449 = 5.7449; Y = 0.8716 -> 0.85, C = 4.8734 -> 4.90;
    '   X = 0.18 - 0.08 + 0.1855 -> 0.30 (pitch 0.5 - minG = 0.30 is not smaller).
    ' SOIC pitch 1.27, T range 0.87 >= 0.5 (JEDEC: toe/heel 0.35, side 0.03), K 0.2 >= TrmAtK 0.15 (no body
    '   trim): S 3.68..4.98, G = 4.98 - 0.7 - 1.3077 = 2.9723, Z = 5.8 + 0.7 + 0.4243 = 6.9243;
    '   Y = 1.9760 -> 2.00, C = 4.9483 -> 4.90; X = 0.31 + 0.06 + 0.2449 -> 0.60.
    <Theory>
    <InlineData("CHP", "TxtBxL1min=1.45;TxtBxL1max=1.75;TxtBxT1min=0.15;TxtBxT1max=0.45;TxtBxT2min=0.15;TxtBxT2max=0.45;TxtBxW1min=0.65;TxtBxW1max=0.95;TxtBxHmax=0.95", "1.00 0.90 0.80", "CAPC1608")>
    <InlineData("BGA", "TxtBx_GARowCnt=10;TxtBx_GAColCnt=10;TxtBx_GARowPitch=0.8;TxtBx_GAColPitch=0.8;TxtBxBGABall=0.45;TxtBxAmin=8.9;TxtBxAmax=9.1;TxtBxBmin=8.9;TxtBxBmax=9.1;TxtBxHmax=1.2", "0.40 0.40 7.20", "BGA100C80P10X10")>
    <InlineData("CHPA", "CboBxCompA=1;TxtBxPitch=0.5;TxtBxPinPkg=8;TxtBxL1min=1.9;TxtBxL1max=2.1;TxtBxL2min=0.9;TxtBxL2max=1.1;TxtBxT1min=0.2;TxtBxT1max=0.4;TxtBxW1min=0.2;TxtBxW1max=0.3;TxtBxHmax=0.55", "0.25 0.70 2.00", "CAPCAV50P")>
    <InlineData("OSC", "TxtBxL1min=4.9;TxtBxL1max=5.1;TxtBxS1min=2.0;TxtBxS1max=2.4;TxtBxL2min=3.1;TxtBxL2max=3.3;TxtBxS2min=1.0;TxtBxS2max=1.4;TxtBxHmax=1.2", "1.45 1.85 3.80", "OSCCC500X320")>
    <InlineData("TO", "TxtBxPitch=2.28;TxtBxPinPkg=3;TxtBxL1min=9.4;TxtBxL1max=10.4;TxtBxT1min=0.6;TxtBxT1max=1.0;TxtBxT2min=0.9;TxtBxT2max=1.5;TxtBxT3min=0.8;TxtBxT3max=1.2;TxtBxW1min=0.65;TxtBxW1max=0.9;TxtBxW2min=5.0;TxtBxW2max=5.5;TxtBxAmin=6.35;TxtBxAmax=6.73;TxtBxBmin=5.97;TxtBxBmax=6.22;TxtBxHmax=2.39", "1.00 2.05 4.55", "TO228P990")>
    <InlineData("DFN", "TxtBxPinPkg=2;TxtBxTCnom=0.55;TxtBxT1min=0.2;TxtBxT1max=0.3;TxtBxT2min=0.2;TxtBxT2max=0.3;TxtBxW1min=0.4;TxtBxW1max=0.5;TxtBxW2min=0.4;TxtBxW2max=0.5;TxtBxAmin=0.95;TxtBxAmax=1.05;TxtBxBmin=0.55;TxtBxBmax=0.65;TxtBxHmax=0.4", "0.57 0.35 0.58", "DFN100X60")>
    <InlineData("DIOSV", "TxtBxPinPkg=2;TxtBxL1min=2.4;TxtBxL1max=2.6;TxtBxL2min=1.4;TxtBxL2max=1.6;TxtBxT1min=0.3;TxtBxT1max=0.5;TxtBxW1min=0.3;TxtBxW1max=0.5;TxtBxHmax=0.8", "0.40 0.95 2.60", "DIOSC250X150")>
    <InlineData("QFN", "TxtBxPitch=0.5;TxtBxPinsA=8;TxtBxPinsB=8;TxtBxT1min=0.3;TxtBxT1max=0.5;TxtBxT2min=0.3;TxtBxT2max=0.5;TxtBxW1min=0.18;TxtBxW1max=0.3;TxtBxAmin=4.9;TxtBxAmax=5.1;TxtBxBmin=4.9;TxtBxBmax=5.1;TxtBxHmax=0.8", "0.30 0.85 4.90", "QFN50P500X500")>
    <InlineData("SOIC", "TxtBxPitch=1.27;TxtBxPinPkg=8;TxtBxL1min=5.8;TxtBxL1max=6.2;TxtBxT1min=0.4;TxtBxT1max=1.27;TxtBxW1min=0.31;TxtBxW1max=0.51;TxtBxAmin=3.8;TxtBxAmax=4.0;TxtBxBmin=4.8;TxtBxBmax=5.0;TxtBxKmin=0.2;TxtBxKmax=0.25;TxtBxHmax=1.75", "0.60 2.00 4.90", "SOIC127P600")>
    Public Sub EachGroup_ComputesTheLandsFromTheBoxes(ByVal Family As String, ByVal Entries As String, ByVal Expected As String, ByVal Name As String)
        Dim f = Open(Family)
        Enter(f, Entries)
        Assert.Equal(Expected, Shown(f, "TxtLPX1", "TxtLPY1", "TxtLPC1"))
        Assert.StartsWith(Name, Box(f, "TxtBxLPName").Text)
        f.Close()
    End Sub

    ''' <summary>Nominal and tolerances (the Alternate Input view) fill the min/max boxes on leaving
    ''' the box, nom + tol- and nom + tol+, and give the same CHP lands as min/max entry.</summary>
    <Fact>
    Public Sub NominalAndTolerance_BecomeMinAndMax()
        Dim f = Open("CHP")
        CType(Box(f, "BtnAltInp"), Button).PerformClick()
        Enter(f, "TxtBxL1NomTol=1.6;TxtBxL1tolM=-0.15;TxtBxL1tolP=0.15;TxtBxT1NomTol=0.3;TxtBxT1tolM=-0.15;TxtBxT1tolP=0.15;" &
                 "TxtBxT2nom=0.3;TxtBxT2tolM=-0.15;TxtBxT2tolP=0.15;TxtBxW1nom=0.8;TxtBxW1tolM=-0.15;TxtBxW1tolP=0.15;TxtBxHnom=0.9;TxtBxHtolM=-0.05;TxtBxHtolP=0.05")
        Assert.Equal("1.45 1.75 0.65 0.95", Shown(f, "TxtBxL1min", "TxtBxL1max", "TxtBxW1min", "TxtBxW1max"))
        Assert.Equal("1.00 0.90 0.80", Shown(f, "TxtLPX1", "TxtLPY1", "TxtLPC1"))
        f.Close()
    End Sub

    ''' <summary>Changing the unit rewrites the entries in it (mm x 0.0393701, 7 places: A 4.9 ->
    ''' 0.1929134) and clears the results; OK on the inch entries gives the same lands in inches:
    ''' X1 0.30 -> 0.011811, C1 4.90 -> 0.1929134, tab X2 = RoundDown(TabW max 3.5) -> 0.1377953, tab Y2
    ''' 3.2 -> 0.1259843 (no trim: (4.05 - 3.5) / 2 >= minGt 0.2).</summary>
    <Fact>
    Public Sub UnitChange_ConvertsTheEntries_AndOKGivesTheSameLands()
        Dim f = Open("QFN")
        CType(Box(f, "ChkBxTab"), CheckBox).Checked = True
        Enter(f, "TxtBxPitch=0.5;TxtBxPinsA=8;TxtBxPinsB=8;TxtBxT1min=0.3;TxtBxT1max=0.5;TxtBxT2min=0.3;TxtBxT2max=0.5;TxtBxW1min=0.18;TxtBxW1max=0.3;" &
                 "TxtBxAmin=4.9;TxtBxAmax=5.1;TxtBxBmin=4.9;TxtBxBmax=5.1;TxtBxHmax=0.8;TxtBxTabTmin=3.0;TxtBxTabTmax=3.2;TxtBxTabWmin=3.3;TxtBxTabWmax=3.5;TxtBxTabFt=0;TxtBxTabRt=0")
        Assert.Equal("0.30 4.90 3.50 3.20", Shown(f, "TxtLPX1", "TxtLPC1", "TxtLPTabX", "TxtLPTabY"))
        CType(Box(f, "CbobxUnits"), ComboBox).SelectedIndex = 2
        Assert.Equal("0.1929134 ", Shown(f, "TxtBxAmin", "TxtLPX1"))
        Enter(f, "")
        Assert.Equal("0.011811 0.1929134 0.1377953 0.1259843", Shown(f, "TxtLPX1", "TxtLPC1", "TxtLPTabX", "TxtLPTabY"))
        f.Close()
    End Sub

    ''' <summary>A max below its min and a box that is not a number get the code's messages beside
    ''' the boxes, and nothing is computed.</summary>
    <Fact>
    Public Sub RejectedEntry_ShowsTheMessages_AndComputesNothing()
        Dim f = Open("CHP")
        Enter(f, "TxtBxL1min=1.75;TxtBxL1max=1.45;TxtBxT1min=0.15;TxtBxT1max=0.45;TxtBxT2min=0.15;TxtBxT2max=0.45;TxtBxW1min=abc;TxtBxW1max=0.95;TxtBxHmax=0.95")
        Dim Errs = CType(f.GetType().GetProperty("ErrorProvider1", Any).GetValue(f), ErrorProvider)
        Assert.Equal("Maximum must exceed minimum or nominal", Errs.GetError(Box(f, "TxtBxL1max")))
        Assert.Equal("Entry must be numeric", Errs.GetError(Box(f, "TxtBxW1min")))
        Assert.Equal(" ", Shown(f, "TxtLPX1", "TxtBxLPName"))
        f.Close()
    End Sub

    ''' <summary>The grid rules the lands rest on: RoundOff to the nearest step (halves away from
    ''' zero), RoundUp/RoundDown to the next step unless already on one.</summary>
    <Theory>
    <InlineData("Off", 0.575, 0.02, 0.58)>
    <InlineData("Off", 1.975967, 0.05, 2.0)>
    <InlineData("Up", 11.1, 0.05, 11.1)>
    <InlineData("Up", 11.11, 0.05, 11.15)>
    <InlineData("Down", 0.29999, 0.05, 0.25)>
    Public Sub Rounding_ToTheGrid(ByVal Kind As String, ByVal Value As Double, ByVal StepSize As Double, ByVal Expected As Double)
        Dim Result = CDbl(GetType(LP_Misc.Rounding).GetMethod("Round" & Kind).Invoke(Nothing, {Value, StepSize}))
        Assert.Equal(Expected, Result, 9)
    End Sub
End Class
