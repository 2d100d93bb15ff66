' Builds the through-hole land pattern for a tab-mounted package and its drawing artwork, working
' on the module-level ThisDoc and LandPatrn. UpdatePins fills LandPatrn's padstack list, points
' each pin at a stack and copies the pad dimensions into the land reference. UpdateArt then adds
' outlines, text, goals, silk, views and land dimensions, choosing horizontal or vertical routines
' from the mount style. The horizontal routines here read pin locations and Dimens values already
' held in LandPatrn. Dimension points negate pin Y when turning it into a drawing coordinate. Each
' one is appended by growing its array with ReDim Preserve to the index the size helper returns.
Imports LPCore

Partial Module ModuleTh_TOCalc

    ''' <summary>
    ''' Stack 0 is the shared signal pad. An extra pin 1 stack is added only when its shape differs,
    ''' and a tab stack only when the part has a thermal tab. Stack indices therefore run 0, 0–1,
    ''' 0–2 or 0 plus tab, and the land reference Stacks array is kept the same length as PadStacks.
    ''' </summary>
    Private Sub UpdatePins()
        Dim Crad As Double
        Dim Idx As Integer
        Dim PinIdx As Integer
        Dim StkSize As Integer

        ' Copies the tab pin's placement, rotation and hole from the component so the tab stack
        ' built below has a located pin to attach to.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            Idx = ThisDoc.Comp.Pins.TtlPos
            LandPatrn.Pins(Idx).bShow = True
            LandPatrn.Pins(Idx).iShow = 0
            LandPatrn.Pins(Idx).Loc.X = ThisDoc.Comp.Pins.Pin(Idx).Loc.X
            LandPatrn.Pins(Idx).Loc.Y = ThisDoc.Comp.Pins.Pin(Idx).Loc.Y
            LandPatrn.Pins(Idx).Rot = ThisDoc.Comp.Pins.Pin(Idx).Rot
            LandPatrn.Pins(Idx).Hole.DX = ThisDoc.Comp.Pins.Pin(Idx).Hole.DX
            LandPatrn.Pins(Idx).Hole.Plate = ThisDoc.Comp.Pins.Pin(Idx).Hole.Plate
        End If
        ' Name, description and attributes are regenerated only when PCBL.comp is empty.
        If PCBL.comp = "" Then
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        ' The corner radius is clamped to half the pad width X1. For example, a CornerRad of 0.8
        ' with halfX1 of 0.6 gives Crad 0.6 and sets TrimRadius. The clamped value feeds the pad,
        ' the shape choice and the tab shape.
        Crad = ThisDoc.Proc.Setting.CornerRad
        If Crad > LandPatrn.Dimens.halfX1 Then
            LandPatrn.Warn.TrimRadius = True
            Crad = LandPatrn.Dimens.halfX1
        Else
            LandPatrn.Warn.TrimRadius = False
        End If


        Idx = 0
        ' The list is rebuilt on each call, so stacks from an earlier run never linger. Index 0
        ' exists before CreateTHPadstack fills it.
        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)

        ' Pad starts from the signal pad dimensions. The same Pad is reused for the pin 1 stack,
        ' so both stacks differ only in symbol.
        Dim Pad As LPCore.Data.Structures.sThruHole = Artwork.Copy2ThisStack(LandPatrn.Dimens)
        Pad.CornerRad = Crad

        ' The solder mask opening is the pad size plus one mask expansion on each side. For
        ' example, X 1.8 with SolderMaskX 0.05 gives MX 1.9. MY copies MX, so the mask is square.
        Pad.MX = Pad.X + (2 * ThisDoc.Proc.Setting.SolderMaskX)
        Pad.MY = Pad.MX
        Pad.Plate = ThisDoc.Comp.Misc.Plate

        Pad.APY = LandPatrn.Dimens.APX1
        Pad.ThIDX = LandPatrn.Dimens.ThIDX1
        ' The thermal inner and outer diameters take the X1 value on both axes, making the thermal
        ' relief symmetric.
        Pad.ThIDY = LandPatrn.Dimens.ThIDX1
        Pad.ThODX = LandPatrn.Dimens.ThODX1
        Pad.ThODY = LandPatrn.Dimens.ThODX1
        Pad.SpokeW = LandPatrn.Dimens.SpokeW1

        Pad.Plate = ThisDoc.Comp.Misc.Plate

        ' HasRndRect is reset here and set again by any stack below that ends up a rounded
        ' rectangle, the tab included.
        LandPatrn.Warn.HasRndRect = False
        ' PadShape 0 gives a circle. Any other shape is a rounded rectangle when the clamped
        ' radius is positive, otherwise a square.
        If ThisDoc.Proc.Setting.PadShape = 0 Then
            LandPatrn.PadStacks(Idx).Sym = Shape.Circ.sym
        ElseIf Crad > 0 Then
            LandPatrn.Warn.HasRndRect = True
            LandPatrn.PadStacks(Idx).Sym = Shape.RndRect.sym
        Else
            LandPatrn.PadStacks(Idx).Sym = Shape.Sqr.sym
        End If

        'create square plated through hole padstack
        Artwork.CreateTHPadstack(Idx, Pad, 0)

        'create default stack for land references
        ReDim LandPatrn.LandRef.Stacks(Idx)
        ' The default entry covers every pin not named by a later entry.
        LandPatrn.LandRef.Stacks(Idx).Pins = "dflt"
        LandPatrn.LandRef.Stacks(Idx).Name = LandPatrn.PadStacks(Idx).Name
        LandPatrn.LandRef.Stacks(Idx).Sym = LandPatrn.PadStacks(Idx).Sym

        'point pins to this stack
        For PinIdx = 0 To UBound(LandPatrn.Pins)
            ' Every pin, the tab included, is first pointed at stack 0. The pin 1 and tab branches
            ' below then override their own pins.
            LandPatrn.Pins(PinIdx).iStk = 0
        Next

        ' Idx becomes 1 here, so Pins(1), the first signal pin, is moved to the new stack. The
        ' shape rule matches the one used for stack 0.
        If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.PadShape Then
            Idx += 1
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
            If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
                LandPatrn.PadStacks(Idx).Sym = Shape.Circ.sym
            ElseIf Crad > 0 Then
                LandPatrn.Warn.HasRndRect = True
                LandPatrn.PadStacks(Idx).Sym = Shape.RndRect.sym
            Else
                LandPatrn.PadStacks(Idx).Sym = Shape.Sqr.sym
            End If

            Artwork.CreateTHPadstack(Idx, Pad, 0)

            LandPatrn.Pins(Idx).iStk = Idx
            ReDim Preserve LandPatrn.LandRef.Stacks(Idx)
            LandPatrn.LandRef.Stacks(Idx).Pins = "pin_1"
            LandPatrn.LandRef.Stacks(Idx).Name = LandPatrn.PadStacks(Idx).Name
            LandPatrn.LandRef.Stacks(Idx).Sym = LandPatrn.PadStacks(Idx).Sym
        End If

        If ThisDoc.Comp.Misc.hasThermalTab Then

            ' Taking Count before Add makes Idx the index of the stack about to be appended,
            ' whether or not a pin 1 stack exists.
            Idx = LandPatrn.PadStacks.Count
            StkSize = UBound(LandPatrn.Pins)

            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)

            Dim Tab As New LPCore.Data.Structures.sThruHole
            Dim Rect As LPCore.Data.Structures.sRect

            ' The tab stack takes the M-prefixed dimensions. Hole, annulus, pad and thermal sizes
            ' use the X value on both axes.
            Tab.Hole.DX = LandPatrn.Dimens.MDX1
            Tab.Hole.DY = LandPatrn.Dimens.MDX1
            Tab.APX = LandPatrn.Dimens.MAPX1
            Tab.APY = LandPatrn.Dimens.MAPX1
            Tab.Plate = True
            Tab.X = LandPatrn.Dimens.MX1
            Tab.Y = LandPatrn.Dimens.MX1
            Tab.IPX = LandPatrn.Dimens.MIPX1
            Tab.IPY = LandPatrn.Dimens.MIPY1
            Tab.ThIDX = LandPatrn.Dimens.MThIDX1
            Tab.ThIDY = LandPatrn.Dimens.MThIDX1
            Tab.ThODX = LandPatrn.Dimens.MThODX1
            Tab.ThODY = LandPatrn.Dimens.MThODX1
            Tab.SpokeW = LandPatrn.Dimens.MSpokeW1

            ' The tab mask follows the same rule as the signal pad: size plus twice SolderMaskX,
            ' square.
            Tab.MX = Tab.X + (2 * ThisDoc.Proc.Setting.SolderMaskX)
            Tab.MY = Tab.MX

            ' The tab shape follows the signal pad corner radius, and with none it is square only
            ' when X2 equals Y2.
            If Crad > 0 Then
                LandPatrn.PadStacks(Idx).Sym = Shape.RndRect.sym
                LandPatrn.Warn.HasRndRect = True
            ElseIf LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y2 Then
                LandPatrn.PadStacks(Idx).Sym = Shape.Sqr.sym
            Else
                LandPatrn.PadStacks(Idx).Sym = Shape.Rect.sym
            End If

            ' The tab rectangle is centred C2 to the left of the last pin, on its Y. The longer of
            ' X2 and Y2 always goes into W, and the rotation is 90 when X2 is the longer side.
            ' This lets CreateTHTabstack draw the same W-by-H footprint either way.
            With Rect
                .Loc.Y = 0
                .Loc.X = -LandPatrn.Dimens.C2
                If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then
                    .size.W = LandPatrn.Dimens.X2
                    .size.H = LandPatrn.Dimens.Y2
                    Artwork.CreateTHTabstack(UBound(LandPatrn.Pins), Idx, Tab, Rect, 90)
                Else
                    .size.W = LandPatrn.Dimens.Y2
                    .size.H = LandPatrn.Dimens.X2
                    Artwork.CreateTHTabstack(UBound(LandPatrn.Pins), Idx, Tab, Rect, 0)
                End If
            End With

            ' The land reference entry is named after the tab pin, for example "pin_4" when that
            ' pin's Name is "4".
            ReDim Preserve LandPatrn.LandRef.Stacks(Idx)
            LandPatrn.LandRef.Stacks(Idx).Pins = "pin_" & LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos).Name
            LandPatrn.LandRef.Stacks(Idx).Name = LandPatrn.PadStacks(Idx).Name
            LandPatrn.LandRef.Stacks(Idx).Sym = LandPatrn.PadStacks(Idx).Sym

            ' Points the tab pin at the tab stack, replacing the stack 0 assignment made earlier.
            LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos).iStk = Idx

        End If

        'assign land reference
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        ' Records the program version and build date, then copies the key pad sizes and spacings
        ' into the land reference.
        LandPatrn.LandRef.BldDate = Now.ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        'assign stack names for land reference
        RetreiveStackNames()

        ' Copies the names worked out earlier, or kept from PCBL when set, onto the pattern
        ' itself.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub
    ''' <summary>
    ''' MountStyle 0 runs the horizontal (H) routines and any other value runs the vertical (V)
    ''' ones, in the same order. Optional pieces are skipped when their draft width or height is
    ''' zero. After either branch, pads are checked against each other and the error code is then
    ''' set to None.
    ''' </summary>
    Private Sub UpdateArt()

        If ThisDoc.Comp.Misc.MountStyle = 0 Then
            If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtlH()
            If ThisDoc.Draft.CyLn > 0 Then AddCY()
            CreateAsyOtlH()
            If ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyTextH()
            AddGoalsH()
            ' PostAssyDot runs only when silk lines are drawn.
            If ThisDoc.Draft.SilkLn > 0 Then
                AddSilkH()
                PostAssyDot()
            End If
            If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkTextH()
            AddTO220HCompTop()
            AddTO220HCompFront()
            AddTO220HCompSide()
            AddLandDimensH()
        Else
            If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtlV()
            If ThisDoc.Draft.CyLn > 0 Then AddCY()
            CreateAsyOtlV()
            If ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyTextV()
            AddGoalsV()
            If ThisDoc.Draft.SilkLn > 0 Then
                AddSilkV()
                PostAssyDot()
            End If
            If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkTextV()
            AddTO220VCompTop()
            AddTO220VCompFront()
            AddTO220VCompSide()
            AddLandDimensV()
        End If

        ChkPads2Pads()
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub
    ''' <summary>
    ''' Adds five dimensions to the top view: tab width Y2, tab height X2, lead span C1, tab offset
    ''' C2, and signal pad size X. Each uses the index from GetDimArtSize and grows DimPts to it.
    ''' </summary>
    Private Sub AddLandDimensH()

        Dim DimSize As Integer, Idx As Integer, MapIdx As Integer, LastPadIdx As Integer
        Dim Lx As Double, Ly As Double, Py As Double, D2x As Double

        ' The last pin is taken as the tab pin. D2x is the tab centre, C2 to its left, matching
        ' where UpdatePins puts the tab rectangle.
        LastPadIdx = UBound(LandPatrn.Pins)
        D2x = LandPatrn.Pins(LastPadIdx).Loc.X - LandPatrn.Dimens.C2

        Ly = LandPatrn.Pins(LastPadIdx).Loc.Y

        DimSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimSize)

        LandPatrn.DimPts(DimSize).iLyr = 0
        LandPatrn.DimPts(DimSize).View = "T"
        ' The Y2 dimension runs along the tab's upper edge in drawing coordinates. It is aligned
        ' half the outline V2 plus the courtyard line width beyond the origin offset.
        LandPatrn.DimPts(DimSize).PtA.X = D2x - LandPatrn.Dimens.halfY2
        LandPatrn.DimPts(DimSize).PtA.Y = -Ly + LandPatrn.Dimens.halfX2
        LandPatrn.DimPts(DimSize).PtB.X = LandPatrn.DimPts(DimSize).PtA.X + LandPatrn.Dimens.Y2
        LandPatrn.DimPts(DimSize).PtB.Y = LandPatrn.DimPts(DimSize).PtA.Y
        LandPatrn.DimPts(DimSize).Align = -LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(DimSize).Offset = DimMod.Dn
        LandPatrn.DimPts(DimSize).Extend = DimMod.Lt
        LandPatrn.DimPts(DimSize).Orient = DimMod.H
        LandPatrn.DimPts(DimSize).Value = "Y2"

        DimSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimSize)

        LandPatrn.DimPts(DimSize).iLyr = 0
        LandPatrn.DimPts(DimSize).View = "T"
        ' The X2 dimension runs up the tab's right edge and is aligned half of V1 plus courtyard
        ' line beyond the X origin offset.
        LandPatrn.DimPts(DimSize).PtA.X = D2x + LandPatrn.Dimens.halfY2
        LandPatrn.DimPts(DimSize).PtA.Y = -Ly - LandPatrn.Dimens.halfX2
        LandPatrn.DimPts(DimSize).PtB.X = LandPatrn.DimPts(DimSize).PtA.X
        LandPatrn.DimPts(DimSize).PtB.Y = LandPatrn.DimPts(DimSize).PtA.Y + LandPatrn.Dimens.X2
        LandPatrn.DimPts(DimSize).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2 + LandPatrn.OriginOffset.X
        LandPatrn.DimPts(DimSize).Offset = DimMod.Rt
        LandPatrn.DimPts(DimSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(DimSize).Orient = DimMod.V
        LandPatrn.DimPts(DimSize).Value = "X2"

        ' Lx is S1 when S1 is negative and 0 otherwise. Py starts at the last signal pin's Y. The
        ' loop raises Py to the largest Y among shown pins whose X equals Lx, looking up Y through
        ' each pin's Map index.
        Py = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y
        If ThisDoc.Comp.Dimens.S1.nom < 0 Then
            Lx = ThisDoc.Comp.Dimens.S1.nom
        Else
            Lx = 0
        End If

        For Idx = 1 To ThisDoc.Comp.Pins.SigPos
            If ThisDoc.Comp.Pins.Pin(Idx).bShow Then
                MapIdx = LandPatrn.Pins(Idx).Map
                If ThisDoc.Comp.Pins.Pin(Idx).Loc.X = Lx And
                    ThisDoc.Comp.Pins.Pin(MapIdx).Loc.Y > Py Then
                    Py = ThisDoc.Comp.Pins.Pin(MapIdx).Loc.Y
                End If
            End If
        Next Idx
        ' Negated to match the drawing coordinates used by the other points.
        Py = -Py

        DimSize = GetDimArtSize()
        Idx = ThisDoc.Comp.Pins.SigPos
        ReDim Preserve LandPatrn.DimPts(DimSize)
        LandPatrn.DimPts(DimSize).iLyr = 0
        LandPatrn.DimPts(DimSize).View = DimMod.Top
        LandPatrn.DimPts(DimSize).PtA.X = Lx
        LandPatrn.DimPts(DimSize).PtA.Y = Py - LandPatrn.Dimens.halfX1
        ' C1 spans L1 from Lx. Its second point sits on the tab pin's lower edge, at half of d2
        ' from its Y.
        LandPatrn.DimPts(DimSize).PtB.X = LandPatrn.DimPts(DimSize).PtA.X + ThisDoc.Comp.Dimens.L1.nom
        LandPatrn.DimPts(DimSize).PtB.Y = -LandPatrn.Pins(LastPadIdx).Loc.Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(DimSize).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        ' A doubled Up offset places C1 one step further out than C2, which shares its alignment.
        LandPatrn.DimPts(DimSize).Offset = DimMod.Up + DimMod.Up
        LandPatrn.DimPts(DimSize).Extend = DimMod.Rt
        LandPatrn.DimPts(DimSize).Orient = DimMod.H
        LandPatrn.DimPts(DimSize).Value = "C1"

        DimSize = GetDimArtSize()
        Idx = ThisDoc.Comp.Pins.SigPos
        ReDim Preserve LandPatrn.DimPts(DimSize)
        LandPatrn.DimPts(DimSize).iLyr = 0
        LandPatrn.DimPts(DimSize).View = DimMod.Top
        ' C2 measures from the tab centre to the last pin's centre.
        LandPatrn.DimPts(DimSize).PtA.X = LandPatrn.Pins(LastPadIdx).Loc.X - LandPatrn.Dimens.C2
        LandPatrn.DimPts(DimSize).PtA.Y = -Ly - LandPatrn.Dimens.halfX2
        LandPatrn.DimPts(DimSize).PtB.X = LandPatrn.Pins(LastPadIdx).Loc.X
        LandPatrn.DimPts(DimSize).PtB.Y = -LandPatrn.Pins(LastPadIdx).Loc.Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(DimSize).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(DimSize).Offset = DimMod.Up
        LandPatrn.DimPts(DimSize).Extend = DimMod.Rt
        LandPatrn.DimPts(DimSize).Orient = DimMod.H
        LandPatrn.DimPts(DimSize).Value = "C2"

        ' For Pin1Shape 1 the X dimension is placed at the pin 1 pad's left edge, halfX1 left of
        ' its centre. Otherwise it is placed at the pin centre.
        Lx = ThisDoc.Comp.Pins.Pin(1).Loc.X
        If ThisDoc.Proc.Setting.Pin1Shape = 1 Then
            Lx -= LandPatrn.Dimens.halfX1
        End If

        DimSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimSize)
        LandPatrn.DimPts(DimSize).iLyr = 0
        LandPatrn.DimPts(DimSize).View = DimMod.Top
        LandPatrn.DimPts(DimSize).PtA.X = Lx
        LandPatrn.DimPts(DimSize).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(DimSize).PtB.X = Lx
        LandPatrn.DimPts(DimSize).PtB.Y = LandPatrn.DimPts(DimSize).PtA.Y + LandPatrn.Dimens.X1
        ' Aligned on the left, mirroring the X2 dimension's right-side alignment.
        LandPatrn.DimPts(DimSize).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2 + LandPatrn.OriginOffset.X
        LandPatrn.DimPts(DimSize).Offset = DimMod.Lt
        LandPatrn.DimPts(DimSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(DimSize).Orient = DimMod.V
        LandPatrn.DimPts(DimSize).Value = "X"

    End Sub
    ''' <summary>
    ''' Draws the tab-sized outline rectangle, Y2 by X2, on the outline layer, and adds its width
    ''' and height dimensions. The rectangle sits on the last pin's Y.
    ''' </summary>
    Private Sub Add3DOtlH()

        Dim ArtSize As Integer
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim Rect As LPCore.Data.Structures.sRect

        '3D Body Left Edge
        Dim BodyOff As Double = Calculations.CalcHalf(LandPatrn.Dimens.Y2 - (ThisDoc.Comp.Dimens.B.nom + ThisDoc.Comp.Dimens.T2.nom))
        ' BodyOff is half the amount by which Y2 exceeds body plus tab thickness (B + T2). Since
        ' the rectangle is Y2 wide, its left edge lands BodyOff left of BodyLt.
        Loc.X = BodyLt - BodyOff + LandPatrn.Dimens.halfY2
        Loc.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        Rect.size.W = LandPatrn.Dimens.Y2
        Rect.size.H = LandPatrn.Dimens.X2
        Rect.size.halfW = Calculations.CalcHalf(Rect.size.W)
        Rect.size.halfH = Calculations.CalcHalf(Rect.size.H)

        ArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(ArtSize)
        LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.Otl, Loc, "T", Rect, ThisDoc.Draft.BdyOtl, "", False)

        ' These dimensions use BdyOtl rather than the courtyard width in their alignment, and they
        ' sit on the outline layer.
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(ArtSize).View = "T"
        LandPatrn.DimPts(ArtSize).PtA.X = Loc.X - Rect.size.halfW
        LandPatrn.DimPts(ArtSize).PtA.Y = -Loc.Y - Rect.size.halfH
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X + Rect.size.W
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "Y2"

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(ArtSize).View = "T"
        LandPatrn.DimPts(ArtSize).PtA.X = Loc.X + Rect.size.halfW
        LandPatrn.DimPts(ArtSize).PtA.Y = -Loc.Y - Rect.size.halfH
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + Rect.size.H
        LandPatrn.DimPts(ArtSize).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2 + LandPatrn.OriginOffset.X
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "X2"

    End Sub
    ''' <summary>
    ''' Adds goal shapes: a d2 circle, the tab and body rectangles, and one T1 by W1 rectangle per
    ''' shown signal pin. The first three sit on the last pin's Y.
    ''' </summary>
    Private Sub AddGoalsH()
        Dim Idx As Integer, ArtSize As Integer
        Dim Dloc As LPCore.Data.Structures.sLoc
        Dim Rect As LPCore.Data.Structures.sRect

        'large pin 1
        With Dloc
            ' The circle sits at C1 on the last pin's Y.
            .X = LandPatrn.Dimens.C1
            .Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        End With
        Rect.size.H = ThisDoc.Comp.Dimens.d2.nom
        Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
        CreateGoals(Dloc, Shape.Circ.sym, Rect.size, 0)

        'tab
        Dloc.X = LandPatrn.Dimens.C1 +
            ThisDoc.Comp.Dimens.M.nom - ThisDoc.Comp.Dimens.T2.half
        ' The tab rectangle centres half of T2 inside C1 + M, so it spans C1 + M − T2 to C1 + M.
        ' For example, C1 2.54, M 6 and T2 1.3 give a centre of 7.89.
        Rect.size.W = ThisDoc.Comp.Dimens.T2.nom
        Rect.size.H = ThisDoc.Comp.Dimens.A.nom
        ArtSize = AddGoalArt()
        ReDim Preserve LandPatrn.Goals(ArtSize)
        LandPatrn.Goals(ArtSize) = CreateRect(LayerNumber.Goal, Dloc, DimMod.Top, Rect, 0, "", False)

        'body centerline
        Dloc.X = LandPatrn.Dimens.C1 +
            ThisDoc.Comp.Dimens.M.nom - ThisDoc.Comp.Dimens.T2.nom - ThisDoc.Comp.Dimens.B.half
        ' The body rectangle ends where the tab begins, at C1 + M − T2, and extends B further
        ' left. With B 10 and the numbers above, its centre is 2.24.
        Dloc.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        Rect.size.W = ThisDoc.Comp.Dimens.B.nom
        Rect.size.H = ThisDoc.Comp.Dimens.A.nom
        ArtSize = AddGoalArt()
        ReDim Preserve LandPatrn.Goals(ArtSize)
        LandPatrn.Goals(ArtSize) = CreateRect(LayerNumber.Goal, Dloc, DimMod.Top, Rect, 0, "", False)

        'signal pins
        For Idx = 1 To ThisDoc.Comp.Pins.SigPos
            ' Goal rectangles are drawn only for pins that are shown. Each is centred on the pin's
            ' land pattern location.
            If Not LandPatrn.Pins(Idx).bShow Then Continue For   'skip unconnected pins
            Dloc.X = LandPatrn.Pins(Idx).Loc.X
            Dloc.Y = LandPatrn.Pins(Idx).Loc.Y
            Rect.size.W = ThisDoc.Comp.Dimens.T1.nom
            Rect.size.H = ThisDoc.Comp.Dimens.W1.nom

            ArtSize = AddGoalArt()
            ReDim Preserve LandPatrn.Goals(ArtSize)
            LandPatrn.Goals(ArtSize) = CreateRect(LayerNumber.Goal, Dloc, DimMod.Top, Rect, 0, "", False)
        Next Idx

    End Sub

End Module
