Imports System.Windows.Forms
Imports LP_Wizard

Partial Public Class CalculatorEntryTests
    ''' <summary>A computed grid, then more rows and (after Tab) a two-digit column count typed
    ''' key by key: the columns reset the pins of the computed pattern, not of the larger grid the
    ''' rows already made, and OK names the new grid.</summary>
    <Fact>
    Public Sub GridRowsThenColumnsAfterACalculation_GiveTheNewGrid()
        Dim Window = Calc(SMD, "LGA", "TxtBx_GARowCnt=10;TxtBx_GARowPitch=1;TxtBx_GAColCnt=12;TxtBx_GAColPitch=1;TxtBxBGABall=0.5;TxtBxAmin=12.9;TxtBxAmax=13.1;TxtBxBmin=10.9;TxtBxBmax=11.1;TxtBxHmax=1.1")
        Assert.StartsWith("LGA120C100P12X10_1300X1100X110", Window.TxtBxLPName.Text)
        Dialogs.Run(Sub()
                        Window.ActiveControl = Window.TxtBx_GARowCnt
                        Window.TxtBx_GARowCnt.Text = "1" : Window.TxtBx_GARowCnt.Text = "15"
                        Window.ActiveControl = Window.TxtBx_GARowPitch
                        Window.ActiveControl = Window.TxtBx_GAColCnt
                        Window.TxtBx_GAColCnt.Text = "1" : Window.TxtBx_GAColCnt.Text = "13"
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Assert.StartsWith("LGA195C100P13X15_1300X1100X110", Window.TxtBxLPName.Text)
    End Sub

    ''' <summary>Land Pattern > Pad Data on a computed two-pin part: the first click opens the panel
    ''' down to the last pin row.</summary>
    <Fact>
    Public Sub PadData_FirstClickShowsEveryPinRow()
        Dim Window = Calc(SMD, "CHP", "TxtBxL1min=1.45;TxtBxL1max=1.75;TxtBxT1min=0.15;TxtBxT1max=0.45;TxtBxT2min=0.15;TxtBxT2max=0.45;TxtBxW1min=0.65;TxtBxW1max=0.95;TxtBxHmax=0.95")
        Dim Grid = CType(Window.Controls.Find("DGVPinData", True)(0), DataGridView)
        Window.ComponentDataTabControl.SelectedTab = Window.LandPatternTab
        Window.BtnPadData.PerformClick()
        Dim Top = Window.Controls.Find("PanelTop", True)(0)
        Dim Last = Top.RectangleToClient(Grid.RectangleToScreen(Grid.GetRowDisplayRectangle(Grid.Rows.Count - 1, False)))
        Assert.InRange(Last.Top, 0, Top.ClientSize.Height - 1)
    End Sub

    ''' <summary>Test Point's Silkscreen to Pad, PGA's Web and Gang Mask, SMC's land C, after Demo:
    ''' on their tab, each row lies inside its group, over no other row.</summary>
    <Theory>
    <InlineData(PTH, "TP", "PnlSilkPad")>
    <InlineData(PTH, "PGA", "PnlWeb")>
    <InlineData("ToolstripMISMDConnCalc", "SMC", "PnlLPC1")>
    Public Sub RowLiesInsideItsGroup(ByVal Menu As String, ByVal Family As String, ByVal Row As String)
        Dialogs.Run(Sub()
                        Open(Menu, Family).BtnCompDemo.PerformClick()
                    End Sub)
        Dim Panel = Main.MdiChildren.OfType(Of Calc)().Single().Controls.Find(Row, True)(0), Page = Panel.Parent
        While Not TypeOf Page Is TabPage : Page = Page.Parent : End While
        CType(Page.Parent, TabControl).SelectedTab = CType(Page, TabPage)
        Assert.True(Panel.Visible)
        Assert.InRange(Panel.Bottom, 0, Panel.Parent.Height)
        Assert.DoesNotContain(Panel.Parent.Controls.OfType(Of Panel)(), Function(p) p IsNot Panel AndAlso p.Visible AndAlso p.Bounds.IntersectsWith(Panel.Bounds))
    End Sub
End Class
