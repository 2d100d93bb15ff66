' Finds where a silkscreen circle crosses a rectangular pad or a second circle, and records each
' crossed stretch of the circle as an angular range (start angle and sweep, in degrees) in a
' caller-supplied ArrayList. For a pad, ChkSilkArc2Corners first marks which pad corners lie
' inside the circle. ChkSilkArc2Lines then builds the four sides from those corners and uses
' Add2Lines to cut each side down to its crossings. ChkSilkArc2Rect uses the two counts to choose
' point pairs for CreateXArc. ChkSilkArc2Pad does the same job for two circles, using the chord
' they share. CreateXArc turns a point pair into angles and splits a range that passes 0 degrees
' into two; Add2XArcs keeps the list sorted by start angle, which RemoveXArcOverlaps relies on
' when it merges overlapping ranges.
Imports LPWControlLibrary
Imports LPCore.Data
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants
Imports LP_Misc
Imports System.Math
Imports LP_Wizard.PackageParms

Partial Module Artwork
    '    Subroutines/Functions Begin
    '   *****************************************************************************

#Region "Silkscreen Arc To Pad"
    ''' <summary>
    ''' The corner count and crossing count select a case, and each case pairs crossing points into
    ''' arcs. Those points are the start and end points that Add2Lines wrote into Lines. CreateXArc
    ''' is called with ApplyOffset False, so each point is read relative to the circle's center, and
    ''' every range it produces is added to XArcs.
    ''' </summary>
    Private Sub ChkSilkArc2Rect(ByVal Circ1 As sCirc, ByVal Rect2 As sRect, ByRef XArcs As ArrayList)
        'Subroutine checks for overlap between a silkscreen arc and a pad
        'if Overlap then Arcs are updated to reflect the overlap

        Dim Corners(3) As sLoc
        Dim Lines(3) As sLine
        Dim nCorners, nLines As Integer

        ' The arrays are created afresh so that every Valid flag starts False. Add2Lines only sets
        ' Valid when a side has a crossing, so the Valid tests below depend on this reset. Corners
        ' must be filled before ChkSilkArc2Lines runs, because the sides are built from them.
        ReDim Corners(3), Lines(3)

        'Check the four corners of the Pad and if the lie within
        'the silkscreen circle update Arcs
        nCorners = ChkSilkArc2Corners(Circ1, Rect2, Corners)

        'Check the four sides of the pad and if the cross over
        'the silkscreen circle then update Arcs
        nLines = ChkSilkArc2Lines(Circ1, Rect2, Lines, Corners)

        'Based on values of nLines and nCorners
        'determine the locations of the four Xsecs (i.e. Overlaps)
        Dim P1, P2 As sLoc
        Dim Xarc As sCirc
        ' The count of pad corners strictly inside the circle picks the case. Four corners inside
        ' match no case, so a pad lying wholly within the circle adds nothing.
        Select Case nCorners
            Case 0
                ' No corner is inside, so the circle can only enter the pad through its sides; the
                ' number of side crossings picks the sub-case.
                Select Case nLines
                    ' One side is crossed twice, and the single arc runs between that side's two
                    ' crossings. Sides 2 and 3 are taken end first, the reverse of sides 0 and 1.
                    Case 2
                        If Lines(0).Valid Then
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(1).Valid Then
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(2).Valid Then
                            P1.X = Lines(2).Endpoint.X
                            P1.Y = Lines(2).Endpoint.Y
                            P2.X = Lines(2).Startpoint.X
                            P2.Y = Lines(2).Startpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        Else
                            P1.X = Lines(3).Endpoint.X
                            P1.Y = Lines(3).Endpoint.Y
                            P2.X = Lines(3).Startpoint.X
                            P2.Y = Lines(3).Startpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        End If
                    ' Two sides are each crossed twice; the first four tests cover neighbouring
                    ' sides and the last two cover opposite sides. Each of the two arcs joins the
                    ' start of one side's pair to the end of the other side's pair.
                    Case 4
                        If Lines(0).Valid And Lines(1).Valid Then
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(1).Valid And Lines(2).Valid Then
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(2).Valid And Lines(3).Valid Then
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(3).Valid And Lines(0).Valid Then
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(0).Valid And Lines(2).Valid Then
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(1).Valid And Lines(3).Valid Then
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        End If
                    ' Three sides are each crossed twice, giving three arcs; each arc runs from
                    ' one side's start point to a neighbouring side's end point.
                    Case 6
                        If Lines(0).Valid And Lines(1).Valid And Lines(2).Valid Then
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(1).Valid And Lines(2).Valid And Lines(3).Valid Then
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(2).Valid And Lines(3).Valid And Lines(0).Valid Then
                            P1.X = Lines(2).Startpoint.X
                            P1.Y = Lines(2).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(2).Endpoint.X
                            P2.Y = Lines(2).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        ElseIf Lines(3).Valid And Lines(0).Valid And Lines(1).Valid Then
                            P1.X = Lines(3).Startpoint.X
                            P1.Y = Lines(3).Startpoint.Y
                            P2.X = Lines(0).Endpoint.X
                            P2.Y = Lines(0).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(0).Startpoint.X
                            P1.Y = Lines(0).Startpoint.Y
                            P2.X = Lines(1).Endpoint.X
                            P2.Y = Lines(1).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                            P1.X = Lines(1).Startpoint.X
                            P1.Y = Lines(1).Startpoint.Y
                            P2.X = Lines(3).Endpoint.X
                            P2.Y = Lines(3).Endpoint.Y
                            CreateXArc(P1, P2, Circ1, XArcs, False)
                        End If
                    ' All four sides are crossed twice, so four arcs are made, each joining a
                    ' crossing on one side to a crossing on the next side round.
                    Case 8
                        P1.X = Lines(0).Startpoint.X
                        P1.Y = Lines(0).Startpoint.Y
                        P2.X = Lines(1).Endpoint.X
                        P2.Y = Lines(1).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                        P1.X = Lines(1).Startpoint.X
                        P1.Y = Lines(1).Startpoint.Y
                        P2.X = Lines(2).Startpoint.X
                        P2.Y = Lines(2).Startpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                        P1.X = Lines(2).Endpoint.X
                        P1.Y = Lines(2).Endpoint.Y
                        P2.X = Lines(3).Startpoint.X
                        P2.Y = Lines(3).Startpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                        P1.X = Lines(3).Endpoint.X
                        P1.Y = Lines(3).Endpoint.Y
                        P2.X = Lines(0).Endpoint.X
                        P2.Y = Lines(0).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                    ' Reached with no crossings at all, or with an odd count. Only a circle whose
                    ' center lies inside the pad yields an arc here.
                    Case Else
                        'Circle is inside pad and we will need to remove from silkscreen any part
                        'of the silkscreen that proudces a cross in the vicinity of the pad
                        'We do this by making XArc a full circle
                        P1.X = Rect2.Loc.X - Rect2.size.halfW
                        P1.Y = Rect2.Loc.Y - Rect2.size.halfH
                        P2.X = Rect2.Loc.X + Rect2.size.halfW
                        P2.Y = Rect2.Loc.Y + Rect2.size.halfH
                        ' The test is strict, so a center on the pad edge adds nothing. Xarc was
                        ' never assigned a start angle, so the range is 0 to 360.
                        If Circ1.Loc.X > P1.X And Circ1.Loc.X < P2.X And Circ1.Loc.Y > P1.Y And Circ1.Loc.Y < P2.Y Then
                            Xarc.Sweep = 360
                            Call Add2XArcs(XArcs, Xarc)
                        End If

                End Select

            ' With one corner inside, the two sides that meet at that corner each have one
            ' crossing, which Add2Lines stored as the side's start point. For example, with a
            ' circle of radius 1 at (0,0) and a pad of half size 0.5 at (1,1), only corner 3 at
            ' (0.5,0.5) is inside. The arc then runs from side 0's crossing near (0.5,0.866) to
            ' side 3's crossing near (0.866,0.5).
            Case 1
                If Corners(0).Valid Then
                    P1.X = Lines(1).Startpoint.X
                    P1.Y = Lines(1).Startpoint.Y
                    P2.X = Lines(0).Startpoint.X
                    P2.Y = Lines(0).Startpoint.Y
                ElseIf Corners(1).Valid Then
                    P1.X = Lines(2).Startpoint.X
                    P1.Y = Lines(2).Startpoint.Y
                    P2.X = Lines(1).Startpoint.X
                    P2.Y = Lines(1).Startpoint.Y
                ElseIf Corners(2).Valid Then
                    P1.X = Lines(3).Startpoint.X
                    P1.Y = Lines(3).Startpoint.Y
                    P2.X = Lines(2).Startpoint.X
                    P2.Y = Lines(2).Startpoint.Y
                Else
                    P1.X = Lines(0).Startpoint.X
                    P1.Y = Lines(0).Startpoint.Y
                    P2.X = Lines(3).Startpoint.X
                    P2.Y = Lines(3).Startpoint.Y
                End If
                CreateXArc(P1, P2, Circ1, XArcs, False)
            ' Two neighbouring corners are inside, so the side joining them lies within the
            ' circle. The arc joins the single crossings on the two sides next to it.
            Case 2
                If Corners(0).Valid And Corners(1).Valid Then
                    P1.X = Lines(2).Startpoint.X
                    P1.Y = Lines(2).Startpoint.Y
                    P2.X = Lines(0).Startpoint.X
                    P2.Y = Lines(0).Startpoint.Y
                    CreateXArc(P1, P2, Circ1, XArcs, False)
                    ' More than two crossings means the circle also cuts the opposite side twice,
                    ' which adds a second arc between that side's two crossings.
                    If nLines > 2 And Lines(3).Valid Then
                        P1.X = Lines(3).Startpoint.X
                        P1.Y = Lines(3).Startpoint.Y
                        P2.X = Lines(3).Endpoint.X
                        P2.Y = Lines(3).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                    End If
                ElseIf Corners(1).Valid And Corners(2).Valid Then
                    P1.X = Lines(3).Startpoint.X
                    P1.Y = Lines(3).Startpoint.Y
                    P2.X = Lines(1).Startpoint.X
                    P2.Y = Lines(1).Startpoint.Y
                    CreateXArc(P1, P2, Circ1, XArcs, False)
                    If nLines > 2 And Lines(0).Valid Then
                        P1.X = Lines(0).Startpoint.X
                        P1.Y = Lines(0).Startpoint.Y
                        P2.X = Lines(0).Endpoint.X
                        P2.Y = Lines(0).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                    End If
                ElseIf Corners(2).Valid And Corners(3).Valid Then
                    P1.X = Lines(0).Startpoint.X
                    P1.Y = Lines(0).Startpoint.Y
                    P2.X = Lines(2).Startpoint.X
                    P2.Y = Lines(2).Startpoint.Y
                    CreateXArc(P1, P2, Circ1, XArcs, False)
                    If nLines > 2 And Lines(1).Valid Then
                        P1.X = Lines(1).Startpoint.X
                        P1.Y = Lines(1).Startpoint.Y
                        P2.X = Lines(1).Endpoint.X
                        P2.Y = Lines(1).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                    End If
                ElseIf Corners(3).Valid And Corners(0).Valid Then
                    P1.X = Lines(1).Startpoint.X
                    P1.Y = Lines(1).Startpoint.Y
                    P2.X = Lines(3).Startpoint.X
                    P2.Y = Lines(3).Startpoint.Y
                    CreateXArc(P1, P2, Circ1, XArcs, False)
                    If nLines > 2 And Lines(2).Valid Then
                        P1.X = Lines(2).Startpoint.X
                        P1.Y = Lines(2).Startpoint.Y
                        P2.X = Lines(2).Endpoint.X
                        P2.Y = Lines(2).Endpoint.Y
                        CreateXArc(P1, P2, Circ1, XArcs, False)
                    End If
                End If
            ' Three corners are inside, and only the two sides meeting at the outside corner have
            ' crossings; the arc joins those two start points.
            Case 3
                If Not Corners(0).Valid Then
                    P1.X = Lines(0).Startpoint.X
                    P1.Y = Lines(0).Startpoint.Y
                    P2.X = Lines(1).Startpoint.X
                    P2.Y = Lines(1).Startpoint.Y
                ElseIf Not Corners(1).Valid Then
                    P1.X = Lines(1).Startpoint.X
                    P1.Y = Lines(1).Startpoint.Y
                    P2.X = Lines(2).Startpoint.X
                    P2.Y = Lines(2).Startpoint.Y
                ElseIf Not Corners(2).Valid Then
                    P1.X = Lines(2).Startpoint.X
                    P1.Y = Lines(2).Startpoint.Y
                    P2.X = Lines(3).Startpoint.X
                    P2.Y = Lines(3).Startpoint.Y
                Else
                    P1.X = Lines(3).Startpoint.X
                    P1.Y = Lines(3).Startpoint.Y
                    P2.X = Lines(0).Startpoint.X
                    P2.Y = Lines(0).Startpoint.Y
                End If
                CreateXArc(P1, P2, Circ1, XArcs, False)
        End Select

    End Sub

    ''' <summary>
    ''' Inserts the arc before the first stored arc with a larger start angle, so the list stays in
    ''' ascending start order and a tie goes after the arcs already stored. An arc with zero sweep
    ''' is dropped.
    ''' </summary>
    Private Sub Add2XArcs(ByRef Xarcs As ArrayList, ByVal Xarc As sCirc)
        'This function adds the overlap X arcs for 2 cirlces
        Dim i As Integer
        Dim ThisXArc As sCirc

        If Xarc.Sweep <> 0 Then
            For i = 0 To Xarcs.Count - 1
                ThisXArc = CType(Xarcs.Item(i), sCirc)
                If Xarc.StartAngle < ThisXArc.StartAngle Then
                    Xarcs.Insert(i, Xarc)
                    Exit For
                End If
            Next i
            ' When the loop ends without Exit For, i is one past the old last index, so the arc is
            ' appended; for an empty list i is 0 and the arc is appended too. After an insert,
            ' Count has grown, so this test is false.
            If i > Xarcs.Count - 1 Then
                Xarcs.Add(Xarc)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires the list sorted by start angle, as Add2XArcs keeps it. For example, {start 10,
    ''' sweep 30} followed by {20, 40} overlap because 20 &lt; 40, so the second arc is removed and
    ''' the first widens to {10, 50}. Arcs that only touch (start equal to the previous end) stay
    ''' separate.
    ''' </summary>
    Private Sub RemoveXArcOverlaps(ByRef Xarcs As ArrayList)
        'Subroutine removes redundant overlaps.  In practice previous
        'subroutines may find more than one crossing of the same cirlce,
        'pad combination.  Since the arcs are listed by start angle, if
        'the second start angle is less than the first, we know there is
        'an overlap

        Dim j, k As Integer
        Dim Xtd1, Xtd2 As Double
        Dim Xarc, Xarc2 As sCirc

        j = 0
        Do While j < Xarcs.Count
            k = j + 1
            ' k is not advanced after a removal, because the next arc has shifted into slot k.
            Do While k < Xarcs.Count
                ' Arc j is read again on each pass so that a sweep already widened in this loop is
                ' used against the following arcs.
                Xarc = CType(Xarcs.Item(j), sCirc)
                Xarc2 = CType(Xarcs.Item(k), sCirc)

                Xtd1 = Xarc.StartAngle + Xarc.Sweep
                If Xarc2.StartAngle < Xtd1 Then
                    Xarcs.RemoveAt(k)
                    Xtd2 = Xarc2.StartAngle + Xarc2.Sweep
                    If Xtd2 > Xtd1 Then
                        Xarc.Sweep = Xarc.Sweep + (Xtd2 - Xtd1)
                        ' sCirc is a structure copied out of the list, so the widened arc is
                        ' written back by inserting it at j and removing the old copy, which now
                        ' sits at j+1.
                        Xarcs.Insert(j, Xarc)
                        Xarcs.RemoveAt(j + 1)
                    End If
                Else
                    k += 1
                End If
            Loop
            j += 1
        Loop

    End Sub

    ''' <summary>
    ''' Fills Corners with the pad's four corners and sets Valid on each corner strictly inside the
    ''' circle. The count it returns, 0 to 4, is what ChkSilkArc2Rect selects on. Corners must have
    ''' at least four elements.
    ''' </summary>
    Public Function ChkSilkArc2Corners(ByVal Circ As sCirc, ByVal Rect As sRect, ByRef Corners() As sLoc) As Integer
        'this subroutine finds out which of the four corners
        'lie inside the circle (returns the number of corners
        'that lie inside the circle)

        Dim dx, dy, d As Double
        Dim i, nCorners As Integer

        'Define the 4 corners of Rect
        Corners(0).X = Rounding.Round5(Rect.Loc.X - Rect.size.halfW)
        Corners(0).Y = Rounding.Round5(Rect.Loc.Y + Rect.size.halfH)
        Corners(1).X = Rounding.Round5(Rect.Loc.X + Rect.size.halfW)
        Corners(1).Y = Corners(0).Y
        Corners(2).X = Corners(1).X
        Corners(2).Y = Rounding.Round5(Rect.Loc.Y - Rect.size.halfH)
        Corners(3).X = Corners(0).X
        Corners(3).Y = Corners(2).Y

        'Loop through 4 corners and check if inside circle
        'if so set Valid flag
        nCorners = 0
        ' The loop runs to UBound, so any extra elements beyond the four corners are also tested,
        ' at their existing coordinates.
        For i = 0 To UBound(Corners)
            dx = Rounding.Round5(Corners(i).X - Circ.Loc.X)
            dy = Rounding.Round5(Corners(i).Y - Circ.Loc.Y)
            d = Sqrt(Rounding.Round5(Pow(dx, 2) + Pow(dy, 2)))
            ' The comparison is strict, so a corner lying exactly on the circle counts as outside.
            If d < Circ.R Then
                Corners(i).Valid = True
                nCorners += 1
            Else
                Corners(i).Valid = False
            End If
        Next i

        Return nCorners

    End Function

    ''' <summary>
    ''' Builds side 0 from corner 3 to 0 (minimum X), side 1 from 0 to 1 (maximum Y), side 2 from 1
    ''' to 2 (maximum X), and side 3 from 2 to 3 (minimum Y). Add2Lines then replaces each side's
    ''' points with its crossings. The total returned, 0 to 8, is the sum of crossings on all sides.
    ''' </summary>
    Public Function ChkSilkArc2Lines(ByVal circ As sCirc, ByVal Rect As sRect, ByRef lines() As sLine, ByVal corners() As sLoc) As Integer
        'Function checks the four corners of the pad
        'and sees if the circle intercepts rect's side
        'returns the number number of intersects

        Dim j, c As Integer

        j = 0
        c = 0

        lines(j).Startpoint.X = corners(3).X
        lines(j).Startpoint.Y = corners(3).Y
        lines(j).Endpoint.X = corners(0).X
        lines(j).Endpoint.Y = corners(0).Y
        c += Add2Lines(circ, lines, j)

        j += 1

        lines(j).Startpoint.X = corners(0).X
        lines(j).Startpoint.Y = corners(0).Y
        lines(j).Endpoint.X = corners(1).X
        lines(j).Endpoint.Y = corners(1).Y
        c += Add2Lines(circ, lines, j)

        j += 1

        lines(j).Startpoint.X = corners(1).X
        lines(j).Startpoint.Y = corners(1).Y
        lines(j).Endpoint.X = corners(2).X
        lines(j).Endpoint.Y = corners(2).Y
        c += Add2Lines(circ, lines, j)

        j += 1

        lines(j).Startpoint.X = corners(2).X
        lines(j).Startpoint.Y = corners(2).Y
        lines(j).Endpoint.X = corners(3).X
        lines(j).Endpoint.Y = corners(3).Y
        c += Add2Lines(circ, lines, j)

        Return c

    End Function

    ''' <summary>
    ''' Works on one side in place. With two crossings, both endpoints are replaced. With one
    ''' crossing, only the start point is replaced, so the end point stays at the side's original
    ''' corner. With none, the side is left as built and Valid is not touched.
    ''' </summary>
    Private Function Add2Lines(ByVal circ As sCirc, ByRef lines() As sLine, ByVal i As Integer) As Integer
        'Function calls the double intercept between circle and line
        'routine.  Interpets the results and updates the sline structure
        'returning the number of intercepts

        Dim c As Integer

        ' ChkCirc2Line leaves its result in the shared Calculations.IntrSect, so that result must
        ' be read straight away, before any other call can overwrite it.
        Calculations.ChkCirc2Line(circ, lines(i), False)

        If Calculations.IntrSect.Pt1.Valid And Calculations.IntrSect.Pt2.Valid Then
            'both X points are valid
            c = 2
            lines(i).Valid = True
            lines(i).Startpoint.X = Calculations.IntrSect.Pt1.X
            lines(i).Endpoint.X = Calculations.IntrSect.Pt2.X
            ' Only Y decides which crossing becomes the start point, and X keeps the Pt1/Pt2
            ' order. On a vertical side both crossings share one X, so ordering by Y alone puts
            ' the higher point first.
            If Calculations.IntrSect.Pt1.Y > Calculations.IntrSect.Pt2.Y Then
                'Set the starpoint of the line corresponding to pt with max angle so we go ccw
                lines(i).Startpoint.Y = Calculations.IntrSect.Pt1.Y
                lines(i).Endpoint.Y = Calculations.IntrSect.Pt2.Y
            Else
                lines(i).Startpoint.Y = Calculations.IntrSect.Pt2.Y
                lines(i).Endpoint.Y = Calculations.IntrSect.Pt1.Y
            End If
        ElseIf Calculations.IntrSect.Pt1.Valid Then
            'Only one point is valid
            c = 1
            ' The single crossing replaces the start point. This is why the one-corner and
            ' three-corner cases in ChkSilkArc2Rect read only start points.
            lines(i).Valid = True
            lines(i).Startpoint.X = Calculations.IntrSect.Pt1.X
            lines(i).Startpoint.Y = Calculations.IntrSect.Pt1.Y
        ElseIf Calculations.IntrSect.Pt2.Valid Then
            c = 1
            lines(i).Valid = True
            lines(i).Startpoint.X = Calculations.IntrSect.Pt2.X
            lines(i).Startpoint.Y = Calculations.IntrSect.Pt2.Y
        End If

        ' Returns 0 when neither point is valid.
        Return c

    End Function

    ''' <summary>
    ''' Compares two circles rather than a circle and a rectangle, adding to XArcs the range of
    ''' Circ1 that lies across Circ2. The list is a shared object, so ranges added here are seen by
    ''' the caller even though it is passed ByVal.
    ''' </summary>
    Public Sub ChkSilkArc2Pad(ByVal Circ1 As sCirc, ByVal Circ2 As sCirc, ByVal XArcs As ArrayList)
        'This function finds out if two circles intercept
        'and the percent overlap...which can then be used to
        'convert 2 circles to an arc

        Dim dx, dy, d, sa, e, DeltaR, SumR As Double
        Dim IntrSectA, IntrSectB As sLoc
        Dim arc1, arc2 As sCirc

        dx = Rounding.Round5(Circ2.Loc.X - Circ1.Loc.X)
        ' dy is negated, so angles are worked out with the Y axis flipped; the intersection Y
        ' values below are flipped to match.
        dy = -Rounding.Round5(Circ2.Loc.Y - Circ1.Loc.Y)
        d = Sqrt(Rounding.Round5(Pow(dx, 2) + Pow(dy, 2)))
        ' sa is the distance from Circ1's center, along the line to Circ2's center, to the chord
        ' through the crossing points. For example, with R1 = 3, R2 = 4 and d = 5, sa = (25 - 16 +
        ' 9) / 10 = 1.8.
        sa = Rounding.Round5(Pow(d, 2) - Pow(Circ2.R, 2) + Pow(Circ1.R, 2)) / (2 * d)

        DeltaR = Rounding.Round5(Circ1.R - Circ2.R)
        SumR = Rounding.Round5(Circ1.R + Circ2.R)

        ' Circles farther apart than the sum of their radii are skipped. So is a Circ2 lying
        ' inside Circ1 (d no more than R1 - R2), because Circ1's outline then never crosses it.
        ' Touching from outside (d equal to the sum) still passes.
        If Not (d > SumR) And d > DeltaR Then
            'circles intercept check calculate the overlap
            If Double.IsNegativeInfinity(sa) Then
                'They are concentric with delta R
                'Full overlap add full circle to XArcs
                arc1.Sweep = 360
                ' sa is negative infinity when d is 0 and R1 < R2, which is the only zero-distance
                ' case that passes the test above. Circ1 then lies inside Circ2, and all of it is
                ' recorded.
                Add2XArcs(XArcs, arc1)
            Else
                'circles do intersect - Find the two x secs
                e = Calculations.ATan2(dx, dy)
                ' C is the half-angle of the chord seen from Circ1's center, so the two crossings
                ' lie at e - C and e + C.
                Dim C As Double = Calculations.ACos(Circ1.R, sa)
                ' A NaN from ACos is taken as full overlap, and a 360-degree sweep is added.
                If (Double.IsNaN(C)) Then
                    arc2.Sweep = 360
                    Add2XArcs(XArcs, arc2)
                Else
                    ' The points are absolute in X but hold the flipped Y (-Loc.Y plus the
                    ' offset). CreateXArc undoes this in its ApplyOffset branch by adding Loc.Y
                    ' back.
                    IntrSectA.X = Rounding.Round5(Circ1.Loc.X + Circ1.R * Calculations.Cosin(e - C))
                    IntrSectA.Y = Rounding.Round5(-Circ1.Loc.Y + Circ1.R * Calculations.Sin(e - C))
                    IntrSectB.X = Rounding.Round5(Circ1.Loc.X + Circ1.R * Calculations.Cosin(e + C))
                    IntrSectB.Y = Rounding.Round5(-Circ1.Loc.Y + Circ1.R * Calculations.Sin(e + C))
                    CreateXArc(IntrSectA, IntrSectB, Circ1, XArcs, True)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts two points on Circ1 into whole-degree angles, then records the range from the first
    ''' point to the second. A range that passes 360 is split into two so that each stored range
    ''' stays within 0 to 360. ApplyOffset picks how the points are read: relative to the center
    ''' with Y as given (False), or as made by ChkSilkArc2Pad (True).
    ''' </summary>
    Private Sub CreateXArc(ByVal Int1 As sLoc, ByVal Int2 As sLoc, ByVal Circ1 As sCirc, ByRef XArcs As ArrayList, ByVal ApplyOffset As Boolean)
        'Subroutine takes two intercept points (int1 and int2)
        'calculates the angles between points, adds 360 if in 3rd or 4th quadrant
        'then figures the start angle and sweep angle of the XArc to ccw or cw

        Dim Angle1, Angle2, Sw As Integer
        Dim y As Double

        If ApplyOffset = False Then
            'In this procecure we are calculating the Xsec as though the reference circle is at [0,0]
            Circ1.Loc.X = 0
            Circ1.Loc.Y = 0
            y = Rounding.Round5(Int1.Y + Circ1.Loc.Y)
            ' CInt rounds the angle to the nearest whole degree, and exact halves go to the even
            ' degree.
            Angle1 = CInt(-Calculations.ASin(Circ1.R, y))
            y = Rounding.Round5(Int2.Y + Circ1.Loc.Y)
            Angle2 = CInt(-Calculations.ASin(Circ1.R, y))
            ' The raw angle only covers one half-turn, so the quadrant is fixed from the signs of
            ' X and Y. For example, a raw -30 for a point with positive X and positive Y becomes
            ' 330, and a raw 30 for a point with negative X becomes 150.
            If Int1.X > Circ1.Loc.X And Int1.Y > -Circ1.Loc.Y Then
                Angle1 += 360
            ElseIf Int1.X < Circ1.Loc.X Then
                Angle1 = 180 - Angle1
            End If
            If Int2.X > Circ1.Loc.X And Int2.Y > -Circ1.Loc.Y Then
                Angle2 += 360
            ElseIf Int2.X < Circ1.Loc.X Then
                Angle2 = 180 - Angle2
            End If
        Else
            'We have adjusted the Xsec by the circles offset, now offset it back
            y = Rounding.Round5(Int1.Y + Circ1.Loc.Y)
            ' Here the offset is removed by adding Loc.Y to the flipped Y, and the angle is not
            ' negated, so the Y test below is reversed to match.
            Angle1 = CInt(Calculations.ASin(Circ1.R, y))
            y = Rounding.Round5(Int2.Y + Circ1.Loc.Y)
            Angle2 = CInt(Calculations.ASin(Circ1.R, y))
            If Int1.X > Circ1.Loc.X And Int1.Y < -Circ1.Loc.Y Then
                Angle1 += 360
            ElseIf Int1.X < Circ1.Loc.X Then
                Angle1 = 180 - Angle1
            End If
            If Int2.X > Circ1.Loc.X And Int2.Y < -Circ1.Loc.Y Then
                Angle2 += 360
            ElseIf Int2.X < Circ1.Loc.X Then
                Angle2 = 180 - Angle2
            End If
        End If

        'Set the sweep angle 
        Sw = Angle2 - Angle1
        ' When the end angle is below the start, the range crosses 0. For example, start 300 and
        ' end 30 give Sw = -270, which becomes 90, so Angle2 becomes 390.
        If Angle2 < Angle1 Then
            'two intercept points are in 3rd or 4th quadrant. Add 360
            'start angle will be larger than final angle....swap
            'then add 360
            Sw = 360 + Sw
            Angle2 = Angle1 + Sw
        End If

        'Angle and Sweep of Xarc Set create two arcs if 2nd point is >360 deg work past 0 deg
        'angle of circle
        Dim XArc As sCirc
        If Angle2 < Angle1 Then
            XArc.StartAngle = 0
            XArc.Sweep = Angle2
            Call Add2XArcs(XArcs, XArc)
            'second XArc required, from origininal start angle to 360 deg
            XArc.StartAngle = Angle1
            XArc.Sweep = Rounding.Round5(360 - XArc.StartAngle)
        ElseIf Angle2 > 360 Then
            ' A range ending past 360 is split at 0. With start 300 and end 390, the ranges {0,
            ' 30} and {300, 60} are added.
            XArc.StartAngle = 0
            XArc.Sweep = Angle2 - 360
            Call Add2XArcs(XArcs, XArc)
            'second XArc required, from origininal start angle to 360 deg
            XArc.StartAngle = Angle1
            XArc.Sweep = Rounding.Round5(360 - Angle1)
        Else
            ' An ordinary range that does not cross 0 is stored as one arc from Angle1 with sweep
            ' Angle2 - Angle1.
            XArc.StartAngle = Angle1
            XArc.Sweep = Rounding.Round5(Angle2 - XArc.StartAngle)
        End If

        ' Adds the last or only range. A zero sweep, such as when both points round to the same
        ' degree, is dropped by Add2XArcs.
        Call Add2XArcs(XArcs, XArc)

    End Sub


#End Region

End Module
