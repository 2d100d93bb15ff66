' Computes a land pattern for small-outline package families (SO, SOD, SOT variants, SOJ, SON and
' CFP) from the component dimensions held in ThisDoc.Comp. It first derives nominal and half
' values and applies family-specific prefixes, goals and terminal copies, then turns ranges into
' tolerances. A DualCalc object settles the pad gap and extent against the spacing rules, the body
' and any thermal tab. Its results are copied into a fresh LandPatrn, followed by the courtyard,
' the achieved fillets, pin locations, pin numbering and the layout update. Module-level fields
' such as TabY, halfTabY, Pin1Y, AatK, BatK and SideTol carry values between these steps, and
' ThisDoc.Comp.ErrCode is advanced before each stage and cleared to 0 only after the last one.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports LP_Misc.Translator
Imports LP_Misc.Rounding
Imports System.Drawing.Drawing2D
Imports LPCore
Imports LPCore.Errors
Imports LPCore.License
Imports LPCore.Data.Enums
Imports LPCore.Data.Structures
Imports LPCore.XMLParsing
Imports LPCore.Functions
Imports LP_Wizard.Calculations
Imports LP_Misc.Conversions
Imports LPCore.Application
Imports LPWControlLibrary.UIPhrases


Partial Module ModuleDualCalc


    ''' <summary>
    ''' Reads ThisDoc.Calctype, ThisDoc.Rule and ThisDoc.Proc, and rewrites several component
    ''' dimensions, pad settings and pin arrays in place, so running it twice on the same ThisDoc
    ''' can start from already altered values.
    ''' </summary>
    Private Sub CalcSO_()
        ' Assigning Nothing to a Boolean gives False; the real value is set from the trim rule
        ' below and may be forced off per family.
        Dim TabTrimAtK As Boolean = Nothing
        Dim Dimens As sCompDimens
        Dim n As Integer
        Dim S As Double, G As Double, Z As Double
        Dim dc As DualCalc
        Dim a As Double, gg As Double, z1 As Double, z2 As Double
        Dim i As Integer, ss As Double, tt As Double
        Dim xy As sLoc

        ' A new LandPatrn is created on every call, so dimensions and warnings from an earlier
        ' calculation are not carried over.
        LandPatrn = New sLandPat

        'Setup prerequisites

        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        ' Height comes from the maximum of H1, and VE is given the same value.
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        'Calculate ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom and Halfs before calculations that might alter to max or min
        ThisDoc.Comp.Dimens.A.nom = (ThisDoc.Comp.Dimens.A.max + ThisDoc.Comp.Dimens.A.min) / 2
        ThisDoc.Comp.Dimens.B.nom = (ThisDoc.Comp.Dimens.B.max + ThisDoc.Comp.Dimens.B.min) / 2

        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

        ' Reset so a fat-pin offset left by an earlier calculation is not reused.
        SOT143FatPinOffset = 0

        ' ErrCode works as a progress marker: each stage overwrites it, so a stop partway through
        ' leaves the number of the stage that was reached.
        ThisDoc.Comp.ErrCode = 10

        ' Any positive TrmAtK rule enables trimming at the body at K; the SOTFL, SOJ and SON
        ' branches below turn it off again.
        If ThisDoc.Rule.TrmAtK > 0 Then
            TabTrimAtK = True
        Else
            TabTrimAtK = False
        End If

        'Apply settings for libgen Outside Toe Inside Heel  
        Select Case ThisDoc.Calctype
            ' For CFP the outer pad goal takes the toe value and the inner one the heel value, T2
            ' is copied from T1, and PinPol is cleared.
            Case CompType.CFP
                ThisDoc.Comp.ErrCode = 11
                ThisDoc.Comp.LandPrefix = CompType.CFP
                ThisDoc.Comp.LogicFamily = CompType.CFP
                ThisDoc.Comp.Family = ThisDoc.Comp.LandPrefix
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Pins.PinPol = 0
            Case CompType.SO
                ThisDoc.Comp.ErrCode = 12
                'for now legacy 
                If ThisDoc.Comp.Dimens.Pitch < 1.2 Then
                    ThisDoc.Comp.LandPrefix = "SOP"
                    ThisDoc.Comp.LogicFamily = ThisDoc.Comp.LandPrefix
                Else
                    ThisDoc.Comp.LandPrefix = "SOIC"
                    ThisDoc.Comp.LogicFamily = "SOI"
                End If
                ThisDoc.Comp.Family = ThisDoc.Comp.LandPrefix
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Pins.PinPol = 0
            Case CompType.SOD
                ThisDoc.Comp.ErrCode = 13
                'for now legacy 
                ThisDoc.Comp.LandPrefix = CompType.SOD
                ThisDoc.Comp.LogicFamily = "DIO"
                ThisDoc.Comp.Family = "SOD Diode"
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ' SOD is marked polarized, and unlike most other branches it leaves PinPol as it
                ' was.
                ThisDoc.Comp.Misc.Polarized = True
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
            Case CompType.SOTFL
                ThisDoc.Comp.ErrCode = 14
                'for now legacy 
                ThisDoc.Comp.LandPrefix = CompType.SOTFL
                ThisDoc.Comp.LogicFamily = CompType.SOT
                ThisDoc.Comp.Family = CompType.SOTFL
                ' SOTFL never trims at K, and its pad, pin 1 and auto-trim shapes are all set to
                ' 1.
                TabTrimAtK = False
                ThisDoc.Proc.Setting.PadShape = 1
                ThisDoc.Proc.Setting.Pin1Shape = 1
                ThisDoc.Proc.Setting.AutoTrimShape = 1
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Pins.PinPol = 0
            Case CompType.SOJ
                ThisDoc.Comp.ErrCode = 14
                'for now legacy 
                ThisDoc.Comp.LandPrefix = CompType.SOJ
                ThisDoc.Comp.LogicFamily = CompType.SOJ
                ThisDoc.Comp.Family = "SO J-Lead"
                TabTrimAtK = False
                ' SOJ reverses the goals: Outside takes the heel goal and Inside the toe goal. The
                ' secondary fillet calculation further down reverses the Toe and Heel formulas to
                ' match.
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Comp.Pins.PinPol = 0
                ' A2.nom is read but not computed in this method, so it must already hold a value.
                ' Example: L1.max 8.9 and A2.nom 6.8 give T1.max 2.1 before Round5.
                ThisDoc.Comp.Dimens.A2.half = CalcHalf(ThisDoc.Comp.Dimens.A2.nom)
                ThisDoc.Comp.Dimens.T1.max = Round5(ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.A2.nom)
                ThisDoc.Comp.Dimens.T1.min = Round5(ThisDoc.Comp.Dimens.L1.min - ThisDoc.Comp.Dimens.A2.nom)
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
            Case CompType.SON
                ThisDoc.Comp.ErrCode = 15
                'for now legacy
                ThisDoc.Comp.LandPrefix = CompType.SON
                ' A pull-back part gets "P" in front of its prefix.
                If ThisDoc.Comp.Misc.PullBack = True Then ThisDoc.Comp.LandPrefix = "P" & ThisDoc.Comp.LandPrefix
                ThisDoc.Comp.Family = CompType.SON
                ThisDoc.Comp.LogicFamily = CompType.SON
                TabTrimAtK = False
                If ThisDoc.Comp.Misc.PullBack = True Then
                    ' With pull-back, the lead span is the body length less the pull-back at each
                    ' end; for example A.min 3.0 and PullBack 0.1 give L1.min 2.8. All three goals
                    ' then use Pphy.
                    ThisDoc.Comp.Dimens.L1.min = ThisDoc.Comp.Dimens.A.min - 2 * ThisDoc.Comp.Dimens.PullBack
                    ThisDoc.Comp.Dimens.L1.max = ThisDoc.Comp.Dimens.A.max - 2 * ThisDoc.Comp.Dimens.PullBack
                    ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Pphy
                    ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Pphy
                    ThisDoc.Proc.Goal.Side = ThisDoc.Proc.Goal.Pphy
                Else
                    ' Without pull-back, the lead span equals the body length A, and the usual toe
                    ' and heel goals apply.
                    ThisDoc.Comp.Dimens.L1.min = ThisDoc.Comp.Dimens.A.min
                    ThisDoc.Comp.Dimens.L1.max = ThisDoc.Comp.Dimens.A.max
                    ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                    ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                End If
                ThisDoc.Comp.Pins.PinPol = 0
            Case CompType.SOT23
                ThisDoc.Comp.ErrCode = 16
                ThisDoc.Comp.LandPrefix = CompType.SOT
                ThisDoc.Comp.LogicFamily = CompType.SOT
                ThisDoc.Comp.Family = CompType.SOT
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Pins.PinPol = 0
            Case CompType.SOT143
                ThisDoc.Comp.ErrCode = 17
                ''for now legacy
                ThisDoc.Comp.LandPrefix = CompType.SOT
                ThisDoc.Comp.LogicFamily = CompType.SOT
                ThisDoc.Comp.Family = CompType.SOT
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ' SOT143 always gets four signal positions, and PinPol is not reset here.
                ThisDoc.Comp.Pins.SigPos = 4
            Case CompType.SOT223
                ThisDoc.Comp.ErrCode = 18
                'for now legacy
                ThisDoc.Comp.LandPrefix = CompType.SOT
                ThisDoc.Comp.LogicFamily = CompType.SOT
                ThisDoc.Comp.Family = CompType.SOT
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Proc.Setting.PadShape = 1
                ThisDoc.Proc.Setting.Pin1Shape = 1
                ThisDoc.Proc.Setting.AutoTrimShape = 1
                ThisDoc.Comp.Dimens.T2.min = ThisDoc.Comp.Dimens.T1.min
                ThisDoc.Comp.Dimens.T2.max = ThisDoc.Comp.Dimens.T1.max
                ThisDoc.Comp.Pins.PinPol = 0
        End Select

        ' B is the number of pins on one side; for example SigPos 8 gives 4. The SOD and SOT223
        ' branches further down replace it.
        ThisDoc.Comp.Pins.B = ThisDoc.Comp.Pins.SigPos / 2

        'Begin calcs now that proper info is set


        'Step 1
        ThisDoc.Comp.ErrCode = 20
        ' CalcS derives the nominal and range of L1 and T1 together with the S1 span; the S1
        ' limits are taken over in full from its result.
        Dimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L1.nom = Dimens.L1.nom
        ThisDoc.Comp.Dimens.L1.range = Dimens.L1.range
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)

        ThisDoc.Comp.Dimens.T1.nom = Dimens.T1.nom
        ThisDoc.Comp.Dimens.T1.range = Dimens.T1.range
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)

        ' T2 is not passed to CalcS, so its nominal, range and half are computed directly here.
        ThisDoc.Comp.Dimens.T2.nom = CalcNom(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Comp.Dimens.T2.min)
        ThisDoc.Comp.Dimens.T2.range = Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T2.min)
        ThisDoc.Comp.Dimens.T2.half = CalcHalf(ThisDoc.Comp.Dimens.T2.nom)

        ThisDoc.Comp.Dimens.S1.min = Dimens.S1.min
        ThisDoc.Comp.Dimens.S1.nom = Dimens.S1.nom
        ThisDoc.Comp.Dimens.S1.max = Dimens.S1.max
        ThisDoc.Comp.Dimens.S1.range = Dimens.S1.range


        'Step 2
        ThisDoc.Comp.ErrCode = 30
        ' Example: W1 from 0.31 to 0.51 gives a nominal of 0.41 and a range of 0.20.
        ThisDoc.Comp.Dimens.W1.nom = (ThisDoc.Comp.Dimens.W1.min + ThisDoc.Comp.Dimens.W1.max) / 2
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)

        ThisDoc.Comp.Dimens.W2.nom = (ThisDoc.Comp.Dimens.W2.min + ThisDoc.Comp.Dimens.W2.max) / 2
        ThisDoc.Comp.Dimens.W2.range = ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min
        ThisDoc.Comp.Dimens.W2.half = CalcHalf(ThisDoc.Comp.Dimens.W2.nom)

        ' ChamferSide is taken from the nominal of TabF.
        ChamferSide = ThisDoc.Comp.Dimens.TabF.nom


        'Step 4

        S = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' Each tolerance combines a dimension range with the fabrication and assembly tolerances:
        ' S for the S1 span, a for the L1 span and SideTol for the lead width.
        a = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        SideTol = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' FatPinSideTol is only computed for SOT223, and only the SOT223 tab branch below reads
        ' it.
        If ThisDoc.Calctype = CompType.SOT223 Then
            FatPinSideTol = CalculateTol(ThisDoc.Comp.Dimens.W2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        End If
        ValueToRound = ThisDoc.Comp.Dimens.W1.min + 2 * ThisDoc.Proc.Goal.Side + SideTol   ' W1.min + 2*J + La tolerance
        ' X1 is the pad width for the signal pins, rounded to the XYrnd grid.
        LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        'Calc primary family toe unconstrained

        ThisDoc.Comp.ErrCode = 40
        ' A new DualCalc is used for each call, and ClearWarnings runs before it is fed any
        ' inputs.
        dc = (New DualCalc)
        ClearWarnings()

        ThisDoc.Comp.ErrCode = 50
        dc.pitch = ThisDoc.Comp.Dimens.Pitch
        dc.cRnd = ThisDoc.Proc.Setting.CornerRadius
        dc.xyRnd = ThisDoc.Proc.Setting.XYrnd
        dc.minSpcG = ThisDoc.Rule.minG
        dc.minSpcGt = ThisDoc.Rule.minGt
        dc.pinsB = ThisDoc.Comp.Pins.B
        ' Example of the reference gap and span: S1.max 4.0, Inside 0.3 and S 0.2 give g = 3.2;
        ' L1.min 5.8, Outside 0.35 and a 0.25 give z = 6.75.
        dc.Ref.g = ThisDoc.Comp.Dimens.S1.max - 2 * ThisDoc.Proc.Goal.Inside - S
        dc.Ref.z = ThisDoc.Comp.Dimens.L1.min + 2 * ThisDoc.Proc.Goal.Outside + a

        ' CalcBasic is run first against the pad-to-pad spacing rules, and its trim flag starts
        ' the pad-shape warning.
        dc.CalcBasic()
        LandPatrn.Warn.PadShapeChanged = dc.Basic.trim
        ' AatK and BatK are the body extents used for trimming at K. SON and CFP use the nominal
        ' body, SOTFL removes a 10 degree draft over H1.max from each side, and all other families
        ' call BodyAtK.
        Select Case ThisDoc.Calctype
            Case CompType.SON, CompType.CFP
                AatK = ThisDoc.Comp.Dimens.A.nom
                BatK = ThisDoc.Comp.Dimens.B.nom
            Case CompType.SOTFL
                Dim angle As Integer = 10
                Dim rad = (angle * (PI / 180))
                ' Example: H1.max 0.8 gives d of about 0.141, so A.nom 2.4 becomes about 2.259
                ' before Round5.
                Dim d = Tan(rad) * ThisDoc.Comp.Dimens.H1.max
                AatK = Round5(ThisDoc.Comp.Dimens.A.nom - d)
                BatK = Round5(ThisDoc.Comp.Dimens.B.nom - d)

            Case Else
                xy = BodyAtK(ThisDoc.Comp.Dimens)
                AatK = xy.X
                BatK = xy.Y
        End Select


        ' The body constraint is applied only when trimming at K is enabled and the part's K.min
        ' is below the rule value; dc.A has to be set before CalcBody runs.
        If TabTrimAtK AndAlso ThisDoc.Comp.Dimens.K.min < ThisDoc.Rule.TrmAtK Then
            'set the calc to trim at K
            dc.A = AatK
            dc.CalcBody()
        End If


        Select Case ThisDoc.Calctype
            Case CompType.SOJ
                'K is used to define the fat pin offest in the J-LEAD packages
                ThisDoc.Comp.ErrCode = 80
                ' K.min is overwritten only after the trim check above has used it, so this value
                ' does not affect body trimming.
                ThisDoc.Comp.Dimens.K.min = ThisDoc.Comp.Dimens.T1.nom / 2
                TabY = 0
            Case CompType.SOT143
                'for SOT-143, the tab width is derived from W2 dimension and is not trimmed
                ThisDoc.Comp.ErrCode = 81
                ValueToRound = ThisDoc.Comp.Dimens.W2.min + 2 * ThisDoc.Proc.Goal.Side + SideTol   ' W2.min + 2*J + La tolerance                 
                ' For SOT143 the tab pad width uses W2 with the same side goal and SideTol as the
                ' signal pads.
                LandPatrn.Dimens.X2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                TabY = 0 ' not trimmed
            Case CompType.SOT223
                'for SOT-223, the tab width is derived from W2 dimension and is not trimmed
                ThisDoc.Comp.ErrCode = 81
                ValueToRound = ThisDoc.Comp.Dimens.W2.min + 2 * ThisDoc.Proc.Goal.Side + FatPinSideTol  ' W2.min + 2*J + La tolerance                 
                ' SOT223 uses the same formula, but with FatPinSideTol taken from the W2 range.
                LandPatrn.Dimens.X2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                TabY = 0 ' not trimmed
            Case CompType.SOTFL
                ThisDoc.Comp.ErrCode = 82
                'for SOT23-FL, the tab is trimmed on both sides 
                ThisDoc.Comp.Dimens.K.min = 0
                TabY = 0
            Case Else

                ThisDoc.Comp.ErrCode = 84
                'Check for Tab dimensions to set TabY and X2
                'set tab width here


                If ThisDoc.Comp.Misc.hasThermalTab Then 'true cases
                    ThisDoc.Comp.ErrCode = 85
                    ' With a thermal tab, the tab pad is sized from the maximum tab length and
                    ' width, each rounded down to the XYrnd grid.
                    ValueToRound = ThisDoc.Comp.Dimens.TabT.max
                    TabY = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                    ValueToRound = ThisDoc.Comp.Dimens.TabW.max
                    LandPatrn.Dimens.X2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                Else 'false assumption
                    ' Without a thermal tab, the sizes default to 70 percent of the nominal body
                    ' width and of the basic gap; for example B.nom 3.9 gives 2.73 before
                    ' rounding.
                    ValueToRound = 0.7 * ThisDoc.Comp.Dimens.B.nom
                    TabY = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                    ValueToRound = 0.7 * dc.Basic.g
                    LandPatrn.Dimens.X2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                End If

                ' Parts with fewer than three signal positions get no tab height.
                If ThisDoc.Comp.Pins.SigPos < 3 Then TabY = 0
        End Select

        ' CalcTab runs only when there is a thermal tab, and only after X2 has been set, because
        ' it reads X2 through dc.tabx.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            dc.tabx = LandPatrn.Dimens.X2
            dc.CalcTab()
        End If
        LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
        halfTabY = Round5(TabY / 2)

        ' A trim from any of the three constraints forces both pad shapes to the auto-trim shape
        ' and records the change.
        If dc.Basic.trim Or dc.Body.trim Or dc.Tab.trim Then
            ThisDoc.Comp.ErrCode = 105 'If you get this you are undercouting the trim

            If ThisDoc.Proc.Setting.PadShape <> ThisDoc.Proc.Setting.AutoTrimShape Then
                ThisDoc.Proc.Setting.PadShape = ThisDoc.Proc.Setting.AutoTrimShape
                LandPatrn.Warn.PadShapeChanged = True
            End If
            If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.AutoTrimShape Then
                ThisDoc.Proc.Setting.Pin1Shape = ThisDoc.Proc.Setting.AutoTrimShape
                LandPatrn.Warn.PadShapeChanged = True
            End If
        End If

        ' The best center, length, gap and span from DualCalc become the pad dimensions, and the
        ' trim flags become the warnings.
        LandPatrn.Dimens.C1 = dc.Best.c
        LandPatrn.Dimens.Y1 = dc.Best.y
        LandPatrn.Dimens.G1min = dc.Best.g
        LandPatrn.Dimens.Gmin = dc.gmin
        LandPatrn.Dimens.Gtmin = dc.gtmin
        LandPatrn.Dimens.Z1max = dc.Best.z
        LandPatrn.Warn.Trim4G = dc.Basic.trim
        LandPatrn.Warn.Trim4Body = dc.Body.trim
        LandPatrn.Warn.Trim4Tab = dc.Tab.trim

        Pin1Y = LandPatrn.Dimens.Y1
        ' When T2 is longer than T1, the pin 1 pad is lengthened by the difference as long as the
        ' remaining gap still meets minG; otherwise it grows only by what the gap can spare.
        ' Branches that copy T2 from T1 never take this path.
        If ThisDoc.Comp.Dimens.T2.max > ThisDoc.Comp.Dimens.T1.max Then
            x = Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T1.max)
            spc = (Round5(LandPatrn.Dimens.G1min - x))
            If spc >= ThisDoc.Rule.minG Then
                ' Example: T2.max 1.2 and T1.max 0.9 give x = 0.3; with G1min 1.0 and minG 0.2,
                ' spc is 0.7, so Pin1Y becomes Y1 + 0.3.
                Pin1Y = Round5(LandPatrn.Dimens.Y1 + x)
            Else
                ' Example: G1min 0.4 leaves spc at 0.1, below the 0.2 minimum, so the pad grows
                ' only by 0.4 − 0.2 = 0.2.
                Pin1Y = Round5(LandPatrn.Dimens.Y1 + Round5(LandPatrn.Dimens.G1min - ThisDoc.Rule.minG))
            End If
        End If

        LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)

        ' Shape 0 on either pad is checked with CanPadBeO against X1 and Y1. If that check fails,
        ' both shapes are set to 1 and the result is written into Trim4Obl and PadShapeChanged.
        If ThisDoc.Proc.Setting.PadShape = 0 Or ThisDoc.Proc.Setting.Pin1Shape = 0 Then
            LandPatrn.Warn.Trim4Obl = Not CanPadBeO(LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1)
            LandPatrn.Warn.PadShapeChanged = LandPatrn.Warn.Trim4Obl
            If LandPatrn.Warn.PadShapeChanged Then
                ThisDoc.Proc.Setting.PadShape = 1
                ThisDoc.Proc.Setting.Pin1Shape = 1
            End If
        End If
        'Calc primary family toe unconstrained 'end primary


        'Complete Normal Calculations
        ThisDoc.Comp.ErrCode = 140

        ' The courtyard length starts from the larger of the body maximum and the pad span; for
        ' example A.max 6.2, Z1max 6.9 and CYX 0.25 give 7.4, rounded up to CyRnd.
        If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ValueToRound = ThisDoc.Comp.Dimens.B.max + 2 * ThisDoc.Proc.Goal.CYX
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)


        ' The courtyard width is widened when the tab height plus the courtyard excess is larger
        ' than the body-based value.
        spc = TabY + 2 * ThisDoc.Proc.Goal.CYX
        If LandPatrn.Dimens.V2 < spc Then
            LandPatrn.Dimens.V2 = RoundUp(spc, ThisDoc.Draft.CyRnd)
        End If


        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        'Calc Secondary Pads(toe constrained)

        ThisDoc.Comp.ErrCode = 150
        ' The achieved fillets are worked back from the final pads. For SOJ the toe and heel
        ' formulas are exchanged, in line with the goals swapped earlier.
        Select Case ThisDoc.Calctype
            Case CompType.SOJ
                LandPatrn.Dimens.Heel.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + a)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + a / 2

                LandPatrn.Dimens.Toe.min = (ThisDoc.Comp.Dimens.S1.max - S - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + S / 2

                LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
                LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + SideTol / 2
            Case Else
                ' Example: C1 5.4, Y1 1.5, L1.min 5.8 and a 0.25 give a toe minimum of (6.9 −
                ' 6.05) / 2 = 0.425 and a maximum of 0.425 + 0.125 = 0.55.
                LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + a)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + a / 2

                LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - S - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + S / 2

                LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
                LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + SideTol / 2
        End Select

        'Calc Secondary Pads(toe constrained) 
        ThisDoc.Comp.ErrCode = 160
        ' The fillet results are rounded to 0.01, independently of the XYrnd grid.
        LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ' A shape still set to 0 after a shape-change warning takes the auto-trim shape.
        If ThisDoc.Proc.Setting.PadShape = 0 And LandPatrn.Warn.PadShapeChanged Then ThisDoc.Proc.Setting.PadShape = ThisDoc.Proc.Setting.AutoTrimShape
        If ThisDoc.Proc.Setting.Pin1Shape = 0 And LandPatrn.Warn.PadShapeChanged Then ThisDoc.Proc.Setting.Pin1Shape = ThisDoc.Proc.Setting.AutoTrimShape

        ThisDoc.Comp.ErrCode = 170
        'Setup For libgen 

        ss = ThisDoc.Comp.Dimens.Pitch
        tt = -ss
        ' gg is the X of the first pin column, half the pad center distance to the left of the
        ' origin.
        gg = -LandPatrn.Dimens.halfC1

        ThisDoc.Comp.ErrCode = 180
        Select Case ThisDoc.Calctype
            Case CompType.SOD
                ThisDoc.Comp.ErrCode = 181
                ' SOD has exactly two pins on the X axis: cathode "C" on the left and anode "A"
                ' mirrored on the right.
                ReDim ThisDoc.Comp.Pins.Pin(2)
                ThisDoc.Comp.Pins.B = 1
                z = 0.0#
                ThisDoc.Comp.Pins.Pin(1).Loc.X = gg
                ThisDoc.Comp.Pins.Pin(1).Loc.Y = z
                ThisDoc.Comp.Pins.Pin(1).bShow = True
                ThisDoc.Comp.Pins.Pin(1).Name = "C"

                gg = -gg
                ThisDoc.Comp.Pins.Pin(2).Loc.X = gg
                ThisDoc.Comp.Pins.Pin(2).Loc.Y = z
                ThisDoc.Comp.Pins.Pin(2).bShow = True
                ThisDoc.Comp.Pins.Pin(2).Name = "A"

                ThisDoc.Comp.Pins.TtlPos = 2

            Case CompType.SOT223
                ThisDoc.Comp.ErrCode = 183
                CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))

                ' SOT223 puts SigPos − 1 leads in one column and the tab opposite; for example
                ' SigPos 4 with a pitch of 2.3 places the leads at Y 2.3, 0 and −2.3.
                ThisDoc.Comp.Pins.B = ThisDoc.Comp.Pins.SigPos - 1
                z = Round5((ThisDoc.Comp.Pins.B - 1) * ss / 2)

                For i = 1 To ThisDoc.Comp.Pins.B
                    ThisDoc.Comp.Pins.Pin(i).Loc.X = gg
                    ThisDoc.Comp.Pins.Pin(i).Loc.Y = z

                    z = Round5(z - ss)
                Next i

                ' After the For loop ends, i is one past B, so the tab becomes the next pin,
                ' centered at Y 0 on the opposite column.
                ThisDoc.Comp.Pins.Pin(i).Loc.X = -gg
                ThisDoc.Comp.Pins.Pin(i).Loc.Y = 0
                ThisDoc.Comp.Pins.TtlPos = i
            Case Else

                ThisDoc.Comp.ErrCode = 184
                CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))
                ' The first Y is chosen so each column is centered; for example B 4 with a pitch
                ' of 1.27 starts at 1.905 and then steps down by the pitch.
                z = Round5((ThisDoc.Comp.Pins.B - 1) * ss / 2)

                For i = 1 To ThisDoc.Comp.Pins.B
                    ThisDoc.Comp.Pins.Pin(i).Loc.X = gg
                    ThisDoc.Comp.Pins.Pin(i).Loc.Y = z

                    ' Each second-column pin mirrors its partner through the origin, so pin
                    ' numbers run down the left column and back up the right one.
                    ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + i).Loc.X = -gg
                    ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + i).Loc.Y = -z

                    z = Round5(z - ss)
                Next i


                ' A thermal tab adds one more pin at the origin after the signal pins, and ReDim
                ' Preserve keeps the positions already assigned.
                i = ThisDoc.Comp.Pins.SigPos
                If ThisDoc.Comp.Misc.hasThermalTab Then
                    i = i + 1
                    ReDim Preserve ThisDoc.Comp.Pins.Pin(i)
                    ThisDoc.Comp.Pins.Pin(i).Loc.X = 0
                    ThisDoc.Comp.Pins.Pin(i).Loc.Y = 0
                End If
                ThisDoc.Comp.Pins.TtlPos = i
        End Select

        'Assign Pin Names()
        ThisDoc.Comp.ErrCode = 190
        ' Pin numbers are assigned only after every location is in place, and then the layout is
        ' updated; ErrCode returns to 0 only after both calls have returned.
        AssignPinNo()
        ThisDoc.Comp.ErrCode = 270


        UpdateSOLayout()
        ThisDoc.Comp.ErrCode = 0
    End Sub


End Module
