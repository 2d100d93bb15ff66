' Handles the preference form's events for choosing the profile file, the display unit, the user
' rule fields, the environment and fabrication-level suffixes, the fiducial settings with a live
' preview, and the order of the library file list. Most numeric boxes follow one pattern:
' TextChanged clears the error mark, copies the text into the tooltip and calls InputChanged
' unless InhibitInp is set. Leave parses the text in the current unit into IntrmPref and rewrites
' the box while InhibitInp is set, so the rewrite does not count as a new edit. InhibitRst also
' stops fiducial redraws, and DrawFiducial reads the three fiducial boxes directly and paints onto
' a fresh bitmap from GetGRaphicsObject. The list move buttons share MoveUpDown and MoveType with
' Timer1, so holding a button keeps repeating the move.
Option Strict Off
Option Explicit On
Imports System.io
Imports System.Type
Imports System.Math

Imports LP_Wizard.XCAMCNVLib
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VB = Microsoft.VisualBasic
Imports LP_Misc_Tools.Utils

Imports LPCore

Imports System.Xml
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick or name a profile file, checks that an existing one has the expected
    ''' first element and a usable revision, and switches the form to it after offering to save
    ''' pending edits. The dialog opens on IntrmPref.Glbl.dat, and CheckFileExists is off so a name
    ''' that does not exist can be typed to create a new profile.
    ''' </summary>
    Private Sub BtnBrowseDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseDat.Click
        Dim TmpLogicRes As String
        OpenFileDialog1.FileName = IntrmPref.Glbl.dat
        OpenFileDialog1.Filter = "BELDEMEX User Profile (*.xml)|*.xml|All Files|*.*"
        OpenFileDialog1.CheckFileExists = False

        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            ' Pressing OK with no file name leaves without changing anything.
            If OpenFileDialog1.FileName = "" Then Exit Sub
            '+++4.1.8
            Dim DatReader As New XmlTextReader(OpenFileDialog1.FileName)
            ' With no resolver, the reader does not fetch external DTDs or entities that the
            ' chosen file refers to.
            DatReader.XmlResolver = Nothing
            ' On "Y" the new path becomes IntrmPref.Glbl.dat and is saved at once, unless
            ' CheckPageErrorsFound blocks it. Because the path now equals IntrmPref.Glbl.dat, the
            ' comparison further down takes its Else branch, so only InputChanged runs and neither
            ' NewDat nor Init follows.
            If Not System.IO.File.Exists(OpenFileDialog1.FileName) Then
                TmpLogicRes = MessageYN("File does not exist:" & vbCrLf & OpenFileDialog1.FileName & vbCrLf & "Create new file?")
                If TmpLogicRes = "N" Then GoTo Pref_Exit
                IntrmPref.Glbl.dat = OpenFileDialog1.FileName
                TxtBxDfltDat.Text = OpenFileDialog1.FileName
                If CheckPageErrorsFound() Then GoTo Pref_Exit
                SavePref() '***5.2.2
            Else
                Try
                    ' Only the first element decides. If its name is Dat.DatId.UsrProfile, control
                    ' jumps to UsrProfFnd, and any other first element rejects the file.
                    ' Non-element nodes such as the XML declaration or comments are passed over.
                    ' Malformed XML raises XmlException and gets the same rejection message.
                    Do While DatReader.Read
                        Select Case DatReader.NodeType
                            Case XmlNodeType.Element
                                If DatReader.Name = Dat.DatId.UsrProfile Then
                                    GoTo UsrProfFnd
                                Else
                                    MsgBox(My.Resources.TheSelectedFileIsNotAValidUserProfile, MsgBoxStyle.Information, My.Resources.InvalidFileFormat)
                                    GoTo Pref_Exit
                                End If
                        End Select
                    Loop
                Catch ex As XmlException
                    MsgBox(My.Resources.TheSelectedFileIsNotAValidUserProfile, MsgBoxStyle.Information, My.Resources.InvalidFileFormat)
                    GoTo Pref_Exit
                End Try
UsrProfFnd:
                ' Only the first attribute of the matched element is examined. If it is
                ' Dat.DatId.Comp, its value is read as a revision, and a value below
                ' Form1.DatCompatibility asks the user to confirm. Example: with a compatibility
                ' value of 2.0, a file showing 1.0 prompts, while 2.0 or higher passes silently.
                ' If the first attribute has another name, the check is skipped.
                DatReader.MoveToNextAttribute()
                If DatReader.Name = Dat.DatId.Comp Then
                    Dim CompRev As Double = CDbl(DatReader.Value)
                    If CompRev < Form1.DatCompatibility Then
                        TmpLogicRes = MessageYN("The selected file may not be compatable with the" & vbCrLf & "current program version... continue anyway?")
                        If TmpLogicRes = "N" Then GoTo Pref_Exit
                    End If
                End If
            End If
            Dat.CloseXmlReader(DatReader)
            TxtBxDfltDat.Text = OpenFileDialog1.FileName

            ' Choosing a different file first offers to save unsaved edits; if page errors are
            ' found after "Y", the whole switch is abandoned. The new path is then written to
            ' UsrPref.Glbl.dat, not to IntrmPref, and NewDat is raised before Init is called.
            If OpenFileDialog1.FileName <> IntrmPref.Glbl.dat Then
                If PrefChanged And (Not PrefSaved) Then
                    ' there are unsaved changes, ask if any should be saved
                    TmpLogicRes = MessageYN("Save changes made so far?")
                    If TmpLogicRes = "Y" Then
                        If CheckPageErrorsFound() Then Exit Sub
                        SavePref() '***5.2.2
                    End If
                End If

                UsrPref.Glbl.dat = OpenFileDialog1.FileName
                RaiseEvent NewDat() '+++2.1.3
                Init()
            Else
                ' Re-selecting the file already in IntrmPref.Glbl.dat reloads nothing but marks
                ' the form as changed, so the profile can be saved.
                InputChanged() ' Enable saving the current profile
            End If
' The decline and reject paths jump here, so the reader is closed before the handler ends.
Pref_Exit:
            Dat.CloseXmlReader(DatReader)
        End If
    End Sub

    Private Sub TxtBxDfltDat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxDfltDat.TextChanged
        ' The tooltip repeats the full path so that a path too long for the box can still be read.
        ToolTip1.SetToolTip(TxtBxDfltDat, TxtBxDfltDat.Text)
    End Sub

    '******************************************************************************
    'Routine: CbobxUnits_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CbobxUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbobxUnits.SelectedIndexChanged

        ' The label is rebuilt on every index change, even while InhibitInp is set: index 1 gives
        ' micrometers, 2 inches, 3 mils, and 0 or any other index millimeters. The lower-cased
        ' unit name sits between the UnitsAreIn and ExceptAsNoted resource texts.
        LblDfltUnits.Text = My.Resources.UnitsAreIn

        Select Case CbobxUnits.SelectedIndex
            Case 1
                LblDfltUnits.Text &= My.Resources.Micrometers.ToLower
            Case 2

                LblDfltUnits.Text &= My.Resources.Inches.ToLower
            Case 3
                LblDfltUnits.Text &= My.Resources.Mils.ToLower
            Case Else
                LblDfltUnits.Text &= My.Resources.Millimeters.ToLower
        End Select
        LblDfltUnits.Text &= My.Resources.ExceptAsNoted

        ' When InhibitInp is already set by whatever changed the index, only the label is updated
        ' and the stored unit is left alone.
        If InhibitInp Then Exit Sub
        '2.3.2 add same unit test
        If CType(IntrmPref.Glbl.Unit.CurrentUnit, Integer) <> CbobxUnits.SelectedIndex Then
            InhibitInp = True
            IntrmPref.Glbl.Unit.CurrentUnit = CType(CbobxUnits.SelectedIndex, iUnit)
            Conv_txt()
            InputChanged()
            InhibitInp = False
        End If
        ' Runs on every index change that is not inhibited, including a re-selection of the same
        ' unit, so ThisDoc's dimension units always match IntrmPref after a user choice.
        ThisDoc.Comp.Dimens.Units = IntrmPref.Glbl.Unit.CurrentUnit 'tell doc unit changed  +++2.3.4
    End Sub

    Private Sub ChkBxHinName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxHinName.CheckedChanged
        InputChanged()
    End Sub

    ''' <summary>
    ''' Nothing happens here; the font and enabling logic sits in RadBtnDfltRules_CheckedChanged,
    ''' which reads RadBtnUsrRules.Checked itself.
    ''' </summary>
    Private Sub RadBtnUsrRules_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnUsrRules.CheckedChanged
    End Sub

    Private Sub RadBtnDfltRules_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnDfltRules.CheckedChanged
        ' Whichever rule source is chosen is shown in bold and the other in regular type. EnRules
        ' then unlocks the user rule inputs only when user rules are chosen.
        If RadBtnUsrRules.Checked Then
            RadBtnUsrRules.Font = New Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnDfltRules.Font = New Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            RadBtnUsrRules.Font = New Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnDfltRules.Font = New Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        End If
        EnRules()
        InputChanged()
    End Sub

    Private Sub EnRules()
        ' Every user rule input, including the gang mask shape combo, follows
        ' RadBtnUsrRules.Checked, so none can be edited while the default rules are selected.
        TxtBxUsrMinG.Enabled = RadBtnUsrRules.Checked
        TxtBxUsrMinGt.Enabled = RadBtnUsrRules.Checked
        TxtBxUsrSilkPad.Enabled = RadBtnUsrRules.Checked
        TxtBxUsrWeb.Enabled = RadBtnUsrRules.Checked
        CboBxRlsGmaskShape.Enabled = RadBtnUsrRules.Checked
        TxtBxUsrTrmAtK.Enabled = RadBtnUsrRules.Checked
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrMinG_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrMinG_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrMinG.TextChanged
        ' Editing clears any earlier validation mark on the box. InputChanged is skipped while
        ' code rewrites the text under InhibitInp.
        ErrorProvider1.SetError(TxtBxUsrMinG, "")
        ToolTip1.SetToolTip(TxtBxUsrMinG, TxtBxUsrMinG.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrMinG_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrMinG_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrMinG.Leave
        ' Non-numeric text stays in the box, and IntrmPref.Rule.minG keeps its old value. Numeric
        ' text is converted from the current unit by CurUnit_str_2_mm_n, stored, and written back
        ' as ConvertToString formats the stored value, so the box shows the normalized form.
        ' Setting InhibitInp around the rewrite stops TextChanged from calling InputChanged a
        ' second time.
        If IsNumeric(TxtBxUsrMinG.Text) Then
            InhibitInp = True
            IntrmPref.Rule.minG = CurUnit_str_2_mm_n(TxtBxUsrMinG.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrMinG.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.minG)
            InhibitInp = False
        End If
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrMinGt_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrMinGt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrMinGt.TextChanged
        ErrorProvider1.SetError(TxtBxUsrMinGt, "")
        ToolTip1.SetToolTip(TxtBxUsrMinGt, TxtBxUsrMinGt.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrMinGt_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrMinGt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrMinGt.Leave
        ' Same parse-and-rewrite step as TxtBxUsrMinG_Leave, storing into IntrmPref.Rule.minGt.
        If IsNumeric(TxtBxUsrMinGt.Text) Then
            InhibitInp = True
            IntrmPref.Rule.minGt = CurUnit_str_2_mm_n(TxtBxUsrMinGt.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrMinGt.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.minGt)
            InhibitInp = False
        End If
    End Sub

    '*****************************************************************************
    'Routine: TxtBxUsrSilkPad_TextChanged
    'Returns: Nothing
    '*****************************************************************************
    Private Sub TxtBxUsrSilkPad_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkPad.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSilkPad, "")
        ToolTip1.SetToolTip(TxtBxUsrSilkPad, TxtBxUsrSilkPad.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    '*****************************************************************************
    'Routine: TxtBxUsrSilkPad_Leave
    'Returns: Nothing
    '*****************************************************************************
    Private Sub TxtBxUsrSilkPad_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkPad.Leave
        ' Same parse-and-rewrite step, storing into IntrmPref.Rule.Silk2Pad.
        If IsNumeric(TxtBxUsrSilkPad.Text) Then
            InhibitInp = True
            IntrmPref.Rule.Silk2Pad = CurUnit_str_2_mm_n(TxtBxUsrSilkPad.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrSilkPad.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.Silk2Pad)
            InhibitInp = False
        End If
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrWeb_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrWeb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrWeb.TextChanged
        ErrorProvider1.SetError(TxtBxUsrWeb, "")
        ToolTip1.SetToolTip(TxtBxUsrWeb, TxtBxUsrWeb.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub


    '******************************************************************************
    'Routine: TxtBxUsrWeb_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrWeb_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrWeb.Leave
        ' Same parse-and-rewrite step, storing into IntrmPref.Rule.SMWebMin.
        If IsNumeric(TxtBxUsrWeb.Text) Then
            InhibitInp = True
            IntrmPref.Rule.SMWebMin = CurUnit_str_2_mm_n(TxtBxUsrWeb.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrWeb.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.SMWebMin)
            InhibitInp = False
        End If
    End Sub


    '******************************************************************************
    'Routine: CboBxRlsGmaskShape_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CboBxRlsGmaskShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxRlsGmaskShape.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        ' Index 0 stores Block and index 1 stores Contour. Any other index, such as -1 with
        ' nothing selected, leaves GangMskShp unchanged but still calls InputChanged.
        Select Case CboBxRlsGmaskShape.SelectedIndex
            Case 0
                IntrmPref.Rule.GangMskShp = eGangMaskShp.Block
            Case 1
                IntrmPref.Rule.GangMskShp = eGangMaskShp.Contour
        End Select
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrTrmAtK_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrTrmAtK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrTrmAtK.TextChanged
        ErrorProvider1.SetError(TxtBxUsrTrmAtK, "")
        ToolTip1.SetToolTip(TxtBxUsrTrmAtK, TxtBxUsrTrmAtK.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    '*****************************************************************************
    'Routine: TxtBxUsrTrmAtK_Leave
    'Returns: Nothing
    '*****************************************************************************
    Private Sub TxtBxUsrTrmAtK_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrTrmAtK.Leave
        ' Same parse-and-rewrite step, storing into IntrmPref.Rule.TrmAtK.
        If IsNumeric(TxtBxUsrTrmAtK.Text) Then
            InhibitInp = True
            IntrmPref.Rule.TrmAtK = CurUnit_str_2_mm_n(TxtBxUsrTrmAtK.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrTrmAtK.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.TrmAtK)
            InhibitInp = False
        End If
    End Sub


    '******************************************************************************
    'Routine: CboBxUsrEnv_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CboBxUsrEnv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxGlbEnv.SelectedIndexChanged
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrSuffix_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrSuffix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGlblEnvSfx.TextChanged
        ErrorProvider1.SetError(TxtBxGlblEnvSfx, "")
        ToolTip1.SetToolTip(TxtBxGlblEnvSfx, TxtBxGlblEnvSfx.Text)
        ' This handler has no InhibitInp test, unlike the rule boxes, so any change to the suffix
        ' text, including one made by code, calls InputChanged.
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxUsrSuffix_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxUsrSuffix_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGlblEnvSfx.Leave
        ' The selected position is saved before UpdateUsrEnv and assigned again afterward, so the
        ' combo stays on the same entry index once the suffix has been applied.
        Dim EnvIndex As Integer = CboBxGlbEnv.SelectedIndex
        UpdateUsrEnv()
        CboBxGlbEnv.SelectedIndex = EnvIndex
    End Sub


    '******************************************************************************
    'Routine: CboBxGlblFabLvl_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CboBxGlblFabLvl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxGlblFabLvl.SelectedIndexChanged
        InputChanged()
    End Sub
    '******************************************************************************
    'Routine: TxtBxGlblFabLvlSfx_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxGlblFabLvlSfx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGlblFabLvlSfx.TextChanged
        ErrorProvider1.SetError(TxtBxGlblFabLvlSfx, "")
        ToolTip1.SetToolTip(TxtBxGlblFabLvlSfx, TxtBxGlblFabLvlSfx.Text)
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxGlblFabLvlSfx_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxGlblFabLvlSfx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxGlblFabLvlSfx.Leave
        ' Same save-and-restore of the selected position around UpdateUsrEnv's counterpart for
        ' fabrication levels.
        Dim FabLvlIndex As Integer = CboBxGlblFabLvl.SelectedIndex
        UpdateUsrFabLvl()
        CboBxGlblFabLvl.SelectedIndex = FabLvlIndex
    End Sub


    '******************************************************************************
    'Routine: BtnFidRstrDflts_Click
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnFidRstrDflts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFidRstrDflts.Click
        'Restore the default values
        InhibitInp = True
        ' Each box is filled from DfltPref in the current unit, and the matching IntrmPref value
        ' is set next to it. InhibitInp keeps the size boxes' TextChanged handlers from redrawing
        ' or calling InputChanged once per box; the single DrawFiducial and InputChanged at the
        ' end replace them.
        TxtBxFidLndSize.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Fiducial.Land)
        IntrmPref.Fiducial.Land = DfltPref.Fiducial.Land
        TxtBxFidMaskSize.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Fiducial.Mask)
        IntrmPref.Fiducial.Mask = DfltPref.Fiducial.Mask
        TxtBxFidKpOut.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Fiducial.KpOut)
        IntrmPref.Fiducial.KpOut = DfltPref.Fiducial.KpOut
        IntrmPref.Fiducial.Rot = DfltPref.Fiducial.Rot
        ' Rot 45 maps to index 1 and any other rotation to 0. A shape of Sqr or Rect maps to index
        ' 1 and anything else to 0. Changing either index runs its SelectedIndexChanged handler,
        ' which ignores InhibitInp and writes Rot or Shape again from the index, so a Rect default
        ' ends up stored as Sqr.
        If DfltPref.Fiducial.Rot = 45 Then CboBxFidRot.SelectedIndex = 1 Else CboBxFidRot.SelectedIndex = 0
        IntrmPref.Fiducial.Shape = DfltPref.Fiducial.Shape
        If DfltPref.Fiducial.Shape = Shape.Sqr.Name OrElse DfltPref.Fiducial.Shape = Shape.Rect.Name Then CboBxFidShp.SelectedIndex = 1 Else CboBxFidShp.SelectedIndex = 0
        DrawFiducial()
        InputChanged()
        InhibitInp = False
    End Sub

    '******************************************************************************
    'Routine: CboBxFidShp_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CboBxFidShp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxFidShp.SelectedIndexChanged
        ' Index 1 stores a square and unlocks rotation. Any other index stores a circle and forces
        ' rotation to index 0, which through CboBxFidRot_SelectedIndexChanged sets Rot to 0. The
        ' stored values are updated before the InhibitRst test, so IntrmPref stays in step even
        ' when the redraw is suppressed.
        Dim Sel As Integer = CboBxFidShp.SelectedIndex
        If Sel = 1 Then
            IntrmPref.Fiducial.Shape = Shape.Sqr.Name
            CboBxFidRot.Enabled = True
        Else
            IntrmPref.Fiducial.Shape = Shape.Circ.Name
            CboBxFidRot.SelectedIndex = 0  ' set rotation to 0 on all circle shape (this is default since rot will be ignored anyway)
            CboBxFidRot.Enabled = False 'disabled so it cant be changed
        End If
        If InhibitRst Then Exit Sub
        DrawFiducial()
        InputChanged()
    End Sub
    '******************************************************************************
    'Routine: CboBxFidRot_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub CboBxFidRot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxFidRot.SelectedIndexChanged
        ' Index 1 means 45 degrees and every other index means 0.
        Dim Sel As Integer = CboBxFidRot.SelectedIndex
        If Sel = 1 Then
            IntrmPref.Fiducial.Rot = 45
        Else
            IntrmPref.Fiducial.Rot = 0
        End If
        If InhibitRst Then Exit Sub
        DrawFiducial()
        InputChanged()
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidLndSize_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidLndSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidLndSize.TextChanged
        ErrorProvider1.SetError(TxtBxFidLndSize, "")
        ToolTip1.SetToolTip(TxtBxFidLndSize, TxtBxFidLndSize.Text)
        ' Fiducial size boxes honour both InhibitInp and InhibitRst. They redraw on each keystroke
        ' because DrawFiducial reads the text boxes directly, so the preview follows typing before
        ' Leave stores the value.
        If InhibitInp Then Exit Sub
        If InhibitRst Then Exit Sub
        InputChanged()
        DrawFiducial()
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidLndSize_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidLndSize_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidLndSize.Leave
        ' Same parse-and-rewrite step as the rule boxes, storing into IntrmPref.Fiducial.Land;
        ' non-numeric text exits early.
        If Not IsNumeric(TxtBxFidLndSize.Text) Then Exit Sub
        InhibitInp = True
        IntrmPref.Fiducial.Land = CurUnit_str_2_mm_n(TxtBxFidLndSize.Text, IntrmPref.Glbl.Unit.CurrentUnit)
        TxtBxFidLndSize.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.Land)
        InhibitInp = False
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidMaskSize_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidMaskSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidMaskSize.TextChanged
        ErrorProvider1.SetError(TxtBxFidMaskSize, "")
        ToolTip1.SetToolTip(TxtBxFidMaskSize, TxtBxFidMaskSize.Text)
        If InhibitInp Then Exit Sub
        If InhibitRst Then Exit Sub
        InputChanged()
        DrawFiducial()
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidMaskSize_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidMaskSize_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidMaskSize.Leave
        If Not IsNumeric(TxtBxFidMaskSize.Text) Then Exit Sub
        InhibitInp = True
        ' Stores into IntrmPref.Fiducial.Mask the same way.
        IntrmPref.Fiducial.Mask = CurUnit_str_2_mm_n(TxtBxFidMaskSize.Text, IntrmPref.Glbl.Unit.CurrentUnit)
        TxtBxFidMaskSize.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.Mask)
        InhibitInp = False
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidKpOut_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidKpOut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidKpOut.TextChanged
        ErrorProvider1.SetError(TxtBxFidKpOut, "")
        ToolTip1.SetToolTip(TxtBxFidKpOut, TxtBxFidKpOut.Text)
        If InhibitInp Then Exit Sub
        If InhibitRst Then Exit Sub
        InputChanged()
        DrawFiducial()
    End Sub
    '******************************************************************************
    'Routine: TxtBxFidKpOut_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxFidKpOut_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxFidKpOut.Leave
        If Not IsNumeric(TxtBxFidKpOut.Text) Then Exit Sub
        InhibitInp = True
        ' Stores into IntrmPref.Fiducial.KpOut the same way.
        IntrmPref.Fiducial.KpOut = CurUnit_str_2_mm_n(TxtBxFidKpOut.Text, IntrmPref.Glbl.Unit.CurrentUnit)
        TxtBxFidKpOut.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.KpOut)
        InhibitInp = False
    End Sub
    '******************************************************************************
    'Routine: TxtBxBGAFidUsr_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxBGAFidUsr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBGAFidUsr.TextChanged
        ErrorProvider1.SetError(TxtBxBGAFidUsr, "")
        ToolTip1.SetToolTip(TxtBxBGAFidUsr, TxtBxBGAFidUsr.Text)
        ' This handler has no InhibitInp test, so the rewrite done by TxtBxBGAFidUsr_Leave also
        ' calls InputChanged.
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxBGAFidUsr_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxBGAFidUsr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBGAFidUsr.Leave
        If Not IsNumeric(TxtBxBGAFidUsr.Text) Then Exit Sub
        InhibitInp = True
        ' Stores into IntrmPref.Fiducial.BGAAdd the same way.
        IntrmPref.Fiducial.BGAAdd = CurUnit_str_2_mm_n(TxtBxBGAFidUsr.Text, IntrmPref.Glbl.Unit.CurrentUnit)
        TxtBxBGAFidUsr.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.BGAAdd)
        InhibitInp = False
    End Sub
    '******************************************************************************
    'Routine: TxtBxQFPFidUsr_TextChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxQFPFidUsr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxQFPFidUsr.TextChanged
        ErrorProvider1.SetError(TxtBxQFPFidUsr, "")
        ToolTip1.SetToolTip(TxtBxQFPFidUsr, TxtBxQFPFidUsr.Text)
        ' Like the BGA box, this handler has no InhibitInp test.
        InputChanged()
    End Sub

    '******************************************************************************
    'Routine: TxtBxQFPFidUsr_Leave
    'Returns: Nothing
    '******************************************************************************
    Private Sub TxtBxQFPFidUsr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxQFPFidUsr.Leave
        If Not IsNumeric(TxtBxQFPFidUsr.Text) Then Exit Sub
        InhibitInp = True
        ' Stores into IntrmPref.Fiducial.QFPAdd the same way.
        IntrmPref.Fiducial.QFPAdd = CurUnit_str_2_mm_n(TxtBxQFPFidUsr.Text, IntrmPref.Glbl.Unit.CurrentUnit)
        TxtBxQFPFidUsr.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Fiducial.QFPAdd)
        InhibitInp = False
    End Sub

    ''' <summary>
    ''' Paints the fiducial preview: the land and mask fills, then a keep-out circle outline with a
    ''' hatched fill, all centred and scaled so the largest of the three sizes fits the picture box.
    ''' Layer display colours in IntrmPref.Lyr supply the background, fill and outline colours.
    ''' </summary>
    Private Sub DrawFiducial()

        Dim lnwidth As Single = 0.2
        Dim halfwidth As Single = lnwidth / 2
        Dim brush As System.Drawing.SolidBrush
        Dim brushclr As System.Drawing.Color
        Dim DwLayers(2) As Integer
        Dim FidLand, FidMask, FidKpOut As Single
        Dim FidLandRad, FidMaskRad, FidKpOutRad As Single
        Dim i As Integer
        '******
        Dim SpacePerMySquare As Single
        '******
        brushclr = New System.Drawing.Color
        Try
            'get the area that the user wants the fid to fill
            FidLand = CurUnit_str_2_mm_n(TxtBxFidLndSize.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            FidLandRad = FidLand / 2
            FidMask = CurUnit_str_2_mm_n(TxtBxFidMaskSize.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            FidMaskRad = FidMask / 2
            FidKpOut = CurUnit_str_2_mm_n(TxtBxFidKpOut.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            FidKpOutRad = FidKpOut / 2

            'determine which item is the largest
            SpacePerMySquare = FidLand
            ' SpacePerMySquare ends as the largest of the land, mask and keep-out sizes.
            ' DwLayers(0) is painted first and DwLayers(1) second, covering it where they overlap;
            ' which entry goes first depends only on whether the mask is larger than the land.
            If (FidMask > SpacePerMySquare) Then
                SpacePerMySquare = FidMask
                DwLayers(0) = 5
                DwLayers(1) = 0
            Else
                DwLayers(1) = 5
                DwLayers(0) = 0
            End If
            'Draw outer rim last
            DwLayers(2) = 15
            If (FidKpOut > SpacePerMySquare) Then SpacePerMySquare = FidKpOut

            'calculate the scale factor to fit the region
            Dim PicbX, PicbY As Integer
            ' Example: a box 120 pixels high gives PicbY = 100 and PicbX = 50. With a largest size
            ' of 3.0, ScaleFact is about 33.3 and the centre is (57, 57), so the 3.0 keep-out
            ' circle spans pixels 7 to 107.
            PicbY = PctrBxFid.Height - 20
            PicbX = PicbY / 2
            Dim ScaleFact As Single = PicbY / SpacePerMySquare
            Dim x As Single = PicbX + 7
            Dim Y As Single = x ' Pctrobx is a square
            'create graphics and transform
            Dim g As Graphics = GetGRaphicsObject()
            '**************************************************5.4.6
            i = 19
            ' The background uses the display colour of layer index 19; i is reused here as a
            ' plain layer index.
            brushclr = System.Drawing.Color.FromArgb(IntrmPref.Lyr(i).DispCol.A, IntrmPref.Lyr(i).DispCol.R, IntrmPref.Lyr(i).DispCol.G, IntrmPref.Lyr(i).DispCol.B)
            g.Clear(brushclr)
            g.ScaleTransform(ScaleFact, ScaleFact)
            ' After ResetTransform, the transform in effect is the translation to (x, Y) followed
            ' by the scale, so shapes are drawn in size units centred on the origin.
            g.ResetTransform()
            g.TranslateTransform(x, Y)
            g.ScaleTransform(ScaleFact, ScaleFact)
            For i = 0 To 1
                ' Entries matching neither LayerNumber.Top nor LayerNumber.SMT draw nothing. A Top
                ' entry draws the land as a circle or a square by shape index; an SMT entry always
                ' draws the mask as a circle.
                Select Case DwLayers(i)
                    Case LayerNumber.Top
                        brushclr = System.Drawing.Color.FromArgb(IntrmPref.Lyr(DwLayers(i)).DispCol.A, IntrmPref.Lyr(DwLayers(i)).DispCol.R, IntrmPref.Lyr(DwLayers(i)).DispCol.G, IntrmPref.Lyr(DwLayers(i)).DispCol.B)
                        brush = New SolidBrush(brushclr)
                        If CboBxFidShp.SelectedIndex = 0 Then
                            g.FillEllipse(brush, -FidLandRad, -FidLandRad, FidLand, FidLand)
                        Else
                            'rotate a square 45 degrees
                            If CboBxFidRot.SelectedIndex = 1 Then g.RotateTransform(45.0)
                            g.FillRectangle(brush, -FidLandRad, -FidLandRad, FidLand, FidLand)
                        End If
                        brush.Dispose()
                    Case LayerNumber.SMT
                        brushclr = System.Drawing.Color.FromArgb(IntrmPref.Lyr(DwLayers(i)).DispCol.A, IntrmPref.Lyr(DwLayers(i)).DispCol.R, IntrmPref.Lyr(DwLayers(i)).DispCol.G, IntrmPref.Lyr(DwLayers(i)).DispCol.B)
                        brush = New SolidBrush(brushclr)
                        g.FillEllipse(brush, -FidMaskRad, -FidMaskRad, FidMask, FidMask)
                        brush.Dispose()
                End Select
            Next i
            'draw the outline 
            i = 15
            ' The colour of layer index 15 is used for both the outline pen and the hatch.
            brushclr = System.Drawing.Color.FromArgb(IntrmPref.Lyr(i).DispCol.A, IntrmPref.Lyr(i).DispCol.R, IntrmPref.Lyr(i).DispCol.G, IntrmPref.Lyr(i).DispCol.B)
            Dim p As New System.Drawing.Pen(brushclr)
            ' A width-0 pen draws lines one pixel wide whatever the scale transform, so the
            ' outline does not thicken as ScaleFact grows.
            p.Width = 0
            g.DrawEllipse(p, -FidKpOutRad, -FidKpOutRad, FidKpOut, FidKpOut)
            p.Dispose()
            'draw the hatched section
            Dim hatch As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, brushclr, System.Drawing.Color.Transparent)
            g.FillEllipse(hatch, -FidKpOutRad, -FidKpOutRad, FidKpOut, FidKpOut)
            hatch.Dispose()
            ' Only the Graphics is released; the bitmap it drew on stays as PctrBxFid.Image.
            g.Dispose()


        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try


    End Sub


    ''' <summary>
    ''' Returns a Graphics drawing on a new blank bitmap the size of PctrBxFid, which is already
    ''' installed as the box's image. The caller owns the Graphics and must dispose it, as
    ''' DrawFiducial does.
    ''' </summary>
    Function GetGRaphicsObject() As Graphics
        'reset the picture box to a blank bitmap. the graphics object will draw on this bitmap
        Dim tempbitmap As Bitmap
        tempbitmap = New Bitmap(PctrBxFid.Width, PctrBxFid.Height)
        Dim oldImage As Image = PctrBxFid.Image
        PctrBxFid.Image = tempbitmap
        ' The old image is disposed only after the box points at the new bitmap, so the box never
        ' shows a disposed image.
        If oldImage IsNot Nothing Then oldImage.Dispose()
        'create graphics object from the image
        GetGRaphicsObject = System.Drawing.Graphics.FromImage(tempbitmap)
    End Function

#Region "Mouse Up Down"

    '*****************************************************************************
    'Routine: SetupMoveTimer
    'Returns: Nothing
    '*****************************************************************************
    Private Sub SetupMoveTimer()
        ' While enabled, the timer repeats the pending move every 250 ms.
        Timer1.Interval = 250
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    '******************************************************************************
    'Routine: Timer1_Tick
    'Returns: Nothing
    '******************************************************************************
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' MoveType picks which list moves, 0 through MoveFile and 1 through MoveAttrib, and
        ' MoveUpDown supplies the direction.
        Select Case MoveType
            Case 0
                MoveFile(MoveUpDown)
            Case 1

                MoveAttrib(MoveUpDown)
        End Select
    End Sub

#End Region

#Region "List Move Pattern List"
    '******************************************************************************
    'Routine: BtnAddPlb_Click
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnAddPlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddPlb.Click
        AddLib()
    End Sub

    '******************************************************************************
    'Routine: BtnRemovePlb_Click
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnRemovePlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemovePlb.Click
        ' With nothing selected the index is -1, and RemoveAt would throw, so the handler returns.
        If ListBoxLibFile.SelectedIndex < 0 Then Exit Sub
        ListBoxLibFile.Items.RemoveAt(ListBoxLibFile.SelectedIndex)
    End Sub
    '******************************************************************************
    'Routine: BtnUpPlb_MouseDn
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnUpPlb_MouseDn(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnUpPlb.MouseDown
        ' Pressing the button moves once at once, then the timer repeats the move until MouseUp
        ' stops it. MoveType is set before SetupMoveTimer because every tick reads it.
        MoveUpDown = -1
        MoveFile(MoveUpDown)
        MoveType = 0
        SetupMoveTimer()
    End Sub
    '******************************************************************************
    'Routine: BtnUpPlb_MouseUp
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnUpPlb_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnUpPlb.MouseUp
        ' Releasing the button ends the repeat started in BtnUpPlb_MouseDn.
        Timer1.Stop()
        Timer1.Enabled = False
    End Sub
    '******************************************************************************
    'Routine: BtnDownPlb_MouseDn
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnDownPlb_MouseDn(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnDownPlb.MouseDown
        ' Same press-and-repeat as the up button, with MoveUpDown = 1.
        MoveUpDown = 1
        MoveFile(MoveUpDown)
        MoveType = 0
        SetupMoveTimer()
    End Sub
    '******************************************************************************
    'Routine: BtnDnPlb_MouseUp
    'Returns: Nothing
    '******************************************************************************
    Private Sub BtnDnPlb_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnDownPlb.MouseUp
        Timer1.Stop()
        Timer1.Enabled = False
    End Sub
    '******************************************************************************
    'Routine: ListBoxLibFile_SelectedIndexChanged
    'Returns: Nothing
    '******************************************************************************
    Private Sub ListBoxLibFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxLibFile.SelectedIndexChanged
        ' Example with 3 items: selecting index 0 turns up off and down on, index 1 turns both on,
        ' and index 2 turns up on and down off. The delete menu item uses the same index > 0 test
        ' as move up.
        CntxtMIMoveUpPlb.Enabled = False
        CntxtMIMoveDownPlb.Enabled = False
        CntxtMIDeletePlb.Enabled = False
        If ListBoxLibFile.SelectedIndex > 0 Then CntxtMIDeletePlb.Enabled = True
        If ListBoxLibFile.SelectedIndex > 0 Then
            BtnUpPlb.Enabled = True
            CntxtMIMoveUpPlb.Enabled = True
        Else
            BtnUpPlb.Enabled = False
            CntxtMIMoveUpPlb.Enabled = False
        End If
        If ListBoxLibFile.SelectedIndex < ListBoxLibFile.Items.Count - 1 Then
            BtnDownPlb.Enabled = True
            CntxtMIMoveDownPlb.Enabled = True
        Else
            BtnDownPlb.Enabled = False
            CntxtMIMoveDownPlb.Enabled = False
        End If

    End Sub

#End Region



#Region "Context Menu handlers"
    Private Sub CntxtMnuAddPlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIAddPlb.Click
        AddLib()
    End Sub

    Private Sub CntxtMnuMoveUpPlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIMoveUpPlb.Click
        ' The context menu moves the entry a single step, with no timer repeat.
        MoveFile(-1)
    End Sub

    Private Sub CntxtMnuMoveDownPlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIMoveDownPlb.Click
        MoveFile(1)
    End Sub

    Private Sub CntxtMnuDeletePlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMIDeletePlb.Click
        ' The handler returns when the selected entry's text is empty.
        If (ListBoxLibFile.SelectedItem.ToString() = "") Then
            Exit Sub
        End If
        ListBoxLibFile.Items.RemoveAt(ListBoxLibFile.SelectedIndex)
    End Sub


#End Region


End Class
