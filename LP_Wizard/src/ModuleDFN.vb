' Builds a DFN land pattern from the component dimensions in ThisDoc and writes the result into
' the shared LandPatrn. CalculateDFN derives nominal, range and half values for the body and
' terminals, sizes the pads, spans and courtyard, and places each component pin. It then calls
' AssignDFNPinNo to map component pins onto land-pattern pins, and UpdateDFNLayout to rebuild
' padstacks, names and every drawing layer. UpdatePins runs before UpdateArt, and inside UpdateArt
' CreateAsyOtl fills the module field AssyRef before the assembly text reads it. AsgnDFNProc
' stands apart and returns 0 or 1 from a nominal lead span computed the same way as L1.
Imports LPCore.Data.Structures
Imports LPCore.Data.Structures.bValues
Imports LP_Misc.Rounding

Module ModuleDFN
   ''' <summary>
   ''' Scratch value reused by CalculateDFN for each quantity on its way to a rounding call. It is
   ''' overwritten at every step, so its contents between steps mean nothing, and since it is
   ''' module-level it also keeps the last value between calls.
   ''' </summary>
   Dim ValueToRound As Double
    ''' <summary>
    ''' Set by CalculateDFN: True when TC.nom arrived as zero and was derived from S1.nom. In that
    ''' case S1.nom keeps its entered value; when False, S1.nom is forced to zero before S1 is
    ''' recomputed.
    ''' </summary>
    Dim HasS As Boolean
   ''' <summary>
   ''' Module-level scratch. n and x hold the left and right pin offsets during pin placement, n
   ''' also holds a pad extent for three positions, x is reset to zero as a dimension X in the
   ''' component views, and spc holds silkscreen clearances in AddSilk. None are reset on entry, so
   ''' earlier values carry over.
   ''' </summary>
   Dim spc, n, x As Double
   ''' <summary>
   ''' Body rectangles chosen by SilkMap and AssyMap. AssyRef is filled in CreateAsyOtl and then
   ''' read by UpdateArt for AddAsyText, so CreateAsyOtl must run first.
   ''' </summary>
   Dim SilkRef, AssyRef As sRect
   ''' <summary>
   ''' Creates the DFN land pattern
   ''' </summary>
   Public Sub CalculateDFN()

      Dim ErrFlag As Boolean = False
      ' A fresh sLandPat replaces any earlier result. Every dimension, warning and pin list below
      ' is written into this instance, and later code relies on C2 left unassigned in the
      ' equal-gap branch to pick the symmetric layout.
      LandPatrn = New sLandPat
      'set some defaults
      LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
      ' VE copies H, which came from H1.max on the previous line, so both carry the maximum body
      ' height.
      LandPatrn.Dimens.VE = LandPatrn.Dimens.H
      ' A and B nominal and half values are computed first. GenerateLandPatternName, the
      ' description, AddGoals, CreateAsyOtl and the component views all read them later.
      ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)
      ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)
      ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
      ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

      ' ErrCode is stepped through 10, 30, 150 and 160 as the calculation advances. It is set back
      ' to 0 at the end here and again in UpdateArt, so a non-zero value after a failure marks the
      ' last stage entered.
      ThisDoc.Comp.ErrCode = 10
      ' LandPrefix starts the land-pattern name and Family starts the description, so both take
      ' the DFN type here.
      ThisDoc.Comp.LandPrefix = CompType.DFN
      ThisDoc.Comp.Family = CompType.DFN
      ThisDoc.Comp.LogicFamily = CompType.DFN

      ' Toe, heel and side all use the Pphy goal value, so the outside, inside and side fillet
      ' calculations below share one goal.
      ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Pphy
      ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Pphy
      ThisDoc.Proc.Goal.Side = ThisDoc.Proc.Goal.Pphy

      ThisDoc.Comp.Pins.PinPol = PolOrient.None
      ' T1 gets nominal, range and half from its max and min. W1's range, unlike T1's, comes from
      ' a rounded max minus min rather than from CalcRange.
      ThisDoc.Comp.Dimens.T1.nom = CalcNom(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Comp.Dimens.T1.min)
      ThisDoc.Comp.Dimens.T1.range = CalcRange(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Comp.Dimens.T1.min)
      ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)

      ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
      ThisDoc.Comp.Dimens.W1.range = Round5(ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min)
      ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)

      ' With more than three positions, the second terminal set copies T1 and W1, so X2, T2 and W2
      ' end up equal to the first set. With two or three positions, T2 and W2 keep their entered
      ' values, which lets the single opposite terminal differ.
      If ThisDoc.Comp.Pins.SigPos > 3 Then
         ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
         ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
         ThisDoc.Comp.Dimens.W2.min = ThisDoc.Comp.Dimens.W1.min
         ThisDoc.Comp.Dimens.W2.max = ThisDoc.Comp.Dimens.W1.max
      End If
      ' T2 nominal and half are needed now to derive TC and L1. They are computed again after L1
      ' with CalcRange for the range.
      ThisDoc.Comp.Dimens.T2.nom = CalcNom(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Comp.Dimens.T2.min)
      ThisDoc.Comp.Dimens.T2.range = Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T2.min)
      ThisDoc.Comp.Dimens.T2.half = CalcHalf(ThisDoc.Comp.Dimens.T2.nom)

      ThisDoc.Comp.Dimens.W2.nom = CalcNom(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)
      ThisDoc.Comp.Dimens.W2.range = Round5(ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min)
      ThisDoc.Comp.Dimens.W2.half = CalcHalf(ThisDoc.Comp.Dimens.W2.nom)

      ' A zero TC.nom means no centre-to-centre value was given, so it is built from the gap plus
      ' half of each terminal. Example: S1.nom 0.5, T1.half 0.15, T2.half 0.15 gives TC.nom 0.8.
      If ThisDoc.Comp.Dimens.TC.nom = 0 Then
         HasS = True
         ThisDoc.Comp.Dimens.TC.nom = ThisDoc.Comp.Dimens.S1.nom + ThisDoc.Comp.Dimens.T1.half + _
                                       ThisDoc.Comp.Dimens.T2.half
      Else
         HasS = False
      End If
      ' The overall lead span L1 is TC.nom plus the mean of the two terminal lengths at each
      ' limit. Example: TC.nom 0.8 with T1.max and T2.max both 0.35 gives 1.15 before Round5; mins
      ' of 0.25 give 1.05.
      ThisDoc.Comp.Dimens.L1.max = Round5(ThisDoc.Comp.Dimens.TC.nom + (ThisDoc.Comp.Dimens.T1.max + ThisDoc.Comp.Dimens.T2.max) / 2)
      ThisDoc.Comp.Dimens.L1.min = Round5(ThisDoc.Comp.Dimens.TC.nom + (ThisDoc.Comp.Dimens.T1.min + ThisDoc.Comp.Dimens.T2.min) / 2)
      ThisDoc.Comp.Dimens.L1.nom = CalcNom(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Comp.Dimens.L1.min)
      ThisDoc.Comp.Dimens.L1.range = CalcRange(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Comp.Dimens.L1.min)
      ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)

      ' T2 is recomputed here with CalcRange, so its range no longer comes from the rounded
      ' difference used above. Nom and half come from the same max and min as before.
      ThisDoc.Comp.Dimens.T2.nom = CalcNom(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Comp.Dimens.T2.min)
      ThisDoc.Comp.Dimens.T2.range = CalcRange(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Comp.Dimens.T2.min)
      ThisDoc.Comp.Dimens.T2.half = CalcHalf(ThisDoc.Comp.Dimens.T2.nom)

      ' When TC was entered, S1.nom is cleared, so S1.half below becomes the half of zero. S1
      ' limits come from L1.nom minus twice the terminal length. Example: L1.nom 1.1 with T1.max
      ' 0.35 gives S1.min 0.4, and T1.min 0.25 gives S1.max 0.6.
      If Not HasS Then ThisDoc.Comp.Dimens.S1.nom = 0
      ThisDoc.Comp.Dimens.S1.min = Round5(ThisDoc.Comp.Dimens.L1.nom - 2 * ThisDoc.Comp.Dimens.T1.max)
      ThisDoc.Comp.Dimens.S1.max = Round5(ThisDoc.Comp.Dimens.L1.nom - 2 * ThisDoc.Comp.Dimens.T1.min)
      ThisDoc.Comp.Dimens.S1.range = CalcRange(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Comp.Dimens.S1.min)
      ThisDoc.Comp.Dimens.S1.half = CalcHalf(ThisDoc.Comp.Dimens.S1.nom)

      ' S2 follows the same rule as S1 but uses the second terminal's T2 limits. Its max feeds the
      ' second inner gap g2, and its min feeds the silkscreen width in AddSilk.
      ThisDoc.Comp.Dimens.S2.min = Round5(ThisDoc.Comp.Dimens.L1.nom - 2 * ThisDoc.Comp.Dimens.T2.max)
      ThisDoc.Comp.Dimens.S2.max = Round5(ThisDoc.Comp.Dimens.L1.nom - 2 * ThisDoc.Comp.Dimens.T2.min)
      ThisDoc.Comp.Dimens.S2.range = CalcRange(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Comp.Dimens.S2.min)
      ThisDoc.Comp.Dimens.S2.half = CalcHalf(ThisDoc.Comp.Dimens.S2.nom)

      ' Warnings are cleared before any of the Trim flags below are set for this calculation.
      ClearWarnings()
      'calculate X1 width
      Dim d1, g1, g2, toll, x1 As Double
      ' pins is not a count. In the pin placement for more than three positions it holds the pad
      ' rotation, 0 or 90.
      Dim pins As Integer
      ' toll is reassigned below when W2.nom differs, and is taken from W1 again before the side
      ' fillet sums.
      toll = CalculateTol(ThisDoc.Comp.Dimens.W1.range,
                          ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            ' X1 starts from the minimum terminal width W1.min, the side goal and the combined
            ' tolerance, and is then rounded to the XY grid.
            ValueToRound = CalculateXref(ThisDoc.Comp.Dimens.W1.min,
                                         ThisDoc.Proc.Goal.Side, toll, ThisDoc.Proc.Setting.XYrnd)
      LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
      ' With a pitch, the gap left between neighbouring pads is checked against the minimum gap
      ' rule. Example: pitch 0.5, X1 0.35, minG 0.2 leaves 0.15 < 0.2, so X1 becomes
      ' RoundDown(0.3) and TrimSide is set. An X1 of 0.3 leaves exactly 0.2 and is not trimmed.
      If ThisDoc.Comp.Dimens.Pitch > 0 Then
         ValueToRound = ThisDoc.Comp.Dimens.Pitch
         If ValueToRound - LandPatrn.Dimens.X1 < ThisDoc.Rule.minG Then
            ValueToRound -= ThisDoc.Rule.minG
            LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Warn.TrimSide = True
         Else
            LandPatrn.Warn.TrimSide = False
         End If
         ' halfX1 is provisional. It is recomputed with CalcHalf after the span calculation.
         LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
         ' GXmin records the pad-to-pad gap actually left after any trim, rounded to 0.01. With a
         ' zero pitch this block is skipped and GXmin and halfX1 are not set here.
         LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
         LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)
      End If

      ' X2 gets its own width only when the second terminal's nominal width differs. It is not
      ' checked against the pitch, because the differing terminal is the single opposite pad.
      If ThisDoc.Comp.Dimens.W2.nom <> ThisDoc.Comp.Dimens.W1.nom Then
         toll = CalculateTol(ThisDoc.Comp.Dimens.W2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
         ValueToRound = CalculateXref(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Proc.Goal.Side, _
                                      toll, ThisDoc.Proc.Setting.XYrnd)
         LandPatrn.Dimens.X2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
      Else
         LandPatrn.Dimens.X2 = LandPatrn.Dimens.X1
      End If
      'gmin calculations
      d1 = CalculateTol(ThisDoc.Comp.Dimens.T1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
      ' g1 is the minimum inner gap from the largest S1 and the inside goal. z1 is the maximum
      ' outer extent from the smallest L1 and the outside goal, and both use the T1 tolerance.
      g1 = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, d1)
      Dim z1 As Double = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, d1)
      ' d1 is reassigned to the T2 tolerance for g2. That T2-based value is the one the heel and
      ' toe sums use further down.
      d1 = CalculateTol(ThisDoc.Comp.Dimens.T2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
      g2 = CalculateGmin(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Proc.Goal.Inside, d1)

      ThisDoc.Comp.ErrCode = 30
      ' Unequal inner gaps need the asymmetric solver, which returns separate spans and pad
      ' lengths per side. Equal gaps use PairCalc1, which returns a single pad length for both.
      ' Both solvers take the same minimum spacing, XY rounding and corner rounding.
      If g1 <> g2 Then
         Dim tAsy As New PairCalc2
         tAsy.Ref.g1 = g1
         tAsy.Ref.g2 = g2
         tAsy.Ref.z = z1
         tAsy.minSpc = ThisDoc.Rule.minG
         tAsy.xyRnd = ThisDoc.Proc.Setting.XYrnd
         tAsy.cRnd = ThisDoc.Proc.Setting.CornerRadius
         tAsy.CalcBasic()
         With LandPatrn.Dimens
            .C1 = tAsy.Basic.c1
            .Y1 = tAsy.Basic.y1
            .C2 = tAsy.Basic.c2
            .Y2 = tAsy.Basic.y2
            .G1min = tAsy.Basic.g1
            .G2min = tAsy.Basic.g2
            .Z1max = tAsy.Basic.z
         End With
         ' Trim4G and Gmin come back from the solver, so any trimming it applied to meet the
         ' minimum gap is reported through the warning.
         LandPatrn.Warn.Trim4G = tAsy.Basic.trim
         LandPatrn.Dimens.Gmin = tAsy.g
         ' In this branch C1 and C2 are halved, so they become offsets of each pad centre from the
         ' origin on its own side. Pin placement uses them directly as -C1 and +C2, and the heel
         ' and toe sums double C1 back.
         LandPatrn.Dimens.C1 = CalcHalf(LandPatrn.Dimens.C1)
         LandPatrn.Dimens.C2 = CalcHalf(LandPatrn.Dimens.C2)
      Else 'simplified calculations for same gmins
         Dim tsym As New PairCalc1
         tsym.Ref.g = g1
         tsym.Ref.z = z1
         tsym.minSpc = ThisDoc.Rule.minG
         tsym.xyRnd = ThisDoc.Proc.Setting.XYrnd
         tsym.cRnd = ThisDoc.Proc.Setting.CornerRadius
         tsym.CalcBasic()
         ' The symmetric result supplies one span C1, with Y1 and Y2 equal. C2 is not assigned,
         ' and later code reads C2 = 0 as this symmetric case, placing pads at plus and minus
         ' halfC1.
         LandPatrn.Dimens.C1 = tsym.Basic.c
         LandPatrn.Dimens.Y1 = tsym.Basic.y
         LandPatrn.Dimens.Y2 = tsym.Basic.y
         LandPatrn.Dimens.G1min = tsym.Basic.g
         LandPatrn.Dimens.Z1max = tsym.Basic.z
         LandPatrn.Warn.Trim4G = tsym.Basic.trim
         LandPatrn.Dimens.Gmin = tsym.g
      End If
      ' Half values are refreshed for both branches. In the asymmetric branch halfC1 and halfC2
      ' are quarters of the solver spans, because C1 and C2 were already halved.
      LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
      LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)
      LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)
      LandPatrn.Dimens.halfY1 = CalcHalf(LandPatrn.Dimens.Y1)
      LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)
      LandPatrn.Dimens.halfY2 = CalcHalf(LandPatrn.Dimens.Y2)
      ' The courtyard width V1 covers whichever is wider, the body A.max or the land extent Z1max,
      ' plus the courtyard excess on both sides, rounded up to the courtyard grid. Example: A.max
      ' 1.05, Z1max 1.2, CYX 0.1 gives 1.4 before RoundUp.
      If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
         ValueToRound = ThisDoc.Comp.Dimens.A.max
      Else
         ValueToRound = LandPatrn.Dimens.Z1max
      End If
      ValueToRound = ValueToRound + (2 * ThisDoc.Proc.Goal.CYX)
      LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

      ' The land height depends on the layout. Two positions use the taller of X1 and X2. Three
      ' positions compare pitch plus X1, the two pads on the pin-1 side, against X2. More
      ' positions use (Pins.B - 1) * pitch + X1; example: B 3, pitch 0.5, X1 0.25 gives 1.25.
      Select Case ThisDoc.Comp.Pins.SigPos
         Case 2
            If LandPatrn.Dimens.X2 > LandPatrn.Dimens.X1 Then
               ValueToRound = LandPatrn.Dimens.X2
            Else
               ValueToRound = LandPatrn.Dimens.X1
            End If
         Case 3
            n = ThisDoc.Comp.Dimens.Pitch + LandPatrn.Dimens.X1
            If LandPatrn.Dimens.X2 > n Then
               ValueToRound = LandPatrn.Dimens.X2
            Else
               ValueToRound = n
            End If
         Case Else
            ' Pins.B is read here before the pin placement below sets it to SigPos / 2, so it must
            ' already hold the per-row count on entry.
            ValueToRound = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + LandPatrn.Dimens.X1
      End Select
      ' If the body is taller than the lands, B.max sets the courtyard height instead. The
      ' courtyard excess is then added on both sides and the result is rounded up like V1.
      If ThisDoc.Comp.Dimens.B.max > ValueToRound Then ValueToRound = ThisDoc.Comp.Dimens.B.max
      ValueToRound = ValueToRound + (2 * ThisDoc.Proc.Goal.CYX)
      LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

      ' These halves are plain divisions, not CalcHalf. Xtents takes the courtyard size as the
      ' pattern's overall width and height.
      LandPatrn.Dimens.halfV1 = LandPatrn.Dimens.V1 / 2
      LandPatrn.Dimens.halfV2 = LandPatrn.Dimens.V2 / 2
      LandPatrn.Xtents.W = LandPatrn.Dimens.V1
      LandPatrn.Xtents.H = LandPatrn.Dimens.V2
      'Heel Toe calculations
      ThisDoc.Comp.ErrCode = 150
      ' Symmetric case: C1 is the full centre-to-centre span, so the pad outer edge sits at (C1 +
      ' Y1) / 2. Example: C1 1.0, Y1 0.5, L1.min 1.05, d1 0.05 gives toe (1.5 - 1.1) / 2 = 0.2,
      ' and with S1.max 0.6 heel (0.55 - 0.5) / 2 = 0.025. The else branch doubles C1 because it
      ' holds a half span there.
      If LandPatrn.Dimens.C2 = 0 Then
         LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - _
                                     (ThisDoc.Comp.Dimens.L1.min + d1)) / 2
         LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - d1 - _
                                      (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
      Else
         LandPatrn.Dimens.Toe.min = (2 * LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - _
                                     (ThisDoc.Comp.Dimens.L1.min + d1)) / 2
         LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - d1 - _
                                      (2 * LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
      End If
      
      ' The upper fillet bounds add half the tolerance to the lower bounds. Here that tolerance is
      ' the T2-based d1 left from the gap calculation.
      LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + d1 / 2
      LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + d1 / 2

      ' Side fillet: X1 minus the widest terminal plus tolerance, shared over two sides. Example:
      ' X1 0.3, W1.min 0.2, toll 0.04 gives Side.min 0.03 and Side.max 0.05.
      toll = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
      LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + toll)) / 2
      LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + (toll / 2)

      ThisDoc.Comp.ErrCode = 160
      'overhang calculations
      LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
      ' All six fillet values are rounded to 0.01 only after both min and max are formed, so each
      ' max is built from the unrounded min.
      LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
      LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
      LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
      LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
      LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)
      ' The corner radius setting is clipped to half of the smaller pad dimension. Because this
      ' writes back to ThisDoc.Proc.Setting.CornerRad, the clipped value persists into later runs
      ' and into UpdatePins.
      If LandPatrn.Dimens.Y1 < LandPatrn.Dimens.X1 Then
         If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfY1 Then
            ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfY1
         End If
      Else
         If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then
            ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
         End If
      End If

      ' Pin is re-dimensioned to 0..SigPos. Every placement below starts at index 1, so component
      ' pin k lives at index k and index 0 is unused.
      ReDim ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos)
      ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
      ' A pad longer in Y1 than in X1 keeps rotation 0; otherwise it is turned 90. The same test
      ' decides the padstack orientation in UpdatePins.
      If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
         ThisDoc.Comp.Pins.Pin(1).Rot = 0
      Else
         ThisDoc.Comp.Pins.Pin(1).Rot = 90
      End If
      Select Case ThisDoc.Comp.Pins.SigPos
         Case 2
            ' x is the left offset and n the right offset. Symmetric pads use halfC1 on both
            ' sides, while asymmetric ones use C1 and C2, which already hold half spans. Only this
            ' case sets Pin1Loc, to 1.
            If LandPatrn.Dimens.C2 = 0 Then
               x = LandPatrn.Dimens.halfC1
               n = x
            Else
               x = LandPatrn.Dimens.C1
               n = LandPatrn.Dimens.C2
            End If
            ThisDoc.Comp.Pins.Pin1Loc = 1
            ThisDoc.Comp.Pins.Pin(1).Loc.X = -x
            ThisDoc.Comp.Pins.Pin(1).Loc.Y = 0
            ThisDoc.Comp.Pins.Pin(1).bShow = True
            ThisDoc.Comp.Pins.Pin(1).iShow = 0
            ThisDoc.Comp.Pins.Pin(1).iStk = 0

            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
               ThisDoc.Comp.Pins.Pin(1).Rot = 0
            Else
               ThisDoc.Comp.Pins.Pin(1).Rot = 90
            End If

            ThisDoc.Comp.Pins.Pin(2).Loc.X = n
            ThisDoc.Comp.Pins.Pin(2).Loc.Y = 0
            ThisDoc.Comp.Pins.Pin(2).bShow = True
            ThisDoc.Comp.Pins.Pin(2).iShow = 0
            ' Pin 2 shares stack 0 and pin 1's rotation only when both pad sizes match. Otherwise
            ' it is marked for stack 1 with its own rotation from its Y2 and X2, matching the
            ' second padstack UpdatePins creates.
            If LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2 And _
               LandPatrn.Dimens.Y1 = LandPatrn.Dimens.Y2 Then
               ThisDoc.Comp.Pins.Pin(2).iStk = 0
               ThisDoc.Comp.Pins.Pin(2).Rot = ThisDoc.Comp.Pins.Pin(1).Rot
            Else
               ThisDoc.Comp.Pins.Pin(2).iStk = 1
               If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
                  ThisDoc.Comp.Pins.Pin(2).Rot = 0
               Else
                  ThisDoc.Comp.Pins.Pin(2).Rot = 90
               End If
            End If
         ' Three positions: pins 1 and 2 share the left column at plus and minus pitch/2 and pin 3
         ' sits alone on the right at y 0. Example: pitch 0.65 puts pin 1 at y 0.325 and pin 2 at
         ' -0.325.
         Case 3
            If LandPatrn.Dimens.C2 = 0 Then
               x = LandPatrn.Dimens.halfC1
               n = x
            Else
               x = LandPatrn.Dimens.C1
               n = LandPatrn.Dimens.C2
            End If
            ThisDoc.Comp.Pins.Pin(1).Loc.X = -x
            ThisDoc.Comp.Pins.Pin(1).Loc.Y = ThisDoc.Comp.Dimens.Pitch / 2
            ThisDoc.Comp.Pins.Pin(1).bShow = True
            ThisDoc.Comp.Pins.Pin(1).iShow = 0
            ThisDoc.Comp.Pins.Pin(1).iStk = 0
            ThisDoc.Comp.Pins.Pin(2).Rot = ThisDoc.Comp.Pins.Pin(1).Rot
            ThisDoc.Comp.Pins.Pin(2).Loc.X = -x
            ThisDoc.Comp.Pins.Pin(2).Loc.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            ThisDoc.Comp.Pins.Pin(2).bShow = True
            ThisDoc.Comp.Pins.Pin(2).iShow = 0
            ThisDoc.Comp.Pins.Pin(2).iStk = 0

            If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
               ThisDoc.Comp.Pins.Pin(3).Rot = 0
            Else
               ThisDoc.Comp.Pins.Pin(3).Rot = 90
            End If
            ThisDoc.Comp.Pins.Pin(3).Loc.X = n
            ThisDoc.Comp.Pins.Pin(3).Loc.Y = 0
            ThisDoc.Comp.Pins.Pin(3).bShow = True
            ThisDoc.Comp.Pins.Pin(3).iShow = 0
            ' Pin 3 gets stack 1 whenever its pad differs from pin 1's in either dimension.
            If LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2 And _
               LandPatrn.Dimens.Y1 = LandPatrn.Dimens.Y2 Then
               ThisDoc.Comp.Pins.Pin(3).iStk = 0
            Else
               ThisDoc.Comp.Pins.Pin(3).iStk = 1
            End If
         Case Else
            ' All pads in the two-column layout share one rotation, taken from the first pad's
            ' proportions.
            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
               pins = 0
            Else
               pins = 90
            End If
            ' Pins per column is half the position count, e.g. 8 positions give B = 4. The loop
            ' below pairs odd and even pins, so it expects an even count.
            ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)
            Dim pin1, pin2 As Integer
            Dim xn, zx As Double
            ' Odd pins go in the left column at -halfC1 and even pins mirror them on the right. zx
            ' starts at the top row, (B - 1) * pitch / 2, and drops one pitch per pair. Example: 6
            ' positions, pitch 0.5 gives rows at 0.5, 0 and -0.5, with pins 1 and 2 on top.
            xn = -LandPatrn.Dimens.halfC1
            zx = Round5((ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch / 2)
            For pin1 = 1 To ThisDoc.Comp.Pins.SigPos Step 2
               ThisDoc.Comp.Pins.Pin(pin1).Loc.X = xn
               ThisDoc.Comp.Pins.Pin(pin1).Loc.Y = zx
               ThisDoc.Comp.Pins.Pin(pin1).Rot = pins
               ThisDoc.Comp.Pins.Pin(pin1).iStk = 0
               ThisDoc.Comp.Pins.Pin(pin1).Name = pin1.ToString
               pin2 = pin1 + 1
               ThisDoc.Comp.Pins.Pin(pin2).Loc.X = -xn
               ThisDoc.Comp.Pins.Pin(pin2).Loc.Y = zx
               ThisDoc.Comp.Pins.Pin(pin2).iStk = 0
               ThisDoc.Comp.Pins.Pin(pin2).Rot = pins
               ThisDoc.Comp.Pins.Pin(pin2).Name = pin2.ToString
               zx = Round5(zx - ThisDoc.Comp.Dimens.Pitch)
            Next
      End Select

      ' AssignDFNPinNo needs the Pin array filled above, and UpdateDFNLayout reads the
      ' LandPatrn.Pins it produces, so the order matters.
      AssignDFNPinNo()
      UpdateDFNLayout()
      ThisDoc.Comp.ErrCode = 0
   End Sub

   ''' <summary>
   ''' Maps component pins onto land-pattern pins, copying location, rotation and stack. It records
   ''' the mapping both ways through the Map fields, and names land pins by their new number.
   ''' </summary>
   Public Sub AssignDFNPinNo()
      Dim i, x As Integer
      ' n is the upper bound of the component pin array, which CalculateDFN set to SigPos.
      Dim n As Integer = UBound(ThisDoc.Comp.Pins.Pin)

      ' Land pins are sized by TtlPos, which CalculateDFN set equal to SigPos, so the two arrays
      ' line up index for index.
      ReDim LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos)
      Try

         If ThisDoc.Comp.Pins.SigPos > 3 Then
            ' CCW reverses the row order while keeping each left/right pair together. Example: n =
            ' 6 maps land 1 and 2 to component 5 and 6, land 3 and 4 to 3 and 4, and land 5 and 6
            ' to 1 and 2. Any other order maps land i to component i.
            If ThisDoc.Comp.Pins.PinOrder = PinOrder.CCW Then
               For i = 1 To n Step 2
                  LandPatrn.Pins(i).Map = n - i
                  LandPatrn.Pins(i + 1).Map = LandPatrn.Pins(i).Map + 1
               Next
            Else
               For i = 1 To n
                  LandPatrn.Pins(i).Map = i
               Next
            End If
            ' Each land pin takes its geometry from the mapped component pin, but its name is its
            ' own land index. Component names set during placement are therefore not carried over.
            For i = 1 To n
               LandPatrn.Pins(i).bShow = True
               LandPatrn.Pins(i).iShow = 0
               LandPatrn.Pins(i).Loc.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.X
               LandPatrn.Pins(i).Loc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.Y
               LandPatrn.Pins(i).Name = i.ToString
               LandPatrn.Pins(i).iStk = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).iStk
               LandPatrn.Pins(i).Rot = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Rot
            Next
         Else
            ' Up to three positions: the component pin at Pin1Loc becomes land pin 1. The pins
            ' before it and after it are then numbered outward in the direction PinOrder gives.
            n = 1
            x = ThisDoc.Comp.Pins.Pin1Loc
            Copy2LP(ThisDoc.Comp.Pins.Pin(x), LandPatrn.Pins(n))
            LandPatrn.Pins(n).bShow = True
            LandPatrn.Pins(n).Map = x
            ThisDoc.Comp.Pins.Pin(x).Map = n
            ThisDoc.Comp.Pins.Pin(x).bShow = LandPatrn.Pins(n).bShow
            ' Component pins before Pin1Loc are walked downward. CW numbers them from SigPos
            ' counting down; any other order numbers them from 2 counting up.
            If x > 1 Then
               If ThisDoc.Comp.Pins.PinOrder = PinOrder.CW Then
                  n = ThisDoc.Comp.Pins.SigPos
                  i = -1
               Else
                  n = 2
                  i = 1
               End If
               For x = ThisDoc.Comp.Pins.Pin1Loc - 1 To 1 Step -1
                  Copy2LP(ThisDoc.Comp.Pins.Pin(x), LandPatrn.Pins(n))
                  LandPatrn.Pins(n).bShow = True
                  LandPatrn.Pins(n).Map = x
                  ThisDoc.Comp.Pins.Pin(x).Map = n
                  ThisDoc.Comp.Pins.Pin(x).bShow = LandPatrn.Pins(n).bShow
                  n = n + i
               Next
            End If
            ' Component pins after Pin1Loc are walked upward with the opposite numbering. Example:
            ' 3 positions, Pin1Loc 2, CW gives component 2 to land 1, component 1 to land 3 and
            ' component 3 to land 2; CCW gives component 1 to land 2 and component 3 to land 3.
            If ThisDoc.Comp.Pins.Pin1Loc < ThisDoc.Comp.Pins.SigPos Then
               If ThisDoc.Comp.Pins.PinOrder = PinOrder.CW Then
                  n = 2
                  i = 1
               Else
                  n = ThisDoc.Comp.Pins.SigPos : i = -1
               End If
               For x = ThisDoc.Comp.Pins.Pin1Loc + 1 To ThisDoc.Comp.Pins.SigPos
                  Copy2LP(ThisDoc.Comp.Pins.Pin(x), LandPatrn.Pins(n))
                  LandPatrn.Pins(n).bShow = True
                  LandPatrn.Pins(n).Map = x
                  ThisDoc.Comp.Pins.Pin(x).Map = n
                  ThisDoc.Comp.Pins.Pin(x).bShow = LandPatrn.Pins(n).bShow
                  n = n + i
               Next
            End If
            ' A final pass names land pins 1..SigPos in index order and counts them into SigTtl.
            ' It also sets Pin1Loc to the component pin that land pin 1 maps to.
            n = 1
            ThisDoc.Comp.Pins.SigTtl = 0
            For x = 1 To ThisDoc.Comp.Pins.SigPos
               LandPatrn.Pins(x).Name = n.ToString
               LandPatrn.Pins(x).iShow = 0
               ThisDoc.Comp.Pins.SigTtl += 1
               If LandPatrn.Pins(x).Name <> vbNullString Then
                  If n = 1 Then ThisDoc.Comp.Pins.Pin1Loc = LandPatrn.Pins(x).Map
                  n = n + 1
               End If
            Next
         End If
         ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.SigTtl
      Catch ex As Exception
         ' Exceptions are reported and swallowed. CalculateDFN then continues into UpdateDFNLayout
         ' with whatever pins were filled before the failure.
         ReportExceptionCatched(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Rebuilds the pattern output from the current LandPatrn dimensions and pins. It does no
   ''' dimension calculation itself.
   ''' </summary>
   Public Sub UpdateDFNLayout()
      ' Artworks, goals, component drawings and dimension points are dropped first. Every drawing
      ' routine appends with ReDim Preserve, so without this a second run would stack new shapes
      ' on the old ones.
      LandPatrn.Artworks = Nothing
      LandPatrn.Goals = Nothing
      LandPatrn.Comp = Nothing
      LandPatrn.DimPts = Nothing
      UpdatePins()
      UpdateArt()
   End Sub

   ''' <summary>
   ''' Builds the land-pattern name from the prefix, A and B nominals through mm2c, an optional
   ''' height, the position count, an R for non-CW order and the document suffix. Example shape:
   ''' prefix, then A, X, B, then -3R for three positions in CCW order, then the suffix.
   ''' </summary>
   Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
      Dim Lname As String

      Lname = CurrentDoc.Comp.LandPrefix
      Lname = Lname & mm2c(CurrentDoc.Comp.Dimens.A.nom) & "X"
      Lname = Lname & mm2c(CurrentDoc.Comp.Dimens.B.nom)

      ' The height segment, taken from H1.max, is added only when the document's HinName flag is
      ' set.
      If CurrentDoc.HinName Then Lname = Lname & "X" & mm2c(CurrentDoc.Comp.Dimens.H1.max)

      Lname = Lname & "-" & CurrentDoc.Comp.Pins.SigPos.ToString

      If CurrentDoc.Comp.Pins.PinOrder <> PinOrder.CW Then Lname = Lname & "R"

      Lname = Lname & CurrentDoc.eSufx

      Return Lname
   End Function
   ''' <summary>
   ''' Builds the text description: family, pitch only for more than two positions, position count,
   ''' then A and B nominal and H1.max in display units. Family and the pitch test read ThisDoc
   ''' while the rest reads CurrentDoc; UpdatePins passes ThisDoc, so they agree there.
   ''' </summary>
   Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As aDoc) As String
      Dim Ldesc As String

      Ldesc = ThisDoc.Comp.Family
      If ThisDoc.Comp.Pins.SigPos > 2 Then
         Ldesc = Ldesc & "," & mm2UnitDesc(CurrentDoc.Comp.Dimens.Pitch) & " pitch"
      End If
      Ldesc = Ldesc & ";"
      Ldesc = Ldesc & CurrentDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
      Ldesc = Ldesc & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " L X "
      Ldesc = Ldesc & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " W X "
      Ldesc = Ldesc & mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"

      Return Ldesc
   End Function

   ''' <summary>
   ''' Creates one padstack for the common pad and, when the second pad differs, a second one. It
   ''' assigns stacks to land pins, fills LandRef with the key dimensions and copies the library
   ''' names onto LandPatrn.
   ''' </summary>
   Private Sub UpdatePins()
      Dim ZEm As Double
      Dim sMask As Integer
      'was imported
      If PCBL.comp = "" Then
         'Redefined product description for DFN family
         ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
         ' The name and description are regenerated together, and the attributes are refreshed
         ' with the pattern height and the new description.
         ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
         AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
      End If
      ' The pad corner radius is capped at half of X1, with TrimRadius recording whether the cap
      ' applied. CalculateDFN already clipped the setting against the smaller pad half, so this
      ' catches the case where X1 is the smaller side.
      If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then
         LandPatrn.Warn.TrimRadius = True
         ZEm = LandPatrn.Dimens.halfX1
      Else
         LandPatrn.Warn.TrimRadius = False
         ZEm = ThisDoc.Proc.Setting.CornerRad
      End If
      ' sMask is the padstack index: 0 for the common pad and 1 for the differing pad added below.
      sMask = 0

      LandPatrn.PadStacks = New List(Of sPadstack)
      LandPatrn.PadStacks.Add(New sPadstack)

      ' The shape symbol follows the radius: rounded rectangle when a radius remains, square when
      ' X1 equals Y1, plain rectangle otherwise.
      If ZEm > 0 Then
         LandPatrn.PadStacks(sMask).Sym = Shape.RndRect.sym
      Else
         If LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
            LandPatrn.PadStacks(sMask).Sym = Shape.Sqr.sym
         Else
            LandPatrn.PadStacks(sMask).Sym = Shape.Rect.sym
         End If
      End If

      ' The padstack is built in one orientation. A tall pad goes in as X1 by Y1 at 0, and a wide
      ' pad is passed swapped with the flag True and rotation 90, matching the pin rotations
      ' chosen in CalculateDFN.
      If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then 'SMT

         CreateSMPadstack(sMask, LandPatrn.Dimens.X1, _
                          LandPatrn.Dimens.Y1, False, ZEm, 0, False)


      Else
         CreateSMPadstack(sMask, LandPatrn.Dimens.Y1, _
                          LandPatrn.Dimens.X1, True, ZEm, 90, False)

      End If
      ' LandRef starts with one stack entry covering all pins under the default label. A second
      ' entry is appended only if a differing pad exists.
      ReDim LandPatrn.LandRef.Stacks(sMask)
      LandPatrn.LandRef.Stacks(sMask).Pins = "dflt"
      LandPatrn.LandRef.Stacks(sMask).Name = LandPatrn.PadStacks(sMask).Name
      LandPatrn.LandRef.Stacks(sMask).Sym = LandPatrn.PadStacks(sMask).Sym


      'SMT
      Dim i As Integer
      ' Every land pin, including index 0, is reset to stack 0 first. Only the pad that differs is
      ' moved to stack 1 below, whatever iStk AssignDFNPinNo copied.
      For i = 0 To UBound(LandPatrn.Pins)
         LandPatrn.Pins(i).iStk = 0
      Next
      If Not (LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2 And _
             LandPatrn.Dimens.Y1 = LandPatrn.Dimens.Y2) Then
         ' The second pad's radius is capped against its own half width. If it is not capped, ZEm
         ' keeps the first pad's value, which may already be capped to halfX1.
         If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX2 Then
            LandPatrn.Warn.TrimRadius = True
            ZEm = LandPatrn.Dimens.halfX2
         Else
            LandPatrn.Warn.TrimRadius = False
            ZEm = ZEm
         End If
         sMask = sMask + 1
         LandPatrn.PadStacks.Add(New sPadstack)
         If ZEm > 0 Then
            LandPatrn.PadStacks(sMask).Sym = Shape.RndRect.sym
         Else
            If LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y2 Then
               LandPatrn.PadStacks(sMask).Sym = Shape.Sqr.sym
            Else
               LandPatrn.PadStacks(sMask).Sym = Shape.Rect.sym
            End If
         End If
         If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then 'SMT
            CreateSMPadstack(sMask, LandPatrn.Dimens.X2, _
                             LandPatrn.Dimens.Y2, False, ZEm, 0, False)

         Else
            CreateSMPadstack(sMask, LandPatrn.Dimens.Y2, _
                             LandPatrn.Dimens.X2, True, ZEm, 90, False)
         End If

         Dim z As Integer
         ' The differing pad is the component pin numbered SigPos, so the land pin mapped to it
         ' gets the new stack. If no land pin maps to SigPos, the loop ends with z one past SigPos
         ' and that number goes into the label.
         For z = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(z).Map = ThisDoc.Comp.Pins.SigPos Then
               LandPatrn.Pins(z).iStk = sMask
               Exit For
            End If
         Next
         ' The second LandRef entry is labelled with the land pin number found above and mirrors
         ' the new padstack's name and symbol.
         ReDim Preserve LandPatrn.LandRef.Stacks(sMask)
         LandPatrn.LandRef.Stacks(sMask).Pins = "pin_" & z.ToString
         LandPatrn.LandRef.Stacks(sMask).Name = LandPatrn.PadStacks(sMask).Name
         LandPatrn.LandRef.Stacks(sMask).Sym = LandPatrn.PadStacks(sMask).Sym
      End If

      ' LandRef records the program version, the build date as a short date string, and the main
      ' pad dimensions. C2, X2 and Y2 are written only when they differ from the first pad's
      ' values.
      LandPatrn.LandRef.SWVer = Form1.VersionNum
      LandPatrn.LandRef.BldDate = Now.ToShortDateString
      LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
      LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
      LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
      If LandPatrn.Dimens.C2 <> LandPatrn.Dimens.C1 Then
         LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2
      End If
      If LandPatrn.Dimens.X2 <> LandPatrn.Dimens.X1 Then
         LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
      End If
      If LandPatrn.Dimens.Y2 <> LandPatrn.Dimens.Y1 Then
         LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
      End If
      LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
      LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2
      RetreiveStackNames()

      ' The component, land and build names held on the document are copied onto the pattern. The
      ' land name is the one just regenerated above.
      LandPatrn.plbComp = ThisDoc.plb.comp
      LandPatrn.Name = ThisDoc.plb.land
      LandPatrn.plbBld = ThisDoc.plb.bld
   End Sub

   ''' <summary>
   ''' Draws every layer in a fixed order. The body outline and courtyard are optional on line
   ''' width, and CreateAsyOtl must run before AddAsyText because it fills AssyRef. Silkscreen text
   ''' is sized from the nominal body.
   ''' </summary>
   Private Sub UpdateArt()
      If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtl()

      If ThisDoc.Draft.CyLn > 0 Then AddCY(ThisDoc.Draft.XonCY) 'add courtyard
      AddGoals()
      CreateAsyOtl()
      If ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
      AddSilk()
      If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom)
      AddDFNCompTop()
      AddDFNCompFront()
      AddDFNCompSide()
      AddLandDimens()
      ThisDoc.Comp.ErrCode = 0
   End Sub


   ''' <summary>
   ''' Draws the body outline at A.max by B.max centred on the origin. It adds an Amax dimension
   ''' along the bottom edge and a Bmax dimension along the right edge, each aligned just outside
   ''' half the courtyard size plus the outline width.
   ''' </summary>
   Private Sub Add3DOtl()
      Dim i As Integer
      Dim c As sLoc
      c.X = 0 : c.Y = 0
      Dim s As sRect
      s.size.W = ThisDoc.Comp.Dimens.A.max : s.size.H = ThisDoc.Comp.Dimens.B.max
      'Create the 3d body outline
      i = GetArtworkSize()
      ReDim Preserve LandPatrn.Artworks(i)
      LandPatrn.Artworks(i) = CreateRect(LayerNumber.Otl, c, "T", s, ThisDoc.Draft.BdyOtl, "", False)

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Otl
      LandPatrn.DimPts(i).View = "T"
      LandPatrn.DimPts(i).PtA.X = -s.size.W / 2
      LandPatrn.DimPts(i).PtA.Y = -s.size.H / 2
      LandPatrn.DimPts(i).PtB.X = -LandPatrn.DimPts(i).PtA.X
      LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
      ' Align places the Amax dimension below the courtyard's lower half-extent, offset by half
      ' the outline width.
      LandPatrn.DimPts(i).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
      LandPatrn.DimPts(i).Offset = DimMod.Up
      LandPatrn.DimPts(i).Extend = DimMod.Lt
      LandPatrn.DimPts(i).Orient = DimMod.H
      LandPatrn.DimPts(i).Value = "Amax"

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Otl
      LandPatrn.DimPts(i).View = "T"
      LandPatrn.DimPts(i).PtA.X = s.size.W / 2
      LandPatrn.DimPts(i).PtA.Y = -s.size.H / 2
      LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
      LandPatrn.DimPts(i).PtB.Y = -LandPatrn.DimPts(i).PtA.Y
      LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
      LandPatrn.DimPts(i).Offset = DimMod.Up
      LandPatrn.DimPts(i).Extend = DimMod.DnRt
      LandPatrn.DimPts(i).Orient = DimMod.V
      LandPatrn.DimPts(i).Value = "Bmax"
   End Sub
   ''' <summary>
   ''' Adds the pad size and span dimensions in the top view. Labels are X, Y and C when both pads
   ''' match, or X1/X2, Y1/Y2 and C1/C2 when they differ.
   ''' </summary>
   Private Sub AddLandDimens()
      Dim i, minX, minY As Integer
      Dim yPos1, xPos1, yTop1, xLt1 As Double
      Dim YBase, YExt, XBase, XExt As String

      XBase = "X" : YBase = "Y"
      'Lt Land Dimension
      yPos1 = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
      xPos1 = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      With LandPatrn.DimPts(i)
         .iLyr = LayerNumber.Top
         .View = DimMod.Top
         .PtA.X = xPos1
         .PtA.Y = yPos1 - LandPatrn.Dimens.halfX1
         .PtB.X = xPos1
         .PtB.Y = yPos1 + LandPatrn.Dimens.halfX1
         .Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
         .Offset = DimMod.Lt
         .Extend = DimMod.DnLt
         .Orient = DimMod.V
         ' A second height dimension is added only when X2 differs. It is taken on the right edge
         ' of the last component pin, the one that carries the differing pad.
         If LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2 Then
            .Value = "X"
         Else
            .Value = "X1"
            yPos1 = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y
            xPos1 = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.X + LandPatrn.Dimens.halfY2
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            With LandPatrn.DimPts(i)
               .iLyr = LayerNumber.Top
               .View = DimMod.Top
               .PtA.X = xPos1
               .PtA.Y = yPos1 - LandPatrn.Dimens.halfX2
               .PtB.X = xPos1
               .PtB.Y = yPos1 + LandPatrn.Dimens.halfX2
               .Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
               .Offset = DimMod.Rt
               .Extend = DimMod.DnRt
               .Orient = DimMod.V
               .Value = "X2"
            End With
         End If
      End With
      'Top Land dimension
      yPos1 = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1
      xPos1 = ThisDoc.Comp.Pins.Pin(1).Loc.X
      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      With LandPatrn.DimPts(i)
         .iLyr = LayerNumber.Top
         .View = DimMod.Top
         .PtA.X = xPos1 - LandPatrn.Dimens.halfY1
         .PtA.Y = yPos1
         .PtB.X = xPos1 + LandPatrn.Dimens.halfY1
         .PtB.Y = yPos1
         .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
         .Offset = DimMod.Up
         .Extend = DimMod.Lt
         .Orient = DimMod.H
         ' The pad-length dimension spans pin 1's pad across its bottom edge. A separate Y2
         ' dimension on the last pin is added when Y2 differs.
         If LandPatrn.Dimens.Y1 = LandPatrn.Dimens.Y2 Then
            .Value = "Y"
         Else
            .Value = "Y1"
            yPos1 = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y - LandPatrn.Dimens.halfX2
            xPos1 = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.X
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            With LandPatrn.DimPts(i)
               .iLyr = LayerNumber.Top
               .View = DimMod.Top
               .PtA.X = xPos1 - LandPatrn.Dimens.halfY2
               .PtA.Y = yPos1
               .PtB.X = xPos1 + LandPatrn.Dimens.halfY2
               .PtB.Y = yPos1
               .Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
               .Offset = DimMod.Up
               .Extend = DimMod.Rt
               .Orient = DimMod.H
               .Value = "Y2"
            End With
         End If
      End With
      'C1 and C2 dimension
      If LandPatrn.Dimens.C2 = 0 Then
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Top
            .View = DimMod.Top
            .PtA.X = -LandPatrn.Dimens.halfC1
            .PtA.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1
            .PtB.X = LandPatrn.Dimens.halfC1
            .PtB.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y + LandPatrn.Dimens.halfX2
            .Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            .Offset = DimMod.Dn
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "C"
         End With
      Else
         'C1
         yPos1 = ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Top
            .View = DimMod.Top
            .PtA.X = -LandPatrn.Dimens.C1
            .PtA.Y = yPos1
            .PtB.X = 0
            .PtB.Y = 0
            .Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            .Offset = DimMod.Dn
            .Extend = DimMod.Lt
            .Orient = DimMod.H
            .Value = "C1"
         End With
         'C2
         yPos1 = LandPatrn.Dimens.X2 / 2
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         With LandPatrn.DimPts(i)
            .iLyr = LayerNumber.Top
            .View = DimMod.Top
            .PtA.X = 0
            .PtA.Y = 0
            .PtB.X = LandPatrn.Dimens.C2
            .PtB.Y = yPos1
            .Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            .Offset = DimMod.Dn
            .Extend = DimMod.Rt
            .Orient = DimMod.H
            .Value = "C2"
         End With
      End If

   End Sub

   ''' <summary>
   ''' Adds the goal outlines: the nominal body as goal 0, then one rectangle per terminal at
   ''' nominal T by W. Each terminal rectangle sits so its outer edge lies on plus or minus L1.half.
   ''' Only two and three positions get terminal goals.
   ''' </summary>
   Private Sub AddGoals()
      Dim GSize As sRect
      Dim GLoc As sLoc
      GLoc.X = 0 : GLoc.Y = 0
      Dim i As Integer = 0
      ReDim Preserve LandPatrn.Goals(i)
      With LandPatrn.Goals(i)
         .View = "T"
         .Type = Shape.Rect.Name
         .iLyr = LayerNumber.Goal
         .Rect.size.H = ThisDoc.Comp.Dimens.B.nom
         .Rect.size.W = ThisDoc.Comp.Dimens.A.nom
      End With
      GSize.size.H = ThisDoc.Comp.Dimens.W1.nom : GSize.size.W = ThisDoc.Comp.Dimens.T1.nom
      GSize.size.halfH = GSize.size.H / 2 : GSize.size.halfW = GSize.size.W / 2
      Select Case ThisDoc.Comp.Pins.SigPos
         Case 2
            ' The centre is set in by half a terminal length from the span edge. Example: L1.half
            ' 0.55 and T1.nom 0.3 put the left goal at x -0.4.
            GLoc.X = -ThisDoc.Comp.Dimens.L1.half + GSize.size.halfW
            GLoc.Y = 0
            CreateGoals(GLoc, Shape.Rect.sym, GSize.size, 0)
            GSize.size.H = ThisDoc.Comp.Dimens.W2.nom : GSize.size.W = ThisDoc.Comp.Dimens.T2.nom
            GSize.size.halfH = GSize.size.H / 2 : GSize.size.halfW = GSize.size.W / 2
            GLoc.X = ThisDoc.Comp.Dimens.L1.half - GSize.size.halfW
            CreateGoals(GLoc, Shape.Rect.sym, GSize.size, 0)
         Case 3
            'Pin 1
            GLoc.X = -ThisDoc.Comp.Dimens.L1.half + GSize.size.halfW
            ' For three positions the two left terminals sit at plus and minus pitch/2, and the
            ' right terminal uses the second terminal's sizes at y 0.
            GLoc.Y = -ThisDoc.Comp.Dimens.Pitch / 2
            CreateGoals(GLoc, Shape.Rect.sym, GSize.size, 0)
            GLoc.Y = -GLoc.Y
            CreateGoals(GLoc, Shape.Rect.sym, GSize.size, 0)
            GSize.size.H = ThisDoc.Comp.Dimens.W2.nom : GSize.size.W = ThisDoc.Comp.Dimens.T2.nom
            GSize.size.halfH = GSize.size.H / 2 : GSize.size.halfW = GSize.size.W / 2
            GLoc.X = ThisDoc.Comp.Dimens.L1.half - GSize.size.halfW
            GLoc.Y = 0
            CreateGoals(GLoc, Shape.Rect.sym, GSize.size, 0)
      End Select

   End Sub

   ''' <summary>
   ''' Sets AssyRef from the body size chosen by AssyMap and draws the assembly outline. It adds a
   ''' pin-1 marker, either stripes, a triangle or a circle depending on the position count and
   ''' size, plus the two body dimensions. Labels join A and B with the min, nom or max resource
   ''' text.
   ''' </summary>
   Private Sub CreateAsyOtl()
      Dim i, v1, j As Integer
      Dim z, ox, oy, s2, s1, s As Double
      Dim Sym, Sym1 As String
      Dim Circ1 As sCirc
      Dim sz1, sz2 As sLoc
      Dim AsmMod, AsyMode As String
      Dim b1, pOther As String

      pOther = "A" : AsyMode = "B"
      ' AssyMap 0 uses the maximum body, 2 the minimum, and any other value the nominal.
      Select Case ThisDoc.Draft.AssyMap
         Case 0
            AssyRef.size.W = ThisDoc.Comp.Dimens.A.max : AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
            Sym = My.Resources.String_max
         Case 2
            AssyRef.size.W = ThisDoc.Comp.Dimens.A.min : AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
            Sym = My.Resources.String_min
         Case Else
            AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom : AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
            Sym = My.Resources.String_nom
      End Select
      pOther = pOther & Sym : AsyMode = AsyMode & Sym
      AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
      AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
      AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
      AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
      ' Nothing is drawn or dimensioned when the assembly line width is zero, but AssyRef is still
      ' set for AddAsyText.
      If ThisDoc.Draft.AsyLn > 0 Then

         sz2.X = 0 : sz2.Y = 0
         v1 = GetArtworkSize()
         ReDim Preserve LandPatrn.Artworks(v1)
         LandPatrn.Artworks(v1) = CreateRect(LayerNumber.ADT, sz2, DimMod.Top, AssyRef, ThisDoc.Draft.AsyLn, "", False)

         ' Two-position parts get stripes at the left edge. The band width is 30 mil (via mil2mm)
         ' for inch and mil units or 0.8 otherwise when A.nom exceeds 1.2, and a third of the
         ' width for smaller parts.
         If ThisDoc.Comp.Pins.SigPos = 2 Then
            If ThisDoc.Comp.Dimens.A.nom > 1.2 Then
               If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then
                  s2 = mil2mm(30)
               Else
                  s2 = 0.8
               End If
            Else
               s2 = 0.33 * AssyRef.size.W
            End If
            sz2.X = -AssyRef.size.halfW : s = ThisDoc.Draft.AsyLn : v1 = CInt(s2 / ThisDoc.Draft.AsyLn) - 1 : sz2.Y = -AssyRef.size.halfH
            sz1.Y = AssyRef.size.H : sz1.X = 0
            For j = 0 To v1
               v1 = GetArtworkSize()
               ReDim Preserve LandPatrn.Artworks(v1)
               LandPatrn.Artworks(v1) = CreateLine(LayerNumber.ADT, sz2, DimMod.Top, sz1, ThisDoc.Draft.AsyLn, "")

               sz2.X = sz2.X + s
            Next
         Else
            ' The marker size is two thirds of the smaller body side, capped at 50 mil for inch
            ' units or 1 otherwise.
            If AssyRef.size.W > AssyRef.size.H Then
               s = 0.67 * AssyRef.size.H
            Else
               s = 0.67 * AssyRef.size.W
            End If
            If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then
               s1 = mil2mm(50)
            Else
               s1 = 1
            End If
            If s > s1 Then
               s2 = s1
            Else
               s2 = s
            End If
            ' Below 2.5 a triangle marks pin 1 at a corner. For three positions the corner and
            ' angle follow the component pin that land pin 1 maps to; for four positions they
            ' depend on whether land pin 1 maps to component pin 1.
            If s < 2.5 Then
               sz2.X = -AssyRef.size.halfW : sz2.Y = -AssyRef.size.halfH
               If ThisDoc.Comp.Pins.SigPos = 3 Then
                  Select Case LandPatrn.Pins(1).Map
                     Case 3
                        sz2.X = -sz2.X : sz2.Y = -sz2.Y
                        CreatePolTriangle(LayerNumber.ADT, sz2, 90, s2)
                     Case 2
                        CreatePolTriangle(LayerNumber.ADT, sz2, 270, s2)
                     Case 1
                        sz2.Y = -sz2.Y
                        CreatePolTriangle(LayerNumber.ADT, sz2, 0, s2)
                  End Select
               Else
                  If ThisDoc.Comp.Pins.SigPos = 4 Then
                     If 1 = LandPatrn.Pins(1).Map Then
                        sz2.Y = -sz2.Y
                        CreatePolTriangle(LayerNumber.ADT, sz2, 0, s2)
                     Else
                        CreatePolTriangle(LayerNumber.ADT, sz2, 270, s2)
                     End If
                  Else
                     CreatePolTriangle(LayerNumber.ADT, sz2, 270, s2)
                  End If
               End If
            Else
               ' Otherwise a circle of the capped size is inset from a corner by the line width
               ' plus its diameter, chosen by land pin 1's mapping for three positions. It is
               ' mirrored top to bottom for any order other than CW.
               s2 = s1
               Circ1.D = s2
               If ThisDoc.Comp.Pins.SigPos = 3 Then
                  Select Case LandPatrn.Pins(1).Map
                     Case 3
                        sz2.X = ThisDoc.Comp.Dimens.A.half - ThisDoc.Draft.AsyLn - Circ1.D
                        sz2.Y = 0
                     Case 2
                        sz2.X = -ThisDoc.Comp.Dimens.A.half + ThisDoc.Draft.AsyLn + Circ1.D
                        sz2.Y = -ThisDoc.Comp.Dimens.B.half + ThisDoc.Draft.AsyLn + Circ1.D
                     Case 1
                        sz2.X = -ThisDoc.Comp.Dimens.A.half + ThisDoc.Draft.AsyLn + Circ1.D
                        sz2.Y = ThisDoc.Comp.Dimens.B.half - ThisDoc.Draft.AsyLn - Circ1.D
                  End Select


               Else

                  sz2.X = -ThisDoc.Comp.Dimens.A.half + ThisDoc.Draft.AsyLn + Circ1.D
                  sz2.Y = -ThisDoc.Comp.Dimens.B.half + ThisDoc.Draft.AsyLn + Circ1.D
               End If
               If ThisDoc.Comp.Pins.PinOrder <> PinOrder.CW Then
                  sz2.Y = -sz2.Y
               End If
               v1 = GetArtworkSize()
               ReDim Preserve LandPatrn.Artworks(v1)
               LandPatrn.Artworks(v1) = CreateCircle(LayerNumber.ADT, sz2, DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)

            End If

         End If

         ' The assembly width and height dimensions sit half a line width outside the outline.
         ' They are aligned beyond half the courtyard size.
         v1 = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(v1)
         LandPatrn.DimPts(v1).iLyr = LayerNumber.ADT
         LandPatrn.DimPts(v1).View = DimMod.Top
         LandPatrn.DimPts(v1).PtA.X = -AssyRef.size.halfW
         LandPatrn.DimPts(v1).PtA.Y = -AssyRef.size.halfH - (ThisDoc.Draft.AsyLn / 2)
         LandPatrn.DimPts(v1).PtB.X = AssyRef.size.halfW
         LandPatrn.DimPts(v1).PtB.Y = LandPatrn.DimPts(v1).PtA.Y
         LandPatrn.DimPts(v1).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
         LandPatrn.DimPts(v1).Offset = DimMod.Up
         LandPatrn.DimPts(v1).Extend = DimMod.Lt
         LandPatrn.DimPts(v1).Orient = DimMod.H
         LandPatrn.DimPts(v1).Value = pOther

         v1 = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(v1)
         LandPatrn.DimPts(v1).iLyr = LayerNumber.ADT
         LandPatrn.DimPts(v1).View = DimMod.Top
         LandPatrn.DimPts(v1).PtA.X = AssyRef.size.halfW + (ThisDoc.Draft.AsyLn / 2)
         LandPatrn.DimPts(v1).PtA.Y = -AssyRef.size.halfH
         LandPatrn.DimPts(v1).PtB.X = LandPatrn.DimPts(v1).PtA.X
         LandPatrn.DimPts(v1).PtB.Y = AssyRef.size.halfH
         LandPatrn.DimPts(v1).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
         LandPatrn.DimPts(v1).Offset = DimMod.Up
         LandPatrn.DimPts(v1).Extend = DimMod.DnRt
         LandPatrn.DimPts(v1).Orient = DimMod.V
         LandPatrn.DimPts(v1).Value = AsyMode
      End If
   End Sub
   ''' <summary>
   ''' Draws the silkscreen outline, or a partial outline, and the pin-1 dot, then records the
   ''' outline size in R1 and R2 with their dimensions. When no outline fits, it sets the SilkOtl
   ''' warning.
   ''' </summary>
   Private Sub AddSilk()
      Dim v1, v2 As Integer
      Dim y1, y2, x2, x1, xGap As Double
      Dim dSilk As sRect
      Dim dArc, r1, r2 As sLoc
      Dim RefZ As Double
      Dim RefX, b1 As String
      Dim Circ1 As sCirc
      Dim pt1, pt2, pt3, pt4, pt5, OCirc As sLoc
      Dim Pol1 As sPlySgmnt
      Dim Pol2(), Pol3() As sPlySgmnt

      ' RefZ, half the silk line width, pushes the R1 and R2 dimension points to the outer edge of
      ' the silk line.
      RefZ = Calculations.CalcHalf(ThisDoc.Draft.SilkLn)
      LandPatrn.Warn.SilkOtl = False
      LandPatrn.Dimens.R1 = 0
      LandPatrn.Dimens.R2 = 0
      ' SilkMap picks the body size the same way AssyMap does: 0 maximum, 2 minimum, otherwise
      ' nominal.
      Select Case ThisDoc.Draft.SilkMap
         Case 0
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.max : SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
         Case 2
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.min : SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
         Case Else
            SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom : SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
      End Select
      If ThisDoc.Draft.SilkLn > 0 Then
         ' xGap is how far the chosen body width overhangs Z1max on each side. A negative value
         ' means the lands reach past the body.
         xGap = Round5((SilkRef.size.W - LandPatrn.Dimens.Z1max) / 2)
         ' The pin-1 dot is 0.254 for inch and mil units and 0.25 otherwise.
         If ThisDoc.Unit >= iUnit.Inches Then
            y1 = 0.127
         Else
            y1 = 0.125
         End If

         ' The dot diameter is twice y1; y1 is then reused for the outline height.
         Circ1.D = 2 * y1
         ' y2 is the total land height. Example: three positions, pin 1 at y 0.325, X1 0.3 give
         ' 0.95, and for up to three positions a taller X2 replaces it.
         y2 = 2 * Math.Abs(ThisDoc.Comp.Pins.Pin(1).Loc.Y) + LandPatrn.Dimens.X1
         ' pt5.X temporarily holds the land width. With more than three positions C1 is the full
         ' span, so C1 + Y1. Otherwise the sum adds both per-side offsets and half of each pad
         ' length.
         If ThisDoc.Comp.Pins.SigPos > 3 Then
            pt5.X = LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1
         Else
            pt5.X = LandPatrn.Dimens.C1 + (LandPatrn.Dimens.Y1 / 2) + LandPatrn.Dimens.C2 + (LandPatrn.Dimens.Y2 / 2)
            If LandPatrn.Dimens.X2 > y2 Then y2 = LandPatrn.Dimens.X2
         End If
            spc = Round5((2 * ThisDoc.Rule.Silk2Pad) + ThisDoc.Draft.SilkLn)
         x2 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
         If Round5(x2 - pt5.X) < spc Then
            spc = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
            x2 = RoundOff(pt5.X + spc, ThisDoc.Draft.SilkRnd)
            If LandPatrn.Dimens.V1 <= x2 Then
               x2 = 0
            End If
         End If
            ' The same clearance test and push-out are applied to the height against the land
            ' height. A zero result means the outline would not fit inside the courtyard height.
            spc = Round5(2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn)
         y1 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
         If Round5(y1 - y2) < spc Then
            spc = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
            y1 = RoundOff(y2 + spc, ThisDoc.Draft.SilkRnd)
            If LandPatrn.Dimens.V2 <= y1 Then
               y1 = 0
            End If
         End If
         ' Both directions fit, so a full rectangle R1 by R2 is drawn centred on the origin. The
         ' dimension points are then placed on its bottom and right edges.
         If x2 > 0 And y1 > 0 Then
            LandPatrn.Dimens.R1 = x2 : LandPatrn.Dimens.R2 = y1

            pt2.X = 0 : pt2.Y = 0
            dSilk.size.W = LandPatrn.Dimens.R1
            dSilk.size.H = LandPatrn.Dimens.R2
            v2 = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(v2)
            LandPatrn.Artworks(v2) = CreateRect(LayerNumber.SST, pt2, DimMod.Top, dSilk, ThisDoc.Draft.SilkLn, "", False)

            LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
            LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2

            pt1.X = -LandPatrn.Dimens.halfR1
            pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
            pt2.X = LandPatrn.Dimens.halfR1
            pt2.Y = pt1.Y
            pt4.X = LandPatrn.Dimens.halfR1 + RefZ
            pt4.Y = -LandPatrn.Dimens.halfR2
            pt5.X = pt4.X
            pt5.Y = LandPatrn.Dimens.halfR2

            y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
            y2 = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2

            b1 = DimMod.Rt : RefX = DimMod.DnRt
            ' The dot sits outside the left edge of the outline by spacing plus its own diameter,
            ' at pin 1's height. Example: halfR1 1.0, spacing 0.2, dot 0.25 put it at x -1.45. It
            ' flips to the right when pin 1 is right of pin 2.
            spc = ThisDoc.Rule.Silk2Pad + Circ1.D
            r1.Y = LandPatrn.Pins(1).Loc.Y
            r1.X = -LandPatrn.Dimens.halfR1 - spc
            If LandPatrn.Pins(1).Loc.X > LandPatrn.Pins(2).Loc.X Then
               r1.X = -r1.X
            End If
            v2 = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(v2)
            LandPatrn.Artworks(v2) = CreateCircle(LayerNumber.SST, r1, DimMod.Top, Circ1, Circ1.D, "", False)

         Else
            ' The full rectangle did not fit. Parts with up to three positions whose two sides
            ' differ in height try a partial outline on the shorter side; everything else falls
            ' through to the silk placed between the lands.
            x2 = 0
            Dim silkDone As Boolean = False
            If ThisDoc.Comp.Pins.SigPos < 4 Then
               ' y1 is the land height on pin 1's side, compared against the opposite pad X2. The
               ' shorter side gets the outline: the left body edge with a positive run when pin
               ' 1's side is shorter, else the right edge with a negative run.
               y1 = Round5(2 * Math.Abs(ThisDoc.Comp.Pins.Pin(1).Loc.Y) + LandPatrn.Dimens.X1)
               If y1 <> LandPatrn.Dimens.X2 Then
                  If y1 < LandPatrn.Dimens.X2 Then
                     y2 = y1
                     y1 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                     If Round5(y1 - y2) < spc Then
                        spc = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
                        y1 = RoundOff(y2 + spc, ThisDoc.Draft.SilkRnd)
                        If LandPatrn.Dimens.V2 <= y1 Then y1 = 0
                     End If
                     ' The horizontal run x2 is the body overhang plus the part of Z1max not
                     ' covered by the opposite pad, less the spacing and a line width. It is
                     ' rounded to the XY grid.
                     x2 = RoundOff(xGap + (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.Y2) - ThisDoc.Rule.Silk2Pad - ThisDoc.Draft.SilkLn, ThisDoc.Proc.Setting.XYrnd)
                     x1 = -ThisDoc.Comp.Dimens.A.half
                  Else
                     y2 = LandPatrn.Dimens.X2
                     y1 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                     If Round5(y1 - y2) < spc Then
                        spc = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
                        y1 = RoundOff(y2 + spc, ThisDoc.Draft.SilkRnd)
                        If LandPatrn.Dimens.V2 <= y1 Then y1 = 0
                     End If
                     x2 = -Round5(xGap + (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.Y1) - ThisDoc.Rule.Silk2Pad - ThisDoc.Draft.SilkLn)
                     x1 = ThisDoc.Comp.Dimens.A.half
                  End If
                  ' The height is recomputed from the body with the same clearance rule before
                  ' drawing. y2 then becomes the length of each vertical leg left after the
                  ' clearance is taken out.
                  If x2 <> 0 And y1 <> 0 Then
                     spc = Round5(2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn)
                     y1 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                     If Round5(y1 - y2) < spc Then
                        spc = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
                        y1 = RoundOff(y2 + spc, ThisDoc.Draft.SilkRnd)
                    End If
                     y2 = Round5((y1 - y2 - spc) / 2)
                     r2.X = x1 : r2.Y = y1 / 2
                     ' A wide overhang gets a three-segment poly starting at r2 with endpoints
                     ' (-x2, 0), (-x2, -y1) and (0, -y1). A narrower one gets two short polys
                     ' mirrored top and bottom when the legs exceed 1.5 line widths, and otherwise
                     ' just two lines.
                     If xGap > spc Then
                        ReDim Pol2(2)
                        r2.X = r2.X + x2
                        Pol2(0).Type = Shape.Line.Name
                        Pol2(0).Line.Endpoint.X = -x2 : Pol2(0).Line.Endpoint.Y = 0
                        Pol2(1).Type = Shape.Line.Name
                        Pol2(1).Line.Endpoint.X = Pol2(0).Line.Endpoint.X : Pol2(1).Line.Endpoint.Y = -y1
                        Pol2(2).Type = Shape.Line.Name
                        Pol2(2).Line.Endpoint.X = 0 : Pol2(2).Line.Endpoint.Y = Pol2(1).Line.Endpoint.Y
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreatePoly(LayerNumber.SST, r2, DimMod.Top, Pol2, ThisDoc.Draft.SilkLn, 0, False, "", False)

                        LandPatrn.Dimens.R1 = x2
                        LandPatrn.Dimens.R2 = y1
                        LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                        LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2

                        pt1.X = -LandPatrn.Dimens.halfR1
                        pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                        pt2.X = LandPatrn.Dimens.halfR1
                        pt2.Y = pt1.Y
                        pt4.X = LandPatrn.Dimens.halfR1 + RefZ
                        pt4.Y = -LandPatrn.Dimens.halfR2
                        pt5.X = pt4.X
                        pt5.Y = LandPatrn.Dimens.halfR2

                        y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                        y2 = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2

                        b1 = DimMod.Rt : RefX = DimMod.DnRt
                        spc = ThisDoc.Rule.Silk2Pad + Circ1.D
                        r1.Y = LandPatrn.Pins(1).Loc.Y
                        r1.X = x1 - spc

                        If LandPatrn.Pins(1).Loc.X > LandPatrn.Pins(2).Loc.X Then
                           r1.X = -r1.X
                        End If
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreateCircle(LayerNumber.SST, r1, DimMod.Top, Circ1, Circ1.D, "", False)

                     ElseIf y2 > 1.5 * ThisDoc.Draft.SilkLn Then

                        ReDim Pol2(1)
                        r2.X = RoundOff(r2.X + x2, ThisDoc.Proc.Setting.XYrnd)
                        Pol2(0).Type = Shape.Line.Name
                        Pol2(0).Line.Endpoint.X = -x2 : Pol2(0).Line.Endpoint.Y = 0
                        Pol2(1).Type = Shape.Line.Name : Pol2(1).Line.Endpoint.X = Pol2(0).Line.Endpoint.X : Pol2(1).Line.Endpoint.Y = -y2
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreatePoly(LayerNumber.SST, r2, DimMod.Top, Pol2, ThisDoc.Draft.SilkLn, 0, False, "", False)

                        r2.Y = -r2.Y : Pol2(1).Line.Endpoint.Y = y2
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreatePoly(LayerNumber.SST, r2, DimMod.Top, Pol2, ThisDoc.Draft.SilkLn, 0, False, "", False)

                        ' R1 stores the run's magnitude and R2 the height. The dimension points
                        ' and their side follow the sign of x2, left for positive and right for
                        ' negative.
                        LandPatrn.Dimens.R1 = Math.Abs(x2) : LandPatrn.Dimens.R2 = y1
                        LandPatrn.Dimens.halfR2 = y1 / 2
                        If x2 > 0 Then
                           pt1.X = -ThisDoc.Comp.Dimens.A.half : pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                           pt2.X = pt1.X + x2 : pt2.Y = pt1.Y
                           pt4.X = -ThisDoc.Comp.Dimens.A.half - RefZ : pt4.Y = -LandPatrn.Dimens.halfR2
                           pt5.X = pt4.X : pt5.Y = LandPatrn.Dimens.halfR2
                           y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                           y2 = -(LandPatrn.Dimens.V1 - ThisDoc.Draft.SilkLn) / 2

                           b1 = DimMod.Lt : RefX = DimMod.DnLt
                        Else
                           pt1.X = ThisDoc.Comp.Dimens.A.half + x2 : pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                           pt2.X = ThisDoc.Comp.Dimens.A.half : pt2.Y = pt1.Y
                           pt4.X = ThisDoc.Comp.Dimens.A.half + RefZ : pt4.Y = -LandPatrn.Dimens.halfR2
                           pt5.X = pt4.X : pt5.Y = LandPatrn.Dimens.halfR2

                           y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                           y2 = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2

                           b1 = DimMod.Rt : RefX = DimMod.DnRt
                        End If
                        spc = ThisDoc.Rule.Silk2Pad + Circ1.D
                        r1.Y = LandPatrn.Pins(1).Loc.Y
                        r1.X = x1 - spc

                        If LandPatrn.Pins(1).Loc.X > LandPatrn.Pins(2).Loc.X Then
                           r1.X = -r1.X
                        End If
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreateCircle(LayerNumber.SST, r1, DimMod.Top, Circ1, Circ1.D, "", False)

                     Else
                        r1.X = x2 : r1.Y = 0

                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreateLine(LayerNumber.SST, r2, DimMod.Top, r1, ThisDoc.Draft.SilkLn, "")

                        r2.Y = -r2.Y
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreateLine(LayerNumber.SST, r2, DimMod.Top, r1, ThisDoc.Draft.SilkLn, "")

                        LandPatrn.Dimens.R1 = x2 : LandPatrn.Dimens.R2 = y1 : LandPatrn.Dimens.halfR2 = y1 / 2
                        pt1.X = -ThisDoc.Comp.Dimens.A.half : pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                        pt2.X = pt1.X + x2 : pt2.Y = pt1.Y
                        pt4.X = -ThisDoc.Comp.Dimens.A.half - RefZ : pt4.Y = -LandPatrn.Dimens.halfR2
                        pt5.X = pt4.X : pt5.Y = LandPatrn.Dimens.halfR2

                        y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                        y2 = -(LandPatrn.Dimens.V1 - ThisDoc.Draft.SilkLn) / 2

                        b1 = DimMod.Lt : RefX = DimMod.DnLt

                        spc = ThisDoc.Rule.Silk2Pad + Circ1.D

                        r1.Y = LandPatrn.Pins(1).Loc.Y
                        r1.X = x1 - spc

                        If LandPatrn.Pins(1).Loc.X > LandPatrn.Pins(2).Loc.X Then
                           r1.X = -r1.X
                        End If
                        v2 = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(v2)
                        LandPatrn.Artworks(v2) = CreateCircle(LayerNumber.SST, r1, DimMod.Top, Circ1, Circ1.D, "", False)

                     End If
                     ' Any partial outline attempt that reaches this point counts as done, so the
                     ' between-lands silk below is skipped.
                     silkDone = True

                  End If
               End If

            End If
            ' Fallback: silk between the lands. The width is the smallest inner gap less twice the
            ' spacing and a line, averaged over both sides and centred between the inner pad edges
            ' when C2 is set.
            If Not silkDone Then
               spc = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn

               If LandPatrn.Dimens.C2 = 0 Then
                  dSilk.size.W = Round5(ThisDoc.Comp.Dimens.S1.min - spc)
                  r2.X = 0
               Else
                  dSilk.size.W = RoundOff(((ThisDoc.Comp.Dimens.S1.min + ThisDoc.Comp.Dimens.S2.min) / 2) - spc, ThisDoc.Draft.SilkRnd)
                  r2.X = Round5((LandPatrn.Dimens.C2 - LandPatrn.Dimens.halfY2 + _
                                 (-LandPatrn.Dimens.C1 + LandPatrn.Dimens.halfY1))) / 2
               End If

               spc = 3 * ThisDoc.Draft.SilkLn
               ' A width of at least three line widths gets a full-height rectangle. Otherwise a
               ' single vertical line is drawn if S1.min still clears the spacing, and if not, no
               ' outline is drawn and SilkOtl is raised.
               If dSilk.size.W >= spc Then 'place in top of package
                  LandPatrn.Dimens.R1 = dSilk.size.W
                  LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                  dSilk.size.H = LandPatrn.Dimens.R2
                  r2.Y = 0
                  v2 = GetArtworkSize()
                  ReDim Preserve LandPatrn.Artworks(v2)
                  LandPatrn.Artworks(v2) = CreateRect(LayerNumber.SST, r2, DimMod.Top, dSilk, ThisDoc.Draft.SilkLn, "", False)

                  LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                  LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2

                  pt1.X = r2.X - LandPatrn.Dimens.halfR1
                  pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                  pt2.X = r2.X + LandPatrn.Dimens.halfR1
                  pt2.Y = pt1.Y
                  pt4.X = r2.X + LandPatrn.Dimens.halfR1 + RefZ
                  pt4.Y = -LandPatrn.Dimens.halfR2
                  pt5.X = pt4.X
                  pt5.Y = LandPatrn.Dimens.halfR2

                  y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                  y2 = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2

                  b1 = DimMod.Rt : RefX = DimMod.DnRt
               Else
                  spc = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                  If ThisDoc.Comp.Dimens.S1.min >= spc Then 'place silkscreen outline
                     LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                     LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                     r2.Y = -LandPatrn.Dimens.R2 / 2
                     r1.X = 0 : r1.Y = LandPatrn.Dimens.R2

                     v2 = GetArtworkSize()
                     ReDim Preserve LandPatrn.Artworks(v2)
                     LandPatrn.Artworks(v2) = CreateLine(LayerNumber.SST, r2, DimMod.Top, r1, ThisDoc.Draft.SilkLn, "")

                     LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2
                     LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2

                     pt1.X = r2.X - LandPatrn.Dimens.halfR1
                     pt1.Y = -LandPatrn.Dimens.halfR2 - RefZ
                     pt2.X = r2.X + LandPatrn.Dimens.halfR1
                     pt2.Y = pt1.Y
                     pt4.X = r2.X + LandPatrn.Dimens.halfR1 + RefZ
                     pt4.Y = -LandPatrn.Dimens.halfR2
                     pt5.X = pt4.X
                     pt5.Y = LandPatrn.Dimens.halfR2

                     y1 = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                     y2 = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2

                     b1 = DimMod.Rt : RefX = DimMod.DnRt
                  Else
                     LandPatrn.Dimens.R1 = 0 : LandPatrn.Dimens.R2 = 0
                     LandPatrn.Warn.SilkOtl = True
                  End If
               End If
               ' The fallback dot sits outside the wider of the body half and half of Z1max, by
               ' spacing plus its diameter. It is mirrored when pin 1 lies right of pin 2.
               spc = ThisDoc.Rule.Silk2Pad + Circ1.D
               r1.Y = LandPatrn.Pins(1).Loc.Y
               If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
                  r1.X = -ThisDoc.Comp.Dimens.A.half
               Else
                  r1.X = -LandPatrn.Dimens.Z1max / 2
               End If
               r1.X = r1.X - spc
               If LandPatrn.Pins(1).Loc.X > LandPatrn.Pins(2).Loc.X Then
                  r1.X = -r1.X
               End If
               v2 = GetArtworkSize()
               ReDim Preserve LandPatrn.Artworks(v2)
               LandPatrn.Artworks(v2) = CreateCircle(LayerNumber.SST, r1, DimMod.Top, Circ1, Circ1.D, "", False)
            End If

         End If
         ' R1 and R2 dimensions are added only for sizes actually drawn. When the warning is set,
         ' R1, R2 and their halves are zeroed.
         If Not LandPatrn.Warn.SilkOtl Then 'silkscreen outline does not straddle Z1max
            If LandPatrn.Dimens.R1 <> 0 Then
               v2 = GetDimArtSize()
               ReDim Preserve LandPatrn.DimPts(v2)
               LandPatrn.DimPts(v2).iLyr = LayerNumber.SST
               LandPatrn.DimPts(v2).View = "T"
               LandPatrn.DimPts(v2).PtA.X = pt1.X : LandPatrn.DimPts(v2).PtA.Y = pt1.Y
               LandPatrn.DimPts(v2).PtB.X = pt2.X : LandPatrn.DimPts(v2).PtB.Y = pt2.Y
               LandPatrn.DimPts(v2).Align = y1
               LandPatrn.DimPts(v2).Offset = DimMod.Up
               LandPatrn.DimPts(v2).Extend = DimMod.Lt
               LandPatrn.DimPts(v2).Orient = DimMod.H
               LandPatrn.DimPts(v2).Value = "R1"

            End If
            If LandPatrn.Dimens.R2 <> 0 Then
               v2 = GetDimArtSize()
               ReDim Preserve LandPatrn.DimPts(v2)
               LandPatrn.DimPts(v2).iLyr = LayerNumber.SST
               LandPatrn.DimPts(v2).View = "T"
               LandPatrn.DimPts(v2).PtA.X = pt4.X : LandPatrn.DimPts(v2).PtA.Y = pt4.Y
               LandPatrn.DimPts(v2).PtB.X = pt5.X : LandPatrn.DimPts(v2).PtB.Y = pt5.Y
               LandPatrn.DimPts(v2).Align = y2
               LandPatrn.DimPts(v2).Offset = b1
               LandPatrn.DimPts(v2).Extend = RefX
               LandPatrn.DimPts(v2).Orient = DimMod.V
               LandPatrn.DimPts(v2).Value = "R2"

            End If
         Else
            LandPatrn.Dimens.R1 = 0
            LandPatrn.Dimens.halfR1 = 0
            LandPatrn.Dimens.R2 = 0
            LandPatrn.Dimens.halfR2 = 0
         End If
      End If
   End Sub
   ''' <summary>
   ''' Draws the top component view: the nominal body plus one nominal T by W rectangle per terminal
   ''' with each outer edge on plus or minus L1.half. It then adds a terminal-length dimension, and
   ''' for up to three positions also T2 and W2.
   ''' </summary>
   Private Sub AddDFNCompTop()
      Dim i As Integer
      Dim pods, Norm As sRect
      Dim ncxyz, ncabc As sLoc
      Dim yTrVw As Double
      ncxyz.X = 0 : ncxyz.Y = 0
      Norm.size.H = ThisDoc.Comp.Dimens.B.nom
      Norm.size.W = ThisDoc.Comp.Dimens.A.nom
      i = GetCompArtSize()
      ReDim Preserve LandPatrn.Comp(i)
      LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, Norm, 0, "", False)
      pods.size.H = ThisDoc.Comp.Dimens.W1.nom : pods.size.W = ThisDoc.Comp.Dimens.T1.nom
      pods.size.halfH = pods.size.H / 2 : pods.size.halfW = pods.size.W / 2
      ' Terminal rectangles are laid out the same way as the pads: two positions side by side,
      ' three with a pair on the left, more in two columns from (B - 1) * pitch / 2 downward.
      Select Case ThisDoc.Comp.Pins.SigPos
         Case 2
            ncxyz.X = -ThisDoc.Comp.Dimens.L1.half + pods.size.halfW
            ncxyz.Y = 0
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)
            pods.size.H = ThisDoc.Comp.Dimens.W2.nom : pods.size.W = ThisDoc.Comp.Dimens.T2.nom
            pods.size.halfH = pods.size.H / 2 : pods.size.halfW = pods.size.W / 2
            ncxyz.X = ThisDoc.Comp.Dimens.L1.half - pods.size.halfW
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)
            ' yTrVw is the lower edge of the left terminal used by the T dimension. In the
            ' multi-row loop it ends on the last row drawn.
            yTrVw = -ThisDoc.Comp.Dimens.W1.half
         Case 3
            ncxyz.X = -ThisDoc.Comp.Dimens.L1.half + pods.size.halfW
            ncxyz.Y = -ThisDoc.Comp.Dimens.Pitch / 2
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)
            yTrVw = ncxyz.Y - ThisDoc.Comp.Dimens.W1.half
            ncxyz.Y = -ncxyz.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)
            pods.size.H = ThisDoc.Comp.Dimens.W2.nom : pods.size.W = ThisDoc.Comp.Dimens.T2.nom
            pods.size.halfH = pods.size.H / 2 : pods.size.halfW = pods.size.W / 2
            ncxyz.X = ThisDoc.Comp.Dimens.L1.half - pods.size.halfW
            ncxyz.Y = 0
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)
         Case Else
            ncxyz.Y = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch / 2
            For i = 1 To ThisDoc.Comp.Pins.B
               ncxyz.X = -ThisDoc.Comp.Dimens.L1.half + pods.size.halfW
               Dim i1 As Integer = GetCompArtSize()
               ReDim Preserve LandPatrn.Comp(i1)
               LandPatrn.Comp(i1) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)

               yTrVw = ncxyz.Y - ThisDoc.Comp.Dimens.W1.half
               ncxyz.X = ThisDoc.Comp.Dimens.L1.half - pods.size.halfW
               i1 = GetCompArtSize()
               ReDim Preserve LandPatrn.Comp(i1)
               LandPatrn.Comp(i1) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Top, pods, 0, "H", False)

               ncxyz.Y = ncxyz.Y - ThisDoc.Comp.Dimens.Pitch
            Next
      End Select
      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Top
      LandPatrn.DimPts(i).PtA.X = -ThisDoc.Comp.Dimens.L1.half
      LandPatrn.DimPts(i).PtA.Y = yTrVw
      LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + ThisDoc.Comp.Dimens.T1.nom
      LandPatrn.DimPts(i).PtB.Y = yTrVw
      LandPatrn.DimPts(i).Align = -LandPatrn.Dimens.halfV2 - ThisDoc.Draft.CyLn
      LandPatrn.DimPts(i).Offset = DimMod.Up
      LandPatrn.DimPts(i).Extend = DimMod.Lt
      LandPatrn.DimPts(i).Orient = DimMod.H
      LandPatrn.DimPts(i).Value = "T"
      ' Up to three positions label the first length T1 and add T2 and W2 for the right terminal.
      ' Those dimensions sit beyond half the courtyard height or width plus the courtyard line.
      If ThisDoc.Comp.Pins.SigPos < 4 Then
         LandPatrn.DimPts(i).Value = LandPatrn.DimPts(i).Value & "1"
         yTrVw = -ThisDoc.Comp.Dimens.W2.half
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
         LandPatrn.DimPts(i).View = DimMod.Top
         LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.nom
         LandPatrn.DimPts(i).PtA.Y = yTrVw
         LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.L1.half
         LandPatrn.DimPts(i).PtB.Y = yTrVw
         LandPatrn.DimPts(i).Align = -LandPatrn.Dimens.halfV2 - ThisDoc.Draft.CyLn
         LandPatrn.DimPts(i).Offset = DimMod.Up
         LandPatrn.DimPts(i).Extend = DimMod.Rt
         LandPatrn.DimPts(i).Orient = DimMod.H
         LandPatrn.DimPts(i).Value = "T2"
         x = 0
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
         LandPatrn.DimPts(i).View = DimMod.Top
         LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.L1.half
         LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Dimens.W2.half
         LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.L1.half
         LandPatrn.DimPts(i).PtB.Y = ThisDoc.Comp.Dimens.W2.half
         LandPatrn.DimPts(i).Align = LandPatrn.Dimens.halfV1 + ThisDoc.Draft.CyLn
         LandPatrn.DimPts(i).Offset = DimMod.Rt
         LandPatrn.DimPts(i).Extend = DimMod.DnRt
         LandPatrn.DimPts(i).ForceOut = False
         LandPatrn.DimPts(i).Orient = DimMod.V
         LandPatrn.DimPts(i).Value = "W2"
      End If
   End Sub
   ''' <summary>
   ''' Draws the front view: a body block standing on two terminal strips. It then adds dimensions
   ''' A, H, S (inner gap between terminals) and TC (centre to centre).
   ''' </summary>
   Private Sub AddDFNCompFront()
      Dim i As Integer
      Dim ncxyz, ncabc As sLoc
      Dim Norm As sRect
      Dim bdyH, refZ As Double
      ' Terminal strip height is a tenth of the maximum height, held between 0.03 and 0.1.
      ' Example: H1.max 0.5 gives 0.05, 0.2 gives 0.03 and 1.0 gives 0.1.
      bdyH = 0.1 * ThisDoc.Comp.Dimens.H1.max
      If bdyH < 0.03 Then
         bdyH = 0.03
      Else
         If bdyH > 0.1 Then bdyH = 0.1
      End If
      refZ = bdyH / 2
      Norm.size.H = ThisDoc.Comp.Dimens.H1.max - bdyH
      Norm.size.W = ThisDoc.Comp.Dimens.A.nom
      Norm.size.halfH = Norm.size.H / 2
      Norm.size.halfW = Norm.size.W / 2
      ' The body sits on top of the strip, so its centre is the strip height plus half the
      ' remaining height.
      ncxyz.X = 0 : ncxyz.Y = bdyH + Norm.size.halfH
      i = GetCompArtSize()
      ReDim Preserve LandPatrn.Comp(i)
      LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Front, Norm, 0, "", False)

      Norm.size.H = bdyH
      Norm.size.W = ThisDoc.Comp.Dimens.T1.nom
      Norm.size.halfH = Norm.size.H / 2
      Norm.size.halfW = Norm.size.W / 2
      ncxyz.X = -ThisDoc.Comp.Dimens.L1.half + Norm.size.halfW
      ncxyz.Y = Norm.size.halfH
      i = GetCompArtSize()
      ReDim Preserve LandPatrn.Comp(i)
      LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Front, Norm, 0, "", True)

      Norm.size.W = ThisDoc.Comp.Dimens.T2.nom
      Norm.size.halfH = Norm.size.H / 2
      Norm.size.halfW = Norm.size.W / 2
      ncxyz.X = ThisDoc.Comp.Dimens.L1.half - Norm.size.halfW
      i = GetCompArtSize()
      ReDim Preserve LandPatrn.Comp(i)
      LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Front, Norm, 0, "", True)

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = "F"
      LandPatrn.DimPts(i).PtA.X = -ThisDoc.Comp.Dimens.A.half
      LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Dimens.H1.max
      LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.A.half
      LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
      LandPatrn.DimPts(i).Align = -ThisDoc.Comp.Dimens.H1.max
      LandPatrn.DimPts(i).Offset = DimMod.Up
      LandPatrn.DimPts(i).Extend = DimMod.Rt
      LandPatrn.DimPts(i).Orient = DimMod.H
      LandPatrn.DimPts(i).Value = "A"

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Front
      LandPatrn.DimPts(i).PtA.X = -ThisDoc.Comp.Dimens.A.half
      LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Dimens.H1.max
      LandPatrn.DimPts(i).PtB.X = -ThisDoc.Comp.Dimens.L1.half
      LandPatrn.DimPts(i).PtB.Y = 0
      LandPatrn.DimPts(i).Align = LandPatrn.DimPts(i).PtA.X
      LandPatrn.DimPts(i).Offset = DimMod.Lt
      LandPatrn.DimPts(i).Extend = DimMod.UpLt
      LandPatrn.DimPts(i).Orient = DimMod.V
      LandPatrn.DimPts(i).Value = "H"

      Dim yTrVw As Double = 0
      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Front
      ' S runs between the inner terminal ends, and TC between the terminal centres at L1.half
      ' less each terminal's half length.
      LandPatrn.DimPts(i).PtA.X = -ThisDoc.Comp.Dimens.L1.half + ThisDoc.Comp.Dimens.T1.nom
      LandPatrn.DimPts(i).PtA.Y = yTrVw
      LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.nom
      LandPatrn.DimPts(i).PtB.Y = yTrVw
      LandPatrn.DimPts(i).Align = 0
      LandPatrn.DimPts(i).Offset = DimMod.Dn
      LandPatrn.DimPts(i).Extend = DimMod.Rt
      LandPatrn.DimPts(i).Orient = DimMod.H
      LandPatrn.DimPts(i).Value = "S"

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Front
      LandPatrn.DimPts(i).PtA.X = -ThisDoc.Comp.Dimens.L1.half + ThisDoc.Comp.Dimens.T1.half
      LandPatrn.DimPts(i).PtA.Y = yTrVw
      LandPatrn.DimPts(i).PtB.X = ThisDoc.Comp.Dimens.L1.half - ThisDoc.Comp.Dimens.T2.half
      LandPatrn.DimPts(i).PtB.Y = yTrVw
      LandPatrn.DimPts(i).Align = 0
      LandPatrn.DimPts(i).Offset = DimMod.Dn
      LandPatrn.DimPts(i).Extend = DimMod.Rt
      LandPatrn.DimPts(i).Orient = DimMod.H
      LandPatrn.DimPts(i).Value = "TC"
   End Sub
   ''' <summary>
   ''' Draws the side view with height along X: the body, then one strip per terminal row at the
   ''' bottom. It adds dimensions B, P (pitch, for more than two positions) and W, labelled W1 for
   ''' up to three positions.
   ''' </summary>
   Private Sub AddDFNCompSide()
      Dim i As Integer
      Dim Norm As sRect
      Dim ncxyz, ncabc As sLoc
      Dim yTrVw, bdyH As Double

      ' The strip height uses the same tenth-of-height rule and 0.03 to 0.1 limits as the front
      ' view, so both views agree.
      bdyH = 0.1 * ThisDoc.Comp.Dimens.H1.max
      If bdyH < 0.03 Then
         bdyH = 0.03
      Else
         If bdyH > 0.1 Then bdyH = 0.1
      End If
      Dim refZ As Double = bdyH / 2
      Norm.size.H = ThisDoc.Comp.Dimens.B.nom
      Norm.size.W = ThisDoc.Comp.Dimens.H1.max - bdyH
      Norm.size.halfH = Norm.size.H / 2
      Norm.size.halfW = Norm.size.W / 2
      ncxyz.X = bdyH + Norm.size.halfW
      ncxyz.Y = 0
      i = GetCompArtSize()
      ReDim Preserve LandPatrn.Comp(i)
      LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Side, Norm, 0, "", False)

      Norm.size.H = ThisDoc.Comp.Dimens.W1.nom : Norm.size.W = bdyH
      Norm.size.halfH = Norm.size.H / 2
      Norm.size.halfW = Norm.size.W / 2 : ncxyz.X = Norm.size.halfW
      ' Rows follow the pin layout: one at 0, two at plus and minus pitch/2, or B rows from -(B -
      ' 1) * pitch / 2 upward. yTrVw keeps the first row for the W dimension.
      Select Case ThisDoc.Comp.Pins.SigPos
         Case 2
            ncxyz.Y = 0 : yTrVw = ncxyz.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Side, Norm, 0, "", True)

         Case 3
            ncxyz.Y = -(ThisDoc.Comp.Dimens.Pitch / 2) : yTrVw = ncxyz.Y
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Side, Norm, 0, "", True)

            ncxyz.Y = ncxyz.Y + ThisDoc.Comp.Dimens.Pitch
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Side, Norm, 0, "", True)

         Case Else
            ncxyz.Y = -((ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch) / 2 : yTrVw = ncxyz.Y
            For i = 1 To ThisDoc.Comp.Pins.B
               Dim i1 As Integer = GetCompArtSize()
               ReDim Preserve LandPatrn.Comp(i1)
               LandPatrn.Comp(i1) = CreateRect(LayerNumber.Comp, ncxyz, DimMod.Side, Norm, 0, "", True)

               ncxyz.Y = ncxyz.Y + ThisDoc.Comp.Dimens.Pitch
            Next
      End Select

      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Side
      LandPatrn.DimPts(i).PtA.X = ThisDoc.Comp.Dimens.H1.max
      LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Dimens.B.half
      LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
      LandPatrn.DimPts(i).PtB.Y = ThisDoc.Comp.Dimens.B.half
      LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.H1.max
      LandPatrn.DimPts(i).Offset = DimMod.Rt
      LandPatrn.DimPts(i).Extend = DimMod.UpRt
      LandPatrn.DimPts(i).Orient = DimMod.V
      LandPatrn.DimPts(i).Value = "B"

      If ThisDoc.Comp.Pins.SigPos > 2 Then
         x = 0
         i = GetDimArtSize()
         ReDim Preserve LandPatrn.DimPts(i)
         LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
         LandPatrn.DimPts(i).View = DimMod.Side
         LandPatrn.DimPts(i).PtA.X = x
         ' The pitch dimension starts at pin 1's y negated and spans one pitch. ForceOut is set
         ' for it and for the W dimension.
         LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
         LandPatrn.DimPts(i).PtB.X = x
         LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y + ThisDoc.Comp.Dimens.Pitch
         LandPatrn.DimPts(i).Align = x
         LandPatrn.DimPts(i).Offset = DimMod.Lt + DimMod.Lt
         LandPatrn.DimPts(i).Extend = DimMod.DnLt
         LandPatrn.DimPts(i).ForceOut = True
         LandPatrn.DimPts(i).Orient = DimMod.V
         LandPatrn.DimPts(i).Value = "P"
      End If
      x = 0
      i = GetDimArtSize()
      ReDim Preserve LandPatrn.DimPts(i)
      LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
      LandPatrn.DimPts(i).View = DimMod.Side
      LandPatrn.DimPts(i).PtA.X = x
      LandPatrn.DimPts(i).PtA.Y = yTrVw - ThisDoc.Comp.Dimens.W1.half
      LandPatrn.DimPts(i).PtB.X = x
      LandPatrn.DimPts(i).PtB.Y = yTrVw + ThisDoc.Comp.Dimens.W1.half
      LandPatrn.DimPts(i).Align = x
      LandPatrn.DimPts(i).Offset = DimMod.Lt
      LandPatrn.DimPts(i).Extend = DimMod.UpLt
      LandPatrn.DimPts(i).ForceOut = True
      LandPatrn.DimPts(i).Orient = DimMod.V
      LandPatrn.DimPts(i).Value = "W"
      If ThisDoc.Comp.Pins.SigPos < 4 Then
         LandPatrn.DimPts(i).Value = LandPatrn.DimPts(i).Value & "1"
      End If
   End Sub

   ''' <summary>
   ''' Computes a nominal lead span from terminal nominals and limits, following the L1 rule in
   ''' CalculateDFN, and returns 0 when it is below 1.6 and 1 otherwise.
   ''' </summary>
   Public Function AsgnDFNProc() As Integer
      Dim r1, r2, r3, calcTV As Double

      ' A zero TC.nom is rebuilt from the gap and the mean terminal length. Example: S1.nom 0.5
      ' with T1.nom and T2.nom 0.3 gives 0.8, then maxes of 0.35 give r1 1.15 and mins of 0.25
      ' give r2 1.05 before CalcNom.
      If ThisDoc.Comp.Dimens.TC.nom = 0 Then
         calcTV = ThisDoc.Comp.Dimens.S1.nom + (ThisDoc.Comp.Dimens.T1.nom + ThisDoc.Comp.Dimens.T2.nom) / 2
      Else
         calcTV = ThisDoc.Comp.Dimens.TC.nom
      End If
      r1 = Round5(calcTV + (ThisDoc.Comp.Dimens.T1.max + ThisDoc.Comp.Dimens.T2.max) / 2)
      r2 = Round5(calcTV + (ThisDoc.Comp.Dimens.T1.min + ThisDoc.Comp.Dimens.T2.min) / 2)
      r3 = CalcNom(r1, r2)
      If r3 < 1.6 Then
         Return 0
      Else
         Return 1
      End If
   End Function
End Module
