' Draws the side view of the component into the shared Globals.LandPatrn data: a body outline, an
' assembly outline with optional pin outlines, assembly and silkscreen reference-designator text,
' a silkscreen box with pin clip lines, and goal shapes, each with its dimension records. Every
' procedure appends by asking Artwork for a new index and growing Artworks, DimPts or Goals with
' ReDim Preserve to it, so items from earlier calls are kept. Positions are built from the
' module-level values BodyLt, TabLt, TabRt, BodyTh and AatK, which must already be set when these
' procedures run. CreateAsyOtlV also fills the module-level AssyRef. Dimension records store the
' negated Y of the artwork they measure.
#Region "Imports Statements"

Imports LP_Misc

#End Region

Partial Module ModuleTh_TOCalc

#Region "Variable Declarations"

#End Region

#Region "Side View Procedures"

   ''' <summary>
   ''' Adds the gray body box on the Otl layer, then a horizontal "Hmax" dimension along its bottom
   ''' edge and a vertical "Anom" dimension along its right edge.
   ''' </summary>
   Private Sub Add3DOtlV()

      Dim NewArtSize As Integer
      Dim OtlLoc As LPCore.Data.Structures.sLoc
      Dim Box As LPCore.Data.Structures.sRect

      ' The box spans H1.max across and A.nom tall. The halves are computed once and reused for
      ' the centre and for both dimensions.
      Box.size.W = Globals.ThisDoc.Comp.Dimens.H1.max
      Box.size.H = Globals.ThisDoc.Comp.Dimens.A.nom
      Box.size.halfW = Calculations.CalcHalf(Box.size.W)
      Box.size.halfH = Calculations.CalcHalf(Box.size.H)

      ' The centre is half a width right of BodyLt, so the box's left edge sits on BodyLt. For
      ' example, BodyLt 1.0 and W 4.0 give X = Round5(3.0).
      OtlLoc.X = Rounding.Round5(BodyLt + Box.size.halfW)
      OtlLoc.Y = Globals.LandPatrn.OriginOffset.Y

         With Globals.LandPatrn

         'create gray box body
         NewArtSize = Artwork.GetArtworkSize

         ' The index from GetArtworkSize is the slot ReDim Preserve grows the array to, so the new
         ' rectangle fills that slot and existing artwork is kept.
         ReDim Preserve .Artworks(NewArtSize)
         .Artworks(NewArtSize) = Artwork.CreateRect(LPCore.LayerNumber.Otl, OtlLoc, "T", _
          Box, Globals.ThisDoc.Draft.BdyOtl, "", False)

      'create H dimension
      NewArtSize = Artwork.GetDimArtSize

      ReDim Preserve .DimPts(NewArtSize)
      .DimPts(NewArtSize).iLyr = LPCore.LayerNumber.Otl
      .DimPts(NewArtSize).View = "T"
      ' PtA is the bottom-left corner and PtB lies one full width to its right at the same Y, so
      ' the dimension measures exactly Box.size.W.
      .DimPts(NewArtSize).PtA.X = OtlLoc.X - Box.size.halfW
      .DimPts(NewArtSize).PtA.Y = -OtlLoc.Y - Box.size.halfH
      .DimPts(NewArtSize).PtB.X = .DimPts(NewArtSize).PtA.X + Box.size.W
      .DimPts(NewArtSize).PtB.Y = .DimPts(NewArtSize).PtA.Y
      ' The dimension line sits half of V2 plus the body outline width below the origin, which
      ' keeps it clear of the pattern.
      .DimPts(NewArtSize).Align = -.OriginOffset.Y - (.Dimens.V2 + Globals.ThisDoc.Draft.BdyOtl) / 2
      .DimPts(NewArtSize).Offset = DimMod.Up
      .DimPts(NewArtSize).Extend = DimMod.Lt
      .DimPts(NewArtSize).Orient = DimMod.H
      .DimPts(NewArtSize).Value = "Hmax"

      'create A dimension
      NewArtSize = Artwork.GetDimArtSize

      ReDim Preserve .DimPts(NewArtSize)
      .DimPts(NewArtSize).iLyr = LPCore.LayerNumber.Otl
      .DimPts(NewArtSize).View = "T"
      ' PtA is the bottom-right corner and PtB lies one box height above it, so this vertical
      ' dimension spans A.nom along the right edge.
      .DimPts(NewArtSize).PtA.X = OtlLoc.X + Box.size.halfW
      .DimPts(NewArtSize).PtA.Y = -OtlLoc.Y - Box.size.halfH
      .DimPts(NewArtSize).PtB.X = .DimPts(NewArtSize).PtA.X
      .DimPts(NewArtSize).PtB.Y = .DimPts(NewArtSize).PtA.Y + Box.size.H
      ' The dimension is pushed right of the origin by half of V1 plus the outline width,
      ' mirroring the H dimension's placement below.
      .DimPts(NewArtSize).Align = (.Dimens.V1 + Globals.ThisDoc.Draft.BdyOtl) / 2 + .OriginOffset.X
      .DimPts(NewArtSize).Offset = DimMod.Up
      .DimPts(NewArtSize).Extend = DimMod.DnRt
      .DimPts(NewArtSize).Orient = DimMod.V
      .DimPts(NewArtSize).Value = "Anom"

      End With

   End Sub

   ''' <summary>
   ''' Sets AssyRef for every run, then, only when the assembly line width is positive, draws
   ''' optional pin outlines and lead lines, the assembly body rectangle, a line at TabLt, and H and
   ''' A dimensions on the ADT layer.
   ''' </summary>
   Private Sub CreateAsyOtlV()

      Dim NewArtSize As Integer
      Dim Radius As LPCore.Data.Structures.sCirc
      Dim i As Integer
      Dim j As Integer
      Dim Cntr As LPCore.Data.Structures.sLoc
      Dim Goal As LPCore.Data.Structures.sLoc
      Dim MaxBox As LPCore.Data.Structures.sRect
      Dim AatKDimOffset As Double
      Dim strRef As String

      MaxBox.size.W = Globals.ThisDoc.Comp.Dimens.H1.max
      MaxBox.size.H = Globals.ThisDoc.Comp.Dimens.A.nom

      ' The AssyMap setting picks the A value for the height: max, min, or nom for any other
      ' setting. The width is always H1.max, and strRef becomes the label suffix used on the A
      ' dimension.
      Select Case Globals.ThisDoc.Draft.AssyMap
      Case AsyMapTo.Max
         AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.H1.max
         AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.A.max
         strRef = My.Resources.Resources.String_max
      Case AsyMapTo.Min
         AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.H1.max
         AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.A.min
         strRef = My.Resources.Resources.String_min
      Case Else
         AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.H1.max
         AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.A.nom
         strRef = My.Resources.Resources.String_nom
      End Select

      ' Both sides are rounded to AssyRnd before halving, so the outline and its halves agree with
      ' the rounded size.
      AssyRef.size.W = Rounding.RoundOff(AssyRef.size.W, Globals.ThisDoc.Draft.AssyRnd)
      AssyRef.size.H = Rounding.RoundOff(AssyRef.size.H, Globals.ThisDoc.Draft.AssyRnd)
      AssyRef.size.halfW = Calculations.CalcHalf(AssyRef.size.W)
      AssyRef.size.halfH = Calculations.CalcHalf(AssyRef.size.H)

      ' This exit comes after AssyRef is filled, so other procedures that read AssyRef still get a
      ' size when no assembly lines are drawn.
      If Globals.ThisDoc.Draft.AsyLn <= 0.0 Then Exit Sub

      'pin end assembly outlines
      MaxBox.size.H = Globals.ThisDoc.Comp.Dimens.W1.nom

      ' Pin outlines and lead lines are drawn only when lands are set to show as outlines on the
      ' assembly.
      If Globals.ThisDoc.Proc.Setting.LandsOnAssembly = LndOnAsy.outline Then

      For i = 1 To Globals.ThisDoc.Comp.Pins.SigPos

         'show only those pins that are on the land patrn
         If Globals.LandPatrn.Pins(i).bShow = True Then

         ' Only signal pins 1 to SigPos are visited, and only those flagged bShow are drawn, each
         ' centred on its land location.
         Cntr.X = Globals.LandPatrn.Pins(i).Loc.X
         Cntr.Y = Globals.LandPatrn.Pins(i).Loc.Y

         'create tDocument
         NewArtSize = Artwork.GetArtworkSize

         ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

         Radius.D = Globals.LandPatrn.PadStacks(j).Hole.DX
         ' Round pins use X1 as the circle's diameter, and square pins use an X1 by X1 box, so
         ' both shapes share one size.
         Radius.D = Globals.LandPatrn.Dimens.X1
         MaxBox.size.W = Globals.LandPatrn.Dimens.X1
         MaxBox.size.H = Globals.LandPatrn.Dimens.X1

         ' Pin 1 follows Pin1Shape so it can differ from the rest, and all other pins follow
         ' PadShape.
         If i = 1 Then
            If Globals.ThisDoc.Proc.Setting.Pin1Shape = PadShape.Round Then
               Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, _
                Cntr, DimMod.Top, Radius, Globals.ThisDoc.Draft.AsyLn, "", False)
            Else
               Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateRect(LPCore.LayerNumber.ADT, Cntr, _
                DimMod.Top, MaxBox, Globals.ThisDoc.Draft.AsyLn, "", False)
            End If
         Else
            If Globals.ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
               Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, _
                Cntr, DimMod.Top, Radius, Globals.ThisDoc.Draft.AsyLn, "", False)
            Else
               Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateRect(LPCore.LayerNumber.ADT, Cntr, _
                 DimMod.Top, MaxBox, Globals.ThisDoc.Draft.AsyLn, "", False)
            End If
         End If

         'extend out pins on left outside of body
         If Cntr.X < BodyLt Then

             ' Goal holds the distance from the pin to BodyLt. For example, a pin at X = -1.5 with
             ' BodyLt 2.0 gives Goal.X = 3.5, a line running right to the body edge.
             Goal.X = Rounding.Round5(BodyLt - Cntr.X)
             Goal.Y = 0.0

            'create tDocument
            NewArtSize = Artwork.GetArtworkSize

            ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

            Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Cntr, _
             DimMod.Top, Goal, Globals.ThisDoc.Draft.AsyLn, "")

         ElseIf Cntr.X > TabRt Then
            'extend out pins on right outside of tab

             Goal.X = Rounding.Round5(TabRt - Cntr.X)
             ' Goal.X set above is negative here. For example, TabRt 6.0 and a pin at 7.5 give
             ' -1.5, a line running left back to the tab's right edge.
             Goal.Y = 0.0

            'create tDocument
            NewArtSize = Artwork.GetArtworkSize

            ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

            Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Cntr, _
             DimMod.Top, Goal, Globals.ThisDoc.Draft.AsyLn, "")
         End If
         End If
      Next

      End If

      'create assembly outline
      MaxBox.size.W = AssyRef.size.W
      MaxBox.size.H = AssyRef.size.H
      MaxBox.size.halfH = Calculations.CalcHalf(MaxBox.size.H)
      MaxBox.size.halfW = Calculations.CalcHalf(MaxBox.size.W)


      ' The assembly rectangle uses the rounded AssyRef size, and its left edge sits on BodyLt
      ' just like the body box in Add3DOtlV.
      Cntr.X = BodyLt + MaxBox.size.halfW
      Cntr.Y = Globals.LandPatrn.OriginOffset.Y

      'create tDocument
      NewArtSize = Artwork.GetArtworkSize
      ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)
      Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateRect(LPCore.LayerNumber.ADT, Cntr, DimMod.Top, _
       MaxBox, Globals.ThisDoc.Draft.AsyLn, "", False)


      'create -z- line
      Cntr.X = TabLt
      ' The line starts at TabLt on the rectangle's bottom edge and Goal rises one full height, so
      ' it crosses the outline from bottom to top.
      Cntr.Y = Globals.LandPatrn.OriginOffset.Y - MaxBox.size.halfH
      Goal.X = 0.0
      Goal.Y = MaxBox.size.H

      'create tDocument
      NewArtSize = Artwork.GetArtworkSize

      ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

      Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Cntr, _
       DimMod.Top, Goal, Globals.ThisDoc.Draft.AsyLn, "")

         ' This is half the gap between A.nom and AatK. For example, A.nom 10 and AatK 6 give 2,
         ' so the H dimension's PtA is raised 2 above the bottom edge.
         AatKDimOffset = (Globals.ThisDoc.Comp.Dimens.A.nom - AatK) / 2

         'create H dimension
         NewArtSize = Artwork.GetDimArtSize

         ReDim Preserve Globals.LandPatrn.DimPts(NewArtSize)
         Globals.LandPatrn.DimPts(NewArtSize).iLyr = LPCore.LayerNumber.ADT
         Globals.LandPatrn.DimPts(NewArtSize).View = DimMod.Top
         ' The H dimension runs from BodyLt to TabRt, covering body and tab, while PtB stays on
         ' the unraised bottom edge.
         Globals.LandPatrn.DimPts(NewArtSize).PtA.X = BodyLt
         Globals.LandPatrn.DimPts(NewArtSize).PtA.Y = -MaxBox.size.halfH - _
          Globals.LandPatrn.OriginOffset.Y + AatKDimOffset
         Globals.LandPatrn.DimPts(NewArtSize).PtB.X = TabRt
         Globals.LandPatrn.DimPts(NewArtSize).PtB.Y = -Globals.LandPatrn.OriginOffset.Y - MaxBox.size.halfH
         ' The placement uses CyLn, not AsyLn, with the same half-of-V2 rule as the other
         ' horizontal dimensions.
         Globals.LandPatrn.DimPts(NewArtSize).Align = -((Globals.LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.CyLn) / 2) - _
          Globals.LandPatrn.OriginOffset.Y
         Globals.LandPatrn.DimPts(NewArtSize).Offset = DimMod.Up
         Globals.LandPatrn.DimPts(NewArtSize).Extend = DimMod.Lt
         Globals.LandPatrn.DimPts(NewArtSize).Orient = DimMod.H
         Globals.LandPatrn.DimPts(NewArtSize).Value = "Hmax"

      'create A dimension
      NewArtSize = Artwork.GetDimArtSize

      ReDim Preserve Globals.LandPatrn.DimPts(NewArtSize)
      Globals.LandPatrn.DimPts(NewArtSize).iLyr = LPCore.LayerNumber.ADT
      Globals.LandPatrn.DimPts(NewArtSize).View = DimMod.Top
      ' The A dimension runs up the TabRt line from the bottom edge for the full rounded height
      ' and is offset to the right.
      Globals.LandPatrn.DimPts(NewArtSize).PtA.X = TabRt
      Globals.LandPatrn.DimPts(NewArtSize).PtA.Y = -Globals.LandPatrn.OriginOffset.Y - MaxBox.size.halfH
      Globals.LandPatrn.DimPts(NewArtSize).PtB.X = TabRt
      Globals.LandPatrn.DimPts(NewArtSize).PtB.Y = Globals.LandPatrn.DimPts(NewArtSize).PtA.Y + MaxBox.size.H
      Globals.LandPatrn.DimPts(NewArtSize).Align = (Globals.LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.CyLn) / 2 + _
       Globals.LandPatrn.OriginOffset.X
      Globals.LandPatrn.DimPts(NewArtSize).Offset = DimMod.Rt
      Globals.LandPatrn.DimPts(NewArtSize).Extend = DimMod.DnRt
      Globals.LandPatrn.DimPts(NewArtSize).Orient = DimMod.V
         ' The label joins "A" with the max, min or nom string chosen by the AssyMap select above.
         Globals.LandPatrn.DimPts(NewArtSize).Value = "A" & strRef

   End Sub

   ''' <summary>
   ''' Places the reference designator on the ADT layer, rotated 90, just right of the body.
   ''' </summary>
   Private Sub AddAsyTextV()

      Dim TxtHgt As Double
      Dim LineOffSet As Double
      Dim TxtBx As LPCore.Data.Structures.sLoc
      Dim NewHmax As Double

      ' Four assembly line widths are held back from V2 so the text leaves room for the outline.
      LineOffSet = 4 * Globals.ThisDoc.Draft.AsyLn

      NewHmax = Globals.LandPatrn.Dimens.V2 - LineOffSet

      ' The height is clamped to the range Hmin to Hmax. For example, V2 3.0 and AsyLn 0.1 give
      ' 2.6, which becomes 2.0 when Hmax is 2.0.
      If NewHmax > Globals.ThisDoc.Draft.AssyTxt.Hmax Then
         TxtHgt = Globals.ThisDoc.Draft.AssyTxt.Hmax
      ElseIf NewHmax < Globals.ThisDoc.Draft.AssyTxt.Hmin Then
         TxtHgt = Globals.ThisDoc.Draft.AssyTxt.Hmin
      Else
         TxtHgt = NewHmax
      End If

      ' Ratio is a percentage of the height. For example, Ratio 10 with a height of 2.0 gives a
      ' width of 0.2 before Round5.
      Dim TxtWdth = Globals.ThisDoc.Draft.AssyTxt.Ratio * TxtHgt / 100
      TxtWdth = Rounding.Round5(TxtWdth)

      ' The text sits past the body's far side (BodyLt + H1.max), one text height further right.
      TxtBx.X = Rounding.Round5(BodyLt + Globals.ThisDoc.Comp.Dimens.H1.max + TxtHgt)
      TxtBx.Y = Globals.LandPatrn.OriginOffset.Y

      ' Text is skipped when the clamped height is not positive, which can happen only if Hmin is
      ' zero or below.
      If TxtHgt > 0.0 Then

         Dim NewArtSize = Artwork.GetArtworkSize

         ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

         Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateText(LPCore.LayerNumber.ADT, _
            TxtBx, "T", TxtHgt, TxtWdth, 90, Globals.strRefDes)

      End If

   End Sub

   ''' <summary>
   ''' Same height clamp and width rule as AddAsyTextV, but the text is centred half of B across
   ''' from BodyLt and uses TxtSlope as its angle.
   ''' </summary>
   Private Sub AddAsyTextH()

      Dim TxtBx As LPCore.Data.Structures.sLoc

      TxtBx.X = BodyLt + Globals.ThisDoc.Comp.Dimens.B.half
      TxtBx.Y = Globals.LandPatrn.OriginOffset.Y

      '     Assembly line offset
      Dim LineOffSet = 4 * Globals.ThisDoc.Draft.AsyLn

      Dim TxtHgt As Double
      Dim TxtSlope As Integer

      Dim NewHmax = Globals.LandPatrn.Dimens.V2 - LineOffSet

      If NewHmax > Globals.ThisDoc.Draft.AssyTxt.Hmax Then
         TxtHgt = Globals.ThisDoc.Draft.AssyTxt.Hmax
      ElseIf NewHmax < Globals.ThisDoc.Draft.AssyTxt.Hmin Then
         TxtHgt = Globals.ThisDoc.Draft.AssyTxt.Hmin
      Else
         TxtHgt = NewHmax
      End If

      Dim TxtWdth = Globals.ThisDoc.Draft.AssyTxt.Ratio * TxtHgt / 100
      TxtWdth = Rounding.Round5(TxtWdth)

      If TxtHgt > 0.0 Then

         Dim NewArtSize = Artwork.GetArtworkSize

         ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

         Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateText(LPCore.LayerNumber.ADT, _
          TxtBx, "T", TxtHgt, TxtWdth, TxtSlope, Globals.strRefDes)

      End If

   End Sub

   ''' <summary>
   ''' Draws the silkscreen box R1 wide and R2 tall, a line at TabLt, and lines from outlying pins
   ''' to the body, then adds R1 and R2 dimensions on the SST layer.
   ''' </summary>
   Private Sub AddSilkV()

      Dim NewArtSize As Integer
      Dim part As LPCore.Data.Structures.sLine
      Dim j As Integer
      Dim LineOffSet As Double

      ' Every segment gets an offset of four silk line widths, which is passed to CreateSegment.
      LineOffSet = 4 * Globals.ThisDoc.Draft.SilkLn

      Dim SilkPos As LPCore.Data.Structures.sLoc
      Dim MaxBox As LPCore.Data.Structures.sRect

      MaxBox.size.W = Globals.LandPatrn.Dimens.R1
      MaxBox.size.H = Globals.LandPatrn.Dimens.R2
      MaxBox.size.halfH = Calculations.CalcHalf(MaxBox.size.H)
      MaxBox.size.halfW = Calculations.CalcHalf(MaxBox.size.W)

      ' SilkPos is the box's top-left corner: BodyLt across and half of R2 above the origin, both
      ' rounded to XYrnd.
      SilkPos.X = Rounding.RoundOff(BodyLt, Globals.ThisDoc.Proc.Setting.XYrnd)
      SilkPos.Y = Rounding.RoundOff(Globals.LandPatrn.OriginOffset.Y + MaxBox.size.halfH, _
       Globals.ThisDoc.Proc.Setting.XYrnd)

      'Top
      part.Startpoint.X = SilkPos.X
      part.Startpoint.Y = SilkPos.Y
      ' One sLine is reused for all four edges, and each edge changes only some fields of the one
      ' before, so these steps must stay in this order.
      part.Endpoint.X = Rounding.Round5(part.Startpoint.X + MaxBox.size.W)
      part.Endpoint.Y = part.Startpoint.Y

      Artwork.CreateSegment(part, LineOffSet)

      'Bottom
      part.Startpoint.Y = Rounding.Round5(part.Startpoint.Y - MaxBox.size.H)
      ' The bottom edge keeps the X values from the top edge and moves both ends down by R2.
      part.Endpoint.Y = part.Startpoint.Y

      Artwork.CreateSegment(part, LineOffSet)

      'Left
      part.Endpoint.X = part.Startpoint.X
      ' The left edge keeps the start on the bottom-left corner and ends R2 above it, at the
      ' top-left corner.
      part.Endpoint.Y = Rounding.Round5(part.Startpoint.Y + MaxBox.size.H)

      Artwork.CreateSegment(part, LineOffSet)

      'Right
      part.Startpoint.X = Rounding.Round5(part.Startpoint.X + MaxBox.size.W)
      ' The right edge shifts both X values by R1 and keeps the bottom-to-top Y values from the
      ' left edge.
      part.Endpoint.X = part.Startpoint.X

      Artwork.CreateSegment(part, LineOffSet)

      'Cutout Top
      part.Startpoint.X = TabLt
      ' The line at TabLt runs from the top edge down one full R2.
      part.Startpoint.Y = Rounding.Round5(Globals.LandPatrn.OriginOffset.Y + MaxBox.size.halfH)
      part.Endpoint.X = part.Startpoint.X
      part.Endpoint.Y = part.Startpoint.Y - MaxBox.size.H

      Artwork.CreateSegment(part, LineOffSet)

      'detect pins now hitting the body and clip the lines back to the body
      For j = 1 To Globals.ThisDoc.Comp.Pins.SigPos

         'only add clip lines for pins that are on the land patrn
         If Globals.LandPatrn.Pins(j).bShow Then

         'draw lines out to outside of body outline
         If Globals.LandPatrn.Pins(j).Loc.X < BodyLt Then

            ' A shown pin left of BodyLt gets a line at its own Y from the pin to BodyLt.
            part.Startpoint.X = Globals.LandPatrn.Pins(j).Loc.X
            part.Startpoint.Y = Globals.LandPatrn.Pins(j).Loc.Y

            part.Endpoint.X = BodyLt
            part.Endpoint.Y = part.Startpoint.Y

            ' The line is added only when it has positive length, so a pin sitting on the edge
            ' adds nothing.
            If part.Endpoint.X > part.Startpoint.X Then
               Artwork.CreateSegment(part, LineOffSet)
            End If

         ElseIf Globals.LandPatrn.Pins(j).Loc.X > TabRt Then

            ' A pin right of TabRt gets the mirror-image line, from TabRt out to the pin.
            part.Startpoint.X = TabRt
            part.Startpoint.Y = Globals.LandPatrn.Pins(j).Loc.Y

            part.Endpoint.X = Globals.LandPatrn.Pins(j).Loc.X
            part.Endpoint.Y = part.Startpoint.Y

            If part.Endpoint.X > part.Startpoint.X Then
               Artwork.CreateSegment(part, LineOffSet)
            End If

         End If
         End If

      Next

      'create R1 dimension
      NewArtSize = Artwork.GetDimArtSize

      ReDim Preserve Globals.LandPatrn.DimPts(NewArtSize)
      Globals.LandPatrn.DimPts(NewArtSize).iLyr = LPCore.LayerNumber.SST
      Globals.LandPatrn.DimPts(NewArtSize).View = DimMod.Top
      ' R1 runs along the top edge from SilkPos, with Y negated like the other dimension records.
      Globals.LandPatrn.DimPts(NewArtSize).PtA.X = SilkPos.X
      Globals.LandPatrn.DimPts(NewArtSize).PtA.Y = -SilkPos.Y
      Globals.LandPatrn.DimPts(NewArtSize).PtB.X = Globals.LandPatrn.DimPts(NewArtSize).PtA.X + Globals.LandPatrn.Dimens.R1
      Globals.LandPatrn.DimPts(NewArtSize).PtB.Y = Globals.LandPatrn.DimPts(NewArtSize).PtA.Y
      Globals.LandPatrn.DimPts(NewArtSize).Align = -((Globals.LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.CyLn) / 2) - _
       Globals.LandPatrn.OriginOffset.Y
      Globals.LandPatrn.DimPts(NewArtSize).Offset = DimMod.Up
      Globals.LandPatrn.DimPts(NewArtSize).Extend = DimMod.Lt
      Globals.LandPatrn.DimPts(NewArtSize).Orient = DimMod.H
      Globals.LandPatrn.DimPts(NewArtSize).Value = "R1"

      'create R2 dimension
      NewArtSize = Artwork.GetDimArtSize

      ReDim Preserve Globals.LandPatrn.DimPts(NewArtSize)
      Globals.LandPatrn.DimPts(NewArtSize).iLyr = LPCore.LayerNumber.SST
      Globals.LandPatrn.DimPts(NewArtSize).View = DimMod.Top
      Globals.LandPatrn.DimPts(NewArtSize).PtA.X = SilkPos.X + Globals.LandPatrn.Dimens.R1
      Globals.LandPatrn.DimPts(NewArtSize).PtA.Y = -SilkPos.Y
      Globals.LandPatrn.DimPts(NewArtSize).PtB.X = Globals.LandPatrn.DimPts(NewArtSize).PtA.X
      ' R2 runs vertically along the silk box's right edge, so its position changes when R1
      ' changes.
      Globals.LandPatrn.DimPts(NewArtSize).PtB.Y = Globals.LandPatrn.DimPts(NewArtSize).PtA.Y + Globals.LandPatrn.Dimens.R2
      Globals.LandPatrn.DimPts(NewArtSize).Align = (Globals.LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.CyLn) / 2 + _
       Globals.LandPatrn.OriginOffset.X
      Globals.LandPatrn.DimPts(NewArtSize).Offset = DimMod.Rt
      Globals.LandPatrn.DimPts(NewArtSize).Extend = DimMod.DnRt
      Globals.LandPatrn.DimPts(NewArtSize).Orient = DimMod.V
      Globals.LandPatrn.DimPts(NewArtSize).Value = "R2"

   End Sub

   ''' <summary>
   ''' Places the silkscreen reference designator at rotation 0, centred half of H1 from BodyLt.
   ''' </summary>
   Private Sub AddSilkTextV()

      Dim TxtBx As LPCore.Data.Structures.sLoc

      TxtBx.X = BodyLt + Globals.ThisDoc.Comp.Dimens.H1.half
      TxtBx.Y = Globals.LandPatrn.OriginOffset.Y

      Dim TxtHgt As Double

      ' The height is the fixed SilkTxt.H with no clamping, but the width still uses the assembly
      ' text Ratio.
      TxtHgt = Globals.ThisDoc.Draft.SilkTxt.H

      Dim TxtWdth = Globals.ThisDoc.Draft.AssyTxt.Ratio * TxtHgt / 100
      TxtWdth = Rounding.Round5(TxtWdth)

      ' A zero or negative silk text height leaves no text at all.
      If TxtHgt > 0.0 Then

         Dim NewArtSize = Artwork.GetArtworkSize

         ReDim Preserve Globals.LandPatrn.Artworks(NewArtSize)

         Globals.LandPatrn.Artworks(NewArtSize) = Artwork.CreateText(LPCore.LayerNumber.SST, TxtBx, "T", _
          TxtHgt, TxtWdth, 0, Globals.strRefDes)

      End If

   End Sub

   ''' <summary>
   ''' Adds a T1.nom by W1.nom goal rectangle at each shown signal pin, then one closed five-segment
   ''' polygon outlining the body side, all on the Goal layer.
   ''' </summary>
   Private Sub AddGoalsV()

      Dim NewArtSize As Integer
      Dim Cntr As LPCore.Data.Structures.sLoc
      Dim i As Integer
      Dim j As Integer
      Dim part() As LPCore.Data.Structures.sPlySgmnt
      Dim offst As Double
      Dim AatKDimOffset As Double
      Dim PadBox As LPCore.Data.Structures.sRect

      PadBox.size.H = Globals.ThisDoc.Comp.Dimens.W1.nom

      For j = 1 To Globals.ThisDoc.Comp.Pins.SigPos

         If Globals.LandPatrn.Pins(j).bShow Then

            PadBox.size.W = Globals.ThisDoc.Comp.Dimens.T1.nom
            Cntr.X = Globals.LandPatrn.Pins(j).Loc.X
            Cntr.Y = Globals.LandPatrn.Pins(j).Loc.Y

            ' Goal shapes have their own array, Goals, which grows from the index AddGoalArt
            ' returns, separately from Artworks.
            NewArtSize = Artwork.AddGoalArt()

            ReDim Preserve Globals.LandPatrn.Goals(NewArtSize)
            Globals.LandPatrn.Goals(NewArtSize) = Artwork.CreateRect(LPCore.LayerNumber.Goal, Cntr, DimMod.Top, PadBox, 0.0, _
             "", False)

         End If

      Next

      ' This is half the gap between A.nom and AatK. For example, A.nom 10 and AatK 6 give 2,
      ' which sets where the short left edge begins.
      AatKDimOffset = Calculations.CalcHalf(Globals.ThisDoc.Comp.Dimens.A.nom - AatK)
      ' offst is half of BodyTh less half of T1, the inset used for the polygon's two slanted
      ' segments.
      offst = BodyTh / 2 - Globals.ThisDoc.Comp.Dimens.T1.half

      ' The polygon starts at TabRt, half of A below the origin Y.
      Cntr.X = TabRt
      Cntr.Y = Globals.LandPatrn.OriginOffset.Y - Globals.ThisDoc.Comp.Dimens.A.half

      ' part is sized to five entries, indices 0 to 4, and every one is marked as a line before
      ' its endpoint is set.
      ReDim part(4)

      For i = 0 To 4
          part(i).Type = Shape.Line.Name
      Next i

      ' The endpoints run left along the bottom, slant in to the left edge from AatKDimOffset to
      ' AatK + AatKDimOffset, slant back out, and return along A.nom to X = 0. With the numbers
      ' above, the left edge spans Y 2 to 8.
      part(0).Line.Endpoint.X = -Globals.ThisDoc.Comp.Dimens.H1.max + offst
      part(0).Line.Endpoint.Y = 0.0

      part(1).Line.Endpoint.X = -Globals.ThisDoc.Comp.Dimens.H1.max
      part(1).Line.Endpoint.Y = AatKDimOffset

      part(2).Line.Endpoint.X = part(1).Line.Endpoint.X
      part(2).Line.Endpoint.Y = AatK + AatKDimOffset

      part(3).Line.Endpoint.X = part(0).Line.Endpoint.X
      part(3).Line.Endpoint.Y = Globals.ThisDoc.Comp.Dimens.A.nom

      part(4).Line.Endpoint.X = 0.0
      part(4).Line.Endpoint.Y = part(3).Line.Endpoint.Y

      NewArtSize = Artwork.AddGoalArt()

      ReDim Preserve Globals.LandPatrn.Goals(NewArtSize)
      ' The polygon is marked closed, so the last endpoint joins back to the start.
      Globals.LandPatrn.Goals(NewArtSize) = Artwork.CreatePoly(LPCore.LayerNumber.Goal, Cntr, DimMod.Top, part, 0.0, 0.0, _
       True, "", False)

   End Sub

#End Region

End Module
