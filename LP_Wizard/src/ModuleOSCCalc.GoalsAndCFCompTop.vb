' Builds top-side outline artwork for a rectangular body, centred on the origin, from the nominal
' dimensions L1, L2, S1 and S2 in ThisDoc.Comp.Dimens. AddCCGoals and AddCFGoals append shapes to
' LandPatrn.Goals on the ADT layer. AddCFCompTop appends the same shapes as AddCFGoals to
' LandPatrn.Comp on the Comp layer. Each routine first adds an L1-by-L2 outline (rounded corners
' in AddCCGoals, square in the others), then four L-shaped two-segment paths that mark the corners
' between the outer L1-by-L2 box and the inner S1-by-S2 box. Every shape is a start point p plus
' an sPlySgmnt array whose endpoints are measured from p, passed to Artwork.CreatePoly.
Imports LPCore
Imports LPCore.Utility
Imports LPCore.Data.Structures

Partial Module ModuleOSCCalc

#Region "Add Goals"

    Private Sub AddCCGoals()
        Dim i As Integer
        Dim ctr As Integer = 0
        ' off is the diameter of each corner arc, so lineW (0.3) is its radius; straight edges
        ' stop lineW short of each corner so the arcs can join them.
        Dim off As Double = 0.6
        Dim lineW As Double = off / 2
        Dim p As sLoc
        Dim s(6) As sPlySgmnt

        ' The outline starts on the left edge, lineW above the bottom-left corner, which is where
        ' the first corner arc begins.
        p.X = -ThisDoc.Comp.Dimens.L1.nom / 2
        p.Y = (-ThisDoc.Comp.Dimens.L2.nom / 2) + lineW

        ctr = 0
        s(ctr).Type = Shape.Circ.Name
        s(ctr).Circ.D = off
        s(ctr).Circ.StartAngle = 270
        s(ctr).Circ.Sweep = 90

        ctr = 1
        s(ctr).Type = Shape.Line.Name
        ' Endpoints are offsets from p, not from the previous segment: with L1 = 3.2 and L2 = 1.6,
        ' p is (-1.6, -0.5), so this endpoint (2.9, -0.3) lands at (1.3, -0.8), lineW short of the
        ' bottom-right corner.
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom - lineW
        s(ctr).Line.Endpoint.Y = -lineW

        ctr = 2
        s(ctr).Type = Shape.Circ.Name
        s(ctr).Circ.D = off
        s(ctr).Circ.StartAngle = 180
        s(ctr).Circ.Sweep = 90

        ctr = 3
        s(ctr).Type = Shape.Line.Name
        ' The right edge ends at p + (L1, L2 - off), which is lineW below the top-right corner;
        ' the top edge mirrors this, and the last arc returns to p.
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom - off

        ctr = 4
        s(ctr).Type = Shape.Circ.Name
        s(ctr).Circ.D = off
        s(ctr).Circ.StartAngle = 90
        s(ctr).Circ.Sweep = 90

        ctr = 5
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = lineW
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom - lineW

        ctr = 6
        s(ctr).Type = Shape.Circ.Name
        s(ctr).Circ.D = off
        s(ctr).Circ.StartAngle = 0
        s(ctr).Circ.Sweep = 90

        'Add poly
        i = Artwork.AddGoalArt()
        ' ReDim Preserve keeps the earlier goals and sizes the array so that the index i returned
        ' by AddGoalArt is the slot that is written.
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, True, "", False)

        ' xoff and yoff are the margins on each side between the outer L1 x L2 box and the inner
        ' S1 x S2 box; for example, L1 = 3.2 with S1 = 2.4 gives xoff = 0.4, and L2 = 1.6 with S2
        ' = 1.0 gives yoff = 0.3.
        Dim xoff As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2
        Dim yoff As Double = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2
        ' ReDim without Preserve drops the outline segments and leaves two zeroed segments for the
        ' corner paths.
        ReDim s(1)

        ' Bottom-left L: it runs up by yoff from (-S1/2, -L2/2) to the S2 line, then out to x =
        ' -L1/2; with the numbers above it goes (-1.2, -0.8) to (-1.2, -0.5) to (-1.6, -0.5).
        p.X = -ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = -xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        ' Top-left L keeps the X offsets and only negates the Y offsets, so the path runs down
        ' from the top edge.
        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff
        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        ' The right-hand corners start at +S1/2 and use +xoff, so the horizontal leg reaches x =
        ' +L1/2.
        p.X = ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        ' Top-right L reuses the right-hand X offsets and only flips Y downward.
        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff
        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)
    End Sub

    Private Sub AddCFGoals()
        Dim i As Integer
        Dim ctr As Integer = 0
        Dim off As Double = 0.6
        Dim lineW As Double = off / 2
        Dim p As sLoc
        Dim s(4) As sPlySgmnt

        ' Without corner arcs, the square outline starts exactly at the bottom-left corner, with
        ' no lineW inset.
        p.X = -ThisDoc.Comp.Dimens.L1.nom / 2
        p.Y = (-ThisDoc.Comp.Dimens.L2.nom / 2)

        'Add poly
        ctr = 0
        s(ctr).Type = Shape.Line.Name
        ' The three segments reach the bottom-right, top-right and top-left corners as offsets
        ' from p; the seventh CreatePoly argument is True, as for the rounded outline.
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        s(ctr).Line.Endpoint.Y = 0

        ctr = 1
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom

        ctr = 2
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = 0
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom

        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, True, "", False)

        ' The four corner paths below match those in AddCCGoals point for point.
        Dim xoff As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2
        Dim yoff As Double = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2
        ReDim s(1)

        p.X = -ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = -xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        p.X = ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)

        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff

        'Add line
        i = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = Artwork.CreatePoly(LayerNumber.ADT, p, DimMod.Top, s, 0, 0, False, "", False)
    End Sub

#End Region

#Region "Add Component Art"

    Private Sub AddCFCompTop()
        Dim i As Integer
        Dim ctr As Integer = 0
        Dim off As Double = 0.6
        Dim lineW As Double = off / 2
        Dim p As sLoc
        Dim s(4) As sPlySgmnt

        p.X = -ThisDoc.Comp.Dimens.L1.nom / 2
        p.Y = (-ThisDoc.Comp.Dimens.L2.nom / 2)

        'Add poly
        ctr = 0
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        s(ctr).Line.Endpoint.Y = 0

        ctr = 1
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom

        ctr = 2
        s(ctr).Type = Shape.Line.Name
        s(ctr).Line.Endpoint.X = 0
        s(ctr).Line.Endpoint.Y = ThisDoc.Comp.Dimens.L2.nom

        ' Component art takes its slot index from Artwork.GetCompArtSize rather than AddGoalArt,
        ' but grows LandPatrn.Comp with the same ReDim Preserve pattern.
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, p, DimMod.Top, s, 0, 0, True, "", False)

        Dim xoff As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2
        Dim yoff As Double = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2
        ReDim s(1)

        p.X = -ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = -xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        ' The corner lines pass "H" as the string argument, where the outline above and every goal
        ' shape pass an empty string.
        LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, p, DimMod.Top, s, 0, 0, False, "H", False)

        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff

        'Add line
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, p, DimMod.Top, s, 0, 0, False, "H", False)

        p.X = ThisDoc.Comp.Dimens.S1.nom / 2
        p.Y = -ThisDoc.Comp.Dimens.L2.nom / 2
        For ctr = 0 To UBound(s)
            s(ctr).Type = Shape.Line.Name
        Next
        s(0).Line.Endpoint.X = 0
        s(0).Line.Endpoint.Y = yoff
        s(1).Line.Endpoint.X = xoff
        s(1).Line.Endpoint.Y = yoff

        'Add line
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, p, DimMod.Top, s, 0, 0, False, "H", False)

        ' Last corner path, top-right: same X offsets as the bottom-right one, with the Y offsets
        ' negated.
        p.Y = ThisDoc.Comp.Dimens.L2.nom / 2
        s(0).Line.Endpoint.Y = -yoff
        s(1).Line.Endpoint.Y = -yoff

        'Add line
        i = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = Artwork.CreatePoly(LayerNumber.Comp, p, DimMod.Top, s, 0, 0, False, "H", False)
    End Sub

#End Region

End Module
