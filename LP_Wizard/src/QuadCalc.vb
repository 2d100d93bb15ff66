' Sizes a four-sided pad layout whose two axes share one pad half-length y. The stages run in
' order from Best: CalcBasic sets the extents and widens both gaps to minSpcG, CalcBody widens
' them to at least A and B, CalcTab widens until the per-side clearance to tabx and taby reaches
' minSpcGt, and CalcCorner widens until CrnrSpc reaches minSpcG. A stage that changes the
' dimensions replaces Best and clears the trim flags of earlier stages. gmin, gtmin and gy report
' the first-axis gap, the tab clearance and the corner clearance.
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc.Rounding


Public Class QuadCalc
    Public Structure sDimens
        Dim y As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim g1 As Double
        Dim g2 As Double
        Dim z1 As Double
        Dim z2 As Double
        Dim trim As Boolean
    End Structure

    ''' <summary>
    ''' Ref is the input and Best is the running result each stage starts from, so CalcBasic must
    ''' run before the others.
    ''' </summary>
    Public Ref, Basic, Body, Tab, Corner, Best As sDimens
    Public extentsA, extentsB As Double
    Public A, B As Double
    Public pinsA, pinsB As Integer
    Public pitchA, pitchB As Double
    Public cornerRad As Double
    Public cRnd As Double
    Public xyRnd As Double
    Public minSpcG As Double
    Public gmin As Double
    Public gy As Double
    Public minSpcGt, gtmin As Double
    Public x As Double
    Public tabx, taby As Double

    Public Sub CalcBasic()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Ref)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        ' Extents are pitch times (pins − 1) plus x; CrnrSpc depends on them.
        extentsA = Round5(pitchA * (pinsA - 1) + x)
        extentsB = Round5(pitchB * (pinsB - 1) + x)

        Basic = CalcCYZG(Trial)

        ' Both gaps must clear minSpcG. They are stepped together, so a gap that was already wide
        ' enough also grows.
        If Basic.g1 < minSpcG Or Basic.g2 < minSpcG Then
            Do
                Basic = CalcCYZG(Trial)
                If Basic.g1 >= minSpcG And Basic.g2 >= minSpcG Then
                    Basic.trim = True
                    Exit Do
                End If
                Trial.g1 = Round5(Trial.g1 + MinSpace)
                Trial.g2 = Round5(Trial.g2 + MinSpace)
            Loop While Trial.g1 <= Ref.z1 And Trial.g2 <= Ref.z2
        Else
            Basic.trim = False
        End If

        ' gmin tracks only g1.
        gmin = Basic.g1
        Best = Copy(Basic)
    End Sub

    Public Sub CalcBody()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Best)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        Body.g1 = A
        Body.g2 = B

        Body = CalcCYZG(Trial)

        ' Body is accepted only when g1 reaches A and g2 reaches B. Otherwise the search restarts
        ' from those values.
        If Body.g1 >= A And Body.g2 >= B Then
            Body = Copy(Best)

            Body.trim = False
        Else
            Trial.g1 = A
            Trial.g2 = B
            Do
                Body = CalcCYZG(Trial)

                If Body.g1 >= A And Body.g2 >= B Then
                    gmin = Body.g1

                    Body.trim = True

                    Exit Do
                End If

                Trial.g1 = Round5(Trial.g1 + MinSpace)
                Trial.g2 = Round5(Trial.g2 + MinSpace)
            Loop While Trial.g1 <= Ref.z1 And Trial.g2 <= Ref.z2

            Basic.trim = False

            Best = Copy(Body)
        End If
    End Sub

    Public Sub CalcTab()
        Dim MinSpace As Double, gx As Double, gy As Double
        Dim Trial As sDimens

        Trial = Copy(Best)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        ' gx and gy are per-side clearances, half of each gap minus the tab size; for example, g1
        ' 3.0 and tabx 2.0 give 0.5.
        gx = Round5((Trial.g1 - tabx) / 2)
        gy = Round5((Trial.g2 - taby) / 2)
        If gx >= minSpcGt And gy >= minSpcGt Then
            Tab = Copy(Best)
            gtmin = gx
            Tab.trim = False
        Else
            Trial.g1 = tabx + 2 * gx
            Trial.g2 = taby + 2 * gy
            Do
                Tab = CalcCYZG(Trial)
                gx = Round5((Tab.g1 - tabx) / 2)
                gy = Round5((Tab.g2 - taby) / 2)
                ' gtmin records only the first-axis clearance.
                If gx >= minSpcGt And gy >= minSpcGt Then
                    gtmin = gx
                    Tab.trim = True
                    Exit Do
                End If
                Trial.g1 = Round5(Trial.g1 + MinSpace)
                Trial.g2 = Round5(Trial.g2 + MinSpace)
            Loop While Trial.g1 <= Ref.z1 And Trial.g2 <= Ref.z2

            Basic.trim = False
            Body.trim = False
            Best = Copy(Tab)
        End If
    End Sub

    Public Sub CalcCorner()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Best)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        Corner = CalcCYZG(Trial)

        gy = CrnrSpc(Corner)

        ' If the corner clearance already meets minSpcG, Best is left unchanged.
        If gy >= minSpcG Then
            Corner = Copy(Best)
            Corner.trim = False
        Else
            ' Gaps step before each check. If either outer span is reached first, the search ends
            ' with trim False, yet that Corner still becomes Best.
            Do
                Trial.g1 = Round5(Trial.g1 + MinSpace)
                Trial.g2 = Round5(Trial.g2 + MinSpace)
                If Trial.g1 > Ref.z1 Or Trial.g2 > Ref.z2 Then
                    Exit Do
                End If
                Corner = CalcCYZG(Trial)
                gy = CrnrSpc(Corner)
                If gy >= minSpcG Then
                    Corner.trim = True
                    Exit Do
                End If
            Loop
            Basic.trim = False
            Body.trim = False
            Tab.trim = False
            Best = Copy(Corner)
        End If
    End Sub

    ''' <summary>
    ''' Returns the dimension fields with trim always False.
    ''' </summary>
    Public Function Copy(ByVal Source As sDimens) As sDimens
        Copy.g1 = Source.g1
        Copy.z1 = Source.z1
        Copy.g2 = Source.g2
        Copy.z2 = Source.z2
        Copy.c1 = Source.c1
        Copy.c2 = Source.c2
        Copy.y = Source.y
        Copy.trim = False
    End Function

    ''' <summary>
    ''' The shared y averages the two half differences. For example, z1 5, g1 3, z2 7 and g2 3 give
    ''' y 1.5, c1 4 and c2 5, so z1/g1 become 5.5/2.5 and z2/g2 become 6.5/3.5 when these sit on the
    ''' rounding grids.
    ''' </summary>
    Private Function CalcCYZG(ByVal ref As sDimens) As sDimens
        CalcCYZG.y = RoundOff((ref.z1 + ref.z2 - ref.g1 - ref.g2) / 4, xyRnd)
        CalcCYZG.c1 = RoundOff((ref.z1 + ref.g1) / 2, cRnd)
        CalcCYZG.c2 = RoundOff((ref.z2 + ref.g2) / 2, cRnd)
        CalcCYZG.z1 = Round5(CalcCYZG.c1 + CalcCYZG.y)
        CalcCYZG.z2 = Round5(CalcCYZG.c2 + CalcCYZG.y)
        CalcCYZG.g1 = Round5(CalcCYZG.c1 - CalcCYZG.y)
        CalcCYZG.g2 = Round5(CalcCYZG.c2 - CalcCYZG.y)
    End Function

    ''' <summary>
    ''' Returns the gap between two circles of radius cornerRad, one from each axis, as centre
    ''' distance minus 2*cornerRad. When the ATan2 angle of (sx, sy) is below 0 or above 90, the
    ''' straight clearance D1 or D2 is used instead.
    ''' </summary>
    Private Function CrnrSpc(ByVal ref As sDimens) As Double
        Dim sx, sy, d, dx, D1, D2, crnrAng As Double
        Dim Loc1, Loc2 As sLoc

        D1 = Round5((ref.g1 - extentsA) / 2)
        D2 = Round5((ref.g2 - extentsB) / 2)

        Loc1.X = Round5(extentsA / 2 - cornerRad)
        Loc1.Y = Round5(ref.g2 / 2 + cornerRad)
        Loc2.X = Round5(ref.g1 / 2 + cornerRad)
        Loc2.Y = Round5(extentsB / 2 - cornerRad)

        sx = Round5(Loc2.X - Loc1.X)
        sy = Round5(Loc1.Y - Loc2.Y)

        dx = Math.Sqrt((sx ^ 2) + (sy ^ 2))

        crnrAng = ATan2(sx, sy)

        If crnrAng < 0 Then
            d = D1
        ElseIf crnrAng > 90 Then
            d = D2
        Else
            d = (dx - (2 * cornerRad))
        End If
        Return d
    End Function
End Class
