' Generates the drawing data for a package whose leads run along X into a body and tab that carry
' a round hole: the assembly outline, the silkscreen lines and reference text, and the component
' top-view shapes, each with labelled dimension records. Every shape is appended to
' LandPatrn.Artworks, LandPatrn.Comp or LandPatrn.DimPts by growing the array to the index that
' GetArtworkSize, GetCompArtSize or GetDimArtSize returns and then filling that slot. The routines
' read ThisDoc inputs and must run after LandPatrn pins, dimensions and origin offset are set. The
' last entry of LandPatrn.Pins supplies the Y of the hole and body centre line. CreateAsyOtlH also
' fills AssyRef, and the other routines rely on module values such as BodyLt and TtlBodyLen2.
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleTh_TOCalc

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Draw the Assembly library device outline (forced).</summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	    7/7/2006	Created
    ''' 	    8/7/2008	Modified to allow for the fact that Dxxx sizes must now
    ''' 				    be adjusted to take pad shape into consideration
    ''' 	    05/09/09	Modified to use new assembly options and individual line
    '''                     widths.
    ''' </history>
    ''' ----------------------------------------------------------------------------------------------------
    Private Sub CreateAsyOtlH()
        Dim ArtSize As Integer
        Dim SaveX As Double
        Dim AX As Double
        Dim CircX As sCirc
        Dim iPin As Integer
        Dim iPad As Integer
        Dim NewCtr As sLoc
        Dim BodySize As sLoc
        Dim PadSize As sRect
        Dim strMMM As String

        Dim CtrX As Double

        ' AssyMap picks which tolerance column sizes the outline: 0 uses the maxima, 2 the minima,
        ' and any other value the nominals. strMMM carries the matching suffix into the dimension
        ' labels at the end.
        Select Case ThisDoc.Draft.AssyMap

            Case 0

                ' The outline width is tab T2 plus body B placed end to end, and its height is A.
                ' CtrX starts as M and SaveX as T2, and both are turned into coordinates further
                ' down.
                AssyRef.size.W = ThisDoc.Comp.Dimens.T2.max + ThisDoc.Comp.Dimens.B.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.max
                CtrX = ThisDoc.Comp.Dimens.M.max
                SaveX = ThisDoc.Comp.Dimens.T2.max
                strMMM = My.Resources.String_max

            Case 2

                AssyRef.size.W = ThisDoc.Comp.Dimens.T2.min + ThisDoc.Comp.Dimens.B.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.min
                CtrX = ThisDoc.Comp.Dimens.M.min
                SaveX = ThisDoc.Comp.Dimens.T2.min
                strMMM = My.Resources.String_min

            Case Else

                AssyRef.size.W = ThisDoc.Comp.Dimens.T2.nom + ThisDoc.Comp.Dimens.B.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.nom
                CtrX = ThisDoc.Comp.Dimens.M.nom
                SaveX = ThisDoc.Comp.Dimens.T2.nom
                strMMM = My.Resources.String_nom

        End Select

        ' Rounding comes before halving, so the half sizes match the rounded width and height.
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)

        ' AssyRef is filled in even when the assembly line width is zero or negative; only the
        ' drawing and dimensions are skipped.
        If ThisDoc.Draft.AsyLn <= Zero Then Exit Sub
        ' The hole circle sits at X C1 on the last pin's row and always uses the nominal d2,
        ' whatever AssyMap selected.
        BodySize.X = LandPatrn.Dimens.C1
        BodySize.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        CircX.D = ThisDoc.Comp.Dimens.d2.nom

        ' add outline to shoulder (if any)

        ArtSize = GetArtworkSize()
        ' ReDim Preserve keeps the earlier artwork while adding the slot that the next statement
        ' fills; every later shape repeats this grow-then-assign pattern.
        ReDim Preserve LandPatrn.Artworks(ArtSize)
        LandPatrn.Artworks(ArtSize) = CreateCircle(LayerNumber.ADT, BodySize, DimMod.Top, CircX, ThisDoc.Draft.AsyLn, "", False)

        ' CtrX becomes the absolute X of the outline's right end: the last pin's X plus the chosen
        ' M.
        CtrX = Round5(LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.X + CtrX)

        ' This line sits at CtrX - T2, where the T2 part meets the B part. It starts halfH below
        ' the pin row and gets (0, H) as its second point argument, so it covers the outline
        ' height.
        BodySize.X = CtrX - SaveX
        BodySize.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y - AssyRef.size.halfH
        NewCtr.X = Zero
        NewCtr.Y = AssyRef.size.H
        ArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(ArtSize)
        LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.ADT, BodySize, DimMod.Top, NewCtr, ThisDoc.Draft.AsyLn, "")

        ' SaveX is now the centre of the outline rectangle and AX its left edge. For example, with
        ' CtrX 15, W 11.7 and halfW 5.85, SaveX is 9.15 and AX is 3.3 before Round5.
        SaveX = Round5(CtrX - AssyRef.size.halfW)
        AX = Round5(CtrX - AssyRef.size.W)
        BodySize.X = SaveX
        BodySize.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        PadSize.size.W = AssyRef.size.W         ' for assembly outline use lead width in board plane
        PadSize.size.H = AssyRef.size.H         ' for assembly outline use lead height perpendicular to the board
        ArtSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(ArtSize)
        LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.ADT, BodySize, DimMod.Top, PadSize, ThisDoc.Draft.AsyLn, "", False)
        ' add outline to each pad (if any) to account for furcation
        If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
            For iPin = 1 To ThisDoc.Comp.Pins.SigPos
                If LandPatrn.Pins(iPin).bShow Then
                    BodySize.X = LandPatrn.Pins(iPin).Loc.X
                    BodySize.Y = LandPatrn.Pins(iPin).Loc.Y
                    ArtSize = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(ArtSize)
                    CircX.D = LandPatrn.PadStacks(iPad).Hole.DX
                    ' The circle and the square both take X1 as their size.
                    CircX.D = LandPatrn.Dimens.X1
                    PadSize.size.W = LandPatrn.Dimens.X1
                    PadSize.size.H = LandPatrn.Dimens.X1
                    ' Pin 1 follows Pin1Shape and the other pins follow PadShape. 0 gives a circle
                    ' and any other value a square.
                    If iPin = 1 Then
                        If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
                            LandPatrn.Artworks(ArtSize) = CreateCircle(LayerNumber.ADT, BodySize, DimMod.Top, CircX, ThisDoc.Draft.AsyLn, "", False)
                        Else
                            LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.ADT, BodySize, DimMod.Top, PadSize, ThisDoc.Draft.AsyLn, "", False)
                        End If
                    Else
                        If ThisDoc.Proc.Setting.PadShape = 0 Then
                            LandPatrn.Artworks(ArtSize) = CreateCircle(LayerNumber.ADT, BodySize, DimMod.Top, CircX, ThisDoc.Draft.AsyLn, "", False)
                        Else
                            LandPatrn.Artworks(ArtSize) = CreateRect(LayerNumber.ADT, BodySize, DimMod.Top, PadSize, ThisDoc.Draft.AsyLn, "", False)
                        End If
                    End If
                    ' The X argument is the distance from the pad centre to AX, the outline's left
                    ' edge. With AX 3.3 and a pin at X 0, it is 3.3.
                    NewCtr.X = Round5(AX - BodySize.X)
                    NewCtr.Y = Zero
                    ArtSize = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(ArtSize)
                    LandPatrn.Artworks(ArtSize) = CreateLine(LayerNumber.ADT, BodySize, DimMod.Top, NewCtr, ThisDoc.Draft.AsyLn, "")
                End If
            Next iPin
        End If

        ' PadSize goes back to the outline size because the pad loop may have overwritten it with
        ' X1.
        PadSize.size.W = AssyRef.size.W
        PadSize.size.H = AssyRef.size.H
        PadSize.size.halfW = CalcHalf(PadSize.size.W)
        PadSize.size.halfH = CalcHalf(PadSize.size.H)
        ' The vertical A dimension sits at the outline's right end, CtrX, and spans its full
        ' height around the origin-offset Y.
        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        LandPatrn.DimPts(ArtSize).PtA.X = CtrX
        LandPatrn.DimPts(ArtSize).PtA.Y = -LandPatrn.OriginOffset.Y - PadSize.size.halfH
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + PadSize.size.H
        ' The A dimension is aligned half of V1 plus the body outline width to the right, shifted
        ' by the origin offset in X.
        LandPatrn.DimPts(ArtSize).Align = LandPatrn.OriginOffset.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Dn
        LandPatrn.DimPts(ArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "A" & strMMM

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        ' The horizontal dimension spans SaveX ± halfW, which is AX to CtrX, the full T2 + B
        ' width, along the outline's lower edge.
        LandPatrn.DimPts(ArtSize).PtA.X = SaveX - PadSize.size.halfW
        LandPatrn.DimPts(ArtSize).PtA.Y = -AssyRef.size.halfH -
                                             LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(ArtSize).PtB.X = SaveX + PadSize.size.halfW
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y
        ' Alignment is half of V2 plus the courtyard line width below the pattern, shifted by the
        ' origin offset in Y.
        LandPatrn.DimPts(ArtSize).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2) -
                                            LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        ' The label names both parts with the chosen suffix, for example B and T2 each followed by
        ' the max suffix when AssyMap is 0.
        LandPatrn.DimPts(ArtSize).Value = "B" & strMMM & " + T2" & strMMM
    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Add silkscreen lines.</summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	    7/7/2006	Created
    '''         01/18/08    Modified silk gap to avoid silk crossing pads.
    ''' </history>
    ''' ----------------------------------------------------------------------------------------------------
    Private Sub AddSilkH()
        Dim PL As sLine
        Dim PinLast As sLoc
        Dim SilkGap As Double
        Dim lArtIndex As Integer
        Dim dX2 As Double               ' pad distance relative to pad 1 in X
        Dim iPin As Integer
        Dim BodySize As sLoc
        Dim PadSize As sRect
        Dim dX As Double

        ' The gap is twice the silk line width. It goes to both CreateGenericSilkLines and
        ' CreateSegment so the silk keeps clear of the pads.
        SilkGap = 2 * ThisDoc.Draft.SilkLn
        ' The silk rectangle's centre X is L1 + M less TtlBodyLen2, moved further left by S1 when
        ' S1 is negative. Y follows the origin offset.
        BodySize.X = Round5(ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Comp.Dimens.M.nom - TtlBodyLen2)
        If ThisDoc.Comp.Dimens.S1.nom < Zero Then
            BodySize.X = BodySize.X + ThisDoc.Comp.Dimens.S1.nom
        End If
        BodySize.Y = LandPatrn.OriginOffset.Y
        PadSize.size.W = LandPatrn.Dimens.R1       ' pad width R1
        PadSize.size.H = LandPatrn.Dimens.R2       ' pad height R2
        PadSize.size.halfW = CalcHalf(PadSize.size.W)
        PadSize.size.halfH = CalcHalf(PadSize.size.H)
        ' dX is the silk rectangle's left edge and serves as the start X of every pad line below.
        dX = BodySize.X - PadSize.size.halfW

        ' Dimension (Top view - silk layer)
        CreateGenericSilkLines(BodySize, PadSize, PinLast, PinLast, SilkGap, 0)

        ' The R1 dimension runs across the rectangle's width along its lower edge and is aligned
        ' below the pattern by half of V2 plus the silk line width.
        lArtIndex = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(lArtIndex)
        LandPatrn.DimPts(lArtIndex).iLyr = LayerNumber.SST
        LandPatrn.DimPts(lArtIndex).View = "T"
        LandPatrn.DimPts(lArtIndex).PtA.X = BodySize.X - PadSize.size.halfW
        LandPatrn.DimPts(lArtIndex).PtA.Y = -PadSize.size.halfH - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(lArtIndex).PtB.X = BodySize.X + PadSize.size.halfW
        LandPatrn.DimPts(lArtIndex).PtB.Y = LandPatrn.DimPts(lArtIndex).PtA.Y
        LandPatrn.DimPts(lArtIndex).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2) -
                                             LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(lArtIndex).Offset = DimMod.Up
        LandPatrn.DimPts(lArtIndex).Extend = DimMod.Rt
        LandPatrn.DimPts(lArtIndex).Orient = DimMod.H
        LandPatrn.DimPts(lArtIndex).Value = "R1"

        ' The R2 dimension runs up the rectangle's right edge and is aligned to the right by half
        ' of V1 plus the silk line width.
        lArtIndex = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(lArtIndex)
        LandPatrn.DimPts(lArtIndex).iLyr = LayerNumber.SST
        LandPatrn.DimPts(lArtIndex).View = "T"
        LandPatrn.DimPts(lArtIndex).PtA.X = BodySize.X + PadSize.size.halfW
        LandPatrn.DimPts(lArtIndex).PtA.Y = -PadSize.size.halfH - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(lArtIndex).PtB.X = LandPatrn.DimPts(lArtIndex).PtA.X
        LandPatrn.DimPts(lArtIndex).PtB.Y = PadSize.size.halfH - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(lArtIndex).Align = (LandPatrn.Dimens.V1 +
                                             ThisDoc.Draft.SilkLn) / 2 +
                                             LandPatrn.OriginOffset.X
        LandPatrn.DimPts(lArtIndex).Offset = DimMod.Rt
        LandPatrn.DimPts(lArtIndex).Extend = DimMod.DnRt
        LandPatrn.DimPts(lArtIndex).Orient = DimMod.V
        LandPatrn.DimPts(lArtIndex).Value = "R2"

        ' horizontal pad lines
        dX2 = LandPatrn.Dimens.halfX1 + TWO * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
        PL.Startpoint.X = dX

        ' Each shown pin gets one horizontal segment at its own Y, from dX to its end point; pins
        ' with bShow False get none.
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(iPin).bShow Then
                PL.Startpoint.Y = LandPatrn.Pins(iPin).Loc.Y
                PL.Endpoint.Y = PL.Startpoint.Y
                PL.Endpoint.X = Round5(LandPatrn.Pins(iPin).Loc.X + dX2)
                CreateSegment(PL, SilkGap)
            End If
        Next iPin
    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Add silkscreen text.</summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	    7/7/2006	Created
    ''' 	    11/20/2006	Modified to have text height derived from text width
    '''                     maintaining a constant width to height ratio.
    '''         9/12/07     Changed variable name of text height percentage from TxPct to Ratio.
    '''         06/03/08    Modified the "G" position to be centered with respect to the feature.
    '''         05/09/09    Added prefix of "REF DES - " to the RefDes text in the SIlk layer.
    ''' </history>
    ''' ----------------------------------------------------------------------------------------------------
    Private Sub AddSilkTextH()
        Dim BodySize As sLoc
        Dim SilkHyt As Double
        Dim SilkWid As Double
        Dim SilkTxtAngle As Integer
        Dim ArtSize As Integer

        ' The reference text is anchored at the middle of the body: BodyLt plus half of B, on the
        ' origin-offset Y.
        BodySize.X = BodyLt + ThisDoc.Comp.Dimens.B.half
        BodySize.Y = LandPatrn.OriginOffset.Y

        SilkHyt = ThisDoc.Draft.SilkTxt.H
        SilkTxtAngle = Zero

        ' Ratio is a percentage of the text height. For example, height 1.0 with Ratio 10 gives
        ' width 0.1 before Round5.
        SilkWid = ThisDoc.Draft.SilkTxt.Ratio * SilkHyt / 100
        SilkWid = Round5(SilkWid)

        ' A zero or negative text height adds no text artwork.
        If SilkHyt > Zero Then
            ArtSize = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(ArtSize)
            LandPatrn.Artworks(ArtSize) = CreateText(LayerNumber.SST, BodySize, "T", SilkHyt, SilkWid, SilkTxtAngle, strRefDes)
        End If

    End Sub

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Draw the top view land pattern (forced).</summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	    7/7/2006	Created
    ''' </history>
    ''' ----------------------------------------------------------------------------------------------------
    Private Sub AddTO220HCompTop()

        ' draw component body

        Dim ArtSize As Integer
        Dim CircX As sCirc
        Dim iPin As Integer
        Dim NewCtr As sLoc
        Dim PadSize As sRect
        Dim PinDelta As Double
        Dim TabDelta As Double
        Dim BodyY As Double

        ' pad circle
        NewCtr.X = LandPatrn.Dimens.C1    ' center at origin including origin offset
        ' The Y of the last pad gives the centre line that the hole and the body rectangles share.
        NewCtr.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        CircX.D = ThisDoc.Comp.Dimens.d2.nom

        ' Component-layer shapes are drawn with zero line width.
        ArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ArtSize)
        LandPatrn.Comp(ArtSize) = CreateCircle(LayerNumber.Comp, NewCtr, DimMod.Top, CircX, Zero, "", False)

        ' The T2 rectangle is centred so that its right edge lands on C1 + M. For example, C1 0, M
        ' 15 and T2 1.3 centre it at 14.35, spanning 13.7 to 15.
        NewCtr.X = LandPatrn.Dimens.C1 + ThisDoc.Comp.Dimens.M.nom - ThisDoc.Comp.Dimens.T2.half
        PadSize.size.W = ThisDoc.Comp.Dimens.T2.nom
        PadSize.size.H = ThisDoc.Comp.Dimens.A.nom

        ArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ArtSize)
        LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, NewCtr, DimMod.Top, PadSize, Zero, "", False)

        ' The B rectangle is placed directly left of the T2 rectangle, with its right edge at C1 +
        ' M - T2.
        NewCtr.X = LandPatrn.Dimens.C1 + ThisDoc.Comp.Dimens.M.nom - ThisDoc.Comp.Dimens.T2.nom - ThisDoc.Comp.Dimens.B.half
        NewCtr.Y = LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y
        PadSize.size.W = ThisDoc.Comp.Dimens.B.nom
        PadSize.size.H = ThisDoc.Comp.Dimens.A.nom

        ArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ArtSize)
        LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, NewCtr, DimMod.Top, PadSize, Zero, "", False)

        ' heatsink bottom rectangle
        PadSize.size.W = ThisDoc.Comp.Dimens.B.nom - (ThisDoc.Comp.Dimens.B.nom - BatK)
        PadSize.size.H = ThisDoc.Comp.Dimens.A.nom - (ThisDoc.Comp.Dimens.A.nom - AatK)

        ArtSize = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(ArtSize)
        LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, NewCtr, DimMod.Top, PadSize, Zero, "", False)

        ' Each shown pin gets a T1 by W1 lead rectangle at its pad. LastPinIsEven ends up holding
        ' the parity of the last shown pin's Map.
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(iPin).bShow Then
                LastPinIsEven = nIsEven(LandPatrn.Pins(iPin).Map)
                NewCtr.X = LandPatrn.Pins(iPin).Loc.X
                NewCtr.Y = LandPatrn.Pins(iPin).Loc.Y
                PadSize.size.W = ThisDoc.Comp.Dimens.T1.nom
                PadSize.size.H = ThisDoc.Comp.Dimens.W1.nom

                ArtSize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(ArtSize)
                LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, NewCtr, DimMod.Top, PadSize, Zero, "H", False)
            End If
        Next iPin

        PadSize.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' BodyY starts at the Y of the component's last signal pin and can only grow in the next
        ' loop.
        BodyY = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y

        ' TabDelta is S1 when S1 is negative and otherwise zero. It is the left X of the L
        ' dimension and the X that the BodyY test matches.
        If ThisDoc.Comp.Dimens.S1.nom < Zero Then
            TabDelta = ThisDoc.Comp.Dimens.S1.nom
        Else
            TabDelta = Zero
        End If

        For iPin = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(iPin).bShow Then
                ' This rectangle runs from the lead's left end to BodyLt. For example, BodyLt 5, a
                ' pin at X 0 and T1.half 0.4 give width 5.4 centred at 2.3, spanning -0.4 to 5.
                PadSize.size.W = BodyLt - LandPatrn.Pins(iPin).Loc.X + ThisDoc.Comp.Dimens.T1.half
                PadSize.size.halfW = CalcHalf(PadSize.size.W)
                NewCtr.Y = LandPatrn.Pins(iPin).Loc.Y
                NewCtr.X = BodyLt - PadSize.size.halfW
                ' BodyY is raised to the Y of any pin whose component X equals TabDelta, so the L
                ' dimension measures from the outermost such pin.
                If ThisDoc.Comp.Pins.Pin(iPin).Loc.X = TabDelta And NewCtr.Y > BodyY Then
                    BodyY = NewCtr.Y
                End If
                ArtSize = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(ArtSize)
                LandPatrn.Comp(ArtSize) = CreateRect(LayerNumber.Comp, NewCtr, DimMod.Top, PadSize, Zero, "", False) ' extend lead patrn past body to body edge for e-test
            End If
        Next iPin

        ' PinDelta is the shared alignment below the pattern for the L and M dimensions.
        PinDelta = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2) - LandPatrn.OriginOffset.Y

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        ' L runs from TabDelta at the lead row's outer edge to the hole centre at C1.
        LandPatrn.DimPts(ArtSize).PtA.X = TabDelta
        LandPatrn.DimPts(ArtSize).PtA.Y = -BodyY - ThisDoc.Comp.Dimens.W1.half
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.Dimens.C1            ' center at origin including origin offset
        LandPatrn.DimPts(ArtSize).PtB.Y = -ThisDoc.Comp.Dimens.A.half - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(ArtSize).Align = PinDelta
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Lt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "L"

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        ' M runs from the hole centre at C1 to C1 + M, the tab's right end.
        LandPatrn.DimPts(ArtSize).PtA.X = LandPatrn.Dimens.C1            ' center at origin including origin offset
        LandPatrn.DimPts(ArtSize).PtA.Y = -LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.DimPts(ArtSize).PtA.X + ThisDoc.Comp.Dimens.M.nom
        LandPatrn.DimPts(ArtSize).PtB.Y = -ThisDoc.Comp.Dimens.A.half - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(ArtSize).Align = PinDelta
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Up
        LandPatrn.DimPts(ArtSize).Extend = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.H
        LandPatrn.DimPts(ArtSize).Value = "M"

        ArtSize = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(ArtSize)
        LandPatrn.DimPts(ArtSize).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(ArtSize).View = DimMod.Top
        ' The vertical d dimension sits at the hole centre and spans the hole diameter, aligned
        ' right of the pattern.
        LandPatrn.DimPts(ArtSize).PtA.X = LandPatrn.Dimens.C1        ' center at origin including origin offset
        LandPatrn.DimPts(ArtSize).PtA.Y = -ThisDoc.Comp.Dimens.d2.half - LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(ArtSize).PtB.X = LandPatrn.Dimens.C1
        LandPatrn.DimPts(ArtSize).PtB.Y = LandPatrn.DimPts(ArtSize).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
        LandPatrn.DimPts(ArtSize).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2 +
                                           LandPatrn.OriginOffset.X
        LandPatrn.DimPts(ArtSize).Offset = DimMod.Rt
        LandPatrn.DimPts(ArtSize).Extend = DimMod.DnRt
        LandPatrn.DimPts(ArtSize).Orient = DimMod.V
        LandPatrn.DimPts(ArtSize).Value = "d"

    End Sub

End Module
