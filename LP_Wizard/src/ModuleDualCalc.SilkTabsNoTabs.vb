' Builds the top-silkscreen (SST) outline of a land pattern. One routine keeps clear of a tab area
' of height TabY and width X2; the other has no tab. Each routine first tries to fit the outline
' outside the pad rows and otherwise fits it inside the gap G1min between them. Each stores the
' outline size in LandPatrn.Dimens.R1/R2, appends shapes via GetArtworkSize, ReDim Preserve and a
' Create* call, may call AddSilkPol, and ends with AddSilkDims and an assembly dot chosen by
' ThisDoc.Calctype. Polyline endpoints are offsets from loc, so each shape is mirrored by flipping
' signs.
Imports LP_Misc.Rounding

Partial Module ModuleDualCalc
#Region "Silk with Tabs"

    ''' <summary>
    ''' Draws the outline for a pattern with a tab. The SON path places top and bottom shapes in the
    ''' band between the pad span and the body edge. Every other case fits the outline inside G1min
    ''' and splits it around the tab clearance where needed.
    ''' </summary>
    Private Sub AddSoWithTab()

        Dim i, idx As Integer
        Dim cross, nottab As Boolean
        Dim y, x, sw As Double
        Dim loc As LPCore.Data.Structures.sLoc
        Dim DX As Double
        Dim points() As LPCore.Data.Structures.sPlySgmnt
        Dim rect As LPCore.Data.Structures.sRect
        Dim v As Integer

        ' R1/R2 begin as the nominal body size on the silk grid; the inner-gap branch overwrites
        ' them.
        LandPatrn.Dimens.R1 = RoundOff(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.R2 = RoundOff(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Draft.SilkRnd)
        Dim r As Double
        ' Clearance band: one silk line width plus the pad-to-silk gap on both sides.
        r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
        ' Length covered by one pad row: (Pins.B − 1) pitches plus one pad length X1. With pitch
        ' 0.5, 4 pins and X1 0.3, DX = 1.8; with r = 0.55, sw = 2.35.
        DX = (ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) + LandPatrn.Dimens.X1)
        sw = RoundUp(DX + r, ThisDoc.Draft.SilkRnd)
        Dim silh As Double
        ' Vertical room left outside the pads. A body height of 3.0 and sw = 2.35 leave silh =
        ' 0.65, split equally above and below.
        silh = LandPatrn.Dimens.R2 - sw
        Dim zx, zy As Double
        ' The outside outline is drawn only for SON parts with room for at least one silk line
        ' width.
        If (ThisDoc.Calctype = CompType.SON And silh > ThisDoc.Draft.SilkLn) Then
            LandPatrn.Dimens.R1 = RoundOff(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = RoundOff(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Draft.SilkRnd)
            r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
            ' If the body is shorter than the tab plus clearance, the top and bottom shapes must
            ' leave a gap in the middle for the tab.
            If ThisDoc.Comp.Dimens.B.nom < TabY + r Then
                nottab = True
            Else
                nottab = False
            End If

            ' Start point is the body's left edge at the top of the pad span (sw/2).
            loc.X = -LandPatrn.Dimens.R1 / 2
            loc.Y = sw / 2
            If nottab Then
                ReDim points(1)
                For i = 0 To 1
                    points(i).Type = Shape.Line.Name
                Next i

                ' First segment rises silh/2 to the body edge, since sw/2 + silh/2 = R2/2.
                points(0).Line.Endpoint.X = 0
                points(0).Line.Endpoint.Y = silh / 2

                ' Second segment runs toward the centre and stops at −(X2 + r)/2. With R1 = 3, X2
                ' = 1, r = 0.5, it ends at −1.5 + 0.75 = −0.75, a clearance of r/2 outside the
                ' tab's half-width.
                x = LandPatrn.Dimens.R1 - LandPatrn.Dimens.X2 - r
                points(1).Line.Endpoint.X = RoundDown(x, ThisDoc.Draft.SilkRnd) / 2
                points(1).Line.Endpoint.Y = points(0).Line.Endpoint.Y

                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                        ThisDoc.Draft.SilkLn, 0, False, "", False)

                ' Mirror across Y to make the top-right corner piece.
                loc.X = -loc.X
                points(1).Line.Endpoint.X = -points(1).Line.Endpoint.X
                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
                ' Flip loc and both endpoints in Y for the two bottom corner pieces; point 1's X
                ' sign is flipped again to return to the left side.
                loc.X = -loc.X
                loc.Y = -loc.Y
                points(0).Line.Endpoint.X = 0
                points(0).Line.Endpoint.Y = -points(0).Line.Endpoint.Y
                points(1).Line.Endpoint.X = -points(1).Line.Endpoint.X
                points(1).Line.Endpoint.Y = points(0).Line.Endpoint.Y

                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)

                loc.X = -loc.X
                points(1).Line.Endpoint.X = -points(1).Line.Endpoint.X
                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
            Else
                ' Without a tab gap, each side is one U shape: up silh/2, across the full width
                ' R1, and back down to the pad-span edge.
                ReDim points(2)

                For i = 0 To 2
                    points(i).Type = Shape.Line.Name
                Next i

                points(0).Line.Endpoint.X = 0
                points(0).Line.Endpoint.Y = silh / 2

                points(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                points(1).Line.Endpoint.Y = points(0).Line.Endpoint.Y

                points(2).Line.Endpoint.X = points(1).Line.Endpoint.X
                points(2).Line.Endpoint.Y = points(1).Line.Endpoint.Y - points(0).Line.Endpoint.Y

                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)

                ' Same U shape negated in Y for the bottom band.
                loc.Y = -loc.Y
                points(0).Line.Endpoint.Y = -points(0).Line.Endpoint.Y
                points(1).Line.Endpoint.Y = -points(1).Line.Endpoint.Y
                points(2).Line.Endpoint.Y = -points(2).Line.Endpoint.Y

                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
            End If
            ' Room beside and above the tab for the AddSilkPol mark, using polsize plus pad
            ' clearance.
            r = (polsize + 2 * ThisDoc.Rule.Silk2Pad)
            zx = (LandPatrn.Dimens.R1 - LandPatrn.Dimens.X2 - r)
            zy = (LandPatrn.Dimens.R2 - TabY - r)
            ' Variant 0 needs a wide gap, a tall body and positive room on both axes. Variant 1
            ' only needs the outside band to exceed two polsize and positive zx. Otherwise no mark
            ' is added.
            If (LandPatrn.Dimens.G1min > 3 * polsize And LandPatrn.Dimens.R2 > 4 * polsize _
                And zx > 0 And zy > 0) Then
                v = 0
                AddSilkPol(v)
            ElseIf (silh > 2 * polsize And zx > 0) Then
                v = 1
                AddSilkPol(v)
            End If
        Else
            ' Inner-gap fit: the outline lies between the pad rows, with width G1min − r and the
            ' full body height.
            r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
            x = ThisDoc.Comp.Dimens.B.nom
            LandPatrn.Dimens.R2 = RoundDown(x, ThisDoc.Draft.SilkRnd)
            ' y is the outline half-height and yy is half the tab height plus clearance; cross is
            ' set when the outline's top and bottom edges would reach the tab clearance.
            y = RoundDown(x / 2, ThisDoc.Proc.Setting.XYrnd)
            Dim yy As Double
            x = TabY + r
            yy = RoundUp(x / 2, ThisDoc.Proc.Setting.XYrnd)
            If y < yy Then
                cross = True
            Else
                cross = False
            End If
            Dim zyy As Double
            ' xx is the outline half-width and zyy is half the tab width plus clearance; nottab is
            ' set when the side edges would reach it.
            x = LandPatrn.Dimens.G1min - r
            LandPatrn.Dimens.R1 = RoundDown(x, ThisDoc.Draft.SilkRnd)
            Dim xx As Double
            xx = RoundDown(x / 2, ThisDoc.Proc.Setting.XYrnd)
            x = LandPatrn.Dimens.X2 + r
            zyy = RoundUp(x / 2, ThisDoc.Proc.Setting.XYrnd)
            If xx < zyy Then
                nottab = True
            Else
                nottab = False
            End If
            ' zx and zy are the spare distances beyond the tab clearance on each axis; they are
            ' negative when the matching flag is set.
            zx = xx - zyy
            zy = y - yy
            ' Minimum length worth drawing as a bracket arm; shorter arms fall back to plain
            ' lines.
            r = 4 * ThisDoc.Draft.SilkLn + 4 * ThisDoc.Rule.Silk2Pad
            ' The tab clearance blocks both axes, so no outline is drawn. R1 = 0 also makes the
            ' polarity step below skip.
            If cross And nottab Then
                LandPatrn.Dimens.R1 = 0
                LandPatrn.Dimens.R2 = 0
                v = -1
                LandPatrn.Warn.SilkOtl = True
            ElseIf cross Then
                Dim locs() As LPCore.Data.Structures.sLoc
                ' When the gap beyond the tab is too narrow for arms, only the two full-height
                ' side lines at x = ±xx are drawn.
                If ((LandPatrn.Dimens.G1min - LandPatrn.Dimens.X2) < r) Then
                    ReDim locs(0)
                    loc.X = -xx
                    loc.Y = -y
                    locs(0).X = 0
                    locs(0).Y = LandPatrn.Dimens.R2
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateLine(LPCore.LayerNumber.SST, loc, "T", locs(0), _
                            ThisDoc.Draft.SilkLn, "")
                    loc.X = xx
                    locs(0).X = 0
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateLine(LPCore.LayerNumber.SST, loc, "T", locs(0), _
                            ThisDoc.Draft.SilkLn, "")
                    v = -1
                Else
                    ' Left bracket: starting at (−zyy, −y), go left zx to −xx, up R2, and back
                    ' right to −zyy. The horizontal arms stop at the tab clearance. The second
                    ' call mirrors it through the origin.
                    ReDim points(2)
                    loc.X = -zyy
                    loc.Y = -y

                    For i = 0 To 2
                        points(i).Type = Shape.Line.Name
                    Next i

                    points(0).Line.Endpoint.X = -zx
                    points(0).Line.Endpoint.Y = 0
                    points(1).Line.Endpoint.X = -zx
                    points(1).Line.Endpoint.Y = LandPatrn.Dimens.R2
                    points(2).Line.Endpoint.X = 0
                    points(2).Line.Endpoint.Y = LandPatrn.Dimens.R2
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
                    loc.X = -loc.X
                    loc.Y = -loc.Y
                    points(0).Line.Endpoint.X = zx
                    points(0).Line.Endpoint.Y = 0
                    points(1).Line.Endpoint.X = zx
                    points(1).Line.Endpoint.Y = -LandPatrn.Dimens.R2
                    points(2).Line.Endpoint.X = 0
                    points(2).Line.Endpoint.Y = -LandPatrn.Dimens.R2
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
                End If
            ElseIf nottab Then
                Dim locs() As LPCore.Data.Structures.sLoc
                ' When the height beyond the tab is too small, only the top and bottom edges at y
                ' = ±y are drawn, each spanning R1 from −xx.
                If ((LandPatrn.Dimens.R2 - TabY) < r) Then
                    ReDim locs(0)
                    loc.X = -xx
                    loc.Y = -y
                    locs(0).X = LandPatrn.Dimens.R1
                    locs(0).Y = 0
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateLine(LPCore.LayerNumber.SST, loc, "T", _
                        locs(0), ThisDoc.Draft.SilkLn, "")
                    loc.Y = -loc.Y
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateLine(LPCore.LayerNumber.SST, loc, "T", _
                        locs(0), ThisDoc.Draft.SilkLn, "")
                Else
                    ' Bottom U: from (−xx, −yy) down zy to −y, across R1, and up to −yy. The
                    ' vertical arms stop at the tab clearance. The second call mirrors it through
                    ' the origin.
                    ReDim points(2)
                    loc.X = -xx
                    loc.Y = -yy

                    For i = 0 To 2
                        points(i).Type = Shape.Line.Name
                    Next i

                    points(0).Line.Endpoint.X = 0
                    points(0).Line.Endpoint.Y = -zy
                    points(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    points(1).Line.Endpoint.Y = -zy
                    points(2).Line.Endpoint.X = LandPatrn.Dimens.R1
                    points(2).Line.Endpoint.Y = 0
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
                    loc.X = -loc.X
                    loc.Y = -loc.Y
                    points(0).Line.Endpoint.X = 0
                    points(0).Line.Endpoint.Y = zy
                    points(1).Line.Endpoint.X = -LandPatrn.Dimens.R1
                    points(1).Line.Endpoint.Y = zy
                    points(2).Line.Endpoint.X = -LandPatrn.Dimens.R1
                    points(2).Line.Endpoint.Y = 0
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                            ThisDoc.Draft.SilkLn, 0, False, "", False)
                End If
            Else
                ' No conflict with the tab: one closed rectangle R1 × R2.
                rect.Size.W = LandPatrn.Dimens.R1
                rect.Size.H = LandPatrn.Dimens.R2
                idx = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = CreateRect(LPCore.LayerNumber.SST, loc, "T", rect, _
                            ThisDoc.Draft.SilkLn, "", False)
            End If
            ' A polarity mark is added only when an outline exists and at least one axis has
            ' polsize of spare room. Variant 0 is used when either spare distance exceeds line
            ' width, clearance and polsize combined.
            If (LandPatrn.Dimens.R1 <> 0 AndAlso Not (zx < polsize And zy < polsize)) Then
                r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad + polsize
                If zx > r Or zy > r Then
                    v = 0
                Else
                    v = 1
                End If
                AddSilkPol(v)
            End If
        End If
        ' Both branches end with dimension annotation and the assembly dot matching the component
        ' type.
        AddSilkDims()
        If ThisDoc.Calctype = CompType.SON Then
            AddSONAssyDot()
        Else
            AddPostAssyDot()
        End If
    End Sub

#End Region

#Region "Silk No Tabs"

    ''' <summary>
    ''' Draws the outline for a pattern without a tab. SON parts get a full rectangle when the
    ''' reference outline clears the outer pad extent, or top and bottom U shapes when only the
    ''' vertical band has room. Otherwise the outline is fitted inside the pad gap as a rectangle or
    ''' a single centre line.
    ''' </summary>
    Private Sub AddSoNoTab()
        Dim i, idx, v As Integer
        Dim DX As Double
        Dim loc As LPCore.Data.Structures.sLoc
        Dim points() As LPCore.Data.Structures.sPlySgmnt
        Dim rect As LPCore.Data.Structures.sRect

        ' Start from the size of the SilkRef rectangle, rounded to the silk grid.
        LandPatrn.Dimens.R1 = RoundOff(SilkRef.Size.W, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.R2 = RoundOff(SilkRef.Size.H, ThisDoc.Draft.SilkRnd)
        Dim r As Double
        r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
        DX = (ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) + LandPatrn.Dimens.X1)
        Dim zy As Double
        ' Here zy is the rounded pad span plus clearance and zx is the room left above and below
        ' it, the reverse of the naming in the tab routine.
        zy = RoundUp(DX + r, ThisDoc.Draft.SilkRnd)
        Dim zx As Double
        zx = LandPatrn.Dimens.R2 - zy
        ' A reference width at least Z1max + r keeps the whole rectangle clear of the outermost
        ' pad edges.
        If ThisDoc.Calctype = CompType.SON And LandPatrn.Dimens.R1 >= LandPatrn.Dimens.Z1max + r Then

            loc.X = 0
            loc.Y = 0
            rect.Size.W = LandPatrn.Dimens.R1
            rect.Size.H = LandPatrn.Dimens.R2
            idx = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(idx)
            LandPatrn.Artworks(idx) = CreateRect(LPCore.LayerNumber.SST, loc, "T", rect, _
                            ThisDoc.Draft.SilkLn, "", False)

        ElseIf ThisDoc.Calctype = CompType.SON And zx > ThisDoc.Draft.SilkLn Then
            ' Outside bands fit, so the outline warning is cleared.
            LandPatrn.Warn.SilkOtl = False
            r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
            ' U shapes start at the left edge, at half the pad span. Each rises half the spare
            ' height, crosses R1 and drops back, then is mirrored in Y.
            loc.X = -CalcHalf(LandPatrn.Dimens.R1)
            loc.Y = CalcHalf(zy)
            ReDim points(2)
            For i = 0 To 2
                points(i).Type = Shape.Line.Name
            Next i

            points(0).Line.Endpoint.X = 0
            points(0).Line.Endpoint.Y = CalcHalf(zx)
            points(1).Line.Endpoint.X = LandPatrn.Dimens.R1
            points(1).Line.Endpoint.Y = points(0).Line.Endpoint.Y

            points(2).Line.Endpoint.X = points(1).Line.Endpoint.X
            points(2).Line.Endpoint.Y = points(1).Line.Endpoint.Y - points(0).Line.Endpoint.Y

            idx = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(idx)
            LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                        ThisDoc.Draft.SilkLn, 0, False, "", False)

            loc.Y = -loc.Y
            points(0).Line.Endpoint.Y = -points(0).Line.Endpoint.Y
            points(1).Line.Endpoint.Y = -points(1).Line.Endpoint.Y
            points(2).Line.Endpoint.Y = -points(2).Line.Endpoint.Y

            idx = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(idx)
            LandPatrn.Artworks(idx) = CreatePoly(LPCore.LayerNumber.SST, loc, "T", points, _
                        ThisDoc.Draft.SilkLn, 0, False, "", False)
            ' Same polarity choice as the tab routine, without the tab-clearance conditions.
            If (LandPatrn.Dimens.G1min > 3 * polsize And LandPatrn.Dimens.R2 > 4 * polsize) Then
                v = 0
                AddSilkPol(v)
            ElseIf zx > 2 * polsize Then
                v = 1
                AddSilkPol(v)
            End If
        Else
            loc.X = 0
            loc.Y = 0
            ' zy becomes the half-height, used as the start of the single-line fallback.
            zy = CalcHalf(RoundOff(LandPatrn.Dimens.R2, ThisDoc.Draft.SilkRnd))
            ' A rectangle inside the gap needs room for its two side lines, the clearance on both
            ' sides and one more line width.
            r = 2 * ThisDoc.Rule.Silk2Pad + (3 * ThisDoc.Draft.SilkLn)
            r = RoundUp(r, ThisDoc.Draft.SilkRnd)
            If LandPatrn.Dimens.G1min > r Then
                ' The rectangle is drawn for non-SON parts, or for SON parts whose T2.max equals
                ' T1.max. Otherwise nothing is drawn and R1 keeps the SilkRef width.
                If ThisDoc.Calctype <> CompType.SON Or ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max Then
                    r = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
                    zx = (LandPatrn.Dimens.G1min - r)
                    LandPatrn.Dimens.R1 = RoundOff(zx, ThisDoc.Proc.Setting.XYrnd)
                    rect.Size.W = LandPatrn.Dimens.R1
                    rect.Size.H = LandPatrn.Dimens.R2
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateRect(LPCore.LayerNumber.SST, loc, "T", rect, _
                            ThisDoc.Draft.SilkLn, "", False)
                End If
            Else
                ' A narrower gap can still hold one line plus clearance; a full-height line is
                ' drawn at x = 0 and R1 records its width.
                r = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                r = RoundUp(r, ThisDoc.Draft.SilkRnd)
                If LandPatrn.Dimens.G1min > r Then
                    Dim locs() As LPCore.Data.Structures.sLoc
                    loc.X = 0
                    loc.Y = -zy
                    LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                    ReDim locs(0)
                    locs(0).X = loc.X
                    locs(0).Y = LandPatrn.Dimens.R2
                    idx = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = CreateLine(LPCore.LayerNumber.SST, loc, "T", locs(0), _
                        ThisDoc.Draft.SilkLn, "")
                Else
                    ' Not even one line fits, so the outline is zeroed and flagged.
                    LandPatrn.Warn.SilkOtl = True
                    LandPatrn.Dimens.R1 = 0
                    LandPatrn.Dimens.R2 = 0
                End If
            End If

            ' A mark is added only when T2.max is zero or equal to T1.max and both outline
            ' dimensions are at least polsize. Variant 0 needs R1 above 3 × polsize and R2 above 4
            ' × polsize.
            If (ThisDoc.Comp.Dimens.T2.max = 0 Or ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max) _
                AndAlso Not (LandPatrn.Dimens.R1 < polsize Or LandPatrn.Dimens.R2 < polsize) Then
                If (LandPatrn.Dimens.R1 > 3 * polsize And LandPatrn.Dimens.R2 > 4 * polsize) Then
                    v = 0
                Else
                    v = 1
                End If
                AddSilkPol(v)
            End If
        End If
        ' Common tail: dimensions, then the SON or non-SON assembly dot.
        AddSilkDims()
        If ThisDoc.Calctype = CompType.SON Then
            AddSONAssyDot()
        Else
            AddPostAssyDot()
        End If
    End Sub

#End Region

End Module
