' Sizes a PCB via pad stack, either from a BGA ball pitch and pad or from a trace-routing rule,
' shows it to scale, and exports it into a running layout application. Each input's TextChanged
' handler ignores bad text, marks the result stale, and calls CalculatePad_BGA for ball inputs or
' Calculate for trace inputs; CalculatePad_BGA derives a pad from the ball diagonal, seeds the
' trace inputs, then calls Calculate. Calculate sizes the pad, antipad, hole, mask and name, fills
' the statistics, and redraws through Plot, InitView and DrawObject in that order. Lengths in the
' Double fields are held in millimetres and converted to the selected unit only for display;
' EnableCalc stops recalculation while code writes into controls, and InhibitInp silences the
' handlers while SetupNumUD reshapes a control. ButtonImport_Click writes an ASCII via file and a
' macro, then runs the macro in the application over COM.
Imports LP_Misc
Imports System.IO
Imports Microsoft.Office.Interop

Public Class ViaCalc
    Inherits System.Windows.Forms.Form


    'Via variables
    Dim MinimumPad As Double = 0.35
    Dim MaximumPad As Double = 1.1
    ''' <summary>
    ''' Smallest finished hole in mm that Calculate accepts before reporting no solution.
    ''' </summary>
    Dim MinimumHole As Double = 0.1
    ''' <summary>
    ''' Pad-to-via gap in mm that CalculatePad_BGA writes back into the gap box when it has to clamp
    ''' the via pad.
    ''' </summary>
    Dim MinimumSpace As Double

    'BGA Variables
    Dim BGAPad As Double
    Dim BGAPitch As Double
    ''' <summary>
    ''' Holds twice the pad-to-via gap shown in NumUDPad2ViaSp, one gap on each side of the via,
    ''' which is why the unit handler halves it before display.
    ''' </summary>
    Dim Pad2ViaSp As Double

    'Stack variables
    Dim ViaPad As Double
    ''' <summary>
    ''' Antipad diameter in mm, set by Calculate as the via pad plus 0.2 or 0.25.
    ''' </summary>
    Dim Antipad As Double 'Page 92 of PCB design guide

    'Trace variables
    Dim Traces As Integer
    Dim TraceWidth As Double
    Dim SpaceWidth As Double

    'via grid
    Dim SpokeWidth As Double 'width of thermal relief wires
    ''' <summary>
    ''' Via-to-via pitch in mm read from NumUDViaGrid; RoutingGrid is the same pitch that
    ''' CalculatePad_BGA writes into that control.
    ''' </summary>
    Dim ViaGrid As Double
    Dim RoutingGrid As Double

    'Displayed to mm internal
    Private EnableCalc As Boolean
    ''' <summary>
    ''' Set True only by CalculatePad_BGA; any trace, space or grid edit clears it, which hides the
    ''' BGA balls in the view and empties the BGA via-pad box.
    ''' </summary>
    Dim DrawBGA As Boolean

    ''' <summary>
    ''' Integer copies of the mm sizes in hundredths of a millimetre, filled by Plot and used as
    ''' drawing units; a 0.65 mm pad becomes 65.
    ''' </summary>
    Dim ViaPadW, ViaGridW, TraceW, SpaceW, BGAPadW, BGAGridH As Integer
    Dim HoleW, AntiPadW, SpokeW As Integer

    'Display variables------------------------

    Dim Gr As System.Drawing.Graphics
    Dim Pn As System.Drawing.Pen

    ''' <summary>
    ''' Pixels per drawing unit, chosen by InitView so that MaxW fills the viewer width.
    ''' </summary>
    Dim DrawScale As Single
    Dim WindowW, WindowH As Integer
    Dim MaxW, MaxH As Integer

    ''' <summary>
    ''' Centre of the viewer in drawing units, shifted by OffsetW and OffsetH, around which the vias
    ''' and traces are laid out.
    ''' </summary>
    Dim OriginW, OriginH As Integer
    Dim OffsetW, OffsetH As Integer
    Dim OffsetWHome As Integer = 0
    Dim OffsetHHome As Integer = 0

    'Warning variables
    Dim WarningW As Integer = 2
    Dim WarningD As Integer = 20

    ''' <summary>
    ''' Unit of the text in every input and output box; the selected combo index is cast straight to
    ''' this value.
    ''' </summary>
    Dim CurrentUnit As Globals.iUnit


    ''' <summary>
    ''' Results of Calculate in mm, read back by the unit handler for redisplay and by the import
    ''' file writer.
    ''' </summary>
    Private FinishedHole As Double
    Private SolderMask As Double
    Private PCBTHickness As Double

    ''' <summary>
    ''' Set by SetupNumUD so the range and value changes it makes never reach the TextChanged
    ''' handlers.
    ''' </summary>
    Dim InhibitInp As Boolean

#Region " Via ppcb add python macro definitions "

    ''' <summary>
    ''' Setup runs with EnableCalc off, so the pitch written here only seeds the ball pad and gap;
    ''' CalculatePad_BGA then runs once in mm, before the unit index is set and its handler
    ''' redisplays everything in the preferred unit.
    ''' </summary>
    Private Sub ViaCalc_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The import button is shown only when both licence flags are enabled.
        ButtonImport.Visible = False ' hide rolled back feature
        If License.Lic.Wzrd.En And License.Lic.Pads.En Then ButtonImport.Visible = True

        EnableCalc = False
        ' The item order must follow Globals.iUnit's numbering, because
        ' CbobxUnits_SelectedIndexChanged casts the selected index directly to the unit.
        Me.CbobxUnits.Items.AddRange(New Object() {My.Resources.Millimeters, My.Resources.Micrometers, My.Resources.Inches, My.Resources.Mils})
        CurrentUnit = Globals.iUnit.Milimeters
        Me.NumUDPitch.Text = 1.ToString
        NumUDPad2ViaSp.Value = 0.1
        EnableCalc = True
        CalculatePad_BGA()
        NumUDNoTraces.Value = 2
        CbobxUnits.SelectedIndex = UsrPref.Glbl.Unit.CurrentUnit
        TextBoxViaName.Select()
    End Sub


    ''' <summary>
    ''' Text that is not numeric or lies outside the control's range is ignored here without a
    ''' message; the Leave handler reports it when focus moves away. A valid pitch turns the valid
    ''' button red and disables import until Calculate succeeds again.
    ''' </summary>
    Private Sub NumUDPitch_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPitch.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDPitch.Text) Then Exit Sub
        Dim Val As Double = NumUDPitch.Text
        If (Val < NumUDPitch.Minimum) Or (Val > NumUDPitch.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDPitch, "")
        ButtonValid.BackColor = Color.Red
        ButtonImport.Enabled = False
        ' Stored in mm so every later formula works in one unit whatever unit is displayed.
        Me.BGAPitch = Utilities.CurUnit_str_2_mm_n(NumUDPitch.Text, CurrentUnit)
        Dim EnableCalcSaveState As Boolean
        EnableCalcSaveState = EnableCalc
        ' Calculation is off while defaults are written into the pad and gap boxes, so their own
        ' handlers only store values; a single CalculatePad_BGA call follows at the end.
        EnableCalc = False
        Try


            ' A pad already above 0.6 mm is clamped to 0.6; otherwise the pad defaults to half the
            ' pitch rounded down to a 0.05 step, so pitch 0.8 gives 0.4.
            If BGAPad > 0.6 Then
                BGAPad = 0.6
            Else
                BGAPad = Rounding.RoundDown(BGAPitch / 2, 0.05)
            End If
            NumUDPadDia.Text = Utilities.mm_n_2CurUnit_str(BGAPad, CurrentUnit)

            ' The gap comes from the first threshold the pitch exceeds, and Exit Try skips the
            ' remaining lines straight to the restore below; pitch 1.0 passes 0.9 and gets 0.15,
            ' while pitch 0.3 passes only 0.27 and gets 0.05.
            If BGAPitch > 1.3 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.4, CurrentUnit) : Exit Try
            If BGAPitch > 1.1 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.25, CurrentUnit) : Exit Try
            If BGAPitch > 0.9 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.15, CurrentUnit) : Exit Try
            If BGAPitch > 0.77 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.12, CurrentUnit) : Exit Try
            If BGAPitch > 0.73 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.1, CurrentUnit) : Exit Try
            If BGAPitch > 0.6 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.075, CurrentUnit) : Exit Try
            If BGAPitch > 0.45 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.5, CurrentUnit) : Exit Try
            If BGAPitch > 0.35 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.05, CurrentUnit) : Exit Try
            If BGAPitch > 0.27 Then NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.05, CurrentUnit) : Exit Try
            NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(0.05, CurrentUnit)
        Catch ex As Exception
            Exit Sub
        End Try
        ' Restores the caller's EnableCalc, so during form load, when it was off, no calculation
        ' happens here.
        EnableCalc = EnableCalcSaveState
        If EnableCalc = True Then Me.CalculatePad_BGA()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the control; text that is not a number or lies outside Minimum and
    ''' Maximum gets the range shown on the error provider, and TextChanged clears that error once
    ''' valid text arrives.
    ''' </summary>
    Private Sub NumUDPitch_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPitch.Leave
        If Not IsNumeric(NumUDPitch.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDPitch.Text
        If (Val < NumUDPitch.Minimum) Or (Val > NumUDPitch.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDPitch, "Value must be > " & NumUDPitch.Minimum.ToString & " and < " & NumUDPitch.Maximum.ToString)
    End Sub


    Private Sub NumUDPadDia_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPadDia.TextChanged
        'red button, invalidate print Create ASCII, disable print create ascii
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDPadDia.Text) Then Exit Sub
        Dim Val As Double = NumUDPadDia.Text
        If (Val < NumUDPadDia.Minimum) Or (Val > NumUDPadDia.Maximum) Then Exit Sub
        BGAPad = Utilities.CurUnit_str_2_mm_n(NumUDPadDia.Text, CurrentUnit)
        Me.ErrorProvider1.SetError(NumUDPadDia, "") : ButtonValid.BackColor = Color.Red
        ButtonImport.Enabled = False
        ' Stores the ball pad in mm and recalculates from the ball side unless calculation is
        ' currently off.
        If EnableCalc = True Then CalculatePad_BGA()
    End Sub

    Private Sub NumUDPadDia_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPadDia.Leave
        If Not IsNumeric(NumUDPadDia.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDPadDia.Text
        If (Val < NumUDPadDia.Minimum) Or (Val > NumUDPadDia.Maximum) Then GoTo ValNOK
        ' On a valid pad value this also refreshes Pad2ViaSp from the gap box, doubled in mm for
        ' both sides of the via.
        Pad2ViaSp = 2 * Utilities.CurUnit_str_2_mm_n(Me.NumUDPad2ViaSp.Text, CurrentUnit)
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDPadDia, "Value must be > " & NumUDPadDia.Minimum.ToString & " and < " & NumUDPadDia.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' A gap change stores nothing here, since CalculatePad_BGA reads NumUDPad2ViaSp's text itself.
    ''' </summary>
    Private Sub NumUDPad2ViaSp_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPad2ViaSp.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDPad2ViaSp.Text) Then Exit Sub
        Dim Val As Double = NumUDPad2ViaSp.Text
        If (Val < NumUDPad2ViaSp.Minimum) Or (Val > NumUDPad2ViaSp.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDPad2ViaSp, "") : ButtonValid.BackColor = Color.Red 'red button, invalidate print Create ASCII, disable print create ascii
        ButtonImport.Enabled = False
        If EnableCalc = True Then CalculatePad_BGA()
    End Sub

    Private Sub NumUDPad2ViaSp_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDPad2ViaSp.Leave
        If Not IsNumeric(NumUDPad2ViaSp.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDPad2ViaSp.Text
        If (Val < NumUDPad2ViaSp.Minimum) Or (Val > NumUDPad2ViaSp.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDPad2ViaSp, "Value must be > " & NumUDPad2ViaSp.Minimum.ToString & " and < " & NumUDPad2ViaSp.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' Aspect ratio is the drill-set thickness divided by the finished hole, both read in the
    ''' displayed unit so the unit cancels; 2.45 over 0.35 gives "7.0 : 1". The finished-hole box
    ''' must hold a non-zero number. Calculate writes this box with EnableCalc off, so this only
    ''' runs on user edits.
    ''' </summary>
    Private Sub TextBoxDrillSet_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDrillSet.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(TextBoxDrillSet.Text) Then Exit Sub
        If EnableCalc Then
            EnableCalc = False
            Dim AR As Double = CDec(TextBoxDrillSet.Text) / CDec(txtFinishedHole.Text)
            txtAspectRatio.Text = AR.ToString("#.0") & " : 1"
            EnableCalc = True
        End If
    End Sub

    ''' <summary>
    ''' Turns a required current in mA into a via count: the current one via carries comes from the
    ''' plated ring area, and the count is rounded so that nearly any fraction adds a via.
    ''' </summary>
    Private Sub TextBoxMA_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxMA.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(TextBoxMA.Text) Then Exit Sub
        If EnableCalc Then
            EnableCalc = False
            Dim MA As Double = CDec(TextBoxMA.Text) / CDec(1000)
            Dim Area55, Area20 As Double
            Dim Current, Temp As Double
            ' A diameter in mm over 25.4 over 0.002 is the radius in mils, so both areas below are
            ' circles in square mils and their difference is the plated ring.
            Temp = ((FinishedHole + 0.0504) * (1 / 25.4) / 0.002)
            Area55 = Math.PI * (Temp ^ 2)
            Temp = (FinishedHole * (1 / 25.4) / 0.002)
            Area20 = Math.PI * (Temp ^ 2)
            Dim AreaPlated As Double = Area55 - Area20
            ' Current one via carries, from a power law of the ring area, rounded to 0.01.
            Current = Rounding.RoundOff(0.066101488880116 * (AreaPlated ^ 0.725), 0.01)
            ' Adding 0.49 before rounding to a whole number rounds fractions up: 1.2 A over 0.5 A
            ' per via is 2.4, plus 0.49 is 2.89, giving 3 vias, while an exact 2.0 gives 2.49 and
            ' stays 2.
            txtViasReq.Text = Rounding.RoundOff(MA / Current + 0.49, 1).ToString("0")
            EnableCalc = True
        End If
    End Sub

    ''' <summary>
    ''' Trace count, width, space and grid edits recalculate from the routing side, and clearing
    ''' DrawBGA drops the BGA balls from the view because these values no longer come from the ball
    ''' layout.
    ''' </summary>
    Private Sub NumUDNoTraces_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDNoTraces.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDNoTraces.Text) Then Exit Sub
        Dim Val As Integer = NumUDNoTraces.Text
        If (Val < NumUDNoTraces.Minimum) Or (Val > NumUDNoTraces.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDNoTraces, "") : ButtonValid.BackColor = Color.Red 'red button, invalidate print Create ASCII, disable print create ascii
        ButtonImport.Enabled = False
        If EnableCalc = True Then DrawBGA = False : Calculate()
    End Sub

    Private Sub NumUDNoTraces_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDNoTraces.Leave
        If Not IsNumeric(NumUDNoTraces.Text) Then GoTo ValNOK
        Dim Val As Integer = NumUDNoTraces.Text
        If (Val < NumUDNoTraces.Minimum) Or (Val > NumUDNoTraces.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDNoTraces, "Value must be > " & NumUDNoTraces.Minimum.ToString & " and < " & NumUDNoTraces.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' Same guard and recalculation pattern as the trace count handler, for trace width.
    ''' </summary>
    Private Sub NumUDTraceWidth_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDTraceWidth.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDTraceWidth.Text) Then Exit Sub
        Dim Val As Double = NumUDTraceWidth.Text
        If (Val < NumUDTraceWidth.Minimum) Or (Val > NumUDTraceWidth.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDTraceWidth, "") : ButtonValid.BackColor = Color.Red 'red button, invalidate print Create ASCII, disable print create ascii
        ButtonImport.Enabled = False
        If EnableCalc Then
            DrawBGA = False : Calculate()
        End If
    End Sub

    Private Sub NumUDTraceWidth_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDTraceWidth.Leave
        If Not IsNumeric(NumUDTraceWidth.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDTraceWidth.Text
        If (Val < NumUDTraceWidth.Minimum) Or (Val > NumUDTraceWidth.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDTraceWidth, "Value must be > " & NumUDTraceWidth.Minimum.ToString & " and < " & NumUDTraceWidth.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' Same pattern again, for the space between traces.
    ''' </summary>
    Private Sub NumUDSpaceWidth_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDSpaceWidth.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDSpaceWidth.Text) Then Exit Sub
        Dim Val As Double = NumUDSpaceWidth.Text
        If (Val < NumUDSpaceWidth.Minimum) Or (Val > NumUDSpaceWidth.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDSpaceWidth, "") : ButtonValid.BackColor = Color.Red 'red button, invalidate print Create ASCII, disable print create ascii
        ButtonImport.Enabled = False
        If EnableCalc = True Then DrawBGA = False : Calculate()
    End Sub

    Private Sub NumUDSpaceWidth_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDSpaceWidth.Leave
        If Not IsNumeric(NumUDSpaceWidth.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDSpaceWidth.Text
        If (Val < NumUDSpaceWidth.Minimum) Or (Val > NumUDSpaceWidth.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDSpaceWidth, "Value must be > " & NumUDSpaceWidth.Minimum.ToString & " and < " & NumUDSpaceWidth.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' Same pattern again, for the via pitch that the trace bundle and via pads must share.
    ''' </summary>
    Private Sub NumUDViaGrid_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDViaGrid.TextChanged
        If InhibitInp Then Exit Sub
        If Not IsNumeric(NumUDViaGrid.Text) Then Exit Sub
        Dim Val As Double = NumUDViaGrid.Text
        If (Val < NumUDViaGrid.Minimum) Or (Val > NumUDViaGrid.Maximum) Then Exit Sub
        Me.ErrorProvider1.SetError(NumUDViaGrid, "") : ButtonValid.BackColor = Color.Red 'red button, invalidate print Create ASCII, disable print create ascii
        ButtonImport.Enabled = False
        If EnableCalc Then
            DrawBGA = False : Calculate()
        End If
    End Sub

    Private Sub NumUDViaGrid_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumUDViaGrid.Leave
        If Not IsNumeric(NumUDViaGrid.Text) Then GoTo ValNOK
        Dim Val As Double = NumUDViaGrid.Text
        If (Val < NumUDViaGrid.Minimum) Or (Val > NumUDViaGrid.Maximum) Then GoTo ValNOK
        Exit Sub
ValNOK: Me.ErrorProvider1.SetError(NumUDViaGrid, "Value must be > " & NumUDViaGrid.Minimum.ToString & " and < " & NumUDViaGrid.Maximum.ToString)
    End Sub

    ''' <summary>
    ''' Puts Chk4IllegalChr's message on the name box, or clears the error when the name passes;
    ''' Calculate writes this box too, so generated names are checked as well.
    ''' </summary>
    Private Sub TextBoxViaName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxViaName.TextChanged
        Me.ErrorProvider1.SetError(TextBoxViaName, Me.Chk4IllegalChr(Me.TextBoxViaName.Text, "_"))
    End Sub

    ''' <summary>
    ''' Used for the versions matched in ButtonImport_Click: writes a recorded-style macro whose
    ''' import command reads temp_VIA.asc from the application's default folder, runs it, then
    ''' writes and runs an empty macro, and restores the document unit read on entry.
    ''' CreateAsciiToImport must already have written temp_VIA.asc in that same folder.
    ''' </summary>
    Private Shared Sub CreateAndRunMacroOnOldPADS(ByVal ppcbApp1 As Object, ByVal pcbActiveDoc As Object)
        pcbActiveDoc.Saved = True

        ' Read before any macro runs and written back at the very end, so the document keeps its
        ' unit across the import.
        Dim BackupPCBDocUnit As Single = pcbActiveDoc.unit
        Dim temp_MacroFileName As Integer = FreeFile()
        FileOpen(temp_MacroFileName, ppcbApp1.DefaultFilePath & "\temp_VIA.MCR", OpenMode.Output)
        PrintLine(temp_MacroFileName, "MACRO Macro1")
        PrintLine(temp_MacroFileName, "VERSION 2.0")
        PrintLine(temp_MacroFileName, "KEY")
        PrintLine(temp_MacroFileName, "DATE 08/02/2004, 21:25")
        PrintLine(temp_MacroFileName, "DESCRIPTION ")
        PrintLine(temp_MacroFileName, "BEGIN")
        PrintLine(temp_MacroFileName, "   MODE MOUSEMOVE COMPRESS")
        PrintLine(temp_MacroFileName, "   MODE PROMPT RECORD")
        PrintLine(temp_MacroFileName, "   MODE COORDINATE ABSOLUTE")
        PrintLine(temp_MacroFileName, "   SETTING DRC TRUEOFF")
        PrintLine(temp_MacroFileName, "   SETTING PICKRADIUS 5")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 3701 1 # UndoRedoAvailableParameterID")
        PrintLine(temp_MacroFileName, "   PARAMETER BOOLEAN 9300 FALSE # ")
        PrintLine(temp_MacroFileName, "   PARAMETER BOOLEAN 9300 TRUE # ")
        PrintLine(temp_MacroFileName, "   COMMAND 33 # CLI_FILE_IMPORT")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 6054 1 # AssOptSetLevel")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 3701 0 # UndoRedoAvailableParameterID")
        ' The import path is built from the same default folder that CreateAsciiToImport wrote the
        ' ASCII file to.
        PrintLine(temp_MacroFileName, "   PARAMETER STRING 1205 """ & ppcbApp1.DefaultFilePath & "\temp_VIA.asc"" # InputAsciiFileParameterID")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 40 0 # QueryDlgParameterID")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 30 0 # ECOCancelParameterID")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 4360 2 # ")
        PrintLine(temp_MacroFileName, "   COMMAND 363 # CLI_REPAIR_DATABASE")
        PrintLine(temp_MacroFileName, "   PARAMETER VOID 1016  # LayerConfigChangedParameterID")
        PrintLine(temp_MacroFileName, "   COMMAND 424 # 424")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 1644 4 # TearDropFlagParameterID")
        PrintLine(temp_MacroFileName, "   COMMAND 82 # CLI_VIEW_REDRAW")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 6052 0 # AssOptEnforceCD")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 6050 1 # AssOptEnforceCDWI")
        PrintLine(temp_MacroFileName, "   PARAMETER INTEGER 3701 1 # UndoRedoAvailableParameterID")
        PrintLine(temp_MacroFileName, "   PARAMETER BOOLEAN 9300 FALSE # ")
        PrintLine(temp_MacroFileName, "   PARAMETER BOOLEAN 9300 TRUE # ")
        PrintLine(temp_MacroFileName, "END")
        FileClose(temp_MacroFileName)
        ppcbApp1.RunMacro(ppcbApp1.DefaultFilePath & "\temp_VIA.MCR", "Macro1")

        ' Create a dummy macro

        temp_MacroFileName = FreeFile()
        FileOpen(temp_MacroFileName, ppcbApp1.DefaultFilePath & "\dummy" & ".MCR", OpenMode.Output)
        PrintLine(temp_MacroFileName, "MACRO Macro1")
        PrintLine(temp_MacroFileName, "VERSION 2.0")
        PrintLine(temp_MacroFileName, "KEY")
        PrintLine(temp_MacroFileName, "DATE 02/24/2004, 13:12")
        PrintLine(temp_MacroFileName, "DESCRIPTION")
        PrintLine(temp_MacroFileName, "BEGIN")
        PrintLine(temp_MacroFileName, "END")
        FileClose(temp_MacroFileName)
        ppcbApp1.RunMacro(ppcbApp1.DefaultFilePath & "\dummy" & ".MCR", "Macro1")
        pcbActiveDoc.unit = BackupPCBDocUnit
    End Sub

    ''' <summary>
    ''' Writes temp_VIA.asc in the application's default folder: a header with format version and
    ''' unit, the via name line with drill and LineCount, seven stack lines with pad, thermal and
    ''' antipad shapes on levels -2, -1 and 0, and two mask lines when SolderMask is not 0. For mm,
    ''' inches and mils the formatted output boxes are copied as shown.
    ''' </summary>
    Private Sub CreateAsciiToImport(ByVal ppcbApp1 As Object, ByVal LineCount As Integer, ByVal RunVer As String)
        Dim temp_fname As Integer = FreeFile()
        ' Create VIA ASCII file for importing in currently open PCB file
        FileOpen(temp_fname, ppcbApp1.DefaultFilePath & "\temp_VIA.asc", OpenMode.Output)
        ' The version text arrives already converted by ButtonImport_Click, and the unit suffix is
        ' printed onto the same line.
        Print(temp_fname, "!PADS-POWERPCB-V" & RunVer)
        Select Case CurrentUnit
            Case Globals.iUnit.Inches
                Print(temp_fname, "-INCHES!")
            Case Globals.iUnit.Mils
                Print(temp_fname, "-MILS!")
            Case Else
                Print(temp_fname, "-METRIC!")
        End Select
        PrintLine(temp_fname, " DESIGN DATABASE ASCII FILE 1.0")
        PrintLine(temp_fname, "*VIA*  ITEMS")
        PrintLine(temp_fname, "")
        PrintLine(temp_fname, "*REMARK* NAME  DRILL STACKLINES [DRILL START] [DRILL END]")
        PrintLine(temp_fname, "*REMARK* LEVEL SIZE SHAPE [INNER DIAMETER]")
        PrintLine(temp_fname, "")
        Select Case CurrentUnit
            Case Globals.iUnit.Milimeters, Globals.iUnit.Inches, Globals.iUnit.Mils
                PrintLine(temp_fname, Me.TextBoxViaName.Text & "          " & Me.txtFinishedHole.Text & " " & LineCount.ToString)
                PrintLine(temp_fname, "-2 " & Me.txtViaPadSize.Text & " R")
                PrintLine(temp_fname, "-2 " & Me.txtThermalID.Text & " RT " & txtThermalOD.Text & " 45 " & txtSpokeWidth.Text & " 0")
                PrintLine(temp_fname, "-1 " & Me.txtViaPadSize.Text & " R")
                PrintLine(temp_fname, "-1 " & Me.txtThermalID.Text & " RT " & txtThermalOD.Text & " 45 " & txtSpokeWidth.Text & " 0")
                PrintLine(temp_fname, "-1 " & Me.txtAntiPad.Text & " RA")
                PrintLine(temp_fname, "0  " & Me.txtViaPadSize.Text & " R")
                PrintLine(temp_fname, "0  " & Me.txtThermalID.Text & " RT " & txtThermalOD.Text & " 45 " & txtSpokeWidth.Text & " 0")
                If Me.SolderMask <> 0 Then
                    PrintLine(temp_fname, "21  " & Me.txtSoldermask.Text & " R")
                    PrintLine(temp_fname, "28  " & Me.txtSoldermask.Text & " R")
                End If
            ' Micrometres fall here: with a METRIC header the values are written from the mm
            ' fields in mm, not the displayed micrometre figures, and the thermal inner and outer
            ' sizes use ViaPad just as Calculate copies the pad size into those boxes.
            Case Else
                PrintLine(temp_fname, Me.TextBoxViaName.Text & "          " &
                    Utilities.mm_n_2CurUnit_str(Me.FinishedHole, Globals.iUnit.Milimeters) & " " & LineCount.ToString)
                PrintLine(temp_fname, "-2 " & Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " R")
                PrintLine(temp_fname, "-2 " & Utilities.mm_n_2CurUnit_str(ViaPad, Globals.iUnit.Milimeters) & " RT " &
                    Utilities.mm_n_2CurUnit_str(ViaPad, Globals.iUnit.Milimeters) & " 45 " & Utilities.mm_n_2CurUnit_str(SpokeWidth, Globals.iUnit.Milimeters) & " 0")
                PrintLine(temp_fname, "-1 " & Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " R")
                PrintLine(temp_fname, "-1 " & Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " RT " &
                    Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " 45 " & Utilities.mm_n_2CurUnit_str(SpokeWidth, Globals.iUnit.Milimeters) & " 0")
                PrintLine(temp_fname, "-1 " & Utilities.mm_n_2CurUnit_str(Me.Antipad, Globals.iUnit.Milimeters) & " RA")
                PrintLine(temp_fname, "0  " & Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " R")
                PrintLine(temp_fname, "0  " & Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " RT " &
                    Utilities.mm_n_2CurUnit_str(Me.ViaPad, Globals.iUnit.Milimeters) & " 45 " & Utilities.mm_n_2CurUnit_str(SpokeWidth, Globals.iUnit.Milimeters) & " 0")
                If Me.SolderMask <> 0 Then
                    PrintLine(temp_fname, "21  " & Utilities.mm_n_2CurUnit_str(Me.SolderMask, Globals.iUnit.Milimeters) & " R")
                    PrintLine(temp_fname, "28  " & Utilities.mm_n_2CurUnit_str(Me.SolderMask, Globals.iUnit.Milimeters) & " R")
                End If
        End Select
        PrintLine(temp_fname, "")
        PrintLine(temp_fname, "")
        PrintLine(temp_fname, "*END*     OF ASCII OUTPUT FILE")
        FileClose(temp_fname)
    End Sub

    ''' <summary>
    ''' For the remaining versions the macro is one script line calling Application.ImportDocument
    ''' on the ASCII file in the default folder, which CreateAsciiToImport has just written; the
    ''' document is flagged saved and the macro run by the name Macro1.
    ''' </summary>
    Private Shared Sub CreateAndRunPADSMacro(ByVal PADSApplicationObject As Object, ByVal pcbActiveDoc As Object)
        Dim temp_MacroFileName As Integer = FreeFile()
        FileOpen(temp_MacroFileName, PADSApplicationObject.DefaultFilePath & "\temp_VIA.MCR", OpenMode.Output)
        PrintLine(temp_MacroFileName, "Application.ImportDocument(""" & [PADSApplicationObject].DefaultFilePath & "\temp_VIA.ASC" & Chr(34) & ")")
        FileClose(temp_MacroFileName)
        pcbActiveDoc.Saved = True
        PADSApplicationObject.RunMacro(PADSApplicationObject.DefaultFilePath & "\temp_VIA.MCR", "Macro1")
    End Sub

    ''' <summary>
    ''' Requires a via name, attaches to the running layout application over COM, asks for
    ''' confirmation, writes the ASCII file and runs the macro suited to the detected version. A COM
    ''' exception gets a not-responding message; other exceptions with VB error 429 or 432 get the
    ''' cannot-connect message and the rest the generic report, each logged through Trace.
    ''' </summary>
    Private Sub ButtonImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonImport.Click
        If TextBoxViaName.Text = "" Then
            MsgBox(My.Resources.EnterANameForThisVia, vbExclamation, Nothing)
            Exit Sub
        End If
        ' Seven stack lines are written per via, plus two for the mask. This count goes into the
        ' file and must match the lines CreateAsciiToImport writes after the name line; the same
        ' zero-mask test decides the mask lines in both places.
        Dim LineCount As Integer = 7
        If (Me.SolderMask <> 0) Then LineCount += 2

        Try
            ' GetObject with no path attaches to an instance already running under this ProgID; it
            ' does not start one.
            Dim PADSApplicationObject As Object = GetObject(, "powerpcb.Application")
            Dim PADSPCBObject As Object = PADSApplicationObject.ActiveDocument
            Dim PADSVersion As String
            PADSVersion = PADSApplicationObject.Version

            ' An empty version string skips the import without any message.
            If PADSVersion <> "" Then
                Dim tmp As String = Messages.MessageOKC("PADS version " & PADSVersion &
                    " was detected." & Chr(13) & Chr(10) &
                    "WARNINIG: If a via by the same name exists in the project it will be overwritten" & Chr(13) & Chr(10) &
                    "Do you want to continue?")
                ' A "C" reply leaves before anything is written.
                If tmp = "C" Then Exit Sub
                ' The version is converted first because the ASCII header carries it, and the file
                ' must exist before either macro imports it.
                PADSVersion = Utilities.ConvertPADSVersionToASCIIVersion(PADSVersion)
                CreateAsciiToImport(PADSApplicationObject, LineCount, PADSVersion)
                ' The first four version names in the defaults use the older recorded-macro
                ' import; every other version uses the script macro.
                If PADSVersion = DfltPref.Wzrd.CadTool.Pads.Versions(0).Name Or
                PADSVersion = DfltPref.Wzrd.CadTool.Pads.Versions(1).Name Or
                PADSVersion = DfltPref.Wzrd.CadTool.Pads.Versions(2).Name Or
                PADSVersion = DfltPref.Wzrd.CadTool.Pads.Versions(3).Name Then
                    CreateAndRunMacroOnOldPADS(PADSApplicationObject, PADSPCBObject)
                Else
                    CreateAndRunPADSMacro(PADSApplicationObject, PADSPCBObject)
                End If
                MsgBox(TextBoxViaName.Text & " added to current design", vbInformation, Nothing)
            End If
        Catch e1 As System.Runtime.InteropServices.COMException
            MsgBox("PADS Layout is not responding." & Chr(13) & Chr(10) & "Ensure that PADS Layout is running with no open dialog boxes.", vbCritical, My.Resources.ERROR1)
        Catch excep As Exception
            'ERROR: A connection with Microsoft PowerPCB could not be established.
            If Err.Number = 429 Or Err.Number = 432 Then
                MsgBox(My.Resources.CannotConnectToARunningPowerPCBServer, vbCritical, My.Resources.ERROR1)
                'Add to log
                Trace.WriteLine(My.Resources.CannotConnectToARunningPowerPCBServer & " " & excep.ToString)
            Else
                Utilities.ReportExceptionCatched(excep)
                'Add to log
                Trace.WriteLine(excep.ToString)
            End If
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Allows space, digits, A to Z, underscore (95) and a to z; any other code, including every
    ''' code above 122, is illegal unless it appears in Allow. VB's And binds tighter than Or, so
    ''' each range test pairs as written. Later hits overwrite earlier ones, so the message names
    ''' the last illegal character: "v6-5" flags '-' (45), while "v65h35" passes.
    ''' </summary>
    Private Function Chk4IllegalChr(ByVal strCheck As String, ByVal Allow As String) As String
        Chk4IllegalChr = ""
        For X As Integer = 0 To strCheck.Length - 1
            Dim X2 As String = Mid(strCheck, X + 1, 1)
            Dim chrCheck As Integer = Asc(X2)
            If chrCheck < 32 Or chrCheck > 32 And chrCheck < 48 Or
                chrCheck > 57 And chrCheck < 65 Or
                chrCheck > 90 And chrCheck < 95 Or
                chrCheck = 96 Or
                chrCheck > 122 Then
                If (Allow.IndexOf(X2) < 0) Then _
                Chk4IllegalChr = "Project name contains an illegal character " & Chr(chrCheck)
            End If
        Next
    End Function


    ''' <summary>
    ''' Sizes the via that sits midway on the diagonal between two diagonally adjacent balls: the
    ''' diagonal must hold half of each ball pad, half the via pad and a gap on each side, that is
    ''' one ball pad, one via pad and two gaps.
    ''' </summary>
    Public Sub CalculatePad_BGA()
        '-------------------------------------------------------------------------------------
        'Description: Procedure which calcutes the ViaPad 
        '-------------------------------------------------------------------------------------
        Dim Temp As Double
        Dim EnableCalcSaveState As Boolean
        EnableCalcSaveState = EnableCalc
        Try
            ' Diagonal between ball centres, the pitch times the square root of 2.
            Temp = Math.Sqrt(2 * (Me.BGAPitch ^ 2))
            Pad2ViaSp = 2 * Utilities.CurUnit_str_2_mm_n(Me.NumUDPad2ViaSp.Text, CurrentUnit)
            ' With pitch 1.0, ball pad 0.5 and gap 0.1, the diagonal 1.414 less 0.5 less 0.2
            ' leaves 0.714, rounded down to 0.70.
            ViaPad = Temp - BGAPad - Pad2ViaSp
            ViaPad = Rounding.RoundDown(ViaPad, 0.05)
            EnableCalc = False 'correct out of range
            ' A clamped pad leaves different room on the diagonal, so the gap is recomputed as
            ' half the remainder and written back with EnableCalc off, which keeps the gap handler
            ' from re-entering this method; pitch 0.5, pad 0.25 and gap 0.1 give 0.25, raised to
            ' 0.35, and a new gap of 0.05.
            If ViaPad > MaximumPad Then
                ViaPad = MaximumPad
                MinimumSpace = Rounding.RoundOff(0.5 * (Temp - BGAPad - ViaPad), 0.01)
                NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(MinimumSpace, CurrentUnit)
                Pad2ViaSp = 2 * MinimumSpace
            ElseIf ViaPad < MinimumPad Then
                ViaPad = MinimumPad
                MinimumSpace = Rounding.RoundOff(0.5 * (Temp - BGAPad - ViaPad), 0.01)
                NumUDPad2ViaSp.Text = Utilities.mm_n_2CurUnit_str(MinimumSpace, CurrentUnit)
                Pad2ViaSp = 2 * MinimumSpace
            End If

            txtBGAViaPadSize.Text = Utilities.mm_n_2CurUnit_str(ViaPad, CurrentUnit)

            ' Seeds the routing inputs for one trace between vias on the ball pitch, splitting the
            ' room beside the pad into space, trace, space; pitch 1.0 and pad 0.7 give 0.1 space
            ' and 0.1 trace.
            Traces = 1
            SpaceWidth = (BGAPitch - ViaPad) / 3
            SpaceWidth = Rounding.RoundOff(SpaceWidth, 0.01)
            TraceWidth = BGAPitch - ViaPad - (2 * SpaceWidth)
            TraceWidth = Rounding.RoundDown(TraceWidth, 0.01)
            ViaGrid = BGAPitch

            ' Written with calculation off so the routing handlers do not each call Calculate;
            ' Calculate runs once below with DrawBGA set.
            EnableCalc = False
            txtBGAViaPadSize.Text = Utilities.mm_n_2CurUnit_str(ViaPad, CurrentUnit)
            NumUDNoTraces.Text = Traces.ToString
            NumUDTraceWidth.Text = Utilities.mm_n_2CurUnit_str(TraceWidth, CurrentUnit)
            NumUDSpaceWidth.Text = Utilities.mm_n_2CurUnit_str(SpaceWidth, CurrentUnit)
            RoutingGrid = BGAPitch
            NumUDViaGrid.Text = Utilities.mm_n_2CurUnit_str(RoutingGrid, CurrentUnit)
            EnableCalc = True

            DrawBGA = True

            Me.Calculate()


        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

        ' Restores the caller's EnableCalc, which was forced True above.
        EnableCalc = EnableCalcSaveState
    End Sub

    ''' <summary>
    ''' Reads trace count, width, space and via pitch from the boxes, then fits the largest via pad
    ''' and antipad that leave the trace bundle room between two vias.
    ''' </summary>
    Public Sub Calculate()
        '-------------------------------------------------------------------------------------
        'Description: Procedure which calcutes the Viapad 
        '-------------------------------------------------------------------------------------

        Dim Space, Temp, Temp2 As Double
        Dim Temp3 As Double
        Dim EnableCalcSaveState As Boolean
        EnableCalcSaveState = EnableCalc
        EnableCalc = False
        Traces = NumUDNoTraces.Text
        TraceWidth = Utilities.CurUnit_str_2_mm_n(NumUDTraceWidth.Text, CurrentUnit)
        SpaceWidth = Utilities.CurUnit_str_2_mm_n(NumUDSpaceWidth.Text, CurrentUnit)
        ViaGrid = Utilities.CurUnit_str_2_mm_n(NumUDViaGrid.Text, CurrentUnit)

        'I suppose the design guidelines are from the point of view of the PCB Manufacturers
        'So in the case below there are x traces routed between two via grid posisions
        'This can probably be altered by providing for the other possiblity i.e. x traces routed
        'beteween the via grid posistions
        Dim VCal, HCal As Double
        ' Temp3 is the bundle width with a space on both outer sides, Space the bundle with only
        ' the inner spaces; two traces of 0.1 with 0.1 spaces give 0.5 and 0.3.
        Temp3 = Rounding.Round5(SpaceWidth + Traces * (TraceWidth + SpaceWidth))
        Space = Rounding.Round5(Traces * TraceWidth + (Traces - 1) * SpaceWidth)
        ' The pad gets whatever pitch is left after the bundle and its outer spaces; a pad below
        ' MinimumPad means no solution.
        ViaPad = ViaGrid - Temp3
        ViaPad = Rounding.RoundDown(ViaPad, 0.05)
        If ViaPad < MinimumPad Then GoTo CalcNg
        If ViaPad > MaximumPad Then ViaPad = MaximumPad
        ' HCal limits the pad and VCal the antipad: the antipad may reach the bundle's edge, but
        ' the pad must also keep the outer spaces clear.
        HCal = Rounding.Round5(ViaGrid - Temp3)
        VCal = Rounding.Round5(ViaGrid - Space)
        ' Each pass sets the antipad to the pad plus 0.25 for pads above 0.5, else plus 0.2, and
        ' shrinks the pad by 0.05 until both fit. One trace of 0.1 with 0.1 spaces on a 1.0 pitch
        ' gives pad 0.7, HCal 0.7, VCal 0.9; antipad 0.95 exceeds 0.9, so the pad drops to 0.65
        ' with antipad 0.9, which fits.
        Do Until ViaPad < MinimumPad
            If ViaPad > 0.5 Then
                Temp = 0.25
            Else
                Temp = 0.2
            End If
            Antipad = Rounding.Round5(ViaPad + Temp)
            'Make sure they fit
            If Not ((Antipad > VCal) Or (ViaPad > HCal)) Then Exit Do
            ViaPad = Rounding.Round5(ViaPad - 0.05)
        Loop
        If ViaPad < MinimumPad Then GoTo CalcNg

        ' The hole is the antipad less 0.55, then 0.5, then 0.45, taking the first rounded result
        ' above 0.2; antipad 0.9 gives 0.35 at once, while antipad 0.7 gives 0.15, then 0.2, then
        ' 0.25. If none exceeds 0.2 the last value tried is kept.
        Temp2 = 0.55
        Do
            FinishedHole = Antipad - Temp2
            'Mod is wrong here as e.g. 0.45 mod 0.05 fails as 0.0499999999999999
            FinishedHole = Rounding.RoundOff(FinishedHole, 0.05)
            If FinishedHole > 0.2 Then Exit Do
            Temp2 -= 0.05
        Loop While (Temp2 >= 0.45)

        ' Only a hole below MinimumHole fails; a hole of 0.2 or less that still reaches
        ' MinimumHole is accepted.
        If FinishedHole < MinimumHole Then GoTo CalcNg

        ' Both result groups are enabled again here, after a previous no-solution result disabled
        ' them; the label appears only for a pad at either bound.
        If ViaPad = MinimumPad Then
            Me.GroupBoxStatistics.Enabled = True
            Me.GroupBoxPadStack.Enabled = True
            Me.LabelPadSize.Text = "Via pad size is at minimum."
            Me.LabelPadSize.Visible = True
        ElseIf ViaPad = MaximumPad Then
            Me.GroupBoxStatistics.Enabled = True
            Me.GroupBoxPadStack.Enabled = True
            Me.LabelPadSize.Text = "Via pad size is at maximum."
            Me.LabelPadSize.Visible = True
        Else
            Me.GroupBoxStatistics.Enabled = True
            Me.GroupBoxPadStack.Enabled = True
            Me.LabelPadSize.Visible = False
        End If

        'BODY - DISPLAY PAGE -----------------------------------------------------
        SpokeWidth = Rounding.RoundOff(0.6 * FinishedHole, 0.05)
        txtViaPadSize.Text = Utilities.mm_n_2CurUnit_str(ViaPad, CurrentUnit)
        txtFinishedHole.Text = Utilities.mm_n_2CurUnit_str(FinishedHole, CurrentUnit)
        txtAntiPad.Text = Utilities.mm_n_2CurUnit_str(Antipad, CurrentUnit)
        txtThermalID.Text = txtViaPadSize.Text
        txtThermalOD.Text = txtViaPadSize.Text
        txtSpokeWidth.Text = Utilities.mm_n_2CurUnit_str(SpokeWidth, CurrentUnit)
        If DrawBGA = False Then txtBGAViaPadSize.Text = "" 'hide box
        ' Holes under 0.4 mm get no mask opening. The import leaves out the two mask lines only
        ' when this mask is 0.
        If 0.4 > FinishedHole Then SolderMask = 0 Else SolderMask = FinishedHole
        txtSoldermask.Text = Utilities.mm_n_2CurUnit_str(SolderMask, CurrentUnit)

        ' The name is v plus the pad in hundredths of a mm, then h plus the hole likewise, so pad
        ' 0.65 and hole 0.35 give v65h35.
        Dim ViaName As String = "v" & (ViaPad * 100).ToString("0")
        ViaName &= "h" & (FinishedHole * 100).ToString("0")
        TextBoxViaName.Text = ViaName

        'ELECTRICAL - PCB STATISTICS PAGE ----------------------------------------
        txtAspectRatio.Text = "7.0 : 1"
        CalculateThick_asp(7, FinishedHole)
        txtViasReq.Text = "1"
        CalculateCurrent()

        'PLOT STACK FOR DRAWING
        Plot()
        'RESET SCALE AND POSITION
        InitView()
        'DRAW TRACES AND VIAPADS TO FIT ON SCREEN ALIGNED TO CENTER
        DrawObject()

        'BUTTONS---->all valid
        ButtonValid.BackColor = Color.Lime
        EnableCalc = EnableCalcSaveState
        ButtonImport.Enabled = True
        Exit Sub

' No-solution path: clears the viewer to black with a centred message and disables both result
' groups, leaving ButtonImport as the caller left it.
CalcNg: Dim PadSizeFont As Font = New Font("Microsoft Sans Serif", 16, FontStyle.Regular)
        Dim Dia As Integer = PictureBoxViewer.Width / 2
        Dim Hgt As Integer = PictureBoxViewer.Height / 2
        Dim E As String = "No solution possible."
        Gr = GetGRaphicsObject()
        Gr.Clear(Color.Black)
        Dim SF As SizeF = Gr.MeasureString(E, PadSizeFont)
        Dim MW As Integer = CInt(SF.Width / 2)
        Dim MH As Integer = CInt(SF.Height / 2)
        Gr.DrawString(E, PadSizeFont, New SolidBrush(Color.LightGray), Dia - MW, Hgt - MH)
        Me.Invalidate()

        Me.LabelPadSize.Visible = False
        Me.GroupBoxStatistics.Enabled = False
        Me.GroupBoxPadStack.Enabled = False
        EnableCalc = EnableCalcSaveState
    End Sub

    ''' <summary>
    ''' Recomputes the current one via carries from the displayed finished hole, converted back to
    ''' mm, with a ring-area formula like the mA handler's, and shows it in mA; calculation is held
    ''' off so that handler does not turn this value into a via count.
    ''' </summary>
    Public Sub CalculateCurrent()
        Dim EnableCalcSaveState As Boolean = EnableCalc
        EnableCalc = False

        Dim Temp1, OuterArea, InnerArea, Temp4 As Double
        Dim Current As Double

        Temp1 = (Utilities.CurUnit_str_2_mm_n(txtFinishedHole.Text, CurrentUnit) - 0.0504) * (1 / 25.4) / 0.002
        InnerArea = Math.PI * (Temp1 ^ 2)
        Temp1 = Utilities.CurUnit_str_2_mm_n(txtFinishedHole.Text, CurrentUnit) * (1 / 25.4) / 0.002

        OuterArea = Math.PI * (Temp1 ^ 2)
        Temp4 = OuterArea - InnerArea
        Current = Rounding.RoundOff(0.066101488880116 * (Temp4 ^ 0.725), 0.01)
        TextBoxMA.Text = (1000 * Current).ToString("0")
        EnableCalc = EnableCalcSaveState
    End Sub

    ''' <summary>
    ''' Board thickness is the aspect ratio times the hole, 7 times 0.35 giving 2.45 mm, shown in
    ''' the drill-set box with calculation off.
    ''' </summary>
    Public Sub CalculateThick_asp(ByVal AR As Double, ByVal Hole As Double)
        Dim EnableCalcSaveState As Boolean = EnableCalc
        EnableCalc = False
        PCBTHickness = AR * Hole
        TextBoxDrillSet.Text = Utilities.mm_n_2CurUnit_str(PCBTHickness, CurrentUnit)
        EnableCalc = EnableCalcSaveState
    End Sub


    ''' <summary>
    ''' Starts a fresh bitmap, scales it so one drawing unit, a hundredth of a mm, spans DrawScale
    ''' pixels, draws the vias, and invalidates the form so it repaints.
    ''' </summary>
    Public Sub DrawObject()
        Gr = GetGRaphicsObject()
        Gr.Clear(Color.Black)

        Gr.ScaleTransform(DrawScale, DrawScale)

        DrawViaPads()
        Me.Invalidate()
    End Sub

    Public Sub Plot()
        '--------------------------------------------------------------------------------------------
        'Purpose: Convert to Integer and store in class Cstack 
        'Limitations: None
        '--------------------------------------------------------------------------------------------

        ViaPadW = CInt(100 * ViaPad)
        ViaGridW = CInt(100 * ViaGrid)
        TraceW = CInt(100 * TraceWidth)
        SpaceW = CInt(100 * SpaceWidth)
        BGAPadW = CInt(100 * BGAPad)
        HoleW = CInt(100 * FinishedHole)
        AntiPadW = CInt(100 * Antipad)
        BGAGridH = CInt(100 * BGAPitch)
        SpokeW = CInt(100 * SpokeWidth)


        ' Offsets restart from home, and MaxW spans a space, an antipad, one via pitch and another
        ' space, the width InitView fits to the viewer.
        OffsetW = Me.OffsetWHome
        OffsetH = Me.OffsetHHome
        MaxW = SpaceW + AntiPadW + ViaGridW + SpaceW
        MaxH = ViaPadW
    End Sub


    Public Sub InitView()
        '--------------------------------------------------------------------------------------------------------
        'Purpose: Calculate origin in terms of inches originally in inches but converted to 100th of an inch
        'Limitations: Needs initialisation due to the change in zoom  and translation.
        '--------------------------------------------------------------------------------------------------------


        WindowW = PictureBoxViewer.Width
        WindowH = PictureBoxViewer.Height

        ' A 400-pixel viewer with MaxW 210 gives DrawScale about 1.9 and OriginW about 105 drawing
        ' units, the viewer's centre before offsets are added.
        DrawScale = CSng(WindowW / MaxW)

        OriginW = CInt((0.5 * WindowW) / DrawScale + OffsetW)
        OriginH = CInt((0.5 * WindowH) / DrawScale + OffsetH)
    End Sub

    Public Function GetGRaphicsObject() As Drawing.Graphics
        '--------------------------------------------------------------------------------------------------------
        'Purpose: Create a new empty graphics object for drawing
        'Limitations: None
        '--------------------------------------------------------------------------------------------------------
        Dim B As New Drawing.Bitmap(PictureBoxViewer.Width, PictureBoxViewer.Height)
        ' Each call replaces the viewer's image with a new bitmap of the viewer's current size, so
        ' a Graphics from an earlier call no longer draws on what is shown.
        PictureBoxViewer.Image = B
        Return Drawing.Graphics.FromImage(B)
    End Function


    ''' <summary>
    ''' Draws on Gr in hundredths of a mm: traces as vertical lines centred on OriginW, then two
    ''' antipads, pads and holes one via pitch apart about the origin, and for the BGA case light
    ''' ball outlines. Later fills paint over earlier ones, so antipad, pad, then hole leaves each
    ''' ring visible.
    ''' </summary>
    Public Sub DrawViaPads()
        Dim MyBrush As System.Drawing.SolidBrush
        Pn = New Drawing.Pen(Color.Blue)
        Pn.Width = CSng(TraceW)

        Dim J As Integer
        ' The first trace sits half the bundle's centre-to-centre span left of the origin; two
        ' traces of 10 with a space of 10 start 10 left and step 20.
        Dim StartW As Integer = CInt(OriginW - 0.5 * ((Traces - 1) * (TraceW + SpaceW)))
        For J = 1 To Traces
            ' Pen width TraceW makes each line a trace of true width, running the full viewer
            ' height in drawing units.
            Gr.DrawLine(Pn, StartW, 0, StartW, WindowH / DrawScale)
            StartW = StartW + (TraceW + SpaceW)
        Next

        MyBrush = New System.Drawing.SolidBrush(Color.DarkGray)
        ' Via centres are at OriginW plus and minus half the via pitch; the ellipse's left edge
        ' lies a further half diameter to the left.
        Dim X1 As Integer = CInt(OriginW - 0.5 * (AntiPadW + ViaGridW))
        Dim Y1 As Single = CSng(OriginH - AntiPadW / 2)
        Gr.FillEllipse(MyBrush, X1, Y1, AntiPadW, AntiPadW)
        Gr.FillEllipse(MyBrush, X1 + ViaGridW, Y1, AntiPadW, AntiPadW)

        'Draw Via Pad
        MyBrush = New System.Drawing.SolidBrush(Color.Blue)

        Y1 = CInt(OriginH - ViaPadW / 2)
        'Left side
        X1 = CInt(OriginW - 0.5 * (ViaPadW + ViaGridW))
        Gr.FillEllipse(MyBrush, X1, Y1, ViaPadW, ViaPadW)
        'Right side
        Gr.FillEllipse(MyBrush, X1 + ViaGridW, Y1, ViaPadW, ViaPadW)


        MyBrush = New System.Drawing.SolidBrush(Color.Black)
        Y1 = CInt(OriginH - HoleW / 2)
        'Left side
        X1 = CInt(OriginW - 0.5 * (HoleW + ViaGridW))
        Gr.FillEllipse(MyBrush, X1, Y1, HoleW, HoleW)
        'Right side
        Gr.FillEllipse(MyBrush, X1 + ViaGridW, Y1, HoleW, HoleW)

        If DrawBGA = False Then Exit Sub
        Pn = New Drawing.Pen(Drawing.Color.LightGray)
        ' One pixel wide after the scale transform.
        Pn.Width = 1 / DrawScale

        Dim I As Integer

        'Draw pads
        X1 = CInt(OriginW - 0.5 * BGAPadW - BGAGridH)
        Y1 = CInt(OriginH - 0.5 * (BGAGridH + BGAPadW))
        For J = 1 To 3
            Gr.DrawEllipse(Pn, X1, Y1, BGAPadW, BGAPadW)
            Gr.DrawEllipse(Pn, X1, Y1 + BGAGridH, BGAPadW, BGAPadW)
            X1 += BGAGridH
        Next

        ' The second loop starts where X1 was left after the first, so its three outlines continue
        ' to the right on the lower row.
        Y1 += BGAGridH

        For I = 1 To 3
            Gr.DrawEllipse(Pn, X1, Y1, BGAPadW, BGAPadW)
            X1 += BGAGridH
        Next


    End Sub


    ''' <summary>
    ''' Redisplays every stored mm value in the newly chosen unit; the ranges passed to SetupNumUD
    ''' are in mm and converted there, and Pad2ViaSp is halved because it holds both gaps.
    ''' </summary>
    Private Sub CbobxUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CbobxUnits.SelectedIndexChanged
        CurrentUnit = CbobxUnits.SelectedIndex
        SetupNumUD(Me.NumUDPitch, 0.3, 2, 0.05, BGAPitch)
        SetupNumUD(Me.NumUDPad2ViaSp, 0.01, 0.5, 0.005, Pad2ViaSp / 2)
        SetupNumUD(Me.NumUDPadDia, 0.1, 2, 0.005, BGAPad)
        txtBGAViaPadSize.Text = Utilities.mm_n_2CurUnit_str(ViaPad, CurrentUnit)
        SetupNumUD(Me.NumUDTraceWidth, 0.025, 5.08, 0.005, TraceWidth)
        SetupNumUD(Me.NumUDSpaceWidth, 0.025, 5.08, 0.005, SpaceWidth)
        SetupNumUD(Me.NumUDViaGrid, 0.025, 5.08, 0.005, ViaGrid)
        txtViaPadSize.Text = Utilities.mm_n_2CurUnit_str(ViaPad, CurrentUnit)
        txtFinishedHole.Text = Utilities.mm_n_2CurUnit_str(FinishedHole, CurrentUnit)
        txtAntiPad.Text = Utilities.mm_n_2CurUnit_str(Antipad, CurrentUnit)
        txtThermalID.Text = txtViaPadSize.Text
        txtThermalOD.Text = txtViaPadSize.Text
        txtSpokeWidth.Text = Utilities.mm_n_2CurUnit_str(SpokeWidth, CurrentUnit)
        txtSoldermask.Text = Utilities.mm_n_2CurUnit_str(SolderMask, CurrentUnit)
        TextBoxDrillSet.Text = Utilities.mm_n_2CurUnit_str(PCBTHickness, CurrentUnit)
    End Sub

    ''' <summary>
    ''' Clamps Value to the mm range, converts range, increment and value to the current unit, and
    ''' picks decimal places per unit, with InhibitInp set throughout so the control's handlers
    ''' ignore every intermediate change; on an exception the error is reported and InhibitInp is
    ''' still cleared.
    ''' </summary>
    Private Sub SetupNumUD(ByRef NumUD As NumericUpDown, ByVal Minimum As Double, ByVal Maximum As Double,
        ByVal Increment As Double, ByVal Value As Double)
        'Handels inhibit, value, range, increment
        InhibitInp = True
        Try
            'Check Value
            If Value < Minimum Then
                Value = Minimum
            ElseIf Value > Maximum Then
                Value = Maximum
            End If

            Maximum = Utilities.mm_n_2CurUnit_n(Maximum, Me.CurrentUnit)
            Minimum = Utilities.mm_n_2CurUnit_n(Minimum, Me.CurrentUnit)

            ' Zeroing first lets the new Maximum and Minimum be applied whatever the old range
            ' was, and Value, which must lie inside them when assigned, is set last.
            NumUD.Minimum = CDec(0)
            NumUD.Value = CDec(0)
            NumUD.Increment = CDec(0)

            NumUD.Maximum = CDec(Maximum)
            NumUD.Increment = CDec(Utilities.mm_n_2CurUnit_n(Increment, CurrentUnit))
            NumUD.Minimum = CDec(Minimum)
            Select Case CurrentUnit
                Case Globals.iUnit.Inches
                    NumUD.DecimalPlaces = 4
                Case Globals.iUnit.Mils
                    NumUD.DecimalPlaces = 1
                Case Globals.iUnit.Micrometers
                    NumUD.DecimalPlaces = 0
                Case Else 'Milimeters
                    NumUD.DecimalPlaces = 3
            End Select

            NumUD.Value = CDec(Utilities.mm_n_2CurUnit_n(Value, CurrentUnit))
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

        InhibitInp = False
    End Sub


End Class
