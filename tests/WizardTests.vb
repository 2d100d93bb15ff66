Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports LP_Wizard

''' <summary>
''' The wizard (WizIO) on a part that the SMD calculator computes, opened as the calculator's Wizard
''' button opens it. The licence is refused here, so the button stays off and the wizard offers no
''' CAD tool: the tests begin behind the check, calling the button's handler and offering a tool as
''' WizIO_Load does once its licence check has passed. The part: a chip capacitor, L 1.45-1.75, W
''' 0.65-0.95, T 0.15-0.45, H 0.80-0.95 (mm), with the JEDEC nominal goals of CHPDefaults (toe 0.35,
''' heel 0, side 0, courtyard 0.25), fabrication and placement tolerance 0.05, grid 0.05:
'''   CalcS: S 1.0 +- sqrt(0.3^2 + 2 x 0.3^2) / 2 = 0.2598, so S 0.74-1.26 (range 0.52);
'''   G = 1.26 - 0 - sqrt(0.52^2 + 0.1^2 + 0.1^2) = 0.72111, Z = 1.45 + 0.70 + sqrt(0.3^2 + 0.02) = 2.48166;
'''   pad length Y = RoundOff((Z - G) / 2 = 0.88, 0.05) = 0.90, pad spacing C = RoundOff(1.60139) = 1.60
'''   (pins at -0.80 and 0.80), pad width X = RoundOff(0.65 + 0 + 0.33166, 0.05) = 1.00;
'''   name CAPC1608X95N (nominal L 1.6, W 0.8, H 0.95, density N); the pad "r100_90", turned 90.
''' Wizard pieces that write into the program's folder (Default.Config, XCAMSource.XML) use Windows
''' paths: run with MONO_IOMAP=all, as .ci/run does.
''' </summary>
Public Class WizardTests
    Implements IDisposable
    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly Main As Form1 = CType(Dialogs.MainForm(), Form1)
    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "WizardTests")

    Public Sub New()
        ' The update check at start finds its address unreachable through a proxy on 127.0.0.1:9.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9/")
        If Not Main.Visible Then Dialogs.Run(Sub() Main.Show(), DialogResult.Cancel)
        ' The README's start command puts the stand-ins (notepad.exe) on PATH.
        Dim Bin = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "stubs", "bin"))
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Bin) Then Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>Each test computes the part in a calculator of its own.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Calc In Main.MdiChildren.OfType(Of Calc)().ToList()
            Dialogs.Run(AddressOf Calc.Close)
        Next
    End Sub

    ' ---- the jobs ----

    <Theory>
    <InlineData("Allegro", "CAPC1608X95N/capc1608x95n.scr|CAPC1608X95N/r100_90.psr|CAPC1608X95N/allegroload.bat",
                "newdrawfillin ""capc1608x95n.dra""|pick -0.8 0|pick 0.8 0|FORM padedit width 1|FORM padedit height 0.9|allegro -s capc1608x95n.scr")>
    <InlineData("Orcad_PCB", "CAPC1608X95N/capc1608x95n.scr|CAPC1608X95N/r100_90.psr|CAPC1608X95N/allegroload.bat",
                "newdrawfillin ""capc1608x95n.dra""|pick -0.8 0|pick 0.8 0|FORM padedit width 1|FORM padedit height 0.9|allegro -orcad -s capc1608x95n.scr")>
    <InlineData("BoardStation", "CAPC1608X95N.geoms_ascii", "GEOMETRY ""CAPC1608X95N""|PAD ""ELECT_TOP"" ""Rectangle"" 1 0.9 0|PIN ""1"" ""r100_90"" -0.8 0 90|PIN ""2"" ""r100_90"" 0.8 0 90")>
    <InlineData("Pads", "CAPC1608X95N.d|CAPC1608X95N.p", "CAPC1608X95N M 0 0|T-0.8 0 -0.8 0 1|T0.8 0 0.8 0 2|-2 0.9 RF 90 1 0|21 0.9 RF 90 1 0|CAPC1608X95N CAPC1608X95N M")>
    <InlineData("Pads_Ascii", "CAPC1608X95N.asc", "CAPC1608X95N M 0 0|T-0.8 0 -0.8 0 1|-2 0.9 RF 90 1 0|21 0.9 RF 90 1 0")>
    <InlineData("Expedition", "CAPC1608X95N/CAPC1608X95N_Cell.hkp|CAPC1608X95N/CAPC1608X95N_Padstack.hkp", "")>
    Public Sub OnePart_ToEachCadTool(Tool As String, Files As String, Expected As String)
        Dim Folder = NewFolder(Tool)
        Dim Seen = Wizard(Sub(w)
                              Offer(w, Tool, Folder)
                              w.ChkBxAllRunBat.Checked = False   ' Mono starts no .bat (Allegroload.bat)
                              w.ChkBxOrcadPcbAutoRn.Checked = False
                          End Sub)
        Dim Text = String.Join(vbLf, Files.Split("|"c).Select(Function(f) File.ReadAllText(Path.Combine(Folder, f))))
        For Each Line In Expected.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Contains(Line, Text)
        Next
        ' Expedition's .hkp files are encoded as the format needs: only their presence is checked.
        Assert.NotEmpty(Text)
        Assert.Contains("XCAMTranslator|1 part(s) in library XCAMSource saved to directory:", Seen.Single())
    End Sub

    <Fact>
    Public Sub OnePart_InMicrometres_AllegroGetsMicrons()
        Dim Folder = NewFolder("um")
        ' The calculator switched to micrometres and recomputed: the same part, 1000 um to the mm.
        Dim Calc = Calculator()
        Dialogs.Run(Sub() Calc.CbobxUnits.SelectedItem = "Micrometers")
        Dialogs.Run(Sub() Calc.BtnCompOK.PerformClick())
        Try
            Wizard(Sub(w)
                       Offer(w, "Allegro", Folder)
                       w.ChkBxAllRunBat.Checked = False
                   End Sub)
        Finally
            Dialogs.Run(Sub() Calc.CbobxUnits.SelectedItem = "Millimeters")
        End Try
        Dim Pad = File.ReadAllText(Path.Combine(Folder, "CAPC1608X95N", "r100_90.psr"))
        Assert.Contains("FORM padedit units Micron" & vbLf & "FORM padedit decimal_places 1", Pad)
        Assert.Contains("FORM padedit width 1000" & vbLf & "FORM padedit height 900", Pad)
        Assert.Contains("pick -800 0", File.ReadAllText(Path.Combine(Folder, "CAPC1608X95N", "capc1608x95n.scr")))
    End Sub

    <Fact>
    Public Sub PadsAutoImport_PutsPartAndDecalIntoTheRunningPads_UnlessItsVersionDiffers()
        ' PADS Layout runs (the stand-in reports 9.5, read as ASCII version 9.4, the wizard's newest).
        Dim Pads As Object = CreateObject("powerpcb.Application")
        Dim Folder = NewFolder("AutoImport")
        Dim Fill As Action(Of WizIO) = Sub(w)
                                           Offer(w, "Pads", Folder)
                                           w.ChkBxPadsPType.Checked = True : w.ChkBxPadsDecal.Checked = True : w.TxtBxPadsLib.Text = "WizLib"
                                       End Sub
        Dim Seen = Wizard(Fill)
        Assert.Contains(Seen, Function(s) s.EndsWith("|Part and decal saved to library" & vbCrLf & "WizLib"))
        ' A new library (WizLib.pt9, in the list) holds the part type, then the decal, copied through NewPart.p/.d.
        Dim Lib9 = File.ReadAllText(Path.Combine(Folder, "WizLib.pt9"))
        Assert.Equal(File.ReadAllText(Path.Combine(Folder, "CAPC1608X95N.p")) & File.ReadAllText(Path.Combine(Folder, "CAPC1608X95N.d")), Lib9)
        Assert.Contains("WizLib", CType(Pads.Libraries, IEnumerable).Cast(Of Object)().Select(Function(l) CStr(l.Name)))
        Assert.False(File.Exists(Path.Combine(Folder, "NewPart.p")))
        ' PADS 9.3 reads ASCII 9.3, not the 9.4 written: nothing is imported.
        Pads.Version = "9.3"
        Try
            Seen = Wizard(Fill)
        Finally
            Pads.Version = "9.5"
        End Try
        Assert.Contains(Seen, Function(s) s.Contains("|The connected PowerPCB server doesn't match"))
        Assert.Equal(Lib9, File.ReadAllText(Path.Combine(Folder, "WizLib.pt9")))
    End Sub

    <Fact>
    Public Sub WritePlb_AddsTheRow_ThenCopiesOrOverwritesIt()
        Dim Plb = Path.Combine(NewFolder("plb"), "Wizard.plb09")
        Dim Save As Action(Of WizIO) = Sub(w)
                                           w.ChkBxWritePlb.Checked = True
                                           w.TxtBxPlbFileName.Text = Plb
                                       End Sub
        Wizard(Save)
        Dim Lines = File.ReadAllLines(Plb)
        ' The header, the columns (component, build, name, then the attributes but the height) and the row.
        Assert.Equal({"PCB Matrix V2009 Libfile", "Component", "Build Info", "Land Pattern", "Description"},
                     {Lines(0)}.Concat(Lines(1).Split(ControlChars.Tab).Take(4)))
        Dim Row = Lines(2).Split(ControlChars.Tab)
        Assert.Equal(3, Lines.Length)
        ' The component in 10 nm: type, family, polarity, L, T1, T2, W, H max as entered (1.45 mm =
        ' 145000); the build holds the goals used and the pads computed (spacing, width, length, courtyard).
        Assert.Equal("CHP;CAPC;0;145000;175000;15000;45000;15000;45000;65000;95000;95000", Row(0))
        Assert.Contains("toe_gl=""0.35"" heel_gl=""0"" sd_gl=""0""", Row(1))
        Assert.Contains("c=""1.6"" x=""1"" y=""0.9"" v1=""3"" v2=""1.5""><p_stks><dflt name=""r100_90""", Row(1))
        Assert.Equal({"CAPC1608X95N", "Capacitor Non-Polarized,Chip;1.60mm L X 0.80mm W X 0.95mm H"}, {Row(2), Row(3)})
        ' The same name again: Copy keeps the old row, Overwrite replaces every row of that name.
        Wizard(Save, "ButtonCopy")
        Assert.Equal({Lines(2), Lines(2)}, File.ReadAllLines(Plb).Skip(2))
        Wizard(Save, "ButtonOverWrite")
        Assert.Equal(Lines, File.ReadAllLines(Plb))
    End Sub

    <Fact>
    Public Sub EMail_OpensADraftWithTheOnePartLibraryAttached()
        Dim Drafts = Microsoft.Office.Interop.Outlook.Application.DisplayedItems
        Dim Before = Drafts.Count
        Wizard(Sub(w) w.ChkBxEmailPlb.Checked = True)
        Assert.Equal(Before + 1, Drafts.Count)
        Dim Draft = Drafts.Last()
        Assert.Equal({"", "CAPC1608X95N plb09 file"}, {Draft.To, Draft.Subject})
        ' A .plb09 of this part alone, written beside the program and deleted once attached.
        Dim Attached = Draft.Attachments.Paths.Single()
        Assert.Equal(Path.Combine(PgmDir, "CAPC1608X95N.plb09"), Attached)
        Assert.False(File.Exists(Attached))
        Dim Lines = Draft.Attachments.Contents.Single().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("PCB Matrix V2009 Libfile", Lines(0))
        Assert.Equal({"Component", "Build Info", "Land Pattern", "Geometry Height"}, Lines(1).Split(ControlChars.Tab).Take(4))
        Assert.Equal({"CAPC1608X95N", "0.95mm"}, Lines(2).Split(ControlChars.Tab).Skip(2).Take(2))
    End Sub

    <Fact>
    Public Sub WritePlb_IntoAFolderThatIsNotThere_ReportsTheWriteError()
        Dim Plb = Path.Combine(Root, "no such folder", "Wizard.plb09")
        Dim Seen = Wizard(Sub(w)
                              w.ChkBxWritePlb.Checked = True
                              w.TxtBxPlbFileName.Text = Plb
                          End Sub)
        Assert.EndsWith("|Error writing file", Seen.Single())
        Assert.False(File.Exists(Plb))
    End Sub

    <Fact>
    Public Sub MultiPart_RecalculatesTheRows_WritesCadFilesLibraryAndReport()
        Dim Folder = NewFolder("multi")
        ' Two rows with no build: the 0603 capacitor above and a 0805 resistor (10 nm units, as the
        ' library keeps them), under names that the wizard is to replace.
        Dim Plb = Path.Combine(Folder, "two.plb09"), NewPlb = Path.Combine(Folder, "new.plb09")
        File.WriteAllLines(Plb, {"PCB Matrix V2009 Libfile", String.Join(vbTab, "Component", "Build Info", "Land Pattern", "Description"),
                                 String.Join(vbTab, "CHP;CAPC;0;145000;175000;15000;45000;15000;45000;65000;95000;95000", "", "OLDCAP", "cap"),
                                 String.Join(vbTab, "CHP;RESC;0;190000;210000;25000;45000;25000;45000;115000;135000;60000", "", "OLDRES", "res")})
        UsrPref.Glbl.plbFiles = {Plb}
        Dim Before = Main.MdiChildren
        Main.GetType().GetMethod("EditorToolStripMenuItem_Click", Any).Invoke(Main, {Main, EventArgs.Empty})
        Dim Editor = CType(Main.MdiChildren.Except(Before).Single(), LibMgr)
        Editor.CboBxLibFiles.SelectedItem = Plb
        For Each Row As DataGridViewRow In Editor.DataGridView1.Rows : Row.Selected = True : Next
        ' Tools > Wizard: new builds from the preferences and new names; PADS ASCII and a new .plb09.
        ' Its background work reports to the window's thread, as under Application.Run.
        Dim Context = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim Seen = Run(Sub() Editor.GetType().GetMethod("ToolStripMIWzrd_Click", Any).Invoke(Editor, {Editor, EventArgs.Empty}),
                       Function(f)
                           If TypeOf f Is BatchQry Then
                               Dim q = CType(f, BatchQry)
                               q.RadioButtonDflt.Checked = True : q.RadioButtonNewName.Checked = True
                               q.ButtonContinue.PerformClick()
                           ElseIf TypeOf f Is WizIO Then
                               Dim w = CType(f, WizIO)
                               Offer(w, "Pads_Ascii", Folder)
                               w.ChkBxWritePlb.Checked = True : w.TxtBxPlbFileName.Text = NewPlb
                               w.ButtonCreateClose.PerformClick()
                           ElseIf TypeOf f Is MultiPrtWarn Then
                               CType(f, MultiPrtWarn).ButtonContinue.PerformClick()
                           Else
                               Return False
                           End If
                           Return True
                       End Function)
        Threading.SynchronizationContext.SetSynchronizationContext(Context)
        Dialogs.Run(AddressOf Editor.Close)
        ' The 0805 resistor recalculated as the capacitor above: S 1.3 +- sqrt(0.2^2 + 2 x 0.2^2) / 2, so
        ' 1.13-1.47; G = 1.47 - sqrt(0.34^2 + 0.02) = 1.10176, Z = 1.90 + 0.70 + sqrt(0.06) = 2.84495;
        ' Y = RoundOff(0.87159, 0.05) = 0.85, C = RoundOff(1.97336, 0.1) = 2.0 (pins at +-1),
        ' X = RoundOff(1.15 + sqrt(0.06), 0.05) = 1.40; name RESC2013X60N (W 1.25 rounds to 13).
        Dim Rows = File.ReadAllLines(NewPlb).Skip(2).Select(Function(r) r.Split(ControlChars.Tab)).ToArray()
        Assert.Equal({"CAPC1608X95N", "RESC2013X60N"}, Rows.Select(Function(r) r(2)))
        Assert.Contains("c=""1.6"" x=""1"" y=""0.9""", Rows(0)(1))
        Assert.Contains("c=""2"" x=""1.4"" y=""0.85""", Rows(1)(1))
        ' One PADS ASCII library named after the wizard's library name holds both decals.
        Dim Asc = File.ReadAllText(Path.Combine(Folder, "NewParts.asc"))
        For Each Line In {"CAPC1608X95N M 0 0", "T-0.8 0 -0.8 0 1", "-2 0.9 RF 90 1 0", "RESC2013X60N M 0 0", "T1 0 1 0 2", "-2 0.85 RF 90 1.4 0"}
            Assert.Contains(Line, Asc)
        Next
        Assert.Equal({"XCAMTranslator|2 part(s) in library XCAMSource saved to directory:" & vbCrLf & Folder}, Seen)
        Dim Report = Path.Combine(PgmDir, "Multi-Part Wizard Report.txt")
        Assert.EndsWith("2 Land patterns were added to plb file:" & vbCrLf & NewPlb & "." & vbCrLf & vbCrLf &
                        "2 Land patterns were added to library:" & vbCrLf & Path.Combine(Folder, "NewParts") & "." & vbCrLf & vbCrLf, File.ReadAllText(Report))
    End Sub

    ' ---- the program's forms ----

    ''' <summary>The SMD calculator with the chip computed, opened from the main window's menu.</summary>
    Private Function Calculator() As Calc
        Dim Calc = Main.MdiChildren.OfType(Of Calc)().FirstOrDefault(Function(f) f.Text = "Chip - CAPC1608X95N")
        If Calc IsNot Nothing Then Return Calc
        Dialogs.Run(Sub() Main.ToolStripDropDownButtonCalc.DropDownItems(0).PerformClick())
        Dim Sel = Main.MdiChildren.OfType(Of SelType)().First(Function(f) f.Visible)
        Dialogs.Run(Sub()
                        For Each it As ListViewItem In Sel.ListView1.Items : it.Selected = (it.SubItems(1).Text = "CHP") : Next
                        Sel.BtnOK.PerformClick()
                    End Sub)
        Calc = Main.MdiChildren.OfType(Of Calc)().First(Function(f) f.Visible)
        For Each Entry In {"L1min=1.45", "L1max=1.75", "W1min=0.65", "W1max=0.95", "T1min=0.15", "T1max=0.45", "T2min=0.15", "T2max=0.45", "Hmin=0.8", "Hmax=0.95"}
            Ctl(Calc, "TxtBx" & Entry.Split("="c)(0)).Text = Entry.Split("="c)(1)
        Next
        Dialogs.Run(Sub() Calc.BtnCompOK.PerformClick())
        Assert.Equal("Chip - CAPC1608X95N", Calc.Text)
        Return Calc
    End Function

    ''' <summary>
    ''' The calculator's Wizard button (its handler: the button is off without a licence) opens the
    ''' wizard; Fill makes the user's entries (the library options start off), then Create and Close
    ''' is clicked. A dialog that the wizard opens and that has a button named Button gets it clicked.
    ''' Returns the messages seen meanwhile.
    ''' </summary>
    Private Function Wizard(Fill As Action(Of WizIO), Optional Button As String = Nothing) As List(Of String)
        Dim Calc = Calculator()
        Return Run(Sub() Calc.GetType().GetMethod("ToolStripButtonWzrd_Click", Any).Invoke(Calc, {Calc, EventArgs.Empty}),
                   Function(f)
                       Dim w = TryCast(f, WizIO)
                       If w Is Nothing Then
                           If Button Is Nothing OrElse f.Controls.Find(Button, True).Length = 0 Then Return False
                           CType(f.Controls.Find(Button, True)(0), Button).PerformClick()
                           Return True
                       End If
                       w.ChkBxWritePlb.Checked = False : w.ChkBxEmailPlb.Checked = False
                       Fill(w)
                       w.ButtonCreateClose.PerformClick()
                       If w.Visible Then w.Close()
                       Return True
                   End Function)
    End Function

    ''' <summary>
    ''' What WizIO_Load does for a CAD tool once the licence check has passed: the tool joins the
    ''' list with its versions (the newest chosen) and the preferences' settings, its folder set to
    ''' Folder, and is chosen as the user chooses it.
    ''' </summary>
    Private Shared Sub Offer(w As WizIO, Tool As String, Folder As String)
        Dim D = DfltPref.Wzrd.CadTool, U = UsrPref.Wzrd.CadTool
        Dim T = D.GetType().GetField(Tool).GetValue(D), V = U.GetType().GetField(Tool).GetValue(U)
        Select Case Tool
            Case "Allegro"
                Versions(w.CboBxAllVer, D.Allegro.Versions)
                w.ChkBxAllRunBat.Checked = U.Allegro.AutoRn : w.ChkBxAllFileCase.Checked = U.Allegro.FileCase
                w.TxtBxAllScrFileDir.Text = Folder : CallPrivate(w, "SetUsrAllDflts")
            Case "Orcad_PCB"
                Versions(w.CboBxOrcadPcbVer, D.Orcad_PCB.Versions)
                w.ChkBxOrcadPcbAutoRn.Checked = U.Orcad_PCB.AutoRn : w.ChkBxOcadPcbNoGraph.Checked = U.Orcad_PCB.NoGraph
                w.TxtBxOrcadScrDir.Text = Folder : CallPrivate(w, "SetUsrOrcadPcbDflts")
            Case "BoardStation"
                w.TxtBxBdStaDir.Text = Folder : CallPrivate(w, "SetUsrBstaDflts")
            Case "Expedition"
                w.TxtBxExpDir.Text = Folder
            Case "Pads", "Pads_Ascii"
                Dim P = If(Tool = "Pads", "Pads", "Pasc")
                Versions(CType(Ctl(w, "CboBx" & P & "Ver"), ComboBox), T.Versions)
                Ctl(w, "TxtBx" & P & "Dir").Text = Folder
                CType(Ctl(w, "ChkBx" & P & "ExtLyr"), CheckBox).Checked = V.ExtLyr
                ' The layer spinners and the numbers they take, paired as the load pairs them.
                For Each L In {("SMT", 0), ("SMB", 1), ("PMT", 2), ("PMB", 3), ("SST", 4), ("SSB", 5), ("ADT", 6), ("ADB", 7), ("CY", 8), ("3D", 9), ("RDT", 10), ("PTT", 11)}
                    Dim Spinner = CType(Ctl(w, "NumUD" & P & L.Item1), NumericUpDown)
                    Utilities.InitNumUDLayer(Spinner, V.LyrNos(L.Item2), T.LyrNos(L.Item2), V.ExtLyr)
                Next
                CType(Ctl(w, If(Tool = "Pads", "RadBtnPadsAlphaPart", "RadBtnPASCAlphaPart")), RadioButton).Checked = (V.AlphaLoc = 0)
        End Select
        w.CboBxCADType.Items.Add(T.Name)
        w.CboBxCADType.SelectedItem = T.Name
        CallPrivate(w, "CadToolChanged")
    End Sub

    Private Shared Sub Versions(Box As ComboBox, List As Array)
        Box.Items.Clear()
        For Each V In List : Box.Items.Add(V.Name) : Next
        Box.SelectedIndex = Box.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Runs a step and handles each modal form that opens meanwhile: Handle gets it first (posted to
    ''' its message loop) and returns True if it took it; the progress windows close themselves; any
    ''' other is recorded as "caption|message" and answered OK.
    ''' </summary>
    Private Shared Function Run(StepToRun As Action, Optional Handle As Func(Of Form, Boolean) = Nothing) As List(Of String)
        Dim Seen As New List(Of String), Done As New HashSet(Of Form)
        Dim Watch As New Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not Done.Contains(x)).ToList()
                                       If TypeOf f Is Progress OrElse TypeOf f Is XCAMTranslator.Progress_Dialog Then Continue For
                                       Done.Add(f)
                                       Dim Text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If Text Is Nothing AndAlso Handle IsNot Nothing Then
                                           f.BeginInvoke(Sub() If Not Handle(f) Then f.DialogResult = DialogResult.OK)
                                       Else
                                           Seen.Add(f.Text & "|" & If(Text IsNot Nothing, CStr(Text.GetValue(f)), ""))
                                           f.DialogResult = DialogResult.OK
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

    Private Shared Function Ctl(o As Object, Name As String) As Control
        Return CType(o.GetType().GetProperty(Name, Any).GetValue(o), Control)
    End Function

    Private Shared Sub CallPrivate(o As Object, Name As String)
        o.GetType().GetMethod(Name, Any).Invoke(o, Nothing)
    End Sub

    Private Shared Function NewFolder(Name As String) As String
        Dim F = Path.Combine(Root, Name)
        If Directory.Exists(F) Then Directory.Delete(F, True)
        Directory.CreateDirectory(F)
        Return F
    End Function
End Class
