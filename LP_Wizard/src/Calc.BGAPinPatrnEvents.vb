Option Explicit On
Imports System.IO.Path
Partial Public Class Calc
   Inherits System.Windows.Forms.Form


#Region " BGA "

   Private Sub TxtBx_GARowCnt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GARowCnt.TextChanged
       Dim ErrMsg As String

       ' The error is cleared before the InhibitInp check, so text set by code never keeps a
       ' stale error mark.
       ErrorProvider1.SetError(Me.TxtBx_GARowCnt, "")
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()

       'init relevant values that will be entered
       ThisDoc.Comp.Pins.Row = 0
       Select Case CalcType
           Case CompType.BGA, CompType.CGA, CompType.LGA, CompType.PGA
               ' For grid arrays, combo index 0 means rows carry the letters; the HDR branch
               ' below uses index 1 for the same meaning.
               If Me.CboBx_GAAlpha.SelectedIndex = 0 Then 'alphanumeric designations: AA..ZZ
                   'look for illegal entries
                   ErrMsg = Me.CheckAlpha(Me.TxtBx_GARowCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GARowCnt, ErrMsg)
               Else
                   'look for illegal entries
                   ErrMsg = Messages.ChkNotZero(Me.TxtBx_GARowCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GARowCnt, ErrMsg)
                   If ErrMsg = "" Then
                       ThisDoc.Comp.Pins.Row = CInt(Me.TxtBx_GARowCnt.Text) 'rows of the component
                       Me.Make_GAPhantom()
                   End If
               End If
               Select Case CalcType
                   Case CompType.BGA
                       UpdateFiducialsWithGlobalsSettings(CompType.BGA)

                       'ok, this here (term ok, i mean) sucks, but it is important to respect flow
                       'UpdateFiducialsWithGlobalsSettings() test if (ThisDoc.Comp.Pins.Row > 0 And ThisDoc.Comp.Pins.Col > 0)
                       'and if row cnt and col cnt are set to zero and corresponding textbox has the focus and is going to lose it
                       'ThisDoc.Comp.Misc.Fid is set to false. This is what is important to happen in the UI!
                       ThisDoc.Comp.Misc.Fid = Me.ChkBxFid.Checked
               End Select
           Case CompType.HDR
               If Me.CboBx_GAAlpha.SelectedIndex = 1 Then 'alphanumeric designations: AA..ZZ
                   'look for illegal entries
                   ErrMsg = Me.CheckAlpha(Me.TxtBx_GARowCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GARowCnt, ErrMsg)
               Else
                   'look for illegal entries
                   ErrMsg = Messages.ChkNotZero(Me.TxtBx_GARowCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GARowCnt, ErrMsg)
                   If ErrMsg = "" Then
                       ThisDoc.Comp.Pins.Row = CInt(Me.TxtBx_GARowCnt.Text) 'rows of the component
                       Me.Make_GAPhantom()
                       Me.FillInHdrSizeB()
                   End If
               End If
           Case CompType.SMTConnector
               'look for illegal entries, here valid or between 1-2
               ErrMsg = Messages.ChkIsBetween(Me.TxtBx_GARowCnt.Text, 1, 2)
               ErrorProvider1.SetError(Me.TxtBx_GARowCnt, ErrMsg)
               If ErrMsg = "" Then
                   ThisDoc.Comp.Pins.Row = CInt(Me.TxtBx_GARowCnt.Text) 'rows of the component
                   Me.Make_GAPhantom()
               End If
       End Select
   End Sub

   Private Sub TxtBx_GARowCnt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GARowCnt.Leave
       If Me.InhibitInp = True Then Exit Sub
       Select Case CalcType
           Case CompType.BGA
               ' Rows or columns may still be missing here (the calculator opens with no part),
               ' and the grid calculation then fails; it is reported as OK reports it.
               Try
                   Calculations.Calculate()
               Catch ex As Exception
                   ReportExceptionCatched(ex)
               End Try
           Case CompType.HDR
               ' An Order of -1 is below every Minimum set in AssignHdrPinPatrn, so leaving this
               ' box always resets the pattern to the first allowed value.
               Me.AssignHdrPinPatrn(-1, Me.CboBx_GAAlpha.SelectedIndex, Me.LblPinPatrnImage, Me.NumUDPinPatrn) 'PinPatrn, PinOrder...
       End Select
   End Sub

   Private Sub TxtBx_GARowCnt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GARowCnt.KeyDown
       ' Enter in any of these boxes commits the form through OK.
       If e.KeyCode = Keys.Enter Then Me.OK()
   End Sub

   Private Sub TxtBx_GAColCnt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAColCnt.TextChanged
       Dim ErrMsg As String
       ErrorProvider1.SetError(Me.TxtBx_GAColCnt, "")
       If Me.InhibitInp = True Then Exit Sub

       Me.ComponentChanged()

       'init relevant values that will be entered
       ThisDoc.Comp.Pins.Col = 0
       Select Case CalcType
           Case CompType.BGA, CompType.CGA, CompType.LGA, CompType.PGA
               If Me.CboBx_GAAlpha.SelectedIndex = 1 Then 'alphanumeric designations: AA..ZZ
                   'look for illegal entries
                   ErrMsg = Me.CheckAlpha(Me.TxtBx_GAColCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GAColCnt, ErrMsg)
               Else
                   'look for illegal entries
                   ErrMsg = Messages.ChkNotZero(Me.TxtBx_GAColCnt.Text)
                   ErrorProvider1.SetError(Me.TxtBx_GAColCnt, ErrMsg)
                   If ErrMsg = "" Then
                       ThisDoc.Comp.Pins.Col = CInt(Me.TxtBx_GAColCnt.Text) 'columns of the component
                       'all pins shall be visible and enabled
                       Dim I As Integer
                       ' This resets the pins of the last calculated pattern (none before a
                       ' calculation has made them, or after a failed one reset the pattern); SigPos
                       ' may already count a larger grid that the row box made since, so the loop
                       ' stops at the pattern's own pins.
                       For I = 1 To If(LandPatrn.Pins Is Nothing, 0, Math.Min(ThisDoc.Comp.Pins.SigPos, UBound(LandPatrn.Pins)))
                           ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(I).Map).bShow = True
                           'also all pins shall be selectable
                           ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(I).Map).IsSelected = False
                       Next

                       Me.Make_GAPhantom()
                   End If
               End If
               Select Case CalcType
                   Case CompType.BGA
                       UpdateFiducialsWithGlobalsSettings(CompType.BGA)

                       'ok, this here (term ok, i mean) sucks, but it is important to respect flow
                       'UpdateFiducialsWithGlobalsSettings() test if (ThisDoc.Comp.Pins.Row > 0 And ThisDoc.Comp.Pins.Col > 0)
                       'and if row cnt and col cnt are set to zero and corresponding textbox has the focus and is going to lose it
                       'ThisDoc.Comp.Misc.Fid is set to false. This is what is important to happen in the UI!
                       ThisDoc.Comp.Misc.Fid = Me.ChkBxFid.Checked
               End Select
           ' Header columns are always numeric; letters are only accepted on the row axis for
           ' headers.
           Case CompType.HDR
               'look for illegal entries
               ErrMsg = Messages.ChkNotZero(Me.TxtBx_GAColCnt.Text)
               ErrorProvider1.SetError(Me.TxtBx_GAColCnt, ErrMsg)
               If ErrMsg = "" Then
                   ThisDoc.Comp.Pins.Col = CInt(Me.TxtBx_GAColCnt.Text) 'columns of the component
                   'all pins shall be visible and enabled
                   Dim I As Integer
                   For I = 1 To If(LandPatrn.Pins Is Nothing, 0, Math.Min(ThisDoc.Comp.Pins.SigPos, UBound(LandPatrn.Pins)))
                       ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(I).Map).bShow = True
                       'also all pins shall be selectable
                       ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(I).Map).IsSelected = False
                   Next
                   Me.Make_GAPhantom()
                   ' FillInHdrSizeA reads the stored Col, so it must run after Col is assigned
                   ' above.
                   Me.FillInHdrSizeA()
                   Me.TxtBx_GAColCnt.Select()
               End If
       End Select
   End Sub

   Private Sub TxtBx_GAColCnt_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAColCnt.Leave
       If Me.InhibitInp = True Then Exit Sub
       Select Case CalcType
           Case CompType.BGA
               ' Rows or columns may still be missing here (the calculator opens with no part),
               ' and the grid calculation then fails; it is reported as OK reports it.
               Try
                   Calculations.Calculate()
               Catch ex As Exception
                   ReportExceptionCatched(ex)
               End Try
           Case CompType.HDR
               Me.AssignHdrPinPatrn(-1, Me.CboBx_GAAlpha.SelectedIndex, Me.LblPinPatrnImage, Me.NumUDPinPatrn) 'PinPatrn, PinOrder...
       End Select
   End Sub

   Private Sub TxtBx_GAColCnt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GAColCnt.KeyDown
       If e.KeyCode = Keys.Enter Then Me.OK()
   End Sub

   Private Function CheckAlpha(ByVal str As String) As String
       Dim bRst As Char()
       Dim scopy, SRow As String, RVal As String = "", IStr As Integer, Ipos As Integer, iCnt As Integer

       CheckAlpha = ""
       iCnt = 0
       Try
           If IsNumeric(str) = True Then
               ' A numeric entry is accepted as a plain count; zero passes and leaves the count
               ' at 0, which Make_GAPhantom ignores.
               iCnt = CInt(str)
               If iCnt < 0 Then
                   CheckAlpha = My.Resources.Resources.EntryCanNotBeNegative
                   Exit Function
               End If
           Else
               'JEDEC
               'The letters shall start with A and continue consecutively using all the 21 letters of the
               'alphabet (A through Z) except for 'I', 'O', 'Q', 'S', 'X' and 'Z'.

               'build the illegal string
               ReDim bRst(5)
               bRst(0) = Chr(73)   'I
               bRst(1) = Chr(79)   'O
               bRst(2) = Chr(81)   'Q
               bRst(3) = Chr(83)   'S
               bRst(4) = Chr(88)   'X
               bRst(5) = Chr(90)   'Z


               'look for illegal characters
               scopy = ""
               For IStr = 0 To str.Length - 1
                   SRow = str.Chars(IStr)
                   scopy &= SRow
                   ' Only uppercase A to Z pass; lowercase letters, digits mixed with letters,
                   ' and spaces all give the "Illegal string" message.
                   If Asc(SRow) > 64 And Asc(SRow) < 91 Then 'A=65... Z=90
                       If SRow.IndexOfAny(bRst) > -1 Then
                           CheckAlpha = "Illegal character " & SRow & " used in definition"
                           Exit Function
                       End If
                   Else
                       CheckAlpha = "Illegal string: " & str & vbNewLine & "This value must be either an integer value (ie:'23',etc.) or" & vbNewLine & _
                       "the alphanumeric equivalent (ie:'AC',etc.) including any missing rows."
                       Exit Function
                   End If
               Next
               ' After the For loop completes, IStr equals str.Length, so this limits the entry
               ' to 2 characters, the longest label the sequence below builds.
               If IStr > 2 Then
                   CheckAlpha = "Illegal size"
                   Exit Function
               Else
                   'look for empty characters
                   If scopy = "" Then
                       CheckAlpha = "Empty character"
                       Exit Function
                   End If
                   'calc the row count
                   SRow = ""
                   Ipos = 0
                   IStr = 0
                   ' The loop ends only when a generated label equals the entry, so any entry
                   ' that passes the character checks must be one this sequence produces. iCnt
                   ' counts the steps taken, so the entry's position in the sequence becomes the
                   ' count.
                   Do Until SRow = scopy
                       Ipos += 1
                       iCnt += 1
                       ' Ipos cycles through entries 1 to 20 of str_GAAlpha; after the 20th step
                       ' it wraps to 1 and IStr advances, so step 21 builds entry 1 followed by
                       ' entry 1.
                       If Ipos > 20 Then
                           Ipos = 1
                           IStr += 1
                       End If
                       SRow = Globals.str_GAAlpha(IStr) & Globals.str_GAAlpha(Ipos)
                   Loop
               End If
           End If

           'assign data
           Select Case CalcType
               ' CheckAlpha also stores the count, not just validates it. For grid arrays, combo
               ' index 1 puts the letters on the column axis and any other index puts them on the
               ' rows. Callers rely on this because they do not assign Row or Col themselves on
               ' the alpha path.
               Case CompType.BGA, CompType.CGA, CompType.LGA, CompType.PGA
                   If Me.CboBx_GAAlpha.SelectedIndex = 1 Then
                       ThisDoc.Comp.Pins.Col = iCnt
                   Else
                       ThisDoc.Comp.Pins.Row = iCnt
                   End If
                   Me.Make_GAPhantom()
               Case CompType.HDR
                   ThisDoc.Comp.Pins.Row = iCnt
               Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                   ThisDoc.Comp.Pins.Row = iCnt
           End Select
       Catch ex As Exception
           ' After a caught exception the function returns an empty message, which callers read
           ' as valid input.
           ReportExceptionCatched(ex)
       End Try
   End Function

   Private Sub Make_GAPhantom()
       ' With either count at zero or below, nothing is rebuilt and SigPos keeps its earlier
       ' value.
       If ThisDoc.Comp.Pins.Row <= 0 Or ThisDoc.Comp.Pins.Col <= 0 Then

           'Before this was exiting this subroutine, so in the case of GAType = 1 this wasn't setting all the number of pins
           'without dividing by 0.  Noticed this when making a 2x2 headers vertical format.  Didn't like the result.  Messed
           'with this a little and seems to solve the problem since if the component is a GAType (I realize this means only
           'BGA and PGA) then the code will divide by 0 when the column or row is empty or 0.  If this is 1x1 we're ok.
           'If this happens at stage when user is still entering data I don't
           'see the big harm since it's error trapped by ErrorHandler anyways, but if the component has been made this seems OK.
       Else
           'set total count
           ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.Row * ThisDoc.Comp.Pins.Col

           'Reset button to CCW...
           ToolStripDropDownButtonOrd.Image = ToolStripMICCW.Image
           ThisDoc.Comp.Pins.ShowType = 0

           Call CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))

           'Reset tool options to default values...
           ResetPinToolOpt()
       End If
   End Sub

#End Region 'BGA

#Region " Pin Patrn & Numbering "

   Private Sub NumUDPinPatrn_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumUDPinPatrn.ValueChanged
       ErrorProvider1.SetError(Me.LblPinPatrnImage, "")
       If Not Me.LblPinPatrnImage.ImageList Is Nothing Then
           ' An index past the end of the image list leaves the previous image shown.
           If Me.NumUDPinPatrn.Value <= Me.LblPinPatrnImage.ImageList.Images.Count - 1 Then
               Me.LblPinPatrnImage.ImageIndex = Me.NumUDPinPatrn.Value
           End If
       End If
       ' The preview image above is updated even while input is inhibited; only the model update
       ' is skipped.
       If Me.InhibitInp = True Then Exit Sub
       Select Case CalcType
           Case CompType.DFN, CompType.DIOSV
               ' The spinner is 0-based and PinOrder is 1-based: value 0 gives PinOrder 1.
               ThisDoc.Comp.Pins.PinOrder = CInt(Me.NumUDPinPatrn.Value) + 1
           Case Else
               Make_GAPhantom()
       End Select
       Me.ComponentChanged()
   End Sub

   Private Sub AssignHdrPinPatrn(ByVal Order As Integer, ByVal Alpha As Integer, ByRef Label As Label, ByRef NumUD As NumericUpDown)
       Dim iCntX, RowCnt, ColCnt As Integer
       ErrorProvider1.SetError(Label, "")
       Try
           RowCnt = ThisDoc.Comp.Pins.Row
           ColCnt = ThisDoc.Comp.Pins.Col
           'Leaving remove procedure inside seperate loop to reduce risks of crash...
           While ImgLstPinPatrn.Images.Count > 12
               ImgLstPinPatrn.Images.RemoveAt(ImgLstPinPatrn.Images.Count - 1)
           End While
           ' With no usable array or a single pin there is no pattern to choose, and the spinner
           ' value is left untouched.
           If RowCnt = 0 Or ColCnt = 0 Or (RowCnt = 1 And ColCnt = 1) Then
               Label.ImageList = Nothing
               Label.BackColor = System.Drawing.SystemColors.Control
           Else
               Label.ImageList = Me.ImgLstPinPatrn
               Label.BackColor = System.Drawing.SystemColors.Window
               If Alpha = 1 Then
                   'zick zack 1 collumn
                   NumUD.Minimum = 8
                   NumUD.Maximum = 11
               Else
                   ' The 2 by 2 case must be tested first, because it would also match the later
                   ' two-row and two-column branches. It is the only case that receives both the
                   ' C and U sets.
                   If RowCnt = 2 And ColCnt = 2 Then
                       'U and C shape
                       For iCntX = 0 To ImgLstPinPatrnC.Images.Count - 1
                           ImgLstPinPatrn.Images.Add(ImgLstPinPatrnC.Images.Item(iCntX))
                       Next
                       For iCntX = 0 To ImgLstPinPatrnU.Images.Count - 1
                           ImgLstPinPatrn.Images.Add(ImgLstPinPatrnU.Images.Item(iCntX))
                       Next
                       NumUD.Minimum = 4
                       NumUD.Maximum = 19
                   ElseIf RowCnt = 1 And ColCnt > 1 Then
                       'x collumns 1 rows
                       NumUD.Minimum = 0
                       NumUD.Maximum = 1
                   ElseIf RowCnt > 1 And ColCnt = 1 Then
                       '1 collumns x rows
                       NumUD.Minimum = 2
                       NumUD.Maximum = 3
                   ElseIf RowCnt = 2 And ColCnt > 1 Then
                       'x collumns 1 or 2 rows from original 3 rows more than 2 collumns
                       For iCntX = 0 To ImgLstPinPatrnC.Images.Count - 1
                           ImgLstPinPatrn.Images.Add(ImgLstPinPatrnC.Images.Item(iCntX))
                       Next
                       NumUD.Minimum = 4
                       NumUD.Maximum = 15
                   ElseIf RowCnt > 1 And ColCnt = 2 Then
                       'from original 3 collumns more than 2 rows
                       For iCntX = 0 To ImgLstPinPatrnU.Images.Count - 1
                           ImgLstPinPatrn.Images.Add(ImgLstPinPatrnU.Images.Item(iCntX))
                       Next
                       NumUD.Minimum = 4
                       NumUD.Maximum = 15
                   Else
                       NumUD.Minimum = 4
                       NumUD.Maximum = 11
                   End If
               End If
           End If
           If Not Label.ImageList Is Nothing Then
               ' Any Order outside the allowed range falls back to Minimum.
               If Order > NumUD.Maximum Or Order < NumUD.Minimum Then
                   NumUD.Value = NumUD.Minimum
               Else
                   NumUD.Value = Order
               End If
           End If
       Catch ex As Exception
           ReportExceptionCatched(ex)
       End Try
   End Sub

   Private Sub FillInHdrSizeA()
       Dim P_number, delta, pm As Double
       Try 'test since we can not change the way PadStyleCalculation works
           If IsNumeric(Me.TxtBx_GAColPitch.Text) And IsNumeric(Me.TxtBx_GAColCnt.Text) And IsNumeric(Me.TxtBxAmin.Text) And IsNumeric(Me.TxtBxAmax.Text) Then
               ' Inhibiting input stops the writes to Amin and Amax from running their own change
               ' handlers.
               Me.InhibitInp = True
               P_number = CInt(Me.TxtBx_GAColCnt.Text)
               pm = Utilities.CurUnit_str_2_mm_n(Me.TxtBx_GAColPitch.Text, Globals.ThisDoc.Unit)
               ' The body length grows by one pitch per column beyond the first. Example: a 2.54
               ' mm pitch with 10 columns adds 22.86 mm to both min and max.
               delta = (pm * (ThisDoc.Comp.Pins.Col - 1))

               Me.TxtBxAmin.Text = Utilities.mm_n_2CurUnit_str(HdrBdyA.min + delta, Globals.ThisDoc.Unit)
               Me.TxtBxAmax.Text = Utilities.mm_n_2CurUnit_str(HdrBdyA.max + delta, Globals.ThisDoc.Unit)
           End If
       Catch ex As Exception
       End Try
       ' InhibitInp always ends False here, whatever its value on entry and even after a caught
       ' exception.
       Me.InhibitInp = False
   End Sub

   Private Sub FillInHdrSizeB()
       Dim P_number, delta, pm As Double
       Try ' test since we can not change the way PadStyleCalculation works
           If IsNumeric(Me.TxtBx_GARowPitch.Text) And IsNumeric(Me.TxtBx_GARowCnt.Text) And IsNumeric(Me.TxtBxBmin.Text) And IsNumeric(Me.TxtBxBmax.Text) Then
               Me.InhibitInp = True
               P_number = CInt(Me.TxtBx_GARowCnt.Text)
               pm = Utilities.CurUnit_str_2_mm_n(Me.TxtBx_GARowPitch.Text, Globals.ThisDoc.Unit)

               ' The same rule as FillInHdrSizeA on the row axis: one row pitch is added per row
               ' beyond the first.
               delta = (pm * (ThisDoc.Comp.Pins.Row - 1))

               Me.TxtBxBmin.Text = Utilities.mm_n_2CurUnit_str(HdrBdyB.min + delta, Globals.ThisDoc.Unit)
               Me.TxtBxBmax.Text = Utilities.mm_n_2CurUnit_str(HdrBdyB.max + delta, Globals.ThisDoc.Unit)
           End If
       Catch ex As Exception
       End Try
       Me.InhibitInp = False
   End Sub

#End Region 'Pin Patrn & Numbering

#Region " BGA "

   Private Sub _GAPitchChanged()
       ' Fiducials are updated only for BGA, and only once both pitch boxes have text.
       If (CalcType = CompType.BGA And Not String.IsNullOrEmpty(TxtBx_GARowPitch.Text) And Not String.IsNullOrEmpty(TxtBx_GAColPitch.Text)) Then
           Call UpdateFiducialsWithPitchAndGlobalsSettings(CompType.BGA)

           'ok, this here (term ok, i mean) sucks, but it is important to respect flow
           'UpdateFiducialsWithPitchAndGlobalsSettings() test if rowPitch and colPitch are valid values
           'the UI (textboxes) will set both values always simultaneous
           'ThisDoc.Comp.Misc.Fid is set to false. This is what is important to happen in the UI!
           ThisDoc.Comp.Misc.Fid = Me.ChkBxFid.Checked
       End If
   End Sub

   Private Sub TxtBx_GAColPitch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAColPitch.TextChanged
       ErrorProvider1.SetError(Me.TxtBx_GAColPitch, "")
       If Me.InhibitInp = True Then Exit Sub
       ' Non-numeric text is ignored without an error mark and without marking the component
       ' changed.
       If IsNumeric(Me.TxtBx_GAColPitch.Text) = False Then Exit Sub
       Me.InhibitInp = True
       Me._GAPitchChanged()
       If CalcType = CompType.HDR Then Me.FillInHdrSizeA()
       Me.InhibitInp = False
       Me.ComponentChanged()
   End Sub

   Private Sub TxtBx_GAColPitch_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GAColPitch.Leave
       ' InhibitInp stays set while the box is rewritten, so the rewrite does not re-enter the
       ' TextChanged handler.
       Me.InhibitInp = True
       If IsNumeric(Me.TxtBx_GAColPitch.Text) Then
           ' convert data from curUnit to mm
           ThisDoc.Comp.Dimens.PitchCol = Utilities.CurUnit_str_2_mm_n(Me.TxtBx_GAColPitch.Text, Globals.ThisDoc.Unit)
           'update the display
           Me.TxtBx_GAColPitch.Text = Utilities.mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.PitchCol, Globals.ThisDoc.Unit)

           If CalcType = CompType.HDR Then Me.FillInHdrSizeA()
       End If
       Me.InhibitInp = False
   End Sub

   Private Sub TxtBx_GAColPitch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBx_GAColPitch.KeyDown
       If e.KeyCode = Keys.Enter Then Me.OK()
   End Sub

   Private Sub TxtBx_GATtlPins_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBx_GATtlPins.TextChanged
       If Me.InhibitInp = True Then Exit Sub
   End Sub

#End Region 'BGA

#Region " BGA & CGA "

   Private Sub TxtBxBGABall_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBGABall.TextChanged
       ErrorProvider1.SetError(Me.TxtBxBGABall, "")
       If Me.InhibitInp = True Then Exit Sub

       UpdateFiducialsWithGlobalsSettings(CompType.BGA)
       ThisDoc.Comp.Misc.Fid = Me.ChkBxFid.Checked


       Me.ComponentChanged()
   End Sub

   Private Sub TxtBxBGABall_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxBGABall.Leave
       Me.InhibitInp = True
       If IsNumeric(Me.TxtBxBGABall.Text) Then
           'convert data from curunit to mm
           ThisDoc.Comp.Dimens.Ball.nom = Utilities.CurUnit_str_2_mm_n(Me.TxtBxBGABall.Text, Globals.ThisDoc.Unit)
           'update the display
           Me.TxtBxBGABall.Text = Utilities.mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.Ball.nom, Globals.ThisDoc.Unit)
       End If
       Me.InhibitInp = False
   End Sub

   Private Sub TxtBxBGABall_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBxBGABall.KeyDown
       If e.KeyCode = Keys.Enter Then Me.OK()
   End Sub

   Private Sub CboBxBallType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxBallType.SelectedIndexChanged
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()
   End Sub

#End Region 'BGA & CGA

#Region " LGA "

   Private Sub CboBxLGALeadType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxLGALeadType.SelectedIndexChanged
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()
   End Sub

#End Region 'LGA

#Region " RJ "

   Private Sub CboBxMtgHdwrType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgHdwrType.SelectedIndexChanged
       Dim LInhibitInp As Boolean

       ErrorProvider1.SetError(Me.CboBxMtgHdwrType, "")
       ErrorProvider1.SetError(Me.CboBxMtgHdwrSize, "")
       ErrorProvider1.SetError(Me.TxtBxMtgHdwrDia, "")
       ErrorProvider1.SetError(Me.TxtBxMtgAppDia, "")


       ' The caller's inhibit state is saved and input is forced off while the lists are rebuilt,
       ' so clearing and refilling them does not run size or fit recalculation halfway through.
       LInhibitInp = Me.InhibitInp
       Me.InhibitInp = True
       'ensure clean start
       Me.CboBxMtgHdwrSize.Items.Clear()
       Me.CboBxMtgAppProfile.Items.Clear()
       Select Case Me.CboBxMtgHdwrType.SelectedIndex
           ' Index 3 is metric, 2 is ANSI, 1 is other and anything else is none.
           Case 3 'M (=Metric)
               Me.CboBxMtgAppProfile.Items.AddRange( _
               New Object() {"User Defined", _
               "Clearance", _
               "Pan Head", _
               "Flat Washer"})

               Me.CboBxMtgHdwrSize.DropDownStyle = ComboBoxStyle.DropDownList

               Calculations.AddMetric(Me.CboBxMtgHdwrSize)
               ' The default index assumes AddMetric filled at least 14 entries; a shorter list
               ' would make this assignment throw.
               If Me.CboBxMtgHdwrSize.SelectedIndex = -1 Then Me.CboBxMtgHdwrSize.SelectedIndex = 13

           Case 2 'A (=ANSI)
               Me.CboBxMtgAppProfile.Items.AddRange( _
               New Object() {"User Defined", _
               "Clearance", _
               "Pan Head", _
               "Flat Washer"})

               Me.CboBxMtgHdwrSize.DropDownStyle = ComboBoxStyle.DropDownList

               Calculations.AddAnsi(Me.CboBxMtgHdwrSize)
               ' The default index assumes AddAnsi filled at least 6 entries.
               If Me.CboBxMtgHdwrSize.SelectedIndex = -1 Then Me.CboBxMtgHdwrSize.SelectedIndex = 5

           Case 1 'Other

               Me.CboBxMtgAppProfile.Items.AddRange( _
               New Object() {"User Defined", _
               "Clearance"})

               Me.TxtBxMtgHdwrDia.Enabled = True
               ' The Simple style lets the user type a free size, since no standard list is
               ' loaded for this type.
               Me.CboBxMtgHdwrSize.DropDownStyle = ComboBoxStyle.Simple
           Case Else 'none
               ' For none, the saved state is restored and the routine exits before
               ' ComponentChanged and CalcMtgHole, so the mounting hole is not recalculated.
               Me.CboBxMtgHdwrSize.Enabled = False
               Me.InhibitInp = LInhibitInp

               Exit Sub
       End Select

       'lastly turn it back on
       Me.CboBxMtgHdwrSize.Enabled = True
       ' A fit must be selected before CalcMtgHole runs, so the first entry becomes the default.
       If Me.CboBxMtgHdwrFit.SelectedIndex = -1 Then
           Me.CboBxMtgHdwrFit.SelectedIndex = 0
       End If
       Me.InhibitInp = LInhibitInp
       ' When the caller had input inhibited, the lists are rebuilt but no recalculation happens.
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()

       CalcMtgHole()
   End Sub

   Private Sub CboBxMtgHdwrSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgHdwrSize.TextChanged
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()
       CalcMtgHole()

   End Sub

   Private Sub CboBxMtgHdwrSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgHdwrSize.SelectedIndexChanged
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()

       CalcMtgHole()
   End Sub

   Private Sub CboBxMtgHdwrSize_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgHdwrSize.Leave
       If Me.InhibitInp = True Then Exit Sub


       ' Only with type index 0 is the size text treated as a length in the current unit and
       ' stored in millimetres as d2.nom.
       If Me.CboBxMtgHdwrType.SelectedIndex = 0 Then
           'none applied so far
           If IsNumeric(Me.CboBxMtgHdwrSize.Text) = True Then
               Me.InhibitInp = True
               ' convert data from curunit to mm
               ThisDoc.Comp.Dimens.d2.nom = Utilities.CurUnit_str_2_mm_n(Me.CboBxMtgHdwrSize.Text, Globals.ThisDoc.Unit)
               'update display
               Me.CboBxMtgHdwrSize.Text = Utilities.mm_n_2CurUnit_str(ThisDoc.Comp.Dimens.d2.nom, Globals.ThisDoc.Unit)
               Me.InhibitInp = False
           End If
       End If

   End Sub

   Private Sub CboBxMtgHdwrFit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBxMtgHdwrFit.SelectedIndexChanged
       If Me.InhibitInp = True Then Exit Sub
       Me.ComponentChanged()

       CalcMtgHole()
   End Sub
#End Region 'RJ'


End Class
