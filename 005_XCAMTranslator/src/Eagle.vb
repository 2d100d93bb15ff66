''' <summary>
''' Square brackets let a name clash with a keyword or type name. On other names they change
''' nothing.
''' </summary>
Public Enum EagleScriptInstructionType
    [Comment]
    WireBend
    [Grid]
    [ColorLayer]
    [FillLayer]
    [LayerChange]
    [BlankLine]
    [Description]
    [Edit]
    [Pad]
    [Text]
    [ChangeSize]
    [ChangeDrill]
    [ChangeRatio]
    [Polygon]
    [Circle]
    [Wire]
End Enum

''' <summary>
''' The values run from 0 for Black to 15 for White in declaration order, so reordering changes
''' each colour's number.
''' </summary>
Public Enum EagleColor
    Black
    Blue
    Green
    Cyan
    Red
    Magenta
    Brown
    LGray
    DGray
    LBlue
    LGreen
    LCyan
    LRed
    LMagenta
    Yellow
    White
End Enum

Public Enum EagleEditType
    [Package]
End Enum

Public Enum EagleFill
    Empty
    Solid
    Line
    LtSlash
    Slash
    BkSlash
    LtBkSlash
    Hatch
    XHatch
    Interleave
    WideDot
    CloseDot
    Stipple
    Stipple2
    Stipple3
    Stipple4
End Enum

Public Enum EaglePadType
    SurfaceMount
    ThroughHole
    Hole
End Enum

''' <summary>
''' The shapes come in threes: plain, thermal and negative thermal, followed by Finger.
''' McCadPadstackShape has the same members in the same order.
''' </summary>
Public Enum EaglePadstackShape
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

Public Enum EagleShapeType
    Polygon
    Line
    Text
    Circle
End Enum
