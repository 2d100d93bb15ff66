' Stores one coordinate pair in StoreUnits. Setting X or Y converts the value from ReadUnits, and
' reading it converts to ExtractUnits, so a value passes through two conversions between input and
' output.
Imports PrilaRo

Public Class PantheonPoint
    Inherits PCBAtom

#Region " Properties "

    Private _X As Double
    Public Property X() As Double
        Get
            Return ConvertUnits(_X, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)

            _X = ConvertUnits(value, ReadUnits, StoreUnits)

        End Set
    End Property

    Private _Y As Double
    Public Property Y() As Double
        Get
            Return ConvertUnits(_Y, StoreUnits, ExtractUnits)
        End Get
        Set(ByVal value As Double)

            _Y = ConvertUnits(value, ReadUnits, StoreUnits)

        End Set
    End Property

#End Region

#Region " New "

    ''' <summary>
    ''' Assigns through the properties, so the given coordinates are treated as ReadUnits. The other
    ''' constructor leaves both stored values at 0.
    ''' </summary>
    Public Sub New(ByVal tX As Double, ByVal tY As Double, ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        X = tX
        Y = tY

    End Sub

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

#End Region

End Class
