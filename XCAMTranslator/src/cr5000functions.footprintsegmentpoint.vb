' Represents a single outline point with coordinates and an optional line width. Write scales each
' number by the shared multiplier and rounds it to an integer. It writes a one-line "(PT x y)"
' when the width is zero and a multi-line form with a nested "(width ...)" otherwise. Equality
' compares the three raw values exactly.
Option Strict On
Option Explicit On

Imports System.IO

Public Class CR5000FootprintPoint
    Inherits CR5000FootprintSegment

    Private _X As Double
    Property X As Double
        Get
            Return _X
        End Get
        Set(ByVal value As Double)
            _X = value
        End Set
    End Property

    Private _Y As Double
    Property Y As Double
        Get
            Return _Y
        End Get
        Set(ByVal value As Double)
            _Y = value
        End Set
    End Property

    Private _Width As Double
    Property Width As Double
        Get
            Return _Width
        End Get
        Set(ByVal value As Double)
            _Width = value
        End Set
    End Property

    Overrides Sub Write(ByVal CR5000File As StreamWriter,
                        ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The line is left open here so the width, if any, can be nested before the closing
        ' parenthesis.
        CR5000File.Write("(PT " & Math.Round(X * CR5000Functions.CR5000_Multiplier, 0) & " " & Math.Round(Y * CR5000Functions.CR5000_Multiplier, 0))
        ' With a width of zero the output is one line, such as "(PT 120 80)". With a nonzero
        ' width, the width goes on its own line two spaces deeper and the ")" goes on a separate
        ' line at the original indent.
        If Width <> 0 Then
            CR5000File.WriteLine()
            ' The indent change is undone at once, so the caller's Indent is unchanged on return.
            Indent += 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(width " & Math.Round(Width * CR5000Functions.CR5000_Multiplier, 0) & ")")
            Indent -= 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
        End If

        CR5000File.WriteLine(")")
    End Sub

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstPoint As CR5000FootprintPoint,
                             ByVal SecondPoint As CR5000FootprintPoint) As Boolean
        If FirstPoint Is Nothing = True And SecondPoint Is Nothing = True Then
            Return True
        ElseIf FirstPoint Is Nothing = True And SecondPoint Is Nothing = False OrElse
               FirstPoint Is Nothing = False And SecondPoint Is Nothing = True Then
            Return False
        Else
            ' Units are not compared here; the base segment operator checks them when points are
            ' compared as segments.
            If FirstPoint.X = SecondPoint.X AndAlso
               FirstPoint.Y = SecondPoint.Y AndAlso
               FirstPoint.Width = SecondPoint.Width Then
                Return True
            Else
                Return False
            End If
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstPoint As CR5000FootprintPoint,
                             ByVal SecondPoint As CR5000FootprintPoint) As Boolean
        If FirstPoint = SecondPoint Then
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
        Type = CR5000FootprintSegmentType.Point
    End Sub

End Class
