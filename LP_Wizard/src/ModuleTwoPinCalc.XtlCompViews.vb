' Builds the component-layer artwork of a two-lead part in three drawing views: top, front and
' side. Each sub takes nominal or maximum sizes from ThisDoc.Comp.Dimens and turns them into
' rectangles and segment polygons through CreateRect and CreatePoly. It appends those shapes to
' LandPatrn.Comp, then appends dimension records to LandPatrn.DimPts. Both arrays grow one entry
' at a time, using the index from GetCompArtSize or GetDimArtSize as the new upper bound, so
' shapes are stored in the order they are added. The front and side views each hard-code a 0.3
' standoff and a 0.5 body height, so those constants must change together.
Imports System.Math
Imports LPCore.Data.Enums
Imports LPCore.Data.Structures
Imports LP_Misc.Misc
Imports LPCore.LayerNumber
Imports XCAM

Partial Module ModuleTwoPinCalc

    '--------------------------------------------------------------------------------
    'adds outline of component to Top View
    '--------------------------------------------------------------------------------
    Private Sub AddXtlCompTop()
        ' Top view, centred on the origin: an outer A by B body rectangle, an inner rounded
        ' outline inset 0.1 per side, the two exposed lead ends, the lead portions under the body,
        ' and the L and S dimensions.
        Dim iArt, i As Integer
        Dim Loc As sLoc
        Dim Rect As sRect
        Dim PlySgmnt(2) As sPlySgmnt
        '----------------------------------------------------------------------------

        With ThisDoc
            Loc.X = 0
            Loc.Y = 0
            ' Height takes B and width takes A, so A runs along X between the two leads.
            Rect.size.H = .Comp.Dimens.B.nom
            Rect.size.W = .Comp.Dimens.A.nom

            iArt = GetCompArtSize()
            ' The index from GetCompArtSize becomes the new upper bound, so the array is grown
            ' with Preserve before the shape is stored; every shape added in this file repeats
            ' this pair of steps.
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, Rect, 0, "", False)

            ' The inner outline is a stadium inset 0.2 overall: dHalfBdy is half its length and
            ' dArc first holds its end radius, e.g. A=11, B=4.7 gives dHalfBdy=5.4 and radius
            ' 2.25.
            Dim dHalfBdy As Double = (.Comp.Dimens.A.nom - 0.2) / 2
            Dim dArc As Double = (.Comp.Dimens.B.nom - 0.2) / 2

            ' The start point lies on the left arc centre's X at radius height, e.g. Loc=(-3.15,
            ' 2.25); dArc is then doubled to the diameter 4.5 used by both arcs and by the line's
            ' Y drop.
            Loc.X = -dHalfBdy + dArc
            Loc.Y = dArc
            dArc += dArc

            'arcs
            PlySgmnt(0).Type = Shape.Circ.Name
            PlySgmnt(0).Circ.D = dArc
            PlySgmnt(0).Circ.Sweep = -180
            PlySgmnt(0).Circ.StartAngle = 270
            'line
            PlySgmnt(1).Type = Shape.Line.Name
            ' The straight length is (A-0.2)-(B-0.2)=A-B, 6.3 in the example, which equals the
            ' distance between arc centres at ±3.15.
            PlySgmnt(1).Line.Endpoint.X = .Comp.Dimens.A.nom - .Comp.Dimens.B.nom
            PlySgmnt(1).Line.Endpoint.Y = -dArc
            'arcs
            PlySgmnt(2).Type = Shape.Circ.Name
            PlySgmnt(2).Circ.D = dArc
            PlySgmnt(2).Circ.Sweep = -180
            PlySgmnt(2).Circ.StartAngle = 90
            '
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Top, PlySgmnt, 0, 0, True, "", False)
        End With

        With ThisDoc
            ' Exposed lead end: width is half of L1 minus A and height is W1; X is that
            ' rectangle's centre on the left, e.g. L1=13, A=11 gives width 1 and X=-6, and the
            ' right copy is placed at -X.
            Rect.size.W = (.Comp.Dimens.L1.nom - .Comp.Dimens.A.nom) / 2
            Rect.size.H = .Comp.Dimens.W1.nom
            Dim X As Double = -(.Comp.Dimens.A.nom / 2) - Rect.size.W / 2

            Loc.X = -X
            Loc.Y = 0
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, Rect, 0, "", False)

            Loc.X = X
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Top, Rect, 0, "", False)

            ' X becomes the part of each lead that lies under the body, T1 less the exposed width,
            ' e.g. T1=1.5 gives 0.5; each lead is traced from the body edge at (±A/2, W1/2) and
            ' passed the "H" argument.
            X = .Comp.Dimens.T1.nom - Rect.size.W
            ' ReDim without Preserve clears the arc data left over from the inner outline before
            ' all three segments are set as lines.
            ReDim PlySgmnt(2)
            For i = 0 To UBound(PlySgmnt)
                PlySgmnt(i).Type = Shape.Line.Name
            Next

            Loc.X = -.Comp.Dimens.A.nom / 2
            Loc.Y = .Comp.Dimens.W1.nom / 2
            'line, left
            PlySgmnt(0).Line.Endpoint.X = X
            PlySgmnt(0).Line.Endpoint.Y = 0
            PlySgmnt(1).Line.Endpoint.X = PlySgmnt(0).Line.Endpoint.X
            PlySgmnt(1).Line.Endpoint.Y = -.Comp.Dimens.W1.nom
            'line, center
            PlySgmnt(2).Line.Endpoint.X = 0
            PlySgmnt(2).Line.Endpoint.Y = PlySgmnt(1).Line.Endpoint.Y
            '
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Top, PlySgmnt, 0, 0, True, "H", False)

            ' The right copy negates only the X endpoints; the Y endpoints set for the left lead
            ' are reused unchanged.
            Loc.X = .Comp.Dimens.A.nom / 2
            'line, right
            PlySgmnt(0).Line.Endpoint.X = -X
            PlySgmnt(1).Line.Endpoint.X = PlySgmnt(0).Line.Endpoint.X
            'line, center
            PlySgmnt(2).Line.Endpoint.X = 0
            '
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Top, PlySgmnt, 0, 0, True, "H", False)

            ' L spans the full lead length L1 along the bottom edge of the leads, with its align
            ' value derived from LandPatrn.Dimens.V2 and the draft line spacing CyLn.
            X = .Comp.Dimens.L1.nom / 2
            Dim Y As Double = .Comp.Dimens.W1.nom / 2

            iArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArt)
            With LandPatrn.DimPts(iArt)
                .iLyr = LPCore.LayerNumber.Comp
                .View = DimMod.Top
                .PtA.X = -X
                .PtA.Y = -Y
                .PtB.X = X
                .PtB.Y = -Y
                .Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                .Offset = DimMod.Up
                .Extend = DimMod.Lt
                .Orient = DimMod.H
                .Value = "L"
            End With

            ' S spans the gap between the inner lead ends, L1-2*T1, e.g. 13-3=10, and sits on the
            ' top edge with the opposite align, offset and extension.
            X -= .Comp.Dimens.T1.nom
            iArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArt)
            With LandPatrn.DimPts(iArt)
                .iLyr = LPCore.LayerNumber.Comp
                .View = DimMod.Top
                .PtA.X = -X
                .PtA.Y = Y
                .PtB.X = X
                .PtB.Y = Y
                .Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                .Offset = DimMod.Dn
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "S"
            End With
        End With
    End Sub

    '--------------------------------------------------------------------------------
    'adds outline of component to Front View
    '--------------------------------------------------------------------------------
    Private Sub AddXtlCompFront()
        ' Front view: two bent lead profiles, a body block from height 0.3 to 0.8, a top band 0.2
        ' narrower on each side reaching H1.max, and the H, T and A dimensions.
        Dim iArt, i As Integer
        Dim Loc As sLoc
        Dim Rect As sRect
        Dim PlySgmnt(3) As sPlySgmnt
        '----------------------------------------------------------------------------
        Const dStdOff As Double = 0.3
        Const dBdyH As Double = 0.5      'h
        Dim dH3 As Double                'height of band at top
        Const dH4 As Double = 0.1        'amount at top, for not straight relief
        Dim dXW2, dYW2 As Double
        Const dVO As Double = 0.2        'correction for vertical dimension that parallels left side
        Dim dC1 As Double
        Const dC2 As Double = 0.2
        '----------------------------------------------------------------------------

        dH3 = ThisDoc.Comp.Dimens.H1.max - dBdyH - dStdOff

        ' dH3, set just above, is H1.max less the standoff and body, e.g. 3.5-0.3-0.5=2.7; an
        ' H1.max below 0.8 makes it negative.
        With ThisDoc
            ' Each lead is a T1-long segment that rises dH4=0.1, so its horizontal reach is
            ' sqrt(T1²-0.01), and dC1 scales dC2 by the same ratio; T1=1.5 gives dXW2≈1.4967 and
            ' dC1≈0.1996, while T1 below 0.1 makes Sqrt return NaN.
            dXW2 = Sqrt(.Comp.Dimens.T1.nom ^ 2 - dH4 ^ 2)
            dC1 = dC2 * dXW2 / .Comp.Dimens.T1.nom

            ' The left lead outline starts at the inner lead end, T1 in from -L1/2, at standoff
            ' height; the right outline reuses these segments' Y values with each X negated.
            Loc.X = -(.Comp.Dimens.L1.nom / 2 - .Comp.Dimens.T1.nom)
            Loc.Y = dStdOff
            For i = 0 To UBound(PlySgmnt)
                PlySgmnt(i).Type = Shape.Line.Name
            Next i

            'left line
            PlySgmnt(0).Line.Endpoint.X = 0
            PlySgmnt(0).Line.Endpoint.Y = -dVO
            PlySgmnt(1).Line.Endpoint.X = -dXW2
            PlySgmnt(1).Line.Endpoint.Y = -dStdOff
            PlySgmnt(2).Line.Endpoint.X = -.Comp.Dimens.T1.nom
            PlySgmnt(2).Line.Endpoint.Y = -dStdOff + dC1
            PlySgmnt(3).Line.Endpoint.X = -dVO
            PlySgmnt(3).Line.Endpoint.Y = 0

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Front, PlySgmnt, 0, 0, True, "", False)

            Loc.X = .Comp.Dimens.L1.nom / 2 - .Comp.Dimens.T1.nom

            PlySgmnt(0).Line.Endpoint.X = 0
            PlySgmnt(1).Line.Endpoint.X = dXW2
            PlySgmnt(2).Line.Endpoint.X = .Comp.Dimens.T1.nom
            PlySgmnt(3).Line.Endpoint.X = dVO

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Front, PlySgmnt, 0, 0, True, "", False)

            '.Next drawing
            dXW2 = .Comp.Dimens.A.nom / 2

            ' The body block spans Y 0.3 to 0.8 at the full width A.
            Rect.size.H = dBdyH
            Rect.size.W = .Comp.Dimens.A.nom
            Loc.X = 0
            Loc.Y = dStdOff + dBdyH / 2
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Front, Rect, 0, "", False)

            ' The top band sits on the body and reaches H1.max, narrowed by dC2 per side, e.g.
            ' A=11 gives a width of 10.6.
            Rect.size.H = dH3
            Rect.size.W = .Comp.Dimens.A.nom - (dC2 * 2)
            Loc.X = 0
            Loc.Y = dStdOff + dBdyH + dH3 / 2
            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Front, Rect, 0, "", False)

            ' The H dimension runs from the narrowed band corner to the left lead end at X=-L1/2,
            ' and is aligned at that same X.
            dXW2 = -(.Comp.Dimens.L1.nom / 2)
            dYW2 = .Comp.Dimens.H1.max

            '.Left side dimensions
            iArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArt)
            With LandPatrn.DimPts(iArt)
                .iLyr = LPCore.LayerNumber.Comp
                .View = DimMod.Front
                .PtA.X = -(ThisDoc.Comp.Dimens.A.nom - (dC2 * 2)) / 2
                .PtA.Y = -dYW2
                .PtB.X = dXW2
                .PtB.Y = 0
                .Align = dXW2
                .Offset = DimMod.Lt
                .Extend = DimMod.UpLt
                .Orient = DimMod.V
                .Value = "H"
            End With

            'dimension for thickness
            iArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArt)
            With LandPatrn.DimPts(iArt)
                .iLyr = LPCore.LayerNumber.Comp
                .View = DimMod.Front
                .PtA.X = -ThisDoc.Comp.Dimens.L1.nom / 2
                .PtA.Y = 0
                ' T starts at the left lead end and spans one lead length, so it reads T1.
                .PtB.X = .PtA.X + ThisDoc.Comp.Dimens.T1.nom
                .PtB.Y = -0.1
                .Align = 0
                .Offset = DimMod.Dn
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "T"
            End With

            '.Horizontal dimension
            dXW2 = .Comp.Dimens.A.nom / 2
            ' A is measured across the body width at a Y of -(0.3+0.5), and is aligned at -H1.max.
            dYW2 = -dStdOff - dBdyH
            iArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArt)
            With LandPatrn.DimPts(iArt)
                .iLyr = LPCore.LayerNumber.Comp
                .View = DimMod.Front
                .PtA.X = -dXW2
                .PtA.Y = dYW2
                .PtB.X = dXW2
                .PtB.Y = dYW2
                .Align = -ThisDoc.Comp.Dimens.H1.max
                .Offset = DimMod.Up
                .Extend = DimMod.Rt
                .Orient = DimMod.H
                .Value = "A"
            End With
        End With
    End Sub

    '--------------------------------------------------------------------------------
    'adds outline of component to Side View
    '--------------------------------------------------------------------------------
    Private Sub AddXtlCompSide()
        ' Side view, where X carries height and Y the width across the part, so each rectangle's W
        ' is a height band and its H is the across extent; bands stack from X=0 up to H1.max
        ' before the B and W dimensions are added.
        Dim iArt As Integer
        Dim Loc As sLoc
        Dim Rect As sRect
        '----------------------------------------------------------------------------
        Const dH1 As Double = 0.3        'standoff height
        Const dBdyH As Double = 0.5      'h
        Dim H3 As Double                 'height of band at top
        Const dBdyW As Double = 0.2      'dx
        Dim dYW2, dZW2 As Double
        '----------------------------------------------------------------------------

        H3 = ThisDoc.Comp.Dimens.H1.max - dBdyH - dH1

        '.Top band
        Rect.size.W = dBdyW
        ' The first two rectangles both start at X=0 with height W1, covering X 0 to 0.2 and 0 to
        ' 0.3 respectively.
        Rect.size.H = ThisDoc.Comp.Dimens.W1.nom
        Loc.X = dBdyW / 2
        Loc.Y = 0
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        Rect.size.W = dH1
        Rect.size.H = ThisDoc.Comp.Dimens.W1.nom
        Loc.X = dH1 / 2
        Loc.Y = 0
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        Rect.size.W = dBdyH
        Rect.size.H = ThisDoc.Comp.Dimens.B.nom
        ' The body band runs from X 0.3 to 0.8 across the full B.
        Loc.X = dH1 + dBdyH / 2
        Loc.Y = 0
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        ' The top band runs from 0.8 to H1.max and is 0.2 narrower than B, matching the top view's
        ' inset; H1.max=3.5 gives H3=2.7.
        Rect.size.W = H3
        Rect.size.H = ThisDoc.Comp.Dimens.B.nom - 0.2
        Loc.Y = 0
        Loc.X = dH1 + dBdyH + H3 / 2
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        ' B is measured at the top of the body, X=0.8, across ±B/2, and is aligned at H1.max.
        dYW2 = dH1 + dBdyH
        dZW2 = ThisDoc.Comp.Dimens.B.nom / 2
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        With LandPatrn.DimPts(iArt)
            .iLyr = LPCore.LayerNumber.Comp
            .View = DimMod.Side
            .PtA.X = dYW2
            .PtA.Y = -dZW2
            .PtB.X = dYW2
            .PtB.Y = dZW2
            .Align = ThisDoc.Comp.Dimens.H1.max
            .Offset = DimMod.Rt
            .Extend = DimMod.UpRt
            .Orient = DimMod.V
            .Value = "B"
        End With

        ' W is measured on the base line X=0 across the lead width ±W1/2, with ForceOut cleared.
        dYW2 = 0
        dZW2 = ThisDoc.Comp.Dimens.W1.nom / 2
        iArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArt)
        With LandPatrn.DimPts(iArt)
            .iLyr = LPCore.LayerNumber.Comp
            .View = DimMod.Side
            .PtA.X = dYW2
            .PtA.Y = -dZW2
            .PtB.X = dYW2
            .PtB.Y = dZW2
            .Align = dYW2
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .ForceOut = False
            .Orient = DimMod.V
            .Value = "W"
        End With
    End Sub

End Module
