' Defines the soldermask and pastemask pads, each a pad whose land shape is read from a fixed
' block of regular-expression groups. Each class's start index is the previous class's start plus
' its length, so the four blocks sit back to back after the bottom pad's block. Top variants read
' a layer letter and then the land shape; bottom variants also expect an x, which makes their
' blocks one group longer. The constructor fixes Layer, and ToString(True) puts the letter (plus x
' for bottom) in front of the land shape text.
Option Strict On
Option Explicit On
Option Infer Off
Imports PrilaRo.PCBFunctions
Imports PCBMatrix.XCAMFunctionsCOM
Imports IPC7x51PadstackName.IPC7x51PadstackNameFunctions
Imports System.Text.RegularExpressions
Imports PCBMatrix
Public Class IPC7x51PadstackSoldermaskTopPad
    Inherits IPC7x51PadstackPad
    Public Shared LayerChar As String = "m"
    ''' <summary>
    ''' These shared initialisers read other classes' shared fields, and .NET runs each class's type
    ''' initialiser on first access, so the chain of starts resolves on demand.
    ''' </summary>
    Public Shared SoldermaskTopPadStart As Integer = IPC7x51PadstackBottomPad.BottomPadStart + IPC7x51PadstackBottomPad.BottomPadLength
    ''' <summary>
    ''' Two prefix groups (PadStart and the layer letter at PadStart+1) plus the land shape's 40
    ''' groups.
    ''' </summary>
    Public Shared SoldermaskTopPadLength As Integer = 2 + IPC7x51PadstackLandShape.LandShapeLength

    Public Overloads Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        MyBase.ImportPad(LayerChar, m, PadStart)
    End Sub 'Import
    ''' <summary>
    ''' Without the layer flag only the land shape text is returned; with it, a soldermask circle of
    ''' diameter 1.0 reads mc100.
    ''' </summary>
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        ToString = MyBase.ToString
        If IncludeLayer Then
            ToString = LayerChar
            ToString &= MyBase.ToString
        End If
    End Function 'ToString
    Public Sub New()
        Layer = IPC7x51PadstackLayerType.SoldermaskTop
    End Sub
End Class
Public Class IPC7x51PadstackSoldermaskBottomPad
    Inherits IPC7x51PadstackPad
    Public Shared LayerChar As String = "m"
    Public Shared SoldermaskBottomPadStart As Integer = IPC7x51PadstackSoldermaskTopPad.SoldermaskTopPadStart + IPC7x51PadstackSoldermaskTopPad.SoldermaskTopPadLength
    ''' <summary>
    ''' One group more than the top variant, for the x at PadStart+2.
    ''' </summary>
    Public Shared SoldermaskBottomPadLength As Integer = 3 + IPC7x51PadstackLandShape.LandShapeLength
    Public Overloads Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        MyBase.ImportBottomPad(LayerChar, m, PadStart)
    End Sub 'Import
    ''' <summary>
    ''' Bottom layers insert x after the letter, so the same circle reads mxc100; the letter alone
    ''' does not tell top from bottom.
    ''' </summary>
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        ToString = MyBase.ToString
        If IncludeLayer Then
            ToString = LayerChar
            ToString &= "x"
            ToString &= MyBase.ToString
        End If
    End Function
    Public Sub New()
        Layer = IPC7x51PadstackLayerType.SoldermaskBottom
    End Sub
End Class
Public Class IPC7x51PadstackPastemaskTopPad
    Inherits IPC7x51PadstackPad
    Public Shared LayerChar As String = "p"
    Public Shared PastemaskTopPadStart As Integer = IPC7x51PadstackSoldermaskBottomPad.SoldermaskBottomPadStart + IPC7x51PadstackSoldermaskBottomPad.SoldermaskBottomPadLength
    Public Shared PastemaskTopPadLength As Integer = 2 + IPC7x51PadstackLandShape.LandShapeLength
    Public Overloads Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        MyBase.ImportPad(LayerChar, m, PadStart)
    End Sub 'Import
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        ToString = MyBase.ToString
        If IncludeLayer Then
            ToString = LayerChar
            ToString &= MyBase.ToString
        End If
    End Function 'ToString
    Public Sub New()
        Layer = IPC7x51PadstackLayerType.PastemaskTop
    End Sub
End Class
Public Class IPC7x51PadstackPastemaskBottomPad
    Inherits IPC7x51PadstackPad
    Public Shared LayerChar As String = "p"
    Public Shared PastemaskBottomPadStart As Integer = IPC7x51PadstackPastemaskTopPad.PastemaskTopPadStart + IPC7x51PadstackPastemaskTopPad.PastemaskTopPadLength
    Public Shared PastemaskBottomPadLength As Integer = 3 + IPC7x51PadstackLandShape.LandShapeLength
    Public Overloads Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        MyBase.ImportBottomPad(LayerChar, m, PadStart)
    End Sub 'Import
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        ToString = MyBase.ToString
        If IncludeLayer Then
            ToString = LayerChar
            ToString &= "x"
            ToString &= MyBase.ToString
        End If
    End Function
    Public Sub New()
        Layer = IPC7x51PadstackLayerType.PastemaskBottom
    End Sub
End Class
