' Builds the drawing for a blunt-fingered battery holder: a side-view body outline with one pad
' rectangle per pin, a top-view body rectangle, and dimensions for the body and the land pattern.
' Each routine reads sizes and pin locations from ThisDoc.Comp. It appends shapes to
' LandPatrn.Comp or LandPatrn.Artworks and dimension records to LandPatrn.DimPts. Every append
' follows the same steps: ask Artwork for the new entry's index, grow the array to that index with
' ReDim Preserve, then fill in the entry. Pin locations are read from Pin(1), Pin(B) and, when
' SigPos is at least 4, Pin(2), so those entries need to hold valid positions.
Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleOSCCalc

    'constants

#Region "Component Dimension Routines"

    ''' <summary>
    ''' Draws the side view on the component layer in this order: a closed nine-segment body
    ''' outline, a rectangle for each pin, short lines across the gaps between neighbouring
    ''' rectangles, and then the B, W and optional P dimensions.
    ''' </summary>
    Private Sub AddJLCompSide()
        '     *** draw blunt-fingered battery holder ***
        '     JL_COMP_SIDE layer

        Dim CompArtSize As Integer
        Dim TDMat As Boolean
        Dim p As sLoc
        Dim Ps As sLoc
        Dim XCount As Integer
        Dim sqDim As sRect
        ' Holds nine segment endpoints, indices 0 to 8. The loop below marks every one as a
        ' straight line before CreatePoly draws them relative to Ps.
        Dim PL(8) As sPlySgmnt
        Dim XDim As Double
        Dim YDim As Double

        TDMat = False

        ' Ps is the origin of the outline. X sits at K.min, and Y is offset from the last pin by
        ' half the pad height W1.nom.
        Ps.X = ThisDoc.Comp.Dimens.K.min
        Ps.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y + 0.5 * (ThisDoc.Comp.Dimens.W1.nom)

        'set up polygon shape-make symmetric about X=0
        For XCount = 0 To 8
            PL(XCount).Type = Shape.Line.Name
        Next XCount

        ' XDim is the horizontal run of each slanted side. A flat top and a flat bottom TTh wide
        ' lie between the slants, so the outline is 2*XDim + TTh wide.
        XDim = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - TTh2
        ' YDim is the rise of each slant. The outline spans BatK + 2*YDim = B.nom in height; for
        ' example, B.nom = 10 and BatK = 4 give YDim = 3 and a span of 4 + 3 + 3 = 10.
        YDim = (ThisDoc.Comp.Dimens.B.nom - BatK) / 2
        ' The outline starts at (0, BatK/2 - Ps.Y). It slants up to the flat top, slants down to
        ' the far side, drops BatK, slants down to the flat bottom, slants back up to X = 0, and
        ' closes with a final BatK rise.
        PL(0).Line.Endpoint.X = 0
        PL(0).Line.Endpoint.Y = BatK / 2 - Ps.Y
        PL(1).Line.Endpoint.X = XDim
        PL(1).Line.Endpoint.Y = PL(0).Line.Endpoint.Y + YDim
        PL(2).Line.Endpoint.X = PL(1).Line.Endpoint.X + TTh
        PL(2).Line.Endpoint.Y = PL(1).Line.Endpoint.Y
        PL(3).Line.Endpoint.X = PL(2).Line.Endpoint.X + XDim
        PL(3).Line.Endpoint.Y = PL(0).Line.Endpoint.Y
        PL(4).Line.Endpoint.X = PL(3).Line.Endpoint.X
        PL(4).Line.Endpoint.Y = PL(3).Line.Endpoint.Y - BatK
        PL(5).Line.Endpoint.X = PL(2).Line.Endpoint.X
        PL(5).Line.Endpoint.Y = PL(4).Line.Endpoint.Y - YDim
        PL(6).Line.Endpoint.X = PL(1).Line.Endpoint.X
        PL(6).Line.Endpoint.Y = PL(5).Line.Endpoint.Y
        PL(7).Line.Endpoint.X = PL(0).Line.Endpoint.X
        PL(7).Line.Endpoint.Y = PL(6).Line.Endpoint.Y + YDim
        PL(8).Line.Endpoint.X = PL(0).Line.Endpoint.X
        ' PL(4) and PL(7) both sit at PL(0).Y - BatK, so adding BatK returns to PL(0).Y.
        PL(8).Line.Endpoint.Y = PL(7).Line.Endpoint.Y + BatK
        ' From here XDim is reused as the X position of the B dimension, midway between K.min and
        ' H1.max.
        XDim = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2

        ' ReDim Preserve enlarges LandPatrn.Comp to the returned upper bound while keeping the
        ' shapes already stored.
        CompArtSize = Artwork.GetCompArtSize() 'component courtyard and outline
        ReDim Preserve LandPatrn.Comp(CompArtSize)
        LandPatrn.Comp(CompArtSize) = Artwork.CreatePoly(LayerNumber.Comp, Ps, DimMod.Side, PL, 0, _
                                                    0, False, "", False)

        'draw JL_COMP_SIDE pad
        sqDim.size.W = 0.5 * (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) + TTh2
        ' The rectangle is W1.nom tall. Half its width becomes its X centre in the loop, so each
        ' rectangle's left edge sits at X = 0.
        sqDim.size.H = ThisDoc.Comp.Dimens.W1.nom 'this is diameter of pad
        YDim = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' Runs over pins 1 to B, so no pads are drawn when B is below 1.
        For XCount = 1 To ThisDoc.Comp.Pins.B
            Ps.Y = ThisDoc.Comp.Pins.Pin(XCount).Loc.Y
            Ps.X = 0.5 * sqDim.size.W

            CompArtSize = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(CompArtSize)
            LandPatrn.Comp(CompArtSize) = Artwork.CreateRect(LayerNumber.Comp, Ps, DimMod.Side, sqDim, 0, _
                                                       "", False)

            'draw vertical line
            Ps.X = TTh
            ' The connecting line starts at the pad's lower edge (pin Y minus half the pad height)
            ' and runs down by YDim to the next pad.
            Ps.Y = Ps.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            ' The last pin gets no connecting line, because no pad follows it.
            If XCount < ThisDoc.Comp.Pins.B Then
                Ps.X = ThisDoc.Comp.Dimens.K.min
                p.X = 0
                p.Y = -YDim
                CompArtSize = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(CompArtSize)
                LandPatrn.Comp(CompArtSize) = Artwork.CreateLine(LayerNumber.Comp, Ps, DimMod.Side, p, 0, "")
            End If
        Next XCount

        ' The B dimension spans the full outline height, from -B.nom/2 to +B.nom/2, at the XDim
        ' set after the outline.
        YDim = ThisDoc.Comp.Dimens.B.nom / 2
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        'set up for pin 1 ONLY vertical B
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(CompArtSize).View = DimMod.Side
        LandPatrn.DimPts(CompArtSize).PtA.X = XDim
        LandPatrn.DimPts(CompArtSize).PtA.Y = -YDim
        LandPatrn.DimPts(CompArtSize).PtB.X = XDim
        LandPatrn.DimPts(CompArtSize).PtB.Y = YDim
        LandPatrn.DimPts(CompArtSize).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Rt
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.UpRt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.V
        LandPatrn.DimPts(CompArtSize).Value = "B"
        'vertical P
        If ThisDoc.Comp.Pins.SigPos >= 4 Then
            ' The P dimension runs between pins 1 and 2 at X = 0 and is added only when SigPos is
            ' at least 4. Its offset is doubled to the left, so it sits farther out than the W
            ' dimension, which uses a single left offset.
            XDim = 0
            CompArtSize = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(CompArtSize)
            LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(CompArtSize).View = DimMod.Side
            LandPatrn.DimPts(CompArtSize).PtA.X = XDim
            LandPatrn.DimPts(CompArtSize).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(CompArtSize).PtB.X = XDim
            LandPatrn.DimPts(CompArtSize).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(CompArtSize).Align = XDim
            LandPatrn.DimPts(CompArtSize).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(CompArtSize).Extend = DimMod.DnLt
            LandPatrn.DimPts(CompArtSize).ForceOut = True
            LandPatrn.DimPts(CompArtSize).Orient = DimMod.V
            LandPatrn.DimPts(CompArtSize).Value = "P"
        End If
        'vertical W
        XDim = 0
        ' The W dimension spans pin 1's pad height, centred on the negated Y of pin 1.
        YDim = ThisDoc.Comp.Dimens.W1.nom / 2
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(CompArtSize).View = DimMod.Side
        LandPatrn.DimPts(CompArtSize).PtA.X = XDim
        LandPatrn.DimPts(CompArtSize).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - YDim
        LandPatrn.DimPts(CompArtSize).PtB.X = XDim
        LandPatrn.DimPts(CompArtSize).PtB.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y + YDim
        LandPatrn.DimPts(CompArtSize).Align = XDim
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Lt
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(CompArtSize).ForceOut = True
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.V
        LandPatrn.DimPts(CompArtSize).Value = "W"

    End Sub

    ''' <summary>
    ''' Draws the top view as an A.max by B.max rectangle centred on the origin, with line width
    ''' BdyOtl. It then adds a horizontal dimension along the bottom edge and a vertical one along
    ''' the right edge.
    ''' </summary>
    Private Sub Add3DOtl()
        '  This subroutine is used to generate the 3D outline shape
        '   T views
        Dim CompArtSize As Integer
        Dim p As sLoc
        Dim sqDim As sRect

        p.X = 0
        p.Y = 0
        sqDim.size.W = ThisDoc.Comp.Dimens.A.max
        sqDim.size.H = ThisDoc.Comp.Dimens.B.max
        CompArtSize = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(CompArtSize)
        LandPatrn.Artworks(CompArtSize) = Artwork.CreateRect(LayerNumber.Otl, p, "T", sqDim, ThisDoc.Draft.BdyOtl, _
                                                       "", False)

        'dimension looks like this
        '    ----------A----------
        '    |      ___|_ ____   |
        '    |     |           |  |
        '    |     |           |  |
        '    |     |___________|  |
        '    |      -L1--   -L2- |
        '     ------B------------
        'L1 dimension (which dimension depend on body style)

        CompArtSize = Artwork.GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(CompArtSize) 'proceed to fill it
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(CompArtSize).View = "T"
        ' The dimension runs along the bottom edge from corner to corner. For example, A.max = 6
        ' and B.max = 4 give a line from (-3,-2) to (3,-2).
        LandPatrn.DimPts(CompArtSize).PtA.X = -(0.5 * sqDim.size.W)
        LandPatrn.DimPts(CompArtSize).PtA.Y = -(0.5 * sqDim.size.H)
        LandPatrn.DimPts(CompArtSize).PtB.X = -LandPatrn.DimPts(CompArtSize).PtA.X
        LandPatrn.DimPts(CompArtSize).PtB.Y = LandPatrn.DimPts(CompArtSize).PtA.Y
        ' The dimension line sits below the origin by half of V2 plus the outline width.
        LandPatrn.DimPts(CompArtSize).Align = -0.5 * (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl)
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.H

        ' Body styles 0 and 4 are labelled L1max (and L2max below); any other style is labelled
        ' Amax and Bmax.
        If (ThisDoc.Comp.Misc.BodyStyle <> 0) And (ThisDoc.Comp.Misc.BodyStyle <> 4) Then 'not molded
            LandPatrn.DimPts(CompArtSize).Value = "Amax"
        Else
            LandPatrn.DimPts(CompArtSize).Value = "L1max"
        End If

        '   B dimension
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(CompArtSize).View = "T"
        ' The dimension runs along the right edge, from (W/2,-H/2) to (W/2,H/2), and is aligned to
        ' the right by half of V1 plus the outline width.
        LandPatrn.DimPts(CompArtSize).PtA.X = 0.5 * (sqDim.size.W)
        LandPatrn.DimPts(CompArtSize).PtA.Y = -0.5 * (sqDim.size.H)
        LandPatrn.DimPts(CompArtSize).PtB.X = LandPatrn.DimPts(CompArtSize).PtA.X
        LandPatrn.DimPts(CompArtSize).PtB.Y = -LandPatrn.DimPts(CompArtSize).PtA.Y
        LandPatrn.DimPts(CompArtSize).Align = 0.5 * (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl)
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.V

        If (ThisDoc.Comp.Misc.BodyStyle <> 0) And (ThisDoc.Comp.Misc.BodyStyle <> 4) Then 'not molded
            LandPatrn.DimPts(CompArtSize).Value = "Bmax"
        Else
            LandPatrn.DimPts(CompArtSize).Value = "L2max"
        End If

    End Sub

#End Region

#Region "GenLand Routines"

    ''' <summary>
    ''' Adds three top-view dimensions on the ADT layer. C spans pin 1 and its mirror across X = 0,
    ''' Y is the pad width and X is the pad length. Y and X share the same starting corner of pin
    ''' 1's pad, so both start from one point.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim CompArtSize As Integer
        Dim Pg As Integer
        Dim X1Len As Double 'length of X dimension
        Dim W As Double 'ordinate of vertical line
        Dim L As Double 'Length of vertical line


        '      COURTYARD
        Pg = ThisDoc.Comp.Pins.B
        ' DIAMETER
        W = ThisDoc.Comp.Pins.Pin(1).Loc.X
        ' C is horizontal from Pin(1).Loc.X to -Pin(1).Loc.X, so it measures 2*Pin(1).Loc.X. Its Y
        ' position is the last pin's Y less halfX1, negated.
        L = ThisDoc.Comp.Pins.Pin(Pg).Loc.Y - LandPatrn.Dimens.halfX1
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(CompArtSize).View = DimMod.Top
        LandPatrn.DimPts(CompArtSize).PtA.X = W
        LandPatrn.DimPts(CompArtSize).PtA.Y = -L
        LandPatrn.DimPts(CompArtSize).PtB.X = -W
        LandPatrn.DimPts(CompArtSize).PtB.Y = -L
        LandPatrn.DimPts(CompArtSize).Align = 0.5 * (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn)
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.Rt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.H
        LandPatrn.DimPts(CompArtSize).Value = "C"


        '   Y direction

        L = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1
        ' W is pin 1's X less halfY1. For example, Pin(1).Loc.X = 2 and halfY1 = 0.5 put the start
        ' at 1.5, and the Y dimension then runs Y1 to the right. L is pin 1's negated Y less
        ' halfX1.
        W = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(CompArtSize).View = DimMod.Top
        LandPatrn.DimPts(CompArtSize).PtA.X = W
        LandPatrn.DimPts(CompArtSize).PtA.Y = L
        LandPatrn.DimPts(CompArtSize).PtB.X = W + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(CompArtSize).PtB.Y = L
        LandPatrn.DimPts(CompArtSize).Align = -0.5 * (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn)
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.H
        LandPatrn.DimPts(CompArtSize).Value = "Y"

        '  X direction
        X1Len = LandPatrn.Dimens.X1
        ' The X dimension starts from the same corner, with L carried over from the Y dimension,
        ' and runs up by X1.
        W = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        CompArtSize = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSize)
        LandPatrn.DimPts(CompArtSize).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(CompArtSize).View = DimMod.Top
        LandPatrn.DimPts(CompArtSize).PtA.X = W
        LandPatrn.DimPts(CompArtSize).PtA.Y = L
        LandPatrn.DimPts(CompArtSize).PtB.X = W
        LandPatrn.DimPts(CompArtSize).PtB.Y = L + X1Len
        LandPatrn.DimPts(CompArtSize).Align = -0.5 * (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn)
        LandPatrn.DimPts(CompArtSize).Offset = DimMod.Lt
        LandPatrn.DimPts(CompArtSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(CompArtSize).Orient = DimMod.V
        LandPatrn.DimPts(CompArtSize).Value = "X"
    End Sub

#End Region

End Module
