Imports System.Math
Imports LP_Wizard.Globals
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", MessageId:="dt")> _
    Private Function LoadLP() As Boolean

        Dim bDim As Boolean
        Dim dt As String

        bDim = False

        If ThisDoc.Proc.Descryption = "" Then
            TxtTermType.Text = "Unspecified"
        Else
            TxtTermType.Text = ThisDoc.Proc.Descryption
        End If

        Select Case CalcType
            Case CompType.BGA, CompType.CGA, CompType.LGA
                TxtBGALstMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.min, ThisDoc.Unit)
                TxtBGAMaxMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.max, ThisDoc.Unit)
                TxtBGANomMatl.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.MatlCond.nom, ThisDoc.Unit)
            Case Else
                TxtStatToeGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Toe, ThisDoc.Unit)
                TxtStatToeMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.min, ThisDoc.Unit)
                TxtStatToeMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.max, ThisDoc.Unit)

                TxtStatHeelGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Heel, ThisDoc.Unit)
                TxtStatHeelMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.min, ThisDoc.Unit)
                TxtStatHeelMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.max, ThisDoc.Unit)

                TxtStatSideGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Side, ThisDoc.Unit)
                TxtStatSideMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.min, ThisDoc.Unit)
                TxtStatSideMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.max, ThisDoc.Unit)

                TxtStatPphyGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Pphy, ThisDoc.Unit)
                TxtStatPpyInrMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.min, ThisDoc.Unit)
                TxtStatPpyInrMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Heel.max, ThisDoc.Unit)
                TxtStatPpyOtrMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.min, ThisDoc.Unit)
                TxtStatPpyOtrMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Toe.max, ThisDoc.Unit)
                TxtStatPpySideMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.min, ThisDoc.Unit)
                TxtStatPpySideMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Side.max, ThisDoc.Unit)

                TxtStatIPphyGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Pphy, ThisDoc.Unit)
                TxtStatIPphyMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.min, ThisDoc.Unit)
                TxtStatIPphyMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.max, ThisDoc.Unit)
                TxtStatOPphyGl.Text = mm_n_2CurUnit_str(ThisDoc.Proc.Goal.Pphy, ThisDoc.Unit)
                TxtStatOPphyMin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.min, ThisDoc.Unit)
                TxtStatOPphyMax.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Pphy1.max, ThisDoc.Unit)
        End Select

        If LblStatG.Text = My.Resources.LandToTab Then
            TxtStatG.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Gtmin, ThisDoc.Unit)
        Else
            TxtStatG.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Gmin, ThisDoc.Unit)
        End If
        TxtStatGx.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.GXmin, ThisDoc.Unit)
        TxtStatGy.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.GYmin, ThisDoc.Unit)

        Select Case CalcType
            Case CompType.DFN
                PnlLPC2.Visible = False
                pLoc = ShowLP(False)
                pLoc = ShowLPC1(pLoc)
                pLoc = ShowLPX1(pLoc)
                pLoc = ShowLPY1(pLoc)
                If LandPatrn.Dimens.C2 > 0 Then
                    pLoc = ShowLPC2(pLoc)
                End If
                pLoc = ShowLPX2(pLoc)
                pLoc = ShowLPY2(pLoc)
                pLoc = ShowLPR1(pLoc)
                pLoc = ShowLPR2(pLoc)
                pLoc = ShowLPV1(pLoc)
                pLoc = ShowLPV2(pLoc)

                ShowLPDataButton()

            Case CompType.Wire
                pLoc = ShowLP(False)
                pLoc = ShowLPX(pLoc)
                If ThisDoc.Proc.Setting.PadShape = 0 Then
                    pLoc = ShowLPV(pLoc)
                    PnlLPV2.Visible = False
                Else
                    pLoc = ShowLPV1(pLoc)
                    pLoc = ShowLPV2(pLoc)
                End If
                ShowLPDataButton()
        End Select

        ChkBxAppendThermalName.Checked = ThisDoc.Comp.Misc.addThermalToLandPatternName

        TxtLPC1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.C1, ThisDoc.Unit)
        TxtLPC2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.C2, ThisDoc.Unit)

        If LandPatrn.Err.ZeroPad Then
            TxtLPX1.Text = mm_n_2CurUnit_str(0, ThisDoc.Unit)
        Else
            TxtLPX1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X1, ThisDoc.Unit)
        End If

        TxtLPX2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X2, ThisDoc.Unit)
        TxtLPY1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y1, ThisDoc.Unit)
        TxtLPY2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y2, ThisDoc.Unit)
        TxtLPTabX.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.X2, ThisDoc.Unit)
        TxtLPTabY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.Y2, ThisDoc.Unit)
        TxtLPHole.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.DX1, ThisDoc.Unit)
        TxtLPHoleY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.DY1, ThisDoc.Unit)
        TxtLPThID.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThIDX1, ThisDoc.Unit)
        TxtLPThIDY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThIDY1, ThisDoc.Unit)
        TxtLPThOD.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThODX1, ThisDoc.Unit)
        TxtLPThODY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThODY1, ThisDoc.Unit)
        TxtLPAntiPad.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.APX1, ThisDoc.Unit)
        TxtLPAntiPadY.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.ThODY1, ThisDoc.Unit)
        TxtLPSpokeW.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.SpokeW1, ThisDoc.Unit)
        TxtLPR1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.R1, ThisDoc.Unit)
        TxtLPR2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.R2, ThisDoc.Unit)
        TxtLPV1.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.V1, ThisDoc.Unit)
        If CalcType = CompType.Wire And ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            TxtLPV2.Text = "N/A"
        Else
            TxtLPV2.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.V2, ThisDoc.Unit)
        End If
        TxtLPMtdH.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.H, ThisDoc.Unit)

        Select Case CalcType
            Case CompType.Axial
                InhibitInp = True
                dt = ""
                TxtBxMmin.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.C1, ThisDoc.Unit)
                TxtBxMtolM.Text = mm_n_2CurUnit_str(-0.2, ThisDoc.Unit)
                TxtBxMNomTol.Text = mm_n_2CurUnit_str((LandPatrn.Dimens.C1 + 0.2), ThisDoc.Unit)
                ThisDoc.Comp.Dimens.M.min = LandPatrn.Dimens.C1
                If LandPatrn.Warn.MtdHeightMin Then
                    dt = "hmax must equal or exceed " + TxtLPMtdH.Text
                    ErrorProvider1.SetError(TxtBxh2max, dt)
                    ErrorProvider1.SetError(TxtBxh2NomTol, dt)
                Else
                    TxtBxh2max.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.H, ThisDoc.Unit)
                    TxtBxh2tolP.Text = mm_n_2CurUnit_str(0.2, ThisDoc.Unit)
                    TxtBxh2NomTol.Text = mm_n_2CurUnit_str((LandPatrn.Dimens.H - 0.2), ThisDoc.Unit)
                    ThisDoc.Comp.Dimens.h2.max = LandPatrn.Dimens.H
                End If
                If dt <> "" Then
                    bDim = True
                End If
                InhibitInp = False
            Case CompType.MTG
                If Not ThisDoc.Comp.Misc.Plate Then
                    InhibitInp = True
                    TxtBxMtgKeepoutDia.Text = mm_n_2CurUnit_str(LandPatrn.Dimens.KOX1, ThisDoc.Unit)
                    InhibitInp = False
                End If
            Case CompType.Radial
                If ThisDoc.Comp.Dimens.L1.nom < LandPatrn.Dimens.C1 Then
                    dt = "L must equal or exceed " & LandPatrn.Dimens.C1.ToString
                    ErrorProvider1.SetError(TxtBxL1min, dt)
                    ErrorProvider1.SetError(TxtBxL1NomTol, dt)
                End If

                InhibitInp = True
                TxtBxKmin.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K.min, ThisDoc.Unit)
                If ThisDoc.Comp.Dimens.K.min <> 0 Then
                    TxtBxKtolM.Text = mm_n_2CurUnit_str(-0.2, ThisDoc.Unit)
                    TxtBxKNomTol.Text = mm_n_2CurUnit_str((ThisDoc.Comp.Dimens.K.min + 0.2), ThisDoc.Unit)
                End If
                InhibitInp = False
            Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                InhibitInp = True
                If TxtBxGenericA.Text <> "" Then
                    TxtBxGenericBa.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ba.nom, ThisDoc.Unit)
                    TxtBxGenericAb.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ab.nom, ThisDoc.Unit)
                End If
                If TxtBxGenericMA.Text <> "" Then
                    TxtBxGenericM1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1a.nom, ThisDoc.Unit)
                    TxtBxGenericM1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.M1b.nom, ThisDoc.Unit)
                End If
                If TxtBxGenericKA.Text <> "" Then
                    TxtBxGenericK1a.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1a.nom, ThisDoc.Unit)
                    TxtBxGenericK1b.Text = mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.K1b.nom, ThisDoc.Unit)
                End If
                InhibitInp = False
        End Select

        InhibitInp = True
        InhibitRst = True

        TxtBxPthAnnRng.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.AnnRng, ThisDoc.Unit)
        TxtBxPthHoleOvrLead.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.HoleOvrLead, ThisDoc.Unit)
        TxtBxPthFabAllow.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.FabAllow, ThisDoc.Unit)
        TxtBxPthThIdOvrHole.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlIDOvrHole, ThisDoc.Unit)
        TxtBxPthThOdOvrId.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.ThrmlODOvrID, ThisDoc.Unit)
        TxtBxPthSpkPct.Text = ThisDoc.Proc.FabLvl.ThrmlSpokePct.ToString
        TxtBxPthCY.Text = mm_n_2CurUnit_str(ThisDoc.Proc.FabLvl.CYX, ThisDoc.Unit)
        SetPTHSufx()
        InhibitInp = False
        InhibitRst = False

        LoadLPData()
        LoadStackData()
        Return bDim
    End Function
    ''' <summary>
    ''' Add dataset table for display
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", MessageId:="Globals.show")> _
    Private Sub LoadLPData()
        Dim RowCt As Integer
        dsLPData = New DataSet()
        dtLPData = New DataTable(SourcePins)
        dsLPData.Tables.Clear()
        dsLPData.Tables.Add(dtLPData)

        dtLPData.Columns.Add(My.Resources.PinNumber, GetType(String))
        dtLPData.Columns.Add(My.Resources.Hidden, GetType(String))
        dtLPData.Columns.Add(My.Resources.LocationX, GetType(String))
        dtLPData.Columns.Add(My.Resources.LocationY, GetType(String))
        dtLPData.Columns.Add(My.Resources.Rotation, GetType(String))
        dtLPData.Columns.Add(My.Resources.PadStack, GetType(String))
        Dim Pinx As Integer
        For Pinx = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(Pinx).iShow <> 1 Then
                dtLPData.Rows.Add()
                RowCt = dtLPData.Rows.Count - 1
                dtLPData.Rows(RowCt).Item(0) = LandPatrn.Pins(Pinx).Name
                dtLPData.Rows(RowCt).Item(1) = (Not LandPatrn.Pins(Pinx).bShow).ToString
                dtLPData.Rows(RowCt).Item(2) = mm_n_2CurUnit_str(LandPatrn.Pins(Pinx).Loc.X, ThisDoc.Unit)
                dtLPData.Rows(RowCt).Item(3) = mm_n_2CurUnit_str(LandPatrn.Pins(Pinx).Loc.Y, ThisDoc.Unit)
                dtLPData.Rows(RowCt).Item(4) = LandPatrn.Pins(Pinx).Rot.ToString
                If LandPatrn.Pins(Pinx).bShow Then
                    dtLPData.Rows(RowCt).Item(5) = LandPatrn.PadStacks(LandPatrn.Pins(Pinx).iStk).Name
                Else
                    dtLPData.Rows(RowCt).Item(5) = "null"
                End If

            End If

        Next Pinx
        'add FID  data
        If LandPatrn.Fiducials Is Nothing = False Then
            For Pinx = 0 To UBound(LandPatrn.Fiducials)
                dtLPData.Rows.Add()
                RowCt = dtLPData.Rows.Count - 1
                dtLPData.Rows(RowCt).Item(0) = LandPatrn.Fiducials(Pinx).Name
                dtLPData.Rows(RowCt).Item(1) = falsestring
                dtLPData.Rows(RowCt).Item(2) = mm_n_2CurUnit_str(LandPatrn.Fiducials(Pinx).Loc.X, ThisDoc.Unit)
                dtLPData.Rows(RowCt).Item(3) = mm_n_2CurUnit_str(LandPatrn.Fiducials(Pinx).Loc.Y, ThisDoc.Unit)
                dtLPData.Rows(RowCt).Item(4) = LandPatrn.Fiducials(Pinx).Art(0).Rot
                dtLPData.Rows(RowCt).Item(5) = LandPatrn.Fiducials(0).StkName
            Next Pinx
        End If
        dtLPData.AcceptChanges()
        'bind the table to the datagridview
        DGVPinData.DataSource = dtLPData
        DGVPinData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        DGVPinData.AutoResizeColumns()
        DGVPinData.AutoResizeRows()
    End Sub
End Class
