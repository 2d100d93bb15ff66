' Builds the land pattern for a four-sided leaded or leadless package (CQFP, QFN, QFP, PLC, LCC)
' from the component dimensions, process goals and rules held in ThisDoc. The calculation runs in
' a fixed order. First a fresh LandPatrn is created and the family-specific L/T/S inputs are
' normalised. Then tolerances and pad widths are derived, a QuadCalc instance is loaded and its
' basic, body and tab passes are run. Finally the pad shapes are switched if any pass trimmed, and
' the layout is refreshed. Module-level fields carry intermediate values between these steps, and
' ThisDoc.Comp.ErrCode records the stage reached, returning to 0 only when CalculateQuad runs to
' the end.
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Eight corner pin numbers: the first and last pin of each of the four side runs, filled at
    ''' the start of CalculateQuad.
    ''' </summary>
    Dim CornerPins(7) As Integer

    ''' <summary>
    ''' Scratch value handed to RoundDown; it is reassigned before every use.
    ''' </summary>
    Dim ValueToRound As Double
    ''' <summary>
    ''' Body size used for the body-trim pass; these come either from the nominal A/B or from
    ''' BodyAtK, depending on the package family.
    ''' </summary>
    Dim AatK As Double
    Dim BatK As Double
    ''' <summary>
    ''' Half the pin span between CornerPins(6) and CornerPins(7), used only by the LCC branch to
    ''' place pin 1.
    ''' </summary>
    Dim n As Double
    ''' <summary>
    ''' Pad extents copied back from LP after CalcBasic.
    ''' </summary>
    Dim PadExtentsA As Double
    Dim PadExtentsB As Double
    Dim DfltSym As String
    Dim Pin1Sym As String

    ''' <summary>
    ''' The pad calculator, recreated on every call so no basic, body or tab result carries over
    ''' from a previous component.
    ''' </summary>
    Dim LP As QuadCalc
    Dim CornerPinsLT As Integer
    Dim CornerPinsLB As Integer
    Dim CornerPinsBL As Integer
    Dim CornerPinsBR As Integer
    Dim CornerPinsRB As Integer
    Dim CornerPinsRT As Integer
    Dim CornerPinsTR As Integer
    Dim CornerPinsTL As Integer
    ''' <summary>
    ''' Tolerances from CalculateTol. InsideTol comes from the S1 range, OutsideTol from the L1
    ''' range and SideTol from the W1 range. The second row of pads reuses InsideTol and OutsideTol.
    ''' </summary>
    Dim InsideTol As Double
    Dim OutsideTol As Double
    Dim SideTol As Double
    ''' <summary>
    ''' Taken from TabF.nom.
    ''' </summary>
    Dim ChamferSide As Double
    Dim SilkRef As sRect
    Dim AssyRef As sRect
    Dim iTerm As Integer


#Region "Quad"
    ''' <summary>
    ''' Runs the whole quad land-pattern calculation, mutating ThisDoc.Comp, ThisDoc.Proc.Setting
    ''' and LandPatrn in place. Later steps read values written by earlier ones, so the order of the
    ''' stages matters.
    ''' </summary>
    Public Sub CalculateQuad()
        Dim bolKforTrimZone As Boolean = False
        ' A new sLandPat is made so that warnings and dimensions from any earlier calculation are
        ' dropped.
        LandPatrn = New sLandPat
        ThisDoc.Comp.Pins.PinPol = 0
        ThisDoc.Comp.ErrCode = 10
        LandPatrn.Dimens.Pitch = ThisDoc.Comp.Dimens.Pitch
        ' H and VE both take the maximum of H1.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = ThisDoc.Comp.Dimens.H1.max


        '************REQUIRED DIMENSIONS******************
        'Calculate Typical Values
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.min, ThisDoc.Comp.Dimens.A.max)
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.min, ThisDoc.Comp.Dimens.B.max)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
        ChamferSide = ThisDoc.Comp.Dimens.TabF.nom
        ' Total pin count is two A-sides plus two B-sides. For example, A=10 and B=8 gives 36.
        ThisDoc.Comp.Pins.SigPos = ((2 * ThisDoc.Comp.Pins.A) + (2 * ThisDoc.Comp.Pins.B))

        ' Pins run B along the first side, then A, B, A. With A=10 and B=8 the corners are 1, 8,
        ' 9, 18, 19, 26, 27 and 36.
        CornerPins(0) = 1
        CornerPins(1) = ThisDoc.Comp.Pins.B
        CornerPins(2) = CornerPins(1) + 1
        CornerPins(3) = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A
        CornerPins(4) = CornerPins(3) + 1
        CornerPins(5) = CornerPins(3) + ThisDoc.Comp.Pins.B
        CornerPins(6) = CornerPins(5) + 1
        CornerPins(7) = ThisDoc.Comp.Pins.SigPos
        CornerPinsLT = CornerPins(0)
        CornerPinsLB = CornerPins(1)
        CornerPinsBL = CornerPins(2)
        CornerPinsBR = CornerPins(3)
        CornerPinsRB = CornerPins(4)
        CornerPinsRT = CornerPins(5)
        CornerPinsTR = CornerPins(6)
        CornerPinsTL = CornerPins(7)

        ' The body-trim pass is possible only when a positive TrmAtK rule is set. Some families
        ' below force it off again.
        If ThisDoc.Rule.TrmAtK > 0 Then
            bolKforTrimZone = True
        Else : bolKforTrimZone = False
        End If

        Dim Sresults As sCompDimens
        Select Case ThisDoc.Calctype
            Case CompType.CQFP
                ThisDoc.Comp.Misc.Fid = False
                ThisDoc.Comp.Misc.hasThermalTab = False
                ThisDoc.Comp.ErrCode = 11
                ' Each family branch sets the prefix, family names and which process goal (toe or
                ' heel) applies to the outer and inner pad edges. Each branch also sets its own
                ' ErrCode, 11 to 15.
                ThisDoc.Comp.LandPrefix = CompType.CQFP
                ThisDoc.Comp.LogicFamily = CompType.CQFP
                ThisDoc.Comp.Family = ThisDoc.Comp.LandPrefix
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
            Case CompType.QFN
                ThisDoc.Comp.ErrCode = 12
                ThisDoc.Comp.Misc.Fid = False
                ThisDoc.Comp.LandPrefix = CompType.QFN
                If ThisDoc.Comp.Misc.PullBack Then
                    ' Pull-back parts get a "P" in front of the QFN prefix.
                    ThisDoc.Comp.LandPrefix = "P" & ThisDoc.Comp.LandPrefix
                End If
                ThisDoc.Comp.Family = CompType.QFN
                ThisDoc.Comp.LogicFamily = CompType.QFN
                bolKforTrimZone = False
                If ThisDoc.Comp.Misc.PullBack Then
                    'for PQFN, A/l1 dimension is a half pad dimension. Not the pad edge to pad edge. So for pad calc, have to calculate the nominal body dimensions
                    'with the condition that, for PQFN the l1 dimension is an all pad span measurement.
                    ThisDoc.Comp.Dimens.L1.min = ThisDoc.Comp.Dimens.A.min - (2 * ThisDoc.Comp.Dimens.PullBack)
                    ThisDoc.Comp.Dimens.L1.max = ThisDoc.Comp.Dimens.A.max - (2 * ThisDoc.Comp.Dimens.PullBack)
                    ThisDoc.Comp.Dimens.L2.min = ThisDoc.Comp.Dimens.B.min - (2 * ThisDoc.Comp.Dimens.PullBack)
                    ThisDoc.Comp.Dimens.L2.max = ThisDoc.Comp.Dimens.B.max - (2 * ThisDoc.Comp.Dimens.PullBack)
                    ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Pphy
                    ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Pphy
                    ThisDoc.Proc.Goal.Side = ThisDoc.Proc.Goal.Pphy
                Else
                    'Fnin L1 and L2
                    ThisDoc.Comp.Dimens.L1.min = ThisDoc.Comp.Dimens.A.min
                    ThisDoc.Comp.Dimens.L1.max = ThisDoc.Comp.Dimens.A.max
                    ThisDoc.Comp.Dimens.L2.min = ThisDoc.Comp.Dimens.B.min
                    ThisDoc.Comp.Dimens.L2.max = ThisDoc.Comp.Dimens.B.max
                    ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                    ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                End If
                ' CalcS returns its answer in the L1/T1/S1 fields of sCompDimens whatever pair it
                ' was given, so those fields are copied into L2/T2/S2 here.
                Sresults = CalcS(ThisDoc.Comp.Dimens.L2, ThisDoc.Comp.Dimens.T2)
                'i.e Sresults.L2 = ThisDoc.Comp.Dimens.L2
                ThisDoc.Comp.Dimens.L2.nom = Sresults.L1.nom
                ThisDoc.Comp.Dimens.L2.range = Sresults.L1.range
                ThisDoc.Comp.Dimens.T2.nom = Sresults.T1.nom
                ThisDoc.Comp.Dimens.T2.range = Sresults.T1.range
                ThisDoc.Comp.Dimens.S2.min = Sresults.S1.min
                ThisDoc.Comp.Dimens.S2.nom = Sresults.S1.nom
                ThisDoc.Comp.Dimens.S2.max = Sresults.S1.max
                ThisDoc.Comp.Dimens.S2.range = Sresults.S1.range
            Case CompType.QFP
                ThisDoc.Comp.ErrCode = 13
                ThisDoc.Comp.LandPrefix = CompType.QFP
                ThisDoc.Comp.LogicFamily = CompType.QFP
                ThisDoc.Comp.Family = ThisDoc.Comp.LandPrefix
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
            Case CompType.PLC
                ThisDoc.Comp.ErrCode = 14
                ThisDoc.Comp.Misc.Fid = False
                ThisDoc.Comp.Misc.hasThermalTab = False
                ThisDoc.Comp.LandPrefix = CompType.PLC
                ThisDoc.Comp.LogicFamily = CompType.PLC
                ThisDoc.Comp.Family = CompType.PLC
                bolKforTrimZone = False
                ' PLC reverses the goals: heel goes outside and toe goes inside.
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Heel
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Comp.Dimens.A2.half = CalcHalf(ThisDoc.Comp.Dimens.A2.nom)
                ThisDoc.Comp.Dimens.B2.half = CalcHalf(ThisDoc.Comp.Dimens.B2.nom)
                ' PLC terminal length is the lead span minus the A2 nominal. For example, an
                ' L1.max of 12.5 with an A2.nom of 11.0 gives a T1.max of 1.5. This must precede
                ' the CalcS call on L1/T1 below, which reads T1.
                ThisDoc.Comp.Dimens.T1.max = Round5(ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.A2.nom)
                ThisDoc.Comp.Dimens.T1.min = Round5(ThisDoc.Comp.Dimens.L1.min - ThisDoc.Comp.Dimens.A2.nom)
            Case CompType.LCC
                ThisDoc.Comp.ErrCode = 15
                ThisDoc.Comp.Misc.Fid = False
                ThisDoc.Comp.Misc.hasThermalTab = False
                ThisDoc.Comp.LandPrefix = CompType.LCC
                ThisDoc.Comp.Family = CompType.LCC
                ThisDoc.Comp.LogicFamily = CompType.LCC
                bolKforTrimZone = False
                ThisDoc.Comp.Pins.A = ThisDoc.Comp.Pins.A
                ThisDoc.Comp.Pins.B = ThisDoc.Comp.Pins.B
                ' Pin 1 is only placed here when PCBL.comp is empty. It is offset from
                ' CornerPins(6) by half that side's span rounded up: with corners 27 and 36, n is
                ' 4.5.
                n = (CornerPins(7) - CornerPins(6)) / 2
                If PCBL.comp = "" Then ThisDoc.Comp.Pins.Pin1Loc = CornerPins(6) + CInt(RoundUp(n, 1))
                ' For LCC the body A/B are replaced by the terminal spans L1/L2. This overwrites
                ' the A.nom and B.nom computed at the top, and those nominals are later used as
                ' AatK/BatK.
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.L1.min
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max
                ThisDoc.Comp.Dimens.A.nom = (ThisDoc.Comp.Dimens.A.max + ThisDoc.Comp.Dimens.A.min) / 2
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.L2.min
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.L2.max
                ThisDoc.Comp.Dimens.B.nom = (ThisDoc.Comp.Dimens.B.max + ThisDoc.Comp.Dimens.B.min) / 2
                ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
                ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
                Sresults = CalcS(ThisDoc.Comp.Dimens.L2, ThisDoc.Comp.Dimens.T2)
                'i.e Sresults.L2 = ThisDoc.Comp.Dimens.L2
                ThisDoc.Comp.Dimens.L2.nom = Sresults.L1.nom
                ThisDoc.Comp.Dimens.L2.range = Sresults.L1.range
                ThisDoc.Comp.Dimens.T2.nom = Sresults.T1.nom
                ThisDoc.Comp.Dimens.T2.range = Sresults.T1.range
                ThisDoc.Comp.Dimens.S2.min = Sresults.S1.min
                ThisDoc.Comp.Dimens.S2.nom = Sresults.S1.nom
                ThisDoc.Comp.Dimens.S2.max = Sresults.S1.max
                ThisDoc.Comp.Dimens.S2.range = Sresults.S1.range
        End Select

        ' From here the steps are common to all families.
        ThisDoc.Comp.ErrCode = 20
        'Calculate S for L1  formula S =L- 2T
        Sresults = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        'i.e Sresults.L1 = ThisDoc.Comp.Dimens.L1
        ThisDoc.Comp.Dimens.L1.nom = Sresults.L1.nom
        ThisDoc.Comp.Dimens.L1.range = Sresults.L1.range
        ThisDoc.Comp.Dimens.T1.nom = Sresults.T1.nom
        ThisDoc.Comp.Dimens.T1.range = Sresults.T1.range
        ThisDoc.Comp.Dimens.S1.min = Sresults.S1.min
        ThisDoc.Comp.Dimens.S1.nom = Sresults.S1.nom
        ThisDoc.Comp.Dimens.S1.max = Sresults.S1.max
        ThisDoc.Comp.Dimens.S1.range = Sresults.S1.range

        'We need these ranges for Pad Size Calcs.
        'Calculate the TOL for S of L1
        ThisDoc.Comp.ErrCode = 30
        ' Both tolerances must exist before the LP.Ref gap and span values are built further down.
        InsideTol = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ThisDoc.Comp.ErrCode = 40
        OutsideTol = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ThisDoc.Comp.ErrCode = 50
        ' L2/S2 are recomputed here using T1. This replaces the L2.nom, L2.range and S2 values
        ' written by the QFN and LCC branches, but leaves their T2 values.
        Sresults = CalcS(ThisDoc.Comp.Dimens.L2, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L2.nom = Sresults.L1.nom
        ThisDoc.Comp.Dimens.L2.range = Sresults.L1.range
        ThisDoc.Comp.Dimens.S2.min = Sresults.S1.min
        ThisDoc.Comp.Dimens.S2.nom = Sresults.S1.nom
        ThisDoc.Comp.Dimens.S2.max = Sresults.S1.max
        ThisDoc.Comp.Dimens.S2.range = Sresults.S1.range

        'Calculate W1 and other W values
        ThisDoc.Comp.ErrCode = 80
        ' W1 nominal, range and half feed SideTol and the pad width X1 below.
        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Comp.Dimens.W1.max)
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.ErrCode = 90
        ThisDoc.Comp.Dimens.W2.nom = (ThisDoc.Comp.Dimens.W2.min + ThisDoc.Comp.Dimens.W2.max) / 2
        ThisDoc.Comp.Dimens.W2.range = ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min
        'Half all the dimensions
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.L2.half = CalcHalf(ThisDoc.Comp.Dimens.L2.nom)
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)

        '*************END REQUIRED DIMENSIONS******************
        ThisDoc.Comp.ErrCode = 100
        SideTol = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' The pad width X1 is derived from the minimum lead width, the side goal and SideTol,
        ' rounded with XYrnd.
        LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)

        ' LCC gets no X2/Y2 here, so its tab size stays at whatever the fresh LandPatrn holds.
        If ThisDoc.Calctype <> CompType.LCC Then
            If ThisDoc.Comp.Misc.hasThermalTab Then
                ValueToRound = ThisDoc.Comp.Dimens.TabT.max
                LandPatrn.Dimens.Y2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                ValueToRound = ThisDoc.Comp.Dimens.TabW.max
                LandPatrn.Dimens.X2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            Else
                ' Without a thermal tab, the centre pad defaults to 70% of the nominal body,
                ' rounded down. For example, a B.nom of 10.0 gives a Y2 of 7.0 before rounding to
                ' XYrnd.
                ValueToRound = 0.7 * ThisDoc.Comp.Dimens.B.nom
                LandPatrn.Dimens.Y2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                ValueToRound = 0.7 * ThisDoc.Comp.Dimens.A.nom
                LandPatrn.Dimens.X2 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            End If
        End If


        '***********************BASIC LAND PATTERN CALCULATION***************************
        ThisDoc.Comp.ErrCode = 110
        LP = New QuadCalc
        ' Warnings are cleared before any trim flags are raised below.
        ClearWarnings()
        'check for 0 G
        If ThisDoc.Comp.Pins.A > 2 Or _
            ThisDoc.Comp.Pins.B > 2 Then
            ThisDoc.Comp.ErrCode = 120
            Dim newX1 As Double
            newX1 = LandPatrn.Dimens.Pitch - ThisDoc.Rule.minG
            If newX1 < LandPatrn.Dimens.X1 Then
                ThisDoc.Comp.ErrCode = 121
                ValueToRound = newX1
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True 'Illustrator AutoTrim is set to Side!
            End If
        End If

        ' The corner radius may not exceed half the pad width. When it is clamped, TrimRadius is
        ' raised unless both pad shapes are 0.
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
        If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then
            ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
            If ThisDoc.Proc.Setting.PadShape = 0 And ThisDoc.Proc.Setting.Pin1Shape = 0 Then
            Else : LandPatrn.Warn.TrimRadius = True
            End If
            'expressly disable auto trim if more areas to trim
            If ThisDoc.Proc.Setting.AutoTrimShape = 0 And LandPatrn.Warn.PadShapeChanged Then
                LandPatrn.Warn.TrimRadius = True
            End If
        End If
        ' LP is loaded with pitch, rounding, spacing rules, pin counts and width before CalcBasic
        ' reads them.
        LP.pitchA = LandPatrn.Dimens.Pitch
        LP.pitchB = LandPatrn.Dimens.Pitch
        LP.cornerRad = ThisDoc.Proc.Setting.CornerRad
        LP.cRnd = ThisDoc.Proc.Setting.CornerRadius
        LP.xyRnd = ThisDoc.Proc.Setting.XYrnd
        LP.minSpcG = ThisDoc.Rule.minG
        LP.minSpcGt = ThisDoc.Rule.minGt
        LP.pinsA = ThisDoc.Comp.Pins.A
        LP.pinsB = ThisDoc.Comp.Pins.B
        LP.x = LandPatrn.Dimens.X1
        ' The inner gap is the maximum S minus twice the inside goal minus InsideTol. The outer
        ' span is the minimum L plus twice the outside goal plus OutsideTol. For example, an
        ' L1.min of 10.0, an outside goal of 0.3 and an OutsideTol of 0.1 give z1 = 10.7.
        LP.Ref.g1 = ThisDoc.Comp.Dimens.S1.max - (2 * ThisDoc.Proc.Goal.Inside) - InsideTol
        LP.Ref.z1 = ThisDoc.Comp.Dimens.L1.min + (2 * ThisDoc.Proc.Goal.Outside) + OutsideTol
        LP.Ref.g2 = ThisDoc.Comp.Dimens.S2.max - (2 * ThisDoc.Proc.Goal.Inside) - InsideTol
        LP.Ref.z2 = ThisDoc.Comp.Dimens.L2.min + (2 * ThisDoc.Proc.Goal.Outside) + OutsideTol
        'Break to Basic calculation

        LP.CalcBasic()
        ' PadShapeChanged is overwritten with the basic trim result, replacing any value set
        ' above.
        LandPatrn.Warn.PadShapeChanged = LP.Basic.trim
        PadExtentsA = LP.extentsA
        PadExtentsB = LP.extentsB
        ThisDoc.Comp.ErrCode = 120
        'Special Case for PLC
        Select Case ThisDoc.Calctype
            Case CompType.PLC
                ThisDoc.Comp.ErrCode = 121
                ' For PLC, K.min is set to half the nominal terminal length before the body stage,
                ' which hands the whole Dimens structure to BodyAtK.
                ThisDoc.Comp.Dimens.K.min = ThisDoc.Comp.Dimens.T1.nom / 2
        End Select

        '*****************BODY LAND PATTERN CALCULATION*************
        ThisDoc.Comp.ErrCode = 150
        Dim Kresults As sLoc
        ' QFN and LCC take the nominal body and never run the body pass. CQFP also takes the
        ' nominal body, while QFP and PLC get their A/B from BodyAtK.
        If ThisDoc.Calctype = CompType.QFN Or _
           ThisDoc.Calctype = CompType.LCC Then
            ThisDoc.Comp.ErrCode = 171
            AatK = ThisDoc.Comp.Dimens.A.nom
            BatK = ThisDoc.Comp.Dimens.B.nom
        Else
            If ThisDoc.Calctype = CompType.CQFP Then
                ThisDoc.Comp.ErrCode = 172
                AatK = ThisDoc.Comp.Dimens.A.nom
                BatK = ThisDoc.Comp.Dimens.B.nom
            Else
                ThisDoc.Comp.ErrCode = 173
                Kresults = BodyAtK(ThisDoc.Comp.Dimens)
                AatK = Kresults.X
                BatK = Kresults.Y
            End If
            ' The body pass runs only when trimming by K is still enabled and K.min falls inside
            ' TrmAtK. Of the families reaching here, PLC always has it disabled.
            If bolKforTrimZone Then
                'Only attempt a body calculation if K min is closer to the pad than what the customer has specified
                If ThisDoc.Comp.Dimens.K.min < ThisDoc.Rule.TrmAtK Then
                    LP.A = AatK
                    LP.B = BatK
                    LP.CalcBody() 'Calculate the body outline, Which will be inset from the inner Tx * 4
                End If
            End If
        End If

        '****************Tab Pad*************
        ThisDoc.Comp.ErrCode = 180
        ' The tab pass needs X2/Y2 already set above. CQFP, PLC and LCC have hasThermalTab forced
        ' off, so they never run it.
        If ThisDoc.Comp.Misc.hasThermalTab Then
            LP.tabx = LandPatrn.Dimens.X2
            LP.taby = LandPatrn.Dimens.Y2
            LP.CalcTab()
        End If
        ' The half sizes are taken after CalcTab, whatever the path.
        LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)
        LandPatrn.Dimens.halfY2 = CalcHalf(LandPatrn.Dimens.Y2)

        ThisDoc.Comp.ErrCode = 190
        'Check to see if it needs to trim and change to the next shape
        If LP.Basic.trim Or LP.Body.trim Or LP.Tab.trim Then
            ThisDoc.Comp.ErrCode = 105
            If ThisDoc.Proc.Setting.PadShape <> ThisDoc.Proc.Setting.AutoTrimShape Then
                ThisDoc.Proc.Setting.PadShape = ThisDoc.Proc.Setting.AutoTrimShape
                LandPatrn.Warn.PadShapeChanged = True
            End If

            If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.AutoTrimShape Then
                ThisDoc.Proc.Setting.Pin1Shape = ThisDoc.Proc.Setting.AutoTrimShape
                LandPatrn.Warn.PadShapeChanged = True
            End If
        End If

        '*******Comp values Array Calculations*******
        ThisDoc.Comp.ErrCode = 270
        'Add values and concatenate array string for display
        CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))

        ThisDoc.Comp.ErrCode = 380
        ' The layout is refreshed last so it sees the final LandPatrn and the shape settings.
        UpdateQuadLayout()

        ' Zero marks a completed run; any other value shows the last stage entered.
        ThisDoc.Comp.ErrCode = 0

    End Sub

#End Region

End Module
