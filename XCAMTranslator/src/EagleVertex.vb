''' <summary>
''' An XCAMVertex that writes itself into an Eagle script as "(X Y)", rounded to three decimals,
''' preceded by its rotation angle when that angle is not zero. A positive angle gets an explicit
''' "+", so 90 at (1.23456, 2) is written "+90 (1.235 2)"; a negative angle keeps its own minus
''' sign.
''' </summary>
Public Class EagleVertex : Inherits XCAMDLL.XCAMVertex

#Region " Write "

    Public Sub Write(ByVal ScriptStream As IO.StreamWriter)
        If RotationAngle <> 0 Then
            If RotationAngle > 0 Then ScriptStream.Write("+")

            ScriptStream.Write(Math.Round(RotationAngle, 3) & " ")
        End If

        ScriptStream.Write("(" & Math.Round(X, 3) & " " & Math.Round(Y, 3) & ")")

    End Sub

#End Region

#Region " New "

    Public Sub New(ByVal tX As Double, ByVal tY As Double, ByVal tRotationAngle As Double)
        MyBase.New(tX, tY)
        RotationAngle = tRotationAngle
    End Sub

    Public Sub New(ByVal tPoint As XCAMDLL.XCAMPoint, ByVal tRotationAngle As Double)
        MyBase.New(tPoint)
        RotationAngle = tRotationAngle
    End Sub

    Public Sub New(ByVal tX As Double, ByVal tY As Double)
        MyBase.New(tX, tY)
    End Sub

    Public Sub New(ByVal tVertex As XCAMDLL.XCAMVertex)
        MyBase.New(tVertex)
    End Sub

    Public Sub New(ByVal tPoint As XCAMDLL.XCAMPoint)
        MyBase.New(tPoint)
    End Sub

    Public Sub New()

    End Sub

#End Region

End Class
