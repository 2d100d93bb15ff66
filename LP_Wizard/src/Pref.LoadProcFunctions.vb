' Fills the preference form's processing controls from a user set and a default set of settings.
' Grid-array tables go through Load_GAProc and Load_GAStg, surface-mount settings through
' LoadSMProc, and through-hole settings through LoadPTHProc. Each loader takes a user record and a
' default record, shows user values in editable controls and default values beside them, and turns
' lengths into display text with IntrmPref.Glbl.Unit.ConvertToString. The loaders share form
' state: ThisStg holds user values and environment goals, tmp_GAProcType holds a working copy of
' the grid-array tables, and the Check flags decide which optional controls get filled. ResetSM
' clears those flags and hides the setting panels.
Option Explicit On
Imports System.Math
Imports LPWMsgBox
Imports LPCore.Utility.TypeConverter

Partial Public Class Pref
	Inherits System.Windows.Forms.Form

#Region "Proc Functions"
	''' <summary>
	''' Copies the user grid-array tables into tmp_GAProcType, fills the IPC sub-type selector from
	''' the default descriptions, and then shows the first sub-type's tables through Load_GAStg.
	''' </summary>
	Private Sub Load_GAProc(ByVal UsrType As Globals.s_GAProcType, ByVal DfltType As Globals.s_GAProcType)
		Dim k As Integer
		Dim iCnt As Integer
		Dim m As Integer
		Dim ii As Integer

		DGVBGADflt.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		DGVBGAUsr.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize

		DGVBGAUsr.Columns(0).ReadOnly = False

		' Only DfltRLib is copied into the working copy here; DfltRLib and DfltWLib both go to
		' SetLibIndx further down.
		tmp_GAProcType.DfltRLib = UsrType.DfltRLib

		' The number of sub-types comes from the built-in preferences for the current component
		' type (CGA, LGA, or BGA for any other type), not from UsrType, so UsrType.proc must have
		' at least m+1 entries or the copy loop throws.
		If PrefCalcType = CompType.CGA Then
			m = UBound(DfltPref.Calc.CGA.proc)
		ElseIf PrefCalcType = CompType.LGA Then
			m = UBound(DfltPref.Calc.LGA.proc)
		Else
			m = UBound(DfltPref.Calc.BGA.proc)
		End If

		' Columns 1 to 4 take column 0's ReadOnly value, which was just set to False, so the first
		' five user-grid columns are editable.
		For ii = 1 To 4
			DGVBGAUsr.Columns(ii).ReadOnly = DGVBGAUsr.Columns(0).ReadOnly
		Next

		' ReDim keeps upper bound m, so the working copy gets m+1 sub-types, e.g. UBound 2 gives
		' entries 0, 1 and 2.
		ReDim tmp_GAProcType.proc(m)

		For k = 0 To m
			tmp_GAProcType.proc(k).Dflt = UsrType.proc(k).Dflt
			' TableSize is used as an upper index, not a count: a TableSize of 4 means rows 0 to
			' 4, five rows in all.
			iCnt = UsrType.proc(k).TableSize
			tmp_GAProcType.proc(k).TableSize = iCnt

			' Each sub-type's table is rebuilt at the user's size before the field-by-field copy,
			' so the working copy has its own array to change.
			ReDim tmp_GAProcType.proc(k).Proc(iCnt)

			For ii = 0 To iCnt
				tmp_GAProcType.proc(k).Proc(ii).BallSize = UsrType.proc(k).Proc(ii).BallSize
				tmp_GAProcType.proc(k).Proc(ii).Setting.BallAdj = UsrType.proc(k).Proc(ii).Setting.BallAdj
				tmp_GAProcType.proc(k).Proc(ii).Setting.LandVar.minus = UsrType.proc(k).Proc(ii).Setting.LandVar.minus
				tmp_GAProcType.proc(k).Proc(ii).Setting.LandVar.plus = UsrType.proc(k).Proc(ii).Setting.LandVar.plus
				tmp_GAProcType.proc(k).Proc(ii).Setting.XYrnd = UsrType.proc(k).Proc(ii).Setting.XYrnd
				tmp_GAProcType.proc(k).Proc(ii).Setting.SolderMaskX = UsrType.proc(k).Proc(ii).Setting.SolderMaskX
				tmp_GAProcType.proc(k).Proc(ii).Setting.SolderMaskY = UsrType.proc(k).Proc(ii).Setting.SolderMaskY
				tmp_GAProcType.proc(k).Proc(ii).Setting.PasteMaskX = UsrType.proc(k).Proc(ii).Setting.PasteMaskX
				tmp_GAProcType.proc(k).Proc(ii).Setting.CYX = UsrType.proc(k).Proc(ii).Setting.CYX
			Next
		Next

		SetLibIndx(UsrType.DfltRLib, UsrType.DfltWLib)


		LblIPCLeadType.Text = strIPCTerm
		' UBound above zero means two or more sub-types, so a selector is needed; with a single
		' sub-type its description is added to the label instead.
		If UBound(DfltType.proc) > 0 Then
			CboBxIPCLeadSubType.Items.Clear()
			For k = 0 To UBound(DfltType.proc)
				CboBxIPCLeadSubType.Items.Add(DfltType.proc(k).Desc)
			Next
			' The For loop leaves k one past the last index (three sub-types leave k = 3), so k
			' must be set back to 0 before it picks the first sub-type and before the Load_GAStg
			' call below.
			k = 0
			CboBxIPCLeadSubType.SelectedIndex = k
			pLoc = ShowIPCSubType()
		Else
			k = 0
			' The single description is appended to the term already placed in the label, so the
			' label reads as the term followed by the sub-type.
			LblIPCLeadType.Text &= DfltType.proc(k).Desc
		End If

		'Update procedure
		Load_GAStg(UsrType.proc(k), DfltType.proc(k))
	End Sub

	''' <summary>
	''' Picks the default or user radio button from usr.Dflt, then rebuilds both grids from scratch.
	''' Each grid gets TableSize+1 rows, with columns ball size, ball adjustment, land minus, land
	''' plus, XY round-off, solder mask, paste mask and courtyard.
	''' </summary>
	Private Sub Load_GAStg(ByVal usr As Globals.s_GAProc, ByVal dflt As Globals.s_GAProc)
		Dim k As Integer
		Dim m As Integer

		If usr.Dflt Then
			RadBtnStg_GADflt.Checked = True
		Else
			RadBtnStg_GAUsr.Checked = True
		End If

		En_GAUsrStg()

		'default table
		DGVBGADflt.Rows.Clear()
		' Rows are cleared first, so the row just added always has index k and the cell writes
		' land on it.
		For k = 0 To dflt.TableSize
			DGVBGADflt.Rows.Add()
			DGVBGADflt.Rows(k).Cells(0).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).BallSize)
			' The ball adjustment is stored as given, without unit conversion, unlike every other
			' column.
			DGVBGADflt.Rows(k).Cells(1).Value = dflt.Proc(k).Setting.BallAdj
			DGVBGADflt.Rows(k).Cells(2).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.LandVar.minus)
			DGVBGADflt.Rows(k).Cells(3).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.LandVar.plus)
			DGVBGADflt.Rows(k).Cells(4).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.XYrnd)
			DGVBGADflt.Rows(k).Cells(5).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.SolderMaskX)
			DGVBGADflt.Rows(k).Cells(6).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.PasteMaskX)
			DGVBGADflt.Rows(k).Cells(7).Value = IntrmPref.Glbl.Unit.ConvertToString(dflt.Proc(k).Setting.CYX)
		Next

		'user table
		DGVBGAUsr.Rows.Clear()
		For k = 0 To usr.TableSize
			DGVBGAUsr.Rows.Add()
			DGVBGAUsr.Rows(k).Cells(0).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).BallSize)
			DGVBGAUsr.Rows(k).Cells(1).Value = usr.Proc(k).Setting.BallAdj
			DGVBGAUsr.Rows(k).Cells(2).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.LandVar.minus)
			DGVBGAUsr.Rows(k).Cells(3).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.LandVar.plus)
			DGVBGAUsr.Rows(k).Cells(4).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.XYrnd)
			DGVBGAUsr.Rows(k).Cells(5).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.SolderMaskX)
			DGVBGAUsr.Rows(k).Cells(6).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.PasteMaskX)
			DGVBGAUsr.Rows(k).Cells(7).Value = IntrmPref.Glbl.Unit.ConvertToString(usr.Proc(k).Setting.CYX)
		Next
	End Sub

	''' <summary>
	''' Puts the surface-mount user settings into ThisStg.Usr and the user text boxes, puts the
	''' default settings into read-only text boxes, and builds the four courtyard and goal
	''' environments shown on PnlSMStg.
	''' </summary>
	Private Sub LoadSMProc(ByVal usr As Globals.sProc, ByVal dflt As Globals.sProc)
		If usr.Setting.IsDefault Then
			PnlSMStg.RadBtnDfltStg.Checked = True
			PnlSMStg.RadBtnUsrStng.Checked = False
		Else
			PnlSMStg.RadBtnDfltStg.Checked = False
			PnlSMStg.RadBtnUsrStng.Checked = True
		End If

		'Setting Entries
		'User 
		ThisStg.Usr.Fabtol = usr.Setting.FabricationTolerance
		ThisStg.Usr.AsyTol = usr.Setting.AsyTol
		ThisStg.Usr.Crnd = usr.Setting.CornerRadius
		ThisStg.Usr.XYrnd = usr.Setting.XYrnd
		ThisStg.Usr.SMpmX = usr.Setting.SolderMaskX
		ThisStg.Usr.SMpmY = usr.Setting.SolderMaskY
		ThisStg.Usr.PMXpmu = usr.Setting.PasteMaskX
		ThisStg.Usr.PMYpmu = usr.Setting.PasteMaskY
		ThisStg.Usr.PMpmp = usr.Setting.PasteMaskProcentage
		ThisStg.Usr.CrnrRad = usr.Setting.CornerRad
		ThisStg.Usr.ThermalTabName = usr.Setting.ThermalTabName

		' The shape selectors are filled only when their Check flags were set before this call.
		' The user value is a combo index, and the default value is shown as text through
		' strPadShp.
		If Check.PadShp Then
			PnlSMStg.CboBxPadShp.SelectedIndex = usr.Setting.PadShape
			PnlSMStg.TxtBxPadShp.Text = strPadShp(dflt.Setting.PadShape)
		End If
		If Check.Pin1Shp Then
			PnlSMStg.CboBxPad1Shp.SelectedIndex = usr.Setting.Pin1Shape
			PnlSMStg.TxtBxPad1Shp.Text = strPadShp(dflt.Setting.Pin1Shape)
		End If
		If Check.TrimShp Then
			PnlSMStg.CboBxPadTrmShp.SelectedIndex = usr.Setting.AutoTrimShape
			PnlSMStg.TxtBxPadTrmShp.Text = strPadShp(dflt.Setting.AutoTrimShape)
		End If
		PnlSMStg.TxtBxUsrFabTol.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.Fabtol)
		PnlSMStg.TxtBxUsrAsyTol.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.AsyTol)
		PnlSMStg.TxtBxUsrCRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.Crnd)
		PnlSMStg.TxtBxUsrXYRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.XYrnd)
		PnlSMStg.TxtBxUsrSMPMX.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.SMpmX)
		PnlSMStg.TxtBxUsrSMPMY.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.SMpmY)
		' The paste-mask method is set straight from the stored value, which must be a valid index
		' in CboBxUsrPMCal.
		PnlSMStg.CboBxUsrPMCal.SelectedIndex = usr.Setting.PasteMaskMethod
		PnlSMStg.TxtBxUsrPMXPM.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.PMXpmu)
		PnlSMStg.TxtBxUsrPMYPM.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.PMYpmu)
		' The paste-mask percentage is a plain number formatted with no decimals, not a length, so
		' it skips unit conversion.
		PnlSMStg.TxtBxUsrPMPct.Text = ThisStg.Usr.PMpmp.ToString("0")
		PnlSMStg.TxtBxUsrCrnrRad.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.CrnrRad)
		PnlSMStg.appendThermalTabNameCheckBox.Checked = ThisStg.Usr.ThermalTabName

		'Default
		PnlSMStg.TxtBxDfltFabTol.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.FabricationTolerance)
		PnlSMStg.TxtBxDfltAsyTol.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.AsyTol)
		PnlSMStg.TxtBxDfltCrnd.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.CornerRadius)
		PnlSMStg.TxtBxDfltXYrnd.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.XYrnd)
		PnlSMStg.TxtBxDfltSMPMX.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.SolderMaskX)
		PnlSMStg.TxtBxDfltSMPMY.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.SolderMaskY)
		PnlSMStg.TxtBxDfltPMXPM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.PasteMaskX)

		PnlSMStg.TxtBxDfltPMYPM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.PasteMaskY)
		PnlSMStg.TxtBxDfltPMPct.Text = dflt.Setting.PasteMaskProcentage.ToString("0")
		PnlSMStg.TxtBxDfltCrnrRad.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.CornerRad)
		PnlSMStg.defaultAppendThermalTabNameCheckBox.Checked = dflt.Setting.ThermalTabName

		' A default of 1 or 2 turns the lands-on-assembly option on. Its default text is the combo
		' item at that index, so the combo must have at least three items.
		If dflt.Setting.LandsOnAssembly = 1 Or dflt.Setting.LandsOnAssembly = 2 Then
			Check.LndOnAsy = True
			PnlSMStg.CboBxUsrLndOnAsy.SelectedIndex = usr.Setting.LandsOnAssembly
			PnlSMStg.TxtBxDfltLndOnAsy.Text = PnlSMStg.CboBxUsrLndOnAsy.Items(dflt.Setting.LandsOnAssembly).ToString
		End If

		' iEnv values 0, 1 and 2 select Most, Nominal and Least; any other value selects the user
		' environment.
		Select Case usr.iEnv
			Case 0
				PnlSMStg.RadBtnMost.Checked = True
			Case 1
				PnlSMStg.RadBtnNom.Checked = True
			Case 2
				PnlSMStg.RadBtnLeast.Checked = True
			Case Else
				PnlSMStg.RadBtnUsrEnviron.Checked = True
		End Select

		' The dictionary is recreated on every call, so values left over from an earlier load are
		' dropped, and all four keys exist afterwards.
		ThisStg.Enviroments = New Dictionary(Of String, sEnviroment)
		ThisStg.Enviroments.Add("User", New sEnviroment)
		ThisStg.Enviroments.Add("Most", New sEnviroment)
		ThisStg.Enviroments.Add("Nominal", New sEnviroment)
		ThisStg.Enviroments.Add("Least", New sEnviroment)

		ThisStg.Enviroments("User").CYX = usr.Env.User.Courtyard
		' The three named courtyards are taken together: if any of them is nonzero, all three come
		' from the user record. For example, Most = 0.25 with the other two at 0 keeps 0.25, 0 and
		' 0. Only when all three are zero do the defaults apply.
		If (usr.Env.Most.Courtyard <> 0.0# Or usr.Env.Nominal.Courtyard <> 0.0#) Or usr.Env.Least.Courtyard <> 0.0# Then
			ThisStg.Enviroments("Most").CYX = usr.Env.Most.Courtyard
			ThisStg.Enviroments("Nominal").CYX = usr.Env.Nominal.Courtyard
			ThisStg.Enviroments("Least").CYX = usr.Env.Least.Courtyard
		Else
			ThisStg.Enviroments("Most").CYX = dflt.Env.Most.Courtyard
			ThisStg.Enviroments("Nominal").CYX = dflt.Env.Nominal.Courtyard
			ThisStg.Enviroments("Least").CYX = dflt.Env.Least.Courtyard
		End If
		' With Check.Pphy only the first goal (periphery) is filled, and goals 2 and 3 keep
		' whatever a new sEnviroment holds. Otherwise toe, heel and side fill the three goals. In
		' both cases the Most, Nominal and Least goals always come from the default record.
		If Check.Pphy Then
			ThisStg.Enviroments("User").Gl1 = usr.Env.User.Periphery

			ThisStg.Enviroments("Most").Gl1 = dflt.Env.Most.Periphery
			ThisStg.Enviroments("Nominal").Gl1 = dflt.Env.Nominal.Periphery
			ThisStg.Enviroments("Least").Gl1 = dflt.Env.Least.Periphery
		Else
			ThisStg.Enviroments("User").Gl1 = usr.Env.User.Toe
			ThisStg.Enviroments("User").Gl2 = usr.Env.User.Heel
			ThisStg.Enviroments("User").Gl3 = usr.Env.User.Side

			ThisStg.Enviroments("Most").Gl1 = dflt.Env.Most.Toe
			ThisStg.Enviroments("Most").Gl2 = dflt.Env.Most.Heel
			ThisStg.Enviroments("Most").Gl3 = dflt.Env.Most.Side

			ThisStg.Enviroments("Nominal").Gl1 = dflt.Env.Nominal.Toe
			ThisStg.Enviroments("Nominal").Gl2 = dflt.Env.Nominal.Heel
			ThisStg.Enviroments("Nominal").Gl3 = dflt.Env.Nominal.Side

			ThisStg.Enviroments("Least").Gl1 = dflt.Env.Least.Toe
			ThisStg.Enviroments("Least").Gl2 = dflt.Env.Least.Heel
			ThisStg.Enviroments("Least").Gl3 = dflt.Env.Least.Side
		End If

		PnlSMStg.TxtBxUsrCYX.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("User").CYX)
		PnlSMStg.TxtBxDfltCYXM.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Most").CYX)
		PnlSMStg.TxtBxDfltCYXN.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Nominal").CYX)
		PnlSMStg.TxtBxDfltCYXL.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Least").CYX)

		PnlSMStg.TxtBxUsrGoal1.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("User").Gl1)
		PnlSMStg.TxtBxUsrGoal2.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("User").Gl2)
		PnlSMStg.TxtBxUsrGoal3.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("User").Gl3)

		PnlSMStg.TxtBxDfltGoal1L.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Least").Gl1)
		PnlSMStg.TxtBxDfltGoal2L.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Least").Gl2)
		PnlSMStg.TxtBxDfltGoal3L.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Least").Gl3)

		PnlSMStg.TxtBxDfltGoal1N.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Nominal").Gl1)
		PnlSMStg.TxtBxDfltGoal2N.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Nominal").Gl2)
		PnlSMStg.TxtBxDfltGoal3N.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Nominal").Gl3)

		PnlSMStg.TxtBxDfltGoal1M.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Most").Gl1)
		PnlSMStg.TxtBxDfltGoal2M.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Most").Gl2)
		PnlSMStg.TxtBxDfltGoal3M.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Enviroments("Most").Gl3)
	End Sub

	''' <summary>
	''' Loads the through-hole settings: pad options, origin and pad shapes, lands on assembly, and
	''' the fabrication-level table. In that table index 3 holds the user values and indices 0, 1
	''' and 2 hold the Most, Nominal and Least defaults.
	''' </summary>
	Private Sub LoadPTHProc(ByVal usr As Globals.sProc, ByVal dflt As Globals.sProc)
		If usr.Setting.IsDefault Then
			RadBtnPthDfltStg.Checked = True
			RadBtnPthUsrStg.Checked = False
		Else
			RadBtnPthDfltStg.Checked = False
			RadBtnPthUsrStg.Checked = True

			' The user-setting controls are set up only on the user branch; the default branch
			' only sets the radio buttons.
			EnPTHUsrStg()
		End If

		ThisStg.Usr.Crnd = usr.Setting.CornerRadius
		ThisStg.Usr.XYrnd = usr.Setting.XYrnd
		ThisStg.Usr.SMpmX = usr.Setting.SolderMaskX
		ThisStg.Usr.CrnrRad = usr.Setting.CornerRad
		CboBxPthOrigin.SelectedIndex = usr.Setting.Origin

		' A default origin of -1 means the option does not apply. Otherwise Check.Origin is set
		' and the default text is the combo item at the default index.
		If dflt.Setting.Origin <> -1 Then
			Check.Origin = True
			CboBxPthOrigin.SelectedIndex = usr.Setting.Origin
			TxtBxPthDfltOrigin.Text = CboBxPthOrigin.Items(dflt.Setting.Origin).ToString
		End If

		CboBxPTHPadShp.SelectedIndex = usr.Setting.PadShape
		If dflt.Setting.PadShape <> -1 Then
			Check.PadShp = True
			CboBxPTHPadShp.SelectedIndex = usr.Setting.PadShape
			TxtBxPthDfltPadShp.Text = CboBxPTHPin1Shp.Items(dflt.Setting.PadShape).ToString

			' Pin 1 shape is offered only for component types other than mounting holes, test
			' points and wires, and only when a default pad shape exists.
			If PrefCalcType <> CompType.MTG And PrefCalcType <> CompType.TestPt And PrefCalcType <> CompType.Wire Then
				Check.Pin1Shp = True
				CboBxPTHPin1Shp.SelectedIndex = usr.Setting.Pin1Shape
				TxtBxPthDfltPin1Shp.Text = CboBxPTHPin1Shp.Items(dflt.Setting.Pin1Shape).ToString
			End If
		End If
		' This writes to the lands-on-assembly controls on PnlSMStg under the same 1-or-2 rule as
		' LoadSMProc. The through-hole combo below is filled either way.
		If dflt.Setting.LandsOnAssembly = 1 Or dflt.Setting.LandsOnAssembly = 2 Then
			Check.LndOnAsy = True
			PnlSMStg.CboBxUsrLndOnAsy.SelectedIndex = usr.Setting.LandsOnAssembly
			PnlSMStg.TxtBxDfltLndOnAsy.Text = PnlSMStg.CboBxUsrLndOnAsy.Items(dflt.Setting.LandsOnAssembly).ToString
		End If

		TxtBxPthUsrCrnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.Crnd)
		TxtBxPthUsrXYRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.XYrnd)
		TxtBxPthUsrSmaskPM.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.SMpmX)
		CboBxPthOrigin.SelectedIndex = usr.Setting.Origin
		CboBxPTHPadShp.SelectedIndex = usr.Setting.PadShape
		TxtBxPthUsrCrnrRad.Text = IntrmPref.Glbl.Unit.ConvertToString(ThisStg.Usr.CrnrRad)
		CboBxPthLndOnAsy.SelectedIndex = usr.Setting.LandsOnAssembly

		TxtBxPthDfltCRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.CornerRadius)
		TxtBxPthDfltXYRnd.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.XYrnd)
		TxtBxPthDfltSmaskXPM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.SolderMaskX)
		TxtBxPthDfltCrnrRad.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.Setting.CornerRad)
		' This default text is looked up with no range check, so dflt.Setting.LandsOnAssembly must
		' always be a valid index in CboBxPthLndOnAsy.
		TxtBxPthDFltLndOnAsy.Text = CboBxPthLndOnAsy.Items(dflt.Setting.LandsOnAssembly).ToString

		' The user's fabrication values always come from level 3, whichever level iFabLvl selects.
		ThisStg.Usr.AnnRng = usr.FabLvls(3).AnnRng
		ThisStg.Usr.HoleOvrLd = usr.FabLvls(3).HoleOvrLead
		ThisStg.Usr.FabAllow = usr.FabLvls(3).FabAllow

		ThisStg.Usr.ThIdOvrHole = usr.FabLvls(3).ThrmlIDOvrHole
		ThisStg.Usr.ThOdOvrId = usr.FabLvls(3).ThrmlODOvrID
		ThisStg.Usr.ThSpokePct = usr.FabLvls(3).ThrmlSpokePct

		' Only the "User" environment is created here, so after a through-hole load, code that
		' reads "Most", "Nominal" or "Least" from ThisStg.Enviroments would find no such key.
		ThisStg.Enviroments = New Dictionary(Of String, sEnviroment)
		ThisStg.Enviroments.Add("User", New sEnviroment)

		ThisStg.Enviroments("User").CYX = usr.FabLvls(3).CYX

		' All five buttons are cleared first, so only the one picked below stays checked, however
		' the buttons are grouped. Values 0 to 3 pick Most, Nominal, Least and User; any other
		' value picks the remaining button.
		RadBtnPthFabLvlMost.Checked = False
		RadBtnPthFabLvlNom.Checked = False
		RadBtnPthFabLvlLeast.Checked = False
		RadBtnPthFabLvlUsr.Checked = False
		RadBtnPthFabLvlProp.Checked = False
		Select Case usr.iFabLvl
			Case 0
				RadBtnPthFabLvlMost.Checked = True
			Case 1
				RadBtnPthFabLvlNom.Checked = True
			Case 2
				RadBtnPthFabLvlLeast.Checked = True
			Case 3
				RadBtnPthFabLvlUsr.Checked = True
			Case Else
				RadBtnPthFabLvlProp.Checked = True
		End Select

		TxtBxPthAnnRngU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).AnnRng)
		TxtBxPthHleOvrLdU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).HoleOvrLead)
		TxtBxPthFabAllowU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).FabAllow)
		TxtBxPthThIdOvrHoleU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).ThrmlIDOvrHole)
		TxtBxPthTHOdOvrIdU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).ThrmlODOvrID)
		' The spoke percentage is shown as a plain number without unit conversion; the same holds
		' for the default columns.
		TxtBxPthSpkPctU.Text = usr.FabLvls(3).ThrmlSpokePct.ToString
		TxtBxPthCYU.Text = IntrmPref.Glbl.Unit.ConvertToString(usr.FabLvls(3).CYX)

		' Default columns M, N and L read levels 0, 1 and 2 of the default record, matching the
		' Most, Nominal and Least buttons.
		TxtBxPthAnnRngM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).AnnRng)
		TxtBxPthAnnRngN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).AnnRng)
		TxtBxPthAnnRngL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).AnnRng)

		TxtBxPthHleOvrLdM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).HoleOvrLead)
		TxtBxPthHleOvrLdN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).HoleOvrLead)
		TxtBxPthHleOvrLdL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).HoleOvrLead)

		TxtBxPthFabAllowM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).FabAllow)
		TxtBxPthFabAllowN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).FabAllow)
		TxtBxPthFabAllowL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).FabAllow)

		TxtBxPthThIdOvrHoleM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).ThrmlIDOvrHole)
		TxtBxPthThIdOvrHoleN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).ThrmlIDOvrHole)
		TxtBxPthThIdOvrHoleL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).ThrmlIDOvrHole)

		TxtBxPthTHOdOvrIdM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).ThrmlODOvrID)
		TxtBxPthTHOdOvrIdN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).ThrmlODOvrID)
		TxtBxPthTHOdOvrIdL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).ThrmlODOvrID)

		TxtBxPthSpkPctM.Text = dflt.FabLvls(0).ThrmlSpokePct.ToString
		TxtBxPthSpkPctN.Text = dflt.FabLvls(1).ThrmlSpokePct.ToString
		TxtBxPthSpkPctL.Text = dflt.FabLvls(2).ThrmlSpokePct.ToString

		TxtBxPthCYM.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(0).CYX)
		TxtBxPthCYN.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(1).CYX)
		TxtBxPthCYL.Text = IntrmPref.Glbl.Unit.ConvertToString(dflt.FabLvls(2).CYX)

	End Sub

#End Region

	''' <summary>
	''' Brings the form back to a blank processing state: it clears the working procedure, hides the
	''' optional and setting panels, and resets the Check flags. LoadSMProc reads those flags and
	''' LoadPTHProc sets them, so calling this after a load throws that load's choices away.
	''' </summary>
	Private Sub ResetSM()

		' tmpProc is cleared and then given a new SMDEnvironments instance, so its Env member is
		' ready to fill.
		tmpProc = Nothing
		tmpProc.Env = New LPCore.Data.SMDEnvironments

		' The label-only display of the IPC lead type is restored; Load_GAProc swaps to the combo
		' only when there are several sub-types.
		LblIPCLeadType.Visible = True
		CboBxIPCLeadSubType.Visible = False

		PnlPthOrigin.Visible = False
		PnlSMStg.PnlSMPadShp.Visible = False
		PnlSMStg.PnlSMPad1Shp.Visible = False
		PnlSMStg.PnlSMTrimShp.Visible = False
		PnlSMStg.PnlSMCrnrRad.Visible = False
		PnlSMStg.PnlLandOnAsy.Visible = False

		Check.IPCSubType = False
		' Crnd is the only flag turned on by default; every other option waits for a loader to
		' turn it on.
		Check.Crnd = True
		Check.Origin = False
		Check.PadShp = False
		Check.Pin1Shp = False
		Check.TrimShp = False
		Check.CrnrRad = False
		Check.TabCrnrRad = False
		Check.LndOnAsy = False
		Check.ThermalTabName = False

		' All four setting panels are hidden; code elsewhere decides which one to show for the
		' next component type.
		Pnl_GAStg.Visible = False
		PnlSMStg.Visible = False
		PnlPthStg.Visible = False
		PnlStgInfo.Visible = False

	End Sub

End Class
