' Builds the drawing geometry for a vertically mounted TO-220 style through-hole part. It produces
' bent or straight front-view leads, a side view (body, tab, hole, leads, board line and
' dimensions), the courtyard rectangle with its V1/V2 dimensions, and an assembly dot. Every
' method reads part sizes from ThisDoc.Comp and appends to a LandPatrn array, growing it with
' ReDim Preserve at the index returned by GetCompArtSize, GetDimArtSize or GetArtworkSize.
' GetBendAngle repeats the lead-height clamp of AddFrontViewLeadV to produce the angle that method
' passes to Tan. The side view and AddCY read LandPatrn.Dimens.V1/V2 and OriginOffset, so they
' depend on those being computed beforehand.
Option Strict Off
Option Explicit On

Imports LP_Misc
Imports LPCore.Data
Imports LPCore.Data.Structures

Partial Module ModuleTh_TOCalc

    ''' <summary>
    ''' Finds the lead bend angle for a lead of horizontal run W, using the same height clamp as the
    ''' bent branch of AddFrontViewLeadV so both agree on the lead height.
    ''' </summary>
    Private Function GetBendAngle(ByVal W As Double) As Double

        Const minK As Double = 2.54

        Dim H As sRect
        Dim Br, B3 As Double
        Dim k1 As Double

        Br = BoardTh
        H.size.H = ThisDoc.Comp.Dimens.K.min
        H.size.W = W
        B3 = 3 * ThisDoc.Comp.Dimens.T1.nom

        ' The height starts at K.min and is capped at three lead thicknesses; if the excess k1
        ' would exceed 2.54, k1 is held at 2.54 and the height becomes K.min - 2.54. Example: T1 =
        ' 0.8, K.min = 6 gives cap 2.4, excess 3.6, so height 3.46 (after Round5); with K.min = 4
        ' the excess is 1.6 and height stays 2.4.
        k1 = 0
        If H.size.H > B3 Then
            H.size.H = B3
            k1 = Round5(ThisDoc.Comp.Dimens.K.min - H.size.H)
            If k1 > minK Then
                B3 = Round5(k1 - minK)
                k1 = minK
                H.size.H = Round5(ThisDoc.Comp.Dimens.K.min - k1)
            End If
        End If

        ' TOVBendAngle gets the lead thickness and the clamped rectangle, and its result is
        ' subtracted from 90 before being returned.
        Return 90 - TOVBendAngle(ThisDoc.Comp.Dimens.T1.nom, H)
    End Function

    ''' <summary>
    ''' Draws one lead in the front view; BendAngle equal to Double.NegativeInfinity means no angle
    ''' correction is applied.
    ''' </summary>
    Private Sub AddFrontViewLeadV(ByVal iPin As Integer, ByVal BendAngle As Double, ByVal Fill As Boolean)

        Const minK As Double = 2.54

        Dim iArtSize As Integer
        Dim L As sRect
        Dim pt As sLoc
        Dim Br, B3 As Double
        Dim k1, K3Minus As Double

        ' A pin exactly at the lead window X runs straight down, T1 wide and K.min plus board
        ' thickness tall, with its centre at half that height so the rectangle starts at Y = 0.
        If ThisDoc.Comp.Pins.Pin(iPin).Loc.X = LeadWindow.Loc.X Then
            L.size.W = ThisDoc.Comp.Dimens.T1.nom
            L.size.H = ThisDoc.Comp.Dimens.K.min + BoardTh
            L.size.halfW = CalcHalf(L.size.W)
            L.size.halfH = CalcHalf(L.size.H)
            pt.X = ThisDoc.Comp.Pins.Pin(iPin).Loc.X
            pt.Y = L.size.halfH
            iArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArtSize)
            LandPatrn.Comp(iArtSize) = CreateRect(LayerNumber.Comp, pt, DimMod.Front, L, 0, "", Fill)
        Else
            Br = BoardTh
            L.size.H = ThisDoc.Comp.Dimens.K.min
            B3 = 3 * ThisDoc.Comp.Dimens.T1.nom

            ' Same clamp as GetBendAngle: k1 becomes the short upper segment passed to AddBentTOV
            ' and L.size.H the segment below it.
            k1 = 0
            If L.size.H > B3 Then
                L.size.H = B3
                k1 = Round5(ThisDoc.Comp.Dimens.K.min - L.size.H)
                If k1 > minK Then
                    B3 = Round5(k1 - minK)
                    k1 = minK
                    L.size.H = Round5(ThisDoc.Comp.Dimens.K.min - k1)
                End If
            End If


            ' Pins left of the window start half a lead thickness left of the pin; the run width
            ' spans from the pin to the window plus one thickness. The right-hand branch mirrors
            ' this and passes True to AddBentTOV.
            If ThisDoc.Comp.Pins.Pin(iPin).Loc.X < LeadWindow.Loc.X Then
                pt.X = ThisDoc.Comp.Pins.Pin(iPin).Loc.X - ThisDoc.Comp.Dimens.T1.half
                L.size.W = LeadWindow.Loc.X - ThisDoc.Comp.Pins.Pin(iPin).Loc.X + ThisDoc.Comp.Dimens.T1.nom
                If BendAngle <> Double.NegativeInfinity Then
                    ' The rise |S1| * Tan(angle) is taken off the lead height and added to the
                    ' board segment, so their sum is unchanged.
                    K3Minus = Math.Abs(ThisDoc.Comp.Dimens.S1.nom) * Tan(BendAngle)
                    L.size.H = L.size.H - K3Minus
                    Br = Br + K3Minus
                End If
                ' AddBentTOV returning True marks the pattern as having impossible dimensions; the
                ' lead drawing call is still made.
                If AddBentTOV(pt, k1, ThisDoc.Comp.Dimens.T1.nom, Br, L, 0, False, DimMod.Front, Fill) Then
                    LandPatrn.Err.ImpossibleDim = True
                End If
            Else
                pt.X = ThisDoc.Comp.Pins.Pin(iPin).Loc.X + ThisDoc.Comp.Dimens.T1.half
                L.size.W = ThisDoc.Comp.Pins.Pin(iPin).Loc.X - LeadWindow.Loc.X + ThisDoc.Comp.Dimens.T1.nom
                If BendAngle <> Double.NegativeInfinity Then
                    K3Minus = Math.Abs(ThisDoc.Comp.Dimens.S1.nom) * Tan(BendAngle)
                    L.size.H = L.size.H - K3Minus
                    Br = Br + K3Minus
                End If
                K3Minus = Math.Abs(ThisDoc.Comp.Dimens.S1.nom) * Tan(BendAngle)
                If AddBentTOV(pt, k1, ThisDoc.Comp.Dimens.T1.nom, Br, L, 0, True, DimMod.Front, Fill) Then
                    LandPatrn.Err.ImpossibleDim = True
                End If
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : AddTO220VCompSide
    ' DateTime  : 11/08/2010
    ' Purpose   : add TO-220V device comp-side view
    '---------------------------------------------------------------------------------------
    '
    Private Sub AddTO220VCompSide()
        Dim iArtSize, iPin As Integer
        Dim G As sCirc
        Dim C, pt As sLoc
        Dim ptX, ptY As Double
        Dim bHalfMask As Boolean = False
        Dim L As sRect

        ' Outline
        L.size.W = ThisDoc.Comp.Dimens.B.nom
        L.size.H = ThisDoc.Comp.Dimens.A.nom
        L.size.halfW = CalcHalf(L.size.W)
        L.size.halfH = CalcHalf(L.size.H)
        pt.X = BoardTh + ThisDoc.Comp.Dimens.K.min + L.size.halfW
        pt.Y = LandPatrn.OriginOffset.Y
        iArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtSize)
        LandPatrn.Comp(iArtSize) = CreateRect(LayerNumber.Comp, pt, DimMod.Side, L, 0, "", False)

        Dim L1 As Double
        Dim L2 As sPlySgmnt()
        ' The inner rectangle keeps the body's left edge. Its width is BatK plus half the leftover
        ' body width. Example: B = 4.5, BatK = 1.3 gives L1 = 1.6 and width 2.9.
        L1 = (L.size.W - BatK) / 2
        L.size.W = BatK + L1
        L.size.halfW = CalcHalf(L.size.W)
        L.size.H = AatK
        pt.X = BoardTh + ThisDoc.Comp.Dimens.K.min + L.size.halfW
        iArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtSize)
        LandPatrn.Comp(iArtSize) = CreateRect(LayerNumber.Comp, pt, DimMod.Side, L, 0, "", False)
        L2 = New sPlySgmnt(4) {}

        ' Plated Circle 
        pt.X = BoardTh + ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.B.nom + ThisDoc.Comp.Dimens.T2.half
        pt.Y = LandPatrn.OriginOffset.Y
        L.size.W = ThisDoc.Comp.Dimens.T2.nom
        L.size.H = ThisDoc.Comp.Dimens.A.nom
        iArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtSize)
        LandPatrn.Comp(iArtSize) = CreateRect(LayerNumber.Comp, pt, DimMod.Side, L, 0, "", False)
        G.D = ThisDoc.Comp.Dimens.T2.nom * 0.55
        iArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtSize)
        LandPatrn.Comp(iArtSize) = CreateCircle(LayerNumber.Comp, pt, DimMod.Side, G, 0, "", False)
        ' Draw leads of the shown pins
        L.size.W = Round5(BoardTh + ThisDoc.Comp.Dimens.K.min)
        L.size.H = ThisDoc.Comp.Dimens.W1.nom
        ptX = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        ' Only pins flagged bShow are drawn. The negated Y of the first shown pin is kept in ptY
        ' for the W dimension; if none is shown ptY stays 0.
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            pt.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y
            If ThisDoc.Comp.Pins.Pin(iPin).bShow Then
                pt.X = L.size.W / 2
                iArtSize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArtSize)
                LandPatrn.Comp(iArtSize) = CreateRect(LayerNumber.Comp, pt, DimMod.Side, L, 0, "", False)
                pt.X = ThisDoc.Comp.Dimens.T1.half
                If bHalfMask = False Then
                    bHalfMask = True
                    ptY = -pt.Y
                End If
                pt.Y = pt.Y - ThisDoc.Comp.Dimens.W1.half
                C.X = 0
                C.Y = ThisDoc.Comp.Dimens.W1.nom
            End If
        Next

        ' Board Line
        pt.X = BoardTh
        ' A vertical line at X = BoardTh marks the board surface, spanning the courtyard height V2
        ' centred on the origin offset; C is the line's extent from its start point.
        pt.Y = LandPatrn.OriginOffset.Y - LandPatrn.Dimens.V2 / 2
        C.X = 0
        C.Y = LandPatrn.Dimens.V2
        iArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArtSize)
        LandPatrn.Comp(iArtSize) = CreateLine(LayerNumber.Comp, pt, DimMod.Side, C, 0, "H")

        ' Dimension Lines
        If ThisDoc.Comp.Pins.SigPos >= 2 Then
            L1 = 0
            iArtSize = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iArtSize)
            LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iArtSize).View = DimMod.Side
            LandPatrn.DimPts(iArtSize).PtA.X = L1
            LandPatrn.DimPts(iArtSize).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(iArtSize).PtB.X = L1
            LandPatrn.DimPts(iArtSize).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            LandPatrn.DimPts(iArtSize).Align = L1
            LandPatrn.DimPts(iArtSize).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(iArtSize).Extend = DimMod.DnLt
            LandPatrn.DimPts(iArtSize).ForceOut = True
            LandPatrn.DimPts(iArtSize).Orient = DimMod.V
            LandPatrn.DimPts(iArtSize).Value = "P"
        End If

        L1 = 0
        ' The lead width dimension spans half W1 either side of the first shown pin's negated Y.
        ptX = ThisDoc.Comp.Dimens.W1.half
        iArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtSize)
        LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtSize).View = DimMod.Side
        LandPatrn.DimPts(iArtSize).PtA.X = L1
        LandPatrn.DimPts(iArtSize).PtA.Y = ptY - ptX
        LandPatrn.DimPts(iArtSize).PtB.X = L1
        LandPatrn.DimPts(iArtSize).PtB.Y = ptY + ptX
        LandPatrn.DimPts(iArtSize).Align = L1
        LandPatrn.DimPts(iArtSize).Offset = DimMod.Lt
        LandPatrn.DimPts(iArtSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(iArtSize).ForceOut = True
        LandPatrn.DimPts(iArtSize).Orient = DimMod.V
        LandPatrn.DimPts(iArtSize).Value = "W"

        iArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtSize)
        LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtSize).View = DimMod.Side
        ' The B dimension spans the body from its left edge. It is aligned at half of V2 plus the
        ' courtyard line width, i.e. just past the courtyard edge.
        LandPatrn.DimPts(iArtSize).PtA.X = Round5(BoardTh + ThisDoc.Comp.Dimens.K.min)
        LandPatrn.DimPts(iArtSize).PtA.Y = ThisDoc.Comp.Dimens.A.half - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(iArtSize).PtB.X = Round5(LandPatrn.DimPts(iArtSize).PtA.X + ThisDoc.Comp.Dimens.B.nom)
        LandPatrn.DimPts(iArtSize).PtB.Y = LandPatrn.DimPts(iArtSize).PtA.Y
        LandPatrn.DimPts(iArtSize).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2 - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(iArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(iArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(iArtSize).Orient = DimMod.H
        LandPatrn.DimPts(iArtSize).Value = "B"

        iArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtSize)
        LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iArtSize).View = DimMod.Side
        ' T2 starts where B ends and uses the same alignment, so both dimensions sit in one row
        ' with opposite extension sides.
        LandPatrn.DimPts(iArtSize).PtA.X = Round5(BoardTh + ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.B.nom)
        LandPatrn.DimPts(iArtSize).PtA.Y = ThisDoc.Comp.Dimens.A.half - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(iArtSize).PtB.X = Round5(LandPatrn.DimPts(iArtSize).PtA.X + ThisDoc.Comp.Dimens.T2.nom)
        LandPatrn.DimPts(iArtSize).PtB.Y = LandPatrn.DimPts(iArtSize).PtA.Y
        LandPatrn.DimPts(iArtSize).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2 - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(iArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(iArtSize).Extend = DimMod.Rt
        LandPatrn.DimPts(iArtSize).Orient = DimMod.H
        LandPatrn.DimPts(iArtSize).Value = "T2"
    End Sub

    ''' <summary>
    ''' Adds the courtyard outline and its width and height dimensions, then the centroid marker if
    ''' requested.
    ''' </summary>
    Private Sub AddCY()
        Dim iArtSize As Integer
        Dim pt As sLoc
        Dim size As sRect

        ' Courtyard
        Dim halfCyLn As Double = ThisDoc.Draft.CyLn / 2

        ' The courtyard is a V1 x V2 rectangle centred on the origin offset and drawn with the
        ' courtyard line width.
        size.size.W = LandPatrn.Dimens.V1
        size.size.halfW = (LandPatrn.Dimens.V1) / 2
        size.size.H = LandPatrn.Dimens.V2
        size.size.halfH = (LandPatrn.Dimens.V2) / 2
        pt.X = LandPatrn.OriginOffset.X
        pt.Y = LandPatrn.OriginOffset.Y
        iArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArtSize)
        LandPatrn.Artworks(iArtSize) = CreateRect(LayerNumber.CY, pt, "T", size, ThisDoc.Draft.CyLn, "", False)

        ' Add Courtyard Dimension
        iArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtSize)
        LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.CY
        LandPatrn.DimPts(iArtSize).View = DimMod.Top
        ' V1 is measured along the lower edge in the negated-Y dimension space, aligned half of V2
        ' plus the body outline width away from the centre.
        LandPatrn.DimPts(iArtSize).PtA.X = pt.X - size.size.halfW
        LandPatrn.DimPts(iArtSize).PtA.Y = -pt.Y - size.size.halfH
        LandPatrn.DimPts(iArtSize).PtB.X = LandPatrn.DimPts(iArtSize).PtA.X + size.size.W
        LandPatrn.DimPts(iArtSize).PtB.Y = LandPatrn.DimPts(iArtSize).PtA.Y
        LandPatrn.DimPts(iArtSize).Align = -pt.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(iArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(iArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(iArtSize).Orient = DimMod.H
        LandPatrn.DimPts(iArtSize).Value = "V1"
        iArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iArtSize)
        LandPatrn.DimPts(iArtSize).iLyr = LayerNumber.CY
        LandPatrn.DimPts(iArtSize).View = DimMod.Top
        ' V2 is measured up the right edge, aligned half of V1 plus the body outline width right
        ' of the centre.
        LandPatrn.DimPts(iArtSize).PtA.X = pt.X + size.size.halfW
        LandPatrn.DimPts(iArtSize).PtA.Y = -pt.Y - size.size.halfH
        LandPatrn.DimPts(iArtSize).PtB.X = LandPatrn.DimPts(iArtSize).PtA.X
        LandPatrn.DimPts(iArtSize).PtB.Y = LandPatrn.DimPts(iArtSize).PtA.Y + size.size.H
        LandPatrn.DimPts(iArtSize).Align = pt.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(iArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(iArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(iArtSize).Orient = DimMod.V
        LandPatrn.DimPts(iArtSize).Value = "V2"

        ' The centroid is added only when the drafting option XonCY is set.
        If ThisDoc.Draft.XonCY Then
            AddCentroid()
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : PostAssyDot
    ' DateTime  : 07/29/2014
    ' Purpose   : Add Assembly Dot
    '---------------------------------------------------------------------------------------
    '
    Private Sub PostAssyDot()
        Dim iArtSize, I1 As Integer
        Dim G As sCirc
        Dim C As sLoc
        Dim r, cDotMin As Double

        ' Assy Dot
        If ThisDoc.Unit >= iUnit.Inches Then
            cDotMin = 0.127
        Else
            cDotMin = 0.125
        End If
        G.D = 2 * cDotMin
        ' The dot is placed one diameter beyond the silk clearance around the pad half-width.
        ' Example: halfX1 = 1, Silk2Pad = 0.2, SilkLn = 0.1, D = 0.25 gives r = 1.5.
        r = LandPatrn.Dimens.halfX1 + ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2 + G.D
        I1 = ThisDoc.Comp.Pins.Pin1Loc
        ' Pin-1 position 1 puts the dot above pin 1 and position SigPos below the last pin; Case 1
        ' is tested first when both match. Any other value puts it left of the leftmost of pins 1
        ' and 2, at pad 1's Y.
        Select Case I1
            Case 1
                C.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
                C.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y + r
            Case ThisDoc.Comp.Pins.SigPos
                C.X = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.X
                C.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y - r
            Case Else
                If ThisDoc.Comp.Pins.Pin(1).Loc.X < ThisDoc.Comp.Pins.Pin(2).Loc.X Then
                    C.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
                Else
                    C.X = ThisDoc.Comp.Pins.Pin(2).Loc.X
                End If
                C.X = Round5(C.X - r)
                C.Y = LandPatrn.Pins(1).Loc.Y
        End Select
        iArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iArtSize)
        ' The circle is passed its own diameter as the line width argument, on the assembly dot
        ' layer in the top view.
        LandPatrn.Artworks(iArtSize) = CreateCircle(LayerNumber.ADT, C, "T", G, G.D, "", False)
    End Sub

End Module
