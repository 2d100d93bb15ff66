' Narrows the rows of the PLB data table to those that pass Compare, shows them in a grid, and
' builds the Srch list of search criteria for the current calculator type. Find rebuilds dsSearch
' and dtSearch from scratch on every call, copies each dtPLB row whose stdCols.comp value passes
' Compare, and binds the result to DGVSearch. When there are matches it calls GetPCBL; otherwise
' it shows a no-match message. CreateSrchArray resets Srch and picks one Add2Srch routine from
' Globals.CalcType. Each routine reads the form's text boxes and combo boxes and passes a column
' number, the text and a tag (int, cu or empty) to Add2Srch, and the column layout differs per
' family and sub-selection.
Partial Public Class Calc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills a new search table with every PLB row that passes Compare, then switches the panels
    ''' and either calls GetPCBL or reports that nothing matched.
    ''' </summary>
    Private Sub Find()
        ' stdCols.comp is the column whose text is handed to Compare. A negative index leaves the
        ' grid, the panels and the cursor untouched.
        If Me.stdCols.comp < 0 Then Exit Sub

        'local variables
        Dim RowPLB As Integer           'row index for PLB file
        Dim ColSearch As Integer        'column index for search data array
        Dim ColPLB As Integer           'column index for PLB data array
        Dim RowSearch As Integer        'row index for search data array
        Dim EOKFind As Boolean = False

        ' EnableLoad is saved and cleared, and the saved value is put back after the Try block. It
        ' is therefore false while the table and grid are rebuilt, and it regains its prior value
        ' even when an exception was caught and reported.
        Dim tmpEnableLoad As Boolean = EnableLoad
        EnableLoad = False

        Me.Cursor = Cursors.WaitCursor

        Try
            ' A new DataSet and a new DataTable named SourceSrch replace the previous ones on each
            ' call, so results from an earlier search never carry over. Clearing the fresh set's
            ' tables removes nothing.
            Me.dsSearch = New DataSet
            Me.dtSearch = New DataTable(SourceSrch)
            Me.dsSearch.Tables.Clear()
            Me.dsSearch.Tables.Add(Me.dtSearch)

            'set the column names in the Search data table
            For ColPLB = 0 To Me.dtPLB.Columns.Count - 1
                ' Columns are copied by name only, in the same order as dtPLB. This keeps the
                ' positional copy below aligned, but the new columns get the default String type
                ' rather than the PLB column types.
                Me.dtSearch.Columns.Add(Me.dtPLB.Columns(ColPLB).ColumnName)
            Next
            ' RowSearch counts only copied rows, so it is separate from RowPLB. For example, if
            ' PLB rows 0 and 3 match, they become search rows 0 and 1.
            RowSearch = 0
            'for all row in PLB data table, do
            For RowPLB = 0 To Me.dtPLB.Rows.Count - 1

                'compare passing in part number to the search pattern
                If Compare(Me.dtPLB.Rows(RowPLB).Item(stdCols.comp).ToString) Then
                    'add row to search data table
                    Me.dtSearch.Rows.Add()

                    'for all columns in the row, do
                    For ColSearch = 0 To Me.dtPLB.Columns.Count - 1
                        ' Cells are copied by index. This relies on dtSearch having exactly as
                        ' many columns as dtPLB, in the same order.
                        Me.dtSearch.Rows(RowSearch).Item(ColSearch) = Me.dtPLB.Rows(RowPLB).Item(ColSearch)
                    Next

                    RowSearch += 1

                End If

            Next

            ' AcceptChanges marks the added rows as unchanged, so the bound table holds no pending
            ' additions.
            Me.dtSearch.AcceptChanges()

            Me.DGVSearch.ColumnHeadersVisible = False   'set so column width adjust to column header
            Me.DGVSearch.RowHeadersVisible = False      'set so column width adjust to column header

            ' Tables(SourceSrch) is the dtSearch created above, since the table was given that
            ' name.
            Me.DGVSearch.DataSource = Me.dsSearch.Tables(SourceSrch)   'set the DGV datasource to the Search Datatable

            ' The library panel is shown and the data panel hidden whether or not anything
            ' matched.
            Me.PnlLib.Visible = True
            Me.PnlShowData.Visible = False

            ' Headers are turned back on and columns resized only when rows exist. With zero
            ' matches the headers stay hidden and the no-match message is shown instead of calling
            ' GetPCBL.
            If Me.dtSearch.Rows.Count > 0 Then     'if there any search results, displat them

                Me.DGVSearch.AutoResizeColumns()        'adjust column width
                Me.DGVSearch.ColumnHeadersVisible = True
                Me.DGVSearch.RowHeadersVisible = True

                ' GetPCBL runs only after at least one PLB row was copied and the grid is bound.
                GetPCBL()

            Else
                Messages.MessageNoMatch()

            End If
            ' The top panel takes the height LibPnlH after either outcome. It is skipped if any
            ' earlier step in the Try block threw.
            PanelTop.Height = LibPnlH
        Catch ex As Exception
            ' The exception is reported and not rethrown. Whatever rows and grid settings were
            ' already applied stay as they are, and the cursor and EnableLoad are still restored
            ' below.
            Utilities.ReportExceptionCatched(ex)
        End Try

        EnableLoad = tmpEnableLoad
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Replaces Srch with a new empty ArrayList and fills it through exactly one Add2Srch routine
    ''' chosen by Globals.CalcType. Some routines serve several types (BGA/CGA/LGA, CAE/XTL,
    ''' CHP/MLD/MLF, DIP/SIP) and branch on CalcType again inside.
    ''' </summary>
    Private Sub CreateSrchArray()

        Srch = New ArrayList

        Select Case Globals.CalcType
            Case Globals.CompType.BGA, Globals.CompType.CGA, Globals.CompType.LGA 'BGA CGA LGA , BGA xls BGA_LGA
                Add2Srch_GA()
            Case Globals.CompType.CHPArray          'chip array xls Array
                Add2SrchCHPA()
            Case Globals.CompType.DFN               'DFN xls PUflat_no_leads
                Add2SrchDFN()
            Case Globals.CompType.DIOSV
                Add2SrchDIOSV()
            Case Globals.CompType.OSC               'Oscillator xls NA
                Add2SrchOSC()
            Case Globals.CompType.TOtl
                Add2SrchTO()
            Case Globals.CompType.CAE, Globals.CompType.XTL 'CAE XTL xls PU_inverted
                Add2SrchCAE_XTL()
            Case Globals.CompType.CHP, Globals.CompType.MLD, Globals.CompType.MLF  'SMT chip xls CHIP
                Add2SrchCHP_MLD_MLF()
            Case Globals.CompType.CFP               'CFP xls PU_flat
                Add2SrchCFP()
            Case Globals.CompType.CQFP               'CQFP xls PU_flat
                Add2SrchCQFP()
            Case Globals.CompType.QFP               'QFP xls PU_flat
                Add2SrchQFP()
            Case Globals.CompType.LCC               'LCC xls PU_flat
                Add2SrchLCC()
            Case Globals.CompType.PLC               'PLC xls PU_flat
                Add2SrchPLC()
            Case Globals.CompType.QFN               'QFN xls PUflat_no_leads
                Add2SrchQFN()
            Case Globals.CompType.SO                'SOP xls PU_inverted
                Add2SrchSO()
            Case Globals.CompType.SOD               'SO xls PU_inverted
                Add2SrchSOD()
            Case Globals.CompType.SODFL             'SODFL xls PU_flat
                Add2SrchSODFL()
            Case Globals.CompType.SOTFL
                Add2SrchSOTFL()
            Case Globals.CompType.SOJ               'SOJ xls PU_flat
                Add2SrchSOJ()
            Case Globals.CompType.SON               'SON xls PUflat_no_leads
                Add2SrchSON()
            Case Globals.CompType.SOT23             'SOT23 xls SOT23
                Add2SrchSOT23()
            Case Globals.CompType.SOT143            'SOT143 xls SOT143
                Add2SrchSOT143()
            Case Globals.CompType.SOT223            'SOT223 xls SOT223
                Add2SrchSOT223()
            Case Globals.CompType.Axial             'axial www.eia.org ds32.pdf
                Add2SrchAxial()
            Case Globals.CompType.DIP, Globals.CompType.SIP 'DIP and SIP xls via!B6*
                Add2Srch_IP()
            Case Globals.CompType.DIPS              'DIP narrow www.eia.org ds32.pdf
                Add2SrchDIPS()
            Case Globals.CompType.MTG
                Add2SrchMtg()
            Case Globals.CompType.TH_OSC            'TH_OSC xls NA
                Add2SrchTh_Osc()
            Case Globals.CompType.PGA               'PGA xls pga
                Add2SrchPGA()
            Case Globals.CompType.Radial            'Radial Without Width thickness, xls via!E6*
                Add2SrchRadial()
            Case Globals.CompType.TestPt
                Add2SrchTP()
            Case Globals.CompType.TH_TO220
                Add2SrchTh_TO220()
            Case Globals.CompType.TH_TOCyl
                Add2SrchTh_TOCyl()
            Case Globals.CompType.Wire              'Wire Leaded Components
                Add2SrchWire()
            Case Globals.CompType.DSUB              'DSUB not in any existing spreadsheet
                Add2SrchDsub()
            Case Globals.CompType.HDR
                Add2SrchHdr()
            Case Globals.CompType.RJ
                Add2SrchRJ()
            Case Globals.CompType.SHDR
                Add2SrchSHdr()
            Case Globals.CompType.USB
                Add2SrchUSB()
            Case Else
                ' An unlisted calculator type only writes a trace error, so Srch stays empty.
                Trace.TraceError("unexpected calculator type detected:" + Globals.CalcType)

        End Select
    End Sub
    ''' <summary>
    ''' Columns 3 to 9 are common to the three grid-array types. From column 10 on, the layout
    ''' differs: BGA puts the A, B and H limits at 13 to 17, while CGA and LGA put them at 11 to 15,
    ''' and CGA adds Kmin at 16.
    ''' </summary>
    Private Sub Add2Srch_GA()
        ' The alpha combo's index is converted without checking for a selection, so an empty
        ' selection passes "-1" for column 3.
        Add2Srch(3, CStr(CboBx_GAAlpha.SelectedIndex), int)
        Add2Srch(4, TxtBx_GARowPitch.Text, cu)
        Add2Srch(5, TxtBx_GARowCnt.Text, int)
        Add2Srch(6, TxtBx_GAColPitch.Text, cu)
        Add2Srch(7, TxtBx_GAColCnt.Text, int)
        Add2Srch(8, TxtBx_GATtlPins.Text, int)
        Add2Srch(9, TxtBxBGABall.Text, cu)
        Select Case Globals.CalcType
            Case Globals.CompType.BGA
                ' Column 10 is added only when a ball type is selected. With no selection, Srch
                ' has no entry for that column at all.
                If Me.CboBxBallType.SelectedIndex >= 0 Then Add2Srch(10, Me.CboBxBallType.SelectedIndex.ToString, int)
                Add2Srch(13, TxtBxAmin.Text, cu)
                Add2Srch(14, TxtBxAmax.Text, cu)
                Add2Srch(15, TxtBxBmin.Text, cu)
                Add2Srch(16, TxtBxBmax.Text, cu)
                Add2Srch(17, TxtBxHmax.Text, cu)
            Case Globals.CompType.CGA
                ' CGA and LGA both take column 10 from the LGA lead-type combo, and again only
                ' when an item is selected.
                If Me.CboBxLGALeadType.SelectedIndex >= 0 Then Add2Srch(10, Me.CboBxLGALeadType.SelectedIndex.ToString, int)
                Add2Srch(11, TxtBxAmin.Text, cu)
                Add2Srch(12, TxtBxAmax.Text, cu)
                Add2Srch(13, TxtBxBmin.Text, cu)
                Add2Srch(14, TxtBxBmax.Text, cu)
                Add2Srch(15, TxtBxHmax.Text, cu)
                Add2Srch(16, TxtBxKmin.Text, cu)
            Case Globals.CompType.LGA
                If Me.CboBxLGALeadType.SelectedIndex >= 0 Then Add2Srch(10, Me.CboBxLGALeadType.SelectedIndex.ToString, int) 'NA XLS
                Add2Srch(11, TxtBxAmin.Text, cu)
                Add2Srch(12, TxtBxAmax.Text, cu)
                Add2Srch(13, TxtBxBmin.Text, cu)
                Add2Srch(14, TxtBxBmax.Text, cu)
                Add2Srch(15, TxtBxHmax.Text, cu)
            Case Else
                Trace.TraceError("unexpected family detected: " + Globals.CalcType)
        End Select
    End Sub
    ''' <summary>
    ''' Column 1 receives the CHPAID of the family whose Desc equals the text selected in
    ''' CboBxComp1, with an empty tag. The CboBxCompA index is then stored in column 2 and also
    ''' chooses the layout of the dimensions that follow.
    ''' </summary>
    Private Sub Add2SrchCHPA()
        Select Case Me.CboBxComp1.SelectedItem.ToString
            Case Globals.Family.CapNP.Desc
                Add2Srch(1, Globals.Family.CapNP.CHPAID, "")
            Case Globals.Family.Dio.Desc
                Add2Srch(1, Globals.Family.Dio.CHPAID, "")
            Case Globals.Family.IC.Desc
                Add2Srch(1, Globals.Family.IC.CHPAID, "")
            Case Globals.Family.Ind.Desc
                Add2Srch(1, Globals.Family.Ind.CHPAID, "")
            Case Globals.Family.Res.Desc
                Add2Srch(1, Globals.Family.Res.CHPAID, "")
            Case Globals.Family.Trans.Desc
                Add2Srch(1, Globals.Family.Trans.CHPAID, "")
            ' Text that matches no family only writes a trace, so column 1 is left out while the
            ' other columns are still added.
            Case Else
                Trace.TraceError("unexpected Chip Array subfamily detected: " + Me.CboBxComp1.SelectedItem.ToString)
        End Select

        Add2Srch(2, Me.CboBxCompA.SelectedIndex.ToString, int)
        ' Indexes 0 and 1 start at column 7 with pitch, pin count and signal pins. Index 2 starts
        ' at column 3 and adds W2. Indexes 3 and 4 start at column 3 with two pin counts, PinsA
        ' and PinsB, plus T2 and W2. For example, index 2 puts "2" in column 2 and the pitch in
        ' column 3.
        Select Case Me.CboBxCompA.SelectedIndex
            Case 0, 1
                Add2Srch(7, TxtBxPitch.Text, cu)
                Add2Srch(8, TxtBxPinPkg.Text, int)
                Add2Srch(9, Me.TxtBxSigPins.Text, int)
                Add2Srch(10, Me.TxtBxL1min.Text, cu)
                Add2Srch(11, Me.TxtBxL1max.Text, cu)
                Add2Srch(12, Me.TxtBxL2min.Text, cu)
                Add2Srch(13, Me.TxtBxL2max.Text, cu)
                Add2Srch(14, Me.TxtBxT1min.Text, cu)
                Add2Srch(15, Me.TxtBxT1max.Text, cu)
                Add2Srch(16, Me.TxtBxW1min.Text, cu)
                Add2Srch(17, Me.TxtBxW1max.Text, cu)
                Add2Srch(18, Me.TxtBxHmax.Text, cu)
            Case 2
                Add2Srch(3, TxtBxPitch.Text, cu)
                Add2Srch(4, TxtBxPinPkg.Text, int)
                Add2Srch(5, Me.TxtBxL1min.Text, cu)
                Add2Srch(6, Me.TxtBxL1max.Text, cu)
                Add2Srch(7, Me.TxtBxL2min.Text, cu)
                Add2Srch(8, Me.TxtBxL2max.Text, cu)
                Add2Srch(9, Me.TxtBxT1min.Text, cu)
                Add2Srch(10, Me.TxtBxT1max.Text, cu)
                Add2Srch(11, Me.TxtBxW1min.Text, cu)
                Add2Srch(12, Me.TxtBxW1max.Text, cu)
                Add2Srch(13, Me.TxtBxW2min.Text, cu)
                Add2Srch(14, Me.TxtBxW2max.Text, cu)
                Add2Srch(15, Me.TxtBxHmax.Text, cu)
            Case 3, 4
                Add2Srch(3, TxtBxPitch.Text, cu)
                Add2Srch(4, TxtBxPinsA.Text, int)
                Add2Srch(5, TxtBxPinsB.Text, int)
                Add2Srch(6, Me.TxtBxL1min.Text, cu)
                Add2Srch(7, Me.TxtBxL1max.Text, cu)
                Add2Srch(8, Me.TxtBxL2min.Text, cu)
                Add2Srch(9, Me.TxtBxL2max.Text, cu)
                Add2Srch(10, Me.TxtBxT1min.Text, cu)
                Add2Srch(11, Me.TxtBxT1max.Text, cu)
                Add2Srch(12, Me.TxtBxW1min.Text, cu)
                Add2Srch(13, Me.TxtBxW1max.Text, cu)
                Add2Srch(14, Me.TxtBxT2min.Text, cu)
                Add2Srch(15, Me.TxtBxT2max.Text, cu)
                Add2Srch(16, Me.TxtBxW2min.Text, cu)
                Add2Srch(17, Me.TxtBxW2max.Text, cu)
                Add2Srch(18, Me.TxtBxHmax.Text, cu)
            ' An index outside 0 to 4, such as -1 with no selection, has already been written to
            ' column 2 but adds no dimensions.
            Case Else
                Trace.TraceError("unexpected Chip Array subfamily detected:" + Me.CboBxCompA.SelectedIndex.ToString)
        End Select

    End Sub
    ''' <summary>
    ''' Uses a fixed layout of columns 3 to 19 with no family entry in column 1. Pitch and pin count
    ''' come first, and the nominal S and TC values come last.
    ''' </summary>
    Private Sub Add2SrchDFN()
        Add2Srch(3, TxtBxPitch.Text, cu)
        Add2Srch(4, TxtBxPinPkg.Text, int)
        Add2Srch(5, TxtBxAmin.Text, cu)
        Add2Srch(6, TxtBxAmax.Text, cu)
        Add2Srch(7, TxtBxBmin.Text, cu)
        Add2Srch(8, TxtBxBmax.Text, cu)
        Add2Srch(9, TxtBxHmax.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxT2min.Text, cu)
        Add2Srch(15, TxtBxT2max.Text, cu)
        Add2Srch(16, TxtBxW2min.Text, cu)
        Add2Srch(17, TxtBxW2max.Text, cu)
        Add2Srch(18, TxtBxSnom.Text, cu)
        Add2Srch(19, TxtBxTCnom.Text, cu)
    End Sub
    ''' <summary>
    ''' Column 1 gets the Logic ID for LED or diode according to the selected family text. The
    ''' dimension columns 3 to 13 are added even when that text matches neither and only a trace is
    ''' written.
    ''' </summary>
    Private Sub Add2SrchDIOSV()
        Select Case Me.CboBxComp1.SelectedItem.ToString
            Case Globals.Family.Led.Desc
                Add2Srch(1, Globals.Family.Logic.Led, "")
            Case Globals.Family.Dio.Desc
                Add2Srch(1, Globals.Family.Logic.Dio, "")
            Case Else
                Trace.TraceError("unexpected Diode, Side Convave subfamily detected: " + Me.CboBxComp1.SelectedItem.ToString)
        End Select
        Add2Srch(3, TxtBxPitch.Text, cu)
        Add2Srch(4, TxtBxPinPkg.Text, int)
        Add2Srch(5, TxtBxL1min.Text, cu)
        Add2Srch(6, TxtBxL1max.Text, cu)
        Add2Srch(7, TxtBxL2min.Text, cu)
        Add2Srch(8, TxtBxL2max.Text, cu)
        Add2Srch(9, TxtBxT1min.Text, cu)
        Add2Srch(10, TxtBxT1max.Text, cu)
        Add2Srch(11, TxtBxW1min.Text, cu)
        Add2Srch(12, TxtBxW1max.Text, cu)
        Add2Srch(13, TxtBxHmax.Text, cu)
    End Sub
    Private Sub Add2SrchOSC()
        ' Column 1 holds the CboBxCompA index with the int tag.
        Add2Srch(1, Me.CboBxCompA.SelectedIndex.ToString, int)
        ' The layout from column 4 on is chosen by the document's body style, not by a control on
        ' this form. Styles 0 and 4 use L, S and H. Style 1 uses pitch, pins, L, T, W and H.
        ' Styles 2 and 3 use pitch, pins, L, TC, W, A, B and H. For example, style 2 puts the
        ' pitch in column 4 and Hmax in column 15.
        Select Case Globals.ThisDoc.Comp.Misc.BodyStyle
            Case 0, 4 'dip and quad
                Add2Srch(4, TxtBxL1min.Text, cu)
                Add2Srch(5, TxtBxL1max.Text, cu)
                Add2Srch(6, TxtBxS1min.Text, cu)
                Add2Srch(7, TxtBxS1max.Text, cu)
                Add2Srch(8, TxtBxL2min.Text, cu)
                Add2Srch(9, TxtBxL2max.Text, cu)
                Add2Srch(10, TxtBxS2min.Text, cu)
                Add2Srch(11, TxtBxS2max.Text, cu)
                Add2Srch(12, TxtBxHmax.Text, cu)
            Case 1 'TH
                Add2Srch(4, TxtBxPitch.Text, cu)
                Add2Srch(5, TxtBxPinPkg.Text, int)
                Add2Srch(6, TxtBxL1min.Text, cu)
                Add2Srch(7, TxtBxL1max.Text, cu)
                Add2Srch(8, TxtBxL2min.Text, cu)
                Add2Srch(9, TxtBxL2max.Text, cu)
                Add2Srch(10, TxtBxT1min.Text, cu)
                Add2Srch(11, TxtBxT1max.Text, cu)
                Add2Srch(12, TxtBxW1min.Text, cu)
                Add2Srch(13, TxtBxW1max.Text, cu)
                Add2Srch(14, TxtBxHmax.Text, cu)
            Case 2, 3 'SMT
                Add2Srch(4, TxtBxPitch.Text, cu)
                Add2Srch(5, TxtBxPinPkg.Text, int)
                Add2Srch(6, TxtBxL1min.Text, cu)
                Add2Srch(7, TxtBxL1max.Text, cu)
                Add2Srch(8, TxtBxTCnom.Text, cu)
                Add2Srch(9, TxtBxW1min.Text, cu)
                Add2Srch(10, TxtBxW1max.Text, cu)
                Add2Srch(11, TxtBxAmin.Text, cu)
                Add2Srch(12, TxtBxAmax.Text, cu)
                Add2Srch(13, TxtBxBmin.Text, cu)
                Add2Srch(14, TxtBxBmax.Text, cu)
                Add2Srch(15, TxtBxHmax.Text, cu)
            ' Any other body style leaves only column 1 in Srch, besides the trace.
            Case Else
                Trace.TraceError("unexpected Oscillator subfamily detected: " + Globals.ThisDoc.Comp.Misc.BodyStyle.ToString)

        End Select

    End Sub
    ''' <summary>
    ''' Uses a fixed layout of columns 5 to 23: pitch, two pin counts, then L, T1/W1, T2/W2, T3max,
    ''' A, B and Hmax. No entries for columns 1 to 4 are made here.
    ''' </summary>
    Private Sub Add2SrchTO()
        Add2Srch(5, TxtBxPitch.Text, cu)
        Add2Srch(6, TxtBxPinPkg.Text, int)
        Add2Srch(7, TxtBxSigPins.Text, int)
        Add2Srch(8, TxtBxL1min.Text, cu)
        Add2Srch(9, TxtBxL1max.Text, cu)
        Add2Srch(10, TxtBxT1min.Text, cu)
        Add2Srch(11, TxtBxT1max.Text, cu)
        Add2Srch(12, TxtBxW1min.Text, cu)
        Add2Srch(13, TxtBxW1max.Text, cu)
        Add2Srch(14, TxtBxT2min.Text, cu)
        Add2Srch(15, TxtBxT2max.Text, cu)
        Add2Srch(16, TxtBxW2min.Text, cu)
        Add2Srch(17, TxtBxW2max.Text, cu)
        Add2Srch(18, TxtBxT3max.Text, cu)
        Add2Srch(19, TxtBxAmin.Text, cu)
        Add2Srch(20, TxtBxAmax.Text, cu)
        Add2Srch(21, TxtBxBmin.Text, cu)
        Add2Srch(22, TxtBxBmax.Text, cu)
        Add2Srch(23, TxtBxHmax.Text, cu)
    End Sub

    ''' <summary>
    ''' Column 1 takes the family's ID for the current type: CHPID for CHP, MELFID for MLF and MLDID
    ''' for MLD. Columns 3 to 10 are shared, and the tail after column 10 depends on the type. A
    ''' CalcType other than these three gets neither column 1 nor a tail, and no trace.
    ''' </summary>
    Private Sub Add2SrchCHP_MLD_MLF()
        Select Case Globals.CalcType
            Case Globals.CompType.CHP
                Select Case Me.CboBxComp1.SelectedItem.ToString
                    Case Globals.Family.CapNP.Desc
                        Add2Srch(1, Globals.Family.CapNP.CHPID, "")
                    Case Globals.Family.CapP.Desc
                        Add2Srch(1, Globals.Family.CapP.CHPID, "")
                    Case Globals.Family.CapW.Desc
                        Add2Srch(1, Globals.Family.CapW.CHPID, "")
                    Case Globals.Family.Dio.Desc
                        Add2Srch(1, Globals.Family.Dio.CHPID, "")
                    Case Globals.Family.Ind.Desc
                        Add2Srch(1, Globals.Family.Ind.CHPID, "")
                    Case Globals.Family.Led.Desc
                        Add2Srch(1, Globals.Family.Led.CHPID, "")
                    Case Globals.Family.Res.Desc
                        Add2Srch(1, Globals.Family.Res.CHPID, "")
                    ' A family not listed for chips only writes a trace, so column 1 is missing
                    ' while columns 3 to 10 and the CHP tail are still added.
                    Case Else
                        Trace.TraceError("unexpected Chip subfamily detected: " + Me.CboBxComp1.SelectedItem.ToString)
                End Select
            Case Globals.CompType.MLF
                Select Case Me.CboBxComp1.SelectedItem.ToString
                    Case Globals.Family.Dio.Desc
                        Add2Srch(1, Globals.Family.Dio.MELFID, "")
                    Case Globals.Family.Res.Desc
                        Add2Srch(1, Globals.Family.Res.MELFID, "")
                    Case Else
                        Trace.TraceError("unexpected Metal Electrode Face (MELF) subfamily detected: " + Me.CboBxComp1.SelectedItem.ToString)
                End Select
            Case Globals.CompType.MLD
                Select Case Me.CboBxComp1.SelectedItem.ToString
                    Case Globals.Family.CapNP.Desc
                        Add2Srch(1, Globals.Family.CapNP.MLDID, "")
                    Case Globals.Family.CapP.Desc
                        Add2Srch(1, Globals.Family.CapP.MLDID, "")
                    Case Globals.Family.Dio.Desc
                        Add2Srch(1, Globals.Family.Dio.MLDID, "")
                    Case Globals.Family.Fuse.Desc
                        Add2Srch(1, Globals.Family.Fuse.MLDID, "")
                    Case Globals.Family.Ind.Desc
                        Add2Srch(1, Globals.Family.Ind.MLDID, "")
                    Case Globals.Family.IndP.Desc
                        Add2Srch(1, Globals.Family.IndP.MLDID, "")
                    Case Globals.Family.Led.Desc
                        Add2Srch(1, Globals.Family.Led.MLDID, "")
                    Case Globals.Family.Res.Desc
                        Add2Srch(1, Globals.Family.Res.MLDID, "")
                    Case Else
                        Trace.TraceError("unexpected Molded Body subfamily detected: " + Me.CboBxComp1.SelectedItem.ToString)
                End Select
        End Select
        Add2Srch(3, TxtBxL1min.Text, cu)
        Add2Srch(4, TxtBxL1max.Text, cu)
        Add2Srch(5, TxtBxT1min.Text, cu)
        Add2Srch(6, TxtBxT1max.Text, cu)
        Add2Srch(7, TxtBxT2min.Text, cu)
        Add2Srch(8, TxtBxT2max.Text, cu)
        Add2Srch(9, TxtBxW1min.Text, cu)
        Add2Srch(10, TxtBxW1max.Text, cu)

        ' CHP and MLF end with Hmax in column 11. MLD passes the T2 boxes a second time, so their
        ' text goes to both columns 7–8 and 11–12, followed by W2, B and Hmax up to column 17.
        Select Case Globals.CalcType
            Case Globals.CompType.CHP
                Add2Srch(11, TxtBxHmax.Text, cu)
            Case Globals.CompType.MLD
                Add2Srch(11, TxtBxT2min.Text, cu)
                Add2Srch(12, TxtBxT2max.Text, cu)
                Add2Srch(13, TxtBxW2min.Text, cu)
                Add2Srch(14, TxtBxW2max.Text, cu)
                Add2Srch(15, TxtBxBmin.Text, cu)
                Add2Srch(16, TxtBxBmax.Text, cu)
                Add2Srch(17, TxtBxHmax.Text, cu)
            Case Globals.CompType.MLF
                Add2Srch(11, TxtBxHmax.Text, cu)
        End Select
    End Sub
    ''' <summary>
    ''' Has no family entry. L, S, T, W and A fill columns 1 to 10, and the type decides the rest:
    ''' CAE ends with Hmax at 11, while XTL puts the B limits at 11 and 12 and Hmax at 13.
    ''' </summary>
    Private Sub Add2SrchCAE_XTL()
        Dim n As Integer = 1  '/keep numbering of search items the same
        Add2Srch(1, TxtBxL1min.Text, cu)
        Add2Srch(2, TxtBxL1max.Text, cu)
        Add2Srch(3, TxtBxS1min.Text, cu)
        Add2Srch(4, TxtBxS1max.Text, cu)
        Add2Srch(5, TxtBxT1min.Text, cu)
        Add2Srch(6, TxtBxT1max.Text, cu)
        Add2Srch(7, TxtBxW1min.Text, cu)
        Add2Srch(8, TxtBxW1max.Text, cu)
        Add2Srch(9, TxtBxAmin.Text, cu)
        Add2Srch(10, TxtBxAmax.Text, cu)
        Select Case Globals.CalcType
            Case Globals.CompType.CAE      'CAE XTL xls PU_inverted
                Add2Srch(11, TxtBxHmax.Text, cu)
            Case Globals.CompType.XTL
                Add2Srch(11, TxtBxBmin.Text, cu)
                Add2Srch(12, TxtBxBmax.Text, cu)
                Add2Srch(13, TxtBxHmax.Text, cu)
            ' Reached only if this routine is called for a type other than CAE or XTL. Columns 1
            ' to 10 are then already in Srch.
            Case Else
                Trace.TraceError("unexpected family detected: " + Globals.CalcType)
        End Select

    End Sub

End Class
