' Builds the drawing artwork for a land pattern: silkscreen outline lines, plus top, front and
' side outline views of the component with their dimension markers. Each routine reads sizes from
' ThisDoc (component dimensions, drafting and rule settings) and appends what it creates to
' LandPatrn arrays (Artworks, Comp, DimPts). Every append takes an index from a Get*Size helper,
' grows the array with ReDim Preserve, then stores the new shape at that index. AddCCSilk also
' writes the outline spacings R1 and R2 and a silk warning flag into LandPatrn, then calls
' AddSilkDims and AddAssyDot.
Imports System.Math
Imports LPCore.Data
Imports LPCore.Data.Calcs
Imports LPCore.Data.Structures
Imports LPCore.LayerNumber
Imports LP_Misc.Rounding
Partial Module ModuleOSCCalc

    ''' <summary>
    ''' Reference body size picked by AddCCSilk from the component's L1/L2 according to the silk
    ''' size map; R1 and R2 are rounded from it.
    ''' </summary>
    Private SilkRef As sRect
    Private AssyRef As sRect

#Region "Pattern Artwork"
    ''' <summary>
    ''' Draws up to two pairs of silkscreen lines, a horizontal pair above and below the center and
    ''' a vertical pair left and right of it. Each pair is drawn only if its available run is longer
    ''' than twice the line width.
    ''' </summary>
    Private Sub AddCCSilk()

        Dim i As Integer
        Dim Found As Boolean = False

        ' Cleared up front so a warning from an earlier run does not survive when lines can be
        ' drawn this time.
        LandPatrn.Warn.SilkOtl = False

        ' Zeroed first so that when SilkLn is zero or a pair is skipped, that spacing stays 0
        ' rather than keeping a stale value.
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0

        'Set silk based on ipc size map 
        Select Case ThisDoc.Draft.SilkMap
            ' Map 0 takes the largest body size, map 2 the smallest, and any other value the
            ' nominal; for example, map 1 uses L1.nom by L2.nom.
            Case Is = 0
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.max
            Case Is = 2
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.min
            Case Else
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.nom
        End Select

        ' With a zero or negative line width nothing is drawn: no lines, no silk dimensions and no
        ' assembly dot, and R1/R2 stay 0.
        If ThisDoc.Draft.SilkLn > 0 Then

            ' calculate line end loc offsets

            Dim ox As Double
            Dim oy As Double

            ' Clearance removed from each run: the line width plus the silk-to-pad gap on both
            ' ends. For example, SilkLn 0.12 with Silk2Pad 0.2 gives 0.52.
            Dim Ofs As Double = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad)

            ' The run for the horizontal pair comes from C1 minus Y1. For example, C1 5.0 and Y1
            ' 1.2 with Ofs 0.52 leave 3.28 before RoundDown to the SilkRnd step.
            Dim length As Double = LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1 - Ofs
            Dim y_len As Double = RoundDown(length, ThisDoc.Draft.SilkRnd)
            length = LandPatrn.Dimens.C2 - LandPatrn.Dimens.X1 - Ofs
            Dim x_len As Double = RoundDown(length, ThisDoc.Draft.SilkRnd)

            ' Threshold is strict: a run exactly equal to twice the line width (0.24 for a 0.12
            ' line) is not drawn.
            Dim MinLen As Double = 2 * ThisDoc.Draft.SilkLn

            Dim LinePt As sLoc
            Dim EndPt As sLoc

            If y_len > MinLen Then

                ' Vertical spacing of the horizontal pair, taken from the reference height rounded
                ' to the silk step rather than from pad geometry.
                LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)

                ox = CalcHalf(y_len)
                oy = CalcHalf(LandPatrn.Dimens.R2)

                ' The line starts half the run left of center at the upper offset.
                LinePt.X = -ox
                LinePt.Y = oy

                ' EndPt carries the full run along X with zero Y, while LinePt sits half that run
                ' left of center.
                EndPt.X = y_len
                EndPt.Y = 0

                'Silkscreen Line (centered vertically)
                i = GetArtworkSize()
                ' ReDim Preserve extends the array so that index i exists, keeping the earlier
                ' entries; the new line is then written at i.
                ReDim Preserve LandPatrn.Artworks(i)
                With LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = CreateLine(LayerNumber.SST, LinePt, "T", EndPt, ThisDoc.Draft.SilkLn, "")
                End With

                ' Only Y is negated, so the second line is the mirror of the first below the
                ' center, with the same start X and end point.
                LinePt.Y = -oy

                'Silkscreen Line (centered vertically)
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                With LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = CreateLine(LayerNumber.SST, LinePt, "T", EndPt, ThisDoc.Draft.SilkLn, "")
                End With

                Found = True

            End If

            ' These lines run along Y and are spaced by R1, which is taken from SilkRef.
            If x_len > MinLen Then

                ' Horizontal spacing of the vertical pair, rounded from the reference width in the
                ' same way as R2.
                LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)

                ox = LandPatrn.Dimens.R1 / 2
                oy = x_len / 2

                ' Starts at the lower-left end, half the run below center; EndPt then carries the
                ' full run along Y.
                LinePt.X = -ox
                LinePt.Y = -oy

                EndPt.X = 0
                EndPt.Y = x_len

                'Silkscreen line (centered horizontally)
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                With LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = CreateLine(LayerNumber.SST, LinePt, "T", EndPt, ThisDoc.Draft.SilkLn, "")
                End With

                ' Only X is negated, so the second vertical line mirrors the first on the right
                ' side.
                LinePt.X = ox

                'Silkscreen line (centered horizontally)
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                With LandPatrn.Artworks(i)
                    LandPatrn.Artworks(i) = CreateLine(LayerNumber.SST, LinePt, "T", EndPt, ThisDoc.Draft.SilkLn, "")
                End With

                Found = True

            End If

            ' When neither run is long enough, both spacings are forced back to 0 and the outline
            ' warning is raised; AddSilkDims and AddAssyDot are still called below.
            If Not Found Then
                LandPatrn.Dimens.R1 = 0
                LandPatrn.Dimens.R2 = 0
                LandPatrn.Warn.SilkOtl = True
            End If

            'silkscreen dimensions
            AddSilkDims()

            'silkscreen assembly reference dot
            AddAssyDot()

        End If

    End Sub
    ''' <summary>
    ''' Draws the top view of the body: a rounded outline, then four two-segment polylines at the
    ''' ends of the body, one at each corner of the S1 span.
    ''' </summary>
    Private Sub AddCCCompTop()

        Dim Foot As Double

        Dim i As Integer
        Dim s As Integer = 0

        Dim CompLoc As sLoc
        Dim CompPoly() As sPlySgmnt

        'substrate flat
        ReDim CompPoly(6)
        'BOTTOM LEFT CORNER
        CompLoc.X = -ThisDoc.Comp.Dimens.L1.nom / 2
        ' Fixed corner arc diameter in drawing units, independent of the component's dimensions.
        Foot = 0.6
        ' The polyline origin is the left edge, raised by half the arc diameter from the bottom
        ' edge, so the first arc starts where the corner rounding begins.
        CompLoc.Y = (-ThisDoc.Comp.Dimens.L2.nom / 2) + (Foot / 2)

        s = 0
        ' Segments alternate between 90-degree arcs of diameter Foot (start angles 270, 180, 90,
        ' 0) and the three lines joining them.
        CompPoly(s).Type = Shape.Circ.Name
        CompPoly(s).Circ.D = Foot
        CompPoly(s).Circ.StartAngle = 270
        CompPoly(s).Circ.Sweep = 90

        s = 1
        CompPoly(s).Type = Shape.Line.Name
        CompPoly(s).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom - Foot / 2
        CompPoly(s).Line.Endpoint.Y = -Foot / 2

        s = 2
        CompPoly(s).Type = Shape.Circ.Name
        CompPoly(s).Circ.D = Foot
        CompPoly(s).Circ.StartAngle = 180
        CompPoly(s).Circ.Sweep = 90

        s = 3
        CompPoly(s).Type = Shape.Line.Name
        CompPoly(s).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        CompPoly(s).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom - Foot

        s = 4
        CompPoly(s).Type = Shape.Circ.Name
        CompPoly(s).Circ.D = Foot
        CompPoly(s).Circ.StartAngle = 90
        CompPoly(s).Circ.Sweep = 90

        s = 5
        CompPoly(s).Type = Shape.Line.Name
        CompPoly(s).Line.Endpoint.X = Foot / 2
        CompPoly(s).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom - Foot / 2

        s = 6
        CompPoly(s).Type = Shape.Circ.Name
        CompPoly(s).Circ.D = Foot
        CompPoly(s).Circ.StartAngle = 0
        CompPoly(s).Circ.Sweep = 90

        ' Only this outline passes True in the seventh argument; the four corner polylines below
        ' pass False.
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, CompLoc, DimMod.Top, CompPoly, 0, 0, True, "", False)
        End With

        ' Margins between the overall body size L and the S size on each side. For example, L1 3.2
        ' with S1 2.0 gives ox 0.6.
        Dim ox As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2
        Dim oy As Double = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2

        ' ReDim without Preserve discards the seven outline segments, so each new entry's Type is
        ' set again before use.
        ReDim CompPoly(1)

        CompLoc.X = (-ThisDoc.Comp.Dimens.S1.nom / 2)
        CompLoc.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For s = 0 To UBound(CompPoly)
            CompPoly(s).Type = Shape.Line.Name
        Next

        ' From the bottom edge at x = -S1/2, the first segment rises by oy and the second reaches
        ' out by -ox at the same height.
        CompPoly(0).Line.Endpoint.X = 0
        CompPoly(0).Line.Endpoint.Y = oy

        CompPoly(1).Line.Endpoint.X = -ox
        CompPoly(1).Line.Endpoint.Y = oy

        'HACK: fudge between last change and this change;
        'imposes direction cosine matrix by relective sides.
        'can't differentiate when drawing using both... yet...
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, CompLoc, DimMod.Top, CompPoly, 0, 0, False, "H", False)
        End With

        ' The copy for the top edge negates only the Y parts, so it hangs down from +L2/2 instead
        ' of rising from -L2/2.
        CompLoc.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        CompPoly(0).Line.Endpoint.Y = -oy
        CompPoly(1).Line.Endpoint.Y = -oy

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, CompLoc, DimMod.Top, CompPoly, 0, 0, False, "H", False)
        End With

        ' Right-hand pair: same shape as the left pair, but the second segment runs toward +ox.
        CompLoc.X = (ThisDoc.Comp.Dimens.S1.nom / 2)
        CompLoc.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For s = 0 To UBound(CompPoly)
            CompPoly(s).Type = Shape.Line.Name
        Next

        CompPoly(0).Line.Endpoint.X = 0
        CompPoly(0).Line.Endpoint.Y = oy

        CompPoly(1).Line.Endpoint.X = ox
        CompPoly(1).Line.Endpoint.Y = oy

        'HACKALICOUS: fudge between last change and this change;
        'imposes direction cosine matrix by relective sides.
        'can't differentiate when drawing using both... yet...
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, CompLoc, DimMod.Top, CompPoly, 0, 0, False, "H", False)
        End With

        CompLoc.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        CompPoly(0).Line.Endpoint.Y = -oy
        CompPoly(1).Line.Endpoint.Y = -oy

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, CompLoc, DimMod.Top, CompPoly, 0, 0, False, "H", False)
        End With

    End Sub
    ''' <summary>
    ''' Draws the front view: a body rectangle of width L1 and height H1.max, two vertical lines
    ''' inset from its ends, two stepped polylines of height TTh, and the S1, L1 and H dimension
    ''' markers.
    ''' </summary>
    Private Sub AddCCCompFront()

        'FRONT VIEW

        Dim num As Double = -1
        Dim i As Integer

        Dim StartLoc As sLoc
        Dim EndLoc As sLoc
        Dim Size2D As sRect

        'current loc
        Size2D.size.H = ThisDoc.Comp.Dimens.H1.max
        ' The front view uses the maximum height but the nominal length.
        Size2D.size.W = ThisDoc.Comp.Dimens.L1.nom

        StartLoc.X = 0
        ' The rectangle is centered at half its height, so it spans from 0 up to H1.max.
        StartLoc.Y = Size2D.size.H / 2

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(Comp, StartLoc, DimMod.Front, Size2D, 0, "", False)
        End With

        Dim FS1 As Double = 0.3
        ' Inset of 0.3 from each end of the body; the line runs from y 0 with end point (0,
        ' H1.max).
        StartLoc.X = -(ThisDoc.Comp.Dimens.L1.nom / 2) + FS1
        StartLoc.Y = 0

        EndLoc.X = 0
        EndLoc.Y = ThisDoc.Comp.Dimens.H1.max

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(Comp, StartLoc, DimMod.Front, EndLoc, 0, "")
        End With

        ' Mirrors the inset line to the right end; EndLoc is reused unchanged.
        StartLoc.X = -StartLoc.X

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(Comp, StartLoc, DimMod.Front, EndLoc, 0, "")
        End With

        Dim CompPoly() As sPlySgmnt
        ' Margin from the S1 span to the body end on each side, used as the reach of the
        ' polyline's second segment.
        Dim ox As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2

        ReDim CompPoly(1)

        ' The loop reuses i as its counter; i is overwritten by GetCompArtSize before it indexes
        ' LandPatrn.Comp.
        StartLoc.X = (ThisDoc.Comp.Dimens.S1.nom / 2)
        StartLoc.Y = 0
        For i = 0 To UBound(CompPoly)
            CompPoly(i).Type = Shape.Line.Name
        Next

        CompPoly(0).Line.Endpoint.X = 0
        CompPoly(0).Line.Endpoint.Y = TTh

        CompPoly(1).Line.Endpoint.X = ox
        CompPoly(1).Line.Endpoint.Y = TTh

        'HACK: fudge between last change and this change;
        'imposes direction cosine matrix by relective sides.
        'can't differentiate when drawing using both... yet...
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, StartLoc, DimMod.Front, CompPoly, 0, 0, False, "H", False)
        End With

        ' The left copy negates the start X and only the second segment's reach; the first segment
        ' (0, TTh) is shared.
        StartLoc.X = -StartLoc.X

        CompPoly(1).Line.Endpoint.X = -ox

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, StartLoc, DimMod.Front, CompPoly, 0, 0, False, "H", False)
        End With

        'comp size dimensions
        Dim Off As Double = 0
        ' S1 marker: spans -S1/2 to +S1/2 at y 0, offset down.
        Dim Value As Double = ThisDoc.Comp.Dimens.S1.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = Comp
            .View = "F"
            .PtA.X = -Value
            .PtA.Y = Off
            .PtB.X = Value
            .PtB.Y = Off
            .Align = Off
            .Offset = DimMod.Dn
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "S1"
        End With

        ' L1 marker: placed at y = -H1.max, with Align matching that line, and offset up.
        Off = ThisDoc.Comp.Dimens.H1.max
        Value = ThisDoc.Comp.Dimens.L1.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = Comp
            .View = "F"
            .PtA.X = -Value
            .PtA.Y = -Off
            .PtB.X = Value
            .PtB.Y = -Off
            .Align = -ThisDoc.Comp.Dimens.H1.max
            .Offset = DimMod.Up
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "L1"
        End With

        ' Height marker: vertical at x = -L1/2, running from -H1.max to 0, offset left. It reuses
        ' Value and Off from the L1 marker.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = Comp
            .View = DimMod.Front
            .PtA.X = -Value
            .PtA.Y = -Off
            .PtB.X = -Value
            .PtB.Y = 0
            .Align = -Value
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .Orient = DimMod.V
            .Value = "H"
        End With

    End Sub
    ''' <summary>
    ''' Draws the side view: a rectangle H1.max wide and L2 tall, two horizontal lines inset from
    ''' its ends, two stepped polylines of depth TTh, and the S2 and L2 dimension markers.
    ''' </summary>
    Private Sub AddCCCompSide()

        Dim i As Integer
        Dim Found As Boolean = False

        'SIDE VIEW
        Dim StartLoc As sLoc
        Dim EndLoc As sLoc
        ' Centered at half the height along X, so the rectangle spans x 0 to H1.max.
        EndLoc.X = ThisDoc.Comp.Dimens.H1.max / 2
        EndLoc.Y = 0

        Dim Size2D As sRect
        Size2D.size.H = ThisDoc.Comp.Dimens.L2.nom

        Size2D.size.W = ThisDoc.Comp.Dimens.H1.max

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(Comp, EndLoc, DimMod.Side, Size2D, 0, "", False)
        End With

        EndLoc.X = 0
        ' Inset of 0.3 from the bottom end; the opposite line is obtained by negating Y below.
        EndLoc.Y = -(ThisDoc.Comp.Dimens.L2.nom / 2) + 0.3

        StartLoc.X = ThisDoc.Comp.Dimens.H1.max
        StartLoc.Y = 0

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            ' EndLoc is passed as the line's start point and StartLoc as its end point (H1.max,
            ' 0).
            LandPatrn.Comp(i) = CreateLine(Comp, EndLoc, DimMod.Side, StartLoc, 0, "")
        End With

        EndLoc.Y = -EndLoc.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(Comp, EndLoc, DimMod.Side, StartLoc, 0, "")
        End With

        Dim CompPoly() As sPlySgmnt
        ' Margin from the S2 span to the body end, used as the second segment's vertical reach.
        Dim oy As Double = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2

        ReDim CompPoly(1)

        EndLoc.X = 0
        EndLoc.Y = ThisDoc.Comp.Dimens.S2.nom / 2
        For i = 0 To UBound(CompPoly)
            CompPoly(i).Type = Shape.Line.Name
        Next

        ' From (0, S2/2) the first segment goes (TTh, 0) and the second goes (TTh, oy).
        CompPoly(0).Line.Endpoint.X = TTh
        CompPoly(0).Line.Endpoint.Y = 0

        CompPoly(1).Line.Endpoint.X = TTh
        CompPoly(1).Line.Endpoint.Y = oy

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, EndLoc, DimMod.Side, CompPoly, 0, 0, False, "H", False)
        End With

        ' The lower copy negates the start Y and only the second segment's Y; the first segment
        ' stays (TTh, 0).
        EndLoc.Y = -EndLoc.Y

        CompPoly(1).Line.Endpoint.Y = -oy

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        With LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreatePoly(Comp, EndLoc, DimMod.Side, CompPoly, 0, 0, False, "H", False)
        End With

        Dim Off As Double = 0
        ' S2 marker: vertical at x 0 from -S2/2 to +S2/2, offset left.
        Dim Value As Double = ThisDoc.Comp.Dimens.S2.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = Comp
            .View = DimMod.Side
            .PtA.X = Off
            .PtA.Y = -Value
            .PtB.X = Off
            .PtB.Y = Value
            .Align = Off
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .Orient = DimMod.V
            .Value = "S2"
        End With

        ' L2 marker: vertical at x = H1.max from -L2/2 to +L2/2, offset right on the far side of
        ' the view.
        Off = ThisDoc.Comp.Dimens.H1.max
        Value = ThisDoc.Comp.Dimens.L2.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        With LandPatrn.DimPts(i)
            .iLyr = Comp
            .View = DimMod.Side
            .PtA.X = Off
            .PtA.Y = -Value
            .PtB.X = Off
            .PtB.Y = Value
            .Align = ThisDoc.Comp.Dimens.H1.max
            .Offset = DimMod.Rt
            .Extend = DimMod.UpRt
            .Orient = DimMod.V
            .Value = "L2"
        End With

    End Sub
#End Region

End Module
