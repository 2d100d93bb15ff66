Imports System.Windows.Forms

Partial Class WizIO
    Inherits Form

    '---declare an instance of the Add Part dialog---
    '---declare an instance of the MultipleParts warning form---
End Class      'End of Partial Class WizIO
