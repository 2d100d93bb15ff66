' Handles the form's viewer toolbar and its context menu. The layer combo boxes and the warning
' button, with its flash timer, are kept in step with each other. Zoom, pan and pin-select modes
' are switched here, and edits to the selected pins are applied here. A library file is loaded
' into the search grid. Most context-menu items forward to a toolbar item through PerformClick, so
' each action runs one handler. Pin edits write through each pin's Map into ThisDoc.Comp.Pins and
' then end in OrderPins, which renumbers, updates layout and warnings, and redraws. Choosing a
' library runs GetSearchStr, then LoadLib, then Find.
Option Strict Off
Option Explicit On
Imports LPWControlLibrary.ViewPane

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Combo box handlers"

    ''' <summary>
    ''' Runs on SelectedIndexChanged, despite its name. The chosen layer is switched on and made the
    ''' only top layer. If the layer dialog is open, its matching checkbox is ticked. SetDispOrder
    ''' then applies the new drawing order.
    ''' </summary>
    Private Sub ToolStripCbobxLyrs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripCbobxLyrs.SelectedIndexChanged
        Dim Inhibit As Boolean
        Dim bFrmLoaded As Boolean
        Dim MyForm As Object
        ' The previous InhibitInp is saved and restored rather than reset to False, so a
        ' suppression already set by a caller survives. While it is True, the context combo's
        ' handler returns without echoing the change back.
        Inhibit = InhibitInp
        InhibitInp = True
        CntxtCbobxLayers.SelectedIndex = ToolStripCbobxLyrs.SelectedIndex
        InhibitInp = Inhibit
        Try
            ' Every layer's IsTop is cleared first, so at most one layer is top after the Select
            ' Case. An index matching no case leaves no layer on top.
            DispLyrs.LandTop.IsTop = False
            DispLyrs.LandInner.IsTop = False
            DispLyrs.InnerPlaneAntipad.IsTop = False
            DispLyrs.InnerPlaneThermal.IsTop = False
            DispLyrs.LandBottom.IsTop = False
            DispLyrs.SolderMaskTop.IsTop = False
            DispLyrs.SolderMaskBottom.IsTop = False
            DispLyrs.PasteMaskTop.IsTop = False
            DispLyrs.PasteMaskBottom.IsTop = False
            DispLyrs.SilkscreenTop.IsTop = False
            DispLyrs.SilkscreenBottom.IsTop = False
            DispLyrs.AssemblyTop.IsTop = False
            DispLyrs.AssemblyBottom.IsTop = False
            DispLyrs.CourtYard.IsTop = False
            DispLyrs.BodyOutline3D.IsTop = False
            DispLyrs.Component.IsTop = False
            DispLyrs.Goals.IsTop = False

            ' LyrDLG is touched only when it is among OwnedForms, meaning it is currently open
            ' with this form as its owner.
            For Each MyForm In OwnedForms
                If MyForm Is LyrDLG Then
                    bFrmLoaded = True
                    Exit For
                End If
            Next
            If bFrmLoaded Then
                ' Refreshes the dialog's grid-spacing text in the document's current unit.
                LyrDLG.TxtBxGrid.Text = mm_n_2CurUnit_str(GridSp, ThisDoc.Unit)
            End If
            Select Case ToolStripCbobxLyrs.SelectedIndex
                Case DispLyrs.LandTop.Index
                    DispLyrs.LandTop.IsOn = True
                    DispLyrs.LandTop.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPadT.Checked = True
                    End If
                ' Inner land, inner-plane antipad and inner-plane thermal all tick the same
                ' ChkBxLyrPadIP checkbox.
                Case DispLyrs.LandInner.Index
                    DispLyrs.LandInner.IsOn = True
                    DispLyrs.LandInner.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPadIP.Checked = True
                    End If
                Case DispLyrs.InnerPlaneAntipad.Index
                    DispLyrs.InnerPlaneAntipad.IsOn = True
                    DispLyrs.InnerPlaneAntipad.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPadIP.Checked = True
                    End If
                Case DispLyrs.InnerPlaneThermal.Index
                    DispLyrs.InnerPlaneThermal.IsOn = True
                    DispLyrs.InnerPlaneThermal.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPadIP.Checked = True
                    End If
                Case DispLyrs.LandBottom.Index
                    DispLyrs.LandBottom.IsOn = True
                    DispLyrs.LandBottom.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPadB.Checked = True
                    End If
                Case DispLyrs.SolderMaskTop.Index
                    DispLyrs.SolderMaskTop.IsOn = True
                    DispLyrs.SolderMaskTop.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrSMT.Checked = True
                    End If
                Case DispLyrs.SolderMaskBottom.Index
                    DispLyrs.SolderMaskBottom.IsOn = True
                    DispLyrs.SolderMaskBottom.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrSMB.Checked = True
                    End If
                Case DispLyrs.PasteMaskTop.Index
                    DispLyrs.PasteMaskTop.IsOn = True
                    DispLyrs.PasteMaskTop.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrPMT.Checked = True
                    End If
                Case DispLyrs.SilkscreenTop.Index
                    DispLyrs.SilkscreenTop.IsOn = True
                    DispLyrs.SilkscreenTop.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrSilkT.Checked = True
                    End If
                Case DispLyrs.AssemblyTop.Index
                    DispLyrs.AssemblyTop.IsOn = True
                    DispLyrs.AssemblyTop.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrAsyT.Checked = True
                    End If
                Case DispLyrs.AssemblyBottom.Index
                    DispLyrs.AssemblyBottom.IsOn = True
                    DispLyrs.AssemblyBottom.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrAsyB.Checked = True
                    End If
                Case DispLyrs.CourtYard.Index
                    DispLyrs.CourtYard.IsOn = True
                    DispLyrs.CourtYard.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrCY.Checked = True
                    End If
                Case DispLyrs.BodyOutline3D.Index
                    DispLyrs.BodyOutline3D.IsOn = True
                    DispLyrs.BodyOutline3D.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrBdyOtl.Checked = True
                    End If
                Case DispLyrs.Component.Index
                    DispLyrs.Component.IsOn = True
                    DispLyrs.Component.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrComp.Checked = True
                    End If
                Case DispLyrs.Goals.Index
                    DispLyrs.Goals.IsOn = True
                    DispLyrs.Goals.IsTop = True
                    If bFrmLoaded Then
                        LyrDLG.ChkBxLyrGoals.Checked = True
                    End If
            End Select
            SetDispOrder()
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        ' Gives focus back to the viewer so later keyboard and mouse input goes to the drawing.
        PctrBxViewer.Select()
    End Sub

    ''' <summary>
    ''' Runs only for a user choice in the context menu. The choice is copied to the toolbar combo,
    ''' whose handler does the real layer update, and then the menu is closed.
    ''' </summary>
    Private Sub CntxtCbobxLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtCbobxLayers.SelectedIndexChanged
        If InhibitInp Then Exit Sub
        ToolStripCbobxLyrs.SelectedIndex = CntxtCbobxLayers.SelectedIndex
        ContextMenuStripViewer.Close()
    End Sub

    ''' <summary>
    ''' Works as a toggle. If the warning dialog is already open, it is closed when the top panel is
    ''' collapsed or there are no messages; otherwise it is restored from minimized. If it is not
    ''' open, it is created only when messages exist and the top panel is collapsed or the data
    ''' panel is showing.
    ''' </summary>
    Private Sub ToolStripButtonWarn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonWarn.Click
        Dim MyForm As Object
        For Each MyForm In OwnedForms
            If MyForm Is WarnDLG Then
                If PanelTop.Height = 0 Then
                    WarnDLG.Close()
                Else
                    If LandPatrn.Err.text = "" And LandPatrn.Warn.text = "" And LandPatrn.Warn.Verify = "" Then
                        WarnDLG.Close()
                    Else
                        WarnDLG.WindowState = FormWindowState.Normal
                    End If
                End If
                Exit Sub
            End If
        Next
        ' Empty error, warning and verify texts mean there is nothing to show.
        If LandPatrn.Err.text = "" And LandPatrn.Warn.text = "" And LandPatrn.Warn.Verify = "" Then Exit Sub
        StopWarningFlasher()
        If PanelTop.Height = 0 Or PnlShowData.Visible Then
            WarnDLG = New Warn
            ' Setting the owner puts the dialog in OwnedForms, which the loop above uses to find
            ' an open dialog.
            WarnDLG.Owner = Me
            WarnDLG.Show()
        End If
    End Sub

    Private Sub CntxtMIAdvisories_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIAdvisories.Click
        ToolStripButtonWarn.PerformClick()
    End Sub

    ''' <summary>
    ''' Flashes only while the top panel is collapsed. At 300 ms per tick, 20 toggles plus one final
    ''' stopping tick take about 6.3 seconds.
    ''' </summary>
    Private Sub StartWarningFlasher()
        If PanelTop.Height = 0 Then
            Timer1.Interval = 300
            iFlash = 20
            Timer1.Start()
        End If
    End Sub

    ''' <summary>
    ''' Each tick while iFlash is above zero decrements it and inverts the button's Checked state.
    ''' The first tick after it reaches zero stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If iFlash > 0 Then
            iFlash = iFlash - 1
            If ToolStripButtonWarn.Checked Then
                ToolStripButtonWarn.Checked = False
            Else
                ToolStripButtonWarn.Checked = True
            End If
            Exit Sub
        End If
        StopWarningFlasher()
    End Sub

    ''' <summary>
    ''' Forces the button unchecked so it never stays highlighted when flashing stops partway
    ''' through.
    ''' </summary>
    Private Sub StopWarningFlasher()
        Timer1.Stop()
        ToolStripButtonWarn.Checked = False
    End Sub

#End Region '-------------------------------------------------------------------

#Region "Viewer Mode Buttons"
    ''' <summary>
    ''' Resets the view to its home extent and disables the modify drop-down. The work mode and
    ''' checked mode buttons are left unchanged.
    ''' </summary>
    Private Sub ToolStripButtonViewAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonViewAll.Click
        Home()
        ZoomCommon()
    End Sub


    ''' <summary>
    ''' Besides entering zoom mode, this disables the modify drop-down. Only
    ''' ToolStripButtonSel_Click enables it again.
    ''' </summary>
    Private Sub ToolStripButtonZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonZoom.Click
        PctrBxViewer.SetZoomCursorColor()
        ZoomCommon()
        ClearToolstripButtons()
        ToolStripButtonZoom.Checked = True
        PctrBxViewer.WorkMode = mode.zoom
    End Sub

    Private Sub ToolStripButtonPan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonPan.Click
        PctrBxViewer._viewerPane.Cursor = Cursors.SizeAll
        ZoomCommon()
        ClearToolstripButtons()
        ToolStripButtonPan.Checked = True
        PctrBxViewer.WorkMode = mode.pan
    End Sub

    Private Sub CntxtMIViewAll_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIViewAll.Click
        ToolStripButtonViewAll.PerformClick()
    End Sub

    Private Sub ZoomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomToolStripMenuItem.Click
        ToolStripButtonZoom.PerformClick()
    End Sub

    Private Sub PanToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanToolStripMenuItem.Click
        ToolStripButtonPan.PerformClick()
    End Sub

    ''' <summary>
    ''' Shared by View All, Zoom and Pan, so pin modification is unavailable outside select mode.
    ''' </summary>
    Private Sub ZoomCommon()
        ToolStripDropDownButtonMod.Enabled = False
    End Sub

    ''' <summary>
    ''' Unchecks all three mode buttons so the caller can then check exactly one.
    ''' </summary>
    Private Sub ClearToolstripButtons()
        ToolStripButtonPan.Checked = False
        ToolStripButtonZoom.Checked = False
        ToolStripButtonSel.Checked = False

    End Sub
#End Region '--------------------------------------------------------------------

#Region "Pin Selection"

    ''' <summary>
    ''' Enters pin-select mode. It sets the arrow cursor, attaches the viewer's context menu and
    ''' enables the modify drop-down.
    ''' </summary>
    Private Sub ToolStripButtonSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonSel.Click
        PctrBxViewer._viewerPane.Cursor = Cursors.Arrow
        PctrBxViewer.ContextMenuStrip = ContextMenuStripViewer

        ToolStripDropDownButtonMod.Enabled = True
        ClearToolstripButtons()
        ToolStripButtonSel.Checked = True
        PctrBxViewer.WorkMode = Mode.SELECT

    End Sub

    Private Sub CntxtMISelectPins_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMISelectPins.Click
        ToolStripButtonSel.PerformClick()
    End Sub


    Private Sub CntxtMIPin1Sel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIPin1Sel.Click
        ToolStripMIPin1.PerformClick()
    End Sub

    Private Sub CntxtMISetPol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMISetPol.Click
        ToolStripMISetPol.PerformClick()
    End Sub

    ''' <summary>
    ''' Takes the first selected pin by index, from 1 to SigPos, and stores its Map as the pin 1
    ''' location. For example, with pins 3 and 5 selected, pin 3's Map is used. With nothing
    ''' selected, nothing changes and no renumbering runs.
    ''' </summary>
    Private Sub ToolStripMIPin1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMIPin1.Click
        Dim i As Integer
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).IsSelected Then
                ThisDoc.Comp.Pins.Pin1Loc = LandPatrn.Pins(i).Map
                ResetPinToolOpt()
                OrderPins()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works like the pin 1 handler, but the first selected pin's Map is stored as the polarity
    ''' pin.
    ''' </summary>
    Private Sub ToolStripMISetPol_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMISetPol.Click
        Dim i As Integer
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).IsSelected Then
                ThisDoc.Comp.Pins.PinPol = LandPatrn.Pins(i).Map
                ResetPinToolOpt()
                OrderPins()
                Exit For
            End If
        Next
    End Sub

    Private Sub CntxtMIHideSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIHideSel.Click
        ToolStripMIHide.PerformClick()
    End Sub
    ''' <summary>
    ''' ShowType is 2 here, 1 for delete and 0 for restore. HideOrDel treats hide and delete alike;
    ''' only the stored ShowType differs.
    ''' </summary>
    Private Sub ToolStripMIHide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMIHide.Click
        ThisDoc.Comp.Pins.ShowType = 2
        HideOrDel()
    End Sub

    Private Sub CntxtMIDelSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIDelSel.Click
        ToolStripMIDel.PerformClick()
    End Sub
    Private Sub ToolStripMIDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMIDel.Click
        ThisDoc.Comp.Pins.ShowType = 1
        HideOrDel()
    End Sub

    ''' <summary>
    ''' Every selected pin has bShow cleared on its document pin, found through Map. For a TH_TOCyl
    ''' component, a pin named "1" is skipped and a message is shown each time. The show string is
    ''' then rebuilt, and the pins are renumbered even if nothing was selected.
    ''' </summary>
    Private Sub HideOrDel()
        Dim iPin As Integer
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(iPin).IsSelected Then
                If CalcType = CompType.TH_TOCyl And LandPatrn.Pins(iPin).Name = "1" Then
                    MsgBox("Pin 1 can not be hidden or deleted for this type of component", vbExclamation, ProductID)
                    Continue For
                End If
                ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).bShow = False
            End If
        Next
        ResetPinToolOpt()
        CreateShowStr(ThisDoc.Comp.Pins)
        OrderPins()
    End Sub


    Private Sub CntxtMICancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMICancelSel.Click
        ToolStripMICancel.PerformClick()
    End Sub
    ''' <summary>
    ''' Clears the selection flag on the land-pattern pins only. It then redraws without renumbering
    ''' or rebuilding the show string.
    ''' </summary>
    Private Sub ToolStripMICancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMICancel.Click
        Dim i As Integer
        Try
            For i = 1 To ThisDoc.Comp.Pins.SigPos
                LandPatrn.Pins(i).IsSelected = False
            Next
            ResetPinToolOpt()
            DrawObjects()
        Catch exp As Exception
            ReportExceptionCatched(exp)
        End Try
    End Sub

    Private Sub CntxtMIRstrSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIRestoreSel.Click
        ToolStripMIRestoreSel.PerformClick()
    End Sub


    ''' <summary>
    ''' Each selected pin has bShow set and IsSelected cleared on its document pin through Map.
    ''' ShowType is reset to 0 before the show string is rebuilt.
    ''' </summary>
    Private Sub ToolStripMIRestoreSel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMIRestoreSel.Click
        Dim i As Integer
        ThisDoc.Comp.Pins.ShowType = 0
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).IsSelected Then
                ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).bShow = True
                ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).IsSelected = False
            End If
        Next
        ResetPinToolOpt()
        CreateShowStr(ThisDoc.Comp.Pins)
        OrderPins()
    End Sub

    Private Sub CntxtMIRestoreAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMIRestoreAll.Click
        ToolStripMIRestoreAll.PerformClick()
    End Sub

    Private Sub ToolStripMIRestoreAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMIRestoreAll.Click
        RestoreAllPins()
    End Sub

    ''' <summary>
    ''' Shows every pin from 1 to SigPos regardless of selection. It also clears each document pin's
    ''' IsSelected, then rebuilds the show string and renumbers.
    ''' </summary>
    Private Sub RestoreAllPins()
        Dim i As Integer
        ThisDoc.Comp.Pins.ShowType = 0
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).bShow = True
            ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).IsSelected = False
        Next
        ResetPinToolOpt()
        CreateShowStr(ThisDoc.Comp.Pins)
        OrderPins()

    End Sub

    ''' <summary>
    ''' The drop-down takes this item's image to display the current choice, and PinOrder is set to
    ''' 1. Renumbering runs only if the item is enabled, so a disabled item just records the
    ''' setting.
    ''' </summary>
    Private Sub ToolStripMICCW_Click_(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMICCW.Click
        ToolStripDropDownButtonOrd.Image = ToolStripMICCW.Image
        ThisDoc.Comp.Pins.PinOrder = 1
        If ToolStripMICCW.Enabled Then OrderPins()
    End Sub
    Private Sub CntxtMICCW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMICCW.Click
        ToolStripMICCW.PerformClick()
    End Sub

    ''' <summary>
    ''' Same as the handler above, but PinOrder is set to 0.
    ''' </summary>
    Private Sub ToolStripMICW_Click_(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMICW.Click
        ToolStripDropDownButtonOrd.Image = ToolStripMICW.Image
        ThisDoc.Comp.Pins.PinOrder = 0
        If ToolStripMICW.Enabled Then OrderPins()
    End Sub
    Private Sub CntxtMICW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CntxtMICW.Click
        ToolStripMICW.PerformClick()
    End Sub

    ''' <summary>
    ''' Chooses the numbering routine by component type. For LCC, CheckCompInp returning True exits
    ''' before numbering, layout, warnings and redraw. Every other path updates layout, then
    ''' warnings, then draws, so the drawing reflects the new numbering.
    ''' </summary>
    Private Sub OrderPins()
        Try
            Select Case CalcType
                Case CompType.BGA, CompType.CGA, CompType.LGA : Assign_GAPinNo()
                Case CompType.DFN : AssignDFNPinNo()
                Case CompType.DIOSV : AssignDIOSVPinNo()
                Case CompType.LCC
                    If CheckCompInp() Then Exit Sub
                    AssignPinNo()
                Case CompType.HDR, CompType.GEN, CompType.SHDR : AssignHdrPinNo()
                Case CompType.PGA : AssignPGAPinNo()
                Case Else : AssignPinNo()
            End Select
            UpdateLayout()
            UpdateWarnings()
            DrawObjects()
        Catch exp As Exception
            ReportExceptionCatched(exp)
        End Try

    End Sub
   
    
#End Region 'Pin selection ------------------------------------------------------

#Region "Libary Selection"

   
    ''' <summary>
    ''' The tooltip shows the full path because the combo items hold names shortened by FitName.
    ''' While EnableLoad is False, only the tooltip is updated.
    ''' </summary>
    Private Sub CboBxLibFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboBxLibFiles.SelectedIndexChanged
        ToolTip1.SetToolTip(CboBxLibFiles, LibFiles.Item(CboBxLibFiles.SelectedIndex))
        If Not EnableLoad Then Exit Sub
        GetSearchStr()
        OldSrchStr = NewSrchStr
        LoadLib()
        Find()
    End Sub

    ''' <summary>
    ''' Returns at once if FileErr is already set. If the selected file is missing, the selection is
    ''' reverted to LastLibIndx. When that index differs, this re-enters the selection handler,
    ''' whose nested call returns here immediately because FileErr is now True. NewSrchStr becomes
    ''' CalcType.
    ''' </summary>
    Private Sub GetSearchStr()
        If FileErr Then Exit Sub
        FileErr = False
        If CboBxLibFiles.SelectedIndex < 0 Then Exit Sub
        If System.IO.File.Exists(LibFiles.Item(CboBxLibFiles.SelectedIndex).ToString) = False Then
            MessageFileNotFound(LibFiles.Item(CboBxLibFiles.SelectedIndex).ToString)
            FileErr = True
            CboBxLibFiles.SelectedIndex = LastLibIndx
        End If
        NewSrchStr = CalcType

    End Sub

    ''' <summary>
    ''' If the chosen file is already listed, it is only selected, which triggers the load.
    ''' Otherwise its path goes into LibFiles and its shortened name into the combo, keeping both
    ''' lists index-parallel.
    ''' </summary>
    Private Sub ButtonlibList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonlibList.Click

        Dim i As Integer
        OpenFileDialog1 = New OpenFileDialog
        OpenFileDialog1.Filter = "PCBM Library Files (*." & plbFileExt & ")|*." & plbFileExt & "|All Files|*.*"
        OpenFileDialog1.InitialDirectory = System.IO.Path.Combine(PgmDir, plbDir)
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        If LibFiles IsNot Nothing Then
            If LibFiles.Contains(OpenFileDialog1.FileName) Then
                i = LibFiles.IndexOf(OpenFileDialog1.FileName)
                CboBxLibFiles.SelectedIndex = i
                Exit Sub
            End If
        Else
            LibFiles = New Collections.ArrayList
        End If
        ' EnableLoad stays False while the lists grow. It is set True just before selecting the
        ' new index, so that selection change loads the file.
        EnableLoad = False
        LibFiles.Add(OpenFileDialog1.FileName)
        CboBxLibFiles.Items.Add(FitName(OpenFileDialog1.FileName, CboBxLibFiles.Font, CboBxLibFiles.Width))
        i = LibFiles.Count - 1
        EnableLoad = True
        CboBxLibFiles.SelectedIndex = i
    End Sub

    ''' <summary>
    ''' The first line must start with plbFileHdr. The second line holds tab-separated column names.
    ''' Each later line is kept only if its text before the first ';' equals CalcType. FileErr is
    ''' cleared only after a full, successful load and grid sizing.
    ''' </summary>
    Private Sub LoadLib()
        Dim FileName As String
        FileErr = True   'preset error to True
        Dim dtc As DataGridViewTextBoxColumn
        Dim col, columns, iCh As Integer
        Dim PLBStr() As String
        Dim LLine, s As String
        ' FreeFile supplies an unused file number for the FileOpen and LineInput calls below.
        Dim fnum As Integer = FreeFile()
        Me.Cursor = Cursors.WaitCursor
        Try
            FileName = LibFiles.Item(CboBxLibFiles.SelectedIndex).ToString
            FileOpen(fnum, FileName, OpenMode.Input, OpenAccess.Read)
        Catch ex As Exception
            MessageErrFileOpen(FileName)
            GoTo CleanUp
        End Try
        Try
            LLine = LineInput(fnum)
            dvstart = 0
            ' Minus one marks a standard column that was not found in the header.
            stdCols.comp = -1 : stdCols.bld = -1 : stdCols.lp = -1 : stdCols.desc = -1 : stdCols.link = -1 : stdCols.lclarch = -1

            'Check if the file amd is a library file?
            If LLine.StartsWith(plbFileHdr) Then
                LLine = LineInput(fnum)
                PLBStr = LLine.Split(vbTab)
                ' UBound plus one gives the column count; three tab-separated names give UBound 2
                ' and 3 columns.
                columns = UBound(PLBStr) + 1 'number of columns in heading

                dsPLB = New DataSet  'Set up the dataset for the grid connection
                dtPLB = New DataTable(SourcePlb)
                dsPLB.Tables.Clear()
                dsPLB.Tables.Add(dtPLB)
                DGVSearch.Columns.Clear()
                'Set up the column headers
                For col = 0 To columns - 1
                    s = PLBStr(col).Trim
                    dtPLB.Columns.Add(s, GetType(String))
                Next
                DGVSearch.ColumnHeadersVisible = True
                DGVSearch.RowHeadersVisible = True
                col = 1
                'Fill the dtPLB datatable with data
                While Not EOF(fnum)
                    LLine = LineInput(fnum)
                    ' Lines without ';' are skipped. The comparison with CalcType relies on Option
                    ' Strict Off.
                    iCh = LLine.IndexOf(";")
                    If iCh >= 0 Then
                        s = LLine.Substring(0, iCh)
                        If s = CalcType Then
                            PLBStr = LLine.Split(vbTab)
                            ' The split fields fill the table's columns by position.
                            dtPLB.Rows.Add(PLBStr)
                            col = col + 1
                        End If
                    End If
                End While
                dtPLB.AcceptChanges() 'This is the end of the dtPLB datatable

                'Set up and fill the datagridview with the dtPLB datatable
                DGVSearch.AutoGenerateColumns = False
                icol = dtPLB.Columns.Count - 1
                For col = 0 To icol
                    s = dtPLB.Columns(col).ColumnName
                    dtc = New DataGridViewTextBoxColumn
                    dtc.DataPropertyName = s
                    dtc.Name = col.ToString
                    dtc.HeaderText = s
                    dtc.SortMode = DataGridViewColumnSortMode.Programmatic
                    DGVSearch.Columns.Add(dtc)

                    ' Header names are matched case-insensitively to the standard column names in
                    ' DfltPref.Glbl. Each of the first two PCBL columns found may be hidden by its
                    ' include flag and adds one to dvstart.
                    Select Case s.ToLower
                        Case DfltPref.Glbl.PCBL(0).Name.ToLower
                            stdCols.comp = col
                            DGVSearch.Columns(col).Visible = DfltPref.Glbl.PCBL(0).include
                            dvstart += 1
                        Case DfltPref.Glbl.PCBL(1).Name.ToLower
                            stdCols.bld = col
                            DGVSearch.Columns(col).Visible = DfltPref.Glbl.PCBL(1).include
                            dvstart += 1
                        Case DfltPref.Glbl.PCBL(2).Name.ToLower : stdCols.lp = col
                        Case DfltPref.Glbl.Attribs(0).Name.ToLower : stdCols.desc = col
                        Case DfltPref.Glbl.Attribs(7).Name.ToLower : stdCols.link = col
                        Case DfltPref.Glbl.Attribs(8).Name.ToLower : stdCols.lclarch = col
                    End Select
                Next

                DGVSearch.DataSource = dsPLB.Tables(SourcePlb)
                PnlLib.Visible = True
                PnlShowData.Visible = False
                ' The initial ascending sort uses column dvstart. For example, if both PCBL
                ' columns were found, dvstart is 2 and the third column drives the sort.
                DGVSearch.Sort(DGVSearch.Columns(dvstart), System.ComponentModel.ListSortDirection.Ascending)

                ' Only visible columns let the user sort by clicking the header; hidden ones stay
                ' Programmatic.
                For col = 0 To icol
                    If DGVSearch.Columns(col).Visible Then
                        DGVSearch.Columns(col).SortMode = DataGridViewColumnSortMode.Automatic
                    End If
                Next

            Else
                ' A file with the wrong header skips grid sizing, and FileErr stays True.
                MessageUnrFileFormat()
                GoTo CleanUp
            End If
            SetDGVSrchHeight()
            FileErr = False
        Catch ex As Exception
            MessageErrFileRead()
        End Try

' Every path ends here. Errors from FileClose are ignored, loading is re-enabled and the cursor is
' restored.
CleanUp:
        Try
            FileClose(fnum)
        Catch ex As Exception
        End Try
        EnableLoad = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Height is the combo height, plus the header height, plus the row count times the first row's
    ''' height, plus 18 when the summed column widths exceed the grid width, capped at 200. For
    ''' example, 21 + 23 + 5 × 22 = 154, or 172 with the extra 18. Ten such rows give 264, which is
    ''' capped to 200.
    ''' </summary>
    Private Sub SetDGVSrchHeight()
        Dim w, i As Integer
        Try
            w = 0
            For i = 0 To DGVSearch.Columns.Count - 1
                w = w + DGVSearch.Columns(i).Width
            Next
            If DGVSearch.Rows.Count > 0 Then
                DGVSearch.AutoResizeRows()
                i = CboBxLibFiles.Height + DGVSearch.ColumnHeadersHeight + DGVSearch.Rows.Count * DGVSearch.Rows(0).Height
                If w > DGVSearch.Width Then i = i + 18
                If i > 200 Then i = 200
                LibPnlH = i
            End If
            ' With no rows, the panel takes the previous LibPnlH.
            PanelTop.Height = LibPnlH
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

#End Region 'Libary Selection -------------------------------------------------

End Class
