' Appends outline art and dimension records for a TO220 drawn in horizontal orientation: the
' tab-end (front) view, the side view, and the pad X dimension of the top view. Every shape goes
' into LandPatrn.Comp and every dimension into LandPatrn.DimPts. Each one is added by asking
' GetCompArtSize or GetDimArtSize for an index, growing the array to it with ReDim Preserve, then
' filling that slot. The module-level values TabLt, TabRt, TabTh, BodyLt, BoardTh, BatK, AatK and
' LastPinIsEven must already hold this part's geometry. Art Y values are positive above the board,
' while dimension points use negated Y.
Option Strict Off
Option Explicit On

Imports LPCore.Data.Structures
Imports LP_Misc
Imports LP_Wizard.Globals


Partial Module ModuleTh_TOCalc

  ''' <summary>
  ''' Draws the front view as a tab rectangle, two tab-hole lines, the chamfered body, the bent
  ''' leads of pins 1 and 2, and then the H, B, T2, T1 and S dimensions.
  ''' </summary>
  Private Sub AddTO220HCompFront()

    ' Build the tab end view of the TO220 in horizontal orientation
    Dim iPin, iArt As Integer
    Dim Pt, W, PT2 As sLoc
    Dim Rect As sRect

    ' W is the rectangle's middle: half a T2 left of TabRt and half of TabTh above BoardTh, so the
    ' tab spans TabRt − T2 to TabRt and rests on the board.
    Rect.size.W = ThisDoc.Comp.Dimens.T2.nom
    Rect.size.H = TabTh
    W.X = TabRt - ThisDoc.Comp.Dimens.T2.half
    W.Y = (Rect.size.H / 2) + BoardTh
    iArt = GetCompArtSize()
    ' Each piece of art is added the same way: take the index, grow the array with Preserve so
    ' earlier art stays, then fill that slot.
    ReDim Preserve LandPatrn.Comp(iArt)
    LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, W, DimMod.Front, Rect, 0, "", False)
    ' Two vertical lines, TabTh tall and d2.nom apart, centred on C1 and drawn in the "H" style.
    W.X = LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.d2.half
    W.Y = BoardTh
    PT2.X = 0
    PT2.Y = TabTh
    iArt = GetCompArtSize()
    ReDim Preserve LandPatrn.Comp(iArt)
    LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, W, DimMod.Front, PT2, 0, "H")
    W.X = W.X + ThisDoc.Comp.Dimens.d2.nom
    iArt = GetCompArtSize()
    ReDim Preserve LandPatrn.Comp(iArt)
    LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, W, DimMod.Front, PT2, 0, "H")


    ' Build the Body in the end view of the TO220 in horizontal orientation
    W.X = BodyLt + (ThisDoc.Comp.Dimens.B.nom - BatK) / 2
    W.Y = ThisDoc.Comp.Dimens.K.min + BoardTh
    Dim Poly(5) As sPlySgmnt
    For iPin = 0 To UBound(Poly)
      Poly(iPin).Type = Shape.Line.Name
    Next
    ' Each endpoint is an offset from W, not from the previous point, since Poly(2).X returns to 0
    ' and Poly(5).Y to 0. With B=10, BatK=8, H1=9, K=1, T1=1 the points are (−1,3.5), (−1,4.5),
    ' (0,8), (8,8), (9,4.5) and (9,0). The body is 10 wide only in a T1-thick band centred at
    ' (H1+K)/2 and narrows to BatK at the bottom and top.
    Poly(0).Line.Endpoint.X = -(ThisDoc.Comp.Dimens.B.nom - BatK) / 2
    Poly(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - ThisDoc.Comp.Dimens.T1.half
    Poly(1).Line.Endpoint.X = Poly(0).Line.Endpoint.X
    Poly(1).Line.Endpoint.Y = Poly(0).Line.Endpoint.Y + ThisDoc.Comp.Dimens.T1.nom
    Poly(2).Line.Endpoint.X = -Poly(1).Line.Endpoint.X + Poly(0).Line.Endpoint.X
    Poly(2).Line.Endpoint.Y = Poly(1).Line.Endpoint.Y + Poly(0).Line.Endpoint.Y
    Poly(3).Line.Endpoint.X = Poly(2).Line.Endpoint.X + BatK
    Poly(3).Line.Endpoint.Y = Poly(2).Line.Endpoint.Y
    Poly(4).Line.Endpoint.X = Poly(3).Line.Endpoint.X - Poly(0).Line.Endpoint.X
    Poly(4).Line.Endpoint.Y = Poly(3).Line.Endpoint.Y - Poly(0).Line.Endpoint.Y
    Poly(5).Line.Endpoint.X = Poly(4).Line.Endpoint.X
    Poly(5).Line.Endpoint.Y = 0
    iArt = GetCompArtSize()
    ReDim Preserve LandPatrn.Comp(iArt)
    LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, W, DimMod.Front, Poly, 0, 0, True, "", False)

    ' Build the Body of the leads in the end view of the TO220 in horizontal orientation

    ' Chose the pin(s) with the least x-location
    Dim PinLeastX As Double
    If ThisDoc.Comp.Pins.Pin(1).Loc.X < ThisDoc.Comp.Pins.Pin(2).Loc.X Then
      PinLeastX = ThisDoc.Comp.Pins.Pin(1).Loc.X
    Else
      PinLeastX = ThisDoc.Comp.Pins.Pin(2).Loc.X
    End If

    ' Build the holder in the TO220 tab's hole
    If LastPinIsEven Then
      AddFrontViewLeadH(1, False)
      AddFrontViewLeadH(2, True)
      AddFrontViewLeadH(2, False)
    Else
      AddFrontViewLeadH(2, False)
      AddFrontViewLeadH(1, True)
      AddFrontViewLeadH(1, False)
    End If

    ' Build dimensions in the end view of the TO220 in horizontal orientation
    Dim ArtPt, ChoosenPinPt As sLoc

    ' H is measured from the board surface (−BoardTh) down to −H1.max − BoardTh in dimension
    ' coordinates, which are negated in Y.
    ArtPt.Y = -ThisDoc.Comp.Dimens.H1.max - BoardTh
    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Front
    ' This X matches the body's widest left edge only if TabLt lies B to the right of BodyLt, as
    ' the B dimension below assumes.
    LandPatrn.DimPts(iArt).PtA.X = TabLt - (ThisDoc.Comp.Dimens.B.nom - BatK) / 2
    LandPatrn.DimPts(iArt).PtA.Y = ArtPt.Y
    LandPatrn.DimPts(iArt).PtB.X = TabRt
    LandPatrn.DimPts(iArt).PtB.Y = -BoardTh
    LandPatrn.DimPts(iArt).Align = TabRt
    LandPatrn.DimPts(iArt).Offset = DimMod.Rt
    LandPatrn.DimPts(iArt).Extend = DimMod.DnRt
    LandPatrn.DimPts(iArt).Orient = DimMod.V
    LandPatrn.DimPts(iArt).Value = "H"

    ' B runs from BodyLt to TabLt at the top of the lead band, (H1+K)/2 + T1/2 above the board,
    ' and is aligned with the top of the body.
    ArtPt.Y = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + ThisDoc.Comp.Dimens.T1.half + BoardTh
    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Front
    LandPatrn.DimPts(iArt).PtA.X = BodyLt
    LandPatrn.DimPts(iArt).PtA.Y = -ArtPt.Y
    LandPatrn.DimPts(iArt).PtB.X = TabLt
    LandPatrn.DimPts(iArt).PtB.Y = -ArtPt.Y
    LandPatrn.DimPts(iArt).Align = -ThisDoc.Comp.Dimens.H1.max - BoardTh
    LandPatrn.DimPts(iArt).Offset = DimMod.Up
    LandPatrn.DimPts(iArt).Extend = DimMod.Lt
    LandPatrn.DimPts(iArt).Orient = DimMod.H
    LandPatrn.DimPts(iArt).Value = "B"

    ' T2 spans the tab along the board surface and is placed below it.
    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Front
    LandPatrn.DimPts(iArt).PtA.X = TabLt
    LandPatrn.DimPts(iArt).PtA.Y = -BoardTh
    LandPatrn.DimPts(iArt).PtB.X = TabRt
    LandPatrn.DimPts(iArt).PtB.Y = LandPatrn.DimPts(iArt).PtA.Y
    LandPatrn.DimPts(iArt).Align = -BoardTh
    LandPatrn.DimPts(iArt).Offset = DimMod.Dn
    LandPatrn.DimPts(iArt).Extend = DimMod.Rt
    LandPatrn.DimPts(iArt).Orient = DimMod.H
    LandPatrn.DimPts(iArt).Value = "T2"

    ' T1 and S are both measured from whichever of pins 1 and 2 has the smaller X, at Y = 0.
    ArtPt.Y = 0
    ' Chose the pin(s) with the least x-location
    If ThisDoc.Comp.Pins.Pin(1).Loc.X < ThisDoc.Comp.Pins.Pin(2).Loc.X Then
      ArtPt.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
    Else
      ArtPt.X = ThisDoc.Comp.Pins.Pin(2).Loc.X
    End If

    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Front
    LandPatrn.DimPts(iArt).PtA.X = ArtPt.X
    LandPatrn.DimPts(iArt).PtA.Y = ArtPt.Y
    LandPatrn.DimPts(iArt).PtB.X = ArtPt.X + ThisDoc.Comp.Dimens.T1.nom
    LandPatrn.DimPts(iArt).PtB.Y = ArtPt.Y
    LandPatrn.DimPts(iArt).Align = ArtPt.Y
    LandPatrn.DimPts(iArt).Offset = DimMod.Dn
    LandPatrn.DimPts(iArt).Extend = DimMod.Lt
    LandPatrn.DimPts(iArt).Orient = DimMod.H
    LandPatrn.DimPts(iArt).Value = "T1"

    '   S standoff height, K - BoardTh
    iArt = GetDimArtSize()
    ' The doubled Dn offset puts S one step further out than T1, which uses the same start point,
    ' so the two do not overlap.
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Front
    LandPatrn.DimPts(iArt).PtA.X = ArtPt.X
    LandPatrn.DimPts(iArt).PtA.Y = ArtPt.Y
    LandPatrn.DimPts(iArt).PtB.X = ArtPt.X + System.Math.Abs(ThisDoc.Comp.Dimens.S1.nom)
    LandPatrn.DimPts(iArt).PtB.Y = ArtPt.Y
    LandPatrn.DimPts(iArt).Align = ArtPt.Y
    LandPatrn.DimPts(iArt).Offset = DimMod.Dn + DimMod.Dn
    LandPatrn.DimPts(iArt).Extend = DimMod.Rt
    LandPatrn.DimPts(iArt).Orient = DimMod.H
    LandPatrn.DimPts(iArt).Value = "S"
  End Sub

  ''' <summary>
  ''' Draws one lead in the front view as a bent shape with thickness T1.nom, anchored at BodyLt on
  ''' Y = 0. Fill selects a filled or outline drawing.
  ''' </summary>
  Private Sub AddFrontViewLeadH(ByVal iPin As Integer, ByVal Fill As Boolean)
    Dim Pt As sLoc
    Dim Rect As sRect
    Pt.Y = 0
    Pt.X = BodyLt

    ' The lead rises to the top of the T1 band. For example, H1.max=9, K.min=1 and T1.half=0.5
    ' give 5 + 0.5 = 5.5 before rounding.
    Rect.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + ThisDoc.Comp.Dimens.T1.half
    Rect.size.H = Rounding.Round5(Rect.size.H)   ' Round up the height to nearest 5th place decimal
    ' The width is the run from the body's left edge back to this pin's X, so a pin at X=−2 with
    ' BodyLt=3 gives 5.
    Rect.size.W = (BodyLt - ThisDoc.Comp.Pins.Pin(iPin).Loc.X)

    ' A True result from AddBentTOH marks the pattern as having an impossible dimension; drawing
    ' continues anyway.
    If AddBentTOH(Pt, ThisDoc.Comp.Dimens.T1.nom, Rect, 0, False, DimMod.Front, Fill) Then
      LandPatrn.Err.ImpossibleDim = True
    End If
  End Sub

  ''' <summary>
  ''' Draws the side view: a body profile polyline, one rectangle or marker per signal pin with gap
  ''' lines between them, and the A, P and W dimensions.
  ''' </summary>
  Private Sub AddTO220HCompSide()

    Dim Pt, tmpPt, PinPt, W, PT2 As sLoc
    Dim bFirstPin As Boolean
    Dim dPin1Y As Double
    Dim Rect As sRect
    Dim iLine As Integer
    Dim iPin, iArt As Integer
    Dim Tmp, Th As Double

    bFirstPin = True
    ' In this view X is height above the board, so drawing starts at standoff K, and Y starts at
    ' pin 1's upper edge.
    PinPt.X = ThisDoc.Comp.Dimens.K.min + BoardTh
    PinPt.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y + ThisDoc.Comp.Dimens.W1.half

    Dim Lines(8) As sPlySgmnt
    For iLine = 0 To 8
      Lines(iLine).Type = Shape.Line.Name
    Next

    ' Th is the body height below the T1 band, and Tmp is the inset on each side of width A that
    ' leaves width AatK at the top and bottom.
    Th = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - ThisDoc.Comp.Dimens.T1.half
    Tmp = (ThisDoc.Comp.Dimens.A.nom - AatK) / 2
    Lines(0).Line.Endpoint.X = 0
    ' As in the front view, endpoints are offsets from PinPt. Lines(1) to Lines(6) span A in Y at
    ' the T1 band, and Lines(3) to Lines(4) span AatK. The X reach 2·Th + T1 equals H1.max − K.min
    ' when T1.nom is twice T1.half.
    Lines(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.A.half + LandPatrn.OriginOffset.Y) - PinPt.Y - Tmp
    Lines(1).Line.Endpoint.X = Th
    Lines(1).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y + Tmp
    Lines(2).Line.Endpoint.X = Lines(1).Line.Endpoint.X + ThisDoc.Comp.Dimens.T1.nom
    Lines(2).Line.Endpoint.Y = Lines(1).Line.Endpoint.Y
    Lines(3).Line.Endpoint.X = Lines(2).Line.Endpoint.X + Th
    Lines(3).Line.Endpoint.Y = Lines(0).Line.Endpoint.Y
    Lines(4).Line.Endpoint.X = Lines(3).Line.Endpoint.X
    Lines(4).Line.Endpoint.Y = Lines(3).Line.Endpoint.Y - AatK
    Lines(5).Line.Endpoint.X = Lines(2).Line.Endpoint.X
    Lines(5).Line.Endpoint.Y = Lines(4).Line.Endpoint.Y - Tmp
    Lines(6).Line.Endpoint.X = Lines(1).Line.Endpoint.X
    Lines(6).Line.Endpoint.Y = Lines(5).Line.Endpoint.Y
    Lines(7).Line.Endpoint.X = Lines(0).Line.Endpoint.X
    Lines(7).Line.Endpoint.Y = Lines(6).Line.Endpoint.Y + Tmp
    Lines(8).Line.Endpoint.X = Lines(0).Line.Endpoint.X
    Lines(8).Line.Endpoint.Y = Lines(7).Line.Endpoint.Y + Lines(0).Line.Endpoint.Y

    ' Th is reused as the body's mid-height above the board, which is where the A dimension is
    ' placed.
    Th = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + BoardTh
    iArt = GetCompArtSize()
    ReDim Preserve LandPatrn.Comp(iArt)
    LandPatrn.Comp(iArt) = CreatePoly(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, Lines, 0, 0, False, "", False)

    ' Draw the Leads Body

    Rect.size.W = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + ThisDoc.Comp.Dimens.T1.half + BoardTh
    Rect.size.H = ThisDoc.Comp.Dimens.W1.nom

    ' Generate the pad spacing between pads, not the pitch between pads
    Tmp = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
    For iPin = 1 To ThisDoc.Comp.Pins.SigPos
      PinPt.Y = ThisDoc.Comp.Pins.Pin(iPin).Loc.Y

      ' Shown pins get a solid rectangle centred at half its height, so it starts at X = 0.
      If ThisDoc.Comp.Pins.Pin(iPin).bShow Then  ' If bShow is OFF this is subject to change
        PinPt.X = Rect.size.W / 2
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, Rect, 0, "", False)
        PinPt.X = ThisDoc.Comp.Dimens.T1.nom
        If bFirstPin Then
          bFirstPin = False
          ' dPin1Y keeps the negated Y of the first pin drawn as a rectangle, for the W dimension.
          ' It stays 0 if none is drawn.
          dPin1Y = -PinPt.Y
        End If
        PinPt.Y = PinPt.Y - ThisDoc.Comp.Dimens.W1.half
        tmpPt.X = 0
        tmpPt.Y = ThisDoc.Comp.Dimens.W1.nom
      ElseIf iPin = 1 Or iPin = 2 Then
        PinPt.X = Rect.size.W / 2
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateRect(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, Rect, 0, "H", False)
        If bFirstPin Then
          bFirstPin = False
          dPin1Y = -PinPt.Y
        End If
        PinPt.Y = PinPt.Y - ThisDoc.Comp.Dimens.W1.half
      Else
        PinPt.X = BoardTh
        PinPt.Y = PinPt.Y - ThisDoc.Comp.Dimens.W1.half
        tmpPt.X = 0
        tmpPt.Y = ThisDoc.Comp.Dimens.W1.nom
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, tmpPt, 0, "")
      End If
      ' These lines start at the pin's lower edge and run down by the gap Tmp at height K, joining
      ' this lead to the next across the gap.
      If iPin < ThisDoc.Comp.Pins.B Then
        PinPt.X = ThisDoc.Comp.Dimens.K.min + BoardTh
        tmpPt.Y = -Tmp
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, tmpPt, 0, "")
      End If
      If iPin < ThisDoc.Comp.Pins.SigPos Then
        PinPt.X = ThisDoc.Comp.Dimens.K.min + BoardTh
        tmpPt.X = 0
        tmpPt.Y = -Tmp
        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)
        LandPatrn.Comp(iArt) = CreateLine(LPCore.LayerNumber.Comp, PinPt, DimMod.Side, tmpPt, 0, "")
      End If
    Next

    ' Build the dimensions in the side view of the TO220 in horizontal orientation
    ' A height
    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Side
    ' A is drawn vertically at the body's mid-height and spans the full body width, symmetric
    ' about the origin offset.
    LandPatrn.DimPts(iArt).PtA.X = Th
    LandPatrn.DimPts(iArt).PtA.Y = -ThisDoc.Comp.Dimens.A.half - LandPatrn.OriginOffset.Y
    LandPatrn.DimPts(iArt).PtB.X = Th
    LandPatrn.DimPts(iArt).PtB.Y = LandPatrn.DimPts(iArt).PtA.Y + ThisDoc.Comp.Dimens.A.nom
    LandPatrn.DimPts(iArt).Align = ThisDoc.Comp.Dimens.H1.max + BoardTh
    LandPatrn.DimPts(iArt).Offset = DimMod.Rt
    LandPatrn.DimPts(iArt).Extend = DimMod.UpRt
    LandPatrn.DimPts(iArt).Orient = DimMod.V
    LandPatrn.DimPts(iArt).Value = "A"

    ' The pitch between pins 1 and 2 is only dimensioned when there are at least two signal pins.
    ' Its doubled Lt offset keeps it outside W.
    If ThisDoc.Comp.Pins.SigPos >= 2 Then
      Tmp = 0
      iArt = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(iArt)
      LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
      LandPatrn.DimPts(iArt).View = DimMod.Side
      LandPatrn.DimPts(iArt).PtA.X = Tmp
      LandPatrn.DimPts(iArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
      LandPatrn.DimPts(iArt).PtB.X = Tmp
      LandPatrn.DimPts(iArt).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
      LandPatrn.DimPts(iArt).Align = Tmp
      LandPatrn.DimPts(iArt).Offset = DimMod.Lt + DimMod.Lt
      LandPatrn.DimPts(iArt).Extend = DimMod.DnLt
      LandPatrn.DimPts(iArt).ForceOut = True
      LandPatrn.DimPts(iArt).Orient = DimMod.V
      LandPatrn.DimPts(iArt).Value = "P"
    End If

    ' Pin Width of lead with variance for max material required
    Tmp = 0
    ' W is centred on the first drawn pin and spans ±W1.half around dPin1Y.
    Th = ThisDoc.Comp.Dimens.W1.half

    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = LPCore.LayerNumber.Comp
    LandPatrn.DimPts(iArt).View = DimMod.Side
    LandPatrn.DimPts(iArt).PtA.X = Tmp
    LandPatrn.DimPts(iArt).PtA.Y = dPin1Y - Th
    LandPatrn.DimPts(iArt).PtB.X = Tmp
    LandPatrn.DimPts(iArt).PtB.Y = dPin1Y + Th
    LandPatrn.DimPts(iArt).Align = Tmp
    LandPatrn.DimPts(iArt).Offset = DimMod.Lt
    LandPatrn.DimPts(iArt).Extend = DimMod.UpLt
    LandPatrn.DimPts(iArt).ForceOut = True
    LandPatrn.DimPts(iArt).Orient = DimMod.V
    LandPatrn.DimPts(iArt).Value = "W"

  End Sub


  ''' <summary>
  ''' Adds the X dimension for pin 1's pad in the top view. The pad's Y span is measured at its X
  ''' position and aligned at the left side.
  ''' </summary>
  Private Sub AddLandDimensV()
    ' Build the land pads dimensions in the TO220 top view
    Dim Tmp As Double
    Dim iArt As Integer

    ' The X dimension in top view
    Tmp = ThisDoc.Comp.Pins.Pin(1).Loc.X
    ' With Pin1Shape equal to 1 the dimension moves half a pad width left of pin 1's centre.
    If ThisDoc.Proc.Setting.Pin1Shape = 1 Then Tmp = Tmp - LandPatrn.Dimens.halfX1

    iArt = GetDimArtSize()
    ReDim Preserve LandPatrn.DimPts(iArt)
    LandPatrn.DimPts(iArt).iLyr = 0
    LandPatrn.DimPts(iArt).View = DimMod.Top
    LandPatrn.DimPts(iArt).PtA.X = Tmp
    ' The span is X1 wide and centred on pin 1's negated Y. For example, Y=0 and X1=2 give −1 to
    ' 1.
    LandPatrn.DimPts(iArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1
    LandPatrn.DimPts(iArt).PtB.X = Tmp
    LandPatrn.DimPts(iArt).PtB.Y = LandPatrn.DimPts(iArt).PtA.Y + LandPatrn.Dimens.X1
    ' Alignment is half of V1 + CyLn to the left, shifted by the origin's X offset.
    LandPatrn.DimPts(iArt).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2) + LandPatrn.OriginOffset.X
    LandPatrn.DimPts(iArt).Offset = DimMod.Lt
    LandPatrn.DimPts(iArt).Extend = DimMod.UpLt
    LandPatrn.DimPts(iArt).Orient = DimMod.V
    LandPatrn.DimPts(iArt).Value = "X"

  End Sub

End Module
