' Computes a chip-array land pattern from the current document. It maps the land prefix to a
' family, derives the pin count per side, and sizes the pads from lead dimensions, process goals
' and tolerances. The geometry is then passed to ChpArrayCalc: CalcBasic4 followed by CalcCorner
' when the A side has pins, CalcBasic2 otherwise. Results go into the shared LandPatrn and
' ThisDoc.Comp, followed by courtyard extents, achieved toe/heel/side fillets and each pin's
' location, rotation and padstack. CalcCHPA ends by calling UpdateCHPALayout, and
' GenerateLandPatternName reads L1.Nom, L2.Nom and TtlPos, which CalcCHPA sets.
Imports LP_Wizard.Globals
Imports LP_Misc.Rounding
Imports LP_Wizard.Utilities

Partial Module ModuleCHPACalc


    Dim polsize As Double


    ''' <summary>
    ''' Pin numbers at the corners when the body style is not 3 or 4: first pin, last pin of the
    ''' first side, first pin of the second side, and the last pin. Styles 3 and 4 leave this array
    ''' as it was.
    ''' </summary>
    Dim CornerPins() As Integer
    ''' <summary>
    ''' Shared scratch value: each sizing step loads it just before rounding, so it only holds
    ''' meaning for the next line.
    ''' </summary>
    Dim ValueToRound As Double
    Dim SilkRef As LPCore.Data.Structures.sRect
    Dim AssyRef As LPCore.Data.Structures.sRect
    ''' <summary>
    ''' True when X1 = X2 and Y1 = Y2. It selects padstack 0 for every pad, or padstack 1 for the
    ''' pads at the ends of a row.
    ''' </summary>
    Dim PinsAreEqual As Boolean

    ''' <summary>
    ''' Rebuilds LandPatrn and the pin table in order: family, pin counts, pad sizes, courtyard,
    ''' fillets, pin placement, then layout. ErrCode is set to a stage number as it goes and reset
    ''' to 0 only after the final stage.
    ''' </summary>
    Public Sub CalcCHPA()

        Dim Ap As Integer
        Dim EndBlnk As Boolean = False

        LandPatrn = New LPCore.Data.Structures.sLandPat

        ' Chip parts get no pin-1 marker, whatever the family's polarity.
        ThisDoc.Comp.Pins.PinPol = 0 ' No Pin 1 indicators for CHIP

        ' A prefix that matches none of the six cases leaves Family, LogicFamily and Polarized
        ' unchanged.
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.CapNP.CHPAID
                ThisDoc.Comp.Family = Family.CapNP.Desc
                ThisDoc.Comp.LogicFamily = "CAP"
                ThisDoc.Comp.Misc.Polarized = False
            Case Family.Ind.CHPAID
                ThisDoc.Comp.Family = Family.Ind.Desc
                ThisDoc.Comp.LogicFamily = "IND"
                ThisDoc.Comp.Misc.Polarized = False
            Case Family.Res.CHPAID
                ThisDoc.Comp.Family = Family.Res.Desc
                ThisDoc.Comp.LogicFamily = "RES"
                ThisDoc.Comp.Misc.Polarized = False
            Case Family.Dio.CHPAID
                ThisDoc.Comp.Family = Family.Dio.Desc
                ThisDoc.Comp.LogicFamily = "SOD"
                ThisDoc.Comp.Misc.Polarized = True
            Case Family.Trans.CHPAID
                ThisDoc.Comp.Family = Family.Trans.Desc
                ThisDoc.Comp.LogicFamily = "SOT"
                ThisDoc.Comp.Misc.Polarized = True
            Case Family.IC.CHPAID
                ThisDoc.Comp.Family = Family.IC.Desc
                ThisDoc.Comp.LogicFamily = "SOI"
                ThisDoc.Comp.Misc.Polarized = True
        End Select

        ' ************* Assign number of pins in the "B" side and C side.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            ' For styles 3 and 4 the total is derived from the per-side counts: A = 1, B = 3 gives
            ' SigPos 8.
            Case 3, 4
                ThisDoc.Comp.Pins.SigPos = 2 * (ThisDoc.Comp.Pins.A + ThisDoc.Comp.Pins.B)
            ' Otherwise the pads form two opposing rows, so B is half the total. SigPos 8 gives B
            ' 4 and corner pins 1, 4, 5, 8.
            Case 2
                ThisDoc.Comp.Pins.A = 0
                ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)
                ReDim CornerPins(3)
                CornerPins(0) = 1
                CornerPins(1) = ThisDoc.Comp.Pins.B
                CornerPins(2) = CornerPins(1) + 1
                CornerPins(3) = ThisDoc.Comp.Pins.SigPos

            Case Else
                ThisDoc.Comp.Pins.A = 0
                ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)
                ReDim CornerPins(3)
                CornerPins(0) = 1
                CornerPins(1) = ThisDoc.Comp.Pins.B
                CornerPins(2) = CornerPins(1) + 1
                CornerPins(3) = ThisDoc.Comp.Pins.SigPos

        End Select

        ' The package height becomes both the pattern height and VE.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.Max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H


        '********************* Calculate X1 & G1X *********************

        With ThisDoc
            Dim u As sCompDimens
            ' CalcS derives the nominals and ranges of L1 and T1 plus the full S1 gap values. Only
            ' these are copied back, so the user's L1 and T1 Min/Max stay as entered.
            u = CalcS(.Comp.Dimens.L1, .Comp.Dimens.T1)
            .Comp.Dimens.L1.Nom = u.L1.Nom
            .Comp.Dimens.L1.Range = u.L1.Range
            .Comp.Dimens.T1.Nom = u.T1.Nom
            .Comp.Dimens.T1.Range = u.T1.Range
            .Comp.Dimens.S1.Min = u.S1.Min
            .Comp.Dimens.S1.Nom = u.S1.Nom
            .Comp.Dimens.S1.Max = u.S1.Max
            .Comp.Dimens.S1.Range = u.S1.Range

            .Comp.Dimens.W1.Nom = CalcNom(.Comp.Dimens.W1.Max, .Comp.Dimens.W1.Min)
            .Comp.Dimens.W1.Range = CalcRange(.Comp.Dimens.W1.Max, .Comp.Dimens.W1.Min)

            ' Toe goals apply to the outer pad edge and heel goals to the inner edge. Later
            ' formulas use only Outside and Inside.
            .Proc.Goal.Outside = .Proc.Goal.Toe
            .Proc.Goal.Inside = .Proc.Goal.Heel

            Dim SPTol As Double
            ' One combined tolerance per dimension. SPTol widens the inner gap, TPTol the outer
            ' span and WPTol the pad width.
            SPTol = CalculateTol(.Comp.Dimens.S1.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)
            Dim TPTol As Double
            TPTol = CalculateTol(.Comp.Dimens.L1.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)
            Dim WPTol As Double
            WPTol = CalculateTol(.Comp.Dimens.W1.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)
            Dim Gs_xy As Double


            ' Pad width is the minimum lead width plus the side goal on both edges plus the
            ' tolerance. For example, 0.3 + 2 × 0.05 + 0.06 = 0.46 before XYrnd rounding.
            ValueToRound = .Comp.Dimens.W1.Min + 2 * .Proc.Goal.Side + WPTol
            LandPatrn.Dimens.X1 = RoundOff(ValueToRound, .Proc.Setting.XYrnd)

            ' Warnings start cleared so that only this run's trims are reported.
            LandPatrn.Warn.TrimSide = False
            LandPatrn.Warn.Trim4Crnr = False
            LandPatrn.Warn.PadShapeChanged = False
            LandPatrn.Warn.TrimRadius = False

            ' Only rows of more than two pins are checked for pad-to-pad spacing.
            Select Case .Comp.Pins.B
                Case Is > 2
                    .Comp.ErrCode = 120
                    ' Check side Spacing, Trim if below minimum
                    Gs_xy = .Comp.Dimens.Pitch - .Rule.minG
                    If Gs_xy < LandPatrn.Dimens.X1 Then
                        .Comp.ErrCode = 121

                        ValueToRound = Gs_xy

                        LandPatrn.Dimens.X1 = RoundDown(ValueToRound, .Proc.Setting.XYrnd)
                        LandPatrn.Warn.TrimSide = True

                    End If
            End Select



            LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)


            ' GPlus stays 0 unless the flat-body branch below sets it.
            Dim CHPArrayCalc As New ChpArrayCalc
            Dim GPlus As Double = 0

            If .Comp.Pins.A > 0 Then

                ' The A side has pins, so its second axis (L2, T2, S2, W2) gets the same full
                ' treatment as the first.
                u = CalcS(.Comp.Dimens.L2, .Comp.Dimens.T2)
                .Comp.Dimens.L2.Nom = u.L1.Nom
                .Comp.Dimens.L2.Range = u.L1.Range
                .Comp.Dimens.T2.Nom = u.T1.Nom
                .Comp.Dimens.T2.Range = u.T1.Range
                .Comp.Dimens.S2.Min = u.S1.Min
                .Comp.Dimens.S2.Nom = u.S1.Nom
                .Comp.Dimens.S2.Max = u.S1.Max
                .Comp.Dimens.S2.Range = u.S1.Range

                .Comp.Dimens.W2.Nom = CalcNom(.Comp.Dimens.W2.Max, .Comp.Dimens.W2.Min)
                .Comp.Dimens.W2.Range = CalcRange(.Comp.Dimens.W2.Max, .Comp.Dimens.W2.Min)

                Dim SPTol2 As Double = CalculateTol(.Comp.Dimens.S2.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)
                Dim TPTol2 As Double = CalculateTol(.Comp.Dimens.L2.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)


                ' X2 uses the W2 range for its own tolerance, as X1 does with W1.
                ValueToRound = .Comp.Dimens.W2.Min + 2 * .Proc.Goal.Side + CalculateTol(.Comp.Dimens.W2.Range, .Proc.Setting.FabricationTolerance, .Proc.Setting.AsyTol)
                LandPatrn.Dimens.X2 = RoundOff(ValueToRound, .Proc.Setting.XYrnd)
                LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)

                ' *************************** CHPA ********************************
                '  CornerRad is Main Pad (A)

                'The following checks if the X1 calculatated is less than the value set for the CornerRad in the ComboCorners box
                'If it is, it reassigns the value of CornerRad to be the half value of the minimum X dimension -- preventing errors from peaks being on top of eachother

                If LandPatrn.Dimens.X1 < LandPatrn.Dimens.X2 Then
                    ' The smaller of the two pad widths limits the corner radius. For example, X1
                    ' 0.3, X2 0.4 and CornerRad 0.35 give 0.15. The reduced value is written back
                    ' into the document settings.
                    If LandPatrn.Dimens.X1 < .Proc.Setting.CornerRad Then .Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
                Else
                    If LandPatrn.Dimens.X2 < .Proc.Setting.CornerRad Then .Proc.Setting.CornerRad = LandPatrn.Dimens.halfX2
                End If


                CHPArrayCalc.pitchA = .Comp.Dimens.Pitch
                CHPArrayCalc.pitchB = .Comp.Dimens.Pitch
                CHPArrayCalc.cornerRad = .Proc.Setting.CornerRad
                CHPArrayCalc.cRnd = .Proc.Setting.CornerRadius
                CHPArrayCalc.xyRnd = .Proc.Setting.XYrnd
                CHPArrayCalc.minSpcG = .Rule.minG
                CHPArrayCalc.pinsA = .Comp.Pins.A
                CHPArrayCalc.pinsB = .Comp.Pins.B

                ' ChpArrayCalc works from the already trimmed X1 pad width.
                CHPArrayCalc.x = LandPatrn.Dimens.X1

                ' g1 is the target inner gap (largest terminal gap minus both heels and
                ' tolerance). z1 is the target outer span (shortest overall length plus both toes
                ' and tolerance).
                CHPArrayCalc.Ref.g1 = .Comp.Dimens.S1.Max - 2 * .Proc.Goal.Inside - SPTol
                CHPArrayCalc.Ref.z1 = .Comp.Dimens.L1.Min + 2 * .Proc.Goal.Outside + TPTol

                CHPArrayCalc.Ref.g2 = .Comp.Dimens.S2.Max - 2 * .Proc.Goal.Inside - SPTol2
                CHPArrayCalc.Ref.z2 = .Comp.Dimens.L2.Min + 2 * .Proc.Goal.Outside + TPTol2
                ' CalcBasic4 sizes both axes and the pad extents. CalcCorner then runs with the
                ' same corner radius, and the final sizes are read from Best.
                CHPArrayCalc.CalcBasic4()

                LandPatrn.Warn.PadShapeChanged = CHPArrayCalc.Basic.trim
                PadExtentsA = CHPArrayCalc.extentsA
                PadExtentsB = CHPArrayCalc.extentsB

                LandPatrn.Warn.TrimSide = False
                LandPatrn.Warn.PadShapeChanged = False
                CHPArrayCalc.cornerRad = .Proc.Setting.CornerRad
                CHPArrayCalc.CalcCorner()


                LandPatrn.Dimens.C1 = CHPArrayCalc.Best.c1
                LandPatrn.Dimens.Y1 = CHPArrayCalc.Best.y1
                LandPatrn.Dimens.Y2 = CHPArrayCalc.Best.y2

                LandPatrn.Dimens.G1min = CHPArrayCalc.Best.g1
                LandPatrn.Dimens.Z1max = CHPArrayCalc.Best.z1

                LandPatrn.Dimens.C2 = CHPArrayCalc.Best.c2

                LandPatrn.Dimens.G2min = CHPArrayCalc.Best.g2
                LandPatrn.Dimens.Z2max = CHPArrayCalc.Best.z2

                ' Trim4G reports the trim from the basic pass and Trim4Crnr the trim from the
                ' corner pass.
                LandPatrn.Warn.Trim4G = CHPArrayCalc.Basic.trim
                LandPatrn.Warn.Trim4Crnr = CHPArrayCalc.Corner.trim

                LandPatrn.Dimens.GYmin = CHPArrayCalc.gy

                ' The halves are recomputed from the Best values, replacing the CalcHalf results
                ' set earlier.
                LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
                LandPatrn.Dimens.halfC2 = Round5(LandPatrn.Dimens.C2 / 2)

                LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
                LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)

                LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
                LandPatrn.Dimens.halfY2 = Round5(LandPatrn.Dimens.Y2 / 2)

                ' GXmin is the copper gap between neighbouring pads along a row: pitch minus pad
                ' width, rounded to 0.01.
                LandPatrn.Dimens.GXmin = .Comp.Dimens.Pitch - LandPatrn.Dimens.X1
                LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)

            Else


                ' Without A-side pins, CalcS is not called for the second axis. Only the L2 and W2
                ' nominals and ranges are set, for naming and the courtyard.
                .Comp.Dimens.L2.Nom = (.Comp.Dimens.L2.Min + .Comp.Dimens.L2.Max) / 2
                .Comp.Dimens.L2.Range = .Comp.Dimens.L2.Max - .Comp.Dimens.L2.Min
                .Comp.Dimens.W2.Nom = (.Comp.Dimens.W2.Min + .Comp.Dimens.W2.Max) / 2
                .Comp.Dimens.W2.Range = .Comp.Dimens.W2.Max - .Comp.Dimens.W2.Min

                ' *************************** CHPx ********************************

                If LandPatrn.Dimens.halfX1 < .Proc.Setting.CornerRad Then .Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1


                ' Pad width given to CalcBasic2. It stays X1 unless the flat style below
                ' substitutes X2.
                Dim CRefX1 As Double

                CRefX1 = LandPatrn.Dimens.X1
                'The following if statement checks to see if the body style is 'Flat'

                If .Comp.Misc.BodyStyle = 2 Then
                    ' ********** calculate X2 ***********

                    ValueToRound = .Comp.Dimens.W2.Min + 2 * .Proc.Goal.Side + WPTol
                    ' The flat style sizes a second pad width X2 from W2.Min, using WPTol from the
                    ' W1 range.
                    LandPatrn.Dimens.X2 = RoundOff(ValueToRound, .Proc.Setting.XYrnd)
                    LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)

                    ' For the flat style, CalcBasic2 receives X2 rather than X1.
                    CRefX1 = LandPatrn.Dimens.X2
                    ' **************** Set Corner rad if X2 is less than Corner rad ***************
                    If LandPatrn.Dimens.halfX2 < .Proc.Setting.CornerRad Then .Proc.Setting.CornerRad = LandPatrn.Dimens.halfX2

                    ' find GPlus amount when Body B is a 2 pin
                    If .Comp.Pins.B = 2 Then
                        ' With only two pins per row, GPlus applies only when the nominal W2
                        ' exceeds 66% of the pitch.
                        If .Comp.Dimens.W2.Nom > (0.66 * .Comp.Dimens.Pitch) Then
                            ' GPlus is half the width difference. For example, X2 0.8 and X1 0.5
                            ' give 0.15, the amount the end pads are pushed outward.
                            ValueToRound = (LandPatrn.Dimens.X2 - LandPatrn.Dimens.X1) / 2

                            GPlus = Round5(ValueToRound)
                        End If
                    Else
                        ' Multisides, always calculate GPlus
                        ValueToRound = (LandPatrn.Dimens.X2 - LandPatrn.Dimens.X1) / 2

                        GPlus = Round5(ValueToRound)

                    End If


                End If


                ' ************ Start Pad Geometry calcs

                CHPArrayCalc.pitchB = .Comp.Dimens.Pitch
                CHPArrayCalc.cRnd = .Proc.Setting.CornerRadius
                CHPArrayCalc.xyRnd = .Proc.Setting.XYrnd
                CHPArrayCalc.minSpcG = .Rule.minG
                CHPArrayCalc.pinsB = .Comp.Pins.B

                CHPArrayCalc.x = CRefX1


                CHPArrayCalc.Ref.g1 = .Comp.Dimens.S1.Max - 2 * .Proc.Goal.Inside - SPTol
                CHPArrayCalc.Ref.z1 = .Comp.Dimens.L1.Min + 2 * .Proc.Goal.Outside + TPTol
                ' CalcBasic2 sizes a single axis. Its Basic results become C1, Y1, G1min and Z1max
                ' directly.
                CHPArrayCalc.CalcBasic2()

                LandPatrn.Warn.PadShapeChanged = CHPArrayCalc.Basic.trim

                ' The extent along the row grows by GPlus because the end pads are moved outward
                ' by that amount.
                PadExtentsB = CHPArrayCalc.extentsB + GPlus

                LandPatrn.Dimens.C1 = CHPArrayCalc.Basic.c1
                LandPatrn.Dimens.Y1 = CHPArrayCalc.Basic.y1
                LandPatrn.Dimens.G1min = CHPArrayCalc.Basic.g1
                LandPatrn.Dimens.Z1max = CHPArrayCalc.Basic.z1

            End If

            ' Gmin is read after either branch, so it reflects whichever calculation ran.
            LandPatrn.Dimens.Gmin = CHPArrayCalc.gmin
            '******************** Calculate GX min ********************
            LandPatrn.Dimens.GXmin = .Comp.Dimens.Pitch - LandPatrn.Dimens.X1
            LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)


            ' *************************** V1 E **************************
            .Comp.ErrCode = 240

            ' The courtyard length covers whichever is longer, the lead span or the pad span, plus
            ' the courtyard excess on both sides. For example, L1.Max 1.7, Z1max 1.9 and CYX 0.25
            ' give 2.4, which is then rounded up to CyRnd.
            If .Comp.Dimens.L1.Max > LandPatrn.Dimens.Z1max Then
                ValueToRound = .Comp.Dimens.L1.Max + 2 * .Proc.Goal.CYX
            Else
                ValueToRound = LandPatrn.Dimens.Z1max + 2 * .Proc.Goal.CYX
            End If
            LandPatrn.Dimens.V1 = RoundUp(ValueToRound, .Draft.CyRnd)

            ' Styles 3 and 4 compare against Z2max, style 2 against PadExtentsB, and other styles
            ' use L2.Max alone.
            Select Case .Comp.Misc.BodyStyle
                Case 3, 4
                    If .Comp.Dimens.L2.Max > LandPatrn.Dimens.Z2max Then
                        ValueToRound = .Comp.Dimens.L2.Max + 2 * .Proc.Goal.CYX
                    Else
                        ValueToRound = LandPatrn.Dimens.Z2max + 2 * .Proc.Goal.CYX
                    End If
                    LandPatrn.Dimens.V2 = RoundUp(ValueToRound, .Draft.CyRnd)
                Case 2
                    If .Comp.Dimens.L2.Max > PadExtentsB Then
                        ValueToRound = .Comp.Dimens.L2.Max + 2 * .Proc.Goal.CYX
                    Else
                        ValueToRound = PadExtentsB + 2 * .Proc.Goal.CYX
                    End If
                    LandPatrn.Dimens.V2 = RoundUp(ValueToRound, .Draft.CyRnd)
                Case Else
                    ValueToRound = .Comp.Dimens.L2.Max + 2 * .Proc.Goal.CYX
                    LandPatrn.Dimens.V2 = RoundUp(ValueToRound, .Draft.CyRnd)
            End Select


            ' The courtyard sizes become the pattern's width and height extents.
            LandPatrn.Xtents.W = LandPatrn.Dimens.V1
            LandPatrn.Xtents.H = LandPatrn.Dimens.V2


            .Comp.ErrCode = 250


            '******************** Calculate Toe & Heel dimensions *************************
            LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (.Comp.Dimens.L1.Min + TPTol)) / 2
            LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + (TPTol / 2)
            ' C1 − Y1 is the inner gap between the pads, so heel = (S1.Max − SPTol − gap) / 2.
            ' Each max adds half its tolerance to the min.
            LandPatrn.Dimens.Heel.min = (.Comp.Dimens.S1.Max - SPTol - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
            LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + (SPTol / 2)
            ' Side fillet is half of the pad width left over after the minimum lead width plus
            ' tolerance.
            LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (.Comp.Dimens.W1.Min + WPTol)) / 2
            LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + (WPTol / 2)

            .Comp.ErrCode = 260

            ' Fillet values are stored rounded to 0.01 after both min and max have been computed
            ' unrounded.
            LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
            LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
            LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
            LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
            LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
            LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

            .Comp.ErrCode = 270

            'Create Show String User Input
            CreateShowArray(.Comp.Pins, CreateShowStr(.Comp.Pins))


            .Comp.ErrCode = 280

            '******************** Assign padstacks for CHPx ********************


            Dim newSpc As Double   'space between pins for common section

            Dim newSpc_Cx As Double 'space between pins for "C" side
            Dim newSpc_Cy As Double 'space between pins for "C" side

            ' Pins along a row are spaced by the component pitch.
            newSpc = .Comp.Dimens.Pitch

            newSpc_Cx = -newSpc

            .Comp.ErrCode = 290


            ' Pads differ when either width or length differs between the two pad sizes.
            If LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2 And LandPatrn.Dimens.Y1 = LandPatrn.Dimens.Y2 Then
                PinsAreEqual = True
            Else
                PinsAreEqual = False
            End If


            If .Comp.Pins.A > 0 Then
                Dim Shape1 As Integer
                Dim Stk1 As Integer
                ' The two A-side pins sit at the top and bottom of the body. Their rotation is
                ' therefore opposite to that of the side pads for the same X/Y proportions.
                If PinsAreEqual Then
                    Stk1 = 0
                    If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
                        Shape1 = 0
                    Else
                        Shape1 = 90
                    End If
                Else
                    Stk1 = 1
                    If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then
                        Shape1 = 0
                    Else
                        Shape1 = 90
                    End If
                End If


                ' Pin 1 sits on the centre line at the top, half of C2 above the origin.
                Ap = 1

                .Comp.Pins.Pin(Ap).iStk = Stk1 'assign pad to the "top" stack - 0 for CHPA
                .Comp.Pins.Pin(Ap).Rot = Shape1 'ACC


                newSpc_Cx = 0
                newSpc_Cy = Round5(LandPatrn.Dimens.C2 / 2)

                .Comp.Pins.Pin(Ap).Loc.X = newSpc_Cx
                .Comp.Pins.Pin(Ap).Loc.Y = newSpc_Cy

                ' Pin B + 2 is the bottom A-side pin. It comes after pin 1 and the B pins of the
                ' first side.
                Ap = .Comp.Pins.B + 2

                .Comp.Pins.Pin(Ap).iStk = Stk1 'assign pad to the "top" stack - 0 for CHPA UC
                .Comp.Pins.Pin(Ap).Rot = Shape1 'UC

                newSpc_Cy = -newSpc_Cy
                .Comp.Pins.Pin(Ap).Loc.X = newSpc_Cx
                .Comp.Pins.Pin(Ap).Loc.Y = newSpc_Cy


                Dim Shape2 As Integer
                If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
                    Shape2 = 90
                Else
                    Shape2 = 0
                End If
                newSpc_Cx = -Round5(LandPatrn.Dimens.C1 / 2)
                ' The first row starts at (B − 1) × pitch / 2, so the row is centred on the
                ' origin. For example, B = 3 and pitch 0.8 give y = 0.8, 0, −0.8.
                newSpc_Cy = Round5((.Comp.Pins.B - 1) * newSpc / 2)
                Dim Jz As Integer = 1
                ' Jz runs over pins 2 to B + 1 down the left side. Ap2 = Jz + B + 1 gives pins B +
                ' 3 to 2B + 2 on the right, mirrored through the origin, so numbering continues up
                ' the right side.
                For Ap = 1 To .Comp.Pins.B
                    Jz += 1

                    .Comp.Pins.Pin(Jz).Loc.X = newSpc_Cx
                    .Comp.Pins.Pin(Jz).Loc.Y = newSpc_Cy
                    .Comp.Pins.Pin(Jz).Rot = Shape2 'LC
                    .Comp.Pins.Pin(Jz).iStk = 0


                    Dim Ap2 As Integer
                    Ap2 = Jz + .Comp.Pins.B + 1
                    .Comp.Pins.Pin(Ap2).Loc.X = -newSpc_Cx
                    .Comp.Pins.Pin(Ap2).Loc.Y = -newSpc_Cy
                    .Comp.Pins.Pin(Ap2).iStk = 0
                    .Comp.Pins.Pin(Ap2).Rot = Shape2 'UC
                    ' Each step moves down one pitch and is re-rounded with Round5.
                    newSpc_Cy = Round5(newSpc_Cy - newSpc)
                Next

            Else
                ' No A-side pins: pins 1 to B run down the left side at −C1/2, and pins B + 1 to
                ' 2B are their mirror images on the right.
                newSpc_Cx = -Round5(LandPatrn.Dimens.C1 / 2)

                newSpc_Cy = Round5((.Comp.Pins.B - 1) * newSpc / 2)


                For ThisPin As Integer = 1 To .Comp.Pins.B
                    Dim Shape1 As Integer
                    Dim Stk1 As Integer
                    Dim ValueAdd As Double
                    ' Only the first and last pin of a row can take padstack 1 and the GPlus
                    ' offset.
                    If ThisPin = 1 Or ThisPin = .Comp.Pins.B Then
                        If PinsAreEqual Then
                            Stk1 = 0
                            If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
                                Shape1 = 90
                            Else
                                Shape1 = 0
                            End If
                        Else
                            Stk1 = 1
                            If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y1 Then
                                Shape1 = 90
                            Else
                                Shape1 = 0
                            End If
                        End If

                        ' Pin 1 moves up by GPlus and pin B moves down by it, pushing both end
                        ' pads away from the row centre. The mirrored pins move the opposite way.
                        ValueAdd = GPlus
                        If ThisPin = .Comp.Pins.B Then
                            ValueAdd = -ValueAdd
                        End If
                    Else
                        Stk1 = 0
                        ValueAdd = 0.0#
                        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
                            Shape1 = 90
                        Else
                            Shape1 = 0
                        End If
                    End If
                    .Comp.Pins.Pin(ThisPin).Loc.X = newSpc_Cx
                    .Comp.Pins.Pin(ThisPin).Loc.Y = newSpc_Cy + ValueAdd
                    .Comp.Pins.Pin(ThisPin).Rot = Shape1
                    .Comp.Pins.Pin(ThisPin).iStk = Stk1

                    Dim Ap2 As Integer
                    ' A is 0 in this branch, so the opposite pin is B + ThisPin.
                    Ap2 = .Comp.Pins.B + .Comp.Pins.A + ThisPin


                    .Comp.Pins.Pin(Ap2).Loc.X = -newSpc_Cx
                    .Comp.Pins.Pin(Ap2).Loc.Y = -newSpc_Cy - ValueAdd
                    .Comp.Pins.Pin(Ap2).iStk = Stk1
                    .Comp.Pins.Pin(Ap2).Rot = Shape1

                    newSpc_Cy = Round5(newSpc_Cy - newSpc)
                Next
            End If


            ' The total position count equals the signal-pin count for this family.
            Ap = .Comp.Pins.SigPos
            .Comp.Pins.TtlPos = Ap

            .Comp.ErrCode = 310
            ' Pin numbers are assigned only after every pad location has been set.
            AssignPinNo()

            '******************** update Artwork ********************

            .Comp.ErrCode = 380
            ' The layout is rebuilt last, once LandPatrn and the pin table are complete.
            UpdateCHPALayout()

            .Comp.ErrCode = 0
        End With

    End Sub
    ''' <summary>
    ''' Clears the artwork, goals, component and dimension-point members of LandPatrn, so they hold
    ''' nothing from a previous calculation when UpdatePins and UpdateArt run.
    ''' </summary>
    Public Sub UpdateCHPALayout()
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing
        UpdatePins()
        UpdateArt()
    End Sub

    ''' <summary>
    ''' Builds the pattern name: prefix, style letter, pitch + "P", body length "X" width, optional
    ''' "X" height, optional "R", "-", a pin-count part and the suffix. For example, style 2 with
    ''' ShowType 1, TtlPos 8 and SigTtl 8 gives prefix + "X" + pitch + "P" + L + "X" + W + "-8_8" +
    ''' suffix.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
        Dim LandNam As String
        Dim CbodyL As String
        Dim CbodyW As String
        Dim CbodyP_XY As String

        Dim cPin_Total As String = CurrentDoc.Comp.Pins.SigTtl.ToString("0")
        CbodyP_XY = mm2c(CurrentDoc.Comp.Dimens.Pitch)
        Dim cBIndex As String = CurrentDoc.Comp.Pins.TtlPos.ToString("0")

        ' The nominal lengths are those set by CalcCHPA, so the name depends on that calculation
        ' having run.
        CbodyL = mm2c(CurrentDoc.Comp.Dimens.L1.Nom)
        CbodyW = mm2c(CurrentDoc.Comp.Dimens.L2.Nom)

        ' Assign Custom Text
        LandNam = CurrentDoc.Comp.LandPrefix

        ' Styles 1 and 3 both give "V", style 2 gives "X", and any other style gives "F".
        Select Case CurrentDoc.Comp.Misc.BodyStyle
            Case 3
                LandNam += "V"
            Case 2
                LandNam += "X"
            Case 1
                LandNam += "V"
            Case Else
                LandNam += "F"
        End Select


        LandNam = LandNam + CbodyP_XY + "P"

        LandNam = LandNam + CbodyL

        LandNam = LandNam + "X" + CbodyW


        ' The height segment is added only when the document asks for the height in the name.
        If CurrentDoc.HinName = True Then LandNam = LandNam + "X" + mm2c(CurrentDoc.Comp.Dimens.H1.Max)

        ' "R" is appended when PinOrder is 0.
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then LandNam = LandNam + "R"

        LandNam = LandNam + "-"

        ' ShowType 1 puts the position count first, ShowType 2 puts the signal count first, and
        ' any other value uses the position count alone.
        Select Case CurrentDoc.Comp.Pins.ShowType
            Case 1
                LandNam = LandNam + cBIndex + "_" + cPin_Total
            Case 2
                LandNam = LandNam + cPin_Total + "_" + cBIndex
            Case Else
                LandNam = LandNam + cBIndex
        End Select

        LandNam += CurrentDoc.eSufx

        Return LandNam
    End Function
End Module
