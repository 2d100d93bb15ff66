' Loads a sample component into the form's document based on the calculator type and the current
' combo box and check box choices. It also prepares per-session state such as layer colours, pad
' shape lists and a new land pattern, and resets the tabs and tool buttons to an unselected state.
' GetDummy reads CalcType with the selector controls and writes one of the ...Dummy strings into
' ThisDoc.plb.comp. DSUB is handed to SelectDsub, and GEN leaves the component as it was. Init
' sizes ThisLyr and PctrBxViewer._layerColors from BldId.LayerNames, so each layer index has an
' entry. ClearAll sets InhibitInp and InhibitRst to True while it clears everything, then restores
' the values it found, so a caller that had already inhibited input keeps that state.
Imports System.Xml.Serialization

Partial Public Class Calc
    Inherits Form

    ''' ----------
    ''' <summary>
    ''' Set the Dummy Component 
    ''' </summary>
    ''' ----------
    Private Sub GetDummy()

        ' CalcType picks the branch, and each branch assigns ThisDoc.plb.comp at most once. There
        ' is no Case Else, so any CompType not listed here leaves the previous component in place.
        Select Case CalcType

            Case CompType.BGA
                ' For a BGA with ChkBxTab checked, nothing is assigned, so ThisDoc.plb.comp keeps
                ' whatever it held before this call.
                If ChkBxTab.Checked = False Then
                    ThisDoc.plb.comp = BGADummy
                End If

            Case CompType.LGA
                ThisDoc.plb.comp = LGADummy

            Case CompType.CGA
                ThisDoc.plb.comp = CGADummy

            Case CompType.CHPArray
                'CHP Array component/body
                Dim Str As String
                ' Indexes 1 to 4 each pick their own template. Index 0, any index above 4, and no
                ' selection (-1) all fall to CHPA2FDummy.
                Select Case CboBxCompA.SelectedIndex
                    Case 4
                        Str = CHPA4FDummy
                    Case 3
                        Str = CHPA4VDummy
                    Case 2
                        Str = CHPA2XDummy
                    Case 1
                        Str = CHPA2VDummy
                    Case Else
                        Str = CHPA2FDummy
                End Select

                'Component family
                Select Case CboBxComp1.SelectedItem.ToString
                    ' CboBxComp1 needs a selected item here, because SelectedItem.ToString is
                    ' called on it. The item text is compared with each Family Desc, and that
                    ' family's CHPAID replaces every "*" in the template chosen above. An
                    ' unmatched text uses the Res id.
                    Case Family.CapNP.Desc
                        ' String.Replace returns a new string with every "*" substituted and
                        ' leaves Str unchanged. The same template can therefore be reused by each
                        ' family case.
                        ThisDoc.plb.comp = Str.Replace("*", Family.CapNP.CHPAID)
                    Case Family.Dio.Desc
                        ThisDoc.plb.comp = Str.Replace("*", Family.Dio.CHPAID)
                    Case Family.IC.Desc
                        ThisDoc.plb.comp = Str.Replace("*", Family.IC.CHPAID)
                    Case Family.Ind.Desc
                        ThisDoc.plb.comp = Str.Replace("*", Family.Ind.CHPAID)
                    Case Family.Res.Desc
                        ThisDoc.plb.comp = Str.Replace("*", Family.Res.CHPAID)
                    Case Family.Trans.Desc
                        ThisDoc.plb.comp = Str.Replace("*", Family.Trans.CHPAID)
                    Case Else
                        ThisDoc.plb.comp = Str.Replace("*", Family.Res.CHPAID)
                End Select

            Case CompType.DFN
                Select Case CboBxComp1.SelectedIndex
                    ' No selection (-1) is treated like index 1 and gives DFN3Dummy. Index 0 gives
                    ' DFN2Dummy, and index 2 or higher gives DFN4Dummy.
                    Case -1, 1
                        ThisDoc.plb.comp = DFN3Dummy
                    Case 0
                        ThisDoc.plb.comp = DFN2Dummy
                    Case Else
                        ThisDoc.plb.comp = DFN4Dummy
                End Select

            Case CompType.DIOSV
                Select Case CboBxComp1.SelectedIndex
                    ' Only index 1 gives LEDSVDummy. Every other index, including -1, gives
                    ' DIOSVDummy.
                    Case 1
                        ThisDoc.plb.comp = LEDSVDummy
                    Case Else
                        ThisDoc.plb.comp = DIOSVDummy
                End Select

            Case CompType.OSC
                ' Each style has its own sample, whose body style LoadOSCComp puts back in the
                ' list. Index 4 and above, and no selection, give OSCCFDummy.
                Select Case CboBxCompA.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = OSCCVDummy
                    Case 1
                        ThisDoc.plb.comp = OSC2Dummy
                    Case 2
                        ThisDoc.plb.comp = OSCJDummy
                    Case 3
                        ThisDoc.plb.comp = OSCLDummy
                    Case Else
                        ThisDoc.plb.comp = OSCCFDummy
                End Select

            Case CompType.TOtl
                ThisDoc.plb.comp = TODummy

            Case CompType.CAE
                ThisDoc.plb.comp = CAEDummy

            Case CompType.XTL
                ThisDoc.plb.comp = XTLDummy

            Case CompType.CHP

                ' Indexes 0 to 5 each map to their own sample in the listed order. Index 6 and
                ' above, and no selection, give CHPResDummy.
                Select Case CboBxComp1.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = CHPNPCapDummy
                    Case 1
                        ThisDoc.plb.comp = CHPPCapDummy
                    Case 2
                        ThisDoc.plb.comp = CHPWCapDummy
                    Case 3
                        ThisDoc.plb.comp = CHPDioDummy
                    Case 4
                        ThisDoc.plb.comp = CHPIndDummy
                    Case 5
                        ThisDoc.plb.comp = CHPLedDummy
                    Case Else
                        ThisDoc.plb.comp = CHPResDummy
                End Select

            Case CompType.MLD

                ' Seven explicit indexes (0 to 6) map to their own samples. Anything else,
                ' including -1, gives MLDResDummy.
                Select Case CboBxComp1.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = MLDNPCapDummy
                    Case 1
                        ThisDoc.plb.comp = MLDPCapDummy
                    Case 2
                        ThisDoc.plb.comp = MLDDioDummy
                    Case 3
                        ThisDoc.plb.comp = MLDFusDummy
                    Case 4
                        ThisDoc.plb.comp = MLDIndDummy
                    Case 5
                        ThisDoc.plb.comp = MLDIndPDummy
                    Case 6
                        ThisDoc.plb.comp = MLDLedDummy
                    Case Else
                        ThisDoc.plb.comp = MLDResDummy
                End Select

            Case CompType.MLF
                ' Only index 0 gives the MLF diode sample. Every other index gives MLFResDummy.
                Select Case CboBxComp1.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = MLFDioDummy
                    Case Else
                        ThisDoc.plb.comp = MLFResDummy
                End Select

            Case CompType.LCC
                ThisDoc.plb.comp = LCCDummy

            Case CompType.PLC
                ThisDoc.plb.comp = PLCDummy

            Case CompType.QFP
                ' ChkBxTab alone chooses between the tabbed and plain QFP samples.
                If ChkBxTab.Checked = True Then
                    ThisDoc.plb.comp = QFPTabDummy
                Else
                    ThisDoc.plb.comp = QFPDummy
                End If

            Case CompType.CQFP
                ThisDoc.plb.comp = CQFPDummy

            Case CompType.QFN
                ' Index 1 is the rectangular body and every other index is square. Inside each,
                ' ChkBxPullBk and ChkBxTab select one of four samples. For example, index 1 with
                ' pull-back checked and tab unchecked gives QFNRPBDummy.
                Select Case CboBxComp1.SelectedIndex
                    Case 1
                        'Rectangular Body  
                        If ChkBxPullBk.Checked = True Then
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = QFNRPBTabDummy
                            Else
                                ThisDoc.plb.comp = QFNRPBDummy
                            End If
                        Else
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = QFNRTabDummy
                            Else
                                ThisDoc.plb.comp = QFNrDummy
                            End If
                        End If

                    Case Else
                        'Square Body
                        If ChkBxPullBk.Checked = True Then
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = QFNDPBTabDummy
                            Else
                                ThisDoc.plb.comp = QFNDPBDummy
                            End If
                        Else
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = QFNDTabDummy
                            Else
                                ThisDoc.plb.comp = QFNDDummy
                            End If
                        End If
                End Select

            Case CompType.CFP
                ThisDoc.plb.comp = CFPDummy

            Case CompType.SO
                ' As with QFP, ChkBxTab alone chooses the tabbed or plain SO sample.
                If ChkBxTab.Checked = True Then
                    ThisDoc.plb.comp = SOTabDummy
                Else
                    ThisDoc.plb.comp = SODummy
                End If

            Case CompType.SOD
                ThisDoc.plb.comp = SODDummy

            Case CompType.SODFL
                ThisDoc.plb.comp = SODFLDummy

            Case CompType.SOJ
                ThisDoc.plb.comp = SOJDummy

            Case CompType.SON
                ' Follows the same body, pull-back and tab pattern as QFN, using SON samples. For
                ' example, index 0 with both boxes unchecked gives SONDDummy.
                Select Case CboBxComp1.SelectedIndex
                    Case 1
                        'Rectangular Body  
                        If ChkBxPullBk.Checked = True Then
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = SONRPBTabDummy
                            Else
                                ThisDoc.plb.comp = SONRPBDummy
                            End If
                        Else
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = SONRTabDummy
                            Else
                                ThisDoc.plb.comp = SONRDummy
                            End If
                        End If

                    Case Else
                        'Square Body
                        If ChkBxPullBk.Checked = True Then
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = SONDPBTabDummy
                            Else
                                ThisDoc.plb.comp = SONDPBDummy
                            End If
                        Else
                            If ChkBxTab.Checked = True Then
                                ThisDoc.plb.comp = SONDTabDummy
                            Else
                                ThisDoc.plb.comp = SONDDummy
                            End If
                        End If
                End Select

            Case CompType.SOTFL
                ThisDoc.plb.comp = SOTFLDummy

            Case CompType.SOT23
                ThisDoc.plb.comp = SOT23Dummy

            Case CompType.SOT143
                ThisDoc.plb.comp = SOT143Dummy

            Case CompType.SOT223
                ThisDoc.plb.comp = SOT223Dummy

            Case CompType.Axial
                ' CboBxCompB index 1 chooses the resistive sample set, and every other index the
                ' other set. Within each set, the family text in CboBxCompA picks the sample, and
                ' an unmatched family falls to the Res sample. CboBxCompA needs a selected item
                ' because ToString is called on it.
                Select Case CboBxCompB.SelectedIndex
                    Case 1
                        'Resistive
                        Select Case CboBxCompA.SelectedItem.ToString
                            Case Family.CapNP.Desc
                                ThisDoc.plb.comp = AxCapRDummy
                            Case Family.CapP.Desc
                                ThisDoc.plb.comp = AxCapPRDummy
                            Case Family.Dio.Desc
                                ThisDoc.plb.comp = AxDioRDummy
                            Case Family.Fuse.Desc
                                ThisDoc.plb.comp = AxFusRDummy
                            Case Family.Ind.Desc
                                ThisDoc.plb.comp = AxIndRDummy
                            Case Else
                                ThisDoc.plb.comp = AxResRDummy
                        End Select
                    Case Else
                        'Not Resistive
                        Select Case CboBxCompA.SelectedItem.ToString
                            Case Family.CapNP.Desc
                                ThisDoc.plb.comp = AxCapDummy
                            Case Family.CapP.Desc
                                ThisDoc.plb.comp = AxCapPDummy
                            Case Family.Dio.Desc
                                ThisDoc.plb.comp = AxDioDummy
                            Case Family.Fuse.Desc
                                ThisDoc.plb.comp = AxFusDummy
                            Case Family.Ind.Desc
                                ThisDoc.plb.comp = AxIndDummy
                            Case Else
                                ThisDoc.plb.comp = AxResDummy
                        End Select
                End Select

            Case CompType.DIP
                ThisDoc.plb.comp = DIPDummy

            Case CompType.DIPS
                ' Index 0 and 1 pick round and square pins. Any other index, including no
                ' selection, gives the rectangular pin sample.
                Select Case CboBxCompA.SelectedIndex
                    Case 0
                        'DIP Round Pins
                        ThisDoc.plb.comp = DIPSRndDummy
                    Case 1
                        'DIP Square Pins
                        ThisDoc.plb.comp = DIPSSqrDummy
                    Case Else
                        'DIP Rect Pins
                        ThisDoc.plb.comp = DIPSRectDummy
                End Select

            Case CompType.MTG
                ThisDoc.plb.comp = MtgDummy

            Case CompType.TH_OSC
                ThisDoc.plb.comp = Th_OSCDummy

            Case CompType.PGA
                ThisDoc.plb.comp = PGADummy

            Case CompType.Radial
                ' Before choosing, each family forces a default shape when CboBxCompB has no
                ' selection: 0 for CapP, Ind and Led, 2 for Fuse, and 1 for every other family.
                ' Setting SelectedIndex updates the visible combo box and raises its
                ' SelectedIndexChanged event.
                Select Case CboBxCompA.SelectedItem.ToString
                    Case Family.CapP.Desc
                        If CboBxCompB.SelectedIndex < 0 Then
                            CboBxCompB.SelectedIndex = 0
                        End If
                        Select Case CboBxCompB.SelectedIndex
                            Case 2
                                ThisDoc.plb.comp = RadCapPRndRectDummy
                            Case 1
                                ThisDoc.plb.comp = RadCAPPRectDummy
                            Case Else
                                ThisDoc.plb.comp = RadCapPRndDummy
                        End Select
                    Case Family.Fuse.Desc
                        If CboBxCompB.SelectedIndex < 0 Then
                            ' Example: a fuse with no shape chosen becomes index 2 and so gets
                            ' RadFusRndRectDummy.
                            CboBxCompB.SelectedIndex = 2
                        End If
                        Select Case CboBxCompB.SelectedIndex
                            Case 2
                                ThisDoc.plb.comp = RadFusRndRectDummy
                            Case 1
                                ThisDoc.plb.comp = RadFusRectDummy
                            Case Else
                                ThisDoc.plb.comp = RadFusRndDummy
                        End Select
                    Case Family.Ind.Desc
                        If CboBxCompB.SelectedIndex < 0 Then
                            CboBxCompB.SelectedIndex = 0
                        End If
                        Select Case CboBxCompB.SelectedIndex
                            Case 2
                                ThisDoc.plb.comp = RadIndRndRectDummy
                            Case 1
                                ThisDoc.plb.comp = RadIndRectDummy
                            Case Else
                                ThisDoc.plb.comp = RadIndRndDummy
                        End Select
                    Case Family.Led.Desc
                        If CboBxCompB.SelectedIndex < 0 Then
                            CboBxCompB.SelectedIndex = 0
                        End If
                        Select Case CboBxCompB.SelectedIndex
                            Case 2
                                ThisDoc.plb.comp = RadLedRndRectDummy
                            Case 1
                                ThisDoc.plb.comp = RadLedRectDummy
                            Case Else
                                ThisDoc.plb.comp = RadLedRndDummy
                        End Select
                    Case Else
                        If CboBxCompB.SelectedIndex < 0 Then
                            ' Example: a family not matched above with no shape chosen becomes
                            ' index 1 and gets RadCAPNPRectDummy.
                            CboBxCompB.SelectedIndex = 1
                        End If
                        Select Case CboBxCompB.SelectedIndex
                            Case 2
                                ThisDoc.plb.comp = RadCapNPRndRectDummy
                            Case 1
                                ThisDoc.plb.comp = RadCAPNPRectDummy
                            Case Else
                                ThisDoc.plb.comp = RadCapNPRndDummy
                        End Select
                End Select

            Case CompType.SIP
                ThisDoc.plb.comp = SIPDummy

            Case CompType.TestPt
                ' Index 0 gives the round test point and 1 the rectangular one. Any other index,
                ' including -1, gives TPSqrDummy.
                Select Case CboBxCompA.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = TPRndDummy
                    Case 1
                        ThisDoc.plb.comp = TPRectDummy
                    Case Else
                        ThisDoc.plb.comp = TPSqrDummy
                End Select

            Case CompType.TH_TO220
                ' Index 0 gives Th_TO220HDummy. Every other index, including no selection, gives
                ' Th_TO220VDummy.
                Select Case CboBxCompA.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = Th_TO220HDummy
                    Case Else
                        ThisDoc.plb.comp = Th_TO220VDummy
                End Select

            Case CompType.TH_TOCyl
                ThisDoc.plb.comp = Th_TOCylDummy

            Case CompType.Wire
                ThisDoc.plb.comp = WireDummy

            Case CompType.DSUB
                ' DSUB delegates the whole choice to SelectDsub and returns at once, skipping the
                ' rest of this routine.
                SelectDsub()
                Exit Sub

            Case CompType.GEN
                ' GEN assigns nothing and returns, so the document keeps its current component.
                Exit Sub
            Case CompType.RJ
                ' RJ reads CboBxGeneric1 rather than the CompA/CompB boxes. Index 0 gives
                ' RJHDummy, and anything else RJVDummy.
                Select Case CboBxGeneric1.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = RJHDummy
                    Case Else
                        ThisDoc.plb.comp = RJVDummy
                End Select

            Case CompType.SHDR
                ThisDoc.plb.comp = SHdrDummy

            Case CompType.HDR
                ' Index 0 gives HdrRADummy. Any other index, including -1, gives HdrVDummy.
                Select Case CboBxCompA.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = HdrRADummy
                    Case Else
                        ThisDoc.plb.comp = HdrVDummy
                End Select

            Case CompType.USB
                ' Like RJ, USB reads CboBxGeneric1. Index 0 gives USBADummy, and any other index
                ' USBBDummy.
                Select Case CboBxGeneric1.SelectedIndex
                    Case 0
                        ThisDoc.plb.comp = USBADummy
                    Case Else
                        ThisDoc.plb.comp = USBBDummy
                End Select

            Case CompType.SMTConnector
                ThisDoc.plb.comp = SMTConnDummy

        End Select

    End Sub


    ''' ----------
    ''' <summary>
    ''' Initialize intrinsic classes, structures, etc. 
    ''' </summary>
    ''' ----------
    Private Sub Init()
        ' New Calculator session
        NewType = False

        ' collapse the top panel so user sees calculator
        PanelTop.Height = 0

        ' default title stripe should only show this sub-class title
        TitleDesc = ThisDesc + " - "

        ' Licensing options
        If License.Lic.MltiPart.En Then
            ' Multi-row selection in the search grid is allowed only when the MltiPart licence
            ' flag is enabled.
            DGVSearch.MultiSelect = True
        Else
            DGVSearch.MultiSelect = False
        End If

        ' ReDim without Preserve gives a fresh array with one element per layer name, because
        ' UBound returns the last index. Any earlier pointer colours are discarded.
        ReDim ThisLyr(UBound(BldId.LayerNames))

        ' copy the layer pointer colors from usrpref to alternate (ghosting) ptr color buffer
        PctrBxViewer._layerColors = New List(Of Color)
        For I As Integer = 0 To UBound(BldId.LayerNames)
            ' The display colour is rebuilt from its four channels into a Color for the viewer's
            ' list.
            Dim CurrentColor As Color = Color.FromArgb(UsrPref.Lyr(I).DispCol.A, UsrPref.Lyr(I).DispCol.R, UsrPref.Lyr(I).DispCol.G, UsrPref.Lyr(I).DispCol.B)
            PctrBxViewer._layerColors.Add(CurrentColor)

            ' The pointer colour is copied one channel at a time into ThisLyr(I).PtrCol, the
            ' buffer the ghosting comment above refers to.
            ThisLyr(I).PtrCol.A = UsrPref.Lyr(I).PtrCol.A
            ThisLyr(I).PtrCol.R = UsrPref.Lyr(I).PtrCol.R
            ThisLyr(I).PtrCol.G = UsrPref.Lyr(I).PtrCol.G
            ThisLyr(I).PtrCol.B = UsrPref.Lyr(I).PtrCol.B
        Next I

        FormatCalc()

        ' populate shape combo
        CboBxPadShp.Items.Clear()
        ' Each of the three pad shape combos is cleared, then given strPadShp(0) and strPadShp(1).
        ' Calling Init again therefore does not duplicate these entries.
        CboBxPadShp.Items.Add(strPadShp(0))
        CboBxPadShp.Items.Add(strPadShp(1))

        CboBxPad1Shp.Items.Clear()
        CboBxPad1Shp.Items.Add(strPadShp(0))
        CboBxPad1Shp.Items.Add(strPadShp(1))

        CboBxPadTrmShp.Items.Clear()
        CboBxPadTrmShp.Items.Add(strPadShp(0))
        CboBxPadTrmShp.Items.Add(strPadShp(1))

        If CalcType = CompType.QFN Or CalcType = CompType.SON Then
            ' Only QFN and SON get the third shape, strPadShp(2), so shape index 2 exists in these
            ' combos for those two types alone.
            CboBxPadShp.Items.Add(strPadShp(2))
            CboBxPad1Shp.Items.Add(strPadShp(2))
            CboBxPadTrmShp.Items.Add(strPadShp(2))
        End If

        ' The three mapping labels go into CboBxSilkMap and are then copied, in the same order, to
        ' the end of CboBxAsyMap as plain strings.
        CboBxSilkMap.Items.AddRange(New Object() {"Max.", "Nom.", "Min."})
        For I As Integer = 0 To CboBxSilkMap.Items.Count - 1
            CboBxAsyMap.Items.Add(CboBxSilkMap.Items(I).ToString)
        Next


        'instantiate new landpattern structure
        LandPatrn = New LPCore.Data.Structures.sLandPat()

    End Sub


    ''' ----------
    ''' <summary>
    ''' Initialize all data and tabbed controls to unselected values
    ''' </summary>
    ''' ----------
    Private Sub ClearAll()
        'clears all pages and turns off input error checking
        Dim PrevInhibitInput = InhibitInp
        ' Both flags are saved before being forced True. The restore at the end then returns the
        ' caller's values instead of setting them to False.
        Dim PrevResetFlag = InhibitRst
        InhibitInp = True
        InhibitRst = True

        ' The three data panels and the name field are made editable, whatever state an earlier
        ' part left them in.
        PnlCompData.Enabled = True
        PnlStgData.Enabled = True
        PnlGlobalData.Enabled = True
        TxtBxLPName.ReadOnly = False
        ClearComponentTextFields()
        ' Error providers are cleared between the component fields and the other field groups,
        ' while inhibition is still on.
        ClrInpErrPrvdrs()
        ClearCalculatorSettingsTextFields()
        ClearEnvironmentTextFields()
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()
        ' The control is cast to TabControl so the first page can be selected by index.
        CType(ComponentDataTabControl, TabControl).SelectedIndex = 0
        ' The user's saved unit value is used directly as the combo index.
        CbobxUnits.SelectedIndex = UsrPref.Glbl.Unit.CurrentUnit
        ' The title joins TitleCalc with the TitleDesc built in Init, so it reads as the
        ' calculator title, this type's description and "Untitled".
        Text = TitleCalc & TitleDesc & "Untitled"

        BtnCompOK.Enabled = True

        ' selection stuff
        ToolStripButtonWarn.Visible = False
        ToolStripSeparatorWarn.Visible = False
        CntxtMIAdvisories.Visible = False
        CntxtViewSep2.Visible = False
        ' close warning dialog if open
        For Each Frm As Form In OwnedForms
            ' Owned forms are compared by reference with Is. Only the warning dialog is closed,
            ' and the loop stops after finding it.
            If Frm Is WarnDLG Then
                WarnDLG.Close()
                Exit For
            End If
        Next

        ' turn view of padstack view in padAttrib
        ToolStripDropDownButtonOrd.Enabled = False
        ' Pin ordering is turned off on both the tool strip and the context menu.
        CntxtMIPinOrder.Enabled = False
        ' always enable first draw and multi-pt/single-pt (first time in selection listbox) so Calc opens with single-pt view as default
        EnFirstDrw = True
        MultiPtOnePt = True

        'no print enable
        ToolStripBtnPrint.Enabled = False
        ' Printing is disabled on both the button and the context menu.
        CntxtMIPrint.Enabled = False

        ' disable wizard run button (green arrow and wand)
        ' and disable wizard menu option
        ToolStripButtonWzrd.Enabled = False
        ' The wizard run button and its menu item are disabled together.
        CntxtMIWizard.Enabled = False
        ' reset partnew index which is also utilized to turn off check near OLL or Local Archive
        PartSaved = -1

        ' Disable tool strip button for on-line library
        ToolStripButtonLink.Enabled = False
        ' Disable menu option for on-line library
        CntxtMIOnLineLink.Enabled = False

        ' disable local archive button
        ToolStripButtonArch.Enabled = False
        ' disable local archive option
        CntxtMILocalArchive.Enabled = False

        ' disable warnings dlg and menu option
        ToolStripButtonWarn.Visible = False
        ToolStripSeparatorWarn.Visible = False
        CntxtMIAdvisories.Visible = False
        CntxtViewSep2.Visible = False

        ' disable select toolbutton and pad attrib tool
        ToolStripButtonSel.Enabled = False
        ' Pin selection is disabled on the button and the menu before the pin tool options are
        ' reset.
        CntxtMISelectPins.Enabled = False
        ' ResetPinToolOpt runs while InhibitInp and InhibitRst are still True.
        ResetPinToolOpt()

        ' The saved values are restored last, so a caller that entered with inhibition on still
        ' has it on afterwards.
        InhibitInp = PrevInhibitInput
        InhibitRst = PrevResetFlag
    End Sub


End Class
