' Event handlers on the wizard pages of the preferences form copy what the user enters into the
' IntrmPref working copy and report each edit through InputChanged. Most numeric boxes come in
' pairs. A TextChanged handler clears the box's error mark, mirrors its text into the tooltip and
' reports the change. A Leave handler parses the text, stores the value and writes the normalized
' value back into the box. The shared InhibitInp flag connects the two: a Leave handler raises it
' while rewriting its own box, so the TextChanged handlers this triggers skip their reporting.
' DfltPref supplies the values for the layer-name reset buttons and the Boolean column names of a
' newly created plb09 file.
#Region "Imports"

Imports LP_Misc.Utilities
Imports LP_Misc.Messages
Imports LP_Misc.XSysFile
Imports LP_Misc.Strings


Imports System.IO
Imports System.Drawing.Printing


Imports LPCore.Globals
Imports LPCore.LineMaster
Imports LPCore.PartMaster
Imports LPCore.PadMaster

Imports LPWControlLibrary

#End Region

#Region "Application Preferences - Wizard part"

Partial Public Class Pref
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The ratio is stored as a bare number with no unit conversion, unlike the length boxes below.
    ''' Non-numeric text is left in the box as typed, and the previously stored ratio is kept.
    ''' </summary>
    Private Sub TxtBxUsrSilkTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkTxtW.Leave
        If IsNumeric(TxtBxUsrSilkTxtW.Text) Then
            InhibitInp = True
            IntrmPref.Draft.SilkTxt.Ratio = CDbl(TxtBxUsrSilkTxtW.Text)
            ' Rewriting the box from the parsed number normalizes what the user typed; for
            ' example, "0.80" comes back as "0.8".
            TxtBxUsrSilkTxtW.Text = IntrmPref.Draft.SilkTxt.Ratio.ToString
            InhibitInp = False
        End If
    End Sub


    ''' <summary>
    ''' This handler has no InhibitInp test, so filling the combo from stored preferences also
    ''' reports a change. The list position itself is stored, so the order of the combo items must
    ''' match the SilkMap values; a cleared selection stores -1.
    ''' </summary>
    Private Sub CboBxUsrSilkMap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxUsrSilkMap.SelectedIndexChanged
        ' InputChanged runs before SilkMap is assigned, so anything it reads from Draft.SilkMap
        ' still holds the previous index.
        InputChanged()
        IntrmPref.Draft.SilkMap = CboBxUsrSilkMap.SelectedIndex
    End Sub


    ''' <summary>
    ''' Clearing the error and refreshing the tooltip come before the InhibitInp test, so they also
    ''' follow text written back by the Leave handler below; only the change report is skipped then.
    ''' </summary>
    Private Sub TxtBxUsrSilkRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkRnd.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSilkRnd, "")
        ToolTip1.SetToolTip(TxtBxUsrSilkRnd, TxtBxUsrSilkRnd.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' The text is passed with the current unit to CurUnit_str_2_mm_n, and the box is then rebuilt
    ''' from the stored number by ConvertToString, so the shown text always matches what was kept.
    ''' InhibitInp is raised around the rewrite so that the TextChanged handler above does not
    ''' report it as a user edit.
    ''' </summary>
    Private Sub TxtBxUsrSilkRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkRnd.Leave
        If IsNumeric(TxtBxUsrSilkRnd.Text) Then
            InhibitInp = True
            IntrmPref.Draft.SilkRnd = CurUnit_str_2_mm_n(TxtBxUsrSilkRnd.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrSilkRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkRnd)
            InhibitInp = False
        End If
    End Sub


    ''' <summary>
    ''' None of the TextChanged handlers in this group store a value; only the Leave handlers write
    ''' to IntrmPref.Draft. A typed value therefore reaches the working copy only once focus leaves
    ''' the box.
    ''' </summary>
    Private Sub TxtBxUsrAsyLnW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyLnW.TextChanged
        ErrorProvider1.SetError(TxtBxUsrAsyLnW, "")
        ToolTip1.SetToolTip(TxtBxUsrAsyLnW, TxtBxUsrAsyLnW.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrAsyLnW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyLnW.Leave
        If IsNumeric(TxtBxUsrAsyLnW.Text) Then
            InhibitInp = True
            IntrmPref.Draft.AsyLn = CurUnit_str_2_mm_n(TxtBxUsrAsyLnW.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrAsyLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AsyLn)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrAsyTxtHmin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtHmin.TextChanged
        ErrorProvider1.SetError(TxtBxUsrAsyTxtHmin, "")
        ToolTip1.SetToolTip(TxtBxUsrAsyTxtHmin, TxtBxUsrAsyTxtHmin.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' The minimum is stored on its own; nothing here compares it with the maximum.
    ''' </summary>
    Private Sub TxtBxUsrAsyTxtHmin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtHmin.Leave
        If IsNumeric(TxtBxUsrAsyTxtHmin.Text) Then
            InhibitInp = True
            IntrmPref.Draft.AssyTxt.Hmin = CurUnit_str_2_mm_n(TxtBxUsrAsyTxtHmin.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrAsyTxtHmin.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyTxt.Hmin)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrAsyTxtHmax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtHmax.TextChanged
        ErrorProvider1.SetError(TxtBxUsrAsyTxtHmax, "")
        ToolTip1.SetToolTip(TxtBxUsrAsyTxtHmax, TxtBxUsrAsyTxtHmax.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrAsyTxtHmax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtHmax.Leave
        If IsNumeric(TxtBxUsrAsyTxtHmax.Text) Then
            InhibitInp = True
            IntrmPref.Draft.AssyTxt.Hmax = CurUnit_str_2_mm_n(TxtBxUsrAsyTxtHmax.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrAsyTxtHmax.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyTxt.Hmax)
            ' Not (x > 0) holds for zero, negative and NaN values; for example, entering "0" shows
            ' the same text in both boxes. Only the minimum box's text changes here, and
            ' Draft.AssyTxt.Hmin keeps its old value until that box's own Leave handler parses it.
            ' Because InhibitInp is still True, that box's TextChanged also skips its change
            ' report.
            If Not (IntrmPref.Draft.AssyTxt.Hmax > 0) Then TxtBxUsrAsyTxtHmin.Text = TxtBxUsrAsyTxtHmax.Text
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrAsyTxtW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtW.TextChanged
        ErrorProvider1.SetError(TxtBxUsrAsyTxtW, "")
        ToolTip1.SetToolTip(TxtBxUsrAsyTxtW, TxtBxUsrAsyTxtW.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Like the silk ratio, this value is stored as a plain number with no unit conversion.
    ''' </summary>
    Private Sub TxtBxUsrasyTxtW_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyTxtW.Leave
        If IsNumeric(TxtBxUsrAsyTxtW.Text) Then
            InhibitInp = True
            IntrmPref.Draft.AssyTxt.Ratio = CDbl(TxtBxUsrAsyTxtW.Text)
            TxtBxUsrAsyTxtW.Text = IntrmPref.Draft.AssyTxt.Ratio.ToString
            InhibitInp = False
        End If
    End Sub


    Private Sub CboBxUsrAsyMap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxUsrAsyMap.SelectedIndexChanged
        InputChanged()
        IntrmPref.Draft.AssyMap = CboBxUsrAsyMap.SelectedIndex
    End Sub

    Private Sub TxtBxUsrAsyRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyRnd.TextChanged
        ErrorProvider1.SetError(TxtBxUsrAsyRnd, "")
        ToolTip1.SetToolTip(TxtBxUsrAsyRnd, TxtBxUsrAsyRnd.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrAsyRnd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrAsyRnd.Leave
        If IsNumeric(TxtBxUsrAsyRnd.Text) Then
            InhibitInp = True
            IntrmPref.Draft.AssyRnd = CurUnit_str_2_mm_n(TxtBxUsrAsyRnd.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrAsyRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.AssyRnd)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrCyLn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrCyLn.TextChanged
        ErrorProvider1.SetError(TxtBxUsrCyLn, "")
        ToolTip1.SetToolTip(TxtBxUsrCyLn, TxtBxUsrCyLn.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrCyLn_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrCyLn.Leave
        If IsNumeric(TxtBxUsrCyLn.Text) Then
            InhibitInp = True
            IntrmPref.Draft.CyLn = CurUnit_str_2_mm_n(TxtBxUsrCyLn.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrCyLn.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.CyLn)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrBdyOtl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrBodyOtl.TextChanged
        ErrorProvider1.SetError(TxtBxUsrBodyOtl, "")
        ToolTip1.SetToolTip(TxtBxUsrBodyOtl, TxtBxUsrBodyOtl.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrBdyOtl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrBodyOtl.Leave
        If IsNumeric(TxtBxUsrBodyOtl.Text) Then
            InhibitInp = True
            IntrmPref.Draft.BdyOtl = CurUnit_str_2_mm_n(TxtBxUsrBodyOtl.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrBodyOtl.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.BdyOtl)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrSMTabPM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSMTabPM.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSMTabPM, "")
        ToolTip1.SetToolTip(TxtBxUsrSMTabPM, TxtBxUsrSMTabPM.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    Private Sub TxtBxUsrSMTabPM_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrSMTabPM.Leave
        If IsNumeric(TxtBxUsrSMTabPM.Text) Then
            InhibitInp = True
            IntrmPref.Draft.SmaskT = CurUnit_str_2_mm_n(TxtBxUsrSMTabPM.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrSMTabPM.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SmaskT)
            InhibitInp = False
        End If
    End Sub

    Private Sub TxtBxUsrPMTPct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrPMTabPct.TextChanged
        ErrorProvider1.SetError(TxtBxUsrPMTabPct, "")
        ToolTip1.SetToolTip(TxtBxUsrPMTabPct, TxtBxUsrPMTabPct.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    ''' <summary>
    ''' This value is kept as a whole number without a unit, not passed through the unit conversion
    ''' used by the length boxes.
    ''' </summary>
    Private Sub TxtBxUsrPMTPct_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxUsrPMTabPct.Leave
        If IsNumeric(TxtBxUsrPMTabPct.Text) Then
            InhibitInp = True
            ' CInt rounds halves to even before Abs is applied; for example, "-12.6" becomes -13
            ' and then 13, while "2.5" becomes 2. Numeric text beyond the Integer range makes CInt
            ' raise OverflowException.
            IntrmPref.Draft.PmaskT = System.Math.Abs(CInt(TxtBxUsrPMTabPct.Text))
            ' The "0" format writes the integer back with no decimals.
            TxtBxUsrPMTabPct.Text = IntrmPref.Draft.PmaskT.ToString("0")
            InhibitInp = False
        End If
    End Sub


    Private Sub ChkBxOriginOnCY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxXonCY.CheckedChanged

        ' The check state is copied only when InhibitInp is False, so setting the box while
        ' loading preferences leaves Draft.XonCY as it is.
        If InhibitInp Then Exit Sub
        IntrmPref.Draft.XonCY = ChkBxXonCY.Checked
        InputChanged()
    End Sub


    ''' <summary>
    ''' The check state is not stored by this handler; only the change is reported.
    ''' </summary>
    Private Sub ChkBxWritePlb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxWritePlb09.CheckedChanged
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub


    Private Sub ChkBxEmailPlb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxEmailPlb.CheckedChanged
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub


    ''' <summary>
    ''' The dialog opens on the current plb file name, and a chosen path that does not exist can be
    ''' created after a yes/no prompt. A new file gets the header line, then one tab-separated row
    ''' of the default Boolean names followed by the attribute names. The box and the working copy
    ''' are set only when no exception reaches the outer Catch.
    ''' </summary>
    Private Sub BtnBrowsePlb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowsePlb.Click
        Try
            OpenFileDialog1.FileName = IntrmPref.Wzrd.plbName
            OpenFileDialog1.Filter = "PCBM User plb file (*.plb09)|*.plb09|All Files|*.*"
            ' Turning the existence check off lets the user type a new name, which the branch
            ' below offers to create.
            OpenFileDialog1.CheckFileExists = False
            ' Display the dialog and check if a file was selected.
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel OrElse OpenFileDialog1.FileName = "" Then
                ' Cancelling, or confirming an empty name, leaves both the box and the preference
                ' unchanged.
                Exit Sub
            Else ' A valid file name was selected from the dialog.
                If Not File.Exists(OpenFileDialog1.FileName) Then
                    Dim YorN As String
                    YorN = MessageYN("File does not exist:" + ControlChars.NewLine + OpenFileDialog1.FileName + ControlChars.NewLine + "Create new file?")
                    ' Only an "N" answer aborts; any other result from MessageYN goes on to create
                    ' the file.
                    If YorN = "N" Then Exit Sub
                    ' Create new plb file:
                    Dim newDir As String
                    Dim lngth As Integer

                    newDir = OpenFileDialog1.FileName
                    ' This splits off the folder. For "D:\Lib\My.plb09" the last backslash is at
                    ' index 6, and newDir becomes "D:\Lib\". The separator is the system's: "/"
                    ' where the dialog returns "/tmp/Lib/My.plb09".
                    lngth = newDir.LastIndexOf(Path.DirectorySeparatorChar)
                    newDir = newDir.Remove(lngth + 1)
                    ' CreateDirectory builds the whole missing folder chain in one call.
                    If Not Directory.Exists(newDir) Then Directory.CreateDirectory(newDir)
                    ' The file gets the header line, then a single row of names. For example, two
                    ' Boolean names B1, B2 and one attribute A1 give plbFileHdr, a line break,
                    ' then B1 Tab B2 Tab A1.
                    Dim s As String = plbFileHdr + ControlChars.NewLine
                    lngth = 0
                    ' The first name goes in without a leading tab, so PCBL needs at least one
                    ' element. With an empty array the index fails, and the outer Catch reports it
                    ' before the path is stored.
                    s += DfltPref.Glbl.PCBL(lngth).Name
                    ' The Boolean names come from DfltPref, while the attribute names come from
                    ' IntrmPref. Attributes edited in this session therefore appear in the new
                    ' file, but the Boolean names are always the defaults.
                    For lngth = 1 To UBound(DfltPref.Glbl.PCBL)             ' named Boolean values
                        s += ControlChars.Tab + DfltPref.Glbl.PCBL(lngth).Name
                    Next
                    For lngth = 0 To UBound(IntrmPref.Glbl.Attribs)
                        s += ControlChars.Tab + IntrmPref.Glbl.Attribs(lngth).Name
                    Next

                    Dim fileNum As Integer
                    Try
                        fileNum = FreeFile()
                        ' OpenMode.Output creates or overwrites the file. Print, unlike PrintLine,
                        ' adds no line break, so the name row ends without one.
                        FileOpen(fileNum, OpenFileDialog1.FileName, OpenMode.Output)
                        Print(fileNum, s)
                        FileClose(fileNum)                                      ' Close file.
                    Catch ex As Exception
                        ' A write failure is reported here, but execution continues, so the path
                        ' below is still stored even if the file was not written.
                        ReportExceptionCatched(ex)
                    End Try
                End If

                ' Both the visible box and the working copy receive the path, keeping them in
                ' step.
                TxtBxWizPlbFile.Text = OpenFileDialog1.FileName
                IntrmPref.Wzrd.plbName = OpenFileDialog1.FileName

                InputChanged()
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only the tooltip follows the text; this handler neither stores nor reports what is typed
    ''' into the box.
    ''' </summary>
    Private Sub TxtBxWizPlbFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxWizPlbFile.TextChanged
        ToolTip1.SetToolTip(TxtBxWizPlbFile, TxtBxWizPlbFile.Text)
    End Sub

    ''' <summary>
    ''' The selected CAD type is not stored here; only the change is reported.
    ''' </summary>
    Private Sub CboBxCADType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxCADType.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub


    ''' <summary>
    ''' A click may toggle an item's check box, so the change is reported at once. The checked
    ''' states themselves are copied into IntrmPref only when the list loses focus.
    ''' </summary>
    Private Sub ListViewWizAttrib_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewWizAttrib.MouseClick
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    ''' <summary>
    ''' Items are matched to Attribs by position: item n sets Attribs(n).include. The list must
    ''' therefore hold the attributes in the same order and have no more items than Attribs. An
    ''' empty list leaves Attribs untouched.
    ''' </summary>
    Private Sub ListViewWizAttrib_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewWizAttrib.Leave
        If InhibitInp Then Exit Sub
        Dim ix As Integer

        With ListViewWizAttrib
            ix = .Items.Count - 1
            If ix >= 0 Then
                For n As Integer = 0 To ix
                    IntrmPref.Glbl.Attribs(n).include = .Items(n).Checked
                Next
            End If
        End With
    End Sub
    '____  project systems preferences

    Private Sub CboBxAllVer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxAllVer.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        ' The text of the selected item is stored, not its index, so the version is kept by name
        ' and does not depend on the order of the combo items.
        IntrmPref.Wzrd.CadTool.Allegro.Ver = CboBxAllVer.SelectedItem.ToString
        InputChanged()
    End Sub

    Private Sub ChkBxAllFileCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxAllFileCase.CheckedChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.FileCase = ChkBxAllFileCase.Checked
        InputChanged()
    End Sub

    Private Sub ChkBxAllRunBat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxAllRunBat.CheckedChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.AutoRn = ChkBxAllRunBat.Checked
        InputChanged()
    End Sub

    Private Sub ChkBxAllNoGraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxAllNoGraph.CheckedChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.NoGraph = ChkBxAllNoGraph.Checked
        InputChanged()
    End Sub


    ''' <summary>
    ''' The current text is passed to GetFolder as its starting point, and the result goes straight
    ''' into both the box and the working copy. This handler does not call InputChanged itself, so
    ''' the tooltip is refreshed here explicitly.
    ''' </summary>
    Private Sub BtnAllScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAllScr.Click
        If InhibitInp Then Exit Sub
        TxtBxAllScr.Text = GetFolder(TxtBxAllScr.Text)
        IntrmPref.Wzrd.CadTool.Allegro.ScrptDir = TxtBxAllScr.Text
        ToolTip1.SetToolTip(TxtBxAllScr, TxtBxAllScr.Text)
    End Sub

    ''' <summary>
    ''' Each layer-name box writes one fixed slot of LyrNames, and this group uses slots 1 to 7, so
    ''' slot 0 is never set by these boxes. The text is stored on every keystroke exactly as typed,
    ''' an empty string included.
    ''' </summary>
    Private Sub TxtBxAllSMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllSMT.TextChanged
        ErrorProvider1.SetError(TxtBxAllSMT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(1) = TxtBxAllSMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAllSMB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllSMB.TextChanged
        ErrorProvider1.SetError(TxtBxAllSMB, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(2) = TxtBxAllSMB.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAllPMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllPMT.TextChanged
        ErrorProvider1.SetError(TxtBxAllPMT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(3) = TxtBxAllPMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAllSST_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllSST.TextChanged
        ErrorProvider1.SetError(TxtBxAllSST, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(4) = TxtBxAllSST.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAllADT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllADT.TextChanged
        ErrorProvider1.SetError(TxtBxAllADT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(5) = TxtBxAllADT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAllCY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAllCY.TextChanged
        ErrorProvider1.SetError(TxtBxAllCY, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(6) = TxtBxAllCY.Text
        InputChanged()
    End Sub

    Private Sub TxtBxAll3D_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxAll3D.TextChanged
        ErrorProvider1.SetError(TxtBxAll3D, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Allegro.LyrNames(7) = TxtBxAll3D.Text
        InputChanged()
    End Sub

    ''' <summary>
    ''' Writing each box's Text raises that box's TextChanged handler, which copies the default into
    ''' LyrNames because InhibitInp was just checked to be False. The reset therefore reaches the
    ''' working copy through those handlers rather than by direct assignment, and the closing
    ''' InputChanged reports it once more.
    ''' </summary>
    Private Sub BtnAllDflts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAllDflts.Click
        If InhibitInp Then Exit Sub
        TxtBxAllSMT.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(1)
        TxtBxAllSMB.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(2)
        TxtBxAllPMT.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(3)
        TxtBxAllSST.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(4)
        TxtBxAllADT.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(5)
        TxtBxAllCY.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(6)
        TxtBxAll3D.Text = DfltPref.Wzrd.CadTool.Allegro.LyrNames(7)
        InputChanged()
    End Sub


    ''' <summary>
    ''' This handler follows the same folder-picking pattern as the script folder above, but fills
    ''' LibDir.
    ''' </summary>
    Private Sub BtnBstaDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBstaDir.Click
        If InhibitInp Then Exit Sub
        TxtBxBstaDir.Text = GetFolder(TxtBxBstaDir.Text)
        IntrmPref.Wzrd.CadTool.BoardStation.LibDir = TxtBxBstaDir.Text
        ToolTip1.SetToolTip(TxtBxBstaDir, TxtBxBstaDir.Text)
    End Sub

    ''' <summary>
    ''' This group uses nine slots, 0 through 8, starting at slot 0 unlike the other two layer-name
    ''' groups. Its boxes also leave the error provider and the tooltip untouched.
    ''' </summary>
    Private Sub TxtBxBstaTop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaTop.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(0) = TxtBxBstaTop.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaBot_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaBot.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(1) = TxtBxBstaBot.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaSMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaSMT.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(2) = TxtBxBstaSMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaSMB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaSMB.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(3) = TxtBxBstaSMB.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaPMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaPMT.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(4) = TxtBxBstaPMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaSST_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaSST.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(5) = TxtBxBstaSST.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaADT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaADT.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(6) = TxtBxBstaADT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBstaCY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBstaCY.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(7) = TxtBxBstaCY.Text
        InputChanged()
    End Sub

    Private Sub TxtBxBsta3D_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBsta3D.TextChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.BoardStation.LyrNames(8) = TxtBxBsta3D.Text
        InputChanged()
    End Sub

    ''' <summary>
    ''' The box-to-slot mapping here must stay in step with the TextChanged handlers above, because
    ''' those handlers are what copy these defaults into IntrmPref.
    ''' </summary>
    Private Sub BtnBstaDflts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBstaDflts.Click
        If InhibitInp Then Exit Sub
        TxtBxBstaTop.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(0)
        TxtBxBstaBot.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(1)
        TxtBxBstaSMT.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(2)
        TxtBxBstaSMB.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(3)
        TxtBxBstaPMT.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(4)
        TxtBxBstaSST.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(5)
        TxtBxBstaADT.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(6)
        TxtBxBstaCY.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(7)
        TxtBxBsta3D.Text = DfltPref.Wzrd.CadTool.BoardStation.LyrNames(8)
        InputChanged()
    End Sub

    Private Sub BtnExpDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExpDir.Click
        If InhibitInp Then Exit Sub
        TxtBxExpDir.Text = GetFolder(TxtBxExpDir.Text)
        IntrmPref.Wzrd.CadTool.Expedition.LibDir = TxtBxExpDir.Text
        ToolTip1.SetToolTip(TxtBxExpDir, TxtBxExpDir.Text)
    End Sub


    ''' <summary>
    ''' As with the other version combo, the item text is stored, so a selection must exist when
    ''' this handler runs.
    ''' </summary>
    Private Sub CboBxOcadPcbVer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxOcadPCBVer.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.Ver = CboBxOcadPCBVer.SelectedItem.ToString
        InputChanged()
    End Sub


    Private Sub ChkBxOcadPcbRunBat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxOcadPcbRunBat.CheckedChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.AutoRn = ChkBxOcadPcbRunBat.Checked
        InputChanged()
    End Sub


    Private Sub ChkBxOcadPcbNoGraph_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxOcadPcbNoGraph.CheckedChanged
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.NoGraph = ChkBxOcadPcbNoGraph.Checked
        InputChanged()
    End Sub


    ''' <summary>
    ''' The chosen folder is stored as ScrptDir without a change report, like the other folder
    ''' buttons.
    ''' </summary>
    Private Sub BtnOcadPcbScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOcadPcbScr.Click
        If InhibitInp Then Exit Sub
        TxtBxOcadPcbScr.Text = GetFolder(TxtBxOcadPcbScr.Text)
        IntrmPref.Wzrd.CadTool.Orcad_PCB.ScrptDir = TxtBxOcadPcbScr.Text
        ToolTip1.SetToolTip(TxtBxOcadPcbScr, TxtBxOcadPcbScr.Text)
    End Sub


    ''' <summary>
    ''' This group has the same layout as the first layer-name group: slots 1 to 7 of its own
    ''' LyrNames array, with the error mark cleared before the InhibitInp test.
    ''' </summary>
    Private Sub TxtBxOrPSMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPSMT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSMT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1) = TxtBxOrPSMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxOrPSMB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPSMB.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSMB, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2) = TxtBxOrPSMB.Text
        InputChanged()
    End Sub

    Private Sub TxtBxOrPPMT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPPMT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPPMT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3) = TxtBxOrPPMT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxOrPSST_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPSST.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSST, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4) = TxtBxOrPSST.Text
        InputChanged()
    End Sub

    Private Sub TxtBxOrPADT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPADT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPADT, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5) = TxtBxOrPADT.Text
        InputChanged()
    End Sub

    Private Sub TxtBxOrPCY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrPCY.TextChanged
        ErrorProvider1.SetError(TxtBxOrPCY, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6) = TxtBxOrPCY.Text
        InputChanged()
    End Sub

    ''' <summary>
    ''' Slot 7 is the highest index written for this group.
    ''' </summary>
    Private Sub TxtBxOrP3D_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxOrP3D.TextChanged
        ErrorProvider1.SetError(TxtBxOrP3D, "")
        If InhibitInp Then Exit Sub
        IntrmPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7) = TxtBxOrP3D.Text
        InputChanged()
    End Sub


End Class
#End Region
