' Builds the silkscreen outline for a two-pin land pattern. It picks a body size from the
' component tolerances, then chooses an outline shape from how much room the body leaves around
' the pads. The shapes are appended to LandPatrn.Artworks, and the resulting R1 and R2 extents are
' recorded as dimension entries in LandPatrn.DimPts. It reads ThisDoc settings and pad values
' already stored in LandPatrn.Dimens (C1, C2, X1, X2, G1min, G2min, V1, V2), so those must be
' filled first. When no layout fits, a warning flag replaces the outline; in every case with a
' positive line width it finishes by calling AddPostAssyDot.
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

Partial Module ModuleTwoPinCalc


    ''' <summary>
    ''' Resets the outline warning and R1/R2, then draws only when SilkLn is positive. If SilkLn is
    ''' zero or less, no artwork or dimensions are added and R1 and R2 stay at zero.
    ''' </summary>
    Private Sub AddSilk()
        Dim I As Integer

        ' Cleared on every call so an earlier run's warning does not survive; only the between-pad
        ' branch raises it again.
        LandPatrn.Warn.SilkOtl = False

        ' Both extents start at zero, so any branch that leaves R1 unset gets no R1 dimension
        ' below.
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0

        ' SilkMap picks which end of the body tolerance the outline follows: 0 uses the maximum A
        ' and B, 2 the minimum, and any other value the nominal. W comes from A and H from B.
        Select Case ThisDoc.Draft.SilkMap
            Case Is = 0
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
            Case Is = 2
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
            Case Else
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End Select

        ' A zero or negative line width means no silkscreen outline, dimensions or assembly dot
        ' are produced.
        If ThisDoc.Draft.SilkLn > 0 Then
            Dim NextArt As Integer

            Dim pW As Double
            Dim sW As Double
            Dim tW As Double

            Dim p As Double
            Dim q As Double
            Dim G1 As Double

            Dim cdx As Integer
            Dim SilkPinsLeft As Integer
            Dim SilkPinsRight As Integer

            Dim XPitch As Double

            Dim pYp As Double

            Dim SlkPt As sLoc
            Dim LnPt As sLoc
            Dim pA As sLoc
            Dim pB As sLoc
            Dim pC As sLoc
            Dim pD As sLoc

            Dim Pts() As sPlySgmnt

            Dim SgmtDdirX As Double

            ' Equal C1 and C2 leave the outline centred at X = 0 with gap G1min. Otherwise the
            ' centre shifts by XPitch and the gap is the mean of both minimum gaps. Example: C1 =
            ' 3.0 and C2 = 3.2 give XPitch from Round5(0.2); with G1min = 1.0 and G2min = 1.2, G1
            ' = 1.1.
            If LandPatrn.Dimens.C1 = LandPatrn.Dimens.C2 Then
                XPitch = 0
                G1 = LandPatrn.Dimens.G1min
            Else
                XPitch = Rounding.Round5(LandPatrn.Dimens.C2 - LandPatrn.Dimens.C1)
                G1 = (LandPatrn.Dimens.G1min + LandPatrn.Dimens.G2min) / 2
            End If

            ' CAE parts get a square outline with a chamfered corner. Every other type chooses
            ' among bracket, bar or between-pad layouts using the clearance grades computed below.
            Select Case ThisDoc.Calctype
                Case Is = CompType.CAE
                    ' R2 copies R1, so the outline is square with side W rounded to SilkRnd,
                    ' whatever the body height H.
                    LandPatrn.Dimens.R1 = Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
                    LandPatrn.Dimens.R2 = LandPatrn.Dimens.R1
                    LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

                    SlkPt.X = LandPatrn.Dimens.halfR1
                    ' The start point sits on the right edge at a height above halfX1 of one pad
                    ' clearance plus half a line width, so the stroke's inner edge stays clear of
                    ' the pad. It is rounded with RoundUp to half the SilkRnd step.
                    SlkPt.Y = Rounding.RoundUp(LandPatrn.Dimens.halfX1 + ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2, ThisDoc.Draft.SilkRnd / 2)

                    ' pW is a quarter of the side, so the top edge runs leftward by R1 - pW, three
                    ' quarters of the side. tW is the rise from the start height to the top edge
                    ' at halfR2.
                    pW = LandPatrn.Dimens.R1 / 4
                    tW = Rounding.Round5(LandPatrn.Dimens.halfR2 - SlkPt.Y)

                    ' tan 45° is 1, so sW equals tW apart from rounding. It is compared with p =
                    ' H/4 to decide whether a 45-degree chamfer of size p fits between the top
                    ' edge and the start height.
                    sW = Rounding.Round5(tW * Tan(45 * Math.PI / 180))

                    p = SilkRef.size.H / 4

                    ' When the rise exceeds p, the path has four segments: up the right edge, left
                    ' along the top, diagonally down-left by p in both X and Y, then straight down
                    ' to the start height. Example: halfR2 = 1.0 and SlkPt.Y = 0.4 give tW = 0.6;
                    ' with H = 2.0, p = 0.5, so the diagonal ends 0.1 above the start height and
                    ' the last segment closes that gap.
                    If sW > p Then
                        ReDim Pts(0 To 3)
                        ' Every vertex is a straight line segment.
                        For I = 0 To UBound(Pts)
                            Pts(I).Type = Shape.Line.Name
                        Next I
                        ' Endpoint values are offsets from SlkPt, and each one reuses the previous
                        ' one's values. The first goes straight up by tW to the top edge.
                        Pts(0).Line.Endpoint.X = 0
                        Pts(0).Line.Endpoint.Y = tW

                        Pts(1).Line.Endpoint.X = Rounding.Round5(pW - LandPatrn.Dimens.R1)
                        Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                        Pts(2).Line.Endpoint.X = Pts(1).Line.Endpoint.X - p
                        Pts(2).Line.Endpoint.Y = Pts(1).Line.Endpoint.Y - p

                        Pts(3).Line.Endpoint.X = Pts(2).Line.Endpoint.X
                        Pts(3).Line.Endpoint.Y = 0

                        ' GetArtworkSize gives the index for the new entry. ReDim Preserve grows
                        ' Artworks to that index while keeping the shapes already added.
                        NextArt = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                        LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                        ' Negating the start Y and each endpoint Y mirrors the same path below the
                        ' X axis. Pts(3) needs no change because its Y is already 0.
                        SlkPt.Y = -SlkPt.Y
                        Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                        Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y
                        Pts(2).Line.Endpoint.Y = -Pts(2).Line.Endpoint.Y

                        NextArt = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                        LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)
                    Else
                        ' When the chamfer does not fit, p becomes the full rise to the top edge.
                        ' The diagonal then runs from the top edge straight down to the start
                        ' height, so only three segments are needed.
                        p = LandPatrn.Dimens.halfR2 - SlkPt.Y
                        ReDim Pts(0 To 2)
                        For I = 0 To UBound(Pts)
                            Pts(I).Type = Shape.Line.Name
                        Next I
                        Pts(0).Line.Endpoint.X = 0
                        Pts(0).Line.Endpoint.Y = tW

                        Pts(1).Line.Endpoint.X = Rounding.Round5(pW - LandPatrn.Dimens.R1)
                        Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                        Pts(2).Line.Endpoint.X = Pts(1).Line.Endpoint.X - p
                        Pts(2).Line.Endpoint.Y = 0

                        NextArt = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                        LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                        SlkPt.Y = -SlkPt.Y
                        Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                        Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y

                        NextArt = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                        LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)
                    End If

                    ' pA to pD anchor the R1 and R2 dimensions added after the Select. R1 spans
                    ' -halfR1 to +halfR1 along the bottom, and R2 spans the right edge at halfR1.
                    pA.X = -LandPatrn.Dimens.halfR1
                    pA.Y = -p
                    pB.X = -pA.X
                    pB.Y = -LandPatrn.Dimens.halfR2

                    pC.X = LandPatrn.Dimens.halfR1
                    pC.Y = -LandPatrn.Dimens.halfR2
                    pD.X = pC.X
                    pD.Y = -pC.Y
                Case Else
                    ' Grades how far the body height exceeds the X1 pad width. More than two
                    ' clearances plus three line widths gives 2 (room for a line and a return
                    ' leg), more than two clearances plus one line width gives 1, otherwise 0.
                    ' Example: Silk2Pad = 0.2, SilkLn = 0.1, H = 1.6 and X1 = 0.8 leave 0.8, which
                    ' beats 0.7, so the grade is 2.
                    pW = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                    If (SilkRef.size.H - LandPatrn.Dimens.X1) > pW Then
                        SilkPinsRight = 2
                    Else
                        pW = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                        If (SilkRef.size.H - LandPatrn.Dimens.X1) > pW Then
                            SilkPinsRight = 1
                        Else
                            SilkPinsRight = 0
                        End If
                    End If
                    ' SilkPinsLeft is graded the same way from X2. With the numbers above and X2 =
                    ' 1.0, the excess 0.6 fails 0.7 but beats 0.5, giving 1.
                    pW = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                    If (SilkRef.size.H - LandPatrn.Dimens.X2) > pW Then
                        SilkPinsLeft = 2
                    Else
                        pW = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                        If (SilkRef.size.H - LandPatrn.Dimens.X2) > pW Then
                            SilkPinsLeft = 1
                        Else
                            SilkPinsLeft = 0
                        End If
                    End If

                    ' In every non-CAE layout R2 is the body height rounded to SilkRnd; the
                    ' between-pad branch may set it again.
                    ValueToRound = SilkRef.size.H
                    LandPatrn.Dimens.R2 = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                    LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

                    ' At least one side has room for a return leg. The branches below draw
                    ' mirrored top and bottom paths whose ends depend on each side's grade.
                    If SilkPinsRight = 2 Or SilkPinsLeft = 2 Then
                        If SilkPinsRight = 2 Then
                            ' Both sides graded 2 gives a bracket. It starts on the left edge at
                            ' the height that clears X1, rises to the top, runs the full width R1,
                            ' and drops on the right edge to the height that clears X2.
                            If SilkPinsLeft = 2 Then

                                ValueToRound = SilkRef.size.W
                                LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                ReDim Pts(0 To 2)
                                For I = 0 To UBound(Pts)
                                    Pts(I).Type = Shape.Line.Name
                                Next I

                                SlkPt.X = -LandPatrn.Dimens.halfR1
                                ValueToRound = ((LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2) + ThisDoc.Rule.Silk2Pad
                                ' This start height is rounded to ThisDoc.Proc.Setting.XYrnd,
                                ' while the other branches round it to SilkRnd.
                                SlkPt.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                                ValueToRound = LandPatrn.Dimens.halfR2 - SlkPt.Y
                                p = Rounding.Round5(ValueToRound)

                                Pts(0).Line.Endpoint.X = 0
                                Pts(0).Line.Endpoint.Y = p

                                Pts(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                                Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                                Pts(2).Line.Endpoint.X = Pts(1).Line.Endpoint.X

                                ' q is the drop from the top edge down to a height that clears the
                                ' X2 pad by Silk2Pad plus half a line, so the last endpoint Y = p
                                ' - q sits at that height. Example: R2 = 2.0, X2 = 1.0, SilkLn =
                                ' 0.1 and Silk2Pad = 0.2 give q = 1.0 - 0.75 = 0.25.
                                q = LandPatrn.Dimens.R2 / 2 - ((LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2 + ThisDoc.Rule.Silk2Pad)
                                ValueToRound = Pts(0).Line.Endpoint.Y - q
                                Pts(2).Line.Endpoint.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                SlkPt.Y = -SlkPt.Y
                                Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                                Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y
                                Pts(2).Line.Endpoint.Y = -Pts(2).Line.Endpoint.Y

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                ' Anchors: R1 spans the bottom line from SlkPt.X to SlkPt.X + R1,
                                ' and R2 spans the right end at that X.
                                pA.X = SlkPt.X
                                pA.Y = -LandPatrn.Dimens.halfR2

                                pB.X = SlkPt.X + LandPatrn.Dimens.R1
                                pB.Y = pA.Y

                                pC.X = pB.X
                                pC.Y = -LandPatrn.Dimens.halfR2
                                pD.X = pB.X
                                pD.Y = -pC.Y
                            ElseIf SilkPinsLeft = 1 Then

                                ' Left graded 1 keeps the same left start and full-width top line
                                ' but has no return leg, so two segments suffice.
                                ValueToRound = SilkRef.size.W
                                LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                ReDim Pts(0 To 1)
                                For I = 0 To UBound(Pts)
                                    Pts(I).Type = Shape.Line.Name
                                Next I

                                SlkPt.X = -LandPatrn.Dimens.halfR1
                                ValueToRound = ((LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2) + ThisDoc.Rule.Silk2Pad
                                ' Unlike the both-2 case, this start height is rounded to SilkRnd.
                                SlkPt.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
                                q = LandPatrn.Dimens.halfR2 - SlkPt.Y

                                Pts(0).Line.Endpoint.X = 0
                                Pts(0).Line.Endpoint.Y = q

                                Pts(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                                Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                SlkPt.Y = -SlkPt.Y
                                Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                                Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                pA.X = SlkPt.X
                                pA.Y = -LandPatrn.Dimens.halfR2

                                pB.X = SlkPt.X + LandPatrn.Dimens.R1
                                pB.Y = pA.Y

                                pC.X = pB.X
                                pC.Y = -LandPatrn.Dimens.halfR2
                                pD.X = pB.X
                                pD.Y = -pC.Y
                            Else
                                ' Right graded 2 and left graded 0: the line starts at the left
                                ' body edge and stops pW short of X = G1min/2. Example: W = 2.0,
                                ' G1min = 0.8, Silk2Pad = 0.2 and SilkLn = 0.1 give R1 from 1.0 +
                                ' 0.4 - 0.25 = 1.15, so the line ends near X = 0.15.
                                pW = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2
                                ValueToRound = SilkRef.size.W / 2 + LandPatrn.Dimens.G1min / 2 - pW
                                LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                ReDim Pts(0 To 1)
                                For I = 0 To UBound(Pts)
                                    Pts(I).Type = Shape.Line.Name
                                Next I

                                ValueToRound = SilkRef.size.W / 2
                                ' The start is half the width rounded to SilkRnd and negated,
                                ' which places it on the left body edge.
                                SlkPt.X = -Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                                ValueToRound = ((LandPatrn.Dimens.X1 + ThisDoc.Draft.SilkLn) / 2) + ThisDoc.Rule.Silk2Pad
                                SlkPt.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
                                q = LandPatrn.Dimens.halfR2 - SlkPt.Y

                                Pts(0).Line.Endpoint.X = 0
                                Pts(0).Line.Endpoint.Y = q

                                Pts(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                                Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                SlkPt.Y = -SlkPt.Y
                                Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                                Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                                pA.X = SlkPt.X
                                pA.Y = -LandPatrn.Dimens.halfR2

                                pB.X = SlkPt.X + LandPatrn.Dimens.R1
                                pB.Y = pA.Y

                                pC.X = pB.X
                                pC.Y = -LandPatrn.Dimens.halfR2
                                pD.X = pB.X
                                pD.Y = -pC.Y
                            End If
                        ElseIf SilkPinsRight = 1 Then

                            ' Right graded 1 here means left is 2. This mirrors the 2-and-1 case:
                            ' it starts on the right edge at the height that clears X2 and runs
                            ' left by the full width.
                            ValueToRound = SilkRef.size.W
                            LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                            ReDim Pts(0 To 1)
                            For I = 0 To UBound(Pts)
                                Pts(I).Type = Shape.Line.Name
                            Next I

                            SlkPt.X = LandPatrn.Dimens.halfR1
                            ValueToRound = ((LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2) + ThisDoc.Rule.Silk2Pad
                            SlkPt.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
                            p = LandPatrn.Dimens.halfR2 - SlkPt.Y

                            Pts(0).Line.Endpoint.X = 0
                            Pts(0).Line.Endpoint.Y = p

                            Pts(1).Line.Endpoint.X = -LandPatrn.Dimens.R1
                            Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                            SlkPt.Y = -SlkPt.Y
                            Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                            Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y

                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                            pA.X = SlkPt.X - LandPatrn.Dimens.R1
                            pA.Y = -LandPatrn.Dimens.halfR2

                            pB.X = SlkPt.X
                            pB.Y = pA.Y

                            pC.X = pB.X
                            pC.Y = -LandPatrn.Dimens.halfR2
                            pD.X = pB.X
                            pD.Y = -pC.Y
                        Else
                            ' Right graded 0 and left graded 2: the path starts at the right body
                            ' edge and runs left by R1, ending at -G2min/2 + pW before rounding.
                            pW = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2
                            ValueToRound = SilkRef.size.W / 2 + LandPatrn.Dimens.G2min / 2 - pW
                            LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                            ReDim Pts(0 To 1)
                            For I = 0 To UBound(Pts)
                                Pts(I).Type = Shape.Line.Name
                            Next I

                            ValueToRound = SilkRef.size.W / 2
                            SlkPt.X = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                            ValueToRound = ((LandPatrn.Dimens.X2 + ThisDoc.Draft.SilkLn) / 2) + ThisDoc.Rule.Silk2Pad
                            SlkPt.Y = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
                            p = LandPatrn.Dimens.R2 / 2 - SlkPt.Y

                            Pts(0).Line.Endpoint.X = 0
                            Pts(0).Line.Endpoint.Y = p

                            Pts(1).Line.Endpoint.X = -LandPatrn.Dimens.R1
                            Pts(1).Line.Endpoint.Y = Pts(0).Line.Endpoint.Y

                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                            SlkPt.Y = -SlkPt.Y
                            Pts(0).Line.Endpoint.Y = -Pts(0).Line.Endpoint.Y
                            Pts(1).Line.Endpoint.Y = -Pts(1).Line.Endpoint.Y

                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreatePoly(LayerNumber.SST, SlkPt, "T", Pts, ThisDoc.Draft.SilkLn, 0, False, "", False)

                            pA.X = SlkPt.X - LandPatrn.Dimens.R1
                            pA.Y = -LandPatrn.Dimens.halfR2

                            pB.X = SlkPt.X
                            pB.Y = pA.Y

                            pC.X = pB.X
                            pC.Y = -LandPatrn.Dimens.halfR2
                            pD.X = pB.X
                            pD.Y = -pC.Y
                        End If
                    ElseIf SilkPinsRight = 1 Or SilkPinsLeft = 1 Then
                        pW = ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn / 2
                        If SilkPinsRight = 1 Then
                            ' Both graded 1: full-width lines at ±halfR2, starting at -halfR1.
                            If SilkPinsLeft = 1 Then
                                ValueToRound = SilkRef.size.W
                                LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                SlkPt.X = -LandPatrn.Dimens.halfR1
                                SlkPt.Y = -LandPatrn.Dimens.halfR2
                                LnPt.X = LandPatrn.Dimens.R1
                                LnPt.Y = 0
                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")
                                SlkPt.Y = -SlkPt.Y
                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")

                                pA.X = SlkPt.X
                                pA.Y = -LandPatrn.Dimens.halfR2

                                pB.X = SlkPt.X + LandPatrn.Dimens.R1
                                pB.Y = pA.Y

                                pC.X = pB.X
                                pC.Y = -LandPatrn.Dimens.halfR2
                                pD.X = pB.X
                                pD.Y = -pC.Y
                            Else
                                ' Only the right side has room. The line starts at the left body
                                ' edge and stops pW short of X = G1min/2, as in the grade-2/0
                                ' case.
                                ValueToRound = SilkRef.size.W / 2 + LandPatrn.Dimens.G1min / 2 - pW
                                LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                ValueToRound = -SilkRef.size.W
                                ' Here the full width is rounded before halving, whereas the
                                ' grade-2/0 case halves first and then rounds.
                                SlkPt.X = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd) / 2
                                SlkPt.Y = -LandPatrn.Dimens.halfR2
                                LnPt.X = LandPatrn.Dimens.R1
                                LnPt.Y = 0
                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")
                                SlkPt.Y = -SlkPt.Y
                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")

                                pA.X = SlkPt.X
                                pA.Y = -LandPatrn.Dimens.halfR2

                                pB.X = SlkPt.X + LandPatrn.Dimens.R1
                                pB.Y = pA.Y

                                pC.X = pB.X
                                pC.Y = -LandPatrn.Dimens.halfR2
                                pD.X = pB.X
                                pD.Y = -pC.Y
                            End If
                        Else
                            ' Only the left side has room. This mirrors the previous case: it
                            ' starts at the right body edge and runs left by R1 toward -G2min/2 +
                            ' pW.
                            ValueToRound = SilkRef.size.W / 2 + LandPatrn.Dimens.G2min / 2 - pW
                            LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                            ValueToRound = SilkRef.size.W
                            SlkPt.X = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd) / 2
                            SlkPt.Y = -LandPatrn.Dimens.R2 / 2
                            LnPt.X = -LandPatrn.Dimens.R1
                            LnPt.Y = 0
                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")
                            SlkPt.Y = -SlkPt.Y
                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")

                            pA.X = SlkPt.X - LandPatrn.Dimens.R1
                            pA.Y = -LandPatrn.Dimens.halfR2

                            pB.X = SlkPt.X
                            pB.Y = pA.Y

                            pC.X = pB.X
                            pC.Y = -LandPatrn.Dimens.halfR2
                            pD.X = pB.X
                            pD.Y = -pC.Y
                        End If
                    Else
                        ' Neither side has room beside the pads, so lines go in the gap between
                        ' them. If G1 exceeds two clearances plus three line widths, top and
                        ' bottom lines of length G1 less two clearances and one line width are
                        ' drawn, centred on XPitch. Example: G1 = 1.5, Silk2Pad = 0.2 and SilkLn =
                        ' 0.1 pass the 0.7 test and give R1 from 1.0.
                        pW = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                        If G1 > pW Then
                            pW = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                            ValueToRound = G1 - pW
                            LandPatrn.Dimens.R1 = Rounding.RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
                            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
                            ValueToRound = SilkRef.size.H
                            LandPatrn.Dimens.R2 = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                            LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

                            SlkPt.X = XPitch - LandPatrn.Dimens.halfR1
                            SlkPt.Y = -LandPatrn.Dimens.halfR2
                            LnPt.X = LandPatrn.Dimens.R1
                            LnPt.Y = 0

                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")

                            SlkPt.Y = -SlkPt.Y
                            NextArt = GetArtworkSize()
                            ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                            LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")

                            ' A nonzero PinPol adds a polarity band of side-by-side vertical
                            ' strokes, each R2 high and one line width apart. A ThisDoc.Unit at or
                            ' above iUnit.Inches selects the smaller band width pYp.
                            If ThisDoc.Comp.Pins.PinPol <> 0 Then
                                If ThisDoc.Unit >= iUnit.Inches Then
                                    pYp = 0.5
                                Else
                                    pYp = 0.635
                                End If

                                q = pYp - 2 * ThisDoc.Draft.SilkLn
                                ' The band is drawn only when R1 exceeds the band width less two
                                ' line widths. Its stroke count is pYp / SilkLn through CInt,
                                ' which rounds to the nearest integer with halves to even. For
                                ' example, pYp = 0.5 with SilkLn = 0.1 gives 5 strokes.
                                If LandPatrn.Dimens.R1 > q Then
                                    SilkPinsLeft = CInt(pYp / ThisDoc.Draft.SilkLn)
                                    SlkPt.X = -LandPatrn.Dimens.halfR1
                                    ' PinPol 2 starts the strokes at +halfR1 and steps left; any
                                    ' other nonzero value starts at -halfR1 and steps right.
                                    If ThisDoc.Comp.Pins.PinPol = 2 Then
                                        SlkPt.X = -SlkPt.X
                                        SgmtDdirX = -ThisDoc.Draft.SilkLn
                                    Else
                                        SgmtDdirX = ThisDoc.Draft.SilkLn
                                    End If
                                    SlkPt.Y = -LandPatrn.Dimens.halfR2

                                    LnPt.X = 0
                                    LnPt.Y = LandPatrn.Dimens.R2

                                    ' SilkPinsLeft is reused here as the stroke count. Each stroke
                                    ' starts at the bottom edge and rises R2.
                                    For cdx = 1 To SilkPinsLeft
                                        NextArt = GetArtworkSize()
                                        ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                        LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")
                                        SlkPt.X = SlkPt.X + SgmtDdirX
                                    Next cdx
                                End If
                            End If
                        Else
                            ' The gap is too narrow for horizontal lines. If G1min still exceeds
                            ' two clearances plus one line width, a single vertical line at XPitch
                            ' is drawn, R2 being the height less one line width. R1 takes the line
                            ' width so the R1 dimension still appears. If neither test passes,
                            ' nothing is drawn and SilkOtl is raised.
                            pW = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                            If LandPatrn.Dimens.G1min > pW Then
                                LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

                                ValueToRound = SilkRef.size.H - ThisDoc.Draft.SilkLn
                                LandPatrn.Dimens.R2 = Rounding.RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
                                LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

                                SlkPt.X = XPitch
                                SlkPt.Y = -LandPatrn.Dimens.halfR2
                                LnPt.X = 0
                                LnPt.Y = LandPatrn.Dimens.R2

                                NextArt = GetArtworkSize()
                                ReDim Preserve LandPatrn.Artworks(0 To NextArt)
                                LandPatrn.Artworks(NextArt) = CreateLine(LayerNumber.SST, SlkPt, "T", LnPt, ThisDoc.Draft.SilkLn, "")
                            Else
                                LandPatrn.Warn.SilkOtl = True
                            End If
                        End If
                        ' These anchors are centred on XPitch; when SilkOtl is raised they go
                        ' unused.
                        pA.X = XPitch - LandPatrn.Dimens.halfR1
                        pA.Y = -LandPatrn.Dimens.halfR2

                        pB.X = pA.X + LandPatrn.Dimens.R1
                        pB.Y = pA.Y

                        pC.X = XPitch + LandPatrn.Dimens.halfR1
                        pC.Y = -LandPatrn.Dimens.halfR2
                        pD.X = pC.X
                        pD.Y = -pC.Y

                    End If
            End Select

            ' Dimensions are added only when an outline was drawn, and each extent that is still
            ' zero is skipped.
            If Not LandPatrn.Warn.SilkOtl Then
                If LandPatrn.Dimens.R1 <> 0 Then
                    ' GetDimArtSize gives the new index, and ReDim Preserve grows DimPts to it, as
                    ' with Artworks.
                    cdx = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(0 To cdx)
                    With LandPatrn.DimPts(cdx)
                        .iLyr = LayerNumber.SST
                        .View = "T"
                        ' Both R1 points move down half a line width so the dimension reaches the
                        ' outer edge of the bottom stroke. Align comes from V2 and is negative
                        ' here, while for R2 it comes from V1 and is positive.
                        .PtA.X = pA.X
                        .PtA.Y = pA.Y - ThisDoc.Draft.SilkLn / 2
                        .PtB.X = pB.X
                        .PtB.Y = -LandPatrn.Dimens.halfR2 - ThisDoc.Draft.SilkLn / 2
                        .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                        .Offset = DimMod.Up
                        .Extend = DimMod.Lt
                        .Orient = DimMod.H
                        .Value = "R1"
                    End With
                End If

                If LandPatrn.Dimens.R2 <> 0 Then
                    cdx = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(0 To cdx)
                    With LandPatrn.DimPts(cdx)
                        .iLyr = LayerNumber.SST
                        .View = "T"
                        ' The R2 dimension runs vertically from pC to pD, shifted right by half a
                        ' line width to the outer edge of the stroke.
                        .PtA.X = pC.X + ThisDoc.Draft.SilkLn / 2
                        .PtA.Y = pC.Y
                        .PtB.X = .PtA.X
                        .PtB.Y = pD.Y
                        .Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
                        .Offset = DimMod.Up
                        .Extend = DimMod.DnRt
                        .Orient = DimMod.V
                        .Value = "R2"
                    End With
                End If
            Else
                ' R2 was already set before the between-pad tests failed, so zeroing both extents
                ' and their halves keeps a stale height from being reported.
                LandPatrn.Dimens.R1 = 0
                LandPatrn.Dimens.halfR1 = 0
                LandPatrn.Dimens.R2 = 0
                LandPatrn.Dimens.halfR2 = 0
            End If

            ' Runs whenever the line width is positive, including when SilkOtl is raised.
            AddPostAssyDot()
        End If
    End Sub

End Module
