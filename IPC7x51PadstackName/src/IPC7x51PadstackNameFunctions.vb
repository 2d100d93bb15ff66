' Holds the enumerations shared by the padstack classes and maps layer names to layer types.
Option Strict On
Option Explicit On
Option Infer Off
Imports PrilaRo.PCBFunctions
Imports PCBMatrix.XCAMFunctionsCOM
Public Module IPC7x51PadstackNameFunctions
    ''' <summary>
    ''' None is the zero value; ImportCorner assigns it when an override has no shape letter, and
    ''' ToString then writes no corner letter.
    ''' </summary>
    Public Enum IPC7x51CornersShapeType
        None
        Rounded
        Chamfered
    End Enum 'IPC7x51CornersShapeType
    Public Enum IPC7x51PadstackLayerType
        Top
        Inner
        Bottom
        SoldermaskTop
        SoldermaskBottom
        PastemaskTop
        PastemaskBottom
        AssemblyTop
        AssemblyBottom
        Antipad
    End Enum 'IPC7x51PadstackLayerType
    ''' <summary>
    ''' IPC7x51PadstackLandShape codes these members as c, s, r, b, u, d and v, in this order.
    ''' </summary>
    Public Enum IPC7x51PadstackNameShapeType
        Circular
        Square
        Rectangle
        Oblong
        Contour
        DShape
        Via
    End Enum 'IPC7x51PadstackNameShapeType
    ''' <summary>
    ''' Antipad has no entry. A name not listed leaves the result unassigned, so the call returns
    ''' the enum's zero value, Top, exactly as for "TOP".
    ''' </summary>
    Public Function ConvertXCAMLayerToIPC7x51Layer(ByVal Name As String) As IPC7x51PadstackLayerType
        Select Case Name
            Case "TOP"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.Top
            Case "INNER LAYERS"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.Inner
            Case "BOTTOM"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.Bottom
            Case "SOLDERMASK TOP"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.SoldermaskTop
            Case "SOLDERMASK BOTTOM"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.SoldermaskBottom
            Case "PASTEMASK TOP"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.PastemaskTop
            Case "PASTEMASK BOTTOM"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.PastemaskBottom
            Case "ASSEMBLY TOP"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.AssemblyTop
            Case "ASSEMBLY BOTTOM"
                ConvertXCAMLayerToIPC7x51Layer = IPC7x51PadstackLayerType.AssemblyBottom
        End Select
    End Function
End Module
