' Handles the events of the preferences form for PADS ASCII layer numbers, the XCAM library
' folder, and the loading of procedure pages for several component types. The twelve layer
' spinners write their values as text into IntrmPref, while DfltPref and UsrPref only supply
' numbers to load into the spinners. Every event handler here first checks InhibitInp, so code
' that fills the form can set that flag to stop the handlers from recording input. The Load...Proc
' routines select the read and write libraries, fill the IPC lead subtype combo, then call Show...
' routines, passing the shared pLoc from one to the next to lay out panels.
Option Strict Off
Option Explicit On

Imports LPCore.Utilities
Imports LPWControlLibrary
Partial Public Class Pref
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the twelve layer spinners between a limit of 30 and a limit of 250. Unchecked,
    ''' their values are rebuilt from DfltPref through SetPadsNonExtendedLayer; checked, from
    ''' UsrPref through SetPadsExtendedLayer. Because InhibitInp is already known to be False here,
    ''' any value these helpers change also fires that spinner's ValueChanged handler, which copies
    ''' it into IntrmPref.
    ''' </summary>
    Private Sub ChkBxPascExtLyr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxPascExtLyr.CheckedChanged
        Dim MaxValue As Integer

        If InhibitInp Then Exit Sub

        InputChanged()
        If ChkBxPascExtLyr.Checked = False Then
            MaxValue = 30
        Else
            MaxValue = 250
        End If
        ' The label shows strPascMaxLyr followed by the limit, for example "30" when the box is
        ' cleared.
        LblPascLyrs.Text = strPascMaxLyr & MaxValue.ToString
        ' The maximums are raised before any value is assigned, because a NumericUpDown rejects a
        ' value above its Maximum. They are lowered to 30 only once the extended values have been
        ' brought down below, because lowering a Maximum clamps the current value.
        NumUDPascSMT.Maximum = 250
        NumUDPascSMB.Maximum = 250
        NumUDPascPMT.Maximum = 250
        NumUDPascPMB.Maximum = 250
        NumUDPascSST.Maximum = 250
        NumUDPascSSB.Maximum = 250
        NumUDPascRDT.Maximum = 250
        NumUDPascPTT.Maximum = 250
        NumUDPascADT.Maximum = 250
        NumUDPascADB.Maximum = 250
        NumUDPascCY.Maximum = 250
        NumUDPasc3D.Maximum = 250
        If ChkBxPascExtLyr.Checked = False Then
            ' LyrNos slots do not follow the order of the controls: 0 to 5 are SMT, SMB, PMT, PMB,
            ' SST and SSB, 6 is ADT, 7 is ADB, 8 is CY, 9 is 3D, 10 is RDT and 11 is PTT.
            SetPadsNonExtendedLayer(NumUDPascSMT, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0)))
            SetPadsNonExtendedLayer(NumUDPascSMB, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1)))
            SetPadsNonExtendedLayer(NumUDPascPMT, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2)))
            SetPadsNonExtendedLayer(NumUDPascPMB, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3)))
            SetPadsNonExtendedLayer(NumUDPascSST, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4)))
            SetPadsNonExtendedLayer(NumUDPascSSB, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5)))
            ' From here MaxValue is reused as a temporary and no longer holds the maximum. For the
            ' RDT and PTT layers, a shown value of 0 or 1 is written unchanged, and only values
            ' above 1 go through SetPadsNonExtendedLayer.
            MaxValue = CInt(NumUDPascRDT.Value)
            If MaxValue > 1 Then
                SetPadsNonExtendedLayer(NumUDPascRDT, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10)))
            Else
                NumUDPascRDT.Value = MaxValue
            End If
            MaxValue = CInt(NumUDPascPTT.Value)
            If MaxValue > 1 Then
                SetPadsNonExtendedLayer(NumUDPascPTT, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11)))
            Else
                NumUDPascPTT.Value = MaxValue
            End If
            SetPadsNonExtendedLayer(NumUDPascADT, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6)))
            SetPadsNonExtendedLayer(NumUDPascADB, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7)))
            SetPadsNonExtendedLayer(NumUDPascCY, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8)))
            SetPadsNonExtendedLayer(NumUDPasc3D, CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9)))
            NumUDPascSMT.Maximum = 30
            NumUDPascSMB.Maximum = 30
            NumUDPascPMT.Maximum = 30
            NumUDPascPMB.Maximum = 30
            NumUDPascSST.Maximum = 30
            NumUDPascSSB.Maximum = 30
            NumUDPascRDT.Maximum = 30
            NumUDPascPTT.Maximum = 30
            NumUDPascADT.Maximum = 30
            NumUDPascADB.Maximum = 30
            NumUDPascCY.Maximum = 30
            NumUDPasc3D.Maximum = 30
        Else
            ' The extended branch keeps the 250 maxima set above and reads UsrPref instead of
            ' DfltPref. It uses the same slot order and the same rule that RDT and PTT values of 0
            ' or 1 are kept as they are.
            SetPadsExtendedLayer(NumUDPascSMT, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0)))
            SetPadsExtendedLayer(NumUDPascSMB, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1)))
            SetPadsExtendedLayer(NumUDPascPMT, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2)))
            SetPadsExtendedLayer(NumUDPascPMB, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3)))
            SetPadsExtendedLayer(NumUDPascSST, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4)))
            SetPadsExtendedLayer(NumUDPascSSB, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5)))
            MaxValue = CInt(NumUDPascRDT.Value)
            If MaxValue > 1 Then
                SetPadsExtendedLayer(NumUDPascRDT, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10)))
            Else
                NumUDPascRDT.Value = MaxValue
            End If
            MaxValue = CInt(NumUDPascPTT.Value)
            If MaxValue > 1 Then
                SetPadsExtendedLayer(NumUDPascPTT, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11)))
            Else
                NumUDPascPTT.Value = MaxValue
            End If
            SetPadsExtendedLayer(NumUDPascADT, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6)))
            SetPadsExtendedLayer(NumUDPascADB, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7)))
            SetPadsExtendedLayer(NumUDPascCY, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8)))
            SetPadsExtendedLayer(NumUDPasc3D, CInt(UsrPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9)))
        End If

    End Sub

    ''' <summary>
    ''' Stores the spinner value as text in slot 0 of the IntrmPref layer array, and only while that
    ''' array exists. When it is Nothing, the change is neither stored nor reported through
    ''' InputChanged. The handlers below repeat this pattern, each with the slot of its own layer.
    ''' </summary>
    Private Sub NumUDPascSMT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascSMT.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0) = NumUDPascSMT.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascSMB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascSMB.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1) = NumUDPascSMB.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascPMT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascPMT.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2) = NumUDPascPMT.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascPMB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascPMB.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3) = NumUDPascPMB.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascSST_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascSST.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4) = NumUDPascSST.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascSSB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascSSB.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5) = NumUDPascSSB.Value.ToString
            InputChanged()
        End If

    End Sub

    ''' <summary>
    ''' RDT goes to slot 10, not slot 6, following the slot order of the LyrNos array.
    ''' </summary>
    Private Sub NumUDPascRDT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascRDT.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10) = NumUDPascRDT.Value.ToString
            InputChanged()
        End If

    End Sub

    ''' <summary>
    ''' PTT goes to slot 11.
    ''' </summary>
    Private Sub NumUDPascPTT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascPTT.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11) = NumUDPascPTT.Value.ToString
            InputChanged()
        End If

    End Sub

    ''' <summary>
    ''' ADT takes slot 6, and ADB, CY and 3D below take slots 7, 8 and 9.
    ''' </summary>
    Private Sub NumUDPascADT_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascADT.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6) = NumUDPascADT.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascADB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascADB.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7) = NumUDPascADB.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPascCY_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPascCY.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8) = NumUDPascCY.Value.ToString
            InputChanged()
        End If

    End Sub

    Private Sub NumUDPasc3D_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUDPasc3D.ValueChanged

        If InhibitInp Then Exit Sub

        If IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos Is Nothing = False Then
            IntrmPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9) = NumUDPasc3D.Value.ToString
            InputChanged()
        End If

    End Sub

    ''' <summary>
    ''' Resets all twelve spinners to the DfltPref layer numbers. When extended layers are on, 100
    ''' is added to each, so a default of 5 becomes 105. Each assignment fires the spinner's
    ''' ValueChanged handler, which writes the new number into IntrmPref.
    ''' </summary>
    Private Sub ButtonPascLayerDflt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPascDflts.Click
        'Change the layers default values

        Dim ShftVlu As Integer

        If InhibitInp Then Exit Sub

        If ChkBxPascExtLyr.Checked = False Then
            'extended layers is not selected
            ShftVlu = 0
        Else
            ShftVlu = 100
        End If
        NumUDPascSMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(0)) + ShftVlu
        NumUDPascSMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(1)) + ShftVlu
        NumUDPascPMT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(2)) + ShftVlu
        NumUDPascPMB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(3)) + ShftVlu
        NumUDPascSST.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(4)) + ShftVlu
        NumUDPascSSB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(5)) + ShftVlu
        ' RDT and PTT are set in two steps. First the plain default is assigned, then the shift is
        ' added to the control's own Value. This makes their handlers run twice, and the second
        ' run stores the shifted number.
        NumUDPascRDT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(10))
        NumUDPascRDT.Value = NumUDPascRDT.Value + ShftVlu
        NumUDPascPTT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(11))
        NumUDPascPTT.Value = NumUDPascPTT.Value + ShftVlu
        NumUDPascADT.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(6)) + ShftVlu
        NumUDPascADB.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(7)) + ShftVlu
        NumUDPascCY.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(8)) + ShftVlu
        NumUDPasc3D.Value = CInt(DfltPref.Wzrd.CadTool.Pads_Ascii.LyrNos(9)) + ShftVlu

    End Sub

    ''' <summary>
    ''' Only marks the form as changed. The chosen option is not copied into IntrmPref here.
    ''' </summary>
    Private Sub RadBtnPASCAlphaPart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadBtnPASCAlphaPart.CheckedChanged

        If InhibitInp Then Exit Sub

        InputChanged()

    End Sub

    Private Sub BtnXCAMDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnXCAMDir.Click
        'get the working XCAM library directory

        If InhibitInp Then Exit Sub

        ' The current text is passed as the fallback, so cancelling the dialog leaves the box
        ' unchanged.
        TxtBxXCAMDir.Text = GetFolder(TxtBxXCAMDir.Text)
        ' This runs after a cancel as well, and then it simply writes back the text that was
        ' already shown.
        IntrmPref.Wzrd.CadTool.XCam.LibDir = TxtBxXCAMDir.Text
    End Sub

    ''' <summary>
    ''' Returns the folder picked in FolderBrowserDialog1, or Dir when the user cancels or when any
    ''' exception is raised.
    ''' </summary>
    Private Function GetFolder(ByVal Dir As String) As String

        Try
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ' Throwing here sends the Cancel case to the Catch block, which returns Dir.
                ' InputChanged is then not called.
                Throw New ArgumentException
            Else
                ' A Nothing path comes back as nullstring. Any other result that is not Cancel
                ' counts as a selection and reports InputChanged.
                If FolderBrowserDialog1.SelectedPath Is Nothing Then
                    GetFolder = nullstring
                Else
                    GetFolder = FolderBrowserDialog1.SelectedPath
                End If
                InputChanged()
            End If
        Catch ex As Exception
            'Cancel was selected
            GetFolder = Dir
        End Try

    End Function

    ''' <summary>
    ''' Selects in CboBxReadLibrary and CboBxWriteLibrary the entries whose text in ListBoxLibFile
    ''' equals the read and write library names. With duplicate names, the first match wins because
    ''' of Exit For. Any exception is passed to ReportExceptionCatched.
    ''' </summary>
    Private Sub SetLibIndx(ByVal RLibName As String, ByVal WLibName As String)
        Dim i As Integer
        Dim Indx As Integer = 0

        Try
            For i = 0 To ListBoxLibFile.Items.Count - 1
                If CStr(ListBoxLibFile.Items(i)) = RLibName Then
                    Indx = i
                    Exit For
                End If
            Next i
            ' After a completed For loop, i is one past the last index, so this test tells "not
            ' found" apart from a match. For example, with 3 items and no match, i is 3, which is
            ' greater than 2, so the index becomes -1. An empty list gives i = 0 > -1, which also
            ' gives -1.
            If i > ListBoxLibFile.Items.Count - 1 Then
                'Error user library procedure equal to nothing
                CboBxReadLibrary.SelectedIndex = -1
            Else
                ' The index found in ListBoxLibFile is applied directly to the combo box, so both
                ' combos must list the libraries in the same order as the list box.
                CboBxReadLibrary.SelectedIndex = Indx
            End If
            Indx = 0
            For i = 0 To ListBoxLibFile.Items.Count - 1
                If CStr(ListBoxLibFile.Items(i)) = WLibName Then
                    Indx = i
                    Exit For
                End If
            Next i
            If i > ListBoxLibFile.Items.Count - 1 Then
                'Error user library procedure equal to nothing
                CboBxWriteLibrary.SelectedIndex = -1
            Else
                CboBxWriteLibrary.SelectedIndex = Indx
            End If
            ' The write combo is enabled even when neither name was found. It is not enabled if an
            ' exception occurred earlier.
            CboBxWriteLibrary.Enabled = True
        Catch ex As Exception
            ReportExceptionCatched(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the page for SMT connectors. It selects the libraries, shows either the subtype combo
    ''' or a single subtype in the label, loads the first procedure pair, shows the settings and
    ''' environment panels, and then makes the three CY default text boxes editable.
    ''' </summary>
    Private Sub LoadToSMTConnProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        LblIPCLeadType.Text = strIPCTerm 'text for SMT connector IPC leads
        pLoc = CboBxIPCLeadSubType.Location
        ' UBound > 0 means the default type has two or more procedures, and only then is the combo
        ' used. With exactly one, its description is appended to the label text instead.
        If UBound(DfltType.proc) > 0 Then
            With Me
                .CboBxIPCLeadSubType.Items.Clear()
                For i = 0 To UBound(DfltType.proc) 'add the IPC lead subtypes to the combo box
                    .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
                Next i
                i = 0
                .CboBxIPCLeadSubType.SelectedIndex = i 'set combobox index
            End With
            ' ShowIPCSubType returns the location where the next panel starts, and it replaces the
            ' combo location stored above.
            pLoc = ShowIPCSubType()
        Else
            LblIPCLeadType.Text = LblIPCLeadType.Text & DfltType.proc(0).Descryption
        End If
        ' i is 0 on both paths: it is reset after the loop, or never set in the single-procedure
        ' case. So the first procedure pair is always loaded.
        LoadSMProc(UsrType.proc(i), DfltType.proc(i))
        ShowSMStg(pLoc)
        ShowSMEnv()
        ' Only the SMT connector page relabels this radio button and unlocks the CY text boxes,
        ' giving them the normal window background.
        Me.PnlSMStg.RadBtnUsrEnviron.Text = "1:1"
        Me.PnlSMStg.TxtBxDfltCYXL.ReadOnly = False
        Me.PnlSMStg.TxtBxDfltCYXN.ReadOnly = False
        Me.PnlSMStg.TxtBxDfltCYXM.ReadOnly = False
        Me.PnlSMStg.TxtBxDfltCYXL.BackColor = SystemColors.Window
        Me.PnlSMStg.TxtBxDfltCYXN.BackColor = SystemColors.Window
        Me.PnlSMStg.TxtBxDfltCYXM.BackColor = SystemColors.Window

    End Sub

    ''' <summary>
    ''' Same flow as LoadToSMTConnProc, but after the environment panel it shows the ToHl and Sd
    ''' panels and leaves the CY text boxes as they are.
    ''' </summary>
    Private Sub LoadToHlSdProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        LblIPCLeadType.Text = strIPCTerm 'text for IPC leads
        pLoc = CboBxIPCLeadSubType.Location
        If UBound(DfltType.proc) > 0 Then
            With Me
                .CboBxIPCLeadSubType.Items.Clear()
                For i = 0 To UBound(DfltType.proc) 'add the IPC lead subtypes to the combo box
                    .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
                Next i
                i = 0
                .CboBxIPCLeadSubType.SelectedIndex = i 'set combobox index
            End With
            pLoc = ShowIPCSubType()
        Else
            LblIPCLeadType.Text = LblIPCLeadType.Text & DfltType.proc(0).Descryption
        End If
        LoadSMProc(UsrType.proc(i), DfltType.proc(i))
        ShowSMStg(pLoc)
        ShowSMEnv()
        ShowToHl()
        ShowSd()

    End Sub

    ''' <summary>
    ''' Loads a plated-through-hole page. It fills the subtype combo or the label, loads the first
    ''' procedure pair, and then stacks the PTH panels. Each Show... call takes the location
    ''' returned by the one before it.
    ''' </summary>
    Private Sub LoadPTHProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        'load page data
        i = 0
        LblIPCLeadType.Text = strIPCTerm 'Text for IPC leads
        pLoc = CboBxIPCLeadSubType.Location
        If UBound(DfltType.proc) > 0 Then
            With Me
                .CboBxIPCLeadSubType.Items.Clear()
                For i = 0 To UBound(DfltType.proc) 'add the IPC lead subtypes to the combo box
                    .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
                Next i
                i = 0
                .CboBxIPCLeadSubType.SelectedIndex = i 'set combobox index
            End With
        Else
            LblIPCLeadType.Text = LblIPCLeadType.Text & DfltType.proc(0).Descryption
        End If
        ' This calls the LoadPTHProc overload that takes single sProc entries, here the first user
        ' and default procedures.
        LoadPTHProc(UsrType.proc(i), DfltType.proc(i))
        ' Unlike the SMT loaders, ShowIPCSubType is not called here. The settings panel is placed
        ' in the PnlPthStg column, just below the lead type label.
        pLoc.X = PnlPthStg.Location.X
        pLoc.Y = LblIPCLeadType.Location.Y + LblIPCLeadType.Height
        ShowPTHStg(pLoc)
        pLoc = ShowPTHFabLvl()
        ' GEN types stop after the fabrication level and go straight to CY. MTG types get every
        ' panel in this block except the hole overload panel.
        If PrefCalcType <> CompType.GEN Then
            pLoc = ShowPTHAnnRng(pLoc)
            If PrefCalcType <> CompType.MTG Then
                pLoc = ShowPTHHoleOvrLd(pLoc)
            End If
            pLoc = ShowPTHFabAllow(pLoc)
            pLoc = ShowPTHIdOvrHole(pLoc)
            pLoc = ShowPTHOdOvrId(pLoc)
            pLoc = ShowPTHSpokeW(pLoc)
        End If
        pLoc = ShowPTHCY(pLoc)

    End Sub

    ''' <summary>
    ''' Unlike the SMT and PTH loaders, this fills the subtype combo even when the default type has
    ''' only one procedure. It then loads procedure 0 through LoadDFNEnv.
    ''' </summary>
    Private Sub LoadDFNProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        LblIPCLeadType.Text = strIPCTerm 'Text for IPC leads
        With Me
            .CboBxIPCLeadSubType.Items.Clear()
            For i = 0 To UBound(DfltType.proc) 'add the IPC lead sub types to the combo
                .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
            Next
            i = 0
            .CboBxIPCLeadSubType.SelectedIndex = i 'set combo box index
        End With

        pLoc = ShowIPCSubType()
        ' The environment is prepared before ShowSMStg, which receives the location returned by
        ' ShowIPCSubType.
        LoadDFNEnv(UsrType.proc(i), DfltType.proc(i), i)
        ShowSMStg(pLoc)

    End Sub

    ''' <summary>
    ''' Shows the environment panel with goals 2 and 3 hidden, adds the Pphy panel, and then loads
    ''' the procedure values.
    ''' </summary>
    Private Sub LoadDFNEnv(ByVal usr As sProc, ByVal dflt As sProc, ByVal i As Integer)

        ShowSMEnv()
        Me.PnlSMStg.PnlGoal2.Visible = False
        Me.PnlSMStg.PnlGoal3.Visible = False
        ShowPphy()
        LoadSMProc(usr, dflt)

    End Sub

    ''' <summary>
    ''' Same flow as LoadDFNProc, but the environment step is Load_FNEnv. This loader always passes
    ''' index 0 to it.
    ''' </summary>
    Private Sub Load_FNProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        LblIPCLeadType.Text = strIPCTerm 'Text for IPC leads
        With Me
            .CboBxIPCLeadSubType.Items.Clear()
            For i = 0 To UBound(DfltType.proc) 'add the IPC lead sub types to the combo
                .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
            Next
            i = 0
            .CboBxIPCLeadSubType.SelectedIndex = i 'set combo box index
        End With
        pLoc = ShowIPCSubType()
        Load_FNEnv(UsrType.proc(i), DfltType.proc(i), i)
        ShowSMStg(pLoc)

    End Sub

    ''' <summary>
    ''' Like LoadDFNEnv, but it first clears Check.ToHl and Check.Pphy and then chooses panels by
    ''' the subtype index.
    ''' </summary>
    Private Sub Load_FNEnv(ByVal usr As sProc, ByVal dflt As sProc, ByVal i As Integer)

        ShowSMEnv()
        Me.PnlSMStg.PnlGoal2.Visible = False
        Me.PnlSMStg.PnlGoal3.Visible = False
        Check.ToHl = False
        Check.Pphy = False
        ' Indexes 0 and 2 show the ToHl and Sd panels, and any other index shows Pphy. Called from
        ' Load_FNProc, i is always 0, so ToHl and Sd are shown.
        Select Case i
            Case 0, 2 'no procedure, DFN no vias and no pins set
                ShowToHl()
                ShowSd()

            Case Else 'DFN no pins set
                ShowPphy()

        End Select
        LoadSMProc(usr, dflt)

    End Sub

    ''' <summary>
    ''' Same flow as LoadDFNProc, with LoadOSCEnv as the environment step. It always passes index 0.
    ''' </summary>
    Private Sub LoadOscProc(ByVal UsrType As sProcType, ByVal DfltType As sProcType)

        Dim i As Integer

        SetLibIndx(UsrType.ReadFromLibraryName, UsrType.WriteToLibraryName)
        LblIPCLeadType.Text = strIPCTerm 'Text for IPC leads
        With Me
            .CboBxIPCLeadSubType.Items.Clear()
            For i = 0 To UBound(DfltType.proc) 'add the IPC lead sub types to the combo
                .CboBxIPCLeadSubType.Items.Add(DfltType.proc(i).Descryption)
            Next
            i = 0
            .CboBxIPCLeadSubType.SelectedIndex = i 'set combo box index
        End With
        pLoc = ShowIPCSubType()
        LoadOSCEnv(UsrType.proc(i), DfltType.proc(i), i)
        ShowSMStg(pLoc)

    End Sub

    ''' <summary>
    ''' Unlike the DFN routines, this keeps goal 2 visible and hides only goal 3. ToHl is always
    ''' shown, and Check.Side is cleared before the Sd panel may be shown.
    ''' </summary>
    Private Sub LoadOSCEnv(ByVal usr As sProc, ByVal dflt As sProc, ByVal i As Integer)

        ShowSMEnv()
        Me.PnlSMStg.PnlGoal3.Visible = False
        Check.Side = False
        ShowToHl()
        ' When called from LoadOscProc, i is 0, so the Sd panel is not shown on that path.
        If i > 0 Then 'OSCMil1 or OSCMil2
            ShowSd()
        End If
        LoadSMProc(usr, dflt)

    End Sub

End Class
