' Holds the inner, bottom, antipad and assembly pads and the drilled hole of a padstack name, each
' read from one regular-expression Match and written back as text. Each class has Shared Start and
' Length values that give its first group index and how many groups it covers in that match. Most
' Start values are another class's Start plus Length, so the parts read ranges of groups one after
' another. Import reads a part's groups and sets its state, and ToString rebuilds the text, with
' an optional layer letter in front.
Option Explicit On
Option Strict On

Imports PCBMatrix.GeneralFunctions


Public Class IPC7x51PadstackInnerPad
    Inherits IPC7x51PadstackPad

    ''' <summary>
    ''' The pad covers its own two groups plus every group of a land shape.
    ''' </summary>
    Public Shared InnerPadLength As Integer = 2 + IPC7x51PadstackLandShape.LandShapeLength
    ''' <summary>
    ''' Inner pad groups begin at index 1, right after group 0, which holds the whole match.
    ''' </summary>
    Public Shared InnerPadStart As Integer = 1
    Public Shared LayerChar As String = "z"

    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal PadStart As Integer)
        ImportPad(LayerChar, m, PadStart)
    End Sub

    ''' <summary>
    ''' With IncludeLayer False only the base text is returned; with True the layer letter comes
    ''' first, so the result is "z" followed by the same base text.
    ''' </summary>
    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Dim n As String = MyBase.ToString

        If IncludeLayer Then
            n = LayerChar
            n += MyBase.ToString
        End If

        Return n
    End Function

    Public Sub New()
        MyBase.New()
        ' The layer type is set at construction, so it is known before Import runs.
        Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Inner
    End Sub

End Class

Public Class IPC7x51PadstackBottomPad
    Inherits IPC7x51PadstackPad

    Public Shared BottomPadLength As Integer = 2 + IPC7x51PadstackLandShape.LandShapeLength
    ''' <summary>
    ''' The bottom pad begins right after the inner pad: 1 + InnerPadLength.
    ''' </summary>
    Public Shared BottomPadStart As Integer = IPC7x51PadstackInnerPad.InnerPadStart + IPC7x51PadstackInnerPad.InnerPadLength
    Public Shared LayerChar As String = "x"

    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal PadStart As Integer)
        ImportPad(LayerChar, m, PadStart)
    End Sub

    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Dim n As String = MyBase.ToString

        If IncludeLayer Then
            n = LayerChar
            n += MyBase.ToString
        End If

        Return n
    End Function

    Public Sub New()
        MyBase.New()
        Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Bottom
    End Sub

End Class

Public Class IPC7x51PadstackHole
    Inherits IPC7x51PadstackLandShape
    ''' <summary>
    ''' The hole's start is two past the top pad's length, not a Start plus Length like the pad
    ''' classes.
    ''' </summary>
    Public Shared HoleStart As Integer = 2 + IPC7x51PadstackTopPad.TopPadLength
    ''' <summary>
    ''' The hole spans the group at HoleStart and the two after it, then the land shape's groups,
    ''' then four more for the layer span: the span group and the three groups after it.
    ''' </summary>
    Public Shared HoleLength As Integer = 3 + IPC7x51PadstackLandShape.LandShapeLength + 4

    Private _Plated As Boolean
    Public Property Plated() As Boolean
        Get
            Plated = _Plated
        End Get
        Set(ByVal Value As Boolean)
            _Plated = Value
        End Set

    End Property

    Private _StartLayer As Integer
    Public Property StartLayer() As Integer
        Get
            StartLayer = _StartLayer
        End Get
        Set(ByVal Value As Integer)
            _StartLayer = Value
            ' Setting either layer marks the span as present, so if only StartLayer is set to 3,
            ' ToString writes "l3_0".
            _HasLayers = True
        End Set
    End Property

    Private _HasLayers As Boolean
    Private _EndLayer As Integer
    Public Property EndLayer() As Integer
        Get
            EndLayer = _EndLayer
        End Get
        Set(ByVal Value As Integer)
            _EndLayer = Value
            _HasLayers = True
        End Set
    End Property

    ''' <summary>
    ''' Reads the three groups after LayersStart: the letter, which must be "l", then the start and
    ''' end layer numbers. A missing group or a letter other than "l" throws, and CInt throws on
    ''' text that is not a number.
    ''' </summary>
    Private Sub ImportStartAndEndLayer(ByVal m As System.Text.RegularExpressions.Match, ByVal LayersStart As Integer)
        If m.Groups(LayersStart + 1).Success Then
            Dim g As System.Text.RegularExpressions.Group = m.Groups(LayersStart + 1)
            Dim cs As System.Text.RegularExpressions.CaptureCollection = g.Captures
            Dim c As System.Text.RegularExpressions.Capture = cs(0)
            Dim s As String = c.ToString
            If s <> "l" Then
                Throw New Exception
            End If
        Else
            Throw New Exception
        End If

        If m.Groups(LayersStart + 2).Success Then
            Dim g As System.Text.RegularExpressions.Group = m.Groups(LayersStart + 2)
            Dim cs As System.Text.RegularExpressions.CaptureCollection = g.Captures
            Dim c As System.Text.RegularExpressions.Capture = cs(0)
            StartLayer = CInt(c.ToString)
        Else
            Throw New Exception
        End If

        If m.Groups(LayersStart + 3).Success Then
            Dim g As System.Text.RegularExpressions.Group = m.Groups(LayersStart + 3)
            Dim cs As System.Text.RegularExpressions.CaptureCollection = g.Captures
            Dim c As System.Text.RegularExpressions.Capture = cs(0)
            EndLayer = CInt(c.ToString)
        Else
            Throw New Exception
        End If

    End Sub

    ''' <summary>
    ''' The groups are checked in order: "h" at HoleStart+1, plating at HoleStart+2, then the land
    ''' shape, then the optional layer span. Any missing required group throws a plain Exception.
    ''' </summary>
    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal HoleStart As Integer)
        If m.Groups(HoleStart + 1).Success Then
            Dim g As System.Text.RegularExpressions.Group = m.Groups(HoleStart + 1)
            Dim cs As System.Text.RegularExpressions.CaptureCollection = g.Captures
            Dim c As System.Text.RegularExpressions.Capture = cs(0)
            Dim s As String = c.ToString
            If s <> "h" Then
                Throw New Exception
            End If
        Else
            Throw New Exception
        End If

        If m.Groups(HoleStart + 2).Success Then
            Dim g As System.Text.RegularExpressions.Group = m.Groups(HoleStart + 2)
            Dim cs As System.Text.RegularExpressions.CaptureCollection = g.Captures
            Dim c As System.Text.RegularExpressions.Capture = cs(0)
            Dim s As String = c.ToString
            ' Only "n" means unplated. Any other captured text, including an empty capture, sets
            ' Plated to True.
            If s = "n" Then
                Plated = False
            Else
                Plated = True
            End If
        Else
            Throw New Exception
        End If

        If m.Groups(HoleStart + 3).Success Then
            ' The base land shape reads its own groups, starting at HoleStart+3.
            MyBase.Import(m, HoleStart + 3)
        Else
            Throw New Exception
        End If

        ' The layer span is optional. When its group did not match, the layers and _HasLayers are
        ' left as they were.
        If m.Groups(HoleStart + 3 + IPC7x51PadstackLandShape.LandShapeLength).Success Then
            ImportStartAndEndLayer(m, HoleStart + 3 + IPC7x51PadstackLandShape.LandShapeLength)
        End If

    End Sub

    ''' <summary>
    ''' Builds the same order Import reads. An unplated hole from layer 1 to 4 gives "hn", then the
    ''' land shape text, then "l1_4".
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim s As String = "h"
        If Plated Then
        Else
            s += "n"
        End If
        s += MyBase.ToString

        ' The span is written only when it was imported or the layers were set.
        If _HasLayers Then
            s = s & "l" & CStr(StartLayer) & "_" & CStr(EndLayer)
        End If

        Return s
    End Function
End Class

Public Class IPC7x51PadstackAntipadPad
    Inherits IPC7x51PadstackPad

    Public Shared AntipadPadLength As Integer = 3 + IPC7x51PadstackLandShape.LandShapeLength
    ''' <summary>
    ''' The antipad follows the assembly bottom pad's groups.
    ''' </summary>
    Public Shared AntipadPadStart As Integer = IPC7x51PadstackAssemblyBottomPad.AssemblyBottomPadStart + IPC7x51PadstackAssemblyBottomPad.AssemblyBottomPadLength
    Public Shared LayerChar As String = "y"

    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal PadStart As Integer)
        ImportPad(LayerChar, m, PadStart)
    End Sub

    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Dim n As String = MyBase.ToString

        If IncludeLayer Then
            n = LayerChar
            n += MyBase.ToString
        End If

        Return n
    End Function

    Public Sub New()
        MyBase.New()
        Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.Antipad
    End Sub

End Class

Public Class IPC7x51PadstackAssemblyBottomPad
    Inherits IPC7x51PadstackPad

    ''' <summary>
    ''' This pad covers one group more than the assembly top pad: 3 + LandShapeLength against 2 +
    ''' LandShapeLength.
    ''' </summary>
    Public Shared AssemblyBottomPadLength As Integer = 3 + IPC7x51PadstackLandShape.LandShapeLength
    Public Shared AssemblyBottomPadStart As Integer = IPC7x51PadstackAssemblyTopPad.AssemblyTopPadStart + IPC7x51PadstackAssemblyTopPad.AssemblyTopPadLength
    Public Shared LayerChar As String = "a"

    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal PadStart As Integer)
        ' Import uses ImportBottomPad rather than ImportPad, while keeping the same "a" layer
        ' letter as the assembly top pad.
        ImportBottomPad(LayerChar, m, PadStart)
    End Sub

    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Dim n As String = MyBase.ToString

        If IncludeLayer Then
            n = LayerChar
            ' With the layer included, the text starts with "ax", which sets it apart from the
            ' assembly top pad's plain "a".
            n += "x"
            n += MyBase.ToString
        End If

        Return n
    End Function

    Public Sub New()
        MyBase.New()
        Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.AssemblyBottom
    End Sub

End Class

Public Class IPC7x51PadstackAssemblyTopPad
    Inherits IPC7x51PadstackPad

    Public Shared AssemblyTopPadLength As Integer = 2 + IPC7x51PadstackLandShape.LandShapeLength
    ''' <summary>
    ''' The assembly top pad begins right after the pastemask bottom pad's groups.
    ''' </summary>
    Public Shared AssemblyTopPadStart As Integer = IPC7x51PadstackPastemaskBottomPad.PastemaskBottomPadStart + IPC7x51PadstackPastemaskBottomPad.PastemaskBottomPadLength
    Public Shared LayerChar As String = "a"

    Public Overrides Sub Import(ByVal m As System.Text.RegularExpressions.Match, ByVal PadStart As Integer)
        ImportPad(LayerChar, m, PadStart)
    End Sub

    Public Overloads Function ToString(ByVal IncludeLayer As Boolean) As String
        Dim n As String = MyBase.ToString

        If IncludeLayer Then
            n = LayerChar
            n += MyBase.ToString
        End If

        Return n
    End Function

    Public Sub New()
        MyBase.New()
        Layer = IPC7x51PadstackNameFunctions.IPC7x51PadstackLayerType.AssemblyTop
    End Sub

End Class
