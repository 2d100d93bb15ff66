' Works out a mounting-hole diameter for a component lead or hardware size and shows it in the
' unit the user picks. Choosing a type fills the size list from a gauge, ANSI or metric table, or
' opens the box for free entry. Any change to type, size or fit calls CalcSize, which turns the
' lead into millimetres, adds the fit allowance and writes the result. HoleSize and the user sizes
' are kept in millimetres, so a unit change only reformats them. The result box can be dragged out
' as text, and it accepts text dropped onto it.
Imports LP_Misc

Public Class HoleCalc

#Region " Module Level Declarations "

    Private HoleSize As Double                  ' Internal Size For Calculations (mm)
    Private UserSize As Double                  ' User Entered Lead Length (mm)
    Private UserSizeX As Double                 ' User Entered Lead X (mm)
    Private UserSizeY As Double                 ' User Entered Lead Y (mm)

    ''' <summary>
    ''' Set while code rewrites CboBxSize.Text, so that CboBxSize_TextChanged does not re-parse text
    ''' that did not come from the user.
    ''' </summary>
    Private InhibitInp As Boolean

    ''' <summary>
    ''' Box a drag started from. Cleared when it is moved onto itself, so its text is kept.
    ''' </summary>
    Private DragSrc As TextBox
#End Region

#Region " Form Events "

    Private Sub HoleCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CboBxUnits.Items.Clear()
        Me.CboBxUnits.Items.Add(My.Resources.Millimeters)
        Me.CboBxUnits.Items.Add(My.Resources.Micrometers)
        Me.CboBxUnits.Items.Add(My.Resources.Inches)
        Me.CboBxUnits.Items.Add(My.Resources.Mils)

        ' The saved global unit is used directly as a list index, so the order of the four items
        ' above must match the unit numbering that CalcSize also compares against.
        Me.CboBxUnits.SelectedIndex = UsrPref.Glbl.Unit.CurrentUnit

        ' Setting the type index fires CboBxType_SelectedIndexChanged, which fills the size list;
        ' setting the fit index then fires CalcSize.
        Me.CboBxType.SelectedIndex = 0
        Me.CboBxFit.SelectedIndex = 0
        Me.CboBxType.Select()
    End Sub

#End Region

#Region " Control Events "

    Private Sub CboBxUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxUnits.SelectedIndexChanged
        ' An empty or non-numeric result box means there is no HoleSize worth showing, so nothing
        ' is converted.
        If IsNumeric(Me.TxtBxMtgHdwrDia.Text) = False Then
            Exit Sub
        End If
        ' HoleSize itself stays in mm and only its text changes; for example, 1.15 mm is shown
        ' again in the newly chosen unit.
        Me.TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(HoleSize, Me.CboBxUnits.SelectedIndex)

        ' Only a user-defined entry was typed as a length in the old unit, so only it needs
        ' rewriting; list entries are size names, not lengths.
        If Me.CboBxType.SelectedIndex = 3 Then
            FormatUserSize()
        End If
    End Sub

    Private Sub FormatUserSize()
        ' Each assignment below raises TextChanged, and the flag stops those events from parsing
        ' the rebuilt text.
        InhibitInp = True

        ' A comma after the first character marks an X, Y entry, which is rebuilt from UserSizeX
        ' and UserSizeY; otherwise the single UserSize is written.
        If Me.CboBxSize.Text.IndexOfAny(",") > 0 Then
            Me.CboBxSize.Text = mm_n_2CurUnit_str(UserSizeX, Me.CboBxUnits.SelectedIndex)
            Me.CboBxSize.Text &= ", "
            Me.CboBxSize.Text &= mm_n_2CurUnit_str(UserSizeY, Me.CboBxUnits.SelectedIndex)
        Else
            Me.CboBxSize.Text = mm_n_2CurUnit_str(UserSize, Me.CboBxUnits.SelectedIndex)
        End If
        InhibitInp = False
    End Sub

    Private Sub CboBxType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxType.SelectedIndexChanged
        ' Each standard type fills the list and selects a default entry, which fires
        ' CboBxSize_SelectedIndexChanged and so CalcSize; if that default is not in the list, no
        ' entry is selected.
        Me.CboBxSize.Items.Clear()

        Select Case Me.CboBxType.SelectedIndex
            Case 0
                Me.CboBxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                AddGuage(Me.CboBxSize)
                For x As Integer = 0 To Me.CboBxSize.Items.Count - 1
                    If Me.CboBxSize.Items(x).ToString = "22" Then
                        Me.CboBxSize.SelectedIndex = x
                        Exit For
                    End If
                Next

            Case 1
                Me.CboBxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                AddAnsi(Me.CboBxSize)
                For x As Integer = 0 To Me.CboBxSize.Items.Count - 1
                    If Me.CboBxSize.Items(x).ToString = "6" Then
                        Me.CboBxSize.SelectedIndex = x
                        Exit For
                    End If
                Next

            Case 2
                Me.CboBxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                AddMetric(Me.CboBxSize)
                For x As Integer = 0 To Me.CboBxSize.Items.Count - 1
                    If Me.CboBxSize.Items(x).ToString = "M2.5" Then
                        Me.CboBxSize.SelectedIndex = x
                        Exit For
                    End If
                Next
            Case 3                          ' User Definded
                ' Simple style lets any text be typed, and TextChanged then parses it into
                ' UserSize, or into UserSizeX and UserSizeY.
                Me.CboBxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple  ' Allow User to Enter non-Standard Lead Size
                Me.CboBxSize.Text = ""
                Me.TxtBxMtgHdwrDia.Text = ""
                InhibitInp = False

        End Select
    End Sub

    Private Sub CboBxSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxSize.SelectedIndexChanged
        ' An empty string clears any error left over from a bad typed entry.
        Me.ErrorProvider1.SetError(Me.CboBxSize, "")
        CalcSize()
    End Sub

    Private Sub CboBxSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxSize.TextChanged

        Dim Err_Msg As String                               ' Error Message String
        Dim sComma As String = ","                          ' Token For Lead X/Y Separation

        Dim iComma As Integer                               ' LOC of Comma in String
        Dim iLen As Integer                                 ' Length of Original String
        Dim sStrNum() As String                             ' String Array for Separate Numbers(s)
        Dim tLead As New LPCore.Data.Structures.sLoc                      ' Width & Height of Lead

        If InhibitInp = True Then Exit Sub
        ' The result is cleared first, so a rejected or partial entry leaves it blank rather than
        ' showing a stale diameter.
        Me.TxtBxMtgHdwrDia.Text = ""                       ' Clear Hole Dia

        If Me.CboBxSize.Text.IndexOfAny(sComma) > 0 Then                    ' Lead X & Y Entered

            iComma = Me.CboBxSize.Text.IndexOf(CChar(sComma))                ' Location of Comma in String
            iLen = Me.CboBxSize.Text.Length                                  ' Length of Original String

            ' An empty or non-numeric part is skipped, which leaves its coordinate in tLead at 0,
            ' so the product test below fails.
            sStrNum = Me.CboBxSize.Text.Split(sComma)
            ' First Lead Dimension
            If IsNumeric(sStrNum(0)) = True Then                    ' And is a Number
                ' ChkNotNeg returns an empty string when the value passes; any other message is
                ' shown, and parsing stops.
                Err_Msg = ChkNotNeg(sStrNum(0))                    ' Value not less than 0?
                ErrorProvider1.SetError(Me.CboBxSize, Err_Msg)     ' Test Passed, Clear Error
                If Err_Msg <> "" Then Exit Sub
                tLead.X = sStrNum(0)
                Me.UserSizeX = CurUnit_n_2_mm_n(tLead.X, CboBxUnits.SelectedIndex)
            End If

            If IsNumeric(sStrNum(1)) = True Then                    ' And is a Number
                Err_Msg = ChkNotNeg(sStrNum(1))                    ' Value not less than 0?
                ErrorProvider1.SetError(Me.CboBxSize, Err_Msg)     ' Test Passed, Clear Error
                If Err_Msg <> "" Then Exit Sub
                tLead.Y = sStrNum(1)
                Me.UserSizeY = CurUnit_n_2_mm_n(tLead.Y, CboBxUnits.SelectedIndex)
            End If

            ' Both parts are non-negative, so a positive product means both are above zero. Only
            ' then is UserSize set, from the GetLeadMax result converted to mm. Otherwise UserSize
            ' keeps its previous value.
            If tLead.X * tLead.Y > 0 Then
                Dim leadmax As Double = GetLeadMax(tLead)
                Me.UserSize = CurUnit_n_2_mm_n(leadmax, CboBxUnits.SelectedIndex)
            End If

        Else                                                ' Lead(?) Entered
            If IsNumeric(Me.CboBxSize.Text) = False Then Exit Sub   ' Not a Number, Exit
            Err_Msg = ChkNotNeg(Me.CboBxSize.Text)              ' Value not less than 0?
            ErrorProvider1.SetError(Me.CboBxSize, Err_Msg)     ' Test Passed, Clear Error
            If Err_Msg <> "" Then Exit Sub
            ' A single value is taken as the lead size in the current unit and stored in mm.
            Me.UserSize = CurUnit_str_2_mm_n(Me.CboBxSize.Text, CboBxUnits.SelectedIndex)
        End If
        ' CalcSize writes nothing while UserSize is not positive, so the cleared result stays
        ' blank.
        CalcSize()

    End Sub

    Private Sub CboBxSize_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxSize.Leave

        If Me.CboBxType.SelectedIndex = 3 Then
            FormatUserSize()
        End If

    End Sub

    Private Sub CboBxSize_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBxSize.KeyDown
        ' Enter rewrites a user entry in the current unit's format and then moves focus to the fit
        ' list.
        If e.KeyCode = Keys.Enter Then                  ' Was Enter Key Pressed?
            If Me.CboBxType.SelectedIndex = 3 Then
                FormatUserSize()
            End If
            Me.CboBxFit.Select()
        End If
    End Sub

    Private Sub CboBxFit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBxFit.SelectedIndexChanged
        CalcSize()
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Turns the chosen lead into mm, adds the fit allowance and writes the result in the current
    ''' unit. For example, a user lead of 1.00 mm with Normal fit gives 1.00 + 0.15 = 1.15 mm.
    ''' </summary>
    Private Sub CalcSize()

        Dim tLead As Double
        Dim isize As Double

        Select Case Me.CboBxType.SelectedIndex
            Case 0  'AWG
                ' Gauge and ANSI lookups give inches and are converted to mm, while metric sizes
                ' already come back in mm.
                isize = WireSize(Me.CboBxSize.SelectedItem.ToString)
                tLead = Inch_n_2_mm_n(isize)
            Case 1  'ANSI
                isize = ANSILead(Me.CboBxSize.SelectedItem.ToString)
                tLead = Inch_n_2_mm_n(isize)
            Case 2   'Metric                
                tLead = MetricLead(Me.CboBxSize.SelectedItem.ToString)
            Case 3  'User Defined
                ' Until a positive size has been entered, no result is written.
                If UserSize <= 0 Then Exit Sub
                tLead = UserSize
        End Select

        If Me.CboBxFit.SelectedIndex = 0 Then           ' Absolute Size
            HoleSize = tLead                            ' Size = Lead Size
        Else
            Select Case Me.CboBxFit.SelectedIndex
                Case 1      ' Sloppy   Add 0.25mm (.010")
                    HoleSize = tLead + 0.25
                Case 2      ' Loose    Add 0.20mm (.008")
                    HoleSize = tLead + 0.2
                Case 3      ' Normal    Add 0.15mm (.006")
                    HoleSize = tLead + 0.15
                ' Fit indexes 4 and up are graded tight fits: FitSlop gets the lead in mm and a
                ' grade counted from 1, and its result is treated as inches.
                Case Is >= 4      ' Tight
                    isize = FitSlop(tLead, Me.CboBxFit.SelectedIndex - 3)
                    Dim tsize As Double = Inch_n_2_mm_n(isize)
                    HoleSize = tLead + tsize
                    'Round Off
                    Select Case Me.CboBxUnits.SelectedIndex
                        ' Only this tight-fit branch rounds, and the step follows the display
                        ' unit, so inch and mil users see round inch values.
                        Case Globals.iUnit.mils, Globals.iUnit.Inches
                            HoleSize = Rounding.RoundOff(HoleSize, 0.0254)    ' Round to nearest 0.001 inch
                        Case Else
                            HoleSize = Rounding.RoundOff(HoleSize, 0.05)      ' Round to nearest 2 mils
                    End Select
            End Select
        End If

        ' Every path that reaches here has set HoleSize, which later unit changes reformat without
        ' recalculating.
        Me.TxtBxMtgHdwrDia.Text = mm_n_2CurUnit_str(Me.HoleSize, Me.CboBxUnits.SelectedIndex)
    End Sub

    ''' <summary>
    ''' A drag starts only while a button is held and the pointer has left the box, so clicks and
    ''' selections inside it still work normally.
    ''' </summary>
    Private Sub TextBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtBxMtgHdwrDia.MouseMove
        If e.Button = MouseButtons.None Then Return
        Dim tb As TextBox = DirectCast(sender, TextBox)
        If tb.TextLength = 0 Then Return

        If e.X >= 0 AndAlso e.X < tb.Width AndAlso e.Y >= 0 AndAlso e.Y < tb.Height Then Return

        Dim ret As DragDropEffects
        Dim d As New DataObject()
        ' With no selection the whole diameter is offered; otherwise only the selected part is
        ' offered.
        If tb.SelectionLength = 0 Then
            d.SetData(DataFormats.Text, tb.Text)
        Else
            d.SetData(DataFormats.Text, tb.SelectedText)
        End If
        ret = DragDropEffects.Copy Or DragDropEffects.Move
        ' Recorded so that TextBox_DragDrop can tell when a drop lands back on this same box.
        DragSrc = tb
        ' DoDragDrop blocks until the drop ends and returns the effect the target chose.
        ret = tb.DoDragDrop(d, ret)
        ' A Move drop removes the dragged text from the source. A Move onto the box itself leaves
        ' its text as it is. Setting Text from code works even though the box is read-only.
        If ret = DragDropEffects.Move AndAlso DragSrc IsNot Nothing Then
            If tb.SelectionLength = 0 Then
                tb.Text = ""
            Else
                tb.SelectedText = ""
            End If
        End If
        ' Cleared after every drag, so that a later drop from another source is not taken for a
        ' drop onto this box.
        DragSrc = Nothing
    End Sub

    Private Sub TextBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TxtBxMtgHdwrDia.DragEnter
        ' In DragEventArgs.KeyState the value 8 is the Ctrl key, which asks for Copy, and its
        ' absence asks for Move. Masking with AllowedEffect gives None when the source does not
        ' allow that effect.
        If e.Data.GetDataPresent(DataFormats.Text, True) Then
            If (e.KeyState And 8) <> 0 Then
                e.Effect = e.AllowedEffect And DragDropEffects.Copy
            Else
                e.Effect = e.AllowedEffect And DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TextBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TxtBxMtgHdwrDia.DragDrop
        ' The effect is worked out again from the keys held at drop time, since Ctrl may have
        ' changed after DragEnter.
        If Not e.Data.GetDataPresent(DataFormats.Text, True) Then Return
        If (e.KeyState And 8) <> 0 Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.Move
        End If
        ' A Move onto the source box returns before inserting anything, so the text is neither
        ' duplicated nor removed.
        If e.Effect = DragDropEffects.Move AndAlso sender Is DragSrc Then
            DragSrc = Nothing
            Return
        End If
        Dim tb As TextBox = DirectCast(sender, TextBox)
        ' Dropped text replaces the current selection, or goes in at the caret when nothing is
        ' selected.
        tb.SelectedText = e.Data.GetData(DataFormats.Text).ToString()
    End Sub

#End Region

End Class
