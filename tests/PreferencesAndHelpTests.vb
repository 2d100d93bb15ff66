Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' Preferences, product information, about, help and the update check, each from the main window's
''' own menu handler, on a profile in a folder of the test's own. Web requests go through a proxy on
''' 127.0.0.1 (the runtime's default proxy, which the check's request takes), never outside.
''' </summary>
Public Class PreferencesAndHelpTests
    Implements IDisposable

    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "PreferencesAndHelpTests", Guid.NewGuid().ToString("N"))
    Private ReadOnly OldProxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' Nothing listens on port 9 here: the check at start finds its address unreachable.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9/")
        DfltPref.Glbl.dat = Path.Combine(Dir, "DefaultUser.xml")
        If Main.Visible Then Dialogs.Run(Sub() Dat.GetDfltDat()) Else Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
    End Sub

    ''' <summary>Exit closes the main window (checking its licences in through the refusing code); the next test starts anew.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Main.ToolStripButtonExit.PerformClick()
        WebRequest.DefaultWebProxy = OldProxy
    End Sub

    ''' <summary>
    ''' Runs a step and answers each modal form that opens meanwhile: a file dialog gets FileName typed
    ''' and Open clicked; any other form is handed to Look, recorded as "caption|message" and closed
    ''' with Answer.
    ''' </summary>
    Private Shared Function Run(ByVal StepToRun As Action, Optional ByVal FileName As String = Nothing, Optional ByVal Look As Action(Of Form) = Nothing, Optional ByVal Answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Watch As New Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       Watch.Stop()
                                       Dim All = Descendants(f).ToList()
                                       If f.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm" Then
                                           All.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*.")).Text = FileName
                                           All.OfType(Of Button)().First(Function(c) c.Text = "Open").PerformClick()
                                       Else
                                           Look?.Invoke(f)
                                           Dim Text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           Seen.Add(f.Text & "|" & If(Text IsNot Nothing, CStr(Text.GetValue(f)), ""))
                                           f.DialogResult = Answer
                                       End If
                                       Watch.Start()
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

    Private Shared Iterator Function Descendants(ByVal Parent As Control) As IEnumerable(Of Control)
        For Each c As Control In Parent.Controls
            Yield c
            For Each d In Descendants(c)
                Yield d
            Next
        Next
    End Function

    Private Function OpenPreferences() As Pref
        Main.ToolStripButtonPref.PerformClick()
        Return Main.OwnedForms.OfType(Of Pref)().Single()
    End Function

    <Fact>
    Public Sub Preferences_ShowTheProfile_AndASavedChangeIsReadBackAtTheNextStart()
        Dim Prefs = OpenPreferences()
        Try
            Assert.Equal({"Fiducials", "Global Settings", "Layers", "Library Manager", "Surface Mount Calculators", "Through Hole Calculators", "Wizard"},
                         Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
            Assert.Equal(0, Prefs.CbobxUnits.SelectedIndex)  ' the profile's millimetres
            Assert.False(Prefs.BtnSave.Enabled)               ' Save is offered only with a licence
            ' The chip page's surface-mount panel: land place roundoff C of the profile's first chip
            ' lead type, 0.02 mm (Init_Comp_Dflt), shown as "0.02".
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Prefs.TreeView1.SelectedNode = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Chip")
            Assert.True(Prefs.PnlSMStg.Visible)
            Assert.Equal("0.02", Prefs.PnlSMStg.TxtBxUsrCRnd.Text)

            Prefs.CbobxUnits.SelectedIndex = 2                ' Inches
            ' Save, as it runs once the licence check has passed.
            GetType(Pref).GetMethod("BtnSave_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Prefs, {Nothing, EventArgs.Empty})
        Finally
            Prefs.Close()
        End Try

        Dialogs.Run(Sub() Dat.GetDfltDat())                    ' the next start's load
        Assert.Equal(Globals.iUnit.Inches, UsrPref.Glbl.Unit.CurrentUnit)
        Assert.Equal(0.02, UsrPref.Calc.CHP.proc(0).Setting.CornerRadius)
    End Sub

    ''' <summary>A paste mask percentage that is no number keeps the SMT settings on their page, as a
    ''' wrong entry in any other box there does (CheckControlsValues).</summary>
    <Fact>
    Public Sub Preferences_PasteMaskPercentNotANumber_KeepsTheSettingsPage()
        Dim Prefs = OpenPreferences()
        Try
            Dim Smt = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Surface Mount Calculators")
            Prefs.TreeView1.SelectedNode = Smt.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Chip")
            Prefs.PnlSMStg.TxtBxUsrPMPct.Text = "abc"
            Prefs.PnlSMStg.TabControlSMStg.SelectedIndex = 1
            Assert.Equal(0, Prefs.PnlSMStg.TabControlSMStg.SelectedIndex)
        Finally
            Prefs.PnlSMStg.TxtBxUsrPMPct.Text = "100"
            Prefs.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Preferences_Browse_RejectsAFileThatIsNoProfile_AndSwitchesToAnother()
        Dim Bad = Path.Combine(Dir, "bad.xml"), Other = Path.Combine(Dir, "other.xml")
        File.WriteAllText(Bad, "<?xml version=""1.0""?><Some_Other_File/>")
        File.WriteAllText(Other, File.ReadAllText(DfltPref.Glbl.dat).Replace("<Global_Preferences units=""0""", "<Global_Preferences units=""2"""))
        Dim Prefs = OpenPreferences()

        Assert.Equal({"Invalid File Format|The selected file is not a valid user profile"}, Run(Sub() Prefs.BtnBrowseDat.PerformClick(), Bad))
        Assert.Equal(DfltPref.Glbl.dat, UsrPref.Glbl.dat)

        Assert.Empty(Run(Sub() Prefs.BtnBrowseDat.PerformClick(), Other))
        Assert.Equal(Other, UsrPref.Glbl.dat)
        Assert.Equal(2, Prefs.CbobxUnits.SelectedIndex)
        Assert.Equal("0.007874", Prefs.TxtBxUsrMinG.Text)  ' min gap 0.2 mm / 25.4, to 7 places
        ' Closing with no surface-mount page shown: in the program an error here ended it.
        Dim Failure As Exception = Nothing
        Dim Catcher As Threading.ThreadExceptionEventHandler = Sub(o, e) Failure = e.Exception
        AddHandler Application.ThreadException, Catcher
        Prefs.Close()
        RemoveHandler Application.ThreadException, Catcher
        Assert.Null(Failure)
    End Sub

    <Fact>
    Public Sub Preferences_LibraryBrowse_CreatesANewPlb09()
        Dim NewLib = Path.Combine(Dir, "new", "Mine.plb09")
        Dim Prefs = OpenPreferences()
        Prefs.TreeView1.SelectedNode = Prefs.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Wizard").Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Options")
        Dim Seen = Run(Sub() Prefs.BtnBrowsePlb.PerformClick(), NewLib, Answer:=DialogResult.Yes)
        Dim Shown = Prefs.TxtBxWizPlbFile.Text
        Prefs.Close()

        Assert.Equal({" LP Wizard|File does not exist:" & vbCrLf & NewLib & vbCrLf & "Create new file?"}, Seen)
        Assert.Equal(NewLib, Shown)
        ' The library header, then the column names: the three plb columns first.
        Assert.StartsWith("PCB Matrix V2009 Libfile" & vbCrLf & "Component" & vbTab & "Build Info" & vbTab & "Land Pattern" & vbTab, File.ReadAllText(NewLib))
    End Sub

    <Fact>
    Public Sub ProductInformation_ShowsEveryTargetNotAvailable_RefusesACheckOut_AndWritesTheUpdateCheckChoice()
        Dim Labels As String() = Nothing
        Dim Pads As Boolean
        Run(Sub() Main.ToolstripMIProdInfo.PerformClick(), Look:=Sub(f)
                                                                     Dim Info = CType(f, InstalledOptions)
                                                                     Labels = {Info.LabelAllegro, Info.LabelBS, Info.LabelExp, Info.LabelOrcadPCB, Info.LabelPads,
                                                                               Info.LabelAllegroMP, Info.LabelBSMP, Info.LabelExpMP, Info.LabelOrcadPCBMP, Info.LabelPadsMP
                                                                              }.Select(Function(l) l.Text & "/" & l.Enabled).ToArray()
                                                                     Info.CheckBoxPADS.Checked = True          ' a check-out, refused
                                                                     Pads = Info.CheckBoxPADS.Checked
                                                                     Info.CheckBoxAutoChk.Checked = False
                                                                 End Sub)

        Assert.Equal(Enumerable.Repeat("Not Available/False", 10), Labels)
        Assert.False(Pads)
        Dialogs.Run(Sub() Dat.GetDfltDat())
        Assert.False(UsrPref.Netwk.AutoChk)
        Assert.False(UsrPref.Wzrd.CadTool.Pads.LpCheckOut)
    End Sub

    <Fact>
    Public Sub About_ShowsTheVersionBuildDateAndNumber()
        Dim Texts As String() = Nothing
        Run(Sub() Main.AboutToolStripMenuItem.PerformClick(), Look:=Sub(f)
                                                                        Dim Box = CType(f, About)
                                                                        Texts = {Box.Text, Box.LabelLPWVersion.Text, Box.LabelDate.Text, Box.BuildIDLabel.Text}
                                                                    End Sub)
        ' Version 10.1.1.0: BuildLPVersion gives Major.Minor "10.1", and ".1" as Build 1 > 0.
        Assert.Equal({"About LP Wizard...", "LP  Wizard 10.1.1", "Tue Aug 14 06:13:57 PDT 2012", "Build number: 308440"}, Texts)
    End Sub

    <Fact>
    Public Sub UpdateCheck_ANewerVersionShowsWebUpdate_AnUnreachableAddressOffersToSwitchTheCheckOff()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        Dim Server As New TcpListener(IPAddress.Loopback, 0)
        Server.Start()
        Dim Request As String = Nothing
        Dim Serve = Threading.Tasks.Task.Run(Sub()
                                                 Using Client = Server.AcceptTcpClient(), Stream = Client.GetStream()
                                                     Request = New StreamReader(Stream).ReadLine()
                                                     Dim Reply = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 4" & vbCrLf & vbCrLf & "99.0")
                                                     Stream.Write(Reply, 0, Reply.Length)
                                                 End Using
                                             End Sub)
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(Server.LocalEndpoint, IPEndPoint).Port & "/")
        UsrPref.Netwk.AutoChk = True
        Dim Links As String() = Nothing
        ' "99.0" pads to 00990000, the running 10.1.1 to 00100101: newer.
        Dim Seen = Run(Sub() Main.CheckForUpdate(), Look:=Sub(f) Links = {CType(f, WebUpdate).LinkLabel1Viewer.Text, CType(f, WebUpdate).LinkLabelWizard.Text})
        Serve.Wait()
        Server.Stop()

        Assert.Equal("GET http://www.pcb-tools.example/productapi/lpwizard/version HTTP/1.1", Request)
        Assert.Equal({"Update Reminder|"}, Seen)
        Assert.Equal({"http://www.vendor.example", "http://support.vendor.example"}, Links)
        Dim Key = CStr(GetType(Form1).GetField("RegKey", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main)).Replace("HKLM", "HKEY_LOCAL_MACHINE").TrimEnd("\"c)
        Assert.Equal(Now.ToShortDateString, Microsoft.Win32.Registry.GetValue(Key, "Chk4Updt", Nothing))

        ' The server is gone: the code's own message, and OK switches the check off in the profile.
        Seen = Run(Sub() Main.CheckForUpdate())
        Assert.Single(Seen)
        Assert.Contains("|A connection to the internet was not found and this program can not check", Seen(0))
        Dialogs.Run(Sub() Dat.GetDfltDat())
        Assert.False(UsrPref.Netwk.AutoChk)
    End Sub

    <Fact>
    Public Sub ProgramHelp_CallsTheHelpLibraryWithItsTopic()
        Environment.SetEnvironmentVariable("TMPDIR", Dir)
        ' The test runner loads the program from a shadow copy: the help library goes beside it there.
        Dim Beside = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
        If Beside <> AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libmgc_olh.so"), Path.Combine(Beside, "libmgc_olh.so"), True)

        Dim Seen = Run(Sub() Main.ToolstripMIPgmHelp.PerformClick())

        Assert.Empty(Seen)
        Assert.Equal("lpwizard_useref 1 0" & vbLf, File.ReadAllText(Path.Combine(Dir, "help.log")))
    End Sub
End Class
