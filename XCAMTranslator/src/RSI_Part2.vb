Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class RSI

    Protected Function DecryptFile(ByVal sInputFilename As String, ByVal sKey As String) As String

        ' Create a file Stream for the encrypted file (input filesStream)
        ' The IV can by any 64 bit (8 bytes) array
        ' Assign the Key property of the symmetic encryption with the new key
        ' Create symmetic decryptor object
        ' Create crypto streams that links between the file streams and the encryption/decryption data (from the service provider)
        Dim fsInput As FileStream
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider
        des.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
        des.IV = System.Text.Encoding.ASCII.GetBytes(sKey)

        If Not System.IO.File.Exists(sInputFilename) Then
            DecryptFile = ""
        Else
            fsInput = Nothing
            Dim desdencrypt As System.Security.Cryptography.ICryptoTransform
            Try
                fsInput = New System.IO.FileStream(sInputFilename, IO.FileMode.Open, IO.FileAccess.Read)
            Catch exThreadAbort As System.Threading.ThreadAbortException
                Throw exThreadAbort
            Catch ex As Exception
                Throw
            End Try
            desdencrypt = des.CreateDecryptor()
            Dim cryptostreamDecr As New System.Security.Cryptography.CryptoStream(fsInput, desdencrypt, System.Security.Cryptography.CryptoStreamMode.Read)

            Try
                DecryptFile = New System.IO.StreamReader(cryptostreamDecr).ReadToEnd
            Finally
                Try
                    cryptostreamDecr.Close()
                Finally
                    fsInput.Close()
                End Try
            End Try
        End If

    End Function

    Protected Sub getPinType(ByVal b As doc, ByVal psname As String, ByRef pinTHT As Integer, ByRef pinSMD As Integer)

        If b.padstacks(getPsIndexByName(b, psname)).stackType = "SMD" Then
            pinSMD = pinSMD + 1
        Else
            pinTHT = pinTHT + 1
        End If

    End Sub

    Protected Function getPadListIndex(ByRef b As doc, ByRef padName As String, ByRef shape As String, ByRef size1 As Double, ByRef size2 As Double, ByRef size3 As Double, ByRef size4 As Double, ByRef area As Double, ByRef CornerRadius As Double) As Integer
        Dim i As Integer

        Dim aPad As pad

        aPad.shape = shape
        aPad.padName = padName
        aPad.dimA = size1
        aPad.dimB = size2
        aPad.dimC = size3
        aPad.dimD = size4
        aPad.area = Math.Round(area, 2)
        aPad.CornerRadius = CornerRadius

        'First Time
        If isFirstPad Then
            ReDim b.padList(0)
            b.padList(0) = aPad
            isFirstPad = False
            getPadListIndex = 0
            Exit Function
        End If

        'Search the pad list for a pad with the same attribs

        For i = LBound(b.padList) To UBound(b.padList)
            If (b.padList(i).padName = aPad.padName) And (b.padList(i).shape = aPad.shape) And (b.padList(i).dimA = aPad.dimA) And (b.padList(i).dimB = aPad.dimB) And (b.padList(i).dimC = aPad.dimC) And (b.padList(i).dimD = aPad.dimD) And (b.padList(i).CornerRadius = aPad.CornerRadius) Then
                getPadListIndex = i
                Exit Function
            End If
        Next

        'Didn't find an existing pad so add new one
        ReDim Preserve b.padList(0 To UBound(b.padList) + 1)
        b.padList(UBound(b.padList)) = aPad
        getPadListIndex = UBound(b.padList)
    End Function

    Protected Sub get_arc_extents(ByRef startX As Double, ByRef startY As Double, ByRef endX As Double, ByRef endY As Double, ByRef arc As circlePart, ByRef width As Double, ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)

        Dim fu As Double
        Dim sinValue As Double
        Dim temp_point As circlePart
        Dim temp_angle As Double
        Dim delta As Double
        Dim startAngle As Double


        Dim b As Double
        Dim extreme1 As x_y_loc
        Dim extreme2 As x_y_loc

        If Math.Abs(startX - endX) < smallNumber Then 'if start and end points are same x then extents are at sa or sa+180
            If arc.dA = 360 Then 'is this a circle
                'look for min extents
                If xmin > arc.cX - arc.r - (width / 2) Then xmin = arc.cX - arc.r - (width / 2)
                'look for max extents
                If xmax < arc.cX + arc.r + (width / 2) Then xmax = arc.cX + arc.r + (width / 2)
                'look in y for min extents
                If ymin > arc.cY - arc.r - (width / 2) Then ymin = arc.cY - arc.r - (width / 2)
                'look for max extents
                If ymax < arc.cY + arc.r + (width / 2) Then ymax = arc.cY + arc.r + (width / 2)
            Else
                'look for min extents
                If ((startY > endY) Xor (arc.dA < 0)) = True Then 'sweeping counter clockwise
                    If xmin > arc.cX - arc.r - (width / 2) Then xmin = arc.cX - arc.r - (width / 2)
                    If arc.cX < endX Then
                        'look for max extents
                        If ymax < arc.cY + arc.r + (width / 2) Then ymax = arc.cY + arc.r + (width / 2)
                        'look for min extents
                        If ymin > arc.cY - arc.r - (width / 2) Then ymin = arc.cY - arc.r - (width / 2)
                    End If
                Else 'sweeping clockwise
                    'look for max extents
                    If xmax < arc.cX + arc.r + (width / 2) Then xmax = arc.cX + arc.r + (width / 2)
                    If arc.cX > endX Then
                        'look for max extents
                        If ymax < arc.cY + arc.r + (width / 2) Then ymax = arc.cY + arc.r + (width / 2)
                        'look for min extents
                        If ymin > arc.cY - arc.r - (width / 2) Then ymin = arc.cY - arc.r - (width / 2)
                    End If
                End If
            End If
        Else
            'start and end not same x
            'if Circle do it the simple way
            If arc.dA = 360 Then
                'look for min extents
                b = arc.cX - arc.r - (width / 2)
                If b < xmin Then xmin = b
                'look for max extents
                b = arc.cX + arc.r + (width / 2)
                If b > xmax Then xmax = b
                'look in y for max extents
                b = (arc.cY + arc.r + (width / 2))
                If b > ymax Then ymax = b
                'look in y for min extents
                b = (arc.cY - arc.r - (width / 2))
                If b < ymin Then ymin = b
            Else
                'Now you have to know where you are on the arc and how big it is
                'Start by getting extent in a quadrant
                'get cosine and sine of the start angle
                'and truncate roundoff
                startAngle = d2r(arc.sa)
                fu = Math.Round(Math.Cos(startAngle), 3)
                sinValue = Math.Round(Math.Sin(startAngle), 3)

                'take cos and sin and multiply by radius to get arc point (first Xtreme)
                temp_point.x = (fu * arc.r)
                temp_point.y = (sinValue * arc.r)
                temp_point.dA = arc.dA

                extreme1.x_loc = temp_point.x
                extreme1.y_loc = temp_point.y
                extreme2.x_loc = temp_point.x
                extreme2.y_loc = temp_point.y

                Dim temp_extreme As x_y_loc
                temp_extreme = Me.rotatePoint2(temp_point)

                If (extreme1.x_loc < temp_extreme.x_loc) Then extreme1.x_loc = temp_extreme.x_loc
                If (extreme1.y_loc < temp_extreme.y_loc) Then extreme1.y_loc = temp_extreme.y_loc

                If (extreme2.x_loc > temp_extreme.x_loc) Then extreme2.x_loc = temp_extreme.x_loc
                If (extreme2.y_loc > temp_extreme.y_loc) Then extreme2.y_loc = temp_extreme.y_loc

                'end of quadrant set-up

                'Put Starting angle in term of current quadrant
                delta = (arc.dA / 2)
                temp_angle = arc.sa + delta

                If temp_angle > 360 Then
                    temp_angle = temp_angle - 360
                ElseIf temp_angle < 0 Then
                    temp_angle = temp_angle + 360
                End If

                delta = Math.Abs(delta)

                'set extremes
                If IncludeAngle(0, temp_angle, delta) Then 'if 3:00 is in arc then use radius for x extreme
                    extreme1.x_loc = arc.r
                End If

                If IncludeAngle(90, temp_angle, delta) Then 'if 12:00 is in arc then use radius for y extreme
                    extreme1.y_loc = arc.r
                End If

                If IncludeAngle(180, temp_angle, delta) Then 'if 9:00 is in arc then use radius for x extreme
                    extreme2.x_loc = -arc.r
                End If

                If IncludeAngle(270, temp_angle, delta) Then 'if 6:00 is in arc then use radius for y extreme
                    extreme2.y_loc = -arc.r
                End If

                'calculate extremes based on arc extents
                extreme2.x_loc = extreme2.x_loc + arc.cX
                extreme2.y_loc = extreme2.y_loc + arc.cY
                extreme1.x_loc = extreme1.x_loc + arc.cX
                extreme1.y_loc = extreme1.y_loc + arc.cY

                'compare to current extents
                If xmax < extreme1.x_loc Then xmax = extreme1.x_loc
                If ymax < extreme1.y_loc Then ymax = extreme1.y_loc
                If xmin > extreme2.x_loc Then xmin = extreme2.x_loc
                If ymin > extreme2.y_loc Then ymin = extreme2.y_loc
            End If
        End If
    End Sub

    Protected Function IncludeAngle(ByVal Target As Double, ByVal MidAngle As Double, ByVal Delta As Double) As Boolean
        Dim top As Double
        Dim bottom As Double

        IncludeAngle = False
        top = MidAngle + Delta
        bottom = MidAngle - Delta

        'measure target from bottom of range, confined to 0-360
        Target = (Target - bottom) Mod 360
        If Target < 0 Then Target = Target + 360

        If Target > top - bottom Then Exit Function
        IncludeAngle = True

    End Function

    Protected Sub getPolyListExtents(ByRef poly() As polygon, ByRef xmin As Double, ByRef xmax As Double, _
                                   ByRef ymin As Double, ByRef ymax As Double)
        Dim i As Integer
        Dim j As Integer
        Dim ii As Double
        Dim guu As Double

        Dim arc As circlePart
        Dim aPoly() As x_y_arc
        Dim err_num As Integer = 10
        On Error GoTo errorHandler

        For i = 0 To UBound(poly)
            err_num = 20
            If Not poly(i).vertex Is Nothing Then
                err_num = 22
                aPoly = poly(i).vertex.Clone
                err_num = 25
                arc = aPoly(0).arc
                err_num = 30
                If aPoly(0).x_loc - poly(i).lineWidth / 2 < xmin Then
                    err_num = 40
                    xmin = aPoly(0).x_loc - poly(i).lineWidth / 2
                End If
                err_num = 50
                If aPoly(0).x_loc + poly(i).lineWidth / 2 > xmax Then
                    err_num = 60
                    xmax = aPoly(0).x_loc + poly(i).lineWidth / 2
                End If
                err_num = 70
                If aPoly(0).y_loc - poly(i).lineWidth / 2 < ymin Then
                    err_num = 80
                    ymin = aPoly(0).y_loc - poly(i).lineWidth / 2
                End If
                err_num = 90
                If aPoly(0).y_loc + poly(i).lineWidth / 2 > ymax Then
                    err_num = 100
                    ymax = aPoly(0).y_loc + poly(i).lineWidth / 2
                End If
                err_num = 110
                ii = aPoly(0).x_loc
                guu = aPoly(0).y_loc
                For j = 1 To UBound(aPoly)
                    err_num = 120
                    arc = aPoly(j - 1).arc
                    If arc.dA <> 0 Then
                        err_num = 130
                        get_arc_extents(ii, guu, aPoly(j).x_loc, aPoly(j).y_loc, arc, poly(i).lineWidth, xmin, xmax, ymin, ymax)
                        ii = aPoly(j).x_loc
                        guu = aPoly(j).y_loc
                    Else
                        err_num = 140
                        If aPoly(j).x_loc - poly(i).lineWidth / 2 < xmin Then
                            err_num = 150
                            xmin = aPoly(j).x_loc - poly(i).lineWidth / 2
                        End If
                        err_num = 160
                        If aPoly(j).x_loc + poly(i).lineWidth / 2 > xmax Then
                            err_num = 170
                            xmax = aPoly(j).x_loc + poly(i).lineWidth / 2
                        End If
                        err_num = 180
                        If aPoly(j).y_loc - poly(i).lineWidth / 2 < ymin Then
                            ymin = aPoly(j).y_loc - poly(i).lineWidth / 2
                        End If
                        If aPoly(j).y_loc + poly(i).lineWidth / 2 > ymax Then
                            err_num = 190
                            ymax = aPoly(j).y_loc + poly(i).lineWidth / 2
                        End If
                        err_num = 200
                        ii = aPoly(j).x_loc
                        guu = aPoly(j).y_loc
                    End If
                Next j
            End If
        Next i
        Exit Sub
errorHandler:
        System.Diagnostics.Trace.TraceError("Unknown error in: mdlExtents.getPolyListExtents")

    End Sub

    Protected Sub getPolyListExtents2(ByVal poly() As polygon, ByRef xmin As Double, ByRef xmax As Double, _
                                       ByRef ymin As Double, ByRef ymax As Double)
        Dim i As Integer
        Dim j As Integer
        Dim ii As Double
        Dim guu As Double

        Dim arc As circlePart
        Dim aPoly() As x_y_arc

        xmin = poly(i).vertex(0).x_loc
        xmax = poly(i).vertex(0).x_loc
        ymin = poly(i).vertex(0).y_loc
        ymax = poly(i).vertex(0).y_loc

        For i = 0 To poly.GetUpperBound(0)
            aPoly = poly(i).vertex.Clone
            arc = aPoly(0).arc
            ii = aPoly(0).x_loc
            guu = aPoly(0).y_loc
            For j = 0 To UBound(aPoly)
                If j > 0 AndAlso arc.dA <> 0 Then
                    get_arc_extents(ii, guu, aPoly(j).x_loc, aPoly(j).y_loc, arc, 0, xmin, xmax, ymin, ymax)
                    ii = aPoly(j).x_loc
                    guu = aPoly(j).y_loc
                Else
                    If aPoly(j).x_loc < xmin Then xmin = aPoly(j).x_loc
                    If aPoly(j).x_loc > xmax Then xmax = aPoly(j).x_loc
                    If aPoly(j).y_loc < ymin Then ymin = aPoly(j).y_loc
                    If aPoly(j).y_loc > ymax Then ymax = aPoly(j).y_loc
                    ii = aPoly(j).x_loc
                    guu = aPoly(j).y_loc
                End If
            Next j
        Next i

    End Sub


    Protected Sub getPolyExtents(ByRef poly As polygon, ByRef xmin As Double, ByRef xmax As Double, _
                                    ByRef ymin As Double, ByRef ymax As Double)
        Dim i As Integer
        Dim ii As Double
        Dim jj As Double

        Dim arc As circlePart
        Dim aPoly() As x_y_arc
        Dim err_num As Integer = 10
        On Error GoTo errorHandler

        aPoly = poly.vertex.Clone
        arc = aPoly(0).arc
        'fix the extent parts not being set right because I check for newer rather than older
        xmin = aPoly(0).x_loc
        xmax = aPoly(0).x_loc
        ymin = aPoly(0).y_loc
        ymax = aPoly(0).y_loc

        ii = aPoly(0).x_loc
        jj = aPoly(0).y_loc
        err_num = 20
        For i = 1 To UBound(aPoly)
            err_num = 30
            If arc.dA <> 0 Then
                err_num = 40
                get_arc_extents(ii, jj, aPoly(i).x_loc, aPoly(i).y_loc, arc, 0, xmin, xmax, ymin, ymax)
                ii = aPoly(i).x_loc
                jj = aPoly(i).y_loc
            Else
                err_num = 50
                If aPoly(i).x_loc < xmin Then
                    err_num = 60
                    xmin = aPoly(i).x_loc
                End If
                err_num = 70
                If aPoly(i).x_loc > xmax Then
                    err_num = 80
                    xmax = aPoly(i).x_loc
                End If
                err_num = 90
                If aPoly(i).y_loc < ymin Then
                    err_num = 100
                    ymin = aPoly(i).y_loc
                End If
                err_num = 110
                If aPoly(i).y_loc > ymax Then
                    err_num = 120
                    ymax = aPoly(i).y_loc
                End If
                err_num = 130
                ii = aPoly(i).x_loc
                jj = aPoly(i).y_loc
            End If
        Next i
        Exit Sub
errorHandler:
        PrintLine(Out, "Unknown error in: mdlExtents.getPolyExtents")
        Err.Raise(Err.Number)

    End Sub

    Protected Sub getTextExtents(ByRef aText() As textLoc, ByRef xmin As Double, ByRef xmax As Double, _
                               ByRef ymin As Double, ByRef ymax As Double)
        Dim sizeFactor As Double
        Dim i As Integer
        Dim xfix As Double, yfix As Double
        Dim stringLen As Double
        Dim minX As Double, minY As Double, maxX As Double, maxY As Double


        'Text height in RSI by default is made only from the UPPER CASE letters
        'Multiplying by 2/3 creates a Textheight that makes letters fit WITHIN the height specified
        For i = 0 To UBound(aText)

            sizeFactor = 2 * aText(i).textHeight / 3
            '***** get orig extents
            stringLen = sizeFactor * Len(aText(i).textString)
            'fix the insertion pont
            Select Case aText(i).justification
                Case 0 'LL
                    xfix = 0
                    yfix = 0
                Case 1 'LC
                    xfix = stringLen / 2
                    yfix = 0
                Case 2 'LR
                    xfix = stringLen
                    yfix = 0
                Case 3 'CL
                    xfix = 0
                    yfix = aText(i).textHeight / 2
                Case 4 'CC
                    xfix = stringLen / 2
                    yfix = aText(i).textHeight / 2
                Case 5 'CR
                    xfix = stringLen
                    yfix = aText(i).textHeight / 2
                Case 6 'UL
                    xfix = 0
                    yfix = aText(i).textHeight
                Case 7 'UC
                    xfix = stringLen / 2
                    yfix = aText(i).textHeight
                Case 8 'UR
                    xfix = stringLen
                    yfix = aText(i).textHeight
            End Select

            minX = aText(i).insertPoint.x_loc - xfix
            minY = aText(i).insertPoint.y_loc - yfix
            maxX = aText(i).insertPoint.x_loc + stringLen - xfix
            maxY = aText(i).insertPoint.y_loc + aText(i).textHeight - yfix

            'rotate the rectangle if we need to
            If aText(i).insertPoint.angle <> 0 Then
                rotateBoxCorners(aText(i).insertPoint.x_loc, aText(i).insertPoint.y_loc, aText(i).insertPoint.angle, minX, minY, maxX, maxY)
            End If

            'look for min extents
            If minX > maxX Then
                'look for max extents
                If minX > xmax Then xmax = minX
                'look for min extents
                If maxX < xmin Then xmin = maxX
            Else
                'look for max extents
                If maxX > xmax Then xmax = maxX
                'look for min extents
                If minX < xmin Then xmin = minX
            End If
            'look in y for min extents
            If minY > maxY Then
                'look in y for max extents
                If minY > ymax Then ymax = minY
                'look in y for min extents
                If maxY < ymin Then ymin = maxY
            Else
                'look in y for max extents
                If maxY > ymax Then ymax = maxY
                'look in y for min extents
                If minY < ymin Then ymin = minY
            End If
        Next i


    End Sub

    Private Sub rotateBoxCorners(ByVal cx As Double, ByVal cy As Double, ByVal rotAngle As Double, ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
        Dim xs() As Double = {minX, maxX, maxX, minX}
        Dim ys() As Double = {minY, minY, maxY, maxY}
        Dim c As Double = Math.Cos(d2r(rotAngle))
        Dim s As Double = Math.Sin(d2r(rotAngle))
        Dim k As Integer, rx As Double, ry As Double
        For k = 0 To 3
            rx = cx + (xs(k) - cx) * c - (ys(k) - cy) * s
            ry = cy + (xs(k) - cx) * s + (ys(k) - cy) * c
            If k = 0 Then
                minX = rx : maxX = rx : minY = ry : maxY = ry
            Else
                If rx < minX Then minX = rx
                If rx > maxX Then maxX = rx
                If ry < minY Then minY = ry
                If ry > maxY Then maxY = ry
            End If
        Next k
    End Sub

    Protected Sub getVisAttribExtents(ByRef aAttrib() As attrib, ByRef xmin As Double, ByRef xmax As Double, _
                              ByRef ymin As Double, ByRef ymax As Double)
        Dim sizeFactor As Double
        Dim i As Integer
        Dim xfix As Double, yfix As Double
        Dim stringLen As Double
        Dim minX As Double, minY As Double, maxX As Double, maxY As Double


        'Text height in RSI by default is made only from the UPPER CASE letters
        'Multiplying by 2/3 creates a Textheight that makes letters fit WITHIN the height specified
        For i = 0 To UBound(aAttrib)

            If aAttrib(i).visible Then


                sizeFactor = 2 * aAttrib(i).textHeight / 3
                '***** get orig extents
                stringLen = sizeFactor * Len(aAttrib(i).value)
                'fix the insertion pont
                Select Case aAttrib(i).justification
                    Case 0 'LL
                        xfix = 0
                        yfix = 0
                    Case 1 'LC
                        xfix = stringLen / 2
                        yfix = 0
                    Case 2 'LR
                        xfix = stringLen
                        yfix = 0
                    Case 3 'CL
                        xfix = 0
                        yfix = aAttrib(i).textHeight / 2
                    Case 4 'CC
                        xfix = stringLen / 2
                        yfix = aAttrib(i).textHeight / 2
                    Case 5 'CR
                        xfix = stringLen
                        yfix = aAttrib(i).textHeight / 2
                    Case 6 'UL
                        xfix = 0
                        yfix = aAttrib(i).textHeight
                    Case 7 'UC
                        xfix = stringLen / 2
                        yfix = aAttrib(i).textHeight
                    Case 8 'UR
                        xfix = stringLen
                        yfix = aAttrib(i).textHeight
                End Select

                minX = aAttrib(i).attribLoc.x_loc - xfix
                minY = aAttrib(i).attribLoc.y_loc - yfix
                maxX = aAttrib(i).attribLoc.x_loc + stringLen - xfix
                maxY = aAttrib(i).attribLoc.y_loc + aAttrib(i).textHeight - yfix

                'rotate the rectangle if we need to
                If aAttrib(i).attribLoc.angle <> 0 Then
                    rotateBoxCorners(aAttrib(i).attribLoc.x_loc, aAttrib(i).attribLoc.y_loc, aAttrib(i).attribLoc.angle, minX, minY, maxX, maxY)
                End If

                'look for min extents
                If minX > maxX Then
                    'look for max extents
                    If minX > xmax Then xmax = minX
                    'look for min extents
                    If maxX < xmin Then xmin = maxX
                Else
                    'look for max extents
                    If maxX > xmax Then xmax = maxX
                    'look for min extents
                    If minX < xmin Then xmin = minX
                End If
                'look in y for min extents
                If minY > maxY Then
                    'look in y for max extents
                    If minY > ymax Then ymax = minY
                    'look in y for min extents
                    If maxY < ymin Then ymin = maxY
                Else
                    'look in y for max extents
                    If maxY > ymax Then ymax = maxY
                    'look in y for min extents
                    If minY < ymin Then ymin = minY
                End If
            End If
        Next i


    End Sub

    Protected Function roundAprPoly(ByRef poly As polygon, ByRef apr As pad, ByVal layer As Integer) As ErrObject
        On Error GoTo errorHandler
        Dim d As Double

        ReDim poly.vertex(1)
        If apr.dimA > apr.dimB Then
            d = apr.dimA / 2
        Else
            d = apr.dimB / 2
        End If


        poly.closed = True
        poly.lineWidth = 0
        poly.layer = layer

        'put the points in - start with exp pt
        poly.vertex(0).x_loc = apr.dimC + d
        poly.vertex(0).y_loc = apr.dimD

        poly.vertex(0).arc.cX = apr.dimC
        poly.vertex(0).arc.cY = apr.dimD
        poly.vertex(0).arc.dA = 360
        poly.vertex(0).arc.r = d
        poly.vertex(0).arc.sa = 0

        poly.vertex(1).x_loc = apr.dimC + d
        poly.vertex(1).y_loc = apr.dimD
        Exit Function

errorHandler:
        PrintLine(Out, "Unknown error in: mdlExtents.roundAprPoly")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)
    End Function

    Protected Function squareAprPoly(ByRef b As doc, ByRef aI As Integer, ByRef rot As Double, ByRef poly() As polygon, ByVal layer As Integer) As ErrObject

        On Error GoTo errorHandler
        Dim angle As Double, hypo As Double
        Dim i As Integer, D As Double

        ReDim poly(0).vertex(4)
        If b.padList(aI).dimA > b.padList(aI).dimB Then
            D = b.padList(aI).dimA / 2
        Else
            D = b.padList(aI).dimB / 2
        End If

        poly(0).closed = True
        poly(0).lineWidth = 0
        poly(0).layer = layer

        'put the points in starting with upper left corner
        poly(0).vertex(0).x_loc = b.padList(aI).dimC + D
        poly(0).vertex(0).y_loc = b.padList(aI).dimD + D
        poly(0).vertex(1).x_loc = b.padList(aI).dimC - D
        poly(0).vertex(1).y_loc = b.padList(aI).dimD + D
        poly(0).vertex(2).x_loc = b.padList(aI).dimC - D
        poly(0).vertex(2).y_loc = b.padList(aI).dimD - D
        poly(0).vertex(3).x_loc = b.padList(aI).dimC + D
        poly(0).vertex(3).y_loc = b.padList(aI).dimD - D
        poly(0).vertex(4).x_loc = b.padList(aI).dimC + D
        poly(0).vertex(4).y_loc = b.padList(aI).dimD + D

        'rotate the rectangle if we need to
        If rot = 0 Then Exit Function
        For i = 0 To 4
            hypo = getCord(poly(0).vertex(i).x_loc, poly(0).vertex(i).y_loc)
            angle = Arccos(poly(0).vertex(i).x_loc / hypo, poly(0).vertex(i).y_loc) + rot
            poly(0).vertex(i).y_loc = Math.Sin(d2r(angle)) * hypo
            poly(0).vertex(i).x_loc = Math.Cos(d2r(angle)) * hypo
        Next i
        Exit Function
errorHandler:
        PrintLine(Out, "Unknown error in: mdlExtents.squareAprPoly")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)

    End Function

    Protected Function rectAprPoly(ByRef b As doc, ByRef aI As Integer, ByRef rot As Double, ByRef poly() As polygon, ByVal layer As Integer) As ErrObject
        On Error GoTo errorHandler
        Dim angle As Double, hypo As Double
        Dim i As Integer
        Dim incX As Double
        Dim incY As Double

        ReDim poly(0).vertex(4)
        ReDim poly(0).vertex(4)

        incX = b.padList(aI).dimA / 2
        incY = b.padList(aI).dimB / 2

        poly(0).closed = True
        poly(0).lineWidth = 0
        poly(0).layer = layer

        'put the points in starting with upper left corner
        poly(0).vertex(0).x_loc = b.padList(aI).dimC + incX
        poly(0).vertex(0).y_loc = b.padList(aI).dimD + incY

        poly(0).vertex(1).x_loc = b.padList(aI).dimC - incX
        poly(0).vertex(1).y_loc = b.padList(aI).dimD + incY

        poly(0).vertex(2).x_loc = b.padList(aI).dimC - incX
        poly(0).vertex(2).y_loc = b.padList(aI).dimD - incY

        poly(0).vertex(3).x_loc = b.padList(aI).dimC + incX
        poly(0).vertex(3).y_loc = b.padList(aI).dimD - incY

        poly(0).vertex(4).x_loc = b.padList(aI).dimC + incX
        poly(0).vertex(4).y_loc = b.padList(aI).dimD + incY

        'rotate the rectangle if we need to
        If rot = 0 Then Exit Function
        For i = 0 To 4
            hypo = getCord(poly(0).vertex(i).x_loc, poly(0).vertex(i).y_loc)
            angle = Arccos(poly(0).vertex(i).x_loc / hypo, poly(0).vertex(i).y_loc) + rot
            poly(0).vertex(i).y_loc = Math.Sin(d2r(angle)) * hypo
            poly(0).vertex(i).x_loc = Math.Cos(d2r(angle)) * hypo
        Next i
        Exit Function
errorHandler:
        PrintLine(Out, "Unknown error in: mdlExtents.rectAprPoly")
        PrintLine(Out, "ERROR: " & Err.Number & ", " & quoteString(Err.Description))
        Err.Number = Err.Number
        Err.Raise(Err.Number)
    End Function

End Class
