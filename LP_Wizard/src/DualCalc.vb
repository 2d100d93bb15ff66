' Sizes a single-axis pad pair in three stages that must run in order. CalcBasic widens the inner
' gap g to minSpcG, CalcBody widens it to at least A, and CalcTab widens it until half of g minus
' tabx reaches minSpcGt. Each later stage starts from Best and, when it changes the dimensions,
' replaces Best and clears the earlier trim flags. gmin and gtmin report the resulting gap and tab
' clearance.
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc.Rounding


Public Class DualCalc
    Public Structure sDimens
        Dim y As Double
        Dim c As Double
        Dim g As Double
        Dim z As Double
        Dim trim As Boolean
    End Structure

    Public Ref, Basic, Body, Tab, Best As sDimens
    Public A As Double
    Public pinsB As Integer
    Public pitch As Double
    Public cRnd As Double
    Public xyRnd As Double
    Public minSpcG As Double
    Public gmin As Double
    Public minSpcGt, gtmin As Double
    Public tabx As Double

    Public Sub CalcBasic()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Ref)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        Basic = CalcCYZG(Trial)

        ' If the first rounded gap falls short, the trial gap restarts at minSpcG and rises by
        ' MinSpace. The loop ends once the trial passes Ref.z, leaving the last set with trim
        ' False.
        If Basic.g < minSpcG Then
            Trial.g = minSpcG
            Do
                Basic = CalcCYZG(Trial)
                If Basic.g >= minSpcG Then
                    Basic.trim = True
                    Exit Do
                End If
                Trial.g = Round5(Trial.g + MinSpace)
            Loop While Trial.g <= Ref.z
        Else
            Basic.trim = False
        End If

        gmin = Basic.g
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


        ' A Best gap already at least A is kept as is. Otherwise the search starts at A, and gmin
        ' is updated only when it succeeds.
        If Trial.g >= A Then
            Body = Copy(Best)
            Body.trim = False
        Else
            Trial.g = A
            Do
                Body = CalcCYZG(Trial)
                If Body.g >= A Then
                    gmin = Body.g
                    Body.trim = True
                    Exit Do
                End If
                Trial.g = Round5(Trial.g + MinSpace)
            Loop While Trial.g <= Ref.z
            Basic.trim = False
            Best = Copy(Body)
        End If
    End Sub

    Public Sub CalcTab()
        Dim MinSpace As Double, d As Double
        Dim Trial As sDimens

        Trial = Copy(Best)

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        ' d is the clearance per side, half of g minus tabx; for example, g 3.0 and tabx 2.0 give
        ' 0.5.
        d = Round5((Trial.g - tabx) / 2)

        If d >= minSpcGt Then
            Tab = Copy(Best)
            gtmin = d
            Tab.trim = False
        Else
            Trial.g = tabx - (2 * minSpcGt)
            Do
                Tab = CalcCYZG(Trial)
                d = Round5((Tab.g - tabx) / 2)
                If d >= minSpcGt Then
                    gtmin = d
                    Tab.trim = True
                    Exit Do
                End If
                Trial.g = Round5(Trial.g + MinSpace)
            Loop While Trial.g <= Ref.z

            ' A tab result supersedes the earlier stages, so their trim flags are cleared.
            Basic.trim = False
            Body.trim = False
            Best = Copy(Tab)
        End If
    End Sub

    Public Function Copy(ByVal Source As sDimens) As sDimens
        Copy.g = Source.g
        Copy.z = Source.z
        Copy.c = Source.c
        Copy.y = Source.y
        Copy.trim = False
    End Function

    ''' <summary>
    ''' Rebuilds z and g from the rounded c and y so the returned set agrees with itself. For
    ''' example, z 3.0 and g 1.0 give y 1.0 and c 2.0.
    ''' </summary>
    Private Function CalcCYZG(ByVal ref As sDimens) As sDimens
        CalcCYZG.y = RoundOff((ref.z - ref.g) / 2, xyRnd)
        CalcCYZG.c = RoundOff((ref.z + ref.g) / 2, cRnd)
        CalcCYZG.z = Round5(CalcCYZG.c + CalcCYZG.y)
        CalcCYZG.g = Round5(CalcCYZG.c - CalcCYZG.y)
    End Function
End Class
