' Checks a calculated land pattern (LandPatrn) against the reference values stored with the
' document (ThisDoc) and stores any differences as text in LandPatrn.Warn.Verify. VerifyLP routes
' by technology to VerifyPTH or VerifySM. Each of those picks the preference record for CalcType
' from DfltPref or UsrPref, compares its process settings with ThisDoc.Proc, then compares
' dimensions in LandPatrn.LandRef with ThisDoc.LandRef and matches the pad stacks. The small
' Verify* helpers each return one line built by CreateRptNum or CreateRptTF, or Nothing when the
' values agree, so callers can simply concatenate their results. Everything reads module-level
' state (ThisDoc, LandPatrn, CalcType and both preference sets), so that state must be populated
' before VerifyLP runs; GetShapeSym and GetShapeName convert between shape names and symbols.
Imports Microsoft.VisualBasic
Imports LP_Wizard.Module_GACalc

Module Verify
    ''' <summary>
    ''' PTH_PART and PTH_CONN take the through-hole path, and every other value goes to the
    ''' surface-mount check.
    ''' </summary>
    Public Sub VerifyLP()
        ' VerifySM then rejects any component type it has no table for, writing an "Unrecognized
        ' component type" line.
        If (ThisDoc.Technology = Technology.PTH_PART _
             Or ThisDoc.Technology = Technology.PTH_CONN) Then
            VerifyPTH()
        Else
            VerifySM()
        End If
    End Sub
    ''' <summary>
    ''' Builds the through-hole report. It selects the preference record the calculation should have
    ''' used, checks the process and fabrication-level values against the document, then checks the
    ''' resulting dimensions and pad stacks, and finally stores the text (possibly Nothing) on the
    ''' land pattern.
    ''' </summary>
    Public Sub VerifyPTH()
        'This macro verifies the proper execution of the smt calculations.
        Dim iProc, iFabLvl As Integer
        ' Receives the whole preference record (process setting plus fabrication levels) selected
        ' below; every later setting comparison reads from it.
        Dim Setting As sProc
        ' RptTxt starts as Nothing; VB's & treats Nothing as an empty string, so helper results
        ' can be appended without null checks.
        Dim RptTxt, SWVerText As String
        Dim ex As Exception
        Try
            ' In VB, comparing a String with Nothing is also true for an empty string, so a blank
            ' stored version is reported as missing too.
            If ThisDoc.LandRef.SWVer = Nothing Then
                RptTxt = RptTxt & "Version missing" & vbNewLine
                ' The placeholder only feeds the header built at the end of the report.
                SWVerText = "[missing]"
            Else
                SWVerText = ThisDoc.LandRef.SWVer
            End If

            ' Every through-hole type uses row 0 of its table. The document's IsDefault flag
            ' decides whether DfltPref or UsrPref supplies the reference record.
            Select Case CalcType
                Case CompType.Axial
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.Axial.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.Axial.proc(iProc)
                    End If
                Case CompType.DIP
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.DIP.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.DIP.proc(iProc)
                    End If
                Case CompType.DIPS
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.DIPS.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.DIPS.proc(iProc)
                    End If
                ' All these connector families share the PTHConnector table.
                Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.PTHConnector.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.PTHConnector.proc(iProc)
                    End If
                ' HDR has its own case but reads the same PTHConnector record as the group above.
                Case CompType.HDR
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.PTHConnector.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.PTHConnector.proc(iProc)
                    End If
                Case CompType.MTG
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.MTG.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.MTG.proc(iProc)
                    End If
                Case CompType.TH_OSC
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.ThOSC.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.ThOSC.proc(iProc)
                    End If
                Case CompType.PGA
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.PGA.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.PGA.proc(iProc)
                    End If
                Case CompType.Radial
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.Radial.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.Radial.proc(iProc)
                    End If
                Case CompType.SIP
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SIP.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SIP.proc(iProc)
                    End If
                Case CompType.TestPt
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.TestPt.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.TestPt.proc(iProc)
                    End If
                Case CompType.TH_TO220
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.Th_TO220.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.Th_TO220.proc(iProc)
                    End If
                Case CompType.TH_TOCyl
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.Th_TOCyl.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.Th_TOCyl.proc(iProc)
                    End If
                Case CompType.Wire
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.Wire.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.Wire.proc(iProc)
                    End If
                ' An unknown type jumps past the header block. The report then holds only this
                ' line, plus a version line if the version was missing, with no land pattern name.
                Case Else
                    RptTxt = RptTxt & "Unrecognized component type" & vbNewLine
                    GoTo lblPTHExit
            End Select

            ' Compares the selected record's own IsDefault flag with the document's flag, so a
            ' record that disagrees with the table it was taken from shows up here.
            RptTxt = RptTxt & VerifyDfltStg(Setting.Setting.IsDefault, ThisDoc.Proc.Setting.IsDefault)
            ' Corner rounding is checked only for Axial, Radial, TH_TO220 and TH_TOCyl; other
            ' through-hole types skip it.
            Select Case CalcType
                Case CompType.Axial, CompType.Radial, CompType.TH_TO220, CompType.TH_TOCyl
                    RptTxt = RptTxt & VerifyCrnd(Setting.Setting.CornerRadius _
                          , ThisDoc.Proc.Setting.CornerRadius)
            End Select

            RptTxt = RptTxt & VerifyXYrnd(Setting.Setting.XYrnd _
                  , ThisDoc.Proc.Setting.XYrnd)
            ' Only the Y solder mask value is compared for through-hole parts, so no axis label is
            ' passed.
            RptTxt = RptTxt & VerifySmask("", Setting.Setting.SolderMaskY _
                , ThisDoc.Proc.Setting.SolderMaskY)


            ' iFabLvl selects the row of Setting.FabLvls to compare with ThisDoc.Proc.FabLvl. A
            ' value of 4 or more skips all seven fabrication-level comparisons, while the
            ' dimension checks below still run.
            iFabLvl = ThisDoc.Proc.iFabLvl
            If iFabLvl < 4 Then
                ' The annular ring values go through VerifyFab, so a difference appears in the
                ' report under the "Fab Tol." label.
                RptTxt = RptTxt & VerifyFab(Setting.FabLvls(iFabLvl). _
                    AnnRng, ThisDoc.Proc.FabLvl.AnnRng)
                RptTxt = RptTxt & VerifyHoleOvrLead(Setting.FabLvls(iFabLvl). _
                    HoleOvrLead, ThisDoc.Proc.FabLvl.HoleOvrLead)
                RptTxt = RptTxt & VerifyPadOvrHole(Setting.FabLvls(iFabLvl). _
                    FabAllow, ThisDoc.Proc.FabLvl.FabAllow)
                RptTxt = RptTxt & VerifyThIdOvrHole(Setting.FabLvls(iFabLvl). _
                    ThrmlIDOvrHole, ThisDoc.Proc.FabLvl.ThrmlIDOvrHole)
                RptTxt = RptTxt & VerifyThODOvrID(Setting.FabLvls(iFabLvl). _
                    ThrmlODOvrID, ThisDoc.Proc.FabLvl.ThrmlODOvrID)
                ' Spoke percent is an Integer, and it is printed without going through
                ' mm_n_2CurUnit_str.
                RptTxt = RptTxt & VerifySpokePct(Setting.FabLvls(iFabLvl). _
                    ThrmlSpokePct, ThisDoc.Proc.FabLvl.ThrmlSpokePct)
                ' For through-hole parts the courtyard comes from the fabrication level row, not
                ' from an environment entry as in VerifySM.
                RptTxt = RptTxt & VerifyCY(Setting.FabLvls(iFabLvl).CYX, ThisDoc.Proc.FabLvl.CYX)
            End If
            ' From here on the checks compare the calculated LandPatrn.LandRef with the stored
            ' ThisDoc.LandRef. DX, ThIDX and spoke width are checked only on this through-hole
            ' path.
            RptTxt = RptTxt & VerifyC()
            RptTxt = RptTxt & VerifyY()
            RptTxt = RptTxt & VerifyX()
            RptTxt = RptTxt & VerifyDX()
            RptTxt = RptTxt & VerifyThX()
            RptTxt = RptTxt & VerifySpoke()
            RptTxt = RptTxt & VerifyV()
            RptTxt = RptTxt & VerifyStacks()

            'send output to pseudothread
            If RptTxt <> Nothing Then
                ' Any text at all, even just the version warning, gets the header naming the land
                ' pattern, the version text and the build date. A report that is still empty or
                ' Nothing stays that way.
                RptTxt = "Land Pattern " _
                      & LandPatrn.Name _
                      & " built with LP Calculator version " _
                      & SWVerText _
                      & " on " _
                      & ThisDoc.LandRef.BldDate _
                      & vbNewLine & RptTxt
            End If
lblPTHExit: 'exit subroutine as pseudodelegate and reference land pattern dimensions
        Catch ex
            ' Any exception discards everything gathered so far and replaces it with a single
            ' error line naming the land pattern.
            RptTxt = "Error reading land pattern " _
            & LandPatrn.Name & vbNewLine
        End Try

        ' Nothing here means every check matched; otherwise the report lines are stored for
        ' display with the land pattern's warnings.
        LandPatrn.Warn.Verify = RptTxt
    End Sub
    ''' <summary>
    ''' Each single-value helper follows the same pattern. It makes an exact &lt;&gt; comparison of
    ''' the preference value (Ref) with the document value (Calc). On a mismatch it returns a
    ''' CreateRptNum line with both values formatted by mm_n_2CurUnit_str for ThisDoc.Unit; on a
    ''' match it returns Nothing, which adds nothing to the caller's text. Because the Double
    ''' comparison is exact, 0.5 and 0.5000001 count as different and produce a line, even if both
    ''' print the same after formatting.
    ''' </summary>
    Private Function VerifyHoleOvrLead(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyHoleOvrLead = CreateRptNum("Hole over lead" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyHoleOvrLead = Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern, fed with the FabAllow values and labelled "Land over hole".
    ''' </summary>
    Private Function VerifyPadOvrHole(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyPadOvrHole = CreateRptNum("Land over hole" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyPadOvrHole = Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern, fed with the ThrmlIDOvrHole values of the selected fabrication level.
    ''' </summary>
    Private Function VerifyThIdOvrHole(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyThIdOvrHole = CreateRptNum("Thermal ID over hole" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyThIdOvrHole = Nothing
        End If
    End Function
    ''' <summary>
    ''' Same pattern, fed with the ThrmlODOvrID values of the selected fabrication level.
    ''' </summary>
    Private Function VerifyThODOvrID(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyThODOvrID = CreateRptNum("Thermal OD over Thermal ID" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyThODOvrID = Nothing
        End If
    End Function
    ''' <summary>
    ''' This is an Integer comparison, so there is no fractional difference to consider; both values
    ''' print through ToString with no unit formatting.
    ''' </summary>
    Private Function VerifySpokePct(ByVal Ref As Integer, ByVal Calc As Integer) As String
        If Ref <> Calc Then
            VerifySpokePct = CreateRptNum("Spoke percent" _
            , Ref.ToString _
            , Calc.ToString)
        Else
            VerifySpokePct = Nothing
        End If
    End Function
    ''' <summary>
    ''' Surface-mount counterpart of VerifyPTH. The grid-array types BGA, LGA and CGA take a short
    ''' path keyed by ball size and jump straight to the header. Every other supported type picks a
    ''' record by a row index, then runs the common setting, environment-goal, dimension and
    ''' pad-stack checks.
    ''' </summary>
    Public Sub VerifySM()
        Dim Setting As sProc
        ' iBall first holds the ball-size row for grid arrays and is later reused as the
        ' environment index.
        Dim iProc, iBall As Integer
        ' Holds one preference value at a time for the inline grid-array comparisons.
        Dim RePrt As Double

        Dim RptTxt, SWVerText As String

        Dim ex As Exception
        Try
            If ThisDoc.LandRef.SWVer = Nothing Then
                RptTxt = RptTxt & "Version missing" & vbNewLine
                SWVerText = "[missing]"
            Else
                SWVerText = ThisDoc.LandRef.SWVer
            End If

            'Setting as follows so that verification can use LPCalc() for all calculations
            Select Case CalcType
                ' For grid arrays the table is chosen by the preference record's Dflt flag, not by
                ' the document's IsDefault flag as in the other cases; the document's flag is
                ' checked against it just below.
                Case CompType.BGA, CompType.LGA, CompType.CGA
                    If CalcType = CompType.CGA Then
                        iProc = 0
                        ' The table searched for the ball size and the setting copied below both
                        ' follow the user preference flag.
                        If UsrPref.Calc.CGA.proc(iProc).Dflt Then
                            ' FindBallSize turns the nominal ball dimension into a row of the Proc
                            ' list, and that same row's Setting becomes the reference.
                            iBall = FindBallSize(DfltPref.Calc.CGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        Else
                            iBall = FindBallSize(UsrPref.Calc.CGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        End If
                        If UsrPref.Calc.CGA.proc(iProc).Dflt Then
                            Setting.Setting = DfltPref.Calc.CGA.proc(iProc).Proc(iBall).Setting
                        Else
                            Setting.Setting = UsrPref.Calc.CGA.proc(iProc).Proc(iBall).Setting
                        End If
                        ' Setting IsDefault from Dflt makes VerifyDfltStg compare the document's
                        ' flag with the table that was actually used.
                        Setting.Setting.IsDefault = UsrPref.Calc.CGA.proc(iProc).Dflt
                    ElseIf CalcType = CompType.LGA Then
                        iProc = 0
                        If UsrPref.Calc.LGA.proc(iProc).Dflt Then
                            iBall = FindBallSize(DfltPref.Calc.LGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        Else
                            iBall = FindBallSize(UsrPref.Calc.LGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        End If
                        If UsrPref.Calc.LGA.proc(iProc).Dflt Then
                            Setting.Setting = DfltPref.Calc.LGA.proc(iProc).Proc(iBall).Setting
                        Else
                            Setting.Setting = UsrPref.Calc.LGA.proc(iProc).Proc(iBall).Setting
                        End If
                        Setting.Setting.IsDefault = UsrPref.Calc.LGA.proc(iProc).Dflt
                    Else
                        ' BGA selects its table row by the component's ball type, so iProc is not
                        ' fixed at 0 as it is for CGA and LGA.
                        iProc = ThisDoc.Comp.Misc.BGABallType
                        If UsrPref.Calc.BGA.proc(iProc).Dflt Then
                            iBall = FindBallSize(DfltPref.Calc.BGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        Else
                            iBall = FindBallSize(UsrPref.Calc.BGA.proc(iProc).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                        End If
                        If UsrPref.Calc.BGA.proc(iProc).Dflt Then
                            Setting.Setting = DfltPref.Calc.BGA.proc(iProc).Proc(iBall).Setting
                        Else
                            Setting.Setting = UsrPref.Calc.BGA.proc(iProc).Proc(iBall).Setting
                        End If
                        Setting.Setting.IsDefault = UsrPref.Calc.BGA.proc(iProc).Dflt
                    End If
                    ' Grid arrays compare ball adjustment and both land variation limits inline,
                    ' each mismatch giving one formatted line.
                    RptTxt = RptTxt & VerifyDfltStg(Setting.Setting.IsDefault, ThisDoc.Proc.Setting.IsDefault)
                    RePrt = Setting.Setting.BallAdj
                    ' Example: a reference BallAdj of 0.1 against a document value of 0.12 yields
                    ' one "Ball Adjustment" line showing both values.
                    If RePrt <> ThisDoc.Proc.Setting.BallAdj Then
                        RptTxt = RptTxt & CreateRptNum("Ball Adjustment" _
                            , mm_n_2CurUnit_str(RePrt, ThisDoc.Unit) _
                            , mm_n_2CurUnit_str(ThisDoc.Proc.Setting.BallAdj, ThisDoc.Unit))
                    End If

                    ' The minus and plus limits are separate checks, so a mismatch in both gives
                    ' two entries.
                    RePrt = Setting.Setting.LandVar.minus
                    If RePrt <> ThisDoc.Proc.Setting.LandVar.minus Then
                        RptTxt = RptTxt & CreateRptNum("LandVar-" _
                            , mm_n_2CurUnit_str(RePrt, ThisDoc.Unit) _
                            , mm_n_2CurUnit_str(ThisDoc.Proc.Setting.LandVar.minus, ThisDoc.Unit))
                    End If
                    RePrt = Setting.Setting.LandVar.plus
                    If RePrt <> ThisDoc.Proc.Setting.LandVar.plus Then
                        RptTxt = RptTxt & CreateRptNum("LandVar+" _
                            , mm_n_2CurUnit_str(RePrt, ThisDoc.Unit) _
                            , mm_n_2CurUnit_str(ThisDoc.Proc.Setting.LandVar.plus, ThisDoc.Unit))
                    End If

                    RptTxt = RptTxt & VerifyXYrnd(Setting.Setting.XYrnd _
                        , ThisDoc.Proc.Setting.XYrnd)
                    ' For the three grid-array types this condition holds, so a single solder mask
                    ' value (Y) is compared.
                    If CalcType = CompType.BGA Or CalcType = CompType.CGA Or CalcType = CompType.LGA Then
                        RptTxt = RptTxt & VerifySmask("", Setting.Setting.SolderMaskY _
                , ThisDoc.Proc.Setting.SolderMaskY)
                    Else
                        RptTxt = RptTxt & VerifySmask("X", Setting.Setting.SolderMaskX _
                            , ThisDoc.Proc.Setting.SolderMaskX)
                        RptTxt = RptTxt & VerifySmask("Y", Setting.Setting.SolderMaskY _
                , ThisDoc.Proc.Setting.SolderMaskY)
                    End If
                    RptTxt = RptTxt & VerifyPmaskX(Setting.Setting.PasteMaskX _
                            , ThisDoc.Proc.Setting.PasteMaskX)
                    ' Here the courtyard reference comes from the setting's own CYX and is
                    ' compared with the document's goal value.
                    RptTxt = RptTxt & VerifyCY(Setting.Setting.CYX _
                            , ThisDoc.Proc.Goal.CYX)

                    ' Grid arrays check only the X, V and pad stack dimensions; C and Y are not
                    ' compared on this path.
                    RptTxt = RptTxt & VerifyX()
                    RptTxt = RptTxt & VerifyV()
                    RptTxt = RptTxt & VerifyStacks()
                    ' Jumps over the common checks below, straight to the header block.
                    GoTo lblTH_Exit

                'mod sep09
                Case CompType.CHPArray
                    ' For the remaining types, the Asgn* helpers return the row of the type's proc
                    ' table. The document's IsDefault flag again picks DfltPref or UsrPref.
                    iProc = AsgnCHPAProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.CHPA.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.CHPA.proc(iProc)
                    End If
                Case CompType.DFN
                    iProc = AsgnDFNProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.DFN.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.DFN.proc(iProc)
                    End If
                Case CompType.DIOSV
                    iProc = AsgnDIOSVProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.DIOSV.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.DIOSV.proc(iProc)
                    End If
                Case CompType.OSC
                    ' OSC uses the component's body style directly as the table row.
                    iProc = ThisDoc.Comp.Misc.BodyStyle
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.OSC.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.OSC.proc(iProc)
                    End If
                Case CompType.TOtl
                    iProc = AsgnTOProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.TOtl.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.TOtl.proc(iProc)
                    End If
                Case CompType.CAE
                    iProc = AsgnCAEProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.CAE.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.CAE.proc(iProc)
                    End If
                    ' From CAE onward, each case overwrites the record's IsDefault with the
                    ' UsrPref flag for that row. VerifyDfltStg then tests the document flag
                    ' against the user preference, whichever table supplied the values. CHPArray,
                    ' DFN, DIOSV, OSC and TOtl keep the flag of the record they selected.
                    Setting.Setting.IsDefault = UsrPref.Calc.CAE.proc(iProc).Setting.IsDefault
                    'End mod sep09
                    'Add enh02Mar09
                Case CompType.XTL
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.XTL.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.XTL.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.XTL.proc(iProc).Setting.IsDefault
                    'End add enh02Mar09
                    'ADD new shapes
                Case CompType.CHP
                    iProc = AsgnCHPProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.CHP.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.CHP.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.CHP.proc(iProc).Setting.IsDefault
                    'End new shapes
                Case CompType.MLD
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.MLD.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.MLD.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.MLD.proc(iProc).Setting.IsDefault
                Case CompType.MLF
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.MLF.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.MLF.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.MLF.proc(iProc).Setting.IsDefault
                ' CQFP and QFP share the QFP table and AsgnQFPProc.
                Case CompType.CQFP, CompType.QFP
                    iProc = AsgnQFPProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.QFP.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.QFP.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.QFP.proc(iProc).Setting.IsDefault
                Case CompType.LCC
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.LCC.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.LCC.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.LCC.proc(iProc).Setting.IsDefault

                Case CompType.PLC
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.PLC.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.PLC.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.PLC.proc(iProc).Setting.IsDefault

                Case CompType.QFN
                    iProc = AsgnQFNProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.QFN.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.QFN.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.QFN.proc(iProc).Setting.IsDefault
                ' CFP and SO share the SO table and AsgnSOProc.
                Case CompType.CFP, CompType.SO
                    iProc = AsgnSOProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SO.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SO.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SO.proc(iProc).Setting.IsDefault
                Case CompType.SOD
                    iProc = AsgnSODProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SOD.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SOD.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SOD.proc(iProc).Setting.IsDefault
                ' SODFL and SOTFL share row 0 of the SOFL table.
                Case CompType.SODFL, CompType.SOTFL
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SOFL.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SOFL.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SOFL.proc(iProc).Setting.IsDefault
                Case CompType.SOJ
                    iProc = 0
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SOJ.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SOJ.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SOJ.proc(iProc).Setting.IsDefault
                Case CompType.SON
                    iProc = AsgnSONProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SON.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SON.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SON.proc(iProc).Setting.IsDefault
                ' The SOT types reuse AsgnSOProc for their row index but read the SOT table.
                Case CompType.SOT23, CompType.SOT143, CompType.SOT223
                    iProc = AsgnSOProc()
                    If ThisDoc.Proc.Setting.IsDefault Then
                        Setting = DfltPref.Calc.SOT.proc(iProc)
                    Else
                        Setting = UsrPref.Calc.SOT.proc(iProc)
                    End If
                    Setting.Setting.IsDefault = UsrPref.Calc.SOT.proc(iProc).Setting.IsDefault
                Case Else
                    ' Unknown types jump to lblSMExit, which lies past the header, so the report
                    ' has no land pattern header.
                    RptTxt = RptTxt + "Unrecognized component type" + vbNewLine
                    GoTo lblSMExit
            End Select

            ' These common checks run for every non-grid type: default flag, fabrication and
            ' assembly tolerance, corner rounding, XY rounding and solder mask.
            RptTxt = RptTxt & VerifyDfltStg(Setting.Setting.IsDefault, ThisDoc.Proc.Setting.IsDefault)
            RptTxt = RptTxt & VerifyFab(Setting.Setting.FabricationTolerance _
                    , ThisDoc.Proc.Setting.FabricationTolerance)
            RptTxt = RptTxt & VerifyAsy(Setting.Setting.AsyTol _
                    , ThisDoc.Proc.Setting.AsyTol)
            RptTxt = RptTxt & VerifyCrnd(Setting.Setting.CornerRadius _
                    , ThisDoc.Proc.Setting.CornerRadius)

            RptTxt = RptTxt & VerifyXYrnd(Setting.Setting.XYrnd _
                    , ThisDoc.Proc.Setting.XYrnd)
            If CalcType = CompType.BGA Or CalcType = CompType.CGA Or CalcType = CompType.LGA Then
                RptTxt = RptTxt & VerifySmask("", Setting.Setting.SolderMaskY _
                        , ThisDoc.Proc.Setting.SolderMaskY)
            Else
                RptTxt = RptTxt & VerifySmask("X", Setting.Setting.SolderMaskX _
                        , ThisDoc.Proc.Setting.SolderMaskX)
                RptTxt = RptTxt & VerifySmask("Y", Setting.Setting.SolderMaskY _
                        , ThisDoc.Proc.Setting.SolderMaskY)
            End If
            ' PasteMaskMethod 0 checks separate X and Y paste mask values. Any other method
            ' compares only the percentage, which prints without unit formatting.
            If ThisDoc.Proc.Setting.PasteMaskMethod = 0 Then
                RptTxt = RptTxt & VerifyPmaskX(Setting.Setting.PasteMaskX _
                        , ThisDoc.Proc.Setting.PasteMaskX)
                RptTxt = RptTxt & VerifyPmaskY(Setting.Setting.PasteMaskY _
                        , ThisDoc.Proc.Setting.PasteMaskY)
            Else
                RptTxt = RptTxt & VerifyPmaskPct(Setting.Setting.PasteMaskProcentage _
                        , ThisDoc.Proc.Setting.PasteMaskProcentage)
            End If
            ' CornerRad is printed with ToString and no unit formatting, unlike the "C round"
            ' check above.
            RptTxt = RptTxt & VerifyCrnrRad(Setting.Setting.CornerRad, ThisDoc.Proc.Setting.CornerRad)

            'make sure correct environment is checked
            iBall = ThisDoc.Proc.iEnv
            ' Parts flagged PullBack, and all DFN parts, are checked on the single periphery goal.
            ' Every other type checks the toe, heel and side goals separately.
            If ThisDoc.Comp.Misc.PullBack Then
                'verify periphery
                RptTxt = RptTxt & VerifyPpy(Setting.Env.getByIndex(iBall).Periphery _
                        , ThisDoc.Proc.Goal.Pphy)
            ElseIf CalcType = CompType.DFN Then
                RptTxt = RptTxt & VerifyPpy(Setting.Env.getByIndex(iBall).Periphery _
                        , ThisDoc.Proc.Goal.Pphy)
            Else
                RptTxt = RptTxt & VerifyToe(Setting.Env.getByIndex(iBall).Toe _
                        , ThisDoc.Proc.Goal.Toe)
                RptTxt = RptTxt & VerifyHeel(Setting.Env.getByIndex(iBall).Heel _
                        , ThisDoc.Proc.Goal.Heel)
                RptTxt = RptTxt & VerifySide(Setting.Env.getByIndex(iBall).Side _
                        , ThisDoc.Proc.Goal.Side)
            End If
            ' The courtyard is compared for every non-grid type, from the same environment entry
            ' as the goals.
            RptTxt = RptTxt & VerifyCY(Setting.Env.getByIndex(iBall).Courtyard _
                        , ThisDoc.Proc.Goal.CYX)

            ' Surface-mount parts skip the DX, ThIDX and spoke checks that VerifyPTH runs.
            RptTxt = RptTxt & VerifyC()
            RptTxt = RptTxt & VerifyY()
            RptTxt = RptTxt & VerifyX()
            RptTxt = RptTxt & VerifyV()
            RptTxt = RptTxt & VerifyStacks()

            'send output to pseudothread
lblTH_Exit:
            ' Any text, even only the version warning, gets the header naming the land pattern,
            ' the version text and the build date.
            If RptTxt <> Nothing Then
                RptTxt = "Land Pattern " _
                      & LandPatrn.Name _
                      & " built with LP Calculator version " _
                      & SWVerText _
                      & " on " _
                      & ThisDoc.LandRef.BldDate _
                      & vbNewLine & RptTxt
            End If
lblSMExit:
        Catch ex
            ' On an exception the gathered text is replaced by one error line; unlike in
            ' VerifyPTH, no newline is appended.
            RptTxt = "Error reading land pattern " & LandPatrn.Name
        End Try

        LandPatrn.Warn.Verify = RptTxt
    End Sub
    ''' <summary>
    ''' Same exact-compare pattern, for the assembly tolerance of non-grid surface-mount parts.
    ''' </summary>
    Private Function VerifyAsy(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyAsy = CreateRptNum("Asy Tol." _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyAsy = Nothing
        End If
    End Function
    Private Function VerifyPmaskX(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyPmaskX = CreateRptNum("Paste Mask X" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyPmaskX = Nothing
        End If
    End Function
    Private Function VerifyPmaskY(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyPmaskY = CreateRptNum("Paste Mask Y" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyPmaskY = Nothing
        End If
    End Function
    ''' <summary>
    ''' Both percentages print as raw ToString, so they carry no unit.
    ''' </summary>
    Private Function VerifyPmaskPct(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyPmaskPct = CreateRptNum("Paste Mask Pct." _
            , Ref.ToString _
            , Calc.ToString)
        Else
            VerifyPmaskPct = Nothing
        End If
    End Function
    Private Function VerifyCrnrRad(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyCrnrRad = CreateRptNum("Corner Radius" _
            , Ref.ToString _
            , Calc.ToString)
        Else
            VerifyCrnrRad = Nothing
        End If
    End Function
    ''' <summary>
    ''' The periphery, toe, heel and side goals come from the environment entry that VerifySM
    ''' selects with iEnv.
    ''' </summary>
    Private Function VerifyPpy(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyPpy = CreateRptNum("Periphery Goal" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyPpy = Nothing
        End If
    End Function
    Private Function VerifyToe(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyToe = CreateRptNum("Toe Goal" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyToe = Nothing
        End If
    End Function
    Private Function VerifyHeel(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyHeel = CreateRptNum("Heel Goal" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyHeel = Nothing
        End If
    End Function
    Private Function VerifySide(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifySide = CreateRptNum("Side Goal" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifySide = Nothing
        End If
    End Function
    ''' <summary>
    ''' This is the only Boolean check; a mismatch is printed as True or False through CreateRptTF.
    ''' </summary>
    Private Function VerifyDfltStg(ByVal Ref As Boolean, ByVal Calc As Boolean) As String
        If Ref <> Calc Then
            VerifyDfltStg = CreateRptTF("setting use default " _
            , Ref _
            , Calc)
        Else
            VerifyDfltStg = Nothing
        End If
    End Function
    Private Function VerifyFab(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyFab = CreateRptNum("Fab Tol.", mm_n_2CurUnit_str(Ref, ThisDoc.Unit), mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyFab = Nothing
        End If
    End Function
    Private Function VerifyCrnd(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyCrnd = CreateRptNum("C round", mm_n_2CurUnit_str(Ref, ThisDoc.Unit), mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyCrnd = Nothing
        End If
    End Function
    Private Function VerifyXYrnd(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyXYrnd = CreateRptNum("XY round", mm_n_2CurUnit_str(Ref, ThisDoc.Unit), mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyXYrnd = Nothing
        End If
    End Function
    ''' <summary>
    ''' SmaskDim is appended to the label, giving "Solder Mask X", "Solder Mask Y", or a single
    ''' solder mask entry when no axis is passed.
    ''' </summary>
    Private Function VerifySmask(ByVal SmaskDim As String, ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifySmask = CreateRptNum("Solder Mask " + SmaskDim, mm_n_2CurUnit_str(Ref, ThisDoc.Unit), mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifySmask = Nothing
        End If
    End Function
    ''' <summary>
    ''' Shared by both paths. VerifyPTH passes the fabrication-level courtyard; VerifySM passes the
    ''' environment courtyard, or the setting's CYX for grid arrays.
    ''' </summary>
    Private Function VerifyCY(ByVal Ref As Double, ByVal Calc As Double) As String
        If Ref <> Calc Then
            VerifyCY = CreateRptNum("Courtyard" _
            , mm_n_2CurUnit_str(Ref, ThisDoc.Unit) _
            , mm_n_2CurUnit_str(Calc, ThisDoc.Unit))
        Else
            VerifyCY = Nothing
        End If
    End Function
    ''' <summary>
    ''' Reports C as one value or as a C1/C2 pair. The "Default" side is the stored reference, and
    ''' the "This" side is the calculated pattern.
    ''' </summary>
    Private Function VerifyC() As String
        VerifyC = ""
        ' C is treated as a single value when both sides have C2 equal to C1, or when the
        ' calculated C2 is 0 and the reference has C2 equal to C1. Example: calculated C1 2.0, C2
        ' 0 against a reference with C1 = C2 = 2.1 gives one "C" line.
        If (LandPatrn.LandRef.C2 = LandPatrn.LandRef.C1 And ThisDoc.LandRef.C2 = ThisDoc.LandRef.C1) _
            Or (LandPatrn.LandRef.C2 = 0 And ThisDoc.LandRef.C2 = ThisDoc.LandRef.C1) Then
            ' The mismatch is decided on the LandRef values, but the printed calculated value
            ' comes from LandPatrn.Dimens.
            If LandPatrn.LandRef.C1 <> ThisDoc.LandRef.C1 Then
                VerifyC = CreateRptNum("C", mm_n_2CurUnit_str(ThisDoc.LandRef.C1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.C1, ThisDoc.Unit))
            End If
        Else
            ' Otherwise C1 and C2 are checked independently, and both lines can appear. Example:
            ' reference 2.0/2.4 against calculated 2.0/2.5 reports only C2.
            If LandPatrn.LandRef.C1 <> ThisDoc.LandRef.C1 Then
                VerifyC = CreateRptNum("C1", mm_n_2CurUnit_str(ThisDoc.LandRef.C1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.C1, ThisDoc.Unit))
            End If
            If LandPatrn.LandRef.C2 <> ThisDoc.LandRef.C2 Then
                VerifyC = VerifyC + CreateRptNum("C2", mm_n_2CurUnit_str(ThisDoc.LandRef.C2, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.C2, ThisDoc.Unit))
            End If
        End If
    End Function
    ''' <summary>
    ''' Applies the same single-or-pair rule as VerifyC to Y1 and Y2.
    ''' </summary>
    Private Function VerifyY() As String
        VerifyY = ""
        If (LandPatrn.LandRef.Y2 = LandPatrn.LandRef.Y1 And ThisDoc.LandRef.Y2 = ThisDoc.LandRef.Y1) _
                Or (LandPatrn.LandRef.Y2 = 0 And ThisDoc.LandRef.Y2 = ThisDoc.LandRef.Y1) Then
            If LandPatrn.LandRef.Y1 <> ThisDoc.LandRef.Y1 Then
                VerifyY = CreateRptNum("Y", _
                    mm_n_2CurUnit_str(ThisDoc.LandRef.Y1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.Y1, ThisDoc.Unit))
            End If
        Else
            If LandPatrn.LandRef.Y1 <> ThisDoc.LandRef.Y1 Then
                VerifyY = CreateRptNum("Y1", mm_n_2CurUnit_str(ThisDoc.LandRef.Y1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.Y1, ThisDoc.Unit))
            End If
            If LandPatrn.LandRef.Y2 <> ThisDoc.LandRef.Y2 Then
                VerifyY = VerifyY + CreateRptNum("Y2", mm_n_2CurUnit_str(ThisDoc.LandRef.Y2, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.Y2, ThisDoc.Unit))
            End If
        End If
    End Function
    ''' <summary>
    ''' Applies the same single-or-pair rule to X1 and X2. It is called on every path, including the
    ''' grid-array one.
    ''' </summary>
    Private Function VerifyX() As String
        VerifyX = ""
        If (LandPatrn.LandRef.X2 = LandPatrn.LandRef.X1 And ThisDoc.LandRef.X2 = ThisDoc.LandRef.X1) _
            Or (LandPatrn.LandRef.X2 = 0 And ThisDoc.LandRef.X2 = ThisDoc.LandRef.X1) Then
            If LandPatrn.LandRef.X1 <> ThisDoc.LandRef.X1 Then
                VerifyX = CreateRptNum("X", mm_n_2CurUnit_str(ThisDoc.LandRef.X1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.X1, ThisDoc.Unit))
            End If
        Else
            If LandPatrn.LandRef.X1 <> ThisDoc.LandRef.X1 Then
                VerifyX = CreateRptNum("X1", mm_n_2CurUnit_str(ThisDoc.LandRef.X1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.X1, ThisDoc.Unit))
            End If
            If LandPatrn.LandRef.X2 <> ThisDoc.LandRef.X2 Then
                VerifyX = VerifyX + CreateRptNum("X2", mm_n_2CurUnit_str(ThisDoc.LandRef.X2, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.X2, ThisDoc.Unit))
            End If
        End If
    End Function
    ''' <summary>
    ''' Unlike VerifyC, the pair case compares only DX1, so a difference in DX2 alone produces no
    ''' line.
    ''' </summary>
    Private Function VerifyDX() As String
        VerifyDX = ""
        If (LandPatrn.LandRef.DX2 = LandPatrn.LandRef.DX1 And ThisDoc.LandRef.DX2 = ThisDoc.LandRef.DX1) _
            Or (LandPatrn.LandRef.DX2 = 0 And ThisDoc.LandRef.DX2 = ThisDoc.LandRef.DX1) Then
            If LandPatrn.LandRef.DX1 <> ThisDoc.LandRef.DX1 Then
                VerifyDX = CreateRptNum("DX", mm_n_2CurUnit_str(ThisDoc.LandRef.DX1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.DX1, ThisDoc.Unit))
            End If
        ElseIf LandPatrn.LandRef.DX1 <> ThisDoc.LandRef.DX1 Then
            VerifyDX = CreateRptNum("DX1", mm_n_2CurUnit_str(ThisDoc.LandRef.DX1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.DX1, ThisDoc.Unit))
        End If
    End Function
    ''' <summary>
    ''' Applies the same rule to ThIDX1 and ThIDX2; in the pair case only ThIDX1 is compared.
    ''' </summary>
    Private Function VerifyThX() As String
        VerifyThX = ""
        If (LandPatrn.LandRef.ThIDX2 = LandPatrn.LandRef.ThIDX1 And ThisDoc.LandRef.ThIDX2 = ThisDoc.LandRef.ThIDX1) _
            Or (LandPatrn.LandRef.ThIDX2 = 0 And ThisDoc.LandRef.ThIDX2 = ThisDoc.LandRef.ThIDX1) Then
            If LandPatrn.LandRef.ThIDX1 <> ThisDoc.LandRef.ThIDX1 Then
                VerifyThX = CreateRptNum("ThIDX", mm_n_2CurUnit_str(ThisDoc.LandRef.ThIDX1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.ThIDX1, ThisDoc.Unit))
            End If
        ElseIf LandPatrn.LandRef.ThIDX1 <> ThisDoc.LandRef.ThIDX1 Then
            VerifyThX = CreateRptNum("ThIDX1", mm_n_2CurUnit_str(ThisDoc.LandRef.ThIDX1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.ThIDX1, ThisDoc.Unit))
        End If
    End Function
    ''' <summary>
    ''' Only SpokeW1 is compared. The printed calculated value comes from LandPatrn.Dimens, like the
    ''' other dimension checks.
    ''' </summary>
    Private Function VerifySpoke() As String
        VerifySpoke = ""
        If LandPatrn.LandRef.SpokeW1 <> ThisDoc.LandRef.SpokeW1 Then
            VerifySpoke = CreateRptNum("Spoke width", mm_n_2CurUnit_str(ThisDoc.LandRef.SpokeW1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.SpokeW1, ThisDoc.Unit))
        End If
    End Function
    ''' <summary>
    ''' Applies the same single-or-pair rule as VerifyC to V1 and V2.
    ''' </summary>
    Private Function VerifyV() As String
        VerifyV = ""
        If (LandPatrn.LandRef.V2 = LandPatrn.LandRef.V1 And ThisDoc.LandRef.V2 = ThisDoc.LandRef.V1) _
               Or (LandPatrn.LandRef.V2 = 0 And ThisDoc.LandRef.V2 = ThisDoc.LandRef.V1) Then
            If LandPatrn.LandRef.V1 <> ThisDoc.LandRef.V1 Then
                VerifyV = CreateRptNum("V", mm_n_2CurUnit_str(ThisDoc.LandRef.V1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.V1, ThisDoc.Unit))
            End If
        Else
            If LandPatrn.LandRef.V1 <> ThisDoc.LandRef.V1 Then
                VerifyV = CreateRptNum("V1", mm_n_2CurUnit_str(ThisDoc.LandRef.V1, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.V1, ThisDoc.Unit))
            End If
            If LandPatrn.LandRef.V2 <> ThisDoc.LandRef.V2 Then
                VerifyV = VerifyV + CreateRptNum("V2", mm_n_2CurUnit_str(ThisDoc.LandRef.V2, ThisDoc.Unit), mm_n_2CurUnit_str(LandPatrn.Dimens.V2, ThisDoc.Unit))
            End If
        End If
    End Function
    ''' <summary>
    ''' Matches pad stacks by their Pins value in both directions. Each calculated stack is looked
    ''' up in the reference list and its name and symbol compared; then each reference stack is
    ''' checked for a calculated counterpart.
    ''' </summary>
    Private Function VerifyStacks() As String
        'verify pad stacks
        Dim I, J As Integer
        Dim RptTxt As String = ""

        ' UBound of an empty array is -1. These guards stop on an empty reference list, an empty
        ' calculated list, or fewer calculated than reference stacks; each writes one bracketed
        ' line and skips all matching.
        If UBound(ThisDoc.LandRef.Stacks) < 0 Then
            RptTxt = RptTxt & "[missing refference]" & vbNewLine
            GoTo lblVerifyPadStack
        ElseIf UBound(LandPatrn.LandRef.Stacks) < 0 Then
            RptTxt = RptTxt & "[missing  pad stack calculation]" & vbNewLine
            GoTo lblVerifyPadStack
        ElseIf UBound(LandPatrn.LandRef.Stacks) < UBound(ThisDoc.LandRef.Stacks) Then
            RptTxt = RptTxt & "[ pad stack count mismatch]" & vbNewLine
            GoTo lblVerifyPadStack
        End If

        For I = 0 To UBound(LandPatrn.LandRef.Stacks)
            For J = 0 To UBound(ThisDoc.LandRef.Stacks)
                ' The first reference stack with equal Pins is the one compared; any later
                ' reference stacks with the same Pins are never compared.
                If LandPatrn.LandRef.Stacks(I).Pins = ThisDoc.LandRef.Stacks(J).Pins Then
                    If LandPatrn.LandRef.Stacks(I).Name <> ThisDoc.LandRef.Stacks(J).Name Then
                        RptTxt = RptTxt _
                            & "Reference padstack name = " & ThisDoc.LandRef.Stacks(J).Name _
                            & " ; This padstack name = " & LandPatrn.LandRef.Stacks(I).Name _
                            & vbNewLine
                    End If
                    If LandPatrn.LandRef.Stacks(I).Sym <> ThisDoc.LandRef.Stacks(J).Sym Then
                        RptTxt = RptTxt _
                            & "Reference padstack shape = " & ThisDoc.LandRef.Stacks(J).Sym _
                            & " ; This padstack shape = " & LandPatrn.LandRef.Stacks(I).Sym _
                            & vbNewLine
                    End If
                    ' Exit For leaves J at the match. A loop that runs to the end leaves J at
                    ' UBound + 1, which the test below uses to detect that nothing matched.
                    Exit For
                End If
            Next J
            'start none match=======
            If J > UBound(ThisDoc.LandRef.Stacks) Then
                RptTxt = RptTxt _
                    & "No match was found for this padstack " _
                    & LandPatrn.LandRef.Stacks(I).Pins _
                    & vbNewLine
            End If
            'end none match ========
        Next I

        ' This reverse pass only reports reference stacks with no calculated counterpart, since
        ' names and symbols were compared above. Example: calculated Pins 1 and 2 against
        ' reference Pins 1 and 3 gives a "No match" line for 2 in the first pass and one for
        ' reference 3 here.
        For I = 0 To UBound(ThisDoc.LandRef.Stacks)
            For J = 0 To UBound(LandPatrn.LandRef.Stacks)
                If ThisDoc.LandRef.Stacks(I).Pins = LandPatrn.LandRef.Stacks(J).Pins Then
                    Exit For
                End If
            Next J
            'start none match=======
            If J > UBound(LandPatrn.LandRef.Stacks) Then
                RptTxt = RptTxt _
                    & "No match was found for reference padstack " _
                    & ThisDoc.LandRef.Stacks(I).Pins _
                    & vbNewLine
            End If
            'end none match=========
        Next I
lblVerifyPadStack:
        ' An empty string here means every stack matched; it is appended as-is by the callers.
        VerifyStacks = RptTxt
    End Function
    ''' <summary>
    ''' Looks up the seven Shape entries in order; the first equal name wins. An unknown name yields
    ''' "[missing]", the same placeholder the reports use.
    ''' </summary>
    Function GetShapeSym(ByVal Name As String) As String
        'takes a shape name, returns shape symbol, used to read GUI file
        Select Case Name
            Case Shape.Circ.Name
                Return Shape.Circ.sym
            Case Shape.Line.Name
                Return Shape.Line.sym
            Case Shape.Oblong.Name
                Return Shape.Oblong.sym
            Case Shape.Rect.Name
                Return Shape.Rect.sym
            Case Shape.Sqr.Name
                Return Shape.Sqr.sym
            Case Shape.RndRect.Name
                Return Shape.RndRect.sym
            Case Shape.PolyLn.Name
                Return Shape.PolyLn.sym
        End Select
        Return "[missing]"
    End Function
    ''' <summary>
    ''' This is the reverse lookup. An unknown symbol returns an empty string rather than
    ''' "[missing]", so the two functions signal a miss differently.
    ''' </summary>
    Function GetShapeName(ByVal Sym As String) As String
        'takes a shape symbol, returns shape name
        Select Case Sym
            Case Shape.Circ.sym
                Return Shape.Circ.Name
            Case Shape.Line.sym
                Return Shape.Line.Name
            Case Shape.Oblong.sym
                Return Shape.Oblong.Name
            Case Shape.Rect.sym
                Return Shape.Rect.Name
            Case Shape.Sqr.sym
                Return Shape.Sqr.Name
            Case Shape.RndRect.sym
                Return Shape.RndRect.Name
            Case Shape.PolyLn.sym
                Return Shape.PolyLn.Name
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Formats one mismatch line, and any value that IsNumeric rejects is shown as "[missing]".
    ''' Example: Item "Toe Goal", Ref "0.5", Calc "0.6" gives "Default Toe Goal = 0.5 ; This Toe
    ''' Goal = 0.6" plus a newline. The reference side is labelled "Default" even when it came from
    ''' UsrPref.
    ''' </summary>
    Private Function CreateRptNum(ByVal Item As String, ByVal Ref As String, ByVal Calc As String) As String
        If Not IsNumeric(Ref) Then Ref = "[missing]"
        If Not IsNumeric(Calc) Then Calc = "[missing]"
        CreateRptNum = "Default " & Item & " = " & Ref _
                        & " ; This " & Item & " = " & Calc & vbNewLine
    End Function
    ''' <summary>
    ''' Boolean version of CreateRptNum; the values print as True or False and are never replaced by
    ''' "[missing]".
    ''' </summary>
    Private Function CreateRptTF(ByVal Item As String, ByVal Ref As Boolean, ByVal Calc As Boolean) As String
        CreateRptTF = "Default " & Item & " = " & Ref.ToString _
                        & " ; This " & Item & " = " & Calc.ToString & vbNewLine
    End Function

End Module
