' Builds the drawing data for an SODFL part: the assembly outline and polarity mark, the
' land-pattern dimensions, and top and front views of the component with their own dimensions.
' Every routine appends to arrays on the shared LandPatrn, DimPts for dimensions and Comp for
' component graphics. Each append takes the next index from GetDimArtSize or GetCompArtSize and
' grows the array with ReDim Preserve, so earlier entries are kept and a call only adds. Geometry
' comes from ThisDoc.Comp.Dimens, LandPatrn.Dimens and ThisDoc.Draft, with the body centred on the
' origin and leads mirrored about x = 0. Dimension values are stored as label text such as "C1" or
' "W2", not as numbers.
Option Strict Off
Option Explicit On

Imports System.Math
Imports LPCore

Partial Module ModuleDualCalc


    ''' <summary>
    ''' Adds the assembly outline and a polarity line when a polarity line length is set, then
    ''' assembly text when a text height is set. The two parts are independent, so either can be
    ''' drawn without the other.
    ''' </summary>
    Private Sub AddSODFLAsyOtl()

        Dim AsyLoc As Data.Structures.sLoc
        Dim AsyRect As Data.Structures.sRect


        ' A zero or negative AsyLn skips the whole outline, not just the polarity mark, because
        ' CreateAsyOtl is only called inside this branch.
        If ThisDoc.Draft.AsyLn > 0 Then
            CreateAsyOtl()

            With AsyRect
                .size.H = AssyRef.size.H - ThisDoc.Draft.AsyLn
            End With
            ' The polarity line sits AsyLn in from the left edge of AssyRef at its bottom. For
            ' example, halfW = 1.5 and AsyLn = 0.2 give X = -1.3.
            AsyLoc.X = (-AssyRef.size.halfW + ThisDoc.Draft.AsyLn)
            n = ThisDoc.Draft.AsyLn
            ' For any pin polarity other than 1, the mark is mirrored to the right side: X becomes
            ' 1.3 and the signed length n becomes -0.2, so AddAsyPolarity receives a direction as
            ' well as a position.
            If Not ThisDoc.Comp.Pins.PinPol = 1 Then
                AsyLoc.X = -AsyLoc.X
                n = -n
            End If
            AsyLoc.Y = -AssyRef.size.halfH
            AddAsyPolarity(AsyLoc, AssyRef.size.H, n)
        End If

        'Add Assembly notes too
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then
            ' The text is placed from the nominal body sizes A and B, not from AssyRef.
            AddAsyText(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom)
        End If

    End Sub

    ''' <summary>
    ''' Appends six dimension records for the land pattern: the centre distances C1 and C2, the pad
    ''' widths X1 and X2, and the pad lengths Y1 and Y2. Left-side dimensions use X1 and Y1, and
    ''' right-side ones use X2 and Y2, so pads of different size on each side are dimensioned
    ''' separately.
    ''' </summary>
    Private Sub AddSODFLLandDimens()

        Dim Length As String
        Dim Width As String
        Dim x As Double, y As Double
        Dim dIdx As Integer
        Dim SpaceCtr As Double

        Length = "X"
        Width = "Y"

        'X1,C1
        SpaceCtr = LandPatrn.Dimens.X1 / 2
        ' Each block follows the same pattern. The next free index is fetched, DimPts is grown to
        ' it with its existing entries preserved, and then every field of the new record is filled
        ' in.
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        ' C1 runs horizontally from the left pad centre at -C1 to the origin. Its Y is lifted by
        ' half the left pad width, so the extension line starts at the pad's top edge.
        LandPatrn.DimPts(dIdx).PtA.X = -LandPatrn.Dimens.C1
        LandPatrn.DimPts(dIdx).PtA.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).PtB.X = 0
        LandPatrn.DimPts(dIdx).PtB.Y = 0
        ' Align is half of V2 plus the courtyard line width. A positive value places the line
        ' above the pattern, and the Y2, X1 and Y1 blocks negate it to place theirs below or to
        ' the left.
        LandPatrn.DimPts(dIdx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Dn
        LandPatrn.DimPts(dIdx).Extend = DimMod.Lt
        LandPatrn.DimPts(dIdx).Orient = DimMod.H
        LandPatrn.DimPts(dIdx).Value = "C1"

        'X2, C2
        SpaceCtr = LandPatrn.Dimens.X2 / 2
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        LandPatrn.DimPts(dIdx).PtA.X = 0
        LandPatrn.DimPts(dIdx).PtA.Y = 0
        LandPatrn.DimPts(dIdx).PtB.X = LandPatrn.Dimens.C2
        LandPatrn.DimPts(dIdx).PtB.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Dn
        LandPatrn.DimPts(dIdx).Extend = DimMod.Rt
        LandPatrn.DimPts(dIdx).Orient = DimMod.H
        LandPatrn.DimPts(dIdx).Value = "C2"

        'Z1, X2
        x = LandPatrn.Dimens.Z1max / 2
        ' X2 spans the right pad across its full width at x = Z1max/2. For example, X2 = 0.6 gives
        ' Y values from -0.3 to 0.3.
        SpaceCtr = LandPatrn.Dimens.X2 / 2
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        LandPatrn.DimPts(dIdx).PtA.X = x
        LandPatrn.DimPts(dIdx).PtA.Y = -SpaceCtr
        LandPatrn.DimPts(dIdx).PtB.X = x
        LandPatrn.DimPts(dIdx).PtB.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Rt
        LandPatrn.DimPts(dIdx).Extend = DimMod.DnRt
        LandPatrn.DimPts(dIdx).Orient = DimMod.V
        LandPatrn.DimPts(dIdx).Value = "X2"

        'Y2
        SpaceCtr = -LandPatrn.Dimens.X2 / 2
        ' Y2 is centred on pin 2's X. For example, a pin at 2.0 with Y2 = 0.8 gives a span from
        ' 1.6 to 2.4, drawn along the bottom edge of the right pad.
        x = ThisDoc.Comp.Pins.Pin(2).Loc.X - LandPatrn.Dimens.Y2 / 2
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        LandPatrn.DimPts(dIdx).PtA.X = x
        LandPatrn.DimPts(dIdx).PtA.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).PtB.X = x + LandPatrn.Dimens.Y2
        LandPatrn.DimPts(dIdx).PtB.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Up
        LandPatrn.DimPts(dIdx).Extend = DimMod.Rt
        LandPatrn.DimPts(dIdx).Orient = DimMod.H
        LandPatrn.DimPts(dIdx).Value = "Y2"

        ' Length and Width become "X1" and "Y1", which are used as the labels of the next two
        ' dimensions.
        Length = Length & "1"
        Width = Width & "1"

        'X1
        SpaceCtr = -LandPatrn.Dimens.X1 / 2
        ' The X1 dimension is placed at the outer end of the left pattern, mirroring the X2
        ' placement.
        x = -LandPatrn.Dimens.Z1max / 2
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        LandPatrn.DimPts(dIdx).PtA.X = x
        LandPatrn.DimPts(dIdx).PtA.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).PtB.X = x
        ' PtB is computed from PtA, so the span always equals X1 whatever sign SpaceCtr has.
        LandPatrn.DimPts(dIdx).PtB.Y = LandPatrn.DimPts(dIdx).PtA.Y + LandPatrn.Dimens.X1
        LandPatrn.DimPts(dIdx).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Lt
        LandPatrn.DimPts(dIdx).Extend = DimMod.DnLt
        LandPatrn.DimPts(dIdx).Orient = DimMod.V
        LandPatrn.DimPts(dIdx).Value = Length

        'Y1
        dIdx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(dIdx)
        LandPatrn.DimPts(dIdx).iLyr = 0
        LandPatrn.DimPts(dIdx).View = DimMod.Top
        ' Y1 reuses x and SpaceCtr from the X1 block. It starts at -Z1max/2 on the bottom edge of
        ' the left pad, so it must stay after that block.
        LandPatrn.DimPts(dIdx).PtA.X = x
        LandPatrn.DimPts(dIdx).PtA.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).PtB.X = x + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(dIdx).PtB.Y = SpaceCtr
        LandPatrn.DimPts(dIdx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(dIdx).Offset = DimMod.Up
        LandPatrn.DimPts(dIdx).Extend = DimMod.Lt
        LandPatrn.DimPts(dIdx).Orient = DimMod.H
        LandPatrn.DimPts(dIdx).Value = Width

    End Sub

    'CompSide.Top details
    Private Sub AddSODFLCompTop()

        ' Draws the top view of the body cavity and both leads, then adds the overall length L and
        ' the right lead width W2.
        Dim i As Integer, dIdx As Integer
        Dim PtLoc As Data.Structures.sLoc
        Dim PtRect As Data.Structures.sRect

        PtLoc.X = 0
        PtLoc.Y = 0


        'Cavity outline
        PtRect.size.W = ThisDoc.Comp.Dimens.A.nom
        PtRect.size.H = ThisDoc.Comp.Dimens.B.nom

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        ' The outline uses nominal A by B. The shade rectangle below uses AatK by BatK, and both
        ' are centred on the origin.
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, PtLoc, DimMod.Top, PtRect, 0, "")

        'Cavity shade
        PtRect.size.W = AatK
        PtRect.size.H = BatK

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, PtLoc, DimMod.Top, PtRect, 0, "")

        '#W2L1 Outline

        Dim W2L1Polygon() As Data.Structures.sPlySgmnt

        'g1
        PtRect.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' yWL1 keeps the bottom edge of the left lead, -W1/2, for the L dimension later on.
        PtRect.size.halfH = PtRect.size.H / 2
        Dim yWL1 As Double
        yWL1 = -PtRect.size.halfH

        ' The exposed lead length past the body is computed from the two half-dimensions. For
        ' example, L1.half = 1.9 and A.half = 1.5 give 0.4.
        PtRect.size.W = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.A.half

        ReDim W2L1Polygon(2)
        PtLoc.X = -ThisDoc.Comp.Dimens.A.half
        PtLoc.Y = PtRect.size.halfH
        For dIdx = 0 To UBound(W2L1Polygon)
            W2L1Polygon(dIdx).Type = Shape.Line.Name
        Next

        ' Read as offsets from PtLoc, which sits at the body edge and lead top, the three segments
        ' go out to -L1.half, down the lead width, and back to the body edge, leaving the body
        ' side open.
        W2L1Polygon(0).Line.Endpoint.X = -PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.Y = 0
        W2L1Polygon(1).Line.Endpoint.X = W2L1Polygon(0).Line.Endpoint.X
        W2L1Polygon(1).Line.Endpoint.Y = -PtRect.size.H
        W2L1Polygon(2).Line.Endpoint.X = 0
        W2L1Polygon(2).Line.Endpoint.Y = W2L1Polygon(1).Line.Endpoint.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Top, W2L1Polygon)

        ' The part of terminal T1 that lies under the body is T1 minus the exposed length. For
        ' example, 0.6 - 0.4 = 0.2, drawn inward from the body edge with the "H" style. This
        ' overwrites PtRect.size.W.
        PtRect.size.W = ThisDoc.Comp.Dimens.T1.nom - PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.X = PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.Y = 0
        W2L1Polygon(1).Line.Endpoint.X = W2L1Polygon(0).Line.Endpoint.X
        W2L1Polygon(1).Line.Endpoint.Y = -PtRect.size.H
        W2L1Polygon(2).Line.Endpoint.X = 0
        W2L1Polygon(2).Line.Endpoint.Y = W2L1Polygon(1).Line.Endpoint.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Top, W2L1Polygon, 0, 0, , "H")

        'g2
        PtRect.size.H = ThisDoc.Comp.Dimens.W2.nom
        PtRect.size.halfH = PtRect.size.H / 2
        Dim yWL2 As Double
        yWL2 = -PtRect.size.halfH

        ' The exposed length must be recomputed here because the T1 step replaced PtRect.size.W.
        PtRect.size.W = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.A.half

        PtLoc.X = ThisDoc.Comp.Dimens.A.half
        PtLoc.Y = PtRect.size.halfH

        ' The right lead mirrors the left one, so its outward segment runs toward +X and the
        ' under-body part of T2 runs toward -X.
        W2L1Polygon(0).Line.Endpoint.X = PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.Y = 0
        W2L1Polygon(1).Line.Endpoint.X = W2L1Polygon(0).Line.Endpoint.X
        W2L1Polygon(1).Line.Endpoint.Y = -PtRect.size.H
        W2L1Polygon(2).Line.Endpoint.X = 0
        W2L1Polygon(2).Line.Endpoint.Y = W2L1Polygon(1).Line.Endpoint.Y
        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Top, W2L1Polygon)

        PtRect.size.W = ThisDoc.Comp.Dimens.T2.nom - PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.X = -PtRect.size.W
        W2L1Polygon(0).Line.Endpoint.Y = 0
        W2L1Polygon(1).Line.Endpoint.X = W2L1Polygon(0).Line.Endpoint.X
        W2L1Polygon(1).Line.Endpoint.Y = -PtRect.size.H
        W2L1Polygon(2).Line.Endpoint.X = 0
        W2L1Polygon(2).Line.Endpoint.Y = W2L1Polygon(1).Line.Endpoint.Y

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Top, W2L1Polygon, 0, 0, , "H")

        'L
        Dim xLc As Double
        ' xLc is half the nominal L1. L is measured between the two lead bottom edges saved
        ' earlier, which can differ in Y when W1 and W2 differ.
        xLc = ThisDoc.Comp.Dimens.L1.nom / 2


        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = -xLc
        LandPatrn.DimPts(i).PtA.Y = yWL1
        LandPatrn.DimPts(i).PtB.X = xLc
        LandPatrn.DimPts(i).PtB.Y = yWL2
        LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "L"

        'W2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        ' W2 is measured at the right lead tip, x = L1.half, and spans the full W2.
        LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Dimens.W2.half
        LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(i).PtB.Y = ThisDoc.Comp.Dimens.W2.half
        LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Rt
        LandPatrn.DimPts(i).Extend = DimMod.DnRt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "W2"

    End Sub


    ''' <summary>
    ''' Draws the front (side) view: the body profile, the two lead feet, the under-body terminal
    ''' lines, and the A, H and T dimensions. A second T dimension is added only for SODFL.
    ''' </summary>
    Private Sub AddSO_FLCompFront()


        Dim i As Integer, dIdx As Integer
        Dim H2 As Double
        Dim PtLoc As Data.Structures.sLoc
        Dim PtRect As Data.Structures.sRect
        Dim xT As Double
        ' This fixed height is used for the lead foot thickness, the start height of the body's
        ' sloped sides, and the Y of the A dimension.
        Const H2_OFFSET As Double = 0.2
        Dim WPolygon() As Data.Structures.sPlySgmnt

        'H2
        ReDim WPolygon(4)

        'This part is same
        PtLoc.X = -ThisDoc.Comp.Dimens.A.half
        PtLoc.Y = 0
        For dIdx = 0 To UBound(WPolygon)
            WPolygon(dIdx).Type = Shape.Line.Name
        Next

        ' H2 is the inset on each side that narrows the body top to AatK. For example, A.nom = 3.0
        ' and AatK = 2.6 give H2 = 0.2, so the top runs from 0.2 to 2.8 measured from the left
        ' body edge.
        H2 = ThisDoc.Comp.Dimens.A.nom - AatK
        H2 = H2 / 2
        'Member points s1(0), s2(1), s3(2), s4(3)
        WPolygon(0).Line.Endpoint.X = 0
        WPolygon(0).Line.Endpoint.Y = H2_OFFSET

        WPolygon(1).Line.Endpoint.X = H2
        WPolygon(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.H1.max

        WPolygon(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom - H2
        WPolygon(2).Line.Endpoint.Y = WPolygon(1).Line.Endpoint.Y

        WPolygon(3).Line.Endpoint.X = ThisDoc.Comp.Dimens.A.nom
        WPolygon(3).Line.Endpoint.Y = WPolygon(0).Line.Endpoint.Y

        WPolygon(4).Line.Endpoint.X = WPolygon(3).Line.Endpoint.X
        WPolygon(4).Line.Endpoint.Y = 0


        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Front, WPolygon, , , True)

        'L1
        PtRect.size.H = H2_OFFSET
        ' Each foot is the exposed lead length wide and H2_OFFSET tall, with its centre offset by
        ' half its size so that it sits on y = 0 and spans from -L1.half to -A.half.
        PtRect.size.W = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.A.half
        PtRect.size.halfH = PtRect.size.H / 2
        PtRect.size.halfW = PtRect.size.W / 2
        PtLoc.X = -ThisDoc.Comp.Dimens.L1.half + PtRect.size.halfW
        PtLoc.Y = PtRect.size.halfH

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, PtLoc, DimMod.Front, PtRect, 0, "")

        ' The right foot reuses PtRect and only mirrors X, so both feet get the same size even
        ' when T1 and T2 differ.
        PtLoc.X = ThisDoc.Comp.Dimens.L1.half - PtRect.size.halfW

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, PtLoc, DimMod.Front, PtRect, 0, "")

        'T1
        ReDim WPolygon(1)

        PtLoc.X = -ThisDoc.Comp.Dimens.A.half
        PtLoc.Y = H2_OFFSET
        For dIdx = 0 To UBound(WPolygon)
            WPolygon(dIdx).Type = Shape.Line.Name
        Next
        ' xT is the part of T1 under the body. It is drawn with the "H" style from the foot top at
        ' the body edge and then down to the base.
        xT = ThisDoc.Comp.Dimens.T1.nom - PtRect.size.W
        WPolygon(0).Line.Endpoint.X = xT
        WPolygon(0).Line.Endpoint.Y = 0

        WPolygon(1).Line.Endpoint.X = WPolygon(0).Line.Endpoint.X
        WPolygon(1).Line.Endpoint.Y = -H2_OFFSET

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Front, WPolygon, , , , "H")

        'T2
        PtLoc.X = -PtLoc.X
        xT = ThisDoc.Comp.Dimens.T2.nom - PtRect.size.W
        WPolygon(0).Line.Endpoint.X = -xT
        WPolygon(1).Line.Endpoint.X = WPolygon(0).Line.Endpoint.X

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Front, WPolygon, , , , "H")

        'Comp.Dimens:
        'A
        xT = ThisDoc.Comp.Dimens.A.nom / 2

        ' The A dimension spans the nominal body width at the foot height, and Align is set from
        ' the body height.
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = "F"
        LandPatrn.DimPts(i).PtA.X = -xT
        LandPatrn.DimPts(i).PtA.Y = -H2_OFFSET
        LandPatrn.DimPts(i).PtB.X = xT
        LandPatrn.DimPts(i).PtB.Y = -H2_OFFSET
        LandPatrn.DimPts(i).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Rt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "A"

        'Shade.Dimens (H)
        xT = (AatK) / 2
        Dim yt As Double
        yt = ThisDoc.Comp.Dimens.H1.max

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = -xT
        LandPatrn.DimPts(i).PtA.Y = -yt
        xT = -ThisDoc.Comp.Dimens.L1.nom / 2
        xT = xT
        LandPatrn.DimPts(i).PtB.X = xT
        LandPatrn.DimPts(i).PtB.Y = 0
        LandPatrn.DimPts(i).Align = xT
        LandPatrn.DimPts(i).Offset = DimMod.Lt
        LandPatrn.DimPts(i).Extend = DimMod.UpLt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "H"

        'T
        xT = ThisDoc.Comp.Dimens.L1.half
        yt = 0

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = -xT
        LandPatrn.DimPts(i).PtA.Y = yt
        ' T runs from the left lead tip inward by T1.nom.
        LandPatrn.DimPts(i).PtB.X = -xT + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(i).PtB.Y = yt
        LandPatrn.DimPts(i).Align = 0
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "T"

        'SO-FL
        If ThisDoc.Calctype = CompType.SODFL Then
            ' For SODFL the label is renamed to "T1" while i still points to the T record, so this
            ' line must come before i is reassigned.
            LandPatrn.DimPts(i).Value = LandPatrn.DimPts(i).Value & "1"
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = DimMod.Front
            ' T2 is measured inward from the right lead tip by T2.nom, mirroring T1.
            LandPatrn.DimPts(i).PtA.X = xT - ThisDoc.Comp.Dimens.T2.nom
            LandPatrn.DimPts(i).PtA.Y = yt
            LandPatrn.DimPts(i).PtB.X = xT
            LandPatrn.DimPts(i).PtB.Y = yt
            LandPatrn.DimPts(i).Align = 0
            LandPatrn.DimPts(i).Offset = DimMod.Dn
            LandPatrn.DimPts(i).Extend = DimMod.Rt
            LandPatrn.DimPts(i).Orient = DimMod.H
            LandPatrn.DimPts(i).Value = "T2"

        End If


    End Sub


End Module
