' Module-level working state for the module's routines: location offsets, a reference pin, a shell
' rectangle, row and column positions, pin arrays for three views, and reference rectangles.
Option Explicit On
Imports LPCore.Data
Imports LPCore.Data.ConstantsSilk
Imports LPCore.General.LPMath
Imports LPCore.General.Utilities
Imports LPCore.Data.Enums
Imports LPCore.Data.Structures
Imports LPWControlLibrary.Structures
Imports LP_Wizard.ModCKitConstants

Partial Module ModuleHdrCalc

    'shared overall variables
    Private ValueToRound, n, x, y As Double
    Private BodyOffset, CYOffset As sLoc
    Private RefPin As sLoc
    Private OriginAdj As sLoc
    Private Shell As sRect
    Private iRefPin As Integer
    Private TopRowY, BotRowY, LeftPosX, RightPosX As Double
    ''' <summary>
    ''' The view arrays are Nothing until something allocates them, so code must size them before
    ''' indexing.
    ''' </summary>
    Private SideViewRows() As sHdrPin
    Private FrontViewPos() As sHdrPin
    Private TopViewPos() As sHdrPin

    'GoDip variables
    Private LPOriginOffset As sLoc
    Private SilkRef As sRect
    Private AssyRef As sRect
    ''' <summary>
    ''' 2.0F is a Single literal widened to Double, and 2.0 converts exactly.
    ''' </summary>
    Private BoardTh As Double = 2.0F

End Module
