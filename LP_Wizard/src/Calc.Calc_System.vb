' Sets up the Calc form's working copy of process, rule and drafting settings by pairing each
' Default preference with its User preference. AsgnProc fills a local sThisCalc whose Dflt and Usr
' halves come from DfltPref and UsrPref, using an entry index that depends on CalcType. When
' PCBL.comp is not empty, the half matching the document's Default flag is replaced by ThisDoc's
' own values. The Copy2ThisEnv or Copy2ThisFabLvl, Copy2ThisProc, Copy2ThisRule and Copy2ThisDraft
' calls then pass each filled part on in that order, and the form's state is updated last from
' ThisDoc's flags.
Imports System.Xml.XPath

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Private Sub"

    ''' <summary>
    ''' Builds one sThisCalc in three stages, process, rule and draft, and hands each stage to its
    ''' Copy2This routine before moving on. Each stage uses the same rule: with an empty PCBL.comp
    ''' both halves come from preferences. Otherwise the ThisDoc value goes into Dflt when its
    ''' Default flag is True and into Usr when it is False, and the other half keeps its preference
    ''' value.
    ''' </summary>
    Private Sub AsgnProc()

        Dim s As Globals.sThisCalc
        ' A fresh instance is made on each call, so values left over from an earlier call cannot
        ' leak into either half.
        s = New Globals.sThisCalc()
        ' Index into the per-type preference tables. Cases that never assign it, such as SOJ, read
        ' it at its Integer default of 0.
        Dim i As Integer

        ' Each case picks one entry from the DfltPref and UsrPref table for the type, copies its
        ' description into ThisDoc and calls an environment or fab-level copy. A CalcType with no
        ' matching case leaves both Proc halves as the new instance built them, and Copy2ThisProc
        ' still runs on them.
        Select Case CalcType
            ' The grid-array types keep a whole table of rows per ball type in _GAProc and pick
            ' one row by nominal ball size, unlike the single-entry lookups used by the other
            ' cases.
            Case Globals.CompType.BGA, Globals.CompType.CGA, Globals.CompType.LGA
                Dim bs As Integer
                ' BGA indexes its proc table by the component's ball type, so BGABallType must be
                ' a valid index into DfltPref.Calc.BGA.proc and UsrPref.Calc.BGA.proc.
                bs = ThisDoc.Comp.Misc.BGABallType
                If CalcType = Globals.CompType.CGA Then
                    ' CGA ignores the component's ball type and always reads entry 0 of its own
                    ' table.
                    bs = 0
                    ThisDoc._GAProc.Desc = DfltPref.Calc.CGA.proc(bs).Desc
                    ThisDoc.Proc.Descryption = DfltPref.Calc.CGA.proc(bs).Desc
                    s.Dflt._GAProc.Proc = DfltPref.Calc.CGA.proc(bs).Proc
                    s.Dflt._GAProc.Dflt = DfltPref.Calc.CGA.proc(bs).Dflt
                    s.Usr._GAProc.Proc = UsrPref.Calc.CGA.proc(bs).Proc
                    s.Usr._GAProc.Dflt = UsrPref.Calc.CGA.proc(bs).Dflt
                    ' The row index is found separately for each preference set, so the Default
                    ' and User rows can differ when their ball-size tables are laid out
                    ' differently.
                    s.Dflt._GAProc.RowIdx = FindBallSize(DfltPref.Calc.CGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                    s.Usr._GAProc.RowIdx = FindBallSize(UsrPref.Calc.CGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)

                ElseIf CalcType = Globals.CompType.LGA Then
                    ' LGA also forces entry 0 and follows the same steps as CGA against the LGA
                    ' tables.
                    bs = 0
                    ThisDoc._GAProc.Desc = DfltPref.Calc.LGA.proc(bs).Desc
                    ThisDoc.Proc.Descryption = DfltPref.Calc.LGA.proc(bs).Desc
                    s.Dflt._GAProc.Proc = DfltPref.Calc.LGA.proc(bs).Proc
                    s.Dflt._GAProc.Dflt = DfltPref.Calc.LGA.proc(bs).Dflt
                    s.Usr._GAProc.Proc = UsrPref.Calc.LGA.proc(bs).Proc
                    s.Usr._GAProc.Dflt = UsrPref.Calc.LGA.proc(bs).Dflt
                    s.Dflt._GAProc.RowIdx = FindBallSize(DfltPref.Calc.LGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                    s.Usr._GAProc.RowIdx = FindBallSize(UsrPref.Calc.LGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                Else
                    ' BGA path: bs still holds the ball type read above.
                    ThisDoc._GAProc.Desc = DfltPref.Calc.BGA.proc(bs).Desc
                    ThisDoc.Proc.Descryption = DfltPref.Calc.BGA.proc(bs).Desc
                    s.Dflt._GAProc.Proc = DfltPref.Calc.BGA.proc(bs).Proc
                    s.Dflt._GAProc.Dflt = DfltPref.Calc.BGA.proc(bs).Dflt
                    s.Usr._GAProc.Proc = UsrPref.Calc.BGA.proc(bs).Proc
                    s.Usr._GAProc.Dflt = UsrPref.Calc.BGA.proc(bs).Dflt
                    s.Dflt._GAProc.RowIdx = FindBallSize(DfltPref.Calc.BGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                    s.Usr._GAProc.RowIdx = FindBallSize(UsrPref.Calc.BGA.proc(bs).Proc, ThisDoc.Comp.Dimens.Ball.nom)
                End If

                ' Takes the chosen ball-size row as the working process for each half. The row has
                ' to be selected here because later code works with the single Proc, not the whole
                ' table.
                s.Dflt.Proc = s.Dflt._GAProc.Proc(s.Dflt._GAProc.RowIdx)
                ' The row's own flag is overwritten with the table-level Dflt flag, so every row
                ' from one table ends up with the same IsDefault value.
                s.Dflt.Proc.Setting.IsDefault = s.Dflt._GAProc.Dflt
                s.Usr.Proc = s.Usr._GAProc.Proc(s.Usr._GAProc.RowIdx)
                s.Usr.Proc.Setting.IsDefault = s.Usr._GAProc.Dflt

                ' For grid arrays only the side matching the document's flag is replaced. The
                ' other side keeps the ball-size row chosen above, and no Copy2ThisEnv call is
                ' made on this path.
                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                    Else
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If
            Case Globals.CompType.CHPArray
                ' The helper's return value selects the chip-array entry. It is used unchecked as
                ' an index into both the Default and User tables, so both tables must have at
                ' least that many entries.
                i = AsgnCHPAProc()

                ThisDoc.Proc.Descryption = DfltPref.Calc.CHPA.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.CHPA.proc(i)
                s.Usr.Proc = UsrPref.Calc.CHPA.proc(i)

                ' Runs before the library-item override below, so the environment copy works from
                ' the preference entries and not from ThisDoc.Proc.
                Call Copy2ThisEnv(s)

                ' Re-setting the non-matching side to the same preference entry leaves it
                ' unchanged. Only the matching side actually moves to ThisDoc.Proc.
                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.CHPA.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.CHPA.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.DFN
                ' Same steps as the chip-array case, with the index taken from AsgnDFNProc.
                i = AsgnDFNProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.DFN.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.DFN.proc(i)
                s.Usr.Proc = UsrPref.Calc.DFN.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.DFN.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.DFN.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.DIOSV
                ' Same steps, with the DIOSV index from AsgnDIOSVProc.
                i = AsgnDIOSVProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.DIOSV.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.DIOSV.proc(i)
                s.Usr.Proc = UsrPref.Calc.DIOSV.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.DIOSV.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.DIOSV.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.OSC
                ' OSC takes its entry directly from the component's body style, with no helper, so
                ' BodyStyle must be a valid index into both OSC tables.
                i = ThisDoc.Comp.Misc.BodyStyle
                ThisDoc.Proc.Descryption = DfltPref.Calc.OSC.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.OSC.proc(i)
                s.Usr.Proc = UsrPref.Calc.OSC.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.OSC.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.OSC.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.TOtl
                ' Same steps, with the TOtl index from AsgnTOProc.
                i = AsgnTOProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.TOtl.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.TOtl.proc(i)
                s.Usr.Proc = UsrPref.Calc.TOtl.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.TOtl.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.TOtl.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.CAE
                ' Same steps, with the CAE index from AsgnCAEProc.
                i = AsgnCAEProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.CAE.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.CAE.proc(i)
                s.Usr.Proc = UsrPref.Calc.CAE.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.CAE.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.CAE.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.XTL
                ' XTL keeps one entry per preference set, so the index is fixed at 0.
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.XTL.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.XTL.proc(i)
                s.Usr.Proc = UsrPref.Calc.XTL.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.XTL.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.XTL.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.CHP
                ' Same steps, with the CHP index from AsgnCHPProc.
                i = AsgnCHPProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.CHP.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.CHP.proc(i)
                s.Usr.Proc = UsrPref.Calc.CHP.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.CHP.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.CHP.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.MLD
                ' MLD uses entry 0 of its tables. MLF, LCC and PLC below follow the same
                ' fixed-index pattern.
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.MLD.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.MLD.proc(i)
                s.Usr.Proc = UsrPref.Calc.MLD.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.MLD.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.MLD.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.MLF
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.MLF.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.MLF.proc(i)
                s.Usr.Proc = UsrPref.Calc.MLF.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.MLF.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.MLF.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.LCC
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.LCC.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.LCC.proc(i)
                s.Usr.Proc = UsrPref.Calc.LCC.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.LCC.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.LCC.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.PLC
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.PLC.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.PLC.proc(i)
                s.Usr.Proc = UsrPref.Calc.PLC.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.PLC.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.PLC.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.QFP
                ' QFP index comes from AsgnQFPProc.
                i = AsgnQFPProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.QFP.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.QFP.proc(i)
                s.Usr.Proc = UsrPref.Calc.QFP.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.QFP.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.QFP.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.CQFP
                ' CQFP has no tables of its own. It reuses the QFP index helper and the QFP
                ' tables, so any change to those tables affects both types.
                i = AsgnQFPProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.QFP.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.QFP.proc(i)
                s.Usr.Proc = UsrPref.Calc.QFP.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.QFP.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.QFP.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.QFN
                ' Same steps, with the QFN index from AsgnQFNProc.
                i = AsgnQFNProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.QFN.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.QFN.proc(i)
                s.Usr.Proc = UsrPref.Calc.QFN.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.QFN.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.QFN.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.CFP
                ' CFP shares both the SO index helper and the SO tables with the SO case below.
                i = AsgnSOProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.SO.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SO.proc(i)
                s.Usr.Proc = UsrPref.Calc.SO.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SO.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SO.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SO
                i = AsgnSOProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.SO.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SO.proc(i)
                s.Usr.Proc = UsrPref.Calc.SO.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SO.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SO.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SOD
                ' Same steps, with the SOD index from AsgnSODProc.
                i = AsgnSODProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.SOD.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SOD.proc(i)
                s.Usr.Proc = UsrPref.Calc.SOD.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SOD.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SOD.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SODFL, Globals.CompType.SOTFL
                ' SODFL and SOTFL share entry 0 of the SOFL tables.
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.SOFL.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SOFL.proc(i)
                s.Usr.Proc = UsrPref.Calc.SOFL.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SOFL.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SOFL.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SOJ
                ' SOJ takes its description from the table-level Desc field rather than from an
                ' entry, unlike the other cases.
                ThisDoc.Proc.Descryption = DfltPref.Calc.SOJ.Desc
                s.Dflt.Proc = DfltPref.Calc.SOJ.proc(0)
                ' i has not been assigned in this call, so this reads entry 0, the same entry as
                ' the Default half.
                s.Usr.Proc = UsrPref.Calc.SOJ.proc(i)
                Call Copy2ThisEnv(s)

                ' With an empty PCBL.comp the User half is set to entry 0 again. In the other
                ' branch the non-matching side also comes from entry 0.
                If PCBL.comp = "" Then
                    s.Usr.Proc = UsrPref.Calc.SOJ.proc(0)
                Else
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SOJ.proc(0)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SOJ.proc(0)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SON
                ' Same steps, with the SON index from AsgnSONProc.
                i = AsgnSONProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.SON.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SON.proc(i)
                s.Usr.Proc = UsrPref.Calc.SON.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SON.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SON.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SOT23, Globals.CompType.SOT143, Globals.CompType.SOT223
                ' The three SOT types take their index from AsgnSOProc but read the SOT tables.
                ' The index must therefore stay within the SOT tables' range even though the SO
                ' helper chooses it.
                i = AsgnSOProc()
                ThisDoc.Proc.Descryption = DfltPref.Calc.SOT.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SOT.proc(i)
                s.Usr.Proc = UsrPref.Calc.SOT.proc(i)
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SOT.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SOT.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If


            Case Globals.CompType.Axial
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.Axial.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.Axial.proc(i)
                s.Usr.Proc = UsrPref.Calc.Axial.proc(i)
                ' From here on, the through-hole style types call Copy2ThisFabLvl instead of
                ' Copy2ThisEnv. It also runs before the library override, so it sees the
                ' preference entries.
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.Axial.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.Axial.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.DIP
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.DIP.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.DIP.proc(i)
                s.Usr.Proc = UsrPref.Calc.DIP.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.DIP.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.DIP.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If


            Case Globals.CompType.DIPS
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.DIPS.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.DIPS.proc(i)
                s.Usr.Proc = UsrPref.Calc.DIPS.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.DIPS.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.DIPS.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            ' Seven connector types share entry 0 of the PTHConnector tables.
            Case Globals.CompType.GEN, _
            Globals.CompType.SHDR, _
            Globals.CompType.DIN, _
            Globals.CompType.DSUB, _
            Globals.CompType.RJ, _
            Globals.CompType.SMA, _
            Globals.CompType.USB
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.PTHConnector.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.PTHConnector.proc(i)
                s.Usr.Proc = UsrPref.Calc.PTHConnector.proc(i)
                Call Copy2ThisFabLvl(s)

                ' Same outcome as the nested form used elsewhere. Nothing changes when PCBL.comp
                ' is empty, and otherwise only the side matching the flag takes ThisDoc.Proc.
                If PCBL.comp = "" Then
                    'Do Nothing
                ElseIf ThisDoc.Proc.Setting.IsDefault Then
                    s.Dflt.Proc = ThisDoc.Proc
                    s.Usr.Proc = UsrPref.Calc.PTHConnector.proc(i)
                Else
                    s.Dflt.Proc = DfltPref.Calc.PTHConnector.proc(i)
                    s.Usr.Proc = ThisDoc.Proc
                End If

            Case Globals.CompType.HDR
                ' HDR reads the same PTHConnector entry as the connector group above but sits in
                ' its own case.
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.PTHConnector.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.PTHConnector.proc(i)
                s.Usr.Proc = UsrPref.Calc.PTHConnector.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.PTHConnector.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.PTHConnector.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SMTConnector
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.SMTConnector.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SMTConnector.proc(i)
                s.Usr.Proc = UsrPref.Calc.SMTConnector.proc(i)
                ' SMTConnector is the one connector type that goes through Copy2ThisEnv rather
                ' than Copy2ThisFabLvl.
                Call Copy2ThisEnv(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SMTConnector.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SMTConnector.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.MTG
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.MTG.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.MTG.proc(i)
                s.Usr.Proc = UsrPref.Calc.MTG.proc(i)
                ' MTG and the remaining cases down to Wire all use entry 0 of their tables and
                ' Copy2ThisFabLvl.
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.MTG.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.MTG.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.TH_OSC
                i = 0
                ' The TH_OSC type reads the ThOSC tables and not the OSC tables used by the OSC
                ' case.
                ThisDoc.Proc.Descryption = DfltPref.Calc.ThOSC.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.ThOSC.proc(i)
                s.Usr.Proc = UsrPref.Calc.ThOSC.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.ThOSC.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.ThOSC.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.PGA
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.PGA.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.PGA.proc(i)
                s.Usr.Proc = UsrPref.Calc.PGA.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.PGA.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.PGA.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.Radial
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.Radial.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.Radial.proc(i)
                s.Usr.Proc = UsrPref.Calc.Radial.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.Radial.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.Radial.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.SIP
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.SIP.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.SIP.proc(i)
                s.Usr.Proc = UsrPref.Calc.SIP.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.SIP.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.SIP.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.TestPt
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.TestPt.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.TestPt.proc(i)
                s.Usr.Proc = UsrPref.Calc.TestPt.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.TestPt.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.TestPt.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.TH_TO220
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.Th_TO220.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.Th_TO220.proc(i)
                s.Usr.Proc = UsrPref.Calc.Th_TO220.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.Th_TO220.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.Th_TO220.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.TH_TOCyl
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.Th_TOCyl.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.Th_TOCyl.proc(i)
                s.Usr.Proc = UsrPref.Calc.Th_TOCyl.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.Th_TOCyl.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.Th_TOCyl.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If

            Case Globals.CompType.Wire
                i = 0
                ThisDoc.Proc.Descryption = DfltPref.Calc.Wire.proc(i).Descryption
                s.Dflt.Proc = DfltPref.Calc.Wire.proc(i)
                s.Usr.Proc = UsrPref.Calc.Wire.proc(i)
                Call Copy2ThisFabLvl(s)

                If PCBL.comp <> "" Then
                    'Copy the library item according to Default/User setting
                    If ThisDoc.Proc.Setting.IsDefault Then
                        s.Dflt.Proc = ThisDoc.Proc
                        s.Usr.Proc = UsrPref.Calc.Wire.proc(i)
                    Else
                        s.Dflt.Proc = DfltPref.Calc.Wire.proc(i)
                        s.Usr.Proc = ThisDoc.Proc
                    End If
                End If
        End Select

        ' Runs once for every type, after the case-specific environment or fab-level copy and
        ' after any library override, so it receives the final Proc pair.
        Call Copy2ThisProc(s)

        ' Second stage, applying the same Default/User rule to the design rules. Rule.Dflt plays
        ' the part that Proc.Setting.IsDefault plays for the process.
        If PCBL.comp = "" Then
            s.Dflt.Rule = DfltPref.Rule
            s.Usr.Rule = UsrPref.Rule
        Else
            ' With a library item, the document's rules replace only the half its Dflt flag names,
            ' and the other half comes from preferences.
            If ThisDoc.Rule.Dflt Then
                s.Dflt.Rule = ThisDoc.Rule
                s.Usr.Rule = UsrPref.Rule
            Else
                s.Dflt.Rule = DfltPref.Rule
                s.Usr.Rule = ThisDoc.Rule
            End If
        End If

        ' Must follow the rule selection above, since it receives s with both Rule halves already
        ' set.
        Call Copy2ThisRule(s)

        ' Third stage, the drafting settings, following the same pattern as the rules.
        If PCBL.comp = "" Then
            s.Dflt.Draft = DfltPref.Draft
            s.Usr.Draft = UsrPref.Draft
            ' HinName always comes from the global User preferences, whether or not a library item
            ' is loaded.
            ThisCalc.Dflt.HinName = UsrPref.Glbl.HinName
            ' iEnv comes from the global preferences here but from ThisDoc in the library branch,
            ' so a loaded item keeps its own environment value.
            ThisCalc.Dflt.iEnv = UsrPref.Glbl.iEnv
        Else
            ThisCalc.Dflt.HinName = UsrPref.Glbl.HinName
            ThisCalc.Dflt.iEnv = ThisDoc.iEnv
            ' The document's drafting settings fill the half named by Draft.Dflt, and the other
            ' half comes from preferences.
            If ThisDoc.Draft.Dflt Then
                s.Dflt.Draft = ThisDoc.Draft
                s.Usr.Draft = UsrPref.Draft
            Else
                s.Dflt.Draft = DfltPref.Draft
                s.Usr.Draft = ThisDoc.Draft
            End If

        End If

        ' Last of the copy steps. It receives s once Proc, Rule and Draft have all been chosen.
        Call Copy2ThisDraft(s)

        ' These three writes come after every Copy2This call, so they are the last values this
        ' method puts into ThisCalc.Usr's flags. They carry ThisDoc's Default flags for process,
        ' rule and draft into the User side.
        If PCBL.comp <> "" Then
            ThisCalc.Usr.Proc.Setting.IsDefault = ThisDoc.Proc.Setting.IsDefault
            ThisCalc.Usr.Rule.Dflt = ThisDoc.Rule.Dflt
            ThisCalc.Usr.Draft.Dflt = ThisDoc.Draft.Dflt
        End If


    End Sub

#End Region

End Class ' Calc
