' Sizes a pad pair with two inner gaps, g1 and g2, and one shared outer span z. CalcBasic computes
' g as the mean of the two rebuilt gaps. While g is below minSpc, it steps both gaps up together
' until g reaches minSpc or either gap passes z.
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc.Rounding


Public Class PairCalc2
    Public Structure sDimens
        Dim y1 As Double
        Dim y2 As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim g1 As Double
        Dim g2 As Double
        Dim z As Double
        Dim trim As Boolean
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

        If xyRnd = 0.0 Then
            MinSpace = 0.01
        Else
            MinSpace = xyRnd
        End If

        Basic = CalcCYZG(Trial)

        ' c − y is each gap before rounding, so g averages the two. For example, c1 2, y1 1, c2
        ' 2.5 and y2 1 give 1/2 + 1.5/2 = 1.25.
        g = Round5(((Basic.c1 - Basic.y1) / 2) + ((Basic.c2 - Basic.y2) / 2))

        If g < minSpc Then
            ' The first pass repeats the initial calculation before any step is taken.
            Do
                Basic = CalcCYZG(Trial)
                g = Round5(((Basic.c1 - Basic.y1) / 2) + ((Basic.c2 - Basic.y2) / 2))
                If g >= minSpc Then
                    Basic.trim = True
                    Exit Do
                End If
                Trial.g1 = Round5(Trial.g1 + MinSpace)
                Trial.g2 = Round5(Trial.g2 + MinSpace)
            Loop While Trial.g1 <= Ref.z And Trial.g2 <= Ref.z
        Else
            Basic.trim = False
        End If
    End Sub

    Public Function Copy(ByVal Source As sDimens) As sDimens
        Copy.g1 = Source.g1
        Copy.g2 = Source.g2
        Copy.z = Source.z
        Copy.c1 = Source.c1
        Copy.c2 = Source.c2
        Copy.y1 = Source.y1
        Copy.y2 = Source.y2
        Copy.trim = False
    End Function

    ''' <summary>
    ''' Each side gets its own y and c from the shared z. z is then rebuilt as the mean of the two
    ''' outer values c + y.
    ''' </summary>
    Private Function CalcCYZG(ByVal ref As sDimens) As sDimens
        CalcCYZG.y1 = RoundOff((ref.z - ref.g1) / 2, xyRnd)
        CalcCYZG.y2 = RoundOff((ref.z - ref.g2) / 2, xyRnd)
        CalcCYZG.c1 = RoundOff((ref.z + ref.g1) / 2, cRnd)
        CalcCYZG.c2 = RoundOff((ref.z + ref.g2) / 2, cRnd)
        CalcCYZG.z = Round5((CalcCYZG.c1 + CalcCYZG.c2 + CalcCYZG.y1 + CalcCYZG.y2) / 2)
        CalcCYZG.g1 = Round5(CalcCYZG.c1 - CalcCYZG.y1)
        CalcCYZG.g2 = Round5(CalcCYZG.c2 - CalcCYZG.y2)
    End Function
End Class
