Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The sample parts (Calc's ...Dummy strings) of the through-hole parts and connectors, as the user
''' meets them: the calculator opened from the menu on the test's own profile (PTHCalculatorTests'
''' start), a style, mount or size picked in its combo (whose handler resets to the new choice's
''' sample), then Demo, which loads the sample into the boxes, and OK.
''' </summary>
Partial Public Class PTHCalculatorTests

    ''' <summary>Opens the family's calculator, picks "Combo=index;..." one after the other, then
    ''' presses Demo and OK.</summary>
    Private Function SampleDemo(ByVal Menu As String, ByVal Family As String, ByVal Picks As String) As Calc
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Main.ToolStripDropDownButtonCalc.DropDownItems(Menu).PerformClick()
                        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
                        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = Family : Next
                        Sel.BtnOK.PerformClick()
                        Window = Main.MdiChildren.OfType(Of Calc)().Single()
                        For Each Pick In Picks.Split(";"c).Where(Function(p) p <> "")
                            CType(Window.Controls.Find(Pick.Split("="c)(0), True)(0), ComboBox).SelectedIndex = CInt(Pick.Split("="c)(1))
                        Next
                        Window.BtnCompDemo.PerformClick()
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Return Window
    End Function

    Private Shared Function SampleBoxes(ByVal Window As Calc, ByVal ParamArray Names() As String) As String
        Return String.Join(" ", Names.Select(Function(n) Window.Controls.Find(n, True)(0).Text))
    End Function

    ''' <summary>A PTH in-line part (DIP reader) and a connector (RJ reader): Demo fills the boxes
    ''' with the sample (a 14-pin plastic DIP on 7.62 rows; an 8-position modular jack, right angle),
    ''' and OK computes its pattern: lead 0.36 x 0.56 (diagonal 0.67) gives hole 0.85 and pad 1.35;
    ''' the jack's hole d 0.89 is taken as the hole, with its two shield holes 15.24 apart.</summary>
    <Theory>
    <InlineData(PTH, "DIP", "TxtBxPinPkg TxtBxPitch TxtBxTCnom TxtBxAmin TxtBxAmax TxtBxBmin TxtBxBmax TxtBxW1max", "14 2.54 7.62 6.10 7.11 18.67 19.69 0.56", "DIP762W46P254L1918H533Q14", 14, 0.85, 0)>
    <InlineData(Conn, "RJ", "TxtBxGenericd TxtBxGenericH TxtBxGenericA TxtBxGenericB TxtBxGenericMA TxtBxGenericKd1", "0.89 13.50 15.90 21.30 15.24 3.25", "RJ_RA-8", 8, 0.9, 15.24)>
    Public Sub Demo_FillsTheBoxesWithTheSample_AndOKComputesItsPattern(ByVal Menu As String, ByVal Family As String, ByVal Boxes As String, ByVal Texts As String, ByVal Name As String, ByVal Pins As Integer, ByVal Hole As Double, ByVal MtgApart As Double)
        Dim Window = SampleDemo(Menu, Family, "")
        Assert.Equal(Texts, SampleBoxes(Window, Boxes.Split(" "c)))
        Assert.StartsWith(Name, Window.TxtBxLPName.Text)
        Assert.Equal(Pins, LandPatrn.Pins.Skip(1).Count(Function(p) p.bShow))
        Assert.Equal(Hole, LandPatrn.Dimens.DX1, 4)
        If MtgApart > 0 Then Assert.Equal(MtgApart, LandPatrn.Mtg(2).Loc.X - LandPatrn.Mtg(1).Loc.X, 4)
    End Sub

    ''' <summary>Body (0 normal, 1 high density), type (0 receptacle, 1 plug), mount (0 right angle,
    ''' 1 vertical) and pin count as picked; SelectDsub takes the matching sample: the standard shell's
    ''' flange (B shell 53.04 wide, holes 47.04 apart; E shell 30.81, 24.99) and hole d.</summary>
    <Theory>
    <InlineData(0, 1, 1, 2, "53.04 47.04 1.00", "DB_V_P-25", 25)>
    <InlineData(1, 0, 0, 0, "30.81 24.99 0.80", "DB_HD_RA_R-15", 15)>
    Public Sub DSub_EachDensity_ComputesThePickedSize(ByVal Body As Integer, ByVal Type As Integer, ByVal Mount As Integer, ByVal Size As Integer, ByVal Texts As String, ByVal Name As String, ByVal Pins As Integer)
        Dim Window = SampleDemo(Conn, "DB", "CboBxGeneric1=" & Body & ";CboBxGeneric2=" & Type & ";CboBxGeneric3=" & Mount & ";CboBxGeneric4=" & Size)
        Assert.Equal({Body, Type, Mount, Size}, {Window.CboBxGeneric1.SelectedIndex, Window.CboBxGeneric2.SelectedIndex, Window.CboBxGeneric3.SelectedIndex, Window.CboBxGeneric4.SelectedIndex})
        Assert.Equal(Texts, SampleBoxes(Window, "TxtBxGenericA", "TxtBxGenericMA", "TxtBxGenericd"))
        Assert.Equal(Name, Window.TxtBxLPName.Text)
        Assert.Equal(Pins, LandPatrn.Pins.Skip(1).Count(Function(p) p.bShow))
        Assert.Equal(CDbl(Texts.Split(" "c)(1)), LandPatrn.Mtg(2).Loc.X - LandPatrn.Mtg(1).Loc.X, 4)
    End Sub

    ''' <summary>Mount Vertical in the header's calculator resets to the vertical sample and stays
    ''' Vertical; Demo and OK then give a vertical header (V in the name, the 5.08 wide body).</summary>
    <Fact>
    Public Sub Header_SwitchedToVertical_KeepsTheMount()
        Dim Window = SampleDemo(Conn, "HDR", "CboBxCompA=1")
        Assert.Equal(1, Window.CboBxCompA.SelectedIndex)
        Assert.StartsWith("HDRV10W64P254_2X5_1270X508", Window.TxtBxLPName.Text)
        Assert.Equal(10, LandPatrn.Pins.Skip(1).Count(Function(p) p.bShow))
    End Sub
End Class
