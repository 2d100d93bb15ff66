' Builds the top, front and side drawing views of a molded two-terminal component, using the
' part's dimensions in ThisDoc.Comp.Dimens. Each view routine appends outline shapes to
' LandPatrn.Comp through Artwork.CreateRect and Artwork.CreatePoly. It also appends dimension
' records to LandPatrn.DimPts, labelled with the dimension name. Every append asks Artwork for the
' next index and then grows the array with ReDim Preserve, so call order decides entry order.
' Sizes use nominal values, except height, which uses H1.max, and a fixed 0.2 shoulder.
Partial Module ModuleTwoPinCalc
    Private Sub AddMldCompTop()
        Dim i As Integer
        Dim j As Integer
        Dim CompNumOut As Integer
        Dim LocOut As LPCore.Data.Structures.sLoc
        Dim SizeOut As LPCore.Data.Structures.sRect
        Dim PolyPts(2) As LPCore.Data.Structures.sPlySgmnt
        Dim Shwdr As Double
        Dim DimVal As Double
        Dim CyBodyTop As Double
        Dim CxBodyRt As Double


        'Component body
        Shwdr = 0.2
        LocOut.X = 0
        LocOut.Y = 0
        SizeOut.size.H = ThisDoc.Comp.Dimens.B.nom
        SizeOut.size.W = ThisDoc.Comp.Dimens.L1.nom - (2 * Shwdr)
        ' The next free slot comes from GetCompArtSize and becomes the new upper bound. ReDim
        ' Preserve then grows the array to hold it without losing earlier shapes, so this call
        ' must come before the ReDim.
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreateRect(LayerNumber.Comp, LocOut, DimMod.Top, SizeOut, 0, "", False)

        'Top pad
        SizeOut.size.W = Shwdr
        SizeOut.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' The pad is one shoulder wide and centred half a shoulder inside the body end, so its
        ' outer edge lands on ±L1/2. With L1=3.2 the centre is at 1.6-0.1=1.5.
        DimVal = (ThisDoc.Comp.Dimens.L1.nom / 2) - (SizeOut.size.W / 2)
        LocOut.X = -DimVal
        LocOut.Y = 0
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreateRect(LayerNumber.Comp, LocOut, DimMod.Top, SizeOut, 0, "", False)

        'Top pad
        SizeOut.size.H = ThisDoc.Comp.Dimens.W2.nom
        LocOut.X = DimVal
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreateRect(LayerNumber.Comp, LocOut, DimMod.Top, SizeOut, 0, "", False)


        'Shoulder overlap
        DimVal = ThisDoc.Comp.Dimens.T1.nom - Shwdr
        ReDim PolyPts(2)
        For j = 0 To UBound(PolyPts)
            PolyPts(j).Type = Shape.Line.Name
        Next j
        LocOut.X = -(ThisDoc.Comp.Dimens.A.nom / 2) + SizeOut.size.W
        LocOut.Y = ThisDoc.Comp.Dimens.W1.nom / 2
        PolyPts(0).Line.Endpoint.X = DimVal
        PolyPts(0).Line.Endpoint.Y = 0
        PolyPts(1).Line.Endpoint.X = PolyPts(0).Line.Endpoint.X
        PolyPts(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        PolyPts(2).Line.Endpoint.X = 0
        PolyPts(2).Line.Endpoint.Y = PolyPts(1).Line.Endpoint.Y
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreatePoly(LayerNumber.Comp, LocOut, DimMod.Top, PolyPts, 0, 0, True, "H", False)


        'Shoulder overlap
        DimVal = ThisDoc.Comp.Dimens.T2.nom - Shwdr
        LocOut.X = ThisDoc.Comp.Dimens.A.nom / 2 - SizeOut.size.W
        LocOut.Y = ThisDoc.Comp.Dimens.W2.nom / 2
        PolyPts(0).Line.Endpoint.X = -DimVal
        PolyPts(0).Line.Endpoint.Y = 0
        PolyPts(1).Line.Endpoint.X = PolyPts(0).Line.Endpoint.X
        PolyPts(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W2.nom
        PolyPts(2).Line.Endpoint.X = 0
        PolyPts(2).Line.Endpoint.Y = PolyPts(1).Line.Endpoint.Y
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreatePoly(LayerNumber.Comp, LocOut, DimMod.Top, PolyPts, 0, 0, True, "H", False)

        'Overall body length
        CxBodyRt = ThisDoc.Comp.Dimens.L1.nom / 2
        CyBodyTop = ThisDoc.Comp.Dimens.W1.nom / 2
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Top
            .PtA.X = -CxBodyRt
            .PtA.Y = -CyBodyTop
            .PtB.X = CxBodyRt
            .PtB.Y = .PtA.Y
            .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            .Offset = DimMod.Up
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "L"
        End With

        'Overall body width
        CyBodyTop = ThisDoc.Comp.Dimens.W2.nom / 2
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Top
            .PtA.X = CxBodyRt
            .PtA.Y = -CyBodyTop
            .PtB.X = .PtA.X
            .PtB.Y = CyBodyTop
            .Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            .Offset = DimMod.Rt
            .Extend = DimMod.DnRt
            .Orient = DimMod.V
            .Value = "W2"
        End With

    End Sub


    Private Sub AddMldCompFront()
        Dim i As Integer
        Dim j As Integer
        Dim CompNumOut As Integer
        Dim LocOut As LPCore.Data.Structures.sLoc
        Dim SizeOut As LPCore.Data.Structures.sRect
        Dim PolyPts(4) As LPCore.Data.Structures.sPlySgmnt
        Dim PtX As Double
        Dim PtY As Double
        Dim Shwdr As Double


        'Body
        Shwdr = 0.2
        With SizeOut
            .size.H = ThisDoc.Comp.Dimens.H1.max - Shwdr
            .size.W = ThisDoc.Comp.Dimens.A.nom - (2 * Shwdr)
            LocOut.X = 0
            LocOut.Y = .size.H / 2 + 0.2
        End With
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreateRect(LayerNumber.Comp, LocOut, DimMod.Front, SizeOut, 0, "", False)


        'Left pad
        LocOut.X = -(ThisDoc.Comp.Dimens.L1.nom / 2) + ThisDoc.Comp.Dimens.T1.nom
        LocOut.Y = 0
        For j = 0 To UBound(PolyPts)
            PolyPts(j).Type = Shape.Line.Name
        Next j
        PtY = (ThisDoc.Comp.Dimens.H1.max + Shwdr) / 2
        PolyPts(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.T1.nom
        PolyPts(0).Line.Endpoint.Y = 0
        PolyPts(1).Line.Endpoint.X = PolyPts(0).Line.Endpoint.X
        PolyPts(1).Line.Endpoint.Y = PtY
        PolyPts(2).Line.Endpoint.X = PolyPts(1).Line.Endpoint.X + Shwdr
        PolyPts(2).Line.Endpoint.Y = PtY
        PolyPts(3).Line.Endpoint.X = PolyPts(2).Line.Endpoint.X
        PolyPts(3).Line.Endpoint.Y = Shwdr
        PolyPts(4).Line.Endpoint.X = 0
        PolyPts(4).Line.Endpoint.Y = PolyPts(3).Line.Endpoint.Y
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreatePoly(LayerNumber.Comp, LocOut, DimMod.Front, PolyPts, 0, 0, True, "", False)


        'Right pad
        LocOut.X = ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T2.nom
        PolyPts(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom
        PolyPts(1).Line.Endpoint.X = PolyPts(0).Line.Endpoint.X
        PolyPts(2).Line.Endpoint.X = PolyPts(1).Line.Endpoint.X - Shwdr
        PolyPts(3).Line.Endpoint.X = PolyPts(2).Line.Endpoint.X
        PolyPts(4).Line.Endpoint.X = 0


        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreatePoly(LayerNumber.Comp, LocOut, DimMod.Front, PolyPts, 0, 0, True, "", False)


        'Overall body width
        PtX = -ThisDoc.Comp.Dimens.L1.nom / 2
        PtY = ThisDoc.Comp.Dimens.H1.max
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front
            .PtA.X = -(ThisDoc.Comp.Dimens.A.nom - 0.4) / 2
            .PtA.Y = -PtY
            .PtB.X = PtX
            .PtB.Y = 0
            .Align = PtX
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .Orient = DimMod.V
            .Value = "H"
        End With

        'Overall body length
        PtX = ThisDoc.Comp.Dimens.L1.nom / 2
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front
            .PtA.X = -PtX
            .PtA.Y = 0
            .PtB.X = .PtA.X + ThisDoc.Comp.Dimens.T1.nom
            .PtB.Y = 0
            .Align = 0
            .Offset = DimMod.Dn
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "T1"
        End With

        ' Overall T2
        CompNumOut = Artwork.GetDimArtSize()
        PtY = 0
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Front
            .PtA.X = PtX - ThisDoc.Comp.Dimens.T2.nom
            .PtA.Y = PtY
            .PtB.X = PtX
            .PtB.Y = PtY
            .Align = PtY
            .Offset = DimMod.Dn
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "T2"
        End With
    End Sub


    Private Sub AddMldCompSide()
        Dim i As Integer
        Dim j As Integer
        Dim CompNumOut As Integer
        Dim LocOut As LPCore.Data.Structures.sLoc
        Dim SizeOut As LPCore.Data.Structures.sRect
        Dim PolyPts(4) As LPCore.Data.Structures.sPlySgmnt
        Dim Shwdr As Double
        Dim PtX As Double
        Dim PtY As Double


        'Component body
        Shwdr = 0.2
        With SizeOut
            ' The rectangle spans x 0 to (H1.max+0.2)/2, since its centre is half its width, and
            ' it is W1 tall. With H1.max=1.6 it covers x 0 to 0.9.
            .size.W = (ThisDoc.Comp.Dimens.H1.max + Shwdr) / 2
            .size.H = ThisDoc.Comp.Dimens.W1.nom
            LocOut.X = .size.W / 2
            LocOut.Y = 0
        End With
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreateRect(LayerNumber.Comp, LocOut, DimMod.Side, SizeOut, 0, "", False)

        ' The body outline starts at (0.2, W1/2). With B=1.6, W1=1.2 and H1.max=1.6, PtY=0.2, and
        ' the offsets go up to y=0.8, across to x=1.6, down to y=-0.8, back to x=0.2, and end at
        ' y=-0.6. The W1 span at x=0.2 is left to the rectangle.
        LocOut.X = Shwdr
        LocOut.Y = ThisDoc.Comp.Dimens.W1.nom / 2

        For j = 0 To UBound(PolyPts)
            PolyPts(j).Type = Shape.Line.Name
        Next j

        PtX = ThisDoc.Comp.Dimens.H1.max - Shwdr
        PtY = (ThisDoc.Comp.Dimens.B.nom - ThisDoc.Comp.Dimens.W1.nom) / 2
        PolyPts(0).Line.Endpoint.X = 0
        PolyPts(0).Line.Endpoint.Y = PtY
        PolyPts(1).Line.Endpoint.X = PtX
        PolyPts(1).Line.Endpoint.Y = PolyPts(0).Line.Endpoint.Y
        PolyPts(2).Line.Endpoint.X = PolyPts(1).Line.Endpoint.X
        PolyPts(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.B.nom + PtY
        PolyPts(3).Line.Endpoint.X = PolyPts(0).Line.Endpoint.X
        PolyPts(3).Line.Endpoint.Y = PolyPts(2).Line.Endpoint.Y
        PolyPts(4).Line.Endpoint.X = 0
        PolyPts(4).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        CompNumOut = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompNumOut)
        LandPatrn.Comp(CompNumOut) = Artwork.CreatePoly(LayerNumber.Comp, LocOut, DimMod.Side, PolyPts, 0, 0, False, "", False)


        'Overall body height
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Side
            .PtA.X = ThisDoc.Comp.Dimens.H1.max
            .PtA.Y = -ThisDoc.Comp.Dimens.B.half
            .PtB.X = .PtA.X
            .PtB.Y = ThisDoc.Comp.Dimens.B.half
            .Align = .PtA.X
            .Offset = DimMod.Rt
            .Extend = DimMod.UpRt
            .Orient = DimMod.V
            .Value = "B"
        End With

        'Overall body width
        PtX = 0
        CompNumOut = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompNumOut)
        With LandPatrn.DimPts(CompNumOut)
            .iLyr = LayerNumber.Comp
            .View = DimMod.Side
            .PtA.X = PtX
            .PtA.Y = -ThisDoc.Comp.Dimens.W1.half
            .PtB.X = PtX
            .PtB.Y = ThisDoc.Comp.Dimens.W1.half
            .Align = PtX
            .Offset = DimMod.Lt
            .Extend = DimMod.UpLt
            .ForceOut = True
            .Orient = DimMod.V
            .Value = "W1"
        End With

    End Sub
End Module
