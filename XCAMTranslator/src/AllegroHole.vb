' Describes a pad hole converted from an XCAM hole and writes it into an Allegro pad script.
' Import maps the plating and the hole primitive's shape and size onto the properties. Build then
' emits the matching pad-edit commands to a script file, and the operators give value equality
' over every property.
Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System
Imports PrilaRo
Imports XCAMDLL

Public Class AllegroHole

    Public Property X As Double
    Public Property Y As Double
    Public Property HoleType As AllegroFunctions.AllegroHoleType
    Public Property HoleSize As Double
    Public Property HoleLength As Double
    Public Property HoleWidth As Double
    Public Property Plated As AllegroFunctions.AllegroPlatingType

    ''' <summary>
    ''' The hole type is written before the size. Circles take one size, slots take length as X and
    ''' width as Y, and any other type writes no size.
    ''' </summary>
    Public Sub Build(ByRef ScriptFile As AllegroScriptFile)
        ScriptFile.AddCommandComment("Hole")
        ScriptFile.AddCommandPadEditHoleType(Me.HoleType)
        Select Case Me.HoleType
            Case AllegroFunctions.AllegroHoleType.Circle
                ScriptFile.AddCommandPadEditHoleSizeX(Me.HoleSize)
            Case AllegroFunctions.AllegroHoleType.OvalSlot, AllegroFunctions.AllegroHoleType.RectangleSlot
                ScriptFile.AddCommandPadEditHoleSizeX(Me.HoleLength)
                ScriptFile.AddCommandPadEditHoleSizeY(Me.HoleWidth)
            Case Else
        End Select

        ScriptFile.AddCommandPadEditPlating(Me.Plated)

        ' A zero offset writes no command.
        If Me.X <> 0 Then ScriptFile.AddCommandPadEditHoleXOffset(Me.X)
        If Me.Y <> 0 Then ScriptFile.AddCommandPadEditHoleYOffset(Me.Y)
    End Sub

    Public Sub Import(ByVal xHole As XCAMDLL.XCAMHole)
        Dim xCircle As XCAMDLL.XCAMCircle
        Dim xRect As XCAMDLL.XCAMRectangle
        Dim xSquare As XCAMDLL.XCAMSquare

        If xHole.Plated = True Then Me.Plated = AllegroFunctions.AllegroPlatingType.Plated Else Me.Plated = AllegroFunctions.AllegroPlatingType.Non_Plated

        ' Primitive types other than circle, rectangle and square leave the size and type
        ' properties untouched.
        Select Case xHole.Primitive.Type
            Case XCAMDLL.XCAMPrimitiveType.Circle
                xCircle = DirectCast(xHole.Primitive, XCAMDLL.XCAMCircle)
                Me.HoleSize = xCircle.Diameter
                Me.HoleType = AllegroFunctions.AllegroHoleType.Circle
            Case XCAMDLL.XCAMPrimitiveType.Rectangle
                xRect = DirectCast(xHole.Primitive, XCAMDLL.XCAMRectangle)
                Me.HoleLength = xRect.Length
                Me.HoleWidth = xRect.Width
                ' A round-cornered shape counts as an oval slot only when the corner length is
                ' exactly half the width, for example width 1.2 with corner 0.6. Any other corner
                ' length, or a style that is neither round nor straight, leaves HoleType
                ' unchanged.
                If xRect.CornerStyle = XCAMCornerStyle.Round And xRect.Width / 2 = xRect.CornerLength Then
                    Me.HoleType = AllegroFunctions.AllegroHoleType.OvalSlot
                ElseIf xRect.CornerStyle = XCAMCornerStyle.Straight Then
                    Me.HoleType = AllegroFunctions.AllegroHoleType.RectangleSlot
                End If

            Case XCAMDLL.XCAMPrimitiveType.Square
                xSquare = DirectCast(xHole.Primitive, XCAMDLL.XCAMSquare)
                ' A square fills both length and width with its size, so it builds as a slot with
                ' equal sides.
                Me.HoleLength = xSquare.Size
                Me.HoleWidth = xSquare.Size
                If xSquare.CornerStyle = XCAMCornerStyle.Round And xSquare.Size / 2 = xSquare.CornerLength Then
                    Me.HoleType = AllegroFunctions.AllegroHoleType.OvalSlot
                ElseIf xSquare.CornerStyle = XCAMCornerStyle.Straight Then
                    Me.HoleType = AllegroFunctions.AllegroHoleType.RectangleSlot
                End If

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Two Nothing values are equal and one Nothing is unequal. Otherwise all seven properties must
    ''' match by exact Double equality, including sizes the hole type does not use.
    ''' </summary>
    Public Shared Operator =(ByVal aHole As AllegroHole, ByVal bHole As AllegroHole) As Boolean
        If aHole Is Nothing And bHole Is Nothing Then Return True
        If (aHole Is Nothing And Not bHole Is Nothing) Or (Not aHole Is Nothing And bHole Is Nothing) Then Return False
        If aHole.X <> bHole.X Then Return False
        If aHole.Y <> bHole.Y Then Return False
        If aHole.HoleType <> bHole.HoleType Then Return False
        If aHole.HoleSize <> bHole.HoleSize Then Return False
        If aHole.HoleLength <> bHole.HoleLength Then Return False
        If aHole.HoleWidth <> bHole.HoleWidth Then Return False
        If aHole.Plated <> bHole.Plated Then Return False

        Return True
    End Operator

    Public Shared Operator <>(ByVal aHole As AllegroHole, ByVal bHole As AllegroHole) As Boolean
        If aHole = bHole Then Return False Else Return True
    End Operator

End Class
