Imports LP_Misc.Rounding
Imports LPCore.Globals_LPCore

Module Utilities

    Public TabIndx As Integer

    ''' <summary>
    ''' The 2005 strings need an exact match and the rest use prefix matches, so any text starting
    ''' with 9.5 becomes 9.4. Anything unmatched is returned unchanged.
    ''' </summary>
    Public Function ConvertPADSVersionToASCIIVersion(ByVal PadsVersion As String) As String
        If PadsVersion = "2005.1" Then
            Return "2005.0"
        ElseIf PadsVersion = "2005.3" Then
            Return "2005.2"
        ElseIf PadsVersion.StartsWith("2007") Then
            Return "2007.0"
        ElseIf PadsVersion.StartsWith("9.1") Then
            Return "9.0"
        ElseIf PadsVersion.StartsWith("9.2") Then
            Return "9.2"
        ElseIf PadsVersion.StartsWith("9.3") Then
            Return "9.3"
        ElseIf PadsVersion.StartsWith("9.5") Then
            Return "9.4"
        Else
            Return PadsVersion
        End If
    End Function

    Public Sub ReportExceptionCatched(ByRef ex As Exception)
        ' Logs the full exception text as a trace warning and does not rethrow.
        LP_Misc.Utility.ReportExceptionCatched(ex)
    End Sub

    ''' <summary>
    ''' Width is ByRef but is only read. Strings that already fit are returned unchanged.
    ''' </summary>
    Public Function FitName(ByVal str As String, ByVal f As Font, ByRef Width As Integer) As String

        'Reduces the length of the last directory name in a string that specifies
        'a directory path by replacing it with '...' (if possible) so that the
        'string will fit within the given width.

        Dim dotdotdot As String = "..."
        Dim txtbx As Bitmap
        Dim txtgrf As Graphics
        Dim txtsize As SizeF
        Dim j As Integer
        Dim s As String = ""

        Try

            If Not str Is Nothing AndAlso Not str.ToLower = nullstring Then

                ' The 1x1 bitmap exists only to obtain a Graphics for MeasureString.
                txtbx = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                txtgrf = Graphics.FromImage(txtbx)

                txtsize = txtgrf.MeasureString(str, f)

                If txtsize.Width > Width Then

                    'If the length of the string > Width, reduce the length of the
                    'last directory name in an iterative loop, replacing its
                    'characters with "...".

                    j = str.LastIndexOfAny("\/".ToCharArray)
                    ' A backslash or slash at index 3 or earlier, as in a drive root, leaves nothing to
                    ' trim, so "..." is only inserted. With neither, j is -1, Insert throws,
                    ' and the result is "error".
                    If j > 3 Then

                        'Directory name is 1 or more chars long
                        'Shorten it by 3 chars
                        str = str.Remove(j - 3, 3)
                        str = str.Insert(j - 3, dotdotdot)

                    Else

                        'Insert "..." before the backslash char in string
                        str = str.Insert(j, dotdotdot)

                    End If

                    ' Each pass drops the character just before the last "...". If the text still does not
                    ' fit once "..." reaches the start, Remove gets a negative index and the catch
                    ' returns "error".
                    Do While txtsize.Width > Width

                        j = str.LastIndexOf(dotdotdot)
                        str = str.Remove(j - 1, 1)
                        txtsize = txtgrf.MeasureString(str, f)

                    Loop

                End If

            End If

        Catch ex As Exception
            ReportExceptionCatched(ex)
            str = "error"
        Finally
            If txtgrf IsNot Nothing Then txtgrf.Dispose()
            If txtbx IsNot Nothing Then txtbx.Dispose()
        End Try

        Return str

    End Function
    Public Function FitWidth(ByVal str As String, ByVal f As Font) As Integer

        ' Nothing or nullstring returns the default 0. A measuring failure returns -1.
        If Not str Is Nothing AndAlso Not str.ToLower = nullstring Then
            Try
                Dim txtbx As Bitmap = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim txtgrf As Graphics
                txtgrf = Graphics.FromImage(txtbx)
                Dim txtsize As SizeF
                txtsize = txtgrf.MeasureString(str, f)
                FitWidth = CInt(txtsize.Width)
                txtgrf.Dispose()
                txtbx.Dispose()
            Catch ex As Exception
                FitWidth = -1
            End Try
        End If

    End Function




    ''' <summary>
    ''' The scale is 100000 units per millimetre, the inverse of mm2u. 12345 with dp 3 gives 0.123.
    ''' </summary>
    Public Function u2mm(ByVal u As Integer, ByVal dp As Integer) As Double
        Return Math.Round(0.00001 * u, dp, MidpointRounding.AwayFromZero)
    End Function
    Public Function mil2mm(ByVal mil As Double) As Double
        ' There are 39.37 mils per millimetre, so 10 mil gives 0.254 mm. The result is not
        ' rounded.
        Return mil / 39.370078740157480314960629921259
    End Function
    Public Function mm2u(ByVal mm As Double) As Integer
        ' 0.254 mm gives 25400. Beyond about 21474.8 mm, CInt overflows and throws.
        Return CInt(Math.Round(100000 * mm, 0, MidpointRounding.AwayFromZero))
    End Function

    Public Function mm2c(ByVal mm As Double) As String
        ' 100 1/100
        Dim str As String = Math.Round(100 * mm, 0).ToString("0.0", System.Globalization.CultureInfo.InvariantCulture)
        Dim idx As Integer = str.IndexOf(".")
        str = str.Substring(0, idx)
        Return str
    End Function

    Public Function mm2m(ByVal mm As Double) As Long
        ' 1.25 mm gives 1250. Halves round away from zero.
        Return CLng(Math.Round(1000 * mm, 0, MidpointRounding.AwayFromZero))
    End Function
    Public Function m2mm(ByVal mm As Long) As Double
        ' This is the inverse of mm2m: 1250 gives 1.25.
        Return Round5(mm / 1000)
    End Function

    Public Function mm2d(ByVal mm As Double) As String

        ' Tenths of a millimetre, padded to two digits: 0.3 mm gives "03" and 1.2 mm gives "12". A
        ' negative such as -0.3 gives "-3" unpadded.
        Dim str As String = Math.Round(10 * mm, 0, MidpointRounding.AwayFromZero).ToString("0")
        If str.Length = 1 Then str = "0" + str
        Return str

    End Function

    ''' <summary>
    ''' Inches always show at least three decimals and millimetres two. 1.5 mm gives "1.50" and 0.1
    ''' in gives "0.100".
    ''' </summary>
    Public Function FmtCurUnit_n_to_str(ByVal n As Double, ByVal u As Integer) As String
        Select Case u
            Case iUnit.Micrometers
                Return Round5(n).ToString("0.#")
            Case iUnit.Inches
                Return Math.Round(n, 7, MidpointRounding.AwayFromZero).ToString("0.000####")
            Case iUnit.Mils
                Return Round5(n).ToString("0.####")
            Case Else
                Return Round5(n).ToString("0.00##")
        End Select

    End Function
    Public Function CurUnit_str_2_mm_n(ByVal txt As String, ByVal u As Integer) As Double
        ' Non-numeric text returns 0, the same as a real zero entry.
        If Not IsNumeric(txt) Then Return 0
        Return CurUnit_n_2_mm_n(CDbl(txt), u)
    End Function
    Public Function CurUnit_n_2_mm_n(ByVal n As Double, ByVal u As Integer) As Double
        Dim mm As Double
        ' Unknown unit codes are treated as millimetres. 100 mil gives 2.54 mm.
        Select Case u
            Case iUnit.Micrometers
                mm = n / Convmm2u
            Case iUnit.Inches
                mm = n / 0.03937007874015748
            Case iUnit.Mils
                mm = n / 39.37007874015748
            Case Else
                mm = n
        End Select
        Return Round5(mm)
    End Function
    Public Function mm_n_2CurUnit_str(ByVal n As Double, ByVal units As iUnit) As String
        Dim oldUnit As iUnit
        ' The global current unit is switched for this call only, so that ConvertToString formats
        ' in units, and is then put back.
        oldUnit = UsrPref.Glbl.Unit.CurrentUnit
        UsrPref.Glbl.Unit.CurrentUnit = units
        mm_n_2CurUnit_str = UsrPref.Glbl.Unit.ConvertToString(n)
        UsrPref.Glbl.Unit.CurrentUnit = oldUnit

    End Function
    Public Function mm_n_2_inch_n(ByVal n As Double) As Double
        Return Round5(n * Convmm2Inch)
    End Function
    Public Function Inch_n_2_mm_n(ByVal n As Double) As Double
        Return Round5(n / 0.03937007874015748)
    End Function
    Public Function mm2UnitDesc(ByVal n As Double) As String
        ' This uses the document's unit, not the argument's: 0.5 mm in mils gives "19.7mil".
        Select Case ThisDoc.Unit
            Case iUnit.Micrometers
                Return (n * Convmm2u).ToString("0") & "u"
            Case iUnit.Inches
                Return (n * 0.03937007874015748).ToString("0.00##") & "in"
            Case iUnit.Mils
                Return (n * 39.37007874015748).ToString("0.#") & "mil"
            Case Else
                Return n.ToString("0.00#") & "mm"
        End Select
    End Function
    Public Function mm_n_2Unit_n(ByVal n As Double) As Double

        Select Case ThisDoc.Unit
            Case iUnit.Micrometers
                Return Round5(n * Convmm2u)
            Case iUnit.Inches
                Return Round5(n * 0.03937007874015748)
            Case iUnit.Mils
                Return Round5(n * 39.37007874015748)
            Case Else
                Return Round5(n)
        End Select

    End Function


    ''' <summary>
    ''' Same as mm_n_2Unit_n, but the unit is passed in rather than taken from the document.
    ''' </summary>
    Public Function mm_n_2CurUnit_n(ByVal n As Double, ByVal units As iUnit) As Double

        Select Case units
            Case iUnit.Micrometers
                Return Round5(n * Convmm2u)
            Case iUnit.Inches
                Return Round5(n * 0.03937007874015748)
            Case iUnit.Mils
                Return Round5(n * 39.37007874015748)
            Case Else
                Return Round5(n)
        End Select

    End Function

    Public Function incTabIndex() As Integer

        ' This is a module-wide counter. The value after incrementing is returned, so the first
        ' call from 0 gives 1.
        TabIndx += 1
        Return TabIndx

    End Function

    Public Function nIsEven(ByVal i As Integer) As Boolean

        'If a num is even, the round dn & up values are the same
        If RoundDown(i / 2, 1) = RoundUp(i / 2, 1) Then Return True Else Return False

    End Function

    Public Function CheckFileStatus(ByVal LastDateTime As Date, ByVal Filename As String) As Integer

        'Returns 0 if file has not changed since LastDateTime, 1 if the file's
        'datestamp is more recent than LastDateTime, or -1 if an error occurs
        'trying to get the file's datestamp.

        'Upon entry, LastDateTime should = the file's last write datestamp when it was last read
        'with the current instance of this app.

        Dim FileDateTime As Date

        ' This uses UTC, so LastDateTime must also come from GetLastWriteTimeUtc. Any difference,
        ' older or newer, returns 1.
        Try
            FileDateTime = System.IO.File.GetLastWriteTimeUtc(Filename)
            If LastDateTime = FileDateTime Then Return (0)
            Return (1)
        Catch
            Return (-1)
        End Try

    End Function

    Public Sub ResetAttribs(ByRef Doc As aDoc)

        Dim i As Integer

        'Loads the Attributes array of the specified document with the
        'attribs contained in UsrPref.Glbl.Attribs.

        For i = 0 To UBound(UsrPref.Glbl.Attribs)
            ' Resizing on each pass leaves Doc.Attribs exactly as long as the global list. A
            ' longer array is cut and a shorter one is extended.
            ReDim Preserve Doc.Attribs(i)
            Doc.Attribs(i).include = Globals.UsrPref.Glbl.Attribs(i).include
            Doc.Attribs(i).Name = Globals.UsrPref.Glbl.Attribs(i).Name
            ' Entries 0 and 1 of the default list name the height and the description. The height
            ' test is case-sensitive and the description test is not. The height is stored as text
            ' in the document unit.
            If Doc.Attribs(i).Name = Globals.DfltPref.Glbl.Attribs(0).Name Then
                Doc.Attribs(i).Value = mm2UnitDesc(Globals.LandPatrn.Dimens.H)
            ElseIf Doc.Attribs(i).Name.ToLower = Globals.DfltPref.Glbl.Attribs(1).Name.ToLower Then
                Doc.Attribs(i).Value = Globals.ThisDoc.plb.desc
            Else
                Doc.Attribs(i).Value = ""
            End If
        Next

        'Since Attribs () array is reset to default values, set AttribsFromPlb
        'and AttribsFromEdit = [False]

        Doc.AttribsFromPlb = False
        Doc.AttribsFromEdit = False

    End Sub

    Public Sub AsgnAttribs(ByRef Attribs() As Globals.sAttrib, ByVal H As Double, ByVal Desc As String)
        'Sets the values of the Height and Desc attributes.
        Dim i As Integer
        For i = 0 To UBound(Attribs)

            If Not Globals.ThisDoc.Attribs(i).Name Is Nothing Then


                ' Here both name tests ignore case, and H is stored as a plain number with no unit
                ' suffix.
                If Attribs(i).Name.ToLower = Globals.DfltPref.Glbl.Attribs(0).Name.ToLower Then
                    Attribs(i).Value = H.ToString()
                End If

                If Attribs(i).Name.ToLower = Globals.DfltPref.Glbl.Attribs(1).Name.ToLower Then
                    Attribs(i).Value = Desc
                End If

            End If

        Next i

    End Sub
    ''' <summary>
    ''' Values 100 to 130 drop by 100. Anything else, including 0 to 30, is replaced by dfltValue.
    ''' </summary>
    Public Sub SetPadsNonExtendedLayer(ByRef NumUD As NumericUpDown, ByVal dfltValue As Integer)
        If NumUD.Value > 99 And NumUD.Value < 131 Then
            NumUD.Value -= 100
        Else
            NumUD.Value = dfltValue
        End If
    End Sub
    ''' <summary>
    ''' Adding 100 needs a Maximum of at least 130, or setting Value throws.
    ''' </summary>
    Public Sub SetPadsExtendedLayer(ByRef NumUD As NumericUpDown, ByVal usrValue As Integer)
        If NumUD.Value < 31 Then
            NumUD.Value += 100
        Else
            NumUD.Value = usrValue
        End If
    End Sub
    ''' <summary>
    ''' Maximum is set before Value so that extended values up to 250 are accepted. An in-range
    ''' usrValue is used as given, and only the default gets Offset: dfltValue 1 with ExtLyr shows
    ''' 101.
    ''' </summary>
    Public Sub InitNumUDLayer(ByRef NumUD As NumericUpDown, ByVal usrValue As Integer, ByVal dfltValue As Integer, ByVal ExtLyr As Boolean)
        Dim Offset As Integer = 0

        If ExtLyr Then
            'displayed layer number = actual layer - (101-115 else 131)
            Offset = 100
            NumUD.Maximum = 250
        Else
            'displayed layer number = actual layer - (1 - 30 else 1-5, 91 - 115, 131)
            Offset = 0
            NumUD.Maximum = 30
        End If

        'Check the value of usr.pads..Signal layer
        If usrValue < NumUD.Minimum Or usrValue > NumUD.Maximum Then
            'value is outside of range, use default
            NumUD.Value = dfltValue + Offset
        Else
            NumUD.Value = usrValue
        End If

    End Sub
End Module
