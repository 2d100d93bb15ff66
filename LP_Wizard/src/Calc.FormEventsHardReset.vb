Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Exception
Imports System.IO.Directory
Imports Microsoft.Office.Interop
Imports LPWControlLibrary
Imports LP_MiscLibrary

Partial Public Class Calc
    Inherits Form

#Region "Vars"

    Private WithEvents Frm1 As Form1
    Private WithEvents LyrDLG As SetLayers
    Private WithEvents WarnDLG As Warn
    Private WithEvents PRGSDLG As Progress

#End Region

#Region "Events"

    Public Event OpenWizard As OpenWizardEventHandler
    Public Event OpenLink As OpenLinkEventHandler
    Public Event OpenArch As OpenArchEventHandler
    Public Event Register As RegisterEventHandler
#End Region

#Region "Event handlers"

    Private Sub Calc_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        'On re-display, set datasheet textbox caption bars to
        'user preference

        TxtBxDfltDat.Text = UsrPref.Glbl.dat

        ' Reset only when the type has changed. HardReset records LastCalcType, so later repaints
        ' for the same type leave the current work alone.
        If NewType Then
            If LastCalcType <> CalcType Then

                'Prepare calculator for fresh start

                HardReset()
            End If
        End If

    End Sub

    Private Sub Calc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The license decides whether the user setting choices can be picked.
        RadBtnStgUsr.Enabled = Lic.Wzrd.En
        RadBtnStg_GAUsr.Enabled = Lic.Wzrd.En
        RadBtnRlsUsr.Enabled = Lic.Wzrd.En
        RadBtnPTHStgUsr.Enabled = Lic.Wzrd.En
        RadBtnDraftUsr.Enabled = Lic.Wzrd.En

        'Set defaults

        ThisDoc.Comp.Misc.addThermalToLandPatternName = False

        'Initialize prior to starting a new device

        HardReset()

        ' The viewer calls back into DrawObjects when it needs to redraw.
        PctrBxViewer.DrawObjectTemp = New System.Action(AddressOf DrawObjects)

    End Sub

    Private Sub TxtBxDfltDat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxDfltDat.TextChanged
        ToolTip1.SetToolTip(TxtBxDfltDat, TxtBxDfltDat.Text)
    End Sub

    Private Sub Calc_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' The prompt appears only while the wizard button is enabled and the part is unsaved. Any
        ' nonzero PartSaved counts as saved, because only zero is tested.
        If ToolStripButtonWzrd.Enabled AndAlso PartSaved = 0 Then
            If UsrPref.Glbl.WarnUnsavedCalcExit Then
                Dim aUnsavedCalcExitDialogBox As New WarnUnsavedCalcExitDialogBox
                Select Case aUnsavedCalcExitDialogBox.ShowDialog
                    Case DialogResult.Yes
                        ' Yes lets the form close. No and Cancel both keep it open.
                        PartSaved = True
                    Case DialogResult.No
                        e.Cancel = True
                        Exit Sub
                    Case DialogResult.Cancel
                        e.Cancel = True
                        Exit Sub
                End Select
            Else
                ' With the warning turned off in user preferences, an unsaved part closes without
                ' a prompt.
                PartSaved = True
            End If
        End If

        ' Drop the references held for this calculator so they do not outlive the closed form.
        Form1.frmCallingCalculator = Nothing

        LandPatrn = Nothing

    End Sub

#End Region

#Region "Initialization"
    Private Sub HardReset()
        'Initialize prior to starting a new device
        MsgTxt = ""
        ' Record the type now so the Paint handler does not reset again for this type.
        LastCalcType = CalcType

        Me.Init()

        If PCBL.comp = "" Then
            'If PCBComponentName is empty, no comp has been shipped from
            'the spreadsheet to this app; therefore, show default cover page.
            Demo()
            ClearAll()
        Else
            ClearAll()
            'Don't allow calculations, view, or save, till all
            'components initialized
            InhibitInp = True
            InhibitRst = True


            ' Link and archive actions stay disabled unless the part supplies a target.
            If ThisDoc.plb.link <> "" Then
                ToolStripButtonLink.Enabled = True
                CntxtMIOnLineLink.Enabled = True
            End If

            If ThisDoc.plb.arch <> "" Then
                ToolStripButtonArch.Enabled = True
                CntxtMILocalArchive.Enabled = True
            End If

            'Load component input data
            Extract.ExtractComp()
            Dim compLoaded As Boolean = False

            Try

                ' Set first so the error branch can append which data sets failed to it.
                MsgTxt = My.Resources.IncompatibleOrCorrupted
                ' And evaluates both sides, so ExtractBldInfo runs here whatever ErrCode holds, and
                ' it runs again in the error branch.
                If ThisDoc.Comp.ErrCode = 0 And Extract.ExtractBldInfo = 0 Then
                    'check for possible component parm errors

                    'load before rules are evaluated
                    LoadComp()
                    ' Leaving here skips the calculation and drawing below, and inputs stay
                    ' inhibited.
                    If CheckCompInp() Then Exit Sub
                    AsgnProc()
                    LoadStg()
                    SetAddThermalToLandPatternSwitch()
                    ' Technology 0 loads the solder-mask environment and any other value loads the
                    ' through-hole fabrication level. BGA parts load the solder-mask environment
                    ' but do not apply it.
                    If ThisDoc.Technology = 0 Then
                        LoadSMEnv()
                        If CalcType <> CompType.bga Then SetSMEnv()
                    Else
                        LoadPTHFabLvl()
                        SetPTHFabLvl()
                    End If
                    LoadRules()
                    LoadDraft()
                    ' This is set while inputs are still inhibited, so a change of units here does
                    ' not set off a recalculation against half-loaded data.
                    CbobxUnits.SelectedIndex = ThisDoc.Unit

                    ' Inputs are enabled only after the component, process, settings, rules and
                    ' drafting data are all loaded.
                    InhibitRst = False
                    InhibitInp = False

                    EnFirstDrw = True
                    compLoaded = True

                Else
                    If ThisDoc.Comp.ErrCode <> 0 Then MsgTxt &= My.Resources.Component
                    If Extract.ExtractBldInfo <> 0 Then MsgTxt &= My.Resources.BuildInfo
                    MsgBox(MsgTxt & My.Resources.Data, MsgBoxStyle.Critical, FormHdrText)
                    Me.Init()
                End If

            Catch ex As Exception
                Utilities.ReportExceptionCatched(ex)
            End Try

            Try
                If compLoaded Then
                    Calc1()
                    PartSaved = True
                End If
            Catch ex As Exception
                MsgBox(My.Resources.CalculationUsingPlbDataFailed, MsgBoxStyle.Critical, FormHdrText)
                Trace.WriteLine(ex.ToString)
                Me.Init()
            End Try

            ' Clear the previous part's pan before the view and origin are reinitialized.
            PctrBxViewer.ThisPicture.Offset.X = 0
            PctrBxViewer.ThisPicture.Offset.Y = 0
            Me.InitView()
            PctrBxViewer.ResetOrigin()
            DrawObjects()
        End If

    End Sub

    ''' <summary>
    ''' A user process setting takes precedence. The default thermal naming applies only while the
    ''' user setting is still default.
    ''' </summary>
    Private Shared Sub SetAddThermalToLandPatternSwitch()
        If Not ThisCalc.Usr.Proc.Setting.IsDefault Then
            ThisDoc.Comp.Misc.addThermalToLandPatternName = ThisCalc.Usr.Proc.Setting.ThermalTabName
        Else
            ThisDoc.Comp.Misc.addThermalToLandPatternName = ThisCalc.Dflt.Proc.Setting.ThermalTabName
        End If
    End Sub

    Private Sub Demo()
        Try
            'Generates dummy component, loks, & gmet data for demo purposes
            'if doc not loaded from supplied PLBComponent

            'Disable calculations until dumy data initialized...
            InhibitInp = True
            InhibitRst = True

            ' With height zero, only the tab area of the control panel stays visible.
            PanelTop.Height = 0 'Flatten out the control panel so that only the control pane tab shows.

            'Reset all to defaults
            ClearAll()
            'Add dummy component, loks, gmet data
            PCBL = Nothing
            ThisDoc = Nothing

            CbobxUnits.SelectedIndex = UsrPref.Glbl.Unit.CurrentUnit


            ThisDoc.Unit = UsrPref.Glbl.Unit.CurrentUnit

            UpdateUnits()

            Utilities.ResetAttribs(ThisDoc)
            GetDummy()

            'Load component data
            Extract.ExtractComp() 'Get vars from collection

            LoadComp()
            ' Exit Try still reaches the re-enable lines at the end, so a failed check in the demo
            ' leaves input usable.
            If CheckCompInp() Then Exit Try

            AsgnProc()
            LoadStg()
            'Only use SM on SM demo
            If ThisDoc.Technology = 0 Or ThisDoc.Technology = 2 Then
                SetAddThermalToLandPatternSwitch()
                LoadSMEnv()
                If CalcType <> CompType.bga Then SetSMEnv()
            Else
                LoadPTHFabLvl()
                SetPTHFabLvl()
            End If

            LoadRules()
            LoadDraft()
            If CheckProcInp() Then Exit Try
            If CheckGlobalInp() Then Exit Try

            Calc1()
            PartSaved = True

            PctrBxViewer.ThisPicture.Offset.X = 0
            PctrBxViewer.ThisPicture.Offset.Y = 0
            Me.InitView()
            PctrBxViewer.ResetOrigin()
            DrawObjects()

        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

        ' This runs after both success and a caught exception.
        InhibitRst = False
        InhibitInp = False

    End Sub
#End Region

End Class
