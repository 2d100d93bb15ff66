Option Explicit On

#Region "Imports"
Imports System

Imports PrilaRo
#End Region

#Region "Class XCAMVertex"
'*************************
' Purpose: This class is used for containing the data for a vertex.

' Dependencies: 
'   Class: XCAMPoint - This class object contains the X and Y position of the layer.

' Revision History:
' 1.0.0 - 1/27/2005 - Class created.

'*************************************************************************/

' Purpose: This class defines Vertex.
Public Class XCAMVertex
    Inherits XCAMPoint

#Region " Properties "
    ''' <summary>
    ''' This is a signed angle. The constructor that takes it derives RotationDirection from its
    ''' sign.
    ''' </summary>
    Private _RotationAngle As Double

    Property RotationAngle() As Double
        Get
            Return _RotationAngle
        End Get
        Set(ByVal Value As Double)
            _RotationAngle = Value
        End Set
    End Property

    Private _AbsoluteAngle As Double
    Property AbsoluteAngle() As Double
        Get
            Return _AbsoluteAngle
        End Get
        Set(ByVal Value As Double)
            _AbsoluteAngle = Value
        End Set

    End Property

    ''' <summary>
    ''' Only the copy constructor copies AbsoluteAngle and Diameter. Every other constructor
    ''' leaves Diameter at 0.
    ''' </summary>
    Private _RotationDirection As Direction
    Property RotationDirection() As Direction
        Get
            Return _RotationDirection
        End Get
        Set(ByVal Value As Direction)
            _RotationDirection = Value
        End Set

    End Property

    Private _Diameter As Double
    Property Diameter() As Double
        Get
            Return _Diameter
        End Get
        Set(ByVal Value As Double)
            _Diameter = Value
        End Set

    End Property
#End Region

#Region "Constructor"
    ' Purpose: This constructor creates a new XCAMVertex object.
    Sub New(ByVal tX As Double, ByVal tY As Double, ByVal tRotationAngle As Double)
        MyBase.New(tX, tY)
        RotationAngle = tRotationAngle
        RotationDirection = Direction.None
        ' A positive angle means counterclockwise and a negative angle means clockwise. For
        ' example, 90 gives CounterClockWise, -90 gives ClockWise and 0 gives NoDirection.
        If RotationAngle > 0 Then
            RotationDirection = Direction.CounterClockWise
        ElseIf RotationAngle < 0 Then
            RotationDirection = Direction.ClockWise
        End If
    End Sub

    ''' <summary>
    ''' The direction is given without an angle, so both angles start at 0 and RotationAngle's
    ''' sign does not match the direction.
    ''' </summary>
    Sub New(ByVal tX As Double, ByVal tY As Double, ByVal tDirection As Direction)
        MyBase.New(tX, tY)

        RotationDirection = tDirection
        AbsoluteAngle = 0
        RotationAngle = 0
    End Sub

    ' Purpose: This constructor creates a new XCAMVertex object.
    Sub New(ByVal tX As Double, ByVal tY As Double)
        MyBase.New(tX, tY)

        RotationDirection = Direction.None
        AbsoluteAngle = 0
        RotationAngle = 0
    End Sub

    ''' <summary>
    ''' Copies every vertex field as well as the position inherited from XCAMPoint.
    ''' </summary>
    Sub New(ByVal tVertex As XCAMVertex)
        MyBase.New(tVertex)

        Diameter = tVertex.Diameter
        AbsoluteAngle = tVertex.AbsoluteAngle
        RotationAngle = tVertex.RotationAngle
        RotationDirection = tVertex.RotationDirection
    End Sub

    ''' <summary>
    ''' Only the position is taken from the point. The vertex starts with no rotation and a
    ''' diameter of 0.
    ''' </summary>
    Sub New(ByVal tPoint As XCAMPoint)
        MyBase.New(tPoint)

        RotationDirection = Direction.None
        AbsoluteAngle = 0
        RotationAngle = 0
    End Sub

    ' Purpose: This constructor creates a new XCAMVertex object.
    Sub New()
        MyBase.New()

        RotationDirection = Direction.None
        AbsoluteAngle = 0
        RotationAngle = 0
    End Sub
#End Region

End Class
#End Region
