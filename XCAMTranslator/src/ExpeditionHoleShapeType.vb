''' <summary>
''' Tells round holes (0) from slotted holes (1).
''' </summary>
Public Enum ExpeditionHoleShapeType
    Round
    Slot
End Enum
