''' <summary>
''' Declares the enumerations for CADSTAR data, one Allegro thermal/antipad choice, and a group for
''' CR5000. Each is an Integer enum numbered from zero in declaration order, so a zero-initialized
''' field holds the first member. For many of these the first member is None or Undefined, which
''' lets an unset field be told apart from a real choice.
''' </summary>
Public Enum CADSTARPlatedType
    None
    Plated
    NonPlated
End Enum

''' <summary>
''' Solid is the only member, so an unset line style is always Solid.
''' </summary>
Public Enum CADSTARLineCodeStyle
    Solid
End Enum

Public Enum CADSTARSideType
    Undefined
    Top
    Bottom
End Enum

''' <summary>
''' There is no None member here, so an unset pad code type reads as Circle (0).
''' </summary>
Public Enum CADSTARPadCodeType
    Circle
    Square
    Rectangle
    RoundedRectangle
    Bullet
    Diamond
    Finger
    Octagon
End Enum

Public Enum CADSTARLayerType
    AllLayer
    AllElec
    AllDoc
    NoLayer
    AssCompCopp
    JumperLayer
    Elec
    NonElec
    Doc
End Enum

Public Enum CADSTARSymbolElementType
    Figure
    ComponentCopper
    Pad
    TextLoc
    Attribute
End Enum

Public Enum CADSTARCodeDefinitionType
    Line
    Hatch
    Text
    Copper
    Spacing
    Attribute
    Pad
End Enum

Public Enum CADSTARAttributeOwnerType
    Component
    SymbolDefinition
    AllItems
    TestPoint
End Enum

Public Enum CADSTARLayerSubType
    None
    Assembly
    Silkscreen
    Placement
    Paste
    SolderResist
End Enum

Public Enum CADSTARFileType
    Library
    Component
End Enum

Public Enum CADSTARBiasType
    None
    Unbiased
End Enum

Public Enum CADSTARFolderType
    Root
    Normal
End Enum

''' <summary>
''' None is 0, then Millimeters 1, Centimeters 2, Inches 3, Meters 4 and Mils 5.
''' </summary>
Public Enum CADSTARUnits
    None
    Millimeters
    Centimeters
    Inches
    Meters
    Mils
End Enum

Public Enum AllegroThermAntiType
    Thermal
    Antipad
End Enum

'CR5000 2.4
Public Enum CR5000Units
    None
    DBUNIT
End Enum

''' <summary>
''' Unlike CADSTARPlatedType, NonPlated is 1 and Plated is 2 here, so the integer values do not
''' carry over between the two enums.
''' </summary>
Public Enum CR5000PadstackType
    None
    NonPlated
    Plated
End Enum

Public Enum CR5000PadstackThroughModeType
    None
    Through
    NonThrough
End Enum

Public Enum CR5000LayoutLayerType
    None
    Line
    Area
    Surface
End Enum

Public Enum CR5000FootprintSegmentType
    None
    Point
    Arc
End Enum

Public Enum CR5000FootprintGeometryType
    None
    Circle
    Rectangle
    Oblong
End Enum

Public Enum CR5000FootprintHeelprintGeometryType
    None
    Line
    Surface
End Enum

Public Enum CR5000PhotoType
    Flash
End Enum

Public Enum CR5000LayerType
    None
    Conductive
    SolderResist
    CompArea
    SymbolMark
    MetalMask
    Hole
    FPadstack
    ''' <summary>
    ''' Undefined is 8 and separate from None (0), so the two stay distinct values.
    ''' </summary>
    Undefined
End Enum
