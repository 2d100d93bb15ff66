' Builds the component side view, the land width dimension, the body outline and the goal shapes
' for the land pattern from ThisDoc.Comp dimensions. It reads the shared TopRowY, BotRowY,
' LeftPosX, BodyOffset and SideViewRows values, so these must be set before these routines run.
' AddHdrCompSide and AddHdrGoals also read LandPatrn.Pins, which must already hold pin locations
' and show flags. Most routines append by taking the next index from GetCompArtSize, GetDimArtSize
' or GetArtworkSize and growing the array with ReDim Preserve before filling that slot. Dimension
' points store Y negated relative to artwork locations.
Option Strict Off
Option Explicit On

Imports LPWizard.LPWizard
Imports LPWizard.Shape
Imports LPWizard.Templates
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleHdrCalc

    ''' <summary>
    ''' Draws the side view in one of two layouts. For MountStyle.RtAngle the body is B wide and T1
    ''' tall, with pins above it and bent leads running below. For any other style the body is T1
    ''' wide and B tall, with pins h2.max long on its left and pins H1.max long on its right. The
    ''' shared x and y are overwritten here as running cursors.
    ''' </summary>
    Private Sub AddHdrCompSide()
        Dim ArtSize As Integer
        Dim S As Double
        Dim lp_found As Boolean
        Dim TmpLoc As sLoc
        Dim Rect As sRect
        Dim Poly() As sPlySgmnt
        Dim TmpPtA, TmpPtB, TmpPtC As sLoc
        Dim RowIdx, ColIdx, PinIdx As Integer

        ' Two cavities per row, so B.nom / NumCavities is half of one row's share of the body
        ' width. It is used as the offset from the body's left edge to the nearest row. For
        ' example, Row 2 and B.nom 5 give NumCavities 4 and an offset of 1.25.
        Dim NumCavities As Integer = ThisDoc.Comp.Pins.Row * 2

        'side view
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then

            'draw body
            Rect.size.W = ThisDoc.Comp.Dimens.B.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.T1.nom
            ' The body centre is halfW right of h2.max, so the body's left edge lies at x =
            ' h2.max.
            TmpLoc.X = ThisDoc.Comp.Dimens.h2.max + Rect.size.halfW
            TmpLoc.Y = BodyOffset.Y
            'draw outline around body
            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, TmpLoc, DimMod.Side, Rect, 0, "", False)

            'draw pads
            Rect.size.W = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.H1.max
            Rect.size.halfH = Rect.size.H / 2
            y = TopRowY
            'get location of pad center
            TmpPtC.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / NumCavities + (ThisDoc.Comp.Pins.Row - 1) * ThisDoc.Comp.Dimens.PitchRow
            TmpPtC.Y = BodyOffset.Y - ThisDoc.Comp.Dimens.T1.half
            ' Rows hidden in SideViewRows are skipped but still advance the position, so the shown
            ' rows stay at their true pitch.
            For RowIdx = 1 To UBound(SideViewRows)
                If SideViewRows(RowIdx).show Then
                    TmpLoc.X = TmpPtC.X
                    TmpLoc.Y = TmpPtC.Y
                    ' Shifts left by half the pin width d2 before handing the location to
                    ' AddSqStraightHdrPin.
                    TmpLoc.X -= ThisDoc.Comp.Dimens.d2.half
                    AddSqStraightHdrPin(TmpLoc, DimMod.Side, Rect, 0)
                End If
                ' Each step passes through Round5 rather than accumulating raw subtractions of the
                ' pitch.
                TmpPtC.X = Round5(TmpPtC.X - ThisDoc.Comp.Dimens.PitchRow)
            Next

            ' The "H" dimension runs vertically from body-top height at the body's right edge up
            ' by H1.max, and is aligned on that edge.
            ArtSize = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(ArtSize)
            LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(ArtSize).View = DimMod.Side
            LandPatrn.DimPts(ArtSize).PtA.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom
            LandPatrn.DimPts(ArtSize).PtA.Y = -BodyOffset.Y + ThisDoc.Comp.Dimens.T1.half
            LandPatrn.DimPts(ArtSize).PtB.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / NumCavities + (ThisDoc.Comp.Pins.Row - 1) * ThisDoc.Comp.Dimens.PitchRow
            LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + ThisDoc.Comp.Dimens.H1.max
            LandPatrn.DimPts(ArtSize).Align = LandPatrn.DimPts(ArtSize).PtA.X
            LandPatrn.DimPts(ArtSize).Offset = DimMod.Rt
            LandPatrn.DimPts(ArtSize).Extend = DimMod.DnRt
            LandPatrn.DimPts(ArtSize).Orient = DimMod.V
            LandPatrn.DimPts(ArtSize).Value = "H"

            'side view DIP end pad
            TmpPtA.X = ThisDoc.Comp.Dimens.d2.half
            TmpPtA.Y = BotRowY - ThisDoc.Comp.Dimens.d2.half
            TmpPtB.X = ThisDoc.Comp.Dimens.h2.max - TmpPtA.X + ThisDoc.Comp.Dimens.B.nom / NumCavities - ThisDoc.Comp.Dimens.d2.half
            TmpPtB.Y = TmpPtA.Y - BotRowY - ThisDoc.Comp.Dimens.W1.nom + ThisDoc.Comp.Dimens.d2.nom
            S = ThisDoc.Comp.Dimens.d2.nom

            y = BotRowY
            TmpLoc.X = TmpPtA.X
            ' Walks the rows from last to first, so the lead nearest the body, which the loop
            ' above placed at the smallest X, is built first with the shortest legs. Each later
            ' lead is one pitch longer in both directions.
            For RowIdx = UBound(SideViewRows) To 1 Step -1
                If SideViewRows(RowIdx).show Then
                    TmpLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / NumCavities + ThisDoc.Comp.Dimens.PitchRow
                    ' Seven segments trace the bent lead. A run stops S short of TmpPtB.X, a
                    ' quarter arc of diameter 2·d2 turns the corner, a leg reaches TmpPtB, and a
                    ' step d2 wide crosses the lead. The return leg then turns back through a
                    ' quarter arc of diameter 4·d2 and closes with a segment of height d2.
                    ReDim Poly(6)
                    ' Each polyline is anchored at the lead's start height TmpPtA.Y.
                    TmpLoc.Y = TmpPtA.Y
                    Poly(0).Type = Globals.Shape.Line.Name
                    Poly(0).Line.Endpoint.X = TmpPtB.X - S
                    Poly(0).Line.Endpoint.Y = 0
                    Poly(1).Type = Globals.Shape.Circ.Name
                    Poly(1).Circ.D = 2 * ThisDoc.Comp.Dimens.d2.nom
                    Poly(1).Circ.StartAngle = 270
                    Poly(1).Circ.Sweep = 90
                    Poly(2).Type = Globals.Shape.Line.Name
                    Poly(2).Line.Endpoint.X = TmpPtB.X
                    Poly(2).Line.Endpoint.Y = TmpPtB.Y
                    Poly(3).Type = Globals.Shape.Line.Name
                    Poly(3).Line.Endpoint.X = TmpPtB.X + ThisDoc.Comp.Dimens.d2.nom
                    Poly(3).Line.Endpoint.Y = TmpPtB.Y
                    Poly(4).Type = Globals.Shape.Line.Name
                    Poly(4).Line.Endpoint.X = Poly(3).Line.Endpoint.X
                    Poly(4).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.d2.nom
                    Poly(5).Type = Globals.Shape.Circ.Name
                    Poly(5).Circ.D = 4 * ThisDoc.Comp.Dimens.d2.nom
                    Poly(5).Circ.StartAngle = 0
                    Poly(5).Circ.Sweep = -90
                    Poly(6).Type = Globals.Shape.Line.Name
                    Poly(6).Line.Endpoint.X = 0
                    Poly(6).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

                    'convert poly to artwork
                    ArtSize = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(ArtSize)
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, TmpLoc, DimMod.Side, Poly, 0, 0, False, "", False)

                    ' A three-segment outline at the same anchor forms the tapered end of the
                    ' lead, reaching d2.half to the left at mid-height of the lead.
                    ReDim Poly(2)
                    Poly(0).Type = Globals.Shape.Line.Name
                    Poly(0).Line.Endpoint.X = 0
                    Poly(0).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom
                    Poly(1).Type = Globals.Shape.Line.Name
                    Poly(1).Line.Endpoint.X = -TmpPtA.X
                    Poly(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.half
                    Poly(2).Type = Globals.Shape.Line.Name
                    Poly(2).Line.Endpoint.X = 0
                    Poly(2).Line.Endpoint.Y = 0

                    'convert poly to artwork
                    ArtSize = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(ArtSize)
                    LandPatrn.Comp(ArtSize) = CreatePoly(LayerNumber.Comp, TmpLoc, DimMod.Side, Poly, 0, 0, False, "", False)
                End If

                ' Every point advances one pitch, hidden rows included, so the next lead's legs
                ' are one PitchRow longer.
                TmpPtA.Y = TmpPtA.Y + ThisDoc.Comp.Dimens.PitchRow
                TmpPtB.Y = TmpPtB.Y - ThisDoc.Comp.Dimens.PitchRow
                TmpPtB.X = TmpPtB.X + ThisDoc.Comp.Dimens.PitchRow
                TmpLoc.Y = TmpLoc.Y + ThisDoc.Comp.Dimens.PitchRow
            Next

            x = 0

            ' The "W" dimension runs vertically from the bottom-row line at x = 0 over W1.nom,
            ' ends at x = h2.max, and is forced outside on the left.
            ArtSize = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(ArtSize)
            LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(ArtSize).View = DimMod.Side
            LandPatrn.DimPts(ArtSize).PtA.X = x
            LandPatrn.DimPts(ArtSize).PtA.Y = -BotRowY
            LandPatrn.DimPts(ArtSize).PtB.X = ThisDoc.Comp.Dimens.h2.max
            LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + ThisDoc.Comp.Dimens.W1.nom
            LandPatrn.DimPts(ArtSize).Align = x
            LandPatrn.DimPts(ArtSize).Offset = DimMod.Lt
            LandPatrn.DimPts(ArtSize).Extend = DimMod.DnLt
            LandPatrn.DimPts(ArtSize).ForceOut = True
            LandPatrn.DimPts(ArtSize).Orient = DimMod.V
            LandPatrn.DimPts(ArtSize).Value = "W"

        Else
            'draw body
            Rect.size.W = ThisDoc.Comp.Dimens.T1.nom
            Rect.size.halfW = Rect.size.W / 2
            Rect.size.H = ThisDoc.Comp.Dimens.B.nom
            TmpLoc.X = ThisDoc.Comp.Dimens.h2.max + Rect.size.halfW
            TmpLoc.Y = BodyOffset.Y
            'draw outline around body
            ArtSize = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(ArtSize)
            LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, TmpLoc, DimMod.Side, Rect, 0, "", False)

            y = TopRowY
            Rect.size.H = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfH = Rect.size.H / 2
            ' The left-side pins are h2.max long and d2 thick.
            Rect.size.W = ThisDoc.Comp.Dimens.h2.max
            Rect.size.halfW = Rect.size.W / 2
            x = LeftPosX

            TmpLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / NumCavities + ThisDoc.Comp.Dimens.PitchRow
            ' Draws one left-side pin for each shown side-view row, with y stepping down from
            ' TopRowY by PitchRow. Each pin is shifted down by halfH and drawn with rotation 90.
            For RowIdx = 1 To UBound(SideViewRows)
                If SideViewRows(RowIdx).show Then
                    TmpLoc.X = ThisDoc.Comp.Dimens.h2.max
                    TmpLoc.Y = y
                    TmpLoc.Y -= Rect.size.halfH
                    AddSqStraightHdrPin(TmpLoc, DimMod.Side, Rect, 90)
                End If

                TmpLoc.Y -= ThisDoc.Comp.Dimens.PitchRow
                y = Round5(y - ThisDoc.Comp.Dimens.PitchRow)
            Next

            'side view DIP end pad
            y = TopRowY
            ' The right-side pins use length H1.max instead.
            Rect.size.H = ThisDoc.Comp.Dimens.d2.nom
            Rect.size.halfH = Rect.size.H / 2
            Rect.size.W = ThisDoc.Comp.Dimens.H1.max
            Rect.size.halfW = Rect.size.W / 2
            x = LeftPosX

            'draw pads
            For ColIdx = 1 To ThisDoc.Comp.Pins.Col

                y = TopRowY
                TmpLoc.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.B.nom / NumCavities + ThisDoc.Comp.Dimens.PitchRow
                For RowIdx = 1 To ThisDoc.Comp.Pins.Row
                    For PinIdx = 1 To UBound(LandPatrn.Pins)
                        If (LandPatrn.Pins(PinIdx).Loc.X = x And LandPatrn.Pins(PinIdx).Loc.Y = y And LandPatrn.Pins(PinIdx).bShow) Then
                            lp_found = True
                            Exit For
                        Else
                            lp_found = False
                        End If
                    Next

                    If lp_found Then
                        TmpLoc.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.T1.nom
                        TmpLoc.Y = y
                        TmpLoc.Y += Rect.size.halfH
                        AddSqStraightHdrPin(TmpLoc, DimMod.Side, Rect, 270)
                    End If

                    TmpLoc.Y -= ThisDoc.Comp.Dimens.PitchRow
                    ' Round5 is applied after each step because the pin test compares coordinates
                    ' for exact equality.
                    y = Round5(y - ThisDoc.Comp.Dimens.PitchRow)
                Next

                x = Round5(x + ThisDoc.Comp.Dimens.PitchCol)
            Next

            ' The "Prow" dimension needs at least two rows. It spans one PitchRow down from the
            ' top row at x = 0.
            If ThisDoc.Comp.Pins.Row > 1 Then
                x = 0
                ArtSize = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(ArtSize)
                LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(ArtSize).View = DimMod.Side
                LandPatrn.DimPts(ArtSize).PtA.X = x
                LandPatrn.DimPts(ArtSize).PtA.Y = -TopRowY
                LandPatrn.DimPts(ArtSize).PtB.X = x
                LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + ThisDoc.Comp.Dimens.PitchRow
                LandPatrn.DimPts(ArtSize).Align = x
                LandPatrn.DimPts(ArtSize).Offset = DimMod.Lt
                LandPatrn.DimPts(ArtSize).Extend = DimMod.DnLt
                LandPatrn.DimPts(ArtSize).ForceOut = True
                LandPatrn.DimPts(ArtSize).Orient = DimMod.V
                LandPatrn.DimPts(ArtSize).Value = "Prow"
            End If

        End If

        ' The final "d" dimension applies to every style: the pin thickness d2, centred on the top
        ' row and measured at x = d2.half.
        x = 0 + ThisDoc.Comp.Dimens.d2.half

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Side
        LandPatrn.DimPts(ArtSize).PtA.X = x
        LandPatrn.DimPts(ArtSize).PtA.Y = -TopRowY - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(ArtSize).PtB.X = x
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
        LandPatrn.DimPts(ArtSize).Align = 0
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Lt
        ' Offset gets DimMod.Lt added a second time for the vertical style and for a single-row
        ' part of any other style. Right-angle parts with more rows keep a single Lt.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            LandPatrn.DimPts(ArtSize).Offset += DimMod.Lt
        Else
            If ThisDoc.Comp.Pins.Row = 1 Then
                LandPatrn.DimPts(ArtSize).Offset += DimMod.Lt
            End If
        End If
        LandPatrn.DimPts(ArtSize).Extend = DimMod.UpLt
        LandPatrn.DimPts(ArtSize).ForceOut = True
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "d"

    End Sub

    ''' <summary>
    ''' Adds the land width dimension "X" on the SST layer in the top view. It spans X1 starting
    ''' from the left edge of the first-column land, LeftPosX - halfX1.
    ''' </summary>
    Private Sub AddHdrLandDimens()

        Dim ArtSize As Integer

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.SST
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = LeftPosX - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(ArtSize).PtA.Y = -TopRowY
        ' The line moves by halfX1 only when the pad is rectangular, and other shapes are measured
        ' on the row centre line. A positive TopRowY uses the general PadShape setting, while zero
        ' or negative uses Pin1Shape.
        If TopRowY > 0 Then
            If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
                LandPatrn.DimPts(ArtSize).PtA.Y -= LandPatrn.Dimens.halfX1
            End If
        Else
            If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect Then
                LandPatrn.DimPts(ArtSize).PtA.Y -= LandPatrn.Dimens.halfX1
            End If
        End If

        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X + LandPatrn.Dimens.X1
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y
        ' For example, OriginOffset.Y 0, V2 10 and CyLn 0.5 give an alignment of -5.25.
        LandPatrn.DimPts(ArtSize).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "X"

    End Sub

    ''' <summary>
    ''' Draws the body outline on the Otl layer centred at BodyOffset. It is A.max wide and B.max
    ''' tall for the vertical style, or T1.max tall for other styles. It then adds an "Amax" width
    ''' dimension along one horizontal edge and a height dimension along the right edge.
    ''' </summary>
    Private Sub Add3DOtl()
        'HDR
        Dim ArtSize As Integer
        Dim TmpLoc As sLoc
        Dim Rect As sRect

        TmpLoc.X = BodyOffset.X
        TmpLoc.Y = BodyOffset.Y

        Rect.size.W = ThisDoc.Comp.Dimens.A.max
        Rect.size.halfW = Rect.size.W / 2
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            Rect.size.H = ThisDoc.Comp.Dimens.B.max
        Else
            Rect.size.H = ThisDoc.Comp.Dimens.T1.max
        End If
        Rect.size.halfH = Rect.size.H / 2

        ' This outline goes to LandPatrn.Artworks via GetArtworkSize, not to the component arrays.
        ArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(ArtSize)
        LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.Otl, TmpLoc, "T", Rect, ThisDoc.Draft.BdyOtl, "", False)

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = TmpLoc.X - Rect.size.halfW
        LandPatrn.DimPts(ArtSize).PtA.Y = -TmpLoc.Y - Rect.size.halfH
        LandPatrn.DimPts(ArtSize).PtB.X = TmpLoc.X + Rect.size.halfW
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y
        LandPatrn.DimPts(ArtSize).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "Amax"

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = TmpLoc.X + Rect.size.halfW
        LandPatrn.DimPts(ArtSize).PtA.Y = -TmpLoc.Y - Rect.size.halfH
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X
        LandPatrn.DimPts(ArtSize).PtB.Y = -TmpLoc.Y + Rect.size.halfH
        ' The height dimension aligns using V1, where the width used V2, and each is offset by
        ' half of BdyOtl.
        LandPatrn.DimPts(ArtSize).Align = TmpLoc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        ' The label must follow the same MountStyle test used for Rect.size.H above.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            LandPatrn.DimPts(ArtSize).Value = "Bmax"
        Else
            LandPatrn.DimPts(ArtSize).Value = "Tmax"
        End If
    End Sub

    ''' <summary>
    ''' Sets the goal shapes. Goal 0 is a body rectangle at BodyOffset, A.nom by B.nom or T1.nom.
    ''' Then CreateGoals is called once per shown pin with a d2-square size, using the circle symbol
    ''' for LeadShp.Round and the rectangle symbol otherwise.
    ''' </summary>
    Private Sub AddHdrGoals()
        Dim CavIdx As Integer

        CavIdx = 0
        ' ReDim Preserve to index 0 leaves exactly one element, discarding any goals beyond it
        ' before the body goal is written.
        ReDim Preserve LandPatrn.Goals(CavIdx)
        LandPatrn.Goals(CavIdx).Origin.X = BodyOffset.X
        LandPatrn.Goals(CavIdx).Origin.Y = BodyOffset.Y
        LandPatrn.Goals(CavIdx).View = DimMod.Top
        LandPatrn.Goals(CavIdx).Type = Globals.Shape.Rect.Name
        LandPatrn.Goals(CavIdx).iLyr = LayerNumber.Goal
        LandPatrn.Goals(CavIdx).Rect.size.W = ThisDoc.Comp.Dimens.A.nom
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            LandPatrn.Goals(CavIdx).Rect.size.H = ThisDoc.Comp.Dimens.B.nom
        Else
            LandPatrn.Goals(CavIdx).Rect.size.H = ThisDoc.Comp.Dimens.T1.nom
        End If

        Dim TmpLoc As sLoc
        Dim PinIdx As Integer
        Dim TmpRect As sRect

        TmpRect.size.H = ThisDoc.Comp.Dimens.d2.nom
        TmpRect.size.W = ThisDoc.Comp.Dimens.d2.nom
        'get located pin
        For PinIdx = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(PinIdx).bShow Then
                TmpLoc.X = LandPatrn.Pins(PinIdx).Loc.X
                TmpLoc.Y = LandPatrn.Pins(PinIdx).Loc.Y
                If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
                    CreateGoals(TmpLoc, Globals.Shape.Circ.sym, TmpRect.size, 0)
                Else
                    CreateGoals(TmpLoc, Globals.Shape.Rect.sym, TmpRect.size, 0)
                End If
            End If
        Next

    End Sub

End Module
