' Builds and writes the shape placed on one footprint layout layer. CR5000HeelprintLayoutLayer
' maps an XCAM layer name to a CR5000 layer. From the filled flag and the layer name it picks a
' line, surface or area shape, and each of these wraps a CR5000FootprintHeelprintGeometry built
' with the matching geometry type. Writing follows the same nesting: layer block, shape block,
' then geometry block. Each block raises the ByRef Indent by two for its children and restores it
' before its closing parenthesis. Equality follows the same tree: layout layer, then shape chosen
' by its Type tag, then geometry.
Imports System.Math

Imports PrilaRo
Imports XCAMDLL


''' <summary>
''' Common base for the three layout-layer shapes. Each subclass constructor fixes Type, and the
''' equality operator below relies on that value to choose its cast.
''' </summary>
Public MustInherit Class CR5000LayoutLayerShape
    Inherits PCBAtom

    ''' <summary>
    ''' Shadows hides any inherited member named Type. This tag is therefore seen only through
    ''' references typed as this class or one of its subclasses.
    ''' </summary>
    Public Shadows Property Type() As CR5000LayoutLayerType

    ''' <summary>
    ''' Compares kind and the three unit settings first, then casts both operands to the subclass
    ''' named by Type and applies that subclass's operator. The subclass operators are Shadows, so a
    ''' comparison of two base-typed references lands here rather than on a subclass version.
    ''' </summary>
    Public Shared Operator =(ByVal FirstShape As CR5000LayoutLayerShape, ByVal SecondShape As CR5000LayoutLayerShape) As Boolean
        If FirstShape Is Nothing And SecondShape Is Nothing Then Return True
        If FirstShape Is Nothing And SecondShape IsNot Nothing Then Return False
        If FirstShape IsNot Nothing And SecondShape Is Nothing Then Return False
        Dim Results As Boolean = False

        If FirstShape.Type = SecondShape.Type Then
            If FirstShape.ReadUnits = SecondShape.ReadUnits Then
                If FirstShape.StoreUnits = SecondShape.StoreUnits Then
                    If FirstShape.ExtractUnits = SecondShape.ExtractUnits Then
                        ' Both operands share the same Type at this point, so either one can
                        ' choose the branch. If the shared Type is not Area, Line or Surface, no
                        ' branch runs and Results stays False.
                        Select Case SecondShape.Type
                            Case CR5000LayoutLayerType.Area
                                Dim FirstArea As CR5000LayoutLayerArea = CType(SecondShape, CR5000LayoutLayerArea)
                                Dim SecondArea As CR5000LayoutLayerArea = CType(FirstShape, CR5000LayoutLayerArea)
                                If FirstArea = SecondArea Then Results = True
                            Case CR5000LayoutLayerType.Line
                                Dim FirstLine As CR5000LayoutLayerLine = CType(SecondShape, CR5000LayoutLayerLine)
                                Dim SecondLine As CR5000LayoutLayerLine = CType(FirstShape, CR5000LayoutLayerLine)
                                If FirstLine = SecondLine Then Results = True
                            Case CR5000LayoutLayerType.Surface
                                Dim FirstSurface As CR5000LayoutLayerSurface = CType(SecondShape, CR5000LayoutLayerSurface)
                                Dim SecondSurface As CR5000LayoutLayerSurface = CType(FirstShape, CR5000LayoutLayerSurface)
                                If FirstSurface = SecondSurface Then Results = True
                        End Select
                    End If
                End If
            End If
        End If

        Return Results
    End Operator

    Public Shared Operator <>(ByVal FirstShape As CR5000LayoutLayerShape, ByVal SecondShape As CR5000LayoutLayerShape) As Boolean
        If FirstShape = SecondShape Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

    ''' <summary>
    ''' Each subclass writes its own keyword block and must leave the caller's Indent at the level
    ''' it received.
    ''' </summary>
    Public MustOverride Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

End Class


''' <summary>
''' Layout-layer line: a geometry of type Line wrapped in a "(line" block.
''' </summary>
Public Class CR5000LayoutLayerLine
    Inherits CR5000LayoutLayerShape

    Public Property Geometry() As CR5000FootprintHeelprintGeometry

    ''' <summary>
    ''' A new Geometry replaces any previous one. It is asked for a Line shape, which is the only
    ''' type its circle-artwork path builds.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xCircleArtwork As XCAMCircleArtwork)
        Geometry = New CR5000FootprintHeelprintGeometry(Format, ReadUnits, StoreUnits, ExtractUnits)
        Geometry.Import(LineWidth, CR5000FootprintHeelprintGeometryType.Line, xCircleArtwork)
    End Sub

    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xVertexes As List(Of XCAMVertex))
        Geometry = New CR5000FootprintHeelprintGeometry(Format, ReadUnits, StoreUnits, ExtractUnits)
        Geometry.Import(LineWidth, CR5000FootprintHeelprintGeometryType.Line, xVertexes)
    End Sub

    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(line")

        Indent += 2

        If Geometry IsNot Nothing Then
            Geometry.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub

    ''' <summary>
    ''' Null cases are settled first, so the geometry checks never dereference Nothing. Two lines
    ''' with no geometry compare equal, because the geometry operator treats two Nothing values as
    ''' equal and its &lt;&gt; then returns False.
    ''' </summary>
    Public Shared Shadows Operator =(ByVal FirstLine As CR5000LayoutLayerLine, ByVal SecondLine As CR5000LayoutLayerLine) As Boolean
        If FirstLine Is Nothing And SecondLine Is Nothing Then Return True
        If FirstLine Is Nothing And SecondLine IsNot Nothing Then Return False
        If FirstLine IsNot Nothing And SecondLine Is Nothing Then Return False

        If FirstLine.Geometry Is Nothing And SecondLine.Geometry IsNot Nothing Then Return False
        If FirstLine.Geometry IsNot Nothing And SecondLine.Geometry Is Nothing Then Return False
        If FirstLine.Geometry <> SecondLine.Geometry Then Return False

        Return True

    End Operator

    Public Shared Shadows Operator <>(ByVal FirstLine As CR5000LayoutLayerLine, ByVal SecondLine As CR5000LayoutLayerLine) As Boolean
        If FirstLine = SecondLine Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = CR5000LayoutLayerType.Line
    End Sub

End Class

''' <summary>
''' Layout-layer filled area: an upper and a lower height plus a Surface-type geometry, written as
''' an "(area" block.
''' </summary>
Public Class CR5000LayoutLayerArea
    Inherits CR5000LayoutLayerShape

    ''' <summary>
    ''' Heights are stored unscaled. Write multiplies them by CR5000_Multiplier and rounds to a
    ''' whole number. Import never sets them, so they stay 0 unless a caller assigns them.
    ''' </summary>
    Public Property UpperHeight() As Double
    Public Property LowerHeight() As Double
    Public Property Geometry() As CR5000FootprintHeelprintGeometry

    ''' <summary>
    ''' The geometry is built as Surface type, as in CR5000LayoutLayerSurface. The two classes
    ''' differ only in their keyword and in the height fields.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xVertexes As List(Of XCAMVertex))
        Geometry = New CR5000FootprintHeelprintGeometry(Format, ReadUnits, StoreUnits, ExtractUnits)
        Geometry.Import(LineWidth, CR5000FootprintHeelprintGeometryType.Surface, xVertexes)
    End Sub

    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(area")

        Indent += 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' Math.Round with zero digits rounds halves to even. A scaled value of 12.5 is therefore
        ' written as 12, and 13.5 as 14.
        CR5000File.WriteLine("(upperHeight " & Round(UpperHeight * CR5000Functions.CR5000_Multiplier, 0) & ")")
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(lowerHeight " & Round(LowerHeight * CR5000Functions.CR5000_Multiplier, 0) & ")")

        If Geometry IsNot Nothing Then
            Geometry.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub

    ''' <summary>
    ''' Heights are compared as raw Doubles before scaling. Two areas that would write identical
    ''' rounded heights can still compare unequal. The geometry is compared last.
    ''' </summary>
    Public Shared Shadows Operator =(ByVal FirstArea As CR5000LayoutLayerArea, ByVal SecondArea As CR5000LayoutLayerArea) As Boolean
        If FirstArea Is Nothing And SecondArea Is Nothing Then Return True
        If FirstArea Is Nothing And SecondArea IsNot Nothing Then Return False
        If FirstArea IsNot Nothing And SecondArea Is Nothing Then Return False

        If FirstArea.Geometry Is Nothing And SecondArea.Geometry IsNot Nothing Then Return False
        If FirstArea.Geometry IsNot Nothing And SecondArea.Geometry Is Nothing Then Return False

        If FirstArea.UpperHeight <> SecondArea.UpperHeight Then Return False
        If FirstArea.LowerHeight <> SecondArea.LowerHeight Then Return False
        If FirstArea.Geometry <> SecondArea.Geometry Then Return False

        Return True

    End Operator

    Public Shared Shadows Operator <>(ByVal FirstArea As CR5000LayoutLayerArea, ByVal SecondArea As CR5000LayoutLayerArea) As Boolean
        If FirstArea = SecondArea Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = CR5000LayoutLayerType.Area
    End Sub

End Class

''' <summary>
''' Layout-layer filled surface, built for the paste and solder mask layers. It is like an area but
''' has no heights and uses the "(surface" keyword.
''' </summary>
Public Class CR5000LayoutLayerSurface
    Inherits CR5000LayoutLayerShape

    Public Property Geometry() As CR5000FootprintHeelprintGeometry

    ''' <summary>
    ''' Any previous Geometry is replaced by a new Surface-type geometry built with this object's
    ''' format and units.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xVertexes As List(Of XCAMVertex))
        Geometry = New CR5000FootprintHeelprintGeometry(Format, ReadUnits, StoreUnits, ExtractUnits)
        Geometry.Import(LineWidth, CR5000FootprintHeelprintGeometryType.Surface, xVertexes)
    End Sub

    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(surface")

        Indent += 2

        If Geometry IsNot Nothing Then
            Geometry.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub

    ''' <summary>
    ''' Equal when both geometries are absent, or when both are present and equal under the geometry
    ''' operator.
    ''' </summary>
    Public Shared Shadows Operator =(ByVal FirstSurface As CR5000LayoutLayerSurface, ByVal SecondSurface As CR5000LayoutLayerSurface) As Boolean
        If FirstSurface Is Nothing And SecondSurface Is Nothing Then Return True
        If FirstSurface Is Nothing And SecondSurface IsNot Nothing Then Return False
        If FirstSurface IsNot Nothing And SecondSurface Is Nothing Then Return False

        If FirstSurface.Geometry Is Nothing And SecondSurface.Geometry IsNot Nothing Then Return False
        If FirstSurface.Geometry IsNot Nothing And SecondSurface.Geometry Is Nothing Then Return False
        If FirstSurface.Geometry <> SecondSurface.Geometry Then Return False

        Return True

    End Operator

    Public Shared Shadows Operator <>(ByVal FirstSurface As CR5000LayoutLayerSurface, ByVal SecondSurface As CR5000LayoutLayerSurface) As Boolean
        If FirstSurface = SecondSurface Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = CR5000LayoutLayerType.Surface
    End Sub

End Class

''' <summary>
''' Pairs one CR5000 layer with at most one layout-layer shape. Both stay Nothing until an Import
''' call sets them.
''' </summary>
Public Class CR5000HeelprintLayoutLayer
    Inherits PCBAtom

    Public Property Layer() As CR5000Layer
    Public Property LayoutLayerShape() As CR5000LayoutLayerShape

    ''' <summary>
    ''' Circle artwork yields a shape only when unfilled. With Filled True, LayoutLayerShape keeps
    ''' its earlier value, so a new object keeps Nothing and Write emits only the layer wrapper.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xLayer As String, ByVal Filled As Boolean, ByVal xCircleArtwork As XCAMCircleArtwork, ByVal Layers As CR5000FootprintLayer)
        ' Layers maps the XCAM name and also supplies the format and units for the new shape. This
        ' object's own unit settings are not passed to the shape.
        Layer = Layers.MapXCAMLayer(xLayer)

        If Filled = False Then
            Dim LineShape As New CR5000LayoutLayerLine(Layers.Format, Layers.ReadUnits, Layers.StoreUnits, Layers.ExtractUnits)
            LineShape.Import(LineWidth, xCircleArtwork)
            LayoutLayerShape = LineShape
        End If
    End Sub

    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal xLayer As String, ByVal Filled As Boolean, ByVal xVertexes As List(Of XCAMVertex), ByVal Layers As CR5000FootprintLayer)

        Layer = Layers.MapXCAMLayer(xLayer)

        If Filled = False Then
            Dim LineShape As New CR5000LayoutLayerLine(Layers.Format, Layers.ReadUnits, Layers.StoreUnits, Layers.ExtractUnits)
            LineShape.Import(LineWidth, xVertexes)
            LayoutLayerShape = LineShape
        Else
            ' These four mask layer names become surfaces. Any other filled outline becomes an
            ' area, with both heights left at zero.
            If xLayer = "PASTEMASK TOP" Or xLayer = "PASTEMASK BOTTOM" Or xLayer = "SOLDERMASK TOP" Or xLayer = "SOLDERMASK BOTTOM" Then
                Dim SurfaceShape As New CR5000LayoutLayerSurface(Layers.Format, Layers.ReadUnits, Layers.StoreUnits, Layers.ExtractUnits)
                SurfaceShape.Import(LineWidth, xVertexes)
                LayoutLayerShape = SurfaceShape

            Else
                Dim AreaShape As New CR5000LayoutLayerArea(Layers.Format, Layers.ReadUnits, Layers.StoreUnits, Layers.ExtractUnits)
                AreaShape.Import(LineWidth, xVertexes)
                LayoutLayerShape = AreaShape

            End If

        End If
    End Sub

    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)

        If Layer IsNot Nothing Then
            ' The FPADSTACK name is written bare in parentheses, giving "(layer (FPADSTACK)". Any
            ' other name is wrapped as "(layer (footLayer NAME)". The outer "(layer" is closed by
            ' the final parenthesis.
            If Layer.Name = "FPADSTACK" Then
                CR5000File.WriteLine("(layer (" & Layer.Name & ")")
            Else
                CR5000File.WriteLine("(layer (footLayer " & Layer.Name & ")")
            End If
        End If

        ' The shape block is nested two deeper than the layer header, and Indent is restored
        ' before the closing line.
        Indent += 2

        If LayoutLayerShape IsNot Nothing Then
            LayoutLayerShape.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub

    ''' <summary>
    ''' Shape presence is checked before the layers are compared. Layer equality is left to
    ''' CR5000Layer's operator. The shape comparison goes through the base shape operator, because
    ''' LayoutLayerShape is typed as the base class, and that operator dispatches on Type.
    ''' </summary>
    Public Shared Operator =(ByVal FirstLayoutLayer As CR5000HeelprintLayoutLayer, ByVal SecondLayoutLayer As CR5000HeelprintLayoutLayer) As Boolean
        If FirstLayoutLayer Is Nothing And SecondLayoutLayer Is Nothing Then Return True
        If FirstLayoutLayer Is Nothing And SecondLayoutLayer IsNot Nothing Then Return False
        If FirstLayoutLayer IsNot Nothing And SecondLayoutLayer Is Nothing Then Return False

        If FirstLayoutLayer.LayoutLayerShape Is Nothing And SecondLayoutLayer.LayoutLayerShape IsNot Nothing Then Return False
        If FirstLayoutLayer.LayoutLayerShape IsNot Nothing And SecondLayoutLayer.LayoutLayerShape Is Nothing Then Return False

        If FirstLayoutLayer.Layer <> SecondLayoutLayer.Layer Then Return False
        If FirstLayoutLayer.LayoutLayerShape <> SecondLayoutLayer.LayoutLayerShape Then Return False

        Return True

    End Operator

    Public Shared Operator <>(ByVal FirstLayoutLayer As CR5000HeelprintLayoutLayer, ByVal SecondLayoutLayer As CR5000HeelprintLayoutLayer) As Boolean
        If FirstLayoutLayer = SecondLayoutLayer Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

End Class
