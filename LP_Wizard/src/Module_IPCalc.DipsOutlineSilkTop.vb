' Builds the top-side drawing geometry for a two-row pin pattern: an assembly outline with its
' pin-1 mark and A/B dimensions, a silkscreen outline with two pin-1 dots, and a component view of
' body and leads with a TC dimension. Every routine appends to the shared LandPatrn arrays the
' same way: it takes the index from a size getter, grows the array with ReDim Preserve, then
' writes that slot. The routines also share the module-level x and polsize. AddDipsSilk sets R1/R2
' and may enlarge V1/V2, which the dimension alignments read, so call order changes where
' dimensions land.
Imports System.Math
Imports LP_Misc
Imports LPWControlLibrary

Partial Module Module_IPCalc

    Private Sub CreateDipsAsyOtl()
        Dim iLy As Integer
        Dim Ctr As LPCore.Data.Structures.sLoc
        Dim iPin As Integer
        Dim Shp As Integer
        Dim Cir As LPCore.Data.Structures.sCirc
        Dim R As LPCore.Data.Structures.sRect
        Dim AssyVal As String
        Dim AssySpc As Double
        ' Room between the two pin rows left after three assembly line widths; half of it caps the
        ' pin-1 circle diameter below.
        AssySpc = LandPatrn.Dimens.G1min - (3 * ThisDoc.Draft.AsyLn)
        ' AssyMap chooses whether the outline uses the max, min or nominal body size, and AssyVal
        ' carries the matching suffix into the dimension labels.
        Select Case ThisDoc.Draft.AssyMap
            Case AsyMapTo.Max
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                AssyVal = My.Resources.String_max
            Case AsyMapTo.Min
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                AssyVal = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                AssyVal = My.Resources.String_nom
        End Select
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        ' Nothing at all is drawn when the assembly line width is zero or negative, so the A/B
        ' dimensions are skipped too.
        If ThisDoc.Draft.AsyLn > 0 Then
            x = AssySpc / 2
            ' polsize is not declared here, so this clamp carries over to later code that reads
            ' it, including the silk routine.
            If polsize > x Then polsize = x
            Cir.D = polsize
            Cir.R = Cir.D / 2
            ' Distance of the pin-1 circle centre inward from the pin row: half row spacing minus
            ' half pad length, two line widths and the radius. For example, halfC1 7.62, halfX1
            ' 0.9, AsyLn 0.1, R 0.4 gives 6.12.
            x = LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfX1 - 2 * ThisDoc.Draft.AsyLn - Cir.R
            ' Mirrors the mark to whichever side pin 1 sits on, keeping it level with pin 1.
            If LandPatrn.Pins(1).Loc.X < 0 Then x = -x
            Ctr.X = x
            Ctr.Y = LandPatrn.Pins(1).Loc.Y
            iLy = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iLy)
            LandPatrn.Artworks(iLy) = CreateCircle(LPCore.LayerNumber.ADT, Ctr, "T", Cir, ThisDoc.Draft.AsyLn)
            ' Setting 2 adds an outline of every shown land, shrunk by one line width so the
            ' stroke stays inside the pad edge.
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                R.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn
                R.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
                ' Circular land outlines use the rectangle's width as their diameter.
                Cir.D = R.size.W
                For iPin = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(iPin).bShow Then
                        Ctr.X = LandPatrn.Pins(iPin).Loc.X
                        Ctr.Y = LandPatrn.Pins(iPin).Loc.Y
                        ' Pin 1 can have its own shape; every other pin uses the general pad
                        ' shape.
                        If iPin = 1 Then Shp = ThisDoc.Proc.Setting.Pin1Shape Else Shp = ThisDoc.Proc.Setting.PadShape
                        iLy = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(iLy)
                        If Shp = PadShape.Rect Then
                            LandPatrn.Artworks(iLy) = CreateRect(LPCore.LayerNumber.ADT, Ctr, DimMod.Top, R, ThisDoc.Draft.AsyLn)
                        Else
                            LandPatrn.Artworks(iLy) = CreateCircle(LPCore.LayerNumber.ADT, Ctr, DimMod.Top, Cir, ThisDoc.Draft.AsyLn)
                        End If
                    End If
                Next
            End If
            ' Body outline centred on the origin, sized from the rounded AssyRef values.
            Ctr.X = 0
            Ctr.Y = 0
            R.size.W = AssyRef.size.W
            R.size.H = AssyRef.size.H
            iLy = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iLy)
            LandPatrn.Artworks(iLy) = CreateRect(LPCore.LayerNumber.ADT, Ctr, DimMod.Top, R, ThisDoc.Draft.AsyLn)
            iLy = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iLy)
            LandPatrn.DimPts(iLy).iLyr = LPCore.LayerNumber.ADT
            LandPatrn.DimPts(iLy).View = "T"
            ' Horizontal A dimension along the bottom edge, from the lower-left corner to the
            ' lower-right corner.
            LandPatrn.DimPts(iLy).PtA.X = -R.size.W / 2
            LandPatrn.DimPts(iLy).PtA.Y = -R.size.H / 2
            LandPatrn.DimPts(iLy).PtB.X = -LandPatrn.DimPts(iLy).PtA.X
            LandPatrn.DimPts(iLy).PtB.Y = LandPatrn.DimPts(iLy).PtA.Y
            ' Aligned below the body at half of V2 plus one line width, negated to put it on the
            ' lower side.
            LandPatrn.DimPts(iLy).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
            LandPatrn.DimPts(iLy).Offset = DimMod.Up
            LandPatrn.DimPts(iLy).Extend = DimMod.Lt
            LandPatrn.DimPts(iLy).Orient = DimMod.H
            LandPatrn.DimPts(iLy).Value = "A" & AssyVal
            iLy = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iLy)
            LandPatrn.DimPts(iLy).iLyr = LPCore.LayerNumber.ADT
            LandPatrn.DimPts(iLy).View = "T"
            ' Vertical B dimension along the right edge, from lower-right to upper-right, aligned
            ' at half of V1 plus a line width.
            LandPatrn.DimPts(iLy).PtA.X = R.size.W / 2
            LandPatrn.DimPts(iLy).PtA.Y = -R.size.H / 2
            LandPatrn.DimPts(iLy).PtB.X = LandPatrn.DimPts(iLy).PtA.X
            LandPatrn.DimPts(iLy).PtB.Y = -LandPatrn.DimPts(iLy).PtA.Y
            LandPatrn.DimPts(iLy).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(iLy).Offset = DimMod.Up
            LandPatrn.DimPts(iLy).Extend = DimMod.DnRt
            LandPatrn.DimPts(iLy).Orient = DimMod.V
            LandPatrn.DimPts(iLy).Value = "B" & AssyVal
        End If

    End Sub

    Private Sub AddDipsSilk()
        Dim Silk As LPCore.Data.Structures.sRect
        Dim iLy As Integer
        Dim Ctr As LPCore.Data.Structures.sLoc
        Dim Cir As LPCore.Data.Structures.sCirc
        ' SilkMap picks max, min or nominal body size as the lower bound for the silk outline.
        Select Case ThisDoc.Draft.SilkMap
            Case AsyMapTo.Max
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
            Case AsyMapTo.Min
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
            Case Else
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End Select
        ' Same row-gap budget as the assembly mark, but it uses the silk line width.
        Dim SilkSpc = LandPatrn.Dimens.G1min - (3 * ThisDoc.Draft.SilkLn)
        x = SilkSpc / 2
        If polsize > x Then polsize = x
        ' The silk dot is half of the clamped polsize, and it is drawn with a stroke as wide as
        ' its own diameter.
        Cir.D = polsize / 2
        Cir.R = Cir.D / 2
        ' Dot centre sits inward of the pads by the silk-to-pad clearance plus one dot diameter,
        ' mirrored to pin 1's side.
        x = LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfX1 - ThisDoc.Rule.Silk2Pad - Cir.D
        If LandPatrn.Pins(1).Loc.X < 0 Then x = -x
        Ctr.X = x
        Ctr.Y = LandPatrn.Pins(1).Loc.Y
        iLy = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iLy)
        LandPatrn.Artworks(iLy) = CreateCircle(LPCore.LayerNumber.SST, Ctr, "T", Cir, Cir.D)
        ' SilkSpc is reused as dot diameter plus clearance on both sides, the margin the outline
        ' keeps beyond the lands.
        SilkSpc = Cir.D + (2 * ThisDoc.Rule.Silk2Pad)
        x = LandPatrn.Dimens.Z1max + SilkSpc
        ' R1 is the larger of the body width and the land extent plus margin. For example, Z1max
        ' 7.6 and SilkSpc 0.7 give x 8.3; a body of 6.5 is smaller, so 8.3 is rounded.
        If SilkRef.size.W > x Then ValueToRound = SilkRef.size.W Else ValueToRound = x
        LandPatrn.Dimens.R1 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
        ' When rounding to SilkRnd lands below the required minimum, one SilkRnd step is added and
        ' the result passes through Round5, so the outline is not pulled inside the lands.
        If LandPatrn.Dimens.R1 < x Then
            LandPatrn.Dimens.R1 = Round5(LandPatrn.Dimens.R1 + ThisDoc.Draft.SilkRnd)
        End If
        ' Same rule for the other axis, using Z2max and the body height.
        x = LandPatrn.Dimens.Z2max + SilkSpc
        If SilkRef.size.H > x Then ValueToRound = SilkRef.size.H Else ValueToRound = x
        LandPatrn.Dimens.R2 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
        If LandPatrn.Dimens.R2 < x Then
            LandPatrn.Dimens.R2 = Round5(LandPatrn.Dimens.R2 + ThisDoc.Draft.SilkRnd)
        End If
        ' halfR1 is read later by AddDipsPostAssyDot to place the outer dot.
        LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
        LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2
        ' V1 and V2 only grow here, to the outline plus one line width, so the assembly dimension
        ' alignment clears the silk outline.
        If LandPatrn.Dimens.V1 < LandPatrn.Dimens.R1 Then
            LandPatrn.Dimens.V1 = RoundOff(LandPatrn.Dimens.R1 + ThisDoc.Draft.SilkLn, ThisDoc.Draft.SilkRnd)
        End If
        If LandPatrn.Dimens.V2 < LandPatrn.Dimens.R2 Then
            LandPatrn.Dimens.V2 = RoundOff(LandPatrn.Dimens.R2 + ThisDoc.Draft.SilkLn, ThisDoc.Draft.SilkRnd)
        End If
        Ctr.X = 0
        Ctr.Y = 0
        Silk.size.W = LandPatrn.Dimens.R1
        Silk.size.H = LandPatrn.Dimens.R2
        iLy = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iLy)
        LandPatrn.Artworks(iLy) = CreateRect(LPCore.LayerNumber.SST, Ctr, "T", Silk, ThisDoc.Draft.SilkLn)
        ' Dimensions are added first, then the outer dot, which depends on the halfR1 computed
        ' above.
        AddDipSilkDims()
        AddDipsPostAssyDot()
    End Sub

    Private Sub AddDipsPostAssyDot()
        Dim Cir As LPCore.Data.Structures.sCirc
        ' Dot radius depends on whether the document unit is Inches or higher in the iUnit order.
        If ThisDoc.Unit >= iUnit.Inches Then
            Cir.R = 0.127
        Else
            Cir.R = 0.125
        End If
        Cir.D = 2 * Cir.R
        Dim Ctr As LPCore.Data.Structures.sLoc
        ' The dot sits outside the silk outline by the clearance plus one diameter. For example,
        ' halfR1 4.15, Silk2Pad 0.2 and D 0.25 give x 4.6.
        Dim SilkSpc As Double = ThisDoc.Rule.Silk2Pad + Cir.D
        x = LandPatrn.Dimens.halfR1 + SilkSpc
        ' The Y coordinate comes from the component's own pin-1 entry, not from the land-pattern
        ' pin.
        Ctr.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
        ' The rounding direction is chosen by sign: RoundDown on the negative side and RoundUp on
        ' the positive side, at the XY rounding step.
        If LandPatrn.Pins(1).Loc.X < 0 Then
            Ctr.X = RoundDown(-x, ThisDoc.Proc.Setting.XYrnd)
        Else
            Ctr.X = RoundUp(x, ThisDoc.Proc.Setting.XYrnd)
        End If
        Dim iLy As Integer = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iLy)
        LandPatrn.Artworks(iLy) = CreateCircle(LPCore.LayerNumber.SST, Ctr, "T", Cir, Cir.D)
    End Sub

    Private Sub AddDipsCompTop()
        Dim Ctr As LPCore.Data.Structures.sLoc
        Dim Cir1, Cir2 As LPCore.Data.Structures.sCirc
        Dim iPin As Integer
        Dim CPinDia As Double
        Dim PinLoc As LPCore.Data.Structures.sLoc
        Dim Comp As LPCore.Data.Structures.sRect
        Dim xBoxLoc, yBoxLoc As Double

        Ctr.X = 0
        Ctr.Y = 0
        ' First rectangle is the nominal body; the second uses AatK and BatK with explicit zero
        ' width and empty style arguments.
        Comp.size.W = ThisDoc.Comp.Dimens.A.nom
        Comp.size.H = ThisDoc.Comp.Dimens.B.nom
        Dim iLy = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iLy)
        LandPatrn.Comp(iLy) = CreateRect(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Comp)
        Comp.size.W = AatK
        Comp.size.H = BatK
        iLy = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iLy)
        LandPatrn.Comp(iLy) = CreateRect(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Comp, 0, "")
        ' Both row markers start from the first corner pin's Y and are only raised by pins drawn
        ' below.
        xBoxLoc = CornerPins(1).Y
        yBoxLoc = xBoxLoc
        Select Case ThisDoc.Comp.Misc.LeadShp
            Case LeadShp.Round
                Cir1.D = ThisDoc.Comp.Dimens.d2.nom
                ' Round leads are drawn as a lead circle plus a second circle 2.5 times its
                ' diameter.
                Cir2.D = 2.5 * Cir1.D
                CPinDia = Cir1.D
                ' Each land pin maps through Map to a component pin, and a lead is drawn only
                ' where the land sits exactly on that pin and is shown, so shifted or hidden lands
                ' get no lead.
                For iPin = 1 To ThisDoc.Comp.Pins.SigPos
                    PinLoc.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.X
                    PinLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.Y
                    If LandPatrn.Pins(iPin).Loc.X = PinLoc.X And LandPatrn.Pins(iPin).Loc.Y = PinLoc.Y And LandPatrn.Pins(iPin).bShow Then
                        Ctr.X = PinLoc.X
                        Ctr.Y = PinLoc.Y
                        iLy = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iLy)
                        LandPatrn.Comp(iLy) = CreateCircle(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Cir1)
                        iLy = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iLy)
                        LandPatrn.Comp(iLy) = CreateCircle(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Cir2)
                        ' xBoxLoc tracks the highest Y on the negative-X row and yBoxLoc the
                        ' highest on the positive-X row.
                        If PinLoc.X < 0 Then
                            If PinLoc.Y > xBoxLoc Then xBoxLoc = PinLoc.Y
                        Else
                            If PinLoc.Y > yBoxLoc Then yBoxLoc = PinLoc.Y
                        End If
                    End If
                Next
                ' Subtracting half the lead size moves each marker from a pin centre to the lead
                ' edge.
                xBoxLoc = xBoxLoc - ThisDoc.Comp.Dimens.d2.half
                yBoxLoc = yBoxLoc - ThisDoc.Comp.Dimens.d2.half
            Case LeadShp.Square
                ' Square leads are W1 by W1 squares; the default branch below uses T1 wide by W1
                ' high.
                Comp.size.H = ThisDoc.Comp.Dimens.W1.nom
                Comp.size.W = ThisDoc.Comp.Dimens.W1.nom
                CPinDia = ThisDoc.Comp.Dimens.W1.nom / 2
                For iPin = 1 To ThisDoc.Comp.Pins.SigPos
                    PinLoc.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.X
                    PinLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.Y
                    If LandPatrn.Pins(iPin).Loc.X = PinLoc.X And LandPatrn.Pins(iPin).Loc.Y = PinLoc.Y And LandPatrn.Pins(iPin).bShow Then
                        Ctr.X = PinLoc.X
                        Ctr.Y = PinLoc.Y
                        iLy = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iLy)
                        LandPatrn.Comp(iLy) = CreateRect(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Comp, , "H")
                        If PinLoc.X < 0 Then
                            If PinLoc.Y > xBoxLoc Then xBoxLoc = PinLoc.Y
                        Else
                            If PinLoc.Y > yBoxLoc Then yBoxLoc = PinLoc.Y
                        End If
                    End If
                Next
                xBoxLoc = xBoxLoc - ThisDoc.Comp.Dimens.W1.half
                yBoxLoc = yBoxLoc - ThisDoc.Comp.Dimens.W1.half
            Case Else
                Comp.size.H = ThisDoc.Comp.Dimens.W1.nom
                CPinDia = ThisDoc.Comp.Dimens.W1.nom
                Comp.size.W = ThisDoc.Comp.Dimens.T1.nom
                For iPin = 1 To ThisDoc.Comp.Pins.SigPos
                    PinLoc.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.X
                    PinLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(iPin).Map).Loc.Y
                    If LandPatrn.Pins(iPin).Loc.X = PinLoc.X And LandPatrn.Pins(iPin).Loc.Y = PinLoc.Y And LandPatrn.Pins(iPin).bShow Then
                        Ctr.X = PinLoc.X
                        Ctr.Y = PinLoc.Y
                        iLy = GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(iLy)
                        LandPatrn.Comp(iLy) = CreateRect(LPCore.LayerNumber.Comp, Ctr, DimMod.Top, Comp, , "H")
                        If PinLoc.X < 0 Then
                            If PinLoc.Y > xBoxLoc Then xBoxLoc = PinLoc.Y
                        Else
                            If PinLoc.Y > yBoxLoc Then yBoxLoc = PinLoc.Y
                        End If
                    End If
                Next
                xBoxLoc = xBoxLoc - ThisDoc.Comp.Dimens.W1.half
                yBoxLoc = yBoxLoc - ThisDoc.Comp.Dimens.W1.half
        End Select
        iLy = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iLy)
        LandPatrn.DimPts(iLy).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iLy).View = DimMod.Top
        ' The TC dimension spans the TC width horizontally; each end's Y is built from its row
        ' marker and half the pad length, so the ends can differ when the rows differ.
        LandPatrn.DimPts(iLy).PtA.X = -ThisDoc.Comp.Dimens.TC.half
        LandPatrn.DimPts(iLy).PtA.Y = -xBoxLoc - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(iLy).PtB.X = ThisDoc.Comp.Dimens.TC.half
        LandPatrn.DimPts(iLy).PtB.Y = -yBoxLoc - LandPatrn.Dimens.halfX1
        ' Placed below the body using V2 and the component line width, mirroring the assembly A
        ' dimension.
        LandPatrn.DimPts(iLy).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iLy).Offset = DimMod.Up
        LandPatrn.DimPts(iLy).Extend = DimMod.Lt
        LandPatrn.DimPts(iLy).Orient = DimMod.H
        LandPatrn.DimPts(iLy).Value = "TC"
    End Sub

End Module
