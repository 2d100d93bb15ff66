' Responds to a selection in the preferences tree by showing the one settings page that matches
' the chosen node and filling it from the interim (IntrmPref) and default (DfltPref) preference
' sets. The node's full path is split into levels. The first level picks the page family: global,
' fiducial, layers, library manager, surface-mount or through-hole calculators, or wizard. Deeper
' levels pick the component type or the CAD tool. Before dispatching, the handler refills both
' library combos and calls HideGrpBxs, so every selection starts from a hidden layout and the
' default origin list. All calculator pages share GrpBxCalcPref, whose caption, PrefCalcType and
' Check flags are set per component before a type-specific loader runs.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports LP_Wizard.Globals

Partial Public Class Pref
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
#End Region

#Region "Event Routines"
    ''' <summary>
    ''' Runs on every tree selection, including ones made from code. Cnt is reused as the loop and
    ''' row index by several branches below, so each branch sets it before use.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim Cnt As Integer
        Dim SubStr() As String

        ' InhibitInp stays True from here to the last line of the handler, so any code that reads
        ' it while the controls below are refilled sees it raised. There is no Try/Finally, so an
        ' exception thrown in between returns with the flag still True.
        InhibitInp = True

        ' Splits the node's path into one string per tree level. For example, a path "A\B\C" with
        ' separator "\" gives {"A","B","C"}, so UBound is 2. SubStr(0) is the top-level text,
        ' which every branch below compares against the PrefID constants.
        SubStr = Split(TreeView1.SelectedNode.FullPath.ToString, TreeView1.PathSeparator)

        ' Both combos are cleared and refilled from ListBoxLibFile on every selection, whichever
        ' page is chosen, so they always mirror the current file list.
        If Not ListBoxLibFile.Items Is Nothing Then
            Me.CboBxReadLibrary.Items.Clear()
            Me.CboBxWriteLibrary.Items.Clear()

            For Cnt = 0 To ListBoxLibFile.Items.Count - 1 Step 1
                ' Each entry is fitted separately with the target combo's own font and width. The
                ' read and write combos can therefore hold differently shortened copies of the
                ' same text.
                Me.CboBxReadLibrary.Items.Add(Utilities.FitName(CStr(ListBoxLibFile.Items.Item(Cnt)), Me.CboBxReadLibrary.Font, Me.CboBxReadLibrary.Width))
                Me.CboBxWriteLibrary.Items.Add(Utilities.FitName(CStr(ListBoxLibFile.Items.Item(Cnt)), Me.CboBxWriteLibrary.Font, Me.CboBxWriteLibrary.Width))
            Next

            ' After the refill, LibIndex points back at the first entry.
            LibIndex = 0
        End If

        ' Every page box is hidden first, so only the box made visible by the branch below is
        ' shown. If the path matches no branch, the page stays blank. HideGrpBxs also restores the
        ' origin combo's default items, which the TO220 branch later replaces.
        HideGrpBxs()

        ' The dispatch compares the top-level text with String.Equals, so matching is exact and
        ' case-sensitive.
        With SubStr(0)
            If .Equals(PrefID.Glbl) Then
                ' The global page hides PnlGlblInfo each time it is shown.
                PnlGlblInfo.Visible = False
                GrpBxGlobal.Visible = True
                CurrentPage = Me.GrpBxGlobal.Text
            ElseIf .Equals(PrefID.Fid) Then
                GrpBxFiducial.Visible = True

                CurrentPage = Me.GrpBxFiducial.Text
                ' The fiducial preview is redrawn each time the page is opened, after the box is
                ' made visible.
                DrawFiducial()
            ElseIf .Equals(PrefID.Layers) Then
                GrpBxLayers.Visible = True

                CurrentPage = Me.GrpBxLayers.Text

            ElseIf .Equals(PrefID.LibMgr) Then
                ListViewLibData.Items.Clear()
                Cnt = 0
                ' The first row always comes from the first default attribute. Its name comes from
                ' DfltPref, but its check state comes from UsrPref rather than the interim set,
                ' and it is greyed with SystemColors.Control.
                ListViewLibData.Items.Add(DfltPref.Glbl.Attribs(Cnt).Name)
                ListViewLibData.Items.Item(Cnt).Checked = UsrPref.Glbl.Attribs(Cnt).include
                ListViewLibData.Items(Cnt).BackColor = SystemColors.Control

                ' Interim attributes are appended after the first row, except any whose name
                ' equals the first default attribute, so that name appears once. For example,
                ' default name X with interim {X, Y, Z} gives the rows X, Y, Z, with X's tick
                ' taken from UsrPref.
                If (Not IntrmPref.Glbl.Attribs Is Nothing) Then
                    For Cnt = 0 To UBound(IntrmPref.Glbl.Attribs) Step 1
                        If Not IntrmPref.Glbl.Attribs(Cnt).Name = DfltPref.Glbl.Attribs(0).Name Then
                            ListViewLibData.Items.Add(IntrmPref.Glbl.Attribs(Cnt).Name)
                            ' The tick is set on the last row added, not on row Cnt, because a
                            ' skipped entry would shift the rows out of step with Cnt.
                            ListViewLibData.Items.Item(ListViewLibData.Items.Count - 1).Checked = IntrmPref.Glbl.Attribs(Cnt).include
                        End If
                    Next
                End If

                GrpBxFiles.Visible = True
                CurrentPage = Me.GrpBxFiles.Text

            ElseIf .Equals(PrefID.SMC) Then
                ' Only nodes below the surface-mount root open a calculator page. Selecting the
                ' root itself leaves everything hidden and CurrentPage unchanged.
                If UBound(SubStr) > 0 Then
                    ' CurrentPage reads the caption before the branches below overwrite it. It
                    ' therefore holds the caption of the calculator page that was shown before
                    ' this selection.
                    CurrentPage = GrpBxCalcPref.Text

                    ResetSM()
                    ResetEnv()

                    ' The pad-shape combos are rebuilt for the chosen type before its loader runs.
                    ' The loader then reads the lists with the DRect entry already present or
                    ' absent.
                    SetupSMDPadShapeOptions(SubStr(1))

                    ' Each branch follows the same pattern. It sets the caption from the component
                    ' description, sets PrefCalcType and the Check flags the type uses, then
                    ' passes the interim and default settings for that type to a loader. The ball-
                    ' and land-grid types call Show_GAStg and Load_GAProc. QFN and SON use
                    ' Load_FNProc, DFN uses LoadDFNProc, OSC uses LoadOscProc, the connector uses
                    ' LoadToSMTConnProc, and the rest use LoadToHlSdProc.
                    With SubStr(1)
                        If .Equals(PrefID.BGA) Then
                            Show_GAStg()
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.BGA)
                            PrefCalcType = CompType.BGA
                            Load_GAProc(IntrmPref.Calc.BGA, DfltPref.Calc.BGA)
                        ElseIf .Equals(PrefID.CAE) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.CAE)
                            PrefCalcType = CompType.CAE
                            ' This handler only assigns Check flags and never clears them in
                            ' between. Each branch states just the flags its type needs.
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.CAE, DfltPref.Calc.CAE)
                        ElseIf .Equals(PrefID.CGA) Then
                            Show_GAStg()
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.CGA)
                            PrefCalcType = CompType.CGA
                            Load_GAProc(IntrmPref.Calc.CGA, DfltPref.Calc.CGA)
                        ElseIf .Equals(PrefID.XTL) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.XTL)
                            PrefCalcType = CompType.XTL
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.XTL, DfltPref.Calc.XTL)
                        ElseIf .Equals(PrefID.CHP) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.CHP)
                            PrefCalcType = CompType.CHP
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.CHP, DfltPref.Calc.CHP)
                        ElseIf .Equals(PrefID.CHPA) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.CHPArray)
                            PrefCalcType = CompType.CHPArray
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.CHPA, DfltPref.Calc.CHPA)
                        ElseIf .Equals(PrefID.DFN) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.DFN)
                            PrefCalcType = CompType.DFN
                            Check.CrnrRad = True
                            LoadDFNProc(IntrmPref.Calc.DFN, DfltPref.Calc.DFN)
                        ElseIf .Equals(PrefID.DIOSV) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.DIOSV)
                            PrefCalcType = CompType.DIOSV
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.DIOSV, DfltPref.Calc.DIOSV)
                        ElseIf .Equals(PrefID.LCC) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.LCC)
                            PrefCalcType = CompType.LCC
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.LCC, DfltPref.Calc.LCC)
                        ElseIf .Equals(PrefID.LGA) Then
                            Show_GAStg()
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.LGA)
                            PrefCalcType = CompType.LGA
                            Load_GAProc(IntrmPref.Calc.LGA, DfltPref.Calc.LGA)
                        ElseIf .Equals(PrefID.MLD) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.MLD)
                            PrefCalcType = CompType.MLD
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.MLD, DfltPref.Calc.MLD)
                        ElseIf .Equals(PrefID.MLF) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.MLF)
                            PrefCalcType = CompType.MLF
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.MLF, DfltPref.Calc.MLF)
                        ElseIf .Equals(PrefID.OSC) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.OSC)
                            PrefCalcType = CompType.OSC
                            Check.CrnrRad = True
                            LoadOscProc(IntrmPref.Calc.OSC, DfltPref.Calc.OSC)
                        ElseIf .Equals(PrefID.PLC) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.PLC)
                            PrefCalcType = CompType.PLC
                            ' PLC, QFN, QFP, SO, SON and SOT also raise TrimShp. QFN, QFP, SO and
                            ' SON additionally raise ThermalTabName, along with TabCrnrRad.
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.PLC, DfltPref.Calc.PLC)
                        ElseIf .Equals(PrefID.QFN) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.QFN)
                            PrefCalcType = CompType.QFN
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            Check.ThermalTabName = True
                            Load_FNProc(IntrmPref.Calc.QFN, DfltPref.Calc.QFN)
                        ElseIf .Equals(PrefID.QFP) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.QFP)
                            PrefCalcType = CompType.QFP
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            Check.ThermalTabName = True
                            LoadToHlSdProc(IntrmPref.Calc.QFP, DfltPref.Calc.QFP)
                        ElseIf .Equals(PrefID.SMTConnector) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SMTConnector)
                            PrefCalcType = CompType.SMTConnector
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            ' The IPC lead-type label is hidden for the surface-mount connector.
                            ' Nothing in this file makes it visible again.
                            LblIPCLeadType.Visible = False
                            LoadToSMTConnProc(IntrmPref.Calc.SMTConnector, DfltPref.Calc.SMTConnector)
                        ElseIf .Equals(PrefID.SO) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SO)
                            PrefCalcType = CompType.SO
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            Check.ThermalTabName = True
                            LoadToHlSdProc(IntrmPref.Calc.SO, DfltPref.Calc.SO)
                        ElseIf .Equals(PrefID.SOD) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SOD)
                            PrefCalcType = CompType.SOD
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.SOD, DfltPref.Calc.SOD)
                        ElseIf .Equals(PrefID.SOFL) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SO_FL)
                            PrefCalcType = CompType.SO_FL
                            ' SO_FL is the only branch that explicitly sets PadShp and Pin1Shp to
                            ' False rather than True.
                            Check.PadShp = False
                            Check.Pin1Shp = False
                            Check.CrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.SOFL, DfltPref.Calc.SOFL)
                        ElseIf .Equals(PrefID.SOJ) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SOJ)
                            PrefCalcType = CompType.SOJ
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.SOJ, DfltPref.Calc.SOJ)
                        ElseIf .Equals(PrefID.SON) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SON)
                            PrefCalcType = CompType.SON
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            Check.ThermalTabName = True
                            Load_FNProc(IntrmPref.Calc.SON, DfltPref.Calc.SON)
                        ElseIf .Equals(PrefID.SOT) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SOT)
                            PrefCalcType = CompType.SOT
                            Check.PadShp = True
                            Check.Pin1Shp = True
                            Check.TrimShp = True
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.SOT, DfltPref.Calc.SOT)
                        ElseIf .Equals(PrefID.TOtl) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.TOtl)
                            PrefCalcType = CompType.TOtl
                            Check.CrnrRad = True
                            Check.TabCrnrRad = True
                            LoadToHlSdProc(IntrmPref.Calc.TOtl, DfltPref.Calc.TOtl)
                        End If

                        ' The box is shown even when SubStr(1) matches no branch. In that case its
                        ' caption and PrefCalcType keep their previous values.
                        GrpBxCalcPref.Visible = True
                    End With
                End If
            ' The through-hole branch calls ResetPTH instead of ResetSM and ResetEnv, and does not
            ' rebuild the surface-mount pad-shape combos.
            ElseIf .Equals(PrefID.PTH) Then
                If UBound(SubStr) > 0 Then
                    CurrentPage = GrpBxCalcPref.Text
                    ResetPTH()

                    With SubStr(1)
                        If .Equals(PrefID.AXL) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.Axial)
                            PrefCalcType = CompType.Axial
                            ' Only Axial and TOCyl raise Crnd. Only PTHConnector, TO220 and TOCyl
                            ' raise Origin.
                            Check.Crnd = True
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.Axial, DfltPref.Calc.Axial)
                        ElseIf .Equals(PrefID.DIP) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.DIP)
                            PrefCalcType = CompType.DIP
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.DIP, DfltPref.Calc.DIP)
                        ElseIf .Equals(PrefID.DIPS) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.DIPS)
                            PrefCalcType = CompType.DIPS
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.DIPS, DfltPref.Calc.DIPS)
                        ElseIf .Equals(PrefID.PTHConnector) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.PTHConnector)
                            PrefCalcType = CompType.PTHConnector
                            Check.Origin = True
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.PTHConnector, DfltPref.Calc.PTHConnector)
                        ElseIf .Equals(PrefID.PGA) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.PGA)
                            PrefCalcType = CompType.PGA
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.PGA, DfltPref.Calc.PGA)
                        ElseIf .Equals(PrefID.MTG) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.MTG)
                            PrefCalcType = CompType.MTG
                            ' MTG is the one through-hole type that sets no Check flag before
                            ' loading.
                            LoadPTHProc(IntrmPref.Calc.MTG, DfltPref.Calc.MTG)
                        ' OSC also appears under the surface-mount root, but here it is reached
                        ' under the through-hole root. The caption still uses the CompType.OSC
                        ' description, while PrefCalcType and the settings come from the TH_OSC /
                        ' ThOSC entries.
                        ElseIf .Equals(PrefID.OSC) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.OSC)
                            PrefCalcType = CompType.TH_OSC
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.ThOSC, DfltPref.Calc.ThOSC)
                        ElseIf .Equals(PrefID.RDL) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.Radial)
                            PrefCalcType = CompType.Radial
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.Radial, DfltPref.Calc.Radial)
                        ElseIf .Equals(PrefID.SIP) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.SIP)
                            PrefCalcType = CompType.SIP
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.SIP, DfltPref.Calc.SIP)
                        ElseIf .Equals(PrefID.TP) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.TestPt)
                            PrefCalcType = CompType.TestPt
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.TestPt, DfltPref.Calc.TestPt)
                        ElseIf .Equals(PrefID.Th_TO220) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.TH_TO220)
                            ' TO220 swaps the origin choices to CenterPin and Pin1. HideGrpBxs
                            ' reloads Centroid and Pin1 on every selection, so this swap lasts
                            ' only while this node stays selected.
                            CboBxPthOrigin.Items.Clear()
                            CboBxPthOrigin.Items.AddRange(New Object() {My.Resources.CenterPin, My.Resources.Pin1})
                            PrefCalcType = CompType.TH_TO220
                            Check.Origin = True
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.Th_TO220, DfltPref.Calc.Th_TO220)
                        ElseIf .Equals(PrefID.Th_TOCyl) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.TH_TOCyl)
                            PrefCalcType = CompType.TH_TOCyl
                            Check.Crnd = True
                            Check.Origin = True
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.Th_TOCyl, DfltPref.Calc.Th_TOCyl)

                        ElseIf .Equals(PrefID.WIR) Then
                            GrpBxCalcPref.Text = Globals.Components.GetDescByCompType(CompType.Wire)
                            PrefCalcType = CompType.Wire
                            Check.CrnrRad = True
                            LoadPTHProc(IntrmPref.Calc.Wire, DfltPref.Calc.Wire)
                        End If

                        GrpBxCalcPref.Visible = True
                    End With
                End If
            ElseIf .Equals(PrefID.Wzrd) Then
                ' Wizard pages need at least two path levels. The attribute list is rebuilt from
                ' every interim attribute, with no default first row and no name filtering, unlike
                ' the library manager page.
                If UBound(SubStr) > 0 Then
                    Me.ListViewWizAttrib.Items.Clear()
                    If Not IntrmPref.Glbl.Attribs Is Nothing Then
                        For Cnt = 0 To UBound(IntrmPref.Glbl.Attribs) Step 1
                            ListViewWizAttrib.Items.Add(IntrmPref.Glbl.Attribs(Cnt).Name)
                            ' Row Cnt matches attribute Cnt here because the list was just cleared
                            ' and one row is added per attribute.
                            ListViewWizAttrib.Items.Item(Cnt).Checked = IntrmPref.Glbl.Attribs(Cnt).include
                        Next
                    End If

                    ' CAD tool pages need a third level naming the tool. That name is matched
                    ' against the default preference's tool names, and CurrentPage is not changed
                    ' on this path.
                    If SubStr(1).Equals(PrefID.WzrdCadTl) Then
                        If UBound(SubStr) > 1 Then
                            With SubStr(2)
                                If .Equals(DfltPref.Wzrd.CadTool.Allegro.Name) Then
                                    GrpBxAllegro.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.BoardStation.Name) Then
                                    GrpBxBsta.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.Expedition.Name) Then
                                    GrpBxExpedition.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.Orcad_PCB.Name) Then
                                    GrpBxOcadPcb.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.Pads.Name) Then
                                    GrpBxPADS.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.Pads_Ascii.Name) Then
                                    GrpBxPasc.Visible = True
                                ElseIf .Equals(DfltPref.Wzrd.CadTool.XCam.Name) Then
                                    GrpBxXCAM.Visible = True
                                End If
                            End With
                        End If
                    ElseIf SubStr(1).Equals(PrefID.WzrdOpt) Then
                        ' Only the wizard options page records its caption in CurrentPage. The CAD
                        ' tool boxes above do not.
                        GrpBxWizOpt.Visible = True
                        CurrentPage = GrpBxWizOpt.Text
                    End If
                End If
            End If
        End With

        ' Lowered only after every control has been filled, so the handler's own changes happen
        ' with the flag raised.
        InhibitInp = False
    End Sub
#End Region

#Region "Routines"
    ''' <summary>
    ''' Hides every page box that the selection handler can show. The handler calls this first, so
    ''' at most one page box is visible after a selection. It also reloads the origin combo with
    ''' Centroid and Pin1, undoing the TO220 override on every selection.
    ''' </summary>
    Private Sub HideGrpBxs()
        GrpBxGlobal.Visible = False
        GrpBxFiducial.Visible = False
        GrpBxLayers.Visible = False
        GrpBxFiles.Visible = False
        GrpBxCalcPref.Visible = False

        ' Clearing before AddRange keeps the list at exactly two entries however often this runs.
        CboBxPthOrigin.Items.Clear()
        CboBxPthOrigin.Items.AddRange(New Object() {My.Resources.Centroid, My.Resources.Pin1})

        GrpBxWizOpt.Visible = False

        GrpBxAllegro.Visible = False
        GrpBxBsta.Visible = False
        GrpBxExpedition.Visible = False
        GrpBxOcadPcb.Visible = False
        GrpBxPADS.Visible = False
        GrpBxPasc.Visible = False
        GrpBxXCAM.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the three surface-mount pad-shape combos for the calculator type in Calctype, which
    ''' is the second path level. Oblong and Rect are always added, in that order, so they sit at
    ''' indices 0 and 1. DRect is appended as index 2 only for QFN and SON. For example, PrefID.QFN
    ''' gives three items per combo, while BGA gives two.
    ''' </summary>
    Private Sub SetupSMDPadShapeOptions(ByVal Calctype As String)
        ' The combos are cleared first so repeated selections do not pile up duplicate entries.
        PnlSMStg.CboBxPadShp.Items.Clear()
        PnlSMStg.CboBxPad1Shp.Items.Clear()
        PnlSMStg.CboBxPadTrmShp.Items.Clear()

        ' Display text comes from Globals.strPadShp indexed by the PadShape value, so the combos
        ' show the same wording as elsewhere that table is used.
        PnlSMStg.CboBxPadShp.Items.Add(Globals.strPadShp(PadShape.Oblong))
        PnlSMStg.CboBxPadShp.Items.Add(Globals.strPadShp(PadShape.Rect))

        PnlSMStg.CboBxPad1Shp.Items.Add(Globals.strPadShp(PadShape.Oblong))
        PnlSMStg.CboBxPad1Shp.Items.Add(Globals.strPadShp(PadShape.Rect))

        PnlSMStg.CboBxPadTrmShp.Items.Add(Globals.strPadShp(PadShape.Oblong))
        PnlSMStg.CboBxPadTrmShp.Items.Add(Globals.strPadShp(PadShape.Rect))

        With Calctype
            ' The comparison is exact, like the tree dispatch, so Calctype must equal the PrefID
            ' constant precisely to get the DRect option.
            If .Equals(PrefID.QFN) OrElse .Equals(PrefID.SON) Then
                PnlSMStg.CboBxPadShp.Items.Add(Globals.strPadShp(PadShape.DRect))
                PnlSMStg.CboBxPad1Shp.Items.Add(Globals.strPadShp(PadShape.DRect))
                PnlSMStg.CboBxPadTrmShp.Items.Add(Globals.strPadShp(PadShape.DRect))
            End If
        End With
    End Sub
#End Region

End Class
