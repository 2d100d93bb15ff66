' Holds the type, geometry, size and offsets of a ThermAnti entry and gives it value equality
' through the = and <> operators.
Option Compare Text
Option Strict On
Option Infer Off
Option Explicit On


Imports XCAMDLL
Imports ConfigDLL
Imports XCAMTranslator

Public Class AllegroThermAnti

#Region "Public Properties"
    Public Property ThermAntiType As AllegroThermAntiType
    Public Property GeometryType As AllegroFunctions.AllegroGeometryType
    Public Property Width As Double
    Public Property Height As Double
    Public Property xOffset As Double
    Public Property yOffset As Double
#End Region

    ''' <summary>
    ''' Nothing equals only Nothing. Otherwise the geometry types must match, and then width, height
    ''' and both offsets must match by exact Double equality. Differing geometry falls through to
    ''' the unassigned flag and returns False. ThermAntiType takes no part in the comparison.
    ''' </summary>
    Public Shared Operator =(ByVal aThermAnti As AllegroThermAnti, ByVal bThermAnti As AllegroThermAnti) As Boolean
        Dim bequals As Boolean

        If aThermAnti Is Nothing And bThermAnti Is Nothing Then Return True
        If (aThermAnti Is Nothing And Not bThermAnti Is Nothing) Or (Not aThermAnti Is Nothing And bThermAnti Is Nothing) Then Return False
        If (aThermAnti.GeometryType = bThermAnti.GeometryType) Then
            If aThermAnti.GeometryType = bThermAnti.GeometryType Then
                If aThermAnti.Width <> bThermAnti.Width Then Return False
                If aThermAnti.Height <> bThermAnti.Height Then Return False
                If aThermAnti.xOffset <> bThermAnti.xOffset Then Return False
                If aThermAnti.yOffset <> bThermAnti.yOffset Then Return False
                Return True
            End If
        End If

        Return bequals
    End Operator

    ''' <summary>
    ''' Defined as the negation of =, so the two operators cannot disagree.
    ''' </summary>
    Public Shared Operator <>(ByVal aThermAnti As AllegroThermAnti, ByVal bThermAnti As AllegroThermAnti) As Boolean
        If aThermAnti = bThermAnti Then Return False Else Return True
    End Operator

End Class
