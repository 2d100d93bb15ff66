' Defines the common base for outline segments, carrying a type tag that the concrete point and
' arc classes set in their constructors. The tag drives equality: two segments compare equal only
' when their tags and unit settings match and the operator of the matching subclass agrees. This
' lets code holding a mixed list compare points and arcs without knowing their classes.
Option Strict On
Option Explicit On

Imports System.IO

Public MustInherit Class CR5000FootprintSegment
    Inherits PrilaRo.PCBAtom

    Private _Type As CR5000FootprintSegmentType
    Property Type As CR5000FootprintSegmentType
        Get
            Return _Type
        End Get
        Set(ByVal value As CR5000FootprintSegmentType)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides any Write inherited from the base atom, and MustOverride makes each concrete
    ''' segment supply its own writer.
    ''' </summary>
    MustOverride Shadows Sub Write(ByVal CR5000File As StreamWriter, ByRef Indent As Integer)

    '***********************************************************************************************************
    Public Shared Operator =(ByVal FirstSegment As CR5000FootprintSegment, ByVal SecondSegment As CR5000FootprintSegment) As Boolean
        If FirstSegment Is Nothing = True And SecondSegment Is Nothing = True Then
            Return True
        ElseIf FirstSegment Is Nothing = True And SecondSegment Is Nothing = False OrElse
               FirstSegment Is Nothing = False And SecondSegment Is Nothing = True Then
            Return False
        Else
            Dim Success As Boolean = False
            ' Format is not compared; the tags and all three unit settings must match before the
            ' subclass comparison runs.
            If FirstSegment.Type = SecondSegment.Type AndAlso
               FirstSegment.ReadUnits = SecondSegment.ReadUnits AndAlso
               FirstSegment.StoreUnits = SecondSegment.StoreUnits AndAlso
               FirstSegment.ExtractUnits = SecondSegment.ExtractUnits Then
                ' The casts rely on the tag matching the real class. A tag other than Point or Arc
                ' leaves Success False, so such segments never compare equal.
                Select Case SecondSegment.Type
                    Case CR5000FootprintSegmentType.Point
                        Dim SecondPoint As CR5000FootprintPoint = CType(SecondSegment, CR5000FootprintPoint)
                        If SecondPoint = CType(FirstSegment, CR5000FootprintPoint) Then
                            Success = True
                        End If
                    Case CR5000FootprintSegmentType.Arc
                        Dim SecondArc As CR5000FootprintArc = CType(SecondSegment, CR5000FootprintArc)
                        If SecondArc = CType(FirstSegment, CR5000FootprintArc) Then
                            Success = True
                        End If
                    Case Else
                End Select
            End If

            Return Success
        End If
    End Operator

    Public Shared Operator <>(ByVal FirstSegment As CR5000FootprintSegment,
                              ByVal SecondSegment As CR5000FootprintSegment) As Boolean
        ' This is the negation of =, so a list comparison using <> follows the same tag, unit and
        ' subclass rules.
        If FirstSegment = SecondSegment Then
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
    End Sub

End Class
