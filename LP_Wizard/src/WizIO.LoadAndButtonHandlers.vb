' Sets up and drives the wizard's output form: the load handler lays out its boxes, fills the
' attribute grid and the CAD tool controls from the user and default preferences, and then selects
' the saved CAD tool. The button handlers validate the input and either start output creation or
' cancel. Layout and content depend on MultiPtOpt.PartInSingleMode: a single part gets the name
' panel, the e-mail option and the attribute grid, while a series of parts hides them and uses a
' default library name. Which tools are listed depends on licence flags, single-part or
' multi-part, chosen by OnePartSelectedInMultiPartWizard. The outcome reaches the caller through
' MultiPtOpt.Cancel, which the close and cancel buttons set.
Option Strict Off
Option Explicit On

Imports LPCORELib
Imports LPWCL
Imports Microsoft.Office.Interop
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports LPCORELib.Tools

Partial Class WizIO
    Inherits System.Windows.Forms.Form

#Region "Form_Event_Handlers"
    '------------------------------------------------------------------------------
    'Procedure: Form_Load - Initializes the WizO form
    '
    '         Name: Form_Load - ver 1.0
    '
    '         Comments:       Initializes the WizO form
    '               Current Ver No: 1       Date: 16 April 1999
    '               Revision history
    '               ver - [date] - [desc.of change]
    '               1   - [ ]    - Initial version
    '
    '------------------------------------------------------------------------------
    '
    Private Sub WizIO_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Vertical gap in pixels left below each stacked panel or group box when the layout is
        ' built further down.
        Const LPNameFmLoc As Integer = 8
        Dim iCad As Integer
        Dim ThisAttrib As Integer
        Dim CurrAttrib As Integer
        Dim PrevAttrib As Integer
        Dim AttribOk As Boolean
        Dim AttribStr As MsgBoxResult

        ' Raised while the controls are filled, and lowered again only just before the saved CAD
        ' tool is selected at the end, so that selection runs with input no longer inhibited.
        InhibitInp = True
        HideCadTools()
        TxtBxLibName.Text = ""
        TxtBxLPName.Text = ""
        ' XY is the running top-left corner for stacking the option boxes. It starts where the
        ' designer put the name panel, so in multi-part mode the library box takes that panel's
        ' place.
        XY = New System.Drawing.Point
        XY.X = PnlLPName.Location.X
        XY.Y = PnlLPName.Location.Y
        ' Defaults for multi-part mode; the single-part branch below overrides the check from the
        ' user preference and always enables the box.
        ChkBxWritePlb.Checked = MultiPtOpt.CanDoPlb
        GrpBxPlb.Enabled = MultiPtOpt.CanDoPlb
        If MultiPtOpt.PartInSingleMode Then
            ' Set only here; in multi-part mode the flag keeps whatever value it had, and it
            ' decides below whether the single-part or the multi-part licences list the CAD tools.
            MultiPtOpt.OnePartSelectedInMultiPartWizard = True
            ButtonCreate.Enabled = True
            ChkBxWritePlb.Checked = UsrPref.Wzrd.WrtPlb
            GrpBxPlb.Enabled = True
            'Create the attribute data grid.
            '-------------------------------
            If ThisDoc.AttribsFromEdit Then
                ' Attributes left over from editing the previous part are kept only if the user
                ' answers Yes, and the answer is written back so the flag is off after a No.
                AttribStr = MsgBox(My.Resources.WouldYouLikeToKeepAttributesYouEnteredForTheLastPart, MsgBoxStyle.YesNo, ProductID)
                If AttribStr = MsgBoxResult.Yes Then
                    AttribOk = True
                Else
                    AttribOk = False
                End If
                ThisDoc.AttribsFromEdit = AttribOk
            Else
                ' With no edited attributes, the attributes read from the library are kept when
                ' AttribsFromPlb is set.
                AttribOk = ThisDoc.AttribsFromPlb
            End If

            If Not AttribOk Then
                ' Any attributes that are not to be kept are reset before the grid is built.
                ResetAttribs(ThisDoc)
            End If
            ' ThisAttrib is reused as the upper bound of the attribute array; an empty array gives
            ' -1, and the grid is then left untouched.
            ThisAttrib = UBound(ThisDoc.Attribs, 1)
            'Place the height attrib into 0 element if it isn't there.
            '---------------------------------------------------------
            If ThisAttrib >= 0 Then
                ' Looks for the height attribute by the name of the first default attribute. If it
                ' is found, CurrAttrib stops at its index; otherwise the loop leaves CurrAttrib at
                ' ThisAttrib + 1.
                For CurrAttrib = 0 To ThisAttrib
                    If ThisDoc.Attribs(CurrAttrib).Name = DfltPref.Glbl.Attribs(0).Name Then Exit For
                Next
                If CurrAttrib > ThisAttrib Then
                    ' Not found: the array grows by one and every entry moves up a place, working
                    ' from the top down so nothing is overwritten before it is copied. Example:
                    ' [A, B] becomes [A, A, B] after the shift and [height, A, B] once element 0
                    ' is filled.
                    ReDim Preserve ThisDoc.Attribs(CurrAttrib)
                    ThisAttrib = UBound(ThisDoc.Attribs, 1)
                    For CurrAttrib = ThisAttrib To 1 Step -1
                        PrevAttrib = CurrAttrib - 1
                        ThisDoc.Attribs(CurrAttrib).include = ThisDoc.Attribs(PrevAttrib).include
                        ThisDoc.Attribs(CurrAttrib).Name = ThisDoc.Attribs(PrevAttrib).Name
                        ThisDoc.Attribs(CurrAttrib).Value = ThisDoc.Attribs(PrevAttrib).Value
                    Next
                    ' After the insertion the height entry sits at index 0, so CurrAttrib points
                    ' at it just as it does when the search found it.
                    CurrAttrib = 0
                    ThisDoc.Attribs(CurrAttrib).include = DfltPref.Glbl.Attribs(CurrAttrib).include
                    ThisDoc.Attribs(CurrAttrib).Name = DfltPref.Glbl.Attribs(CurrAttrib).Name
                    ' The height value is taken from the land pattern's H dimension through
                    ' mm2UnitDesc.
                    ThisDoc.Attribs(CurrAttrib).Value = mm2UnitDesc(LandPatrn.Dimens.H)
                    ThisAttrib = UBound(ThisDoc.Attribs, 1)
                End If
                DataGridView1.Rows.Clear()
                'Grid "CurrAttrib" = 0, attribute Array "ThisAttrib" = 0
                'Put height as the first attribute.
                PrevAttrib = CurrAttrib
                ' PrevAttrib now holds the array index of the height entry, wherever it was found,
                ' while CurrAttrib becomes the grid row, so the height always fills row 0.
                CurrAttrib = 0
                DataGridView1.Rows.Add()
                DataGridView1.Rows.Item(CurrAttrib).Cells(0).Value = ThisDoc.Attribs(PrevAttrib).include
                DataGridView1.Rows.Item(CurrAttrib).Cells(1).Value = ThisDoc.Attribs(PrevAttrib).Name
                DataGridView1.Rows.Item(CurrAttrib).Cells(2).Value = ThisDoc.Attribs(PrevAttrib).Value
                ' The name and value of the height row are read-only; only its include box stays
                ' editable.
                DataGridView1.Rows.Item(CurrAttrib).Cells(1).ReadOnly = True
                DataGridView1.Rows.Item(CurrAttrib).Cells(2).ReadOnly = True
                ' Each element other than the height attribute is written to the row just added
                ' for it.
                For CurrAttrib = 0 To ThisAttrib
                    ' Every entry bearing the height name is skipped here, because the height
                    ' already fills row 0. Rows.Add returns the new row's index, which is held in
                    ' PrevAttrib. Example: [A, height, B] gives the rows height, A, B.
                    If Not (ThisDoc.Attribs(CurrAttrib).Name = DfltPref.Glbl.Attribs(0).Name) Then
                        PrevAttrib = DataGridView1.Rows.Add()
                        DataGridView1.Rows.Item(PrevAttrib).Cells(0).Value = ThisDoc.Attribs(CurrAttrib).include
                        DataGridView1.Rows.Item(PrevAttrib).Cells(1).Value = ThisDoc.Attribs(CurrAttrib).Name
                        DataGridView1.Rows.Item(PrevAttrib).Cells(2).Value = ThisDoc.Attribs(CurrAttrib).Value
                    End If
                Next
            End If

            ' Single-part only: the name panel is shown with the part's name, and XY moves below
            ' it so the next box starts LPNameFmLoc pixels under the panel.
            PnlLPName.Visible = True
            TxtBxLPName.Text = LandPatrn.Name
            XY.Y = XY.Y + PnlLPName.Height + LPNameFmLoc
            ChkBxEmailPlb.Checked = UsrPref.Wzrd.eMail
            ChkBxEmailPlb.Visible = True
        Else
            ' Multi-part mode: writing the library is offered only when CanDoPlb allows it. The
            ' create-without-closing button is disabled, the name panel is hidden, e-mail is
            ' turned off, and the library name gets a fixed default.
            If MultiPtOpt.CanDoPlb Then
                ChkBxWritePlb.Checked = UsrPref.Wzrd.WrtPlb
            Else
                ChkBxWritePlb.Checked = False
            End If
            GrpBxPlb.Enabled = MultiPtOpt.CanDoPlb
            ButtonCreate.Enabled = False
            PnlLPName.Visible = False
            ChkBxEmailPlb.Checked = False
            ChkBxEmailPlb.Checked = False
            ChkBxEmailPlb.Visible = False
            TxtBxLibName.Text = "NewParts"
        End If

        'Position the Plb Group box.
        'Position the CAD options Group Box
        '----------------------------------
        GrpBxPlb.Location = XY
        ' Each box is placed at XY, and XY then moves past it plus the gap. Example: a panel at Y
        ' 10 and 40 high gives 58 in single-part mode, and a library box 60 high then puts the CAD
        ' box at 126.
        XY.Y = XY.Y + GrpBxPlb.Height + LPNameFmLoc
        GrpBxCadOpt.Location = XY
        ' The CAD box is reset to 70 pixels on each load and grown by the attribute panel's height
        ' only in single-part mode, since that panel is shown only there.
        GrpBxCadOpt.Height = 70
        If MultiPtOpt.PartInSingleMode Then
            PnlAttrib.Visible = True
            GrpBxCadOpt.Height = GrpBxCadOpt.Height + PnlAttrib.Height
        Else
            PnlAttrib.Visible = False
        End If
        ' Example continued: 70 plus a 100-pixel attribute panel gives 170, so XY.Y becomes 304
        ' and the form is asked for a height of 334.
        XY.Y = XY.Y + GrpBxCadOpt.Height + LPNameFmLoc

        'This sets the height of the WizO form.
        AdjFormHeight(XY.Y + 30)

        'Place the default library name in the library text box.
        '-------------------------------------------------------
        TxtBxPlbFileName.Text = Save2PlbFname

        'Load the CAD types into the combo box and the default selection.
        '----------------------------------------------------------------
        CboBxCADType.Items.Clear()
        ' strNone is always entry 0, the fallback chosen at the end when the saved tool is not in
        ' the list.
        CboBxCADType.Items.Add(strNone)
        ' Each tool is listed only when licensed. The single-part licence counts when one part is
        ' selected, and the multi-part (_M) licence counts otherwise.
        If (Lic.Allegro.En And MultiPtOpt.OnePartSelectedInMultiPartWizard) Or (Lic.Allegro_M.En And Not MultiPtOpt.OnePartSelectedInMultiPartWizard) Then
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.Allegro.Name)
            ThisAttrib = UBound(DfltPref.Wzrd.CadTool.Allegro.Versions)
            CboBxAllVer.Items.Clear()
            For iCad = 0 To ThisAttrib
                CboBxAllVer.Items.Add(DfltPref.Wzrd.CadTool.Allegro.Versions(iCad).Name)
            Next
            ' In Visual Basic a string also equals Nothing when it is empty, so an unset or blank
            ' saved version selects the last entry. A saved version missing from the list also
            ' selects the last entry, since the loop ends with iCad one past ThisAttrib.
            If Not (UsrPref.Wzrd.CadTool.Allegro.Ver = Nothing) Then
                For iCad = 0 To ThisAttrib
                    If (CboBxAllVer.Items.Item(iCad).ToString() = UsrPref.Wzrd.CadTool.Allegro.Ver) Then
                        CboBxAllVer.SelectedIndex = iCad
                        Exit For
                    End If
                Next
                If iCad > ThisAttrib Then
                    CboBxAllVer.SelectedIndex = ThisAttrib
                End If
            Else
                CboBxAllVer.SelectedIndex = ThisAttrib
            End If
            ChkBxAllRunBat.Checked = UsrPref.Wzrd.CadTool.Allegro.AutoRn
            ChkBxAllNoGraph.Checked = UsrPref.Wzrd.CadTool.Allegro.NoGraph
            ChkBxAllFileCase.Checked = UsrPref.Wzrd.CadTool.Allegro.FileCase
            TxtBxAllScrFileDir.Text = UsrPref.Wzrd.CadTool.Allegro.ScrptDir
            ToolTip1.SetToolTip(TxtBxAllScrFileDir, TxtBxAllScrFileDir.Text)
            SetUsrAllDflts()
        End If
        If (Lic.Orcad_PCB.En And MultiPtOpt.OnePartSelectedInMultiPartWizard) Or (Lic.Orcad_PCB_M.En And Not MultiPtOpt.OnePartSelectedInMultiPartWizard) Then
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.Orcad_PCB.Name)
            ThisAttrib = UBound(DfltPref.Wzrd.CadTool.Orcad_PCB.Versions)
            CboBxOrcadPcbVer.Items.Clear()
            For iCad = 0 To ThisAttrib
                CboBxOrcadPcbVer.Items.Add(DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(iCad).Name)
            Next
            ' Same version lookup as above: a match is selected, and a blank, unset or unmatched
            ' version selects the last listed version.
            If Not (UsrPref.Wzrd.CadTool.Orcad_PCB.Ver = Nothing) Then
                For iCad = 0 To ThisAttrib
                    If (CboBxOrcadPcbVer.Items.Item(iCad).ToString() = UsrPref.Wzrd.CadTool.Orcad_PCB.Ver) Then
                        CboBxOrcadPcbVer.SelectedIndex = iCad
                        Exit For
                    End If
                Next
                If iCad > ThisAttrib Then
                    CboBxOrcadPcbVer.SelectedIndex = ThisAttrib
                End If
            Else
                CboBxOrcadPcbVer.SelectedIndex = ThisAttrib
            End If
            ChkBxOrcadPcbAutoRn.Checked = UsrPref.Wzrd.CadTool.Orcad_PCB.AutoRn
            ChkBxOcadPcbNoGraph.Checked = UsrPref.Wzrd.CadTool.Orcad_PCB.NoGraph
            TxtBxOrcadScrDir.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.ScrptDir
            ToolTip1.SetToolTip(TxtBxOrcadScrDir, TxtBxOrcadScrDir.Text)
            SetUsrOrcadPcbDflts()
        End If
        ' This tool and the next have no version list, only a library folder, which is also shown
        ' as a tooltip so a long path can be read.
        If (Lic.BoardStation.En And MultiPtOpt.OnePartSelectedInMultiPartWizard) Or (Lic.BoardStation_M.En And Not MultiPtOpt.OnePartSelectedInMultiPartWizard) Then
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.BoardStation.Name)
            TxtBxBdStaDir.Text = UsrPref.Wzrd.CadTool.BoardStation.LibDir
            ToolTip1.SetToolTip(TxtBxBdStaDir, TxtBxBdStaDir.Text)
            SetUsrBstaDflts()
        End If

        If (Lic.Expedition.En And MultiPtOpt.OnePartSelectedInMultiPartWizard) Or (Lic.Expedition_M.En And Not MultiPtOpt.OnePartSelectedInMultiPartWizard) Then
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.Expedition.Name)
            TxtBxExpDir.Text = UsrPref.Wzrd.CadTool.Expedition.LibDir
            ToolTip1.SetToolTip(TxtBxExpDir, TxtBxExpDir.Text)
        End If

        ' One licence check covers two entries: this tool and its ASCII variant (CboBxPascVer) are
        ' both added in this block.
        If (Lic.Pads.En And MultiPtOpt.OnePartSelectedInMultiPartWizard) Or (Lic.Pads_M.En And Not MultiPtOpt.OnePartSelectedInMultiPartWizard) Then
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.Pads.Name)
            ThisAttrib = UBound(DfltPref.Wzrd.CadTool.Pads.Versions)
            CboBxPadsVer.Items.Clear()
            For iCad = 0 To ThisAttrib
                CboBxPadsVer.Items.Add(DfltPref.Wzrd.CadTool.Pads.Versions(iCad).Name)
            Next
            If Not (UsrPref.Wzrd.CadTool.Pads.Ver = Nothing) Then
                For iCad = 0 To ThisAttrib
                    If (CboBxPadsVer.Items.Item(iCad).ToString() = UsrPref.Wzrd.CadTool.Pads.Ver) Then
                        CboBxPadsVer.SelectedIndex = iCad
                        Exit For
                    End If
                Next
                If iCad > ThisAttrib Then CboBxPadsVer.SelectedIndex = ThisAttrib 'select last member of list
            Else
                CboBxPadsVer.SelectedIndex = ThisAttrib 'select last member of list
            End If
            TxtBxPadsDir.Text = UsrPref.Wzrd.CadTool.Pads.LibDir
            ToolTip1.SetToolTip(TxtBxPadsDir, TxtBxPadsDir.Text)
            ' TxtBxLibName is blank only in single-part mode, so the saved library name is filled
            ' in there. In multi-part mode it already holds NewParts, and the text box is left
            ' alone.
            If TxtBxLibName.Text = "" Then TxtBxPadsLib.Text = UsrPref.Wzrd.CadTool.Pads.LibName
            GrpBxPadsAutoImp.Enabled = True
            ChkBxPadsPType.Checked = UsrPref.Wzrd.CadTool.Pads.ImportPtype
            ChkBxPadsDecal.Checked = UsrPref.Wzrd.CadTool.Pads.ImportDecal
            EnablePadsLibName()
            ChkBxPadsExtLyr.Checked = UsrPref.Wzrd.CadTool.Pads.ExtLyr
            ' Each layer spinner gets the user's layer number, the default layer number and
            ' ExtLyr. The array slots do not follow the control order: slots 10 and 11 go to the
            ' RDT and PTT spinners before slots 6 to 9 are used.
            InitNumUDLayer(NumUDPadsSMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(0), DfltPref.Wzrd.CadTool.Pads.LyrNos(0), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsSMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(1), DfltPref.Wzrd.CadTool.Pads.LyrNos(1), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsPMT, UsrPref.Wzrd.CadTool.Pads.LyrNos(2), DfltPref.Wzrd.CadTool.Pads.LyrNos(2), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsPMB, UsrPref.Wzrd.CadTool.Pads.LyrNos(3), DfltPref.Wzrd.CadTool.Pads.LyrNos(3), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsSST, UsrPref.Wzrd.CadTool.Pads.LyrNos(4), DfltPref.Wzrd.CadTool.Pads.LyrNos(4), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsSSB, UsrPref.Wzrd.CadTool.Pads.LyrNos(5), DfltPref.Wzrd.CadTool.Pads.LyrNos(5), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsRDT, UsrPref.Wzrd.CadTool.Pads.LyrNos(10), DfltPref.Wzrd.CadTool.Pads.LyrNos(10), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsPTT, UsrPref.Wzrd.CadTool.Pads.LyrNos(11), DfltPref.Wzrd.CadTool.Pads.LyrNos(11), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsADT, UsrPref.Wzrd.CadTool.Pads.LyrNos(6), DfltPref.Wzrd.CadTool.Pads.LyrNos(6), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsADB, UsrPref.Wzrd.CadTool.Pads.LyrNos(7), DfltPref.Wzrd.CadTool.Pads.LyrNos(7), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPadsCY, UsrPref.Wzrd.CadTool.Pads.LyrNos(8), DfltPref.Wzrd.CadTool.Pads.LyrNos(8), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            InitNumUDLayer(NumUDPads3D, UsrPref.Wzrd.CadTool.Pads.LyrNos(9), DfltPref.Wzrd.CadTool.Pads.LyrNos(9), UsrPref.Wzrd.CadTool.Pads.ExtLyr)
            ' An AlphaLoc of 0 selects the part option; any other value selects the decal option.
            Select Case UsrPref.Wzrd.CadTool.Pads.AlphaLoc
                Case 0
                    RadBtnPadsAlphaPart.Checked = True
                Case Else
                    RadBtnPadsAlphaDecal.Checked = True
            End Select
            CboBxCADType.Items.Add(DfltPref.Wzrd.CadTool.Pads_Ascii.Name)
            ThisAttrib = UBound(DfltPref.Wzrd.CadTool.Pads_Ascii.Versions)
            CboBxPascVer.Items.Clear()
            For iCad = 0 To ThisAttrib
                CboBxPascVer.Items.Add(DfltPref.Wzrd.CadTool.Pads_Ascii.Versions(iCad).Name)
            Next
            ' This time the bound is taken from the filled list; it equals the version array's
            ' upper bound, because every version was just added.
            ThisAttrib = CboBxPascVer.Items.Count - 1
            If Not (UsrPref.Wzrd.CadTool.Pads_Ascii.Ver = Nothing) Then
                For iCad = 0 To ThisAttrib
                    If (CboBxPascVer.Items.Item(iCad).ToString() = UsrPref.Wzrd.CadTool.Pads_Ascii.Ver) Then
                        CboBxPascVer.SelectedIndex = iCad
                        Exit For
                    End If
                Next
                If iCad > ThisAttrib Then CboBxPascVer.SelectedIndex = ThisAttrib 'select last member of list
            Else
                CboBxPascVer.SelectedIndex = ThisAttrib 'select last member of list
            End If
            TxtBxPascDir.Text = UsrPref.Wzrd.CadTool.Pads_Ascii.LibDir
            ToolTip1.SetToolTip(TxtBxPascDir, TxtBxPascDir.Text)

            ChkBxPascExtLyr.Checked = UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr
            ' Same slot-to-spinner mapping as for the first tool in this block.
            InitNumUDLayer(NumUDPascSMT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascSMB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascPMT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascPMB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascSST, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascSSB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascRDT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascPTT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascADT, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascADB, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPascCY, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            InitNumUDLayer(NumUDPasc3D, UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9), DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9), UsrPref.Wzrd.CadTool.Pads_Ascii.ExtLyr)
            Select Case UsrPref.Wzrd.CadTool.Pads_Ascii.AlphaLoc
                Case 0
                    RadBtnPASCAlphaPart.Checked = True
                Case Else
                    RadBtnPASCAlphaDecal.Checked = True
            End Select
        End If
        ' iCad is reused as the last index of the tool list.
        iCad = CboBxCADType.Items.Count - 1

        'Load cad type.
        '--------------
        InhibitInp = False
        ' The saved CAD type is matched case-insensitively, and CadToolChanged is called once,
        ' right after the matching index is selected.
        For ThisAttrib = 0 To iCad
            If CboBxCADType.Items.Item(ThisAttrib).ToString().ToLower() = UsrPref.Wzrd.CadType.ToLower() Then
                CboBxCADType.SelectedIndex = ThisAttrib
                CadToolChanged()
                Exit For
            End If
        Next
        ' The loop ran out without a match, which leaves ThisAttrib one past iCad. This also
        ' happens when the saved tool is no longer licensed, since it was not listed.
        If ThisAttrib > iCad Then
            CboBxCADType.SelectedIndex = 0 'select "none" as the cad tool
            CadToolChanged()
        End If

    End Sub
#End Region

#Region "Form_Button_Handlers"

    ''' <summary>
    ''' Sets the form height to TargetH but never below 272 pixels. Example: 250 gives 272, and 334
    ''' stays 334.
    ''' </summary>
    Private Sub AdjFormHeight(ByVal TargetH As Integer)
        Const MinFormHt As Integer = 272
        If TargetH > MinFormHt Then
            Height = TargetH
        Else
            Height = MinFormHt
        End If
    End Sub

    '------------------------------------------------------------------------------
    'Procedure: ButtonCreate_Click - Initiates creation of LP output
    '
    '       Purpose: This subroutine initiates creation of the Land Pattern file(s)
    '
    '         Name: ButtonCreate_Click - ver 1.1
    '
    '               Comments:       Initiates creation of the LP file(s)
    '
    '               Current Ver No: 1               Date: Oct 10, 2000     
    '               Revision history
    '               ver - [date] - [desc.of change]
    '               1.0   [04/16/99]    Initial version
    '               1.1   [10/10/00]    Replace mypart functionality with mpw so that
    '                                   multi-pt option can display name of next
    '                                   part in series.
    '               1.2    06/10/01   Changed to support multi-part background
    '                                   processing
    '------------------------------------------------------------------------------
    Private Sub ButtonCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCreate.Click
        'Verify CAD types are checked, input params are OK
        If ChkCAD() Then
            ' ChkCAD returns True when it finds a problem, and the form then stays open for
            ' corrections.
            Trace.WriteLine("error found...exiting")
        Else
            ' On success the output is created, but the form stays open and MultiPtOpt.Cancel is
            ' left as it was.
            Trace.WriteLine("no error found...creating output")
            'Create the LP output
            Create()
        End If
    End Sub

    Private Sub ButtonCreateClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCreateClose.Click

        'Verify CAD types are checked, input params are OK
        If ChkCAD() Then
            Trace.WriteLine("error found...exiting")
            Exit Sub
        Else
            Trace.WriteLine("no error found...creating output")
        End If
        ' For a series of parts written to the library, MPWDLG is shown modally first.
        ' MultiPtCancel, read after the dialog closes, stops here without creating output.
        If MultiPtOpt.PartInSingleMode = False And ChkBxWritePlb.Checked Then
            MPWDLG.ShowDialog()
            If MultiPtCancel = True Then Exit Sub
        End If
        'Create the LP output
        If Create() = False Then Exit Sub 'no land pattern component selected
        ' Reached only after Create returns True; a False result keeps the form open. Cancel set
        ' to False tells the caller that output was made.
        MultiPtOpt.Cancel = False
        Me.Close() 'Exit form
    End Sub

    Private Sub ButtonCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCancel.Click

        ' Cancel set to True is what the caller sees when the form closes without output.
        MultiPtOpt.Cancel = True
        Me.Close() 'exit form
    End Sub

#End Region

End Class
