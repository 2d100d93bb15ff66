''' <summary>
''' Declares the enumerations for PADS data: layer associations, pin, layer, pour and piece kinds,
''' pad and aperture shapes, colors, text justification, and routing, fanout and naming options.
''' Each is numbered from zero in declaration order. Where a None member exists it is usually first,
''' so an unset field reads as None. PadsColor puts Unused ahead of None, and PadsLabelVisibility
''' puts None last.
''' </summary>
Public Enum PadsSoldermaskAssociation
    None
    SoldermaskTop
    SoldermaskBottom
End Enum

Public Enum PadsJumperFlag
    None
    StartingJumperPin
    EndingJumperPin
End Enum

Public Enum PadsPastemaskAssociation
    None
    PastemaskTop
    PastemaskBottom
End Enum

Public Enum PadsSilkscreenAssociation
    None
    SilkscreenTop
    SilkscreenBottom
End Enum

Public Enum PadsLengthMinimizationType
    None
    TotalLength
    Horizontal
    Vertical
    SerialSource
    ParallelSource
    MidDriven
End Enum

Public Enum PadsAssemblyAssociation
    None
    AssemblyTop
    AssemblyBottom
End Enum

''' <summary>
''' There is no None member, so an unset pin type reads as SourcePin (0), while UndefinedPin is 8.
''' </summary>
Public Enum PadsPinType
    SourcePin
    BidirectionalPin
    OpenCollectorPinOrTieableSourcePin
    TriStatePin
    LoadPin
    TerminatorPin
    PowerPin
    GroundPin
    UndefinedPin
End Enum

Public Enum PadsRoutingDirection
    Horizontal
    Vertical
    Fortyfive
    NegativeFortyFive
    NoPreference
End Enum

Public Enum PadsDesignLineTraceAngle
    Diagonal
    Orthogonal
    AnyAngle
End Enum

Public Enum PadsFanoutDirection
    Inside
    Outside
    BothSides
End Enum

Public Enum PadsFanoutSpacing
    UseGrid
    OneTrace
    TwoTrace
End Enum

Public Enum PadsFanoutAlignment
    Regular
    Staggered
End Enum

Public Enum PadsAttributeType
    isBoolean
    isInteger
    isFloat
    List
    Quantity
    FreeText
End Enum

Public Enum PadsSaveMode
    All
    Outline
End Enum

Public Enum PadsHorizJust
    Left
    Center
    Right
End Enum

Public Enum PadsVertJust
    Up
    Center
    Down
End Enum

Public Enum PadsRightReading
    None
    Ortho
    Angled
End Enum

''' <summary>
''' This enum has three states: 0 means unset, which is not the same as No (1).
''' </summary>
Public Enum PadsOptionalBoolean
    None
    No
    Yes
End Enum

Public Enum PadsNetNamingType
    Prefix
    Suffix
End Enum

Public Enum PadsPlaneType
    None
    CAM
    Mixed
End Enum

Public Enum PadsThermalDirection
    Diagonal
    Orthogonal
End Enum

Public Enum PadsTeardropDataFlags
    None
    Lined
    Curved
    Adjustable
End Enum

Public Enum PadsMitreType
    Line
    Arc
End Enum

Public Enum PadsPartNamingType
    Prefix
    Suffix
    myNext
    Start
    Increment
    Num
End Enum

Public Enum PadsGlue
    Glued
    Unglued
End Enum

Public Enum PadsTraceModifier
    None
    Lined
    Curved
    AddForAdjustableTeardrop
End Enum

''' <summary>
''' Unused is 0 and None is 1, so each color sits one above its position in a plain zero-based list.
''' Black is 2, Lwhite is 17, color17 is 18, and color32 is 33.
''' </summary>
Public Enum PadsColor
    Unused
    None
    Black
    Green
    Blue
    Aqua
    Red
    Violet
    Brown
    Grey
    White
    Lblue
    Lgreen
    Laqua
    Lred
    Lviolet
    Yellow
    Lwhite
    color17
    color18
    color19
    color20
    color21
    color22
    color23
    color24
    color25
    color26
    color27
    color28
    color29
    color30
    color31
    color32
End Enum

Public Enum PadsLineType
    Lines
    Board
    Copper
    Copcut
    Keepout
End Enum

Public Enum PadsShapeType
    Round
    Square
    Annular
    RoundAntipad
    RoundThermal
    SquareAntipad
    SquareThermal
    Odd
    OvalFinger
    RectFinger
    DRectFinger
End Enum

Public Enum PadsHatchMode
    None
    Normal
    NoHatch
    SeeThrough
End Enum

Public Enum PadsDisplayMode
    All
    Thermals
    Outline
End Enum

Public Enum PadsHatchDisplay
    PourOutlines
    HatchOutlines
End Enum

''' <summary>
''' This enum has the same order as CADSTARPlatedType (None 0, Plated 1, NonPlated 2), so values
''' carry over between the two unchanged.
''' </summary>
Public Enum PadsPlated
    None
    Plated
    NonPlated
End Enum

''' <summary>
''' All is the last value (4) and follows the single via kinds, ThroughVia 1 through MicroVia 3.
''' </summary>
Public Enum PadsViamode
    None
    ThroughVia
    BuriedVia
    MicroVia
    All
End Enum

Public Enum PadsDocumentPlotQuality
    None
    Filled
    Hollow
End Enum

Public Enum PadsDocumentJustification
    OO
    CM
    LB
    LT
    RB
    RT
End Enum

''' <summary>
''' None is the last value (5), so an unset field reads as Value (0), not None.
''' </summary>
Public Enum PadsLabelVisibility
    Value
    FullName
    Name
    FullBoth
    Both
    None
End Enum

Public Enum PadsElementType
    Segment
    Arc
End Enum

Public Enum PadsDeviceType
    Printer
    Pen
    Photo
    Drill
End Enum

Public Enum PadsLayerType
    Unassigned
    Routing
    Assembly
    SolderMask
    PasteMask
    Silkscreen
    Drill
End Enum

Public Enum PadsApertureShape
    None
    Round
    Square
    Oval
    Rectangular
    Annular
    Thermal
    Odd
End Enum

''' <summary>
''' V2005_0 is the only member, so every value of this type is that one.
''' </summary>
Public Enum PadsCAMFormat
    V2005_0
End Enum

Public Enum PadsCAMDocumentLayerType
    None
    Unassigned
    Component
    Routing
    Plane
    Drill
    Silkscreen
    Pastemask
    Soldermask
    Assembly
    General
End Enum

Public Enum PadsPlotType
    Custom
    Plane
    Routing
    Pastemask
    Soldermask
    Assembly
    DrillDrawing
    NCDrill
    VerifyPhoto
    Silkscreen
End Enum

Public Enum PadsPourType
    HatchOutline
    PadThermal
    PourOutline
    ViaThermal
    VoidOutline
End Enum

Public Enum PadsPourPieceType
    Segment
    Polygons
    Circle
    Cutout
    CircleCutout
End Enum

''' <summary>
''' The polygon structure's type field uses this enum, so a zero-initialized polygon carries None.
''' The values run from Open 1 through Tag 21.
''' </summary>
Public Enum PadsPieceType
    None ' Used for padstacks
    Open
    Closed
    Circle
    Circut
    ArwLN1
    ArwLN2
    ArwHD1
    ArwHD2
    ExtLN1
    ExtLN2
    BasPNT
    BrdCls
    BrdCir
    Copcls
    Copopn
    Copcut
    Copcco
    Copcir
    Kptcls
    Kptcir
    Tag
End Enum
