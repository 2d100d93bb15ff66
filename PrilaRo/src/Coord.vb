Imports PrilaRo.PCBFunctions

''' <summary>
''' Class to store an Coordinate pair (X,Y) value
''' </summary>
Public Class Coord
    Inherits PCBAtom

    ''' <summary>
    ''' Coordinate X Value
    ''' </summary>
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal Value As Double)
            _X = Value
        End Set
    End Property
    Private _X As Double

    ''' <summary>
    ''' Coordinate Y Value
    ''' </summary>
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal Value As Double)
            _Y = Value
        End Set
    End Property
    Private _Y As Double

    ''' <summary>
    ''' Constructor for Point Coordinates (X,Y)
    ''' </summary>
    ''' <param name="LocX">X coordinate</param>
    ''' <param name="LocY">Y coordinate</param>
    Public Sub New(ByVal LocX As Double, _
                    ByVal LocY As Double, _
                    Optional ByVal Format As PCBFormat = PCBFormat.None, _
                    Optional ByVal rUnits As Units = Units.Millimeters, _
                    Optional ByVal sUnits As Units = Units.Millimeters, _
                    Optional ByVal eUnits As Units = Units.Millimeters)
        ' Format defaults to None here and all three units to Millimeters; every argument is
        ' passed on, so the base class's Metric defaults never apply.
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' LocX and LocY are stored as given; no conversion into the store units happens.
        X = LocX
        Y = LocY
    End Sub

    ''' <summary>
    ''' X and Y stay at 0 with this form.
    ''' </summary>
    Public Sub New(Optional ByVal Format As PCBFormat = PCBFormat.None, _
                    Optional ByVal rUnits As Units = Units.Millimeters, _
                    Optional ByVal sUnits As Units = Units.Millimeters, _
                    Optional ByVal eUnits As Units = Units.Millimeters)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
