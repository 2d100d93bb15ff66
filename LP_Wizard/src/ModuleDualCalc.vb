' Computes the land pattern for a two-terminal flat-lead diode body (SODFL) and passes every other
' dual-row type to CalcSO_. CalcSODFL turns the package's min/max dimensions into nominal and
' tolerance values, then into pad sizes, pad spacing and courtyard. It stores these in LandPatrn,
' places the two pins and calls UpdateSODFLLayout. That routine clears the old drawing, then
' builds padstacks and names in UpdateSODFLPins and graphics in UpdateSODFLArt. The routines share
' state through ThisDoc, LandPatrn and the module fields, so the layout step needs Dimens and the
' pin list filled first.
Imports LP_Misc.Rounding

Partial Module ModuleDualCalc

    ''' <summary>
    ''' Body width and length less the lead's horizontal run at the 10 degree pin angle, set in
    ''' CalcSODFL.
    ''' </summary>
    Dim AatK As Double
    Dim BatK As Double
    Dim ValueToRound As Double
    Dim polsize As Double
    ''' <summary>
    ''' Pad symbol picked in UpdateSODFLPins; the second padstack keeps this value when neither of
    ''' its own symbol tests matches.
    ''' </summary>
    Dim DfltSym As String
    Dim Pin1Sym As String
    Dim TabY As Double
    Dim halfTabY As Double
    Dim Pin1Y As Double
    Dim ChamferSide As Double
    Dim SideTol As Double
    Dim FatPinSideTol As Double
    Dim spc As Double
    Dim n As Double
    Dim x As Double
    Dim SOT143FatPinOffset As Double
    Dim SOT143FatPin As Integer
    Dim SilkRef As LPCore.Data.Structures.sRect
    Dim AssyRef As LPCore.Data.Structures.sRect
    Dim iTerm As Integer

    ''' <summary>
    ''' Chooses the calculation by ThisDoc.Calctype: only SODFL takes the diode path, and any other
    ''' dual type goes to CalcSO_.
    ''' </summary>
    Public Sub CalculateDual()

        If ThisDoc.Calctype = CompType.SODFL Then
            CalcSODFL()
            Exit Sub
        Else
            CalcSO_()
        End If

    End Sub

    Private Sub CalcSODFL()

        Dim basicSpcW1 As PairCalc1
        Dim basicSpcW2 As PairCalc2
        Dim Pin1Rot As Integer
        Dim i As Double
        Dim k As Double
        Dim z1max As Double
        Dim T1 As Double
        Dim GapTol As Double
        Dim LenTol As Double
        Dim K_angle As Double
        Dim size As sCompDimens
        Dim FP As Boolean = False
        Dim PinAngle As Integer

        ' A fresh pattern is made on each run, so no pad, goal or warning from an earlier
        ' calculation survives.
        LandPatrn = New LPCore.Data.Structures.sLandPat

        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H
        ' Nominals are the midpoint of min and max, e.g. A from 2.5 to 2.7 gives A.nom 2.6.
        ThisDoc.Comp.Dimens.A.nom = (ThisDoc.Comp.Dimens.A.max + ThisDoc.Comp.Dimens.A.min) / 2
        ThisDoc.Comp.Dimens.B.nom = (ThisDoc.Comp.Dimens.B.max + ThisDoc.Comp.Dimens.B.min) / 2
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
        FP = False

        ThisDoc.Proc.Setting.PadShape = PadShape.Rect
        ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect
        ThisDoc.Proc.Setting.AutoTrimShape = PadShape.Rect
        ' ErrCode moves through stage markers (10, 20, 30 and on) as the calculation advances. It
        ' is set to 0 only when the method ends normally, so a nonzero value shows the last stage
        ' reached.
        ThisDoc.Comp.ErrCode = 10
        ThisDoc.Comp.LandPrefix = CompType.SODFL
        ThisDoc.Comp.LogicFamily = "DIO"
        ThisDoc.Comp.Family = "SODFL Diode"
        ' Outer pad edges take the toe goal and inner edges the heel goal.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
        ThisDoc.Comp.Misc.Polarized = True
        ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        ThisDoc.Comp.ErrCode = 20

        ' CalcS takes L1 and the first terminal length T1 and returns nominal and range values
        ' plus the gap S1 between terminals. These are copied back into the component dimensions.
        size = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L1.nom = size.L1.nom
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(size.L1.nom)
        ThisDoc.Comp.Dimens.L1.range = size.L1.range
        ThisDoc.Comp.Dimens.T1.nom = size.T1.nom
        ThisDoc.Comp.Dimens.T1.range = size.T1.range
        ThisDoc.Comp.Dimens.S1.min = size.S1.min
        ThisDoc.Comp.Dimens.S1.nom = size.S1.nom
        ThisDoc.Comp.Dimens.S1.max = size.S1.max
        ThisDoc.Comp.Dimens.S1.range = size.S1.range

        'Calculate S1 tolerance
        GapTol = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' i is the minimum inner gap on the pin 1 side, worked from S1.max, the heel goal and the
        ' combined S1 tolerance.
        i = CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, GapTol)

        'Calculate L1 Tolerance
        LenTol = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' z1max is the maximum outer pad span, worked from the shortest body length L1.min, the
        ' toe goal and the L1 tolerance.
        z1max = CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, LenTol)

        'Calculate S2
        size = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T2)
        ThisDoc.Comp.Dimens.T2.nom = size.T1.nom
        ThisDoc.Comp.Dimens.T2.range = size.T1.range
        ThisDoc.Comp.Dimens.S2.min = size.S1.min
        ThisDoc.Comp.Dimens.S2.nom = size.S1.nom
        ThisDoc.Comp.Dimens.S2.max = size.S1.max
        ThisDoc.Comp.Dimens.S2.range = size.S1.range

        'Calculate S2 tolerance
        GapTol = CalculateTol(ThisDoc.Comp.Dimens.S2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        k = CalculateGmin(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Proc.Goal.Inside, GapTol)

        ThisDoc.Comp.ErrCode = 30
        ThisDoc.Comp.Dimens.W1.nom = (ThisDoc.Comp.Dimens.W1.min + ThisDoc.Comp.Dimens.W1.max) / 2
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.W2.nom = (ThisDoc.Comp.Dimens.W2.min + ThisDoc.Comp.Dimens.W2.max) / 2
        ThisDoc.Comp.Dimens.W2.range = ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min
        ThisDoc.Comp.Dimens.W2.half = CalcHalf(ThisDoc.Comp.Dimens.W2.nom)

        ' Pad widths X1 and X2 come from the smallest terminal widths W1.min and W2.min plus the
        ' side goal and tolerance. Each is rounded to the XY grid.
        SideTol = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ValueToRound = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
        SideTol = CalculateTol(ThisDoc.Comp.Dimens.W2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ValueToRound = CalculateXref(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.X2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        ThisDoc.Comp.ErrCode = 40
        ClearWarnings()

        ' Unequal gaps mean the two terminals differ, so PairCalc2 solves both pad lengths and
        ' both spacings. Equal gaps use PairCalc1, and its single result is copied to both sides.
        If i <> k Then
            basicSpcW2 = New PairCalc2
            basicSpcW2.Ref.g1 = i
            basicSpcW2.Ref.g2 = k
            basicSpcW2.Ref.z = z1max
            basicSpcW2.minSpc = ThisDoc.Rule.minG
            basicSpcW2.xyRnd = ThisDoc.Proc.Setting.XYrnd
            basicSpcW2.cRnd = ThisDoc.Proc.Setting.CornerRadius
            basicSpcW2.CalcBasic()
            LandPatrn.Dimens.C1 = basicSpcW2.Basic.c1
            LandPatrn.Dimens.Y1 = basicSpcW2.Basic.y1
            LandPatrn.Dimens.C2 = basicSpcW2.Basic.c2
            LandPatrn.Dimens.Y2 = basicSpcW2.Basic.y2
            LandPatrn.Dimens.G1min = basicSpcW2.Basic.g1
            LandPatrn.Dimens.G2min = basicSpcW2.Basic.g2
            LandPatrn.Dimens.Z1max = basicSpcW2.Basic.z
            LandPatrn.Warn.Trim4G = basicSpcW2.Basic.trim
            LandPatrn.Dimens.Gmin = basicSpcW2.g
        Else
            basicSpcW1 = New PairCalc1
            basicSpcW1.Ref.g = i
            basicSpcW1.Ref.z = z1max
            basicSpcW1.minSpc = ThisDoc.Rule.minG
            basicSpcW1.xyRnd = ThisDoc.Proc.Setting.XYrnd
            basicSpcW1.cRnd = ThisDoc.Proc.Setting.CornerRadius
            basicSpcW1.CalcBasic()
            LandPatrn.Dimens.C1 = basicSpcW1.Basic.c
            LandPatrn.Dimens.C2 = basicSpcW1.Basic.c
            LandPatrn.Dimens.Y1 = basicSpcW1.Basic.y
            LandPatrn.Dimens.Y2 = basicSpcW1.Basic.y
            LandPatrn.Dimens.G1min = basicSpcW1.Basic.g
            LandPatrn.Dimens.G2min = basicSpcW1.Basic.g
            LandPatrn.Dimens.Z1max = basicSpcW1.Basic.z
            LandPatrn.Warn.Trim4G = basicSpcW1.Basic.trim
            LandPatrn.Dimens.Gmin = basicSpcW1.g
        End If

        ' C1 and C2 are halved here. From this point they are the distances from the origin to
        ' each pad center, which is where the pins are placed below.
        LandPatrn.Dimens.C1 = CalcHalf(LandPatrn.Dimens.C1)
        LandPatrn.Dimens.C2 = CalcHalf(LandPatrn.Dimens.C2)
        LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
        LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)
        LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)
        LandPatrn.Dimens.halfY1 = CalcHalf(LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)
        LandPatrn.Dimens.halfY2 = CalcHalf(LandPatrn.Dimens.Y2)

        PinAngle = 10 'default for Dual flat leads

        ' The degrees-to-radians factor converts the pin angle. With H1.max 1.0, tan(10°) is about
        ' 0.176. So A.nom 2.6 gives AatK as Round5 of 2.424.
        K_angle = PinAngle * 0.017453292519943295
        T1 = Math.Tan(K_angle) * ThisDoc.Comp.Dimens.H1.max
        AatK = Round5(ThisDoc.Comp.Dimens.A.nom - T1)
        BatK = Round5(ThisDoc.Comp.Dimens.B.nom - T1)

        ThisDoc.Comp.Dimens.K.min = 0
        ThisDoc.Comp.Misc.hasThermalTab = False
        TabY = 0

        'Calculate V1
        ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        ' Courtyard length is the outer pad span plus the courtyard excess on both ends, rounded
        ' up to the courtyard grid.
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        'Calculate V2
        'Find the largest X
        If LandPatrn.Dimens.X2 > LandPatrn.Dimens.X1 Then
            n = LandPatrn.Dimens.X2
        Else
            n = LandPatrn.Dimens.X1
        End If

        'if B.max > n then B.max is the larger
        If ThisDoc.Comp.Dimens.B.max > n Then
            ValueToRound = ThisDoc.Comp.Dimens.B.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = n + 2 * ThisDoc.Proc.Goal.CYX
        End If

        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        'Calculate the Assy Otl
        ThisDoc.Comp.ErrCode = 150

        ' 2*C1 + Y1 is the outer pad span, so the toe is half of that span less the longest lead
        ' extent (L1.min + LenTol). The max toe adds half the tolerance.
        LandPatrn.Dimens.Toe.min = ((2 * LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1) - (ThisDoc.Comp.Dimens.L1.min + LenTol)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + (LenTol / 2)
        ' 2*C1 - Y1 is the inner pad gap, so the heel is half of what remains between S1.max less
        ' tolerance and that gap.
        LandPatrn.Dimens.Heel.min = ((ThisDoc.Comp.Dimens.S1.max - GapTol - ((2 * LandPatrn.Dimens.C1) - LandPatrn.Dimens.Y1)) / 2)
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + GapTol / 2
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + (SideTol / 2)

        ThisDoc.Comp.ErrCode = 160

        ' Achieved fillet values are rounded to 0.01 only for reporting. The pad dimensions above
        ' are not changed.
        LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ThisDoc.Comp.ErrCode = 170

        ' A pad that is wider in X than in Y is rotated 90 degrees.
        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
            Pin1Rot = 90
        Else
            Pin1Rot = 0
        End If

        ' The pin array is sized to index 2, and slots 1 and 2 are used. Pins.B is reset to 1
        ' here, replacing the SigPos/2 value set earlier.
        ReDim ThisDoc.Comp.Pins.Pin(2)
        ThisDoc.Comp.Pins.B = 1
        ' Pin 1 is the cathode "C" on the negative X side, and pin 2 is the anode "A" on the
        ' positive side.
        ThisDoc.Comp.Pins.Pin(1).Loc.X = -LandPatrn.Dimens.C1
        ThisDoc.Comp.Pins.Pin(1).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(1).bShow = True
        ThisDoc.Comp.Pins.Pin(1).Name = "C"
        ThisDoc.Comp.Pins.Pin(1).Rot = Pin1Rot

        If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then
            Pin1Rot = 90
        Else
            Pin1Rot = 0
        End If

        ThisDoc.Comp.Pins.Pin(2).Loc.X = LandPatrn.Dimens.C2
        ThisDoc.Comp.Pins.Pin(2).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(2).bShow = True
        ThisDoc.Comp.Pins.Pin(2).Name = "A"
        ThisDoc.Comp.Pins.Pin(2).Rot = Pin1Rot

        ' update the pin count description
        ThisDoc.Comp.Pins.TtlPos = 2

        ThisDoc.Comp.ErrCode = 190
        ' Pin numbering runs after positions and names are set, and before the layout that reads
        ' them.
        AssignPinNo()

        ThisDoc.Comp.ErrCode = 270
        UpdateSODFLLayout()

        ThisDoc.Comp.ErrCode = 0

    End Sub

    ''' <summary>
    ''' Clears the artwork, goals, component views and dimension points before rebuilding them. Pins
    ''' must come first because the artwork reads the padstacks and LandRef.
    ''' </summary>
    Public Sub UpdateSODFLLayout()

        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdateSODFLPins()
        UpdateSODFLArt()

    End Sub

    Private Sub UpdateSODFLPins()

        ' The description and land name are built only when PCBL.comp is empty. The name is the
        ' prefix, L1 and B nominals, an optional "X" plus height, and the suffix.
        If PCBL.comp = "" Then
            Dim descsigpins As String = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            Dim descpins As String = ThisDoc.Comp.Pins.Ttl.ToString("0")
            Dim descsigpos As String = ThisDoc.Comp.Pins.SigPos.ToString("0")
            Dim descpos As String = ThisDoc.Comp.Pins.TtlPos.ToString("0")

            ThisDoc.plb.desc = ThisDoc.Comp.Family & ";"
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) & " W X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.B.nom) & " L X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H body"

            ThisDoc.plb.land = ThisDoc.Comp.LandPrefix
            ThisDoc.plb.land = ThisDoc.plb.land & mm2d(ThisDoc.Comp.Dimens.L1.nom) & mm2d(ThisDoc.Comp.Dimens.B.nom)
            If ThisDoc.HinName Then ThisDoc.plb.land = ThisDoc.plb.land & "X" & mm2c(ThisDoc.Comp.Dimens.H1.max)
            ThisDoc.plb.land = ThisDoc.plb.land & ThisDoc.eSufx

            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        Dim pin As Integer = 0
        Dim R As Double

        ' The corner radius is capped at half the pad width, then at half its height. TrimRadius
        ' records whether any cap applied. For example, CornerRad 0.3, halfX2 0.25 and halfY2 0.4
        ' give R 0.25 with TrimRadius True, and the second test keeps it.
        R = ThisDoc.Proc.Setting.CornerRad
        If R > LandPatrn.Dimens.halfX2 Then

            LandPatrn.Warn.TrimRadius = True
            R = LandPatrn.Dimens.halfX2

        Else

            LandPatrn.Warn.TrimRadius = False
            R = ThisDoc.Proc.Setting.CornerRad

        End If
        If R > LandPatrn.Dimens.halfY2 Then

            LandPatrn.Warn.TrimRadius = True
            R = LandPatrn.Dimens.halfY2

        ElseIf Not LandPatrn.Warn.TrimRadius Then

            LandPatrn.Warn.TrimRadius = False
            R = ThisDoc.Proc.Setting.CornerRad

        End If

        ' Rounded corners take priority. Otherwise the symbol is square when X1 equals Y1, and
        ' rectangular when it does not.
        If ThisDoc.Proc.Setting.CornerRad > 0 Then
            DfltSym = Shape.RndRect.sym
        ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
            DfltSym = Shape.Sqr.sym
        Else
            DfltSym = Shape.Rect.sym
        End If
        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)

        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
        LandPatrn.TabStackArt = Nothing

        LandPatrn.PadStacks(pin).Sym = DfltSym

        ' The padstack is always given the Y2 and X2 sizes in the order chosen here. When Y2 is
        ' larger the pad is unrotated; otherwise the sizes are swapped with a 90 degree angle.
        If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
            CreateSMPadstack(pin, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y2, False, R, 0, True)
        Else
            CreateSMPadstack(pin, LandPatrn.Dimens.Y2, LandPatrn.Dimens.X2, True, R, 90, True)
        End If
        ' Stack 0 is the default stack, "dflt", and both pins point to it until pin 1 is given its
        ' own.
        ReDim LandPatrn.LandRef.Stacks(pin)
        LandPatrn.LandRef.Stacks(pin).Pins = "dflt"
        LandPatrn.LandRef.Stacks(pin).Name = LandPatrn.PadStacks(pin).Name
        LandPatrn.LandRef.Stacks(pin).Sym = LandPatrn.PadStacks(pin).Sym
        LandPatrn.Pins(2).iStk = pin
        LandPatrn.Pins(1).iStk = pin

        ThisDoc.Comp.ErrCode = 330

        ' When both pads have equal X and Y, the one default stack serves both pins. Otherwise pin
        ' 1 gets a second stack sized from X1 and Y1.
        If LandPatrn.Dimens.X2 = LandPatrn.Dimens.X1 And LandPatrn.Dimens.Y2 = LandPatrn.Dimens.Y1 Then

        Else

            pin += 1

            ' Same radius cap as above, here against pin 1's half sizes, and TrimRadius is
            ' re-evaluated from scratch.
            R = ThisDoc.Proc.Setting.CornerRad
            If R > LandPatrn.Dimens.halfX1 Then

                LandPatrn.Warn.TrimRadius = True
                R = LandPatrn.Dimens.halfX1

            Else

                LandPatrn.Warn.TrimRadius = False
                R = ThisDoc.Proc.Setting.CornerRad

            End If
            If R > LandPatrn.Dimens.halfY1 Then

                LandPatrn.Warn.TrimRadius = True
                R = LandPatrn.Dimens.halfY1

            ElseIf Not LandPatrn.Warn.TrimRadius Then

                LandPatrn.Warn.TrimRadius = False
                R = ThisDoc.Proc.Setting.CornerRad

            End If

            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                DfltSym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                DfltSym = Shape.Sqr.sym
            End If
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
            LandPatrn.TabStackArt = Nothing

            LandPatrn.PadStacks(pin).Sym = DfltSym

            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                CreateSMPadstack(pin, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, R, 0, True)
            Else
                CreateSMPadstack(pin, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, R, 90, True)
            End If
            ' Preserve keeps the "dflt" entry at index 0 while the pin 1 entry is added at index
            ' 1.
            ReDim Preserve LandPatrn.LandRef.Stacks(pin)
            LandPatrn.LandRef.Stacks(pin).Pins = "pin_1"
            LandPatrn.LandRef.Stacks(pin).Name = LandPatrn.PadStacks(pin).Name
            LandPatrn.LandRef.Stacks(pin).Sym = LandPatrn.PadStacks(pin).Sym
            LandPatrn.Pins(1).iStk = pin

        End If

        ' The second-pad values C2, X2 and Y2 are written into LandRef only when they differ from
        ' the first pad's values.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2
        If LandPatrn.Dimens.C2 <> LandPatrn.Dimens.C1 Then LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2
        If LandPatrn.Dimens.X2 <> LandPatrn.Dimens.X1 Then LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        If LandPatrn.Dimens.Y2 <> LandPatrn.Dimens.Y1 Then LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2

        RetreiveStackNames()
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    Private Sub UpdateSODFLArt()

        ' polsize is 1 in millimeter or micrometer units, and 1.27 in other units.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            polsize = 1
        Else
            polsize = 1.27
        End If

        ' Each optional layer is drawn only when its line width or text height is positive. Goals,
        ' assembly outline, land dimensions and the three body views are always added.
        If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtl()
        If ThisDoc.Draft.CyLn > 0 Then
            AddCY(ThisDoc.Draft.XonCY)
        End If

        AddSODFLGoals()
        LandPatrn.Warn.SilkOtl = False
        ' R1 and R2 are zeroed before silk drawing, so values from a previous build do not carry
        ' over.
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0
        If ThisDoc.Draft.SilkLn > 0 Then
            AddSODFLSilk()
        End If
        If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Comp.Dimens.B.nom)

        AddSODFLAsyOtl()
        AddSODFLLandDimens()

        AddSODFLCompTop()
        AddSO_FLCompFront()
        AddSO_FLCompSide()

        ThisDoc.Comp.ErrCode = 0

    End Sub

    Private Sub AddSODFLGoals()

        ' Add goals
        Dim loc As LPCore.Data.Structures.sLoc
        loc.X = 0
        loc.Y = 0

        Dim rect As LPCore.Data.Structures.sRect
        ' The body goal is an A.nom by B.nom rectangle centered on the origin.
        rect.size.H = ThisDoc.Comp.Dimens.B.nom
        rect.size.W = ThisDoc.Comp.Dimens.A.nom

        CreateGoals(loc, Shape.Rect.sym, rect.size, 0)

        ' do the pins

        'Pin 1 first
        rect.size.W = ThisDoc.Comp.Dimens.T1.nom
        ' Each terminal goal is T wide and W high. Its center is at L1.half less half of T, which
        ' puts the outer edge at the body end. For example, L1.half 1.8 and T1.nom 0.6 give Round5
        ' of 1.5, placed at -1.5 for pin 1.
        rect.size.H = ThisDoc.Comp.Dimens.W1.nom
        rect.size.halfW = rect.size.W / 2
        x = Round5(ThisDoc.Comp.Dimens.L1.half - rect.size.halfW)
        loc.X = -x
        loc.Y = 0
        rect.size.H = rect.size.H
        rect.size.W = rect.size.W
        CreateGoals(loc, Shape.Rect.sym, rect.size, 0)

        ' The second terminal uses T2 and W2, with the same L1.half, mirrored to positive X to
        ' match pin 2.
        rect.size.W = ThisDoc.Comp.Dimens.T2.nom
        rect.size.H = ThisDoc.Comp.Dimens.W2.nom
        rect.size.halfW = rect.size.W / 2
        x = Round5(ThisDoc.Comp.Dimens.L1.half - rect.size.halfW)
        loc.X = x
        loc.Y = 0
        rect.size.H = rect.size.H
        rect.size.W = rect.size.W
        CreateGoals(loc, Shape.Rect.sym, rect.size, 0)

    End Sub

End Module
