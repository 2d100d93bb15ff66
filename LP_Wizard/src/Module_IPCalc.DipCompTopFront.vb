' Builds the drawing art for a DIP package in two views. AddDipCompTop draws the top-view body
' rectangles, one pad rectangle per visible pin and the TC dimension. AddDipCompFront draws the
' front-view body outline, both lead profiles and the T, A and K dimensions. Both read nominal,
' max and min values from ThisDoc.Comp.Dimens. Each shape goes into LandPatrn.Comp and each
' dimension record into LandPatrn.DimPts: the code takes the next index from GetCompArtSize or
' GetDimArtSize, grows the array with ReDim Preserve, then assigns. The top view reads CornerPins
' and LandPatrn.Pins and writes the shared CornerPinW.
Option Strict Off
Option Explicit On

Imports LPCore, pcbMtrx, XCAM.Cnv
Imports Lp_Misc.Community.Visualization
Imports Lp_Misc.Community.General.AddItemToList
Imports Lp_Misc.Community.General.Misc

Partial Module Module_IPCalc

    Private Sub AddDipCompTop()
        '**  DIP Part
        '**   1) Draw outer rectangle of Dip part
        '**   2) Draw inner rectangle (2 areas)
        '**   3) place dimension TC

        Dim I As Integer
        Dim j As Integer
        Dim Pt As LPCore.Data.Structures.sLoc
        ' Pt stays at (0,0) for both body rectangles, so the outer A by B rectangle and the inner
        ' AatK by BatK rectangle are both centered on the origin.
        Pt.X = 0
        Pt.Y = 0
        Dim PinPt As LPCore.Data.Structures.sLoc
        Dim Sz As LPCore.Data.Structures.sRect
        Dim yMinV As Double
        Dim yMaxV As Double

        'Get rectangle size
        Sz.size.W = ThisDoc.Comp.Dimens.A.nom              'aatk
        Sz.size.H = ThisDoc.Comp.Dimens.B.nom              'batk

        'place rectangle on top layer
        I = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(I)
        LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, Pt, DimMod.Top, Sz, 0, "", False)

        'place inside blue rectangle
        Sz.size.W = AatK
        Sz.size.H = BatK

        'place rectangle on top layer
        I = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(I)
        LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, Pt, DimMod.Top, Sz, 0, "", False)

        'place pads on the blue connector area
        Sz.size.H = ThisDoc.Comp.Dimens.W1.nom           'default small w value
        ' Each pad spans from the body edge to the lead tip. With A = 6 and L1 = 8 the width is 1
        ' and left = (6 + 1) / 2 = 3.5, so the pad runs from x = 3 to x = 4.
        Sz.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
        Dim left As Double = (ThisDoc.Comp.Dimens.A.nom + Sz.size.W) / 2
        ' yMinV and yMaxV both start at CornerPins(1).Y. The loop raises them to the largest pin Y
        ' seen on the negative-X side and on the other side.
        yMinV = CornerPins(1).Y             'CornerPins go CCW from top left
        yMaxV = yMinV
        ' Pins 1 to SigPos are looked up through their Map into ThisDoc.Comp.Pins. A pad is drawn
        ' only when the land-pattern pin sits at exactly the component pin location (Double
        ' equality) and bShow is set.
        For j = 1 To ThisDoc.Comp.Pins.SigPos
            PinPt.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(j).Map).Loc.X
            PinPt.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(j).Map).Loc.Y
            If LandPatrn.Pins(j).Loc.X = PinPt.X And LandPatrn.Pins(j).Loc.Y = PinPt.Y And LandPatrn.Pins(j).bShow = True Then
                'OK, place pads
                If PinPt.X = CornerPins(0).X Then
                    Pt.X = -left
                Else
                    Pt.X = left
                End If
                Pt.Y = PinPt.Y
                ' Pins in the rows of CornerPins(0) or CornerPins(1) get height (W2 + W1) / 2, so
                ' W1 = 0.5 and W2 = 1.5 give 1.0, which is also stored in CornerPinW.
                If PinPt.Y = CornerPins(0).Y Or PinPt.Y = CornerPins(1).Y Then
                    '** this handles corner pin of 1.5x size
                    Sz.size.H = (ThisDoc.Comp.Dimens.W2.nom + ThisDoc.Comp.Dimens.W1.nom) / 2
                    CornerPinW = Sz.size.H
                    Sz.size.halfH = Sz.size.H / 2
                    Dim half As Double = Sz.size.H / 2
                    ' The center moves by halfH - W1.half (0.25 with the numbers above), so one
                    ' long edge stays where a W1-high pad's edge would be and the extra height
                    ' grows the other way. The direction depends on which corner matches, and a
                    ' corner-row pin matching none of CornerPins 0 to 2 takes the last branch.
                    If PinPt.X = CornerPins(0).X And PinPt.Y = CornerPins(0).Y Then
                        Pt.Y = Pt.Y - Sz.size.halfH + ThisDoc.Comp.Dimens.W1.half          'shift rectangle up
                    ElseIf PinPt.X = CornerPins(1).X And PinPt.Y = CornerPins(1).Y Then
                        Pt.Y = Pt.Y + Sz.size.halfH - ThisDoc.Comp.Dimens.W1.half          'shift rectangle down
                    ElseIf PinPt.X = CornerPins(2).X And PinPt.Y = CornerPins(2).Y Then
                        Pt.Y = Pt.Y - Sz.size.halfH + ThisDoc.Comp.Dimens.W1.half          'shift rectangle up
                    Else
                        Pt.Y = Pt.Y + Sz.size.halfH - ThisDoc.Comp.Dimens.W1.half
                    End If

                Else
                    Sz.size.H = ThisDoc.Comp.Dimens.W2.nom
                End If

                'Create Pads
                I = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(I)
                LandPatrn.Comp(I) = CreateRect(LayerNumber.Comp, Pt, DimMod.Top, Sz, 0, "", False)

                'find dimension min, max points
                If PinPt.X < 0 Then
                    If PinPt.Y > yMinV Then yMinV = PinPt.Y     'first, dim value
                Else
                    If PinPt.Y > yMaxV Then yMaxV = PinPt.Y     'second, dim value
                End If
            End If
        Next j

        'add onto the TC dimension to take into account widest part of pad
        If yMinV = CornerPins(0).Y Then
            yMinV = yMinV + ThisDoc.Comp.Dimens.W1.half
        Else
            yMinV = yMinV + ThisDoc.Comp.Dimens.W2.half
        End If
        If yMaxV = CornerPins(2).Y Then
            yMaxV = yMaxV + ThisDoc.Comp.Dimens.W1.half
        Else
            yMaxV = yMaxV + ThisDoc.Comp.Dimens.W2.half
        End If

        'put in the TC dimension line
        I = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(I)
        With LandPatrn.DimPts(I)
            .iLyr = LayerNumber.Comp                          '**
            .View = DimMod.Top
            .PtA.X = -ThisDoc.Comp.Dimens.TC.half
            .PtA.Y = -yMinV
            .PtB.X = ThisDoc.Comp.Dimens.TC.half
            .PtB.Y = -yMaxV
            .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            .Offset = DimMod.Up
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "TC"
        End With
    End Sub

    ''' <summary>
    ''' Front view: Len is T1.nom and rad is half of it. The outline, leads and dimensions below are
    ''' built from these together with A, AatK, H1, h2, K and L1.
    ''' </summary>
    Private Sub AddDipCompFront()
        '**  DIP Part components
        '**   1) Draw outer rectangle of Dip
        '**   2) draw cutouts located on the sides of the part
        '**   3) place xDimension constraints on top layer
        '**   4) place yDimensions constraints on top layer
        '**   5) Place V1 diminision as a construction for pin slots
        Dim r As Integer
        Dim Pt As LPCore.Data.Structures.sLoc
        Dim yDim As Double
        Dim xDim As Double
        Dim rad As Double
        Dim Len As Double
        Dim Sz As LPCore.Data.Structures.sLoc
        Dim Dist As Double
        Dim Dir As Double
        Dim Seg() As LPCore.Data.Structures.sPlySgmnt
        Dim xCut As Double

        'Draw Component Outline (www.st.com)              'Updated with NS PDF, July 16, 2008
        Len = ThisDoc.Comp.Dimens.T1.nom                                '*** this should be represented as T_nom value
        rad = Len / 2
        ' The outline starts at the inset corner (-AatK/2, h2.max + K.min). Segment endpoints are
        ' offsets from Pt: Seg(2).X works out to 0 and Seg(6).Y to 0, so the path closes on its
        ' start.
        Pt.X = -AatK / 2
        Pt.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
        ReDim Seg(6)
        For r = 0 To 6
            Seg(r).Type = Globals.Shape.Line.Name
        Next r
        ' The first two points step out by (A - AatK) / 2 to full body width. Seg(2).Y = 2 * y0 +
        ' Len = H1 - K, where y0 is Seg(0).Y, so the top lands at h2 + H1. For example, H1 = 4, K
        ' = 1 and T1 = 0.5 give y0 = 1.25 and a top offset of 3.
        Seg(0).Line.Endpoint.X = -(ThisDoc.Comp.Dimens.A.nom - AatK) / 2
        Seg(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - rad
        Seg(1).Line.Endpoint.X = Seg(0).Line.Endpoint.X
        Seg(1).Line.Endpoint.Y = Seg(0).Line.Endpoint.Y + Len
        Seg(2).Line.Endpoint.X = -Seg(1).Line.Endpoint.X + Seg(0).Line.Endpoint.X
        Seg(2).Line.Endpoint.Y = Seg(1).Line.Endpoint.Y + Seg(0).Line.Endpoint.Y
        ' The path crosses the top by AatK, mirrors the outward step on the right, then drops back
        ' to the starting height.
        Seg(3).Line.Endpoint.X = Seg(2).Line.Endpoint.X + AatK
        Seg(3).Line.Endpoint.Y = Seg(2).Line.Endpoint.Y
        Seg(4).Line.Endpoint.X = Seg(3).Line.Endpoint.X - Seg(0).Line.Endpoint.X
        Seg(4).Line.Endpoint.Y = Seg(3).Line.Endpoint.Y - Seg(0).Line.Endpoint.Y
        Seg(5).Line.Endpoint.X = Seg(4).Line.Endpoint.X
        Seg(5).Line.Endpoint.Y = Seg(4).Line.Endpoint.Y - Len
        Seg(6).Line.Endpoint.X = Seg(3).Line.Endpoint.X
        Seg(6).Line.Endpoint.Y = Seg(5).Line.Endpoint.Y - Seg(0).Line.Endpoint.Y

        r = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(r)
        LandPatrn.Comp(r) = CreatePoly(LayerNumber.Comp, Pt, DimMod.Front, Seg, 0, 0, True, "", False)

        'Draw rectangle outline
        Pt.X = -ThisDoc.Comp.Dimens.A.nom / 2                                       'aatk for inset, but outline uses "A" dimension
        ' Lead profiles start at the left body edge at height h2 + H1/2 + K - rad. A point offset
        ' of -Pt.Y therefore reaches Y = 0.
        Pt.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max / 2 + ThisDoc.Comp.Dimens.K.min - rad
        ' xDim is how far the lead reaches beyond the body on each side. yDim and xCut are arc
        ' diameters of 2 and 3 times Len.
        xDim = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
        yDim = Len * 2
        xCut = Len * 3
        ' The notched profile is used only when the reach exceeds Len by more than 0.01, so Len =
        ' 0.5 needs xDim above 0.51.
        If xDim > (Len + 0.01) Then             '.Common

            '** Pockets exist so use short side notch instead of arc

            Dist = (((-ThisDoc.Comp.Dimens.A.nom / 2))) - xDim
            ReDim Seg(6)
            Seg(0).Type = Globals.Shape.Line.Name
            ' The path runs out under a quarter arc of diameter xCut, down to Y = 0 at -xDim, and
            ' in by Len. It then goes up to just below the body and round a quarter arc of
            ' diameter yDim back to Pt's x.
            Seg(0).Line.Endpoint.X = -xDim + xCut / 2
            Seg(0).Line.Endpoint.Y = 0
            Seg(1).Type = Globals.Shape.Circ.Name
            Seg(1).Circ.D = xCut
            Seg(1).Circ.StartAngle = 270
            Seg(1).Circ.Sweep = -90
            Seg(2).Type = Globals.Shape.Line.Name
            Seg(2).Line.Endpoint.X = -xDim
            Seg(2).Line.Endpoint.Y = -Pt.Y
            Seg(3).Type = Globals.Shape.Line.Name
            Seg(3).Line.Endpoint.X = Seg(2).Line.Endpoint.X + Len
            Seg(3).Line.Endpoint.Y = Seg(2).Line.Endpoint.Y
            Seg(4).Type = Globals.Shape.Line.Name
            Seg(4).Line.Endpoint.X = Seg(3).Line.Endpoint.X
            Seg(4).Line.Endpoint.Y = -Len - yDim / 2
            Seg(5).Type = Globals.Shape.Circ.Name
            Seg(5).Circ.D = yDim
            Seg(5).Circ.StartAngle = 180
            Seg(5).Circ.Sweep = 90
            Seg(6).Type = Globals.Shape.Line.Name

            Seg(6).Line.Endpoint.X = 0
            Seg(6).Line.Endpoint.Y = -Len

            r = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(r)
            LandPatrn.Comp(r) = CreatePoly(LayerNumber.Comp, Pt, DimMod.Front, Seg, 0, 0, True, "", False)

            ' For the right-hand copy, X offsets and arc sweeps change sign and the lower arc
            ' starts at 0 instead of 180 degrees. Y values are reused.
            Pt.X = -Pt.X
            Seg(0).Line.Endpoint.X = -Seg(0).Line.Endpoint.X
            Seg(1).Circ.Sweep = -Seg(1).Circ.Sweep
            Seg(2).Line.Endpoint.X = -Seg(2).Line.Endpoint.X
            Seg(3).Line.Endpoint.X = -Seg(3).Line.Endpoint.X
            Seg(4).Line.Endpoint.X = -Seg(4).Line.Endpoint.X
            Seg(5).Circ.D = yDim
            Seg(5).Circ.StartAngle = 0
            Seg(5).Circ.Sweep = -Seg(5).Circ.Sweep
        Else

            '* Pockets do not exist so use indended arc design

            Dist = ((((-ThisDoc.Comp.Dimens.A.nom / 2))) - (ThisDoc.Comp.Dimens.T1.nom))
            ReDim Seg(3)
            ' This profile is a quarter arc of diameter xCut, then straight down to Y = 0, back to
            ' Pt's x, and up to close on Pt.
            Seg(0).Type = Globals.Shape.Circ.Name
            Seg(0).Circ.D = xCut
            Seg(0).Circ.StartAngle = 270
            Seg(0).Circ.Sweep = -90

            Seg(1).Type = Globals.Shape.Line.Name
            Seg(1).Line.Endpoint.X = -xCut / 2
            Seg(1).Line.Endpoint.Y = -Pt.Y

            Seg(2).Type = Globals.Shape.Line.Name
            Seg(2).Line.Endpoint.X = 0
            Seg(2).Line.Endpoint.Y = Seg(1).Line.Endpoint.Y

            Seg(3).Type = Globals.Shape.Line.Name
            Seg(3).Line.Endpoint.X = Seg(2).Line.Endpoint.X
            Seg(3).Line.Endpoint.Y = 0

            r = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(r)
            LandPatrn.Comp(r) = CreatePoly(LayerNumber.Comp, Pt, DimMod.Front, Seg, 0, 0, True, "", False)
            Pt.X = -Pt.X
            Seg(0).Circ.Sweep = -Seg(0).Circ.Sweep
            Seg(1).Line.Endpoint.X = -Seg(1).Line.Endpoint.X
            Seg(2).Line.Endpoint.X = -Seg(2).Line.Endpoint.X
            Seg(3).Line.Endpoint.X = -Seg(3).Line.Endpoint.X
        End If

        'Create the figure
        r = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(r)
        LandPatrn.Comp(r) = CreatePoly(LayerNumber.Comp, Pt, DimMod.Front, Seg, 0, 0, True, "", False)

        'Place T Dimension Line
        Dir = 0        '***  Note:  Offset for T line should be zero (0)
        r = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(r)
        With LandPatrn.DimPts(r)
            .iLyr = LayerNumber.Comp                          '**
            .View = DimMod.Front
            .PtA.X = Dist
            .PtA.Y = Dir
            .PtB.X = Dist + ThisDoc.Comp.Dimens.T1.nom
            .PtB.Y = Dir
            .Align = 0
            .Offset = DimMod.Dn
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "T"
        End With

        'Place A dimension Line
        Dir = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
        Dist = ThisDoc.Comp.Dimens.A.nom / 2
        r = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(r)
        With LandPatrn.DimPts(r)
            .iLyr = LayerNumber.Comp                          '**
            .View = DimMod.Front
            .PtA.X = -Dist
            .PtA.Y = -Pt.Y
            .PtB.X = Dist
            .PtB.Y = -Pt.Y
            .Align = Dir
            .Offset = DimMod.Up
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "A"
        End With

        'Place Lower Construction Z line
        Pt.X = -LandPatrn.Dimens.Z1max / 2
        Pt.Y = ThisDoc.Comp.Dimens.h2.max
        Sz.X = LandPatrn.Dimens.Z1max
        Sz.Y = 0
        r = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(r)
        LandPatrn.Comp(r) = CreateLine(LayerNumber.Comp, Pt, DimMod.Front, Sz, 0, "H")

        'Place K line
        Dist = AatK / 2
        Dir = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min
        r = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(r)
        With LandPatrn.DimPts(r)
            .iLyr = LayerNumber.Comp                          '**
            .View = DimMod.Front
            .PtA.X = Dist
            .PtA.Y = Dir
            .PtB.X = ThisDoc.Comp.Dimens.L1.half
            .PtB.Y = -ThisDoc.Comp.Dimens.h2.max
            .Align = LandPatrn.Dimens.V1 / 2
            .Offset = DimMod.Rt
            .Extend = DimMod.UpRt
            .Orient = DimMod.V
            .Value = "K"
        End With
    End Sub
End Module
