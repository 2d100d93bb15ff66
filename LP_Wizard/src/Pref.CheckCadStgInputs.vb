' Validates the CAD tool and land-pattern settings entered on the preferences form, marks each bad
' field with ErrorProvider1, and copies accepted values into IntrmPref or tmpProc. Each function
' returns False on success. It returns True for a failed check, a caught exception or, in the GA
' check, an early exit. The per-tool checks examine every field instead of stopping at the first
' failure, so all bad fields are marked at once. The GA, SMT and PTH checks take their numeric
' values from tmp_GAProcType, ThisStg.Usr and ThisStg.Enviroments rather than re-parsing the text
' boxes, so those structures must already hold the entered values.
Option Explicit On


Partial Public Class Pref
    Inherits Form

#Region "Check Orcad pcb"

    ''' <summary>
    ''' Check Orcad Pcb
    ''' </summary>
    Private Function CheckOrcadPcb() As Boolean
        ' The result starts False and is only ever raised to True, so one failing field fails the
        ' whole check while the later fields are still examined and marked.
        CheckOrcadPcb = False
        Try
            Dim str As String
            ' The code treats an empty string from ChkNotNothing as a pass and anything else as
            ' the message to show. Passing an empty message to SetError clears an earlier error
            ' icon on that box.
            str = ChkNotNothing(TxtBxOrPSMT.Text)
            ErrorProvider1.SetError(TxtBxOrPSMT, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrPSMB.Text)
            ErrorProvider1.SetError(TxtBxOrPSMB, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrPPMT.Text)
            ErrorProvider1.SetError(TxtBxOrPPMT, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrPSST.Text)
            ErrorProvider1.SetError(TxtBxOrPSST, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrPADT.Text)
            ErrorProvider1.SetError(TxtBxOrPADT, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrPCY.Text)
            ErrorProvider1.SetError(TxtBxOrPCY, str)
            If str <> "" Then CheckOrcadPcb = True
            str = ChkNotNothing(TxtBxOrP3D.Text)
            ErrorProvider1.SetError(TxtBxOrP3D, str)
            If str <> "" Then CheckOrcadPcb = True
        Catch ex As Exception
            ' The result is not forced to True here, so an exception raised before any field
            ' failed returns False.
            ReportExceptionCatched(ex)
        End Try
    End Function

#End Region

#Region "Check Pads"

    ''' <summary>
    ''' Check Pads ExtLyr setting combination
    ''' </summary>
    Private Function CheckPads() As Boolean
        CheckPads = False
        Try
            ' ExtLyr is stored before any validation, so the checkbox state reaches IntrmPref even
            ' when a layer number below is rejected.
            IntrmPref.Wzrd.CadTool.Pads.ExtLyr = ChkBxPadsExtLyr.Checked
            Dim str As String
            ' Each numeric layer box is checked through its Text with ChkNotZero, and all ten are
            ' checked even after one fails.
            str = ChkNotZero(NumUDPadsSMT.Text)
            ErrorProvider1.SetError(NumUDPadsSMT, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsSMB.Text)
            ErrorProvider1.SetError(NumUDPadsSMB, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsPMT.Text)
            ErrorProvider1.SetError(NumUDPadsPMT, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsPMB.Text)
            ErrorProvider1.SetError(NumUDPadsPMB, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsSST.Text)
            ErrorProvider1.SetError(NumUDPadsSST, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsSSB.Text)
            ErrorProvider1.SetError(NumUDPadsSSB, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsADT.Text)
            ErrorProvider1.SetError(NumUDPadsADT, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsADB.Text)
            ErrorProvider1.SetError(NumUDPadsADB, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPadsCY.Text)
            ErrorProvider1.SetError(NumUDPadsCY, str)
            If str <> "" Then CheckPads = True
            str = ChkNotZero(NumUDPads3D.Text)
            ErrorProvider1.SetError(NumUDPads3D, str)
            If str <> "" Then CheckPads = True
            ' AlphaLoc becomes 0 when the part radio button is checked and 1 otherwise, and it is
            ' written whatever the validation result.
            If RadBtnPadsAlphaPart.Checked Then
                IntrmPref.Wzrd.CadTool.Pads.AlphaLoc = 0
            Else
                IntrmPref.Wzrd.CadTool.Pads.AlphaLoc = 1
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

#End Region

#Region "Check Pads ascii"

    ''' <summary>
    ''' Check Pads aascii ExtLyr setting combination
    ''' </summary>
    Private Function CheckPasc() As Boolean
        CheckPasc = False
        Try
            ' This function mirrors CheckPads for the ASCII variant, writing to the Pads_Ascii
            ' settings and reading the Pasc controls.
            IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr = ChkBxPascExtLyr.Checked
            Dim str As String
            str = ChkNotZero(NumUDPascSMT.Text)
            ErrorProvider1.SetError(NumUDPascSMT, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascSMB.Text)
            ErrorProvider1.SetError(NumUDPascSMB, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascPMT.Text)
            ErrorProvider1.SetError(NumUDPascPMT, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascPMB.Text)
            ErrorProvider1.SetError(NumUDPascPMB, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascSST.Text)
            ErrorProvider1.SetError(NumUDPascSST, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascSSB.Text)
            ErrorProvider1.SetError(NumUDPascSSB, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascADT.Text)
            ErrorProvider1.SetError(NumUDPascADT, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascADB.Text)
            ErrorProvider1.SetError(NumUDPascADB, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPascCY.Text)
            ErrorProvider1.SetError(NumUDPascCY, str)
            If str <> "" Then CheckPasc = True
            str = ChkNotZero(NumUDPasc3D.Text)
            ErrorProvider1.SetError(NumUDPasc3D, str)
            If str <> "" Then CheckPasc = True
            If RadBtnPASCAlphaPart.Checked Then
                IntrmPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc = 0
            Else
                IntrmPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc = 1
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Check the GA settings
    ''' </summary>
    Private Function Check_GAStgInp() As Boolean
        Dim AtLeastOneUserStdSelect As Boolean
        Dim rLibName As String
        Dim wLibName As String
        Dim j As Integer
        Dim i As Integer
        Dim idx As Integer
        Dim jdx As Integer

        ' The result starts True and is set False only after the copy completes. The early exit
        ' below and any exception therefore both return True.
        Check_GAStgInp = True
        Try
            AtLeastOneUserStdSelect = False
            ' Every cell of DGVBGAUsr is tested through ChkCell(column, row), and a single True
            ' cell is enough.
            For idx = 0 To DGVBGAUsr.RowCount - 1
                For jdx = 0 To DGVBGAUsr.ColumnCount - 1
                    If ChkCell(jdx, idx) = True Then
                        AtLeastOneUserStdSelect = True
                    End If
                Next jdx
            Next idx
            ' When any cell matched, nothing is copied into IntrmPref.
            If AtLeastOneUserStdSelect = True Then Exit Function
            ' The combo's SelectedIndex is used directly as an index into ListBoxLibFile, so both
            ' lists must keep the same item order. An index past the list box's end throws and is
            ' caught, returning True. With no selection the default library becomes nullstring.
            If CboBxReadLibrary.SelectedIndex > -1 Then
                rLibName = ListBoxLibFile.Items(CboBxReadLibrary.SelectedIndex).ToString
            Else
                rLibName = nullstring
            End If
            If CboBxWriteLibrary.SelectedIndex > -1 Then
                wLibName = ListBoxLibFile.Items(CboBxWriteLibrary.SelectedIndex).ToString
            Else
                wLibName = nullstring
            End If
            ' j stays 0 in the CGA and LGA branches, so those copy only the first process table.
            j = 0
            If PrefCalcType = CompType.CGA Then
                IntrmPref.Calc.CGA.DfltRLib = rLibName
                IntrmPref.Calc.CGA.DfltWLib = wLibName
                i = 0
                ' ReDim without Preserve discards the previous tables and leaves a single entry at
                ' index 0.
                ReDim IntrmPref.Calc.CGA.proc(i)
                IntrmPref.Calc.CGA.proc(j).TableSize = tmp_GAProcType.proc(j).TableSize
                ' VB arrays are sized by upper bound, so a TableSize of 4 gives entries 0 to 4,
                ' five rows, and the loop below copies each of them.
                ReDim IntrmPref.Calc.CGA.proc(j).Proc(tmp_GAProcType.proc(j).TableSize)
                IntrmPref.Calc.CGA.proc(j).Dflt = tmp_GAProcType.proc(j).Dflt
                For idx = 0 To tmp_GAProcType.proc(j).TableSize
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).BallSize = tmp_GAProcType.proc(j).Proc(idx).BallSize
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.BallAdj = tmp_GAProcType.proc(j).Proc(idx).Setting.BallAdj

                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.LandVar.minus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.minus
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.LandVar.plus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.plus
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.XYrnd = tmp_GAProcType.proc(j).Proc(idx).Setting.XYrnd
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.SolderMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskX
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.SolderMaskY = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskY
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.PasteMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.PasteMaskX
                    IntrmPref.Calc.CGA.proc(j).Proc(idx).Setting.CYX = tmp_GAProcType.proc(j).Proc(idx).Setting.CYX
                Next
            ElseIf PrefCalcType = CompType.LGA Then
                ' The LGA branch copies exactly as the CGA branch does, but into
                ' IntrmPref.Calc.LGA.
                IntrmPref.Calc.LGA.DfltRLib = rLibName
                IntrmPref.Calc.LGA.DfltWLib = wLibName
                i = 0
                ReDim IntrmPref.Calc.LGA.proc(i)
                IntrmPref.Calc.LGA.proc(j).TableSize = tmp_GAProcType.proc(j).TableSize
                ReDim IntrmPref.Calc.LGA.proc(j).Proc(tmp_GAProcType.proc(j).TableSize)
                IntrmPref.Calc.LGA.proc(j).Dflt = tmp_GAProcType.proc(j).Dflt
                For idx = 0 To tmp_GAProcType.proc(j).TableSize
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).BallSize = tmp_GAProcType.proc(j).Proc(idx).BallSize
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.BallAdj = tmp_GAProcType.proc(j).Proc(idx).Setting.BallAdj

                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.LandVar.minus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.minus
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.LandVar.plus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.plus
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.XYrnd = tmp_GAProcType.proc(j).Proc(idx).Setting.XYrnd
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.SolderMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskX
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.SolderMaskY = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskY
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.PasteMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.PasteMaskX
                    IntrmPref.Calc.LGA.proc(j).Proc(idx).Setting.CYX = tmp_GAProcType.proc(j).Proc(idx).Setting.CYX
                Next

            Else
                ' Any type other than CGA or LGA is handled as BGA, which copies every process
                ' table in tmp_GAProcType, not just the first.
                IntrmPref.Calc.BGA.DfltRLib = rLibName
                IntrmPref.Calc.BGA.DfltWLib = wLibName
                ' UBound gives the last index, so with three tables i is 2 and the loop copies j =
                ' 0, 1 and 2.
                i = UBound(tmp_GAProcType.proc)
                ReDim IntrmPref.Calc.BGA.proc(i)
                For j = 0 To i
                    IntrmPref.Calc.BGA.proc(j).TableSize = tmp_GAProcType.proc(j).TableSize
                    ReDim IntrmPref.Calc.BGA.proc(j).Proc(tmp_GAProcType.proc(j).TableSize)
                    IntrmPref.Calc.BGA.proc(j).Dflt = tmp_GAProcType.proc(j).Dflt
                    For idx = 0 To tmp_GAProcType.proc(j).TableSize
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).BallSize = tmp_GAProcType.proc(j).Proc(idx).BallSize
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.BallAdj = tmp_GAProcType.proc(j).Proc(idx).Setting.BallAdj

                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.LandVar.minus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.minus
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.LandVar.plus = tmp_GAProcType.proc(j).Proc(idx).Setting.LandVar.plus
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.XYrnd = tmp_GAProcType.proc(j).Proc(idx).Setting.XYrnd
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.SolderMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskX
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.SolderMaskY = tmp_GAProcType.proc(j).Proc(idx).Setting.SolderMaskY
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.PasteMaskX = tmp_GAProcType.proc(j).Proc(idx).Setting.PasteMaskX
                        IntrmPref.Calc.BGA.proc(j).Proc(idx).Setting.CYX = tmp_GAProcType.proc(j).Proc(idx).Setting.CYX
                    Next
                Next
            End If
            ' This line is reached only when the copy finished without an exception.
            Check_GAStgInp = False
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Check the SMT settings
    ''' </summary>
    Private Function CheckSMStgInp() As Boolean
        CheckSMStgInp = False
        Try
            ' The panel's result decides whether the values are copied. When the panel reports
            ' invalid values, or an exception occurs, this function returns True.
            If Not PnlSMStg.CheckControlsValues() Then

                ' Values reach tmpProc only on this branch. Numeric values come from ThisStg.Usr,
                ' while shapes and methods are combo SelectedIndex values, so a combo with nothing
                ' selected stores -1.
                tmpProc.Setting.IsDefault = PnlSMStg.RadBtnDfltStg.Checked

                tmpProc.Setting.FabricationTolerance = ThisStg.Usr.Fabtol
                tmpProc.Setting.AsyTol = ThisStg.Usr.AsyTol
                tmpProc.Setting.CornerRadius = ThisStg.Usr.Crnd
                tmpProc.Setting.XYrnd = ThisStg.Usr.XYrnd
                tmpProc.Setting.SolderMaskX = ThisStg.Usr.SMpmX
                tmpProc.Setting.SolderMaskY = ThisStg.Usr.SMpmY

                ' The paste mask method is stored as an index, and the X, Y and percentage values
                ' are all stored whichever method is chosen.
                tmpProc.Setting.PasteMaskMethod = PnlSMStg.CboBxUsrPMCal.SelectedIndex
                tmpProc.Setting.PasteMaskX = ThisStg.Usr.PMXpmu
                tmpProc.Setting.PasteMaskY = ThisStg.Usr.PMYpmu
                tmpProc.Setting.PasteMaskProcentage = ThisStg.Usr.PMpmp


                tmpProc.Setting.PadShape = PnlSMStg.CboBxPadShp.SelectedIndex
                tmpProc.Setting.Pin1Shape = PnlSMStg.CboBxPad1Shp.SelectedIndex
                tmpProc.Setting.AutoTrimShape = PnlSMStg.CboBxPadTrmShp.SelectedIndex
                tmpProc.Setting.CornerRad = ThisStg.Usr.CrnrRad
                tmpProc.Setting.LandsOnAssembly = PnlSMStg.CboBxUsrLndOnAsy.SelectedIndex
                ' Here the thermal tab flag comes from the panel checkbox, whereas the PTH check
                ' takes it from ThisStg.Usr.
                tmpProc.Setting.ThermalTabName = PnlSMStg.appendThermalTabNameCheckBox.Checked

                ' The environment radios map user to 3, least to 2, most to 0 and anything else to
                ' 1. The first checked button in this order decides.
                If PnlSMStg.RadBtnUsrEnviron.Checked Then
                    tmpProc.iEnv = 3
                ElseIf PnlSMStg.RadBtnLeast.Checked Then
                    tmpProc.iEnv = 2
                ElseIf PnlSMStg.RadBtnMost.Checked Then
                    tmpProc.iEnv = 0
                Else
                    tmpProc.iEnv = 1
                End If
                ' The courtyard value is copied in every case, while the goal fields depend on
                ' Check.Pphy.
                tmpProc.Env.User.Courtyard = ThisStg.Enviroments("User").CYX
                ' With Check.Pphy set, Gl1 is stored as a single periphery value. Otherwise Gl1,
                ' Gl2 and Gl3 become toe, heel and side. The fields not written keep whatever
                ' tmpProc already held.
                If Check.Pphy Then
                    tmpProc.Env.User.Periphery = ThisStg.Enviroments("User").Gl1
                Else
                    tmpProc.Env.User.Toe = ThisStg.Enviroments("User").Gl1
                    tmpProc.Env.User.Heel = ThisStg.Enviroments("User").Gl2
                    tmpProc.Env.User.Side = ThisStg.Enviroments("User").Gl3

                End If
            Else
                CheckSMStgInp = True
            End If

        Catch ex As Exception
            ' Unlike the per-tool checks, an exception here explicitly forces True.
            CheckSMStgInp = True
            ReportExceptionCatched(ex)
        End Try
    End Function

    ''' <summary>
    ''' Check Tab
    ''' </summary>
    Private Function CheckPTHStgInp() As Boolean
        CheckPTHStgInp = False
        Try
            ' Unlike CheckSMStgInp, this function copies into tmpProc whether or not the fields
            ' pass, so tmpProc may be updated even when True is returned.
            tmpProc.Setting.IsDefault = RadBtnPthDfltStg.Checked
            '-----------------------------
            Dim str As String
            ' Each failure selects the tab holding the bad field: 0 for the general fields, 1 for
            ' the fabrication and courtyard fields. Later checks overwrite SelectedIndex, so tab 1
            ' is shown when both tabs have errors.
            str = ChkNotNeg(TxtBxPthUsrCrnd.Text)
            ErrorProvider1.SetError(TxtBxPthUsrCrnd, str)
            If str <> "" Then
                CheckPTHStgInp = True
                TabControlPTHStg.SelectedIndex = 0
            End If
            str = ChkNotZero(TxtBxPthUsrXYRnd.Text)
            ErrorProvider1.SetError(TxtBxPthUsrXYRnd, str)
            If str <> "" Then
                CheckPTHStgInp = True
                TabControlPTHStg.SelectedIndex = 0
            End If
            ' The solder mask box only has to be numeric, so zero and negative values pass.
            str = ChkIsNum(TxtBxPthUsrSmaskPM.Text)
            ErrorProvider1.SetError(TxtBxPthUsrSmaskPM, str)
            If str <> "" Then
                CheckPTHStgInp = True
                TabControlPTHStg.SelectedIndex = 0
            End If
            str = ChkNotNeg(TxtBxPthUsrCrnrRad.Text)
            ErrorProvider1.SetError(TxtBxPthUsrCrnrRad, str)
            If str <> "" Then
                CheckPTHStgInp = True
                TabControlPTHStg.SelectedIndex = 0
            End If
            '------------------------------
            tmpProc.Setting.CornerRadius = ThisStg.Usr.Crnd
            tmpProc.Setting.XYrnd = ThisStg.Usr.XYrnd
            tmpProc.Setting.SolderMaskX = ThisStg.Usr.SMpmX
            tmpProc.Setting.SolderMaskY = ThisStg.Usr.SMpmY
            tmpProc.Setting.Origin = CboBxPthOrigin.SelectedIndex

            tmpProc.Setting.PadShape = CboBxPTHPadShp.SelectedIndex
            tmpProc.Setting.Pin1Shape = CboBxPTHPin1Shp.SelectedIndex
            tmpProc.Setting.CornerRad = ThisStg.Usr.CrnrRad
            tmpProc.Setting.LandsOnAssembly = CboBxPthLndOnAsy.SelectedIndex
            tmpProc.Setting.ThermalTabName = ThisStg.Usr.ThermalTabName

            ' The fabrication boxes are checked only when their Check flag is set. With the flag
            ' off, an error icon left on that box from an earlier run is not cleared.
            If Check.AnnRng Then
                str = ChkNotNeg(TxtBxPthAnnRngU.Text)
                ErrorProvider1.SetError(TxtBxPthAnnRngU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If

            If Check.HoleOvrLd Then
                str = ChkNotZero(TxtBxPthHleOvrLdU.Text)
                ErrorProvider1.SetError(TxtBxPthHleOvrLdU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If
            If Check.FabAllow Then
                str = ChkNotZero(TxtBxPthFabAllowU.Text)
                ErrorProvider1.SetError(TxtBxPthFabAllowU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If
            If Check.IDOvrHole Then
                str = ChkNotZero(TxtBxPthThIdOvrHoleU.Text)
                ErrorProvider1.SetError(TxtBxPthThIdOvrHoleU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If
            If Check.OdOvrId Then
                str = ChkNotZero(TxtBxPthTHOdOvrIdU.Text)
                ErrorProvider1.SetError(TxtBxPthTHOdOvrIdU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If
            If Check.SpokeW Then
                ' Spoke width is validated as a percentage with ChkPosPct rather than with
                ' ChkNotZero.
                str = ChkPosPct(TxtBxPthSpkPctU.Text)
                ErrorProvider1.SetError(TxtBxPthSpkPctU, str)
                If str <> "" Then
                    CheckPTHStgInp = True
                    TabControlPTHStg.SelectedIndex = 1
                End If
            End If
            ' The courtyard box is checked unconditionally and sends a failure to tab 1.
            str = ChkNotZero(TxtBxPthCYU.Text)
            ErrorProvider1.SetError(TxtBxPthCYU, str)
            If str <> "" Then
                CheckPTHStgInp = True
                TabControlPTHStg.SelectedIndex = 1
            End If

            ' The fab level index is 0 for most, 1 for nominal, 2 for least, 3 for user, and 4
            ' when none of the four buttons is checked.
            If RadBtnPthFabLvlMost.Checked Then
                tmpProc.iFabLvl = 0
            ElseIf RadBtnPthFabLvlNom.Checked Then
                tmpProc.iFabLvl = 1
            ElseIf RadBtnPthFabLvlLeast.Checked Then
                tmpProc.iFabLvl = 2
            ElseIf RadBtnPthFabLvlUsr.Checked Then
                tmpProc.iFabLvl = 3
            Else
                tmpProc.iFabLvl = 4
            End If

            ' Slot 3, the user level, is overwritten from ThisStg.Usr on every call whichever
            ' level is selected, so tmpProc.FabLvls must have at least four entries.
            tmpProc.FabLvls(3).AnnRng = ThisStg.Usr.AnnRng
            tmpProc.FabLvls(3).HoleOvrLead = ThisStg.Usr.HoleOvrLd
            tmpProc.FabLvls(3).FabAllow = ThisStg.Usr.FabAllow
            tmpProc.FabLvls(3).ThrmlIDOvrHole = ThisStg.Usr.ThIdOvrHole
            tmpProc.FabLvls(3).ThrmlODOvrID = ThisStg.Usr.ThOdOvrId
            tmpProc.FabLvls(3).ThrmlSpokePct = ThisStg.Usr.ThSpokePct
            tmpProc.FabLvls(3).CYX = ThisStg.Enviroments("User").CYX
        Catch ex As Exception
            ' As in the SMT check, an exception forces True so the inputs are not taken as valid.
            CheckPTHStgInp = True
            ReportExceptionCatched(ex)
        End Try
    End Function


End Class   ' Pref Class
