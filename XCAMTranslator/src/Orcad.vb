''' <summary>
''' Declares the enumerations for OrCAD Layout pads, layer kinds, booleans, shapes, routing passes,
''' fills, text, obstacles, and layer numbers. Most start with None at 0, which marks an unset
''' field.
''' </summary>
Public Enum OrcadPadType
    Circle
    [Square]
    Rectangle
    Oblong
End Enum

Public Enum OrcadLayoutLayerType
    None
    Etch
    Plane
    Doc
    Drill
End Enum

Public Enum OrcadLayoutBoolean
    None
    _On
    _Off
End Enum

Public Enum OrcadLayoutShapeType
    None
    Arc
    Circle
End Enum

Public Enum OrcadLayoutPassType
    None
    Maze
    Heur
End Enum

Public Enum OrcadLayoutFillType
    None
    NoFill
    SolidFill
End Enum

Public Enum OrcadLayoutTextType
    None
    CompValue
    RefDes
End Enum

Public Enum OrcadLayoutObstacleType
    None
    Detail
    CompOutline
    Keepout
    Text
End Enum

Public Enum OrcadLayer
    ''' <summary>
    ''' Numbering starts at 1, so 0 has no member, and the blank lines do not affect the values:
    ''' SSBot is 10 and FabDwg is 15.
    ''' </summary>
    Top = 1
    Bottom
    Plane

    Inner

    SMTop

    SMBot

    SPTop

    SPBot

    SSTop

    SSBot


    AsyTop

    AsyBot

    DrlDwg
    Drill
    FabDwg


    CommentLayer


    AsyValTop
    AsyValBot

    ''' <summary>
    ''' After AsyValBot at 18, the value 19 is skipped. Courtyard is 20, the next two follow as 21
    ''' and 22, and Documentation jumps to 25.
    ''' </summary>
    Courtyard = 20
    AssemblyDrawingTop
    AssemblyDrawingBottom

    [Documentation] = 25
End Enum
