''' <summary>
''' Declares the enumerations for Eagle script output: instruction kinds, colors, fill patterns, pad
''' and padstack shapes, shape kinds, and Eagle's layer numbers. Every enum except EagleLayer is
''' numbered from zero in declaration order. The square brackets around member names only escape the
''' identifiers and do not change their values.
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
''' The sixteen colors take the values 0 through 15, from Black to White.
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
''' Members come in groups of three per base shape (plain, thermal, negative thermal), so Round is
''' 0, Square 3, Oval 6 and Rect 9, and Finger stands alone at 12.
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

''' <summary>
''' Eagle's own layer numbers; the script writers emit the number ("Layer 1", "SET FILL_LAYER 29 1").
''' None (0) is no layer.
''' </summary>
Public Enum EagleLayer
    None = 0
    Top = 1
    Route2 = 2
    Route3 = 3
    Route4 = 4
    Route5 = 5
    Route6 = 6
    Route7 = 7
    Route8 = 8
    Route9 = 9
    Route10 = 10
    Route11 = 11
    Route12 = 12
    Route13 = 13
    Route14 = 14
    Route15 = 15
    Bottom = 16
    Pads = 17
    Vias = 18
    Unrouted = 19
    Dimension = 20
    tPlace = 21
    bPlace = 22
    tOrigins = 23
    bOrigins = 24
    tNames = 25
    bNames = 26
    tValues = 27
    bValues = 28
    tStop = 29
    bStop = 30
    tCream = 31
    bCream = 32
    tFinish = 33
    bFinish = 34
    tGlue = 35
    bGlue = 36
    tTest = 37
    bTest = 38
    tKeepout = 39
    bKeepout = 40
    tRestrict = 41
    bRestrict = 42
    vRestrict = 43
    Drills = 44
    Holes = 45
    Milling = 46
    Measures = 47
    Document = 48
    Reference = 49
    ''' <summary>
    ''' The numbering skips 50 and jumps from 52 to 91, so casting one of those integers gives a
    ''' value with no named member.
    ''' </summary>
    tDocu = 51
    bDocu = 52
    Nets = 91
    Busses = 92
    Pins = 93
    Symbols = 94
    Names = 95
    Values = 96
    Info = 97
    Guide = 98
End Enum
