''' <summary>
''' Represents footprint shapes as circles and rectangles: each is filled from an XCAM primitive and
''' written out as nested parenthesised text. Import takes a placement X, Y (plus rotation for
''' rectangles) and the source primitive, and builds an offset Coord that carries the primitive's
''' format and unit settings. Write emits the shape with every value multiplied by CR5000_Multiplier
''' and rounded by CInt. It indents through the caller's ByRef Indent counter and restores it before
''' returning. The = and &lt;&gt; operators compare two shapes field by field, and each constructor
''' sets the inherited Type to the matching CR5000FootprintGeometryType.
''' </summary>
Public Class CR5000FootprintGeometryCircle
    Inherits CR5000FootprintGeometryShape

    ''' <summary>
    ''' Half of the imported diameter, kept unscaled; the multiplier is applied only when the circle
    ''' is written.
    ''' </summary>
    Private _Radius As Double
    ''' <summary>
    ''' Centre position of the circle; when Nothing, Write emits only the radius and equality
    ''' ignores position.
    ''' </summary>
    Private _Offset As PrilaRo.Coord

    Public Property Radius() As Double
        Get
            Radius = _Radius
        End Get
        Set(ByVal Radius As Double)
            _Radius = Radius
        End Set
    End Property

    Public Property Offset() As PrilaRo.Coord
        Get
            Offset = _Offset
        End Get
        Set(ByVal Offset As PrilaRo.Coord)
            _Offset = Offset
        End Set
    End Property

    Public Sub Import(ByVal X As Double, ByVal Y As Double, ByVal xCircle As XCAMDLL.XCAMCircle)
        ' X and Y come from the caller, while format and read, store and extract units are copied
        ' from the primitive so the Coord matches its source.
        Offset = New PrilaRo.Coord(X, Y, xCircle.Format, xCircle.ReadUnits, xCircle.StoreUnits, xCircle.ExtractUnits)
        ' Diameter is halved here, so a diameter of 0.5 is stored as 0.25 and later written as
        ' 25000.
        Radius = xCircle.Diameter / 2.0#
    End Sub

    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' The opening line is left unclosed so the optional pt line can nest inside it. CInt
        ' rounds halves to even and throws OverflowException once a scaled value leaves the
        ' Integer range, which happens for magnitudes above about 21474.8.
        CR5000File.WriteLine("(circle " & CInt(Radius * CR5000_Multiplier))
        If Not Offset Is Nothing Then
            ' The indent rises by 2 only for the nested point and drops again right after, so the
            ' caller's ByRef counter ends where it started.
            Indent = Indent + 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
            ' Example: an offset of 1.2, 0.5 is written as "(pt 120000 50000)".
            CR5000File.WriteLine("(pt " & CInt(Offset.X * CR5000_Multiplier) & " " & CInt(Offset.Y * CR5000_Multiplier) & ")")
            Indent = Indent - 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
        End If
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Returns True when both are Nothing, or when the radii match and the offsets are either both
    ''' Nothing or equal in X and Y. Nothing on only one side, at either level, gives False. The
    ''' doubles are compared exactly, so 0.25 and 0.2500001 count as different.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstCircle As CR5000FootprintGeometryCircle, ByVal SecondCircle As CR5000FootprintGeometryCircle) As Boolean
        If FirstCircle Is Nothing And SecondCircle Is Nothing Then
            Return True
        ElseIf FirstCircle Is Nothing And Not SecondCircle Is Nothing Then
            Return False
        ElseIf Not FirstCircle Is Nothing And SecondCircle Is Nothing Then
            Return False
        End If

        ' After this check the offsets are either both present or both Nothing, so the X and Y
        ' tests below only read SecondCircle.Offset when FirstCircle.Offset exists.
        If FirstCircle.Offset Is Nothing And Not SecondCircle.Offset Is Nothing Then
            Return False
        ElseIf Not FirstCircle.Offset Is Nothing And SecondCircle.Offset Is Nothing Then
            Return False
        End If

        If FirstCircle.Radius = SecondCircle.Radius Then
            If FirstCircle.Offset Is Nothing OrElse FirstCircle.Offset.X = SecondCircle.Offset.X Then
                If FirstCircle.Offset Is Nothing OrElse FirstCircle.Offset.Y = SecondCircle.Offset.Y Then
                    Return True
                End If
            End If
        End If

        Return False
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstCircle As CR5000FootprintGeometryCircle, ByVal SecondCircle As CR5000FootprintGeometryCircle) As Boolean
        ' Defined as the negation of =, so the two operators always agree, including for Nothing
        ' operands.
        Return Not FirstCircle = SecondCircle
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        ' Marks the instance as a circle so it can be told apart when held through the shared base
        ' type.
        Type = CR5000FootprintGeometryType.Circle
    End Sub

End Class

Public Class CR5000FootprintGeometryRectangle
    Inherits CR5000FootprintGeometryShape

    ''' <summary>
    ''' Reference point of the rectangle; Write emits all attribute lines only when this is set.
    ''' </summary>
    Private _Offset As PrilaRo.Coord
    Private _Length As Double
    Private _Width As Double
    ''' <summary>
    ''' Rotation stored exactly as passed to Import; it is not converted, only multiplied on output.
    ''' </summary>
    Private _rAngle As Double
    ''' <summary>
    ''' The outline and fill values are never set by Import, so they stay at zero unless the caller
    ''' assigns them.
    ''' </summary>
    Private _OutlineWidth As Double
    Private _FillWidth As Double
    Private _FillAngle As Double

    Public Property Offset() As PrilaRo.Coord
        Get
            Offset = _Offset
        End Get
        Set(ByVal Offset As PrilaRo.Coord)
            _Offset = Offset
        End Set
    End Property

    Public Property Length() As Double
        Get
            Length = _Length
        End Get
        Set(ByVal Length As Double)
            _Length = Length
        End Set
    End Property

    Public Property Width() As Double
        Get
            Width = _Width
        End Get
        Set(ByVal Width As Double)
            _Width = Width
        End Set
    End Property

    Public Property rAngle() As Double
        Get
            rAngle = _rAngle
        End Get
        Set(ByVal rAngle As Double)
            _rAngle = rAngle
        End Set
    End Property

    Public Property OutlineWidth() As Double
        Get
            OutlineWidth = _OutlineWidth
        End Get
        Set(ByVal OutlineWidth As Double)
            _OutlineWidth = OutlineWidth
        End Set
    End Property

    Public Property FillWidth() As Double
        Get
            FillWidth = _FillWidth
        End Get
        Set(ByVal FillWidth As Double)
            _FillWidth = FillWidth
        End Set
    End Property

    Public Property FillAngle() As Double
        Get
            FillAngle = _FillAngle
        End Get
        Set(ByVal FillAngle As Double)
            _FillAngle = FillAngle
        End Set
    End Property

    ''' <summary>
    ''' Zeroes all six numeric fields but leaves Offset untouched, so a rectangle that already has
    ''' an offset keeps it.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Length = 0
        Width = 0
        rAngle = 0
        OutlineWidth = 0
        FillWidth = 0
        FillAngle = 0
    End Sub

    ''' <summary>
    ''' A square becomes a rectangle whose Length and Width both equal the square's Size; for
    ''' example, Size 0.6 is written as width 60000 and height 60000.
    ''' </summary>
    Public Sub Import(ByVal X As Double, ByVal Y As Double, ByVal Rotation As Double, ByVal xSquare As XCAMDLL.XCAMSquare)
        Offset = New PrilaRo.Coord(X, Y, xSquare.Format, xSquare.ReadUnits, xSquare.StoreUnits, xSquare.ExtractUnits)
        Length = xSquare.Size
        Width = xSquare.Size
        rAngle = Rotation
    End Sub

    ''' <summary>
    ''' Length and Width are copied unchanged from the source rectangle; Rotation is supplied by the
    ''' caller rather than read from the primitive.
    ''' </summary>
    Public Sub Import(ByVal X As Double, ByVal Y As Double, ByVal Rotation As Double, ByVal xRectangle As XCAMDLL.XCAMRectangle)
        Offset = New PrilaRo.Coord(X, Y, xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits)
        Length = xRectangle.Length
        Width = xRectangle.Width
        rAngle = Rotation
    End Sub

    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        CR5000Functions.IndentAscii(CR5000File, Indent)
        ' Without an Offset, the block consists of just this line and the closing parenthesis,
        ' with no size or angle.
        CR5000File.WriteLine("(rectangle ")
        If Not Offset Is Nothing Then
            Indent = Indent + 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(pt " & CInt(Offset.X * CR5000_Multiplier) & " " & CInt(Offset.Y * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            ' Width feeds the width line and Length feeds the height line; for example, Length 1.5
            ' becomes "(height 150000)".
            CR5000File.WriteLine("(width " & CInt(Width * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(height " & CInt(Length * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            ' The angle is scaled by the same multiplier as the lengths, so 90 is written as
            ' 9000000.
            CR5000File.WriteLine("(rAngle " & CInt(rAngle * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(outlineWidth " & CInt(OutlineWidth * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(fillWidth " & CInt(FillWidth * CR5000_Multiplier) & ")")
            CR5000Functions.IndentAscii(CR5000File, Indent)
            CR5000File.WriteLine("(fillAngle " & CInt(FillAngle * CR5000_Multiplier) & ")")
            ' Restores the caller's indent so the closing parenthesis lines up with "(rectangle".
            Indent = Indent - 2
            CR5000Functions.IndentAscii(CR5000File, Indent)
        End If
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Uses the same Nothing handling as the circle operator, then requires all six numeric fields
    ''' and the offset X and Y to be exactly equal.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal FirstRectangle As CR5000FootprintGeometryRectangle, ByVal SecondRectangle As CR5000FootprintGeometryRectangle) As Boolean
        If FirstRectangle Is Nothing And SecondRectangle Is Nothing Then
            Return True
        ElseIf FirstRectangle Is Nothing And Not SecondRectangle Is Nothing Then
            Return False
        ElseIf Not FirstRectangle Is Nothing And SecondRectangle Is Nothing Then
            Return False
        End If

        ' Leaves the offsets both present or both Nothing, so the nested X and Y tests never read
        ' from a missing offset.
        If FirstRectangle.Offset Is Nothing And Not SecondRectangle.Offset Is Nothing Then
            Return False
        ElseIf Not FirstRectangle.Offset Is Nothing And SecondRectangle.Offset Is Nothing Then
            Return False
        End If

        If FirstRectangle.Length = SecondRectangle.Length Then
            If FirstRectangle.Width = SecondRectangle.Width Then
                If FirstRectangle.rAngle = SecondRectangle.rAngle Then
                    If FirstRectangle.OutlineWidth = SecondRectangle.OutlineWidth Then
                        If FirstRectangle.FillWidth = SecondRectangle.FillWidth Then
                            If FirstRectangle.FillAngle = SecondRectangle.FillAngle Then
                                If FirstRectangle.Offset Is Nothing OrElse FirstRectangle.Offset.X = SecondRectangle.Offset.X Then
                                    If FirstRectangle.Offset Is Nothing OrElse FirstRectangle.Offset.Y = SecondRectangle.Offset.Y Then
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return False
    End Operator

    Public Overloads Shared Operator <>(ByVal FirstRectangle As CR5000FootprintGeometryRectangle, ByVal SecondRectangle As CR5000FootprintGeometryRectangle) As Boolean
        ' Negation of =, so both operators stay consistent.
        Return Not FirstRectangle = SecondRectangle
    End Operator

    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = CR5000FootprintGeometryType.Rectangle
    End Sub
End Class
