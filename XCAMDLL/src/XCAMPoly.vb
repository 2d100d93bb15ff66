' Represents a path made of an ordered list of line and circle primitives, with an open-or-closed
' flag, and reads and writes it as XML. DetermineShape and Interpolate walk the lines as relative
' moves. Through the private Process helpers they track the heading, the winding, the distance in
' each compass direction and the corner data, and they replace a four-sided axis-aligned outline
' with a rectangle or square object. The helpers share state only through ByRef arguments owned by
' DetermineRect, so a walk must start from zeroed tallies and a None heading and must feed lines
' in list order. The rectangle constructor goes the other way and builds lines and circles from a
' rectangle's size and corner data.
Option Compare Text
Imports System.Math
Imports PrilaRo
''' <summary>
''' Format, the three unit settings, ID and Type come from XCAMPrimitive. Each constructor here sets
''' Type to Poly and ElementName to "Poly", and the class adds only the closed flag and the child
''' list.
''' </summary>
Public Class XCAMPoly
    Inherits XCAMPrimitive
    ''' <summary>
    ''' Tag name used both to match the element in Read(Node) and to name the element that
    ''' GenerateNode creates. Every constructor here sets it to "Poly", so reading and writing
    ''' agree, and changing it changes both sides together.
    ''' </summary>
    Protected ElementName As String
    ''' <summary>
    ''' Written to and read from the Closed attribute and compared by the = operator. The shape
    ''' detection never reads it, so an open path can still be detected as a rectangle.
    ''' </summary>
    Private _Closed As Boolean
    ''' <summary>
    ''' Ordered child path, and the list order is the order in which DetermineRect, Extents and
    ''' GenerateNode walk the moves. It stays Nothing until Add or the setter supplies a list, so
    ''' the methods that loop over it test for Nothing first.
    ''' </summary>
    Private _Primitives As List(Of XCAMPrimitive)

    ''' <summary>
    ''' Plain accessor over _Closed. Changing it after a read changes what GenerateNode writes and
    ''' how = compares.
    ''' </summary>
    Public Property Closed() As Boolean
        Get
            Return _Closed
        End Get
        Set(ByVal Value As Boolean)
            _Closed = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live list and the setter stores the caller's list itself, so
    ''' changes made through either reference are seen by this poly. Setting Nothing returns it to
    ''' the unpopulated state.
    ''' </summary>
    Public Property Primitives() As List(Of XCAMPrimitive)
        Get
            Return _Primitives
        End Get

        Set(ByVal Value As List(Of XCAMPrimitive))
            _Primitives = Value
        End Set
    End Property
    ''' <summary>
    ''' Creates the list on first use and then appends. Read and the rectangle constructor build the
    ''' path this way, and calling Read again on the same object keeps appending to the same list.
    ''' </summary>
    Public Sub Add(ByVal Primitive As XCAMPrimitive)
        If _Primitives Is Nothing Then _Primitives = New List(Of XCAMPrimitive)
        _Primitives.Add(Primitive)
    End Sub

    ''' <summary>
    ''' Passes rounding to each child in order, since the poly keeps no coordinates of its own. A
    ''' Nothing list makes this a no-op.
    ''' </summary>
    Public Overrides Sub RoundValues()
        If Primitives IsNot Nothing Then
            Dim xPrimitive As XCAMPrimitive
            For Each xPrimitive In Primitives
                xPrimitive.RoundValues()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Updates the one unit setting named by uType on this poly. Only when Recurse is
    ''' RecursionType.Recurse does it pass the same three arguments to each child, so a nested poly
    ''' recurses again. A uType other than Extract, Read or Store changes nothing here but still
    ''' recurses.
    ''' </summary>
    Public Overrides Sub ChangeUnits(ByVal uType As PrilaRo.UnitType, ByVal xUnits As Units, ByVal Recurse As PrilaRo.RecursionType)
        Select Case uType
            Case UnitType.Extract : ExtractUnits = xUnits
            Case UnitType.Read : ReadUnits = xUnits
            Case UnitType.Store : StoreUnits = xUnits
        End Select
        If Recurse = RecursionType.Recurse Then
            If Primitives IsNot Nothing Then
                Dim xPrimitive As XCAMPrimitive
                For Each xPrimitive In Primitives
                    xPrimitive.ChangeUnits(uType, xUnits, Recurse)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles a vertical line that follows a north-east diagonal. On a new path a rising line
    ''' fixes PathDirection as Counterclockwise and a falling line returns False; a Clockwise path
    ''' always returns False. The south-east corner length keeps the north distance from before this
    ''' line: with NorthDistanceTravelled at 1 and a (0, 3) line, the corner length becomes 1 and
    ''' the north distance 4.
    ''' </summary>
    Private Function ProcessNorthEastToNorthTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthEastCornerLength As Double, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef EastEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        ' On a new path, a line with no vertical change leaves every tally untouched and still
        ' returns True.
        If PathDirection = Direction.None Then
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                SouthEastCornerLength = NorthDistanceTravelled
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthEastCornerSwitch = OptionalBoolean.oTrue
                EastEdge = xLine.EndPointX
            ElseIf xLine.EndPointY < CurrentPoint.Y Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Result = False
        ElseIf PathDirection = Direction.Counterclockwise Then
            Compass = CompassDirection.North
            PathDirection = Direction.Counterclockwise
            NumCompassChanges += 1
            SouthEastCornerLength = NorthDistanceTravelled
            NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
            SouthEastCornerSwitch = OptionalBoolean.oTrue
            EastEdge = xLine.EndPointX
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Handles a horizontal line after a north-east diagonal, where turning east is taken as
    ''' Clockwise. The line is accepted on a Clockwise path and on a new path when it runs east, and
    ''' rejected otherwise. The north-west corner length is the east distance before this line, and
    ''' NorthEdge takes the line's end Y.
    ''' </summary>
    Private Function ProcessNorthEastToEastTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef EastDistanceTravelled As Double, ByRef NorthWestCornerLength As Double, ByRef NorthWestCornerSwitch As OptionalBoolean, ByRef NorthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                NorthWestCornerLength = EastDistanceTravelled
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                NorthWestCornerSwitch = OptionalBoolean.oTrue
                NorthEdge = xLine.EndPointY
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Compass = CompassDirection.East
            PathDirection = Direction.Clockwise
            NumCompassChanges += 1
            NorthWestCornerLength = EastDistanceTravelled
            EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
            NorthWestCornerSwitch = OptionalBoolean.oTrue
            NorthEdge = xLine.EndPointY
        ElseIf PathDirection = Direction.Counterclockwise Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a vertical line after a north-west diagonal. A new path is set to Clockwise, a
    ''' Clockwise path is extended, and a Counterclockwise path returns False. The south-west corner
    ''' length keeps the north distance from before this line, and WestEdge takes the line's end X.
    ''' </summary>
    Private Function ProcessNorthWestToNorthTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthWestCornerLength As Double, ByRef SouthWestCornerSwitch As OptionalBoolean, ByRef WestEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                SouthWestCornerLength = NorthDistanceTravelled
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthWestCornerSwitch = OptionalBoolean.oTrue
                WestEdge = xLine.EndPointX
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Compass = CompassDirection.North
            PathDirection = Direction.Clockwise
            NumCompassChanges += 1
            SouthWestCornerLength = NorthDistanceTravelled
            NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
            SouthWestCornerSwitch = OptionalBoolean.oTrue
            WestEdge = xLine.EndPointX
        ElseIf PathDirection = Direction.Counterclockwise Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Handles a horizontal line after a north-west diagonal, where heading west is
    ''' Counterclockwise. A westward line on a new path fixes Counterclockwise, and a Clockwise path
    ''' returns False. The west distance grows by CurrentPoint.X minus the end X, which is positive
    ''' for a westward move: an end X of -2 adds 2. The north-east corner length is the west
    ''' distance before this line.
    ''' </summary>
    Private Function ProcessNorthWestToWestTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef WestDistanceTravelled As Double, ByRef NorthEastCornerLength As Double, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef NorthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                NorthEastCornerLength = WestDistanceTravelled
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                NorthEastCornerSwitch = OptionalBoolean.oTrue
                NorthEdge = xLine.EndPointY
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Result = False
        ElseIf PathDirection = Direction.Counterclockwise Then
            Compass = CompassDirection.West
            PathDirection = Direction.Counterclockwise
            NumCompassChanges += 1
            NorthEastCornerLength = WestDistanceTravelled
            WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
            NorthEastCornerSwitch = OptionalBoolean.oTrue
            NorthEdge = xLine.EndPointY
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a vertical line after a south-east diagonal, treated as a Clockwise turn: it is
    ''' extended on a Clockwise path and rejected on a Counterclockwise one. The south distance
    ''' grows by CurrentPoint.Y minus the end Y, so a (0, -3) line adds 3, and the north-east corner
    ''' length keeps the south distance from before the line.
    ''' </summary>
    Private Function ProcessSouthEastToSouthTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef SouthDistanceTravelled As Double, ByRef NorthEastCornerLength As Double, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef EastEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.South
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                NorthEastCornerLength = SouthDistanceTravelled
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthEastCornerSwitch = OptionalBoolean.oTrue
                EastEdge = xLine.EndPointX
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Compass = CompassDirection.South
            PathDirection = Direction.Clockwise
            NumCompassChanges += 1
            NorthEastCornerLength = SouthDistanceTravelled
            SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
            NorthEastCornerSwitch = OptionalBoolean.oTrue
            EastEdge = xLine.EndPointX
        ElseIf PathDirection = Direction.Counterclockwise Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a horizontal line after a south-east diagonal, which is a Counterclockwise turn. On
    ''' a new path an eastward line fixes Counterclockwise and a westward one returns False; a
    ''' Clockwise path returns False. The south-west corner length is the east distance before the
    ''' line, and SouthEdge takes its end Y.
    ''' </summary>
    Private Function ProcessSouthEastToEastTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef EastDistanceTravelled As Double, ByRef SouthWestCornerLength As Double, ByRef SouthWestCornerSwitch As OptionalBoolean, ByRef SouthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                SouthWestCornerLength = EastDistanceTravelled
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                SouthWestCornerSwitch = OptionalBoolean.oTrue
                SouthEdge = xLine.EndPointY
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Result = False
        ElseIf PathDirection = Direction.Counterclockwise Then
            Compass = CompassDirection.East
            PathDirection = Direction.Counterclockwise
            NumCompassChanges += 1
            SouthWestCornerLength = EastDistanceTravelled
            EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
            SouthWestCornerSwitch = OptionalBoolean.oTrue
            SouthEdge = xLine.EndPointY
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Handles a vertical line after a south-west diagonal, accepted only as a Clockwise turn; a
    ''' Counterclockwise path returns False. The north-west corner length keeps the south distance
    ''' from before the line, and WestEdge takes its end X.
    ''' </summary>
    Private Function ProcessSouthWestToSouthTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef SouthDistanceTravelled As Double, ByRef NorthWestCornerLength As Double, ByRef NorthWestCornerSwitch As OptionalBoolean, ByRef WestEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.South
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                NorthWestCornerLength = SouthDistanceTravelled
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthWestCornerSwitch = OptionalBoolean.oTrue
                WestEdge = xLine.EndPointX
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Compass = CompassDirection.South
            PathDirection = Direction.Clockwise
            NumCompassChanges += 1
            NorthWestCornerLength = SouthDistanceTravelled
            SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
            NorthWestCornerSwitch = OptionalBoolean.oTrue
            WestEdge = xLine.EndPointX
        ElseIf PathDirection = Direction.Counterclockwise Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a horizontal line after a south-west diagonal, accepted only as a Clockwise turn.
    ''' The south-east corner length keeps the west distance from before the line: with
    ''' WestDistanceTravelled at 1, a (-4, 0) line leaves the corner length at 1 and the west
    ''' distance at 5. SouthEdge takes the end Y.
    ''' </summary>
    Private Function ProcessSouthWestToWestTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef WestDistanceTravelled As Double, ByRef SouthEastCornerLength As Double, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef SouthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                SouthEastCornerLength = WestDistanceTravelled
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                SouthEastCornerSwitch = OptionalBoolean.oTrue
                SouthEdge = xLine.EndPointY
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Result = False
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            Compass = CompassDirection.West
            PathDirection = Direction.Clockwise
            NumCompassChanges += 1
            SouthEastCornerLength = WestDistanceTravelled
            WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
            SouthEastCornerSwitch = OptionalBoolean.oTrue
            SouthEdge = xLine.EndPointY
        ElseIf PathDirection = Direction.Counterclockwise Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a horizontal line after heading north. East is a right turn and so Clockwise, while
    ''' west is a left turn and so Counterclockwise. The first turn fixes PathDirection, and later
    ''' turns act only when they agree; a line going the other way, or one with no X change, leaves
    ''' the state as it was and still returns True. Unlike the diagonal helpers, the corner length
    ''' is taken after the line is added, and the corner style is set to Straight.
    ''' </summary>
    Private Function ProcessNorth90DegreeTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef NorthWestCornerLength As Double, ByRef NorthEastCornerLength As Double, ByRef NorthWestCornerStyle As XCAMCornerStyle, ByRef NorthEastCornerStyle As XCAMCornerStyle, ByRef NorthWestCornerSwitch As OptionalBoolean, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef NorthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                ' With the east distance at 0, a (4, 0) line makes both EastDistanceTravelled and
                ' the north-west corner length 4.
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                NorthWestCornerLength = EastDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xLine.EndPointX
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                NorthEastCornerLength = WestDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                NorthWestCornerLength = EastDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Counterclockwise Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                NorthEastCornerLength = WestDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                NorthEdge = xLine.EndPointX
            End If
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Handles a horizontal line after heading south. East is a left turn and so Counterclockwise,
    ''' while west is a right turn and so Clockwise. As in the north case, the first turn fixes the
    ''' winding, a later line the other way changes nothing and returns True, and corner lengths are
    ''' taken after the distance is added, with the style set to Straight.
    ''' </summary>
    Private Function ProcessSouth90DegreeTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef SouthWestCornerLength As Double, ByRef SouthEastCornerLength As Double, ByRef SouthWestCornerStyle As XCAMCornerStyle, ByRef SouthEastCornerStyle As XCAMCornerStyle, ByRef SouthWestCornerSwitch As OptionalBoolean, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef SouthEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                SouthWestCornerLength = EastDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xLine.EndPointX
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                SouthEastCornerLength = WestDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            If xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                SouthEastCornerLength = WestDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Counterclockwise Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                SouthWestCornerLength = EastDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                SouthEdge = xLine.EndPointX
            End If
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Handles a vertical line after heading east: up is a left turn (Counterclockwise) and down is
    ''' a right turn (Clockwise). Only the Else branch returns False, and EastEdge takes the line's
    ''' end X. In the 4 by 2 outline traced in DetermineRect, the (0, 2) line arrives here with
    ''' PathDirection None. It sets the heading to North, the winding to Counterclockwise,
    ''' NorthDistanceTravelled to 2 and the south-east corner length to 2.
    ''' </summary>
    Private Function ProcessEast90DegreeTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef NorthEastCornerLength As Double, ByRef SouthEastCornerLength As Double, ByRef NorthEastCornerStyle As XCAMCornerStyle, ByRef SouthEastCornerStyle As XCAMCornerStyle, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef EastEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthEastCornerLength = NorthDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xLine.EndPointX
            ElseIf xLine.EndPointY < CurrentPoint.Y Then
                Compass = CompassDirection.South
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthEastCornerLength = NorthDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            If xLine.EndPointY < CurrentPoint.Y Then
                Compass = CompassDirection.South
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthEastCornerLength = SouthDistanceTravelled
                NorthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Counterclockwise Then
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthEastCornerLength = NorthDistanceTravelled
                SouthEastCornerStyle = XCAMCornerStyle.Straight
                EastEdge = xLine.EndPointX
            End If
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Handles a vertical line after heading west: up is a right turn (Clockwise) and down is a
    ''' left turn (Counterclockwise). Only the Else branch returns False. In the 4 by 2 outline, the
    ''' closing (0, -2) line arrives with Counterclockwise set. It adds 2 to SouthDistanceTravelled
    ''' and stores the north distance, 2, as the north-west corner length.
    ''' </summary>
    Private Function ProcessWest90DegreeTurn(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef NorthWestCornerLength As Double, ByRef SouthWestCornerLength As Double, ByRef NorthWestCornerStyle As XCAMCornerStyle, ByRef SouthWestCornerStyle As XCAMCornerStyle, ByRef NorthWestCorner As OptionalBoolean, ByRef SouthWestCorner As OptionalBoolean, ByRef WestEdge As Double, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If PathDirection = Direction.None Then
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthWestCornerLength = NorthDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xLine.EndPointX
            ElseIf xLine.EndPointY < CurrentPoint.Y Then
                Compass = CompassDirection.South
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthWestCornerLength = NorthDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Clockwise Then
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                PathDirection = Direction.Clockwise
                NumCompassChanges += 1
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                SouthWestCornerLength = NorthDistanceTravelled
                SouthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xLine.EndPointX
            End If
        ElseIf PathDirection = Direction.Counterclockwise Then
            If xLine.EndPointY < CurrentPoint.Y Then
                Compass = CompassDirection.South
                PathDirection = Direction.Counterclockwise
                NumCompassChanges += 1
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NorthWestCornerLength = NorthDistanceTravelled
                NorthWestCornerStyle = XCAMCornerStyle.Straight
                WestEdge = xLine.EndPointX
            End If
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Applies a north-east diagonal. The X change goes to the east tally and the Y change to the
    ''' north tally, so a (1, 1) line adds 1 to each. The heading becomes NorthEast, which chooses
    ''' the turn helper for the next line. It always returns True.
    ''' </summary>
    Private Function Process45DegreeAngle(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection) As Boolean
        Dim Result As Boolean = True
        EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
        NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
        Compass = CompassDirection.NorthEast


        Return Result
    End Function

    ''' <summary>
    ''' Applies a north-west diagonal. The negative X change is negated into the west tally, so (-1,
    ''' 1) adds 1 to both the west and north tallies, and the heading becomes NorthWest. It always
    ''' returns True.
    ''' </summary>
    Private Function Process135DegreeAngle(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef Compass As CompassDirection) As Boolean
        Dim Result As Boolean = True
        WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
        NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
        Compass = CompassDirection.NorthWest

        Return Result
    End Function

    ''' <summary>
    ''' Applies a south-west diagonal. Both changes are negative and are negated, so (-1, -1) adds 1
    ''' to both the west and south tallies, and the heading becomes SouthWest. It always returns
    ''' True.
    ''' </summary>
    Private Function Process225DegreeAngle(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef Compass As CompassDirection) As Boolean
        Dim Result As Boolean = True
        WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
        SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
        Compass = CompassDirection.SouthWest

        Return Result
    End Function

    ''' <summary>
    ''' Applies a south-east diagonal. (1, -1) adds 1 to the east tally and 1 to the south tally,
    ''' and the heading becomes SouthEast. It always returns True.
    ''' </summary>
    Private Function Process315DegreeAngle(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef SouthDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection) As Boolean
        Dim Result As Boolean = True
        EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
        SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
        Compass = CompassDirection.SouthEast

        Return Result
    End Function
    ''' <summary>
    ''' Checks whether a north-east diagonal may follow the current heading before applying it. With
    ''' no heading it is applied and the winding stays unset. After East it is a left turn, which
    ''' fixes or requires Counterclockwise; after North it is a right turn, which fixes or requires
    ''' Clockwise. West and South headings return False, and a diagonal heading applies nothing and
    ''' returns True.
    ''' </summary>
    Private Function Process45DegreeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True

        If Compass = CompassDirection.None Then
            Result = Process45DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
        ElseIf Compass = CompassDirection.West Then
            Result = False
        ElseIf Compass = CompassDirection.East Then
            If PathDirection = Direction.None Then
                Result = Process45DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Counterclockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = Process45DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            ElseIf PathDirection = Direction.Clockwise Then
                Result = False
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.North Then
            If PathDirection = Direction.None Then
                Result = Process45DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Clockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = False
            ElseIf PathDirection = Direction.Clockwise Then
                Result = Process45DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Clockwise
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.South Then
            Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Checks a north-west diagonal against the heading. After West it is a right turn, which fixes
    ''' or requires Clockwise; after North it is a left turn, which fixes or requires
    ''' Counterclockwise. East, South or a diagonal heading returns False, and with no heading the
    ''' line is applied with the winding left unset.
    ''' </summary>
    Private Function Process135DegreeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True

        If Compass = CompassDirection.None Then
            Result = Process135DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
        ElseIf Compass = CompassDirection.West Then
            If PathDirection = Direction.None Then
                Result = Process135DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Clockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = False
            ElseIf PathDirection = Direction.Clockwise Then
                Result = Process135DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.East Then
            Result = False
        ElseIf Compass = CompassDirection.North Then
            If PathDirection = Direction.None Then
                Result = Process135DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Counterclockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = Process135DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            ElseIf PathDirection = Direction.Clockwise Then
                Result = False
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.South Then
            Result = False
        Else : Result = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Checks a south-west diagonal against the heading. After West it is a left turn
    ''' (Counterclockwise) and after South a right turn (Clockwise). East, North and diagonal
    ''' headings return False, and with no heading the line is applied with no winding set.
    ''' </summary>
    Private Function Process225DegreeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True

        If Compass = CompassDirection.None Then
            Result = Process225DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
        ElseIf Compass = CompassDirection.West Then
            If PathDirection = Direction.None Then
                Result = Process225DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Counterclockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = Process225DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            ElseIf PathDirection = Direction.Clockwise Then
                Result = False
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.East Then
            Result = False
        ElseIf Compass = CompassDirection.North Then
            Result = False
        ElseIf Compass = CompassDirection.South Then
            If PathDirection = Direction.None Then
                Result = Process225DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Clockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = False
            ElseIf PathDirection = Direction.Clockwise Then
                Result = Process225DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            Else : Result = False
            End If
        Else : Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Checks a south-east diagonal against the heading. After East it is a right turn (Clockwise)
    ''' and after South a left turn (Counterclockwise), while West and North return False. There is
    ''' no final Else, so a diagonal heading falls through and returns True without applying the
    ''' line.
    ''' </summary>
    Private Function Process315DegreeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True

        If Compass = CompassDirection.None Then
            Result = Process315DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
        ElseIf Compass = CompassDirection.West Then
            Result = False
        ElseIf Compass = CompassDirection.East Then
            If PathDirection = Direction.None Then
                Result = Process315DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Clockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = False
            ElseIf PathDirection = Direction.Clockwise Then
                Result = Process315DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            Else : Result = False
            End If
        ElseIf Compass = CompassDirection.North Then
            Result = False
        ElseIf Compass = CompassDirection.South Then
            If PathDirection = Direction.None Then
                Result = Process315DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
                PathDirection = Direction.Counterclockwise
            ElseIf PathDirection = Direction.Counterclockwise Then
                Result = Process315DegreeAngle(xLine, CurrentPoint, NorthDistanceTravelled, EastDistanceTravelled, Compass)
            ElseIf PathDirection = Direction.Clockwise Then
                Result = False
            Else : Result = False
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Chooses the quadrant for a line whose X and Y changes share a sign. Both positive goes to
    ''' the north-east check, and anything else goes to the south-west check; DetermineRect calls
    ''' this only for equal signs. The corner style and switch are written whatever the check
    ''' returns.
    ''' </summary>
    Private Function ProcessPositiveSlopeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef CornerStyle As XCAMCornerStyle, ByRef CornerSwitch As OptionalBoolean, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If xLine.EndPointX > 0.0 And xLine.EndPointY > 0.0 Then
            Result = Process45DegreeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, Compass, PathDirection)
        Else
            Result = Process225DegreeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, Compass, PathDirection)
        End If
        CornerStyle = XCAMCornerStyle.Chamfer
        CornerSwitch = OptionalBoolean.oTrue
        Return Result
    End Function
    ''' <summary>
    ''' Handles opposite signs: a negative X with a positive Y goes to the north-west check, and the
    ''' other case goes to the south-east check. It then marks a Chamfer corner style and switch,
    ''' just as the positive-slope case does.
    ''' </summary>
    Private Function ProcessNegativeSlopeDiagonal(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef CornerStyle As XCAMCornerStyle, ByRef CornerSwitch As OptionalBoolean, ByRef Compass As CompassDirection, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If xLine.EndPointX < 0.0 And xLine.EndPointY > 0.0 Then
            Result = Process135DegreeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, Compass, PathDirection)
        Else
            Result = Process315DegreeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, Compass, PathDirection)
        End If
        CornerStyle = XCAMCornerStyle.Chamfer
        CornerSwitch = OptionalBoolean.oTrue
        Return Result
    End Function

    ''' <summary>
    ''' Dispatches a line with no X change by the heading that came before it. With no heading it
    ''' starts a north or south run. While already heading north or south it extends the run, and it
    ''' returns False if the line reverses. From East or West it calls the 90-degree turn helpers,
    ''' and from a diagonal heading the matching diagonal-to-vertical helper. Those helpers'
    ''' Booleans are not passed on, so only the north and south branches can make this return False.
    ''' </summary>
    Private Function ProcessVerticalLine(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef NorthDistanceTravelled As Double, ByRef SouthDistanceTravelled As Double, ByRef WestEdge As Double, ByRef EastEdge As Double, ByRef NorthWestCornerLength As Double, ByRef NorthEastCornerLength As Double, ByRef SouthWestCornerLength As Double, ByRef SouthEastCornerLength As Double, ByRef NorthWestCornerStyle As XCAMCornerStyle, ByRef NorthEastCornerStyle As XCAMCornerStyle, ByRef SouthWestCornerStyle As XCAMCornerStyle, ByRef SouthEastCornerStyle As XCAMCornerStyle, ByRef NorthWestCornerSwitch As OptionalBoolean, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef SouthWestCornerSwitch As OptionalBoolean, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If Compass = CompassDirection.None Then
            ' With no heading, a zero-length line changes nothing, and the next line still starts
            ' the run.
            If xLine.EndPointY > CurrentPoint.Y Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.North
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
                NumCompassChanges += 1
            ElseIf xLine.EndPointY < CurrentPoint.Y Then
                Compass = CompassDirection.South
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
                NumCompassChanges += 1
            End If
        ElseIf Compass = CompassDirection.West Then
            ProcessWest90DegreeTurn(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, NorthWestCornerLength, SouthWestCornerLength, NorthWestCornerStyle, SouthWestCornerStyle, NorthWestCornerSwitch, SouthWestCornerSwitch, WestEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.East Then
            ProcessEast90DegreeTurn(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, NorthEastCornerLength, SouthEastCornerLength, NorthWestCornerStyle, SouthWestCornerStyle, NorthEastCornerSwitch, SouthEastCornerSwitch, EastEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.North Then                                    'If moving north, it should be.  No need to consider where it is going (either there is a switch or proceed along the existing path). 
            If xLine.EndPointY > CurrentPoint.Y Then
                NorthDistanceTravelled += xLine.EndPointY - CurrentPoint.Y
            Else
                ' Equal Y also lands here, so a zero-length line while heading north stops the
                ' walk.
                Result = False                                                          'If moving north then the Y values should get only larger if it is moving north
            End If
        ElseIf Compass = CompassDirection.South Then                                    'If moving south (must be moving south), there is no need to consider where it is going (either there is a switch or proceed along the existing path).
            If xLine.EndPointY < CurrentPoint.Y Then
                SouthDistanceTravelled += CurrentPoint.Y - xLine.EndPointY
            Else
                ' Likewise, a zero-length line while heading south returns False.
                Result = False                                                          'If moving south then the Y values should get only smaller if it is moving south
            End If
        ElseIf Compass = CompassDirection.NorthEast Then
            ProcessNorthEastToNorthTurn(xLine, CurrentPoint, NorthDistanceTravelled, SouthEastCornerLength, SouthEastCornerSwitch, EastEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.NorthWest Then
            ProcessNorthWestToNorthTurn(xLine, CurrentPoint, NorthDistanceTravelled, SouthWestCornerLength, SouthWestCornerSwitch, WestEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.SouthEast Then
            ProcessSouthEastToSouthTurn(xLine, CurrentPoint, SouthDistanceTravelled, NorthEastCornerLength, NorthEastCornerSwitch, EastEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.SouthWest Then
            ProcessSouthWestToSouthTurn(xLine, CurrentPoint, SouthDistanceTravelled, NorthWestCornerLength, NorthWestCornerSwitch, WestEdge, Compass, NumCompassChanges, PathDirection)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Mirrors ProcessVerticalLine for lines with no Y change. It starts an east or west run,
    ''' extends a run going the same way, and returns False on a reversal. A turn from North, South
    ''' or a diagonal is handed to the matching helper, and that helper's result is dropped.
    ''' </summary>
    Private Function ProcessHorizontalLine(ByVal xLine As XCAMLine, ByVal CurrentPoint As Geometry.Point, ByRef WestDistanceTravelled As Double, ByRef EastDistanceTravelled As Double, ByRef NorthEdge As Double, ByRef SouthEdge As Double, ByRef NorthWestCornerLength As Double, ByRef NorthEastCornerLength As Double, ByRef SouthWestCornerLength As Double, ByRef SouthEastCornerLength As Double, ByRef NorthWestCornerStyle As XCAMCornerStyle, ByRef NorthEastCornerStyle As XCAMCornerStyle, ByRef SouthWestCornerStyle As XCAMCornerStyle, ByRef SouthEastCornerStyle As XCAMCornerStyle, ByRef NorthWestCornerSwitch As OptionalBoolean, ByRef NorthEastCornerSwitch As OptionalBoolean, ByRef SouthWestCornerSwitch As OptionalBoolean, ByRef SouthEastCornerSwitch As OptionalBoolean, ByRef Compass As CompassDirection, ByRef NumCompassChanges As Integer, ByRef PathDirection As PrilaRo.Direction) As Boolean
        Dim Result As Boolean = True
        If Compass = CompassDirection.None Then
            If xLine.EndPointX > CurrentPoint.X Then                                'If the LineTo point is greater than the current point then continue along
                Compass = CompassDirection.East
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
                NumCompassChanges += 1
            ElseIf xLine.EndPointX < CurrentPoint.X Then
                Compass = CompassDirection.West
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
                NumCompassChanges += 1
            End If
        ElseIf Compass = CompassDirection.West Then
            If xLine.EndPointX > CurrentPoint.X Then
                Result = False                                                          'If moving West then anything with X larger than CurrentPoint.X something is wrong.
            Else                                                                        'There is no need to decide whether to draw the path.  It has to be drawn in the longer path
                WestDistanceTravelled += CurrentPoint.X - xLine.EndPointX
            End If
        ElseIf Compass = CompassDirection.East Then
            If xLine.EndPointX < CurrentPoint.X Then
                Result = False                                                          'If moving East then anything with X smaller than CurrentPoint.X something is wrong.
            Else
                EastDistanceTravelled += xLine.EndPointX - CurrentPoint.X
            End If
        ElseIf Compass = CompassDirection.North Then
            ProcessNorth90DegreeTurn(xLine, CurrentPoint, WestDistanceTravelled, EastDistanceTravelled, NorthWestCornerLength, NorthEastCornerLength, NorthWestCornerStyle, NorthEastCornerStyle, NorthWestCornerSwitch, NorthEastCornerSwitch, NorthEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.South Then
            ProcessSouth90DegreeTurn(xLine, CurrentPoint, WestDistanceTravelled, EastDistanceTravelled, SouthWestCornerLength, SouthEastCornerLength, SouthWestCornerStyle, SouthEastCornerStyle, SouthWestCornerSwitch, SouthEastCornerSwitch, SouthEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.NorthEast Then
            ProcessNorthEastToEastTurn(xLine, CurrentPoint, EastDistanceTravelled, NorthWestCornerLength, NorthWestCornerSwitch, NorthEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.NorthWest Then
            ProcessNorthWestToWestTurn(xLine, CurrentPoint, WestDistanceTravelled, NorthEastCornerLength, NorthEastCornerSwitch, NorthEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.SouthEast Then
            ProcessSouthEastToEastTurn(xLine, CurrentPoint, EastDistanceTravelled, SouthWestCornerLength, SouthWestCornerSwitch, SouthEdge, Compass, NumCompassChanges, PathDirection)
        ElseIf Compass = CompassDirection.SouthWest Then
            ProcessSouthWestToWestTurn(xLine, CurrentPoint, WestDistanceTravelled, SouthEastCornerLength, SouthEastCornerSwitch, SouthEdge, Compass, NumCompassChanges, PathDirection)
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Walks the path once to decide whether it outlines an axis-aligned rectangle or square. Each
    ''' line is classified by its end point as vertical, horizontal or a 45-degree diagonal and
    ''' handed to the Process helpers, which share heading, winding, distances, corner data and
    ''' edges through ByRef locals. A match needs a last line ending away from the origin, exactly
    ''' four heading changes, and equal north/south and east/west distances. Any other path returns
    ''' info whose PrimitiveType stays None.
    ''' </summary>
    Private Function DetermineRect(ByVal xPrimitives As List(Of XCAMPrimitive)) As XCAMShapeInfo
        Dim ShapeInfo As XCAMShapeInfo = Nothing
        Dim ShapeWestEdge, ShapeEastEdge, ShapeNorthEdge, ShapeSouthEdge, NorthWestCornerLength, NorthEastCornerLength As Double
        Dim SouthWestCornerLength, SouthEastCornerLength As Double
        Dim NorthWestCornerStyle, NorthEastCornerStyle As XCAMCornerStyle
        Dim SouthWestCornerStyle, SouthEastCornerStyle As XCAMCornerStyle
        Dim NorthWestCornerSwitch, NorthEastCornerSwitch As OptionalBoolean
        Dim SouthWestCornerSwitch, SouthEastCornerSwitch As OptionalBoolean
        Dim DiagonalCornerStyle As XCAMCornerStyle
        Dim DiagonalCornerSwitch As OptionalBoolean
        ' Counts heading changes, including the first heading taken from None. A plain four-sided
        ' outline counts 1 for its first side and 1 for each of its three turns, for a total of 4;
        ' diagonals add nothing.
        Dim NumCompassChanges As Integer
        ' Fixed by the first turn as Clockwise or Counterclockwise. Later turns with the other
        ' winding are then rejected or ignored, depending on the helper.
        Dim PathDirection As Direction
        Dim LastPrimitive As XCAMPrimitive = Nothing
        Dim PointIndex As Integer = 0
        Dim WestDistanceTravelled As Double = 0.0
        Dim Compass As CompassDirection = CompassDirection.None
        Dim NorthDistanceTravelled As Double = 0.0
        PathDirection = Direction.None
        Dim SouthDistanceTravelled As Double
        Dim EastDistanceTravelled As Double
        ' Cleared when a helper rejects a line or a line has an unsupported slope, and the loop
        ' stops at that line.
        Dim ShapeComplete As Boolean = True
        ' Can only be set while the last primitive is being handled.
        Dim FoundEnd As Boolean = False

        ' Every tally starts at zero because the helpers only ever add to them.
        NumCompassChanges = 0
        WestDistanceTravelled = 0.0
        SouthDistanceTravelled = 0.0
        EastDistanceTravelled = 0.0
        NorthDistanceTravelled = 0.0
        ShapeNorthEdge = 0.0
        ShapeSouthEdge = 0.0
        ShapeEastEdge = 0.0
        ShapeWestEdge = 0.0
        ShapeInfo = New XCAMShapeInfo
        DiagonalCornerStyle = XCAMCornerStyle.Straight
        DiagonalCornerSwitch = OptionalBoolean.oFalse
        ShapeInfo.PrimitiveType = XCAMPrimitiveType.None
        If Not xPrimitives Is Nothing Then
            Dim CurrentPoint As Geometry.Point
            ' Stays at the origin for the whole walk, so each line's end point is compared with
            ' (0, 0), and its components act as the X and Y change of that move. For example, (4,
            ' 0) is a move of 4 units east.
            CurrentPoint = New Geometry.Point(0.0, 0.0)
            ' Reading index 0 here needs a non-empty list; DetermineShape calls this only with
            ' four or more primitives.
            Dim xPrimitive As XCAMPrimitive = xPrimitives(PointIndex)
            Do While PointIndex < xPrimitives.Count And ShapeComplete
                Dim yPrimitive As XCAMPrimitive = xPrimitives(PointIndex)
                If (PointIndex <> xPrimitives.Count) Then
                    If yPrimitive.Type = XCAMPrimitiveType.Line Then
                        Dim xLine As XCAMLine
                        xLine = CType(yPrimitive, XCAMLine)
                        ' Because CurrentPoint is the origin, this sets FoundEnd only when the
                        ' last primitive is a line whose end point is not (0, 0). A closing (0,
                        ' -2) line qualifies, while a trailing zero-length line or a trailing
                        ' circle does not.
                        If (((CurrentPoint.X + xLine.EndPointX) <> 0.0) Or ((CurrentPoint.Y + xLine.EndPointY <> 0.0))) And (PointIndex + 1 = xPrimitives.Count) Then FoundEnd = True
                        ' The tests run in this order, so a zero-length line counts as vertical. A
                        ' line with both components nonzero must have equal magnitudes to be a
                        ' 45-degree diagonal, and any other slope ends the walk as not a
                        ' rectangle.
                        If xLine.EndPointX = 0.0 Then
                            ShapeComplete = ProcessVerticalLine(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, ShapeWestEdge, ShapeEastEdge, NorthWestCornerLength, NorthEastCornerLength, SouthWestCornerLength, SouthEastCornerLength, NorthWestCornerStyle, NorthEastCornerStyle, SouthWestCornerStyle, SouthEastCornerStyle, NorthWestCornerSwitch, NorthEastCornerSwitch, SouthWestCornerSwitch, SouthEastCornerSwitch, Compass, NumCompassChanges, PathDirection)
                        ElseIf xLine.EndPointY = 0.0 Then
                            ShapeComplete = ProcessHorizontalLine(xLine, CurrentPoint, WestDistanceTravelled, EastDistanceTravelled, ShapeNorthEdge, ShapeSouthEdge, NorthWestCornerLength, NorthEastCornerLength, SouthWestCornerLength, SouthEastCornerLength, NorthWestCornerStyle, NorthEastCornerStyle, SouthWestCornerStyle, SouthEastCornerStyle, NorthWestCornerSwitch, NorthEastCornerSwitch, SouthWestCornerSwitch, SouthEastCornerSwitch, Compass, NumCompassChanges, PathDirection)
                        ElseIf System.Math.Abs(xLine.EndPointX) = System.Math.Abs(xLine.EndPointY) Then
                            ' Same signs go to the positive-slope handler and opposite signs to
                            ' the negative-slope one. The corner style and switch they set land in
                            ' the Diagonal locals, not in the four corner variables.
                            If (xLine.EndPointX > 0.0 And xLine.EndPointY > 0.0) Or (xLine.EndPointX < 0.0 And xLine.EndPointY < 0.0) Then
                                ShapeComplete = ProcessPositiveSlopeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, DiagonalCornerStyle, DiagonalCornerSwitch, Compass, PathDirection)
                            ElseIf (xLine.EndPointX < 0.0 And xLine.EndPointY > 0.0) Or (xLine.EndPointX > 0.0 And xLine.EndPointY < 0.0) Then
                                ShapeComplete = ProcessNegativeSlopeDiagonal(xLine, CurrentPoint, NorthDistanceTravelled, SouthDistanceTravelled, WestDistanceTravelled, EastDistanceTravelled, DiagonalCornerStyle, DiagonalCornerSwitch, Compass, PathDirection)
                            Else : ShapeComplete = False
                            End If
                        Else : ShapeComplete = False                                    'Not a supported shape
                        End If
                    ElseIf yPrimitive.Type = XCAMPrimitiveType.Circle Then
                        ' Circles are recognised but change no tally, so they do not count toward
                        ' the four heading changes.
                        Dim xCircle As XCAMCircle = CType(yPrimitive, XCAMCircle)
                    End If
                End If
                LastPrimitive = yPrimitive
                PointIndex += 1
            Loop
        End If

        ' Rounding to five decimal places lets sums of fractional moves compare equal. For
        ' example, 0.1 + 0.2, which is 0.30000000000000004 as a Double, rounds to 0.3 and matches
        ' a single 0.3 move.
        NorthDistanceTravelled = System.Math.Round(NorthDistanceTravelled, 5)
        SouthDistanceTravelled = System.Math.Round(SouthDistanceTravelled, 5)
        EastDistanceTravelled = System.Math.Round(EastDistanceTravelled, 5)
        WestDistanceTravelled = System.Math.Round(WestDistanceTravelled, 5)
        ' Take the moves (4, 0), (0, 2), (-4, 0), (0, -2). The east run gives 1 change, and the
        ' turns to north, west and south bring it to 4. The tallies end at East 4, North 2, West 4
        ' and South 2, and the last line ends away from the origin, so the test passes.
        If FoundEnd And NumCompassChanges = 4 And NorthDistanceTravelled = SouthDistanceTravelled And WestDistanceTravelled = EastDistanceTravelled Then
            ' Equal north and west distances mean equal sides. The example above gives 2 and 4, so
            ' it becomes a Rectangle with Length 4 and Width 2, while moves of 3 in each direction
            ' give a Square of Size 3.
            If NorthDistanceTravelled = WestDistanceTravelled Then
                ShapeInfo.PrimitiveType = XCAMPrimitiveType.Square
                ShapeInfo.Size = EastDistanceTravelled
            Else
                ShapeInfo.PrimitiveType = XCAMPrimitiveType.Rectangle
                ShapeInfo.Length = EastDistanceTravelled
                ShapeInfo.Width = SouthDistanceTravelled
            End If
            ' The builders take corners in north-west, north-east, south-west, south-east order.
            ' Any corner variable that no helper wrote keeps its declaration default.
            ShapeInfo.CornerLengths = XCAMFunctions.BuildCornerLengths(NorthWestCornerLength, NorthEastCornerLength, SouthWestCornerLength, SouthEastCornerLength)
            ShapeInfo.CornerStyles = XCAMFunctions.BuildCornerStyles(NorthWestCornerStyle, NorthEastCornerStyle, SouthWestCornerStyle, SouthEastCornerStyle)
            ShapeInfo.CornerSwitches = XCAMFunctions.BuildCornerSwitches(NorthWestCornerSwitch, NorthEastCornerSwitch, SouthWestCornerSwitch, SouthEastCornerSwitch)
            ' The centre is the midpoint of the recorded west and east edges and of the north and
            ' south edges. Any edge that no helper wrote stays 0.
            ShapeInfo.X = (ShapeWestEdge + ShapeEastEdge) / 2
            ShapeInfo.Y = (ShapeNorthEdge + ShapeSouthEdge) / 2
        End If

        Return ShapeInfo
    End Function
    ''' <summary>
    ''' Sorts a primitive list by count. Nothing, an empty list, one item or three items give None.
    ''' Two items give a Line when the first item is a line, and four or more go to DetermineRect,
    ''' whose None result becomes Poly.
    ''' </summary>
    Public Function DetermineShape(ByVal xPrimitives As List(Of XCAMPrimitive)) As XCAMShapeInfo
        '-------------------------------------------------
        Dim ShapeInfo As New XCAMShapeInfo
        ShapeInfo.PrimitiveType = XCAMPrimitiveType.None
        '
        'This function will try to determine the type of
        'primitive given an array of primitives 
        '-------------------------------------------------

        If xPrimitives IsNot Nothing Then                       'If xPrimitives is not Nothing and there are primitives in the List
            If xPrimitives.Count <> 0 Then

                Dim xPrimitive As XCAMPrimitive = xPrimitives(0)    'Hold the first primitive for later processing
                If xPrimitives.Count > 1 Then                       'If the Primitives List contains more than one primitive then...
                    Dim yPrimitive As XCAMPrimitive                 'Hold the second primitive for later processing
                    yPrimitive = xPrimitives(1)
                    ' With exactly two items only the first primitive decides the result; the
                    ' second is read but does not change it.
                    If xPrimitives.Count = 2 Then                       'If there are only two primitives in the list then...
                        If xPrimitive.Type = XCAMPrimitiveType.Circle Then  'If the first primitive is a Circle then...
                            Dim xCircle As XCAMCircle = CType(xPrimitive, XCAMCircle)
                            ShapeInfo.PrimitiveType = XCAMPrimitiveType.None

                        ElseIf xPrimitive.Type = XCAMPrimitiveType.Line Then    'If the first is a Line then...
                            Dim xLine As XCAMLine = CType(xPrimitive, XCAMLine)
                            ShapeInfo.PrimitiveType = XCAMPrimitiveType.Line 'If there are only two primitives then it is either a Draw or a Move
                            ShapeInfo.X = 0.0                       'Indicate a Draw command since the first primitive is a Line
                            ShapeInfo.Y = 0.0
                            ' The first line's end point becomes the line's end, with its start at
                            ' the origin.
                            ShapeInfo.EndPointX = xLine.EndPointX
                            ShapeInfo.EndPointY = xLine.EndPointY
                        End If
                    ElseIf xPrimitives.Count = 3 Then                       'If there are three primitives
                        ShapeInfo.PrimitiveType = XCAMPrimitiveType.None
                    Else                                'Otherwise more than three primitives
                        ' DetermineRect returns its own new info object, so the one created at the
                        ' top of this method is replaced here.
                        ShapeInfo = DetermineRect(xPrimitives)
                        ' A Rectangle or Square from DetermineRect is kept; None becomes Poly.
                        ' The size, corner data and centre it filled in are kept.
                        If ShapeInfo.PrimitiveType = XCAMPrimitiveType.None Then ShapeInfo.PrimitiveType = XCAMPrimitiveType.Poly
                    End If

                End If
            End If

        End If
        Return ShapeInfo
    End Function

    ''' <summary>
    ''' Turns the path into a simpler primitive when DetermineShape recognises one. Only Rectangle
    ''' and Square produce a new object, built with this poly's format and units; any other result,
    ''' including Line and Poly, returns this poly itself. The new object gets only its size, not
    ''' the corner data or centre found during detection.
    ''' </summary>
    Public Function Interpolate() As XCAMPrimitive
        Dim FinalPrimitive As XCAMPrimitive = Me
        Dim ShapeInfo As XCAMShapeInfo
        ShapeInfo = DetermineShape(Primitives)
        Select Case ShapeInfo.PrimitiveType
            Case XCAMPrimitiveType.None
                FinalPrimitive = Me
            Case XCAMPrimitiveType.Rectangle
                Dim Rect As XCAMRectangle
                Rect = New XCAMRectangle(Format, ReadUnits, StoreUnits, ExtractUnits)
                Rect.Length = ShapeInfo.Length
                Rect.Width = ShapeInfo.Width
                FinalPrimitive = Rect
            Case XCAMPrimitiveType.Square
                Dim Square As XCAMSquare
                Square = New XCAMSquare(Format, ReadUnits, StoreUnits, ExtractUnits)
                Square.Size = ShapeInfo.Size
                Square.Size = ShapeInfo.Size
                FinalPrimitive = Square
        End Select
        Return FinalPrimitive

    End Function

    ''' <summary>
    ''' Grows a bounding rectangle over each child's own extents. Each child is asked with a point
    ''' created once at the origin, and this method never advances that point between primitives. A
    ''' Nothing or empty list returns a default RectangleF.
    ''' </summary>
    Public Function Extents() As System.Drawing.RectangleF
        Dim TotalExtents As New System.Drawing.RectangleF                'Holds the extents
        Dim CurrentPoint As XCAMPoint = Nothing                     'Holds the path point as primitives are processed
        Dim PrimitiveExtents As System.Drawing.RectangleF = Nothing                'Holds the extents generated by a primitive

        If Primitives IsNot Nothing Then
            'Go through the paths in the collection
            For Each xPrimitive As XCAMPrimitive In Primitives
                If CurrentPoint Is Nothing Then CurrentPoint = New XCAMPoint(0, 0)  'Initialize the point representing the current drawing point
                If xPrimitive.Type = XCAMPrimitiveType.Circle Then
                    Dim xCircle As XCAMCircle = CType(xPrimitive, XCAMCircle)
                    PrimitiveExtents = xCircle.Extents(CurrentPoint)    'Get the extents of the circle
                    XCAM.ExpandExtents(TotalExtents, PrimitiveExtents)       'Grow the extents as the primitives are processed
                ElseIf xPrimitive.Type = XCAMPrimitiveType.Line Then
                    Dim xLine As XCAMLine = CType(xPrimitive, XCAMLine)
                    PrimitiveExtents = xLine.Extents(CurrentPoint)      'Get the extents of the line
                    XCAM.ExpandExtents(TotalExtents, PrimitiveExtents)       'Grow the extents as the primitives are processed
                Else
                    ' Any child other than a line or circle throws a plain Exception with no
                    ' message. Read adds only lines and circles, but Add and the setter accept
                    ' other types.
                    Throw New Exception
                End If
            Next
        End If
        Return TotalExtents
    End Function

    ''' <summary>
    ''' Compares children pairwise in list order with the XCAMPrimitive &lt;&gt; operator and stops
    ''' at the first mismatch. The second list is indexed with the first list's indices, so both
    ''' lists must exist and the second must be at least as long; the = operator checks both
    ''' conditions before calling this.
    ''' </summary>
    Public Shared Function PrimitivesAreEqual(ByVal FirstPoly As XCAMPoly, ByVal SecondPoly As XCAMPoly) As Boolean
        Dim Result As Boolean = True
        Dim i As Integer
        ' i starts at 0 as an Integer default, so two empty lists compare equal.
        Do While i < FirstPoly.Primitives.Count And Result = True
            Dim FirstPrim, SecondPrim As XCAMPrimitive
            FirstPrim = FirstPoly.Primitives(i)
            SecondPrim = SecondPoly.Primitives(i)
            If FirstPrim <> SecondPrim Then Result = False
            i += 1
        Loop
        Return Result
    End Function
    ''' <summary>
    ''' Errors are reported to the user by message box and to Trace rather than rethrown, so callers
    ''' learn of them only from a False result. False can mean a failed load, a bad attribute, or a
    ''' root element with another name.
    ''' </summary>
    Public Overrides Function Read(ByVal XMLFilename As String) As Boolean  'Reads an XML file and populates the XCAM object with values in it
        Dim xdoc As System.Xml.XmlDocument
        Dim Result As Boolean = True
        '---------------------------------------------------------------------------------------------------------------------------
        'Declare an XMLDocument that will hold the XML data for processing and then read the XML data into an xmlElement object
        xdoc = New System.Xml.XmlDocument
        Try
            xdoc.Load(XMLFilename)                          'Read the document.

            ' The Boolean from Read(node) is returned. A root element with another name shows
            ' its own message and gives False. Exceptions from either step, such as a bad Closed
            ' value, end in the Catch.
            Result = Read(xdoc.DocumentElement)                      'Populate the value based on the XML
        Catch ex As Exception
            MsgBox(My.Resources.UnableToLoadXMLFile)    'Notifies user of failure to read the XML properly.
            Trace.WriteLine(ex.ToString)
            Result = False
        End Try
        Return Result
    End Function
    Public Overrides Function Read(ByVal Node As System.Xml.XmlNode) As Boolean         'Reads an XMLElement and populates the XCAM object with values in it
        '---------------------------------------------------------------------------------------------------------------------------
        Dim Result As Boolean = True
        Dim xNode As System.Xml.XmlNode
        ' Option Compare Text makes this name test, the Select Case on attribute and child names,
        ' and the "true"/"false" tests case-insensitive, so "poly", "closed" and "TRUE" are all
        ' accepted.
        If (Node.Name = ElementName) Then
            Dim xAttribute As System.Xml.XmlAttribute

            'Iterate through all the attributes to find those supported
            For Each xAttribute In Node.Attributes
                Select Case xAttribute.Name
                    Case "ID" : ID = xAttribute.Value
                    Case "Closed"
                        If xAttribute.Value = "true" Then : Closed = True
                        ElseIf xAttribute.Value = "false" Then : Closed = False
                        Else : Throw New System.Exception
                        End If
                End Select
            Next

            'Iterate through all the child nodes to find their values.  Add the primitive if found.
            For Each xNode In Node.ChildNodes
                Select Case xNode.Name
                    Case "Line"
                        Dim xLine As XCAMLine = New XCAMLine(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xLine.Read(xNode)
                        Me.Add(xLine)
                    Case "Circle"
                        Dim xCircle As XCAMCircle = New XCAMCircle(Format, ReadUnits, StoreUnits, ExtractUnits)
                        xCircle.Read(xNode)
                        Add(xCircle)
                End Select
            Next
        Else
            MsgBox(String.Format(My.Resources.CouldNotFindA0ObjectInThisXMLFile, ElementName))      'Notifies user of failure to read the XML properly.
            Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Builds an element named by ElementName with an optional ID, a Closed attribute, and one
    ''' child per primitive taken from that primitive's own GenerateNode. The element belongs to
    ''' XMLDoc but is not attached to it; Write appends it itself.
    ''' </summary>
    Public Overrides Function GenerateNode(ByVal XMLDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        '---------------------------------------------------------------------------------------------------------------------------
        Dim ParentNode As System.Xml.XmlNode                'Creates Element nodes to add attributes to.
        Dim EntityAttribute As Xml.XmlAttribute             'Creates an XML attribute 
        Dim EntityElement As Xml.XmlElement = XMLDoc.CreateElement(ElementName)     'Create the Entity Element 

        'Set the attributes of entities and add them to the entities in the document before adding it 
        'to the document.
        If Not ID Is Nothing Then
            EntityAttribute = XMLDoc.CreateAttribute("ID")          'Create an attribute for the document
            EntityAttribute.Value = ID                              'Set the attribute value
            EntityElement.SetAttributeNode(EntityAttribute)         'Add the attribute to the node
        End If
        EntityAttribute = XMLDoc.CreateAttribute("Closed")      'Create an attribute for the document
        ' Written in lower case, the spelling Read checks for, so the value reads back.
        If Not Closed Then EntityAttribute.Value = "false" Else EntityAttribute.Value = "true"       'Set attribute values for closed state
        EntityElement.SetAttributeNode(EntityAttribute)         'Add the attribute to the node

        If Primitives IsNot Nothing Then
            ' Children are written in list order, and Read keeps that order when it appends them
            ' back.
            For Each xPrimitive As XCAMPrimitive In Primitives
                ParentNode = xPrimitive.GenerateNode(XMLDoc)    'Add the Parent node
                EntityElement.AppendChild(ParentNode)           'Add the Parent node section to the document 
            Next
        End If
        GenerateNode = EntityElement
    End Function

    ''' <summary>
    ''' Builds a fresh document that holds only this poly's element and saves it to the path,
    ''' replacing any existing file. Unlike Read, exceptions from Save are not caught here.
    ''' </summary>
    Public Overrides Sub Write(ByVal XMLFilename As String)              'Writes the XCAM object to the XML file
        '---------------------------------------------------------------------------------------------------------------------------

        Dim EntityNode As System.Xml.XmlNode                            'Creates element nodes and attributes to add attributes to.
        Dim xdoc As System.Xml.XmlDocument          'Declare an XML Document to write the values to

        xdoc = New System.Xml.XmlDocument

        EntityNode = GenerateNode(xdoc)         'Generate the XML data from the XCAM object
        xdoc.AppendChild(EntityNode)            'Add the Entity object to the document       
        xdoc.Save(XMLFilename)                  'Write out the document

    End Sub
    ''' <summary>
    ''' Equality covers Closed and the children in order; ID, format and units are not compared. Two
    ''' Nothing polys are equal and one Nothing is not. A Nothing list and an empty list differ, and
    ''' lists of different length differ before the pairwise check runs.
    ''' </summary>
    Public Shared Operator =(ByVal FirstPoly As XCAMPoly, ByVal SecondPoly As XCAMPoly) As Boolean
        'check for empty list and empty value
        If FirstPoly Is Nothing And SecondPoly Is Nothing Then Return True
        If (FirstPoly Is Nothing And SecondPoly IsNot Nothing) Or (FirstPoly IsNot Nothing And SecondPoly Is Nothing) Then Return False
        If (FirstPoly.Primitives Is Nothing And SecondPoly.Primitives IsNot Nothing) Or (FirstPoly.Primitives IsNot Nothing And SecondPoly.Primitives Is Nothing) Then Return False
        If FirstPoly.Closed <> SecondPoly.Closed Then Return False

        ' Both lists being Nothing is tested only after Closed, so two polys without lists are
        ' equal only when their Closed flags match.
        If FirstPoly.Primitives Is Nothing And SecondPoly.Primitives Is Nothing Then Return True
        If FirstPoly.Primitives.Count <> SecondPoly.Primitives.Count Then Return False
        Return PrimitivesAreEqual(FirstPoly, SecondPoly)


    End Operator

    ''' <summary>
    ''' Defined as the negation of =, which VB requires as a pair, so all the Nothing rules of =
    ''' carry over.
    ''' </summary>
    Public Shared Operator <>(ByVal FirstPoly As XCAMPoly, ByVal SecondPoly As XCAMPoly) As Boolean
        Dim Result As Boolean
        Result = (FirstPoly = SecondPoly)
        If Result = True Then Return False Else Return True
    End Operator

    ''' <summary>
    ''' Makes a new poly with the same format, units and Closed flag and adds each child's own Clone
    ''' rather than the child itself. ID is not copied here. A Nothing list and an empty list both
    ''' leave the copy's list Nothing, since Add is never called.
    ''' </summary>
    Public Overrides Function Clone() As XCAMPrimitive
        Dim ClonePrimitive As XCAMPoly = New XCAMPoly(Format, ReadUnits, StoreUnits, ExtractUnits)
        ClonePrimitive.Closed = Closed

        If Primitives IsNot Nothing Then
            For Each xPrimitive As XCAMPrimitive In Primitives
                ClonePrimitive.Add(xPrimitive.Clone)
            Next
        End If
        Return ClonePrimitive
    End Function


    ''' <summary>
    ''' Read and GenerateNode rely on ElementName being set here. The closed flag comes from
    ''' tClosed.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units, ByVal tClosed As Boolean)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Poly
        ElementName = "Poly"
        _Closed = tClosed
    End Sub

    ''' <summary>
    ''' Same as the constructor above, but Closed keeps its Boolean default of False until Read or
    ''' the property sets it.
    ''' </summary>
    Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
        MyBase.New(Format, rUnits, sUnits, eUnits)
        Type = XCAMPrimitiveType.Poly
        ElementName = "Poly"
    End Sub

    ''' <summary>
    ''' Builds a closed path from a rectangle's size and corner data, using the rectangle's format
    ''' and units. The argument is never reassigned, so passing it ByRef has no effect on the
    ''' caller's variable.
    ''' </summary>
    Public Sub New(ByRef xRectangle As XCAMRectangle)
        MyBase.New(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits)
        Type = XCAMPrimitiveType.Poly
        ElementName = "Poly"

        'Represent the 2 X 2 rectangle starting at the origin 0X | 0Y, and being centered on the X value
        _Closed = True

        ' Only Mixed is tested here; every other CornerStyle value takes the Else branch.
        If xRectangle.CornerStyle = XCAMCornerStyle.Mixed Then                                    'Handle the case where the rectangle has rounded and straight corners
            'Start at the X=0 (assumes square or rectangle with an origin at X=0, Y=0
            'Draw to 2X-rx (1 - rx = 0.5 on a 2 X 2 rectangle)
            'Draw a counter clockwise arc to Y + ry 
            'Draw to the next rounded corner 2X - (2 X - 1) = 1. 
            'Draw terminating at X=0.
            Dim straightdegree, arcdegree, startdegree As Double
            Dim straightx, y As Double
            ' CornerLengths(1) is doubled for the circle and subtracted once from Length for the
            ' straight moves. With Length 4 and CornerLengths(1) 0.5, straightx is 1 and
            ' straightdegree is 3.5, so the first and third lines are (3.5, 0) and (-3.5, 0).
            straightx = xRectangle.CornerLengths(1) * 2                      'Two corners become a circle rather than two corners
            straightdegree = xRectangle.Length - xRectangle.CornerLengths(1)
            y = xRectangle.Width
            Dim LeftShortStraight As XCAMLine = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, straightdegree, 0)
            Add(LeftShortStraight)
            ' arcdegree works out to -180 and startdegree to -270, and both go to the circle
            ' constructor after straightx.
            arcdegree = -90 - 90
            startdegree = -270
            Dim TopRightCirc As XCAMCircle = New XCAMCircle(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, straightx, startdegree, arcdegree)   'R = 0.5 the radius of the circle with two rounded corners
            Add(TopRightCirc)
            Dim ShortTopStraight As XCAMLine = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, -straightdegree, 0)
            Add(ShortTopStraight)
            ' The last move here is (0, Width), the full width with no corner allowance.
            Dim ShortRightEdgeStraight As XCAMLine = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, 0, y)
            Add(ShortRightEdgeStraight)                                       'Draw a line along the right edge

        Else                                                                    'Handle the case where the rectangle has all rounded corners
            'Rectangle starts at X = 0, Y = 0 and is drawn 2 X 2, centered at X=1, Y=1
            'Start at the X=0.  
            'Draw to the x value of the first rounded corner circle center 2X - (2 * rx).  rx=0.5 of 2 X 2 rect.
            'Draw a counter clockwise arc to Y + ry 
            'Draw to the next rounded corner 2X - (2 X - 1) = 1.  rx = 0.5 
            'Draw terminating at X=0.
            Dim CornerDiameter As Double = xRectangle.CornerLength * 2
            Dim arcstartdegree, LShortStraight, LLongStraight As Double
            Dim LeftLStraight As XCAMLine = Nothing
            Dim BottomBStraight As XCAMLine = Nothing

            ' Every corner circle gets CornerDiameter, then the straightdegree value set just
            ' before it (-180, -270, 0 and -90 in turn), and then arcstartdegree, which is -90.
            arcstartdegree = -90
            Dim straightdegree As Double = -180
            Dim TopLeftCirc As XCAMCircle = New XCAMCircle(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, CornerDiameter, straightdegree, arcstartdegree)
            straightdegree = -270
            Dim BottomLeftCirc As XCAMCircle = New XCAMCircle(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, CornerDiameter, straightdegree, arcstartdegree)   'R = 0.5 the radius of the circle with two rounded corners
            straightdegree = 0.0
            Dim BottomRightCirc As XCAMCircle = New XCAMCircle(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, CornerDiameter, straightdegree, arcstartdegree)
            straightdegree = -90
            Dim TopRightCirc As XCAMCircle = New XCAMCircle(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, CornerDiameter, straightdegree, arcstartdegree)

            ' With Length 4, Width 2 and CornerLength 0.5, CornerDiameter is 1, so LShortStraight
            ' is 3 and LLongStraight is 1. A diameter larger than Length or Width makes the
            ' matching value negative, which reverses those moves.
            LShortStraight = xRectangle.Length - CornerDiameter                     'Go the length of the rectangle less the two corners
            LLongStraight = xRectangle.Width - CornerDiameter                      'Go the width less the sum of the two corners  

            LeftLStraight = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, LShortStraight, 0)   'Draw a line from the bottom left corner to the right corner
            BottomBStraight = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, 0, -LLongStraight)     'Draw a line from the bottom right corner to the top right corner
            Dim TopLeftStraight As XCAMLine = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, -LShortStraight, 0)
            Dim RightRStraight As XCAMLine = New XCAMLine(xRectangle.Format, xRectangle.ReadUnits, xRectangle.StoreUnits, xRectangle.ExtractUnits, 0, LLongStraight)

            ' The adds alternate circle and line, and the four lines cancel out: (3, 0), (0, -1),
            ' (-3, 0) and (0, 1) in the example sum to (0, 0). This order is the path order that
            ' DetermineRect, Extents and GenerateNode later walk.
            Add(TopLeftCirc)
            Add(LeftLStraight)
            Add(BottomLeftCirc)
            Add(BottomBStraight)
            Add(BottomRightCirc)
            Add(TopLeftStraight)
            Add(TopRightCirc)
            Add(RightRStraight)

        End If

    End Sub


End Class
