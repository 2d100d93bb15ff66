' Provides the geometry level of the footprint output. An abstract shape base compares shapes by a
' Type tag. A wrapper builds one Line or Surface shape from XCAM data and writes it inside a
' "(geometry" block. Import picks the concrete shape from the requested type and passes on the
' wrapper's format and unit settings. Write raises the ByRef Indent by two around the shape and
' restores it afterwards. Comparing two geometries compares their shapes by kind, then unit
' settings, then subclass content.
Imports System.Math

Imports PrilaRo
Imports XCAMDLL

''' <summary>
''' Base for geometry shapes. Subclasses set Type in their constructor so the equality operator can
''' cast to the right class.
''' </summary>
Public MustInherit Class CR5000FootprintHeelprintGeometryShape
    Inherits PCBAtom


    Public Shadows Property Type() As CR5000FootprintHeelprintGeometryType


    ''' <summary>
    ''' Type and the three unit settings must match before content is compared. A shared Type other
    ''' than Surface or Line gives False, even for otherwise identical shapes. Casting to the
    ''' subclass makes that subclass's operator apply instead of this one.
    ''' </summary>
    Public Shared Operator =(ByVal FirstShape As CR5000FootprintHeelprintGeometryShape, ByVal SecondShape As CR5000FootprintHeelprintGeometryShape) As Boolean
        If FirstShape Is Nothing And SecondShape Is Nothing Then Return True
        If FirstShape Is Nothing And SecondShape IsNot Nothing Then Return False
        If FirstShape IsNot Nothing And SecondShape Is Nothing Then Return False

        Dim Results As Boolean = False

        If FirstShape.Type = SecondShape.Type Then
            If FirstShape.ReadUnits = SecondShape.ReadUnits Then
                If FirstShape.StoreUnits = SecondShape.StoreUnits Then
                    If FirstShape.ExtractUnits = SecondShape.ExtractUnits Then
                        Dim FirstSurface As CR5000FootprintHeelprintGeometrySurface
                        Dim SecondLine As CR5000FootprintHeelprintGeometryLine
                        Select Case SecondShape.Type
                            Case CR5000FootprintHeelprintGeometryType.Surface
                                FirstSurface = CType(SecondShape, CR5000FootprintHeelprintGeometrySurface)
                                If FirstSurface = CType(FirstShape, CR5000FootprintHeelprintGeometrySurface) Then Results = True
                            Case CR5000FootprintHeelprintGeometryType.Line
                                SecondLine = CType(SecondShape, CR5000FootprintHeelprintGeometryLine)
                                If SecondLine = CType(FirstShape, CR5000FootprintHeelprintGeometryLine) Then Results = True
                        End Select

                    End If

                End If

            End If

        End If

        Return Results

    End Operator

    Public Shared Operator <>(ByVal FirstShape As CR5000FootprintHeelprintGeometryShape, ByVal SecondShape As CR5000FootprintHeelprintGeometryShape) As Boolean
        If FirstShape = SecondShape Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub

    ''' <summary>
    ''' Every shape must support vertex-list import. Circle-artwork import exists only where a
    ''' subclass declares it, as the line shape does.
    ''' </summary>
    Public MustOverride Overloads Sub Import(ByVal LineWidth As Double, ByVal xVertexes As List(Of XCAMVertex))

    Public MustOverride Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

End Class

''' <summary>
''' Holds at most one shape. It is the piece the layout-layer shapes wrap and write inside their own
''' blocks.
''' </summary>
Public Class CR5000FootprintHeelprintGeometry
    Inherits PCBAtom

    Public Property Shape() As CR5000FootprintHeelprintGeometryShape

    ''' <summary>
    ''' Only the Line type is handled for circle artwork. Surface or None leaves Shape unchanged.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal Type As CR5000FootprintHeelprintGeometryType, ByVal xCircleArtwork As XCAMCircleArtwork)

        If Type <> CR5000FootprintHeelprintGeometryType.None Then
            Dim NewLine As CR5000FootprintHeelprintGeometryLine
            Select Case Type
                Case CR5000FootprintHeelprintGeometryType.Line
                    NewLine = New CR5000FootprintHeelprintGeometryLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                    NewLine.Import(LineWidth, xCircleArtwork)
                    Shape = NewLine
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Line or Surface replaces any earlier Shape with a new one. None, or any unlisted type,
    ''' leaves Shape as it was.
    ''' </summary>
    Public Overloads Sub Import(ByVal LineWidth As Double, ByVal Type As CR5000FootprintHeelprintGeometryType, ByVal xVertexes As List(Of XCAMVertex))

        Select Case Type
            Case CR5000FootprintHeelprintGeometryType.Line
                Dim Line As New CR5000FootprintHeelprintGeometryLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                Line.Import(LineWidth, xVertexes)
                Shape = Line
            Case CR5000FootprintHeelprintGeometryType.Surface
                Dim Surface As New CR5000FootprintHeelprintGeometrySurface(Format, ReadUnits, StoreUnits, ExtractUnits)
                Surface.Import(LineWidth, xVertexes)
                Shape = Surface
            Case CR5000FootprintHeelprintGeometryType.None

        End Select

    End Sub
    ''' <summary>
    ''' A geometry with no shape still writes an empty "(geometry" block with its closing
    ''' parenthesis.
    ''' </summary>
    Public Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine("(geometry")

        Indent += 2

        If Shape IsNot Nothing Then
            Shape.Write(CR5000File, Indent)
        End If

        Indent -= 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")

    End Sub
    ''' <summary>
    ''' Two geometries without a shape compare equal. Otherwise the shapes are compared through the
    ''' base shape operator, because Shape is typed as the base class, and that operator then
    ''' dispatches on Type.
    ''' </summary>
    Public Shared Overloads Operator =(ByVal FirstGeometry As CR5000FootprintHeelprintGeometry, ByVal SecondGeometry As CR5000FootprintHeelprintGeometry) As Boolean
        If FirstGeometry Is Nothing And SecondGeometry Is Nothing Then Return True
        If FirstGeometry Is Nothing And SecondGeometry IsNot Nothing Then Return False
        If FirstGeometry IsNot Nothing And SecondGeometry Is Nothing Then Return False

        If FirstGeometry.Shape Is Nothing And SecondGeometry.Shape IsNot Nothing Then Return False
        If FirstGeometry.Shape IsNot Nothing And SecondGeometry.Shape Is Nothing Then Return False

        If FirstGeometry.Shape <> SecondGeometry.Shape Then Return False

        Return True
    End Operator

    Public Shared Overloads Operator <>(ByVal FirstGeometry As CR5000FootprintHeelprintGeometry, ByVal SecondGeometry As CR5000FootprintHeelprintGeometry) As Boolean
        If FirstGeometry = SecondGeometry Then Return False
        Return True
    End Operator

    Public Sub New(ByVal Format As PCBFormat, ByVal rUnits As Units, ByVal sUnits As Units, ByVal eUnits As Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub


End Class
