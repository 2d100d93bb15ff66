' Loads the preferences form's controls from the working copy IntrmPref, showing DfltPref values
' beside them in read-only fields, and commits that working copy when the user applies or saves.
' InitValues keeps InhibitRst set while it writes the controls, so InputChanged, which the change
' handlers call, enables the commit buttons but does not set PrefChanged during loading. Apply and
' both save buttons run CheckPageErrorsFound first and copy IntrmPref into UsrPref with CopyPref
' only when no errors are found. Saving also writes the data file and clears PrefChanged. The tree
' view's BeforeSelect handler runs the same page check to hold the user on a page that still has
' errors.
Option Strict On

Imports ezSQL_lp
Imports System.IO
Imports CAMCAD
Imports System.Math
Imports IdfLib

Partial Public Class Pref
    Inherits Form

    ''' <summary>
    ''' Writes every pane's controls from IntrmPref. Each length passes through
    ''' IntrmPref.Glbl.Unit.ConvertToString, so the user and default columns both appear in the
    ''' currently chosen unit. InhibitRst stays True until the final step, so the change events
    ''' these assignments raise do not mark the preferences as changed.
    ''' </summary>
    Private Sub InitValues()
        InhibitRst = True
        'GLBL...
        'General...
        CbobxUnits.SelectedIndex = CInt(IntrmPref.Glbl.Unit.CurrentUnit)
        ' The checkbox is the inverse of the stored flag: checked means the unsaved-changes
        ' warning is turned off.
        CheckBoxDoNotShowUnsavedWarning.Checked = Not IntrmPref.Glbl.WarnUnsavedCalcExit
        'Fiducials...
        TxtBxFidLndSize.Text = IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Fiducial.Land))
        TxtBxFidMaskSize.Text = IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Fiducial.Mask))
        TxtBxFidKpOut.Text = IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Fiducial.KpOut))
        ' Only a rotation of exactly 45 selects the second item. Any other stored value, such as 0
        ' or 90, shows as item 0.
        If (IntrmPref.Fiducial.Rot = 45) Then
            CboBxFidRot.SelectedIndex = 1
        Else
            CboBxFidRot.SelectedIndex = 0
        End If
        ' The shape is matched by name against the square shape's name. Any other name falls back
        ' to item 0.
        If (IntrmPref.Fiducial.Shape = Shape.Sqr.Name) Then
            CboBxFidShp.SelectedIndex = 1
        Else
            CboBxFidShp.SelectedIndex = 0
        End If
        ' Runs only after the size, keep-out, rotation and shape controls hold their loaded
        ' values.
        DrawFiducial()
        ' The BGA and QFP additions go to both the default labels and the user text boxes, taken
        ' from the same IntrmPref fields, so the two start out equal.
        LblBGAFidDflt.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Fiducial.BGAAdd))))
        LblQFPFidDflt.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Fiducial.QFPAdd))))
        TxtBxBGAFidUsr.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Fiducial.BGAAdd))))
        TxtBxQFPFidUsr.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Fiducial.QFPAdd))))
        'File...
        TxtBxDfltDat.Text = (IntrmPref.Glbl.dat)
        ChkBxHinName.Checked = IntrmPref.Glbl.HinName
        'Produlse Rules...
        If (IntrmPref.Rule.Dflt) Then
            RadBtnDfltRules.Checked = True
            RadBtnUsrRules.Checked = False
        Else
            RadBtnDfltRules.Checked = False
            RadBtnUsrRules.Checked = True
        End If
        EnRules()
        TxtBxUsrMinG.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Rule.minG))))
        TxtBxUsrMinGt.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Rule.minGt))))
        TxtBxUsrSilkPad.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Rule.Silk2Pad))))
        TxtBxUsrWeb.Text = (IntrmPref.Glbl.Unit.ConvertToString(((IntrmPref.Rule.SMWebMin))))
        ' Block maps to item 0 and every other gang-mask shape maps to item 1. The default column
        ' below reuses the combo's own item text, so both columns read alike.
        Select Case IntrmPref.Rule.GangMskShp
            Case eGangMaskShp.Block
                CboBxRlsGmaskShape.SelectedIndex = 0
            Case Else
                CboBxRlsGmaskShape.SelectedIndex = 1
        End Select
        TxtBxUsrTrmAtK.Text = IntrmPref.Glbl.Unit.ConvertToString(IntrmPref.Rule.TrmAtK)
        ' Default rule values come from DfltPref but are converted with IntrmPref's unit, so one
        ' unit serves both columns.
        TxtBxDfltMinG.Text = (IntrmPref.Glbl.Unit.ConvertToString(((DfltPref.Rule.minG))))
        TxtBxDfltMinGt.Text = (IntrmPref.Glbl.Unit.ConvertToString(((DfltPref.Rule.minGt))))
        TxtBxDfltSilkPad.Text = (IntrmPref.Glbl.Unit.ConvertToString(((DfltPref.Rule.Silk2Pad))))
        TxtBxDfltWeb.Text = (IntrmPref.Glbl.Unit.ConvertToString(((DfltPref.Rule.SMWebMin))))
        Select Case DfltPref.Rule.GangMskShp
            Case eGangMaskShp.Block
                TxtBxRlsGmaskShape.Text = CboBxRlsGmaskShape.Items(0).ToString
            Case Else
                TxtBxRlsGmaskShape.Text = CboBxRlsGmaskShape.Items(1).ToString
        End Select
        TxtBxDfltTrmAtK.Text = IntrmPref.Glbl.Unit.ConvertToString(DfltPref.Rule.TrmAtK)
        'Environment and Fab Level...
        ReDim ThisStg.Dflt(2)                                   'Set the size of the default array
        ' The suffix box is filled before UpdateUsrEnv because that method builds the User item
        ' from this box's text. The selection is set only afterwards, since clearing the items
        ' drops it.
        TxtBxGlblEnvSfx.Text = (IntrmPref.Glbl.eSufx(SMEnvironment.User))
        UpdateUsrEnv()
        ' The offset of one accounts for item 0, "set locally". For example, iEnv = -1 selects
        ' item 0 and iEnv = 3 selects the User item at index 4. Values outside -1 to 3 fall
        ' outside the five-item list.
        CboBxGlbEnv.SelectedIndex = IntrmPref.Glbl.iEnv + 1
        TxtBxGlblFabLvlSfx.Text = (IntrmPref.Glbl.fSufx(PthFabLevel.User))
        UpdateUsrFabLvl()
        ' The same offset of one applies, but this list has six items, so iFabLvl spans -1 to 4. A
        ' value of 4 selects Proportional at index 5.
        CboBxGlblFabLvl.SelectedIndex = IntrmPref.Glbl.iFabLvl + 1
        'Draft
        If (IntrmPref.Draft.Dflt) Then                                                                              'Use Default Draft...
            RadBtnDfltDrft.Checked = True
            RadBtnUsrDrft.Checked = False
        Else                                                                                                    'Use User Draft...
            RadBtnDfltDrft.Checked = False
            RadBtnUsrDrft.Checked = True
        End If
        'Silkscreen...
        PnlDrftUsr1.Enabled = RadBtnUsrDrft.Checked
        TxtBxUsrSilkLnW.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.SilkLn)))
        TxtBxUsrSilkTxtH.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.SilkTxt.H)))
        ' The text ratio is shown as a plain number. Unlike the lengths around it, it is not
        ' unit-converted.
        TxtBxUsrSilkTxtW.Text = (IntrmPref.Draft.SilkTxt.Ratio.ToString)
        ' SilkMap and AssyMap are used directly as combo indices, so they must lie within those
        ' combos' item ranges.
        CboBxUsrSilkMap.SelectedIndex = IntrmPref.Draft.SilkMap
        TxtBxUsrSilkRnd.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.SilkRnd)))
        'Assy...
        TxtBxUsrAsyLnW.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.AsyLn)))
        TxtBxUsrAsyTxtHmin.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.AssyTxt.Hmin)))
        TxtBxUsrAsyTxtHmax.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.AssyTxt.Hmax)))
        TxtBxUsrAsyTxtW.Text = (IntrmPref.Draft.AssyTxt.Ratio.ToString)
        CboBxUsrAsyMap.SelectedIndex = IntrmPref.Draft.AssyMap
        TxtBxUsrAsyRnd.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.AssyRnd)))
        TxtBxUsrCyLn.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.CyLn)))
        TxtBxUsrBodyOtl.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.BdyOtl)))
        TxtBxUsrSMTabPM.Text = (IntrmPref.Glbl.Unit.ConvertToString((IntrmPref.Draft.SmaskT)))
        ' The format "0" shows the percentage rounded to a whole number, with no unit conversion.
        TxtBxUsrPMTabPct.Text = (IntrmPref.Draft.PmaskT.ToString("0"))
        ChkBxXonCY.Checked = IntrmPref.Draft.XonCY
        'Default pref...
        'Draft...
        TxtBxDfltSilkLnW.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.SilkLn)))
        TxtBxDfltSilkTxtH.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.SilkTxt.H)))
        TxtBxDfltSilkTxtW.Text = (DfltPref.Draft.SilkTxt.Ratio.ToString)
        ' The default mapping is displayed as the text of the user combo's item at DfltPref's
        ' index, so both columns use the same wording.
        TxtBxDfltSilkMap.Text = CboBxUsrSilkMap.Items.Item(DfltPref.Draft.SilkMap).ToString
        TxtBxDfltSilkRnd.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.SilkRnd)))
        TxtBxDfltAsyLnW.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.AsyLn)))
        TxtBxdfltAsyTxtHmin.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.AssyTxt.Hmin)))
        TxtBxDfltAsyTxtHmax.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.AssyTxt.Hmax)))
        TxtBxDfltAsyTxtW.Text = (DfltPref.Draft.AssyTxt.Ratio.ToString)
        TxtBxDfltAsyMap.Text = CboBxUsrAsyMap.Items.Item(DfltPref.Draft.AssyMap).ToString
        TxtBxDfltAsyRnd.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.AssyRnd)))
        TxtBxDfltCyLn.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.CyLn)))
        TxtBxDfltBodyOtl.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.BdyOtl)))
        TxtBxDfltSMTabPM.Text = (IntrmPref.Glbl.Unit.ConvertToString((DfltPref.Draft.SmaskT)))
        TxtBxDfltPMTabPct.Text = (DfltPref.Draft.PmaskT.ToString("0"))
        ChkBxDfltXonCY.Checked = (DfltPref.Draft.XonCY)
        'PLB
        If (IntrmPref.Glbl.plbFiles IsNot Nothing) Then
            ReDim Preserve IntrmPref.Glbl.plbFiles(UBound(IntrmPref.Glbl.plbFiles))
            For v = 0 To UBound(IntrmPref.Glbl.plbFiles)
                ListBoxLibFile.Items.Add(IntrmPref.Glbl.plbFiles(v))
            Next
        End If
        LoadLayers()
        ChkBxWritePlb09.Checked = IntrmPref.Wzrd.WrtPlb
        ChkBxEmailPlb.Checked = IntrmPref.Wzrd.eMail
        TxtBxWizPlbFile.Text = IntrmPref.Wzrd.plbName
        ' The CAD type starts at item 0. The loop then picks the first item whose text matches the
        ' stored name, ignoring case. If there is no match, or CadType is Nothing, item 0 stays
        ' selected.
        CboBxCADType.SelectedIndex = 0
        If (IntrmPref.Wzrd.CadType IsNot Nothing) Then
            For i = 0 To (CboBxCADType.Items.Count - 1)
                If (CboBxCADType.Items(i).ToString.ToLower = IntrmPref.Wzrd.CadType.ToLower) Then
                    CboBxCADType.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        TreeView1.Select()                                                          'This place the forcus on this control to help indicate the proper highlight color of the nodes
        ' Only root nodes are searched. Selecting the one whose text equals PrefID.Glbl opens the
        ' form on that page, and the selection passes through the BeforeSelect handler below.
        For i = 0 To (TreeView1.Nodes.Count - 1)                                    'Look for the corresponding Node
            Dim s As String = TreeView1.Nodes(i).Text
            If (s = PrefID.Glbl) Then
                TreeView1.SelectedNode = TreeView1.Nodes(i)
                TreeView1.SelectedNode.EnsureVisible()
                Exit For
            End If
        Next
        ' Change tracking resumes here. From this point, edits that reach InputChanged set
        ' PrefChanged.
        InhibitRst = False
    End Sub

    ''' <summary>
    ''' Rebuilds the environment list in a fixed order: item 0 is "set locally", items 1 to 3 show
    ''' the default suffixes, and item 4 shows the user suffix text currently in the box. The
    ''' splitter X and form width are also stored in SplitX and PaneW. Callers must set
    ''' SelectedIndex again afterwards, because Items.Clear resets it.
    ''' </summary>
    Private Sub UpdateUsrEnv()
        SplitX = Splitter1.Location.X
        PaneW = Me.Width
        CboBxGlbEnv.Items.Clear()
        CboBxGlbEnv.Items.Add(My.Resources.SetLocally)
        CboBxGlbEnv.Items.Add(My.Resources.Most & " - " & DfltPref.Glbl.eSufx(SMEnvironment.Most))
        CboBxGlbEnv.Items.Add(My.Resources.Nominal & " - " & DfltPref.Glbl.eSufx(SMEnvironment.Nom))
        CboBxGlbEnv.Items.Add(My.Resources.Least & " - " & DfltPref.Glbl.eSufx(SMEnvironment.Least))
        CboBxGlbEnv.Items.Add(My.Resources.User & " - " & TxtBxGlblEnvSfx.Text)
    End Sub

    ''' <summary>
    ''' Works like UpdateUsrEnv, but builds six items with Proportional last, and the User item
    ''' again takes its text from the suffix box. The position of each item fixes which iFabLvl
    ''' value selects it.
    ''' </summary>
    Private Sub UpdateUsrFabLvl()
        SplitX = Splitter1.Location.X
        PaneW = Me.Width
        CboBxGlblFabLvl.Items.Clear()
        CboBxGlblFabLvl.Items.Add(My.Resources.SetLocally)
        CboBxGlblFabLvl.Items.Add(My.Resources.Most & " - " & DfltPref.Glbl.fSufx(PthFabLevel.Most))
        CboBxGlblFabLvl.Items.Add(My.Resources.Nominal & " - " & DfltPref.Glbl.fSufx(PthFabLevel.Nom))
        CboBxGlblFabLvl.Items.Add(My.Resources.Least & " - " & DfltPref.Glbl.fSufx(PthFabLevel.Least))
        CboBxGlblFabLvl.Items.Add(My.Resources.User & " - " & TxtBxGlblFabLvlSfx.Text)
        CboBxGlblFabLvl.Items.Add(My.Resources.Proportional & " - " & DfltPref.Glbl.fSufx(PthFabLevel.Prop))
    End Sub

    '***********************************
    'Layer Management Pane...
    Private Sub LoadLayers()
        ' For each layer, the display colour and the printer colour from IntrmPref.Lyr, indexed by
        ' the LayerNumber value, are copied into the BackColor of the matching pair of buttons.
        ' The A, R, G and B components are passed to Color.FromArgb one by one. The highlight
        ' layer fills only a display button.
        Dim c As Integer = CInt(LayerNumber.Top)
        BtnLyrDispPadT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPadT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.InrP)
        BtnLyrDispPadIP.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPadIP.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.InrAP)
        BtnLyrDispPadAP.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPadAP.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.InrTh)
        BtnLyrDispPadTh.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPadTh.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.Bot)
        BtnLyrDispPadB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPadB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.SMT)
        BtnLyrDispSMT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrSMT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.SMB)
        BtnLyrDispSMB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrSMB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.PMT)
        BtnLyrDispPMT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPMT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.SST)
        BtnLyrDispSilkT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrSilkT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.ADT)
        BtnLyrDispAsyT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrAsyT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.ADB)
        BtnLyrDispAsyB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrAsyB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.CY)
        BtnLyrDispCY.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrCY.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.Otl)
        BtnLyrDisp3D.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtr3D.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.KT)
        BtnLyrDispKT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrKT.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.KI)
        BtnLyrDispKI.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrKI.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.KB)
        BtnLyrDispKB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrKB.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.BG)
        BtnLyrDispBG.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrBG.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.HiLt)
        BtnLyrDispHiLt.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        c = CInt(LayerNumber.Comp)
        BtnLyrDispComp.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrComp.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.Goal)
        BtnLyrDispGoal.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrGoal.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.HiLt)
        BtnLyrDispDimens.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrDimens.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.Dimens)
        BtnLyrDispDimens.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrDimens.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
        c = CInt(LayerNumber.PinNo)
        BtnLyrDispPinNo.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).DispCol.A, IntrmPref.Lyr(c).DispCol.R, IntrmPref.Lyr(c).DispCol.G, IntrmPref.Lyr(c).DispCol.B)
        BtnLyrPtrPinNo.BackColor = Drawing.Color.FromArgb(IntrmPref.Lyr(c).PtrCol.A, IntrmPref.Lyr(c).PtrCol.R, IntrmPref.Lyr(c).PtrCol.G, IntrmPref.Lyr(c).PtrCol.B)
    End Sub

    '***********************************
    'Apply & Save...
    Private Sub InputChanged()
        ' The tree and the three commit buttons are enabled only when License.Lic.Wzrd.En is set.
        ' Otherwise their state is left unchanged.
        If License.Lic.Wzrd.En Then
            TreeView1.Enabled = True
            BtnApply.Enabled = True
            BtnSave.Enabled = True
            BtnSaveClose.Enabled = True
        End If
        ' While InitValues is loading, the buttons may still be enabled, but the form is not
        ' marked as changed.
        If (Not InhibitRst) Then PrefChanged = True
    End Sub

    ''' <summary>
    ''' Despite its name, this handles BtnClose. The form closes without copying IntrmPref into
    ''' UsrPref.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnApply_Click(sender As Object, e As EventArgs) Handles BtnApply.Click
        ' Apply copies the working values into UsrPref and raises ApplyPref, but it neither writes
        ' the data file, clears PrefChanged nor disables the commit buttons. SavePref does all
        ' three.
        If Not CheckPageErrorsFound() Then
            Call CopyPref(UsrPref, IntrmPref)
            RaiseEvent ApplyPref()                                                                                  'Update option to the user form
        End If
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Nothing is saved while the current page reports errors.
        If Not CheckPageErrorsFound() Then Call SavePref()                                                  'Save errors found?
    End Sub

    Private Sub BtnSaveClose_Click(sender As Object, e As EventArgs) Handles BtnSaveClose.Click
        ' The form closes only when the save went ahead. If the page has errors, it stays open on
        ' that page.
        If Not CheckPageErrorsFound() Then
            Call SavePref()                                                                                         'Save
            Me.Close()
        End If                                                                             'Save errors found?
    End Sub

    ''' <summary>
    ''' Callers run CheckPageErrorsFound first. The three commit buttons are disabled until the next
    ''' InputChanged re-enables them, and the form is marked unchanged and saved.
    ''' </summary>
    Private Sub SavePref()
        BtnApply.Enabled = False
        BtnSave.Enabled = False
        BtnSaveClose.Enabled = False
        PrefChanged = False
        PrefSaved = True
        ' IntrmPref is copied into UsrPref before the file is written and before ApplyPref is
        ' raised, so both steps see the committed values.
        Call CopyPref(UsrPref, IntrmPref)
        Dat.WriteDat()
        RaiseEvent ApplyPref()                                                                                  'Update option to the user form
    End Sub

    '********************************************
    'Tree View Pane...
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        ' With no node selected yet there is no page to validate, so the first selection is never
        ' blocked. Nor is a page validated while Init refills the form: Mono raises this event when
        ' Nodes.Clear drops the selection, and then still reports the dropped node; Windows does neither.
        If (InhibitInp OrElse TreeView1.SelectedNode Is Nothing) Then Exit Sub
        ' Cancelling the selection change keeps the current page in view until its errors are
        ' corrected.
        If (CheckPageErrorsFound()) Then e.Cancel = True
    End Sub

End Class
