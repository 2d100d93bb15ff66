' Fills the current document's fabrication level, global, rule and drafting settings from default
' or user-defined templates, and shows a form that lists component types for the technology held
' in a shared field. CreateNewGlbl reads ThisDoc.Proc.iFabLvl, which CreateNewFabLvl sets, so
' calling the level routine first makes the chosen suffix match the new level. The form fills its
' list on Load and stores the chosen type code in ThisType each time the selection changes. OK
' then copies that code to CalcType, sends the form behind others and raises SelTypeOK.
Partial Module Extract
    Public Sub CreateNewFabLvl(ByVal ifablvl As Integer)
        Try
            ' A MultiPtOpt.MPFabLvl of -1 means no override, so the argument is used. For example,
            ' ifablvl = 1 with MPFabLvl = -1 gives K = 1, while MPFabLvl = 2 gives K = 2 whatever
            ' the argument.
            Dim K As Integer = If(MultiPtOpt.MPFabLvl = -1, _
                                  ifablvl, _
                                  MultiPtOpt.MPFabLvl)

            ThisDoc.Proc.iFabLvl = K

            ' Every level is stored in iFabLvl, but the FabLvl values are copied only for levels
            ' up to 3. At 4 or above they keep whatever they held before.
            If K < 4 Then
                If K = 3 Then
                    ' Level 3 is taken from the user table and lower levels from the default
                    ' table. Both branches copy the same seven fields.
                    ThisDoc.Proc.FabLvl.AnnRng = TmpCalc.Usr.Proc.FabLvls(K).AnnRng
                    ThisDoc.Proc.FabLvl.CYX = TmpCalc.Usr.Proc.FabLvls(K).CYX
                    ThisDoc.Proc.FabLvl.HoleOvrLead = TmpCalc.Usr.Proc.FabLvls(K).HoleOvrLead
                    ThisDoc.Proc.FabLvl.FabAllow = TmpCalc.Usr.Proc.FabLvls(K).FabAllow
                    ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = TmpCalc.Usr.Proc.FabLvls(K).ThrmlIDOvrHole
                    ThisDoc.Proc.FabLvl.ThrmlODOvrID = TmpCalc.Usr.Proc.FabLvls(K).ThrmlODOvrID
                    ThisDoc.Proc.FabLvl.ThrmlSpokePct = TmpCalc.Usr.Proc.FabLvls(K).ThrmlSpokePct
                Else
                    ThisDoc.Proc.FabLvl.AnnRng = TmpCalc.Dflt.Proc.FabLvls(K).AnnRng
                    ThisDoc.Proc.FabLvl.CYX = TmpCalc.Dflt.Proc.FabLvls(K).CYX
                    ThisDoc.Proc.FabLvl.HoleOvrLead = TmpCalc.Dflt.Proc.FabLvls(K).HoleOvrLead
                    ThisDoc.Proc.FabLvl.FabAllow = TmpCalc.Dflt.Proc.FabLvls(K).FabAllow
                    ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = TmpCalc.Dflt.Proc.FabLvls(K).ThrmlIDOvrHole
                    ThisDoc.Proc.FabLvl.ThrmlODOvrID = TmpCalc.Dflt.Proc.FabLvls(K).ThrmlODOvrID
                    ThisDoc.Proc.FabLvl.ThrmlSpokePct = TmpCalc.Dflt.Proc.FabLvls(K).ThrmlSpokePct
                End If
            End If
        Catch ex As Exception
            ' The exception is reported and not rethrown, so fields copied before the failure keep
            ' their new values.
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    Public Sub CreateNewGlbl()
        Try
            ThisDoc.Unit = UsrPref.Glbl.Unit.CurrentUnit
            ThisDoc.HinName = UsrPref.Glbl.HinName
            ' Both suffix tables are indexed by the environment and fabrication level indices
            ' already stored in ThisDoc.Proc.
            ThisDoc.eSufx = UsrPref.Glbl.eSufx(ThisDoc.Proc.iEnv)
            ThisDoc.fSufx = UsrPref.Glbl.fSufx(ThisDoc.Proc.iFabLvl)

            ' The flag is copied with the values so the document records which source its rules
            ' came from.
            ThisDoc.Rule.Dflt = UsrPref.Rule.Dflt
            'Extract Rule values (dflt or usr def)
            If UsrPref.Rule.Dflt Then
                ThisDoc.Rule.minG = TmpCalc.Dflt.Rule.minG
                ThisDoc.Rule.minGt = TmpCalc.Dflt.Rule.minGt
                ThisDoc.Rule.Silk2Pad = TmpCalc.Dflt.Rule.Silk2Pad
                ThisDoc.Rule.SMWebMin = TmpCalc.Dflt.Rule.SMWebMin
                ThisDoc.Rule.TrmAtK = TmpCalc.Dflt.Rule.TrmAtK
            Else
                ThisDoc.Rule.minG = TmpCalc.Usr.Rule.minG
                ThisDoc.Rule.minGt = TmpCalc.Usr.Rule.minGt
                ThisDoc.Rule.Silk2Pad = TmpCalc.Usr.Rule.Silk2Pad
                ThisDoc.Rule.SMWebMin = TmpCalc.Usr.Rule.SMWebMin
                ThisDoc.Rule.TrmAtK = TmpCalc.Usr.Rule.TrmAtK
            End If


            ThisDoc.Draft.Dflt = UsrPref.Draft.Dflt

            'Extract draft values (dflt or usr def)
            If UsrPref.Draft.Dflt Then
                ThisDoc.Draft.SilkLn = TmpCalc.Dflt.Draft.SilkLn
                ThisDoc.Draft.SilkTxt.H = TmpCalc.Dflt.Draft.SilkTxt.H
                ThisDoc.Draft.SilkTxt.Ratio = TmpCalc.Dflt.Draft.SilkTxt.Ratio
                ThisDoc.Draft.SilkMap = TmpCalc.Dflt.Draft.SilkMap
                ThisDoc.Draft.SilkRnd = TmpCalc.Dflt.Draft.SilkRnd

                ThisDoc.Draft.AsyLn = TmpCalc.Dflt.Draft.AsyLn
                ThisDoc.Draft.AssyTxt.Hmin = TmpCalc.Dflt.Draft.AssyTxt.Hmin
                ThisDoc.Draft.AssyTxt.Hmax = TmpCalc.Dflt.Draft.AssyTxt.Hmax
                ThisDoc.Draft.AssyTxt.Ratio = TmpCalc.Dflt.Draft.AssyTxt.Ratio
                ThisDoc.Draft.AssyMap = TmpCalc.Dflt.Draft.AssyMap
                ThisDoc.Draft.AssyRnd = TmpCalc.Dflt.Draft.AssyRnd

                ThisDoc.Draft.CyLn = TmpCalc.Dflt.Draft.CyLn
                ThisDoc.Draft.XonCY = TmpCalc.Dflt.Draft.XonCY
                ThisDoc.Draft.BdyOtl = TmpCalc.Dflt.Draft.BdyOtl

                ThisDoc.Draft.PmaskT = TmpCalc.Dflt.Draft.PmaskT
                ThisDoc.Draft.SmaskT = TmpCalc.Dflt.Draft.SmaskT
            Else
                ThisDoc.Draft.SilkLn = TmpCalc.Usr.Draft.SilkLn
                ThisDoc.Draft.SilkTxt.H = TmpCalc.Usr.Draft.SilkTxt.H
                ThisDoc.Draft.SilkTxt.Ratio = TmpCalc.Usr.Draft.SilkTxt.Ratio
                ThisDoc.Draft.SilkMap = TmpCalc.Usr.Draft.SilkMap
                ThisDoc.Draft.SilkRnd = TmpCalc.Usr.Draft.SilkRnd

                ThisDoc.Draft.AsyLn = TmpCalc.Usr.Draft.AsyLn
                ThisDoc.Draft.AssyTxt.Hmin = TmpCalc.Usr.Draft.AssyTxt.Hmin
                ThisDoc.Draft.AssyTxt.Hmax = TmpCalc.Usr.Draft.AssyTxt.Hmax
                ThisDoc.Draft.AssyTxt.Ratio = TmpCalc.Usr.Draft.AssyTxt.Ratio
                ThisDoc.Draft.AssyMap = TmpCalc.Usr.Draft.AssyMap
                ThisDoc.Draft.AssyRnd = TmpCalc.Usr.Draft.AssyRnd

                ThisDoc.Draft.CyLn = TmpCalc.Usr.Draft.CyLn
                ThisDoc.Draft.XonCY = TmpCalc.Usr.Draft.XonCY
                ThisDoc.Draft.BdyOtl = TmpCalc.Usr.Draft.BdyOtl

                ThisDoc.Draft.PmaskT = TmpCalc.Usr.Draft.PmaskT
                ThisDoc.Draft.SmaskT = TmpCalc.Usr.Draft.SmaskT
            End If

            ' This is copied last and only runs if no earlier assignment threw.
            ThisDoc.WarnUnsavedCalcExit = UsrPref.Glbl.WarnUnsavedCalcExit

        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub
End Module


''' <summary>
''' A form that lists the component types of one technology and hands the chosen type code to the
''' rest of the program through CalcType.
''' </summary>
Public Class SelType

    Public Event SelTypeOK()
    Public Event SelTypeCancel()

    Dim Cancel As Boolean
    Dim ComingSoon As String = " - Coming Soon"
    ''' <summary>
    ''' Shared, so it must be set before the form loads. LoadTech converts it to a Technology value.
    ''' </summary>
    Public Shared iTech As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub SelType_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' A value of 0 triggers the unsaved-part check. Setting -1 stops the prompt from
            ' appearing again on later activations.
            If Calc.PartSaved = 0 Then
                If Globals.UsrPref.Glbl.WarnUnsavedCalcExit Then
                    Dim WarnUnsavedCalcExitDialogBox As New LP_Wizard.WarnUnsavedCalcExitDialogBox
                    Select Case WarnUnsavedCalcExitDialogBox.ShowDialog()
                        Case Windows.Forms.DialogResult.Yes
                            Calc.PartSaved = -1
                        ' No or Cancel leaves PartSaved at 0, so the prompt returns the next time
                        ' the form is activated.
                        Case Windows.Forms.DialogResult.No, Windows.Forms.DialogResult.Cancel
                            Me.SendToBack()
                    End Select
                Else
                    Calc.PartSaved = -1
                End If
            End If
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
        ' Keeps the selected row highlighted while the list does not have focus.
        ListView1.HideSelection = False
    End Sub

    Private Sub SelType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadTech()
    End Sub


    Public Sub LoadTech()
        ' The first column fills the width minus a small margin. The zero-width second column
        ' holds the type code without showing it.
        ListView1.Columns(0).Width = (ListView1.Width - 4)
        ListView1.Columns(1).Width = 0
        ListView1.Items.Clear()

        Dim index As Integer = 0
        Dim TmpListViewItem As New ListViewItem
        Dim T As Technology = CType(iTech, Technology)

        ' For each part of the family, the description becomes the visible text and the type code
        ' becomes the hidden subitem.
        For index = 0 To (Components.GetFamilyPartCount(T) - 1)
            TmpListViewItem = New ListViewItem
            TmpListViewItem.Text = Components.GetCompDesc(T, index)
            TmpListViewItem.SubItems.Add(Components.GetCompType(T, index))
            ListView1.Items.Add(TmpListViewItem)
        Next

        ' Sorting orders the rows by description. Selecting the top row then fires
        ' SelectedIndexChanged, which sets ThisType before the user acts.
        ListView1.Sort()
        ListView1.TopItem.Selected = True
        ListView1.Select()
        ' Reset on each load. ButtonClose_Click sets it to True.
        Cancel = False
    End Sub

    Private Sub LstBxFamily_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim aSelectedItems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
        Dim aListViewItem As New ListViewItem
        ' Only the last selected item's code survives the loop. With nothing selected, ThisType
        ' keeps its earlier value.
        For Each aListViewItem In aSelectedItems
            ThisType = aListViewItem.SubItems(1).Text
        Next

        PictureBox1.Image = Components.GetPicByCompType(ThisType)
        Label1.Text = Components.GetLabelByCompType(ThisType)

        ' The label is hidden when the component type has no label text.
        Label1.Visible = (Label1.Text <> "")
    End Sub

    Private Sub Listview1_Return(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' Enter, the OK button and a double-click all go through the same OK routine.
        If e.KeyCode = Keys.Enter Then
            OK()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        OK()
    End Sub
    Private Sub ListView1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        OK()
    End Sub
    Public Sub OK()
        ' An empty type is ignored without a message, so the form stays open and usable.
        If (ThisType = "") Then
            Exit Sub            'non blocking UI
        Else
            CalcType = ThisType
            ' The form is sent behind others rather than closed, so it can be shown again with its
            ' list intact.
            Me.SendToBack()
            RaiseEvent SelTypeOK()
        End If
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Marks that the form was closed by the button rather than by OK.
        Cancel = True
        Me.Close()
    End Sub


End Class
