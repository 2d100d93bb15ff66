Imports System.Math
Imports Geometry
Imports LP_Misc

Imports XCAMDLL
Imports XCAMTranslator

Partial Public Class UltiboardLibrary_Old
    Inherits LineArrayLibrary

#Region " PadTopSide "

    ''' <summary>
    ''' PadstackName must not be Nothing; an empty name means top side.
    ''' </summary>
    Private Function PadTopSide(ByVal PadstackName As String) As Boolean
        Dim blnTopSide As Boolean
        ' As discussed, if the padstack name contains a capital 'B' then it is a bottom side pad
        ' otherwise, either it is a top side pad, or it is an SMD pad
        blnTopSide = True
        ' Case-sensitive: a lowercase 'b' stays top side, and a 'B' anywhere in the name
        ' counts.
        If PadstackName.Contains("B") Then
            blnTopSide = False
        End If
        Return blnTopSide
    End Function

#End Region

End Class
