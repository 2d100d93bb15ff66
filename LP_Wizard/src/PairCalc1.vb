' Sizes one pad pair. CalcBasic rounds the reference outer span z and gap g through CalcCYZG. If
' the gap is below minSpc, it widens the gap from minSpc in MinSpace steps and stores the final
' gap in g.
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc.Rounding


Public Class PairCalc1
    Public Structure sDimens
        Dim y As Double
        Dim c As Double
        Dim g As Double
        Dim z As Double
        Dim trim As Boolean
    End Structure

    Public Structure sLoc
        Dim x As Double
        Dim y As Double
    End Structure

    Public Ref, Basic As sDimens
    Public cRnd As Double
    Public xyRnd As Double
    Public minSpc As Double
    Public g As Double

    Public Sub CalcBasic()
        Dim MinSpace As Double
        Dim Trial As sDimens

        Trial = Copy(Ref)

        ' A zero xyRnd falls back to a 0.01 step so the search always advances.
        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        Basic = CalcCYZG(Trial)

        ' If the gap never reaches minSpc before the trial exceeds Ref.z, Basic is the last
        ' computed set with trim False.
        If Basic.g < minSpc Then
            Trial.g = minSpc
            Do
                Basic = CalcCYZG(Trial)
                If Basic.g >= minSpc Then
                    Basic.trim = True
                    Exit Do
                End If
                Trial.g = Round5(Trial.g + MinSpace)
            Loop While Trial.g <= Ref.z
        Else
            Basic.trim = False
        End If

        g = Basic.g
    End Sub

    Public Function Copy(ByVal Source As sDimens) As sDimens
        Copy.g = Source.g
        Copy.z = Source.z
        Copy.c = Source.c
        Copy.y = Source.y
        Copy.trim = False
    End Function

    ''' <summary>
    ''' c and y are rounded to their grids first, and z and g are rebuilt from them.
    ''' </summary>
    Private Function CalcCYZG(ByVal ref As sDimens) As sDimens
        CalcCYZG.y = RoundOff((ref.z - ref.g) / 2, xyRnd)
        CalcCYZG.c = RoundOff((ref.z + ref.g) / 2, cRnd)
        CalcCYZG.z = Round5(CalcCYZG.c + CalcCYZG.y)
        CalcCYZG.g = Round5(CalcCYZG.c - CalcCYZG.y)
    End Function
End Class
