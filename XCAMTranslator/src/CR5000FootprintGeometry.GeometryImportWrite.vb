''' <summary>
''' This class defines the geometry for a CR5000 footprint.
''' </summary>
Public Class CR5000FootprintGeometry
    Inherits PrilaRo.PCBAtom

    ''' <summary>
    ''' This stays Nothing when the primitive type has no matching shape.
    ''' </summary>
    Private _Shape As CR5000FootprintGeometryShape

    ''' <summary>
    ''' The geometry shape of the pad.
    ''' </summary>
    Public Property Shape() As CR5000FootprintGeometryShape
        Get
            Return Me._Shape
        End Get
        Set(ByVal Value As CR5000FootprintGeometryShape)
            Me._Shape = Value
        End Set
    End Property


    ''' <summary>
    ''' Rotation is passed only to the square and rectangle imports. Any primitive type without
    ''' a case here leaves Shape as it was, which is Nothing on a new geometry.
    ''' </summary>
    Public Overloads Sub Import(ByVal xPad As XCAMDLL.XCAMPad)
        ' Bad Pad?
        If xPad Is Nothing Then Exit Sub

        ' Bad Primitive?
        If xPad.Primitive Is Nothing Then Exit Sub

        ' Check our primitive type
        Select Case xPad.Primitive.Type
            Case XCAMDLL.XCAMPrimitiveType.Circle
                Dim xCircle As XCAMDLL.XCAMCircle = CType(xPad.Primitive, XCAMDLL.XCAMCircle)
                Dim cCircle As New CR5000FootprintGeometryCircle(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)

                ' Import the circle
                cCircle.Import(xPad.X, xPad.Y, xCircle)

                ' Make it our shape
                Me.Shape = cCircle
            Case XCAMDLL.XCAMPrimitiveType.Square
                Dim xSquare As XCAMDLL.XCAMSquare = CType(xPad.Primitive, XCAMDLL.XCAMSquare)
                Dim cRectangle As New CR5000FootprintGeometryRectangle(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)

                ' Import the square
                cRectangle.Import(xPad.X, xPad.Y, xPad.Rotation, xSquare)

                ' Set it to our shape
                Me.Shape = cRectangle
            ' A rounded rectangle whose Width equals twice CornerLength is a full stadium, so
            ' it becomes an oblong. For example, Width 0.04 with CornerLength 0.02 qualifies.
            ' The test is exact equality between Doubles.
            Case XCAMDLL.XCAMPrimitiveType.Rectangle
                Dim xRectangle As XCAMDLL.XCAMRectangle = CType(xPad.Primitive, XCAMDLL.XCAMRectangle)
                Dim cOblong As CR5000FootprintGeometryOblong
                Dim cRectangle As CR5000FootprintGeometryRectangle

                ' Is our rectangle actually an oblong?
                If (xRectangle.CornerStyle = XCAMDLL.XCAMCornerStyle.Round) And (xRectangle.Width = (xRectangle.CornerLength * 2)) Then
                    ' Create the oblong
                    cOblong = New CR5000FootprintGeometryOblong(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)

                    ' Import the rectangle
                    cOblong.Import(xPad.X, xPad.Y, xPad.Rotation, xRectangle)

                    ' Make it our shape
                    Me.Shape = cOblong
                Else
                    ' Create the rectangle
                    cRectangle = New CR5000FootprintGeometryRectangle(xPad.Format, xPad.ReadUnits, xPad.StoreUnits, xPad.ExtractUnits)

                    ' Import the rectangle
                    cRectangle.Import(xPad.X, xPad.Y, xPad.Rotation, xRectangle)

                    ' Set it to our shape
                    Me.Shape = cRectangle
                End If
            Case XCAMDLL.XCAMPrimitiveType.Poly
                Dim xPoly As XCAMDLL.XCAMPoly = CType(xPad.Primitive, XCAMDLL.XCAMPoly)
        End Select
    End Sub

    ''' <summary>
    ''' Only circular holes produce a shape. Every other primitive leaves Shape unchanged.
    ''' </summary>
    Public Overloads Sub Import(ByVal xHole As XCAMDLL.XCAMHole)
        ' Bad hole?
        If xHole Is Nothing Then Exit Sub

        ' Bad primitive?
        If xHole.Primitive Is Nothing Then Exit Sub

        ' Check our primitive type
        Select Case xHole.Primitive.Type
            Case XCAMDLL.XCAMPrimitiveType.Circle
                Dim xCircle As XCAMDLL.XCAMCircle = CType(xHole.Primitive, XCAMDLL.XCAMCircle)

                ' Create our CR5000Circle
                Dim Circle As New CR5000FootprintGeometryCircle(xHole.Format, xHole.ReadUnits, xHole.StoreUnits, xHole.ExtractUnits)

                ' Import our CR5000Circle
                Circle.Import(xHole.X, xHole.Y, xCircle)

                ' Add our circle
                Me.Shape = Circle
        End Select
    End Sub

    ''' <summary>
    ''' With no shape, the closing parenthesis goes on the next line without indenting. Indent
    ''' comes back unchanged either way.
    ''' </summary>
    Public Overloads Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Begin our geometry
        CR5000File.WriteLine("(geometry")

        ' Do we have a shape?
        If (Me.Shape IsNot Nothing) Then
            ' Increase indent
            Indent += 2

            ' Output the shape
            Me.Shape.Write(CR5000File, Indent)

            ' Decrease indent
            Indent -= 2

            ' Indent our file
            CR5000Functions.IndentAscii(CR5000File, Indent)
        End If

        ' End our geometry
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' When both shapes are Nothing, the shape inequality below returns False, so the two
    ''' geometries compare equal.
    ''' </summary>
    Public Shared Operator =(ByVal FirstGeometry As CR5000FootprintGeometry, ByVal SecondGeometry As CR5000FootprintGeometry) As Boolean
        If (FirstGeometry Is Nothing) And (SecondGeometry Is Nothing) Then
            Return True
        ElseIf ((FirstGeometry Is Nothing) And (SecondGeometry IsNot Nothing)) Or ((FirstGeometry IsNot Nothing) And (SecondGeometry Is Nothing)) Then
            Return False
        ElseIf ((FirstGeometry.Shape Is Nothing) And (SecondGeometry.Shape IsNot Nothing)) Or ((FirstGeometry.Shape IsNot Nothing) And (SecondGeometry.Shape Is Nothing)) Then
            Return False
        Else

            ' Check if the shape from the first is <> the shape in the second
            If FirstGeometry.Shape <> SecondGeometry.Shape Then
                Return False
            Else
                Return True
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is always the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal cGeometry As CR5000FootprintGeometry, ByVal nGeometry As CR5000FootprintGeometry) As Boolean
        If cGeometry = nGeometry Then Return False Else Return True
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
    End Sub
End Class
