''' <summary>
''' Enumerates two choices, PartType and PartDecal, numbered 0 and 1 by default.
''' </summary>
Public Enum AlphaLocType
    PartType
    PartDecal
End Enum
