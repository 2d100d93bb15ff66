''' <summary>
''' Members have no explicit values, so the first is 0 and an unset XCAMArtworkType reads as Circle,
''' unlike XCAMPrimitiveType, whose zero value is None.
''' </summary>
Public Enum XCAMArtworkType
    Circle
    Square
    Rectangle
    Line
    Poly
    Text
    Hole
End Enum

Public Enum XCAMVertexType
    StartPoint_Center_Angle_EndPoint
    StartPoint_Angle_EndPoint
    AllPoints
End Enum

Public Enum XCAMCornerStyle
    None
    Straight
    Round
    Chamfer
    Mixed
End Enum
Public Enum XCAMPrimitiveType
    None
    Circle
    Square
    Rectangle
    Line
    Thermal
    Antipad
    Poly
    Text
End Enum
Public Enum XCAMTextSource
    RefDes
    PartType
    Value
    PatternName
    Validation
End Enum

Public Enum XCAMPinElementType
    Pin
    Grid 'Additional Pin with Row, Col to identify the grid when mapping to X device
End Enum

Public Enum XCAMPinType
    None
    Electrical
    Mechanical
    Fiducial
End Enum

''' <summary>
''' The zero default None means unset; converting to Boolean gives True for both oTrue and oFalse,
''' so compare members directly.
''' </summary>
Public Enum OptionalBoolean
    None = 0
    oTrue = 1
    oFalse = 2
End Enum

''' <summary>
''' None is 0, so an unset direction is None.
''' </summary>
Public Enum CompassDirection
    None = 0
    North = 1
    NorthEast = 2
    NorthWest = 3
    South = 4
    SouthEast = 5
    SouthWest = 6
    East = 7
    West = 8
End Enum
