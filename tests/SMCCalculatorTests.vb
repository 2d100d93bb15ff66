Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The SMD Connector Calculator as Form1's Calculators menu reaches it (OpenCalc(2)): SMC picked in
''' SelType, the Calc window's boxes typed one after the other (each box's Leave runs, as when the
''' user tabs on) and OK, on a profile of the test's own (the defaults: SMCDefaults' environments,
''' toe, heel and side 0, fabrication and assembly tolerance 0, no rounding). The SMC form keeps
''' each min and max equal, the box left last giving both (Calc.PinStringMinMaxEvents.vb), so every
''' range is 0.
''' Lands (dual equations): S = L - 2T; Z = L + 2 toe + T(0), G = S - 2 heel - T(0) with
''' T(r) = sqrt(r^2 + (2 fab)^2 + (2 asy)^2); Y = RoundOff((Z - G) / 2, XYrnd),
''' C = RoundOff((Z + G) / 2, C rnd); X = RoundOff(W + 2 side + T(0), XYrnd). Pins (pin pattern 4):
''' from the left on the position pitch, odd on the lower row and even on the upper, the rows C
''' apart about the centre. The Land Pattern tab shows X, Y and C.
''' </summary>
Public Class SMCCalculatorTests
    Implements IDisposable
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Path.GetTempPath(), "SMCCalculatorTests", Guid.NewGuid().ToString("N"), "DefaultUser.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(DfltPref.Glbl.dat))
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.ToolStripButtonExit.PerformClick()
        Directory.Delete(Path.GetDirectoryName(DfltPref.Glbl.dat), True)
    End Sub

    ''' <summary>Calculators > SMD Connector Calculator, SMC picked, then Enter.</summary>
    Private Function Open() As Calc
        Dialogs.Run(Sub()
                        Main.ToolStripDropDownButtonCalc.DropDownItems("ToolstripMISMDConnCalc").PerformClick()
                        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
                        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = "SMC" : Next
                        Sel.BtnOK.PerformClick()
                    End Sub)
        Return Main.MdiChildren.OfType(Of Calc)().Single()
    End Function

    ''' <summary>Types "Box=text;Combo=index" box by box, then presses OK.</summary>
    Private Shared Sub Enter(ByVal Window As Calc, ByVal Entries As String)
        Dialogs.Run(Sub()
                        For Each Entry In Entries.Split(";"c).Where(Function(e) e <> "")
                            Dim Box = Window.Controls.Find(Entry.Split("="c)(0), True)(0), Text = Entry.Split("="c)(1)
                            Window.ActiveControl = Box
                            If TypeOf Box Is ComboBox Then CType(Box, ComboBox).SelectedIndex = CInt(Text) Else Box.Text = Text
                        Next
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
    End Sub

    Private Shared Function Places() As String
        Return String.Join(" ", LandPatrn.Pins.Skip(1).Select(Function(p) p.Name & "@" & Math.Round(p.Loc.X, 4) & "," & Math.Round(p.Loc.Y, 4)))
    End Function

    ''' <summary>
    ''' A two-row part (L 7.0-7.4 gives 7.4, T 1.0, W 0.5, A 14.2, B 5.2) computed, then again on
    ''' the User environment with toe 0.3, heel 0.1, side 0.05, tolerances 0.05 and grid 0.05:
    ''' T(0) = sqrt(0.01 + 0.01) = 0.1414; S = 7.4 - 2.0 = 5.4; Z = 7.4 + 0.6 + 0.1414 = 8.1414,
    ''' G = 5.4 - 0.2 - 0.1414 = 5.0586; Y = RoundOff(1.5414, 0.05) = 1.55, C = 6.60;
    ''' X = RoundOff(0.5 + 0.1 + 0.1414, 0.05) = 0.75. 10 positions at 1.27: X from -5.715 to 5.715;
    ''' rows at -3.3 (odd pins) and 3.3 (even). Name: SMC, 20 pins, W 0.5, P 5.08 _ 1.27,
    ''' 2 X 10, A 14.2 X B 5.2, X H 5 (height in name by default), User suffix.
    ''' </summary>
    <Fact>
    Public Sub TwoRows_PinsOnThePitchAndCApart_LandsFromTheDualEquations()
        Dim Window = Open()
        Window.NumUDPinPatrn.Value = 4
        Enter(Window, "TxtBx_GARowCnt=2;TxtBx_GARowPitch=5.08;TxtBx_GAColCnt=10;TxtBx_GAColPitch=1.27;TxtBxL1min=7.0;TxtBxL1max=7.4;TxtBxW1min=0.4;TxtBxW1max=0.5;" &
                      "TxtBxAmin=14;TxtBxAmax=14.2;TxtBxBmin=5;TxtBxBmax=5.2;TxtBxHmax=5;TxtBxh2max=1;TxtBxT1min=0.6;TxtBxT1max=1.0")
        Enter(Window, "CboBxEnv=3;TxtBxGoal1=0.3;TxtBxGoal2=0.1;TxtBxGoal3=0.05;TxtBxFabTol=0.05;TxtBxAsyTol=0.05;TxtBxXYRnd=0.05;TxtBxCRnd=0.05;TxtBxSfx=U")
        Assert.Equal("20", Window.TxtBx_GATtlPins.Text)
        Assert.Equal("1@-5.715,-3.3 2@-5.715,3.3 3@-4.445,-3.3 4@-4.445,3.3 5@-3.175,-3.3 6@-3.175,3.3 7@-1.905,-3.3 8@-1.905,3.3 9@-0.635,-3.3 10@-0.635,3.3 " &
                     "11@0.635,-3.3 12@0.635,3.3 13@1.905,-3.3 14@1.905,3.3 15@3.175,-3.3 16@3.175,3.3 17@4.445,-3.3 18@4.445,3.3 19@5.715,-3.3 20@5.715,3.3", Places())
        Assert.Equal("0.75 1.55 6.60", String.Join(" ", Window.TxtLPX1.Text, Window.TxtLPY1.Text, Window.TxtLPC1.Text))
        Assert.Equal("SMC20W50P508_127_2X10_1420X520X500U", Window.TxtBxLPName.Text)
        Assert.Equal("SMD Connector - SMC20W50P508_127_2X10_1420X520X500U", Window.Text)
        Assert.NotEmpty(LandPatrn.Artworks)
    End Sub

    ''' <summary>
    ''' One row of 8 at 2.0, L 3.0, T 0.8, W 0.6 on the defaults: Z = 3.0, G = S = 1.4, so
    ''' Y = T = 0.8, X = W = 0.6 and no second row (C 0); the lands stand on the row line (Y 0), each
    ''' centred on its foot. Name: 8 pins, W 0.6, P 2.0 (= position pitch), 1 X 8, 16.5 X 4 X 4, N.
    ''' </summary>
    <Fact>
    Public Sub OneRow_LandsCentredOnTheRowLine()
        Dim Window = Open()
        Window.NumUDPinPatrn.Value = 4
        Enter(Window, "TxtBx_GARowCnt=1;TxtBx_GARowPitch=2;TxtBx_GAColCnt=8;TxtBx_GAColPitch=2;TxtBxL1max=3;TxtBxW1max=0.6;TxtBxAmax=16.5;TxtBxBmax=4;TxtBxHmax=4;TxtBxh2max=0.5;TxtBxT1max=0.8")
        Assert.Equal("8", Window.TxtBx_GATtlPins.Text)
        Assert.Equal("1@-7,0 2@-5,0 3@-3,0 4@-1,0 5@1,0 6@3,0 7@5,0 8@7,0", Places())
        Assert.Equal("0.60 0.80 0.00", String.Join(" ", Window.TxtLPX1.Text, Window.TxtLPY1.Text, Window.TxtLPC1.Text))
        Assert.Equal("SMC8W60P200_1X8_1650X400X400N", Window.TxtBxLPName.Text)
    End Sub
End Class
