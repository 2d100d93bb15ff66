' Adds the drafting artwork for a component whose leads are laid out along Y in the side view: a
' front view and a side view of the body and leads on the component layer, a silkscreen outline
' with pin-1 marks on the SST layer, and dimension records for each. Every shape or dimension is
' appended to a LandPatrn array by asking a Get*Size helper for an index, growing the array to it
' with ReDim Preserve and filling that slot. Inputs come from ThisDoc.Comp dimensions and pins,
' ThisDoc.Draft and ThisDoc.Rule settings, and the CornerPins entries. AddSipSilk sets the
' module-level SilkRef and LandPatrn.Dimens R1/R2, and may widen V1/V2, before it calls
' AddSipSilkPol and AddSipPostAssyDot, which read those values.
Option Strict Off
Option Explicit On

Imports LPCore.Data
Imports LPCore.Data.Enumerations.Drafting.Pallet

Partial Module Module_IPCalc

#Region "Add Footprints"
    ''' <summary>
    ''' Draws the front view as two stacked rectangles and adds the H, T and K dimensions plus one
    ''' horizontal line. The lower rectangle is T1 wide and h2.max+K.min tall with its Y at half its
    ''' height, so it spans up from 0. The body rectangle is A wide and H1.max-K.min tall and sits
    ''' on top of it, so its top lands at h2.max+H1.max. Example h2=0.5, K=1, H1=8 gives 0 to 1.5
    ''' and 1.5 to 8.5.
    ''' </summary>
    Private Sub AddSipCompFront()
        Dim PtA As LPCore.Data.Structures.sLoc
        Dim PtB As LPCore.Data.Structures.sLoc
        Dim SizeRect As LPCore.Data.Structures.sRect
        Dim Z As Double
        Dim HalfZ As Double
        Dim UpperBound As Integer
        Z = ThisDoc.Comp.Dimens.T1.nom
        HalfZ = Z / 2
        SizeRect.size.W = Z
        SizeRect.size.H = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
        SizeRect.size.halfH = SizeRect.size.H / 2
        PtB.X = 0
        PtB.Y = SizeRect.size.halfH
        UpperBound = GetCompArtSize()
        ' The returned value is used both as the new upper bound and as the slot written, so each
        ' call pair appends one shape while ReDim Preserve keeps the earlier ones; the call has to
        ' be repeated before every append.
        ReDim Preserve LandPatrn.Comp(UpperBound)
        LandPatrn.Comp(UpperBound) = CreateRect(LPCore.LayerNumber.Comp, PtB, DimMod.Front, SizeRect, 0, "", False)
        PtB.Y = SizeRect.size.H + (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2
        PtB.X = 0
        SizeRect.size.W = ThisDoc.Comp.Dimens.A.nom
        SizeRect.size.H = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        UpperBound = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(UpperBound)
        LandPatrn.Comp(UpperBound) = CreateRect(LPCore.LayerNumber.Comp, PtB, DimMod.Front, SizeRect, 0, "", False)
        Dim loc1 As Double
        Dim loc2 As Double
        Dim HalfA As Double
        ' Dimension points use Y negated relative to the rectangles: the body top at h2.max+H1.max
        ' is measured at -(h2.max+H1.max), and H runs up H1.max from there to -h2.max on the left
        ' body edge. With h2=0.5 and H1=8 that is -8.5 to -0.5.
        loc2 = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
        HalfA = ThisDoc.Comp.Dimens.A.nom / 2
        UpperBound = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(UpperBound)
        LandPatrn.DimPts(UpperBound).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(UpperBound).View = DimMod.Front
        LandPatrn.DimPts(UpperBound).PtA.X = -HalfA
        LandPatrn.DimPts(UpperBound).PtA.Y = loc2
        LandPatrn.DimPts(UpperBound).PtB.X = -HalfA
        LandPatrn.DimPts(UpperBound).PtB.Y = LandPatrn.DimPts(UpperBound).PtA.Y + ThisDoc.Comp.Dimens.H1.max
        ' V1 comes from LandPatrn.Dimens and AddSipSilk can widen it, so this placement depends on
        ' whether that routine has already run.
        LandPatrn.DimPts(UpperBound).Align = -LandPatrn.Dimens.V1 / 2
        LandPatrn.DimPts(UpperBound).Offset = DimMod.Lt
        LandPatrn.DimPts(UpperBound).Extend = DimMod.UpRt
        LandPatrn.DimPts(UpperBound).Orient = DimMod.V
        LandPatrn.DimPts(UpperBound).Value = "H"
        ' T spans the full T1 width centred on X=0 along the base line Y=0.
        loc1 = -HalfZ
        loc2 = 0
        UpperBound = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(UpperBound)
        LandPatrn.DimPts(UpperBound).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(UpperBound).View = DimMod.Front
        LandPatrn.DimPts(UpperBound).PtA.X = loc1
        LandPatrn.DimPts(UpperBound).PtA.Y = loc2
        LandPatrn.DimPts(UpperBound).PtB.X = loc1 + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(UpperBound).PtB.Y = loc2
        LandPatrn.DimPts(UpperBound).Align = 0
        LandPatrn.DimPts(UpperBound).Offset = DimMod.Dn
        LandPatrn.DimPts(UpperBound).Extend = DimMod.Rt
        LandPatrn.DimPts(UpperBound).Orient = DimMod.H
        LandPatrn.DimPts(UpperBound).Value = "T"
        ' The line starts at -V1/2 at height h2.max, with PtB giving a run of V1 and no rise, so
        ' it crosses the full V1 width of the view.
        PtA.X = -LandPatrn.Dimens.V1 / 2
        PtA.Y = ThisDoc.Comp.Dimens.h2.max
        PtB.X = LandPatrn.Dimens.V1
        PtB.Y = 0
        UpperBound = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(UpperBound)
        LandPatrn.Comp(UpperBound) = CreateLine(LPCore.LayerNumber.Comp, PtA, DimMod.Front, PtB, 0, "H")
        loc1 = ThisDoc.Comp.Dimens.A.nom / 2
        ' K is measured on the right body edge from -(h2.max+K.min) to -h2.max, the negated height
        ' band of the lower rectangle above h2.max.
        loc2 = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.K.min
        UpperBound = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(UpperBound)
        LandPatrn.DimPts(UpperBound).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(UpperBound).View = DimMod.Front
        LandPatrn.DimPts(UpperBound).PtA.X = loc1
        LandPatrn.DimPts(UpperBound).PtA.Y = loc2
        LandPatrn.DimPts(UpperBound).PtB.X = loc1
        LandPatrn.DimPts(UpperBound).PtB.Y = -ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(UpperBound).Align = LandPatrn.Dimens.V1 / 2
        LandPatrn.DimPts(UpperBound).Offset = DimMod.Rt
        LandPatrn.DimPts(UpperBound).Extend = DimMod.UpRt
        LandPatrn.DimPts(UpperBound).Orient = DimMod.V
        LandPatrn.DimPts(UpperBound).Value = "K"
    End Sub
    ''' <summary>
    ''' Draws the side view: a body rectangle B tall in Y whose X range starts at h2.max+K.min, then
    ''' one polygon per shown pin reaching left from that edge, and finally the P, W and h
    ''' dimensions.
    ''' </summary>
    Private Sub AddSipCompSide()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim PtB As LPCore.Data.Structures.sLoc
        Dim SizeRect As LPCore.Data.Structures.sRect
        Dim RectPts() As LPCore.Data.Structures.sPlySgmnt

        Dim Z As Double 'length of component - used to keep calc's short
        Dim HalfZ As Double

        'Side view representation
        Z = ThisDoc.Comp.Dimens.T1.nom
        HalfZ = Z / 2
        ' In this view the component height lies along X, so W is H1.max-K.min and the centre is
        ' pushed right by half of it, making the body span h2.max+K.min to h2.max+H1.max.
        SizeRect.size.W = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min 'height
        SizeRect.size.halfW = SizeRect.size.W / 2
        SizeRect.size.H = ThisDoc.Comp.Dimens.B.nom
        PtB.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + SizeRect.size.halfW
        PtB.Y = 0 'center always on 0

        i = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(i)
        LandPatrn.Comp(i) = CreateRect(LPCore.LayerNumber.Comp, PtB, DimMod.Side, SizeRect, 0, "", False)

        'Leads
        SizeRect.size.H = ThisDoc.Comp.Dimens.W2.nom 'height
        SizeRect.size.halfH = SizeRect.size.H / 2
        PtB.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min

        ' Pins are read from 1 to SigPos; with SigPos zero no leads are drawn. Pins with bShow
        ' False are skipped and nothing is drawn in their place.
        For j = 1 To ThisDoc.Comp.Pins.SigPos
            PtB.Y = ThisDoc.Comp.Pins.Pin(j).Loc.Y
            If ThisDoc.Comp.Pins.Pin(j).bShow Then
                ' Pins are classed by exact equality of their Y with the two CornerPins entries; a
                ' pin whose Y differs even slightly gets the full two-sided outline.
                If PtB.Y = CornerPins(0).Y Then
                    ' Starting at the lower edge of the W2 band, the five points go left K, up
                    ' (W2-W1)/2, left h2 to the tip, up W1, then straight back to X=0, so the
                    ' narrowing step is only on the starting side.
                    PtB.Y = PtB.Y - SizeRect.size.halfH
                    ReDim RectPts(4)
                    For k = 0 To UBound(RectPts)
                        RectPts(k).Type = Shape.Line.Name
                    Next k
                    RectPts(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    RectPts(0).Line.Endpoint.Y = 0
                    RectPts(1).Line.Endpoint.X = RectPts(0).Line.Endpoint.X
                    RectPts(1).Line.Endpoint.Y = RectPts(0).Line.Endpoint.Y + (SizeRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    RectPts(2).Line.Endpoint.X = RectPts(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    RectPts(2).Line.Endpoint.Y = RectPts(1).Line.Endpoint.Y
                    RectPts(3).Line.Endpoint.X = RectPts(2).Line.Endpoint.X
                    RectPts(3).Line.Endpoint.Y = RectPts(2).Line.Endpoint.Y + ThisDoc.Comp.Dimens.W1.nom
                    RectPts(4).Line.Endpoint.X = 0
                    RectPts(4).Line.Endpoint.Y = RectPts(3).Line.Endpoint.Y
                ElseIf PtB.Y = CornerPins(1).Y Then
                    ' Same outline as the case above, mirrored: it starts at the upper band edge
                    ' and is built downward.
                    PtB.Y = PtB.Y + SizeRect.size.halfH
                    ReDim RectPts(4)
                    For k = 0 To UBound(RectPts)
                        RectPts(k).Type = Shape.Line.Name
                    Next k
                    RectPts(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    RectPts(0).Line.Endpoint.Y = 0
                    RectPts(1).Line.Endpoint.X = RectPts(0).Line.Endpoint.X
                    RectPts(1).Line.Endpoint.Y = RectPts(0).Line.Endpoint.Y - (SizeRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    RectPts(2).Line.Endpoint.X = RectPts(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    RectPts(2).Line.Endpoint.Y = RectPts(1).Line.Endpoint.Y
                    RectPts(3).Line.Endpoint.X = RectPts(2).Line.Endpoint.X
                    RectPts(3).Line.Endpoint.Y = RectPts(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.W1.nom
                    RectPts(4).Line.Endpoint.X = 0
                    RectPts(4).Line.Endpoint.Y = RectPts(3).Line.Endpoint.Y
                Else
                    ' Other pins get seven points with a step on both sides. Example W2=2, W1=1,
                    ' K=1, h2=3: (-1,0), (-1,-0.5), (-4,-0.5), (-4,-1.5), (-1,-1.5), (-1,-2),
                    ' (0,-2), relative to PtB at the upper band edge.
                    PtB.Y = PtB.Y + SizeRect.size.halfH
                    ReDim RectPts(6)
                    For k = 0 To UBound(RectPts)
                        RectPts(k).Type = Shape.Line.Name
                    Next k
                    RectPts(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    RectPts(0).Line.Endpoint.Y = 0
                    RectPts(1).Line.Endpoint.X = RectPts(0).Line.Endpoint.X
                    RectPts(1).Line.Endpoint.Y = RectPts(0).Line.Endpoint.Y - (SizeRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    RectPts(2).Line.Endpoint.X = RectPts(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    RectPts(2).Line.Endpoint.Y = RectPts(1).Line.Endpoint.Y
                    RectPts(3).Line.Endpoint.X = RectPts(2).Line.Endpoint.X
                    RectPts(3).Line.Endpoint.Y = RectPts(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.W1.nom
                    RectPts(4).Line.Endpoint.X = RectPts(0).Line.Endpoint.X
                    RectPts(4).Line.Endpoint.Y = RectPts(3).Line.Endpoint.Y
                    RectPts(5).Line.Endpoint.X = RectPts(4).Line.Endpoint.X
                    RectPts(5).Line.Endpoint.Y = -SizeRect.size.H
                    RectPts(6).Line.Endpoint.X = 0
                    RectPts(6).Line.Endpoint.Y = RectPts(5).Line.Endpoint.Y
                End If

                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreatePoly(LPCore.LayerNumber.Comp, PtB, DimMod.Side, RectPts, 0, 0, False, "", False)
            End If
            k = k - 1
        Next j

        'pitch dimension
        If ThisDoc.Comp.Pins.SigPos >= 4 Then
            HalfZ = 0
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Comp 'temp - find common layer
            LandPatrn.DimPts(i).View = DimMod.Side
            LandPatrn.DimPts(i).PtA.X = HalfZ
            LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(i).PtB.X = HalfZ
            LandPatrn.DimPts(i).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(i).Align = HalfZ
            LandPatrn.DimPts(i).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(i).Extend = DimMod.DnLt
            LandPatrn.DimPts(i).ForceOut = True
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "P"
        End If

        'lead width
        HalfZ = 0 'for part number consistency
        ' Z is reused as half the W1 lead width; W spans W1 centred on the negated Y of
        ' CornerPins(0).
        Z = ThisDoc.Comp.Dimens.W1.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Comp 'temp - find common layer
        LandPatrn.DimPts(i).View = DimMod.Side
        LandPatrn.DimPts(i).PtA.X = HalfZ
        LandPatrn.DimPts(i).PtA.Y = (-CornerPins(0).Y - Z)
        LandPatrn.DimPts(i).PtB.X = HalfZ
        LandPatrn.DimPts(i).PtB.Y = (-CornerPins(0).Y + Z)
        LandPatrn.DimPts(i).Align = HalfZ
        LandPatrn.DimPts(i).Offset = DimMod.Lt
        LandPatrn.DimPts(i).Extend = DimMod.UpLt
        LandPatrn.DimPts(i).ForceOut = True
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "W"

        'S2 dimension
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Comp 'temp - find common layer
        LandPatrn.DimPts(i).View = DimMod.Side
        LandPatrn.DimPts(i).PtA.X = 0
        ' h runs from X=0 to h2.max, the length of the narrow lead tip, at the negated
        ' CornerPins(1) Y shifted by half of W1.
        LandPatrn.DimPts(i).PtA.Y = -CornerPins(1).Y + ThisDoc.Comp.Dimens.W1.half
        LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
        LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.B.nom / 2
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "h" 'abbreviation for hmax2
    End Sub
    ''' <summary>
    ''' Sizes and draws the top silk rectangle centred on the origin, records its R1/R2 sizes with
    ''' two dimensions, then adds the pin-1 marks, which read SilkRef and R1 as set here.
    ''' </summary>
    Private Sub AddSipSilk()
        Dim i As Integer
        Dim zTemp As Double
        Dim SilkGap As Double
        Dim PtA As LPCore.Data.Structures.sLoc
        Dim SizeSilk As LPCore.Data.Structures.sRect

        'Silk length and width rounded to keep dims readable
        If ThisDoc.Draft.SilkMap = 0 Then 'use body max
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
            SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
        ElseIf ThisDoc.Draft.SilkMap = 2 Then 'use body min
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
            SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
        Else ' use a combination of nom and extreme body size
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
            SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End If

        PtA.X = 0
        PtA.Y = 0
        ' Clearance on both sides of the line plus one line width.
        SilkGap = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn 'expected min width of body silk spacing

        SizeSilk.size.W = LP_Misc.Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd) 'round to nearest silk rounding option
        zTemp = LandPatrn.Dimens.Z1max + SilkGap
        ' Each side takes the larger of the rounded body size and the pad extent plus gap; when
        ' the pad side wins it is rounded up instead of to nearest. Example: rounded A=10,
        ' Z1max=10.2, Silk2Pad=0.2, SilkLn=0.1 gives 10.7, which exceeds 10, so R1 comes from
        ' rounding 10.7 up.
        If zTemp > SizeSilk.size.W Then 'round to ensure no overlap with pads
            LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundUp(zTemp, ThisDoc.Draft.SilkRnd)
        Else 'user defined value
            LandPatrn.Dimens.R1 = SizeSilk.size.W
        End If
        SizeSilk.size.H = LP_Misc.Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd) 'round to nearest silk rounding option
        zTemp = LandPatrn.Dimens.Z2max + SilkGap
        If zTemp > SizeSilk.size.H Then 'round to ensure no overlap with pads
            LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundUp(zTemp, ThisDoc.Draft.SilkRnd)
        Else 'user defined value
            LandPatrn.Dimens.R2 = SizeSilk.size.H
        End If
        LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
        LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2
        SizeSilk.size.W = LandPatrn.Dimens.R1 'keep silk as large as we can get away with
        SizeSilk.size.H = LandPatrn.Dimens.R2 'keep silk as large as we can get away with
        i = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(i)
        LandPatrn.Artworks(i) = CreateRect(LPCore.LayerNumber.SST, PtA, DimMod.Top, SizeSilk, ThisDoc.Draft.SilkLn, "", False)
        'Keep V1 big enough to fit the rectangles
        If LandPatrn.Dimens.R1 > LandPatrn.Dimens.V1 Then LandPatrn.Dimens.V1 = LandPatrn.Dimens.R1
        If LandPatrn.Dimens.R2 > LandPatrn.Dimens.V2 Then LandPatrn.Dimens.V2 = LandPatrn.Dimens.R2

        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.SST
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = -LandPatrn.Dimens.halfR1
        LandPatrn.DimPts(i).PtA.Y = -LandPatrn.Dimens.halfR2
        LandPatrn.DimPts(i).PtB.X = LandPatrn.Dimens.halfR1
        LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
        ' R1 lies along the bottom edge of the outline, aligned half of V2 plus CyLn below the
        ' centre.
        LandPatrn.DimPts(i).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "R1"

        i = GetDimArtSize() 'term S2 = R2 stackup
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.SST
        LandPatrn.DimPts(i).View = DimMod.Top
        ' PtA is still at the origin, so this spans the right edge from -halfR2 to +halfR2.
        LandPatrn.DimPts(i).PtA.X = PtA.X + LandPatrn.Dimens.halfR1
        LandPatrn.DimPts(i).PtA.Y = -PtA.Y - LandPatrn.Dimens.halfR2
        LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
        LandPatrn.DimPts(i).PtB.Y = -PtA.Y + LandPatrn.Dimens.halfR2
        LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.DnRt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "R2"

        ' Both read SilkRef and R1 set above, so they have to follow.
        AddSipSilkPol()
        AddSipPostAssyDot()
    End Sub
    ''' <summary>
    ''' Adds one or two horizontal silk lines near pin 1, SilkRef.W long and centred on X=0, half a
    ''' pitch from pin 1, only when G2min exceeds the silk gap; otherwise no mark is drawn here.
    ''' </summary>
    Private Sub AddSipSilkPol()
        Dim i As Integer
        Dim SizeRect As LPCore.Data.Structures.sRect
        Dim PtA As LPCore.Data.Structures.sLoc
        Dim PtB As LPCore.Data.Structures.sLoc
        Dim fTemp As Double

        'G2 is the vertical distance between the pin 1 land and the ends of the pin 1 side packages.
        'Check to see if G2 places the pin 1 pad outside of the silk
        fTemp = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
        If LandPatrn.Dimens.G2min > fTemp Then
            SizeRect.size.W = SilkRef.size.W / 2
            SizeRect.size.H = ThisDoc.Comp.Dimens.Pitch / 2
            PtA.Y = LandPatrn.Pins(1).Loc.Y
            PtA.X = -SizeRect.size.W
            ' Below CornerPins(0) the line goes half a pitch above pin 1, otherwise half a pitch
            ' below. Example pitch 2.54, pin 1 at 3.81 and not below: the line is at 2.54.
            If LandPatrn.Pins(1).Loc.Y < CornerPins(0).Y Then 'pin 1 at the bottom of part
                PtA.Y = PtA.Y + SizeRect.size.H
            Else
                PtA.Y = PtA.Y - SizeRect.size.H
            End If
            PtB.X = SilkRef.size.W
            PtB.Y = 0
            i = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = CreateLine(LPCore.LayerNumber.SST, PtA, DimMod.Top, PtB, ThisDoc.Draft.SilkLn, "")
            ' When pin 1 is at neither corner, a second line is added one pitch below the first,
            ' always downward; in the example above it lands at Y=0.
            If Not (LandPatrn.Pins(1).Loc.Y = CornerPins(0).Y Or LandPatrn.Pins(1).Loc.Y = CornerPins(1).Y) Then
                PtA.Y = PtA.Y - ThisDoc.Comp.Dimens.Pitch
                i = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = CreateLine(LPCore.LayerNumber.SST, PtA, DimMod.Top, PtB, ThisDoc.Draft.SilkLn, "")
            End If
        Else
            'Leave as is - tuck away in components table...
        End If
    End Sub
    ''' <summary>
    ''' Places a pin-1 dot on the top silk layer level with pin 1, left of the silk outline by
    ''' Silk2Pad plus the dot diameter.
    ''' </summary>
    Private Sub AddSipPostAssyDot()
        Dim i As Integer
        Dim DiamCircle As Double
        Dim SizeCirc As LPCore.Data.Structures.sCirc
        Dim PtOffset As Double
        Dim zTemp As Double
        Dim PtA As LPCore.Data.Structures.sLoc

        ' Inch and mil units give a 0.254 dot diameter, otherwise 0.25.
        If ThisDoc.Unit >= iUnit.Inches Then
            DiamCircle = 0.127
        Else
            DiamCircle = 0.125
        End If
        SizeCirc.D = 2 * DiamCircle
        '---------------------------------------------------
        'Pin 1 Dot for component silkscreen
        '---------------------------------------------------
        PtOffset = ThisDoc.Rule.Silk2Pad + SizeCirc.D
        zTemp = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + PtOffset
        PtA.Y = LandPatrn.Pins(1).Loc.Y
        ' Depends on R1 from AddSipSilk. Example R1=10.7, Silk2Pad=0.2, D=0.25: -5.35-0.45 = -5.8
        ' before Round5.
        PtA.X = LP_Misc.Rounding.Round5(-LandPatrn.Dimens.R1 / 2 - PtOffset)
        SizeCirc.D = 2 * DiamCircle
        i = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(i)
        ' The dot diameter is also passed as the line width, and the view is given as the string
        ' "T" where the other shapes pass a DimMod value.
        LandPatrn.Artworks(i) = CreateCircle(LPCore.LayerNumber.SST, PtA, "T", SizeCirc, SizeCirc.D, "", False)
    End Sub
#End Region

End Module
