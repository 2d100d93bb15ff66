Imports System.IO
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' Entries made in a calculator as a user makes them, on a profile of the test's own: the boxes
''' in the order the form's Tab order gives, each entered (which leaves the one before) and typed
''' key by key, so that every TextChanged and Leave runs as it does at the keyboard.
''' </summary>
Public Class CalculatorEntryTests
    Implements IDisposable
    Const SMD = "ToolstripMISMDCalc", PTH = "ToolstripMIPTHCalc", Conn = "ToolstripMIPTHConnCalc"
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)

    Public Sub New()
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Path.GetTempPath(), "CalculatorEntryTests", Guid.NewGuid().ToString("N"), "DefaultUser.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(DfltPref.Glbl.dat))
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.ToolStripButtonExit.PerformClick()
        Directory.Delete(Path.GetDirectoryName(DfltPref.Glbl.dat), True)
    End Sub

    ''' <summary>Opens the family's calculator from the menu (in the caller's Dialogs.Run).</summary>
    Private Function Open(ByVal Menu As String, ByVal Family As String) As Calc
        Main.ToolStripDropDownButtonCalc.DropDownItems(Menu).PerformClick()
        Dim Sel = Main.MdiChildren.OfType(Of SelType)().Single()
        For Each Item As ListViewItem In Sel.ListView1.Items : Item.Selected = Item.SubItems(1).Text = Family : Next
        Sel.BtnOK.PerformClick()
        Return Main.MdiChildren.OfType(Of Calc)().Single()
    End Function

    ''' <summary>Opens the family's calculator from the menu, types "Box=text;Combo=index" box by
    ''' box and presses OK.</summary>
    Private Function Calc(ByVal Menu As String, ByVal Family As String, ByVal Entries As String) As Calc
        Dim Window As Calc = Nothing
        Dialogs.Run(Sub()
                        Window = Open(Menu, Family)
                        For Each Entry In Entries.Split(";"c)
                            Dim Box = Window.Controls.Find(Entry.Split("="c)(0), True)(0), Text = Entry.Split("="c)(1)
                            Window.ActiveControl = Box
                            If TypeOf Box Is ComboBox Then CType(Box, ComboBox).SelectedIndex = CInt(Text) Else For n = 1 To Text.Length : Box.Text = Text.Substring(0, n) : Next
                        Next
                        Window.ActiveControl = Window.BtnCompOK
                        Window.BtnCompOK.PerformClick()
                    End Sub)
        Return Window
    End Function

    ''' <summary>Rows, then (the Tab order) pitch and a two-digit column count: leaving the row box
    ''' of a BGA runs a grid calculation that fails with no columns and resets the pattern, and a
    ''' header has none yet; the column count then resets the pins of a pattern that holds none.</summary>
    <Theory>
    <InlineData(SMD, "BGA", "TxtBx_GARowCnt=10;TxtBx_GARowPitch=0.8;TxtBx_GAColCnt=10;TxtBxBGABall=0.45;TxtBxAmin=8.9;TxtBxAmax=9.1;TxtBxBmin=8.9;TxtBxBmax=9.1;TxtBxHmax=1.2", "BGA100C80P10X10", "100")>
    <InlineData(Conn, "HDR", "CboBxComp1=0;TxtBx_GARowCnt=2;TxtBx_GARowPitch=2.54;TxtBx_GAColCnt=10;TxtBxAmin=25.2;TxtBxAmax=25.5;TxtBxBmin=5;TxtBxBmax=5.2;TxtBxHmin=8;TxtBxHmax=8.5;TxtBxh2min=3;TxtBxh2max=3.2;TxtBxT1min=0.6;TxtBxT1max=0.64;TxtBxW1min=0.6;TxtBxW1max=0.64;TxtBxd2min=0.6;TxtBxd2max=0.64", "HDRV20W62P254_2X10", "20")>
    Public Sub GridRowsThenColumns_GiveThePatternAndItsPinCount(ByVal Menu As String, ByVal Family As String, ByVal Entries As String, ByVal Name As String, ByVal Pins As String)
        Dim Window = Calc(Menu, Family, Entries)
        Assert.StartsWith(Name, Window.TxtBxLPName.Text)
        Assert.Equal(Pins, Window.TxtBx_GATtlPins.Text)
    End Sub

    ''' <summary>Land Pattern > Pad Data > Padstacks: the grid binds its columns anew when first
    ''' shown; the old name stays hidden, and a click into the first cell the user sees (the stack
    ''' name) and on to the next leaves the table as it was.</summary>
    <Fact>
    Public Sub PadstackTable_HidesTheOldName_AndAClickedCellLeavesItUnchanged()
        Dim Window = Calc(PTH, "WIRE", "TxtBxCompWireDia=0.8")
        Dim Grid = Window.DGVStackData
        Window.ComponentDataTabControl.SelectedTab = Window.LandPatternTab
        Window.BtnPadData.PerformClick()
        Window.TabControlPads.SelectedIndex = 1
        Dim Table = Function() String.Join("|", Grid.Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)()).Select(Function(c) c.Value))
        Dim Before = Table()
        Dim Shown = Grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
        Grid.CurrentCell = Grid.Rows(0).Cells(Shown(0).Index)
        Grid.BeginEdit(True)
        Grid.CurrentCell = Grid.Rows(0).Cells(Shown(1).Index)
        Assert.Equal("Stack Name", Shown(0).HeaderText)
        Assert.Equal(Before, Table())
    End Sub

    ''' <summary>PTH > Mounting Holes with the hardware type left at None (no application
    ''' profiles): the hole and the application diameter give the pattern, named by both.</summary>
    <Fact>
    Public Sub MountingHole_TypeNone_IsComputedFromTheApplicationDiameter()
        Dim Window = Calc(PTH, "MTG", "TxtBxMtgHdwrDia=3.2;TxtBxMtgAppDia=6")
        Assert.Equal("None", Window.CboBxMtgHdwrType.Text)
        Assert.StartsWith("MTGNP600H320", Window.TxtBxLPName.Text)
    End Sub

    ''' <summary>The catalogue connectors' own grid entries (rows, then positions, typed key by
    ''' key with their Leave) build the pins without reading a pattern's pins.</summary>
    <Fact>
    Public Sub ConnectorRowsThenPositions_GiveThePatternAndItsPinCount()
        Dim Window = Calc(Conn, "SHDR", "TxtBxGenericRowCnt=2;TxtBxGenericRowPitch=2.54;TxtBxGenericPosCnt=12;TxtBxGenericPosPitch=2.54;TxtBxGenericd=0.64;TxtBxGenericH=9")
        Assert.Contains("2X12", Window.TxtBxLPName.Text)
        Assert.Equal("24", Window.TxtBxGenericTtlPins.Text)
    End Sub
End Class
