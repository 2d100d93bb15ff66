' Adds a layer to a land shape and supplies the two ways a pad block's prefix groups are checked
' before the land shape is parsed. ImportPad accepts a layer letter at PadStart+1 and parses the
' land shape from PadStart+2. ImportBottomPad also accepts an x at PadStart+2 and moves the land
' shape to PadStart+3.
Option Strict On
Option Explicit On
Option Infer Off
Imports PrilaRo.PCBFunctions
Imports PCBMatrix.XCAMFunctionsCOM
Imports IPC7x51PadstackName.IPC7x51PadstackNameFunctions
Imports System.Text.RegularExpressions
Imports PCBMatrix
Public Class IPC7x51PadstackPad
    Inherits IPC7x51PadstackLandShape
    Public Property Layer() As IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType
    ''' <summary>
    ''' The layer group may be absent; when present it must equal LayerChar, or the import throws.
    ''' </summary>
    Protected Sub ImportPad(ByVal LayerChar As String, ByVal m As Match, ByVal PadStart As Integer)
        If m.Groups(PadStart + 1).Success Then
            With m.Groups(PadStart + 1)
                With .Captures(0)
                    If .ToString <> LayerChar Then Throw New System.Exception
                End With
            End With
        End If
        ' MyBase calls the land shape's Import directly, so a subclass whose Import override calls
        ' this method does not re-enter its own Import.
        MyBase.Import(m, PadStart + 2)
    End Sub 'ImportPad
    Protected Sub ImportBottomPad(ByVal LayerChar As String, ByVal m As Match, ByVal PadStart As Integer)
        If m.Groups(PadStart + 1).Success Then
            With m.Groups(PadStart + 1)
                With .Captures(0)
                    If .ToString <> LayerChar Then Throw New System.Exception
                End With
            End With
        End If
        If m.Groups(PadStart + 2).Success Then
            With m.Groups(PadStart + 2)
                With .Captures(0)
                    If .ToString <> "x" Then Throw New System.Exception
                End With
            End With
        End If
        MyBase.Import(m, PadStart + 3)
    End Sub 'ImportPad
    Public Overloads Overrides Sub Import(ByVal m As Match, ByVal PadStart As Integer)
        MyBase.Import(m, PadStart)
    End Sub 'Import
    ''' <summary>
    ''' Ignores IncludeLayer; the subclasses, which know their letter, add the prefix.
    ''' </summary>
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        ToString = MyBase.ToString
    End Function
    Public Overloads Overrides Function ToString() As String
        ToString = MyBase.ToString
    End Function
End Class 'IPC7x51PadstackPad 
