' Event handlers and helpers on the Calc form that turn component input into search criteria, load
' a chosen library row into the document, and run the land-pattern calculation. The Add2Srch
' family writes numbered "field value" entries into Srch and appends each raw value to NewSrchStr;
' Compare then tests a semicolon-separated record against every entry in Srch. Grid selection goes
' through GetPCBL and ReadDGVRow, which fill PCBL, ThisDoc.plb and ThisDoc.Attribs and then call
' OK. OK picks its path by whether PCBL.comp is empty. InhibitInp and InhibitRst are shared flags:
' handlers skip their side effects while InhibitInp is set, and ComponentChanged does nothing
' while InhibitRst is set, so code that writes controls sets them first.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Math
Imports System.Drawing.Drawing2D
Imports LP_Wizard.Globals
Imports LP_Wizard.Utilities
Imports System.Windows.Forms

Partial Public Class Calc
    Inherits System.Windows.Forms.Form

#Region "Set Assigments "
    ''' <summary>
    ''' Builds the D-sub search criteria: field 1 is a two-bit code from two combo boxes, field 2 is
    ''' one of two fixed values, and field 3 is the selected pin count.
    ''' </summary>
    Private Sub Add2SrchDsub()
        Dim SubType As Integer

        ' SubType starts at 0. Bit 0 is set when CboBxGeneric1 is past its first entry, and bit 1
        ' when CboBxGeneric3 is; the And masks keep the other box's bit. For example, indices 1
        ' and 0 give 1, then 1 And 1 = 1; indices 1 and 2 give 1 Or 2 = 3.
        If CboBxGeneric1.SelectedIndex = 0 Then
            SubType = SubType And 2
        Else
            SubType = SubType Or 1
        End If

        If CboBxGeneric3.SelectedIndex = 0 Then
            SubType = SubType And 1
        Else
            SubType = SubType Or 2
        End If

        Add2Srch(1, SubType.ToString, int)

        If CboBxGeneric2.SelectedIndex = 0 Then
            Add2Srch(2, CStr(11), int)
        Else
            Add2Srch(2, CStr(8), int)
        End If

        ' SelectedItem is converted to String; the items are the pin-count strings that the
        ' CboBxGeneric1 handler loads.
        Add2Srch(3, CboBxGeneric4.SelectedItem, int)
    End Sub
    ''' <summary>
    ''' Field numbers that are not passed here (3 to 5 and 11) get no Srch entry, so Compare never
    ''' checks those record fields.
    ''' </summary>
    Private Sub Add2SrchHdr()

        Add2Srch(1, CboBxComp1.SelectedIndex, int)
        Add2Srch(2, CboBxCompA.SelectedIndex, int)

        Add2Srch(6, TxtBx_GARowCnt.Text, int)
        ' Fields typed cu are converted as lengths by Add2Srch, not stored as typed text.
        Add2Srch(7, TxtBx_GARowPitch.Text, cu)
        Add2Srch(8, TxtBx_GAColCnt.Text, int)
        Add2Srch(9, TxtBx_GAColPitch.Text, cu)
        Add2Srch(10, TxtBx_GATtlPins.Text, int)
        Add2Srch(12, TxtBxAmin.Text, cu)
        Add2Srch(13, TxtBxAmax.Text, cu)
        Add2Srch(14, TxtBxBmin.Text, cu)
        Add2Srch(15, TxtBxBmax.Text, cu)
        Add2Srch(16, TxtBxT1min.Text, cu)
        Add2Srch(17, TxtBxT1max.Text, cu)
        Add2Srch(18, TxtBxW1min.Text, cu)
        Add2Srch(19, TxtBxW1max.Text, cu)
        Add2Srch(20, TxtBxHmax.Text, cu)
        Add2Srch(21, TxtBxh2max.Text, cu)
        Add2Srch(22, TxtBxd2min.Text, cu)
        Add2Srch(23, TxtBxd2max.Text, cu)

    End Sub
    Private Sub Add2SrchRJ()
        Add2Srch(1, CboBxGeneric1.SelectedIndex, int)
        Add2Srch(2, CboBxGeneric2.SelectedItem, int)
    End Sub
    Private Sub Add2SrchSHdr()
        Add2Srch(1, CboBxGeneric1.SelectedIndex, int)
        Add2Srch(6, TxtBxGenericRowCnt.Text, int)
        Add2Srch(7, TxtBxGenericRowPitch.Text, cu)
        Add2Srch(8, TxtBxGenericPosCnt.Text, int)
        Add2Srch(9, TxtBxGenericPosPitch.Text, cu)
        Add2Srch(10, TxtBxGenericTtlPins.Text, int)
        Add2Srch(11, TxtBxGenericd.Text, cu)
        Add2Srch(12, TxtBxGenericH.Text, cu)
    End Sub
    Private Sub Add2SrchUSB()
        Add2Srch(1, CboBxGeneric1.SelectedIndex, int)
    End Sub
    ''' <summary>
    ''' Records one criterion. Every call appends to NewSrchStr, but only non-empty input reaches
    ''' Srch, as the field number, one space and the value, which is the form Compare splits. For
    ''' example, i = 6 and "4" give "6 4".
    ''' </summary>
    Private Sub Add2Srch(ByVal i As Integer, ByVal str As String, ByVal valtype As String)
        Add2NewSearch(str)

        If str = "" Then Exit Sub

        Select Case valtype
            Case cu
                ' Reads the text as a length in ThisDoc.Unit through CurUnit_str_2_mm_n and stores
                ' the result of mm2u on it, not the typed text.
                Srch.Add((i.ToString("0") & " " & CStr(mm2u(CurUnit_str_2_mm_n(str, ThisDoc.Unit)))))
            Case Else
                If IsNumeric(str) Then
                    ' CInt rounds to the nearest integer, with halves going to even, so "2.6" is
                    ' stored as 3 and "2.5" as 2.
                    Srch.Add((i.ToString("0") & " " & CInt(str)))
                Else
                    Srch.Add((i.ToString("0") & " " & str))
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Values are concatenated with no separator, and "_" holds the place of each blank. For
    ''' example, "4", "" and "2.54" give "4_2.54".
    ''' </summary>
    Private Sub Add2NewSearch(ByVal str As String)
        If str = "" Then
            NewSrchStr = NewSrchStr & "_"
        Else
            NewSrchStr = NewSrchStr & str
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the record matches every Srch entry, using each entry's number as an
    ''' index into the split record. An empty record returns False early. An index past the record's
    ''' end, or a non-numeric entry number, throws into the empty Catch, which also leaves False.
    ''' With Srch empty, any non-empty record matches. Example: Srch {"1 3", "2 11"} matches
    ''' "x;3;11" because parse(1) is "3" and parse(2) is "11".
    ''' </summary>
    Private Function Compare(ByVal strComp As String) As Boolean
        Dim i, j As Integer
        Dim strParse() As String
        Dim strTemp() As String

        Compare = False

        If strComp = "" Then Exit Function

        Try
            strParse = strComp.Split(";"c)

            For i = 0 To Srch.Count - 1 'these may be variable sized; so count the rows
                'within each row they are fixed fields with ; between fields
                strTemp = Srch(i).ToString.Split(" "c)
                j = CInt(strTemp(0))
                ' This is an exact text comparison, so the record must be formatted the way
                ' Add2Srch wrote the value.
                If strTemp(1) <> strParse(j) Then Exit Function
            Next i

            Compare = True
        Catch ex As Exception

        End Try
    End Function
#End Region
#Region "Update Units"
    ''' <summary>
    ''' This also fires when code sets SelectedIndex, as OK does; loaders can set InhibitInp to skip
    ''' the conversion and SettingChanged.
    ''' </summary>
    Private Sub CbobxUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbobxUnits.SelectedIndexChanged
        If InhibitInp Then Exit Sub

        ThisDoc.Unit = CbobxUnits.SelectedIndex
        UpdateUnits()
        SettingChanged()
    End Sub
    ''' <summary>
    ''' Rewrites the displayed text of each input group for the new unit. Both flags are set so the
    ''' text changes do not trigger input handlers or ComponentChanged. The saved values are
    ''' restored rather than cleared, so a caller that already had them set stays suppressed.
    ''' </summary>
    Private Sub UpdateUnits()
        Dim tmpInhibitInp As Boolean = InhibitInp
        Dim tmpInhibitRst As Boolean = InhibitRst

        InhibitInp = True
        InhibitRst = True

        ConvCompInp_txt()
        ConvStgInp_txt()
        ConvRulInp_txt()
        ConvEnvInp_txt()
        ConvDrftInp_txt()
        ConvLP_txt()
        ConvMisc()

        InhibitInp = tmpInhibitInp
        InhibitRst = tmpInhibitRst
    End Sub
#End Region
#Region "Component Changed"
    ''' <summary>
    ''' Clears derived results whenever component input changes. InhibitRst acts as a re-entry
    ''' guard: handlers fired by the Clear calls return at once. It also makes this method do
    ''' nothing while OK runs.
    ''' </summary>
    Private Sub ComponentChanged()
        If InhibitRst = True Then Exit Sub
        InhibitRst = True

        ClearCalculatorSettingsTextFields()
        ClearEnvironmentTextFields()
        ClearStatisticsTextFields()
        ClearLandPatternTextFields()

        ' When the library panel is shown, PanelTop is collapsed.
        If PnlLib.Visible = True Then
            PanelTop.Height = 0
        End If

        ' An empty PCBL.comp sends the next OK down the free-form branch, which reads the input
        ' fields instead of a library row; EnFirstDrw makes that OK reload settings.
        PCBL.comp = ""
        InhibitRst = False

        EnFirstDrw = True
    End Sub
#End Region
#Region "Panel Top splitter"
    ''' <summary>
    ''' Stores the height separately for the library panel (when PnlShowData is hidden), the pin tab
    ''' and the stack tab, so the TabControlPads handler can restore each one.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        If Not PnlShowData.Visible Then
            LibPnlH = PanelTop.Height
        ElseIf TabControlPads.SelectedIndex = 0 Then
            PinPnlH = PanelTop.Height
        Else
            StackPnlH = PanelTop.Height
        End If
    End Sub
#End Region
#Region "ResetL&W"
    ''' <summary>
    ''' Acts only for axial components. InhibitInp is held so that clearing the boxes does not run
    ''' their change handlers, and the model limits are zeroed so they do not keep old values.
    ''' </summary>
    Private Sub ResetMandH2()
        If CalcType = CompType.Axial Then
            Dim temp As Boolean = InhibitInp
            InhibitInp = True

            TxtBxMmin.Text = ""
            TxtBxMmax.Text = ""
            TxtBxMNomTol.Text = ""
            TxtBxMtolM.Text = ""
            TxtBxMtolP.Text = ""
            ThisDoc.Comp.Dimens.M.min = 0

            TxtBxh2max.Text = ""
            TxtBxh2max.Text = ""
            TxtBxh2NomTol.Text = ""
            TxtBxh2tolM.Text = ""
            TxtBxh2tolP.Text = ""
            ThisDoc.Comp.Dimens.h2.max = 0
            InhibitInp = temp
        End If
    End Sub
#End Region
#Region "Component Reset"
    ''' <summary>
    ''' Runs Demo and then ClearAll; the combo-box handlers below trigger this through PerformClick
    ''' after a type change.
    ''' </summary>
    Private Sub BtnCompRst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCompRst.Click
        Demo()
        ClearAll()
    End Sub
#End Region
#Region "Component Demo"
    Private Sub BtnCompDemo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCompDemo.Click
        Demo()
    End Sub
#End Region
#Region "Close Panel Top & OK"
    Private Sub ButtonCloseSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseSearch.Click
        PanelTop.Height = 0
    End Sub

    Private Sub BtnCloseShowData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCloseShowData.Click
        PanelTop.Height = 0
    End Sub
    Private Sub BtnCompOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCompOK.Click
        ' When the panel is collapsed or showing pad data, OK runs on the current input. Otherwise
        ' the search panel is closed and GetPCBL loads the selection, calling OK itself if exactly
        ' one part is selected.
        If PanelTop.Height = 0 Or PnlShowData.Visible Then
            OK()
            Return
        End If

        PanelTop.Height = 0
        GetPCBL()
    End Sub
    ''' <summary>
    ''' Main calculation entry. InhibitRst is held True for the whole method so handlers fired while
    ''' controls load cannot call ComponentChanged and wipe the loaded data; it is set to False at
    ''' the end even after a failure. An ArgumentException aborts quietly after CheckCompInp returns
    ''' True (problems found) or ErrCode is negative; other exceptions are reported.
    ''' </summary>
    Public Sub OK()
        Dim NewCompAdded As Boolean

        InhibitRst = True
        NewCompAdded = False

        Try

            If PCBL.comp = "" Then 'free form; otherwise comp already read
                If CheckCompInp() Then
                    'tell user fix the problems
                    Throw New ArgumentException
                End If
                ' Settings, environment, rules and drafting are loaded only while EnFirstDrw is
                ' set; this method never clears it.
                If EnFirstDrw = True Then 'only set things if the first time through
                    AsgnProc()
                    LoadStg()

                    ' SMD parts and SMD connectors take the surface-mount environment, and BGA
                    ' loads it without applying it. Every other technology uses the PTH
                    ' fabrication level.
                    If ThisDoc.Technology = Technology.SMD_PART Or ThisDoc.Technology = Technology.SMD_CONN Then
                        LoadSMEnv()

                        If CalcType <> CompType.BGA Then SetSMEnv()
                    Else
                        LoadPTHFabLvl()
                        SetPTHFabLvl()
                    End If

                    LoadRules()
                    LoadDraft()
                    ' If the unit differs, this assignment can fire
                    ' CbobxUnits_SelectedIndexChanged.
                    CbobxUnits.SelectedIndex = ThisDoc.Unit
                    ' Zeroing the viewer offset starts the new pattern at the view origin.
                    PctrBxViewer.ThisPicture.Offset.X = CSng(0)
                    PctrBxViewer.ThisPicture.Offset.Y = CSng(0)
                End If
                ' Attributes are reset unless the user edited them, which keeps those edits.
                If ThisDoc.AttribsFromEdit = False Then ResetAttribs(ThisDoc)
            Else
                ' Library branch: component and build data come from the selected row and are
                ' loaded into the controls, and settings are always reloaded.
                ExtractComp()
                If ThisDoc.Comp.ErrCode < 0 Then
                    Throw New ArgumentException
                End If

                ' InhibitInp around LoadComp stops the filled boxes from running input handlers as
                ' if the user had typed.
                InhibitInp = True
                LoadComp()
                InhibitInp = False

                If CheckCompInp() Then
                    'tell user fix the problems
                    Throw New ArgumentException
                End If

                ExtractBldInfo()
                If ThisDoc.Comp.ErrCode < 0 Then
                    Throw New ArgumentException
                End If

                InhibitRst = True

                AsgnProc()
                LoadStg()

                ' Here only SMD_PART takes the surface-mount path; every other technology,
                ' SMD_CONN included, goes to the PTH fabrication level.
                If ThisDoc.Technology = Technology.SMD_PART Then
                    LoadSMEnv()

                    If CalcType <> CompType.BGA Then SetSMEnv()
                Else
                    LoadPTHFabLvl()
                    SetPTHFabLvl()
                End If

                LoadRules()
                LoadDraft()
                CbobxUnits.SelectedIndex = ThisDoc.Unit
                PctrBxViewer.ThisPicture.Offset.X = CSng(0)
                PctrBxViewer.ThisPicture.Offset.Y = CSng(0)

                EnFirstDrw = True
                NewCompAdded = True
            End If

            ' Both checks return False when there are no problems, so Calc1 and drawing run only
            ' after both pass.
            If CheckProcInp() = False Then 'see if the inputs are good and form a complete set;
                'and check user input for bounds problems; plus check problems on the region layout
                If CheckGlobalInp() = False Then
                    Calc1()
                    ' PartSaved is cleared only when a library component was newly loaded.
                    If NewCompAdded Then
                        PartSaved = False
                    End If

                    InitView()
                    PctrBxViewer.ResetOrigin()
                    DrawObjects()
                End If
            End If
        Catch ex As System.ArgumentException
        Catch ex As System.Exception
            ReportExceptionCatched(ex)
        End Try
        InhibitRst = False
    End Sub
#End Region
#Region "Click on Grid"
    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVSearch.CellMouseClick
        GetPCBL()
        BtnCompOK.Enabled = True
    End Sub
    Private Sub DataGridView1_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVSearch.CellMouseDoubleClick
        GetPCBL()
        PanelTop.Height = 0
    End Sub
    Private Sub DataGridView1_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVSearch.RowHeaderMouseClick
        GetPCBL()
        BtnCompOK.Enabled = True
    End Sub
    Private Sub DataGridView1_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVSearch.RowHeaderMouseDoubleClick
        GetPCBL()
        PanelTop.Height = 0
    End Sub
    Private Sub ViewPicture(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGVSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            GetPCBL()
            PanelTop.Height = 0
        End If
    End Sub

    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVSearch.SelectionChanged
        If EnableLoad = False Then Exit Sub
        If PanelTop.Height = 0 Then Exit Sub

        BtnCompOK.Enabled = True
        ToolStripButtonArch.Enabled = False
        CntxtMILocalArchive.Enabled = False
        ToolStripButtonLink.Enabled = False
        CntxtMIOnLineLink.Enabled = False

        If DGVSearch.Rows.Count > 0 Then GetPCBL()
        DGVSearch.Select()
    End Sub
    ''' <summary>
    ''' Loads the grid selection as one part. If several rows are involved, nothing is loaded and
    ''' MultiPtOnePt is left False.
    ''' </summary>
    Private Sub GetPCBL()
        Dim i, j, PickedRow As Integer

        Try
            If DGVSearch.SelectedRows.Count = 1 Then
                ' One selected row means a single part, several mean several parts. A selection
                ' made of cells counts as one part only when all cells share a row.
                MultiPtOnePt = True
            ElseIf DGVSearch.SelectedRows.Count > 1 Then
                MultiPtOnePt = False
            Else
                Select Case DGVSearch.SelectedCells.Count
                    Case 0 'none of the cells are selected
                        ' With no selection, the handler leaves without changing MultiPtOnePt or
                        ' loading anything.
                        Exit Sub
                    Case 1
                        MultiPtOnePt = True
                        Exit Select
                    Case Else
                        PickedRow = DGVSearch.SelectedCells.Item(0).RowIndex
                        For j = 0 To DGVSearch.SelectedCells.Count - 1
                            If PickedRow <> DGVSearch.SelectedCells.Item(j).RowIndex Then
                                MultiPtOnePt = False
                                ' Exit Select skips the assignment after the loop, so a second row
                                ' leaves MultiPtOnePt False.
                                Exit Select
                            End If
                        Next j
                        MultiPtOnePt = True
                End Select
            End If

            If MultiPtOnePt Then
                ClearAll()
                ' A whole-row selection includes that row's cells, so the first selected cell
                ' always gives the picked row.
                i = DGVSearch.SelectedCells.Item(0).RowIndex
                ReadDGVRow(i)
                ' A negative column index means the grid has no such column. SelectionChanged
                ' disabled these buttons beforehand, so they stay off unless the row has a value.
                If stdCols.link >= 0 Then
                    ' CStr of an empty cell gives an empty string, so a blank link leaves the
                    ' buttons disabled.
                    If CStr(DGVSearch.Rows(i).Cells(stdCols.link).Value) <> vbNullString Then
                        ToolStripButtonLink.Enabled = True
                        CntxtMIOnLineLink.Enabled = True
                        Form1.dataLink = CStr(DGVSearch.Rows(i).Cells(stdCols.link).Value)
                    End If
                End If
                If stdCols.lclarch >= 0 Then
                    If Not DGVSearch.Rows(i).Cells(stdCols.lclarch).Value Is Nothing And Not IsDBNull(DGVSearch.Rows(i).Cells(stdCols.lclarch).Value) Then
                        ToolStripButtonArch.Enabled = True
                        CntxtMILocalArchive.Enabled = True
                        Form1.archLink = CStr(DGVSearch.Rows(i).Cells(stdCols.lclarch).Value)
                    End If
                End If

                'at start-up par/lib is NULL, lp0-#; attribs0;Base;all else nothing
                If stdCols.lp >= 0 And i >= 0 Then
                    Me.Text = TitleCalc & TitleDesc & CStr(DGVSearch.Rows(i).Cells(stdCols.lp).Value)
                End If
                ComponentDataTabControl.SelectedIndex = 0 'force the screen to always show part parameters
                ' If ReadDGVRow failed, PCBL.comp is empty and OK falls back to the free-form
                ' path.
                OK()
            Else
                MultiPtOnePt = False
            End If

        Catch ex As System.Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the comp, bld and lp cells into PCBL and ThisDoc.plb, and turns every other column
    ''' after column 0 into an attribute. For example, columns 0 to 5 with comp, bld and lp at 1 to
    ''' 3 yield attributes from columns 4 and 5 at indices 0 and 1.
    ''' </summary>
    Private Sub ReadDGVRow(ByVal irow As Integer)
        Try
            PCBL.comp = DGVSearch.Rows(irow).Cells(stdCols.comp).Value.ToString
            PCBL.bld = DGVSearch.Rows(irow).Cells(stdCols.bld).Value.ToString
            ThisDoc.plb.comp = PCBL.comp
            ThisDoc.plb.bld = PCBL.bld
            ThisDoc.plb.land = DGVSearch.Rows(irow).Cells(stdCols.lp).Value.ToString

            Dim iatr As Integer = -1
            ' The array restarts at one element; with no attribute columns, that single default
            ' element remains.
            ReDim ThisDoc.Attribs(0)
            For i = 1 To DGVSearch.Columns.Count - 1
                If Not (i = stdCols.comp Or i = stdCols.bld Or i = stdCols.lp) Then
                    iatr += 1
                    ReDim Preserve ThisDoc.Attribs(iatr)
                    ThisDoc.Attribs(iatr).Name = DGVSearch.Columns(i).HeaderText
                    ThisDoc.Attribs(iatr).Value = DGVSearch.Rows(irow).Cells(i).Value.ToString
                    ThisDoc.Attribs(iatr).include = False

                    'look at all the attributes for this part and put include = true for each that user
                    'has checked; the names are global so the user/glbl structure can be accessed elsewhere
                    For j = 0 To UBound(UsrPref.Glbl.Attribs)
                        If ThisDoc.Attribs(iatr).Name = UsrPref.Glbl.Attribs(j).Name Then
                            ThisDoc.Attribs(iatr).include = UsrPref.Glbl.Attribs(j).include
                            Exit For
                        End If
                    Next j
                End If
            Next i
            ThisDoc.AttribsFromPlb = True
            ThisDoc.AttribsFromEdit = False
        Catch ex As System.Exception
            ' Any empty cell (a Value of Nothing) throws here. Clearing PCBL.comp makes OK treat
            ' the input as free-form, while ThisDoc.plb and Attribs may be partly written.
            PCBL.comp = ""
        End Try
    End Sub
#End Region
#Region "PTH Pad Parameters"
    Private Sub BtnPadData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPadData.Click
        SetDGVDataSize()
    End Sub
    Private Sub TabControlPads_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlPads.SelectedIndexChanged
        If TabControlPads.SelectedIndex = 0 Then
            ' Restores the height that the splitter last stored for the selected tab.
            PanelTop.Height = PinPnlH
        Else
            PanelTop.Height = StackPnlH
        End If
    End Sub
#End Region
#Region "General Library"
    ''' <summary>
    ''' Renames a pad stack. The edited column is paired with the column to its left, which holds
    ''' the current name. An empty edit restores that name. A new name replaces the old one in
    ''' pin-grid column 5, LandRef.Stacks and PadStacks, and is then copied into the left column.
    ''' Example: left "P1", typed "P2" makes every "P1" reference "P2".
    ''' </summary>
    Private Sub DGVStackData_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStackData.CellEndEdit
        Dim i As Integer
        ' OK is True when the edited cell is empty or Nothing; inside this handler it hides the OK
        ' method.
        Dim OK As Boolean = True

        DGVStackData.ShowCellErrors = True

        If DGVStackData.Rows(e.RowIndex).Cells(e.ColumnIndex).Value IsNot Nothing Then
            If DGVStackData.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then OK = False
        End If

        If OK = True Then
            DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value = DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex - 1).Value
        Else
            For i = 0 To DGVPinData.Rows.Count - 1
                If DGVPinData.Rows.Item(i).Cells(5).Value.ToString = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex - 1).Value) Then
                    DGVPinData.Rows.Item(i).Cells(5).Value = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
                End If
            Next i

            For i = 0 To UBound(LandPatrn.LandRef.Stacks)
                If LandPatrn.LandRef.Stacks(i).Name = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex - 1).Value) Then
                    LandPatrn.LandRef.Stacks(i).Name = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
                End If
            Next i

            For i = 0 To LandPatrn.PadStacks.Count - 1
                If LandPatrn.PadStacks(i).Name = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex - 1).Value) Then
                    LandPatrn.PadStacks(i).Name = CStr(DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value)
                End If
            Next i

            DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex - 1).Value = DGVStackData.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value
        End If
    End Sub
    Private Sub TxtBxLPName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBxLPName.TextChanged
        LandPatrn.Name = TxtBxLPName.Text
        ' The tooltip carries the full name text.
        ToolTip1.SetToolTip(TxtBxLPName, TxtBxLPName.Text)
    End Sub
    ''' <summary>
    ''' A drag starts only while a button is held, the box has text, and the pointer has left the
    ''' box, so a press and drag inside it still selects text.
    ''' </summary>
    Private Sub TextBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles TxtBxGenericd.MouseMove, TxtBxGenericKd2.MouseMove, TxtBxGenericMd.MouseMove, TxtBxGenericKd1.MouseMove
        Dim DragEffect As DragDropEffects

        ' If the mouse is not being pressed, do nothing.
        If (e.Button = Windows.Forms.MouseButtons.None) Then
            Return
        End If

        Dim TB = DirectCast(sender, TextBox)

        ' if there are no characters, do nothing.
        If (TB.TextLength = 0) Then
            Return
        End If

        ' Check if mouse is outside textbox
        If (e.X >= 0 AndAlso e.X < TB.Width AndAlso e.Y >= 0 AndAlso e.Y < TB.Height) Then
            Return
        End If

        Dim data As DataObject = New DataObject()

        ' if text is selected, use selected text, otherwise whole
        If (TB.SelectionLength = 0) Then
            data.SetData(DataFormats.Text, TB.Text)
        Else
            data.SetData(DataFormats.Text, TB.SelectedText)
        End If

        DragEffect = DragDropEffects.Copy Or DragDropEffects.Move

        ' DoDragDrop returns only after the drop ends, giving the effect that the target chose.
        DragEffect = TB.DoDragDrop(data, DragEffect)

        ' When the data is moved rather than copied to a new location as
        ' in a drag in the same text box, the drag and drop operation returns
        ' DragDropEffects.Move. When this happens, clear the text from the
        ' drag source.
        If (DragEffect = DragDropEffects.Move) Then
            ' With no selection the whole text was dragged, so all of it is cleared.
            If TB.SelectionLength = 0 Then
                TB.Text = ""
            Else
                TB.SelectedText = ""
            End If
        End If
    End Sub
    Private Sub TextBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles TxtBxGenericd.DragEnter, TxtBxGenericKd2.DragEnter, TxtBxGenericMd.DragEnter, TxtBxGenericKd1.DragEnter
        If (e.Data.GetDataPresent(DataFormats.Text, True)) Then
            ' The result is Copy only if the source allows Copy, otherwise None; these boxes never
            ' accept Move.
            e.Effect = e.AllowedEffect And DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TextBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) _
        Handles TxtBxGenericd.DragDrop, TxtBxGenericKd2.DragDrop, TxtBxGenericMd.DragDrop, TxtBxGenericKd1.DragDrop
        ' The DragDropEffects.Copy value needs to be set again because
        ' dropping something on the text box window clears the effects.
        ' Selecting "Copy" in the shortcut menu does not clear it.
        If (e.Data.GetDataPresent(DataFormats.Text, True)) Then
            e.Effect = DragDropEffects.Copy
        Else
            Return
        End If

        Dim TB = DirectCast(sender, TextBox)

        ' Insert the dropped text.
        Dim DropText As String = e.Data.GetData(DataFormats.Text).ToString()

        ' The dropped text replaces the whole content rather than being inserted at the caret.
        TB.Text = DropText
    End Sub
    Private Sub ChkBxGenericBody_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxGenericBody.CheckedChanged
        ' Setup runs before the InhibitInp check so toolbar visibility follows the checkbox during
        ' programmatic loads too; only user changes trigger ComponentChanged.
        SetupGenBody()
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub SetupGenBody()
        If ChkBxGenericBody.Checked Then
            ToolStripSepGenericBody.Visible = True
            ToolStripBtnGenericBody.Visible = True
        Else
            ToolStripSepGenericBody.Visible = False
            ToolStripBtnGenericBody.Visible = False
            ' Unchecking also unchecks the toolbar button so it is not left checked while hidden.
            ToolStripBtnGenericBody.Checked = False
        End If
        ShowGenericGrpBx()
    End Sub
    Private Sub ChkBxGenericMtg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxGenericMtg.CheckedChanged
        SetupGenMtg()
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub SetupGenMtg()
        If ChkBxGenericMtg.Checked Then
            ToolStripSepGenericMtg.Visible = True
            ToolStripBtnGenericMtg.Visible = True
        Else
            ToolStripSepGenericMtg.Visible = False
            ToolStripBtnGenericMtg.Visible = False
            ToolStripBtnGenericMtg.Checked = False
        End If
        ChangeMtgPP()
        ShowGenericGrpBx()
    End Sub
    Private Sub ChkBxGenericKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxGenericKey.CheckedChanged
        SetupGenKey()
        If InhibitInp Then Exit Sub
        ComponentChanged()
    End Sub
    Private Sub SetupGenKey()
        If ChkBxGenericKey.Checked Then
            ToolStripSepGenericKey.Visible = True
            ToolStripBtnGenericKey.Visible = True
        Else
            ToolStripSepGenericKey.Visible = False
            ToolStripBtnGenericKey.Visible = False
            ToolStripBtnGenericKey.Checked = False
        End If
        ChangeKeyPP()
        ShowGenericGrpBx()
    End Sub
    Private Sub NumUDGenericPinPatrn_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDGenericPinPatrn.ValueChanged
        ' The image changes only when the value is a valid index into the image list; otherwise
        ' the previous image stays.
        ErrorProvider1.SetError(LblGenericPinPatrnImage, "")
        If LblGenericPinPatrnImage.ImageList IsNot Nothing Then
            If NumUDGenericPinPatrn.Value <= LblGenericPinPatrnImage.ImageList.Images.Count - 1 Then
                LblGenericPinPatrnImage.ImageIndex = CInt(NumUDGenericPinPatrn.Value)
            End If
        End If
        If InhibitInp = True Then Exit Sub
        ' The phantom is rebuilt before ComponentChanged clears the results.
        Make_GAPhantom()
        ComponentChanged()
    End Sub

    ''' <summary>
    ''' For DSUB, the body style is stored and the pin-count list is replaced: style 0 offers 9 to
    ''' 50, other styles 15 to 78. This happens even while InhibitInp is set, so the list always
    ''' matches the style.
    ''' </summary>
    Private Sub CboBxGeneric1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxGeneric1.SelectedIndexChanged
        Select Case CalcType
            Case CompType.DSUB
                ThisDoc.Comp.Misc.BodyStyle = CboBxGeneric1.SelectedIndex
                CboBxGeneric4.Items.Clear()
                If CboBxGeneric1.SelectedIndex = 0 Then
                    CboBxGeneric4.Items.AddRange(New Object() {"9", "15", "25", "37", "50"})
                Else
                    CboBxGeneric4.Items.AddRange(New Object() {"15", "26", "44", "62", "78"})
                End If
                ' Setting this index fires the CboBxGeneric4 handler, which, when not inhibited,
                ' also resets the component and calls ComponentChanged, so a user change runs both
                ' twice.
                CboBxGeneric4.SelectedIndex = 0
            Case CompType.USB
                ShowGenericPictr()
        End Select

        If InhibitInp = True Then Exit Sub

        Select Case CalcType
            Case CompType.DSUB
                BtnCompRst.PerformClick()
            Case CompType.USB
                ' For USB, GetDummy runs before the reset click.
                GetDummy()
                BtnCompRst.PerformClick()
        End Select

        ComponentChanged()
    End Sub
    Private Sub CboBxGeneric2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxGeneric2.SelectedIndexChanged
        If InhibitInp = True Then Exit Sub
        ComponentChanged()
    End Sub

    Private Sub CboBxGeneric3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxGeneric3.SelectedIndexChanged
        If InhibitInp = True Then Exit Sub
        Select Case CalcType
            Case CompType.DSUB
                ' Only DSUB resets the component when this box changes; other types just clear
                ' results.
                BtnCompRst.PerformClick()
        End Select
        ComponentChanged()
    End Sub

    Private Sub CboBxGeneric4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxGeneric4.SelectedIndexChanged
        If InhibitInp = True Then Exit Sub
        Select Case CalcType
            Case CompType.DSUB
                BtnCompRst.PerformClick()
        End Select
        ComponentChanged()
    End Sub
#End Region

End Class
