' Helpers for Eagle script output: a mil-to-millimeter conversion and a map from layer names to
' EagleLayer values. Option Compare Text makes the Select Case in Map_EagleLayer ignore case, so
' "top" and "Top" both match "TOP".
Option Compare Text

Imports System.Math

Public Module EagleFunctions

#Region " Units Conversion "

    ''' <summary>
    ''' 1 mil is 0.001 inch; for example, 100 mil gives 0.1 inch, and 0.1 times 25.4 gives 2.54 mm.
    ''' </summary>
    Public Function ConvertMilsToMM(ByVal Mil As Double) As Double
        Dim Inch As Double = Mil / 1000

        Return Inch * 25.4
    End Function

#End Region


    Public Function Map_EagleLayer(ByVal Layer As String) As EagleLayer
        ' Any name not listed below returns EagleLayer.None.
        Dim GalileoLayer As EagleLayer = EagleLayer.None
        Select Case Layer
            Case "TOP"
                GalileoLayer = EagleLayer.Top
            Case "BOTTOM"
                GalileoLayer = EagleLayer.Bottom
            Case "COURTYARD"
                GalileoLayer = EagleLayer.tKeepout
            Case "ASSEMBLY TOP"
                GalileoLayer = EagleLayer.tDocu
            Case "ASSEMBLY BOTTOM"
                GalileoLayer = EagleLayer.bDocu
            Case "SILKSCREEN TOP"
                GalileoLayer = EagleLayer.tPlace
            Case "SILKSCREEN BOTTOM"
                GalileoLayer = EagleLayer.bPlace
            Case "PASTEMASK TOP"
                GalileoLayer = EagleLayer.tCream
            Case "PASTEMASK BOTTOM"
                GalileoLayer = EagleLayer.bCream
            Case "SOLDERMASK TOP"
                GalileoLayer = EagleLayer.tStop
            Case "SOLDERMASK BOTTOM"
                GalileoLayer = EagleLayer.bStop
        End Select

        Return GalileoLayer

    End Function

End Module
