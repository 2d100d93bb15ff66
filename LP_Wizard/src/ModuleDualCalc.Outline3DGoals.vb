Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

Partial Module ModuleDualCalc

   ' Function and properties below are not to be called dirrectly, only _
   ' through public Property CalcEx(ByVal CalcType As CompType) below.


   ''' <summary>
   ''' Adds the body outline on top silkscreen, A.max by B.max and centered at the origin, plus
   ''' dimension lines for its width and height.
   ''' </summary>
   Private Sub Add3DOtl()

      Dim dimpts As Integer  ' dimensions pts
      Dim Loc As sLoc
      Loc.X = 0
      Loc.Y = 0


      ' Create and Place 3D Outline
      Dim r As sRect
      r.size.W = ThisDoc.Comp.Dimens.A.max
      r.size.H = ThisDoc.Comp.Dimens.B.max

      dimpts = Artwork.GetArtworkSize
      ReDim Preserve LandPatrn.Artworks(dimpts)
      LandPatrn.Artworks(dimpts) = Artwork.CreateRect(LayerNumber.Otl, Loc, "T", r, ThisDoc.Draft.BdyOtl, "", False)

      'Setting the Overall Width Dimension text (Amax)
      dimpts = Artwork.GetDimArtSize
      ReDim Preserve LandPatrn.DimPts(dimpts)
      LandPatrn.DimPts(dimpts).iLyr = LayerNumber.Otl
      LandPatrn.DimPts(dimpts).View = "T"
      ' Amax spans the bottom edge of the outline from corner to corner. Align is half of V2 plus
      ' the outline width, negated for this edge.
      LandPatrn.DimPts(dimpts).PtA.X = (-r.size.W / 2)
      LandPatrn.DimPts(dimpts).PtA.Y = (-r.size.H / 2)
      LandPatrn.DimPts(dimpts).PtB.X = (-LandPatrn.DimPts(dimpts).PtA.X)
      LandPatrn.DimPts(dimpts).PtB.Y = LandPatrn.DimPts(dimpts).PtA.Y
      LandPatrn.DimPts(dimpts).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
      LandPatrn.DimPts(dimpts).Offset = DimMod.Up
      LandPatrn.DimPts(dimpts).Extend = DimMod.Lt
      LandPatrn.DimPts(dimpts).Orient = DimMod.H
      LandPatrn.DimPts(dimpts).Value = "Amax"

      'Setting the Overall height Dimension text (Bmax)
      dimpts = Artwork.GetDimArtSize
      ReDim Preserve LandPatrn.DimPts(dimpts)
      LandPatrn.DimPts(dimpts).iLyr = LayerNumber.Otl
      LandPatrn.DimPts(dimpts).View = "T"
      ' Bmax spans the right edge from bottom to top corner, aligned by half of V1 plus the
      ' outline width.
      LandPatrn.DimPts(dimpts).PtA.X = r.size.W / 2
      LandPatrn.DimPts(dimpts).PtA.Y = (-r.size.H / 2)
      LandPatrn.DimPts(dimpts).PtB.X = LandPatrn.DimPts(dimpts).PtA.X
      LandPatrn.DimPts(dimpts).PtB.Y = (-LandPatrn.DimPts(dimpts).PtA.Y)
      LandPatrn.DimPts(dimpts).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
      LandPatrn.DimPts(dimpts).Offset = DimMod.Up
      LandPatrn.DimPts(dimpts).Extend = DimMod.DnRt
      LandPatrn.DimPts(dimpts).Orient = DimMod.V
      LandPatrn.DimPts(dimpts).Value = "Bmax"

   End Sub

   ''' <summary>
   ''' Rebuilds the paste goals in order: the body rectangle first, then one shape per shown pin,
   ''' then the optional thermal tab.
   ''' </summary>
   Private Sub AddGoals()

      Dim goalpts As Integer
      Dim i As Integer
      Dim Loc As sLoc
      Dim Add As Double
      Loc.X = 0
      Loc.Y = 0

      '==========================================================================================
      'Source code  to initialise data after ctl click
      'Placing Shapes, Rectangles Flats Circles and Polygons or Flatsto be used individual
      ' ==========================================================================================

      goalpts = 0
      ' ReDim Preserve to index 0 keeps only the first element, so goals from any earlier pass are
      ' dropped and the list restarts with the nominal body rectangle.
      ReDim Preserve LandPatrn.Goals(goalpts)
      LandPatrn.Goals(goalpts).View = "T"
      LandPatrn.Goals(goalpts).Type = Shape.Rect.Name
      LandPatrn.Goals(goalpts).iLyr = LayerNumber.Goal
      LandPatrn.Goals(goalpts).Rect.size.W = ThisDoc.Comp.Dimens.A.nom
      LandPatrn.Goals(goalpts).Rect.size.H = ThisDoc.Comp.Dimens.B.nom

      'goalpt is the integer counting every goal shape (rect circle poly or flag)
      'pinnumber is the shape is a circle or a rectangle or a flag
      'Locate the goals of pins 1 and for const. with PINC dim given by Comp.dimens.PinC
      '***************************************************************************************
      '*****************************SOT143CODE************************************************
      '***************************************************************************************


      If ThisDoc.Calctype = CompType.SOT143 Then

         Dim r1 As sRect

         ' This is the lead reach beyond the body on each side. With L1 = 2.5 and A = 1.3 it is
         ' 0.6, and XLoc then puts the pad's outer edge at L1.half.
         r1.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
         r1.size.halfW = r1.size.W / 2

         Dim XLoc As Double = ThisDoc.Comp.Dimens.L1.half - r1.size.halfW

         ' Index 0 of Pins is never visited.
         For i = 1 To UBound(LandPatrn.Pins)
            Loc.Y = LandPatrn.Pins(i).Loc.Y
            If LandPatrn.Pins(i).bShow Then
               ' The polarity pin takes W2; all other pins take W1.
               If LandPatrn.Pins(i).Map = ThisDoc.Comp.Pins.PinPol Then
                  r1.size.H = ThisDoc.Comp.Dimens.W2.nom
               Else
                  r1.size.H = ThisDoc.Comp.Dimens.W1.nom
               End If

               ' The side follows the sign of the pin X, so a pin at X = 0 lands on the right.
               If LandPatrn.Pins(i).Loc.X < 0 Then
                  Loc.X = -XLoc
               Else
                  Loc.X = XLoc
               End If

               Call Artwork.CreateGoals(Loc, Shape.Rect.sym, r1.size, 0)


            End If
         Next

      ElseIf ThisDoc.Comp.Misc.LeadShp = LeadShp.DRect Then      '<=== lead style is 4 or flat

         Dim R1 As sRect
         R1.size.H = ThisDoc.Comp.Dimens.W1.nom
         R1.size.W = ThisDoc.Comp.Dimens.T1.nom

         R1.size.halfH = CalcHalf(R1.size.H)
         R1.size.halfW = CalcHalf(R1.size.W)

         ' Try Rounded Rect by Polygon with Arcs
         Dim r As sPlySgmnt() = New sPlySgmnt(2) {}
         Dim AXSORG, AXSORGT1 As Double

         AXSORG = ThisDoc.Comp.Dimens.A.half
         AXSORGT1 = ThisDoc.Comp.Dimens.B.half

         If ThisDoc.Comp.Misc.PullBack = True Then
            AXSORG = AXSORG - ThisDoc.Comp.Dimens.PullBack
            AXSORGT1 = AXSORGT1 - ThisDoc.Comp.Dimens.PullBack

         End If

         R1.size.halfH = CalcHalf(R1.size.H)
         ' The outline is a straight edge to T1 - W1/2, then a 180 degree arc of diameter W1, then
         ' back to X = 0 at Y = -W1. Total reach equals T1. For example, T1 = 0.8 and W1 = 0.4
         ' give a 0.6 line plus a 0.2 radius end.
         r(0).Type = Shape.Line.Name
         r(0).Line.Endpoint.X = R1.size.W - R1.size.halfH
         r(0).Line.Endpoint.Y = 0
         r(1).Type = Shape.Circ.Name
         r(1).Circ.D = R1.size.H
         r(1).Circ.StartAngle = 270
         r(1).Circ.Sweep = 180
         r(2).Type = Shape.Line.Name
         r(2).Line.Endpoint.X = 0
         r(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom


         'Below is second polgon for T2 dimension for an additional S pad
         'The key here is 1. to use the T1 pad coded above with the origin at the reference point
         '2. to use the T2 coded below of which X dimension is automatically determined by the origin
         Add = Rounding.Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T1.max)
         Dim R2 As sRect
         R2.size.W = ThisDoc.Comp.Dimens.T1.nom + Add
         R2.size.halfW = CalcHalf(R1.size.W)

         Dim r21 As sPlySgmnt() = New sPlySgmnt(2) {}
         For i = 0 To 2
            r21(i).Type = Shape.Line.Name
         Next

         If ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max Then
            r21(0).Type = r21(0).Type
            r21(0).Line.Endpoint.X = r(0).Line.Endpoint.X
            r21(0).Line.Endpoint.Y = r(0).Line.Endpoint.Y
            r21(1).Type = r(1).Type
            r21(1).Circ.D = r(1).Circ.D
            r21(1).Circ.StartAngle = r(1).Circ.StartAngle
            r21(1).Circ.Sweep = r(1).Circ.Sweep
            r21(2).Type = r(2).Type
            r21(2).Line.Endpoint.X = r(2).Line.Endpoint.X
            r21(2).Line.Endpoint.Y = r(2).Line.Endpoint.Y
         Else
            r21(0).Type = Shape.Line.Name
            r21(0).Line.Endpoint.X = R2.size.W - R1.size.halfH
            r21(0).Line.Endpoint.Y = 0
            r21(1).Type = Shape.Circ.Name
            r21(1).Circ.D = R1.size.H
            r21(1).Circ.StartAngle = 270
            r21(1).Circ.Sweep = 180
            r21(2).Type = Shape.Line.Name
            r21(2).Line.Endpoint.X = 0
            r21(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
         End If

         Dim Rot As Integer

         ' Only pins 1 to SigPos are visited in the flat-lead branch.
         For i = 1 To ThisDoc.Comp.Pins.SigPos

            If LandPatrn.Pins(i).bShow Then

               If i > 0 Then
                  Add = 0
               End If

               'Top edge of the package
               If LandPatrn.Pins(i).Map > ThisDoc.Comp.Pins.B Then
                  ' The polygon is drawn from its origin down to Y = -W1. Offsetting the origin by
                  ' W1.half (minus here with rotation 180, plus below with rotation 0) centers the
                  ' pad on the pin Y.
                  Loc.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.half
                  ' Origins sit at A.half less PullBack, and the 0/180 rotation makes each pad run
                  ' inward by T1 from there.
                  Loc.X = AXSORG - Add
                  Rot = 180
               Else    'Bottom edge of the package
                  Loc.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.half
                  Loc.X = -AXSORG + Add
                  Rot = 0
               End If

               goalpts = goalpts + 1
               ReDim Preserve LandPatrn.Goals(goalpts)

               ' Pin 1 uses r21, which is longer by Add when T2.max differs from T1.max; otherwise
               ' r21 copies r.
               If i = 1 Then
                  LandPatrn.Goals(goalpts) = Artwork.CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, r21, 0, Rot, True, "", False)
               Else
                  LandPatrn.Goals(goalpts) = Artwork.CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, r, 0, Rot, True, "", False)
               End If

            End If
         Next
         '***************************************************************************************
         '********************************REST OF DEVICES*******************************************
         '***************************************************************************************

      Else

         ' start with pin 2 or 4, skip pin 1 and 3, dont skip pin 2 or 4,
         '  go to the pins that are off the odd X axis
         '  For dip pin 1, 2 and 3 are off the axis and 4 is not

         Dim XLoc As Double = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
         For i = 1 To UBound(LandPatrn.Pins)

            If LandPatrn.Pins(i).bShow Then

               Dim r1 As sRect

               r1.size.H = ThisDoc.Comp.Dimens.W1.nom
               If i = 1 Then
                  If ThisDoc.Calctype = CompType.SON Then   ' pwr
                     r1.size.W = ThisDoc.Comp.Dimens.T2.nom
                     ' The SON pin 1 pad is T2 long. Shifting its center inward by half the T2/T1
                     ' difference keeps its outer edge near L1/2. With L1 = 5.0, T1 = 0.8, T2 =
                     ' 1.2 (nominal equal to max), Add = 0.2, the center is -1.9 and the pad spans
                     ' -2.5 to -1.3.
                     Add = Rounding.Round5((ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T1.max) / 2)
                  Else
                     r1.size.W = ThisDoc.Comp.Dimens.T1.nom
                     Add = 0
                  End If
               Else
                  r1.size.W = ThisDoc.Comp.Dimens.T1.nom
                  Add = 0
               End If


               ' A pin exactly at the origin is taken as the thermal pad and gets no side pad in
               ' this loop.
               If LandPatrn.Pins(i).Loc.X = 0 And LandPatrn.Pins(i).Loc.Y = 0 Then

                  '
                  ' loc is zero(origin 0,0) for thermal pad for micro (bgo?) devices
                  ' set up the W1 & T1 for placement in the goals,
                  '
                  Loc.X = 0   ' center them
                  Loc.Y = 0
                  r1.size.H = ThisDoc.Comp.Dimens.TabT.max
                  r1.size.W = ThisDoc.Comp.Dimens.TabW.max


               ElseIf LandPatrn.Pins(i).Map > 0 And LandPatrn.Pins(i).Map < ThisDoc.Comp.Pins.B + 1 Then
                  'calculate the pads' height based on 25 w2 (if 30 w2 then this will be used
                  'to allow another 5 of mask between 30 W2 and 25 W1...)
                  r1.size.H = ThisDoc.Comp.Dimens.W1.nom
                  Loc.X = -XLoc + Add
                  Loc.Y = LandPatrn.Pins(i).Loc.Y

                  Call Artwork.CreateGoals(Loc, Shape.Rect.sym, r1.size, 0)

               Else

                  Loc.X = XLoc - Add
                  Loc.Y = LandPatrn.Pins(i).Loc.Y
                  ' On SOT223, every right-column pin uses W2.
                  If ThisDoc.Calctype = CompType.SOT223 Then
                     r1.size.H = ThisDoc.Comp.Dimens.W2.nom
                  Else
                     r1.size.H = ThisDoc.Comp.Dimens.W1.nom
                  End If

                  Call Artwork.CreateGoals(Loc, Shape.Rect.sym, r1.size, 0)
               End If
            End If 'Shows Pin

         Next
      End If

      If ThisDoc.Comp.Misc.hasThermalTab Then

         Loc.X = 0
         Loc.Y = 0
         '=================== Tab Paste Goal ====================
         ' The Paste tab goal is half of the physical tab size in the y axis.
         ' issue: paste and tab goal should be same shape and size. This too many goal bodiees in cadence.

         Dim r As sRect
         ' The tab goal is X2 wide and TabY tall, centered at the origin.
         r.size.W = LandPatrn.Dimens.X2
         r.size.H = TabY

         '---poly for outline of goal
         Dim SD As Double = ChamferSide ' side length of outline chamfer
         Dim W, H As Double
         W = r.size.W - SD ' outline width
         H = r.size.H - SD ' outline height

         Dim rt(3) As sPlySgmnt
         For i = 0 To UBound(rt)
            rt(i).Type = Shape.Line.Name
         Next

         ' Appending at UBound + 1 puts the tab after whatever the pin branches added, whether
         ' they used CreateGoals or direct indexing.
         goalpts = UBound(LandPatrn.Goals) + 1
         ReDim Preserve LandPatrn.Goals(goalpts)

         Dim PPStartingPin As Integer = ThisDoc.Comp.Pins.B

         ' Without TabF, the tab is a rounded rectangle when TabR is positive and a plain
         ' rectangle otherwise. This is the same fallback as an unmatched Pin1Loc.
         If (ThisDoc.Comp.Dimens.TabF.nom > 0) Then

            ' Select Case takes the first match, so if B equals 1 or SigPos equals B + 1, the
            ' earlier case wins. The value 0 to 3 passed after SD follows which of these Pin1Loc
            ' positions matched.
            Select Case ThisDoc.Comp.Pins.Pin1Loc
               Case 1 '
                  LandPatrn.Goals(goalpts) = Artwork.CreateTabChamfer(LayerNumber.Goal, Loc, DimMod.Top, r, 0, SD, 0, ThisDoc.Comp.Dimens.TabR.nom, False)
               Case PPStartingPin '( for ss dimensions used when the loc is characteristic)
                  LandPatrn.Goals(goalpts) = Artwork.CreateTabChamfer(LayerNumber.Goal, Loc, DimMod.Top, r, 0, SD, 1, ThisDoc.Comp.Dimens.TabR.nom, False)

               Case PPStartingPin + 1 '
                  LandPatrn.Goals(goalpts) = Artwork.CreateTabChamfer(LayerNumber.Goal, Loc, DimMod.Top, r, 0, SD, 2, ThisDoc.Comp.Dimens.TabR.nom, False)
               Case ThisDoc.Comp.Pins.SigPos
                  LandPatrn.Goals(goalpts) = Artwork.CreateTabChamfer(LayerNumber.Goal, Loc, DimMod.Top, r, 0, SD, 3, ThisDoc.Comp.Dimens.TabR.nom, False)

               Case Else     ' if this then not vertical or horizontal oriented  part
                  If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                     LandPatrn.Goals(goalpts) = Artwork.CreateRndRect(LayerNumber.Goal, Loc, DimMod.Top, r, 0, ThisDoc.Comp.Dimens.TabR.nom, False)
                  Else
                     LandPatrn.Goals(goalpts) = Artwork.CreateRect(LayerNumber.Goal, Loc, DimMod.Top, r, 0, "", False)
                  End If
            End Select

         Else

            If ThisDoc.Comp.Dimens.TabR.nom > 0 Then
               LandPatrn.Goals(goalpts) = Artwork.CreateRndRect(LayerNumber.Goal, Loc, DimMod.Top, r, 0, ThisDoc.Comp.Dimens.TabR.nom, False)
            Else
               LandPatrn.Goals(goalpts) = Artwork.CreateRect(LayerNumber.Goal, Loc, DimMod.Top, r, 0, "", False)
            End If

         End If
      End If
   End Sub
End Module
