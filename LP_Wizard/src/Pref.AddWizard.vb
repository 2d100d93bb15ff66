' Builds the wizard branch of the preferences tree and loads the wizard's CAD tool controls from
' stored preferences. AddWizard adds a wizard node, a CAD tool child under it, one grandchild per
' licensed CAD tool, and finally an options child. For each licensed tool it lists the tool in the
' CAD type combo box, fills any version combo box from the default preferences, and selects the
' user's saved version. It then copies saved settings from UsrPref into the page's controls, or
' from IntrmPref for some Pads fields. License flags decide which tools appear, so the order of
' tree nodes and combo items changes with licensing.
Imports System.Math
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Data.Odbc


Imports LibraryData
Imports ErrorHandler
Imports CompTypes
Imports CompData
Imports PinData
Imports UserMsg


Partial Public Class Pref
    Inherits System.Windows.Forms.Form


    Private Sub AddWizard()
        With PrefID
            ' Node captions come from PrefID through the outer With.
            TreeView1.Nodes.Add(.Wzrd)
            ' Nodes.Add appends, so Count - 1 is the index of the node just added. Wid and CAD_ID
            ' rely on this to reach the new wizard and CAD tool nodes by index.
            Dim Wid As Integer = TreeView1.Nodes.Count - 1
            TreeView1.Nodes(Wid).Nodes.Add(.WzrdCadTl)
            Dim CAD_ID As Integer = TreeView1.Nodes(Wid).Nodes.Count - 1
            Dim Ver As Integer
            Dim i As Integer
            ' The combo box is cleared and refilled, with "none" always at index 0. Licensed tools
            ' follow in the fixed order Allegro, Orcad_PCB, BoardStation, Expedition, Pads,
            ' Pads_Ascii, and unlicensed ones are skipped, so a tool's index shifts with
            ' licensing.
            CboBxCADType.Items.Clear()
            CboBxCADType.Items.Add("none")
            ' Inside this block, unqualified members such as .Name and .Versions refer to the
            ' default preferences, which supply tool names and version lists. Saved choices are
            ' read from UsrPref or IntrmPref by full name.
            With DfltPref.Wzrd.CadTool
                If License.Lic.Allegro.En Then
                    With .Allegro
                        ' Each licensed tool adds one grandchild under the CAD tool node in the
                        ' same order as its combo entry, so a tool's combo index is its tree
                        ' position plus one, because "none" comes first.
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                        ' Ver is the highest index of the default version list, for example 2 for
                        ' three versions. The same variable is reused for every tool below. An
                        ' empty array gives -1, so no items are added and the fallback below sets
                        ' SelectedIndex to -1, leaving nothing selected.
                        Ver = UBound(.Versions)
                        CboBxAllVer.Items.Clear()
                        For i = 0 To Ver
                            CboBxAllVer.Items.Add(.Versions(i).Name)
                        Next i
                        With UsrPref.Wzrd.CadTool.Allegro
                            ' In VB a string compared with Nothing counts as equal when it is
                            ' Nothing or empty. Either case skips the search and selects the last
                            ' listed version.
                            If Not .Ver = Nothing Then
                                For i = 0 To Ver
                                    If CboBxAllVer.Items(i).ToString = .Ver Then
                                        CboBxAllVer.SelectedIndex = i
                                        Exit For
                                    End If
                                Next i
                                ' When no item matches, the For loop ends with i one past Ver.
                                ' With three versions and an unknown saved name, i ends at 3, 3 >
                                ' 2 holds, and index 2, the last version, is selected. On a match,
                                ' Exit For leaves i at the matched index, which is never above
                                ' Ver.
                                If i > Ver Then
                                    CboBxAllVer.SelectedIndex = Ver
                                End If
                            Else
                                CboBxAllVer.SelectedIndex = Ver
                            End If
                        End With
                        With UsrPref.Wzrd.CadTool.Allegro
                            ChkBxAllRunBat.Checked = .AutoRn
                            ChkBxAllFileCase.Checked = .FileCase
                            ChkBxAllNoGraph.Checked = .NoGraph
                            TxtBxAllScr.Text = .ScrptDir
                            ToolTip1.SetToolTip(TxtBxAllScr, TxtBxAllScr.Text)
                            ' Only LyrNames slots 1 through 7 are shown for Allegro; slot 0 is not
                            ' read here.
                            TxtBxAllSMT.Text = .LyrNames(1)
                            TxtBxAllSMB.Text = .LyrNames(2)
                            TxtBxAllPMT.Text = .LyrNames(3)
                            TxtBxAllSST.Text = .LyrNames(4)
                            TxtBxAllADT.Text = .LyrNames(5)
                            TxtBxAllCY.Text = .LyrNames(6)
                            TxtBxAll3D.Text = .LyrNames(7)
                        End With
                    End With
                End If

                If License.Lic.Orcad_PCB.En Then
                    With .Orcad_PCB
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                        Ver = UBound(.Versions)
                        CboBxOcadPCBVer.Items.Clear()
                        For i = 0 To Ver
                            CboBxOcadPCBVer.Items.Add(.Versions(i).Name)
                        Next i
                        With UsrPref.Wzrd.CadTool.Orcad_PCB
                            ' Orcad_PCB uses the same rule as Allegro: the saved version if it is
                            ' listed, otherwise the last one.
                            If Not .Ver = Nothing Then
                                For i = 0 To Ver
                                    If CboBxOcadPCBVer.Items(i).ToString = .Ver Then
                                        CboBxOcadPCBVer.SelectedIndex = i
                                        Exit For
                                    End If
                                Next i
                                If i > Ver Then
                                    CboBxOcadPCBVer.SelectedIndex = Ver
                                End If
                            Else
                                CboBxOcadPCBVer.SelectedIndex = Ver
                            End If
                            ' Unlike Allegro, Orcad_PCB has no file case check box; its other
                            ' settings map the same way, including layer slots 1 through 7.
                            ChkBxOcadPcbRunBat.Checked = .AutoRn
                            ChkBxOcadPcbNoGraph.Checked = .NoGraph
                            TxtBxOcadPcbScr.Text = .ScrptDir
                            ToolTip1.SetToolTip(TxtBxOcadPcbScr, TxtBxOcadPcbScr.Text)
                            TxtBxOrPSMT.Text = .LyrNames(1)
                            TxtBxOrPSMB.Text = .LyrNames(2)
                            TxtBxOrPPMT.Text = .LyrNames(3)
                            TxtBxOrPSST.Text = .LyrNames(4)
                            TxtBxOrPADT.Text = .LyrNames(5)
                            TxtBxOrPCY.Text = .LyrNames(6)
                            TxtBxOrP3D.Text = .LyrNames(7)
                        End With
                    End With
                End If

                ' BoardStation has no version list. Only its library directory and layer names are
                ' loaded.
                If License.Lic.BoardStation.En Then
                    With .BoardStation
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                    End With
                    With UsrPref.Wzrd.CadTool.BoardStation
                        TxtBxBstaDir.Text = .LibDir
                        ToolTip1.SetToolTip(TxtBxBstaDir, TxtBxBstaDir.Text)
                        ' BoardStation layer names run from slot 0 to slot 8, two more slots than
                        ' Allegro and Orcad_PCB show.
                        TxtBxBstaTop.Text = .LyrNames(0)
                        TxtBxBstaBot.Text = .LyrNames(1)
                        TxtBxBstaSMT.Text = .LyrNames(2)
                        TxtBxBstaSMB.Text = .LyrNames(3)
                        TxtBxBstaPMT.Text = .LyrNames(4)
                        TxtBxBstaSST.Text = .LyrNames(5)
                        TxtBxBstaADT.Text = .LyrNames(6)
                        TxtBxBstaCY.Text = .LyrNames(7)
                        TxtBxBsta3D.Text = .LyrNames(8)
                    End With
                End If

                If License.Lic.Expedition.En Then
                    With .Expedition
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                        ' Expedition's directory comes straight from UsrPref, while its name comes
                        ' from the default preferences through the enclosing With.
                        TxtBxExpDir.Text = UsrPref.Wzrd.CadTool.Expedition.LibDir
                        ToolTip1.SetToolTip(TxtBxExpDir, TxtBxExpDir.Text)
                    End With
                End If

                ' One license flag covers both Pads and Pads_Ascii, so the two tools are added
                ' together or not at all.
                If License.Lic.Pads.En Then
                    With .Pads
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                        Ver = UBound(.Versions)
                        CboBxPadsVer.Items.Clear()
                        For i = 0 To Ver
                            CboBxPadsVer.Items.Add(.Versions(i).Name)
                        Next i
                        With UsrPref.Wzrd.CadTool
                            If Not .Pads.Ver = Nothing Then
                                For i = 0 To Ver
                                    If CboBxPadsVer.Items(i).ToString = .Pads.Ver Then
                                        CboBxPadsVer.SelectedIndex = i
                                        Exit For
                                    End If
                                Next i
                                If i > Ver Then
                                    CboBxPadsVer.SelectedIndex = Ver
                                End If
                            Else
                                CboBxPadsVer.SelectedIndex = Ver
                            End If
                        End With
                        ' The library directory, library name, import options and extra layer flag
                        ' are read from IntrmPref rather than UsrPref, so these controls show the
                        ' intermediate copy.
                        With IntrmPref.Wzrd.CadTool.Pads
                            TxtBxPadsDir.Text = .LibDir
                            ToolTip1.SetToolTip(TxtBxPadsDir, TxtBxPadsDir.Text)
                            TxtBxPadsLib.Text = .LibName
                            ChkBxPadsPType.Checked = .ImportPtype
                            ChkBxPadsDecal.Checked = .ImportDecal
                            ' EnablePadsLibName runs after both import check boxes are set, so it
                            ' sees their loaded states. The extra layer box is set afterwards.
                            Call EnablePadsLibName()
                            ChkBxPadsExtLyr.Checked = .ExtLyr
                        End With
                        With UsrPref.Wzrd.CadTool.Pads
                            ' Each layer up-down receives the saved number, the default number for
                            ' the same slot, and the intermediate extra layer flag. Slots are not
                            ' in control order: slots 0 to 5 feed the first six controls, slots 10
                            ' and 11 feed RDT and PTT, and slots 6 to 9 feed ADT, ADB, CY and 3D.
                            Call InitNumUDLayer(NumUDPadsSMT, .LyrNos(0), DfltPref.Wzrd.CadTool.Pads.LyrNos(0), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsSMB, .LyrNos(1), DfltPref.Wzrd.CadTool.Pads.LyrNos(1), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsPMT, .LyrNos(2), DfltPref.Wzrd.CadTool.Pads.LyrNos(2), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsPMB, .LyrNos(3), DfltPref.Wzrd.CadTool.Pads.LyrNos(3), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsSST, .LyrNos(4), DfltPref.Wzrd.CadTool.Pads.LyrNos(4), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsSSB, .LyrNos(5), DfltPref.Wzrd.CadTool.Pads.LyrNos(5), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsRDT, .LyrNos(10), DfltPref.Wzrd.CadTool.Pads.LyrNos(10), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsPTT, .LyrNos(11), DfltPref.Wzrd.CadTool.Pads.LyrNos(11), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsADT, .LyrNos(6), DfltPref.Wzrd.CadTool.Pads.LyrNos(6), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsADB, .LyrNos(7), DfltPref.Wzrd.CadTool.Pads.LyrNos(7), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPadsCY, .LyrNos(8), DfltPref.Wzrd.CadTool.Pads.LyrNos(8), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            Call InitNumUDLayer(NumUDPads3D, .LyrNos(9), DfltPref.Wzrd.CadTool.Pads.LyrNos(9), IntrmPref.Wzrd.CadTool.Pads.ExtLyr)
                            ' An AlphaLoc of 0 checks the part option and any other value checks
                            ' the decal option, so only one button of the pair is set here.
                            If .AlphaLoc = 0 Then RadBtnPadsAlphaPart.Checked = True Else RadBtnPadsAlphaDecal.Checked = True
                        End With
                    End With

                    ' Pads_Ascii repeats the Pads setup with its own controls, but it has no
                    ' library name or import options.
                    With .Pads_Ascii
                        TreeView1.Nodes(Wid).Nodes(CAD_ID).Nodes.Add(.Name)
                        CboBxCADType.Items.Add(.Name)
                        Ver = UBound(.Versions)
                        CboBxPascVer.Items.Clear()
                        For i = 0 To Ver
                            CboBxPascVer.Items.Add(.Versions(i).Name)
                        Next i
                        With UsrPref.Wzrd.CadTool.Pads_Ascii
                            If Not .Ver = Nothing Then
                                For i = 0 To Ver
                                    If CboBxPascVer.Items(i).ToString = .Ver Then
                                        CboBxPascVer.SelectedIndex = i
                                        Exit For
                                    End If
                                Next i
                                If i > Ver Then
                                    CboBxPascVer.SelectedIndex = Ver
                                End If
                            Else
                                CboBxPascVer.SelectedIndex = Ver
                            End If
                        End With
                        ' As for Pads, the directory and extra layer flag come from IntrmPref.
                        With IntrmPref.Wzrd.CadTool.Pads_Ascii
                            TxtBxPascDir.Text = .LibDir
                            ToolTip1.SetToolTip(TxtBxPascDir, TxtBxPascDir.Text)
                            ChkBxPascExtLyr.Checked = .ExtLyr
                        End With
                        With UsrPref.Wzrd.CadTool.Pads_Ascii
                            ' Uses the same slot-to-control mapping as Pads, with the Pads_Ascii
                            ' defaults and the Pads_Ascii extra layer flag.
                            Call InitNumUDLayer(NumUDPascSMT, .LyrNos(0), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascSMB, .LyrNos(1), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascPMT, .LyrNos(2), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascPMB, .LyrNos(3), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascSST, .LyrNos(4), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascSSB, .LyrNos(5), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascRDT, .LyrNos(10), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascPTT, .LyrNos(11), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascADT, .LyrNos(6), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascADB, .LyrNos(7), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPascCY, .LyrNos(8), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            Call InitNumUDLayer(NumUDPasc3D, .LyrNos(9), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9), IntrmPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
                            If .AlphaLoc = 0 Then RadBtnPASCAlphaPart.Checked = True Else RadBtnPASCAlphaDecal.Checked = True
                        End With
                    End With
                End If
            End With
            ' The options node is added after the CAD tool node, so it is always the wizard node's
            ' last child whatever tools are licensed.
            TreeView1.Nodes(Wid).Nodes.Add(.WzrdOpt)
        End With
    End Sub
End Class
