''' <summary>
''' Small enumerations shared across formats. All but FigureDefinitionType give explicit values, and
''' because OptionalType and StringType start at 1, a zero-initialized field of either holds no
''' named member.
''' </summary>
Public Enum FigureDefinitionType
    Outline
    OpenShape
    Circle
End Enum

Public Enum OptionalType
    OptionalProp = 1
    NotOptionalProp = 2
End Enum

Public Enum PinOptionType
    None = 0
    OppSide = 1
End Enum

Public Enum StringType
    Normal = 1
    Qualified = 2
    NoQuotes = 3
End Enum

Public Enum PantheonPartType
    None = 0
    Pin = 1
    Component = 2
End Enum

Public Enum PantheonParamType
    None = 0
    Coord = 1
End Enum
