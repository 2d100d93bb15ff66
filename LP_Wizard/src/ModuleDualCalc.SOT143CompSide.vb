Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module ModuleDualCalc

    ''' <summary>
    ''' Every shape and dimension here is tagged DimMod.Side and goes on the component layer; BatK
    ''' and the pin table are read as they stand.
    ''' </summary>
    Private Sub AddSOT143CompSide()
        Dim Length As Double
        Dim i As Integer
        Dim x As Double
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim RefPt As LPCore.Data.Structures.sLoc
        Dim Band As Double
        Dim BandUse As Boolean = False '2011.09.27 - not used
        Dim EndUse As Boolean = False '2011.09.27 - not used
        Dim Rect As LPCore.Data.Structures.sRect
        Dim Segment() As LPCore.Data.Structures.sPlySgmnt
        Dim CmpntArtSize As Integer
        Dim DimArtSize As Integer

        'Assign Primary side lead start to ref pt
        Dim P1T As Double
        Dim P1S As Double
        Dim L As Integer

        ' P1T is the width of the flat run between segments 1 and 2, and the X of two pin lines.
        ' P1S is half of P1T, so 2*Length + P1T below equals H1.max - K.min.
        P1T = 0.2
        P1S = P1T / 2

        ' The outline is anchored at X = K.min, and its Y is derived from pin B's location plus
        ' half of W1.
        Loc.X = (ThisDoc.Comp.Dimens.K.min)
        Loc.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2

        ReDim Segment(8)
        'Side 1 and 1
        For L = 0 To 8
            Segment(L).Type = Shape.Line.Name
        Next L

        ' Example: H1.max = 1.2 and K.min = 0.1 give Length = 0.55 - 0.1 = 0.45, so the outline
        ' spans 0.45 + 0.2 + 0.45 = 1.1 = H1.max - K.min in X.
        Length = (ThisDoc.Comp.Dimens.H1.max - (ThisDoc.Comp.Dimens.K.min)) / 2 - P1S
        ' Band is the step on each side of the BatK core, so the outline's height is BatK + 2*Band
        ' = B.nom.
        Band = (ThisDoc.Comp.Dimens.B.nom - BatK) / 2
        Segment(0).Line.Endpoint.X = 0
        ' The Y of segment 0 is taken relative to Loc.Y. Segments 1 to 3 rise by Band, run flat
        ' for P1T, and return to this Y.
        Segment(0).Line.Endpoint.Y = BatK / 2 - Loc.Y

        Segment(1).Line.Endpoint.X = Length
        Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y + Band

        Segment(2).Line.Endpoint.X = Segment(1).Line.Endpoint.X + P1T
        Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y

        'Side 2 and 2
        Segment(3).Line.Endpoint.X = Segment(2).Line.Endpoint.X + Length
        Segment(3).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y

        Segment(4).Line.Endpoint.X = Segment(3).Line.Endpoint.X
        ' Drops by BatK. Segments 5 to 7 then mirror the upper profile below it, stepping down
        ' Band and back up.
        Segment(4).Line.Endpoint.Y = Segment(3).Line.Endpoint.Y - BatK
        'counterclowise

        'Side 3 and 3

        Segment(5).Line.Endpoint.X = Segment(2).Line.Endpoint.X
        Segment(5).Line.Endpoint.Y = Segment(4).Line.Endpoint.Y - Band

        Segment(6).Line.Endpoint.X = Segment(1).Line.Endpoint.X
        Segment(6).Line.Endpoint.Y = Segment(5).Line.Endpoint.Y

        'Side 4 and 4

        Segment(7).Line.Endpoint.X = Segment(0).Line.Endpoint.X
        Segment(7).Line.Endpoint.Y = Segment(6).Line.Endpoint.Y + Band


        Segment(8).Line.Endpoint.X = Segment(0).Line.Endpoint.X
        Segment(8).Line.Endpoint.Y = Segment(7).Line.Endpoint.Y + Segment(0).Line.Endpoint.Y

        ' Length now holds the X of the B dimension, which lies P1T past (H1.max + K.min)/2.
        Length = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + P1T

        '===========================================
        'draw component pads
        '===========================================

        'Set the pad artwork arrays
        CmpntArtSize = Artwork.GetCompArtSize()
        ' The Comp array is grown to the new index with earlier shapes kept, and then filled at
        ' that index.
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Segment, 0, 0, False, "", False)


        '============================================
        'Dimension Line
        Band = ThisDoc.Comp.Dimens.B.nom / 2
        '============================================

        DimArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtSize)
        LandPatrn.DimPts(DimArtSize).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(DimArtSize).View = DimMod.Side
        ' The B dimension runs from -B.nom/2 to +B.nom/2 at X = Length. It is aligned at H1.max
        ' and offset to the right.
        LandPatrn.DimPts(DimArtSize).PtA.X = Length
        LandPatrn.DimPts(DimArtSize).PtA.Y = -Band
        LandPatrn.DimPts(DimArtSize).PtB.X = Length
        LandPatrn.DimPts(DimArtSize).PtB.Y = Band
        LandPatrn.DimPts(DimArtSize).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(DimArtSize).Offset = DimMod.Rt
        LandPatrn.DimPts(DimArtSize).Extend = DimMod.UpRt
        LandPatrn.DimPts(DimArtSize).Orient = DimMod.V
        LandPatrn.DimPts(DimArtSize).Value = "B"

        '===========================================
        'draw component pads
        '===========================================

        Length = (ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom) / 2

        Rect.size.W = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + P1S
        Rect.size.halfW = Rect.size.W / 2

        '============================================
        'Rect
        '============================================

        Length = (ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom) / 2


        ' The pin rectangle width is (H1.max + K.min)/2 + P1S, and halfW is kept in step with it.
        Rect.size.W = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + P1S
        Rect.size.halfW = Rect.size.W / 2

        'Create reference point
        Loc.X = Rect.size.W / 2
        ' x is the X used for the W2 and W1 dimensions further down.
        x = 0


        'Set pad length & reference ploc
        '=================================================
        '        'Pad 1
        '=================================================
        Length = (ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom) / 2
        ' Pad 1 takes W2 as its height, while pad 2 takes W1.
        Rect.size.H = ThisDoc.Comp.Dimens.W2.nom

        'assign it to rect structure
        Rect.size.halfH = Rect.size.H / 2
        ' Example: Pitch = 0.95 and W1 = 0.8 give Length = 0.875. With W2 = 0.4, Loc.Y = 0.875 -
        ' 0.2 = 0.675.
        Loc.Y = Length - Rect.size.halfH

        CmpntArtSize = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        'Pad 2
        Rect.size.H = ThisDoc.Comp.Dimens.W1.nom
        Rect.size.halfH = Rect.size.H / 2
        ' Pad 2 is placed the mirror way: -Length + W1/2, so with the numbers above Loc.Y =
        ' -0.475.
        Loc.Y = -Length + Rect.size.halfH
        CmpntArtSize = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreateRect(LPCore.LayerNumber.Comp, Loc, DimMod.Side, Rect, 0, "", False)

        ' Line at X = P1T from Y = Length, carrying -W2 in RefPt, which is pad 1's height.
        Loc.X = P1T
        Loc.Y = Length

        RefPt.X = 0
        RefPt.Y = -ThisDoc.Comp.Dimens.W2.nom

        CmpntArtSize = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, RefPt, 0, "")

        ' Line at X = P1T from Y = -Length, carrying +W1 in RefPt, which is pad 2's height.
        Loc.X = P1T
        Loc.Y = -Length

        RefPt.X = 0
        RefPt.Y = ThisDoc.Comp.Dimens.W1.nom

        CmpntArtSize = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, RefPt, 0, "")

        Loc.X = (ThisDoc.Comp.Dimens.K.min)
        Loc.Y = (Length) - ThisDoc.Comp.Dimens.W2.nom

        RefPt.X = 0
        ' The amount Pitch - W2 takes this line from Length - W2 down to Length - Pitch, which
        ' equals -Length + W1. Above, that is 0.475 down to -0.075.
        RefPt.Y = -(ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W2.nom)


        CmpntArtSize = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CmpntArtSize)
        LandPatrn.Comp(CmpntArtSize) = Artwork.CreateLine(LPCore.LayerNumber.Comp, Loc, DimMod.Side, RefPt, 0, "")

        '=============================================
        '         'Dimension w2
        '=============================================
        x = 0
        ' Length is recomputed here even though it still holds the same value from the pad steps.
        Length = (ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom) / 2

        DimArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtSize)
        LandPatrn.DimPts(DimArtSize).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(DimArtSize).View = DimMod.Side
        LandPatrn.DimPts(DimArtSize).PtA.X = x
        LandPatrn.DimPts(DimArtSize).PtA.Y = -Length
        LandPatrn.DimPts(DimArtSize).PtB.X = x
        ' The W2 dimension spans -Length up to -Length + W2 at X = 0, offset to the left and
        ' extended up-left.
        LandPatrn.DimPts(DimArtSize).PtB.Y = -Length + ThisDoc.Comp.Dimens.W2.nom
        LandPatrn.DimPts(DimArtSize).Align = x
        LandPatrn.DimPts(DimArtSize).Offset = DimMod.Lt
        LandPatrn.DimPts(DimArtSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(DimArtSize).ForceOut = False
        LandPatrn.DimPts(DimArtSize).Orient = DimMod.V
        LandPatrn.DimPts(DimArtSize).Value = "W2"

        'Dim w1
        DimArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtSize)
        LandPatrn.DimPts(DimArtSize).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(DimArtSize).View = DimMod.Side
        LandPatrn.DimPts(DimArtSize).PtA.X = x
        ' The W1 dimension spans Length - W1 up to Length, with the same X and offset. It is
        ' extended down-left so it does not collide with the W2 dimension.
        LandPatrn.DimPts(DimArtSize).PtA.Y = Length - ThisDoc.Comp.Dimens.W1.nom
        LandPatrn.DimPts(DimArtSize).PtB.X = x
        LandPatrn.DimPts(DimArtSize).PtB.Y = Length
        LandPatrn.DimPts(DimArtSize).Align = x
        LandPatrn.DimPts(DimArtSize).Offset = DimMod.Lt
        LandPatrn.DimPts(DimArtSize).Extend = DimMod.DnLt
        LandPatrn.DimPts(DimArtSize).ForceOut = False
        LandPatrn.DimPts(DimArtSize).Orient = DimMod.V
        LandPatrn.DimPts(DimArtSize).Value = "W1"

    End Sub

End Module
