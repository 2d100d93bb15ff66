' Handles the wizard form's output page. It has an attribute grid, a combo box that picks the
' target system and shows one settings group per tool, and text boxes for each tool's folders and
' layer names. After each cell edit, the grid rows are copied into ThisDoc.Attribs. Choosing a
' target runs CadToolChanged, which hides every group, places the library-name panel, checks the
' chosen version through ChkCanDo, shows the matching group and resizes the form through
' AdjFormHeight. A failed check sets the combo back to index 0. Most text handlers only clear
' their box's ErrorProvider1 mark, and the defaults buttons reload layer names from UsrPref.
Partial Public Class WizIO
    Inherits System.Windows.Forms.Form

    Private Sub BtnClrAttrib_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnClrAttrib.Click
        Dim Temp As String = My.Resources.ThisWillEraseAllAttributeValuesExceptTheDescriptionDoYouWantToContinue
        ' Nothing is changed unless MessageYN returns "Y" after the warning is shown.
        If MessageYN(Temp) = "Y" Then
            Dim i As Integer
            For i = 0 To DataGridView1.Rows.Count - 1 Step 1
                ' Rows whose name cell is empty are skipped. The row whose name equals
                ' DfltPref.Glbl.Attribs(0).Name keeps its value, and every other named row gets an
                ' empty value in column 2.
                If DataGridView1.Rows(i).Cells(1).Value IsNot Nothing Then
                    If DataGridView1.Rows(i).Cells(1).Value.ToString <> _
                           DfltPref.Glbl.Attribs(0).Name Then
                        DataGridView1.Rows(i).Cells(2).Value = ""
                    End If
                End If
            Next i

        End If

    End Sub

    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, _
             ByVal e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        'Cell "ErrorText" is set to "" when most column 1 cells are
        '  clicked. This is so attribute names do not retain an invalid name
        '  error text. The "ErrorText" property is not returned back to 
        '  another cell, only the individual cell clicked. 

        With DataGridView1.Item(1, e.RowIndex)
            ' The edited column is not checked, so starting an edit in any cell of a row clears
            ' the error mark on that row's name cell in column 1.
            If .ErrorText <> "" Then
                .ErrorText = ""
            End If
        End With
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles DataGridView1.CellEndEdit
        Dim i As Integer
        ' Rebuilds ThisDoc.Attribs from the whole grid after every edit, not just the edited row.
        ' Array index i matches grid row i.
        For i = 0 To DataGridView1.Rows.Count - 1 Step 1
            If Not DataGridView1.Rows(i).Cells(1).Value Is Nothing Then
                ' The upper bound follows the last row with a name. For example, if rows 0, 1 and
                ' 3 have names and row 2 is blank, the array ends with bound 3, and entry 2 keeps
                ' whatever it held before.
                ReDim Preserve ThisDoc.Attribs(i)
                ThisDoc.Attribs(i).name = _
                    DataGridView1.Rows(i).Cells(1).Value.ToString
                ' An empty include or value cell leaves the earlier field value in place rather
                ' than resetting it.
                If Not DataGridView1.Rows(i).Cells(0).Value Is Nothing Then
                    ThisDoc.Attribs(i).include = DataGridView1.Rows(i).Cells(0).Value
                End If
                If Not DataGridView1.Rows(i).Cells(2).Value Is Nothing Then
                    ThisDoc.Attribs(i).value = _
                        DataGridView1.Rows(i).Cells(2).Value.ToString
                End If
            End If
        Next i
        ' Marks ThisDoc's attributes as filled from the grid.
        ThisDoc.AttribsFromEdit = True

    End Sub

    Private Sub DataGridView1_UserDeletingRow(ByVal sender As Object, _
          ByVal e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        ' Cancelling the event keeps the row whose name matches the first global attribute name,
        ' so users can't delete it.
        If CStr(e.Row.Cells(1).Value) = DfltPref.Glbl.Attribs(0).Name Then
            e.Cancel = True
            Exit Sub 'do not delete the 1st row
        End If       'including headings
    End Sub

    Private Sub CboBxCADType_SelectedIndexChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles CboBxCADType.SelectionChangeCommitted

        ' This handler is wired to SelectionChangeCommitted, which WinForms raises only for user
        ' changes. Setting SelectedIndex = 0 in code inside CadToolChanged therefore does not call
        ' CadToolChanged again.
        CadToolChanged()

    End Sub

    ''' <summary>
    ''' Lays out the page for the target in CboBxCADType. The steps are: clear old state, hide all
    ''' tool groups, place the library-name panel, size the form, then show the one group whose
    ''' version passes ChkCanDo.
    ''' </summary>
    Private Sub CadToolChanged()

        ' The land-pattern name error is cleared even when input is inhibited.
        ErrorProvider1.SetError(TxtBxLPName, "")

        If InhibitInp Then Exit Sub

        ' iOffset is the form height added below the tool group. It starts at 50 and grows when
        ' the library-name panel is shown.
        Dim iOffset As Integer = 50
        Dim PrevInhibit As Boolean
        ' The flag is always False here because of the early exit above. It is put back at the end
        ' so anything called in between cannot leave it changed.
        PrevInhibit = InhibitInp

        ' Also sets WizOut.TargetSys to Nothing. The next line sets it again from the combo box.
        HideCadTools()

        WizOut.TargetSys = CboBxCADType.SelectedItem.ToString
        ' This local XY hides the form's XY member, which is reached as Me.XY. The local one is
        ' the top-left corner where the panel and tool group are placed.
        Dim XY As New Point 'X is relative to the XY of the GrpBx 
        XY.Y = Me.XY.Y

        PnlLibName.Visible = False
        ' The library name panel appears only in multi-part mode with a real target system
        ' selected.
        If MultiPtOpt.PartInSingleMode = False Then 'off in multimode
            If WizOut.TargetSys <> strNone Then
                PnlLibName.Visible = True
                PnlLibName.Location = New Point(PnlLibName.Location.X, XY.Y)
                ' Moves the tool group down below the panel and makes the form taller by the same
                ' amount. For example, a 30-pixel panel moves XY.Y down 38 and raises iOffset from
                ' 50 to 88.
                XY.Y += PnlLibName.Height + 8
                iOffset += PnlLibName.Height + 8
            End If
        End If

        XY.X = Me.XY.X

        ' This default height remains when a tool fails ChkCanDo. The Case Else branch replaces
        ' it.
        AdjFormHeight(Me.XY.Y + iOffset)

        Select Case WizOut.TargetSys
            Case DfltPref.Wzrd.CadTool.Allegro.Name
                ' The version checked is the one selected in that tool's own version combo. The
                ' Board Station, Expedition and XCAM branches always check Versions(0).
                If ChkCanDo(DfltPref.Wzrd.CadTool.Allegro.Versions(CboBxAllVer.SelectedIndex)) Then
                    GrpBxAllegro.Location = XY
                    GrpBxAllegro.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxAllegro.Size.Height + iOffset)
                Else
                    ' Going back to index 0 does not hide anything here, because HideCadTools
                    ' already hid every group. WizOut.TargetSys keeps the rejected name.
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.BoardStation.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.BoardStation.Versions(0)) Then
                    GrpBxBdSta.Location = XY
                    GrpBxBdSta.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxBdSta.Size.Height + iOffset)
                Else
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.Expedition.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.Expedition.Versions(0)) Then
                    GrpBxExpedition.Location = XY
                    GrpBxExpedition.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxExpedition.Size.Height + iOffset)
                Else
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.Orcad_PCB.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.Orcad_PCB.Versions(CboBxOrcadPcbVer.SelectedIndex)) Then
                    GrpBxOrcadPcb.Location = XY
                    GrpBxOrcadPcb.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxOrcadPcb.Size.Height + iOffset)
                Else
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.Pads.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.Pads.Versions(CboBxPadsVer.SelectedIndex)) Then
                    GrpBxPads.Location = XY
                    GrpBxPads.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxPads.Size.Height + iOffset)
                    ' Running the version handler shows or hides the alpha sub-group and resizes
                    ' GrpBxPads. It then sets the form height again from the group's new size,
                    ' which replaces the value just set.
                    CboBxPadsVer_SelectedIndexChanged(Me, New System.EventArgs())
                Else
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.Pads_Ascii.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.Pads_Ascii.Versions(CboBxPascVer.SelectedIndex)) Then
                    GrpBxPasc.Location = XY
                    GrpBxPasc.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxPasc.Size.Height + iOffset)
                    ' Runs the Pads_Ascii version handler after the group is shown so that its own
                    ' layout logic runs.
                    CboBxPascVer_SelectedIndexChanged(Me, New System.EventArgs())
                Else
                    CboBxCADType.SelectedIndex = 0
                End If
            Case DfltPref.Wzrd.CadTool.XCAM.Name
                If ChkCanDo(DfltPref.Wzrd.CadTool.XCAM.Versions(0)) Then
                    GrpBxXCAM.Location = XY
                    GrpBxXCAM.Visible = True
                    AdjFormHeight(Me.XY.Y + GrpBxXCAM.Size.Height + iOffset)
                Else
                    CboBxCADType.SelectedIndex = 0
                End If

            Case Else
                ' Uses the local XY.Y, so the height includes the library-name panel's offset when
                ' that panel is shown.
                AdjFormHeight(XY.Y + 44)
                'NOTE: form length from the location of the top
                '  of the Wizard GroupBox to the bottom of 
                '  an empty GroupBox (LnOut.Lng). Adjusted so 
                '    0.14 cm will fit. (0.04 cm left from the
                '    top of the WzrdSelect_LbBx and 0.14 from the 
                '    bottom of the control and to the end of the GrpBox. 
        End Select

        InhibitInp = PrevInhibit

    End Sub

    ''' <summary>
    ''' Returns whether the given tool version supports ThisDoc.Unit. In single-part mode it also
    ''' checks support for the land pattern's rounded-rectangle and finger shapes. Only the first
    ''' failing check shows a message. Example: unit Mils, CanDoUnits.mil True, CanDoShape.RndRect
    ''' False, single mode, HasRndRect True gives the rounded-rectangle warning and returns False.
    ''' </summary>
    Private Function ChkCanDo(ByVal ThisTool As sCADVersion) As Boolean
        'ChkCanDo is called from CadToolChanged and also from CboBxPadsVer
        '  SelectionChangeCommitted.
        Dim SelectedText As String

        ' Any unit not listed, including millimetres, falls to the Case Else branch and is checked
        ' against CanDoUnits.mm.
        Select Case ThisDoc.Unit
            Case iUnit.Micrometers
                SelectedText = My.Resources.Micrometers
                ChkCanDo = ThisTool.CanDoUnits.u
            Case iUnit.Inches
                SelectedText = My.Resources.Inches
                ChkCanDo = ThisTool.CanDoUnits.inch
            Case iUnit.Mils
                SelectedText = My.Resources.Mils
                ChkCanDo = ThisTool.CanDoUnits.mil
            Case Else
                SelectedText = My.Resources.Millimeters
                ChkCanDo = ThisTool.CanDoUnits.mm

        End Select

        ' The function's return value is set here by the unit check. The shape branches below run
        ' only when that check passed.
        If ChkCanDo = False Then
            ' Makes the form visible before the message box appears.
            Me.Show()
            MsgBox(String.Format(My.Resources.TheCalculatedUnitSelection01IsNotSupportedForTheSelectedCADTool, _
                           SelectedText, Environment.NewLine), _
                       MsgBoxStyle.Exclamation, ProductID)
        ElseIf ThisTool.CanDoShape.RndRect = False AndAlso _
                   (MultiPtOpt.PartInSingleMode And LandPatrn.Warn.HasRndRect) Then
            Me.Show()
            MsgBox(String.Format(My.Resources.LandPatternContainsARoundedRectangularShape0WhichIsNotSupportedForTheSelectedCADTool, _
                           Environment.NewLine), _
                       MsgBoxStyle.Exclamation, ProductID)
            ChkCanDo = False
        ElseIf ThisTool.CanDoShape.DRect = False AndAlso _
                  (MultiPtOpt.PartInSingleMode And LandPatrn.Warn.HasDRect) Then
            Me.Show()
            MsgBox(String.Format(My.Resources.LandPatternContainsAFingerShape0WhichIsNotSupportedForTheSelectedCADTool, _
                           Environment.NewLine), _
                       MsgBoxStyle.Exclamation, ProductID)
            ChkCanDo = False
        End If

    End Function

    Private Sub HideCadTools()

        ' Clears the target before the groups are hidden. CadToolChanged sets it again straight
        ' after calling this.
        WizOut.TargetSys = Nothing

        GrpBxAllegro.Visible = False
        GrpBxBdSta.Visible = False
        GrpBxExpedition.Visible = False
        GrpBxOrcadPcb.Visible = False
        GrpBxPads.Visible = False
        GrpBxPasc.Visible = False
        GrpBxXCAM.Visible = False

    End Sub

    Private Sub BtnPlbBrowse_Click(ByVal sender As System.Object, _
               ByVal e As System.EventArgs) Handles BtnPlbBrowse.Click

        ErrorProvider1.SetError(TxtBxPlbFileName, "")

        ' The first filter entry is selected by default. "All Files" allows any extension.
        SaveFileDialog1.Filter = "PCBM Library Files (.plb09)|*.plb09|All Files|*.*"
        ' The dialog opens in the folder given by Form1.usrWizCADName.
        SaveFileDialog1.InitialDirectory = Form1.usrWizCADName

        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            TxtBxPlbFileName.Text = SaveFileDialog1.FileName
        End If

    End Sub

    Private Sub TxtBxPlbFileName_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxPlbFileName.TextChanged
        ' Shows the full path as a tooltip, so long paths that don't fit in the box can still be
        ' read.
        ToolTip1.SetToolTip(TxtBxPlbFileName, TxtBxPlbFileName.Text)
        ErrorProvider1.SetError(TxtBxPlbFileName, "")
    End Sub

    Private Sub TxtBxLibName_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxLibName.TextChanged
        xLibName = TxtBxLibName.Text
        ' Copies the library name into the PADS library box. That box's TextChanged handler then
        ' clears its error mark.
        TxtBxPadsLib.Text = TxtBxLibName.Text
    End Sub

    Private Sub TxtBxLPName_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxLPName.TextChanged
        ErrorProvider1.SetError(TxtBxLPName, "")
        ' LandPatrn.Name is not changed while InhibitInp is set, so filling the box in code does
        ' not overwrite the pattern name.
        If InhibitInp Then Exit Sub
        LandPatrn.Name = TxtBxLPName.Text
    End Sub

#Region "Allegro"

    Private Sub ChkBxWritePlb_CheckedChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles ChkBxWritePlb.CheckedChanged
        ErrorProvider1.SetError(TxtBxPlbFileName, "")
        ' The file name box and browse button are usable only while writing the library file is
        ' checked.
        TxtBxPlbFileName.Enabled = ChkBxWritePlb.Checked
        BtnPlbBrowse.Enabled = ChkBxWritePlb.Checked
    End Sub

    Private Sub TxtBxAllScrFileDir_TextChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles TxtBxAllScrFileDir.TextChanged, TextBox1.TextChanged
        ToolTip1.SetToolTip(TxtBxAllScrFileDir, TxtBxAllScrFileDir.Text)
        ErrorProvider1.SetError(TxtBxAllScrFileDir, "")
    End Sub

    Private Sub BtnAllScrFileDir_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles BtnAllScrFileDir.Click, Button2.Click
        ErrorProvider1.SetError(TxtBxAllScrFileDir, "")
        ' The current text is passed to GetFolder, and its result replaces the text.
        TxtBxAllScrFileDir.Text = GetFolder(TxtBxAllScrFileDir.Text)
    End Sub

    Private Sub TxtBxAllSMT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllSMT.TextChanged, TextBox8.TextChanged
        ErrorProvider1.SetError(TxtBxAllSMT, "")
    End Sub

    Private Sub TxtBxAllSMB_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllSMB.TextChanged, TextBox7.TextChanged
        ErrorProvider1.SetError(TxtBxAllSMB, "")
    End Sub

    Private Sub TxtBxAllPMT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllPMT.TextChanged, TextBox6.TextChanged
        ErrorProvider1.SetError(TxtBxAllPMT, "")
    End Sub

    Private Sub TxtBxAllSST_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllSST.TextChanged, TextBox5.TextChanged
        ErrorProvider1.SetError(TxtBxAllSST, "")
    End Sub

    Private Sub TxtBxAllADT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllADT.TextChanged, TextBox4.TextChanged
        ErrorProvider1.SetError(TxtBxAllADT, "")
    End Sub

    Private Sub TxtBxAllCY_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxAllCY.TextChanged, TextBox3.TextChanged
        ErrorProvider1.SetError(TxtBxAllCY, "")
    End Sub

    Private Sub TxtBxAll3D_TextChanged(ByVal sender As System.Object, _
               ByVal e As System.EventArgs) Handles TxtBxAll3D.TextChanged, TextBox2.TextChanged
        ErrorProvider1.SetError(TxtBxAll3D, "")
    End Sub

    Private Sub BtnAllDflts_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles BtnAllDflts.Click, Button1.Click

        ' Reloads the seven Allegro layer boxes from the user preferences.
        SetAllegroDflts()

    End Sub

    Private Sub SetAllegroDflts()
        ' Layer names are read from LyrNames indexes 1 to 7. Index 0 is not used for Allegro.
        TxtBxAllSMT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(1)
        TxtBxAllSMB.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(2)
        TxtBxAllPMT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(3)
        TxtBxAllSST.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(4)
        TxtBxAllADT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(5)
        TxtBxAllCY.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(6)
        TxtBxAll3D.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(7)
    End Sub

    ''' <summary>
    ''' Fills the same boxes from the same UsrPref entries as SetAllegroDflts.
    ''' </summary>
    Private Sub SetUsrAllDflts()
        TxtBxAllSMT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(1)
        TxtBxAllSMB.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(2)
        TxtBxAllPMT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(3)
        TxtBxAllSST.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(4)
        TxtBxAllADT.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(5)
        TxtBxAllCY.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(6)
        TxtBxAll3D.Text = UsrPref.Wzrd.CadTool.Allegro.LyrNames(7)
    End Sub

#End Region

#Region "Board_Station"
    Private Sub BtnBdStaDir_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnBdStaDir.Click
        ErrorProvider1.SetError(TxtBxBdStaDir, "")
        TxtBxBdStaDir.Text = GetFolder(TxtBxBdStaDir.Text)
    End Sub

    Private Sub TxtBxBdstaDir_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxBdStaDir.TextChanged
        ToolTip1.SetToolTip(TxtBxBdStaDir, TxtBxBdStaDir.Text)
        ErrorProvider1.SetError(TxtBxBdStaDir, "")
    End Sub

    Private Sub BtnBstaDflts_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles BtnBstaDflts.Click

        SetUsrBstaDflts()

    End Sub

    ''' <summary>
    ''' Board Station uses LyrNames indexes 0 to 8, one per box, with top and bottom layer boxes
    ''' ahead of the shared layer set.
    ''' </summary>
    Private Sub SetUsrBstaDflts()
        TxtBxBstaTop.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(0)
        TxtBxBstaBot.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(1)
        TxtBxBstaSMT.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(2)
        TxtBxBstaSMB.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(3)
        TxtBxBstaPMT.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(4)
        TxtBxBstaSST.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(5)
        TxtBxBstaADT.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(6)
        TxtBxBstaCY.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(7)
        TxtBxBsta3D.Text = UsrPref.Wzrd.CadTool.BoardStation.LyrNames(8)
    End Sub
#End Region

#Region "Expedition"
    Private Sub BtnExpDir_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnExpDir.Click
        ErrorProvider1.SetError(TxtBxExpDir, "")
        TxtBxExpDir.Text = GetFolder(TxtBxExpDir.Text)
    End Sub

    Private Sub TxtBxExpDir_TextChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles TxtBxExpDir.TextChanged
        ToolTip1.SetToolTip(TxtBxExpDir, TxtBxExpDir.Text)
        ErrorProvider1.SetError(TxtBxExpDir, "")
    End Sub

#End Region

#Region "OrcadPcb"

    Private Sub TxtBxOrcadScrDir_TextChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles TxtBxOrcadScrDir.TextChanged
        ToolTip1.SetToolTip(TxtBxOrcadScrDir, TxtBxOrcadScrDir.Text)
        ErrorProvider1.SetError(TxtBxOrcadScrDir, "")
    End Sub

    Private Sub BtnOrcadPcbScrFileDir_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnOrcadPcbScrFileDir.Click
        ErrorProvider1.SetError(TxtBxOrcadScrDir, "")
        TxtBxOrcadScrDir.Text = GetFolder(TxtBxOrcadScrDir.Text)
    End Sub

    Private Sub TxtBxOrPSMT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPSMT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSMT, "")
    End Sub

    Private Sub TxtBxOrPSMB_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPSMB.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSMB, "")
    End Sub

    Private Sub TxtBxOrPPMT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPPMT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPPMT, "")
    End Sub

    Private Sub TxtBxOrPSST_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPSST.TextChanged
        ErrorProvider1.SetError(TxtBxOrPSST, "")
    End Sub

    Private Sub TxtBxOrPADT_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPADT.TextChanged
        ErrorProvider1.SetError(TxtBxOrPADT, "")
    End Sub

    Private Sub TxtBxOrPCY_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrPCY.TextChanged
        ErrorProvider1.SetError(TxtBxOrPCY, "")
    End Sub

    Private Sub TxtBxOrP3D_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxOrP3D.TextChanged
        ErrorProvider1.SetError(TxtBxOrP3D, "")
    End Sub

    Private Sub BtnOrPDflts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOrPDflts.Click
        ' Reloads the seven OrCAD layer boxes from the user preferences.
        SetOrcadPCBDflts()
    End Sub

    Private Sub SetOrcadPCBDflts()
        ' As with Allegro, OrCAD layer names come from indexes 1 to 7.
        TxtBxOrPSMT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1)
        TxtBxOrPSMB.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2)
        TxtBxOrPPMT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3)
        TxtBxOrPSST.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4)
        TxtBxOrPADT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5)
        TxtBxOrPCY.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6)
        TxtBxOrP3D.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7)
    End Sub

    Private Sub SetUsrOrcadPcbDflts()
        TxtBxOrPSMT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(1)
        TxtBxOrPSMB.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(2)
        TxtBxOrPPMT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(3)
        TxtBxOrPSST.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(4)
        TxtBxOrPADT.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(5)
        TxtBxOrPCY.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(6)
        TxtBxOrP3D.Text = UsrPref.Wzrd.CadTool.Orcad_PCB.LyrNames(7)
    End Sub

#End Region

#Region "PADS"

    Private Sub CboBxPadsVer_SelectionChangeCommitted(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles CboBxPadsVer.SelectionChangeCommitted

        ' The result is not used. The check only warns about a version that can't be used, and the
        ' selection stays as chosen.
        ChkCanDo(DfltPref.Wzrd.CadTool.Pads.Versions(CboBxPadsVer.SelectedIndex))

    End Sub

    Private Sub CboBxPadsVer_SelectedIndexChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles CboBxPadsVer.SelectedIndexChanged

        'Adjust the Form's height to fit the
        '  selected parameters.

        Dim YOffset As Integer
        Dim ThisHeight As Integer

        ' The gap in pixels added below the lowest visible sub-group inside GrpBxPads.
        YOffset = 8 'Vertical offset between tools

        'Called from CadToolChanged
        If CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(4).Name Or _
                CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(5).Name Or _
                CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(6).Name Or _
                CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(7).Name Or _
                CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(8).Name Or _
                CboBxPadsVer.SelectedItem.ToString = DfltPref.Wzrd.CadTool.Pads.Versions(9).Name Then
            ' Versions at indexes 4 to 9 show the alpha sub-group, and GrpBxPads grows to its
            ' bottom plus the gap. For example, the alpha group at Y 200 with height 100 gives
            ' GrpBxPads a height of 308.
            GrpBxPadsAlpha.Visible = True
            GrpBxPads.Height = GrpBxPadsAlpha.Location.Y + GrpBxPadsAlpha.Height + YOffset
        Else
            GrpBxPadsAlpha.Visible = False
            ' All other versions end GrpBxPads just below the layers sub-group.
            GrpBxPads.Height = GrpBxPadsLyrs.Location.Y + GrpBxPadsLyrs.Height + YOffset
        End If
        ThisHeight = 40
        ' The form is sized to the group's bottom plus 40. For example, a group at Y 120 with
        ' height 308 gives 468.
        AdjFormHeight(GrpBxPads.Location.Y + GrpBxPads.Size.Height + ThisHeight)

    End Sub

    Private Sub ChkBxPadsPType_CheckedChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles ChkBxPadsPType.CheckedChanged
        EnablePadsLibName()
    End Sub

    Private Sub ChkBxPadsDecal_CheckedChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles ChkBxPadsDecal.CheckedChanged
        EnablePadsLibName()
    End Sub

    ''' <summary>
    ''' The PADS library-name panel is enabled while either the part-type or the decal box is
    ''' checked. When neither is checked, its error mark is cleared so a hidden error is not left
    ''' behind.
    ''' </summary>
    Private Sub EnablePadsLibName()
        If ChkBxPadsPType.Checked = True _
            Or ChkBxPadsDecal.Checked = True Then
            PnlPadsLibName.Enabled = True
        Else
            PnlPadsLibName.Enabled = False
            ErrorProvider1.SetError(TxtBxPadsLib, "")
        End If
    End Sub

    Private Sub TxtBxPadsLib_TextChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles TxtBxPadsLib.TextChanged
        ErrorProvider1.SetError(TxtBxPadsLib, "")
    End Sub

    Private Sub TxtBxPadsDir_TextChanged(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles TxtBxPadsDir.TextChanged
        ToolTip1.SetToolTip(TxtBxPadsDir, TxtBxPadsDir.Text)
        ErrorProvider1.SetError(TxtBxPadsDir, "")
    End Sub

    Private Sub BtnPadsDir_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnPadsDir.Click
        ErrorProvider1.SetError(TxtBxPadsDir, "")
        ' The browsed folder replaces the box text, which raises TextChanged and updates the
        ' tooltip.
        TxtBxPadsDir.Text = GetFolder(TxtBxPadsDir.Text)
    End Sub

#End Region

End Class
