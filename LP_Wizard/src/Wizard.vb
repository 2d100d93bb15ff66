Imports LPCore.Extensions
Imports Config
Imports LP_Misc

''' <summary>
''' XPadStacks and XPins are working copies shared between the steps of CreateXLandPattern.
''' </summary>
Friend Module Wizard
    ''' <summary>
    ''' Zero-based; may grow past LandPatrn.PadStacks with copies for other pin rotations.
    ''' </summary>
    Private XPadStacks() As LPCore.Data.Structures.sPadstack
    ''' <summary>
    ''' Indexed from 1 like LandPatrn.Pins; element 0 stays unset.
    ''' </summary>
    Private XPins() As LPCore.Data.Structures.sPin
    ''' <summary>
    ''' The land pattern pad stack that each XPadStacks position became (equal stacks share one),
    ''' then the drill pattern's empty stack when there is one.
    ''' </summary>
    Private XStacks As List(Of XCAMDLL.XCAMPadstack)

    ''' <summary>
    ''' Adds one artwork per wizard artwork of a handled type; other types are skipped and an empty
    ''' list adds nothing. Each primitive is shared with an equal one already in the land pattern.
    ''' </summary>
    Private Sub CreateArtworks(ByRef xLandPattern As XCAMDLL.XCAMLandPattern)
        '-----------------------------------------------------------------------
        'create all required artworks and add them to the land pattern artworks
        '-----------------------------------------------------------------------
        If LandPatrn.Artworks Is Nothing Then Exit Sub

        Dim bIsDrill As Boolean
        Dim xShape As LPCore.Data.Structures.sArt
        Dim xCircle As XCAMDLL.XCAMCircle
        Dim xCircleArtwork As XCAMDLL.XCAMCircleArtwork
        Dim xLine As XCAMDLL.XCAMLine
        Dim xLineArtwork As XCAMDLL.XCAMLineArtwork
        Dim xRectangle As XCAMDLL.XCAMRectangle
        Dim xRectangleArtwork As XCAMDLL.XCAMRectangleArtwork
        Dim xSquare As XCAMDLL.XCAMSquare
        Dim xSquareArtwork As XCAMDLL.XCAMSquareArtwork
        Dim xPoly As XCAMDLL.XCAMPoly
        Dim xPolyArtwork As XCAMDLL.XCAMPolyArtwork
        Dim xText As XCAMDLL.XCAMText
        Dim xTextArtwork As XCAMDLL.XCAMTextArtwork

        For Each xShape In LandPatrn.Artworks
            ' bIsDrill is passed as the Filled argument of CreateCircleArtwork, so only
            ' drill-pattern circles become filled.
            bIsDrill = False
            If xShape.eEntityRepresentationType = LPCore.Data.Structures.sArt.EntityRepresentationType_e.Shape_e Then
                bIsDrill = True
            End If
            Select Case xShape.Type
                Case Shape.Circ.Name
                    ' A sweep of 0 or 360 is a full circle and is stored as start 0, sweep 360,
                    ' the same form pads and round holes use.
                    If xShape.Circ.Sweep = 0.0# Or xShape.Circ.Sweep = 360.0# Then
                        xShape.Circ.StartAngle = 0.0#
                        xShape.Circ.Sweep = 360.0#
                    Else
                        ' Partial arcs are mirrored: the start angle is measured the other way
                        ' round and the sweep is negated. A start of 90 with sweep 45 becomes
                        ' start 270, sweep -45.
                        If xShape.Circ.StartAngle > 0.0# Then
                            xShape.Circ.StartAngle = 360.0# - xShape.Circ.StartAngle
                        ElseIf xShape.Circ.StartAngle < 0.0# Then
                            xShape.Circ.StartAngle = 360.0# + xShape.Circ.StartAngle
                        End If
                        xShape.Circ.Sweep = -xShape.Circ.Sweep
                    End If
                    xCircle = New XCAMDLL.XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits,
                                                 xLandPattern.StoreUnits, xLandPattern.ExtractUnits,
                                                 xShape.Circ.D, xShape.Circ.StartAngle, xShape.Circ.Sweep)
                    xCircleArtwork = CreateCircleArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y,
                                                         BldId.LayerNames(CInt(xShape.iLyr)), xShape.Size.W,
                                                         bIsDrill, xShape.Rot, xCircle)
                    ' Only circle artworks carry the centroid over from the wizard artwork.
                    xCircleArtwork.Centroid = xShape.Centroid
                    xLandPattern.Add(xCircleArtwork)
                Case Shape.Line.Name
                    xLine = New XCAMDLL.XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits,
                                                xLandPattern.StoreUnits, xLandPattern.ExtractUnits,
                                                xShape.Line.Endpoint.X, xShape.Line.Endpoint.Y)
                    xLineArtwork = CreateLineArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y,
                                                    BldId.LayerNames(CInt(xShape.iLyr)), xShape.Size.W,
                                                    xShape.Rot, xLine)
                    xLandPattern.Add(xLineArtwork)
                Case Shape.Rect.Name
                    xRectangle = New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits,
                                xLandPattern.StoreUnits, xLandPattern.ExtractUnits, xShape.Rect.size.W,
                                xShape.Rect.size.H, 0, 0, 0, 0, XCAMDLL.XCAMCornerStyle.Straight,
                                XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight,
                                XCAMDLL.XCAMCornerStyle.Straight, True, True, True, True)
                    ' Rectangle and square primitives have zero corner radius and square corners;
                    ' only Filled comes from the artwork.
                    xRectangleArtwork = CreateRectangleArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y, BldId.LayerNames(CInt(xShape.iLyr)), xShape.Size.W, xShape.Filled, xShape.Rot, xRectangle)
                    xLandPattern.Add(xRectangleArtwork)
                Case Shape.Sqr.Name
                    ' A square uses Rect.size.W as its side; Rect.size.H is not used.
                    xSquare = New XCAMDLL.XCAMSquare(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits, xShape.Rect.size.W, 0, 0, 0, 0, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, True, True, True, True)
                    xSquareArtwork = CreateSquareArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y, BldId.LayerNames(CInt(xShape.iLyr)), xShape.Size.W, xShape.Filled, xShape.Rot, xSquare)
                    xLandPattern.Add(xSquareArtwork)
                Case Shape.PolyLn.Name
                    xPoly = CreatePoly(xLandPattern, xShape.PolyLine.Closed, xShape.PolyLine.Segments)
                    xPolyArtwork = CreatePolyArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y, BldId.LayerNames(CInt(xShape.iLyr)), xShape.Size.W, xShape.Filled, xShape.Rot, xPoly)
                    xLandPattern.Add(xPolyArtwork)
                Case Shape.Text.Name
                    ' The text source is the pattern name; no text string from the wizard artwork
                    ' is passed on.
                    xText = New XCAMDLL.XCAMText(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                xLandPattern.StoreUnits, xLandPattern.ExtractUnits, _
                                                     XCAMDLL.XCAMTextSource.PatternName)
                    xTextArtwork = CreateTextArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y, BldId.LayerNames(CInt(xShape.iLyr)), xShape.Rot, xShape.Size.H, xShape.Size.W, xText)
                    xLandPattern.Add(xTextArtwork)

                    'Addittionally set Text as Validation text if selected layer corresponds to Board Outline
                    If xShape.iLyr = LPCore.LayerNumber.SST Then
                        ' A second text artwork at the same position, size and layer, with
                        ' validation as its source; both are added.
                        xText = New XCAMDLL.XCAMText(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits, _
                                                         XCAMDLL.XCAMTextSource.Validation)
                        xTextArtwork = CreateTextArtwork(xLandPattern, xShape.Origin.X, xShape.Origin.Y, BldId.LayerNames(CInt(xShape.iLyr)), xShape.Rot, xShape.Size.H, xShape.Size.W, xText)
                        xLandPattern.Add(xTextArtwork)
                    End If
            End Select
        Next xShape
    End Sub

    ''' <summary>
    ''' Only the primitive is added here, and only when FindPrimitive finds no equal one. The
    ''' artwork itself is returned without being added, so the caller decides whether it goes to the
    ''' land pattern or to a pin.
    ''' </summary>
    Private Function CreateCircleArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xCircle As XCAMDLL.XCAMCircle) As XCAMDLL.XCAMCircleArtwork
        Dim xCircleArtwork As XCAMDLL.XCAMCircleArtwork
        Dim xExistingCircle As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing circle primitive that matches the required circle attributes
        xCircleArtwork = New XCAMDLL.XCAMCircleArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                         xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, _
                         Filled, Rotation)
        xExistingCircle = xLandPattern.FindPrimitive(xCircle)
        If xExistingCircle Is Nothing Then
            xLandPattern.Add(xCircle)
            xCircleArtwork.Primitive = xCircle
        Else
            ' The circle passed in is then left unused and never added, so several artworks share
            ' one primitive.
            xCircleArtwork.Primitive = xExistingCircle
        End If

        'finally return the artwork
        CreateCircleArtwork = xCircleArtwork
    End Function

    ''' <summary>
    ''' Same sharing rule as CreateCircleArtwork: the artwork is returned, not added.
    ''' </summary>
    Private Function CreateLineArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Rotation As Double, ByVal xLine As XCAMDLL.XCAMLine) As XCAMDLL.XCAMLineArtwork
        Dim xLineArtwork As XCAMDLL.XCAMLineArtwork
        Dim xExistingLine As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing line primitive that matches the required line attributes
        xLineArtwork = New XCAMDLL.XCAMLineArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                       xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, Rotation)
        xExistingLine = xLandPattern.FindPrimitive(xLine)
        If xExistingLine Is Nothing Then
            xLandPattern.Add(xLine)
            xLineArtwork.Primitive = xLine
        Else
            xLineArtwork.Primitive = xExistingLine
        End If

        'finally return the artwork
        CreateLineArtwork = xLineArtwork
    End Function

    ''' <summary>
    ''' Same sharing rule as CreateCircleArtwork: the artwork is returned, not added.
    ''' </summary>
    Private Function CreateRectangleArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xRectangle As XCAMDLL.XCAMRectangle) As XCAMDLL.XCAMRectangleArtwork
        Dim xRectangleArtwork As XCAMDLL.XCAMRectangleArtwork
        Dim xExistingRectangle As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing rectangle primitive that matches the required rectangle attributes
        xRectangleArtwork = New XCAMDLL.XCAMRectangleArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                            xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, _
                            Filled, Rotation)
        xExistingRectangle = xLandPattern.FindPrimitive(xRectangle)
        If xExistingRectangle Is Nothing Then
            xLandPattern.Add(xRectangle)
            xRectangleArtwork.Primitive = xRectangle
        Else
            xRectangleArtwork.Primitive = xExistingRectangle
        End If

        'finally return the artwork
        CreateRectangleArtwork = xRectangleArtwork
    End Function

    ''' <summary>
    ''' Same sharing rule as CreateCircleArtwork: the artwork is returned, not added.
    ''' </summary>
    Private Function CreateSquareArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xSquare As XCAMDLL.XCAMSquare) As XCAMDLL.XCAMSquareArtwork
        Dim xSquareArtwork As XCAMDLL.XCAMSquareArtwork
        Dim xExistingSquare As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing square primitive that matches the required square attributes
        xSquareArtwork = New XCAMDLL.XCAMSquareArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                         xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, Filled, Rotation)
        xExistingSquare = xLandPattern.FindPrimitive(xSquare)
        If xExistingSquare Is Nothing Then
            xLandPattern.Add(xSquare)
            xSquareArtwork.Primitive = xSquare
        Else
            xSquareArtwork.Primitive = xExistingSquare
        End If

        'finally return the artwork
        CreateSquareArtwork = xSquareArtwork
    End Function

    Private Function CreatePoly(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Closed As Boolean, ByVal Segments() As LPCore.Data.Structures.sPlySgmnt) As XCAMDLL.XCAMPoly
        '---------------------------------------------------------------------------
        'create a polyline (or polygon - depends on closed argument) primitive that
        'matches the attributes passed as arguments
        'the function creates the segment primitives it requires (lines, arcs)
        'and adds them to the polyline
        '---------------------------------------------------------------------------
        Dim xPoly As XCAMDLL.XCAMPoly
        Dim xLine As XCAMDLL.XCAMLine
        Dim xArc As XCAMDLL.XCAMCircle
        Dim Seg As LPCore.Data.Structures.sPlySgmnt
        Dim Startpoint As LPCore.Data.Structures.sLoc
        Dim Endpoint As LPCore.Data.Structures.sLoc
        Dim LineXY As LPCore.Data.Structures.sLoc
        Dim Center As LPCore.Data.Structures.sLoc
        Dim arcData As Calculations.sArcData

        'create polyline primitive
        xPoly = New XCAMDLL.XCAMPoly(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                       xLandPattern.StoreUnits, xLandPattern.ExtractUnits, Closed)

        'add to it each segment (a line or an arc)
        With Startpoint
            .X = 0# : .Y = 0#
        End With
        ' Segments must not be Nothing, since For Each over Nothing throws.
        For Each Seg In Segments
            If Seg.Type = Shape.Circ.Name Then
                'Arc primitive
                xArc = New XCAMDLL.XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                   xLandPattern.StoreUnits, xLandPattern.ExtractUnits, Seg.Circ.D, -Seg.Circ.StartAngle, -Seg.Circ.Sweep)
                ' The arc is placed with its center at the current pen position. The pen then
                ' moves to the arc end that GetArcData computes from the same negated angles.
                ' Primitive and pen must use the same angles, or every following line starts from
                ' the wrong point.
                With Center
                    .X = Startpoint.X
                    .Y = Startpoint.Y
                End With
                arcData = Calculations.GetArcData(Center, Seg.Circ.D, -Seg.Circ.StartAngle, -Seg.Circ.Sweep)
                With Startpoint
                    .X = arcData.EndPt.X
                    .Y = arcData.EndPt.Y
                End With
                'add the arc to the primitives
                xPoly.Add(xArc)
            Else
                'Line Primitive
                xLine = New XCAMDLL.XCAMLine(xLandPattern.Format, xLandPattern.ReadUnits, _
                                           xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                'compute x,y of line end point
                With LineXY
                    .X = Seg.Line.Endpoint.X
                    .Y = Seg.Line.Endpoint.Y
                End With
                With Endpoint
                    ' Segment endpoints are given relative to (0, 0), but the line primitive takes
                    ' an offset from the previous point. With the pen at (2, 1) and a segment
                    ' endpoint of (5, 3), the line gets (3, 2).
                    .X = LineXY.X - Startpoint.X
                    .Y = LineXY.Y - Startpoint.Y
                End With
                'endpoint of next segment will start from here
                With Startpoint
                    .X = LineXY.X
                    .Y = LineXY.Y
                End With
                'set attributes
                xLine.EndPointX = Endpoint.X
                xLine.EndPointY = Endpoint.Y
                'add the line to the primitives
                xPoly.Add(xLine)
            End If
        Next

        ' The poly is not looked up here. The sharing check happens in CreatePolyArtwork, so equal
        ' polys built twice end up as one primitive.
        CreatePoly = xPoly
    End Function

    ''' <summary>
    ''' Same sharing rule as CreateCircleArtwork; the poly passed in may be dropped in favour of an
    ''' equal one.
    ''' </summary>
    Private Function CreatePolyArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal LineWidth As Double, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xPoly As XCAMDLL.XCAMPoly) As XCAMDLL.XCAMPolyArtwork
        Dim xPolyArtwork As XCAMDLL.XCAMPolyArtwork
        Dim xExistingPoly As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing poly primitive that matches the required poly attributes
        xPolyArtwork = New XCAMDLL.XCAMPolyArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                         xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, LineWidth, Filled, Rotation)
        xExistingPoly = xLandPattern.FindPrimitive(xPoly)
        If xExistingPoly Is Nothing Then
            xLandPattern.Add(xPoly)
            xPolyArtwork.Primitive = xPoly
        Else
            xPolyArtwork.Primitive = xExistingPoly
        End If

        'finally return the artwork
        CreatePolyArtwork = xPolyArtwork
    End Function

    ''' <summary>
    ''' Same sharing rule as CreateCircleArtwork; the text artwork is created with its final flag
    ''' False.
    ''' </summary>
    Private Function CreateTextArtwork(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal X As Double, ByVal Y As Double, ByVal Layer As String, ByVal Rotation As Double, ByVal Height As Double, ByVal Width As Double, ByVal xText As XCAMDLL.XCAMText) As XCAMDLL.XCAMTextArtwork
        Dim xTextArtwork As XCAMDLL.XCAMTextArtwork
        Dim xExistingText As XCAMDLL.XCAMPrimitive

        'create the artwork and try to find an existing text primitive that matches the required text attributes
        xTextArtwork = New XCAMDLL.XCAMTextArtwork(xLandPattern.Format, xLandPattern.ReadUnits, _
                         xLandPattern.StoreUnits, xLandPattern.ExtractUnits, X, Y, Layer, Rotation, Height, Width, False)
        xExistingText = xLandPattern.FindPrimitive(xText)
        If xExistingText Is Nothing Then
            xLandPattern.Add(xText)
            xTextArtwork.Primitive = xText
        Else
            xTextArtwork.Primitive = xExistingText
        End If

        'finally return the artwork
        CreateTextArtwork = xTextArtwork
    End Function

    Private Sub CopyPadStacks2XPadstacks()
        '---------------------------------------------------------------------------------
        'wizard pad stacks may have different rotations
        'prior to creating the artworks we create a new set of pad stacks; pins that
        'need another rotation get their own copy of the pad stack later on
        '---------------------------------------------------------------------------------
        Dim i As Integer

        'deallocate, reallocate XPadstacks
        XPadStacks = Nothing
        If LandPatrn.PadStacks Is Nothing Then Exit Sub

        ' Zero-based like LandPatrn.PadStacks; an empty list gives an empty array.
        ReDim XPadStacks(LandPatrn.PadStacks.Count - 1)

        'copy padstacks on XPadStacks
        For i = 0 To LandPatrn.PadStacks.Count - 1
            CopyPadStack(LandPatrn.PadStacks(i), XPadStacks(i))
        Next i

    End Sub

    Private Sub CopyPadStack(ByVal CopyFrom As LPCore.Data.Structures.sPadstack, ByRef CopyTo As LPCore.Data.Structures.sPadstack)
        '---------------------------------------------------------------------------------
        'copy hole, name, rotation, symmetry and a copy of the artwork list
        '---------------------------------------------------------------------------------
        If CopyTo Is Nothing Then
            CopyTo = New LPCore.Data.Structures.sPadstack
        End If
        With CopyTo
            .Hole.DX = CopyFrom.Hole.DX
            .Hole.DY = CopyFrom.Hole.DY
            .Hole.Plate = CopyFrom.Hole.Plate
            .Name = CopyFrom.Name
            .Rot = CopyFrom.Rot
            .Sym = CopyFrom.Sym
            .iArt = Nothing
            If CopyFrom.iArt IsNot Nothing Then
                ' A new list, so adding or removing artworks on one stack leaves the other's list
                ' unchanged.
                .iArt = New List(Of LPCore.Data.Structures.sArt)(CopyFrom.iArt)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Wraps a given primitive in a pad, using an equal primitive already in the land pattern when
    ''' there is one.
    ''' </summary>
    Private Function CreatePad(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal OriginX As Double, ByVal OriginY As Double, ByVal Layer As String, ByVal Filled As Boolean, ByVal Rotation As Double, ByVal xPrimitive As XCAMDLL.XCAMPrimitive) As XCAMDLL.XCAMPad
        Dim xPad As XCAMDLL.XCAMPad
        Dim xExistingPrimitive As XCAMDLL.XCAMPrimitive

        'create an xCAM pad
        xPad = New XCAMDLL.XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, _
                                   xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        With xPad
            .Filled = Filled
            .Layer = Layer
            .Rotation = Rotation
            'find the primitive that matches the requried primitive, or add the required primitive to the 
            'land pattern primitives and set this primitive as the pad's primitive
            xExistingPrimitive = xLandPattern.FindPrimitive(xPrimitive)
            If xExistingPrimitive Is Nothing Then
                xLandPattern.Add(xPrimitive)
                .Primitive = xPrimitive
            Else
                .Primitive = xExistingPrimitive
            End If
        End With

        'return created pad to the calling routine
        CreatePad = xPad
    End Function

    ''' <summary>
    ''' Builds one pad stack from a wizard stack's artworks. It returns Nothing only when iArt is
    ''' Nothing; if every pad is skipped, an empty stack comes back.
    ''' </summary>
    Private Function CreatePadstack(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal iStk As LPCore.Data.Structures.sPadstack) As XCAMDLL.XCAMPadstack
        Dim xPadstack As XCAMDLL.XCAMPadstack = Nothing
        Dim xPad As XCAMDLL.XCAMPad = Nothing
        Dim bPadAdded As Boolean = False
        Dim xArt As LPCore.Data.Structures.sArt

        'prepare the padstack interpreting each pad and adding as necessary the
        'corresponding primitives to the existing land pattern primitive set
        If iStk.iArt IsNot Nothing Then
            xPadstack = New XCAMDLL.XCAMPadstack(xLandPattern.Format, xLandPattern.ReadUnits, _
                xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
            bPadAdded = False
            For Each xArt In iStk.iArt
                'interpret every artwork on pad stack as pad setting its primitive as required
                xPad = CreatePad(xLandPattern, xArt)

                If xPad IsNot Nothing Then
                    'synchronize artwork rotation with pad stack rotation
                    xPad.Rotation = iStk.Rot

                    ' For D-shaped pads the angle is mirrored: 90 becomes 270, and zero stays
                    ' zero.
                    If xArt.Type = Shape.DRect.Name Then
                        If xPad.Rotation > 0# Then
                            xPad.Rotation = 360.0# - xPad.Rotation
                        ElseIf xPad.Rotation < 0 Then
                            xPad.Rotation = 360.0# + xPad.Rotation
                        End If
                    End If

                    'add pad to pad stack
                    xPadstack.Add(xPad)
                End If
            Next
        End If

        'Return build pad stack to the calling site
        CreatePadstack = xPadstack
    End Function

    Private Sub CreatePadstacks(ByRef xLandPattern As XCAMDLL.XCAMLandPattern)
        Dim xPadstack As XCAMDLL.XCAMPadstack
        Dim xListOfCreatedPadstacks As List(Of XCAMDLL.XCAMPadstack) = Nothing
        Dim iStk As LPCore.Data.Structures.sPadstack

        'create a padstack for each XPadStack and add the ones not yet in the land pattern
        XStacks = New List(Of XCAMDLL.XCAMPadstack)
        If XPadStacks IsNot Nothing Then
            ' Stacks are processed in XPadStacks order, and XStacks gets one entry for each, so
            ' CreatePin picks a pin's land pattern pad stack by its iStk index there.
            For Each iStk In XPadStacks
                xPadstack = CreatePadstack(xLandPattern, iStk)
                'a stack without artworks still takes its position, as an empty pad stack
                If xPadstack Is Nothing Then
                    xPadstack = New XCAMDLL.XCAMPadstack(xLandPattern.Format, xLandPattern.ReadUnits, _
                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                End If
                'add decal name to padstack (will be used to synchronize pad stacks)
                xPadstack.Username = iStk.Name
                Dim existing As XCAMDLL.XCAMPadstack = xLandPattern.FindPadstack(xPadstack)
                ' When an equal pad stack is already present, the new one is dropped and the
                ' existing one takes this position.
                If existing Is Nothing Then
                    xLandPattern.Add(xPadstack)
                    existing = xPadstack
                End If
                XStacks.Add(existing)
            Next
        End If

        'add an empty pad stack - used only if pins are shown as Drill Pattern
        If ThisDoc.Comp.Pins.ShowType = 2 Then
            ' Built with fixed format and unit codes rather than those of xLandPattern, and holds
            ' no pads.
            Dim xTable As New XCAMDLL.XCAMPadstack(PrilaRo.PCBFormat.XCAM, PrilaRo.Units.Millimeters, PrilaRo.Units.Millimeters, PrilaRo.Units.Millimeters)
            Dim s As XCAMDLL.XCAMPadstack = xLandPattern.FindPadstack(xTable)
            If s Is Nothing Then
                xLandPattern.Add(xTable)
                s = xTable
            Else
                xLandPattern.Add(s)
            End If
            XStacks.Add(s)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the layer is one of the four excluded ones, when the shape type is not
    ''' handled, or when the size the branch checks is zero.
    ''' </summary>
    Private Function CreatePad(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal iPadArt As LPCore.Data.Structures.sArt) As XCAMDLL.XCAMPad
        '---------------------------------------------------------------------------
        'based on Pad Artwork create the required xCAM pad primitive 
        'the primitive will be linked to pads in pad stacks that use this artwork
        'thermal and antipad primitives are attached to the pad as required
        '----------------------------------------------------------------------------
        Dim Added As Boolean = False

        CreatePad = New XCAMDLL.XCAMPad(xLandPattern.Format, xLandPattern.ReadUnits, _
                                   xLandPattern.StoreUnits, xLandPattern.ExtractUnits)

        ' Layer and Filled are set before the checks below and are lost whenever the pad is
        ' discarded at the end.
        With CreatePad
            .Filled = iPadArt.Filled
            .Layer = BldId.LayerNames(CInt(iPadArt.iLyr))
        End With
        Select Case BldId.LayerNames(CInt(iPadArt.iLyr))
            ' Layers are compared by name, so any layer whose name equals one of these four yields
            ' no pad.
            Case BldId.LayerNames(15), BldId.LayerNames(17), BldId.LayerNames(16), BldId.LayerNames(18)
                'no pad is created on these layers
            Case Else
                Select Case iPadArt.Type
                    Case Shape.Circ.Name
                        If iPadArt.Circ.D <> 0# Then
                            ' Thermal and antipad are attached before the main primitive. They are
                            ' created only for shapes that pass the zero-size check, so a rejected
                            ' pad adds no thermal or antipad primitive.
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            ' Pads always get a full circle (start 0, sweep 360), whatever arc
                            ' values the artwork holds.
                            Dim dfltCircle As New XCAMDLL.XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                               xLandPattern.StoreUnits, xLandPattern.ExtractUnits, _
                                               iPadArt.Circ.D, 0.0#, 360.0#)
                            'search for an existing circle primtive... and if found use it otherwise
                            'set the circle as a land pattern primitive
                            Dim copyCircle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltCircle)
                            If copyCircle Is Nothing Then
                                xLandPattern.Add(dfltCircle)
                                CreatePad.Primitive = dfltCircle
                            Else
                                CreatePad.Primitive = copyCircle
                            End If
                            Added = True
                        End If
                    Case Shape.Sqr.Name
                        If iPadArt.Rect.size.W <> 0.0# Then
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            Dim dfltSquare As New XCAMDLL.XCAMSquare(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        0, 0, 0, 0, _
                                                                        XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        True, True, True, True)
                            Dim copySquare As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltSquare)
                            If copySquare Is Nothing Then
                                xLandPattern.Add(dfltSquare)
                                CreatePad.Primitive = dfltSquare
                            Else
                                CreatePad.Primitive = copySquare
                            End If
                            Added = True
                        End If
                    Case Shape.Rect.Name
                        If iPadArt.Rect.size.W <> 0.0# Then
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            Dim dfltRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        iPadArt.Rect.size.H, 0, 0, 0, 0, _
                                                                        XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        True, True, True, True)
                            Dim copyRectangle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltRectangle)
                            If copyRectangle Is Nothing Then
                                xLandPattern.Add(dfltRectangle)
                                CreatePad.Primitive = dfltRectangle
                            Else
                                CreatePad.Primitive = copyRectangle
                            End If
                            Added = True
                        End If
                    Case Shape.RndRect.Name
                        If iPadArt.Rect.size.W <> 0.0# Then
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            ' All four corners use iPadArt.Size.W as radius, so here Size.W acts
                            ' as the corner radius, not a line width.
                            Dim dfltRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        iPadArt.Rect.size.H, iPadArt.Size.W, iPadArt.Size.W, iPadArt.Size.W, iPadArt.Size.W, XCAMDLL.XCAMCornerStyle.Round, _
                                                                        XCAMDLL.XCAMCornerStyle.Round, XCAMDLL.XCAMCornerStyle.Round, XCAMDLL.XCAMCornerStyle.Round, _
                                                                        True, True, True, True)
                            Dim copyRectangle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltRectangle)
                            If copyRectangle Is Nothing Then
                                xLandPattern.Add(dfltRectangle)
                                CreatePad.Primitive = dfltRectangle
                            Else
                                CreatePad.Primitive = copyRectangle
                            End If
                            Added = True
                        End If
                    Case Shape.DRect.Name
                        If iPadArt.Rect.size.W <> 0.0# Then
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            ' Only the second and fourth corners are rounded, each with radius H /
                            ' 2. A 2.0 by 1.0 pad gets radius 0.5 on those corners and square
                            ' corners elsewhere.
                            Dim dfltRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        iPadArt.Rect.size.H, 0, (iPadArt.Rect.size.H / 2.0#), 0, (iPadArt.Rect.size.H / 2.0#), XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        XCAMDLL.XCAMCornerStyle.Round, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Round, _
                                                                        True, True, True, True)
                            Dim copyRectangle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltRectangle)
                            If copyRectangle Is Nothing Then
                                xLandPattern.Add(dfltRectangle)
                                CreatePad.Primitive = dfltRectangle
                            Else
                                CreatePad.Primitive = copyRectangle
                            End If
                            Added = True
                        End If
                    Case Shape.Oblong.Name
                        If iPadArt.Rect.size.W <> 0.0# Then
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            ' All four corners take radius H / 2, so a 3.0 by 1.0 pad gets radius
                            ' 0.5 on every corner.
                            Dim dfltRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        iPadArt.Rect.size.H, (iPadArt.Rect.size.H / 2.0#), (iPadArt.Rect.size.H / 2.0#), (iPadArt.Rect.size.H / 2.0#), (iPadArt.Rect.size.H / 2.0#), XCAMDLL.XCAMCornerStyle.Round, _
                                                                        XCAMDLL.XCAMCornerStyle.Round, XCAMDLL.XCAMCornerStyle.Round, XCAMDLL.XCAMCornerStyle.Round, _
                                                                        True, True, True, True)
                            Dim copyRectangle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltRectangle)
                            If copyRectangle Is Nothing Then
                                xLandPattern.Add(dfltRectangle)
                                CreatePad.Primitive = dfltRectangle
                            Else
                                CreatePad.Primitive = copyRectangle
                            End If
                            Added = True
                        End If
                    Case Shape.PolyLn.Name
                        ' The polyline segments are not used. The pad is a plain square-cornered
                        ' rectangle of Rect.size, and the size check uses Rect.size.W, as for
                        ' rectangles.
                        If iPadArt.Rect.size.W <> 0.0# Then
                            'used in fiducials
                            CreateThermalAndAntipad(xLandPattern, CreatePad, iPadArt)
                            Dim dfltRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Rect.size.W, _
                                                                        iPadArt.Rect.size.H, 0, 0, 0, 0, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                        True, True, True, True)
                            Dim copyRectangle As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltRectangle)
                            If copyRectangle Is Nothing Then
                                xLandPattern.Add(dfltRectangle)
                                CreatePad.Primitive = dfltRectangle
                            Else
                                CreatePad.Primitive = copyRectangle
                            End If
                            Added = True
                        End If
                End Select
        End Select
        ' Added stays False for unhandled types, excluded layers and zero sizes, and the pad built
        ' above is then discarded.
        If Not Added Then
            CreatePad = Nothing
        End If
    End Function

    Private Sub CreateThermalAndAntipad(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByRef Pad As XCAMDLL.XCAMPad, ByVal iPadArt As LPCore.Data.Structures.sArt)
        '----------------------------------------
        'creates Thermal and Antipad primitives
        '----------------------------------------
        If iPadArt.Thrml.IDX <> 0.0# Then
            Dim dfltThermal As New XCAMDLL.XCAMThermal(xLandPattern.Format, xLandPattern.ReadUnits, _
                   xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Thrml.IDX, iPadArt.Thrml.ODX, iPadArt.Thrml.NoSpokes, iPadArt.Thrml.SpokeAng, iPadArt.Thrml.SpokeW)

            Dim copyThermal As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltThermal)
            If copyThermal Is Nothing Then
                xLandPattern.Add(dfltThermal)
                Pad.Thermal = dfltThermal
            Else
                Pad.Thermal = copyThermal
            End If
        End If

        ' A zero antipad value means no antipad primitive.
        If iPadArt.Antipad <> 0.0# Then
            Dim dfltAntipad As New XCAMDLL.XCAMAntipad(xLandPattern.Format, xLandPattern.ReadUnits, _
              xLandPattern.StoreUnits, xLandPattern.ExtractUnits, iPadArt.Antipad)
            Dim copyAntipad As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(dfltAntipad)
            If copyAntipad Is Nothing Then
                xLandPattern.Add(dfltAntipad)
                Pad.Antipad = dfltAntipad
            Else
                Pad.Antipad = copyAntipad
            End If
        End If

    End Sub

    Private Sub CopyPins2XPins()
        '------------------------------------------------------------------
        'copy Pins to XPins - pins whose rotation differs from their pad
        'stack rotation get a pad stack copy with the pin rotation
        '------------------------------------------------------------------
        Dim i As Integer

        'deallocate, reallocate XPins (ok, if LandPatrn.Pins is nothing then nothing is copied)
        XPins = Nothing
        ' XPadStacks must already be filled by CopyPadStacks2XPadstacks, since each pin's iStk is
        ' looked up there.
        If LandPatrn.Pins Is Nothing Then Exit Sub
        ReDim XPins(UBound(LandPatrn.Pins))

        'copy pins on XPins
        For i = 1 To UBound(LandPatrn.Pins)
            CopyPins2XPin(LandPatrn.Pins(i), XPins(i))
            ' CreatePadstack overwrites every pad's rotation with the stack rotation. So a pin
            ' whose rotation differs from its stack's needs a stack that carries the pin rotation
            ' itself.
            If XPins(i).Rot <> XPadStacks(XPins(i).iStk).Rot Then
                'search for a padstack with the same name and the same rotation - if found use it (if not create
                'a new one with the same properties as XPadStacks(XPins(i).iStk))
                Dim stkName As String = XPadStacks(XPins(i).iStk).Name
                Dim j, n As Integer
                n = UBound(XPadStacks)
                For j = 0 To n
                    If XPadStacks(j).Name = stkName And XPadStacks(j).Rot = XPins(i).Rot Then Exit For
                Next
                ' When no stack matched, the For loop leaves j at n + 1, so j is also the index of
                ' the slot appended below. Example: stacks 0 to 2, a pin at 90 on a stack at 0,
                ' and no match. j becomes 3, the array grows to four entries and the pin points at
                ' entry 3.
                If j > n Then
                    'not found need to create a copy padstack forcing the pad stack rotation to be pin rotation
                    ReDim Preserve XPadStacks(j)
                    CopyPadStack(XPadStacks(XPins(i).iStk), XPadStacks(j))
                    XPadStacks(j).Rot = XPins(i).Rot
                End If
                XPins(i).iStk = j
            End If
        Next i
    End Sub

    Private Sub CopyPins2XPin(ByVal CopyFrom As LPCore.Data.Structures.sPin, ByRef CopyTo As LPCore.Data.Structures.sPin)
        '----------------------------------
        ' Copy everything including Rotaion
        '----------------------------------
        With CopyTo
            .bShow = CopyFrom.bShow
            .iShow = CopyFrom.iShow
            .Hole.DX = CopyFrom.Hole.DX
            .Hole.DY = CopyFrom.Hole.DY
            .Hole.Plate = CopyFrom.Hole.Plate
            .iStk = CopyFrom.iStk
            .Loc.X = CopyFrom.Loc.X
            .Loc.Y = CopyFrom.Loc.Y
            .Name = CopyFrom.Name
            .Rot = CopyFrom.Rot
        End With
    End Sub

    Private Function CreatePin(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Name As String, ByVal X As Double, ByVal Y As Double, ByVal tX As Double, ByVal tY As Double, ByVal Type As XCAMDLL.XCAMPinType, ByVal xPadstack As XCAMDLL.XCAMPadstack) As XCAMDLL.XCAMPin
        '------------------------------------------------------------------------------
        'create a pin with the required attributes and a padstack
        '------------------------------------------------------------------------------
        CreatePin = New XCAMDLL.XCAMPin(xLandPattern.Format, xLandPattern.ReadUnits, _
                                        xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        With CreatePin
            .Name = Name
            .X = X : .Y = Y
            .PinNumberX = tX : .PinNumberY = tY
            .PinType = Type
            .Padstack = xPadstack
        End With
    End Function

    ''' <summary>
    ''' i is the caller's pin loop index, or 0 for mounting holes and keys; it only decides whether
    ''' this pin receives the tab artwork.
    ''' </summary>
    Private Function CreatePin(ByVal xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Pin As LPCore.Data.Structures.sPin, ByVal i As Integer) As XCAMDLL.XCAMPin
        '--------------------------------------------------------------------------------------
        'create an XCAM Pin from input data and their associated existing primitives
        '--------------------------------------------------------------------------------------
        Dim xPin As New XCAMDLL.XCAMPin(xLandPattern.Format, xLandPattern.ReadUnits, _
                                xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
        With xPin
            .Name = Pin.Name
            ' A pin with no name comes back with only its name set, with no position, hole or pad
            ' stack, and the caller still adds it.
            If .Name IsNot Nothing Then
                .X = Pin.Loc.X
                .Y = Pin.Loc.Y
                .PinNumberX = Pin.Loc.X
                .PinNumberY = Pin.Loc.Y

                'create a hole artwork and add it to the pin
                If Not Pin.bShow Then Pin.Hole.DX = 0.0#
                ' Only an unplated hole changes the pin type; plated or absent holes leave the
                ' constructor default.
                If Pin.Hole.DX > 0.0# And Not Pin.Hole.Plate Then
                    .PinType = XCAMDLL.XCAMPinType.Mechanical
                End If
                If Pin.Hole.DX > 0.0# Then
                    Dim xHole As New XCAMDLL.XCAMHole(xLandPattern.Format, xLandPattern.ReadUnits, xLandPattern.StoreUnits, xLandPattern.ExtractUnits)
                    xHole.Plated = Pin.Hole.Plate
                    'create a circle of Pin.Hole.DX and attach it to the pin
                    'an existing primitive circle having the desired size is reused
                    If Pin.Hole.DY = 0.0# Then
                        Dim xCircle As New XCAMDLL.XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, _
                              xLandPattern.StoreUnits, xLandPattern.ExtractUnits, Pin.Hole.DX, 0.0#, 360.0#)
                        Dim copy As XCAMDLL.XCAMPrimitive = xLandPattern.FindPrimitive(xCircle)
                        If copy Is Nothing Then
                            xLandPattern.Add(xCircle)
                            xHole.Primitive = xCircle
                        Else
                            xHole.Primitive = copy
                        End If
                    End If
                    .Add(xHole)
                End If
                If Pin.bShow Then
                    'set its padstack to match the pad in the pin its numbered tab is shown
                    .Padstack = XStacks(Pin.iStk)
                    ' Tab artwork goes only to the pin whose index equals UBound(XPins).
                    If i > 0 AndAlso i = UBound(XPins) Then
                        If LandPatrn.TabStackArt IsNot Nothing Then
                            'artwork of the tab added to the last pin
                            For Each xArt As LPCore.Data.Structures.sArt In LandPatrn.TabStackArt
                                Select Case xArt.Type
                                    Case Shape.Rect.Name
                                        Dim xDefaultRectangle As New XCAMDLL.XCAMRectangle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                                                    xLandPattern.StoreUnits, xLandPattern.ExtractUnits, xArt.Rect.size.W, _
                                                                                    xArt.Rect.size.H, 0, 0, 0, 0, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                                    XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, _
                                                                                    True, True, True, True)
                                        ' The check is on the length of the whole list, so with
                                        ' two or more tab artworks even one at (0, 0) becomes a
                                        ' pin artwork.
                                        If LandPatrn.TabStackArt.Length = 1 AndAlso xArt.Origin.X = 0.0# And xArt.Origin.Y = 0.0# Then
                                            'a single pad without displacement - so no need for a separate artwork
                                            Dim xPad As XCAMDLL.XCAMPad = CreatePad(xLandPattern, xArt.Origin.X, xArt.Origin.Y,
                                                             BldId.LayerNames(CInt(xArt.iLyr)), xArt.Filled,
                                                             xArt.Rot, xDefaultRectangle)
                                            'link it to a copy of the pin padstack, which other pins may share
                                            Dim xTabStack As XCAMDLL.XCAMPadstack = .Padstack.Clone
                                            xTabStack.Add(xPad)
                                            xLandPattern.Add(xTabStack)
                                            .Padstack = xLandPattern.FindPadstack(xTabStack)
                                        Else
                                            'otherwise more than one artwork (or an explicit displacement from pad stack rotation center)
                                            'so an artwork
                                            Dim xRectangularArtwork As XCAMDLL.XCAMRectangleArtwork = CreateRectangleArtwork(
                                            xLandPattern, xArt.Origin.X, xArt.Origin.Y,
                                                BldId.LayerNames(CInt(xArt.iLyr)), xArt.Size.W, xArt.Filled,
                                                xArt.Rot, xDefaultRectangle)
                                            'link the artwork to the pin
                                            .Add(xRectangularArtwork)
                                        End If
                                    Case Shape.Sqr.Name
                                        Dim xDefaultSquare As New XCAMDLL.XCAMSquare(xLandPattern.Format, xLandPattern.ReadUnits,
                                                                                     xLandPattern.StoreUnits, xLandPattern.ExtractUnits, xArt.Rect.size.W,
                                                                                     0, 0, 0, 0, XCAMDLL.XCAMCornerStyle.Straight,
                                                                                     XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight, XCAMDLL.XCAMCornerStyle.Straight,
                                                                                     True, True, True, True)
                                        If LandPatrn.TabStackArt.Length = 1 AndAlso xArt.Origin.X = 0.0# And xArt.Origin.Y = 0.0# Then
                                            'a single pad without displacement - so no need for a separate artwork
                                            Dim xPad As XCAMDLL.XCAMPad = CreatePad(xLandPattern, xArt.Origin.X, xArt.Origin.Y,
                                                             BldId.LayerNames(CInt(xArt.iLyr)), xArt.Filled,
                                                             xArt.Rot, xDefaultSquare)
                                            'link the pad to a copy of the pin padstack, which other pins may share
                                            Dim xTabStack As XCAMDLL.XCAMPadstack = .Padstack.Clone
                                            xTabStack.Add(xPad)
                                            xLandPattern.Add(xTabStack)
                                            .Padstack = xLandPattern.FindPadstack(xTabStack)
                                        Else
                                            'otherwise more than one artwork (or an explicit displacement from pad stack rotation center)
                                            'so an artwork
                                            Dim xSquareArtwork As XCAMDLL.XCAMSquareArtwork = CreateSquareArtwork(
                                            xLandPattern, xArt.Origin.X, xArt.Origin.Y,
                                                BldId.LayerNames(CInt(xArt.iLyr)), xArt.Size.W, xArt.Filled,
                                                xArt.Rot, xDefaultSquare)
                                            'link the artwork to the pin
                                            .Add(xSquareArtwork)
                                        End If
                                    ' A polyline tab always becomes a pin artwork, never a pad;
                                    ' tab artworks of other types are ignored.
                                    Case Shape.PolyLn.Name
                                        Dim xLandPatternPoly As XCAMDLL.XCAMPoly = CreatePoly(xLandPattern, xArt.PolyLine.Closed, xArt.PolyLine.Segments)
                                        Dim xPolyArtwork As XCAMDLL.XCAMPolyArtwork = CreatePolyArtwork(xLandPattern, xArt.Origin.X, xArt.Origin.Y, BldId.LayerNames(CInt(xArt.iLyr)), xArt.Size.W, xArt.Filled, xArt.Rot, xLandPatternPoly)
                                        .Add(xPolyArtwork)
                                End Select
                            Next xArt
                        End If
                    End If
                Else
                    'add last padstack to all pins with show = false
                    .Padstack = XStacks(XStacks.Count - 1)
                End If
            End If
        End With
        CreatePin = xPin
    End Function

    Private Sub CreateFiducial(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Fiducial As LPCore.Data.Structures.sFid)
        '-----------------------------------------------------------------------
        ' fiducial will be a pin on the board defined using sFid structure
        '-----------------------------------------------------------------------
        Dim xFiducialPadstack As XCAMDLL.XCAMPadstack = Nothing
        Dim xFiducialArtworks As List(Of XCAMDLL.XCAMArtwork) = Nothing
        Dim xPin As XCAMDLL.XCAMPin
        Dim xArt As LPCore.Data.Structures.sArt

        'prepare a list of artworks (for keepout) and add a padstack for copper
        For Each xArt In Fiducial.Art
            ' Keepout is recognised by layer name only; every other artwork is treated as copper
            ' and becomes a pad when CreatePad builds one.
            If BldId.LayerNames(CInt(xArt.iLyr)) = "KEEPOUT TOP SIDE" Then
                Dim xKeepoutCircle As New XCAMDLL.XCAMCircle(xLandPattern.Format, xLandPattern.ReadUnits, _
                                                             xLandPattern.StoreUnits, xLandPattern.ExtractUnits, _
                                                             xArt.Circ.D, 0.0#, 360.0#)
                ' The keepout circle is centred on the pin with line width 0. CreateCircleArtwork
                ' does not add the artwork to the land pattern, so it ends up only on the pin.
                Dim xKeepoutArtwork As XCAMDLL.XCAMCircleArtwork = CreateCircleArtwork(xLandPattern, 0.0#, 0.0#, _
                                                             BldId.LayerNames(CInt(xArt.iLyr)), 0.0#, xArt.Filled, xArt.Rot, xKeepoutCircle)
                If xFiducialArtworks Is Nothing Then
                    xFiducialArtworks = New List(Of XCAMDLL.XCAMArtwork)
                End If
                xFiducialArtworks.Add(xKeepoutArtwork)
            Else
                Dim xFiducialCopper As XCAMDLL.XCAMPad = CreatePad(xLandPattern, xArt)
                If xFiducialPadstack Is Nothing Then
                    xFiducialPadstack = New XCAMDLL.XCAMPadstack(xLandPattern.Format, _
                                                                 xLandPattern.ReadUnits, _
                                                                 xLandPattern.StoreUnits, _
                                                                 xLandPattern.ExtractUnits)
                    ' The stack takes the fiducial's StkName once, when the first copper artwork
                    ' creates it.
                    xFiducialPadstack.Username = Fiducial.StkName
                End If
                If xFiducialCopper IsNot Nothing Then xFiducialPadstack.Add(xFiducialCopper)
            End If
        Next

        'check if an identical padstack already exists in the land pattern
        Dim old As XCAMDLL.XCAMPadstack = xLandPattern.FindPadstack(xFiducialPadstack)
        If old Is Nothing Then
            xLandPattern.Add(xFiducialPadstack)
        Else
            xFiducialPadstack = old
        End If

        '...and a pin with the fiducial name
        xPin = CreatePin(xLandPattern, Fiducial.Name, Fiducial.Loc.X, Fiducial.Loc.Y, Fiducial.Loc.X, Fiducial.Loc.Y, XCAMDLL.XCAMPinType.Fiducial, xFiducialPadstack)

        'add the keepout artworks to the pin
        If xFiducialArtworks IsNot Nothing Then
            For Each xArtwork As XCAMDLL.XCAMArtwork In xFiducialArtworks
                xPin.Add(xArtwork)
            Next
        End If

        'add newly created pin to xLandPattern pin list
        xLandPattern.Add(xPin)
    End Sub

    Private Sub CreatePins(ByRef xLandPattern As XCAMDLL.XCAMLandPattern)
        Dim i As Integer
        Dim xPin As XCAMDLL.XCAMPin
        Dim ii As Integer
        Dim xMtg As XCAMDLL.XCAMPin
        Dim iv As Integer
        Dim xKey As XCAMDLL.XCAMPin
        Dim xFid As LPCore.Data.Structures.sFid

        'create and add to the land pattern all pins
        If XPins IsNot Nothing Then
            For i = 1 To UBound(XPins)
                ' Pins with iShow equal to 1 get no pin at all. bShow separately decides the hole
                ' and pad stack inside CreatePin.
                If XPins(i).iShow <> 1 Then
                    xPin = CreatePin(xLandPattern, XPins(i), i)
                    xLandPattern.Add(xPin)
                End If
            Next i
        End If

        'create and add XCAM mounting holes
        If LandPatrn.Mtg IsNot Nothing Then
            ' Mounting holes and keys are read from LandPatrn directly and indexed from 1. The
            ' rotation copies made in CopyPins2XPins do not apply to them, and their iStk is used
            ' as stored.
            For ii = 1 To UBound(LandPatrn.Mtg)
                xMtg = CreatePin(xLandPattern, LandPatrn.Mtg(ii), 0)
                xLandPattern.Add(xMtg)
            Next ii
        End If

        'create and add XCAM keys
        If LandPatrn.Key IsNot Nothing Then
            For iv = 1 To UBound(LandPatrn.Key)
                xKey = CreatePin(xLandPattern, LandPatrn.Key(iv), 0)
                xLandPattern.Add(xKey)
            Next iv
        End If

        'Create and add Fiducials
        If LandPatrn.Fiducials IsNot Nothing Then
            ' Fiducials come after all other pins, each with its own pad stack lookup.
            For Each xFid In LandPatrn.Fiducials
                CreateFiducial(xLandPattern, xFid)
            Next xFid
        End If

    End Sub

    Private Sub CreateAttributes(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Attribs() As Globals.sAttrib)
        '-----------------------------------------------------------------------------------------------------------------------------
        ' 1. Go through the Attributes marked for inclusion
        ' 2. Height, description, device type and decal name set the corresponding land pattern properties
        ' 3. Any other attribute is added to xLandPattern as user data with its name and value
        '-----------------------------------------------------------------------------------------------------------------------------

        Dim xAttrib As Globals.sAttrib
        Dim xUserData As XCAMDLL.XCAMUserData

        If Attribs Is Nothing Then Exit Sub
        For Each xAttrib In Attribs
            If xAttrib.include Then
                ' Names are compared ignoring case. The first two default attribute names are
                ' taken by position in DfltPref.Glbl.Attribs, and the first matching branch wins.
                If xAttrib.Name.ToString.ToLower = DfltPref.Glbl.Attribs(0).Name.ToLower Then
                    ' Height comes from LandPatrn.Dimens.H; the attribute's own value is not used.
                    xLandPattern.Height = LandPatrn.Dimens.H
                ElseIf xAttrib.Name.ToString.ToLower = DfltPref.Glbl.Attribs(1).Name.ToLower Then
                    xLandPattern.Description = xAttrib.Value
                ElseIf xAttrib.Name.ToLower = DfltPref.Wzrd.CadTool.Pads.Partype.ToLower _
                Then
                    xLandPattern.UserDeviceName = xAttrib.Value
                ElseIf xAttrib.Name.ToLower = DfltPref.Wzrd.CadTool.Pads.Decal.ToLower Then
                    xLandPattern.UserLandPatternName = xAttrib.Value
                Else
                    ' User data is built with fixed format and unit codes rather than those of the
                    ' land pattern.
                    xUserData = New XCAMDLL.XCAMUserData(PrilaRo.PCBFormat.XCAM, _
                                         PrilaRo.Units.Millimeters, _
                                         PrilaRo.Units.Millimeters, _
                                         PrilaRo.Units.Millimeters)
                    xUserData.Name = xAttrib.Name
                    xUserData.Value = xAttrib.Value.ToString
                    xLandPattern.Add(xUserData)
                End If
            End If
        Next xAttrib
    End Sub

    ''' <summary>
    ''' Fills xLandPattern from LandPatrn and ThisDoc; XPadStacks and XPins are rebuilt on each
    ''' call.
    ''' </summary>
    Public Sub CreateXLandPattern(ByRef xLandPattern As XCAMDLL.XCAMLandPattern, ByVal Attribs() As Globals.sAttrib)
        'set the land pattern units, name and family
        Select Case ThisDoc.Unit
            Case Globals.iUnit.Micrometers
                xLandPattern.LandPatternUnits = PrilaRo.Units.Microns
            Case Globals.iUnit.Inches
                xLandPattern.LandPatternUnits = PrilaRo.Units.Inches
            Case Globals.iUnit.Mils
                xLandPattern.LandPatternUnits = PrilaRo.Units.Mils
            ' Any other unit falls back to millimetres.
            Case Else
                xLandPattern.LandPatternUnits = PrilaRo.Units.Millimeters
        End Select
        xLandPattern.Name = LandPatrn.Name
        xLandPattern.Family = ThisDoc.Comp.LogicFamily

        'create artworks
        CreateArtworks(xLandPattern)
        'create padstacks
        CopyPadStacks2XPadstacks()
        CopyPins2XPins()
        CreatePadstacks(xLandPattern)
        'create xCAM pins
        CreatePins(xLandPattern)

        'create attributes
        CreateAttributes(xLandPattern, Attribs)
    End Sub
End Module
