' Declares private fields that every part of this partial module can read and write.
Imports LPCore.Data.Enumerations.TagEnums
Imports LPCore.Data
Imports LPCore.Data.Structures

Partial Module ModuleTwoPinCalc

    ' Misc core variables
    Private n As Double
    ''' <summary>
    ''' Module fields keep their values between calls until some code overwrites them.
    ''' </summary>
    Private ValueToRound As Double

    ' Holding Variables
    Private SilkRef As sRect
    Private AssyRef As sRect
End Module
