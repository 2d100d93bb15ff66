' Runs the application's main MDI window. On load it builds the title, sends Trace output to a new
' log file, puts the menus in free mode, loads the DAT settings, checks licenses and then asks a
' web endpoint whether a newer version exists. Menu and context-menu handlers open or reactivate
' single instances of child calculator and library-manager windows, which are kept in WithEvents
' fields so their events come back here. A library window's View event copies the chosen part from
' ViewData into the shared ThisDoc and opens a new Calc window. The type selector's OK event opens
' Calc for CalcType.
Imports System
Imports Microsoft.Win32
Imports System.String
Imports System.ComponentModel

Public Partial Class Form1
    Inherits Form

#Region "Declarations and Properties"
    ''' <summary>
    ''' Written into the log header by MainForm1_Load.
    ''' </summary>
    Public Shared ExactAccessDate As String = "Jun 01 2012"
    Public Shared DatCompatibility As Double = 2009
    ''' <summary>
    ''' When True, closing the form checks all licenses back in, and a changed product-info dialog
    ''' reconciles and reapplies the licenses.
    ''' </summary>
    Private FlexLic As Boolean = True

    'Constants for unit conversion
    Public Shared ConvFactor_u2mm As Single = 0.001
    ''' <summary>
    ''' Inverse of ConvFactor_u2mm: 1 mm times 1000 gives 1000 units, and 1000 units times 0.001
    ''' gives back 1 mm.
    ''' </summary>
    Public Shared ConvFactor_mm2u As Integer = 1000
    ''' <summary>
    ''' Evaluates to about 39.3701, the number of mils in one millimetre, since an inch is both 25.4
    ''' mm and 1000 mils.
    ''' </summary>
    Public Shared ConvFactor_u2Mils As Double = 1000.0 / 25.4
    ''' <summary>
    ''' Reciprocal of ConvFactor_u2Mils, about 0.0254. Shared field initializers run in declaration
    ''' order, so ConvFactor_u2Mils is already set when this line reads it.
    ''' </summary>
    Public Shared ConvFactor_Mils2u As Double = 1 / ConvFactor_u2Mils
    Public Shared InputFromSearch As Boolean = False
    Public Shared HelpFound As Boolean = False

    'Child forms and calculator tracking
    Private WithEvents childformSelType As SelType
    Private WithEvents childformSearch As LibMgr
    Private WithEvents childformEdit1 As LibMgr
    Private WithEvents childformEdit2 As LibMgr
    Private WithEvents PrfDLG As Pref
    Private WithEvents childformCalc As Calc
    Private WithEvents childformHoleCalc As HoleCalc
    Private WithEvents childformHolePadstackCalc As HolePadstackCalc
    Private WithEvents childformViaCalc As ViaCalc
    Private WithEvents ConvDLG As ConvUnits
    ''' <summary>
    ''' The Calc window most recently created by SelectCalculator or LibMgrOpenCalc. OpenCalc and
    ''' ActivateCalculator bring it forward.
    ''' </summary>
    Private frmOpenCalculator As Form
    ''' <summary>
    ''' The window that last asked for a calculator: the type selector or one of the library
    ''' managers. OpenCalc and EditorToolStripMenuItem_Click compare against it to decide whether to
    ''' focus the existing calculator.
    ''' </summary>
    Public frmCallingCalculator As Form

    'Globals.gbl listed strings
    Private strBeta As String = ""
    ''' <summary>
    ''' Value name appended to RegKey when CheckForUpdate records the date of a completed check.
    ''' </summary>
    Private strRegChk4Updt As String = "Chk4Updt"
    ''' <summary>
    ''' Prefix for the WScript.Shell RegWrite call. The combined path RegKey &amp; strRegChk4Updt
    ''' has no trailing backslash, so its last part is written as a value name under this key.
    ''' </summary>
    Private RegKey As String = "HKLM\SOFTWARE\Mentor Graphics\LP Suite\"
    ''' <summary>
    ''' Endpoint that CheckForUpdate reads the available version string from. Only the first ten
    ''' bytes of the response are used.
    ''' </summary>
    Private ChkVerWebAddr As String = " http://www.pcb-tools.example/productapi/lpwizard/version"
    ''' <summary>
    ''' Copied into dataLink by the Tutorials menu item before WebLink opens it.
    ''' </summary>
    Private PCBLWebcast As String = "http://www.pcb-tools.example/products/pcb-system-design/library-tools/lp-wizard/multimedia"
    Private IPCWebHomeAddr As String = "http://www.ipc.org"

    'Cursor selection and remapping
    Public customCursors As Cursor()

    ' Program version
    Public Shared VersionNum As String

    'Scripting shell object used for registry access
    Private WshShell As Object

    'Version date
    Public Shared ProgramVersionDate As DateTime

    'Command Line Items
    Public Shared WizPluginPath As String
    Public Shared WizPFileName As String
    Public Shared WizDfileName As String
    Public Shared WizCADDir As String
    Public Shared strParseError As String
    Public Shared PCBLComponent As String
    Public Shared PCBLProcess As String
    Public Shared PCBLLand As String
    ''' <summary>
    ''' The target that the shared WebLink passes to Process.Start. WebLink takes no argument, so
    ''' callers such as VisitUs, VisitSupport and the Tutorials menu assign this first.
    ''' </summary>
    Public Shared dataLink As String
    ''' <summary>
    ''' The target that OpenArchive passes to Process.Start. It must be assigned before any OpenArch
    ''' event reaches this form.
    ''' </summary>
    Public Shared archLink As String

    'Plugin support
    Public Shared BuildBatch As Boolean
    Public Shared SaveBatch As Boolean
    Public Shared HasFiducials As String 'YES,NO,BLANK
    Public Shared UseMySettings As String
    Public Shared UseEnvironment As String
    Public Shared LandName As String
    Public Shared GlobalHeight As String
    Public Shared GlobalEnviron As String
    Public Shared IgnorGen2 As Boolean
    Public Shared strEnvironment As String
    Public Shared strFamily As String

    Private MsgNoData As String = "No data available for this part"
    Public Shared CalculationFailed As Boolean

    'Background worker
    Public BackgroundWorker As BackgroundWorker

    'User settings from INI file
    Public Shared usrLibFiles As String
    Public Shared SessionLibFiles As String
    Public Shared usrXrefFiles As String
    Public Shared usrWizSetting As String
    Public Shared usrWizLibDir As String
    Public Shared usrWizLibName As String
    Public Shared usrWizCADName As String
    Public Shared usrWizCADDir As String
    Public Shared usrNameSuffix As String
    Public Shared usrWizCADType As String
    Public Shared usrWizPADSL As String

    Public Shared MultiPartOp As Integer
    Public Shared MultiPartName As Integer

    ' Child forms instances
#Region "Form_Main_-_Open_dialogs"
    ''' <summary>
    ''' These dialogs are created once along with the main form and reused by every ShowDialog call,
    ''' so their field values carry over from one opening to the next.
    ''' </summary>
    Private WithEvents WizDLG As New WizIO
    Private WithEvents BQYDLG As New BatchQry
    Private WithEvents PREFDLG As New Pref
    Private WithEvents SELDLG As New SelType
    Private ABTDLG As New About
    Private WithEvents ABTFlexDLG As New InstalledOptions
    Private WithEvents WUPDDLG As New WebUpdate
    Private WithEvents EDTPDLG As New LibMgr
    Private WithEvents HOLEDLG As New HoleCalc
    Private WithEvents VIADLG As New ViaCalc
    Private WithEvents LDSDLG As New LeadStyle
    Private WithEvents CALCDLG As New Calc
#End Region

#End Region

    ''' <summary>
    ''' Fixes the UI thread's culture before the calculator is initialized, so numbers are parsed
    ''' and formatted the same way whatever the machine's regional settings are.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        ' The CultureInfo(String) constructor keeps user overrides when en-US is the user's own
        ' culture, so the decimal separator is set explicitly to make sure it is '.'.
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        Init.InitializeCalc()
    End Sub

#Region "Events_for_Form_1"

    ''' <summary>
    ''' Startup runs in this order: version and title, then logging, so the log header can show the
    ''' version, then free-mode menus, DAT settings, license checks, and the update check last.
    ''' </summary>
    Private Sub MainForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sets program version
        VersionNum = LP_Misc.Utility.BuildLPVersion(My.Application.Info.Version)


        'Set the title for the form
        FormHdrText = My.Application.Info.CompanyName & " "
        ' With company "A" and product "B", the title becomes "A IPC-7351 B ".
        FormHdrText += "IPC-7351 "
        FormHdrText += My.Application.Info.ProductName & " "
        ' Used as the caption of the license-not-found message in Form1_Shown.
        ProductID = My.Application.Info.CompanyName + " " + My.Application.Info.ProductName

        Set_Application_Icon()

        ' Sets the starting window size to 1024 by 768 pixels.
        Me.Size = New Point(1024, 768)


        'Create a log file
        Dim logFileName As String
        Try
            ' "LogFiles" is a relative path, so the folder is resolved against the current working
            ' directory, not the executable's folder.
            If System.IO.Directory.Exists("LogFiles") = False Then
                System.IO.Directory.CreateDirectory("LogFiles")
            End If

            ' A timestamp to the millisecond plus a new GUID keeps each run's file name distinct,
            ' even when two instances start in the same millisecond. The timestamp prefix makes
            ' the files sort by start time.
            logFileName = Date.Now.ToString("yyyyMMddHHmmssfff") + "_" + Guid.NewGuid().ToString

            ' FileMode.Create replaces any file that already has this name.
            Dim logfile As New System.IO.FileStream("LogFiles/" & logFileName, IO.FileMode.Create, IO.FileAccess.Write)
            Dim logTxtWriter As New TextWriterTraceListener(logfile)
            Trace.Listeners.Add(logTxtWriter)
            ' The file listener has already been added at the end of the collection, so removing
            ' index 0 drops the first listener, by default the DefaultTraceListener. Trace output
            ' then goes to the file.
            Trace.Listeners.RemoveAt(0)
            ' Flushing after every write keeps the log complete up to the last line, even if the
            ' process ends abruptly.
            Trace.AutoFlush = True

        Catch ex As IO.IOException
            ' IOException and UnauthorizedAccessException are caught. When the folder or file cannot
            ' be created, the listeners are left unchanged, and the lines below go to the existing
            ' listeners instead.
            MsgBox("Unable to create log file")
        Catch ex As UnauthorizedAccessException
            MsgBox("Unable to create log file")
        End Try
        Trace.WriteLine("#############################################################")
        Trace.WriteLine("Log created " & Now.ToLongDateString & ", " & Now.ToLongTimeString)
        Trace.WriteLine("Product: " & Application.ProductName)

        Trace.WriteLine("Program Version: " & VersionNum)
        Trace.WriteLine("Build number: " & ReleaseBuildData.Version)
        Trace.WriteLine("Exact Access Date : " & ExactAccessDate)
        Trace.WriteLine("---")

        ' Logging the full command line records any plugin arguments the run was started with.
        Trace.WriteLine("Command line: " & Environment.CommandLine.ToString())

        ' Runs application in FREE mode
        RunAsFree()
        ' The form is shown before the DAT file and licenses are loaded. It is hidden again below
        ' while the license checks run.
        Me.Show()

        ' Gets user DAT file or default DAT file 
        GetDfltDat()

        ' RunAsFree has already called ShowSplash. It runs again after GetDfltDat, which reapplies
        ' the header text and the license-driven menu visibility.
        ShowSplash()
        'This line prevents a flash of the unwanted license dialog when the main form appears
        Me.Visible = False
        InitFlexLicense()
        ' Runs synchronously on the UI thread. The form stays hidden until it returns and the
        ' license result has been applied to the menus.
        bw_DoWork()
        ToolstripMIProdInfo.Visible = True
        Me.Visible = True

        ' Checks for newer version of program
        CheckForUpdate()


    End Sub

    Private Sub Set_Application_Icon()
        Me.Icon = My.Resources.LP_Wizard
    End Sub

    Private Sub Form1_MaximizedBoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximizedBoundsChanged
    End Sub

    ''' <summary>
    ''' If the licenses were checked out, they are checked back in here. Any exception is reported
    ''' rather than allowed to escape the handler.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        Try

            'Reports any errors in data writing and shutdown since this is the last thing called by the program
            If FlexLic Then
                CheckInAllLicenses()
            End If

        Catch ex As System.Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

    End Sub

    Private Sub ToolStripButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonExit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Only one search window is kept. MdiChildren is scanned rather than the field tested, because
    ''' a closed child leaves that list while the field still holds the old form.
    ''' </summary>
    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMISearch.Click
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        For Each form In Me.MdiChildren
            If form Is childformSearch Then
                FoundForm = True
                Exit For
            End If
        Next

        ' First case - form is not open, then open and set activate to indicate it desires to become the active window.
        If Not FoundForm Then
            childformSearch = New LibMgr
            ' Mode False opens LibMgr as a search window. The editor handler uses True.
            childformSearch.Mode = False
            childformSearch.MdiParent = Me
            childformSearch.Show()
            ' Second case - form is open but may not be active (hidden behind another form), then activate it to set focus.
        Else
            childformSearch.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Up to two editor windows can be open. If an open editor is the one that requested the
    ''' calculator and the calculator exists, the calculator is activated and that editor brought to
    ''' front, and nothing new opens. Otherwise the first free editor slot is filled. When both are
    ''' open, editor 1 is activated.
    ''' </summary>
    Private Sub EditorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMIEditor.Click
        Dim form As Object
        Dim FoundForm1 As Boolean
        Dim FoundForm2 As Boolean

        For Each form In Me.MdiChildren
            If form Is childformEdit1 Then
                FoundForm1 = True
                If frmCallingCalculator Is childformEdit1 Then
                    If Not childformCalc Is Nothing Then
                        childformCalc.Activate()
                        childformEdit1.BringToFront()
                        Exit Sub
                    End If
                End If

            ElseIf form Is childformEdit2 Then
                FoundForm2 = True
                If frmCallingCalculator Is childformEdit2 Then
                    If Not childformCalc Is Nothing Then
                        childformCalc.Activate()
                        childformEdit2.BringToFront()
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' First case none of the forms are open then open childformEdit1 and set activate 
        ' to indicate it desires to become the active window.
        If Not FoundForm1 Then
            childformEdit1 = New LibMgr
            childformEdit1.Mode = True
            childformEdit1.MdiParent = Me
            childformEdit1.Show()
            childformEdit1.BringToFront()

            ' Second case childformEdit1 is open and childformEdit2 is not then open childformEdit2 and 
            ' set activate to indicate it desires to become the active window.
        ElseIf Not FoundForm2 Then
            childformEdit2 = New LibMgr
            childformEdit2.Mode = True
            childformEdit2.MdiParent = Me
            childformEdit2.Show()
            childformEdit2.BringToFront()
            ' Third case both edit forms are open
        Else
            childformEdit1.Activate()
            childformEdit1.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' The unit converter is an owned top-level window, not an MDI child, so OwnedForms is
    ''' searched. If it is found, it is restored from minimized instead of being activated.
    ''' </summary>
    Private Sub ConvertUnitsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolstripMIConvUnits.Click
        Dim form As Object
        Dim FoundForm As Boolean

        FoundForm = False
        For Each form In Me.OwnedForms
            If form Is ConvDLG Then
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            ConvDLG = New ConvUnits
            ConvDLG.Owner = Me
            ConvDLG.Show()
        Else
            ConvDLG.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' The four calculator menu items differ only in the technology value they pass to OpenCalc.
    ''' </summary>
    Private Sub SMDCalculatorToolStripMICalcSMD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolstripMISMDCalc.Click
        OpenCalc(Technology.SMD_PART)
    End Sub

    Private Sub PTHCalculatorToolStripMICalcPTH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolstripMIPTHCalc.Click
        OpenCalc(Technology.PTH_PART)
    End Sub

    Private Sub SMDCalculatorToolstripMICalcConn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolstripMISMDConnCalc.Click
        OpenCalc(Technology.SMD_CONN)
    End Sub

    Private Sub PTHCalculatorToolStripMICalcConn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolstripMIPTHConnCalc.Click
        OpenCalc(Technology.PTH_CONN)
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as the search window: reuse the hole calculator if it is still
    ''' an MDI child, otherwise create a new one.
    ''' </summary>
    Private Sub HoleSizeCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoleSizeCalculatorToolStripMenuItem.Click
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        For Each form In Me.MdiChildren
            If form Is childformHoleCalc Then
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            childformHoleCalc = New HoleCalc
            childformHoleCalc.MdiParent = Me
            childformHoleCalc.Show()
        Else
            childformHoleCalc.Activate()
        End If
        'creates invalidate message to force refresh of onscreen display for user
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Same single-instance pattern for the hole/padstack calculator window.
    ''' </summary>
    Private Sub HolePadStackCalculatorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HolePadStackCalculatorToolStripMenuItem.Click
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        For Each form In Me.MdiChildren
            If form Is childformHolePadstackCalc Then
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            childformHolePadstackCalc = New HolePadstackCalc
            childformHolePadstackCalc.MdiParent = Me
            childformHolePadstackCalc.Show()
        Else
            childformHolePadstackCalc.Activate()
        End If
        'creates invalidate message to force refresh of onscreen display for user
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sends every calculator request through the type selector window. If the selector opened the
    ''' current calculator, that calculator is activated first so the selector can be brought in
    ''' front of it. Then an open selector is reloaded for the new technology, or a new one is
    ''' created. The shared SelType.iTech is assigned before LoadTech or Show in both paths.
    ''' </summary>
    Private Sub OpenCalc(ByVal iTech As Integer)
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        If (frmCallingCalculator Is childformSelType) Then
            For Each form In Me.MdiChildren
                If form Is frmOpenCalculator Then
                    SelType.iTech = iTech
                    frmOpenCalculator.Activate()
                End If
            Next
        End If
        For Each form In Me.MdiChildren
            If form Is childformSelType Then
                SelType.iTech = iTech

                ' Reloads the already open selector so it lists the types for the newly chosen
                ' technology.
                childformSelType.LoadTech()
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            childformSelType = New SelType
            childformSelType.MdiParent = Me
            SelType.iTech = iTech
            childformSelType.Show()
        End If
        ' The selector ends up on top, in front of any calculator activated above.
        childformSelType.BringToFront()
        'creates invalidate message to force refresh of onscreen display for user
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Single-instance pattern for the via calculator, matched against MdiChildren.
    ''' </summary>
    Private Sub ViaCalculatorToolStripMICalcVia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolstripMIViaCalc.Click
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        For Each form In Me.MdiChildren
            If form Is childformViaCalc Then
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            childformViaCalc = New ViaCalc
            childformViaCalc.MdiParent = Me
            childformViaCalc.Show()
        Else
            childformViaCalc.Activate()
        End If
        'creates invalidate message to force refresh of onscreen display for user
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Preferences is an owned window. An existing one is restored from minimized instead of a
    ''' second one being created.
    ''' </summary>
    Private Sub ToolStripButtonPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPref.Click

        Dim form As Object
        Dim FoundForm As Boolean

        FoundForm = False
        For Each form In Me.OwnedForms
            If form Is PrfDLG Then
                FoundForm = True
                Exit For
            End If
        Next
        If Not FoundForm Then
            PrfDLG = New Pref
            PrfDLG.Owner = Me
            PrfDLG.Show()
        Else
            PrfDLG.WindowState = FormWindowState.Normal
        End If
        'creates invalidate message to force refresh of onscreen display for user
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Only DllNotFoundException is caught. Any other exception from the help call is not handled
    ''' here.
    ''' </summary>
    Private Sub ProgramHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolstripMIPgmHelp.Click
        Try
            OLHHelp.OlhHelpCall("lpwizard_useref", "1", 0)
        Catch ex As DllNotFoundException
            MsgBox("InfoHub dll files were not found.")
            Trace.WriteLine("InfoHub dll files were not found.")
        End Try
    End Sub

    ''' <summary>
    ''' If the dialog reports changed input, the DAT file is saved first. The license structures are
    ''' then reconciled in the same order bw_DoWork uses, before menu visibility is reapplied.
    ''' </summary>
    Private Sub ToolstripMIProdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolstripMIProdInfo.Click

        ABTFlexDLG.ShowDialog()

        If ABTFlexDLG.InputChanged Then
            WriteDat()
            If FlexLic Then
                ReconcileWithOldLic()

                ReconcileWithOldEn()


                ApplyLic()
            End If
        End If

    End Sub

    Private Sub AboutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ABTDLG.ShowDialog()
    End Sub

    ''' <summary>
    ''' Starting a PDF path opens it in the program associated with PDF files. Any failure,
    ''' including a missing file or no associated viewer, shows the not-found message and logs the
    ''' exception.
    ''' </summary>
    Private Sub ReleaseNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReleaseNotesToolStripMenuItem.Click
        Dim pi As New Process
        Dim file As String
        file = System.IO.Path.Combine(PgmDir, "LP_Wizard_10_1_rn.pdf")
        pi.StartInfo.FileName = file
        Try
            pi.Start()
        Catch ex As Exception
            MsgBox(My.Resources.ReleaseNotesNotFound, MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub TutorialsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolstripMITutorials.Click
        'Start the support site where we have tutorials for LP Wizard.
        dataLink = PCBLWebcast
        ' Calls the shared WebLink through the class name. It opens whatever dataLink holds, which
        ' was just set.
        Form1.WebLink()
    End Sub

#End Region 'Events for Form 1

#Region "Context_Menu"

    ''' <summary>
    ''' Each context-menu item replays its toolbar or menu counterpart with PerformClick, so the
    ''' logic for each action lives in one handler only.
    ''' </summary>
    Private Sub CntxtMISearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMISearch.Click
        ToolStripMISearch.PerformClick()
    End Sub

    Private Sub CntxtMIEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIEdit.Click
        ToolStripMIEditor.PerformClick()
    End Sub

    Private Sub CntxtMISMDCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMISMDCalc.Click
        ToolstripMISMDCalc.PerformClick()
    End Sub

    Private Sub CntxtMIPTHCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIPTHCalc.Click
        ToolstripMIPTHCalc.PerformClick()
    End Sub

    ''' <summary>
    ''' This context item opens the PTH connector calculator.
    ''' </summary>
    Private Sub ConnectorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectorsToolStripMenuItem.Click
        ToolstripMIPTHConnCalc.PerformClick()
    End Sub

    Private Sub CntxtMIViaCalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIViaCalc.Click
        ToolstripMIViaCalc.PerformClick()
    End Sub

    Private Sub CntxtMIConvUnits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIConvUnits.Click
        ToolstripMIConvUnits.PerformClick()
    End Sub

    Private Sub CntxtMIPref_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIPref.Click
        ToolStripButtonPref.PerformClick()
    End Sub

    Private Sub CntxtMIPgmHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIPgmHelp.Click
        ToolstripMIPgmHelp.PerformClick()
    End Sub

    Private Sub CntxtMIProductInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIProductInfo.Click
        ToolstripMIProdInfo.PerformClick()
    End Sub

    Private Sub CntxtMIOnLineTutorial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CntxtMIOnLineTutorial.Click
        ToolstripMITutorials.PerformClick()
    End Sub

#End Region

#Region "Methods_for_Form_1"

    ''' <summary>
    ''' DisableLic runs before ShowSplash, so ApplyLic inside ShowSplash works on the state that
    ''' DisableLic leaves.
    ''' </summary>
    Public Sub RunAsFree()
        DisableLic()
        ShowSplash()
    End Sub

    ''' <summary>
    ''' Shows no splash window. It sets the caption, copies toolbar icons onto the matching
    ''' context-menu items so both menus look alike, and applies license visibility.
    ''' </summary>
    Private Sub ShowSplash()

        ' Explicitly set main form header 
        Text = FormHdrText
        ToolStripMIEditor.Visible = True
        ' Hidden first. ApplyLic at the end then sets it from the license state.
        CntxtMIEdit.Visible = False

        CntxtMILibrary.Image = ToolStripDropDownButtonLibMgr.Image
        CntxtMISearch.Image = ToolStripMISearch.Image
        CntxtMIEdit.Image = ToolStripMIEditor.Image
        CntxtMICalc.Image = ToolStripDropDownButtonCalc.Image
        CntxtMISMDCalc.Image = ToolstripMISMDCalc.Image
        CntxtMIPTHCalc.Image = ToolstripMIPTHCalc.Image
        CntxtMIViaCalc.Image = ToolstripMIViaCalc.Image
        CntxtMIPref.Image = ToolStripButtonPref.Image
        CntxtMIHelp.Image = ToolStripDropDownButtonHelp.Image
        CntxtMIPgmHelp.Image = ToolstripMIPgmHelp.Image
        CntxtMIProductInfo.Image = ToolstripMIProdInfo.Image
        CntxtMIOnLineTutorial.Image = ToolstripMITutorials.Image

        ApplyLic()

    End Sub

    ''' <summary>
    ''' The editor is offered only when Lic.Wzrd.En is true. The toolbar item and its context-menu
    ''' counterpart always match.
    ''' </summary>
    Private Sub ApplyLic()
        'Main Form
        ToolStripMIEditor.Visible = Lic.Wzrd.En
        CntxtMIEdit.Visible = Lic.Wzrd.En

    End Sub


    ''' <summary>
    ''' Handles the selector's OK. It clears the current component and records the selector as the
    ''' caller. A visible calculator of the same CalcType is reused as is. A calculator of a
    ''' different type is closed, and then a new Calc is created with its type and description set
    ''' before Show.
    ''' </summary>
    Private Sub SelectCalculator() Handles childformSelType.SelTypeOK

        Globals.PCBL.comp = ""
        frmCallingCalculator = childformSelType

        If Not childformCalc Is Nothing Then
            'determine whether a restart of the child_form_Calc is needed
            'if the form exists and is visible
            If childformCalc.Visible Then

                'if the form is the same as the one being called, then no real need to restart
                If LastCalcType = CalcType Then
                    childformCalc.Activate()
                    Exit Sub
                Else 'not the prior calc form so close the existing one
                    childformCalc.Close()
                End If
            End If
        End If

        childformCalc = New Calc
        childformCalc.MdiParent = Me
        frmOpenCalculator = childformCalc
        ' LastCalcType is updated before Show, so the next OK can tell whether the type changed.
        LastCalcType = CalcType
        NewType = True

        ThisDesc = LP_Wizard.Components.GetDescByCompType(CalcType)
        childformCalc.Show()

    End Sub

    Private Sub EditSelTypeClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles childformSelType.Closed

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' On Cancel, focus goes back to the calculator that was already open, if any.
    ''' </summary>
    Private Sub ActivateCalculator() Handles childformSelType.SelTypeCancel
        If frmOpenCalculator IsNot Nothing Then frmOpenCalculator.Activate()
    End Sub

    ''' <summary>
    ''' Both update links open whatever dataLink currently holds.
    ''' </summary>
    Private Sub UpdateViewer() Handles WUPDDLG.OpenViewerLink
        WebLink()
    End Sub

    Private Sub UpdateWizard() Handles WUPDDLG.OpenWizardLink
        WebLink()
    End Sub

    ''' <summary>
    ''' Records which editor asked for the calculator before it opens. The editor menu handler uses
    ''' this to focus the calculator instead of opening a new editor.
    ''' </summary>
    Private Sub Edit1View() Handles childformEdit1.View
        frmCallingCalculator = childformEdit1

        LibMgrOpenCalc()
    End Sub

    ''' <summary>
    ''' The batch query dialog opens only when MultiPtOpt.PartInSingleMode is False.
    ''' </summary>
    Private Sub Edit1BatQuerry() Handles childformEdit1.OpenBatQuerry
        If MultiPtOpt.PartInSingleMode = False Then
            BQYDLG.ShowDialog()
        End If
    End Sub

    Private Sub Edit1Wizard() Handles childformEdit1.OpenWizard
        WizDLG.ShowDialog()
    End Sub

    Private Sub Edit1OpenLink() Handles childformEdit1.OpenLink
        WebLink()
    End Sub

    Private Sub Edit1OpenArch() Handles childformEdit1.OpenArch
        OpenArchive()

    End Sub

    ''' <summary>
    ''' Closes the calculator only while it is still among the MDI children, so an old reference to
    ''' a closed form is left alone.
    ''' </summary>
    Private Sub Edit1CloseCalc() Handles childformEdit1.CloseCalc
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False

        Try
            For Each form In Me.MdiChildren
                If form Is childformCalc Then
                    FoundForm = True
                    Exit For
                End If
            Next
            'if the calculator is open just close it and don't ask the user about retaining values
            If FoundForm Then childformCalc.Close()
        Catch ex As System.Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

    End Sub

    Private Sub Edit2View() Handles childformEdit2.View
        frmCallingCalculator = childformEdit2

        LibMgrOpenCalc()
    End Sub

    Private Sub Edit2BatQuerry() Handles childformEdit2.OpenBatQuerry
        If MultiPtOpt.PartInSingleMode = False Then
            BQYDLG.ShowDialog()
        End If
    End Sub

    Private Sub Edit2Wizard() Handles childformEdit2.OpenWizard
        WizDLG.ShowDialog()
    End Sub

    Private Sub Edit2OpenLink() Handles childformEdit2.OpenLink
        WebLink()
    End Sub

    Private Sub Edit2OpenArch() Handles childformEdit2.OpenArch
        OpenArchive()

    End Sub

    ''' <summary>
    ''' Same guarded close as Edit1CloseCalc, for the second editor.
    ''' </summary>
    Private Sub Edit2CloseCalc() Handles childformEdit2.CloseCalc
        Dim form As Object
        Dim FoundForm As Boolean
        FoundForm = False
        Try

            For Each form In Me.MdiChildren
                If form Is childformCalc Then
                    FoundForm = True
                    Exit For
                End If

            Next
            'if the calculator is open just close it and don't ask the user about retaining values
            If FoundForm Then childformCalc.Close()
        Catch ex As System.Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Private Sub SearchView() Handles childformSearch.View
        frmCallingCalculator = childformSearch

        LibMgrOpenCalc()
    End Sub

    Private Sub SearchOpenLink() Handles childformSearch.OpenLink
        WebLink()

    End Sub

    Private Sub SearchOpenArch() Handles childformSearch.OpenArch
        OpenArchive()

    End Sub

    ''' <summary>
    ''' Closes without checking MdiChildren. If childformCalc is Nothing, the resulting exception is
    ''' caught and reported.
    ''' </summary>
    Private Sub SearchCloseCalc() Handles childformSearch.CloseCalc
        Try
            childformCalc.Close()
        Catch ex As System.Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Always replaces the calculator. The old one is closed, a new one is created, and the part
    ''' selected in a library window (ViewData) is copied into the shared PCBL and ThisDoc before
    ''' Show, so the new calculator opens on that part.
    ''' </summary>
    Private Sub LibMgrOpenCalc()

        If Not childformCalc Is Nothing Then
            childformCalc.Close()
        End If

        childformCalc = New Calc
        childformCalc.MdiParent = Me

        frmOpenCalculator = childformCalc
        ' Saves the previous type before CalcType takes the viewed part's type, so
        ' SelectCalculator can compare the two later.
        LastCalcType = CalcType
        CalcType = ViewData.calctype
        PCBL.comp = ViewData.plbComp
        PCBL.bld = ViewData.plbBld
        ThisDoc.plb.comp = ViewData.plbComp
        ThisDoc.plb.bld = ViewData.plbBld
        ThisDoc.plb.land = ViewData.plbLand
        ThisDoc.plb.link = ViewData.plbLink
        ThisDoc.plb.arch = ViewData.plbArch

        ThisDesc = LP_Wizard.Components.GetDescByCompType(CalcType)
        ThisType = CalcType

        ' Resets the array to one element. The loop then grows it with Preserve to match ViewData.
        ' For example, ViewData.Attribs with UBound 3 gives four entries copied field by field. An
        ' empty ViewData.Attribs (UBound -1) skips the loop and leaves one default entry.
        ReDim ThisDoc.Attribs(0)

        Dim i As Integer
        For i = 0 To UBound(ViewData.Attribs)
            ReDim Preserve ThisDoc.Attribs(i)
            ThisDoc.Attribs(i).Name = ViewData.Attribs(i).Name
            ThisDoc.Attribs(i).Value = ViewData.Attribs(i).Value
            ThisDoc.Attribs(i).include = ViewData.Attribs(i).include

        Next

        ' Marks the attributes as loaded from the library record, not entered in the editor.
        ThisDoc.AttribsFromPlb = True
        ThisDoc.AttribsFromEdit = False

        NewType = True

        childformCalc.Show()

    End Sub

    ''' <summary>
    ''' A visible calculator gets the new units and colours. Each library window that has been
    ''' created rebuilds its list, so the changed preferences show there too.
    ''' </summary>
    Private Sub PrefApply() Handles PrfDLG.ApplyPref
        If Not childformCalc Is Nothing Then
            If childformCalc.Visible = True Then
                childformCalc.SetUnits()
                childformCalc.UpdateColors()
            End If
        End If

        'updates the color value shown in the search form for the expanded tabular data area
        If Not childformSearch Is Nothing Then
            childformSearch.UpdateLibList()
        End If
        If Not childformEdit1 Is Nothing Then
            childformEdit1.UpdateLibList()
        End If
        If Not childformEdit2 Is Nothing Then
            childformEdit2.UpdateLibList()
        End If
    End Sub

    Private Sub PrefOpenNewDat() Handles PrfDLG.NewDat

        ' If ModUsrDatFileName returns False, the default DAT file is loaded instead.
        If Not ModUsrDatFileName() Then
            GetDfltDat()
        End If

    End Sub

    Private Sub SMDCalcOpenWizard() Handles childformCalc.OpenWizard
        WizDLG.ShowDialog()
    End Sub

    Private Sub SMDCalcOpenLink() Handles childformCalc.OpenLink
        WebLink()

    End Sub

    Private Sub SMDCalcOpenArch() Handles childformCalc.OpenArch
        OpenArchive()
    End Sub

    Private Sub EditviaCalcClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles childformViaCalc.Closed
    End Sub

    ''' <summary>
    ''' Any failure to start archLink shows it in a message and logs the exception.
    ''' </summary>
    Private Sub OpenArchive()
        'handles user menu request to open external archive file given its metalink present in the workspace
        Try
            Process.Start(archLink)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToOpenLocalArchive & vbCrLf + archLink, MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets dataLink before WebLink, because WebLink reads only that shared field.
    ''' </summary>
    Public Shared Sub VisitUs()
        dataLink = PCBLWebHomeAddr
        WebLink()

    End Sub

    Public Shared Sub VisitSupport()
        dataLink = PCBMSupportAddr
        WebLink()

    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an instance. Any failure of Process.Start shows the link
    ''' in a message and logs the exception.
    ''' </summary>
    Public Shared Sub WebLink()
        Try
            Process.Start(dataLink)
        Catch ex As Exception
            MsgBox(My.Resources.UnableToOpenLinkTo & vbCrLf + dataLink, MsgBoxStyle.Exclamation, FormHdrText)
            Trace.WriteLine(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Skips the check when strBeta starts with "*". Otherwise it reads up to ten bytes from the
    ''' version endpoint and zero-pads each dot-separated part to 4, 2 and 2 digits. It compares the
    ''' eight-digit result numerically with VersionNum padded the same way. A larger available
    ''' number opens the update dialog. Every failure, including the exception thrown on purpose
    ''' when auto-check is off, ends in the catch block.
    ''' </summary>
    Public Sub CheckForUpdate()
        Dim strVersionAvail As String
        Dim strVersionCur As String

        ' Checks can be manually initiated by user though
        ' If user indicates they want automatic update check "do not check" option, no further checks
        ' are done till option is selected again
        ' If no network or internet connection user is asked if they want auto updating
        '   and any associated dialogs shut down if so

        'If beta banner present don't check for updates
        If strBeta.StartsWith("*") Then
            Exit Sub
        End If

        Dim iCounter As Integer
        Dim iLoopCounter As Integer
        Dim iTargetSize As Integer
        Dim MWbuf() As Byte

        Dim Padding As Integer
        Dim loopcounter As Integer
        Dim strDats() As String

        Try
            WshShell = CreateObject("WScript.Shell")

            'exit if user has selected no version check for updates option
            If Not UsrPref.Netwk.AutoChk Then
                ' Thrown only to jump to the catch block. There AutoChk is False, so no message
                ' appears.
                Throw New ArgumentOutOfRangeException
            End If

            Dim objVerWebDT As System.Net.HttpWebRequest
            objVerWebDT = System.Net.HttpWebRequest.Create(ChkVerWebAddr)
            Dim objVerWebDTResponse As System.Net.HttpWebResponse
            objVerWebDTResponse = objVerWebDT.GetResponse
            Dim objVerWebDTStream As System.IO.Stream
            objVerWebDTStream = objVerWebDTResponse.GetResponseStream()

            ' ReDim MWbuf(9) makes a ten-byte buffer, indexes 0 to 9.
            ReDim MWbuf(9)

            With MWbuf
                iTargetSize = .Length
                iCounter = 0
                ' Stream.Read may return fewer bytes than asked for. Reading repeats at the
                ' advanced offset until ten bytes arrive or Read returns 0 at the end of the
                ' stream.
                While iTargetSize > 0
                    iLoopCounter = objVerWebDTStream.Read(MWbuf, iCounter, iTargetSize)
                    If iLoopCounter = 0 Then Exit While
                    iCounter += iLoopCounter
                    iTargetSize -= iLoopCounter
                End While
            End With
            objVerWebDTStream.Close()
            objVerWebDTResponse.Close()

            strVersionAvail = ""
            For iCounter = 0 To UBound(MWbuf)
                ' Zero bytes, including unfilled slots after a short response, are skipped. Every
                ' other byte becomes one character.
                If CInt(MWbuf(iCounter)) > 0 Then strVersionAvail &= Chr(MWbuf(iCounter))
            Next

            'now parse and convert the date string
            strDats = strVersionAvail.Split(".")

            strVersionAvail = ""
            'verify that the data in each part of the dat are > min length
            'Need to pad out the data so that one can use simple string comparisons
            'to see which version is later and allow for the eventuality that version numbers
            'might become larger than 2 digits
            If UBound(strDats) >= 0 Then
                ' For example, "10.1.2" splits into "10", "1", "2". These are padded to "0010",
                ' "01", "02" and joined as "00100102". A part already at or above the target
                ' length gives zero or negative padding, so the loop is skipped and the part is
                ' kept as is.
                Padding = 4 - strDats(0).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(0) = "0" & strDats(0)
                Next loopcounter
                strVersionAvail &= strDats(0)
            Else
                strVersionAvail &= "0000"
            End If

            If UBound(strDats) > 0 Then
                Padding = 2 - strDats(1).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(1) = "0" & strDats(1)
                Next loopcounter
                strVersionAvail &= strDats(1)
            Else
                strVersionAvail &= "00"
            End If

            If UBound(strDats) > 1 Then
                Padding = 2 - strDats(2).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(2) = "0" & strDats(2)
                Next loopcounter
                strVersionAvail &= strDats(2)
            Else
                strVersionAvail &= "00"
            End If

            ' The running version goes through the same padding, so both strings have the same
            ' layout and compare correctly as numbers.
            strDats = VersionNum.Split(".")

            strVersionCur = ""
            If UBound(strDats) >= 0 Then
                Padding = 4 - strDats(0).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(0) = "0" & strDats(0)
                Next loopcounter
                strVersionCur &= strDats(0)
            Else
                strVersionCur &= "0000"
            End If

            If UBound(strDats) > 0 Then
                Padding = 2 - strDats(1).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(1) = "0" & strDats(1)
                Next loopcounter
                strVersionCur &= strDats(1)
            Else
                strVersionCur &= "00"
            End If

            If UBound(strDats) > 1 Then
                Padding = 2 - strDats(2).Trim.Length
                For loopcounter = 1 To Padding
                    strDats(2) = "0" & strDats(2)
                Next loopcounter
                strVersionCur &= strDats(2)

            Else
                strVersionCur &= "00"
            End If

            ' For example, an available "10.2" becomes 00100200, which is greater than a current
            ' "10.1.2" at 00100102, so the dialog opens. A non-numeric character makes CInt throw,
            ' and that is handled like a network failure.
            If CInt(strVersionAvail) > CInt(strVersionCur) Then
                'Program update is available. Give user an option to checkout the update. 
                WUPDDLG.ShowDialog()
            End If


            ' Reached only when the whole check succeeded, whether or not a newer version was
            ' found.
            WshShell.RegWrite(RegKey & strRegChk4Updt, Now.ToShortDateString, "REG_SZ")

        Catch ex As Exception

            ' With auto-check on, any failure asks the user. OK turns auto-check off and saves
            ' that to the DAT file. Cancel leaves it on for the next start.
            If UsrPref.Netwk.AutoChk Then
                Me.Refresh()
                If MsgBox(String.Format(My.Resources.InternetConnectionNotFoundMessageText, System.Environment.NewLine), MsgBoxStyle.OkCancel, FormHdrText) = MsgBoxResult.Ok Then
                    'User hit OK - update no longer attempted
                    UsrPref.Netwk.AutoChk = False
                    WriteDat()
                    Exit Sub
                End If

            End If
        End Try
    End Sub

#End Region 'Methods for Form1

#Region "PCBLicense"

#Region "Delegates"
    ''' <summary>
    ''' Runs synchronously. Each license in both collections that is marked for checkout is
    ''' validated. A valid license then has its state checked, and an invalid one is disabled. After
    ''' that, the older-style license structures are rebuilt, menu visibility is applied, and the
    ''' license progress widgets are hidden.
    ''' </summary>
    Private Sub bw_DoWork()

        For Each lic As FlexLicense In SinglePartLicenses.Licenses
            If lic.CheckOut = True Then
                CheckFlexValid(lic)
                If lic.Valid Then
                    CheckStateFlexLicense(lic)
                Else
                    lic.Enabled = False
                End If
            End If
        Next

        For Each lic As FlexLicense In MultiPartLicenses.Licenses
            If lic.CheckOut = True Then
                CheckFlexValid(lic)
                If lic.Valid Then
                    CheckStateFlexLicense(lic)
                Else
                    lic.Enabled = False
                End If
            End If
        Next

        ReconcileWithOldLic() 'creates a license structure that matches prior definitions of how the licensing structure was defined

        ReconcileWithOldEn()


        ApplyLic()

        'remove license ui tokens
        ToolStripProgressBar1.Visible = False
        ToolStripTextBoxLicSearch.Visible = False
    End Sub

    ''' <summary>
    ''' Runs when the form is first displayed. It warns and logs only when neither the Wizard
    ''' license nor the multi-part license is enabled.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If Not Lic.Wzrd.En AndAlso Not Lic.MltiPart.En Then
            MsgBox("License not found, LP Wizard will run in 'Calculator' mode",MsgBoxStyle.Information, ProductID)
            Trace.WriteLine("License not found, LP Wizard will run in 'Calculator' mode")
        End If
    End Sub

#End Region
#End Region 'End  events PCBLicense

End Class
