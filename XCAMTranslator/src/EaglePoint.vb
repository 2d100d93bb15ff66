''' <summary>
''' An XCAMPoint that writes itself to an Eagle script stream as "(X Y)", using the default string
''' conversion of the two doubles.
''' </summary>
Public Class EaglePoint : Inherits XCAMDLL.XCAMPoint

    Public Sub Write(ByVal ScriptStream As IO.StreamWriter)
        ScriptStream.Write("(" & X & " " & Y & ")")
    End Sub

#Region " New "

    Public Sub New(ByVal tX As Double, ByVal tY As Double)
        MyBase.New(tX, tY)
    End Sub

    Public Sub New(ByVal tPoint As XCAMDLL.XCAMPoint)
        MyBase.New(tPoint)
    End Sub

    Public Sub New()

    End Sub

#End Region

End Class
