''' <summary>
''' Declares the enumerations for McCad layers, padstack and pad shapes, drawing shape kinds, and a
''' fill flag. McCadLayer, McCadShapeType and McCadFilled begin with None at 0, so an unset field
''' reads as None.
''' </summary>
Public Enum McCadLayer
    None
    TopSilk
    TopMask
    CommonPads
    TopPads
    TopTrace
    Inner
    BottomTrace
    BottomPads
    BottomMask
    BottomSilk
    Plane
    Mask
    FabDetailTop
    FabDetailBottom
    DrillChart
    Connections
End Enum

Public Enum McCadLayerKind
    TopSilk
    CommonPads
    [FabDetail]
End Enum

''' <summary>
''' The member list matches EaglePadstackShape in the same order, so an integer cast between the two
''' keeps same-named shapes together.
''' </summary>
Public Enum McCadPadstackShape
    Round
    RoundThermal
    RoundNegativeThermal
    Square
    SquareThermal
    SquareNegativeThermal
    Oval
    OvalThermal
    OvalNegativeThermal
    Rect
    RectThermal
    RectNegativeThermal
    Finger
End Enum

Public Enum McCadPadShape
    Round
    Square
End Enum

Public Enum McCadShapeType
    None
    Oval
    Rect
    Arc
    Line
    Wedge
End Enum

Public Enum McCadFilled
    None
    YES
    NO
End Enum
