' Keeps the layer selector consistent with layer visibility, validates the global drafting and
' rule inputs into ThisDoc, runs a single-part calculation and refreshes the form from its result.
' CheckGlobalInp reads each control, converts lengths from the document unit to millimetres and
' returns True when any field fails. Calc1 runs Calculate, hands LandPatrn to the viewer, then
' calls UpdateWarnings to rebuild the error and warning text from LandPatrn's flags. After LoadLP
' it reads LandPatrn.Err.text to decide which commands to enable. The layer dialog's LayerChanged
' and ColorChanged events drive the remaining handlers, which end in SetDispOrder or DrawObjects.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports LPWControlLibrary
Imports LP_Misc

Partial Public Class Calc
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs whenever the layer dialog changes visibility. If the layer currently selected in the
    ''' toolbar combo has just been turned off, the selection is cleared and replaced by the first
    ''' visible layer in a fixed priority order. The ElseIf chain acts on the first hidden layer
    ''' whose index matches the selection.
    ''' </summary>
    Private Sub LyrChanged() Handles LyrDLG.LayerChanged
        ' True only when the current combo selection was cleared because its layer is hidden,
        ' which means a replacement selection must be picked below.
        Dim DontChange As Boolean = False
        If Not DispLyrs.LandTop.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandTop.Index Then
            ' Example: SilkscreenTop is selected and gets switched off, so the selection becomes
            ' -1 and DontChange is set.
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.LandInner.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandInner.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.InnerPlaneAntipad.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.InnerPlaneAntipad.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.InnerPlaneThermal.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.InnerPlaneThermal.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.LandBottom.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandBottom.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.SolderMaskTop.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SolderMaskTop.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.SolderMaskBottom.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SolderMaskBottom.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.PasteMaskTop.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.PasteMaskTop.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.SilkscreenTop.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SilkscreenTop.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.AssemblyTop.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.AssemblyTop.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.AssemblyBottom.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.AssemblyBottom.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.CourtYard.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.CourtYard.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.BodyOutline3D.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.BodyOutline3D.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.Component.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.Component.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        ElseIf Not DispLyrs.Goals.IsOn And ToolStripCbobxLyrs.SelectedIndex = DispLyrs.Goals.Index Then
            ToolStripCbobxLyrs.SelectedIndex = -1
            DontChange = True
        End If

        ' The priority order runs from LandTop through Goals. Example: LandTop is off and
        ' LandInner is on, so LandInner's index is selected even when a later layer is also
        ' visible.
        If DontChange Then
            If DispLyrs.LandTop.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandTop.Index
            ElseIf DispLyrs.LandInner.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandInner.Index
            ElseIf DispLyrs.InnerPlaneAntipad.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.InnerPlaneAntipad.Index
            ElseIf DispLyrs.InnerPlaneThermal.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.InnerPlaneThermal.Index
            ElseIf DispLyrs.LandBottom.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandBottom.Index
            ElseIf DispLyrs.SolderMaskTop.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SolderMaskTop.Index
            ElseIf DispLyrs.SolderMaskBottom.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SolderMaskBottom.Index
            ElseIf DispLyrs.PasteMaskTop.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.PasteMaskTop.Index
            ElseIf DispLyrs.SilkscreenTop.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.SilkscreenTop.Index
            ElseIf DispLyrs.AssemblyTop.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.AssemblyTop.Index
            ElseIf DispLyrs.AssemblyBottom.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.AssemblyBottom.Index
            ElseIf DispLyrs.CourtYard.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.CourtYard.Index
            ElseIf DispLyrs.BodyOutline3D.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.BodyOutline3D.Index
            ElseIf DispLyrs.Component.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.Component.Index
            ElseIf DispLyrs.Goals.IsOn Then
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.Goals.Index
            Else
                ' When every listed layer is hidden, LandTop is selected anyway, so the combo is
                ' not left at -1 after a cleared selection.
                ToolStripCbobxLyrs.SelectedIndex = DispLyrs.LandTop.Index
            End If
        End If

        ' The display order is refreshed on every layer change, whether or not the selection
        ' moved.
        SetDispOrder()
    End Sub
    ''' <summary>
    ''' Returns True when any input failed, so callers must treat True as "stop". Every field is
    ''' checked rather than stopping at the first failure, so all bad boxes get an error marker in
    ''' one pass. Each passing value is written into ThisDoc.Draft or ThisDoc.Rule. A failing field
    ''' leaves its previous ThisDoc value in place.
    ''' </summary>
    Private Function CheckGlobalInp() As Boolean
        Dim Abort As Boolean = False
        Dim ErrHndl As Messages.sErrHndl
        Dim err_type As String
        ' True when either assembly text height is missing or invalid, or the maximum is zero; it
        ' suppresses the min/max comparison.
        Dim OutOfBounds As Boolean

        Try
            'save the global input text boxes
            ThisDoc.HinName = ChkBxStgHinName.Checked

            'Silkscreen line width
            err_type = Messages.ChkNotNeg(TxtBxSilkLnW.Text)
            ' Passing an empty message clears any marker left from an earlier failed check, so
            ' SetError is called on success as well as failure.
            ErrorProvider1.SetError(TxtBxSilkLnW, err_type)
            If err_type = "" Then
                ' Lengths are typed in the document's current unit and stored in millimetres.
                ThisDoc.Draft.SilkLn = CurUnit_str_2_mm_n(TxtBxSilkLnW.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            'Silkscreen Outline Map
            ThisDoc.Draft.SilkMap = CboBxSilkMap.SelectedIndex

            'Silkscreen Outline Rounding
            err_type = Messages.ChkNotNeg(TxtBxSilkRnd.Text)
            ErrorProvider1.SetError(TxtBxSilkRnd, err_type)
            If err_type = "" Then
                ThisDoc.Draft.SilkRnd = CurUnit_str_2_mm_n(TxtBxSilkRnd.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            'Silkscreen text height
            err_type = Messages.ChkNotNeg(TxtBxSilkTxtH.Text)
            ErrorProvider1.SetError(TxtBxSilkTxtH, err_type)
            If err_type = "" Then
                ThisDoc.Draft.SilkTxt.H = CurUnit_str_2_mm_n(TxtBxSilkTxtH.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            'Silkscreen text width
            err_type = Messages.ChkPosPct(TxtBxSilkTxtW.Text)
            ErrorProvider1.SetError(TxtBxSilkTxtW, err_type)
            If err_type = "" Then
                ' The width ratio is stored as typed, without unit conversion, because it is a
                ' percentage rather than a length.
                ThisDoc.Draft.SilkTxt.Ratio = CDbl(TxtBxSilkTxtW.Text)
            Else
                Abort = True
            End If

            'assembly line width
            err_type = Messages.ChkNotNeg(TxtBxAsyLnW.Text)
            ErrorProvider1.SetError(TxtBxAsyLnW, err_type)
            If err_type = "" Then
                ThisDoc.Draft.AsyLn = CurUnit_str_2_mm_n(TxtBxAsyLnW.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            'Assembly Outline Map
            ThisDoc.Draft.AssyMap = CboBxAsyMap.SelectedIndex

            'Assembly outline rounding
            err_type = Messages.ChkNotNeg(TxtBxAsyRnd.Text)
            ErrorProvider1.SetError(TxtBxAsyRnd, err_type)
            If err_type = "" Then
                ThisDoc.Draft.AssyRnd = CurUnit_str_2_mm_n(TxtBxAsyRnd.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If
            ' Reset here so only the two assembly height fields below decide whether the min/max
            ' comparison runs.
            OutOfBounds = False

            'Assembly Text Minimum Height
            err_type = Messages.ChkNotNeg(TxtBxAsyTxtHmin.Text)
            ErrorProvider1.SetError(TxtBxAsyTxtHmin, err_type)
            If err_type = "" Then
                ThisDoc.Draft.AssyTxt.Hmin = CurUnit_str_2_mm_n(TxtBxAsyTxtHmin.Text, ThisDoc.Unit)
            Else
                OutOfBounds = True
                Abort = True
            End If

            'Assembly Text Maximum Height
            err_type = Messages.ChkNotNeg(TxtBxAsyTxtHmax.Text)
            ErrorProvider1.SetError(TxtBxAsyTxtHmax, err_type)
            If err_type = "" Then
                ThisDoc.Draft.AssyTxt.Hmax = CurUnit_str_2_mm_n(TxtBxAsyTxtHmax.Text, ThisDoc.Unit)
                ' A maximum of zero passes the not-negative check but skips the min/max
                ' comparison. It does not by itself set Abort.
                If ThisDoc.Draft.AssyTxt.Hmax = 0 Then OutOfBounds = True
            Else
                OutOfBounds = True
                Abort = True
            End If
            ' The comparison needs both heights to have parsed. ChkMinMax works on the raw texts,
            ' not on the converted millimetre values.
            If Not OutOfBounds Then
                'if min and max are OK then check the min is not larger than the max
                ErrHndl = Messages.ChkMinMax(TxtBxAsyTxtHmin.Text, TxtBxAsyTxtHmax.Text)
                ' The min/max message is placed on the minimum box. Its marker was empty at this
                ' point because OutOfBounds is False.
                ErrorProvider1.SetError(TxtBxAsyTxtHmin, ErrHndl.Desc)
                If ErrHndl.Desc <> "" Then
                    Abort = True
                End If
            End If

            'Assembly text width
            err_type = Messages.ChkPosPct(TxtBxAsyTxtW.Text)
            ErrorProvider1.SetError(TxtBxAsyTxtW, err_type)
            If err_type = "" Then
                ThisDoc.Draft.AssyTxt.Ratio = CDbl(TxtBxAsyTxtW.Text)
            Else
                Abort = True
            End If

            'Courtyard Line Width
            err_type = Messages.ChkNotNeg(TxtBxDrftCyLn.Text)
            ErrorProvider1.SetError(TxtBxDrftCyLn, err_type)
            If err_type = "" Then
                ThisDoc.Draft.CyLn = CurUnit_str_2_mm_n(TxtBxDrftCyLn.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            'Courtyard X Origin
            ThisDoc.Draft.XonCY = ChkBxOriginOnCY.Checked

            'Body Outline Line Width
            err_type = Messages.ChkNotNeg(TxtBxDrftBdyOtl.Text)
            ErrorProvider1.SetError(TxtBxDrftBdyOtl, err_type)
            If err_type = "" Then
                ThisDoc.Draft.BdyOtl = CurUnit_str_2_mm_n(TxtBxDrftBdyOtl.Text, ThisDoc.Unit)
            Else
                Abort = True
            End If

            ' The tab mask fields are validated only when the tab check is enabled or the
            ' calculation type is TOtl. Otherwise the stored tab values are left untouched.
            If Check.Tab Or CalcType = CompType.TOtl Then
                'Solder Mask Pad for Tab
                err_type = Messages.ChkIsNum(TxtBxDrftSMTabPM.Text)
                ' Uses the numeric check rather than the not-negative check used for other
                ' lengths, so any value that passes ChkIsNum is accepted here.
                ErrorProvider1.SetError(TxtBxDrftSMTabPM, err_type)
                If err_type = "" Then
                    ThisDoc.Draft.SmaskT = CurUnit_str_2_mm_n(TxtBxDrftSMTabPM.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If

                'Paste Mask Percent
                err_type = Messages.ChkPosPct(TxtBxDrftPMTabPct.Text)
                ErrorProvider1.SetError(TxtBxDrftPMTabPct, err_type)
                If err_type = "" Then
                    ' CInt rounds to a whole percent using banker's rounding. Example: "50.5" is
                    ' stored as 50 and "51.5" as 52.
                    ThisDoc.Draft.PmaskT = CInt(TxtBxDrftPMTabPct.Text)
                Else
                    Abort = True
                End If

            End If

            'ground pad width
            If Check.MinG = True Then
                ' Each rule field below is read only when its matching Check flag is set, so
                ' disabled rules neither validate nor overwrite ThisDoc.Rule.
                err_type = Messages.ChkNotNeg(TxtBxMinG.Text)
                ErrorProvider1.SetError(TxtBxMinG, err_type)
                If err_type = "" Then
                    ThisDoc.Rule.minG = CurUnit_str_2_mm_n(TxtBxMinG.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If
            End If

            If Check.MinGt = True Then
                'ground pad width for through hole
                err_type = Messages.ChkNotNeg(TxtBxMinGt.Text)
                ErrorProvider1.SetError(TxtBxMinGt, err_type)
                If err_type = "" Then
                    ThisDoc.Rule.minGt = CurUnit_str_2_mm_n(TxtBxMinGt.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If
            End If

            If Check.SilkPad = True Then
                'silkscreen to lead distance
                err_type = Messages.ChkNotNeg(TxtBxSilkPad.Text)
                ErrorProvider1.SetError(TxtBxSilkPad, err_type)
                If err_type = "" Then
                    ThisDoc.Rule.Silk2Pad = CurUnit_str_2_mm_n(TxtBxSilkPad.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If
            End If

            If Check.Web = True Then
                'minimum solder mask strip width
                err_type = Messages.ChkNotNeg(TxtBxWeb.Text)
                ErrorProvider1.SetError(TxtBxWeb, err_type)
                If err_type = "" Then
                    ' The strip width and the gang mask shape below are both governed by
                    ' Check.Web.
                    ThisDoc.Rule.SMWebMin = CurUnit_str_2_mm_n(TxtBxWeb.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If
                'grouped solder mask shape
                Select Case CbobxGangMsk.SelectedIndex
                    ' Index 0 maps to Block. Any other index, including -1 when nothing is
                    ' selected, maps to Contour.
                    Case 0
                        ThisDoc.Rule.GangMskShp = eGangMaskShp.Block
                    Case Else
                        ThisDoc.Rule.GangMskShp = eGangMaskShp.Contour
                End Select
            End If

            If Check.TrmAtK = True Then
                'trim at keep out depth
                err_type = Messages.ChkNotNeg(TxtBxTrmAtK.Text)
                ErrorProvider1.SetError(TxtBxTrmAtK, err_type)
                If err_type = "" Then
                    ' The trim depth is converted from the current unit to millimetres, like the
                    ' other lengths.
                    ThisDoc.Rule.TrmAtK = CurUnit_str_2_mm_n(TxtBxTrmAtK.Text, ThisDoc.Unit)
                Else
                    Abort = True
                End If
            End If

        Catch ex As Exception
            ' An exception ends validation at the failing field. Fields after it are not checked,
            ' and values already written to ThisDoc stay written.
            Abort = True
        End Try
        If Abort Then
            ' Switches the component data tab control to the page at index 3 so the user lands
            ' where the error markers were set.
            Me.ComponentDataTabControl.SelectedIndex = 3
        End If
        Return (Abort)
    End Function
    ''' <summary>
    ''' Performs one calculation and refreshes the form from the result. The document's calculation
    ''' type and single-part mode are set before Calculate, and the viewer is given LandPatrn only
    ''' afterwards. Commands are disabled first and re-enabled only when the final error text is
    ''' empty.
    ''' </summary>
    Private Sub Calc1()
        EnFirstDrw = False
        ThisDoc.Calctype = CalcType
        MultiPtOpt.PartInSingleMode = True
        Calculate()
        ' The viewer receives the freshly calculated pattern and type so it draws the new result.
        PctrBxViewer.LandPattern = LandPatrn
        PctrBxViewer.CalcType = CalcType
        TxtBxLPName.Text = LandPatrn.Name
        Me.ToolTip1.SetToolTip(Me.TxtBxLPName, Me.TxtBxLPName.Text)
        ' The window title combines the fixed title parts with the generated land pattern name.
        Text = TitleCalc + TitleDesc + LandPatrn.Name
        TxtBxSigPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString()
        TxtBxGenericTtlPins.Text = TxtBxSigPins.Text
        TxtBx_GATtlPins.Text = ThisDoc.Comp.Pins.SigTtl.ToString()
        ToolStripDropDownButtonOrd.Enabled = True
        CntxtMIPinOrder.Enabled = True
        ' The error and warning text is rebuilt here, before the annular ring check and before
        ' LoadLP.
        UpdateWarnings()
        ' An empty MinRing means the ring is adequate. For mounting holes this clears the marker
        ' on the diameter box.
        If LandPatrn.Warn.MinRing = "" Then
            Select Case CalcType
                Case CompType.MTG
                    ErrorProvider1.SetError(TxtBxMtgAppDia, "")
            End Select
        Else
            ' The error code is set for every calculation type with a ring warning. Only the MTG
            ' type also gets an on-screen marker showing the MinRing text.
            ThisDoc.Comp.ErrCode = -1
            Select Case CalcType
                Case CompType.MTG
                    ErrorProvider1.SetError(TxtBxMtgAppDia, "Specified value doesn't provide minimum annular ring (" + LandPatrn.Warn.MinRing + ")")
            End Select
        End If
        PCBL.comp = ""
        ' The OK button colour is reset only when the top panel is collapsed to zero height.
        If PanelTop.Height = 0 Then
            BtnCompOK.BackColor = SystemColors.Control
        End If
        ' Selection, print and wizard commands are disabled before LoadLP. If the pattern has
        ' errors they stay disabled.
        ToolStripButtonSel.Enabled = False
        CntxtMISelectPins.Enabled = False
        ToolStripBtnPrint.Enabled = False
        CntxtMIPrint.Enabled = False
        ToolStripButtonWzrd.Enabled = False
        CntxtMIWizard.Enabled = False
        ' Marks the newly calculated part as not yet saved.
        PartSaved = 0
        LoadLP()
        ' Commands are re-enabled only when the error text is empty. Print and wizard also require
        ' the wizard licence flag.
        If LandPatrn.Err.text = "" Then
            PctrBxViewer.BtnDispValid.BackColor = Color.Lime
            BtnPadData.Enabled = True
            ToolStripButtonSel.Enabled = True
            CntxtMISelectPins.Enabled = True
            If License.Lic.Wzrd.En Then
                ToolStripBtnPrint.Enabled = True
                CntxtMIPrint.Enabled = True
                ToolStripButtonWzrd.Enabled = True
                CntxtMIWizard.Enabled = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds LandPatrn.Err.text and LandPatrn.Warn.text from LandPatrn's boolean flags, one
    ''' resource message per line. It then shows or hides the warning button, separator, flasher and
    ''' context menu item to match.
    ''' </summary>
    Private Sub UpdateWarnings()
        ' Both texts are cleared first, so repeated calls do not accumulate duplicate messages.
        LandPatrn.Err.text = ""
        LandPatrn.Warn.text = ""

        ' Only a zero-size land and a land-to-land spacing violation count as errors. Every other
        ' condition below is a warning.
        If (LandPatrn.Err.ZeroPad = True) Then LandPatrn.Err.text = LandPatrn.Err.text & My.Resources.CalculatedLandSizeIsZero & vbNewLine
        If (LandPatrn.Err.PadSpace = True) Then LandPatrn.Err.text = LandPatrn.Err.text & My.Resources.LandToLandSpacingViolationS & vbNewLine

        ' For grid-array types, a missing preference for the ball, column or lead size adds a
        ' type-specific warning. Other types skip this check.
        Select Case CalcType
            Case CompType.BGA
                If Not _GASizeMatch Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.NoPreferenceSettingExistsForComponentBallSize & vbNewLine
            Case CompType.CGA
                If Not _GASizeMatch Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.NoPreferenceSettingExistsForComponentColumnSize & vbNewLine
            Case CompType.LGA
                If Not _GASizeMatch Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.NoPreferenceSettingExistsForComponentLeadSize & vbNewLine
        End Select
        If (LandPatrn.Warn.Trim4Body = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandIsBeingTrimmedForLandsThatExtendUnderTheBody & vbNewLine
        If (LandPatrn.Warn.Trim4Tab = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandIsBeingTrimmedToMaintainPadToThermalTabClearance & vbNewLine
        If (LandPatrn.Warn.Trim4Crnr = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandIsBeingTrimmedToMaintainCornerPadToPadClearance & vbNewLine
        ' Either trim flag produces the same single message. When both are true it is still added
        ' only once.
        If (LandPatrn.Warn.Trim4G = True) Or (LandPatrn.Warn.TrimPphy = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandIsBeingTrimmedToMaintainInnerPadToPadClearance & vbNewLine
        If (LandPatrn.Warn.TrimSide = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandIsBeingTrimmedToMaintainSidePadToPadClearance & vbNewLine
        ' Oblong and D-shape trimming share one message about the desired land shape.
        If (LandPatrn.Warn.Trim4Obl = True) Or LandPatrn.Warn.Trim4D Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandDimensionsDonTSupportDesiredLandShape & vbNewLine
        If (LandPatrn.Warn.SilkOtl = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandPatternGeometryIsTooSmallForSilkscreenOutline & vbNewLine
        If (LandPatrn.Warn.MtdHeightMin = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.PackageGeometryDoesnTAllowDesiredMountedHeight & vbNewLine
        If (LandPatrn.Warn.MtdHeightMax = True) Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.VerticalMountedHeightExceedsIPCRecommendedLimitOf15mm & vbNewLine
        If LandPatrn.Warn.TrimRadius Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandPatternGeometryDoesnTSupportDesiredCornerRadius & vbNewLine
        ' This warning comes from the process setting rather than from a flag on the pattern, so
        ' it appears on every calculation while the adjustment is positive.
        If ThisDoc.Proc.Setting.SolderMaskAdj > 0 Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.SolderMaskSizeWasAdjustedToPreventWebs & vbNewLine
        If LandPatrn.Warn.TabWeb Then LandPatrn.Warn.text = LandPatrn.Warn.text & My.Resources.LandToThermalTabSolderMaskSpaceIsTooSmall & vbNewLine
        ' Verify text keeps the advisory controls visible even though it is not appended to either
        ' text here.
        If LandPatrn.Err.text = "" And LandPatrn.Warn.text = "" And LandPatrn.Warn.Verify = "" Then
            ToolStripButtonWarn.Visible = False
            ToolStripSeparatorWarn.Visible = False
            StopWarningFlasher()
            CntxtMIAdvisories.Visible = False
            CntxtViewSep2.Visible = False
        Else
            ' Image 0 marks warnings only and image 1 marks errors. Example: an empty Err.text
            ' with a trim warning shows image 0.
            If LandPatrn.Err.text = "" Then
                ToolStripButtonWarn.Image = ImageListWarn.Images.Item(0)
            Else
                ToolStripButtonWarn.Image = ImageListWarn.Images.Item(1)
            End If
            ToolStripButtonWarn.Visible = True
            ToolStripSeparatorWarn.Visible = True
            StartWarningFlasher()
            CntxtMIAdvisories.Visible = True
            CntxtViewSep2.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Pushes colour changes to the layer dialog only when that dialog is currently owned by this
    ''' form, then redraws regardless.
    ''' </summary>
    Public Sub UpdateColors()
        Dim Frm As System.Windows.Forms.Form
        Dim DLG_FND As Boolean
        For Each Frm In Me.OwnedForms
            ' The first owned form that is LyrDLG gets the new colours, and the search stops
            ' there.
            If Frm Is LyrDLG Then
                DLG_FND = True
                LyrDLG.SetColors()
                Exit For
            End If
        Next Frm
        DrawObjects()
    End Sub
    ''' <summary>
    ''' A colour change from the layer dialog recolours the viewer's zoom cursor before redrawing,
    ''' so the cursor matches the new palette.
    ''' </summary>
    Private Sub ColorChanged() Handles LyrDLG.ColorChanged
        PctrBxViewer.SetZoomCursorColor()
        DrawObjects()
    End Sub

End Class
