Public Class XCAMPoint
    Inherits Geometry.Point

    ''' <summary>
    ''' Nothing counts as a point: two Nothings are equal, and Nothing never equals an instance.
    ''' Coordinates compare exactly with no tolerance, so a point at 0.1 + 0.2 does not equal one at
    ''' 0.3.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPoint As XCAMPoint, ByVal SecondPoint As XCAMPoint) As Boolean
        'Check for both objects being null
        If FirstPoint Is Nothing And SecondPoint Is Nothing Then Return True
        'Check for first object being null and second object not being null
        'Check for second object being null and first object not being null
        If (FirstPoint Is Nothing And SecondPoint IsNot Nothing) Or (FirstPoint IsNot Nothing And SecondPoint Is Nothing) Then Return False
        'If we get to this point, we know that both the first and second objects are actually points
        If FirstPoint.X <> SecondPoint.X OrElse FirstPoint.Y <> SecondPoint.Y Then Return False
        'If we get to this point, we know that both points are equal.  Return True
        Return True
    End Operator

    ''' <summary>
    ''' VB requires = and &lt;&gt; to be declared together; this one reuses = so the Nothing rules
    ''' match.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPoint As XCAMPoint, ByVal SecondPoint As XCAMPoint) As Boolean
        If FirstPoint = SecondPoint Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Sub New(ByVal tX As Double, ByVal tY As Double)
        X = tX
        Y = tY
    End Sub

    ''' <summary>
    ''' tPoint must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal tPoint As XCAMPoint)
        X = tPoint.X
        Y = tPoint.Y
    End Sub

    Public Sub New()

    End Sub

End Class
