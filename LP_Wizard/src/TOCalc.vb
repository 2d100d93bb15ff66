Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding
Imports LP_Wizard.Globals

Module TOCalc
    Private BoardTh As Double = 2       'Default board thickness = 2mm

    Private AatK As Double 'for A at K calc
    Private BatK As Double 'for B at K calc
    Private ValueToRound As Double
    Private BodyCtr As sLoc
    Private SilkRef As sRect 'for silkscreen
    Private AssyRef As sRect 'for assembly reference (assembly outline, assembly text, assembly rectangles, assembly polygon etc)
    Private iTerm As Integer                'function call results.

    ''' <summary>
    ''' Sizes the lead and tab pads from ThisDoc.Comp and ThisDoc.Proc, places the pins and rebuilds
    ''' the artwork. ErrCode is set before each stage, so if a stage throws, the code left behind
    ''' names the stage reached. It becomes 0 only once UpdateTOLayout returns. The module fields
    ''' BodyCtr, AatK and BatK set here are read by the drawing routines, including when the editor
    ''' calls UpdateTOLayout on its own.
    ''' </summary>
    Public Sub CalculateTO()
        'Declare a datastructure for the entire land pattern 
        LandPatrn = New sLandPat
        ThisDoc.Comp.Pins.PinPol = 0    'Always start pin no. assignment from lower left pin
        'Calculation Sequence ...

        'Preliminaries (rounding, SigPos, Qty, etc.)
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)
        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)
        ' K.min feeds the lead-angle offset and the front and side drawings, so all of them treat
        ' the body as starting at the board.
        ThisDoc.Comp.Dimens.K.min = 0       'We're making up a slot at K, so it's 0
        ThisDoc.Comp.LandPrefix = CompType.TOtl
        ThisDoc.Comp.LogicFamily = CompType.TOtl
        ' Outside and Inside feed Z1max and G1min below.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
        ThisDoc.Comp.ErrCode = 20
        ' Only the nominal and range are copied back for L1 and T1. Their min and max stay as
        ' entered.
        Dim S1 As sCompDimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L1.nom = S1.L1.nom
        ThisDoc.Comp.Dimens.L1.range = S1.L1.range
        ThisDoc.Comp.Dimens.T1.nom = S1.T1.nom
        ThisDoc.Comp.Dimens.T1.range = S1.T1.range
        ThisDoc.Comp.Dimens.S1.min = S1.S1.min
        ThisDoc.Comp.Dimens.S1.nom = S1.S1.nom
        ThisDoc.Comp.Dimens.S1.max = S1.S1.max
        ThisDoc.Comp.Dimens.S1.range = S1.S1.range
        Dim sTrol As Double
        ' S2 is built further down with this same spread, so the tab's side room carries the S1
        ' tolerance.
        sTrol = S1.S1.max - S1.S1.min   'Get side room tolerance right off

        'W1 Calculations ...
        ThisDoc.Comp.ErrCode = 30
        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.W1.range = CalcRange(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)

        'G1 Calculations ...
        ThisDoc.Comp.ErrCode = 40
        Dim s1tol As Double
        s1tol = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.G1min = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, s1tol)

        'Z1 Calculations ...
        ThisDoc.Comp.ErrCode = 50
        Dim l1tol As Double
        l1tol = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.Z1max = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, l1tol)

        'X1 Calculations ...
        ThisDoc.Comp.ErrCode = 60
        Dim w1tol As Double
        w1tol = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, w1tol, ThisDoc.Proc.Setting.XYrnd)

        'Check for tight pitch and override the default X1 if necessary
        LandPatrn.Warn.TrimSide = False
        Dim x1temp As Double
        ' Caps X1 so neighbouring lead pads keep at least minG between them. Example: pitch 1.27
        ' and minG 0.2 allow X1 of at most 1.07. TrimSide records that the cap was applied.
        x1temp = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Rule.minG
        If x1temp < LandPatrn.Dimens.X1 Then
            LandPatrn.Dimens.X1 = RoundDown(x1temp, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Warn.TrimSide = True
        End If

        'Y1 Calculations ...
        ThisDoc.Comp.ErrCode = 70
        ' Z1max and G1min span the whole pattern, so the pad length is half their difference.
        ' Example: Z1max = 10 and G1min = 6 give Y1 = 2.
        ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G1min) / 2
        LandPatrn.Dimens.Y1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        'C1 Calculations ...
        ThisDoc.Comp.ErrCode = 80
        ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G1min) / 2
        ' (Z1max + G1min) / 2 is the center-to-center span across the pattern, and halving it
        ' again gives the lead pad center's offset from the origin. The pad's outer edge then
        ' lands at C1 + Y1/2 = Z1max/2. Example: Z1max = 10 and G1min = 6 give Y1 = 2 and C1 = 4,
        ' with edges at 3 and 5. The rounding step here is CornerRadius, not XYrnd.
        LandPatrn.Dimens.C1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius) / 2

        'T2 Calculations ...
        ThisDoc.Comp.ErrCode = 90
        ' CalcS is reused with T2 in place of T1, so its T1 and S1 fields now hold the T2 and S2
        ' results.
        S1 = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T2)
        ThisDoc.Comp.Dimens.T2.nom = S1.T1.nom
        ThisDoc.Comp.Dimens.T2.range = S1.T1.range
        'S2 Calculations ...
        ThisDoc.Comp.Dimens.S2.min = S1.S1.min
        ' S2.max is S2.min plus the S1 spread, not a value from CalcS. Example: S1 from 5.0 to 5.4
        ' and S2.min = 2.0 give S2.max = 2.4.
        ThisDoc.Comp.Dimens.S2.max = ThisDoc.Comp.Dimens.S2.min + sTrol
        ThisDoc.Comp.Dimens.S2.range = CalcRange(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Comp.Dimens.S2.min)
        ThisDoc.Comp.Dimens.S2.nom = CalcNom(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Comp.Dimens.S2.min)

        'W2
        ThisDoc.Comp.ErrCode = 100
        ThisDoc.Comp.Dimens.W2.nom = CalcNom(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)
        ThisDoc.Comp.Dimens.W2.range = CalcRange(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)

        'G2 Calculations...
        ThisDoc.Comp.ErrCode = 110
        Dim s2tol As Double
        s2tol = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.G2min = CalculateGmin(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Proc.Goal.Side, s2tol)

        'X2 Calculations...
        ThisDoc.Comp.ErrCode = 120
        Dim w2tol As Double
        w2tol = CalculateTol(ThisDoc.Comp.Dimens.W2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.X2 = CalculateXref(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Proc.Goal.Side, w2tol, ThisDoc.Proc.Setting.XYrnd)

        'Y2 Calculations...
        ThisDoc.Comp.ErrCode = 130
        ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G2min) / 2
        LandPatrn.Dimens.Y2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        'C2 Calculations...
        ThisDoc.Comp.ErrCode = 140
        ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G2min) / 2
        LandPatrn.Dimens.C2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius) / 2

        'G1 Design Adjustments ...
        ThisDoc.Comp.ErrCode = 150
        ' From here G1min is the gap from the inner edge of a lead pad to the inner edge of the
        ' tab pad, (C1 - Y1/2) + (C2 - Y2/2), not the lead-to-lead gap used above. Example: C1 =
        ' 4, Y1 = 2, C2 = 3 and Y2 = 4 give 3 + 1 = 4.
        LandPatrn.Dimens.G1min = LandPatrn.Dimens.C1 + LandPatrn.Dimens.C2 - 0.5 * LandPatrn.Dimens.Y1 - 0.5 * LandPatrn.Dimens.Y2

        'Trim G1 (if necessary)
        ThisDoc.Comp.ErrCode = 160
        LandPatrn.Warn.Trim4G = False
        If LandPatrn.Dimens.G1min < ThisDoc.Rule.minG Then
            ThisDoc.Comp.ErrCode = 170
            LandPatrn.Warn.Trim4G = True    'Trimmed ...
            ' Only the lead pad is shortened here. X2, Y2 and C2 for the tab keep their values.
            LandPatrn.Dimens.G1min = ThisDoc.Rule.minG
            'Adjust Y1 & C1 appropriately...
            ValueToRound = LandPatrn.Dimens.Z1max - LandPatrn.Dimens.Y2 - ThisDoc.Rule.minG
            LandPatrn.Dimens.Y1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            ' Setting C1 to (Z1max - Y1) / 2 leaves the outer edge at C1 + Y1/2 = Z1max/2, so
            ' trimming Y1 only moves the inner edge. Example: Z1max = 10 and Y1 trimmed to 1.6
            ' give C1 = 4.2, and the outer edge stays at 5.
            ValueToRound = 0.5 * (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.Y1)
            LandPatrn.Dimens.C1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)
        End If

        'K at K Calculations ...
        ThisDoc.Comp.ErrCode = 180
        ' Holds degrees until the next line converts it to radians.
        Dim lead_ang_rads As Double = 10 'Assumed lead angle (degrees)
        lead_ang_rads = lead_ang_rads * Math.PI / 180
        Dim x_at_k As Double                'Horizontal offset due to Z height
        ' K.min was forced to 0 above, so this is half the full body height. The body side is
        ' taken to lean 10 degrees, so its edge at K sits in by tan(10°) times that height.
        ' Example: H1.max = 2.3 gives 1.15 × 0.1763 ≈ 0.203, so AatK is A.nom - 0.203.
        x_at_k = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2
        x_at_k = Math.Tan(lead_ang_rads) * x_at_k
        ValueToRound = ThisDoc.Comp.Dimens.A.nom - x_at_k
        AatK = RoundOff(ValueToRound, 0.001)
        ValueToRound = ThisDoc.Comp.Dimens.B.nom - x_at_k   'Assume that angle A = Angle B
        BatK = RoundOff(ValueToRound, 0.001)

        'Trim G1 (if necessary)
        'First, find the origin x and y coordinates of the component body.
        BodyCtr.Y = 0
        ' The body's right edge is placed where the tab's T3 portion begins, at L1/2 - T3.min.
        ' Example: L1 = 10, T3.min = 1 and B = 6 put the center at 5 - 1 - 3 = 1.
        BodyCtr.X = Round5(0.5 * ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T3.min - ThisDoc.Comp.Dimens.B.nom / 2)

        LandPatrn.Warn.Trim4Body = False
        ' This half serves only the overlap test. It is recomputed below, because Y1 may be
        ' trimmed in between.
        LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)

        'Check for overlap between the body outline at lower lead angle
        'and the C1 pad to avoid the outline from encroaching the pad
        'Overlap = C1 - body edge - (Y1/2)
        Dim overlap As Double
        If ThisDoc.Rule.TrmAtK > 0 Then
            ThisDoc.Comp.ErrCode = 190
            ' -C1 + halfY1 is the inner edge of the lead pad, and BodyCtr.X - BatK/2 is the body's
            ' left edge at K. A positive result is how far the pad reaches under the body.
            ' Example: C1 = 4, halfY1 = 1 and a body edge at -3.2 give 0.2.
            overlap = LandPatrn.Dimens.halfY1 - LandPatrn.Dimens.C1 - (BodyCtr.X - BatK / 2)
            If overlap > 0 Then
                'Overlap exist so trimmed Y1 & C1 appropriately ...
                ThisDoc.Comp.ErrCode = 190
                ' Trim4G is cleared because this trim replaces any minG trim made above. C1 is
                ' rebuilt as (Z1max - Y1) / 2, so the outer edge of the lead pad stays at Z1max/2.
                LandPatrn.Warn.Trim4G = False
                LandPatrn.Warn.Trim4Body = True
                ValueToRound = LandPatrn.Dimens.Y1 - overlap
                LandPatrn.Dimens.Y1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                ValueToRound = 0.5 * (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.Y1)
                LandPatrn.Dimens.C1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)
            End If
        End If

        'Finish up with rounding for all the dimensions ...
        LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
        ' Recomputed because the minG or body trim may have changed Y1 since the overlap test.
        LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)
        LandPatrn.Dimens.halfC2 = Round5(LandPatrn.Dimens.C2 / 2)
        LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
        LandPatrn.Dimens.halfY2 = Round5(LandPatrn.Dimens.Y2 / 2)

        ' G1min and Z1max are rebuilt from the final rounded pads, so the reported values match
        ' the pads drawn. G1min runs from the lead pad inner edge to the tab pad inner edge, and
        ' Z1max runs from the lead pad outer edge to the tab pad outer edge.
        ValueToRound = LandPatrn.Dimens.C1 - LandPatrn.Dimens.halfY1 + (LandPatrn.Dimens.C2 - LandPatrn.Dimens.halfY2)
        LandPatrn.Dimens.G1min = RoundOff(ValueToRound, 0.01)
        LandPatrn.Dimens.Gmin = LandPatrn.Dimens.G1min
        ValueToRound = LandPatrn.Dimens.C1 + LandPatrn.Dimens.halfY1 + (LandPatrn.Dimens.C2 + LandPatrn.Dimens.halfY2)
        LandPatrn.Dimens.Z1max = RoundOff(ValueToRound, 0.01)
        ' Pitch minus X1 is the copper gap between neighbouring lead pads.
        ValueToRound = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
        LandPatrn.Dimens.GXmin = RoundOff(ValueToRound, 0.01)

        'Outer courtyard extents
        ThisDoc.Comp.ErrCode = 200
        ' The courtyard height covers whichever is taller, the body at A.max or the tab pad X2,
        ' plus CYX on each side. The width covers Z1max plus CYX on each side. Both are rounded
        ' with RoundUp on the CyRnd step.
        If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.X2 Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.X2 + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        ' W takes the horizontal V1 and H takes the vertical V2.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        'Finally, drawing reference dimensions to the toe, heel, and side edges ...
        ThisDoc.Comp.ErrCode = 220
        'Toe,heel & side lands extension to toe, heel, and sides.
        Dim toe_width As Double = 2 * LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 'Non-toleranced toe width
        ' 2 × C1 + Y1 is the span across the outer edges of the lead pads. Toe.min is the pad
        ' excess over L1.min plus its tolerance, per side, and Toe.max adds half the tolerance.
        ' Example: span 10, L1.min 9.2 and l1tol 0.2 give Toe.min 0.3 and Toe.max 0.4.
        LandPatrn.Dimens.Toe.min = (toe_width - (ThisDoc.Comp.Dimens.L1.min + l1tol)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + l1tol / 2
        'Heel land extension
        toe_width = 2 * LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1 'Non-toleranced toe width
        ' Example: S1.max 6.6, s1tol 0.2 and an inner span of 6 give Heel.min 0.2 and Heel.max
        ' 0.3.
        LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - s1tol - toe_width) / 2
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + s1tol / 2
        'Side land extension
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + w1tol)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + w1tol / 2

        ThisDoc.Comp.ErrCode = 230
        LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        'End of calculations . . .
        ThisDoc.Comp.ErrCode = 240

        'Set Pad Rotations depending on which side is longer ...
        ThisDoc.Comp.ErrCode = 250
        Dim padrot As Integer           'Temp rotation variable
        ' When X1 equals Y1 the lead pads stay at 0 degrees.
        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then    'Rotate 90 degrees only if X1 is larger
            padrot = 90
        Else
            padrot = 0
        End If
        ThisDoc.Comp.ErrCode = 260
        CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))
        Dim x As Integer, y As Double, sgn As Double
        ' Pins are laid from the top down, one step of sgn each, so the row is centered on y = 0.
        ' Example: SigPos = 3 and pitch 2.54 give y = 2.54, 0, -2.54. For SigPos = 2 the start is
        ' one pitch up and the step is two pitches, giving 2.54 and -2.54 and leaving the middle
        ' position free for the slotted lead drawn at y = 0.
        If ThisDoc.Comp.Pins.SigPos = 2 Then  'Special case for SigPos = 2
            y = ThisDoc.Comp.Dimens.Pitch
            sgn = 2 * ThisDoc.Comp.Dimens.Pitch
        Else                    'Normal case
            y = Round5((ThisDoc.Comp.Pins.SigPos - 1) * ThisDoc.Comp.Dimens.Pitch / 2)
            sgn = ThisDoc.Comp.Dimens.Pitch
        End If
        For x = 1 To ThisDoc.Comp.Pins.SigPos
            ' Leads sit at -C1 on the left. The tab sits at +C2 on the right.
            ThisDoc.Comp.Pins.Pin(x).Loc.X = -LandPatrn.Dimens.C1
            ThisDoc.Comp.Pins.Pin(x).Loc.Y = y
            ThisDoc.Comp.Pins.Pin(x).Rot = padrot
            y = Round5(y - sgn)
        Next

        ThisDoc.Comp.ErrCode = 270
        If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then    'Rotate 90 degrees only if X2 is larger
            padrot = 90
        Else
            padrot = 0
        End If
        'There is always a common pad for any land pattern
        ReDim Preserve ThisDoc.Comp.Pins.Pin(x)     'Keep the value of x from the For loop above
        ThisDoc.Comp.Pins.Pin(x).Loc.X = LandPatrn.Dimens.C2
        ThisDoc.Comp.Pins.Pin(x).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(x).Rot = padrot
        ThisDoc.Comp.Pins.TtlPos = x  'x is the common pad pin number (total terminals position)

        ThisDoc.Comp.ErrCode = 280
        'Must Update the pin arrangement, not only the show/hide array because the number order can change.
        AssignPinNo()

        ThisDoc.Comp.ErrCode = 290
        UpdateTOLayout()

        ThisDoc.Comp.ErrCode = 0     'Calculations completed - no errors

    End Sub

    ''' <summary>
    ''' Pins go into LandPatrn before any artwork, because the artwork routines read LandPatrn.Pins
    ''' and the pin count. Artworks, Goals, Comp and DimPts are set to Nothing first, so nothing
    ''' from an earlier run stays in them. BodyCtr, AatK and BatK come from the last CalculateTO
    ''' run, so that must have run at least once.
    ''' </summary>
    Public Sub UpdateTOLayout()
        'Note: This update subroutine is called from here and the editor.
        'It adds/updates a datastructure addressing all the artworks and attributes
        'describing the land pattern.  It's a bit tricky to use the result of other
        'updates in the layout (like the number of pins), so swap pin info to the datastructure first
        'then update the rest of the artwork and other data.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing
        UpdatePins()
        UpdateArt()
    End Sub

    ''' <summary>
    ''' The name is the prefix, the pitch code and "P", the L1 code, an optional "X" and height
    ''' code, "R" when PinOrder is 0, then "-", the pad count field and eSufx. ShowType 1 puts the
    ''' pad positions before the pin total, and 2 puts them after it. Any other value writes only
    ''' the pad positions.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
        Dim LandName As String = ""
        Dim shrt As String = CurrentDoc.Comp.Pins.Ttl.ToString("0")         'Total number of pins
        Dim tps As String = CurrentDoc.Comp.Pins.TtlPos.ToString("0")       'Total pad positions
        Dim rev As String
        LandName = CurrentDoc.Comp.LandPrefix
        LandName &= mm2c(CurrentDoc.Comp.Dimens.Pitch) & "P"
        LandName &= mm2c(CurrentDoc.Comp.Dimens.L1.nom)
        If CurrentDoc.HinName Then LandName &= "X" & mm2c(CurrentDoc.Comp.Dimens.H1.max)
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then
            rev = "R"
        Else
            rev = ""
        End If

        If CurrentDoc.Comp.Pins.PinOrder = 0 Then LandName &= "R"

        LandName &= "-"
        'Terminal numbering...
        Select Case CurrentDoc.Comp.Pins.ShowType
            Case 1              'Ascending order 1-n
                LandName &= tps & "_" & shrt
            Case 2              'Descending order n-1
                LandName &= shrt & "_" & tps
            Case Else
                LandName &= tps
        End Select
        LandName &= CurrentDoc.eSufx
        Return LandName
    End Function
    ''' <summary>
    ''' The pin count is SigPos, so the tab is not counted. B is reported as the width.
    ''' </summary>
    Private Function GenerateLandPatternDescrytpion(ByRef CurrentDoc As aDoc) As String
        Dim PkgInfo As String = ""
        PkgInfo = CompType.TOtl & ","
        PkgInfo &= mm2UnitDesc(CurrentDoc.Comp.Dimens.Pitch) & " pitch;"
        PkgInfo &= CurrentDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
        PkgInfo &= mm2UnitDesc(CurrentDoc.Comp.Dimens.L1.nom) & " L X "
        PkgInfo &= mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " W X "
        PkgInfo &= mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H body"
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then PkgInfo &= " (w/reversed pins)"
        Return PkgInfo
    End Function
    Private Sub UpdatePins()
        'Pad stacks ...
        If PCBL.comp = "" Then
            ThisDoc.plb.desc = GenerateLandPatternDescrytpion(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        Dim rr As Double
        rr = ThisDoc.Proc.Setting.CornerRad
        ' The same rr serves both the lead and the tab padstacks, so the limit comes from the lead
        ' pad width only.
        If rr > LandPatrn.Dimens.halfX1 Then 'Limit the corner radius rr
            LandPatrn.Warn.TrimRadius = True
            rr = LandPatrn.Dimens.halfX1
        Else
            LandPatrn.Warn.TrimRadius = False
        End If
        'First, add the lead pads ...
        Dim stak As Integer = 0
        'Clear out old padstacks
        LandPatrn.PadStacks = New List(Of sPadstack)
        LandPatrn.PadStacks.Add(New sPadstack)
        'Clear tabstacks to nothing in case it had been previous setup for this land pattern
        LandPatrn.TabStackArt = Nothing
        'Set the terminal pad & pin padstack
        LandPatrn.Warn.HasRndRect = False
        ' A corner radius takes precedence over the square-pad check.
        If rr > 0 Then              'Rectangular pad with round corners
            LandPatrn.PadStacks(stak).Sym = Shape.RndRect.sym
            LandPatrn.Warn.HasRndRect = True
        ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then   'Squared pad
            LandPatrn.PadStacks(stak).Sym = Shape.Sqr.sym
        Else                        'Rectangular using X1 and Y1 in any orientation
            LandPatrn.PadStacks(stak).Sym = Shape.Rect.sym   'Shape not dependent on orientation
        End If
        'Now create a padstack to reference Pin numbers in order to assign in PartsEditor
        'Pads are rotated 90 if X1 >= Y1
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            CreateSMPadstack(stak, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, rr, 0, True)
        Else
            CreateSMPadstack(stak, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, rr, 90, True)
        End If
        'The first padstack is the default without any associated pins
        ReDim LandPatrn.LandRef.Stacks(stak)
        LandPatrn.LandRef.Stacks(stak).Pins = "dflt"
        LandPatrn.LandRef.Stacks(stak).Name = LandPatrn.PadStacks(stak).Name
        LandPatrn.LandRef.Stacks(stak).Sym = LandPatrn.PadStacks(stak).Sym

        'Increment the padstacks to start the tabstacks
        stak += 1
        LandPatrn.PadStacks.Add(New sPadstack)
        'Set the tabstack pad & pin padstack
        If rr > 0 Then              'Rectangular pad with round corners
            LandPatrn.PadStacks(stak).Sym = Shape.RndRect.sym
            LandPatrn.Warn.HasRndRect = True
        ElseIf LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y2 Then   'Squared pad
            LandPatrn.PadStacks(stak).Sym = Shape.Sqr.sym
        Else                        'Rectangular using X2 and Y2 in any orientation
            LandPatrn.PadStacks(stak).Sym = Shape.Rect.sym
        End If
        If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then    'Rotate vertically to minimize space usage
            CreateSMTabstack(UBound(LandPatrn.Pins), stak, LandPatrn.Dimens.Y2, LandPatrn.Dimens.X2, rr, 90)
        Else                                        'Otherwise, rotate horizontally
            CreateSMTabstack(UBound(LandPatrn.Pins), stak, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y2, rr, 0)
        End If
        'Add in the common padstack for the common tab
        ReDim Preserve LandPatrn.LandRef.Stacks(stak)
        ' The tab stack ties to the pin at TtlPos, the common pad that CalculateTO adds last.
        LandPatrn.LandRef.Stacks(stak).Pins = "pin_" & LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos).Name
        LandPatrn.LandRef.Stacks(stak).Name = LandPatrn.PadStacks(stak).Name
        LandPatrn.LandRef.Stacks(stak).Sym = LandPatrn.PadStacks(stak).Sym

        'Two padstacks are required for TO calculators (one for the leads, one for the tab).
        'Assign the pad stacks as index numbers that point to the padstack
        'they are assigned to.
        For stak = 1 To ThisDoc.Comp.Pins.SigPos
            LandPatrn.Pins(stak).iStk = 0       'Pad style #1 for the leads
        Next
        LandPatrn.Pins(stak).iStk = 1           'Pad style #2 for the tab

        LandPatrn.LandRef.SWVer = Form1.VersionNum          'Program version
        LandPatrn.LandRef.BldDate = Now.ToShortDateString   'Build date
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2
        RetreiveStackNames()
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    Private Sub UpdateArt()

        'Draft Artworks ...
        'Body outline in the Top view
        If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtl()
        'Courtyard in the Top view
        If ThisDoc.Draft.CyLn > 0 Then AddTOCY()
        'Assembly outline on assembly layer
        If ThisDoc.Draft.AsyLn > 0 Then CreateAsyOtl()
        'Assembly text on assembly layer
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then
            ' The larger of A.nom and B.nom is always passed first.
            If ThisDoc.Comp.Dimens.A.nom > ThisDoc.Comp.Dimens.B.nom Then
                AddAsyText(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom)
            Else
                AddAsyText(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Comp.Dimens.A.nom)
            End If
        End If
        'Goals on goals layer
        AddGoals()

        'Silkscreen artworks ...
        LandPatrn.Warn.SilkOtl = False
        ' Cleared before the silkscreen is drawn, so that when SilkLn is 0 no R1 or R2 value from
        ' an earlier run remains.
        LandPatrn.Dimens.R1 = 0         'Resets dimension (due to TO5 calc type)
        LandPatrn.Dimens.R2 = 0         'Resets dimension (due to TO5 calc type)
        If ThisDoc.Draft.SilkLn > 0 Then AddTOSilk()
        If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom)

        'Add the outline of the component itself for reference purpose ...
        'Always add the component artwork in the top, front and side views
        AddTOCompTop()
        AddTOCompFront()
        AddTOCompSide()
        AddLandDimens()
        ThisDoc.Comp.ErrCode = 0

    End Sub

    ''' <summary>
    ''' Adds the C1, C2, X1, Y1, X2 and Y2 labels in the top view. Each Align value is half the
    ''' courtyard size plus its line width, on the side the label belongs to.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim x As Integer = GetDimArtSize()
        Dim i As Integer = ThisDoc.Comp.Pins.SigPos
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = -LandPatrn.Dimens.C1
        ' Uses the last lead, Pin(SigPos), with its Y negated.
        LandPatrn.DimPts(x).PtA.Y = -(ThisDoc.Comp.Pins.Pin(i).Loc.Y - LandPatrn.Dimens.X1 / 2) 'Top view
        LandPatrn.DimPts(x).PtB.X = 0
        LandPatrn.DimPts(x).PtB.Y = 0
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Dn
        LandPatrn.DimPts(x).Extend = DimMod.Lt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "C1"

        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = 0
        LandPatrn.DimPts(x).PtA.Y = 0
        LandPatrn.DimPts(x).PtB.X = LandPatrn.Dimens.C2
        LandPatrn.DimPts(x).PtB.Y = LandPatrn.Dimens.X2 / 2 'Top view
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Dn
        LandPatrn.DimPts(x).Extend = DimMod.Rt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "C2"

        Dim ptX As Double
        Dim ptY As Double
        ' From here ptX feeds the Y coordinates and ptY feeds the X coordinates.
        ptX = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1              'In the top view
        ptY = -LandPatrn.Dimens.Z1max / 2
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = ptY
        LandPatrn.DimPts(x).PtA.Y = ptX
        LandPatrn.DimPts(x).PtB.X = ptY
        LandPatrn.DimPts(x).PtB.Y = LandPatrn.DimPts(x).PtA.Y + LandPatrn.Dimens.X1  'Top view
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Lt
        LandPatrn.DimPts(x).Extend = DimMod.DnLt
        LandPatrn.DimPts(x).Orient = DimMod.V
        LandPatrn.DimPts(x).Value = "X1"
        'Y1 (horizontal)
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = ptY
        LandPatrn.DimPts(x).PtA.Y = ptX
        LandPatrn.DimPts(x).PtB.X = ptY + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(x).PtB.Y = ptX                      'Top view
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.Lt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "Y1"
        'X2 (vertical)
        ptY = LandPatrn.Dimens.Z1max / 2
        ptX = LandPatrn.Dimens.X2 / 2
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = ptY
        LandPatrn.DimPts(x).PtA.Y = -ptX
        LandPatrn.DimPts(x).PtB.X = ptY
        LandPatrn.DimPts(x).PtB.Y = ptX
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Rt
        LandPatrn.DimPts(x).Extend = DimMod.DnRt
        LandPatrn.DimPts(x).Orient = DimMod.V
        LandPatrn.DimPts(x).Value = "X2"
        'Y2 (horizontal)
        ptX = -LandPatrn.Dimens.halfX2
        ' ptY is the tab pad's center X less half of Y2, which is its left edge.
        ptY = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.TtlPos).Loc.X - LandPatrn.Dimens.halfY2
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = 0    'No artwork layer
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = ptY
        LandPatrn.DimPts(x).PtA.Y = ptX
        LandPatrn.DimPts(x).PtB.X = ptY + LandPatrn.Dimens.Y2                'Top view
        LandPatrn.DimPts(x).PtB.Y = ptX
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.Rt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "Y2"
    End Sub

    ''' <summary>
    ''' Draws the body at maximum A and B, centered on BodyCtr rather than the origin, with its Bmax
    ''' and Amax labels.
    ''' </summary>
    Private Sub Add3DOtl()
        'Body outline at maximum extents
        Dim x As Integer
        Dim pt As sLoc                  'Center of the body outline
        pt.X = BodyCtr.X
        pt.Y = BodyCtr.Y
        Dim rg As sRect                 'Region of the body outline
        rg.size.W = ThisDoc.Comp.Dimens.B.max
        rg.size.H = ThisDoc.Comp.Dimens.A.max

        'Top outline at maximum Pkg3D extents
        x = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(x)
        LandPatrn.Artworks(x) = CreateRect(LayerNumber.Otl, pt, "T", rg, ThisDoc.Draft.BdyOtl, "", False)

        'Add the dimensions (with this artwork)
        'Horizontal Body Outline Dimension ...
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(x).View = "T"
        LandPatrn.DimPts(x).PtA.X = BodyCtr.X - rg.size.W / 2
        LandPatrn.DimPts(x).PtA.Y = -rg.size.H / 2
        LandPatrn.DimPts(x).PtB.X = BodyCtr.X + rg.size.W / 2
        LandPatrn.DimPts(x).PtB.Y = LandPatrn.DimPts(x).PtA.Y
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.Lt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "Bmax"

        'Vertical Body Outline Dimension ...
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(x).View = "T"
        LandPatrn.DimPts(x).PtA.X = BodyCtr.X + rg.size.W / 2
        LandPatrn.DimPts(x).PtA.Y = -rg.size.H / 2
        LandPatrn.DimPts(x).PtB.X = LandPatrn.DimPts(x).PtA.X
        LandPatrn.DimPts(x).PtB.Y = -LandPatrn.DimPts(x).PtA.Y
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.DnRt
        LandPatrn.DimPts(x).Orient = DimMod.V
        LandPatrn.DimPts(x).Value = "Amax"
    End Sub

    ''' <summary>
    ''' Goals(0) is always the nominal body, since UpdateTOLayout cleared Goals. Lead goals are
    ''' drawn only for shown pins, and hidden positions get none.
    ''' </summary>
    Private Sub AddGoals()
        'Next, draw goals ...
        Dim x As Integer = 0

        ReDim Preserve LandPatrn.Goals(x)
        LandPatrn.Goals(x).Origin.X = BodyCtr.X
        LandPatrn.Goals(x).Origin.Y = BodyCtr.Y
        LandPatrn.Goals(x).View = "T"
        LandPatrn.Goals(x).Type = Shape.Rect.Name
        LandPatrn.Goals(x).iLyr = LayerNumber.Goal
        LandPatrn.Goals(x).Rect.size.W = ThisDoc.Comp.Dimens.B.nom
        LandPatrn.Goals(x).Rect.size.H = ThisDoc.Comp.Dimens.A.nom

        'T1-W1 (Rectangles on TOP for each lead)
        Dim r2 As Double                    'Limit for the tab corner chamfer
        Dim sYtemp As Double                'Vertical size of the tab corner chamfer
        Dim i As Integer
        Dim Y1temp As Double                'Temp variable for the x offset of the tab tip
        Dim YTemp As Double                 'Temp variable for the tab corner chamfer
        Dim s1temp As Double                'Temp variable for the horizontal size of the tab corner chamfer

        'Physical outline of lead
        Dim rect3 As sRect                  'TOP view rectangle
        rect3.size.H = ThisDoc.Comp.Dimens.W1.nom
        rect3.size.W = ThisDoc.Comp.Dimens.T1.nom

        'Draw lead rectangles (no offset) for each lead in SigPos
        Dim loc As sLoc
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(i).bShow Then
                ' Each lead rectangle is centered T1/2 in from the toe at -L1/2.
                loc.X = -(ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
                loc.Y = LandPatrn.Pins(i).Loc.Y

                'Draw and add the TOP view rectangles
                CreateGoals(loc, Shape.Rect.sym, rect3.size, 0)
            End If
        Next

        'Add the C-shape goal for the tab
        Dim Vert(4) As sPlySgmnt        '5 points for 4 line segments.
        ' The tab shape starts at L1/2 - T3.min with its bottom edge at -W2/2. The endpoints below
        ' are offsets from there.
        loc.X = (ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T3.min)
        loc.Y = -ThisDoc.Comp.Dimens.W2.nom / 2
        For i = 0 To 4
            Vert(i).Type = Shape.Line.Name
        Next i
        ' The chamfer starts 0.33 × T3 back from the tip. Its vertical run is sqrt(T3² - (T3 -
        ' s1)²), capped at 0.33 × W2. Example: T3.min = 1 gives s1 = 0.33 and sqrt(1 - 0.4489) ≈
        ' 0.742, and with W2 = 2 the cap of 0.66 applies.
        s1temp = ThisDoc.Comp.Dimens.T3.min * 0.33
        sYtemp = ThisDoc.Comp.Dimens.T3.min ^ 2 - (ThisDoc.Comp.Dimens.T3.min - s1temp) ^ 2
        sYtemp = Math.Sqrt(sYtemp)
        r2 = ThisDoc.Comp.Dimens.W2.nom * 0.33
        If sYtemp > r2 Then sYtemp = r2
        YTemp = sYtemp
        Y1temp = ThisDoc.Comp.Dimens.T3.min - s1temp
        Vert(0).Line.Endpoint.X = s1temp
        Vert(0).Line.Endpoint.Y = 0
        Vert(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.T3.min
        Vert(1).Line.Endpoint.Y = sYtemp
        Vert(2).Line.Endpoint.X = Vert(1).Line.Endpoint.X
        Vert(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W2.nom - sYtemp
        Vert(3).Line.Endpoint.X = Vert(0).Line.Endpoint.X
        Vert(3).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W2.nom
        Vert(4).Line.Endpoint.X = 0
        Vert(4).Line.Endpoint.Y = Vert(3).Line.Endpoint.Y
        i = AddGoalArt()
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i) = CreatePoly(LayerNumber.Goal, loc, DimMod.Top, Vert, 0, 0, True, "", False)

    End Sub

    ''' <summary>
    ''' The nominal body and the smaller base at K share BodyCtr. The base is inset by the
    ''' lead-angle offset.
    ''' </summary>
    Private Sub AddTOCompTop()

        'Component body outline in the top view
        Dim x As Integer
        Dim i As Integer
        Dim pt As sLoc                  'Center of the body outline
        pt.X = BodyCtr.X
        pt.Y = BodyCtr.Y
        Dim rg As sRect                 'Region of the body outline
        rg.size.W = ThisDoc.Comp.Dimens.B.nom
        rg.size.H = ThisDoc.Comp.Dimens.A.nom

        'Top outline at nominal extents
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreateRect(LayerNumber.Comp, pt, DimMod.Top, rg, 0, "", False)

        'base
        rg.size.W = BatK
        rg.size.H = AatK
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreateRect(LayerNumber.Comp, pt, DimMod.Top, rg, 0, "", False)

        Dim Vert(4) As sPlySgmnt        '5 points for 4 line segments.
        pt.X = (ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T3.min)
        pt.Y = -ThisDoc.Comp.Dimens.W2.nom / 2
        For x = 0 To 4
            Vert(x).Type = Shape.Line.Name
        Next x

        'Find the corner chamfer of the tab
        Dim r2 As Double            'Limit for the tab corner chamfer
        Dim Ytemp As Double         'Vertical size of the tab corner chamfer
        Dim X1temp As Double        'Temp variable for x locations
        Dim X1last As Double        'Temp variable for the x offset of the tab tip
        Dim Y1temp As Double

        Dim D1temp As Double
        ' This is the same chamfer as in AddGoals and CreateAsyOtl, so the three must be kept in
        ' step.
        D1temp = ThisDoc.Comp.Dimens.T3.min * 0.33
        'Find the vertical distance on T3 that defines the tangential
        'points using Pythagoras' theorem: hypotenuse = (oside^2 + adjacent^2)^1/2
        'Therefore; y = (T3^2 - (T3 - D1)^2)^1/2
        'The formula is reversed to solve for o knowing the hypotenuse and adjacent
        Y1temp = ThisDoc.Comp.Dimens.T3.min ^ 2 - (ThisDoc.Comp.Dimens.T3.min - D1temp) ^ 2
        Y1temp = Math.Sqrt(Y1temp)

        r2 = ThisDoc.Comp.Dimens.W2.nom * 0.33
        If Y1temp > r2 Then Y1temp = r2     'Cannot be longer than the limit
        Ytemp = Y1temp                  'Backup y distance for toe point from curve origin
        X1last = ThisDoc.Comp.Dimens.T3.min - D1temp
        Vert(0).Line.Endpoint.X = D1temp
        Vert(0).Line.Endpoint.Y = 0
        Vert(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.T3.min
        Vert(1).Line.Endpoint.Y = Y1temp
        Vert(2).Line.Endpoint.X = Vert(1).Line.Endpoint.X
        Vert(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W2.nom - Y1temp
        Vert(3).Line.Endpoint.X = Vert(0).Line.Endpoint.X
        Vert(3).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W2.nom
        Vert(4).Line.Endpoint.X = 0
        Vert(4).Line.Endpoint.Y = Vert(3).Line.Endpoint.Y
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreatePoly(LayerNumber.Comp, pt, DimMod.Top, Vert, 0, 0, False, "", False)


        'T2 (from TOP)
        ReDim Vert(2)
        For x = 0 To 2
            Vert(x).Type = Shape.Line.Name
        Next x
        ' X is T3 - T2 relative to the tab origin, which marks T2 back from the tab tip at L1/2.
        Vert(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.T2.nom + ThisDoc.Comp.Dimens.T3.min
        Vert(0).Line.Endpoint.Y = 0
        Vert(1).Line.Endpoint.X = -ThisDoc.Comp.Dimens.T2.nom + ThisDoc.Comp.Dimens.T3.min
        Vert(1).Line.Endpoint.Y = ThisDoc.Comp.Dimens.W2.nom
        Vert(2).Line.Endpoint.X = 0
        Vert(2).Line.Endpoint.Y = Vert(1).Line.Endpoint.Y
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreatePoly(LayerNumber.Comp, pt, DimMod.Top, Vert, 0, 0, False, "H", False)


        'W1 from TOP
        rg.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' The width is the exposed lead from toe to body edge, L1 - T3 - B, and the center puts
        ' its left end at -L1/2. Example: L1 10, T3 1 and B 6 give a width of 3 spanning -5 to -2.
        rg.size.W = ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T3.min - ThisDoc.Comp.Dimens.B.nom
        X1temp = BodyCtr.X - ThisDoc.Comp.Dimens.B.nom / 2 - rg.size.W / 2
        Dim Y1last As Double                 'temp variable to record location of the last pad
        Y1last = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y

        For x = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(x).bShow Then
                ' Y comes through Map, so a remapped lead is drawn at its mapped pin's position.
                pt.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(x).Map).Loc.Y
                pt.X = X1temp
                ' Y1last ends as the highest shown lead Y, which the L dimension below uses.
                If pt.Y > Y1last Then Y1last = pt.Y 'Backup the last edge coordinate
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, pt, DimMod.Top, rg, 0, "", False)
            End If
        Next

        'Do the slotted lead for two-lead packages
        If ThisDoc.Comp.Pins.SigPos = 2 Then
            ' The stub is W1/2 long, sits at y = 0 against the body edge, and fills the middle
            ' slot left free by the two-lead pin spacing.
            rg.size.H = ThisDoc.Comp.Dimens.W1.nom
            rg.size.W = ThisDoc.Comp.Dimens.W1.nom / 2
            pt.Y = 0
            pt.X = BodyCtr.X - ThisDoc.Comp.Dimens.B.nom / 2 - rg.size.W / 2
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, pt, DimMod.Top, rg, 0, "", False)
        End If


        'Add L, W2 & T2...
        'L from top...
        X1temp = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim x2tmp As Double = ThisDoc.Comp.Dimens.W1.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = -X1temp
        LandPatrn.DimPts(i).PtA.Y = -Y1last - x2tmp
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = -(ThisDoc.Comp.Dimens.W2.nom / 2) + Ytemp
        LandPatrn.DimPts(i).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "L"
        'W2 from Top
        X1temp = ThisDoc.Comp.Dimens.L1.nom / 2 - X1last
        x2tmp = ThisDoc.Comp.Dimens.W2.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = X1temp
        LandPatrn.DimPts(i).PtA.Y = -x2tmp
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = x2tmp
        LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Rt
        LandPatrn.DimPts(i).Extend = DimMod.DnRt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "W2"

        'Add T2...
        X1temp = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim y2tmp As Double = ThisDoc.Comp.Dimens.W2.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Top
        LandPatrn.DimPts(i).PtA.X = X1temp - ThisDoc.Comp.Dimens.T2.nom
        LandPatrn.DimPts(i).PtA.Y = y2tmp
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = y2tmp - Ytemp
        LandPatrn.DimPts(i).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "T2"

    End Sub

    ''' <summary>
    ''' Front view. H0 is a third of the body height, at most 1.27, and T0 is two thirds of T3.
    ''' </summary>
    Private Sub AddTOCompFront()
        Dim x As Integer
        Dim i As Integer
        Dim X1temp As Double
        Dim Y1last As Double
        Dim iLn As Double = 0.2             'Internal lead spacing
        Dim iLn2 As Double = iLn / 2        'Half iLn

        'Cutout tab for the lead
        Dim LdTab As sLoc                   'pin relative location (reference)
        Dim rect As sRect
        Dim T0 As Double = 0.66 * ThisDoc.Comp.Dimens.T3.min     'Width of cutout tab
        Dim H0 As Double = 0.33 * ThisDoc.Comp.Dimens.H1.max     'Height of cutout tab
        If H0 > 1.27 Then H0 = 1.27 'not more than the max height
        rect.size.W = ThisDoc.Comp.Dimens.T3.min
        rect.size.H = H0
        LdTab.X = ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T3.min / 2
        LdTab.Y = rect.size.H / 2
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreateRect(LayerNumber.Comp, LdTab, DimMod.Front, rect, 0, "", False)

        'The top edges
        LdTab.X = ThisDoc.Comp.Dimens.L1.nom / 2 - ThisDoc.Comp.Dimens.T2.nom 'original T2 (non toleranced T2)
        LdTab.Y = ThisDoc.Comp.Dimens.K.min
        Dim Vert(1) As sPlySgmnt        '2 points for lead side edges
        For x = 0 To UBound(Vert)
            Vert(x).Type = Shape.Line.Name
        Next
        Vert(0).Line.Endpoint.X = 0
        Vert(0).Line.Endpoint.Y = H0 - ThisDoc.Comp.Dimens.K.min
        Vert(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.T2.nom - ThisDoc.Comp.Dimens.T3.min
        Vert(1).Line.Endpoint.Y = Vert(0).Line.Endpoint.Y
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreatePoly(LayerNumber.Comp, LdTab, DimMod.Front, Vert, 0, 0, False, "H", False)

        'Locate the vertical edge between the tab and the body
        LdTab.X = ThisDoc.Comp.Dimens.L1.nom / 2 - T0
        LdTab.Y = 0
        Dim ln1 As sLoc                     'relative line ending location
        ln1.X = 0
        ln1.Y = H0
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreateLine(LayerNumber.Comp, LdTab, DimMod.Front, ln1, 0, "")


        'Adjust the origin(LdTab) for the body
        LdTab.X = BodyCtr.X - BatK / 2
        LdTab.Y = ThisDoc.Comp.Dimens.K.min
        Dim Vert2(5) As sPlySgmnt        '6 points for 5 line segments.  Temp variable for the artworks
        For x = 0 To UBound(Vert2)      'Set all lines
            Vert2(x).Type = Shape.Line.Name
        Next x
        'Draw the coordinates starting at the bottom left corner of the body
        Vert2(0).Line.Endpoint.X = -(ThisDoc.Comp.Dimens.B.nom - BatK) / 2
        Vert2(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - iLn2
        Vert2(1).Line.Endpoint.X = Vert2(0).Line.Endpoint.X
        Vert2(1).Line.Endpoint.Y = Vert2(0).Line.Endpoint.Y + iLn
        Vert2(2).Line.Endpoint.X = -Vert2(1).Line.Endpoint.X + Vert2(0).Line.Endpoint.X
        Vert2(2).Line.Endpoint.Y = Vert2(1).Line.Endpoint.Y + Vert2(0).Line.Endpoint.Y
        Vert2(3).Line.Endpoint.X = Vert2(2).Line.Endpoint.X + BatK
        Vert2(3).Line.Endpoint.Y = Vert2(2).Line.Endpoint.Y
        Vert2(4).Line.Endpoint.X = Vert2(3).Line.Endpoint.X - Vert2(0).Line.Endpoint.X
        Vert2(4).Line.Endpoint.Y = Vert2(3).Line.Endpoint.Y - Vert2(0).Line.Endpoint.Y
        Vert2(5).Line.Endpoint.X = Vert2(4).Line.Endpoint.X
        Vert2(5).Line.Endpoint.Y = 0
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreatePoly(LayerNumber.Comp, LdTab, DimMod.Front, Vert2, 0, 0, True, "", False)

        'Lead detail ...
        LdTab.X = -ThisDoc.Comp.Dimens.L1.nom / 2
        LdTab.Y = 0
        ' The lead reaches mid-body height plus half the internal spacing.
        rect.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + iLn2
        rect.size.W = ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T3.min - ThisDoc.Comp.Dimens.B.nom
        AddGullwing(LdTab, rect, 0, False, DimMod.Front)

        'H1
        X1temp = BodyCtr.X + BatK / 2
        Y1last = -ThisDoc.Comp.Dimens.H1.max
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = X1temp
        LandPatrn.DimPts(i).PtA.Y = Y1last
        X1temp = ThisDoc.Comp.Dimens.L1.nom / 2
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = 0
        LandPatrn.DimPts(i).Align = X1temp
        LandPatrn.DimPts(i).Offset = DimMod.Rt
        LandPatrn.DimPts(i).Extend = DimMod.DnRt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "H"

        'B
        X1temp = BodyCtr.X - ThisDoc.Comp.Dimens.B.nom / 2
        Y1last = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + iLn2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = "F"
        LandPatrn.DimPts(i).PtA.X = X1temp
        LandPatrn.DimPts(i).PtA.Y = -Y1last - iLn2
        X1temp = BodyCtr.X + ThisDoc.Comp.Dimens.B.nom / 2
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = -Y1last - iLn2
        LandPatrn.DimPts(i).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(i).Offset = DimMod.Up
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "B"

        'T1
        X1temp = -ThisDoc.Comp.Dimens.L1.nom / 2
        Y1last = 0
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = X1temp
        LandPatrn.DimPts(i).PtA.Y = Y1last
        LandPatrn.DimPts(i).PtB.X = X1temp + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(i).PtB.Y = Y1last
        LandPatrn.DimPts(i).Align = Y1last
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "T1"

        'T3
        X1temp = ThisDoc.Comp.Dimens.L1.nom / 2
        Y1last = 0
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Front
        LandPatrn.DimPts(i).PtA.X = X1temp - ThisDoc.Comp.Dimens.T3.min
        LandPatrn.DimPts(i).PtA.Y = Y1last
        LandPatrn.DimPts(i).PtB.X = X1temp
        LandPatrn.DimPts(i).PtB.Y = Y1last
        LandPatrn.DimPts(i).Align = Y1last
        LandPatrn.DimPts(i).Offset = DimMod.Dn
        LandPatrn.DimPts(i).Extend = DimMod.Lt
        LandPatrn.DimPts(i).Orient = DimMod.H
        LandPatrn.DimPts(i).Value = "T3"

    End Sub
    ''' <summary>
    ''' Side view. The body is A wide at mid height and AatK wide at K and at the top, with sidemarg
    ''' taken off each side.
    ''' </summary>
    Private Sub AddTOCompSide()
        Dim x As Integer, Pn1Flag As Boolean = False
        Dim i As Integer
        Dim loc As sLoc                 'artwork coordinate location
        Dim lfg As sLoc                 'relative line ending location
        Dim rect As sRect
        Dim iLn As Double = 0.2         'Internal lead spacing
        Dim iLn2 As Double = iLn / 2    'Halfway internal lead spacing
        Dim TOPin1Flag As Boolean = False
        Dim TOPin1Offset As Double

        loc.X = ThisDoc.Comp.Dimens.K.min
        loc.Y = -ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
        Dim Vert(8) As sPlySgmnt
        For x = 0 To 8
            Vert(x).Type = Shape.Line.Name
        Next x
        Dim y2temp As Double, sidemarg As Double
        y2temp = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - iLn2 'offset from K
        sidemarg = (ThisDoc.Comp.Dimens.A.nom - AatK) / 2        'side margin at y1=0
        Vert(0).Line.Endpoint.X = 0
        ' Endpoints are offsets from loc, so subtracting loc.Y puts this first point at an
        ' absolute y of AatK/2.
        Vert(0).Line.Endpoint.Y = AatK / 2 - loc.Y
        Vert(1).Line.Endpoint.X = y2temp
        Vert(1).Line.Endpoint.Y = Vert(0).Line.Endpoint.Y + sidemarg
        Vert(2).Line.Endpoint.X = Vert(1).Line.Endpoint.X + iLn
        Vert(2).Line.Endpoint.Y = Vert(1).Line.Endpoint.Y
        Vert(3).Line.Endpoint.X = Vert(2).Line.Endpoint.X + y2temp
        Vert(3).Line.Endpoint.Y = Vert(0).Line.Endpoint.Y
        Vert(4).Line.Endpoint.X = Vert(3).Line.Endpoint.X
        Vert(4).Line.Endpoint.Y = Vert(3).Line.Endpoint.Y - AatK
        Vert(5).Line.Endpoint.X = Vert(2).Line.Endpoint.X
        Vert(5).Line.Endpoint.Y = Vert(4).Line.Endpoint.Y - sidemarg
        Vert(6).Line.Endpoint.X = Vert(1).Line.Endpoint.X
        Vert(6).Line.Endpoint.Y = Vert(5).Line.Endpoint.Y
        Vert(7).Line.Endpoint.X = Vert(0).Line.Endpoint.X
        Vert(7).Line.Endpoint.Y = Vert(6).Line.Endpoint.Y + sidemarg
        Vert(8).Line.Endpoint.X = Vert(0).Line.Endpoint.X
        Vert(8).Line.Endpoint.Y = Vert(7).Line.Endpoint.Y + Vert(0).Line.Endpoint.Y
        ' y2temp now holds mid-body height for the A dimension below.
        y2temp = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2
        x = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(x)
        LandPatrn.Comp(x) = CreatePoly(LayerNumber.Comp, loc, DimMod.Side, Vert, 0, 0, False, "", False)

        'Next, draw the leads ...
        rect.size.W = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + iLn2
        rect.size.H = ThisDoc.Comp.Dimens.W1.nom

        'draw the leads ...
        sidemarg = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        For x = 1 To ThisDoc.Comp.Pins.SigPos
            loc.Y = ThisDoc.Comp.Pins.Pin(x).Loc.Y
            If ThisDoc.Comp.Pins.Pin(x).bShow Then
                loc.X = rect.size.W / 2
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, loc, DimMod.Side, rect, 0, "", False)
                loc.X = iLn
                If Pn1Flag = False Then
                    Pn1Flag = True
                    ' TOPin1Offset takes the negated Y of the first lead drawn. The W1 dimension
                    ' centers on it.
                    TOPin1Offset = -loc.Y
                End If
                'Must offset y location by half the width of the terminal
                loc.Y = loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                lfg.X = 0
                lfg.Y = ThisDoc.Comp.Dimens.W1.nom
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, loc, DimMod.Side, lfg, 0, "")
            ElseIf x = 1 Or x = 2 Then
                loc.X = rect.size.W / 2
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, loc, DimMod.Side, rect, 0, "H", False)
                If Pn1Flag = False Then         'Record the starting pin-1 offset
                    Pn1Flag = True
                    TOPin1Offset = -loc.Y
                End If
                loc.Y = loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            Else                                                        'Normal non-Pin 1 draw
                loc.X = ThisDoc.Comp.Dimens.K.min
                'Must offset y location by half the width of the terminal
                loc.Y = loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
                lfg.X = 0
                lfg.Y = ThisDoc.Comp.Dimens.W1.nom
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, loc, DimMod.Side, lfg, 0, "")
            End If
            If x < ThisDoc.Comp.Pins.B Then
                loc.X = ThisDoc.Comp.Dimens.K.min
                lfg.Y = -sidemarg
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, loc, DimMod.Side, lfg, 0, "")
            End If
            If x < ThisDoc.Comp.Pins.SigPos Then
                loc.X = ThisDoc.Comp.Dimens.K.min
                lfg.X = 0
                lfg.Y = -sidemarg
                i = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(i)
                LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, loc, DimMod.Side, lfg, 0, "")
            End If

        Next x

        'Do the slotted lead drawing for two-lead packages
        If ThisDoc.Comp.Pins.SigPos = 2 Then
            loc.X = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2
            loc.Y = 0
            rect.size.W = iLn
            rect.size.H = ThisDoc.Comp.Dimens.W1.nom
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateRect(LayerNumber.Comp, loc, DimMod.Side, rect, 0, "", False)
            loc.X = ThisDoc.Comp.Dimens.K.min
            loc.Y = ThisDoc.Comp.Dimens.W1.nom / 2
            lfg.X = 0
            lfg.Y = -ThisDoc.Comp.Dimens.Pitch
            i = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(i)
            LandPatrn.Comp(i) = CreateLine(LayerNumber.Comp, loc, DimMod.Side, lfg, 0, "")
        End If

        'A from Side ...
        sidemarg = ThisDoc.Comp.Dimens.A.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Side
        LandPatrn.DimPts(i).PtA.X = y2temp
        LandPatrn.DimPts(i).PtA.Y = -sidemarg
        LandPatrn.DimPts(i).PtB.X = y2temp
        LandPatrn.DimPts(i).PtB.Y = sidemarg
        LandPatrn.DimPts(i).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(i).Offset = DimMod.Rt
        LandPatrn.DimPts(i).Extend = DimMod.UpRt
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "A"

        'P from Side...
        If ThisDoc.Comp.Pins.SigPos >= 2 Then
            y2temp = 0
            i = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(i).View = DimMod.Side
            LandPatrn.DimPts(i).PtA.X = y2temp
            LandPatrn.DimPts(i).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            If ThisDoc.Comp.Pins.SigPos = 2 Then
                ' With two leads, P runs from pin 1 to the slotted stub at y = 0.
                LandPatrn.DimPts(i).PtB.X = ((ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2) - iLn2
                LandPatrn.DimPts(i).PtB.Y = 0
            Else
                LandPatrn.DimPts(i).PtB.X = y2temp
                LandPatrn.DimPts(i).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y
            End If
            LandPatrn.DimPts(i).Align = y2temp
            LandPatrn.DimPts(i).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(i).Extend = DimMod.DnLt
            LandPatrn.DimPts(i).ForceOut = True
            LandPatrn.DimPts(i).Orient = DimMod.V
            LandPatrn.DimPts(i).Value = "P"
        End If

        'W1 from Side ...
        y2temp = 0
        sidemarg = ThisDoc.Comp.Dimens.W1.nom / 2
        i = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(i).View = DimMod.Side
        LandPatrn.DimPts(i).PtA.X = y2temp
        LandPatrn.DimPts(i).PtA.Y = TOPin1Offset - sidemarg
        LandPatrn.DimPts(i).PtB.X = y2temp
        LandPatrn.DimPts(i).PtB.Y = TOPin1Offset + sidemarg
        LandPatrn.DimPts(i).Align = y2temp
        LandPatrn.DimPts(i).Offset = DimMod.Lt
        LandPatrn.DimPts(i).Extend = DimMod.UpLt
        LandPatrn.DimPts(i).ForceOut = True
        LandPatrn.DimPts(i).Orient = DimMod.V
        LandPatrn.DimPts(i).Value = "W1"
    End Sub

    ''' <summary>
    ''' The courtyard is centered on the origin, not on BodyCtr.
    ''' </summary>
    Public Sub AddTOCY()
        'Always add the courtyard outline around the land pattern and its dimensions.
        'XonCY = True also draws the centroid.
        Dim x As Integer
        Dim loc As sLoc
        loc.X = 0
        loc.Y = 0
        Dim rg As sRect
        rg.size.W = LandPatrn.Dimens.V1
        rg.size.H = LandPatrn.Dimens.V2
        x = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(x)
        LandPatrn.Artworks(x) = CreateRect(LayerNumber.Cy, loc, "T", rg, ThisDoc.Draft.CyLn, "", False)

        'Top view ...
        'V1 (horizontal)
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.Cy
        LandPatrn.DimPts(x).View = "T"
        LandPatrn.DimPts(x).PtA.X = -rg.size.W / 2
        LandPatrn.DimPts(x).PtA.Y = -rg.size.H / 2
        LandPatrn.DimPts(x).PtB.X = -LandPatrn.DimPts(x).PtA.X
        LandPatrn.DimPts(x).PtB.Y = LandPatrn.DimPts(x).PtA.Y
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.Lt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = "V1"
        'V2 (vertical)
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.Cy
        LandPatrn.DimPts(x).View = "T"
        LandPatrn.DimPts(x).PtA.X = rg.size.W / 2
        LandPatrn.DimPts(x).PtA.Y = -rg.size.H / 2
        LandPatrn.DimPts(x).PtB.X = LandPatrn.DimPts(x).PtA.X
        LandPatrn.DimPts(x).PtB.Y = -LandPatrn.DimPts(x).PtA.Y
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.DnRt
        LandPatrn.DimPts(x).Orient = DimMod.V
        LandPatrn.DimPts(x).Value = "V2"

        'draw centroid
        If ThisDoc.Draft.XonCY Then AddCentroid()

    End Sub
    Private Sub CreateAsyOtl()
        'Assembly Artworks ...
        Dim x As Integer
        'loc as point location in library editor coordinates
        Dim loc As sLoc
        Dim TermRef As sRect            'Terminal (tab) reference size
        Dim i As Integer            'search index
        Dim sTxt As String = "A"            'terminal assembly outline name
        Dim iTxt As String = "B"            'terminal assembly outline name
        Dim sT As String
        'Select the assembly outline size by material condition
        Select Case ThisDoc.Draft.AssyMap
            Case 0                          'Max material condition 
                AssyRef.size.W = ThisDoc.Comp.Dimens.B.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.max
                TermRef.size.H = ThisDoc.Comp.Dimens.W2.max
                sT = My.Resources.String_max
            Case 2                          'Least material condition 
                AssyRef.size.W = ThisDoc.Comp.Dimens.B.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.min
                TermRef.size.H = ThisDoc.Comp.Dimens.W2.min
                sT = My.Resources.String_min
            Case Else                       'Assumed nominal as default
                AssyRef.size.W = ThisDoc.Comp.Dimens.B.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.A.nom
                TermRef.size.H = ThisDoc.Comp.Dimens.W2.nom
                sT = My.Resources.String_nom
        End Select
        ' sTxt labels the vertical A dimension and iTxt labels the horizontal B dimension.
        sTxt = (sTxt + sT)
        iTxt = (iTxt + sT)
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)   'Looks neat in dimensioning this artwork
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)   'Looks neat in dimensioning this artwork
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)

        'Round the terminal width to the assembly grid
        TermRef.size.H = RoundOff(TermRef.size.H, ThisDoc.Draft.AssyRnd)
        TermRef.size.halfH = CalcHalf(TermRef.size.H)

        'Body outline in the Top view on assembly layer
        loc.X = BodyCtr.X
        loc.Y = BodyCtr.Y
        x = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(x)
        LandPatrn.Artworks(x) = CreateRect(LayerNumber.ADT, loc, "T", AssyRef, ThisDoc.Draft.AsyLn, "", False)

        'Add the tab portion to the assembly outline, finally...
        'Draw the tab right of the body
        Dim ln(4) As sPlySgmnt                  '5 points for 4 line segments
        Dim x1temp As Double        'Temp variable for the x offset of the tab tip
        Dim s1temp As Double        'Temp variable for the horizontal size of the tab corner chamfer
        Dim sYtemp As Double        'Vertical size of the tab corner chamfer
        Dim r2 As Double            'Limit for the tab corner chamfer
        Dim YTemp As Double
        ' The tab is drawn from the body's right edge, centered on the body's Y.
        loc.X = Round5(BodyCtr.X + AssyRef.size.halfW)
        loc.Y = Round5(BodyCtr.Y - TermRef.size.halfH)
        For x = 0 To 4    'Cshape terminal
            ln(x).Type = Shape.Line.Name
        Next x
        s1temp = ThisDoc.Comp.Dimens.T3.min * 0.33
        sYtemp = ThisDoc.Comp.Dimens.T3.min ^ 2 - (ThisDoc.Comp.Dimens.T3.min - s1temp) ^ 2
        sYtemp = Math.Sqrt(sYtemp)
        r2 = ThisDoc.Comp.Dimens.W2.nom * 0.33
        If sYtemp > r2 Then sYtemp = r2
        YTemp = sYtemp
        x1temp = ThisDoc.Comp.Dimens.T3.min - s1temp
        ln(0).Line.Endpoint.X = s1temp
        ln(0).Line.Endpoint.Y = 0
        ln(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.T3.min
        ln(1).Line.Endpoint.Y = sYtemp
        ln(2).Line.Endpoint.X = ln(1).Line.Endpoint.X
        ln(2).Line.Endpoint.Y = TermRef.size.H - sYtemp
        ln(3).Line.Endpoint.X = ln(0).Line.Endpoint.X
        ln(3).Line.Endpoint.Y = TermRef.size.H
        ln(4).Line.Endpoint.X = 0
        ln(4).Line.Endpoint.Y = ln(3).Line.Endpoint.Y
        x = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(x)
        LandPatrn.Artworks(x) = CreatePoly(LayerNumber.ADT, loc, DimMod.Top, ln, ThisDoc.Draft.AsyLn, 0, False, "", False)

        'Dimension both B (horizontally) and A (vertically from TOP) body and terminal features
        'from the body center.
        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(x).View = "T"
        LandPatrn.DimPts(x).PtA.X = BodyCtr.X - AssyRef.size.halfW
        LandPatrn.DimPts(x).PtA.Y = -TermRef.size.H / 2
        LandPatrn.DimPts(x).PtB.X = LandPatrn.DimPts(x).PtA.X + AssyRef.size.W + ThisDoc.Comp.Dimens.T3.min
        LandPatrn.DimPts(x).PtB.Y = LandPatrn.DimPts(x).PtA.Y + sYtemp
        LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
        LandPatrn.DimPts(x).Offset = DimMod.Up
        LandPatrn.DimPts(x).Extend = DimMod.Lt
        LandPatrn.DimPts(x).Orient = DimMod.H
        LandPatrn.DimPts(x).Value = iTxt

        x = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(x)
        LandPatrn.DimPts(x).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(x).View = DimMod.Top
        LandPatrn.DimPts(x).PtA.X = BodyCtr.X + AssyRef.size.halfW + s1temp
        LandPatrn.DimPts(x).PtA.Y = -AssyRef.size.halfH
        LandPatrn.DimPts(x).PtB.X = LandPatrn.DimPts(x).PtA.X
        LandPatrn.DimPts(x).PtB.Y = AssyRef.size.halfH
        LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(x).Offset = DimMod.Rt
        LandPatrn.DimPts(x).Extend = DimMod.DnRt
        LandPatrn.DimPts(x).Orient = DimMod.V
        LandPatrn.DimPts(x).Value = sTxt


        'Add the land outlines on the assembly layer
        If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
            ' Land sizes are reduced by the assembly line width. Y1 runs along X here and X1 along
            ' Y.
            TermRef.size.W = LandPatrn.Dimens.Y1 - ThisDoc.Draft.AsyLn             'Land width
            TermRef.size.H = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn             'Land length
            ' The loop stops one short of the last pin, which is the tab, so only lead lands are
            ' outlined.
            For i = 1 To UBound(LandPatrn.Pins) - 1
                If LandPatrn.Pins(i).bShow Then
                    loc.X = LandPatrn.Pins(i).Loc.X
                    loc.Y = LandPatrn.Pins(i).Loc.Y
                    x = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(x)
                    If ThisDoc.Proc.Setting.CornerRad > 0 Then
                        LandPatrn.Artworks(x) = CreateRndRect(LayerNumber.ADT, loc, DimMod.Top, TermRef,
                                                              ThisDoc.Draft.AsyLn, ThisDoc.Proc.Setting.CornerRad, False)
                    Else
                        LandPatrn.Artworks(x) = CreateRect(LayerNumber.ADT, loc, DimMod.Top, TermRef, ThisDoc.Draft.AsyLn, "", False)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the silkscreen between the lead pads and the tab pad, its R1 and R2 dimensions, and
    ''' the pin-1 dot.
    ''' </summary>
    Private Sub AddTOSilk()
        'Calculations for silkscreen reference lines on a TO package
        Dim x As Integer, i As Integer
        Dim loc As sLoc                             'relative line ending location
        Dim crnr As sLoc                            'artwork coordinate location
        Dim sOffset As Double                       'Silkscreen start clear of the lead lands
        Dim sWidth As Double                        'Silkscreen end clear of the tab land
        Dim s2Temp As Double = ThisDoc.Draft.SilkLn / 2 + ThisDoc.Rule.Silk2Pad 'silkscreen edge to pad edge margin
        Dim bChk As Double, cChk As Double
        Dim tmpvar As Double
        Dim sGap As Double                          'Rounded room for the silkscreen between the lands
        Dim sDimX As Double                         'Silkscreen dimension reference location

        'Find the actual land edges, as silkscreen reference value
        bChk = -LandPatrn.Dimens.C1 + LandPatrn.Dimens.halfY1
        cChk = LandPatrn.Dimens.C2 - LandPatrn.Dimens.halfY2
        tmpvar = bChk + s2Temp
        sOffset = RoundUp(tmpvar, ThisDoc.Proc.Setting.XYrnd)
        tmpvar = cChk - s2Temp
        sWidth = RoundDown(tmpvar, ThisDoc.Proc.Setting.XYrnd)

        'Silkscreen artwork only if there's enough room
        s2Temp = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad 'Silkscreen edge to pad edge margin
        tmpvar = sWidth - sOffset
        sGap = RoundDown(tmpvar, ThisDoc.Draft.SilkRnd)
        If sGap > s2Temp Then
            'Select the silkscreen size by material condition
            Select Case ThisDoc.Draft.SilkMap
                Case 0                  'Maximum material condition 
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.max
                Case 2                  'Least material condition 
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.min
                Case Else               'Assumed nominal as default
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.nom
            End Select
            LandPatrn.Warn.SilkOtl = False
            LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)
            crnr.Y = -LandPatrn.Dimens.halfR2
            'This limit (3W) prevents the corners from overlapping.
            If sGap > 3 * ThisDoc.Draft.SilkLn Then   '3*silkwidth is quite arbitrary
                LandPatrn.Dimens.R1 = sGap
                crnr.X = sWidth

                'Draw two line segments as a single artwork
                Dim Vert(2) As sPlySgmnt        '3 points for 2 line segments.  No corner radius
                For i = 0 To UBound(Vert)       'Set all lines
                    Vert(i).Type = Shape.Line.Name
                Next
                ' The endpoints are offsets from crnr at (sWidth, -R2/2), drawing a bracket left
                ' by sGap, up by R2 and back right.
                Vert(0).Line.Endpoint.X = -sGap
                Vert(0).Line.Endpoint.Y = 0
                Vert(1).Line.Endpoint.X = -sGap
                Vert(1).Line.Endpoint.Y = LandPatrn.Dimens.R2
                Vert(2).Line.Endpoint.X = 0
                Vert(2).Line.Endpoint.Y = Vert(1).Line.Endpoint.Y
                x = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(x)
                LandPatrn.Artworks(x) = CreatePoly(LayerNumber.SST, crnr, "T", Vert, ThisDoc.Draft.SilkLn, 0, False, "", False)
                'Add dimension ...
                sDimX = crnr.X - sGap          'Silkscreen dimension location
            Else
                'Just draw a single line for the silk
                LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                tmpvar = (sWidth + sOffset) / 2
                crnr.X = RoundOff(tmpvar, ThisDoc.Proc.Setting.XYrnd)
                loc.X = 0
                loc.Y = LandPatrn.Dimens.R2
                x = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(x)
                LandPatrn.Artworks(x) = CreateLine(LayerNumber.SST, crnr, "T", loc, ThisDoc.Draft.SilkLn, "")
                sDimX = crnr.X
            End If
        Else
            ' Zero R1 and R2 also keep the dimensions below from using sDimX, which is not set on
            ' this path.
            LandPatrn.Dimens.R1 = 0
            LandPatrn.Dimens.R2 = 0
            LandPatrn.Warn.SilkOtl = True
        End If

        'R1 (horizontal)
        If LandPatrn.Dimens.R1 <> 0 Then
            ' In the single-line case R1 equals SilkLn, so only the bracket gets an R1 dimension.
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then   'Only when wider than the silkscreen line
                x = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(x)
                LandPatrn.DimPts(x).iLyr = LayerNumber.SST
                LandPatrn.DimPts(x).View = "T"
                LandPatrn.DimPts(x).PtA.X = sDimX
                LandPatrn.DimPts(x).PtA.Y = -LandPatrn.Dimens.halfR2
                LandPatrn.DimPts(x).PtB.X = sDimX + sGap
                LandPatrn.DimPts(x).PtB.Y = LandPatrn.DimPts(x).PtA.Y
                LandPatrn.DimPts(x).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                LandPatrn.DimPts(x).Offset = DimMod.Up
                LandPatrn.DimPts(x).Extend = DimMod.Rt
                LandPatrn.DimPts(x).Orient = DimMod.H
                LandPatrn.DimPts(x).Value = "R1"
            End If
        End If

        'R2 (vertical)
        If LandPatrn.Dimens.R2 <> 0 Then
            x = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(x)
            LandPatrn.DimPts(x).iLyr = LayerNumber.SST
            LandPatrn.DimPts(x).View = "T"
            LandPatrn.DimPts(x).PtA.X = sDimX + sGap
            LandPatrn.DimPts(x).PtA.Y = -LandPatrn.Dimens.halfR2
            LandPatrn.DimPts(x).PtB.X = sDimX + sGap
            LandPatrn.DimPts(x).PtB.Y = -LandPatrn.DimPts(x).PtA.Y
            LandPatrn.DimPts(x).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
            LandPatrn.DimPts(x).Offset = DimMod.Rt
            LandPatrn.DimPts(x).Extend = DimMod.DnRt
            LandPatrn.DimPts(x).Orient = DimMod.V
            LandPatrn.DimPts(x).Value = "R2"
        End If

        'Pin-1 dot (if there's room) ...
        AddPostAssyDot()

    End Sub
    ''' <summary>
    ''' Places the pin-1 dot, with RelShift as Silk2Pad plus the dot diameter. Pin1Loc 1 puts it
    ''' past the upper end of pin 1's pad, SigPos puts it past the lower end, and any other value
    ''' puts it beside the pad in X.
    ''' </summary>
    Private Sub AddPostAssyDot()
        Dim x As Integer
        Dim Post As sCirc                   'Values for the pin-1 dot circle
        Dim RelShift As Double              'Clearance of the dot from the land
        Dim Dtemp As Double                 'Radius of the dot
        If ThisDoc.Unit >= iUnit.Inches Then
            Dtemp = 0.127                   '0.005 inches
        Else
            Dtemp = 0.125
        End If
        Post.D = 2 * Dtemp

        'Next, the location of the dot
        Dim dtempX As Double                'Used to store the land edge x value
        Dim tmpvar As Double
        Dim Y1temp As Double
        Dim loc As sLoc
        Dim halfR1 As Double, halfR2 As Double      '(for easier centering) Silkscreen values by size
        halfR1 = LandPatrn.Dimens.R1 / 2            'As required
        halfR1 = RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)        'Round off to nearest even number
        halfR2 = LandPatrn.Dimens.R2 / 2            'Always as required
        halfR2 = RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)        'Round off to nearest even number
        x = ThisDoc.Comp.Pins.B
        RelShift = ThisDoc.Rule.Silk2Pad + Post.D      'Relieve to outer margin for placement
        Select Case ThisDoc.Comp.Pins.Pin1Loc
            Case 1                          'Pin-1 is at the end of the row
                'Along y for Silkscreen ...
                Y1temp = LandPatrn.Pins(1).Loc.Y + LandPatrn.Dimens.halfX1 + RelShift
                loc.Y = RoundUp(Y1temp, ThisDoc.Proc.Setting.XYrnd)  'relief from the row end 
                'Silkscreen dot in the X direction
                tmpvar = -(ThisDoc.Comp.Dimens.B.nom / 2) - RelShift
                dtempX = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 + Post.D
                ' Takes whichever of the two X candidates lies further left.
                If tmpvar < dtempX Then loc.X = RoundDown(tmpvar, ThisDoc.Proc.Setting.XYrnd) Else _
                    loc.X = RoundUp(dtempX, ThisDoc.Proc.Setting.XYrnd)
            Case ThisDoc.Comp.Pins.SigPos
                'Along y for Silkscreen ...
                Y1temp = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1 - RelShift
                loc.Y = RoundDown(Y1temp, ThisDoc.Proc.Setting.XYrnd) 'relief from the row end    
                tmpvar = -(ThisDoc.Comp.Dimens.B.nom / 2) - RelShift
                dtempX = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 + Post.D
                If tmpvar < dtempX Then loc.X = RoundDown(tmpvar, ThisDoc.Proc.Setting.XYrnd) Else _
                    loc.X = RoundUp(dtempX, ThisDoc.Proc.Setting.XYrnd)
            Case Else
                'Along y for Silkscreen ...
                loc.Y = LandPatrn.Pins(1).Loc.Y
                If LandPatrn.Pins(1).Loc.X < 0 Then
                    Y1temp = LandPatrn.Pins(1).Loc.X - LandPatrn.Dimens.halfY1 - RelShift
                    loc.X = RoundDown(Y1temp, ThisDoc.Proc.Setting.XYrnd)    'Round down to avoid overlap
                Else
                    Y1temp = LandPatrn.Pins(1).Loc.X + LandPatrn.Dimens.halfY1 + RelShift
                    loc.X = RoundDown(Y1temp, ThisDoc.Proc.Setting.XYrnd)     'Round down
                End If
        End Select

        Post.D = 2 * Dtemp
        x = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(x)
        LandPatrn.Artworks(x) = CreateCircle(LayerNumber.SST, loc, "T", Post, Post.D, "", False)
    End Sub
    ''' <summary>
    ''' Returns 1 for a pitch above 0.625 and 0 at or below it. The result also stays in iTerm.
    ''' </summary>
    Public Function AsgnTOProc() As Integer
        'Processing code from the pitch
        If ThisDoc.Comp.Dimens.Pitch > 0.625 Then
            iTerm = 1
        Else
            iTerm = 0
        End If
        Return iTerm 'give the processing code
    End Function
End Module
