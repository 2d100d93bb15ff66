' Represents an arc segment by its direction, radius, begin point, end point and a center given as
' an offset from the begin point. Write emits an "(arc CW ...)" or "(arc CCW ...)" block. The
' radius and center are scaled by the shared multiplier and rounded, and the begin and end points
' are nested inside their own "(begin" and "(end" sub-blocks. Equality compares every field
' exactly, using the point operator for the two end points.
Option Strict On
Option Explicit On

Imports System.IO

Public Class CR5000FootprintArc
    Inherits CR5000FootprintSegment

    Private _Direction As PrilaRo.Direction
    Property Direction As PrilaRo.Direction
        Get
            Return _Direction
        End Get
        Set(ByVal value As PrilaRo.Direction)
            _Direction = value
        End Set
    End Property

    Private _Radius As Double
    Property Radius As Double
        Get
            Return _Radius
        End Get
        Set(ByVal value As Double)
            _Radius = value
        End Set
    End Property

    Private _ArcBegin As CR5000FootprintPoint
    Property ArcBegin As CR5000FootprintPoint
        Get
            Return _ArcBegin
        End Get
        Set(ByVal value As CR5000FootprintPoint)
            _ArcBegin = value
        End Set
    End Property

    ''' <summary>
    ''' CenterX and CenterY hold the center relative to ArcBegin, as both importers fill them: a
    ''' begin of (12, 5) with the center at (10, 5) gives (-2, 0).
    ''' </summary>
    Private _CenterX As Double
    Property CenterX As Double
        Get
            Return _CenterX
        End Get
        Set(ByVal value As Double)
            _CenterX = value
        End Set
    End Property

    Private _CenterY As Double
    Property CenterY As Double
        Get
            Return _CenterY
        End Get
        Set(ByVal value As Double)
            _CenterY = value
        End Set
    End Property

    Private _ArcEnd As CR5000FootprintPoint
    Property ArcEnd As CR5000FootprintPoint
        Get
            Return _ArcEnd
        End Get
        Set(ByVal value As CR5000FootprintPoint)
            _ArcEnd = value
        End Set
    End Property

    Overrides Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.Write("(arc ")
        ' Only Clockwise writes CW; every other Direction value writes CCW.
        If Direction = PrilaRo.Direction.Clockwise Then
            CR5000File.WriteLine("CW")
        Else
            CR5000File.WriteLine("CCW")
        End If
        Indent += 2

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' Math.Round with zero digits rounds halves to the nearest even value, so a scaled radius
        ' of 12.5 writes 12 and 13.5 writes 14.
        CR5000File.WriteLine("(r " & Math.Round(Radius * CR5000Functions.CR5000_Multiplier, 0) & ")")

        ' Each end point is written two levels deeper than its "(begin" or "(end" line, so the
        ' point's own PT line and optional width nest inside it; a missing point simply drops that
        ' sub-block.
        If ArcBegin Is Nothing = False Then
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(begin")
            Indent += 2
            ArcBegin.Write(CR5000File, Indent)
            Indent -= 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine(")")
        End If

        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The center line is always written, even when the begin or end point is missing.
        CR5000File.WriteLine("(center " & Math.Round(CenterX * CR5000Functions.CR5000_Multiplier, 0) & " " & Math.Round(CenterY * CR5000Functions.CR5000_Multiplier, 0) & ")")

        If ArcEnd Is Nothing = False Then
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(end")
            Indent += 2
            ArcEnd.Write(CR5000File, Indent)
            Indent -= 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine(")")
        End If

        ' This undoes the opening increase, so the closing parenthesis lines up with "(arc".
        Indent -= 2
        CR5000Functions.IndentAscii(CR5000File, Indent)
        CR5000File.WriteLine(")")
    End Sub

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstFootprint As CR5000FootprintArc,
                             ByVal SecondFootprint As CR5000FootprintArc) As Boolean
        If FirstFootprint Is Nothing = True And SecondFootprint Is Nothing = True Then
            Return True
        ElseIf FirstFootprint Is Nothing = True And SecondFootprint Is Nothing = False OrElse
               FirstFootprint Is Nothing = False And SecondFootprint Is Nothing = True Then
            Return False
        ElseIf FirstFootprint.ArcBegin Is Nothing = True And SecondFootprint.ArcBegin Is Nothing = False OrElse
               FirstFootprint.ArcBegin Is Nothing = False And SecondFootprint.ArcBegin Is Nothing = True Then
            Return False
        ElseIf FirstFootprint.ArcEnd Is Nothing = True And SecondFootprint.ArcEnd Is Nothing = False OrElse
               FirstFootprint.ArcEnd Is Nothing = False And SecondFootprint.ArcEnd Is Nothing = True Then
            Return False
        Else
            ' Radius and center use exact Double equality, so two values that would round to the
            ' same written integer can still compare unequal.
            If FirstFootprint.Direction = SecondFootprint.Direction AndAlso
               FirstFootprint.Radius = SecondFootprint.Radius AndAlso
               FirstFootprint.CenterX = SecondFootprint.CenterX AndAlso
               FirstFootprint.CenterY = SecondFootprint.CenterY AndAlso
               FirstFootprint.ArcBegin = SecondFootprint.ArcBegin AndAlso
               FirstFootprint.ArcEnd = SecondFootprint.ArcEnd Then
                Return True
            Else
                Return False
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstFootprint As CR5000FootprintArc,
                             ByVal SecondFootprint As CR5000FootprintArc) As Boolean
        If FirstFootprint = SecondFootprint Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat,
                                 ByVal rUnits As PrilaRo.Units,
                                 ByVal sUnits As PrilaRo.Units,
                                 ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Setting the tag here is what lets the base segment operator route comparisons to this
        ' class.
        Type = CR5000FootprintSegmentType.Arc
    End Sub

End Class
