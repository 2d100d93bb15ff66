' Builds the silkscreen outline and its R1 and R2 dimension callouts for a two-pad small outline
' diode land pattern, appending shapes to LandPatrn.Artworks and callouts to LandPatrn.DimPts. It
' first grades the body margin left beside each pad (pad widths X1 and X2 against body height
' B.nom) as 2, 1 or 0, according to how many silk lines plus clearances fit. The grades choose the
' shape: bracket outlines with a vertical side where the margin is wide, plain top and bottom
' lines where it is thin, and, when both pads fill the body, lines in the gap between the pads,
' optionally with a polarity bar. Each path sets R1, R2 and four corner points, and the final
' block turns those corners into dimensions or zeroes R1 and R2 when the outline warning is set.
' AddPostAssyDot runs last on every path.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleDualCalc

#Region "Silkscreen & Assy"

    ''' <summary>
    ''' Create the silkscreen for the Small Outline Diode family of packages
    ''' </summary>
    Private Sub AddSODFLSilk()

        'Define local variables
        Dim A As Integer
        ' Art is the polarity bar width, chosen by document unit.
        Dim Art As Double
        Dim Ctr As Double
        ' CtrPt is the start point passed to CreatePoly and CreateLine; negating its Y mirrors a
        ' shape from the top body edge to the bottom one.
        Dim CtrPt As sLoc
        Dim Pt As sLoc
        ' Pin holds the polyline segments, resized to two or three entries per branch.
        Dim Pin() As sPlySgmnt
        ' Yref is the rise from the pad-clearance height up to the top body edge.
        Dim Yref As Double

        'Rectangle corner locations
        Dim LwrLft As sLoc
        Dim LwrRgt As sLoc
        Dim UprRgt As sLoc
        Dim UprLft As sLoc

        'Polarity mark variables
        Dim vDir As Double
        Dim vDst As Double
        ' vMrk is the count of side-by-side lines that make up the polarity bar.
        Dim vMrk As Integer
        Dim vPrv As Double
        ' iMrk grades the margin beside pad width X1 and nMrk the margin beside X2: 2 leaves room
        ' for a vertical side, 1 for a single line, 0 for none.
        Dim iMrk As Integer
        Dim iCnt As Integer
        Dim nMrk As Integer

        'Diode polarity mark variables
        Dim X2slk As Double
        ' X2slk shifts the between-pad lines when the two pad center distances differ; Y2slk is
        ' the drop of the right-hand side in the three-segment outline.
        Dim Y2slk As Double

        'Calculate the average width for the center of the pad to center of package
        If LandPatrn.Dimens.C1 = LandPatrn.Dimens.C2 Then
            ' Equal center distances give a symmetric layout with no shift, and G1min is the gap
            ' between the pads.
            X2slk = 0
            Ctr = LandPatrn.Dimens.G1min
        Else
            ' Otherwise the lines shift by C2 minus C1, and Ctr averages the two minimum gaps; for
            ' example, G1min 0.8 and G2min 1.0 give Ctr 0.9.
            X2slk = Round5(LandPatrn.Dimens.C2 - LandPatrn.Dimens.C1)
            Ctr = (LandPatrn.Dimens.G1min + LandPatrn.Dimens.G2min) / 2
        End If

        'Silkscreen algorithm rev A
        If (ThisDoc.Comp.Dimens.B.nom - LandPatrn.Dimens.X1) > (ThisDoc.Rule.Silk2Pad * 2 + 3 * ThisDoc.Draft.SilkLn) Then
            ' The margin is body height minus pad width, and the comparison is strict, so a margin
            ' exactly on a threshold falls to the lower grade. Example: B.nom 1.6, Silk2Pad 0.1,
            ' SilkLn 0.12. X1 0.8 leaves 0.8 > 0.56 for grade 2. X1 1.25 leaves 0.35 > 0.32 for
            ' grade 1. X1 1.3 leaves 0.3 for grade 0.
            iMrk = 2
        Else : If (ThisDoc.Comp.Dimens.B.nom - LandPatrn.Dimens.X1) > (ThisDoc.Rule.Silk2Pad * 2 + ThisDoc.Draft.SilkLn) Then
                iMrk = 1
            Else
                iMrk = 0
            End If
        End If

        'Revision C silkscreen algorithm
        If (ThisDoc.Comp.Dimens.B.nom - LandPatrn.Dimens.X2) > (ThisDoc.Rule.Silk2Pad * 2 + 3 * ThisDoc.Draft.SilkLn) Then
            ' Same grading, measured against the second pad width X2.
            nMrk = 2
        Else : If (ThisDoc.Comp.Dimens.B.nom - LandPatrn.Dimens.X2) > (ThisDoc.Rule.Silk2Pad * 2 + ThisDoc.Draft.SilkLn) Then
                nMrk = 1
            Else
                nMrk = 0
            End If
        End If
        ValueToRound = ThisDoc.Comp.Dimens.B.nom
        ' R2 is the body height rounded to SilkRnd and is the vertical span every outline branch
        ' works from.
        LandPatrn.Dimens.R2 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2

        ' At least one side has room for a vertical outline side next to its pad.
        If iMrk = 2 Or nMrk = 2 Then
            If iMrk = 2 Then
                If nMrk = 2 Then
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom
                    ' R1 is the body length A.nom rounded with RoundDown to SilkRnd, and the top
                    ' edge spans all of it.
                    LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ' Three segments: up the left side, across the top, down the right side.
                    ReDim Pin(2)

                    For iCnt = 0 To UBound(Pin)
                        ' Every segment is marked as a straight line before its endpoint is filled
                        ' in.
                        Pin(iCnt).Type = Shape.Line.Name
                    Next iCnt

                    'X2 location for left triangle
                    CtrPt.X = -LandPatrn.Dimens.halfR1

                    'Y2 location for left triangle
                    ValueToRound = (LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad
                    ' The start sits half of X1 plus half a line width plus Silk2Pad above center,
                    ' so the line's edge clears pad 1 by Silk2Pad; here it is rounded up to the
                    ' XYrnd setting, while the other branches round to SilkRnd.
                    CtrPt.Y = RoundUp(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

                    'Y1 location for left triangle
                    ValueToRound = LandPatrn.Dimens.halfR2 - CtrPt.Y
                    ' The first segment has X 0, so it rises straight up by Yref to the top body
                    ' edge at halfR2.
                    Yref = Round5(ValueToRound)
                    Pin(0).Line.Endpoint.X = 0
                    Pin(0).Line.Endpoint.Y = Yref

                    'X2 location for right triangle
                    Pin(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    Pin(1).Line.Endpoint.Y = Pin(0).Line.Endpoint.Y

                    Pin(2).Line.Endpoint.X = Pin(1).Line.Endpoint.X

                    'Y2 location for right triangle
                    Y2slk = LandPatrn.Dimens.R2 / 2 - ((LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad)
                    ValueToRound = Pin(0).Line.Endpoint.Y - Y2slk
                    Pin(2).Line.Endpoint.Y = RoundUp(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                    ' GetArtworkSize supplies index A, ReDim Preserve grows Artworks to it while
                    ' keeping earlier shapes, and only then is the slot filled; this order is
                    ' repeated for every shape.
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    ' Top outline on the top silk layer, top view, drawn with the silk line width.
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    ' Negating CtrPt.Y and every segment Y mirrors the polyline about the X axis;
                    ' a segment left unnegated would bend the bottom copy.
                    CtrPt.Y = -CtrPt.Y

                    Pin(0).Line.Endpoint.Y = -Pin(0).Line.Endpoint.Y

                    Pin(1).Line.Endpoint.Y = -Pin(1).Line.Endpoint.Y
                    Pin(2).Line.Endpoint.Y = -Pin(2).Line.Endpoint.Y

                    'Bottom triangle
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    'Bottom rectangle

                    'Lower left edge location
                    LwrLft.X = CtrPt.X
                    ' The corners only feed the dimensions at the end: LwrLft to LwrRgt gives the
                    ' R1 span along the bottom, and UprRgt and UprLft share the right-hand X and
                    ' run from minus halfR2 to plus halfR2 for R2.
                    LwrLft.Y = -LandPatrn.Dimens.halfR2
                    'Lower right edge location
                    LwrRgt.X = CtrPt.X + LandPatrn.Dimens.R1
                    LwrRgt.Y = LwrLft.Y
                    'Upper right edge location
                    UprRgt.X = LwrRgt.X
                    UprRgt.Y = -LandPatrn.Dimens.halfR2
                    'Upper left edge location
                    UprLft.X = LwrRgt.X
                    UprLft.Y = -UprRgt.Y
                ElseIf nMrk = 1 Then
                    ' Pad 2's margin fits only one line, so the outline drops the right-hand side
                    ' and keeps the left side and the top edge.
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom
                    LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ReDim Pin(1)

                    For iCnt = 0 To UBound(Pin)
                        Pin(iCnt).Type = Shape.Line.Name
                    Next iCnt

                    'X2 location for left triangle
                    CtrPt.X = -LandPatrn.Dimens.halfR1

                    'Y2 location for left triangle
                    ValueToRound = (LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad
                    ' This branch and the ones after it round the clearance height to SilkRnd.
                    CtrPt.Y = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

                    'Y1 location for left triangle
                    Yref = LandPatrn.Dimens.halfR2 - CtrPt.Y
                    Pin(0).Line.Endpoint.X = 0
                    Pin(0).Line.Endpoint.Y = Yref

                    'X2 location for right triangle
                    Pin(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    Pin(1).Line.Endpoint.Y = Pin(0).Line.Endpoint.Y
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    CtrPt.Y = -CtrPt.Y

                    Pin(0).Line.Endpoint.Y = -Pin(0).Line.Endpoint.Y

                    Pin(1).Line.Endpoint.Y = -Pin(1).Line.Endpoint.Y

                    'Bottom triangle
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    'Bottom rectangle

                    'Lower left edge location
                    LwrLft.X = CtrPt.X
                    LwrLft.Y = -LandPatrn.Dimens.halfR2

                    'Lower right edge location
                    LwrRgt.X = CtrPt.X + LandPatrn.Dimens.R1
                    LwrRgt.Y = LwrLft.Y

                    'Upper right edge location
                    UprRgt.X = LwrRgt.X
                    UprRgt.Y = -LandPatrn.Dimens.halfR2

                    'Upper left edge location
                    UprLft.X = LwrRgt.X
                    UprLft.Y = -UprRgt.Y
                Else

                    ' Pad 2 leaves no margin, so the top edge starts at the left body edge and
                    ' stops short of pad 2. vPrv is the clearance plus half a line width.
                    vPrv = (ThisDoc.Rule.Silk2Pad + (ThisDoc.Draft.SilkLn / 2))
                    ' Example: A.nom 2.5, Ctr 1.0, Silk2Pad 0.1, SilkLn 0.12 give vPrv 0.16 and
                    ' 1.25 + 0.5 - 0.16 = 1.59 before rounding; starting at -1.25, the edge ends
                    ' near 0.34, which is Ctr/2 minus vPrv.
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2 + (Ctr / 2) - vPrv
                    LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ReDim Pin(1)

                    For iCnt = 0 To UBound(Pin)
                        Pin(iCnt).Type = Shape.Line.Name
                    Next iCnt

                    'X2 location for left triangle
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2
                    ' The start is the rounded left body edge, not minus halfR1, because R1 no
                    ' longer spans the whole body.
                    CtrPt.X = -RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)

                    'Y2 location for left triangle
                    ValueToRound = (LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad
                    CtrPt.Y = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

                    'Y1 location for left triangle
                    Yref = LandPatrn.Dimens.halfR2 - CtrPt.Y
                    Pin(0).Line.Endpoint.X = 0
                    Pin(0).Line.Endpoint.Y = Yref

                    'X2 location for right triangle
                    Pin(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    Pin(1).Line.Endpoint.Y = Pin(0).Line.Endpoint.Y
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    CtrPt.Y = -CtrPt.Y

                    Pin(0).Line.Endpoint.Y = -Pin(0).Line.Endpoint.Y

                    Pin(1).Line.Endpoint.Y = -Pin(1).Line.Endpoint.Y

                    'Bottom triangle
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                    'Bottom rectangle

                    'Lower left edge location
                    LwrLft.X = CtrPt.X
                    LwrLft.Y = -(LandPatrn.Dimens.R2 / 2)

                    'Lower right edge location
                    LwrRgt.X = CtrPt.X + LandPatrn.Dimens.R1
                    LwrRgt.Y = LwrLft.Y

                    'Upper right edge location
                    UprRgt.X = LwrRgt.X
                    UprRgt.Y = -LandPatrn.Dimens.halfR2

                    'Upper left edge location
                    UprLft.X = LwrRgt.X
                    UprLft.Y = -UprRgt.Y
                End If

            ElseIf iMrk = 1 Then
                ValueToRound = ThisDoc.Comp.Dimens.A.nom
                LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                ReDim Pin(1)

                For iCnt = 0 To UBound(Pin)
                    Pin(iCnt).Type = Shape.Line.Name
                Next iCnt

                'X2 location for left triangle
                CtrPt.X = LandPatrn.Dimens.halfR1

                'Y2 location for left triangle
                ValueToRound = (LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad
                CtrPt.Y = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

                'Y1 location for left triangle
                Yref = LandPatrn.Dimens.R2 / 2 - CtrPt.Y
                Pin(0).Line.Endpoint.X = 0
                Pin(0).Line.Endpoint.Y = Yref

                'X2 location for right triangle
                Pin(1).Line.Endpoint.X = -LandPatrn.Dimens.R1
                Pin(1).Line.Endpoint.Y = Pin(0).Line.Endpoint.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                CtrPt.Y = -CtrPt.Y

                Pin(0).Line.Endpoint.Y = -Pin(0).Line.Endpoint.Y

                Pin(1).Line.Endpoint.Y = -Pin(1).Line.Endpoint.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                'Rectangle

                'Lower left edge location
                LwrLft.X = CtrPt.X - LandPatrn.Dimens.R1
                ' The corners are mirrored as well, with the span running left from CtrPt.X.
                LwrLft.Y = -LandPatrn.Dimens.R2 / 2

                'Lower right edge location
                LwrRgt.X = CtrPt.X
                LwrRgt.Y = LwrLft.Y

                'Upper right edge location
                UprRgt.X = LwrRgt.X
                UprRgt.Y = -LandPatrn.Dimens.R2 / 2

                'Upper left edge location
                UprLft.X = LwrRgt.X
                UprLft.Y = -UprRgt.Y
            Else
                ' Pad 1 leaves no margin, so the edge starts at the right body edge and stops vPrv
                ' short of half of G2min on the other side of center; this branch uses G2min, not
                ' the averaged Ctr.
                vPrv = ThisDoc.Rule.Silk2Pad + (ThisDoc.Draft.SilkLn / 2)
                ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2 + (LandPatrn.Dimens.G2min / 2) - vPrv
                LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                ReDim Pin(1)

                For iCnt = 0 To UBound(Pin)
                    Pin(iCnt).Type = Shape.Line.Name
                Next iCnt

                'X2 location for left triangle
                ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2
                ' Positive rounded body edge, the mirror of the start used at 211.
                CtrPt.X = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)

                'Y2 location for left triangle
                ValueToRound = (LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad
                CtrPt.Y = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

                'Y1 location for left triangle
                Yref = LandPatrn.Dimens.R2 / 2 - CtrPt.Y
                Pin(0).Line.Endpoint.X = 0
                Pin(0).Line.Endpoint.Y = Yref

                'X2 location for right triangle
                Pin(1).Line.Endpoint.X = -LandPatrn.Dimens.R1
                Pin(1).Line.Endpoint.Y = Pin(0).Line.Endpoint.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                CtrPt.Y = -CtrPt.Y

                Pin(0).Line.Endpoint.Y = -Pin(0).Line.Endpoint.Y

                Pin(1).Line.Endpoint.Y = -Pin(1).Line.Endpoint.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreatePoly(LayerNumber.SST, CtrPt, "T", Pin, ThisDoc.Draft.SilkLn, 0, False, "", False)

                'Rectangle

                'Lower left edge location
                LwrLft.X = CtrPt.X - LandPatrn.Dimens.R1
                LwrLft.Y = -LandPatrn.Dimens.R2 / 2

                'Lower right edge location
                LwrRgt.X = CtrPt.X
                LwrRgt.Y = LwrLft.Y

                'Upper right edge location
                UprRgt.X = LwrRgt.X
                UprRgt.Y = -LandPatrn.Dimens.R2 / 2

                'Upper left edge location
                UprLft.X = LwrRgt.X
                UprLft.Y = -UprRgt.Y
            End If

            '=========================================================================

            'Create top-side pad one polarity mark

        ElseIf iMrk = 1 Or nMrk = 1 Then

            'Calculation of triangle X1 location
            vPrv = (ThisDoc.Rule.Silk2Pad + (ThisDoc.Draft.SilkLn / 2))
            ' Neither side has room for a vertical side but at least one fits a line, so only
            ' horizontal lines are drawn along the bottom and top body edges; vPrv above serves
            ' the partial-length cases.
            If iMrk = 1 Then
                If nMrk = 1 Then
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom
                    LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ' Both margins fit a line, so full-length lines are centered on X2slk.
                    CtrPt.X = X2slk - LandPatrn.Dimens.halfR1
                    ' The line starts on the bottom edge, and Pt gives a run of R1 along X with no
                    ' rise.
                    CtrPt.Y = -LandPatrn.Dimens.halfR2
                    Pt.X = LandPatrn.Dimens.R1
                    Pt.Y = 0
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                    ' Only the start is flipped to the top edge, because a horizontal line needs
                    ' no change to Pt.
                    CtrPt.Y = -CtrPt.Y
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                    'Bottom left rectangle edge location
                    LwrLft.X = CtrPt.X
                    LwrLft.Y = -LandPatrn.Dimens.halfR2

                    'Bottom right rectangle edge location
                    LwrRgt.X = CtrPt.X + LandPatrn.Dimens.R1
                    LwrRgt.Y = LwrLft.Y

                    UprRgt.X = LwrRgt.X
                    UprRgt.Y = -LandPatrn.Dimens.R2 / 2

                    UprLft.X = LwrRgt.X
                    UprLft.Y = -UprRgt.Y
                Else
                    ' Pad 2 has no margin, so the lines start at the left body edge and stop vPrv
                    ' short of Ctr/2, as in the bracket case at 200.
                    ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2 + (Ctr / 2) - vPrv
                    LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ValueToRound = -ThisDoc.Comp.Dimens.A.nom
                    ' Rounding minus A.nom and halving gives the left body edge as a negative X.
                    CtrPt.X = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd) / 2
                    CtrPt.Y = -LandPatrn.Dimens.R2 / 2
                    Pt.X = LandPatrn.Dimens.R1
                    Pt.Y = 0
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                    CtrPt.Y = -CtrPt.Y
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                    LwrLft.X = CtrPt.X
                    LwrLft.Y = -LandPatrn.Dimens.halfR2
                    LwrRgt.X = CtrPt.X + LandPatrn.Dimens.R1
                    LwrRgt.Y = LwrLft.Y
                    UprRgt.X = LwrRgt.X
                    UprRgt.Y = -LandPatrn.Dimens.halfR2
                    UprLft.X = LwrRgt.X
                    UprLft.Y = -UprRgt.Y
                End If
            Else
                ' Pad 1 has no margin, so the lines start at the right body edge and run leftward
                ' because Pt.X is negative.
                ValueToRound = ThisDoc.Comp.Dimens.A.nom / 2 + (LandPatrn.Dimens.G2min / 2) - vPrv
                LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                ValueToRound = ThisDoc.Comp.Dimens.A.nom
                CtrPt.X = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd) / 2
                CtrPt.Y = -LandPatrn.Dimens.R2 / 2
                Pt.X = -LandPatrn.Dimens.R1
                Pt.Y = 0
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                CtrPt.Y = -CtrPt.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                LwrLft.X = CtrPt.X - LandPatrn.Dimens.R1
                LwrLft.Y = -LandPatrn.Dimens.halfR2
                LwrRgt.X = CtrPt.X
                LwrRgt.Y = LwrLft.Y
                UprRgt.X = LwrRgt.X
                UprRgt.Y = -LandPatrn.Dimens.halfR2
                UprLft.X = LwrRgt.X
                UprLft.Y = -UprRgt.Y
            End If

        Else
            ' Both pads fill the body height, so silk can only go in the gap between them.
            ' Horizontal lines need more than two clearances plus five line widths.
            If Ctr > (ThisDoc.Rule.Silk2Pad * 2 + 5 * ThisDoc.Draft.SilkLn) Then
                vPrv = (ThisDoc.Rule.Silk2Pad * 2) + ThisDoc.Draft.SilkLn
                ValueToRound = Ctr - vPrv
                ' R1 is the gap less a clearance on each side and one line width; for example, Ctr
                ' 1.0, Silk2Pad 0.1, SilkLn 0.12 give 0.68 before rounding.
                LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2

                'Calculation for R2 and halfR2
                ValueToRound = ThisDoc.Comp.Dimens.B.nom
                ' Recomputed the same way as at the top of the routine.
                LandPatrn.Dimens.R2 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2
                ' The lines are centered on X2slk, so they follow the midpoint between unequal pad
                ' positions.
                CtrPt.X = X2slk - LandPatrn.Dimens.halfR1
                CtrPt.Y = -LandPatrn.Dimens.R2 / 2

                'Lower right triangle length
                Pt.X = LandPatrn.Dimens.R1
                Pt.Y = 0
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                CtrPt.Y = -CtrPt.Y
                A = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(A)
                LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                ' The polarity bar is added only when a pin polarity orientation is set.
                If ThisDoc.Comp.Pins.PinPol <> PolOrient.None Then
                    If ThisDoc.Unit >= iUnit.Inches Then
                        ' Art is the polarity bar width in document units. Which constant applies
                        ' depends on the order of the iUnit enumeration values.
                        Art = 14 / 28
                    Else
                        Art = 0.635
                    End If

                    ' The bar is drawn only if R1 is longer than the bar width less two line
                    ' widths.
                    vDst = Art - (ThisDoc.Draft.SilkLn * 2)
                    If LandPatrn.Dimens.R1 > vDst Then

                        'Number of polarity marks that will fit in the
                        'available space
                        vMrk = CInt(Art / ThisDoc.Draft.SilkLn)

                        'Calculate center point for polarity marks
                        CtrPt.X = X2slk - LandPatrn.Dimens.halfR1

                        'Set direction of polarity mark placement
                        If ThisDoc.Comp.Pins.PinPol = PolOrient.Right Then
                            ' Right polarity starts at the right end of the lines and steps
                            ' leftward; otherwise it starts at the left end and steps right.
                            CtrPt.X = (CtrPt.X + LandPatrn.Dimens.R1)
                            vDir = -ThisDoc.Draft.SilkLn
                        Else
                            vDir = ThisDoc.Draft.SilkLn
                        End If

                        ' Each bar line is vertical, from the bottom edge up by R2.
                        CtrPt.Y = -LandPatrn.Dimens.halfR2

                        'Create polarity mark line
                        Pt.X = 0
                        Pt.Y = LandPatrn.Dimens.R2

                        'Draw polarity mark
                        For iCnt = 1 To vMrk
                            A = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(A)
                            LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                            ' Stepping by one line width makes the lines abut in a solid bar; for
                            ' example, 6 lines of 0.1 cover 0.6.
                            CtrPt.X = (CtrPt.X + vDir)
                        Next iCnt

                    End If
                End If
            Else : If Ctr > (ThisDoc.Rule.Silk2Pad * 2 + ThisDoc.Draft.SilkLn) Then
                    ' In a narrow gap only one vertical line at X2slk fits, so R1 becomes the line
                    ' width and the R1 callout shows that width.
                    LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                    ' This single line's span is the body height less one line width.
                    ValueToRound = (ThisDoc.Comp.Dimens.B.nom) - ThisDoc.Draft.SilkLn
                    LandPatrn.Dimens.R2 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2
                    CtrPt.X = X2slk
                    CtrPt.Y = -LandPatrn.Dimens.R2 / 2
                    Pt.X = 0
                    Pt.Y = LandPatrn.Dimens.R2
                    A = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(A)
                    LandPatrn.Artworks(A) = CreateLine(LayerNumber.SST, CtrPt, "T", Pt, ThisDoc.Draft.SilkLn, "")

                Else
                    ' Not even one line fits between the pads; the flag makes the final block skip
                    ' dimensions and zero R1 and R2.
                    LandPatrn.Warn.SilkOtl = True
                End If
            End If

            'Lower left edge location
            LwrLft.X = X2slk - LandPatrn.Dimens.halfR1
            ' In the gap branches the corners form a box of width R1 centered on X2slk and of
            ' height R2.
            LwrLft.Y = -LandPatrn.Dimens.halfR2

            'Lower right edge location
            LwrRgt.X = LwrLft.X + LandPatrn.Dimens.R1
            LwrRgt.Y = LwrLft.Y

            'Upper right edge location
            UprRgt.X = X2slk + LandPatrn.Dimens.halfR1
            UprRgt.Y = -LandPatrn.Dimens.halfR2

            'Upper left edge location
            UprLft.X = UprRgt.X
            UprLft.Y = -UprRgt.Y
        End If

        ' This routine only ever sets SilkOtl to True, never clears it, so a True flag already set
        ' before this call also discards R1 and R2.
        If LandPatrn.Warn.SilkOtl = False Then

            'Dimension lines
            If LandPatrn.Dimens.R1 <> 0 Then
                ' Horizontal R1 callout along the bottom edge; PtA.Y is lowered by half a line
                ' width so it measures to the line's outer edge.
                A = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(A)
                LandPatrn.DimPts(A).iLyr = LayerNumber.SST

                LandPatrn.DimPts(A).View = "T"

                LandPatrn.DimPts(A).PtA.X = LwrLft.X
                LandPatrn.DimPts(A).PtA.Y = LwrLft.Y - (ThisDoc.Draft.SilkLn / 2)

                LandPatrn.DimPts(A).PtB.X = LwrRgt.X
                LandPatrn.DimPts(A).PtB.Y = LandPatrn.DimPts(A).PtA.Y
                ' The negative Align places this callout below the pattern, offset by half of V2
                ' plus half a line width.
                LandPatrn.DimPts(A).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                LandPatrn.DimPts(A).Offset = DimMod.Up
                LandPatrn.DimPts(A).Extend = DimMod.Lt
                LandPatrn.DimPts(A).Orient = DimMod.H
                LandPatrn.DimPts(A).Value = "R1"
            End If
            ' Vertical R2 callout at the right edge, moved outward by half a line width.
            If LandPatrn.Dimens.R2 <> 0 Then
                A = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(A)
                LandPatrn.DimPts(A).iLyr = LayerNumber.SST
                LandPatrn.DimPts(A).View = "T"
                LandPatrn.DimPts(A).PtA.X = UprRgt.X + (ThisDoc.Draft.SilkLn / 2)
                LandPatrn.DimPts(A).PtA.Y = UprRgt.Y
                LandPatrn.DimPts(A).PtB.X = LandPatrn.DimPts(A).PtA.X
                LandPatrn.DimPts(A).PtB.Y = UprLft.Y
                ' Align places it to the right, offset by half of V1 plus half a line width.
                LandPatrn.DimPts(A).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
                LandPatrn.DimPts(A).Offset = DimMod.Up
                LandPatrn.DimPts(A).Extend = DimMod.DnRt
                LandPatrn.DimPts(A).Orient = DimMod.V
                LandPatrn.DimPts(A).Value = "R2"
            End If
        Else
            ' Zeroing keeps a warned outline from reporting silk sizes.
            LandPatrn.Dimens.R1 = 0
            LandPatrn.Dimens.halfR1 = 0
            LandPatrn.Dimens.R2 = 0
            LandPatrn.Dimens.halfR2 = 0
        End If

        ' Runs on every path, including when the outline warning is set.
        AddPostAssyDot()
    End Sub

#End Region

End Module
