' Handles the events of the Pref preferences form for three areas: a user grid of grid-array ball
' sizes, the thru-hole pad settings, and the drafting silk values. Grid edits are checked cell by
' cell by ChkCell, and ReDimTmp_GAProcType copies the grid into tmp_GAProcType.proc(index). Text
' boxes convert their current-unit text to mm on Leave and store it in ThisStg or IntrmPref.Draft.
' Almost every change ends in InputChanged, and the shared InhibitInp flag suppresses that call
' while values are loaded or rewritten by code, so that a rewrite is not reported as a user edit.
Option Explicit On

Imports LP_Core
Imports LP_Core.Globals
Imports LP_Wizard.Utilities


Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region "Form Events (not UI - generated)"

    ''' <summary>
    ''' Blocks editing of any value column until the row has a numeric nominal size in column 0,
    ''' because the later checks and conversions for a row depend on that size.
    ''' </summary>
    Private Sub DGVBGAUsr_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGVBGAUsr.CellBeginEdit

        ' Column 0 itself can always be edited; an empty or non-numeric size cancels the edit of
        ' any other column in the same row.
        If e.ColumnIndex > 0 And Not (IsNumeric(DGVBGAUsr.Rows(e.RowIndex).Cells(0).Value)) Then
            MsgBox("Enter Size (nom) before entering other values", vbExclamation, strMsgBox)
            e.Cancel = True
            ' Selecting the size cell sends the user straight to the value that must be entered
            ' first.
            DGVBGAUsr.Rows(e.RowIndex).Cells(0).Selected = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Validates the cell at column x, row y (the grid indexer takes the column first) and sets its
    ''' ErrorText. It returns True and makes that cell current when a problem is found, and returns
    ''' False when the cell is acceptable.
    ''' </summary>
    Private Function ChkCell(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim cell As DataGridViewCell
        'store the padding values.
        Dim ErrPaddingSav As Point = New Point(-2, -2)

        'dim tooltip
        Dim ErrToolTip As ToolTip = Nothing

        'get the cell. Set the error text first, since the CellErroText property may not be Nothing.
        cell = DGVBGAUsr(x, y)
        ' Clearing the old text first means a cell that has since been corrected loses its error
        ' mark, because an empty result returns False before anything else is touched.
        cell.ErrorText = ""
        DGVBGAUsr.ShowCellErrors = True

        ' A filled cell is checked for value and range; an empty cell is checked only for whether
        ' its row already has a size.
        If Not DGVBGAUsr.Rows(y).Cells(x).Value Is Nothing Then
            Dim strType As String
            Dim v, u As Double

            'get type value
            strType = DGVBGAUsr.Rows(y).Cells(x).Value.ToString
            ' ChkIsNum gives the starting error text. Column 0 keeps it and skips the order checks
            ' when it is set, while the other columns overwrite it with their own check result.
            cell.ErrorText = ChkIsNum(strType)

            'check values
            Select Case x
                ' Sizes must fall strictly from top to bottom. For rows 0.75, 0.60, 0.50, typing
                ' 0.80 in the middle row gives 0.80 >= 0.75 and the message "Size must be less
                ' than above". Equal neighbours also fail.
                Case 0  'ball size. Must be an increasing series, report error
                    If Not cell.ErrorText = "" Then Exit Select
                    'get this data
                    v = CDbl(strType)

                    ' Row 0 has no row above it, so only the row below is compared.
                    If y > 0 Then
                        'check data of value above this one
                        Dim vAbv As DataGridViewCell = DGVBGAUsr.Rows(y - 1).Cells(x)
                        ' A neighbour that is empty or not numeric is skipped, so a half-filled
                        ' grid is not flagged for order.
                        If Not vAbv.Value Is Nothing AndAlso IsNumeric(vAbv.Value) Then
                            u = CDbl(vAbv.Value)
                            'the current value should be smaller
                            If (v >= u) Then
                                cell.ErrorText = "Size must be less than above"
                            End If
                        End If
                    End If

                    ' The last row has no row below it. When both neighbours fail, this message
                    ' replaces the one above because it is assigned last.
                    If y < DGVBGAUsr.Rows.Count - 1 Then
                        'check data of value below
                        Dim vBlw As DataGridViewCell = DGVBGAUsr.Rows(y + 1).Cells(x)
                        If Not vBlw Is Nothing AndAlso Not vBlw.Value Is Nothing AndAlso IsNumeric(vBlw.Value) Then
                            u = CDbl(vBlw.Value)
                            'the current value should be larger
                            If (v <= u) Then
                                cell.ErrorText = "Size must be greater than below"
                            End If
                        End If
                    End If
                ' The percent column is checked by ChkBGAPct. Unlike the other value columns, it
                ' is stored later without unit conversion.
                Case 1  'bga pct. Must be between 0 % - 1.0 %
                    cell.ErrorText = ChkBGAPct(strType)
                Case 2  'landvar minus
                    ' The minus land variation goes through ChkNotPos, so it cannot be positive,
                    ' while the plus side in column 3 falls to Case Else.
                    cell.ErrorText = ChkNotPos(strType)
                Case 4  'XY rnd
                    cell.ErrorText = ChkNotNeg(strType)
                Case 5, 6 'mask ball size in pads
                    ' The solder and paste mask columns are checked against this row's ball size.
                    ' This reads column 0 directly, which CellBeginEdit keeps filled for user
                    ' edits.
                    cell.ErrorText = ChkMask2BallSize(strType, DGVBGAUsr.Rows(y).Cells(0).Value.ToString)
                Case Else
                    ' This covers column 3 and any column after 6, including column 7, which
                    ' ReDimTmp_GAProcType stores as CYX.
                    cell.ErrorText = ChkNotNeg(strType)
            End Select
        Else
            ' An empty value in a row that already has a size is reported. A row with no size at
            ' all, such as the grid's blank entry row, produces no error.
            If Not DGVBGAUsr.Rows(y).Cells(0).Value Is Nothing Then
                cell.ErrorText = "Enter new value"
            End If
        End If

        If cell.ErrorText = "" Then
            Return False
        End If

        'Save the padding and size before setting to zero
        If cell.Tag Is Nothing Then
            ' The cell's original padding is kept in Tag the first time the cell is flagged, so
            ' later calls do not overwrite it with the zeroed padding.
            cell.Tag = cell.Style.Padding
            cell.Style.Padding = New Padding(0, 0, 0, 0)
            ErrPaddingSav = New Point(-2, -2) 'set to false
        End If

        'create the pointer to the tooltip
        If ErrToolTip Is Nothing Then
            ErrToolTip = New ToolTip()
            ErrToolTip.InitialDelay = 0
            ErrToolTip.ReshowDelay = 0
            ErrToolTip.Active = True
        End If

        'set the current cell to the current cell
        DGVBGAUsr.CurrentCell = DGVBGAUsr.Rows(y).Cells(x)
        Return True
    End Function

    ''' <summary>
    ''' After a user adds a row, the whole stored table for the current subtype is rebuilt from the
    ''' grid.
    ''' </summary>
    Private Sub DGVBGAUsr_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGVBGAUsr.UserAddedRow
        If InhibitInp = True Then Exit Sub

        'loop over all the rows and create the new interposer UserDefined BGAs
        ReDimTmp_GAProcType()
        ' ReDimTmp_GAProcType already calls InputChanged when it finds a sized row. This call also
        ' reports the change when it leaves early because no row has a numeric size.
        InputChanged()
    End Sub

    ''' <summary>
    ''' Deleting a row changes which sizes are neighbours, so the table is rebuilt and the size
    ''' order is rechecked.
    ''' </summary>
    Private Sub DGVBGAUsr_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGVBGAUsr.UserDeletedRow
        If InhibitInp = True Then Exit Sub

        'loop over all the rows and create the new interposer UserDefined BGAs or lands
        ReDimTmp_GAProcType()

        'reloop over all the rows and check them for validity
        Dim i As Integer
        ' Every size cell is rechecked because ChkCell first clears old errors. For example, with
        ' 0.8, 1.0, 0.6 the middle row is flagged; deleting it leaves 0.8, 0.6, and this loop
        ' removes the stale mark on the remaining rows.
        For i = 0 To DGVBGAUsr.RowCount - 1
            ChkCell(0, i)
        Next
        InputChanged()
    End Sub

    ''' <summary>
    ''' Saves intrmpref te user set defaults to the temporary array 
    ''' for all cavities in the interposer. andis used for ball drops that
    ''' change the number of cavities in the interposer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReDimTmp_GAProcType()
        ' Copies the grid into tmp_GAProcType.proc(index), converting length columns from the
        ' current unit to mm. The entry is replaced only when at least one row has a numeric size.
        Dim i, j, u As Integer
        Dim index As Integer

        ' for interposer/Laminate types THere is only one array entry, otherwise there is one for each subtype
        If PrefCalcType = Globals.CompType.LGA Or PrefCalcType = Globals.CompType.CGA Then
            ' LGA and CGA keep a single table in entry 0; every other type keeps one table per
            ' lead subtype, chosen by the subtype combo box.
            index = 0
        Else
            ' for others do the lead subtypes
            index = CboBxIPCLeadSubType.SelectedIndex
        End If

        'determine number rows in this array(does not use New if rowcound > 0)
        For i = DGVBGAUsr.Rows.Count - 1 To 0 Step -1
            ' Scanning upward stops at the last row with a numeric size, so i holds that row's
            ' index. If no row qualifies, the loop runs out and leaves i at -1.
            If Not DGVBGAUsr.Rows(i).Cells(0).Value Is Nothing AndAlso IsNumeric(DGVBGAUsr.Rows(i).Cells(0).Value) Then
                Exit For
            End If
        Next

        ' if there are not rows then we can't save them, So we onlt proceed if we have one, This case only occurs after we have
        ' just deleted all the data from the data grid view
        If i < 0 Then Exit Sub

        'reload the other value
        tmp_GAProcType.proc(index).TableSize = i
        ' TableSize keeps the index of the last sized row, for example 2 for three sized rows. The
        ' array is then sized from the full row count, so a blank row at the end of the grid still
        ' gets an entry.
        i = DGVBGAUsr.Rows.Count - 1
        ' ReDim without Preserve discards the previous entries, so every slot is filled fresh by
        ' the loop below. For four grid rows, Proc(3) gives indices 0 to 3.
        ReDim tmp_GAProcType.proc(index).Proc(i)
        ' The default/user choice is stored with the table, so each subtype keeps its own
        ' selection.
        tmp_GAProcType.proc(index).Dflt = RadBtnStg_GADflt.Checked
        ' Each row and column is mapped by column position, so reordering the grid columns would
        ' change which field receives each value.
        For j = 0 To i
            For u = 0 To DGVBGAUsr.Columns.Count - 1
                Select Case u
                    Case 0
                        'ball size
                        tmp_GAProcType.proc(index).Proc(j).BallSize = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 1
                        'bga pct
                        tmp_GAProcType.proc(index).Proc(j).Setting.BallAdj = DGVBGAUsr.Rows(j).Cells(u).Value
                    Case 2
                        'landvar minus
                        tmp_GAProcType.proc(index).Proc(j).Setting.LandVar.minus = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 3
                        'landvar plus
                        tmp_GAProcType.proc(index).Proc(j).Setting.LandVar.plus = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 4
                        'XYrnd
                        tmp_GAProcType.proc(index).Proc(j).Setting.XYrnd = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 5
                        'solder mask
                        tmp_GAProcType.proc(index).Proc(j).Setting.SolderMaskX = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                        ' One mask column sets both the X and the Y solder mask value, so the two
                        ' stay equal for user rows.
                        tmp_GAProcType.proc(index).Proc(j).Setting.SolderMaskY = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 6
                        'paste mask
                        tmp_GAProcType.proc(index).Proc(j).Setting.PasteMaskX = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    Case 7
                        'Cy
                        tmp_GAProcType.proc(index).Proc(j).Setting.CYX = CurUnit_str_2_mm_n(DGVBGAUsr.Rows(j).Cells(u).Value, IntrmPref.Glbl.Unit.CurrentUnit)
                    ' Columns past 7 are not stored.
                    Case Else
                        'unused
                End Select
            Next
        Next
        ' Reported only after a successful rebuild; the early exit above leaves the temporary data
        ' and the change state untouched.
        InputChanged()

    End Sub


#End Region

#Region "Page Settings- General"

#Region "General Page Events"

    ''' <summary>
    ''' Passes the solder-mask panel's own change event on to the form, except while values are
    ''' being loaded or rewritten by code.
    ''' </summary>
    Private Sub InputChangedEaventHanler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PnlSMStg.InputChanged
        If InhibitInp = False Then InputChanged()
    End Sub

#End Region


#End Region

#Region "ThruHole Page"

#Region "Control value changed procedures"

    ''' <summary>
    ''' Fonts and enabled controls are computed from RadBtnPthUsrStg.Checked, so the result is the
    ''' same whichever of the two buttons changed.
    ''' </summary>
    Private Sub RadBtnPthDfltStg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthDfltStg.CheckedChanged
        'Enable PTHUsr Panel on PTH Pad Group Box
        EnPTHUsrStg()

        If RadBtnPthUsrStg.Checked Then
            ' The selected choice is shown in bold and the other in regular weight.
            RadBtnPthUsrStg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnPthDfltStg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            RadBtnPthUsrStg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnPthDfltStg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        End If
        ' Fonts and enabling are updated even during code-driven loads, so the display matches the
        ' loaded values; only the change report is suppressed.
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' The user pad fields can be edited only while the user setting is chosen, so the default
    ''' settings cannot be altered by accident.
    ''' </summary>
    Private Sub EnPTHUsrStg()
        'Enable PTHUsr Panel on PTH Pad Group Box
        TxtBxPthUsrCrnd.Enabled = RadBtnPthUsrStg.Checked
        TxtBxPthUsrXYRnd.Enabled = RadBtnPthUsrStg.Checked
        TxtBxPthUsrSmaskPM.Enabled = RadBtnPthUsrStg.Checked
        CboBxPthOrigin.Enabled = RadBtnPthUsrStg.Checked
        CboBxPTHPadShp.Enabled = RadBtnPthUsrStg.Checked
        CboBxPTHPin1Shp.Enabled = RadBtnPthUsrStg.Checked
        TxtBxPthUsrCrnrRad.Enabled = RadBtnPthUsrStg.Checked
        CboBxPthLndOnAsy.Enabled = RadBtnPthUsrStg.Checked
    End Sub

    ''' <summary>
    ''' Removes any old validation mark and puts the full text in the tooltip, so long values can be
    ''' read, then reports the edit unless it comes from code.
    ''' </summary>
    Private Sub TxtBxPthUserCrnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrCrnd.TextChanged
        ErrorProvider1.SetError(TxtBxPthUsrCrnd, "")
        ToolTip1.SetToolTip(TxtBxPthUsrCrnd, TxtBxPthUsrCrnd.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' The value is committed when focus leaves the box. Text that is not numeric is left as typed
    ''' and is not stored.
    ''' </summary>
    Private Sub TxtBxPthUserCrnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrCrnd.Leave
        If IsNumeric(TxtBxPthUsrCrnd.Text) Then
            ' Raising InhibitInp keeps the text rewrite below from firing TextChanged and
            ' reporting a second change.
            InhibitInp = True
            ThisStg.Usr.Crnd = CurUnit_str_2_mm_n(TxtBxPthUsrCrnd.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            ' The box is refilled from the stored mm value through ConvertToString, so what it
            ' shows is exactly what was saved, in the current unit's format.
            TxtBxPthUsrCrnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.Crnd)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthUserXYRnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrXYRnd.TextChanged
        ErrorProvider1.SetError(TxtBxPthUsrXYRnd, "")
        ToolTip1.SetToolTip(TxtBxPthUsrXYRnd, TxtBxPthUsrXYRnd.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthUserXYRnd_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrXYRnd.Leave
        If IsNumeric(TxtBxPthUsrXYRnd.Text) Then
            InhibitInp = True
            ThisStg.Usr.XYrnd = CurUnit_str_2_mm_n(TxtBxPthUsrXYRnd.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthUsrXYRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.XYrnd)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthUsrSmaskPMX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrSmaskPM.TextChanged
        ErrorProvider1.SetError(TxtBxPthUsrSmaskPM, "")
        ToolTip1.SetToolTip(TxtBxPthUsrSmaskPM, TxtBxPthUsrSmaskPM.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthUsrSmaskPMX_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrSmaskPM.Leave
        If IsNumeric(TxtBxPthUsrSmaskPM.Text) Then
            InhibitInp = True
            ThisStg.Usr.SMpmX = CurUnit_str_2_mm_n(TxtBxPthUsrSmaskPM.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthUsrSmaskPM.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.SMpmX)
            InhibitInp = False
        End If
    End Sub
    ''' <summary>
    ''' Shape selections are read elsewhere; here they are only reported as changed.
    ''' </summary>
    Private Sub CboBxPTHUsrPadShp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPTHPadShp.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        InputChanged()

    End Sub
    Private Sub CboBxPthUsrPin1Shp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPTHPin1Shp.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthUsrCrnrRad_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrCrnrRad.TextChanged
        ErrorProvider1.SetError(TxtBxPthUsrCrnrRad, "")
        ToolTip1.SetToolTip(TxtBxPthUsrCrnrRad, TxtBxPthUsrCrnrRad.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthUsrCrnrRad_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthUsrCrnrRad.Leave
        If IsNumeric(TxtBxPthUsrCrnrRad.Text) Then
            InhibitInp = True
            ThisStg.Usr.CrnrRad = CurUnit_str_2_mm_n(TxtBxPthUsrCrnrRad.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthUsrCrnrRad.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.CrnrRad)
            InhibitInp = False
        End If
    End Sub
    Private Sub CboBxPthLndOnAsy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxPthLndOnAsy.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

    ''' <summary>
    ''' All five fabrication level buttons share FabLvlChanged, which works from the current Checked
    ''' states and not from the sender.
    ''' </summary>
    Private Sub RadBtnPthFabLvlProp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthFabLvlProp.CheckedChanged
        FabLvlChanged()
    End Sub

    Private Sub RadBtnPthFabLvlUsr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthFabLvlUsr.CheckedChanged
        FabLvlChanged()
    End Sub

    Private Sub RadBtnPthFabLvlLeast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthFabLvlLeast.CheckedChanged
        FabLvlChanged()
    End Sub

    Private Sub RadBtnPthFabLvlNom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthFabLvlNom.CheckedChanged
        FabLvlChanged()
    End Sub

    Private Sub RadBtnPthFabLvlMost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPthFabLvlMost.CheckedChanged
        FabLvlChanged()
    End Sub

    ''' <summary>
    ''' Recomputes the look of the fabrication level group. One switch raises CheckedChanged on two
    ''' buttons, so this can run twice, and both runs end in the same state.
    ''' </summary>
    Private Sub FabLvlChanged()

        'Default all fonts to regular
        RadBtnPthFabLvlUsr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadBtnPthFabLvlLeast.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadBtnPthFabLvlNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadBtnPthFabLvlMost.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadBtnPthFabLvlProp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        ' Every user field is disabled first, so leaving the user level always locks them again.
        TxtBxPthAnnRngU.Enabled = False
        TxtBxPthHleOvrLdU.Enabled = False
        TxtBxPthFabAllowU.Enabled = False
        TxtBxPthThIdOvrHoleU.Enabled = False
        TxtBxPthTHOdOvrIdU.Enabled = False
        TxtBxPthSpkPctU.Enabled = False
        TxtBxPthCYU.Enabled = False

        ' Only the user level makes its seven fields editable; the fixed levels just bold their
        ' own button.
        If RadBtnPthFabLvlUsr.Checked Then
            RadBtnPthFabLvlUsr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            TxtBxPthAnnRngU.Enabled = True
            TxtBxPthHleOvrLdU.Enabled = True
            TxtBxPthFabAllowU.Enabled = True
            TxtBxPthThIdOvrHoleU.Enabled = True
            TxtBxPthTHOdOvrIdU.Enabled = True
            TxtBxPthSpkPctU.Enabled = True
            TxtBxPthCYU.Enabled = True

        ElseIf RadBtnPthFabLvlLeast.Checked Then
            RadBtnPthFabLvlLeast.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ElseIf RadBtnPthFabLvlNom.Checked Then
            RadBtnPthFabLvlNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ElseIf RadBtnPthFabLvlMost.Checked Then
            RadBtnPthFabLvlMost.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else

            ' The proportional button is bolded whenever none of the other four is checked,
            ' including the moment when no button is checked yet.
            RadBtnPthFabLvlProp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        End If
        ' The change is reported only for user actions, not during loads done with InhibitInp set.
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub


    Private Sub TxtBxPthAnnRngU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthAnnRngU.TextChanged
        ErrorProvider1.SetError(TxtBxPthAnnRngU, "")
        ToolTip1.SetToolTip(TxtBxPthAnnRngU, TxtBxPthAnnRngU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Stores the annular ring value in mm in ThisStg.Usr and redisplays it, in the same way as the
    ''' other Leave handlers.
    ''' </summary>
    Private Sub TxtBxPthAnnRngU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthAnnRngU.Leave
        If IsNumeric(TxtBxPthAnnRngU.Text) Then
            InhibitInp = True
            ThisStg.Usr.AnnRng = CurUnit_str_2_mm_n(TxtBxPthAnnRngU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthAnnRngU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.AnnRng)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthHleOvrLdU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthHleOvrLdU.TextChanged
        ErrorProvider1.SetError(TxtBxPthHleOvrLdU, "")
        ToolTip1.SetToolTip(TxtBxPthHleOvrLdU, TxtBxPthHleOvrLdU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Hole-over-lead value follows the same convert, store and redisplay path into
    ''' ThisStg.Usr.HoleOvrLd.
    ''' </summary>
    Private Sub TxtBxPthHleOvrLdU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthHleOvrLdU.Leave
        If IsNumeric(TxtBxPthHleOvrLdU.Text) Then
            InhibitInp = True
            ThisStg.Usr.HoleOvrLd = CurUnit_str_2_mm_n(TxtBxPthHleOvrLdU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthHleOvrLdU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.HoleOvrLd)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthFabAllowU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthFabAllowU.TextChanged
        ErrorProvider1.SetError(TxtBxPthFabAllowU, "")
        ToolTip1.SetToolTip(TxtBxPthFabAllowU, TxtBxPthFabAllowU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Fabrication allowance is converted from the current unit and stored in ThisStg.Usr.FabAllow.
    ''' </summary>
    Private Sub TxtBxPthFabAllowU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthFabAllowU.Leave
        If IsNumeric(TxtBxPthFabAllowU.Text) Then
            InhibitInp = True
            ThisStg.Usr.FabAllow = CurUnit_str_2_mm_n(TxtBxPthFabAllowU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthFabAllowU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.FabAllow)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthThIdOvrHoleU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthThIdOvrHoleU.TextChanged
        ErrorProvider1.SetError(TxtBxPthThIdOvrHoleU, "")
        ToolTip1.SetToolTip(TxtBxPthThIdOvrHoleU, TxtBxPthThIdOvrHoleU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Thermal inner diameter over hole is stored in mm in ThisStg.Usr.ThIdOvrHole.
    ''' </summary>
    Private Sub TxtBxPthThIdOvrHoleU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthThIdOvrHoleU.Leave
        If IsNumeric(TxtBxPthThIdOvrHoleU.Text) Then
            InhibitInp = True
            ThisStg.Usr.ThIdOvrHole = CurUnit_str_2_mm_n(TxtBxPthThIdOvrHoleU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthThIdOvrHoleU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.ThIdOvrHole)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthTHOdOvrIdU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthTHOdOvrIdU.TextChanged
        ErrorProvider1.SetError(TxtBxPthTHOdOvrIdU, "")
        ToolTip1.SetToolTip(TxtBxPthTHOdOvrIdU, TxtBxPthTHOdOvrIdU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    ''' <summary>
    ''' Thermal outer diameter over inner diameter is stored in mm in ThisStg.Usr.ThOdOvrId.
    ''' </summary>
    Private Sub TxtBxPthTHOdOvrIdU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthTHOdOvrIdU.Leave
        If IsNumeric(TxtBxPthTHOdOvrIdU.Text) Then
            InhibitInp = True
            ThisStg.Usr.ThOdOvrId = CurUnit_str_2_mm_n(TxtBxPthTHOdOvrIdU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthTHOdOvrIdU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.ThOdOvrId)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthSpkPctU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthSpkPctU.TextChanged
        ErrorProvider1.SetError(TxtBxPthSpkPctU, "")
        ToolTip1.SetToolTip(TxtBxPthSpkPctU, TxtBxPthSpkPctU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthSpkPctU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthSpkPctU.Leave
        ' The range test keeps the Integer conversion below from overflowing; a number such as
        ' 1E12 passes IsNumeric but is ignored here.
        If IsNumeric(TxtBxPthSpkPctU.Text) AndAlso CDbl(TxtBxPthSpkPctU.Text) >= Integer.MinValue AndAlso CDbl(TxtBxPthSpkPctU.Text) <= Integer.MaxValue Then

            ' The spoke percent is a whole number and not a length, so it skips the mm conversion
            ' used by the other boxes.
            InhibitInp = True
            'Since this is  a percent we only allow whole numbers. to do this the number in TxtBxSolderMaskPMUsr
            '(a string) should be converted to a integer before it is converted to a string
            ThisStg.Usr.ThSpokePct = CType(TxtBxPthSpkPctU.Text, Integer)
            ' CType rounds to the nearest integer, with halves going to the even value, so 12.6 is
            ' stored and shown as 13 and 12.5 as 12.
            TxtBxPthSpkPctU.Text = ThisStg.Usr.ThSpokePct.ToString
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxPthCYU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthCYU.TextChanged
        ErrorProvider1.SetError(TxtBxPthCYU, "")
        ToolTip1.SetToolTip(TxtBxPthCYU, TxtBxPthCYU.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxPthCYU_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxPthCYU.Leave
        If IsNumeric(TxtBxPthCYU.Text) Then
            ' The clearance value is written to the "User" entry of ThisStg.Enviroments, not to
            ' ThisStg.Usr like the other fields.
            InhibitInp = True
            'u say PTH asymetric but the Text box belongs to CEU and these 2 are the same control
            ThisStg.Enviroments("User").CYX = CurUnit_str_2_mm_n(TxtBxPthCYU.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxPthCYU.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("User").CYX)
            InhibitInp = False
        End If
    End Sub

#End Region
#End Region

#Region "Drafting Control Procedures"

    ''' <summary>
    ''' Only the default drafting button is wired. The handler reads RadBtnUsrDrft.Checked, so the
    ''' user button's state still decides the result.
    ''' </summary>
    Private Sub RadBtnDfltDrft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnDfltDrft.CheckedChanged
        DrftBtnChanged()
    End Sub

    ''' <summary>
    ''' Bolds the chosen drafting option and enables the user drafting panel only for the user
    ''' option.
    ''' </summary>
    Private Sub DrftBtnChanged()
        If RadBtnUsrDrft.Checked Then
            RadBtnUsrDrft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnDfltDrft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            RadBtnUsrDrft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadBtnDfltDrft.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        End If
        PnlDrftUsr1.Enabled = RadBtnUsrDrft.Checked
        ' InhibitInp is not checked here, so this reports a change even when the buttons are set
        ' by code.
        InputChanged()

    End Sub


    ''' <summary>
    ''' Silk line width text follows the same clear-error, tooltip and notify pattern as the pad
    ''' boxes.
    ''' </summary>
    Private Sub TxtBxUsrSilkLnW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkLnW.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSilkLnW, "")
        ToolTip1.SetToolTip(TxtBxUsrSilkLnW, TxtBxUsrSilkLnW.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrSilkLnW_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkLnW.Leave
        If IsNumeric(TxtBxUsrSilkLnW.Text) Then
            InhibitInp = True
            ' Drafting values go straight into IntrmPref.Draft rather than ThisStg, stored in mm.
            IntrmPref.Draft.SilkLn = CurUnit_str_2_mm_n(TxtBxUsrSilkLnW.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrSilkLnW.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkLn)
            InhibitInp = False
        End If
    End Sub
    Private Sub TxtBxUsrSilkTxtH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkTxtH.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSilkTxtH, "")
        ToolTip1.SetToolTip(TxtBxUsrSilkTxtH, TxtBxUsrSilkTxtH.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub
    Private Sub TxtBxUsrSilkTxtH_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkTxtH.Leave
        If IsNumeric(TxtBxUsrSilkTxtH.Text) Then
            InhibitInp = True
            ' Silk text height is stored in mm in IntrmPref.Draft.SilkTxt.H and redisplayed in the
            ' current unit.
            IntrmPref.Draft.SilkTxt.H = CurUnit_str_2_mm_n(TxtBxUsrSilkTxtH.Text, IntrmPref.Glbl.Unit.CurrentUnit)
            TxtBxUsrSilkTxtH.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Draft.SilkTxt.H)
            InhibitInp = False
        End If
    End Sub
    ''' <summary>
    ''' The silk text width box clears its error mark, mirrors its text into the tooltip and reports
    ''' the edit unless InhibitInp is set.
    ''' </summary>
    Private Sub TxtBxUsrSilkTxtW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxUsrSilkTxtW.TextChanged
        ErrorProvider1.SetError(TxtBxUsrSilkTxtW, "")
        ToolTip1.SetToolTip(TxtBxUsrSilkTxtW, TxtBxUsrSilkTxtW.Text)
        If InhibitInp Then Exit Sub
        InputChanged()
    End Sub

#End Region


End Class
