' Adds to the shared LandPatrn a side-view drawing of the part on the component layer and a top
' silkscreen outline. The side view is built from the body outline, the lead shapes and the lines
' that mark pin gaps, plus the B, P, W, H and h dimension records. The silkscreen outline is
' either a rectangle, a single line, or nothing with a warning, and may be followed by a polarity
' mark. Every shape is appended the same way: the size getter gives the new upper bound, and ReDim
' Preserve grows the array by one. Geometry comes from ThisDoc, CornerPins, BatK and polsize.
' AddDipSilk also reads LandPatrn.Dimens.G1min, so that value must already be set before it runs.
Imports LP_Misc.Rounding

Partial Module Module_IPCalc

#Region "Common Variables"

#End Region

#Region "DIL Subs"

    ''' <summary>
    ''' Draws the side view: first the body outline, then gap lines between neighbouring pins, then
    ''' a lead shape or edge line per pin, then dimension records. Later steps reuse the locals x
    ''' and b, so their order matters.
    ''' </summary>
    Private Sub AddDipCompSide()

        Dim Ai As Integer
        Dim PinAi As Integer
        Dim SigAi As Integer
        Dim PlyAi As Integer
        Dim PtLoc As LPCore.Data.Structures.sLoc
        Dim SgLoc As LPCore.Data.Structures.sLoc
        Dim OrgLoc As LPCore.Data.Structures.sLoc
        Dim PinRect As LPCore.Data.Structures.sRect
        Dim Segment() As LPCore.Data.Structures.sPlySgmnt
        Dim b As Double
        Dim W As Double
        Dim x As Double
        Dim y2 As Double

        ' b is the nominal T1 width, used as the middle band of the body outline; W is half of it.
        b = ThisDoc.Comp.Dimens.T1.nom
        W = b / 2

        ' The origin sits K.min plus h2.max in from X=0, so leads can be drawn leftward from it.
        ' It sits half a W1 above the first corner pin.
        OrgLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
        OrgLoc.Y = CornerPins(0).Y + ThisDoc.Comp.Dimens.W1.half

        ' The nine points are offsets from OrgLoc, and every segment is a straight line.
        ReDim Segment(8)
        For PlyAi = 0 To 8
            Segment(PlyAi).Type = Shape.Line.Name
        Next

        ' Worked example: H1.max=3.3, K.min=0.3, b=1 gives x=1.0, so the outline is x+b+x = 3.0 =
        ' H1.max-K.min wide. B.nom=6, BatK=4 gives y2=1, so the outline spans BatK+2*y2 = 6 =
        ' B.nom tall.
        x = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - W
        y2 = (ThisDoc.Comp.Dimens.B.nom - BatK) / 2

        ' The trace starts on the X=0 edge at BatK/2 measured from the origin's Y. It steps out by
        ' y2 to form the middle band of width b, runs down BatK on the far edge, then mirrors
        ' back.
        Segment(0).Line.Endpoint.X = 0
        Segment(0).Line.Endpoint.Y = BatK / 2 - OrgLoc.Y
        Segment(1).Line.Endpoint.X = x
        Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y + y2
        Segment(2).Line.Endpoint.X = Segment(1).Line.Endpoint.X + b
        Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
        Segment(3).Line.Endpoint.X = Segment(2).Line.Endpoint.X + x
        Segment(3).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y
        Segment(4).Line.Endpoint.X = Segment(3).Line.Endpoint.X
        Segment(4).Line.Endpoint.Y = Segment(3).Line.Endpoint.Y - BatK
        Segment(5).Line.Endpoint.X = Segment(2).Line.Endpoint.X
        Segment(5).Line.Endpoint.Y = Segment(4).Line.Endpoint.Y - y2
        Segment(6).Line.Endpoint.X = Segment(1).Line.Endpoint.X
        Segment(6).Line.Endpoint.Y = Segment(5).Line.Endpoint.Y
        Segment(7).Line.Endpoint.X = Segment(0).Line.Endpoint.X
        Segment(7).Line.Endpoint.Y = Segment(6).Line.Endpoint.Y + y2
        Segment(8).Line.Endpoint.X = Segment(0).Line.Endpoint.X
        Segment(8).Line.Endpoint.Y = Segment(7).Line.Endpoint.Y + Segment(0).Line.Endpoint.Y

        ' GetCompArtSize returns the index to fill. Using it as the new upper bound appends one
        ' element and keeps the earlier ones.
        Ai = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Ai)
        LandPatrn.Comp(Ai) = CreatePoly(LayerNumber.Comp, OrgLoc, DimMod.Side, Segment, 0, 0, False, "", False)

        ' The gap between two leads is one pitch minus the lead width. For example, Pitch=2.54 and
        ' W2=0.5 give 2.04.
        PinRect.size.H = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W2.nom
        PinRect.size.halfH = PinRect.size.H / 2

        ' The loop stops at B-1 because a gap exists only between a pin and the next one.
        For PinAi = 1 To ThisDoc.Comp.Pins.B - 1

            ' Each gap line starts at the lower edge of this pin and runs down by the gap height.
            ' It therefore ends on the next pin's upper edge only if pins step down by exactly one
            ' pitch.
            OrgLoc.Y = ThisDoc.Comp.Pins.Pin(PinAi).Loc.Y - ThisDoc.Comp.Dimens.W2.half
            OrgLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min

            SgLoc.X = 0
            SgLoc.Y = -PinRect.size.H

            Ai = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(Ai)
            LandPatrn.Comp(Ai) = CreateLine(LayerNumber.Comp, OrgLoc, DimMod.Side, SgLoc, 0, "")
        Next

        ' From here on, PinRect holds one lead's full height (W2) instead of the gap height.
        PinRect.size.H = ThisDoc.Comp.Dimens.W2.nom
        PinRect.size.halfH = PinRect.size.H / 2

        ' SigAi starts at SigPos and drops by one per pin, so pin 1 is checked together with pin
        ' SigPos, pin 2 with SigPos-1, and so on.
        SigAi = ThisDoc.Comp.Pins.SigPos
        PtLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min

        For PinAi = 1 To ThisDoc.Comp.Pins.B
            y2 = ThisDoc.Comp.Pins.Pin(PinAi).Loc.Y
            PtLoc.Y = ThisDoc.Comp.Pins.Pin(PinAi).Loc.Y

            ' A lead shape is drawn when either this pin or its paired pin is shown. Otherwise
            ' only the body-edge line is drawn.
            If ThisDoc.Comp.Pins.Pin(PinAi).bShow Or ThisDoc.Comp.Pins.Pin(SigAi).bShow Then
                ' For the first corner pin, the start moves to the lead's lower edge and the shape
                ' goes upward. It spans only (W2+W1)/2: K.min of standoff, then an h2.max-long
                ' lead W1 wide.
                If y2 = CornerPins(0).Y Then
                    PtLoc.Y = PtLoc.Y - PinRect.size.halfH
                    ReDim Segment(4)
                    For PlyAi = 0 To UBound(Segment)
                        Segment(PlyAi).Type = Shape.Line.Name
                    Next
                    Segment(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    Segment(0).Line.Endpoint.Y = 0
                    Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                    Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y + (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    Segment(2).Line.Endpoint.X = Segment(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    Segment(3).Line.Endpoint.X = Segment(2).Line.Endpoint.X
                    Segment(3).Line.Endpoint.Y = Segment(2).Line.Endpoint.Y + ThisDoc.Comp.Dimens.W1.nom
                    Segment(4).Line.Endpoint.X = 0
                    Segment(4).Line.Endpoint.Y = Segment(3).Line.Endpoint.Y
                ElseIf y2 = CornerPins(1).Y Then
                    PtLoc.Y = PtLoc.Y + PinRect.size.halfH
                    ReDim Segment(4)
                    For PlyAi = 0 To UBound(Segment)
                        Segment(PlyAi).Type = Shape.Line.Name
                    Next
                    Segment(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    Segment(0).Line.Endpoint.Y = 0
                    Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                    Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y - (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    Segment(2).Line.Endpoint.X = Segment(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    Segment(3).Line.Endpoint.X = Segment(2).Line.Endpoint.X
                    Segment(3).Line.Endpoint.Y = Segment(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.W1.nom
                    Segment(4).Line.Endpoint.X = 0
                    Segment(4).Line.Endpoint.Y = Segment(3).Line.Endpoint.Y
                Else
                    PtLoc.Y = PtLoc.Y + PinRect.size.halfH
                    ReDim Segment(6)
                    For PlyAi = 0 To UBound(Segment)
                        Segment(PlyAi).Type = Shape.Line.Name
                    Next
                    Segment(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
                    Segment(0).Line.Endpoint.Y = 0
                    Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                    Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y - (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2
                    Segment(2).Line.Endpoint.X = Segment(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max
                    Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    Segment(3).Line.Endpoint.X = Segment(2).Line.Endpoint.X
                    Segment(3).Line.Endpoint.Y = Segment(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.W1.nom
                    Segment(4).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                    Segment(4).Line.Endpoint.Y = Segment(3).Line.Endpoint.Y
                    Segment(5).Line.Endpoint.X = Segment(4).Line.Endpoint.X
                    Segment(5).Line.Endpoint.Y = -PinRect.size.H
                    Segment(6).Line.Endpoint.X = 0
                    Segment(6).Line.Endpoint.Y = Segment(5).Line.Endpoint.Y
                End If

                Ai = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Ai)
                LandPatrn.Comp(Ai) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Side, Segment, 0, 0, False, "", False)

                ' A shown pin also gets an open outline out to x+b across the body. This reads x
                ' and b from the body calculation, so x must not be reassigned before this loop.
                If ThisDoc.Comp.Pins.Pin(PinAi).bShow Then
                    ReDim Segment(2)
                    For PlyAi = 0 To UBound(Segment)
                        Segment(PlyAi).Type = Shape.Line.Name
                    Next
                    Segment(0).Line.Endpoint.X = x + b
                    Segment(0).Line.Endpoint.Y = 0
                    If y2 = CornerPins(0).Y Then
                        Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                        Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y + (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 + ThisDoc.Comp.Dimens.W1.nom
                        Segment(2).Line.Endpoint.X = 0
                        Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    ElseIf y2 = CornerPins(1).Y Then
                        Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                        Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y - (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 - ThisDoc.Comp.Dimens.W1.nom
                        Segment(2).Line.Endpoint.X = 0
                        Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    Else
                        Segment(1).Line.Endpoint.X = Segment(0).Line.Endpoint.X
                        Segment(1).Line.Endpoint.Y = Segment(0).Line.Endpoint.Y - PinRect.size.H
                        Segment(2).Line.Endpoint.X = 0
                        Segment(2).Line.Endpoint.Y = Segment(1).Line.Endpoint.Y
                    End If

                    Ai = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Ai)
                    LandPatrn.Comp(Ai) = CreatePoly(LayerNumber.Comp, PtLoc, DimMod.Side, Segment, 0, 0, False, "", False)
                Else
                    SgLoc.X = 0
                    If y2 = CornerPins(0).Y Then
                        SgLoc.Y = (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 + ThisDoc.Comp.Dimens.W1.nom
                    ElseIf y2 = CornerPins(1).Y Then
                        SgLoc.Y = -(PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 - ThisDoc.Comp.Dimens.W1.nom
                    Else
                        SgLoc.Y = -PinRect.size.H
                    End If
                    Ai = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Ai)
                    LandPatrn.Comp(Ai) = CreateLine(LayerNumber.Comp, PtLoc, DimMod.Side, SgLoc, 0, "")
                End If

            Else
                ' When neither pin is shown, the start point and line length follow the same three
                ' cases as the lead shapes, but no shape is drawn.
                SgLoc.X = 0
                If y2 = CornerPins(0).Y Then
                    PtLoc.Y = PtLoc.Y - PinRect.size.halfH
                    SgLoc.Y = (PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 + ThisDoc.Comp.Dimens.W1.nom
                ElseIf y2 = CornerPins(1).Y Then
                    PtLoc.Y = PtLoc.Y + PinRect.size.halfH
                    SgLoc.Y = -(PinRect.size.H - ThisDoc.Comp.Dimens.W1.nom) / 2 - ThisDoc.Comp.Dimens.W1.nom
                Else
                    PtLoc.Y = PtLoc.Y + PinRect.size.halfH
                    SgLoc.Y = -PinRect.size.H
                End If

                Ai = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Ai)
                LandPatrn.Comp(Ai) = CreateLine(LayerNumber.Comp, PtLoc, DimMod.Side, SgLoc, 0, "")
            End If
            ' Example: with SigPos=8, pin 1 pairs with 8, pin 2 with 7 and pin 4 with 5.
            SigAi = SigAi - 1
        Next

        ' The B dimension spans -B.nom/2 to +B.nom/2 vertically. It is placed right of the
        ' drawing, beyond the body width plus b.
        x = ThisDoc.Comp.Dimens.h2.max + (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + b
        y2 = ThisDoc.Comp.Dimens.B.nom / 2

        Ai = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Ai)
        LandPatrn.DimPts(Ai).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Ai).View = DimMod.Side
        LandPatrn.DimPts(Ai).PtA.X = x
        LandPatrn.DimPts(Ai).PtA.Y = -y2
        LandPatrn.DimPts(Ai).PtB.X = x
        LandPatrn.DimPts(Ai).PtB.Y = y2
        LandPatrn.DimPts(Ai).Align = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Ai).Offset = DimMod.Rt
        LandPatrn.DimPts(Ai).Extend = DimMod.UpLt
        LandPatrn.DimPts(Ai).Orient = DimMod.V
        LandPatrn.DimPts(Ai).Value = "B"

        ' The pitch dimension measures pin 1 to pin 2 with Y negated. It is added only when SigPos
        ' is at least 4.
        If ThisDoc.Comp.Pins.SigPos >= 4 Then
            x = 0
            Ai = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Ai)
            LandPatrn.DimPts(Ai).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(Ai).View = DimMod.Side
            LandPatrn.DimPts(Ai).PtA.X = x
            LandPatrn.DimPts(Ai).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(Ai).PtB.X = x
            LandPatrn.DimPts(Ai).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(Ai).Align = x
            LandPatrn.DimPts(Ai).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(Ai).Extend = DimMod.DnLt
            LandPatrn.DimPts(Ai).ForceOut = True
            LandPatrn.DimPts(Ai).Orient = DimMod.V
            LandPatrn.DimPts(Ai).Value = "P"
        End If

        ' The W dimension spans one W1 lead width, centred on the negated Y of the first corner
        ' pin.
        x = 0
        y2 = ThisDoc.Comp.Dimens.W1.nom / 2

        Ai = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Ai)
        LandPatrn.DimPts(Ai).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Ai).View = DimMod.Side
        LandPatrn.DimPts(Ai).PtA.X = x
        LandPatrn.DimPts(Ai).PtA.Y = -(CornerPins(0).Y) - y2
        LandPatrn.DimPts(Ai).PtB.X = x
        LandPatrn.DimPts(Ai).PtB.Y = -(CornerPins(0).Y) + y2
        LandPatrn.DimPts(Ai).Align = x
        LandPatrn.DimPts(Ai).Offset = DimMod.Lt
        LandPatrn.DimPts(Ai).Extend = DimMod.UpLt
        LandPatrn.DimPts(Ai).ForceOut = True
        LandPatrn.DimPts(Ai).Orient = DimMod.V
        LandPatrn.DimPts(Ai).Value = "W"

        ' The H dimension runs horizontally from the end of the h2 lead length across H1.max. It
        ' is aligned at half of B.nom.
        Ai = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Ai)
        LandPatrn.DimPts(Ai).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Ai).View = DimMod.Side
        LandPatrn.DimPts(Ai).PtA.X = ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(Ai).PtA.Y = -(CornerPins(1).Y) + ThisDoc.Comp.Dimens.W1.half
        LandPatrn.DimPts(Ai).PtB.X = LandPatrn.DimPts(Ai).PtA.X + ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Ai).PtB.Y = BatK / 2
        LandPatrn.DimPts(Ai).Align = ThisDoc.Comp.Dimens.B.nom / 2
        LandPatrn.DimPts(Ai).Offset = DimMod.Dn
        LandPatrn.DimPts(Ai).Extend = DimMod.Rt
        LandPatrn.DimPts(Ai).Orient = DimMod.H
        LandPatrn.DimPts(Ai).Value = "H"

        ' The h dimension covers the lead length from X=0 to h2.max. It uses the same alignment as
        ' H but a doubled downward offset, so the two labels do not overlap.
        Ai = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Ai)
        LandPatrn.DimPts(Ai).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Ai).View = DimMod.Side
        LandPatrn.DimPts(Ai).PtA.X = 0
        LandPatrn.DimPts(Ai).PtA.Y = -(CornerPins(1).Y) + ThisDoc.Comp.Dimens.W1.half
        LandPatrn.DimPts(Ai).PtB.X = ThisDoc.Comp.Dimens.h2.max
        LandPatrn.DimPts(Ai).PtB.Y = LandPatrn.DimPts(Ai).PtA.Y
        LandPatrn.DimPts(Ai).Align = ThisDoc.Comp.Dimens.B.nom / 2
        LandPatrn.DimPts(Ai).Offset = DimMod.Dn + DimMod.Dn
        LandPatrn.DimPts(Ai).Extend = DimMod.Lt
        LandPatrn.DimPts(Ai).Orient = DimMod.H
        LandPatrn.DimPts(Ai).Value = "h"
    End Sub

    ''' <summary>
    ''' Chooses the silkscreen outline from the gap G1min: a rectangle if the gap is wide, a single
    ''' line if it is narrow, or no outline with a warning. The polarity shape is then sized from
    ''' the result.
    ''' </summary>
    Private Sub AddDipSilk()

        ' SilkMap 0 takes maximum body sizes, 2 takes minimum sizes, and any other value takes
        ' nominal sizes.
        Select Case ThisDoc.Draft.SilkMap
            Case 0
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
            Case 2
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
            Case Else
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End Select

        ' R1 and R2 start as the body size rounded to the silk grid. The branches below may
        ' replace them.
        LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)

        Dim SilkW As Double
        Dim silkH As Double
        Dim YcSilk As Double
        Dim Xt As Double
        Dim Ai As Integer
        Dim Locs() As LPCore.Data.Structures.sLoc
        Dim SilkOrg As LPCore.Data.Structures.sLoc
        Dim Shape As LPCore.Data.Structures.sRect

        SilkW = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
        Xt = ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) + LandPatrn.Dimens.X1
        silkH = RoundUp(Xt + SilkW, ThisDoc.Draft.SilkRnd)
        YcSilk = LandPatrn.Dimens.R2 - silkH

        SilkOrg.X = 0
        SilkOrg.Y = 0
        ' silkH becomes half the outline height, rounded to half a grid step so the line can be
        ' centred on Y=0.
        silkH = LandPatrn.Dimens.R2 / 2
        silkH = RoundOff(silkH, ThisDoc.Draft.SilkRnd / 2)
        ' This threshold keeps a pad clearance on each side plus room for line widths. RoundUp
        ' keeps it from shrinking below the raw sum.
        SilkW = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
        SilkW = RoundUp(SilkW, ThisDoc.Draft.SilkRnd)

        ' Example: Silk2Pad=0.2, SilkLn=0.2, G1min=3.0. The threshold 1.0 is passed, so the width
        ' becomes 3.0-(0.2+0.4)=2.4 and the rectangle is 2.4 by R2.
        If LandPatrn.Dimens.G1min > SilkW Then
            SilkW = ThisDoc.Rule.Silk2Pad + 2 * ThisDoc.Draft.SilkLn
            YcSilk = LandPatrn.Dimens.G1min - SilkW
            LandPatrn.Dimens.R1 = RoundOff(YcSilk, ThisDoc.Draft.SilkRnd)
            Shape.size.W = LandPatrn.Dimens.R1
            Shape.size.H = LandPatrn.Dimens.R2

            Ai = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(Ai)
            LandPatrn.Artworks(Ai) = CreateRect(LayerNumber.SST, SilkOrg, "T", Shape, ThisDoc.Draft.SilkLn, "", False)
        Else
            ' The narrower threshold is just two pad clearances plus one line width.
            SilkW = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
            SilkW = RoundUp(SilkW, ThisDoc.Draft.SilkRnd)

            If LandPatrn.Dimens.G1min > SilkW Then
                SilkOrg.X = 0
                ' The single line starts at -R2/2 and rises by R2, so it is centred on the origin.
                ' R1 then records the line width.
                SilkOrg.Y = -silkH
                LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn

                ReDim Locs(0)
                Locs(0).X = SilkOrg.X
                Locs(0).Y = LandPatrn.Dimens.R2

                Ai = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(Ai)
                LandPatrn.Artworks(Ai) = CreateLine(LayerNumber.SST, SilkOrg, "T", Locs(0), ThisDoc.Draft.SilkLn, "")
            Else
                ' There is no room for an outline, so the warning flag is set and both sizes
                ' become zero.
                LandPatrn.Warn.SilkOtl = True
                LandPatrn.Dimens.R1 = 0
                LandPatrn.Dimens.R2 = 0
            End If
        End If

        ' The polarity shape is skipped when either outline size is below polsize. The zeroed
        ' sizes from the warning branch fall below any positive polsize.
        If LandPatrn.Dimens.R1 < polsize Or LandPatrn.Dimens.R2 < polsize Then
            'skip polarity shape
        Else
            Dim polyType As Integer
            ' Type 0 needs more than three polsize in width and four in height; any smaller
            ' outline gets type 1.
            If LandPatrn.Dimens.R1 > 3 * polsize And LandPatrn.Dimens.R2 > 4 * polsize Then
                polyType = 0
            Else
                polyType = 1
            End If
            AddDipSilkPol(polyType)
        End If
        ' The silk dimensions and the assembly dot are added in every branch, including when no
        ' outline was drawn.
        AddDipSilkDims()
        AddDipPostAssyDot()

    End Sub

#End Region

End Module
