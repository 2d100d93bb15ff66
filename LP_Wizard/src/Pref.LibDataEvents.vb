' Manages three parts of the preferences form: the ordered list of library file paths, the ordered
' list of data attributes, and the user table of gate-array ball settings. Library paths come from
' a file dialog and can be reordered. Attributes are added, renamed, removed and reordered in
' place, and the first row always stays at the top. While a label edit is running, the Editing
' flag and EditIndex bring the selection back to the row being edited. The lead sub-type combo
' loads each calculator's stored settings, with InhibitInp stopping re-entry, and accepted changes
' end with InputChanged.
Imports System.IO
Imports LP_Misc.MMSMisc
Partial Public Class Pref
	Inherits System.Windows.Forms.Form
	
	'---------------------------------------------------------------------------------
	' File Name: Pref.frm
	'
	' Description: This form is used to set LP preferences for all the IPC calculators used
	' in this program.
	'
	' Revision history:
	' V1.00 - Initial Release
	'---------------------------------------------------------------------------------
	
	
	Private Sub AddLib()
		' Uses a new dialog on each call, starting in the program's library folder. The chosen
		' path is compared against existing entries ignoring case, so "C:\Lib\A" and "c:\lib\a"
		' count as the same file. A match shows a warning and nothing is added.
		Try
			
			OpenFileDialog1 = New OpenFileDialog()
			OpenFileDialog1.Filter = "PCBM Library Files (*." & Globals.plbFileExt & ")|*." & Globals.plbFileExt & "|All Files|*.*"
			OpenFileDialog1.InitialDirectory = Path.Combine(Globals.PgmDir, Globals.plbDir)
			
			Dim i As Integer
			If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				For i = 0 To ListBoxLibFile.Items.Count - 1
					If ListBoxLibFile.Items.Item(i).ToString().ToLower() = OpenFileDialog1.FileName.ToLower() Then
						MsgBox(My.Resources.Resources.LibraryFileExists, MsgBoxStyle.Exclamation, strMsgBox)
						Return
					End If
				Next 
				ListBoxLibFile.Items.Add(OpenFileDialog1.FileName)
				InputChanged()
			End If
		Catch excep As Exception
			Utilities.ReportExceptionCatched(excep)
		End Try
	End Sub
	
	''' <summary>
	''' Moves the selected path by dir places (-1 up, +1 down) and returns its final index. Example:
	''' with 3 paths and index 2 selected, dir +1 gives 3, which is not below Count. The list stays
	''' the same, BtnDownPlb is disabled and 2 is returned. With no selection the ArgumentException
	''' is reported, and the function returns its default 0.
	''' </summary>
	Private Function MoveFile(ByVal dir As Integer) As Integer
		Try
			Dim idx As Integer = ListBoxLibFile.SelectedIndex
			If idx < 0 Then
				Throw New System.ArgumentException
			End If
			' The text is captured before RemoveAt because the same value is reinserted at the
			' target.
			Dim ItemMoved As String = ListBoxLibFile.SelectedItem.ToString()
			MoveFile = idx + dir
			If MoveFile < ListBoxLibFile.Items.Count And MoveFile > -1 Then
				ListBoxLibFile.Items.RemoveAt(idx)
				ListBoxLibFile.Items.Insert(MoveFile, ItemMoved)
					   
				InputChanged()
			Else
				If idx = 0 Then
					BtnUpPlb.Enabled = False
				ElseIf idx = ListBoxLibFile.Items.Count - 1 Then 
					BtnDownPlb.Enabled = False
				End If
				' Reaching an edge stops Timer1, so a held button stops repeating there.
				Timer1.Stop()
				Timer1.Enabled = False
				MoveFile = idx
			End If
			' Reselecting keeps the moved entry highlighted, so the next move acts on it again.
			ListBoxLibFile.SelectedIndex = MoveFile
			ListBoxLibFile.Select()
			Return MoveFile
		Catch excep As Exception
			Utilities.ReportExceptionCatched(excep)
		End Try
	End Function
	
	''' <summary>
	''' Row 0 holds the fixed first attribute, so editing its label is cancelled. Other rows go
	''' through BeginEdit, which locks the controls and saves the old text.
	''' </summary>
	Private Sub ListViewLibData_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListViewLibData.BeforeLabelEdit
		Try
			If e.Item = 0 Then
				MsgBox("This selection cannot be modified", MsgBoxStyle.Exclamation, My.Resources.Resources.DataAttribute)
				e.CancelEdit = True
			Else
				BeginEdit(e.Item)
			End If
		Catch excep As Exception
			Utilities.ReportExceptionCatched(excep)
		End Try
	End Sub
	
	''' <summary>
	''' Runs when an in-place edit ends. A trimmed blank name deletes the row. A name equal to any
	''' of the first three default PCBL entries is refused, and so is a name used by another row;
	''' both checks ignore case. Only an accepted rename reaches InputChanged.
	''' </summary>
	Private Sub ListViewLibData_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles ListViewLibData.AfterLabelEdit
		Dim i As Integer
		
		' Editing stays True until EndEdit. A selection change raised while this handler runs,
		' such as while a message box is open, is sent back to EditIndex by ItemSelectionChanged.
		Editing = True
		CntxtMnuAttrib.Enabled = False
		PnlAttribBtns.Enabled = False

		EditIndex = e.Item
		i = e.Item
		If e.Label IsNot Nothing Then
			If e.Label.Trim() = "" Then
				ListViewLibData.Items.RemoveAt(i)
				e.CancelEdit = True
			End If
			If e.Label.ToLower() = Globals.DfltPref.Glbl.PCBL(0).Name.ToLower() Or e.Label.ToLower() = Globals.DfltPref.Glbl.PCBL(1).Name.ToLower() Or e.Label.ToLower() = Globals.DfltPref.Glbl.PCBL(2).Name.ToLower() Then
				MsgBox(My.Resources.Resources.DataAttribute1 & """" & e.Label & """" & My.Resources.Resources.IsProtected, MsgBoxStyle.Exclamation, My.Resources.Resources.DataAttribute)
				e.CancelEdit = True
			Else
				Dim j As Integer
				For j = 0 To ListViewLibData.Items.Count - 1
					' Skipping j = e.Item lets a row keep its own name. The GoTo skips
					' InputChanged but still restores the controls.
					If j <> e.Item AndAlso e.Label.ToLower() = ListViewLibData.Items(j).Text.ToLower Then
						MsgBox(My.Resources.Resources.DataAttribute2 & e.Label & My.Resources.Resources.ExistsInTheCurrentList, MsgBoxStyle.Exclamation, My.Resources.Resources.DataAttribute)
						e.CancelEdit = True
						GoTo EndEdit
					End If
				Next 
				InputChanged()
			End If
		Else
			' A Nothing label means the edit was cancelled or left unchanged. A still-empty row,
			' as added by BtnAddDat, is discarded.
			If ListViewLibData.Items(e.Item).Text = "" Then
				ListViewLibData.Items.RemoveAt(i)
			End If
			e.CancelEdit = True
		End If
' Every path comes here to re-enable the context menu and button panel that were disabled during
' the edit.
EndEdit:
		Editing = False
		CntxtMnuAttrib.Enabled = True
		PnlAttribBtns.Enabled = True
	End Sub
	
	Private Sub BtnAddDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddDat.Click
		' Adds an empty row and opens its editor at once. If the user leaves it empty,
		' AfterLabelEdit removes it.
		ListViewLibData.Items.Add("")
		ListViewLibData.Items(ListViewLibData.Items.Count - 1).BeginEdit()
	End Sub
	
	Private Sub CntxtMnuAttribItemAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMnuAttribItemAdd.Click
		' The context menu items reuse the button handlers through PerformClick, so both share one
		' code path.
		BtnAddDat.PerformClick()
	End Sub
	
	Private Sub BtnRemoveDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveDat.Click
		If ListViewLibData.SelectedItems.Count > 0 Then
			Dim i As Integer = ListViewLibData.SelectedItems(0).Index
			' The row named like the first default attribute cannot be removed.
			If ListViewLibData.Items(i).Text <> Globals.DfltPref.Glbl.Attribs(0).Name Then
				ListViewLibData.Items.RemoveAt(i)
				InputChanged()
			End If
		End If
	End Sub
	
	Private Sub CntxtMnuAttribItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMnuAttribItemDelete.Click
		BtnRemoveDat.PerformClick()
	End Sub
	
	Private Sub BtnModifyDat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModifyDat.Click
		If ListViewLibData.SelectedItems.Count > 0 Then
			Dim i As Integer = ListViewLibData.SelectedItems(0).Index
			If ListViewLibData.Items(i).Text <> Globals.DfltPref.Glbl.Attribs(0).Name Then
				' BeginEdit runs first so the old text is saved and the controls are locked before
				' the editor opens.
				BeginEdit(i)
				ListViewLibData.Items(i).BeginEdit()
			End If
		End If
	End Sub
	
	Private Sub CntxtMnuAttribItemModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMnuAttribItemModify.Click
		BtnModifyDat.PerformClick()
	End Sub
	
	''' <summary>
	''' Moves once right away, then sets MoveUpDown and MoveType before SetupMoveTimer. Releasing
	''' the button stops Timer1.
	''' </summary>
	Private Sub BtnUpAttrib_MouseDn(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnUpDat.MouseDown
		MoveUpDown = -1
		MoveAttrib(MoveUpDown)
		MoveType = 1
		SetupMoveTimer()
	End Sub
	
	Private Sub BtnUpAttrib_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnUpDat.MouseUp
		Timer1.Stop()
		Timer1.Enabled = False
	End Sub
	
	Private Sub BtnDownAttrib_MouseDn(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnDnDat.MouseDown
		MoveUpDown = 1
		MoveAttrib(MoveUpDown)
		MoveType = 1
		SetupMoveTimer()
	End Sub
	
	Private Sub BtnDnAttrib_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BtnDnDat.MouseUp
		Timer1.Stop()
		Timer1.Enabled = False
	End Sub
	
	Private Sub CntxtMnuMenuItemMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMnuAttribItemMoveUp.Click
		MoveAttrib(-1)
	End Sub
	
	Private Sub CntxtMnuAttribItemMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CntxtMnuAttribItemMoveDown.Click
		MoveAttrib(1)
	End Sub
	
	''' <summary>
	''' Undoes a selection change made while Editing is set. It reselects EditIndex and reopens its
	''' editor, so the user cannot leave a pending edit.
	''' </summary>
	Private Sub ListViewLibData_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewLibData.ItemSelectionChanged
		If Editing Then
			Editing = False
			e.Item.Selected = False
			ListViewLibData.Items(EditIndex).Selected = True
			BeginEdit(EditIndex)
			ListViewLibData.Items(EditIndex).BeginEdit()
		End If
	End Sub
	
	''' <summary>
	''' Locks the attribute menu and buttons and saves the current text in EditVal. AfterLabelEdit
	''' re-enables the controls at EndEdit.
	''' </summary>
	Private Sub BeginEdit(ByVal i As Integer)
		CntxtMnuAttrib.Enabled = False
		PnlAttribBtns.Enabled = False
		EditVal = ListViewLibData.Items(i).Text
	End Sub
	
	''' <summary>
	''' Enables controls by position. Row 0 cannot be modified, deleted or moved. Up needs index
	''' &gt; 1 so nothing takes row 0's place. Down needs an index from 1 to Count-2. Example: with
	''' 4 rows and index 1 selected, modify, delete and down are on and up is off.
	''' </summary>
	Private Sub ListViewLibData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewLibData.SelectedIndexChanged
		Try
			If ListViewLibData.SelectedItems.Count > 0 Then
				If ListViewLibData.SelectedItems(0).Index > 0 Then
					CntxtMnuAttribItemModify.Enabled = True
					CntxtMnuAttribItemDelete.Enabled = True
					BtnModifyDat.Enabled = True
					BtnRemoveDat.Enabled = True
				Else
					CntxtMnuAttribItemModify.Enabled = False
					CntxtMnuAttribItemDelete.Enabled = False
					BtnModifyDat.Enabled = False
					BtnRemoveDat.Enabled = False
				End If
					  
				If (ListViewLibData.SelectedItems(0).Index > 1) Then
					'The first attribute always stays at the top of the list.
					BtnUpDat.Enabled = True
					CntxtMnuAttribItemMoveUp.Enabled = True
				Else
					BtnUpDat.Enabled = False
					CntxtMnuAttribItemMoveUp.Enabled = False
				End If
					   
				If (ListViewLibData.SelectedItems(0).Index > 0) And (ListViewLibData.SelectedItems(0).Index < ListViewLibData.Items.Count - 1) Then
					BtnDnDat.Enabled = True
					CntxtMnuAttribItemMoveDown.Enabled = True
				Else
					BtnDnDat.Enabled = False
					CntxtMnuAttribItemMoveDown.Enabled = False
				End If
			End If
		Catch excep As Exception
			Utilities.ReportExceptionCatched(excep)
		End Try
	End Sub
	
	''' <summary>
	''' Works like MoveFile, except the target must be greater than 0, so row 0 is never replaced.
	''' Example: moving row 1 up gives target 0, which fails the check, so the row stays at 1 and
	''' Timer1 stops. With no selection, SelectedItems(0) throws and the error is reported.
	''' </summary>
	Private Function MoveAttrib(ByVal dir As Integer) As Integer
		Try
			Dim i As Integer = ListViewLibData.SelectedItems(0).Index
			If ListViewLibData.Items(i).Text <> Globals.DfltPref.Glbl.Attribs(0).Name Then
				' The ListViewItem object itself is moved. It must be removed before Insert
				' because one item cannot sit in a list twice.
				Dim temp As System.Windows.Forms.ListViewItem
				With ListViewLibData.SelectedItems
					temp = .Item(0)
				End With
				MoveAttrib = i + dir
				If MoveAttrib < ListViewLibData.Items.Count And MoveAttrib > 0 Then
					ListViewLibData.Items.RemoveAt(i)
					ListViewLibData.Items.Insert(MoveAttrib, temp)
					InputChanged()
				Else
					If i = 0 Then
						BtnUpDat.Enabled = False
					ElseIf i = ListViewLibData.Items.Count - 1 Then 
						BtnDnDat.Enabled = False
					End If
					Timer1.Stop()
					Timer1.Enabled = False
					MoveAttrib = i
				End If
				ListViewLibData.Items(MoveAttrib).Selected = True
				ListViewLibData.Select()
			End If
		Catch excep As Exception
			Utilities.ReportExceptionCatched(excep)
		End Try
	End Function
	
	Private Sub CboBxRLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxReadLibrary.SelectedIndexChanged
		' The tooltip shows the ListBoxLibFile entry at the same index, so combo entries must
		' follow the library list's order. It is set before the InhibitInp check, so it also
		' updates during programmatic loads.
		ToolTip1.SetToolTip(CboBxReadLibrary, CStr(ListBoxLibFile.Items.Item(CboBxReadLibrary.SelectedIndex)))
		If InhibitInp Then Return
 
		' A "Y" answer sets SetAllReadLib; any other answer clears it.
		If Messages.MessageYN(My.Resources.Resources.WouldYouLikeToMakeThisTheDefaultLibraryForAllComponentFamilies) = "Y" Then
			SetAllReadLib = True
		Else
			SetAllReadLib = False
		End If
		InputChanged()
	End Sub
	
	Private Sub CboBxWLibrary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxWriteLibrary.SelectedIndexChanged
		ToolTip1.SetToolTip(CboBxWriteLibrary, CStr(ListBoxLibFile.Items.Item(CboBxWriteLibrary.SelectedIndex)))
		If InhibitInp Then Return
		
		' Same prompt as for the read library, stored in SetAllWriteLib.
		If Messages.MessageYN(My.Resources.Resources.WouldYouLikeToMakeThisTheDefaultLibraryForAllComponentFamilies) = "Y" Then
			SetAllWriteLib = True
		Else
			SetAllWriteLib = False
		End If
		InputChanged()
	End Sub
	
	''' <summary>
	''' Records the selection before the user changes it; the change handler can restore this index.
	''' </summary>
	Private Sub CboBxIPCLeadSubType_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxIPCLeadSubType.MouseEnter
		LibIndex = CboBxIPCLeadSubType.SelectedIndex
	End Sub
	
	Private Sub CboBxIPCLeadSubType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxIPCLeadSubType.Enter
		' Records the index on focus; the change handler restores it when the gate-array table
		' check fails.
		LastIPCLeadSubType = CboBxIPCLeadSubType.SelectedIndex
	End Sub
	
	
	''' <summary>
	''' InhibitInp stays set until the end, so the index resets below do not run this handler again.
	''' For BGA, LGA and CGA, a true result from Check_GADGV restores LastIPCLeadSubType. A true
	''' result from AsnProc(LibIndex) restores LibIndex. Otherwise LibIndex takes the new index and
	''' that sub-type's settings load.
	''' </summary>
	Private Sub CboBxIPCLeadSubType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxIPCLeadSubType.SelectedIndexChanged
		If InhibitInp Then Return
		InhibitInp = True
		
		If PrefCalcType = Globals.CompType.BGA Or PrefCalcType = Globals.CompType.LGA Or PrefCalcType = Globals.CompType.CGA Then
			If Check_GADGV() Then
				CboBxIPCLeadSubType.SelectedIndex = LastIPCLeadSubType
				InhibitInp = False
				Return
			End If
		End If
		 
		If AsnProc(LibIndex) Then
			CboBxIPCLeadSubType.SelectedIndex = LibIndex
		Else
			LibIndex = CboBxIPCLeadSubType.SelectedIndex
			Dim i As Integer = CboBxIPCLeadSubType.SelectedIndex
			
			' LCC, MLD, MLF, PLC, SMTConnector, SO_FL and SOJ always load proc(0), whatever index
			' is chosen. BGA, CGA and LGA load into tmp_GAProcType, and CGA and LGA both use LGA
			' defaults.
			Select Case PrefCalcType
				Case Globals.CompType.BGA
					Load_GAStg(tmp_GAProcType.proc(i), Globals.DfltPref.Calc.BGA.proc(i))
				Case Globals.CompType.CAE
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.CAE.proc(i), Globals.DfltPref.Calc.CAE.proc(i))
				Case Globals.CompType.XTL
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.XTL.proc(i), Globals.DfltPref.Calc.XTL.proc(i))
				Case Globals.CompType.CHP
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.CHP.proc(i), Globals.DfltPref.Calc.CHP.proc(i))
				Case Globals.CompType.CHPArray
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.CHPA.proc(i), Globals.DfltPref.Calc.CHPA.proc(i))
				Case Globals.CompType.DFN
					LoadDFNEnv(Globals.IntrmPref.Calc.DFN.proc(i), Globals.DfltPref.Calc.DFN.proc(i), i)
				Case Globals.CompType.DIOSV
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.DIOSV.proc(i), Globals.DfltPref.Calc.DIOSV.proc(i))
				Case Globals.CompType.LCC
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.LCC.proc(0), Globals.DfltPref.Calc.LCC.proc(0))
				Case Globals.CompType.CGA, Globals.CompType.LGA
					Load_GAStg(tmp_GAProcType.proc(i), Globals.DfltPref.Calc.LGA.proc(i))
				Case Globals.CompType.MLD
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.MLD.proc(0), Globals.DfltPref.Calc.MLD.proc(0))
				Case Globals.CompType.MLF
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.MLF.proc(0), Globals.DfltPref.Calc.MLF.proc(0))
				Case Globals.CompType.OSC
					' Places the settings panel just below the combo box.
					Globals.pLoc.X = CboBxIPCLeadSubType.Location.X
					Globals.pLoc.Y = CboBxIPCLeadSubType.Location.Y + CboBxIPCLeadSubType.Height
					
					' Sub-types 2 and 3 turn on the three Check flags; every other index turns
					' them off.
					If CboBxIPCLeadSubType.SelectedIndex = 2 OrElse CboBxIPCLeadSubType.SelectedIndex = 3 Then
						Check.PadShp = True
						Check.Pin1Shp = True
						Check.LndOnAsy = True
					Else
						Check.PadShp = False
						Check.Pin1Shp = False
						Check.LndOnAsy = False
					End If
					ShowSMStg(Globals.pLoc)
					LoadOSCEnv(Globals.IntrmPref.Calc.OSC.proc(i), Globals.DfltPref.Calc.OSC.proc(i), i)
				Case Globals.CompType.PLC
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SOJ.proc(0), Globals.DfltPref.Calc.SOD.proc(0))
				Case Globals.CompType.QFN
					Load_FNEnv(Globals.IntrmPref.Calc.QFN.proc(i), Globals.DfltPref.Calc.QFN.proc(i), i)
				Case Globals.CompType.QFP
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.QFP.proc(i), Globals.DfltPref.Calc.QFP.proc(i))
				Case Globals.CompType.SMTConnector
					LoadSMProc(Globals.IntrmPref.Calc.SMTConnector.proc(0), Globals.DfltPref.Calc.SMTConnector.proc(0))
				Case Globals.CompType.SO
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SO.proc(i), Globals.DfltPref.Calc.SO.proc(i))
				Case Globals.CompType.SOD
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SOD.proc(i), Globals.DfltPref.Calc.SOD.proc(i))
				Case Globals.CompType.SO_FL
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SOFL.proc(0), Globals.DfltPref.Calc.SOFL.proc(0))
				Case Globals.CompType.SOJ
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SOJ.proc(0), Globals.DfltPref.Calc.SOJ.proc(0))
				Case Globals.CompType.SON
					Load_FNEnv(Globals.IntrmPref.Calc.SON.proc(i), Globals.DfltPref.Calc.SON.proc(i), i)
				Case Globals.CompType.SOT
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.SOT.proc(i), Globals.DfltPref.Calc.SOT.proc(i))
				Case Globals.CompType.TOtl
					ShowToHl()
					ShowSd()
					LoadSMProc(Globals.IntrmPref.Calc.TOtl.proc(i), Globals.DfltPref.Calc.TOtl.proc(i))
			End Select

		End If

		InhibitInp = False
	End Sub
	
	''' <summary>
	''' Returns True if ChkCell reports True for any cell. It does not stop early, so ChkCell runs
	''' on every cell of the grid.
	''' </summary>
	Private Function Check_GADGV() As Boolean
		Dim blnRtn As Boolean = False
		Dim iRow, iCol As Integer
		
		For iRow = 0 To DGVBGAUsr.Rows.Count - 1
			For iCol = 0 To DGVBGAUsr.Columns.Count - 1
				If ChkCell(iCol, iRow) Then blnRtn = True
			Next iCol
		Next iRow
		Return blnRtn
	End Function
	
	Private Sub RadBtnStg_GADflt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnStg_GADflt.CheckedChanged
		' Bold marks the checked option. The fonts and grid state update before the InhibitInp
		' check, so they also follow programmatic loads.
		If RadBtnStg_GAUsr.Checked = True Then
			RadBtnStg_GAUsr.Font = New Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
			RadBtnStg_GADflt.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Else
			RadBtnStg_GAUsr.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
			RadBtnStg_GADflt.Font = New Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
		End If
		En_GAUsrStg()

		If InhibitInp Then Return
		Dim i As Integer
		' CGA and LGA use the single entry 0; BGA uses the selected sub-type.
		If PrefCalcType = Globals.CompType.CGA Or PrefCalcType = Globals.CompType.LGA Then
			i = 0
		Else
			i = CboBxIPCLeadSubType.SelectedIndex
		End If
		tmp_GAProcType.proc(i).Dflt = RadBtnStg_GADflt.Checked
		InputChanged()
	End Sub
	
	''' <summary>
	''' The user option shows tab 0 with an editable grid that allows adding and deleting rows. The
	''' default option shows tab 1, makes the grid read-only and clears its current cell.
	''' </summary>
	Private Sub En_GAUsrStg()
		If RadBtnStg_GAUsr.Checked = True Then
			TabControlBGATables.SelectedIndex = 0
		Else
			TabControlBGATables.SelectedIndex = 1
			DGVBGAUsr.CurrentCell = Nothing
		End If
		DGVBGAUsr.ReadOnly = Not RadBtnStg_GAUsr.Checked
		DGVBGAUsr.AllowUserToAddRows = RadBtnStg_GAUsr.Checked
		DGVBGAUsr.AllowUserToDeleteRows = RadBtnStg_GAUsr.Checked
	End Sub
	
	Private Sub DGCBGAUsr_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVBGAUsr.ColumnHeaderMouseClick
		' A click on the column 0 header sorts rows by ball diameter, largest first. The temporary
		' data is then resized and every cell rechecked.
		If e.ColumnIndex = 0 Then  'Ball Diameter
			DGVBGAUsr.Sort(DGVBGAUsr.Columns(0), ComponentModel.ListSortDirection.Descending)
			ReDimTmp_GAProcType()
			Check_GADGV()
		End If
	End Sub
	
	Private Sub DGVBGAUsr_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVBGAUsr.CellEndEdit

		Dim AbsVal As Double
		Dim sVal As String
		Dim idx As Integer
		Dim iVal As Integer
		Dim r As Integer
		Dim c As Integer
		Dim sInt As String
		Dim fInputStr As String


		If PrefCalcType = Globals.CompType.CGA Or PrefCalcType = Globals.CompType.LGA Then
			idx = 0
		Else
			idx = CboBxIPCLeadSubType.SelectedIndex
		End If
		' This TableSize is provisional; the scan below replaces it.
		tmp_GAProcType.proc(idx).TableSize = DGVBGAUsr.Rows.Count - 1
		tmp_GAProcType.proc(idx).Dflt = RadBtnStg_GADflt.Checked

		If PrefCalcType = Globals.CompType.CGA Or PrefCalcType = Globals.CompType.LGA Then
			idx = 0
		Else
			idx = CboBxIPCLeadSubType.SelectedIndex
		End If

		'Let's evaluate the "required" rows.
		For r = DGVBGAUsr.Rows.Count - 1 To 0 Step -1
			If DGVBGAUsr.Rows(r).Cells(0).Value IsNot Nothing Then
				If IsNumeric(DGVBGAUsr.Rows(r).Cells(0).Value) Then
					Exit For
				End If
			End If
		Next

		tmp_GAProcType.proc(idx).TableSize = r


		r = e.RowIndex
		c = e.ColumnIndex
		If DGVBGAUsr.Rows(r).Cells(c) IsNot Nothing Then
			fInputStr = CStr(DGVBGAUsr.Rows(r).Cells(c).Value)
			' Non-numeric input leaves both the stored value and the cell unchanged. Numeric text
			' is converted from the current unit to millimetres and shown again in the current
			' unit. Column 1 instead keeps CInt's rounded integer, where "2.5" becomes 2.
			If IsNumeric(fInputStr) Then
				AbsVal = Utilities.CurUnit_str_2_mm_n(fInputStr, CInt(Globals.IntrmPref.Glbl.Unit.CurrentUnit))
				sVal = Globals.IntrmPref.Glbl.Unit.ConvertToString(AbsVal)
				iVal = CInt(fInputStr)
				sInt = iVal.ToString()
				Select Case c
					Case 0
						tmp_GAProcType.proc(idx).Proc(r).BallSize = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 1
						tmp_GAProcType.proc(idx).Proc(r).Setting.BallAdj = iVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sInt
					Case 2
						tmp_GAProcType.proc(idx).Proc(r).Setting.LandVar.minus = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 3
						tmp_GAProcType.proc(idx).Proc(r).Setting.LandVar.plus = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 4
						tmp_GAProcType.proc(idx).Proc(r).Setting.XYrnd = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 5
						' One column sets both the X and Y solder mask values.
						tmp_GAProcType.proc(idx).Proc(r).Setting.SolderMaskX = AbsVal
						tmp_GAProcType.proc(idx).Proc(r).Setting.SolderMaskY = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 6
						tmp_GAProcType.proc(idx).Proc(r).Setting.PasteMaskX = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
					Case 7
						tmp_GAProcType.proc(idx).Proc(r).Setting.CYX = AbsVal
						DGVBGAUsr.Rows(r).Cells(c).Value = sVal
				End Select
			End If
		End If

		' The edited cell is rechecked even when its input was not numeric.
		ChkCell(c, r)
		InputChanged()

	End Sub
	
End Class
