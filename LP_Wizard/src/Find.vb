' A find-and-replace dialog that gathers search settings into the shared LibMgr.FindRepl object
' and raises an event so that a listener carries out the search. Each action button sets its own
' mode flag, clears the other three, copies the options with SetOpt and raises its matching event.
' Option and history changes raise Change instead. Two toolbar buttons switch between find and
' replace layouts, and HideRepl and ShowRepl move the options panel and resize the form through
' the shared Globals.pLoc. Closing only hides the form, so one instance and its control state
' persist between uses.
Imports System.Text.RegularExpressions

Public Class Find

    ''' <summary>
    ''' Read only in Load, so it must be set before the form first loads for the replace toolbar
    ''' button and its separator to be shown.
    ''' </summary>
    Public Shared EnRepl As Boolean

    Public Event FindNext()
    Public Event ListAll()
    Public Event Replace()
    Public Event ReplaceAll()
    Public Event Change()

    Private Sub Find_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ToolStripButtonFind.Checked = True
        ToolStripButtonRepl.Checked = False
        ToolStripButtonRepl.Visible = EnRepl
        ToolStripSeparator1.Visible = EnRepl
        HideRepl()
        BtnFind.Enabled = False
        BtnList.Enabled = False
        ' The form starts in find layout, with Find and List disabled until CboBxFind has text. In
        ' SetOpt, index 1 here selects regex mode.
        CboBxMatchAdvanced.SelectedIndex = 1

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancelling the close and hiding keeps the form, its history lists and its options alive
        ' for the next Show.
        e.Cancel = True
        Me.Hide()

    End Sub

    Private Sub Find_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim c As Integer
        Dim i As Integer
        Dim str As String
        ' The Look list is rebuilt only if it differs from arrLook. When the counts match and
        ' every item matches, the loop ends with c equal to Count and nothing is rebuilt. With 3
        ' items where item 1 differs, c stops at 1 and the list is rebuilt. When the counts
        ' differ, c stays 0 and the list is rebuilt unless arrLook is empty.
        If CboBxLook.Items.Count = LibMgr.FindRepl.arrLook.Count Then
            For c = 0 To LibMgr.FindRepl.arrLook.Count - 1
                If CStr(CboBxLook.Items(c)) <> LibMgr.FindRepl.arrLook(c).ToString Then
                    Exit For
                End If
            Next
        End If
        If c < LibMgr.FindRepl.arrLook.Count Then
            i = 0
            CboBxLook.Items.Clear()
            For c = 0 To LibMgr.FindRepl.arrLook.Count - 1
                str = LibMgr.FindRepl.arrLook(c).ToString
                CboBxLook.Items.Add(str)
                ' The selection becomes the last entry equal to strLook, or 0 if there is none.
                ' Setting SelectedIndex fires CboBxLook_SelectedIndexChanged, which writes strLook
                ' back and raises Change.
                If str = LibMgr.FindRepl.strLook Then i = c
            Next
            CboBxLook.SelectedIndex = i
        End If
    End Sub

    Private Sub ToolStripButtonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFind.Click

        ' Either toolbar button leaves exactly one of the pair checked. Clicking the already
        ' checked one only reapplies the current layout.
        If ToolStripButtonRepl.Checked Then
            ToolStripButtonFind.Checked = True
            ToolStripButtonRepl.Checked = False
        End If
        Task()

    End Sub

    Private Sub ToolStripButtonRepl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRepl.Click

        If ToolStripButtonFind.Checked Then
            ToolStripButtonRepl.Checked = True
            ToolStripButtonFind.Checked = False
        End If

        Task()

    End Sub
    
    Private Sub Task()


        If ToolStripButtonFind.Checked Then
            HideRepl()
        Else
            ShowRepl()
        End If

    End Sub
    
    Private Sub HideRepl()

      PnlReplace.Visible = False
      BtnRepl.Visible = False
      BtnReplAll.Visible = False

      ' The options panel takes the replace panel's place so no gap is left. The form's minimum
      ' width is fixed at 312, and its height is the options panel's bottom plus a 40 pixel
      ' margin.
      PnlOpt.Location = PnlReplace.Location

      Globals.pLoc.X = 312
      Globals.pLoc.Y = PnlOpt.Location.Y + PnlOpt.Height + 40

      MinimumSize = Globals.pLoc
      Me.Height = Globals.pLoc.Y

    End Sub

    Private Sub ShowRepl()

      PnlReplace.Visible = True
      BtnRepl.Visible = True
      BtnReplAll.Visible = True

      ' PnlReplace is never moved, so toggling the layouts repeatedly puts the options panel back
      ' in the same two positions.
      Globals.pLoc.X = PnlOpt.Location.X
      Globals.pLoc.Y = PnlReplace.Location.Y + PnlReplace.Height
      PnlOpt.Location = Globals.pLoc

      Globals.pLoc.X = 312
      Globals.pLoc.Y = PnlOpt.Location.Y + PnlOpt.Height + 40

      MinimumSize = Globals.pLoc
      Me.Height = Globals.pLoc.Y

    End Sub

    Private Sub BtnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFind.Click

        ' Only one mode flag is true at a time, so the listener can tell which button raised the
        ' event.
        LibMgr.FindRepl.FindNxt = True
        LibMgr.FindRepl.ListAll = False
        LibMgr.FindRepl.ReplNxt = False
        LibMgr.FindRepl.ReplAll = False

        SetOpt()
        RaiseEvent FindNext()

    End Sub

    Private Sub BtnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnList.Click

        LibMgr.FindRepl.FindNxt = False
        LibMgr.FindRepl.ListAll = True
        LibMgr.FindRepl.ReplNxt = False
        LibMgr.FindRepl.ReplAll = False

        SetOpt()
        RaiseEvent ListAll()

    End Sub

    Private Sub BtnRepl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRepl.Click

        LibMgr.FindRepl.FindNxt = False
        LibMgr.FindRepl.ListAll = False
        LibMgr.FindRepl.ReplNxt = True
        LibMgr.FindRepl.ReplAll = False

        SetOpt()
        RaiseEvent Replace()

    End Sub

    Private Sub BtnReplAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReplAll.Click

        LibMgr.FindRepl.FindNxt = False
        LibMgr.FindRepl.ListAll = False
        LibMgr.FindRepl.ReplNxt = False
        LibMgr.FindRepl.ReplAll = True

        SetOpt()
        RaiseEvent ReplaceAll()

    End Sub

    Private Sub SetOpt()

        ' Text is stored as typed when case matters. Otherwise it is lowercased, except in regex
        ' mode, where lowercasing would change case-sensitive tokens such as \W into \w.
        If ChkBxMatchCase.Checked Then
            LibMgr.FindRepl.MatchCase = RegexOptions.None
            LibMgr.FindRepl.strFind = CboBxFind.Text
        Else
            LibMgr.FindRepl.MatchCase = RegexOptions.IgnoreCase
            If ChkBxMatchAdvanced.Checked AndAlso CboBxMatchAdvanced.SelectedIndex = 1 Then
                LibMgr.FindRepl.strFind = CboBxFind.Text
            Else
                LibMgr.FindRepl.strFind = CboBxFind.Text.ToLower
            End If
        End If
        LibMgr.FindRepl.MatchWord = ChkBxMatchWord.Checked
        LibMgr.FindRepl.strRepl = CboBxReplace.Text
        LibMgr.FindRepl.strLook = CboBxLook.Text

        ' Index 0 means wildcards and index 1 means regex. With the checkbox cleared, both are off
        ' whatever the combo shows.
        If ChkBxMatchAdvanced.Checked AndAlso CboBxMatchAdvanced.SelectedIndex = 0 Then
            LibMgr.FindRepl.UseWildcards = True
            LibMgr.FindRepl.UseRegEx = False
        ElseIf ChkBxMatchAdvanced.Checked AndAlso CboBxMatchAdvanced.SelectedIndex = 1 Then
            LibMgr.FindRepl.UseWildcards = False
            LibMgr.FindRepl.UseRegEx = True
        Else
            LibMgr.FindRepl.UseWildcards = False
            LibMgr.FindRepl.UseRegEx = False
        End If

    End Sub

    Private Sub CboBxLook_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxLook.SelectedIndexChanged

        LibMgr.FindRepl.strLook = CboBxLook.SelectedItem.ToString
        InpChanged()

    End Sub

    Private Sub CboBxFind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxFind.SelectedIndexChanged

        ' Copies the chosen history entry into the edit text, which also re-evaluates the Find and
        ' List buttons.
        CboBxFind.Text = CboBxFind.SelectedItem.ToString
        InpChanged()

    End Sub

    Private Sub CboBxFind_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxFind.Leave

        ' New text goes to the top of the history, and the list is trimmed from the bottom to 8
        ' entries. For example, inserting into a full list of 8 makes 9, and the oldest entry is
        ' then removed. Empty text is added too if it is not already present.
        If Not CboBxFind.Items.Contains(CboBxFind.Text) Then
            CboBxFind.Items.Insert(0, CboBxFind.Text)
            InpChanged()
        End If
        Do While CboBxFind.Items.Count > 8
            CboBxFind.Items.RemoveAt(CboBxFind.Items.Count - 1)
        Loop

    End Sub

    Private Sub CboBxReplace_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxReplace.SelectedIndexChanged

        CboBxReplace.Text = CboBxReplace.SelectedItem.ToString

    End Sub

    Private Sub CboBxReplace_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxReplace.Leave

        ' Works like the find history, capped at 8 entries, and raises Change when a new entry is
        ' added.
        If Not CboBxReplace.Items.Contains(CboBxReplace.Text) Then
            CboBxReplace.Items.Insert(0, CboBxReplace.Text)
            InpChanged()
        End If
        Do While CboBxReplace.Items.Count > 8
            CboBxReplace.Items.RemoveAt(CboBxReplace.Items.Count - 1)
        Loop

    End Sub

    Private Sub ChkBxMatchCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxMatchCase.CheckedChanged

        InpChanged()

    End Sub

    Private Sub ChkBxMatchWord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBxMatchWord.CheckedChanged

        InpChanged()

    End Sub

    Private Sub InpChanged()

        ' SetOpt is not called before Change, so at this point only strLook in LibMgr.FindRepl is
        ' sure to match the controls.
        RaiseEvent Change()

    End Sub


    Private Sub CboBxFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxFind.TextChanged

        ' Only Find and List depend on search text. The replace buttons are not gated.
        BtnFind.Enabled = Not CboBxFind.Text = ""
        BtnList.Enabled = Not CboBxFind.Text = ""

    End Sub

    Private Sub ChkBxMatchAdvanced_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkBxMatchAdvanced.CheckStateChanged

        CboBxMatchAdvanced.Enabled = ChkBxMatchAdvanced.Checked
        ' With no selection, turning on advanced matching defaults to wildcard mode.
        If CboBxMatchAdvanced.SelectedIndex = -1 Then CboBxMatchAdvanced.SelectedIndex = 0

    End Sub

End Class
