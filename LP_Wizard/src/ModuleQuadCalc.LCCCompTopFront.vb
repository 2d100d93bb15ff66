' Builds the onionskin outline of a leadless chip carrier package in a top view and a front view.
' Every piece of art goes into LandPatrn.Comp, and the front-view dimensions go into
' LandPatrn.DimPts. Both routines read nominal and maximum sizes from ThisDoc.Comp.Dimens, take
' pitch and pin data from LandPatrn, and centre the drawing on 0,0. Each piece is added the same
' way: GetCompArtSize or GetDimArtSize gives the slot, ReDim Preserve grows the array to that
' slot, and the new element is assigned. The top view uses CornerPins to find the side each pin
' sits on, and the pin counts A and B for the two row lengths.
Option Strict Off
Option Explicit On
Imports System.Math
Imports LPWControlLibrary.GlobalConstants
Imports LPCore
Imports LPCore.Data.Structures


Partial Module ModuleQuadCalc
#Region "DECLARATIONS"

    'Calculation Variables

#End Region


#Region "FUNCTIONS"
    ''' <summary>
    ''' Draws the top view in four passes: a marker per signal pin, the gap lines between
    ''' neighbouring pads, a termination rectangle over each shown pin, and four corner pieces that
    ''' close the outline. Later passes reuse ptT1, ptEnd, iPadFill and pad as left by earlier ones,
    ''' so the pass order matters.
    ''' </summary>
    Private Sub AddLCCCompTop()
        'LCC COMPONENT LAYOUT
        'T1 at ends of L1, T2 at ends of L2
        'Centered about 0,0; single pin onionskin.
        ' Defined in terms of lines and circles.
        'Create component PadDesign (made of primitives) and add designated pads:

        Dim iArtsize As Integer
        Dim iPin As Integer
        Dim iSeg As Integer 'current segment of PadOutline
        Dim slAngle As Integer
        Dim ptT1 As sLoc
        Dim ptEnd As sLoc 'end point of current segment
        Dim slphc1 As Double
        Dim slphc2 As Double
        Dim iPadFill As Integer
        Dim slL1 As Double
        Dim slL2 As Double
        Dim slCrnrX As Double
        Dim slCrnrY As Double
        Dim slTemp As Double
        Dim iNum As Double
        Dim slT2ctr As Double 'center-to-center (pad)

        ptT1.X = 0 : ptT1.Y = 0
        slphc1 = LandPatrn.Dimens.halfC1
        slphc2 = LandPatrn.Dimens.halfC2
        ' Half lengths: the two L1 sides sit at X = -slL1 and X = +slL1, and the two L2 sides at Y
        ' = -slL2 and Y = +slL2.
        slL1 = ThisDoc.Comp.Dimens.L1.nom / 2
        slL2 = ThisDoc.Comp.Dimens.L2.nom / 2

        'Single pin ******************************************************************
        Dim pad(2) As sPlySgmnt
        pad(0).Type = Globals.Shape.Line.Name
        pad(1).Type = Globals.Shape.Circ.Name
        pad(2).Type = Globals.Shape.Line.Name

        ' The first line drops W1/6, the arc spans a chord of 2*W1/3 and the last line ends at
        ' -W1, so the pieces add up to the pad width: W1/6 + 2*W1/3 + W1/6 = W1.
        pad(0).Line.Endpoint.X = 0
        pad(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6

        slAngle = 60
        ' The diameter makes the 120-degree arc's chord, D*sin(60), equal 2*W1/3; for W1 = 0.6
        ' that gives D = 0.4/0.866, about 0.462.
        pad(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(slAngle)
        pad(1).Circ.StartAngle = -slAngle
        pad(1).Circ.Sweep = 2 * slAngle

        pad(2).Line.Endpoint.X = 0
        pad(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom

        'Assign pins to corners starting at upper left and going clockwise:
        'T1
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            'Move to other side if nec.
            If LandPatrn.Pins(iPin).Map >= CornerPins(0) And LandPatrn.Pins(iPin).Map <= CornerPins(1) Then 'upper left
                ' Each branch starts at one edge of the pad on its side and sets ptEnd down, +X,
                ' up or -X, paired with iPadFill 0, 270, 180 or 90. If Map falls in none of the
                ' four ranges, ptT1, ptEnd and iPadFill keep the previous pin's values, or zero
                ' for the first pin.
                ptT1.Y = LandPatrn.Pins(iPin).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                ptT1.X = -slL1
                '1st segment:
                ptEnd.X = 0
                ptEnd.Y = -ThisDoc.Comp.Dimens.W1.nom
                iPadFill = 0
            ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(2) And LandPatrn.Pins(iPin).Map <= CornerPins(3) Then 'upper right
                ptT1.X = LandPatrn.Pins(iPin).Loc.X - ThisDoc.Comp.Dimens.W1.nom / 2
                ptT1.Y = -slL2
                ptEnd.X = ThisDoc.Comp.Dimens.W1.nom
                ptEnd.Y = 0
                iPadFill = 270
            ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(4) And LandPatrn.Pins(iPin).Map <= CornerPins(5) Then 'bottom left
                ptT1.Y = LandPatrn.Pins(iPin).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                ptT1.X = slL1
                ptEnd.X = 0
                ptEnd.Y = ThisDoc.Comp.Dimens.W1.nom
                iPadFill = 180
            ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(6) And LandPatrn.Pins(iPin).Map <= CornerPins(7) Then 'bottom right
                ptT1.X = LandPatrn.Pins(iPin).Loc.X + ThisDoc.Comp.Dimens.W1.nom / 2
                ptT1.Y = slL2
                ptEnd.X = -ThisDoc.Comp.Dimens.W1.nom
                ptEnd.Y = 0
                iPadFill = 90
            End If

            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)

            ' A hidden pin still gets a straight segment of length W1 in the same direction; only
            ' a shown pin gets the arc-notched shape.
            If LandPatrn.Pins(iPin).bShow Then
                LandPatrn.Comp(iArtsize) = CreatePoly(LayerNumber.Comp, ptT1, DimMod.Top, pad, 0, iPadFill, False, "", False)
            Else
                LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptT1, DimMod.Top, ptEnd, 0, "")
            End If

        Next iPin

        'T2
        'move center down to the new center of the line containing pin 1
        slT2ctr = LandPatrn.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' slT2ctr is the open gap between two neighbouring pads: pitch 1.27 and W1 0.64 give 0.63.
        ' Starting at the lower edge of pin 1, each pass draws that gap downward on both the left
        ' and right sides, then steps down one pitch, so B pins leave B-1 gaps.
        ptT1.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        For iPin = 1 To ThisDoc.Comp.Pins.B - 1
            ptT1.X = -slL1
            ptEnd.X = 0
            ptEnd.Y = -slT2ctr
            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)
            LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptT1, DimMod.Top, ptEnd, 0, "")

            ptT1.X = slL1
            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)
            LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptT1, DimMod.Top, ptEnd, 0, "")
            ptT1.Y = ptT1.Y - LandPatrn.Dimens.Pitch
        Next iPin

        'move center right to the new center of the line containing the first pin
        ptT1.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + 1).Loc.X + ThisDoc.Comp.Dimens.W1.nom / 2
        ' The other row works the same way. It starts at the right edge of pin B+1, and A-1 gaps
        ' are drawn in +X along Y = -slL2 and Y = +slL2, stepping right one pitch each time.
        For iPin = 1 To ThisDoc.Comp.Pins.A - 1
            ptT1.Y = -slL2
            ptEnd.X = slT2ctr
            ptEnd.Y = 0
            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)
            LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptT1, DimMod.Top, ptEnd, 0, "")
            ptT1.Y = slL2
            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)
            LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptT1, DimMod.Top, ptEnd, 0, "")
            ptT1.X = ptT1.X + LandPatrn.Dimens.Pitch
        Next iPin

        'Corners (no pin present)
        ReDim pad(2)
        ' The three-segment template is rebuilt as a closed rectangle: across by the termination
        ' length, down by W1, then back to X = 0.
        For iPin = 0 To 2
            pad(iPin).Type = Globals.Shape.Line.Name
        Next iPin

        'Center segment = center segment minus 2x (dist from center of pad to corner)
        'make one leg the pitch minus pad width
        pad(0).Line.Endpoint.Y = 0
        pad(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        pad(2).Line.Endpoint.X = 0
        pad(2).Line.Endpoint.Y = pad(1).Line.Endpoint.Y

        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            If iPin = 1 Then
                ' Pin 1 uses T2 and every other pin uses T1, which matches the "T2 is pin 1" label
                ' on the front-view dimension; pad(1) copies the same length so the far edge stays
                ' parallel.
                pad(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
            Else
                pad(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
            End If
            pad(1).Line.Endpoint.X = pad(0).Line.Endpoint.X
            If LandPatrn.Pins(iPin).bShow Then
                ' The side mapping and orientations are the same as in the first pass. A Map
                ' outside all four ranges again reuses the position and orientation left from
                ' before.
                If LandPatrn.Pins(iPin).Map >= CornerPins(0) And LandPatrn.Pins(iPin).Map <= CornerPins(1) Then 'upper left
                    ptT1.Y = LandPatrn.Pins(iPin).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
                    ptT1.X = -slL1
                    iPadFill = 0
                ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(2) And LandPatrn.Pins(iPin).Map <= CornerPins(3) Then 'upper right
                    ptT1.X = LandPatrn.Pins(iPin).Loc.X - ThisDoc.Comp.Dimens.W1.nom / 2
                    ptT1.Y = -slL2
                    iPadFill = 270
                ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(4) And LandPatrn.Pins(iPin).Map <= CornerPins(5) Then 'bottom left
                    ptT1.Y = LandPatrn.Pins(iPin).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                    ptT1.X = slL1
                    iPadFill = 180
                ElseIf LandPatrn.Pins(iPin).Map >= CornerPins(6) And LandPatrn.Pins(iPin).Map <= CornerPins(7) Then 'bottom right
                    ptT1.X = LandPatrn.Pins(iPin).Loc.X + ThisDoc.Comp.Dimens.W1.nom / 2
                    ptT1.Y = slL2
                    iPadFill = 90
                End If
                iArtsize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArtsize)
                ' These termination outlines pass "H" where the pin markers pass an empty string.
                LandPatrn.Comp(iArtsize) = CreatePoly(LayerNumber.Comp, ptT1, DimMod.Top, pad, 0, iPadFill, False, "H", False)
            End If
        Next iPin

        'Center segment
        slT2ctr = (ThisDoc.Comp.Pins.A - 1) * LandPatrn.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        ' slT2ctr here is the edge-to-edge span of a row of A pads, and slCrnrX is the free length
        ' left at each end of that side. For example, A = 5, pitch 1.27 and W1 0.64 give a span of
        ' 5.72, so L1 = 8.89 leaves 1.585.
        slCrnrX = (ThisDoc.Comp.Dimens.L1.nom - slT2ctr) / 2
        slT2ctr = (ThisDoc.Comp.Pins.B - 1) * LandPatrn.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        ' The B row along L2 is handled the same way; halving its span then places the corner
        ' pieces at Y = -slT2ctr and Y = +slT2ctr, at the ends of the outermost pads.
        slCrnrY = (ThisDoc.Comp.Dimens.L2.nom - slT2ctr) / 2
        slT2ctr = slT2ctr / 2

        ReDim pad(1)
        ' Each of the four corner pieces starts at a side end. Cases 2 and 3 overwrite only some
        ' fields and rely on what the earlier cases left in ptT1 and pad, so the order 0 to 3 must
        ' be kept.
        For iPin = 0 To 3
            Select Case iPin
                Case 0 'center slim segment facing top left
                    slTemp = 0.8 'some number <1, times distance from pad center to target
                    ' iNum is 80% of the smaller corner margin, capped at 0.8. Margins 1.585 and
                    ' 0.9 give 0.72, while margins 1.585 and 1.5 give 1.2, which is capped to 0.8.
                    If slCrnrX < slCrnrY Then
                        iNum = slTemp * slCrnrX
                    Else
                        iNum = slTemp * slCrnrY
                    End If
                    If iNum > slTemp Then iNum = slTemp 'gap can't be greater than 1; else LandPDS2 won't recognize as legit it as an overlay.
                    ' ReDim without Preserve drops the two-element array sized above and gives
                    ' three fresh segments.
                    ReDim pad(2)
                    ptT1.X = -slL1
                    ptT1.Y = slT2ctr
                    For iSeg = 0 To 2
                        pad(iSeg).Type = Globals.Shape.Line.Name
                    Next iSeg
                    pad(0).Line.Endpoint.X = 0
                    ' The path goes up the side, takes a diagonal of iNum by iNum, then runs
                    ' across to slCrnrX. This chamfered corner is the only one of the four with a
                    ' diagonal.
                    pad(0).Line.Endpoint.Y = slCrnrY - iNum

                    pad(1).Line.Endpoint.X = iNum
                    pad(1).Line.Endpoint.Y = slCrnrY
                    pad(2).Line.Endpoint.X = slCrnrX
                    pad(2).Line.Endpoint.Y = pad(1).Line.Endpoint.Y
                Case 1 'top right side L
                    ' ReDim clears the array back to two segments: straight up by slCrnrY, then
                    ' left by slCrnrX, forming a square corner.
                    ReDim pad(1)
                    ptT1.X = slL1
                    ptT1.Y = slT2ctr
                    pad(0).Type = Globals.Shape.Line.Name
                    pad(1).Type = Globals.Shape.Line.Name
                    pad(0).Line.Endpoint.X = 0
                    pad(0).Line.Endpoint.Y = slCrnrY
                    pad(1).Line.Endpoint.X = -slCrnrX
                    pad(1).Line.Endpoint.Y = pad(0).Line.Endpoint.Y
                Case 2 'center fat segment facing bot right
                    ' Bottom-left L: pad(0) keeps X = 0 from case 1 and only its Y flips to
                    ' -slCrnrY; pad(1) now runs toward +X.
                    ptT1.X = -slL1
                    ptT1.Y = -slT2ctr
                    pad(0).Line.Endpoint.Y = -slCrnrY
                    pad(1).Line.Endpoint.X = slCrnrX
                    pad(1).Line.Endpoint.Y = pad(0).Line.Endpoint.Y
                Case 3 'bottom right L
                    ' Bottom-right L: Y stays at -slT2ctr and pad(0) stays at (0, -slCrnrY) from
                    ' case 2; only the start X and the direction of pad(1) change.
                    ptT1.X = slL1
                    pad(1).Line.Endpoint.X = -slCrnrX
            End Select
            iArtsize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtsize)
            ' Corner pieces pass orientation 0 because each case already writes its direction into
            ' the segment endpoints.
            LandPatrn.Comp(iArtsize) = CreatePoly(LayerNumber.Comp, ptT1, DimMod.Top, pad, 0, 0, False, "", False)
        Next iPin

    End Sub

    ''' <summary>
    ''' Draws the front view: a body rectangle with a line just below its top, a full and a slim
    ''' rectangle for each shown pin of the row B+1 to B+A, two termination outlines at the body
    ''' ends, then the L1, H and T1 dimensions. ptL1, rctpad, slThckns and slBtwPns carry over
    ''' between steps, so each step sets only what it changes.
    ''' </summary>
    Private Sub AddLCCCompFront()
        'LCC component cell (onionskin front/side view)
        Dim iArtsize As Integer
        Dim iPin As Integer
        Dim ptL1 As sLoc 'TL corner pin
        Dim slGap As Double 'open space between component and landing pattern
        Dim rctpad As sRect
        Dim ptT1 As sLoc
        Dim slBtwPns As Double
        Dim slThckns As Double

        'Body
        slGap = -1 'dist..so it's just outside the pin bounds
        ' slThckns is the depth of the band at the body top; the pin rectangles stop this far
        ' below the top.
        slThckns = 0.2
        slBtwPns = slThckns / 2

        rctpad.size.H = ThisDoc.Comp.Dimens.H1.max
        rctpad.size.W = ThisDoc.Comp.Dimens.L1.nom
        ' The rectangle is centred at Y = H/2, so the body runs from Y = 0 up to H1.max.
        ptL1.X = 0 'center about 0,0
        ptL1.Y = rctpad.size.H / 2

        iArtsize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtsize)
        LandPatrn.Comp(iArtsize) = CreateRect(LayerNumber.Comp, ptL1, DimMod.Front, rctpad, 0, "", False)
        ptL1.X = -ThisDoc.Comp.Dimens.L1.nom / 2 'center about 0,0
        ' The line starts at the left body end, slThckns below the top, and ptT1 gives its L1-long
        ' horizontal run.
        ptL1.Y = rctpad.size.H - slThckns
        ptT1.X = ThisDoc.Comp.Dimens.L1.nom
        ptT1.Y = 0
        iArtsize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtsize)
        LandPatrn.Comp(iArtsize) = CreateLine(LayerNumber.Comp, ptL1, DimMod.Front, ptT1, 0, "")

        'Pins
        rctpad.size.H = ThisDoc.Comp.Dimens.H1.max - slThckns
        ' Pin rectangles run from Y = 0 up to the line drawn slThckns below the body top.
        rctpad.size.W = ThisDoc.Comp.Dimens.W1.nom
        ptL1.Y = rctpad.size.H / 2 'center about 0,0
        ' Only the A pins of one row, numbered B+1 to B+A, appear in this view, each centred on
        ' its own X.
        For iPin = ThisDoc.Comp.Pins.B + 1 To ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
            ptL1.X = ThisDoc.Comp.Pins.Pin(iPin).Loc.X
            'center about original dimension.
            If ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                iArtsize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArtsize)
                LandPatrn.Comp(iArtsize) = CreateRect(LayerNumber.Comp, ptL1, DimMod.Front, rctpad, 0, "", False)
            End If
        Next iPin

        'Slim pins
        rctpad.size.W = 2 * ThisDoc.Comp.Dimens.W1.nom / 3
        ' Slim pins are 2*W1/3 wide, the same as the arc chord in the top-view marker, and pass
        ' True as the last argument where the full pins pass False.
        ptL1.Y = rctpad.size.H / 2 'center about 0,0
        For iPin = ThisDoc.Comp.Pins.B + 1 To ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
            If ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                ptL1.X = ThisDoc.Comp.Pins.Pin(iPin).Loc.X 'center about original dimension.
                iArtsize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArtsize)
                LandPatrn.Comp(iArtsize) = CreateRect(LayerNumber.Comp, ptL1, DimMod.Front, rctpad, 0, "", True)
            End If
        Next iPin

        'Termination outlines (2ea)
        slBtwPns = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
        ' Each termination rectangle is T1 wide and centred at X = -(L1 - T1)/2 or +(L1 - T1)/2,
        ' so its outer edge lands on the body end. L1 = 8.89 and T1 = 1.0 put the centre at 3.945
        ' and the edges at 3.445 and 4.445. Height and Y carry over from the pin step.
        rctpad.size.W = ThisDoc.Comp.Dimens.T1.nom
        ptL1.X = -slBtwPns 'distance from center line to inside edge of pad
        iArtsize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtsize)
        LandPatrn.Comp(iArtsize) = CreateRect(LayerNumber.Comp, ptL1, DimMod.Front, rctpad, 0, "H", False)
        ptL1.X = slBtwPns
        iArtsize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtsize)
        LandPatrn.Comp(iArtsize) = CreateRect(LayerNumber.Comp, ptL1, DimMod.Front, rctpad, 0, "H", False)

        'Dimensions ****************************************************
        'L1
        slThckns = ThisDoc.Comp.Dimens.H1.max
        ' The dimension labelled L1 is measured between X = -A.nom/2 and X = +A.nom/2 at Y =
        ' -H1.max, with Align also below the body.
        slBtwPns = ThisDoc.Comp.Dimens.A.nom / 2
        'near-side dropline (typ ref dim)
        iArtsize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtsize)
        LandPatrn.DimPts(iArtsize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtsize).View = "F"
        LandPatrn.DimPts(iArtsize).PtA.X = -slBtwPns
        LandPatrn.DimPts(iArtsize).PtA.Y = -slThckns
        LandPatrn.DimPts(iArtsize).PtB.X = slBtwPns
        LandPatrn.DimPts(iArtsize).PtB.Y = -slThckns
        LandPatrn.DimPts(iArtsize).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(iArtsize).Offset = DimMod.Up
        LandPatrn.DimPts(iArtsize).Extend = DimMod.Rt
        LandPatrn.DimPts(iArtsize).Orient = DimMod.H
        LandPatrn.DimPts(iArtsize).Value = "L1"

        'H
        slBtwPns = AatK / 2
        ' The H dimension runs vertically from (-AatK/2, -H1.max) to (-L1/2, 0) and is aligned at
        ' X = -L1/2, the left body end.
        slThckns = ThisDoc.Comp.Dimens.H1.max
        iArtsize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtsize)
        LandPatrn.DimPts(iArtsize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtsize).View = DimMod.Front
        LandPatrn.DimPts(iArtsize).PtA.X = -slBtwPns
        LandPatrn.DimPts(iArtsize).PtA.Y = -slThckns
        slBtwPns = -ThisDoc.Comp.Dimens.L1.nom / 2
        LandPatrn.DimPts(iArtsize).PtB.X = slBtwPns
        LandPatrn.DimPts(iArtsize).PtB.Y = 0
        LandPatrn.DimPts(iArtsize).Align = slBtwPns
        LandPatrn.DimPts(iArtsize).Offset = DimMod.Lt
        LandPatrn.DimPts(iArtsize).Extend = DimMod.UpLt
        LandPatrn.DimPts(iArtsize).Orient = DimMod.V
        LandPatrn.DimPts(iArtsize).Value = "H"

        'T1 -- center on pin 1
        slBtwPns = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' The T1 dimension starts at the left body end on Y = 0 and spans T1, the same width as
        ' the left termination outline.
        slThckns = 0
        iArtsize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtsize)
        LandPatrn.DimPts(iArtsize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtsize).View = DimMod.Front
        LandPatrn.DimPts(iArtsize).PtA.X = slBtwPns
        LandPatrn.DimPts(iArtsize).PtA.Y = slThckns
        LandPatrn.DimPts(iArtsize).PtB.X = slBtwPns + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(iArtsize).PtB.Y = slThckns
        LandPatrn.DimPts(iArtsize).Align = slThckns
        LandPatrn.DimPts(iArtsize).Offset = DimMod.Dn
        LandPatrn.DimPts(iArtsize).Extend = DimMod.Rt
        LandPatrn.DimPts(iArtsize).Orient = DimMod.H
        LandPatrn.DimPts(iArtsize).Value = "T1 (typ)" & " - " & "T2 is pin 1"


    End Sub

#End Region

End Module
