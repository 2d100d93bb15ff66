''' <summary>
''' This class defines a CR5000 geometry shape.
''' </summary>
Public MustInherit Class CR5000FootprintGeometryShape
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' Each subclass constructor sets this value; the oblong constructor shows one case. The =
    ''' operator below uses it both to reject shapes of different kinds and to decide which subclass
    ''' cast and comparison to apply.
    ''' </summary>
    Private _Type As CR5000FootprintGeometryType

    ''' <summary>
    ''' The geometry type.
    ''' </summary>
    Public Property Type() As CR5000FootprintGeometryType
        Get
            Return Me._Type
        End Get
        Set(ByVal Value As CR5000FootprintGeometryType)
            Me._Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Each shape writes its own block at the given Indent. Callers pass Indent ByRef and expect it
    ''' to be the same value when Write returns.
    ''' </summary>
    Public MustOverride Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)

    ''' <summary>
    ''' Nothing is handled first: two Nothing shapes are equal, and one Nothing shape means they
    ''' differ. After that, shapes of different Type are unequal, and shapes of the same Type are
    ''' cast to their subclass and compared with that subclass's = operator.
    ''' </summary>
    Public Shared Operator =(ByVal FirstShape As CR5000FootprintGeometryShape, ByVal SecondShape As CR5000FootprintGeometryShape) As Boolean
        If (FirstShape Is Nothing) And (SecondShape Is Nothing) Then
            Return True
        ElseIf ((FirstShape Is Nothing) And (SecondShape IsNot Nothing)) Or ((FirstShape IsNot Nothing) And (SecondShape Is Nothing)) Then
            Return False
        Else
            ' For example, a circle compared with an oblong returns False here, before any cast is
            ' tried.
            If FirstShape.Type <> SecondShape.Type Then
                Return False
            Else
                ' Assume we are bad
                Dim bGood As Boolean = False

                ' Check the shape types
                Select Case SecondShape.Type
                    ' Only Circle, Rectangle and Oblong have cases. Two shapes of any other Type
                    ' leave bGood False and never compare equal. Each cast depends on Type
                    ' matching the object's class; if it does not, CType throws
                    ' InvalidCastException.
                    Case CR5000FootprintGeometryType.Circle
                        ' Convert to circles
                        Dim FirstCircle As CR5000FootprintGeometryCircle = CType(SecondShape, CR5000FootprintGeometryCircle)
                        Dim SecondCircle As CR5000FootprintGeometryCircle = CType(FirstShape, CR5000FootprintGeometryCircle)

                        ' Compare
                        If FirstCircle = SecondCircle Then bGood = True
                    Case CR5000FootprintGeometryType.Rectangle
                        ' Convert to rectangles
                        Dim FirstRectangle As CR5000FootprintGeometryRectangle = CType(SecondShape, CR5000FootprintGeometryRectangle)
                        Dim SecondRectangle As CR5000FootprintGeometryRectangle = CType(FirstShape, CR5000FootprintGeometryRectangle)

                        ' Compare
                        If FirstRectangle = SecondRectangle Then bGood = True
                    Case CR5000FootprintGeometryType.Oblong
                        ' Convert to oblongs
                        Dim FirstOblong As CR5000FootprintGeometryOblong = CType(SecondShape, CR5000FootprintGeometryOblong)
                        Dim SecondOblong As CR5000FootprintGeometryOblong = CType(FirstShape, CR5000FootprintGeometryOblong)

                        ' Compare
                        If FirstOblong = SecondOblong Then bGood = True
                End Select

                ' Return our value
                Return bGood
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is the plain negation of =, so two Nothing shapes give False.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstShape As CR5000FootprintGeometryShape, ByVal SecondShape As CR5000FootprintGeometryShape) As Boolean
        If FirstShape = SecondShape Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' This base constructor leaves Type at its default value, so every subclass has to set it.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
