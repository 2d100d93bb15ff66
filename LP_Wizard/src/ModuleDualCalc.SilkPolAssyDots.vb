' Places the top-silkscreen polarity marker, the R1/R2 outline dimensions and the pin-1 assembly
' dot for a land pattern, using the module's shared ThisDoc settings and LandPatrn results. Each
' routine reads body size, pin locations and drafting rules from ThisDoc and
' LandPatrn.Dimens/Pins, computes a location, then appends entries to LandPatrn.Artworks or
' LandPatrn.DimPts by growing the array with ReDim Preserve. The marker and both dots choose a
' corner or side from Pins.Pin1Loc compared against the pin counts. The pad and outline values in
' LandPatrn must already be computed before these routines are called.
Imports LPC = LP_Misc.Rounding
Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleDualCalc


  ''' <summary>
  ''' Adds a polarity mark at the outline corner nearest pin 1: a small circle for PolShp 0 or a
  ''' triangle for PolShp 1; any other PolShp, or a Pin1Loc that matches no case, adds nothing.
  ''' </summary>
  Private Sub AddSilkPol(ByVal PolShp As Integer)
    Dim index As Integer
    Dim b As Integer
    Dim pol As sCirc
    Dim ptPol As sLoc
    Dim xPos, yPos As Double

    ' For SON with a circle mark, X is derived from the inner pad gap G1min instead of the outline
    ' R1, pulled in by the silk-to-pad clearance.
    If ThisDoc.Calctype = CompType.SON Then
      If PolShp = 0 Then
        xPos = (LandPatrn.Dimens.G1min + polsize) / 2 - ThisDoc.Rule.Silk2Pad
      Else
        xPos = LandPatrn.Dimens.R1 / 2
      End If
    Else
      xPos = LandPatrn.Dimens.R1 / 2
    End If
    ' The Y offset is always half the outline height, so the mark sits on the top or bottom
    ' outline edge.
    yPos = LandPatrn.Dimens.R2 / 2
    b = ThisDoc.Comp.Pins.B
    ' Select Case takes the first matching case, so if B equals 1 or SigPos equals B + 1, the
    ' earlier corner wins.
    Select Case ThisDoc.Comp.Pins.Pin1Loc
      ' Pin 1 at index 1 maps to the upper-left corner (-x, +y); the triangle is drawn unrotated
      ' there.
      Case 1
        ptPol.X = -xPos
        ptPol.Y = yPos
        Select Case PolShp
          Case 0
            ' The circle is moved one polsize inward on both axes; e.g. R1 = 4, R2 = 3, polsize =
            ' 0.2 gives a centre of (-1.8, 1.3).
            ptPol.X = ptPol.X + polsize
            ptPol.Y = ptPol.Y - polsize
            pol.D = polsize / 2
            ' The array is grown so that slot index exists before the circle is stored in it; the
            ' existing marks are kept by Preserve.
            index = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(index)
            LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptPol, "T", pol, pol.D, "", False)
          Case 1
            ' The triangle result is not stored here; only the circle branch writes into
            ' LandPatrn.Artworks in this routine.
            Artwork.CreatePolTriangle(LayerNumber.SST, ptPol, 0, polsize)
        End Select
      ' Pin 1 at B maps to the lower-left corner, with the circle moved up and right and the
      ' triangle rotated 270.
      Case b
        ptPol.X = -xPos
        ptPol.Y = -yPos
        Select Case PolShp
          Case 0
            ptPol.X = ptPol.X + polsize
            ptPol.Y = ptPol.Y + polsize
            pol.D = polsize / 2
            index = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(index)
            LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptPol, "T", pol, pol.D, "", False)
          Case 1
            Artwork.CreatePolTriangle(LayerNumber.SST, ptPol, 270, polsize)
        End Select
      ' Pin 1 at B + 1 maps to the lower-right corner, moved up and left, triangle rotated 180.
      Case b + 1
        ptPol.X = xPos
        ptPol.Y = -yPos
        Select Case PolShp
          Case 0
            ptPol.X = ptPol.X - polsize
            ptPol.Y = ptPol.Y + polsize
            pol.D = polsize / 2
            index = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(index)
            LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptPol, "T", pol, pol.D, "", False)
          Case 1
            Artwork.CreatePolTriangle(LayerNumber.SST, ptPol, 180, polsize)
        End Select
      ' Pin 1 at SigPos maps to the upper-right corner, moved down and left, triangle rotated 90.
      Case ThisDoc.Comp.Pins.SigPos
        ptPol.X = xPos
        ptPol.Y = yPos
        Select Case PolShp
          Case 0
            ptPol.X = ptPol.X - polsize
            ptPol.Y = ptPol.Y - polsize
            pol.D = polsize / 2
            index = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(index)
            LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptPol, "T", pol, pol.D, "", False)
          Case 1
            Artwork.CreatePolTriangle(LayerNumber.SST, ptPol, 90, polsize)
        End Select
    End Select
  End Sub


  ''' <summary>
  ''' Adds a horizontal R1 dimension and a vertical R2 dimension for the silk outline; a zero R1 or
  ''' R2 skips that dimension.
  ''' </summary>
  Private Sub AddSilkDims()
    Dim index As Integer

    'calculate top dimension
    If LandPatrn.Dimens.R1 <> 0 Then
      ' R1 is dimensioned only when it is longer than the silk line width; R2 has no such check.
      If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
        index = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(index)
        LandPatrn.DimPts(index).iLyr = LayerNumber.SST
        LandPatrn.DimPts(index).View = "T"
        ' The horizontal dimension spans the full outline width along the negative-Y edge, from
        ' -R1/2 to +R1/2.
        LandPatrn.DimPts(index).PtA.X = -LandPatrn.Dimens.R1 / 2
        LandPatrn.DimPts(index).PtA.Y = -LandPatrn.Dimens.R2 / 2
        LandPatrn.DimPts(index).PtB.X = -LandPatrn.DimPts(index).PtA.X
        LandPatrn.DimPts(index).PtB.Y = LandPatrn.DimPts(index).PtA.Y
        ' Align is negative, about half of V2 plus the silk line width, placing the dimension line
        ' on the negative-Y side.
        LandPatrn.DimPts(index).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2
        LandPatrn.DimPts(index).Offset = DimMod.Up
        LandPatrn.DimPts(index).Extend = DimMod.Lt
        LandPatrn.DimPts(index).Orient = DimMod.H
        LandPatrn.DimPts(index).Value = "R1"
      End If
    End If
    'calculate side dimension
    If LandPatrn.Dimens.R2 <> 0 Then
      ' The vertical dimension runs along the positive-X edge from -R2/2 to +R2/2.
      index = Artwork.GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(index)
      LandPatrn.DimPts(index).iLyr = LayerNumber.SST
      LandPatrn.DimPts(index).View = "T"
      LandPatrn.DimPts(index).PtA.X = LandPatrn.Dimens.R1 / 2
      LandPatrn.DimPts(index).PtA.Y = -LandPatrn.Dimens.R2 / 2
      LandPatrn.DimPts(index).PtB.X = LandPatrn.DimPts(index).PtA.X
      LandPatrn.DimPts(index).PtB.Y = -LandPatrn.DimPts(index).PtA.Y
      ' Align is positive, about half of V1 plus the silk line width, placing the dimension line
      ' on the positive-X side.
      LandPatrn.DimPts(index).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
      LandPatrn.DimPts(index).Offset = DimMod.Up
      LandPatrn.DimPts(index).Extend = DimMod.DnRt
      LandPatrn.DimPts(index).Orient = DimMod.V
      LandPatrn.DimPts(index).Value = "R2"
    End If
  End Sub

  ''' <summary>
  ''' Computes a pin-1 dot position from pad and body geometry, snaps it to the XY rounding grid and
  ''' stores it as a top-silkscreen circle.
  ''' </summary>
  Private Sub AddPostAssyDot()
    Dim index As Integer
    Dim dot As sCirc
    Dim dia As Double
    Dim yPosL1 As Double
    Dim xPosL1 As Double
    Dim xpos As Double
    Dim ptDot As sLoc
    Dim halfR1, halfR2 As Double
    Dim pinsB As Integer
    Dim pinrel As Double

    ' Inch and mil units give 0.127 and any other unit gives 0.125. The dot size is twice this
    ' value.
    If ThisDoc.Unit >= iUnit.Inches Then
      dia = 0.127
    Else
      dia = 5 / 40
    End If

    ' The dot's diameter is twice the unit-based value, e.g. 0.254 for inch and mil units.
    dot.D = dia * 2
    halfR1 = LandPatrn.Dimens.R1 / 2
    halfR1 = LPC.RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)
    halfR2 = LandPatrn.Dimens.R2 / 2
    halfR2 = LPC.RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)
    pinsB = ThisDoc.Comp.Pins.B
    ' pinrel is the clearance the dot keeps from pad or body edges: the silk-to-pad rule plus one
    ' dot diameter.
    pinrel = ThisDoc.Rule.Silk2Pad + dot.D

    ' SOD and SODFL always put the dot above pin 1 and to its left, then mirror X when PinPol is
    ' 2.
    If ThisDoc.Calctype = CompType.SOD Or ThisDoc.Calctype = CompType.SODFL Then
      yPosL1 = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + pinrel
      ptDot.Y = LPC.RoundUp(yPosL1, ThisDoc.Proc.Setting.XYrnd)
      ' Two X candidates are compared, one past the body edge and one from the pin 1 pad; e.g.
      ' A.nom = 2 and pinrel = 0.45 give -1.45, while a pad at X -1.2 with Y1 = 0.6 and dot 0.25
      ' gives -1.25, so the body-based -1.45 is chosen and rounded down.
      xPosL1 = -(ThisDoc.Comp.Dimens.A.nom / 2) - pinrel
      xpos = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.Y1 / 2 + dot.D
      If xPosL1 < xpos Then
        ptDot.X = LPC.RoundDown(xPosL1, ThisDoc.Proc.Setting.XYrnd)
      Else
        ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
      End If
      If ThisDoc.Comp.Pins.PinPol = 2 Then
        ptDot.X = -ptDot.X
      End If
    Else
      Select Case ThisDoc.Comp.Pins.Pin1Loc
        Case 1
          yPosL1 = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + pinrel
          ' When pin 1 shares a row with the SOT143 fat pin, the Y position is shifted down by the
          ' fat-pin offset.
          If LandPatrn.Pins(1).Loc.Y = LandPatrn.Pins(SOT143FatPin).Loc.Y Then
            yPosL1 -= SOT143FatPinOffset
          End If
          ptDot.Y = LPC.RoundUp(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          xPosL1 = -(ThisDoc.Comp.Dimens.A.nom / 2) - pinrel
          xpos = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.Y1 / 2 + dot.D
          If xPosL1 < xpos Then
            ptDot.X = LPC.RoundDown(xPosL1, ThisDoc.Proc.Setting.XYrnd)
          Else
            ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
          End If
        ' Pin 1 at B places the dot below pin 1, so Y uses minus halfX1 and rounds down.
        Case pinsB
          yPosL1 = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - pinrel
          If LandPatrn.Pins(1).Loc.Y = LandPatrn.Pins(SOT143FatPin).Loc.Y Then
            yPosL1 -= SOT143FatPinOffset
          End If
          ptDot.Y = LPC.RoundDown(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          xPosL1 = -(ThisDoc.Comp.Dimens.A.nom / 2) - pinrel
          xpos = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.Y1 / 2 + dot.D
          If xPosL1 < xpos Then
            ptDot.X = LPC.RoundDown(xPosL1, ThisDoc.Proc.Setting.XYrnd)
          Else
            ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
          End If
        Case pinsB + 1
          yPosL1 = 1 / 4
          yPosL1 = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - pinrel
          If LandPatrn.Pins(1).Loc.Y = LandPatrn.Pins(SOT143FatPin).Loc.Y Then
            yPosL1 -= SOT143FatPinOffset
          End If
          ptDot.Y = LPC.RoundDown(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          ' On the right-hand side the larger X candidate is chosen, mirroring the left-hand
          ' comparison.
          xPosL1 = ThisDoc.Comp.Dimens.A.nom / 2 + pinrel
          xpos = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.Y1 / 2 - dot.D
          If xPosL1 > xpos Then
            ptDot.X = LPC.RoundDown(xPosL1, ThisDoc.Proc.Setting.XYrnd)
          Else
            ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
          End If
        Case ThisDoc.Comp.Pins.SigPos
          yPosL1 = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + pinrel
          If LandPatrn.Pins(1).Loc.Y = LandPatrn.Pins(SOT143FatPin).Loc.Y Then
            yPosL1 -= SOT143FatPinOffset
          End If
          ptDot.Y = LPC.RoundUp(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          xPosL1 = ThisDoc.Comp.Dimens.A.nom / 2 + pinrel
          ' This branch measures the pad edge with halfY1, whereas the other corners use Y1 / 2.
          xpos = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 - dot.D
          If xPosL1 > xpos Then
            ptDot.X = LPC.RoundDown(xPosL1, ThisDoc.Proc.Setting.XYrnd)
          Else
            ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
          End If
        ' For any other Pin1Loc, Y is taken from the component's pin 1 location and X is placed
        ' past the outer edge of the pin 1 pad, on whichever side of zero that pad lies.
        Case Else
          ptDot.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
          If LandPatrn.Pins(1).Loc.X < 0 Then
            yPosL1 = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 - pinrel
            ptDot.X = LPC.RoundDown(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          Else
            yPosL1 = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 + pinrel
            ptDot.X = LPC.RoundDown(yPosL1, ThisDoc.Proc.Setting.XYrnd)
          End If
      End Select
    End If
    dot.D = dia * 2
    ' A single dot is appended in every branch, after the same array growth used for the polarity
    ' circle.
    index = Artwork.GetArtworkSize()
    ReDim Preserve LandPatrn.Artworks(index)
    LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptDot, "T", dot, dot.D, "", False)
  End Sub


  ''' <summary>
  ''' Places the SON pin-1 dot level with pin 1, outside either the left or right column of pins.
  ''' </summary>
  Private Sub AddSONAssyDot()
    Dim index As Integer
    Dim dot As sCirc
    Dim dia As Double
    Dim pinsB As Integer
    Dim pinstop As Integer
    Dim pinsm2 As Integer
    Dim pinsm1 As Integer
    Dim pin1 As Integer
    Dim ptDot As sLoc
    Dim xPosBody, halfR1, halfR2 As Double
    Dim xpos As Double
    Dim pinrel As Double

    If ThisDoc.Unit >= iUnit.Inches Then
      dia = 0.127
    Else
      dia = 5 / 40
    End If

    dot.D = dia * 2
    halfR1 = LandPatrn.Dimens.R1 / 2
    halfR1 = LPC.RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)
    halfR2 = LandPatrn.Dimens.R2 / 2
    halfR2 = LPC.RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)
    pinsm2 = ThisDoc.Comp.Pins.SigPos / 2
    pin1 = 1
    ' SigPos / 2 is converted to Integer with banker's rounding, so SigPos = 8 gives pinsB = 4 and
    ' pinstop = 5, while SigPos = 5 gives 2.
    pinsB = ThisDoc.Comp.Pins.SigPos / 2
    pinstop = pinsB + 1
    pinsm1 = ThisDoc.Comp.Pins.SigPos

    halfR1 = LandPatrn.Dimens.R1 / 2
    halfR1 = LPC.RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)
    halfR2 = LandPatrn.Dimens.R2 / 2
    halfR2 = LPC.RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)
    pinrel = ThisDoc.Rule.Silk2Pad + dot.D
    'if Pin 1 is below pinstop add the DOT on the left from Pin 1
    If ThisDoc.Comp.Pins.Pin1Loc > 0 And ThisDoc.Comp.Pins.Pin1Loc < pinstop Then
      xPosBody = -ThisDoc.Comp.Dimens.A.nom / 2 - pinrel
      ' The pad-based candidate subtracts halfY1 and pinrel, keeping the dot clear of the pin 1
      ' pad; the more outward of the two X candidates is used.
      xpos = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X - LandPatrn.Dimens.halfY1 - pinrel
      If xPosBody < xpos Then
        ptDot.X = LPC.RoundDown(xPosBody, ThisDoc.Proc.Setting.XYrnd)
      Else
        ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
      End If
      ' Y is copied unrounded from the component pin, so the dot lines up exactly with pin 1.
      ptDot.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
    Else
      xPosBody = ThisDoc.Comp.Dimens.A.nom / 2 + pinrel
      xpos = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.X + LandPatrn.Dimens.halfY1 + pinrel
      If xPosBody > xpos Then
        ptDot.X = LPC.RoundDown(xPosBody, ThisDoc.Proc.Setting.XYrnd)
      Else
        ptDot.X = LPC.RoundUp(xpos, ThisDoc.Proc.Setting.XYrnd)
      End If
      ptDot.Y = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.Pin1Loc).Loc.Y
    End If
    dot.D = dia * 2
    index = Artwork.GetArtworkSize()
    ReDim Preserve LandPatrn.Artworks(index)
    LandPatrn.Artworks(index) = Artwork.CreateCircle(LayerNumber.SST, ptDot, "T", dot, dot.D, "", False)
  End Sub

End Module
