' A length converter form with four linked text boxes for millimetres, micrometres, inches and
' mils. Editing any box parses its text into millimetres in the shared mm field, then rewrites the
' other three boxes through mm2CurUnit. Text that fails the numeric check blanks the other boxes.
' InhibitInp is raised around those writes so that the TextChanged events they trigger return at
' once, and each edit converts only once.
Imports LP_Wizard.Globals
Imports LPCore.Utilities
Imports LP_Misc.Rounding
Public Class ConvUnits
    ''' <summary>
    ''' Each handler sets this flag before writing to other boxes and clears it afterwards, so the
    ''' nested TextChanged events see it and exit.
    ''' </summary>
    Dim InhibitInp As Boolean = False
    Dim mm As Double

    Private Sub ConvUnits_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' initialize labels
        LblMetric.Text = My.Resources.Millimeters
        LblMicrons.Text = My.Resources.Micrometers
        LblInch.Text = My.Resources.Inches
        LblMils.Text = My.Resources.Mils

    End Sub

    Private Sub TxtBxMetric_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMetric.TextChanged

        If InhibitInp Then Exit Sub
        InhibitInp = True

        ' The millimetre box is checked with IsNumeric and read directly with CDbl, because it
        ' needs no unit conversion.
        If IsNumeric(TxtBxMetric.Text) Then
            mm = CDbl(TxtBxMetric.Text)
            TxtBxMicron.Text = mm2CurUnit(mm, iUnit.Micrometers).ToString
            TxtBxInch.Text = mm2CurUnit(mm, iUnit.Inches).ToString
            TxtBxMils.Text = mm2CurUnit(mm, iUnit.Mils).ToString
        Else
            TxtBxMicron.Text = "" : TxtBxInch.Text = "" : TxtBxMils.Text = ""
        End If

        InhibitInp = False
    End Sub

    Private Sub TextBoxMicron_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMicron.TextChanged

        If InhibitInp Then Exit Sub
        InhibitInp = True

        If IsNumeric(TxtBxMicron.Text) Then
            mm = CurUnit_str_2_mm_n(TxtBxMicron.Text, iUnit.Micrometers)
            ' The millimetre box gets the raw mm value without rounding, unlike the other boxes,
            ' which pass through mm2CurUnit.
            TxtBxMetric.Text = mm.ToString
            TxtBxInch.Text = mm2CurUnit(mm, iUnit.Inches).ToString
            TxtBxMils.Text = mm2CurUnit(mm, iUnit.Mils).ToString
        Else
            TxtBxMetric.Text = "" : TxtBxMils.Text = "" : TxtBxInch.Text = ""
        End If

        InhibitInp = False
    End Sub

    Private Sub TxtBxInch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxInch.TextChanged

        If InhibitInp Then Exit Sub
        InhibitInp = True

        ' The inch and mil boxes use ChkIsNum, where an empty result means the text was accepted;
        ' any other result clears the other boxes.
        If ChkIsNum(TxtBxInch.Text) = "" Then
            mm = CurUnit_str_2_mm_n(TxtBxInch.Text, iUnit.Inches)
            TxtBxMetric.Text = mm.ToString
            TxtBxMicron.Text = mm2CurUnit(mm, iUnit.Micrometers).ToString
            TxtBxMils.Text = mm2CurUnit(mm, iUnit.Mils).ToString
        Else
            TxtBxMetric.Text = "" : TxtBxMicron.Text = "" : TxtBxMils.Text = ""
        End If

        InhibitInp = False

    End Sub

    Private Sub TxtBxMils_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxMils.TextChanged

        If InhibitInp Then Exit Sub
        InhibitInp = True

        If ChkIsNum(TxtBxMils.Text) = "" Then
            mm = CurUnit_str_2_mm_n(TxtBxMils.Text, iUnit.Mils)
            TxtBxMetric.Text = mm.ToString
            TxtBxMicron.Text = mm2CurUnit(mm, iUnit.Micrometers).ToString
            TxtBxInch.Text = mm2CurUnit(mm, iUnit.Inches).ToString
        Else
            TxtBxMetric.Text = "" : TxtBxMicron.Text = "" : TxtBxInch.Text = ""
        End If

        InhibitInp = False
    End Sub


    ''' <summary>
    ''' Takes n in millimetres, scales it by the constant for unit u and returns formatted text, so
    ''' callers can assign it straight to a box.
    ''' </summary>
    Private Function mm2CurUnit(ByVal n As Double, ByVal u As Integer) As String
        'Mode: 1 = Micron, 2 = Inch, 3 = Mils
        Select Case u
            Case iUnit.Micrometers
                ' The "0.#" format keeps at most one decimal, so 12.34 shows as "12.3".
                Return (Round5(n * Convmm2u)).ToString("0.#")
            Case iUnit.Inches
                ' The result is rounded to seven decimals, midpoint away from zero, and shown with
                ' three to seven decimals, so 0.5 appears as "0.500".
                Return (Math.Round(n * Convmm2Inch, 7, MidpointRounding.AwayFromZero)).ToString("0.000####")
            Case iUnit.Mils
                Return (Round5(n * Convmm2Mil)).ToString("0.####")
            Case Else
                Return (Round5(n)).ToString("0.00##")
        End Select
    End Function

End Class
