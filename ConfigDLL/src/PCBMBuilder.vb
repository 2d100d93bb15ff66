''' <summary>
''' Enumerates None, XCAMTranslator and LPWizard, numbered 0, 1 and 2 by default.
''' </summary>
Public Enum PCBMBuilder
    None
    XCAMTranslator
    LPWizard
End Enum
