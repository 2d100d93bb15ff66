' Sizes a two-axis pad layout. From reference outer spans (z) and inner gaps (g) on each axis, it
' derives pad centres (c) and half-lengths (y), then widens the inner gaps in steps until
' clearance rules hold. CalcBasic4 or CalcBasic2 must run first, because they set extentsA,
' extentsB, gmin and Best. CalcCorner then starts from Best and, when the corner clearance is
' short, keeps widening both gaps and replaces Best. Each result carries a trim flag that a search
' sets to True only when it changed the dimensions to meet a rule.
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc.Rounding


Public Class ChpArrayCalc
    ''' <summary>
    ''' Per-axis dimension set, with y = (z − g)/2 and c = (z + g)/2 as CalcCYZG computes them. trim
    ''' marks a set that a search widened to meet a rule.
    ''' </summary>
    Public Structure sDimens
        Dim y1 As Double
        Dim y2 As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim g1 As Double
        Dim g2 As Double
        Dim z1 As Double
        Dim z2 As Double
        Dim trim As Boolean
    End Structure

    Public Structure sLoc
        Dim x As Double
        Dim y As Double
    End Structure

    ''' <summary>
    ''' Ref holds the input dimensions and Best the latest accepted result. CalcCorner copies Best,
    ''' so calling it before a CalcBasic step starts from stale or zero values.
    ''' </summary>
    Public Ref, Basic, Corner, Best As sDimens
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
    Public x As Double

    Public Sub CalcBasic4()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Ref)

        ' The gap-widening step is the xyRnd grid, or 0.01 when no grid is set, so the search
        ' loops never step by zero.
        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        ' Pin-row extent is pitch times the number of gaps between pins, plus x. For example,
        ' pitchA 0.5, pinsA 5 and x 0.3 give 0.5*4 + 0.3 = 2.3 before Round5.
        extentsA = Round5(pitchA * (pinsA - 1) + x)
        extentsB = Round5(pitchB * (pinsB - 1) + x)

        Basic = CalcCYZG(Trial)

        ' Both gaps must reach minSpcG. The loop grows both trial gaps together by MinSpace and
        ' stops once either passes its outer span, leaving Basic as the last computed set with
        ' trim False.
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

        ' gmin reports only the first-axis gap.
        gmin = Basic.g1
        Best = Copy(Basic)
    End Sub

    Public Sub CalcBasic2()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Ref)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        ' Both extents are set here, because CrnrSpc reads extentsA as well as extentsB.
        extentsA = Round5(pitchA * (pinsA - 1) + x)
        extentsB = Round5(pitchB * (pinsB - 1) + x)

        Basic = CalcCYZG(Trial)

        ' Only the first-axis gap is checked here. The trial gap restarts at minSpcG and steps up
        ' until the rounded result reaches minSpcG or the trial passes Ref.z1.
        If Basic.g1 < minSpcG Then
            Trial.g1 = minSpcG
            Do
                Basic = CalcCYZG(Trial)
                If Basic.g1 >= minSpcG Then
                    Basic.trim = True
                    Exit Do
                End If
                Trial.g1 = Round5(Trial.g1 + MinSpace)
            Loop While Trial.g1 <= Ref.z1
        Else
            Basic.trim = False
        End If

        gmin = Basic.g1
        Best = Copy(Basic)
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

        ' CrnrSpc measures the clearance where the two axes meet. If it already meets minSpcG,
        ' Best is kept unchanged.
        gy = CrnrSpc(Corner)

        If gy >= minSpcG Then
            Corner = Copy(Best)
            Corner.trim = False
        Else
            ' Gaps are stepped before each check, so the first retry is already one step wider. If
            ' either trial gap passes its outer span first, Corner keeps the last computed values
            ' with trim False and still becomes Best.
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
            Best = Copy(Corner)
        End If
    End Sub

    ''' <summary>
    ''' Copies the dimension fields and always returns trim False, so a copied set never inherits a
    ''' flag.
    ''' </summary>
    Public Function Copy(ByVal Source As sDimens) As sDimens
        Copy.g1 = Source.g1
        Copy.z1 = Source.z1
        Copy.g2 = Source.g2
        Copy.z2 = Source.z2
        Copy.c1 = Source.c1
        Copy.c2 = Source.c2
        Copy.y1 = Source.y1
        Copy.y2 = Source.y2
        Copy.trim = False
    End Function

    ''' <summary>
    ''' Takes y as half of z − g and c as the midpoint, rounding each to its own grid, then rebuilds
    ''' z and g from them so all four agree. For example, z 3.0 and g 1.0 give y 1.0 and c 2.0, and
    ''' z and g come back unchanged when those values already sit on the grids.
    ''' </summary>
    Private Function CalcCYZG(ByVal ref As sDimens) As sDimens
        CalcCYZG.y1 = RoundOff((ref.z1 - ref.g1) / 2, xyRnd)
        CalcCYZG.y2 = RoundOff((ref.z2 - ref.g2) / 2, xyRnd)
        CalcCYZG.c1 = RoundOff((ref.z1 + ref.g1) / 2, cRnd)
        CalcCYZG.c2 = RoundOff((ref.z2 + ref.g2) / 2, cRnd)
        CalcCYZG.z1 = Round5(CalcCYZG.c1 + CalcCYZG.y1)
        CalcCYZG.z2 = Round5(CalcCYZG.c2 + CalcCYZG.y2)
        CalcCYZG.g1 = Round5(CalcCYZG.c1 - CalcCYZG.y1)
        CalcCYZG.g2 = Round5(CalcCYZG.c2 - CalcCYZG.y2)
    End Function

    ''' <summary>
    ''' Places two circles of radius cornerRad, one point from each axis, and returns centre
    ''' distance minus 2*cornerRad. When the ATan2 angle of (sx, sy) is below 0 or above 90, the
    ''' straight clearance D1 or D2 is returned instead. For example, extents 4, gaps 6 and
    ''' cornerRad 0.5 put the centres at (1.5, 3.5) and (3.5, 1.5), 2.83 apart, which leaves 1.83.
    ''' </summary>
    Private Function CrnrSpc(ByVal ref As sDimens) As Double
        Dim sx, sy, d, dx, D1, D2, crnrAng As Double
        Dim Loc1, Loc2 As sLoc

        D1 = Round5((ref.g1 - extentsA) / 2)
        D2 = Round5((ref.g2 - extentsB) / 2)

        Loc1.x = Round5(extentsA / 2 - cornerRad)
        Loc1.y = Round5(ref.g2 / 2 + cornerRad)
        Loc2.x = Round5(ref.g1 / 2 + cornerRad)
        Loc2.y = Round5(extentsB / 2 - cornerRad)

        sx = Round5(Loc2.x - Loc1.x)
        sy = Round5(Loc1.y - Loc2.y)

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
