' Calculates a two-pad land pattern for the component in ThisDoc and writes the results to the
' shared LandPatrn structure and to ThisDoc.Comp.Pins. Calc2Pins first sets the family, polarity
' and copied dimensions for each calculation type. It then derives whichever of lead span,
' terminal length or inner spacing was not given, and turns those into minimum gaps, a maximum
' outer span and pad widths using the process goals and tolerances. PairCalc1 or PairCalc2 then
' produces pad centre, length and gap values, from which the courtyard, fillet results and pin
' positions follow. ErrCode steps through stage values and returns to 0 at the end, and
' AssignPinNo and Update2PLayout run last, on the finished pin array.
Imports LP_Misc.Rounding

Partial Module ModuleTwoPinCalc

#Region "Calculate 2 pins "
    '_____________________________________________________________________________________________________ 
    Public Sub Calc2Pins()
        ' Each call starts from a fresh structure, so no pad, courtyard or fillet value from an
        ' earlier run carries into this one.
        LandPatrn = New LPCore.Data.Structures.sLandPat

        ' ErrCode moves through stage values (10 here, 20 when span, terminal and spacing are all
        ' given, 170 before pin creation) and is set to 0 only at the very end, so a nonzero value
        ' left after the call marks the last stage reached.
        ThisDoc.Comp.ErrCode = 10

        ' Only CAE, XTL, CHP, MLF and MLD have cases; any other Calctype skips this block, and the
        ' calculation below runs on the dimensions as entered.
        Select Case ThisDoc.Calctype
            '===================================================================================================== 
            ' CAE land pattern,  terminated capacitor
            '===================================================================================================== 
            Case CompType.CAE
                ' sets the default name
                ThisDoc.Comp.LandPrefix = "CAPAE"
                ThisDoc.Comp.Family = Family.CAE
                ThisDoc.Comp.LogicFamily = "CAP"

                ' PinPol is set to 0 here even though the part is polarized, unlike the diode and
                ' LED cases below, which keep an existing nonzero value.
                ThisDoc.Comp.Misc.Polarized = True
                ThisDoc.Comp.Pins.PinPol = 0

                ' The second terminal and the body outline mirror the first, so B, T2 and W2 equal
                ' A, T1 and W1, and both pads come out alike.
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.A.min
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.A.max
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Dimens.W2.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.W2.max = ThisDoc.Comp.Dimens.W1.max
                ' For this type Toe is the outer fillet goal and Heel the inner one; MLD swaps
                ' them.
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel

            Case CompType.XTL
                ' sets the default name
                ThisDoc.Comp.LandPrefix = CompType.XTL
                ThisDoc.Comp.Family = Components.GetDescByCompType(CompType.XTL)
                ThisDoc.Comp.LogicFamily = "XTL"

                ThisDoc.Comp.Misc.Polarized = False
                ThisDoc.Comp.Pins.PinPol = 0
                ' As in CAE, the second terminal copies the first, but B is left as entered.
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Dimens.W2.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.W2.max = ThisDoc.Comp.Dimens.W1.max
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel

                '===================================================================================================== 
                ' Chip or MELF LEDs, diodes and other chip capacitors
                '===================================================================================================== 
            Case CompType.CHP

                ' The body outline A by B is taken from the lead span and width, and W2 from W1;
                ' T2 is not copied in this case.
                ThisDoc.Comp.Dimens.W2.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.W2.max = ThisDoc.Comp.Dimens.W1.max
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.L1.min
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.W1.max
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel

                ' LandPrefix selects the family; an unrecognised prefix falls to Case Else and is
                ' treated as an unpolarized resistor.
                Select Case ThisDoc.Comp.LandPrefix

                    Case Family.CapNP.CHPID
                        ThisDoc.Comp.LogicFamily = "CAP"
                        ThisDoc.Comp.Family = Family.CapNP.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.CapP.CHPID
                        ThisDoc.Comp.LogicFamily = Family.Logic.Cap
                        ThisDoc.Comp.Family = Family.CapP.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.CapW.CHPID
                        ThisDoc.Comp.LogicFamily = Family.Logic.Cap
                        ThisDoc.Comp.Family = Family.CapW.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.Dio.CHPID
                        ThisDoc.Comp.LogicFamily = Family.Logic.Dio
                        ThisDoc.Comp.Family = Family.Dio.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        ' A nonzero PinPol that is already set is kept; only 0 is replaced by 1.
                        If ThisDoc.Comp.Pins.PinPol = 0 Then
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case Family.Ind.CHPID
                        ThisDoc.Comp.LogicFamily = Family.Logic.Ind
                        ThisDoc.Comp.Family = Family.Ind.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.Led.CHPID
                        ThisDoc.Comp.LogicFamily = Family.Logic.Led
                        ThisDoc.Comp.Family = Family.Led.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        If ThisDoc.Comp.Pins.PinPol = 0 Then
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case Else
                        ThisDoc.Comp.LogicFamily = Family.Logic.Res
                        ThisDoc.Comp.Family = Family.Res.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                End Select
                ' Family is first set by the prefix match above and then suffixed here, so the
                ' type description always follows the family description.
                ThisDoc.Comp.Family = ThisDoc.Comp.Family & "," & Components.GetDescByCompType(CompType.CHP)

                '===================================================================================================== 
                ' Metal Face LEDs, diodes, capacitors
                '===================================================================================================== 
            Case CompType.MLF
                ' The whole second terminal and the body outline are copied from the first
                ' terminal, the span and the width.
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Dimens.W2.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.W2.max = ThisDoc.Comp.Dimens.W1.max
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.L1.min
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.W1.min
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.W1.max
                ' Body height max is taken from W1.max, and that value later becomes the pattern
                ' height H and VE.
                ThisDoc.Comp.Dimens.H1.max = ThisDoc.Comp.Dimens.W1.max
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ' sets the default name

                Select Case ThisDoc.Comp.LandPrefix
                    ' Only the diode MELF prefix is recognised; every other prefix is treated as
                    ' an unpolarized resistor.
                    Case Family.Dio.MELFID
                        ThisDoc.Comp.LogicFamily = "DIO"
                        ThisDoc.Comp.Family = Family.Dio.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        If ThisDoc.Comp.Pins.PinPol = 0 Then
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case Else
                        ThisDoc.Comp.LogicFamily = "RES"
                        ThisDoc.Comp.Family = Family.Res.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                End Select
                ThisDoc.Comp.Family = ThisDoc.Comp.Family & "," & Components.GetDescByCompType(CompType.MLF)

            Case CompType.MLD
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.L1.min
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max
                ' Goals are swapped compared with the other types: the outer span uses Heel and
                ' the inner gap uses Toe, which is why the MLD fillet results below put Heel on
                ' the outer side.
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Toe

                ' Only A is copied in this case; B, T2 and W2 keep their entered values.
                Select Case ThisDoc.Comp.LandPrefix
                    Case Family.CapNP.MLDID
                        ThisDoc.Comp.LogicFamily = "CAP"
                        ThisDoc.Comp.Family = Family.CapNP.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.CapP.MLDID
                        ThisDoc.Comp.LogicFamily = "CAP"
                        ThisDoc.Comp.Family = Family.CapP.Desc
                        ThisDoc.Comp.Misc.Polarized = True    ' This is not polarized but they specify the cathode on the drawing
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.Dio.MLDID
                        ThisDoc.Comp.LogicFamily = "DIO"
                        ThisDoc.Comp.Family = Family.Dio.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        If ThisDoc.Comp.Pins.PinPol = 0 Then
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case Family.Fuse.MLDID
                        ThisDoc.Comp.LogicFamily = "FUS"
                        ThisDoc.Comp.Family = Family.Fuse.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.Ind.MLDID
                        ThisDoc.Comp.LogicFamily = "IND"
                        ThisDoc.Comp.Family = Family.Ind.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.IndP.MLDID
                        ThisDoc.Comp.LogicFamily = "IND"
                        ThisDoc.Comp.Family = Family.IndP.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                    Case Family.Led.MLDID
                        ThisDoc.Comp.LogicFamily = "LED"
                        ThisDoc.Comp.Family = Family.Led.Desc
                        ThisDoc.Comp.Misc.Polarized = True
                        If ThisDoc.Comp.Pins.PinPol = 0 Then
                            ThisDoc.Comp.Pins.PinPol = 1
                        End If
                    Case Else
                        ThisDoc.Comp.LogicFamily = "RES"
                        ThisDoc.Comp.Family = Family.Res.Desc
                        ThisDoc.Comp.Misc.Polarized = False
                        ThisDoc.Comp.Pins.PinPol = 0
                End Select
                ThisDoc.Comp.Family = ThisDoc.Comp.Family & "," & Components.GetDescByCompType(CompType.MLD)

        End Select

        ' A and B describe the body outline; B.max is compared with the pad widths when sizing the
        ' courtyard height.
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)

        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

        ' H and VE come from H1.max, which the MLF case fills from W1.max.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        ThisDoc.Comp.Pins.Pin1Loc = 1

        Dim g1min As Double
        Dim g2min As Double
        Dim tolS As Double
        Dim tolL1 As Double
        Dim zmax As Double
        Dim tolW As Double

        'Land pattern
        If ThisDoc.Comp.Dimens.T1.min = 0 Then
            ' Terminal length is not given here, so it is derived from span L1 and inner spacing
            ' S1: T1.nom works out to (L1 nom − S1 nom) / 2, and tmp combines both ranges
            ' root-sum-square. Example: L1 3.0 to 3.2 and S1 1.8 to 2.2 give T1.nom (1.4 + 0.8) /
            ' 4 = 0.55; with ranges 0.2 and 0.4, tmp = sqrt(0.04 + 0.16) / 4 ≈ 0.112, so T1 spans
            ' about 0.438 to 0.662.
            ThisDoc.Comp.Dimens.L1.range = CalcRange(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Comp.Dimens.L1.min)
            ThisDoc.Comp.Dimens.L1.nom = CalcNom(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Comp.Dimens.L1.min)
            ThisDoc.Comp.Dimens.S1.range = CalcRange(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Comp.Dimens.S1.min)
            ThisDoc.Comp.Dimens.S1.nom = CalcNom(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Comp.Dimens.S1.min)
            Dim tmp As Double = Math.Sqrt(ThisDoc.Comp.Dimens.L1.range ^ 2 + ThisDoc.Comp.Dimens.S1.range ^ 2) / 4
            ThisDoc.Comp.Dimens.T1.nom = (ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.S1.min + (ThisDoc.Comp.Dimens.L1.min - ThisDoc.Comp.Dimens.S1.max)) / 4
            ThisDoc.Comp.Dimens.T1.min = RoundOff(ThisDoc.Comp.Dimens.T1.nom - tmp, 0.001)
            ThisDoc.Comp.Dimens.T1.max = RoundOff(ThisDoc.Comp.Dimens.T1.nom + tmp, 0.001)
            ThisDoc.Comp.Dimens.T1.range = CalcRange(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Comp.Dimens.T1.min)

            'calculate G
            tolS = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            ' The minimum inner gap is built from the largest spacing S1.max, the inner goal and
            ' the spacing tolerance.
            g1min = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, tolS)

            'calculate V
            g2min = g1min
            ' g2min was just set equal to g1min, so this branch leads to the single-gap PairCalc1
            ' path; zmax is built from the smallest span L1.min, the outer goal and the span
            ' tolerance.
            tolL1 = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            zmax = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, tolL1)

        ElseIf ThisDoc.Comp.Dimens.L1.min = 0 Then
            ' Span is not given here, so L1 is rebuilt from S1 plus two terminals: L1.nom equals
            ' S1 nom + 2 × T1 nom, and tmp combines the S1 range with twice the T1 range. Example:
            ' S1 1.8 to 2.2 and T1 0.4 to 0.6 give L1.nom (2.6 + 3.4) / 2 = 3.0; with ranges 0.4
            ' and 0.2, tmp = sqrt(0.16 + 0.16) / 2 ≈ 0.283, so Round5 receives about 2.717 and
            ' 3.283.
            ThisDoc.Comp.Dimens.S1.range = CalcRange(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Comp.Dimens.S1.min)
            ThisDoc.Comp.Dimens.S1.nom = ThisDoc.Comp.Dimens.S1.min + 0.5 * ThisDoc.Comp.Dimens.S1.range
            ThisDoc.Comp.Dimens.T1.range = CalcRange(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Comp.Dimens.T1.min)
            ThisDoc.Comp.Dimens.T1.nom = ThisDoc.Comp.Dimens.T1.min + 0.5 * ThisDoc.Comp.Dimens.T1.range
            Dim tmp As Double = Math.Sqrt(ThisDoc.Comp.Dimens.S1.range ^ 2 + (2 * ThisDoc.Comp.Dimens.T1.range) ^ 2) / 2
            ThisDoc.Comp.Dimens.L1.nom = (ThisDoc.Comp.Dimens.S1.min + 2 * ThisDoc.Comp.Dimens.T1.min + (ThisDoc.Comp.Dimens.S1.max + 2 * ThisDoc.Comp.Dimens.T1.max)) / 2
            ThisDoc.Comp.Dimens.L1.min = Round5(ThisDoc.Comp.Dimens.L1.nom - tmp)
            ThisDoc.Comp.Dimens.L1.max = Round5(ThisDoc.Comp.Dimens.L1.nom + tmp)
            ThisDoc.Comp.Dimens.L1.range = CalcRange(ThisDoc.Comp.Dimens.L1.max, ThisDoc.Comp.Dimens.L1.min)

            'calculate G
            tolS = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            g1min = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, tolS)

            'calculate V
            g2min = g1min
            ' As in the first branch, both gaps are equal here, so the single-gap path is taken
            ' below.
            tolL1 = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            zmax = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, tolL1)

        Else
            ' Span and terminal are both given, so CalcS derives the inner spacing; only the
            ' listed fields are copied back from its result, leaving the L1 and T1 limits as
            ' entered.
            ThisDoc.Comp.ErrCode = 20
            Dim tmpS1 As sCompDimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
            ThisDoc.Comp.Dimens.L1.nom = tmpS1.L1.nom
            ThisDoc.Comp.Dimens.L1.range = tmpS1.L1.range
            ThisDoc.Comp.Dimens.T1.nom = tmpS1.T1.nom
            ThisDoc.Comp.Dimens.T1.range = tmpS1.T1.range
            ThisDoc.Comp.Dimens.S1.min = tmpS1.S1.min
            ThisDoc.Comp.Dimens.S1.nom = tmpS1.S1.nom
            ThisDoc.Comp.Dimens.S1.max = tmpS1.S1.max
            ThisDoc.Comp.Dimens.S1.range = tmpS1.S1.range

            'calculate G
            tolS = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            g1min = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, tolS)

            'calculate V
            tolL1 = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            zmax = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, tolL1)

            'calculate S2
            Dim tmpS2 As sCompDimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T2)
            ' T2 is run through CalcS with the same span, and its T1 and S1 results are stored as
            ' T2 and S2, giving a second inner spacing.
            ThisDoc.Comp.Dimens.T2.nom = tmpS2.T1.nom
            ThisDoc.Comp.Dimens.T2.range = tmpS2.T1.range
            ThisDoc.Comp.Dimens.S2.min = tmpS2.S1.min
            ThisDoc.Comp.Dimens.S2.nom = tmpS2.S1.nom
            ThisDoc.Comp.Dimens.S2.max = tmpS2.S1.max
            ThisDoc.Comp.Dimens.S2.range = tmpS2.S1.range

            'calculate G2
            tolS = CalculateTol(ThisDoc.Comp.Dimens.S2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
            ' g2min comes from S2.max, so when T2 differs from T1 the two gaps differ and
            ' PairCalc2 is used; tolS now holds the S2 tolerance, and the fillet formulas below
            ' use that value.
            g2min = CalculateGmin(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Proc.Goal.Inside, tolS)
        End If

        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Comp.Dimens.W1.max)
        ThisDoc.Comp.Dimens.W1.range = CalcRange(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.W2.nom = CalcNom(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)
        ThisDoc.Comp.Dimens.W2.range = CalcRange(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)

        ' Half values are taken only after the branch above has filled every nominal they read.
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.S1.half = CalcHalf(ThisDoc.Comp.Dimens.S1.nom)
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.T2.half = CalcHalf(ThisDoc.Comp.Dimens.T2.nom)
        ThisDoc.Comp.Dimens.W2.half = CalcHalf(ThisDoc.Comp.Dimens.W2.nom)

        ' Pad widths X1 and X2 come from the smallest body widths, the side goal and the width
        ' tolerance, each passed through RoundOff at the XYrnd step.
        tolW = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.X1 = RoundOff(CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, tolW, ThisDoc.Proc.Setting.XYrnd), ThisDoc.Proc.Setting.XYrnd)
        tolW = CalculateTol(ThisDoc.Comp.Dimens.W2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.X2 = RoundOff(CalculateXref(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Proc.Goal.Side, tolW, ThisDoc.Proc.Setting.XYrnd), ThisDoc.Proc.Setting.XYrnd)

        ' Warnings are cleared before the pair calculation, which supplies the Trim4G warning.
        ClearWarnings()

        ' The two gaps can differ only after the third branch above, where S2 is derived
        ' separately from T2.
        If g1min <> g2min Then
            ' PairCalc2 receives both gaps, the outer span, the minimum spacing rule and the
            ' rounding settings, and returns separate centre and length values for each pad.
            Dim pc2 As New LP_Wizard.PairCalc2
            pc2.Ref.g1 = g1min
            pc2.Ref.g2 = g2min
            pc2.Ref.z = zmax
            pc2.minSpc = ThisDoc.Rule.minG
            pc2.xyRnd = ThisDoc.Proc.Setting.XYrnd
            pc2.cRnd = ThisDoc.Proc.Setting.CornerRadius
            pc2.CalcBasic()

            LandPatrn.Dimens.C1 = pc2.Basic.c1
            LandPatrn.Dimens.Y1 = pc2.Basic.y1
            LandPatrn.Dimens.C2 = pc2.Basic.c2
            LandPatrn.Dimens.Y2 = pc2.Basic.y2
            LandPatrn.Dimens.G1min = pc2.Basic.g1
            LandPatrn.Dimens.G2min = pc2.Basic.g2
            LandPatrn.Dimens.Z1max = pc2.Basic.z
            LandPatrn.Warn.Trim4G = pc2.Basic.trim
            LandPatrn.Dimens.Gmin = pc2.g
        Else
            ' One gap serves both pads, so the single centre and length results are copied to
            ' both.
            Dim pc1 As New LP_Wizard.PairCalc1
            pc1.Ref.g = g1min
            pc1.Ref.z = zmax
            pc1.minSpc = ThisDoc.Rule.minG
            pc1.xyRnd = ThisDoc.Proc.Setting.XYrnd
            pc1.cRnd = ThisDoc.Proc.Setting.CornerRadius
            pc1.CalcBasic()

            LandPatrn.Dimens.C1 = pc1.Basic.c
            LandPatrn.Dimens.C2 = pc1.Basic.c
            LandPatrn.Dimens.Y1 = pc1.Basic.y
            LandPatrn.Dimens.Y2 = pc1.Basic.y
            LandPatrn.Dimens.G1min = pc1.Basic.g
            LandPatrn.Dimens.G2min = pc1.Basic.g
            LandPatrn.Dimens.Z1max = pc1.Basic.z
            LandPatrn.Warn.Trim4G = pc1.Basic.trim
            LandPatrn.Dimens.Gmin = pc1.g
        End If

        ' For CHP and MLD, C1 and C2 are passed through CalcHalf, and later code for these types
        ' uses C1 directly for pin offsets and 2 × C1 in the fillet formulas, while the other
        ' types use C1 / 2 and C1.
        If ThisDoc.Calctype = CompType.CHP Or ThisDoc.Calctype = CompType.MLD Then
            LandPatrn.Dimens.C1 = CalcHalf(LandPatrn.Dimens.C1)
            LandPatrn.Dimens.C2 = CalcHalf(LandPatrn.Dimens.C2)
        End If
        LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
        LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)

        LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)
        LandPatrn.Dimens.halfY1 = CalcHalf(LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)
        LandPatrn.Dimens.halfY2 = CalcHalf(LandPatrn.Dimens.Y2)

        ' Courtyard width is the outer span plus the courtyard excess on both sides, rounded up to
        ' CyRnd; for example, Z1max 4.2 with CYX 0.25 gives 4.7 before rounding.
        LandPatrn.Dimens.V1 = RoundUp(LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX, ThisDoc.Draft.CyRnd)
        ' W2 is a local scratch value here, not the W2 body dimension: it holds the wider pad, and
        ' the courtyard height uses the larger of that width and B.max. Example: X1 1.2, X2 1.4
        ' and B.max 1.3 give 1.4 + 2 × CYX.
        Dim W2 As Double = LandPatrn.Dimens.X1
        If LandPatrn.Dimens.X2 > LandPatrn.Dimens.X1 Then W2 = LandPatrn.Dimens.X2
        If ThisDoc.Comp.Dimens.B.max > W2 Then
            LandPatrn.Dimens.V2 = RoundUp(ThisDoc.Comp.Dimens.B.max + 2 * ThisDoc.Proc.Goal.CYX, ThisDoc.Draft.CyRnd)
        Else
            LandPatrn.Dimens.V2 = RoundUp(W2 + 2 * ThisDoc.Proc.Goal.CYX, ThisDoc.Draft.CyRnd)
        End If

        ' The extents take the courtyard size.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        Select Case ThisDoc.Calctype

            Case CompType.MLD
                ' 2 × C1 gives the full centre spacing, so 2 × C1 + Y1 is the outer pad span and 2
                ' × C1 − Y1 the inner gap; each fillet is half the difference to the toleranced
                ' body dimension. Example: C1 1.1, Y1 1.0, L1.min 3.0 and tolL1 0.1 give Heel.min
                ' (3.2 − 3.1) / 2 = 0.05 and Heel.max 0.1.
                LandPatrn.Dimens.Heel.min = (2 * LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + tolL1)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + tolL1 / 2
                LandPatrn.Dimens.Toe.min = (ThisDoc.Comp.Dimens.S1.max - tolS - (2 * LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + tolS / 2

            ' These are the MLD formulas with the names swapped: here the outer fillet is Toe and
            ' the inner one Heel.
            Case CompType.CHP
                LandPatrn.Dimens.Toe.min = (2 * LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + tolL1)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + tolL1 / 2
                LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - tolS - (2 * LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + tolS / 2

            Case Else
                ' C1 is not halved for these types, so C1 alone stands for the centre spacing.
                LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + tolL1)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + tolL1 / 2
                LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - tolS - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + tolS / 2
        End Select

        ' To align with CAD you have to use 0.01 mm instead of 0.005 mm - compared side to toe and pick the smaller number
        W2 = (LandPatrn.Dimens.X2 - (ThisDoc.Comp.Dimens.W2.min + tolW)) / 2
        ' Side.min takes the smaller of the two pads' side fillets, while W2 ends as pad 1's value
        ' in both cases, so Side.max is pad 1's side plus tolW / 2. Example: pad 1 gives 0.08 and
        ' pad 2 gives 0.05, so Side.min is 0.05 and Side.max is 0.08 + tolW / 2.
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + tolW)) / 2
        If W2 < LandPatrn.Dimens.Side.min Then
            LandPatrn.Dimens.Side.min = W2
            W2 = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + tolW)) / 2
        Else
            W2 = LandPatrn.Dimens.Side.min
        End If
        LandPatrn.Dimens.Side.max = W2 + tolW / 2

        ' Rounding to 0.01 happens only after the side comparison above, so that comparison works
        ' on unrounded values.
        LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)

        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ' Pads are two for the land pattern
        ThisDoc.Comp.ErrCode = 170
        ' TtlPos equals SigPos, so the pattern has exactly two pad positions.
        ThisDoc.Comp.Pins.SigPos = 2
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos

        ' ReDim without Preserve discards any earlier pins; with an upper bound of 2 the array has
        ' indices 0 to 2, and only 1 and 2 are filled.
        ReDim ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos)
        ' Pads sit on the X axis with pin 1 on the negative side; CHP and MLD use the halved C1
        ' and C2 as offsets, while other types place both pads at C1 / 2.
        If ThisDoc.Calctype = CompType.CHP Or ThisDoc.Calctype = CompType.MLD Then
            ThisDoc.Comp.Pins.Pin(1).Loc.X = -LandPatrn.Dimens.C1
            ThisDoc.Comp.Pins.Pin(2).Loc.X = LandPatrn.Dimens.C2
        Else
            W2 = LandPatrn.Dimens.C1 / 2
            ThisDoc.Comp.Pins.Pin(1).Loc.X = -W2
            ThisDoc.Comp.Pins.Pin(2).Loc.X = W2
        End If

        ' A pad longer in Y than in X gets rotation 0, otherwise 90; equal sizes give 90.
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            ThisDoc.Comp.Pins.Pin(1).Rot = 0
        Else
            ThisDoc.Comp.Pins.Pin(1).Rot = 90
        End If
        ThisDoc.Comp.Pins.Pin(1).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(1).bShow = True

        If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
            ThisDoc.Comp.Pins.Pin(2).Rot = 0
        Else
            ThisDoc.Comp.Pins.Pin(2).Rot = 90
        End If
        ThisDoc.Comp.Pins.Pin(2).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(2).bShow = True

        ' Polarized parts name pin 1 C and pin 2 A; all others are numbered 1 and 2.
        If ThisDoc.Comp.Misc.Polarized Then
            ThisDoc.Comp.Pins.Pin(1).Name = "C"
            ThisDoc.Comp.Pins.Pin(2).Name = "A"
        Else
            ThisDoc.Comp.Pins.Pin(1).Name = "1"
            ThisDoc.Comp.Pins.Pin(2).Name = "2"
        End If

        ' Pin numbering and layout run only after the Pin array has been sized, placed and named.
        AssignPinNo()

        Update2PLayout()

        ' Reaching 0 marks a completed calculation.
        ThisDoc.Comp.ErrCode = 0

    End Sub

#End Region


End Module
