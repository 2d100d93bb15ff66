' Helper routines for the RSI class. They cover progress reporting to an optional WinForms
' ProgressBar, string editing that rebuilds a string one character at a time, and angle math in
' degrees. Points, arcs and polygon vertices are rotated through the chain rotatePoly →
' rotateX_Y_Arc → rotatePoint/rotateArc → getCord, Arccos and d2r. Linear lookups by name search
' the arrays of a doc. getTopPadName builds a descriptive pad name from a padstack's pads, drill
' and mask areas. The lookup helpers use On Error handlers that print to the file number held in
' Out, so that file must be open whenever they can fail.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports PrilaRo
Imports Geometry
Imports LowLevel

Partial Public Class RSI
    Protected exitFlag As Boolean
    Protected currentLine, currentWord, strFileName, strLogFile As String
    Protected CGF, decal, part As Integer
    Protected LineNumber As Integer
    Protected lastLine As Integer
    Protected CGFLine() As String
    Protected DecalLineNumber, PartLineNumber As Integer
    Protected DelemiterChar As String
    Protected RemarkChar As String
    Protected EscapeChar As String
    Protected WordSepChar As String
    Protected WordSepChar2 As String
    Protected Seperated As Boolean
    Protected targetSystemRead, targetPathRead, decalFileFound, partFileFound As Boolean
    Protected lastPadstack As Integer
    Protected isFirstPadstack As Boolean
    Protected padstackCount As Integer
    Protected padNum As Integer
    Protected thisGeom As Integer
    Protected _ProgressBar As System.Windows.Forms.ProgressBar
    Protected HasCY As Boolean
    Protected txtDecrypted As String
    ''' <summary>
    ''' File number that the error handlers of getGeomIndex, getPsIndexByName and getPadIndexByName
    ''' write to with PrintLine.
    ''' </summary>
    Protected Out As Integer
    Protected outputDir As String
    Protected pcbLibVer As String
    Protected AltDecimalSeparator As Boolean
    Protected aVersion As PrilaRo.AllegroVersion
    Protected allegroAsOrcad As Boolean
    Protected allegroImport As Boolean
    Protected WriteTotalProgress As Integer
    Protected WriteProgress As Integer
    Protected isFirstPad As Boolean
    Protected isFirstComplex As Boolean
    Protected CurrentPart As Long
    Protected NumParts As Long
    ''' <summary>
    ''' Tolerance used by Arccos to snap cosines within 0.0001 of 1 or -1 to exactly 0 or 180
    ''' degrees.
    ''' </summary>
    Protected Const smallNumber As Double = 0.0001
    Protected Extents As ExtentRec

    ''' <summary>
    ''' Win32 call that ends the whole process at once with the given exit code, without running
    ''' .NET shutdown code.
    ''' </summary>
    Public Declare Ansi Sub ExitProcess Lib "kernel32" (ByVal uExitCode As Integer)

    ''' <summary>
    ''' May be left as Nothing. UpdateProgress then does nothing, but UpdateProgress_TS would fail
    ''' on the Invoke call.
    ''' </summary>
    Public Property ProgressBar() As System.Windows.Forms.ProgressBar
        Get
            Return _ProgressBar
        End Get
        Set(ByVal UpdateProgress As System.Windows.Forms.ProgressBar)
            _ProgressBar = UpdateProgress
        End Set
    End Property
    ''' <summary>
    ''' Sets the bar to the percentage Count/Total, e.g. Total 200 and Count 50 give 25. Total 0
    ''' makes the division Infinity or NaN, so CInt throws; that exception, like any other except a
    ''' thread abort, is reported and not rethrown. Thread aborts are passed on so an aborted worker
    ''' still stops.
    ''' </summary>
    Protected Sub UpdateProgress(ByVal Total As Integer, ByVal Count As Integer)

        Try
            If ProgressBar IsNot Nothing Then
                ProgressBar.Value = CInt(100 * (Count / Total))
                ProgressBar.Show()
                ProgressBar.Visible = True
            End If
        Catch ex As ThreadAbortException
            Throw ex
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Runs UpdateProgress on the thread that owns the ProgressBar, so a worker thread can report
    ''' progress. Invoke blocks until the UI thread has run it. The two arguments are boxed into an
    ''' array matching the delegate's (Total, Count) order.
    ''' </summary>
    Protected Sub UpdateProgress_TS(ByVal Total As Integer, ByVal Count As Integer)
        '                   ' allows safe access to controls in a 2nd thread
        Dim safeThread As UpdateProgressDelegate

        safeThread = AddressOf UpdateProgress
        Dim objArray(1) As Object
        objArray(0) = Total
        objArray(1) = Count
        ProgressBar.Invoke(safeThread, objArray)

    End Sub

    ''' <summary>
    ''' Euclidean length of the vector (dX, dY), e.g. 3 and 4 give 5. Callers pass expressions,
    ''' which VB copies, so the ByRef parameters are not changed.
    ''' </summary>
    Protected Function getCord(ByRef dX As Double, ByRef dY As Double) As Double
        getCord = Math.Sqrt((square(dX) + square(dY)))
    End Function

    ''' <summary>
    ''' Both ByRef arguments are changed when the caller passes variables: str2 is consumed to an
    ''' empty string and str1 ends up holding the result. Each character of str2 takes a full pass
    ''' over str1, e.g. ("a-b_c", "-_") gives "abc".
    ''' </summary>
    Protected Function removeChar(ByRef str1 As String, ByRef str2 As String) As String
        ' Purpose: remove all occurences of characters in str2 from str1
        Dim x, y As Integer
        Dim tmpChar, tmpStr As String
        ' *****************************************************
        If str2 = "" Then                               ' nothing to remove
            removeChar = str1
            Exit Function
        End If
        ' The For bound is evaluated once, so shortening str2 inside the loop does not cut the
        ' number of passes.
        For x = 1 To Len(str2)                                       ' parse str2 char by char
            tmpChar = Left(str2, 1)                                  ' remove first character for str2
            str2 = Right(str2, Len(str2) - 1)
            tmpStr = str1                                            ' initialize str1
            str1 = ""
            For y = 1 To Len(tmpStr)                                 ' parse str1 char by char
                If Left(tmpStr, 1) = tmpChar Then                    ' remove all of char if found
                    tmpStr = Right(tmpStr, Len(tmpStr) - 1)
                Else                                                 ' else preserve char
                    str1 = str1 + Left(tmpStr, 1)
                    tmpStr = Right(tmpStr, Len(tmpStr) - 1)
                End If
            Next  ' y
        Next     ' x
        removeChar = str1
    End Function

    ''' <summary>
    ''' The mapping works position by position, e.g. ("1,5", ",", ".") gives "1.5". Passes run in
    ''' sequence, so with str2 "ab" and str3 "bc" an "a" becomes "b" and then "c". ByRef: the
    ''' caller's str1, str2 and str3 variables are overwritten, and str2 and str3 end empty.
    ''' </summary>
    Protected Function replaceChar(ByRef str1 As String, _
                                ByRef str2 As String, _
                                ByRef str3 As String) As String
        ' Purpose: replace any occurences of characters in str2 in str1 with str3
        ' NB: Number of characters in str2 and str3 must be equal
        Dim x, y As Integer
        Dim tmpStr1, tmpChar1, tmpChar3 As String
        If (str2 = "") Or (str3 = "") Or (Len(str2) <> Len(str3)) Then
            ' if either of strings a null, or string lengths are unequal, search & rplc can't be done
            replaceChar = str1
            Exit Function
        End If
        For x = 1 To Len(str2)
            ' remove next char from str2, and corresponding replacement char from str3
            tmpChar1 = Left(str2, 1)
            str2 = Right(str2, Len(str2) - 1)
            tmpChar3 = Left(str3, 1)
            str3 = Right(str3, Len(str3) - 1)
            ' search str1 for next char from str2, replace with corresponding char from str3
            tmpStr1 = str1
            str1 = ""
            For y = 1 To Len(tmpStr1)
                If Left(tmpStr1, 1) = tmpChar1 Then
                    str1 = str1 + tmpChar3
                    tmpStr1 = Right(tmpStr1, Len(tmpStr1) - 1)
                Else
                    str1 = str1 + Left(tmpStr1, 1)
                    tmpStr1 = Right(tmpStr1, Len(tmpStr1) - 1)
                End If
            Next     ' y
        Next        ' x
        replaceChar = str1
    End Function

    ''' <summary>
    ''' Same algorithm as replaceChar, but the parameters are ByVal, so the caller's strings are
    ''' left as they were.
    ''' </summary>
    Protected Function replaceChar2(ByVal str1 As String, ByVal str2 As String, ByVal str3 As String) As String
        ' Purpose: replace any occurences of characters in str2 in str1 with str3
        ' NB: Number of characters in str2 and str3 must be equal
        Dim x, y As Integer
        Dim tmpStr1, tmpChar1, tmpChar3 As String
        If (str2 = "") Or (str3 = "") Or (Len(str2) <> Len(str3)) Then
            ' if either of strings a null, or string lengths are unequal, search & rplc can't be done
            replaceChar2 = str1
            Exit Function
        End If
        For x = 1 To Len(str2)
            ' remove next char from str2, and corresponding replacement char from str3
            tmpChar1 = Left(str2, 1)
            str2 = Right(str2, Len(str2) - 1)
            tmpChar3 = Left(str3, 1)
            str3 = Right(str3, Len(str3) - 1)
            ' search str1 for next char from str2, replace with corresponding char from str3
            tmpStr1 = str1
            str1 = ""
            For y = 1 To Len(tmpStr1)
                If Left(tmpStr1, 1) = tmpChar1 Then
                    str1 = str1 & tmpChar3
                    tmpStr1 = Right(tmpStr1, Len(tmpStr1) - 1)
                Else
                    str1 = str1 & Left(tmpStr1, 1)
                    tmpStr1 = Right(tmpStr1, Len(tmpStr1) - 1)
                End If
            Next     ' y
        Next        ' x
        replaceChar2 = str1
    End Function

    ''' <summary>
    ''' Scans tmpStr from the front and drops each match, e.g. ("a--b", "--") gives "ab". The For
    ''' bound is fixed at the start to the number of positions where str2 could still begin. ByRef:
    ''' the caller's str1 receives the result.
    ''' </summary>
    Protected Function removeStr(ByRef str1 As String, ByRef str2 As String) As String
        ' Purpose: remove all occurences of str2 in str1
        Dim tmpStr As String
        Dim x As Integer
        If (str2 = "") Or (Len(str2) > Len(str1)) Then
            removeStr = str1
            Exit Function
        End If
        ' initialise
        tmpStr = str1
        str1 = ""
        For x = 0 To Len(tmpStr) - Len(str2)
            If Left(tmpStr, Len(str2)) = str2 Then
                ' remove string if found
                tmpStr = Right(tmpStr, Len(tmpStr) - Len(str2))
                ' Together with Next this advances x by the match length, so x stays equal to the
                ' number of characters consumed and the loop cannot run past the end.
                x = x + Len(str2) - 1
            Else
                ' preserve character if not found
                str1 = str1 + Left(tmpStr, 1)
                tmpStr = Right(tmpStr, Len(tmpStr) - 1)
            End If
        Next
        ' The tail shorter than str2 is never examined in the loop, so it is appended unchanged
        ' here.
        str1 = str1 + tmpStr
        removeStr = str1
    End Function

    ''' <summary>
    ''' An empty str3 returns str1 unchanged, so this cannot delete text; removeStr does that.
    ''' Example: ("a.b.c", ".", "::") gives "a::b::c". Matches are consumed left to right without
    ''' overlap, and the caller's str1 receives the result.
    ''' </summary>
    Protected Function replaceStr(ByRef str1 As String, _
                                ByRef str2 As String, _
                                ByRef str3 As String) As String
        ' Purpose: replace all occurences of str2 in str1 with str3
        Dim tmpStr As String
        Dim x As Integer
        If (str2 = "") Or (str3 = "") Or (Len(str2) > Len(str1)) Then
            replaceStr = str1
            Exit Function
        End If
        ' initialise
        tmpStr = str1
        str1 = ""
        For x = 0 To Len(tmpStr) - Len(str2)
            If Left(tmpStr, Len(str2)) = str2 Then
                ' replace string with replacement str if found
                str1 = str1 + str3
                tmpStr = Right(tmpStr, Len(tmpStr) - Len(str2))
                x = x + Len(str2) - 1
            Else
                ' preserve character if not found
                str1 = str1 + Left(tmpStr, 1)
                tmpStr = Right(tmpStr, Len(tmpStr) - 1)
            End If
        Next
        str1 = str1 + tmpStr
        replaceStr = str1
    End Function

    ''' <summary>
    ''' ByVal variant with no length guard. If str2 is longer than str1, the For bound is negative,
    ''' the loop is skipped and str1 comes back as it was.
    ''' </summary>
    Protected Function replaceStr2(ByVal str1 As String, ByVal str2 As String, ByVal str3 As String) As String
        ' Purpose: replace all occurences of str2 in str1 with str3
        Dim tmpStr As String
        Dim x As Integer
        If (str2 = "") Or (str3 = "") Then
            replaceStr2 = str1
            Exit Function
        End If
        ' initialise
        tmpStr = str1
        str1 = ""
        For x = 0 To Len(tmpStr) - Len(str2)
            If Left(tmpStr, Len(str2)) = str2 Then
                ' replace string with replacement str if found
                str1 = str1 & str3
                tmpStr = Right(tmpStr, Len(tmpStr) - Len(str2))
                x = x + Len(str2) - 1
            Else
                ' preserve character if not found
                str1 = str1 & Left(tmpStr, 1)
                tmpStr = Right(tmpStr, Len(tmpStr) - 1)
            End If
        Next
        str1 = str1 & tmpStr
        replaceStr2 = str1
    End Function

    ''' <summary>
    ''' Inner quote characters are not escaped.
    ''' </summary>
    Protected Function quoteString(ByRef str1 As String) As String
        Return ("""" & str1 & """")
    End Function

    Protected Function sQuoteString(ByRef str1 As String) As String
        ' Puropose: places single quotes around string
        Return ("'" & str1 & "'")
    End Function

    ''' <summary>
    ''' Returns the index of the first geometry whose name matches exactly, or -1 if none does. If
    ''' the lookup itself fails, e.g. UBound on a missing array, the handler logs to Out and the
    ''' result stays at the Integer default 0.
    ''' </summary>
    Protected Function getGeomIndex(ByVal b As doc, ByRef geomName As String) As Integer
        On Error GoTo err_

        For i = 0 To UBound(b.geometry)
            If b.geometry(i).geomName = geomName Then
                getGeomIndex = i
                Exit Function
            End If
        Next i
        getGeomIndex = -1
        Exit Function
err_:
        PrintLine(Out, "Unknown error in: mdlUtils.getGeomIndex")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Exit Function
    End Function

    Protected Function square(ByRef number As Double) As Double
        square = number ^ 2
    End Function

    ''' <summary>
    ''' Returns radians via atan(x/√(1−x²)). At X = ±1 the division gives ±Infinity, and Atan of
    ''' that is ±π/2. For |X| &gt; 1 the square root is NaN.
    ''' </summary>
    Protected Function Arcsin(ByRef X As Double) As Double
        Arcsin = Math.Atan(X / Math.Sqrt((-X * X) + 1))
    End Function

    ''' <summary>
    ''' Returns a full-circle angle in degrees, 0 to under 360, from a cosine X and the sign of dY.
    ''' Cosines within smallNumber of ±1 are snapped, because Acos returns NaN for values pushed
    ''' slightly past ±1 by rounding. Otherwise Acos gives 0 to 180, which is mirrored for negative
    ''' dY, e.g. X = 0 and dY = -1 give 90 and then 270.
    ''' </summary>
    Protected Function Arccos(ByRef X As Double, ByVal dY As Double) As Double
        'dY is the actual y value used to decide if the result is between 180 to 360
        If X > 0 And (X - 1) < smallNumber And (X - 1) > -0.0001 Then
            Arccos = 0
        ElseIf X < 0 And ((X + 1) > -0.0001) And ((X + 1) < smallNumber) Then
            Arccos = 180
        Else
            Arccos = Math.Acos(X) * 180 / Math.PI
            If dY < 0 Then
                Arccos = 360 - Arccos
            End If
        End If
    End Function

    Protected Function d2r(ByVal d As Double) As Double
        d2r = d * Math.PI / 180
    End Function

    ''' <summary>
    ''' Converts the point to polar form around the centre, adds rot degrees (counter-clockwise
    ''' positive) and converts back, rounding to 4 decimals. Example: (1,0) about (0,0) with rot 90
    ''' gives r = 1 and t = 0 → 90, so the result is (0, 1).
    ''' </summary>
    Protected Sub rotatePoint(ByVal x1 As Double, ByVal y1 As Double, ByVal rot As Double, ByVal cX As Double, ByVal cY As Double, ByRef X2 As Double, ByRef Y2 As Double)
        ' Purpose: rotates a point (x1,y1) [absolute] around centre (cX,cY).
        Dim r, t As Double

        ' A point on the centre has r = 0; its angle is taken as 0, so it stays on the centre.
        r = getCord(x1 - cX, y1 - cY)
        ' calculate rotated angle
        t = Arccos(If(r = 0, 1, (x1 - cX) / r), (y1 - cY))
        t = t + rot
        ' calculate relative RX, RY
        X2 = Math.Round(Math.Cos(d2r(t)) * r + cX, 4)
        Y2 = Math.Round(Math.Sin(d2r(t)) * r + cY, 4)
    End Sub

    ''' <summary>
    ''' Rotates the point (x, y) about (cX, cY) by the arc's sweep angle dA, giving the point where
    ''' the arc ends. Cosine and sine are rounded to 3 decimals first, so 30° uses 0.866 and 0.5.
    ''' Example: (1,0) about (0,0) with dA 90 gives (0, 1).
    ''' </summary>
    Protected Function rotatePoint2(ByVal circleDat As circlePart) As x_y_loc
        Dim rot As Double
        Dim x1, y1, x2, y2 As Double, tmp1 As x_y_loc
        ' Purpose: rotates a point (x1,y1) [absolute] around centre (cX,cY) by rot
        ' First translate, then rotate the point, then re-translate
        ' convert rot to radians
        ' *****************************************************************
        rot = d2r(circleDat.dA)
        x2 = Math.Cos(rot)
        y2 = Math.Sin(rot)
        ' next round off cosine
        x2 = Math.Round(x2, 3)
        y2 = Math.Round(y2, 3)

        ' translate point
        x1 = circleDat.x - circleDat.cX
        y1 = circleDat.y - circleDat.cY

        ' inline format [M = (T*R*T^-1)]
        tmp1.x_loc = x2 * x1 - y2 * y1
        tmp1.y_loc = y2 * x1 + x2 * y1

        ' re-translate point
        tmp1.x_loc = tmp1.x_loc + circleDat.cX
        tmp1.y_loc = tmp1.y_loc + circleDat.cY

        ' round off
        tmp1.x_loc = Math.Round(tmp1.x_loc, 4)
        tmp1.y_loc = Math.Round(tmp1.y_loc, 4)

        Return tmp1
    End Function

    ''' <summary>
    ''' Rotates the arc centre about the origin and shifts the start angle into the range [0, 360),
    ''' e.g. sa 300 with rot 90 gives 390 and then 30. Only cX, cY and sa of bArc are written; its
    ''' other fields keep whatever the caller's bArc already held.
    ''' </summary>
    Protected Sub rotateArc(ByVal aArc As circlePart, ByVal rot As Double, ByRef bArc As circlePart)
        rotatePoint(aArc.cX, aArc.cY, rot, 0.0#, 0.0#, bArc.cX, bArc.cY)
        bArc.sa = aArc.sa + rot
        While bArc.sa >= 360
            bArc.sa = bArc.sa - 360
        End While
        While bArc.sa < 0
            bArc.sa = bArc.sa + 360
        End While
    End Sub

    Protected Sub rotateX_Y_Arc(ByVal aPoint As x_y_arc, ByVal rot As Double, ByRef bPoint As x_y_arc)
        ' Purpose: rotate an x_y_arc
        rotatePoint(aPoint.x_loc, aPoint.y_loc, rot, 0.0#, 0.0#, bPoint.x_loc, bPoint.y_loc)
        ' Arc data is rotated only when the vertex has a non-zero sweep. Otherwise bPoint.arc
        ' keeps its existing contents, which in rotatePoly come from the cloned source vertex.
        If aPoint.arc.dA <> 0.0 Then
            ' rotate any arc info
            rotateArc(aPoint.arc, rot, bPoint.arc)                      ' anticlockwise rotation is positive
        End If
    End Sub

    ''' <summary>
    ''' The vertex array is cloned first, so bPoly.vertex has the source's length and starting
    ''' values before each vertex is rotated into it by index. A polygon whose vertex array is
    ''' Nothing fails at Clone.
    ''' </summary>
    Protected Sub rotatePoly(ByVal aPoly As polygon, ByVal rot As Double, ByRef bPoly As polygon)
        ' Purpose: rotate a polygon
        bPoly.closed = aPoly.closed
        bPoly.filled = aPoly.filled
        bPoly.layer = aPoly.layer
        bPoly.lineWidth = aPoly.lineWidth
        bPoly.vertex = aPoly.vertex.Clone()
        For i = 0 To UBound(aPoly.vertex)
            rotateX_Y_Arc(aPoly.vertex(i), rot, bPoly.vertex(i))
        Next
    End Sub

    ''' <summary>
    ''' No match raises error 800. Because On Error GoTo err_ is active, that error is caught here:
    ''' it is logged to Out as an unknown error and the function returns 0.
    ''' </summary>
    Protected Function getPsIndexByName(ByVal b As doc, ByVal psName As String) As Integer
        On Error GoTo err_
        For i = 0 To UBound(b.padstacks)
            If psName = b.padstacks(i).padstackName Then
                getPsIndexByName = i
                Exit Function
            End If
        Next
        Err.Raise(800, "getPsIndexByName", "Padstack " & quoteString(psName) & " not found.")
        Exit Function
err_:
        PrintLine(Out, "Unknown error in: mdlUtils.getPsIndexByName")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the first exact match in padList, or -1 if none matches. A failure during the scan
    ''' is logged to Out and leaves the result at 0.
    ''' </summary>
    Protected Function getPadIndexByName(ByRef b As doc, ByRef padName As String) As Integer
        On Error GoTo err_
        ' Purpose: Return the padIndex of the pad with the passed name
        ' loop through padList
        For i = 0 To UBound(b.padList)
            If padName = b.padList(i).padName Then
                getPadIndexByName = i
                Exit Function
            End If
        Next
        ' not found if get to here
        getPadIndexByName = -1
        Exit Function
        ' *******************
err_:
        PrintLine(Out, "Unknown error in: mdlUtils.getPadIndexByName")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Exit Function
    End Function

    ''' <summary>
    ''' Builds a name of the form pad name + drill + antipad + thermal + paste + mask tokens, e.g.
    ''' "R1.5 D0.80P NP" for a plated 0.8 drill with no paste and mask area equal to the pad's area.
    ''' The leading space tells the no-paste token " NP" apart from the non-plated drill suffix
    ''' "NP". If no usable pad is found, ArgumentOutOfRangeException is thrown.
    ''' </summary>
    Protected Function getTopPadName(ByRef b As doc, ByRef aPadstack As padstack) As String
        Dim haspastemask, hassoldermasktop As Boolean
        Dim hasAntipad, hasthernalrelief As Boolean
        haspastemask = False
        hassoldermasktop = False
        hasAntipad = False : hasthernalrelief = False
        Dim tempdrillshape, thermrelief, Antipad, toppadname, underpadname As String
        Dim pastemaskpercentage2, soldermaskpercentage As Integer
        Dim pastemaskarea, underpadarea, boardpastemaskarea, soldermaskarea As Double
        toppadname = ""
        underpadname = ""
        Antipad = ""
        thermrelief = ""
        tempdrillshape = ""
        boardpastemaskarea = 0.0#
        soldermaskarea = 0.0#
        pastemaskarea = 0.0#
        underpadarea = 0.0#
        pastemaskpercentage2 = 0
        soldermaskpercentage = 0
        ' underpadname is the first non-antipad, non-thermal pad on a layer at or below 0.
        ' toppadname is the first such pad on layer -2. Paste and mask areas come from the last
        ' matching padform, because each one overwrites the previous value.
        For i = 0 To UBound(aPadstack.padforms)
            If aPadstack.padforms(i).layer <= 0 And Not IsNothing(aPadstack.padforms(i).layer) Then
                If b.padList(aPadstack.padforms(i).padIndex).shape <> "Round Antipad" And _
                    b.padList(aPadstack.padforms(i).padIndex).shape <> "Square Antipad" And _
                    b.padList(aPadstack.padforms(i).padIndex).shape <> "Donut" And _
                    b.padList(aPadstack.padforms(i).padIndex).shape <> "Therm Rnd" And _
                    b.padList(aPadstack.padforms(i).padIndex).shape <> "Therm Sqr" Then
                    If underpadname = "" Then
                        underpadname = b.padList(aPadstack.padforms(i).padIndex).padName
                        underpadarea = b.padList(aPadstack.padforms(i).padIndex).area
                    End If
                    If aPadstack.padforms(i).layer = -2 Or aPadstack.padforms(i).layer = 1 Then
                        If toppadname = "" Then
                            toppadname = b.padList(aPadstack.padforms(i).padIndex).padName
                            pastemaskarea = b.padList(aPadstack.padforms(i).padIndex).area
                        End If
                    End If
                End If
            ElseIf aPadstack.padforms(i).layer = padsPastemaskLayer Then
                haspastemask = True
                boardpastemaskarea = b.padList(aPadstack.padforms(i).padIndex).area
            ElseIf aPadstack.padforms(i).layer = padsSoldermaskTopLayer Or aPadstack.padforms(i).layer = padsSoldermaskBottomLayer Then
                hassoldermasktop = True
                soldermaskarea = b.padList(aPadstack.padforms(i).padIndex).area
            End If
        Next
        ' The format gives at least two decimals and up to four, e.g. 0.8 gives " D0.80" and 1.125
        ' gives " D1.125". It is followed by P for plated or NP for unplated.
        If aPadstack.drill.drillSize <> 0 Then
            tempdrillshape = " D" & aPadstack.drill.drillSize.ToString("####0.00##")
            If aPadstack.drill.Plated = False Then 'Unplated
                tempdrillshape = tempdrillshape & "NP"
            Else
                tempdrillshape = tempdrillshape & "P"
            End If
        End If
        ' For through-hole stacks, only the first thermal and the first antipad found on layers 0
        ' or -1 are used. Thermals print dimB x dimA x dimD, with prefix TS for square and T for
        ' round; antipads print A or AS followed by dimA.
        If aPadstack.stackType = "THRU" Then
            For i = 0 To UBound(aPadstack.padforms)
                If aPadstack.padforms(i).layer = 0 Or aPadstack.padforms(i).layer = -1 Then
                    If b.padList(aPadstack.padforms(i).padIndex).shape = "Therm Sqr" And hasthernalrelief = False Then
                        thermrelief = "TS" & b.padList(aPadstack.padforms(i).padIndex).dimB & "x" & _
                            b.padList(aPadstack.padforms(i).padIndex).dimA & "x" & b.padList(aPadstack.padforms(i).padIndex).dimD
                        hasthernalrelief = True
                    ElseIf b.padList(aPadstack.padforms(i).padIndex).shape = "Therm Rnd" And hasthernalrelief = False Then
                        thermrelief = "T" & b.padList(aPadstack.padforms(i).padIndex).dimB & "x" & _
                            b.padList(aPadstack.padforms(i).padIndex).dimA & "x" & b.padList(aPadstack.padforms(i).padIndex).dimD
                        hasthernalrelief = True
                    ElseIf b.padList(aPadstack.padforms(i).padIndex).shape = "Round Antipad" And hasAntipad = False Then
                        Antipad = "A" & b.padList(aPadstack.padforms(i).padIndex).dimA
                        hasAntipad = True
                    ElseIf b.padList(aPadstack.padforms(i).padIndex).shape = "Square Antipad" And hasAntipad = False Then
                        Antipad = "AS" & b.padList(aPadstack.padforms(i).padIndex).dimA
                        hasAntipad = True
                    End If
                End If
            Next
            If hasAntipad And Antipad <> "" Then
                tempdrillshape = tempdrillshape & " " & Antipad
            End If
            If hasthernalrelief And thermrelief <> "" Then
                tempdrillshape = tempdrillshape & " " & thermrelief
            End If
        End If
        If haspastemask = False Then
            tempdrillshape = tempdrillshape & " NP"
        Else
            ' The percentage is the paste area relative to the top pad's area, falling back to the
            ' under pad's area, minus 100. For example, pad area 1.0 and paste area 0.81 give "
            ' P-19". A result of 0 or a zero pad area adds nothing.
            If pastemaskarea > 0 Then
                pastemaskpercentage2 = CInt(Math.Round((boardpastemaskarea * 100.0#) / (pastemaskarea) - 100, 0))
            ElseIf underpadarea > 0 Then
                pastemaskpercentage2 = CInt(Math.Round((boardpastemaskarea * 100.0#) / (underpadarea) - 100, 0))
            End If

            If pastemaskpercentage2 <> 0 Then tempdrillshape = tempdrillshape & " P" & pastemaskpercentage2
        End If
        ' Set for either top or bottom solder mask. The percentage is computed the same way as for
        ' paste, giving " M" plus the value, or " NM" when there is no mask.
        If hassoldermasktop = False Then
            tempdrillshape = tempdrillshape & " NM"
        Else
            If pastemaskarea > 0 Then
                soldermaskpercentage = CInt(Math.Round((soldermaskarea * 100.0#) / (pastemaskarea) - 100, 0))
            ElseIf underpadarea > 0 Then
                soldermaskpercentage = CInt(Math.Round((soldermaskarea * 100.0#) / (underpadarea) - 100, 0))
            End If
            If soldermaskpercentage <> 0 Then tempdrillshape = tempdrillshape & " M" & soldermaskpercentage
        End If
        If toppadname = "" And underpadname = "" Then
            Throw New ArgumentOutOfRangeException
        End If
        If toppadname <> "" Then
            getTopPadName = toppadname & tempdrillshape
        Else
            getTopPadName = underpadname & tempdrillshape
        End If
    End Function

    ''' <summary>
    ''' True only for geometries whose name contains BGA or QFP, with an SMD stack and some Round
    ''' pad on the Bottom or Surface layer whose dimA equals exactly 1.0. The comparison is exact,
    ''' so 0.9999 does not match.
    ''' </summary>
    Protected Function IsFidPin(ByRef b As doc, ByRef aGeom As footprint, ByRef aPadstack As padstack) As Boolean
        ' Purpose: a BGA or QFP geom with SMD length of 1mm, with Round type SMD pad
        If InStr(aGeom.geomName, "BGA") > 0 Or InStr(aGeom.geomName, "QFP") > 0 Then
            If aPadstack.stackType = "SMD" Then
                For i = 0 To UBound(aPadstack.padforms)
                    If b.padList(aPadstack.padforms(i).padIndex).shape = "Round" And _
                            ((aPadstack.padforms(i).layer = LayerType.Bottom Or aPadstack.padforms(i).layer = LayerType.Surface) And _
                            b.padList(aPadstack.padforms(i).padIndex).dimA = 1.0#) Then
                        IsFidPin = True
                        Exit Function
                    End If
                Next
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the index of the first device type with that name. Return Nothing in an Integer
    ''' function yields 0, the same value as a match at index 0.
    ''' </summary>
    Protected Function getDeviceByName(ByRef b As doc, ByVal DeviceName As String) As Integer
        For x As Integer = 0 To UBound(b.deviceTypes)
            If b.deviceTypes(x).parTypeName = DeviceName Then
                Return x
            End If
        Next
        Return Nothing
    End Function
End Class
