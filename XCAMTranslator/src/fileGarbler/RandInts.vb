' Wraps System.Random. InitGenerator replaces the generator with a seeded one, so a given seed
' replays its sequence; otherwise GetRandomValue creates an unseeded generator on first use.
Imports System

Namespace fileGarbler
    Class RandInts

        Dim sysrand As Random = Nothing

        Public Function GetRandomValue() As Integer
            If (sysrand Is Nothing) Then sysrand = New Random()

            GetRandomValue = sysrand.Next()
        End Function

        Public Sub InitGenerator(seed As Integer)
            sysrand = New Random(seed)
        End Sub


    End Class


End Namespace
