Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The part library (.plb09) through the library manager's own code, reached the way the main
''' window's Library menu reaches it. The editor, verify and link check are behind the licence check,
''' so their tests call what runs once it has passed (Form1's editor handler, the Tools items).
''' </summary>
Partial Public Class LibraryTests
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Private Shared ReadOnly Main As New Form1   ' a main window of its own: StartTests starts the default one
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "LibraryTests")
    Private Shared ReadOnly Head As String = "PCB Matrix V2009 Libfile" & vbLf & String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description", "On Line Link", "Local Archive") & vbLf
    ' 0603 resistor, 0805 capacitor, 1206 resistor in 10 nm units (Extract's u2mm): type;family;polarity;L min;L max;T min;T max;W min;W max;H max
    Private Const R0603 As String = "CHP;RESC;0;145000;175000;20000;50000;65000;95000;55000"
    Private Const C0805 As String = "CHP;CAPC;0;190000;210000;25000;75000;115000;135000;100000"
    Private Const R1206 As String = "CHP;RESC;0;300000;340000;30000;70000;140000;180000;60000"

    Shared Sub New()
        Directory.CreateDirectory(Dir)
        ' The program's start, its profile in the test's folder (the library windows open inside the
        ' main window). The update check is switched off while the licence message is answered, so no
        ' outside address is asked.
        DfltPref.Glbl.dat = Path.Combine(Dir, "LibraryTests.xml")
        Answer(AddressOf Main.Show, DialogResult.OK, , Sub() UsrPref.Netwk.AutoChk = False)
        ' The README's start command puts the stand-ins (notepad.exe) on PATH.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "stubs", "bin")) & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>Each test starts from the program's default profile, whatever earlier tests changed.</summary>
    Public Sub New()
        DfltPref.Glbl.dat = Path.Combine(Dir, "LibraryTests.xml")
        File.Delete(DfltPref.Glbl.dat)
        Dialogs.Run(Sub() Dat.GetDfltDat())
    End Sub

    <Fact>
    Public Sub Search_FiltersByCategoryAndFind_ViewOpensTheCalculator_WhoseFindSearchesTheSameFile()
        ' Library > Search on a library listed in the profile, which is also the chip calculator's read library.
        Dim Plb = Library("search", PartRow(C0805, "Capacitor;Chip;0805"), PartRow(R0603, "Resistor;Chip;0603"), PartRow(R1206, "Resistor;Chip;1206"))
        UsrPref.Calc.CHP.ReadFromLibraryName = Plb
        Dim L = Open("SearchToolStripMenuItem_Click", Plb)
        ' Names by the IPC-7351 rule: nominal L and W in 0.1 mm, H in 0.01 mm, density M (environment 0):
        ' 0805 cap L 2.0 W 1.25 (rounds to 13) H 1.00; 0603 L 1.6 W 0.8 H 0.55; 1206 L 3.2 W 1.6 H 0.60. Sorted by land pattern.
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "RESC3216X60M"}, Shown(L))

        L.LstBxCat.SelectedItem = "Resistor"   ' categories: the description before the first ";"
        Click(L, "Button1_Click")
        Assert.Equal({"RESC1608X55M", "RESC3216X60M"}, Shown(L))

        Click(L, "ToolStripButtonFind_Click")
        Dim Dlg = CType(Field(L, "FindDLG"), Find)
        Click(Dlg, "Find_Activated")   ' fills 'Look in', Current Library first
        Dlg.CboBxFind.Text = "capc"   ' case is ignored unless Match Case
        Click(Dlg, "BtnList_Click")
        Assert.Equal({"CAPC2013X100M"}, Shown(L))

        Click(L, "ToolStripButtonShowAll_Click")
        L.DataGridView1.Rows(1).Selected = True
        Answer(Sub() Click(L, "ToolStripButtonView_Click"))
        Dim Calculator = CType(Field(Main, "childformCalc"), Calc)
        Assert.Equal("Chip - RESC1608X55M", Calculator.Text)
        Assert.Equal({"1.45", "1.75"}, {Calculator.TxtBxL1min.Text, Calculator.TxtBxL1max.Text})

        ' The calculator's Find lists the rows of its read library with this part's dimensions: the one row.
        Answer(Sub() Click(Calculator, "ToolStripButtonFind_Click"))
        Assert.Equal({"RESC1608X55M"}, Calculator.DGVSearch.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(2).Value))
        Answer(AddressOf Calculator.Close) : Answer(AddressOf L.Close)
    End Sub

    <Fact>
    Public Sub Editor_EditsRowsAndColumns_UndoesAndRedoes_ReplacesAndSavesTheFile()
        Dim Plb = Library("edit", String.Join(vbTab, C0805, "b1", "CAPC2013X100M", "Capacitor;Chip;0805", "", ""),
                          String.Join(vbTab, R0603, "b2", "RESC1608X55M", "Resistor;Chip;0603", "", "arch.pdf"))
        Dim Before = File.ReadAllText(Plb)
        Dim E = Open("EditorToolStripMenuItem_Click", Plb)
        Edit(E, 1, "Description", "Resistor;Chip;0603;1%")
        Click(E, "CntxtMINewRow_Click")
        Edit(E, 2, "Land Pattern", "NEWPART")
        E.DataGridView1.ClearSelection() : E.DataGridView1.Rows(0).Selected = True
        Click(E, "CntxtMIDeleteRow_Click")
        Assert.Equal({"RESC1608X55M", "NEWPART"}, Shown(E))
        Click(E, "ToolStripButtonUndo_Click")
        Assert.Equal({"CAPC2013X100M", "RESC1608X55M", "NEWPART"}, Shown(E))
        Click(E, "ToolStripButtonRedo_Click")
        Assert.Equal({"RESC1608X55M", "NEWPART"}, Shown(E))

        Click(E, "CntxtMINewColumn_Click")   ' the new header opens for its name
        Dim Name = CType(Field(E, "editTextBox"), TextBox)
        Name.Text = "Supplier"
        E.editTextBox_KeyDown(Name, New KeyEventArgs(Keys.Enter))
        E.DataGridView1.ClearSelection()
        E.DataGridView1(Column(E, "Local Archive"), 0).Selected = True
        Click(E, "CntxtMIDeleteCol_Click")   ' hidden, so not saved

        Click(E, "ToolStripButtonFind_Click")
        Dim Dlg = CType(Field(E, "FindDLG"), Find)
        Click(Dlg, "Find_Activated")
        Click(Dlg, "ToolStripButtonRepl_Click")
        Dlg.CboBxFind.Text = "Chip"
        Dlg.CboBxReplace.Text = "SMD"
        Dlg.CboBxLook.SelectedItem = "Description"
        Assert.Equal({"1Replacements were made"}, Answer(Sub() Click(Dlg, "BtnReplAll_Click")))   ' the count, then the resource text
        Click(E, "SaveToolStripMenuItem_Click")

        Assert.Equal({"PCB Matrix V2009 Libfile", String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description", "On Line Link", "Supplier"),
                      String.Join(vbTab, R0603, "b2", "RESC1608X55M", "Resistor;SMD;0603;1%", "", ""),
                      String.Join(vbTab, "", "", "NEWPART", "", "", "")}, File.ReadAllLines(Plb))
        Assert.Equal(Before, File.ReadAllText(Path.ChangeExtension(Plb, "bak")))   ' the file before, kept as .bak
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub Editor_PastesRowsFromTheOtherEditor_AskingAboutADuplicate()
        Dim From = Library("from", String.Join(vbTab, R0603, "new", "RESC1608X55M", "Resistor;Chip;0603", "", ""),
                           String.Join(vbTab, R1206, "b", "RESC3216X60M", "Resistor;Chip;1206", "", ""))
        Dim Into = Library("into", String.Join(vbTab, R0603, "old", "RESC1608X55M", "old", "", ""))
        Dim E1 = Open("EditorToolStripMenuItem_Click", From), E2 = Open("EditorToolStripMenuItem_Click", Into)
        E1.DataGridView1.Rows(0).Selected = True : E1.DataGridView1.Rows(1).Selected = True
        Click(E1, "CntxtMICopy_Click")
        Dim Seen = Answer(Sub() Click(E2, "CntxtMIPaste_Click"), DialogResult.Yes, "BtnOverwrite")
        Assert.Equal({"RESC1608X55M" & vbCrLf & "exists in destination PLB library", "This operation cannot be undone. Continue?"}, Seen)
        Click(E2, "SaveToolStripMenuItem_Click")
        ' The duplicate is overwritten in place, the other row appended.
        Assert.Equal({String.Join(vbTab, R0603, "new", "RESC1608X55M", "Resistor;Chip;0603", "", ""),
                      String.Join(vbTab, R1206, "b", "RESC3216X60M", "Resistor;Chip;1206", "", "")}, File.ReadAllLines(Into).Skip(2))
        Answer(AddressOf E1.Close) : Answer(AddressOf E2.Close)
    End Sub

    <Fact>
    Public Sub Verify_ReportsOnlyTheRowWhoseStoredBuildDiffers()
        Dim Good = PartRow(R0603, "Resistor"), Bad = PartRow(R1206, "Resistor")
        ' The stored land width of the 1206 says 1.7; recalculated, X = W min + 2 side goal + sqrt(W range^2 + (2 fab)^2 + (2 place)^2)
        ' = 1.40 + 2*0.05 + sqrt(0.4^2 + 0.1^2 + 0.1^2) = 1.924, on the 0.05 grid 1.90.
        Dim E = Open("EditorToolStripMenuItem_Click", Library("verify", Good, Bad.Replace(" x=""1.9""", " x=""1.7""")))
        E.DataGridView1.Rows(0).Selected = True : E.DataGridView1.Rows(1).Selected = True
        Environment.SetEnvironmentVariable("TMPDIR", Dir)   ' notepad.exe (stubs/bin) records what it opens in $TMPDIR/opened.log
        Dim Opened = Path.Combine(Dir, "opened.log")
        File.Delete(Opened)
        Dim Program = PgmDir
        PgmDir = Dir   ' the report goes beside the program; here beside the test's libraries
        Answer(Sub() Click(E, "ToolStripMIVerify_Click"))
        PgmDir = Program
        Dim Report = File.ReadAllText(Dir & "\Verify Report.txt")
        Assert.DoesNotContain("RESC1608X55M", Report)
        Assert.Contains("RESC3216X60M: Land Pattern ", Report)
        Assert.Contains("Default X = 1.70 ; This X = 1.90", Report)
        Threading.SpinWait.SpinUntil(Function() File.Exists(Opened) AndAlso New FileInfo(Opened).Length > 0, 5000)   ' the stand-in runs on its own
        Assert.EndsWith("Verify Report.txt", File.ReadAllText(Opened).Trim())   ' one name, as Notepad takes it (Mono drops the "\")
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub CheckOnlineLinks_SortsTheRowsIntoOkEmptyAndBroken()
        Dim Port = New Sockets.TcpListener(IPAddress.Loopback, 0)
        Port.Start() : Dim Url = "http://127.0.0.1:" & CType(Port.LocalEndpoint, IPEndPoint).Port & "/" : Port.Stop()
        Dim Web As New HttpListener
        Web.Prefixes.Add(Url) : Web.Start()
        Threading.Tasks.Task.Run(Sub()
                                     Do
                                         Dim Ctx = Web.GetContext()
                                         Ctx.Response.StatusCode = If(Ctx.Request.Url.AbsolutePath = "/ok", 200, 404)
                                         Ctx.Response.Close()
                                     Loop
                                 End Sub)
        Dim E = Open("EditorToolStripMenuItem_Click", Library("links", String.Join(vbTab, R0603, "", "A", "", Url & "ok", ""),
                     String.Join(vbTab, R0603, "", "B", "", Url & "gone", ""), String.Join(vbTab, R0603, "", "C", "", "", ""),
                     String.Join(vbTab, R0603, "", "D", "", "sheet.pdf", ""), String.Join(vbTab, R0603, "", "E", "", "http://www.vendor .com/sheet.pdf", "")))
        For Each R As DataGridViewRow In E.DataGridView1.Rows : R.Selected = True : Next
        Dim Seen = Answer(Sub() Click(E, "CheckOnLineLinksToolStripMenuItem_Click"))
        Web.Stop()
        Assert.Equal({"On-Line-Link verification task was done." & vbLf & vbLf & "Scan results: " & vbLf & vbTab & "5 links checked" & vbLf &
                      vbTab & "1 links OK" & vbLf & vbTab & "1 links empty" & vbLf & vbTab & "3 links broken"}, Seen.Select(Function(s) s.Replace(vbCr, "")))
        Dim Status = E.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("onLineLinkError").Value)).ToArray()
        Assert.Equal({"OK", "Link address field is empty", "Incorrect link format"}, {Status(0), Status(2), Status(3)})
        Assert.Contains("(404)", Status(1))
        Assert.StartsWith("Invalid URI", Status(4))
        Answer(AddressOf E.Close)
    End Sub

    <Fact>
    Public Sub MalformedLibrary_IsReportedWithTheProgramsMessage()
        Dim NoHeader = Path.Combine(Dir, "noheader.plb09"), LongRow = Path.Combine(Dir, "longrow.plb09")
        File.WriteAllText(NoHeader, "Component" & vbTab & "Land Pattern" & vbLf)
        File.WriteAllText(LongRow, Head & String.Join(vbTab, R0603, "", "A", "", "", "", "one too many") & vbLf)   ' 7 fields, 6 columns
        Dim L = Open("SearchToolStripMenuItem_Click", LongRow, NoHeader)
        Assert.Equal({"Unrecognized Format"}, Pick(L, NoHeader))
        Assert.Equal({"Error reading file"}, Pick(L, LongRow))
        Assert.Empty(Shown(L))
        Answer(AddressOf L.Close)
    End Sub

    ' ---- the library files and the program's forms ----

    Private Shared Function Library(Name As String, ParamArray Rows As String()) As String
        Dim F = Path.Combine(Dir, Name & ".plb09")
        File.WriteAllText(F, Head & String.Join(vbLf, Rows) & vbLf)
        File.Delete(Path.ChangeExtension(F, "bak"))
        Return F
    End Function

    ''' <summary>
    ''' A row as the multi-part wizard makes one from a component: a new build from the preferences,
    ''' the calculation and the compacted build (CreateNewBuild, Calculate, CompactBuild).
    ''' </summary>
    Private Shared Function PartRow(Comp As String, Desc As String) As String
        ThisDoc = Nothing : LandPatrn = Nothing
        ' The name ends with the suffix of the environment the build takes (CreateNewEnv): the multi-part
        ' wizard's global one, here Most (M) as its BatchQry sets it, whatever an earlier test left (the
        ' wizard test's BatchQry sets none, -1, and the chip calculator's Nominal then gave N names).
        MultiPtOpt.MPEnviron = SMEnvironment.Most
        CalcType = "CHP" : ThisDoc.Calctype = "CHP" : ThisDoc.plb.comp = Comp
        ReDim ThisDoc.Attribs(0)
        Extract.ExtractComp() : Extract.CreateNewBuild() : Calculations.Calculate() : Compact.CompactBuild()
        Return String.Join(vbTab, LandPatrn.plbComp, LandPatrn.plbBld, LandPatrn.Name, Desc, "", "")
    End Function

    ''' <summary>
    ''' Library > Search or Editor (the handler, which for the editor runs once the licence has shown
    ''' the item) with the files listed in the profile; opens the first.
    ''' </summary>
    Private Shared Function Open(Handler As String, ParamArray Files As String()) As LibMgr
        UsrPref.Glbl.plbFiles = Files
        Dim Before = Main.MdiChildren
        Click(Main, Handler)
        Dim L = CType(Main.MdiChildren.Except(Before).Single(), LibMgr)
        Pick(L, Files(0))
        Return L
    End Function

    ''' <summary>Picks a library from the window's list; returns the messages its loading shows.</summary>
    Private Shared Function Pick(L As LibMgr, Plb As String) As List(Of String)
        Return Answer(Sub() L.CboBxLibFiles.SelectedItem = Plb)
    End Function

    Private Shared Function Column(L As LibMgr, Header As String) As Integer
        Return L.DataGridView1.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = Header).Index
    End Function

    ''' <summary>The land pattern of each row shown, top to bottom.</summary>
    Private Shared Function Shown(L As LibMgr) As String()
        If L.DataGridView1.Columns.Count = 0 Then Return {}
        Return L.DataGridView1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) CStr(r.Cells(Column(L, "Land Pattern")).Value)).ToArray()
    End Function

    ''' <summary>Types Text into a cell as a user does (the grid's edit events run).</summary>
    Private Shared Sub Edit(L As LibMgr, Row As Integer, Header As String, Text As String)
        L.DataGridView1.CurrentCell = L.DataGridView1(Column(L, Header), Row)
        L.DataGridView1.BeginEdit(True)
        L.DataGridView1.EditingControl.Text = Text
        L.DataGridView1.EndEdit()
    End Sub

    ''' <summary>
    ''' Runs a step as Dialogs.Run does, answering message boxes with Reply (after OnMessage) and
    ''' pressing Choice on the paste dialog (Ask2Copy); a progress window is left to close itself when
    ''' its work is done. Returns each message (Ask2Copy: its label).
    ''' </summary>
    Private Shared Function Answer(StepToRun As Action, Optional Reply As DialogResult = DialogResult.No, Optional Choice As String = "BtnCancel", Optional OnMessage As Action = Nothing) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Watch As New Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not TypeOf x Is Progress).ToList()
                                       Dim Text = f.GetType().GetField("msgbox_text", Any)
                                       If TypeOf f Is Ask2Copy Then
                                           Seen.Add(CType(f, Ask2Copy).Label1.Text) : CType(f.Controls.Find(Choice, True)(0), Button).PerformClick()
                                       Else
                                           Seen.Add(If(Text IsNot Nothing, CStr(Text.GetValue(f)), f.Text)) : OnMessage?.Invoke() : f.DialogResult = Reply
                                       End If
                                   Next
                               End Sub
        Watch.Start()
        Try
            StepToRun()
        Finally
            Watch.Stop()
        End Try
        Return Seen
    End Function

    ' ---- the forms' private members ----

    ''' <summary>A private field, or a control (WithEvents fields are properties).</summary>
    Private Shared Function Field(Target As Object, Name As String) As Object
        Dim P = Target.GetType().GetProperty(Name, Any)
        Return If(P IsNot Nothing, P.GetValue(Target), Target.GetType().GetField(Name, Any).GetValue(Target))
    End Function

    Private Shared Sub Click(Target As Object, Handler As String)
        Target.GetType().GetMethod(Handler, Any).Invoke(Target, {Target, EventArgs.Empty})
    End Sub
End Class
