' Builds the drawing artwork for a header-style land pattern: silkscreen and assembly outlines,
' courtyard, optional body outline, and top-view component graphics, each paired with dimension
' records. UpdateHdrArt runs the steps in a fixed order. It works on shared module state
' (LandPatrn, ThisDoc, BodyOffset, CYOffset, TopRowY, TopViewPos, FrontViewPos, LeftPosX). Each
' helper appends a shape by asking Artwork for the next size, growing the target array with ReDim
' Preserve to that upper bound and writing into the last slot. Dimension records take the
' drawing's Y with its sign flipped.
Imports LP_Misc

Partial Module ModuleHdrCalc

#Region " Module Variables "
#End Region

#Region " Calculations "

#Region " Artwork "
    ''' <summary>
    ''' Places a round pin-1 marker on the SST layer, sized 2*y with y picked by document unit.
    ''' DotLoc keeps the dot's center clear of the pad by the silk-to-pad rule plus a silk line plus
    ''' its own radius. R is DotLoc measured out from half of Dimens.R2. For example, R2 = 2.0,
    ''' Silk2Pad = 0.2, SilkLn = 0.12 and metric units give DotLoc = 0.445 and R = Round5(1.445).
    ''' </summary>
    Private Sub AddHdrPostAssyDot()

        Dim PinMrkLoc As LPCore.Data.Structures.sLoc
        Dim PinMrk As LPCore.Data.Structures.sCirc
        Dim PtrA As Integer
        Dim R, y, DotLoc As Double

        If ThisDoc.Unit >= iUnit.Inches Then
            y = 0.127
        Else
            y = 0.125
        End If
        PinMrk.D = 2.0 * y
        PinMrkLoc.X = LandPatrn.Pins(1).Loc.X
        DotLoc = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn + y
        R = Rounding.Round5(LandPatrn.Dimens.R2 / 2 + DotLoc)

        ' For RJ parts the dot starts at body center plus R. If that still lies within pin 1's pad
        ' span, the dot moves left of pin 1 by halfX1 + DotLoc. It then sits level with pin 1 when
        ' well below it; otherwise it is pushed a further DotLoc along Y.
        If CalcType = CompType.RJ Then
            PinMrkLoc.Y = Rounding.Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y + R)
            If PinMrkLoc.Y < LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 Then
                PinMrkLoc.X = Rounding.Round5(LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfX1 - DotLoc)
                If PinMrkLoc.Y < LandPatrn.Pins(1).Loc.Y - DotLoc Then
                    PinMrkLoc.Y = LandPatrn.Pins(1).Loc.Y
                Else
                    PinMrkLoc.Y = Rounding.Round5(PinMrkLoc.Y + DotLoc)
                End If
            End If
        Else
            ' For other types the dot goes to the side of the body that holds pin 1: +R when pin 1
            ' is on TopRowY, -R otherwise.
            If LandPatrn.Pins(1).Loc.Y = TopRowY Then
                PinMrkLoc.Y = Rounding.Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y + R)
            Else
                PinMrkLoc.Y = Rounding.Round5(LandPatrn.OriginOffset.Y + BodyOffset.Y - R)
            End If
        End If
        PtrA = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(PtrA)
        LandPatrn.Artworks(PtrA) = Artwork.CreateCircle(LPCore.LayerNumber.SST, PinMrkLoc, Globals.DimMod.Top, PinMrk, PinMrk.D, "", False)

    End Sub
    ''' <summary>
    ''' Draws the courtyard as a V1 x V2 rectangle on the CY layer, centered at OriginOffset +
    ''' CYOffset with line width CyLn. It then adds a horizontal "V1" dimension on the bottom edge
    ''' and a vertical "V2" dimension on the right edge. When XonCY is True, a centroid mark is also
    ''' added.
    ''' </summary>
    Private Sub AddGenericCY(ByVal XonCY As Boolean)

        Dim PtrA As Integer
        Dim RadCY As Double
        Dim LocCY As LPCore.Data.Structures.sLoc
        Dim CY As LPCore.Data.Structures.sRect

        RadCY = ThisDoc.Draft.CyLn / 2
        LocCY.X = LandPatrn.OriginOffset.X + CYOffset.X
        LocCY.Y = LandPatrn.OriginOffset.Y + CYOffset.Y
        CY.size.W = LandPatrn.Dimens.V1
        CY.size.halfW = CY.size.W / 2
        CY.size.H = LandPatrn.Dimens.V2
        CY.size.halfH = CY.size.H / 2
        PtrA = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(PtrA)
        LandPatrn.Artworks(PtrA) = Artwork.CreateRect(LPCore.LayerNumber.CY, LocCY, "T", CY, ThisDoc.Draft.CyLn, "", False)

        PtrA = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(PtrA)
        LandPatrn.DimPts(PtrA).iLyr = LPCore.LayerNumber.CY
        LandPatrn.DimPts(PtrA).View = Globals.DimMod.Top
        ' PtA.Y negates the center Y, so dimension coordinates run opposite to the drawing's Y;
        ' the same flip is applied in every dimension below.
        LandPatrn.DimPts(PtrA).PtA.X = LocCY.X - CY.size.halfW
        LandPatrn.DimPts(PtrA).PtA.Y = -LocCY.Y - CY.size.halfH
        LandPatrn.DimPts(PtrA).PtB.X = LandPatrn.DimPts(PtrA).PtA.X + CY.size.W
        LandPatrn.DimPts(PtrA).PtB.Y = LandPatrn.DimPts(PtrA).PtA.Y
        ' RadCY is reused here to hold the courtyard center Y, replacing the half line width set
        ' earlier.
        RadCY = LandPatrn.OriginOffset.Y + CYOffset.Y
        ' The dimension line is placed half of (V2 + body outline width) beyond the courtyard
        ' center, in the flipped Y space.
        LandPatrn.DimPts(PtrA).Align = -RadCY - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(PtrA).Offset = Globals.DimMod.Up
        LandPatrn.DimPts(PtrA).Extend = Globals.DimMod.Lt
        LandPatrn.DimPts(PtrA).Orient = Globals.DimMod.H
        LandPatrn.DimPts(PtrA).Value = "V1"

        PtrA = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(PtrA)
        LandPatrn.DimPts(PtrA).iLyr = LPCore.LayerNumber.CY
        LandPatrn.DimPts(PtrA).View = Globals.DimMod.Top
        LandPatrn.DimPts(PtrA).PtA.X = LocCY.X + CY.size.halfW
        LandPatrn.DimPts(PtrA).PtA.Y = -LocCY.Y - CY.size.halfH
        LandPatrn.DimPts(PtrA).PtB.X = LandPatrn.DimPts(PtrA).PtA.X
        LandPatrn.DimPts(PtrA).PtB.Y = LandPatrn.DimPts(PtrA).PtA.Y + CY.size.H
        ' The vertical dimension sits half of (V1 + BdyOtl) to the right of the courtyard center.
        LandPatrn.DimPts(PtrA).Align = LocCY.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(PtrA).Offset = Globals.DimMod.Up
        LandPatrn.DimPts(PtrA).Extend = Globals.DimMod.DnRt
        LandPatrn.DimPts(PtrA).Orient = Globals.DimMod.V
        LandPatrn.DimPts(PtrA).Value = "V2"

        LocCY.X = 0.0#
        LocCY.Y = 0.0#

        If XonCY Then
            Artwork.AddCentroid()
        End If

    End Sub
    ''' <summary>
    ''' Draws the body outline as an A.max x B.max rectangle on the Otl layer at OriginOffset +
    ''' BodyOffset, with line width BdyOtl. It adds "Amax" and "Bmax" dimensions whose placement
    ''' lines are derived from the courtyard center (CYOffset) and the V1/V2 extents rather than
    ''' from the body rectangle.
    ''' </summary>
    Private Sub AddGeneric3DOtl()

        Dim g As Integer
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim Bdy As LPCore.Data.Structures.sRect

        Bdy.size.W = ThisDoc.Comp.Dimens.A.max
        Bdy.size.halfW = Bdy.size.W / 2
        Bdy.size.H = ThisDoc.Comp.Dimens.B.max
        Bdy.size.halfH = Bdy.size.H / 2
        Loc.X = LandPatrn.OriginOffset.X + BodyOffset.X
        Loc.Y = LandPatrn.OriginOffset.Y + BodyOffset.Y
        g = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(g)
        LandPatrn.Artworks(g) = Artwork.CreateRect(LPCore.LayerNumber.Otl, Loc, "T", Bdy, ThisDoc.Draft.BdyOtl, "", False)

        g = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(g)
        LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Otl
        LandPatrn.DimPts(g).View = Globals.DimMod.Top
        LandPatrn.DimPts(g).PtA.X = Loc.X - Bdy.size.halfW
        LandPatrn.DimPts(g).PtA.Y = -Loc.Y - Bdy.size.halfH
        LandPatrn.DimPts(g).PtB.X = LandPatrn.DimPts(g).PtA.X + Bdy.size.W
        LandPatrn.DimPts(g).PtB.Y = LandPatrn.DimPts(g).PtA.Y
        ' n is not declared in this method; it is used only as scratch for the alignment value.
        n = LandPatrn.OriginOffset.Y + CYOffset.Y
        LandPatrn.DimPts(g).Align = -n - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(g).Offset = Globals.DimMod.Up
        LandPatrn.DimPts(g).Extend = Globals.DimMod.Lt
        LandPatrn.DimPts(g).Orient = Globals.DimMod.H
        LandPatrn.DimPts(g).Value = "Amax"

        g = Artwork.GetDimArtSize
        ReDim Preserve LandPatrn.DimPts(g)
        LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Otl
        LandPatrn.DimPts(g).View = Globals.DimMod.Top
        LandPatrn.DimPts(g).PtA.X = Loc.X + Bdy.size.halfW
        LandPatrn.DimPts(g).PtA.Y = -Loc.Y - Bdy.size.halfH
        LandPatrn.DimPts(g).PtB.X = LandPatrn.DimPts(g).PtA.X
        LandPatrn.DimPts(g).PtB.Y = LandPatrn.DimPts(g).PtA.Y + Bdy.size.H
        n = LandPatrn.OriginOffset.X + CYOffset.X
        LandPatrn.DimPts(g).Align = n + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(g).Offset = Globals.DimMod.Up
        LandPatrn.DimPts(g).Extend = Globals.DimMod.DnRt
        LandPatrn.DimPts(g).Orient = Globals.DimMod.V
        LandPatrn.DimPts(g).Value = "Bmax"

    End Sub
#End Region

#Region " Control "
    ''' <summary>
    ''' Runs the artwork steps in order. Silk outline and silk text run first so that R1/R2 hold
    ''' their final values. V1/V2 are widened to cover R1/R2 and copied to Xtents before any
    ''' courtyard-based shapes or dimensions read them.
    ''' </summary>
    Private Sub UpdateHdrArt()

        ' R1 and R2 are zeroed so that the max comparisons below only see values produced by this
        ' pass.
        LandPatrn.Warn.SilkOtl = False
        LandPatrn.Dimens.R1 = 0.0#
        LandPatrn.Dimens.R2 = 0.0#
        CreateHdrSilkOtl()

        ' A silk text height of zero or less skips the silk text.
        If ThisDoc.Draft.SilkTxt.H > 0.0# Then AddHdrSilkText()
        ' For example, V1 = 5.0 and R1 = 5.4 make V1 5.4, and Xtents.W becomes 5.4.
        If LandPatrn.Dimens.R1 > LandPatrn.Dimens.V1 Then LandPatrn.Dimens.V1 = LandPatrn.Dimens.R1
        If LandPatrn.Dimens.R2 > LandPatrn.Dimens.V2 Then LandPatrn.Dimens.V2 = LandPatrn.Dimens.R2
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        ' The body outline is drawn only when its line width is positive. The same zero-disables
        ' rule applies to assembly text height and courtyard line width below.
        If ThisDoc.Draft.BdyOtl > 0.0# Then Add3DOtl()

        AddHdrGoals()
        CreateHdrAsyOtl()
        ' AssyRef is read only after CreateHdrAsyOtl has run.
        If ThisDoc.Draft.AssyTxt.Hmax > 0.0# Then Artwork.AddAsyText(AssyRef.size.W, AssyRef.size.H)
        If ThisDoc.Draft.CyLn > 0.0# Then Artwork.AddCY(ThisDoc.Draft.XonCY)

        AddHdrCompTop()
        AddHdrCompFront()
        AddHdrCompSide()
        AddHdrLandDimens()

        ' The error code is cleared only when every step above returns normally.
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub
    ''' <summary>
    ''' Draws the component in top view on the Comp layer. MountStyle 1 draws an A x B body with
    ''' "A"/"B" dimensions and a d2 mark at each shown pin's land location. Any other style draws an
    ''' A x T1 body with a "T" dimension, lead outlines reaching out from the body edge, and
    ''' front-view straight pins, one per visible column.
    ''' </summary>
    Private Sub AddHdrCompTop()

        Dim PinLoc As LPCore.Data.Structures.sLoc
        Dim Circle As LPCore.Data.Structures.sCirc
        Dim Pin As LPCore.Data.Structures.sRect
        Dim g, h As Integer

        PinLoc.X = 0.0# + BodyOffset.X
        PinLoc.Y = 0.0# + BodyOffset.Y
        Pin.size.W = ThisDoc.Comp.Dimens.A.nom
        ' In MountStyle 1, each shown lead is a circle of diameter d2 when LeadShp is Round, and a
        ' d2 x d2 square otherwise.
        If ThisDoc.Comp.Misc.MountStyle = 1 Then
            Pin.size.H = ThisDoc.Comp.Dimens.B.nom
            g = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(g)
            LandPatrn.Comp(g) = Artwork.CreateRect(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Pin, 0.0#, "", False)
            Pin.size.halfW = Pin.size.W / 2
            Pin.size.halfH = Pin.size.H / 2

            g = Artwork.GetDimArtSize
            ReDim Preserve LandPatrn.DimPts(g)
            LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(g).View = Globals.DimMod.Top
            LandPatrn.DimPts(g).PtA.X = PinLoc.X - Pin.size.halfW
            LandPatrn.DimPts(g).PtA.Y = -PinLoc.Y - Pin.size.halfH
            LandPatrn.DimPts(g).PtB.X = PinLoc.X + Pin.size.halfW
            LandPatrn.DimPts(g).PtB.Y = LandPatrn.DimPts(g).PtA.Y
            LandPatrn.DimPts(g).Align = -PinLoc.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(g).Offset = Globals.DimMod.Up
            LandPatrn.DimPts(g).Extend = Globals.DimMod.Lt
            LandPatrn.DimPts(g).Orient = Globals.DimMod.H
            LandPatrn.DimPts(g).Value = "A"

            g = Artwork.GetDimArtSize
            ReDim Preserve LandPatrn.DimPts(g)
            LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(g).View = Globals.DimMod.Top
            LandPatrn.DimPts(g).PtA.X = PinLoc.X + Pin.size.halfW
            LandPatrn.DimPts(g).PtA.Y = -PinLoc.Y - Pin.size.halfH
            LandPatrn.DimPts(g).PtB.X = LandPatrn.DimPts(g).PtA.X
            LandPatrn.DimPts(g).PtB.Y = -PinLoc.Y + Pin.size.halfH
            LandPatrn.DimPts(g).Align = PinLoc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(g).Offset = Globals.DimMod.Up
            LandPatrn.DimPts(g).Extend = Globals.DimMod.DnRt
            LandPatrn.DimPts(g).Orient = Globals.DimMod.V
            LandPatrn.DimPts(g).Value = "B"

            Pin.size.H = ThisDoc.Comp.Dimens.d2.nom
            Pin.size.W = ThisDoc.Comp.Dimens.d2.nom
            Circle.D = ThisDoc.Comp.Dimens.d2.nom
            ' Pins are walked from index 1, and hidden pins (bShow False) are skipped.
            For h = 1 To UBound(LandPatrn.Pins)
                If LandPatrn.Pins(h).bShow Then
                    PinLoc.X = LandPatrn.Pins(h).Loc.X
                    PinLoc.Y = LandPatrn.Pins(h).Loc.Y
                    g = Artwork.GetCompArtSize
                    ReDim Preserve LandPatrn.Comp(g)
                    If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
                        LandPatrn.Comp(g) = Artwork.CreateCircle(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Circle, 0.0#, "", False)
                    Else
                        LandPatrn.Comp(g) = Artwork.CreateRect(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Pin, 0.0#, "", False)
                    End If
                End If
            Next h
        Else
            Pin.size.H = ThisDoc.Comp.Dimens.T1.nom
            g = Artwork.GetCompArtSize
            ReDim Preserve LandPatrn.Comp(g)
            LandPatrn.Comp(g) = Artwork.CreateRect(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Pin, 0.0#, "", False)
            Pin.size.halfW = Pin.size.W / 2
            Pin.size.halfH = Pin.size.H / 2

            g = Artwork.GetDimArtSize
            ReDim Preserve LandPatrn.DimPts(g)
            LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(g).View = Globals.DimMod.Top
            LandPatrn.DimPts(g).PtA.X = PinLoc.X + Pin.size.halfW
            LandPatrn.DimPts(g).PtA.Y = -PinLoc.Y - Pin.size.halfH
            LandPatrn.DimPts(g).PtB.X = LandPatrn.DimPts(g).PtA.X
            LandPatrn.DimPts(g).PtB.Y = -PinLoc.Y + Pin.size.halfH
            LandPatrn.DimPts(g).Align = PinLoc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(g).Offset = Globals.DimMod.Up
            LandPatrn.DimPts(g).Extend = Globals.DimMod.DnRt
            LandPatrn.DimPts(g).Orient = Globals.DimMod.V
            LandPatrn.DimPts(g).Value = "T"

            Pin.size.W = ThisDoc.Comp.Dimens.d2.nom
            Pin.size.halfW = Pin.size.W / 2
            ' Path holds three segments: a straight run, a half-circle cap and a closing line.
            Dim Path(2) As LPCore.Data.Structures.sPlySgmnt
            x = LeftPosX
            ' x starts at LeftPosX and advances by PitchCol after every column, shown or not, so
            ' visible leads keep their column positions.
            For h = 1 To ThisDoc.Comp.Pins.Col
                If TopViewPos(h).show Then
                    g = Artwork.GetCompArtSize
                    ReDim Preserve LandPatrn.Comp(g)
                    PinLoc.X = x
                    ' The lead height runs from the body edge (BodyOffset.Y + T1/2) to the lead
                    ' position plus half the lead width. For example, loc = 3.0, d2 = 0.64,
                    ' BodyOffset.Y = 0 and T1 = 2.5 give H = 3.0 + 0.32 - 1.25 = 2.07.
                    Pin.size.H = TopViewPos(h).loc + Pin.size.halfW - (BodyOffset.Y + ThisDoc.Comp.Dimens.T1.half)
                    If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
                        PinLoc.X = PinLoc.X - Pin.size.halfW
                        PinLoc.Y = BodyOffset.Y + ThisDoc.Comp.Dimens.T1.half
                        Path(0).Type = Globals.Shape.Line.Name
                        Path(0).Line.Endpoint.X = 0.0#
                        ' The straight run is H - halfW long, so it stops at TopViewPos(h).loc
                        ' (1.25 + 1.75 = 3.0 in the example). The 180-degree cap of diameter d2
                        ' then supplies the remaining half width.
                        Path(0).Line.Endpoint.Y = Pin.size.H - Pin.size.halfW
                        Path(1).Type = Globals.Shape.Circ.Name
                        Path(1).Circ.D = Pin.size.W
                        Path(1).Circ.StartAngle = 180.0#
                        Path(1).Circ.Sweep = 180.0#
                        Path(2).Type = Globals.Shape.Line.Name
                        Path(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.d2.nom
                        Path(2).Line.Endpoint.Y = 0.0#
                        LandPatrn.Comp(g) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Path, 0.0#, 0.0#, False, "", False)
                    Else
                        ' For square leads the rectangle is centered so that it spans from the
                        ' body edge to loc + halfW (1.25 to 3.32 in the example).
                        PinLoc.Y = TopViewPos(h).loc + Pin.size.halfW - Pin.size.H / 2
                        LandPatrn.Comp(g) = Artwork.CreateRect(LPCore.LayerNumber.Comp, PinLoc, Globals.DimMod.Top, Pin, 0.0#, "", False)
                    End If
                End If
                x = Rounding.Round5(x + ThisDoc.Comp.Dimens.PitchCol)
            Next h

            ' Front-view leads are d2 wide and H1.max tall. Each starts at the body's opposite
            ' edge (BodyOffset.Y - T1/2) and is shifted left by half its width so that it is
            ' centered on the column.
            Pin.size.W = ThisDoc.Comp.Dimens.d2.nom
            Pin.size.halfW = Pin.size.W / 2
            Pin.size.H = ThisDoc.Comp.Dimens.H1.max
            Pin.size.halfH = Pin.size.H / 2
            x = LeftPosX
            For h = 1 To ThisDoc.Comp.Pins.Col
                If FrontViewPos(h).show Then
                    PinLoc.X = x
                    PinLoc.Y = BodyOffset.Y - ThisDoc.Comp.Dimens.T1.half
                    PinLoc.X = PinLoc.X - Pin.size.halfW
                    Artwork.AddSqStraightHdrPin(PinLoc, Globals.DimMod.Top, Pin, 0)
                End If
                x = Rounding.Round5(x + ThisDoc.Comp.Dimens.PitchCol)
            Next h
        End If

        ' The "Prow" row-pitch dimension is added only for MountStyle 0 with more than one row. It
        ' is drawn left of the C1 span by half the lead diameter, runs from the flipped TopRowY
        ' over one PitchRow, and ForceOut is set on it.
        If (ThisDoc.Comp.Misc.MountStyle = 0) And (ThisDoc.Comp.Pins.Row > 1) Then
            x = LandPatrn.OriginOffset.X - LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.d2.half
            g = Artwork.GetDimArtSize
            ReDim Preserve LandPatrn.DimPts(g)
            LandPatrn.DimPts(g).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(g).View = Globals.DimMod.Top
            LandPatrn.DimPts(g).PtA.X = x
            LandPatrn.DimPts(g).PtA.Y = -TopRowY
            LandPatrn.DimPts(g).PtB.X = x
            LandPatrn.DimPts(g).PtB.Y = LandPatrn.DimPts(g).PtA.Y + ThisDoc.Comp.Dimens.PitchRow
            LandPatrn.DimPts(g).Align = LandPatrn.OriginOffset.X - (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(g).Offset = Globals.DimMod.Lt
            LandPatrn.DimPts(g).Extend = Globals.DimMod.UpLt
            LandPatrn.DimPts(g).ForceOut = True
            LandPatrn.DimPts(g).Orient = Globals.DimMod.V
            LandPatrn.DimPts(g).Value = "Prow"
        End If

    End Sub
#End Region

#End Region

End Module
