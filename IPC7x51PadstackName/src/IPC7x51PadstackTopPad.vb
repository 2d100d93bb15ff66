' Represents the top-layer pad, whose land shape is the first element of a padstack name, and
' fixes its layer to Top on creation and on import.
Imports System.Text.RegularExpressions

Public Class IPC7x51PadstackTopPad
    Inherits IPC7x51PadstackPad

    ''' <summary>
    ''' Group 1 is the outer group of PadstackName, so the top land shape begins at group 2.
    ''' </summary>
    Public Shared TopPadStart As Integer = 2
    Public Shared TopPadLength As Integer = IPC7x51PadstackLandShape.LandShapeLength

    Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        Me.Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Top
        MyBase.Import(m, PadStart)
    End Sub

    ''' <summary>
    ''' The IncludeLayer flag is ignored and the parameterless base text is returned.
    ''' </summary>
    Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Return MyBase.ToString()
    End Function

    Sub New()
        Me.Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Top
    End Sub

End Class
