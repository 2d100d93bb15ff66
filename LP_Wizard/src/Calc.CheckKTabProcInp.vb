' Validates the Calc form's component and process text boxes and copies each accepted value into
' ThisDoc, converting lengths with CurUnit_str_2_mm_n and ThisDoc.Unit. Each of the three
' functions returns True when any field failed, so False means every checked field passed. Each
' check passes its message to ErrorProvider1.SetError, where an empty message clears that box's
' icon, and stores the value only when the message is empty. A failure sets a flag instead of
' returning, so one pass marks every bad field; only an exception ends a pass early. CheckProcInp
' picks its field set from the technology and component type, and brings the Processing tab
' forward when anything failed.
Imports System.ComponentModel
Imports LP_Wizard.CustomExtensions
Imports PCBMatrix
Partial Public Class Calc

    Inherits System.Windows.Forms.Form

#Region "Error checking Routines"

#Region "Component check boxes "

    ''' <summary>
    ''' Checks the K dimension and returns True on failure. In nominal/tolerance mode the three
    ''' tolerance boxes are checked together; otherwise only the minimum box is checked.
    ''' </summary>
    Private Function CheckK() As Boolean
        Dim err As Messages.sErrHndl
        Dim bRet As Boolean
        bRet = False
        Try
            If Check.NomTol Then
                ' Ignor.P is passed with the three texts, and the Select below maps only focus 0
                ' and 1 to a box, so any other focus value shows no icon.
                err = ChkTol(TxtBxKNomTol.Text, TxtBxKtolM.Text, TxtBxKtolP.Text, Messages.Ignor.P)
                Select Case err.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxKNomTol, err.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxKtolM, err.Desc)
                End Select
            Else
                ' ChkNotNeg supplies only a message; err.focus keeps whatever err already held,
                ' and the Select below picks its target box from that.
                err.Desc = ChkNotNeg(TxtBxKmin.Text)
                Select Case err.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxKmin, err.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxKmax, err.Desc)
                End Select
            End If
            If err.Desc = "" Then
                ' K.min is read from TxtBxKmin in both modes, so in nominal/tolerance mode the
                ' stored minimum comes from that box and not from the nominal/tolerance boxes just
                ' checked.
                ThisDoc.Comp.Dimens.K.min = CurUnit_str_2_mm_n(TxtBxKmin.Text, ThisDoc.Unit)
            Else
                bRet = True
            End If
        Catch ex As Exception
            ' Any exception, such as a conversion failure, counts as a failure but sets no error
            ' icon.
            bRet = True
        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Checks tab thickness (TabT) and width (TabW), then the optional F and R values, and returns
    ''' True if any of them failed. Every section runs even after an earlier one fails.
    ''' </summary>
    Private Function CheckTab() As Boolean
        Dim err As Messages.sErrHndl
        Dim bRet As Boolean
        bRet = False
        Try
            If Check.NomTol Then
                ' Ignor.M is passed here, and the Select below maps all three focus values (0
                ' nominal, 1 minus, 2 plus) to their boxes.
                err = ChkTol(TxtBxTabTNomTol.Text,
                                     TxtBxTabTtolM.Text,
                                     TxtBxTabTtolP.Text,
                                     Messages.Ignor.M)
                Select Case err.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxTabTNomTol, err.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxTabTtolM, err.Desc)
                    Case 2
                        ErrorProvider1.SetError(TxtBxTabTtolP, err.Desc)
                End Select
            Else
                ' Outside nominal/tolerance mode the maximum has to pass two checks in turn: not
                ' negative, then not zero.
                err.Desc = ChkNotNeg(TxtBxTabTmax.Text)
                ErrorProvider1.SetError(TxtBxTabTmax, err.Desc)
                ' ChkNotZero runs only when the first check passed. Its SetError then replaces the
                ' cleared icon, so at most one message shows on the box.
                If err.Desc = "" Then
                    err.Desc = ChkNotZero(TxtBxTabTmax.Text)
                    ErrorProvider1.SetError(TxtBxTabTmax, err.Desc)
                End If
            End If
            If err.Desc = "" Then
                ' TabT.max is always read from the max box, including when the nominal/tolerance
                ' boxes were the ones checked.
                ThisDoc.Comp.Dimens.TabT.max = CurUnit_str_2_mm_n(TxtBxTabTmax.Text, ThisDoc.Unit)
            Else
                bRet = True
            End If

            If Check.NomTol Then
                ' err is overwritten here, so TabT's result does not affect the TabW decision
                ' below. bRet still holds any TabT failure.
                err = ChkTol(TxtBxTabWNomTol.Text,
                             TxtBxTabWtolM.Text,
                             TxtBxTabWtolP.Text,
                             Messages.Ignor.M)
                Select Case err.focus
                    Case 0
                        ErrorProvider1.SetError(TxtBxTabWNomTol, err.Desc)
                    Case 1
                        ErrorProvider1.SetError(TxtBxTabWtolM, err.Desc)
                    Case 2
                        ErrorProvider1.SetError(TxtBxTabWtolP, err.Desc)
                End Select
            Else
                err.Desc = ChkNotNeg(TxtBxTabWmax.Text)
                ErrorProvider1.SetError(TxtBxTabWmax, err.Desc)
                If err.Desc = "" Then
                    err.Desc = ChkNotZero(TxtBxTabWmax.Text)
                    ErrorProvider1.SetError(TxtBxTabWmax, err.Desc)
                End If
            End If
            If err.Desc = "" Then
                ' Stored the same way as TabT.max: from the max box, converted with the document
                ' unit.
                ThisDoc.Comp.Dimens.TabW.max = CurUnit_str_2_mm_n(TxtBxTabWmax.Text, ThisDoc.Unit)
            Else
                bRet = True
            End If

            'F
            If Check.TabF Then
                ' Runs only when the TabF option is set. The mode decides which box is checked,
                ' but the stored value is always read from TxtBxTabFt.
                If Check.NomTol Then
                    err.Desc = ChkNotNeg(TxtBxTabFtNomTol.Text)
                    ErrorProvider1.SetError(TxtBxTabFtNomTol, err.Desc)
                Else
                    err.Desc = ChkNotNeg(TxtBxTabFt.Text)
                    ErrorProvider1.SetError(TxtBxTabFt, err.Desc)
                End If
                If err.Desc = "" Then
                    ' When nominal/tolerance mode checked TxtBxTabFtNomTol, this conversion still
                    ' reads TxtBxTabFt. An unconvertible text there throws and is handled by the
                    ' Catch.
                    ThisDoc.Comp.Dimens.TabF.nom = CurUnit_str_2_mm_n(TxtBxTabFt.Text, ThisDoc.Unit)
                Else
                    bRet = True
                End If
            End If
            'R
            If Check.TabR Then
                ' Same pattern as F for the R value: the mode picks the checked box, and
                ' TxtBxTabRt supplies the stored value.
                If Check.NomTol Then
                    err.Desc = ChkNotNeg(TxtBxTabRtNomTol.Text)
                    ErrorProvider1.SetError(TxtBxTabRtNomTol, err.Desc)
                Else
                    err.Desc = ChkNotNeg(TxtBxTabRt.Text)
                    ErrorProvider1.SetError(TxtBxTabRt, err.Desc)
                End If
                If err.Desc = "" Then
                    ThisDoc.Comp.Dimens.TabR.nom = CurUnit_str_2_mm_n(TxtBxTabRt.Text, ThisDoc.Unit)
                Else
                    bRet = True
                End If
            End If
        Catch ex As Exception
            ' As in CheckK, an exception sets the failure flag with no message and skips any
            ' sections that had not run yet.
            bRet = True
        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Validates the process settings and writes them into ThisDoc.Proc and the suffix fields.
    ''' Three field sets exist: grid array (SMD BGA/CGA/LGA), every other SMD type, and a non-SMD
    ''' set using the Pth controls. Returns True when anything failed.
    ''' </summary>
    Private Function CheckProcInp() As Boolean
        Dim bRet As Boolean
        Dim s As String
        Dim Env As Integer
        Dim iFL As Integer
        bRet = False
        Try
            ' Only SMD_PART and SMD_CONN take the SMD paths; every other technology goes to the
            ' Else branch that works on the Pth-named controls.
            If ThisDoc.Technology = Technology.SMD_PART Or
               ThisDoc.Technology = Technology.SMD_CONN Then
                ' BGA, CGA and LGA share one grid-array field set; Case Else covers every other
                ' SMD component type.
                Select Case CalcType
                    Case CompType.BGA, CompType.CGA, CompType.LGA
                        ' check  Setting %
                        s = ChkBGAPct(TxtBx_GAAdjPct.Text)
                        ' ChkBGAPct rules on the percentage text before CInt runs.
                        ErrorProvider1.SetError(TxtBx_GAAdjPct, s)
                        If s = "" Then
                            ' CInt rounds fractional text to an Integer; text it cannot convert
                            ' throws, which the Catch turns into a failure.
                            ThisDoc.Proc.Setting.BallAdj = CInt(TxtBx_GAAdjPct.Text)
                        Else
                            bRet = True
                        End If
                        ' handle GA xLand tolPlus , tolMinus
                        s = ChkNotNeg(TxtBx_GALndVarP.Text)
                        ' The land variation plus value must not be negative.
                        ErrorProvider1.SetError(TxtBx_GALndVarP, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.LandVar.plus = CurUnit_str_2_mm_n(
                                                                    TxtBx_GALndVarP.Text,
                                                                    ThisDoc.Unit)
                        Else
                            bRet = True
                        End If
                        ' The minus side uses ChkNotPos, so the value entered there is expected to
                        ' be zero or negative, mirroring the plus side.
                        s = ChkNotPos(TxtBx_GALndVarM.Text)
                        ErrorProvider1.SetError(TxtBx_GALndVarM, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.LandVar.minus = CurUnit_str_2_mm_n(
                                                                        TxtBx_GALndVarM.Text,
                                                                        ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'Soldermask size
                        s = ChkMask2BallSize(TxtBx_GASMpm.Text, TxtBxBGABall.Text)
                        ' Solder mask text is checked against the ball size text in TxtBxBGABall,
                        ' not on its own.
                        ErrorProvider1.SetError(TxtBx_GASMpm, s)
                        If s = "" Then
                            ' One value feeds both SolderMaskX and SolderMaskY for grid arrays, so
                            ' mask clearance is the same on both axes.
                            ThisDoc.Proc.Setting.SolderMaskX = Utilities.CurUnit_str_2_mm_n(TxtBx_GASMpm.Text, ThisDoc.Unit)
                            ThisDoc.Proc.Setting.SolderMaskY = Utilities.CurUnit_str_2_mm_n(TxtBx_GASMpm.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'Pastemask size
                        s = ChkMask2BallSize(TxtBx_GAPMx.Text, TxtBxBGABall.Text)
                        ' Paste mask uses the same ball-size check, but only PasteMaskX is set
                        ' here; PasteMaskY keeps its prior value.
                        ErrorProvider1.SetError(TxtBx_GAPMx, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.PasteMaskX = Utilities.CurUnit_str_2_mm_n(TxtBx_GAPMx.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'X round

                        s = ChkNotNeg(TxtBx_GAXrnd.Text)
                        ErrorProvider1.SetError(TxtBx_GAXrnd, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.XYrnd = CurUnit_str_2_mm_n(TxtBx_GAXrnd.Text, ThisDoc.Unit)
                            ' CornerRadius is derived as twice XYrnd. For example, an XYrnd of
                            ' 0.05 gives a CornerRadius of 0.1, both in the converted unit.
                            ThisDoc.Proc.Setting.CornerRadius = 2 * ThisDoc.Proc.Setting.XYrnd
                        Else
                            bRet = True
                        End If

                        'Cy exxcess
                        s = ChkNotNeg(TxtBx_GACYExcess.Text)
                        ErrorProvider1.SetError(TxtBx_GACYExcess, s)
                        If s = "" Then
                            ' CYX for grid arrays lives in Proc.Setting, unlike the gullwing path,
                            ' which writes Proc.Goal.CYX.
                            ThisDoc.Proc.Setting.CYX = CurUnit_str_2_mm_n(
                                                                    TxtBx_GACYExcess.Text,
                                                                    ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'Ball Size
                        ThisDoc.Proc.BallSize = ThisCalc.Usr.Proc.BallSize

                        ' The suffix comes straight from the combo text with no illegal-character
                        ' check, and the ball size above is copied from ThisCalc without
                        ' validation.
                        ThisDoc.eSufx = CboBx_GASfx.Text
                    ' Case Else handles all non-grid-array SMD types with one field set.
                    Case Else ' Gullwing

                        'Fab Tol

                        s = ChkNotNeg(TxtBxFabTol.Text)
                        ErrorProvider1.SetError(TxtBxFabTol, s)
                        If s = "" Then
                            ' Fabrication tolerance, asymmetry tolerance, corner radius and XY
                            ' round must each pass ChkNotNeg before they are stored.
                            ThisDoc.Proc.Setting.FabricationTolerance = Utilities.CurUnit_str_2_mm_n(TxtBxFabTol.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'Asymetry
                        s = ChkNotNeg(TxtBxAsyTol.Text)
                        ErrorProvider1.SetError(TxtBxAsyTol, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.AsyTol = Utilities.CurUnit_str_2_mm_n(TxtBxAsyTol.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'Corner rnd
                        s = ChkNotNeg(TxtBxCRnd.Text)
                        ErrorProvider1.SetError(TxtBxCRnd, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.CornerRadius = Utilities.CurUnit_str_2_mm_n(TxtBxCRnd.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        'X round
                        s = ChkNotNeg(TxtBxXYRnd.Text)

                        ErrorProvider1.SetError(TxtBxXYRnd, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.XYrnd = Utilities.CurUnit_str_2_mm_n(TxtBxXYRnd.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If


                        ' Solder mask X and Y only need to be numeric, so negative values are
                        ' accepted here, unlike the grid-array mask check.
                        s = ChkIsNum(TxtBxSMpmX.Text)
                        ErrorProvider1.SetError(TxtBxSMpmX, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.SolderMaskX = Utilities.CurUnit_str_2_mm_n(TxtBxSMpmX.Text, ThisDoc.Unit)

                        Else
                            bRet = True
                        End If
                        s = ChkIsNum(TxtBxSMpmY.Text)
                        ErrorProvider1.SetError(TxtBxSMpmY, s)
                        If s = "" Then
                            ThisDoc.Proc.Setting.SolderMaskY = Utilities.CurUnit_str_2_mm_n(TxtBxSMpmY.Text, ThisDoc.Unit)

                        Else
                            bRet = True
                        End If

                        'Paste mask
                        ThisDoc.Proc.Setting.PasteMaskMethod = DmnUDUsrPMCal.SelectedIndex

                        ' Index 0 of the paste-mask control means explicit X/Y sizes; any other
                        ' index means a percentage.
                        If ThisDoc.Proc.Setting.PasteMaskMethod = 0 Then   ' Actual 
                            ' With explicit sizes the percentage is pinned at 100, so any later
                            ' use of PasteMaskProcentage gets a value consistent with the given
                            ' X/Y.
                            ThisDoc.Proc.Setting.PasteMaskProcentage = 100
                            s = ChkIsNum(TxtBxPmXpm.Text)
                            ErrorProvider1.SetError(TxtBxPmXpm, s)
                            If s = "" Then
                                ThisDoc.Proc.Setting.PasteMaskX = Utilities.CurUnit_str_2_mm_n(TxtBxPmXpm.Text, ThisDoc.Unit)
                            Else
                                bRet = True
                            End If

                            s = ChkIsNum(TxtBxPmYpm.Text)
                            ErrorProvider1.SetError(TxtBxPmYpm, s)
                            If s = "" Then
                                ThisDoc.Proc.Setting.PasteMaskY = Utilities.CurUnit_str_2_mm_n(TxtBxPmYpm.Text, ThisDoc.Unit)
                            Else
                                bRet = True
                            End If
                        Else ' perent
                            ' In percentage mode X and Y are zeroed before the percentage is read,
                            ' so explicit sizes from an earlier pass do not linger.
                            ThisDoc.Proc.Setting.PasteMaskX = 0.0
                            ThisDoc.Proc.Setting.PasteMaskY = 0.0
                            s = ChkNotNeg(TxtBxPmPpm.Text)
                            ErrorProvider1.SetError(TxtBxPmPpm, s)
                            If s = "" Then
                                ' As with the grid-array percentage, CInt rounds fractional text
                                ' and throws on text it cannot convert.
                                ThisDoc.Proc.Setting.PasteMaskProcentage = CInt(TxtBxPmPpm.Text)
                            Else
                                bRet = True
                            End If

                        End If


                        ' Shape selections are stored as raw SelectedIndex values, so the order of
                        ' the items in these combo boxes has to match whatever reads PadShape,
                        ' Pin1Shape and AutoTrimShape.
                        ThisDoc.Proc.Setting.PadShape = CboBxPadShp.SelectedIndex
                        ThisDoc.Proc.Setting.Pin1Shape = CboBxPad1Shp.SelectedIndex
                        ThisDoc.Proc.Setting.AutoTrimShape = CboBxPadTrmShp.SelectedIndex

                        ' Origin is read from CboBxPTHOrigin, the same combo box the non-SMD
                        ' branch reads below.
                        ThisDoc.Proc.Setting.Origin = CboBxPTHOrigin.SelectedIndex
                        ' Corner Radius  for rectangle and round rectangle
                        s = ChkNotNeg(TxtBxCrnRad.Text)
                        ErrorProvider1.SetError(TxtBxCrnRad, s)
                        If s = "" Then
                            ' CornerRad is a separate setting from CornerRadius, which was set
                            ' from TxtBxCRnd above.
                            ThisDoc.Proc.Setting.CornerRad = Utilities.CurUnit_str_2_mm_n(TxtBxCrnRad.Text, ThisDoc.Unit)
                        Else
                            bRet = True
                        End If

                        ThisDoc.Proc.Setting.LandsOnAssembly = DmnUDLndOnAsy.SelectedIndex

                        'Processing fabrication level based on Environment
                        Env = CboBxEnv.SelectedIndex
                        ' iEnv is stored first because the preference lookup below indexes eSufx
                        ' with ThisDoc.Proc.iEnv.
                        ThisDoc.Proc.iEnv = Env
                        ' Only the User environment takes its suffix from the text box; every
                        ' other environment uses the stored preference.
                        If Env = SMEnvironment.User Then
                            If TxtBxSfx.Text <> "" Then
                                ' A blank suffix skips this check; a non-blank one must pass
                                ' Chk4IllegalChr, which is called with a space as its second
                                ' argument.
                                s = Chk4IllegalChr(TxtBxSfx.Text, " ")
                                ErrorProvider1.SetError(TxtBxSfx, s)
                                If s = "" Then
                                    ThisDoc.eSufx = TxtBxSfx.Text
                                Else
                                    bRet = True
                                End If
                            Else ' GUI is empty string
                                ' A blank box clears eSufx, unlike the non-SMD path, which leaves
                                ' fSufx unchanged when its box is blank.
                                ThisDoc.eSufx = ""
                            End If
                        Else ' use Preference sSuffix
                            ThisDoc.eSufx = UsrPref.Glbl.eSufx(ThisDoc.Proc.iEnv)
                        End If

                        'Cy Excess
                        s = ChkIsNum(TxtBxCYExcess.Text)
                        ' The text box only gates the copy; the stored value comes from
                        ' ThisGoal.CYX, not from TxtBxCYExcess.
                        ErrorProvider1.SetError(TxtBxCYExcess, s)
                        If s = "" Then
                            ThisDoc.Proc.Goal.CYX = ThisGoal.CYX ' *** getting value from GUI is okay, but not setting document! (use update/update goal event instead)
                        Else
                            bRet = True
                        End If


                        ' THt Check
                        If Check.Pphy Then
                            ' With Pphy set, one goal box is checked and ThisGoal.Gl1 goes to
                            ' Goal.Pphy; otherwise three boxes map Gl1, Gl2 and Gl3 to toe, heel
                            ' and side.
                            s = ChkIsNum(TxtBxGoal1.Text)
                            ErrorProvider1.SetError(TxtBxGoal1, s)
                            If s = "" Then
                                ThisDoc.Proc.Goal.Pphy = ThisGoal.Gl1 ' *** getting value from GUI is okay, but not setting document! (use update/update goal event instead)
                            Else
                                bRet = True
                            End If
                        Else ' Goals
                            ' Each of the three goal boxes is checked independently, so several
                            ' can show errors at once.
                            s = ChkIsNum(TxtBxGoal1.Text)
                            ErrorProvider1.SetError(TxtBxGoal1, s)
                            If s = "" Then
                                ThisDoc.Proc.Goal.Toe = ThisGoal.Gl1 ' *** getting value from GUI is okay, but not setting document! (use update/update goal event instead)
                            Else
                                bRet = True
                            End If
                            s = ChkIsNum(TxtBxGoal2.Text)
                            ErrorProvider1.SetError(TxtBxGoal2, s)
                            If s = "" Then
                                ThisDoc.Proc.Goal.Heel = ThisGoal.Gl2 ' *** getting value from GUI is okay, but not setting document! (use update/update goal event instead)
                            Else
                                bRet = True
                            End If
                            s = ChkIsNum(TxtBxGoal3.Text)
                            ErrorProvider1.SetError(TxtBxGoal3, s)
                            If s = "" Then
                                ThisDoc.Proc.Goal.Side = ThisGoal.Gl3 ' *** getting value from GUI is okay, but not setting document! (use update/update goal event instead)
                            Else
                                bRet = True
                            End If
                        End If
                End Select
            Else

                'Corner rnd
                If Check.Crnd Then
                    ' Corner round is checked only when the Crnd option is set, and only against
                    ' zero.
                    s = ChkNotZero(TxtBxPthCrnd.Text)
                    ErrorProvider1.SetError(TxtBxPthCrnd, s)
                    If s = "" Then
                        ThisDoc.Proc.Setting.CornerRadius = CurUnit_str_2_mm_n(TxtBxPthCrnd.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If

                ' XY round is always checked with ChkNotZero in this branch, unlike the SMD paths,
                ' which use ChkNotNeg.
                s = ChkNotZero(TxtBxPTHXYRnd.Text)
                ErrorProvider1.SetError(TxtBxPTHXYRnd, s)
                If s = "" Then
                    ThisDoc.Proc.Setting.XYrnd = CurUnit_str_2_mm_n(TxtBxPTHXYRnd.Text, ThisDoc.Unit)
                Else
                    bRet = True
                End If


                s = ChkIsNum(TxtBxPthSMPM.Text)
                ErrorProvider1.SetError(TxtBxPthSMPM, s)
                If s = "" Then
                    ' As for grid arrays, a single mask value fills both axes.
                    ThisDoc.Proc.Setting.SolderMaskX = CurUnit_str_2_mm_n(TxtBxPthSMPM.Text, ThisDoc.Unit)
                    ThisDoc.Proc.Setting.SolderMaskY = CurUnit_str_2_mm_n(TxtBxPthSMPM.Text, ThisDoc.Unit)
                Else
                    bRet = True
                End If

                ' Origin and shape selections are stored as raw indices, the same way as in the
                ' SMD branch.
                ThisDoc.Proc.Setting.Origin = CboBxPTHOrigin.SelectedIndex
                ThisDoc.Proc.Setting.PadShape = CboBxPTHDfltShp.SelectedIndex
                ThisDoc.Proc.Setting.Pin1Shape = CboBxPthPin1Shp.SelectedIndex


                ' Corner Radius  for rectangle and round rectangle
                s = ChkIsNum(TxtBxPthCrnrRad.Text)
                ErrorProvider1.SetError(TxtBxPthCrnrRad, s)
                If s = "" Then
                    ' CornerRad only has to be numeric here.
                    ThisDoc.Proc.Setting.CornerRad = CurUnit_str_2_mm_n(TxtBxPthCrnrRad.Text, ThisDoc.Unit)
                Else
                    bRet = True
                End If
                ThisDoc.Proc.Setting.LandsOnAssembly = DmnUDPthLndOnAsy.SelectedIndex

                'Processing fabrication level based on GUI
                iFL = CboBxPthFabLvl.SelectedIndex
                ' iFabLvl is stored before any preference lookup, because the lookup below indexes
                ' with ThisDoc.Proc.iFabLvl.
                ThisDoc.Proc.iFabLvl = iFL
                ' Only the User fabrication level takes its suffix from the text box.
                If iFL = PthFabLevel.User Then
                    ' A blank box leaves fSufx at whatever it held before; a non-blank one must
                    ' pass the illegal-character check.
                    If TxtBxPthSfx.Text <> "" Then
                        s = Chk4IllegalChr(TxtBxPthSfx.Text, " ")
                        ErrorProvider1.SetError(TxtBxPthSfx, s)
                        If s = "" Then
                            ThisDoc.fSufx = TxtBxPthSfx.Text
                        Else
                            bRet = True
                        End If
                    End If
                Else ' use Preference sSuffix
                    ' Any level other than User takes fSufx from the preferences, indexed by the
                    ' level.
                    ThisDoc.fSufx = UsrPref.Glbl.fSufx(ThisDoc.Proc.iFabLvl)
                End If

                'Annular Ring
                If Check.AnnRng AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthAnnRng.Text.Trim <> "") Then
                    s = ChkNotNeg(TxtBxPthAnnRng.Text)
                    ErrorProvider1.SetError(TxtBxPthAnnRng, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.AnnRng = CurUnit_str_2_mm_n(TxtBxPthAnnRng.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If

                'Hole over lead
                If Check.HoleOvrLd AndAlso (iFL = 3 Or iFL = PthFabLevel.Prop And TxtBxPthHoleOvrLead.Text.Trim <> "") Then
                    ' Same pattern as annular ring, except the first comparison uses the literal 3
                    ' instead of PthFabLevel.User.
                    s = ChkNotNeg(TxtBxPthHoleOvrLead.Text)
                    ErrorProvider1.SetError(TxtBxPthHoleOvrLead, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.HoleOvrLead = CurUnit_str_2_mm_n(TxtBxPthHoleOvrLead.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If

                'Fab Allow
                If Check.FabAllow AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthFabAllow.Text.Trim <> "") Then
                    ' Fabrication allowance follows the annular-ring condition: always checked at
                    ' User level, checked at Prop level only when not blank.
                    s = ChkNotNeg(TxtBxPthFabAllow.Text)
                    ErrorProvider1.SetError(TxtBxPthFabAllow, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.FabAllow = CurUnit_str_2_mm_n(TxtBxPthFabAllow.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If
                ' The thermal pad ID-over-hole value follows the same level and blank-box rule.
                If Check.IDOvrHole AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthThIdOvrHole.Text.Trim <> "") Then
                    ' Pad ID Over Hole 
                    s = ChkNotNeg(TxtBxPthThIdOvrHole.Text)
                    ErrorProvider1.SetError(TxtBxPthThIdOvrHole, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = CurUnit_str_2_mm_n(TxtBxPthThIdOvrHole.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If
                ' The thermal pad OD-over-ID value follows the same level and blank-box rule.
                If Check.OdOvrId AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthThOdOvrId.Text.Trim <> "") Then
                    ' Pad OD over ID,
                    s = ChkNotNeg(TxtBxPthThOdOvrId.Text)
                    ErrorProvider1.SetError(TxtBxPthThOdOvrId, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.ThrmlODOvrID = CurUnit_str_2_mm_n(TxtBxPthThOdOvrId.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If
                If Check.SpokeW AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthSpkPct.Text.Trim <> "") Then
                    ' Spoke

                    s = ChkNotZero(TxtBxPthSpkPct.Text)
                    ErrorProvider1.SetError(TxtBxPthSpkPct, s)
                    If s = "" Then
                        ' The spoke percentage passes only ChkNotZero before CInt, which rounds
                        ' fractional text and throws on unconvertible text.
                        ThisDoc.Proc.FabLvl.ThrmlSpokePct = CInt(TxtBxPthSpkPct.Text)
                    Else
                        bRet = True
                    End If
                End If

                'Cy Excess
                If Check.CY AndAlso (iFL = PthFabLevel.User Or iFL = PthFabLevel.Prop And TxtBxPthCY.Text.Trim <> "") Then
                    ' CY excess for this branch goes into Proc.FabLvl, not Proc.Setting or
                    ' Proc.Goal as in the SMD paths.
                    s = ChkNotNeg(TxtBxPthCY.Text)
                    ErrorProvider1.SetError(TxtBxPthCY, s)
                    If s = "" Then
                        ThisDoc.Proc.FabLvl.CYX = CurUnit_str_2_mm_n(TxtBxPthCY.Text, ThisDoc.Unit)
                    Else
                        bRet = True
                    End If
                End If

            End If


        Catch ex As Exception
            ' Unlike CheckK and CheckTab, this function reports the exception before marking the
            ' pass as failed.
            Utilities.ReportExceptionCatched(ex)
            bRet = True
        End Try
        ' On any failure, including an exception, the Processing tab is selected so the error
        ' icons on its fields can be seen.
        If bRet Then ComponentDataTabControl.SelectedIndex = TabName.Processing
        Return bRet
    End Function


#End Region

#End Region

End Class
