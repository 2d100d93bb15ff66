' Plain data holder for one package pin: its name, X and Y position, rotation, XCAM pin type and
' the AllegroPadstack it uses. The setters store values as given, with no checks or conversion.
Option Compare Text
Option Explicit On
Imports XCAMDLL
Public Class AllegroPin

    Private _Name As String
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Private _X As Double
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal Value As Double)
            _X = Value
        End Set
    End Property

    Private _Y As Double
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal Value As Double)
            _Y = Value
        End Set
    End Property

    Private _PinType As XCAMPinType
    Public Property PinType() As XCAMPinType
        Get
            Return _PinType
        End Get
        Set(ByVal Value As XCAMPinType)
            _PinType = Value
        End Set
    End Property

    Private _Rotation As Double
    Public Property Rotation() As Double
        Get
            Return _Rotation
        End Get
        Set(ByVal Value As Double)
            _Rotation = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until a padstack is assigned, so callers must set it before reading its data.
    ''' </summary>
    Private _Padstack As AllegroPadstack
    Public Property Padstack() As AllegroPadstack
        Get
            Return _Padstack
        End Get
        Set(ByVal Value As AllegroPadstack)
            _Padstack = Value
        End Set
    End Property

End Class
