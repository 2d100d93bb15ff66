''' <summary>
''' This class is used to define a CR5000 footprint oblong.
''' </summary>
Public Class CR5000FootprintGeometryOblong
    Inherits CR5000FootprintGeometryShape

    ''' <summary>
    ''' Import sets this to the rectangle's width, which is also the oblong's end diameter. Write
    ''' scales it by CR5000_Multiplier and rounds it with CInt.
    ''' </summary>
    Private _Width As Double
    ''' <summary>
    ''' Point1 and Point2 are the two ends of the oblong's centre line. Each sits half of (Length -
    ''' Width) from the pad centre, along the local X axis. For example, Length 0.06 and Width 0.02
    ''' put the points at -0.02 and +0.02 before the pad offset is added.
    ''' </summary>
    Private _Point1 As PrilaRo.Coord
    Private _Point2 As PrilaRo.Coord

    Public Property Width() As Double
        Get
            Return Me._Width
        End Get
        Set(ByVal Value As Double)
            Me._Width = Value
        End Set
    End Property

    Public Property Point1() As PrilaRo.Coord
        Get
            Return Me._Point1
        End Get
        Set(ByVal Value As PrilaRo.Coord)
            Me._Point1 = Value
        End Set
    End Property

    Public Property Point2() As PrilaRo.Coord
        Get
            Return Me._Point2
        End Get
        Set(ByVal Value As PrilaRo.Coord)
            Me._Point2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Write reads Point1.X and Point2.X directly, so Import has to run again after this reset
    ''' before the oblong is written.
    ''' </summary>
    Public Sub GenerateDefaultInfo()
        Me.Width = 0
        Me.Point1 = Nothing
        Me.Point2 = Nothing
    End Sub

    ''' <summary>
    ''' Import turns a rounded rectangle into two centre-line points plus a width.
    ''' CR5000FootprintGeometry.Import calls it only when CornerLength * 2 equals Width, so the
    ''' rounded ends are full semicircles. The length left for the straight part is Length - Width,
    ''' and it is split evenly on either side of the centre.
    ''' </summary>
    Public Sub Import(ByVal X As Double, ByVal Y As Double, ByVal Rotation As Double, ByVal xRectangle As XCAMDLL.XCAMRectangle)
        Dim Offset As Double
        Dim P1X As Double
        Dim P1Y As Double
        Dim P2X As Double
        Dim P2Y As Double

        ' Generate our properties
        Me.Width = xRectangle.Width

        ' Calculate our offset
        Offset = ((xRectangle.Length - xRectangle.Width) / 2) * (-1)

        ' Create our first point
        P1X = Offset
        ' Both points keep Y = 0 so the centre line runs along the local X axis.
        P1Y = 0

        ' Create our second point
        P2X = (xRectangle.Length - xRectangle.Width) / 2
        P2Y = 0

        ' Create our two points
        Me.Point1 = New PrilaRo.Coord(P1X, P1Y, PrilaRo.PCBFormat.CR5000, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)
        ' Both points are always built in CR5000 format, with inches for all three unit roles,
        ' whatever units the source pad carries.
        Me.Point2 = New PrilaRo.Coord(P2X, P2Y, PrilaRo.PCBFormat.CR5000, PrilaRo.Units.Inches, PrilaRo.Units.Inches, PrilaRo.Units.Inches)

        ' Do we need to offset?
        If (X <> 0) Or (Y <> 0) Then
            ' Offset our points
            Me.Point1.X += X
            ' The points are moved by the pad position. The check above skips this step only when
            ' X and Y are both zero, because adding zero would change nothing.
            Me.Point1.Y += Y
            Me.Point2.X += X
            Me.Point2.Y += Y
        End If
    End Sub

    ''' <summary>
    ''' Write emits "(oblong", then a width line and two PT lines at Indent + 2, then ")" back at
    ''' the caller's indent. Indent is passed ByRef, so the += 2 / -= 2 pair has to stay balanced;
    ''' otherwise the caller's later lines would be indented wrongly.
    ''' </summary>
    Public Overrides Sub Write(ByVal CR5000File As System.IO.StreamWriter, ByRef Indent As Integer)
        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write the beginning of our oblong
        CR5000File.WriteLine("(oblong ")

        ' Increase our indent
        Indent += 2

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write our width
        CR5000File.WriteLine("(width " & CInt(Me.Width * CR5000_Multiplier) & ")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write point 1
        CR5000File.WriteLine("(PT " & CInt(Me.Point1.X * CR5000_Multiplier) & " " & CInt(Me.Point1.Y * CR5000_Multiplier) & ")")

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write point 2
        CR5000File.WriteLine("(PT " & CInt(Me.Point2.X * CR5000_Multiplier) & " " & CInt(Me.Point2.Y * CR5000_Multiplier) & ")")

        ' Decrease our indent
        Indent -= 2

        ' Indent our file
        CR5000Functions.IndentAscii(CR5000File, Indent)

        ' Write the end of our oblong
        CR5000File.WriteLine(")")
    End Sub

    ''' <summary>
    ''' Two Nothing oblongs are equal, and a Nothing oblong never equals a non-Nothing one. A point
    ''' that is set on one side but not on the other also means the oblongs differ. After those
    ''' checks, Width and the coordinates of every point that exists are compared.
    ''' </summary>
    Public Shared Operator =(ByVal FirstOblong As CR5000FootprintGeometryOblong, ByVal SecondOblong As CR5000FootprintGeometryOblong) As Boolean
        If (FirstOblong Is Nothing) And (SecondOblong Is Nothing) Then
            Return True
        ElseIf ((FirstOblong Is Nothing) And (SecondOblong IsNot Nothing)) Or ((FirstOblong IsNot Nothing) And (SecondOblong Is Nothing)) Then
            Return False
        ElseIf ((FirstOblong.Point1 Is Nothing) And (SecondOblong.Point1 IsNot Nothing)) Or ((FirstOblong.Point1 IsNot Nothing) And (SecondOblong.Point1 Is Nothing)) Then
            Return False
        ElseIf ((FirstOblong.Point2 Is Nothing) And (SecondOblong.Point2 IsNot Nothing)) Or ((FirstOblong.Point2 IsNot Nothing) And (SecondOblong.Point2 Is Nothing)) Then
            Return False
        Else
            ' Width and the coordinates are compared as exact Doubles, so values that differ only
            ' by rounding error count as different.
            If FirstOblong.Width = SecondOblong.Width Then
                ' Testing only the first oblong's Point1 for Nothing is enough here: the branch
                ' above has already ruled out a mismatch, so Point1 is set on both sides or on
                ' neither.
                If FirstOblong.Point1 IsNot Nothing AndAlso FirstOblong.Point1.X <> SecondOblong.Point1.X Then
                    Return False
                ElseIf FirstOblong.Point1 IsNot Nothing AndAlso FirstOblong.Point1.Y <> SecondOblong.Point1.Y Then
                    Return False
                ElseIf FirstOblong.Point2 IsNot Nothing AndAlso FirstOblong.Point2.X <> SecondOblong.Point2.X Then
                    Return False
                ElseIf FirstOblong.Point2 IsNot Nothing AndAlso FirstOblong.Point2.Y <> SecondOblong.Point2.Y Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End If
    End Operator

    ''' <summary>
    ''' This is the plain negation of =, so two Nothing oblongs give False.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstOblong As CR5000FootprintGeometryOblong, ByVal SecondOblong As CR5000FootprintGeometryOblong) As Boolean
        If FirstOblong = SecondOblong Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' Setting Type here is what lets CR5000FootprintGeometryShape's = operator recognise this
    ''' object and cast it to CR5000FootprintGeometryOblong.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)

        ' Set our type
        Me.Type = CR5000FootprintGeometryType.Oblong
    End Sub
End Class
