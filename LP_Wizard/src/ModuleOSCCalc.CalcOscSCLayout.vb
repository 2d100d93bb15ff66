Imports LP_Misc.Rounding

Partial Module ModuleOSCCalc

    Private ValueToRound As Double
    Private PadExtentsB As Double
    Private CornerPins() As Integer

    ''' <summary>
    ''' Works out a two-column land pattern with B pads per column. ErrCode is set before each stage
    ''' so that a failure leaves the last stage reached in it; it is reset to 0 only on success.
    ''' </summary>
    Public Sub CalcOsc_SC()

        Dim StkIdx As Integer
        Dim PinIdx As Integer
        Dim OppIdx As Integer

        Dim Pin1Alt As Boolean = False

        Dim G1old As Double

        Dim psLTol As Double
        Dim psWTol As Double
        Dim psSTol As Double

        ' this procedure supports the following features:

        ' Handles zero or negative goals (at least through ipc 7251 values)
        ' automatically recalculates G and X dimensions if minimum clearances
        ' cannot be maintained.

        LandPatrn = New LPCore.Data.Structures.sLandPat

        ThisDoc.Comp.LandPrefix = CompType.OSC & "SC"
        ThisDoc.Comp.LogicFamily = CompType.OSC

        ' The outer and inner goals come from the toe and heel goals, so Z1max uses Toe and G1min
        ' uses Heel below.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel
        ThisDoc.Comp.Misc.Polarized = True

        ' Pin1Loc of 0 is treated as unset and defaults to location 1, order 1.
        If ThisDoc.Comp.Pins.Pin1Loc = 0 Then
            ThisDoc.Comp.Pins.Pin1Loc = 1
            ThisDoc.Comp.Pins.PinOrder = 1
        End If

        ThisDoc.Comp.Pins.A = 0
        ' CInt rounds halves to even, so an odd SigPos gives an uneven split: 5 gives B = 2, 7
        ' gives B = 4. A is 0, so the pin opposite PinIdx is B + PinIdx.
        ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)

        ThisDoc.Comp.Dimens.L1.nom = (ThisDoc.Comp.Dimens.L1.min + ThisDoc.Comp.Dimens.L1.max) / 2
        ThisDoc.Comp.Dimens.L2.nom = (ThisDoc.Comp.Dimens.L2.min + ThisDoc.Comp.Dimens.L2.max) / 2

        ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.L1.min
        ThisDoc.Comp.Dimens.A.nom = ThisDoc.Comp.Dimens.L1.nom
        ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max
        ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.L2.min
        ThisDoc.Comp.Dimens.B.nom = ThisDoc.Comp.Dimens.L2.nom
        ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.L2.max

        ' Corner pins are the first and last of each column. For 4 pins this gives 1, 2, 3, 4.
        ReDim CornerPins(3)
        CornerPins(0) = 1
        CornerPins(1) = ThisDoc.Comp.Pins.B
        CornerPins(2) = CornerPins(1) + 1
        CornerPins(3) = ThisDoc.Comp.Pins.SigPos

        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        ' CalcS derives S1 from L1 and T1, so L1 and T1 must be set before this call and S1 is
        ' only valid after it.
        Dim psTorS1 As sCompDimens = CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L1.nom = psTorS1.L1.nom
        ThisDoc.Comp.Dimens.L1.range = psTorS1.L1.range
        ThisDoc.Comp.Dimens.T1.nom = psTorS1.T1.nom
        ThisDoc.Comp.Dimens.T1.range = psTorS1.T1.range
        ThisDoc.Comp.Dimens.S1.min = psTorS1.S1.min
        ThisDoc.Comp.Dimens.S1.nom = psTorS1.S1.nom
        ThisDoc.Comp.Dimens.S1.max = psTorS1.S1.max
        ThisDoc.Comp.Dimens.S1.range = psTorS1.S1.range

        ThisDoc.Comp.Dimens.W1.nom = (ThisDoc.Comp.Dimens.W1.min + ThisDoc.Comp.Dimens.W1.max) / 2
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min
        psSTol = CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        psLTol = CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        psWTol = CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)

        ' Outer span example: L1.min 3.0 + 2 * 0.35 toe + 0.1 tolerance = 3.8.
        LandPatrn.Dimens.Z1max = ThisDoc.Comp.Dimens.L1.min + 2 * ThisDoc.Proc.Goal.Outside + psLTol
        LandPatrn.Dimens.G1min = ThisDoc.Comp.Dimens.S1.max - 2 * ThisDoc.Proc.Goal.Inside - psSTol

        LandPatrn.Warn.Trim4G = False
        ' Half a rounding step is added so that later rounding of G1 cannot drop it below minG.
        ' Example: minG 0.2 with XYrnd 0.05 gives 0.225.
        If LandPatrn.Dimens.G1min < ThisDoc.Rule.minG Then
            LandPatrn.Dimens.G1min = ThisDoc.Rule.minG _
                           + ThisDoc.Proc.Setting.XYrnd / 2
            LandPatrn.Warn.Trim4G = True
        End If
        G1old = LandPatrn.Dimens.G1min
        ' adjust for pitch here so pitch value can be used in calc of anny x2 stagger
        ValueToRound = ThisDoc.Comp.Dimens.W1.min + 2 * ThisDoc.Proc.Goal.Side + psWTol
        LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        LandPatrn.Warn.TrimSide = False
        LandPatrn.Warn.Trim4Tab = False
        LandPatrn.Warn.Trim4Obl = False
        LandPatrn.Warn.Trim4D = False
        LandPatrn.Warn.Trim4Body = False
        LandPatrn.Warn.Trim4Crnr = False
        LandPatrn.Warn.PadShapeChanged = False

        ' Only with more than two pins per column is X1 capped at Pitch - minG. It is rounded down
        ' so the gap between neighbouring pads stays at least minG. Example: pitch 1.27 and minG
        ' 0.2 allow at most 1.07.
        If ThisDoc.Comp.Pins.B > 2 Then
            ThisDoc.Comp.ErrCode = 120
            Dim psA As Double
            'dimen A aside, maxWidth alt rqd if:
            '     longer than pitch - G1a 

            psA = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Rule.minG
            If psA < LandPatrn.Dimens.X1 Then
                ThisDoc.Comp.ErrCode = 121
                ValueToRound = psA
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            End If
        End If

        ThisDoc.Comp.Dimens.L2.nom = (ThisDoc.Comp.Dimens.L2.min + ThisDoc.Comp.Dimens.L2.max) / 2
        ThisDoc.Comp.Dimens.L2.range = ThisDoc.Comp.Dimens.L2.max - ThisDoc.Comp.Dimens.L2.min


        ThisDoc.Comp.Dimens.W2.nom = (ThisDoc.Comp.Dimens.W2.min + ThisDoc.Comp.Dimens.W2.max) / 2
        ThisDoc.Comp.Dimens.W2.range = ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min

        ' Column span from first pad edge to last pad edge. Example: B = 2, pitch 2.54, X1 1.2
        ' gives 3.74.
        PadExtentsB = ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) + LandPatrn.Dimens.X1

        G1old = LandPatrn.Dimens.G1min
        ' Pad length and centre spacing are derived from Z and G. Example: Z 3.8, G 1.0 gives Y1
        ' 1.4 and C1 2.4.
        ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G1min) / 2
        LandPatrn.Dimens.Y1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G1min) / 2
        LandPatrn.Dimens.C1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)

        ' rnd of C may have trimmed internal clearance G1, to what we don't want.
        ' alt is to round G then determine C for this figure, then maximize with rounding
        ' to even values for balance.
        ValueToRound = LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1
        ' G1 is rebuilt from the rounded C1 and Y1. If rounding shrank it, Y1 is rounded down and
        ' C1 up, which can only widen the gap.
        LandPatrn.Dimens.G1min = RoundOff(ValueToRound, 0.01)
        If LandPatrn.Dimens.G1min < G1old Then
            ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G1min) / 2
            LandPatrn.Dimens.Y1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G1min) / 2
            LandPatrn.Dimens.C1 = RoundUp(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)
            ValueToRound = LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1
            LandPatrn.Dimens.G1min = RoundOff(ValueToRound, 0.01)
        End If

        LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
        LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)
        LandPatrn.Dimens.halfC2 = Round5(LandPatrn.Dimens.C2 / 2)
        LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
        LandPatrn.Dimens.halfY2 = Round5(LandPatrn.Dimens.Y2 / 2)

        ' these goals are for documentation only.
        LandPatrn.Dimens.Gmin = LandPatrn.Dimens.G1min
        LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
        LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)

        ' Z1max is recomputed from the rounded pads so the documented value matches the drawn
        ' lands.
        LandPatrn.Dimens.Z1max = LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1
        LandPatrn.Dimens.Z1max = RoundOff(LandPatrn.Dimens.Z1max, 0.01)

        ThisDoc.Comp.ErrCode = 240
        ' The courtyard length covers whichever is longer, the body or the pad span. The width is
        ' based on the body alone.
        If ThisDoc.Comp.Dimens.L1.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.L1.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        End If

        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        ValueToRound = ThisDoc.Comp.Dimens.L2.max + 2 * ThisDoc.Proc.Goal.CYX
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2
        ThisDoc.Comp.ErrCode = 250

        ' Achieved toe fillet: half of the pad span minus the toleranced body length. The max adds
        ' half of the tolerance.
        LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 _
                                 - (ThisDoc.Comp.Dimens.L1.min + psLTol)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + psLTol / 2
        ' shared with B
        LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - psSTol _
                                  - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + psSTol / 2
        ' shared with B
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + psWTol)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + psWTol / 2

        ' assign goals
        ThisDoc.Comp.ErrCode = 260
        LandPatrn.Dimens.Toe.min = RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ThisDoc.Comp.ErrCode = 270
        ' Pin display data must exist before locations are assigned below.
        CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))
        ' define pin dimensions and spot locations... note that pin 1 specifies
        ' side one and all other pins are offsets of pin 1
        ThisDoc.Comp.ErrCode = 280

        Dim psPitch As Double = ThisDoc.Comp.Dimens.Pitch
        Dim psHalfPitch As Double = -psPitch
        ThisDoc.Comp.ErrCode = 290

        ' calc the y increment for assignment to pins in the first column
        Dim diffX As Double = -Round5(LandPatrn.Dimens.C1 / 2)
        Dim diffY As Double = Round5((ThisDoc.Comp.Pins.B - 1) * psPitch / 2)

        ' assign the specific x and y locations for each pin in the first column as copies of
        ' pin 1 and each pin in the next column as mirror images of the pins in the first column
        For PinIdx = 1 To ThisDoc.Comp.Pins.B
            ThisDoc.Comp.Pins.Pin(PinIdx).Loc.X = diffX
            ThisDoc.Comp.Pins.Pin(PinIdx).Loc.Y = diffY
            ThisDoc.Comp.Pins.Pin(PinIdx).Rot = 0
            ' StkIdx is never assigned, so every pin uses stack 0.
            ThisDoc.Comp.Pins.Pin(PinIdx).iStk = StkIdx
            ' Each opposite pin is the first-column pin turned 180 degrees about the origin.
            ' Numbering therefore runs down the left column and up the right one.
            OppIdx = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + PinIdx
            ThisDoc.Comp.Pins.Pin(OppIdx).Loc.X = -diffX
            ThisDoc.Comp.Pins.Pin(OppIdx).Loc.Y = -diffY
            ThisDoc.Comp.Pins.Pin(OppIdx).iStk = StkIdx
            ThisDoc.Comp.Pins.Pin(OppIdx).Rot = 0

            diffY = Round5(diffY - psPitch)

        Next

        ' No positions beyond the signal pins are added.
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos

        ThisDoc.Comp.ErrCode = 310
        AssignPinNo()

        ' layout land and artwork

        ThisDoc.Comp.ErrCode = 380
        UpdateSCLayout()
        ThisDoc.Comp.ErrCode = 0

    End Sub

    ''' <summary>
    ''' The artwork, goals, component and dimension data are cleared first, so repeated calls
    ''' rebuild them instead of adding to them.
    ''' </summary>
    Public Sub UpdateSCLayout()
        ' contains the calls to update pins and artwork for a selected solder
        ' column landing component.
        ' this procedure erases the Land Pattern structure
        ' and calls subroutines to define the construction pins and artwork. 

        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdateSCPins()
        UpdateSCArt()

    End Sub

    Private Sub UpdateSCPins()

        ' this procedurce loads the constructtion pins array
        ' it also loads the pinstacks array
        ' lastly load the landref (library reference) object 

        ' the sets up the pads   
        ' initialise comp land pattern name & description (used for the library reference)

        Dim strCent As String
        Dim strAspect As String
        Dim strPitch As String
        Dim strSpots As String
        Dim strTtlSpots As String
        Dim strTtlCent As String
        Dim strCpDesc As String

        Dim j As Integer, k As Integer

        ' If the PCB Library Builder processes multiple patterns then
        ' need to copy the Pin Stack information.
        If PCBL.comp = "" Then

            strSpots = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            strTtlSpots = ThisDoc.Comp.Pins.Ttl.ToString("0")
            strPitch = mm2c(ThisDoc.Comp.Dimens.Pitch)
            strCent = ThisDoc.Comp.Pins.SigPos.ToString("0")
            strTtlCent = ThisDoc.Comp.Pins.TtlPos.ToString("0")
            strAspect = mm2c(ThisDoc.Comp.Dimens.L1.nom)
            strCpDesc = mm2c(ThisDoc.Comp.Dimens.L2.nom)

            ' generate the PC fields (desc & Name)
            thisdoc.plb.desc = Family.Osc.SCDesc & ","
            thisdoc.plb.desc = thisdoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) & " pitch;"
            thisdoc.plb.desc = thisdoc.plb.desc & ThisDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
            thisdoc.plb.desc = thisdoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.L1.nom) & " L X "
            thisdoc.plb.desc = thisdoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.L2.nom) & " W X "
            thisdoc.plb.desc = thisdoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H"

            ' Name layout: prefix, pitch, "P", L, "X", W, optionally "X" and H, then "-", the pin
            ' count and the suffix.
            thisdoc.plb.land = ThisDoc.Comp.LandPrefix
            thisdoc.plb.land = thisdoc.plb.land & strPitch & "P"
            thisdoc.plb.land = thisdoc.plb.land & strAspect
            thisdoc.plb.land = thisdoc.plb.land & "X" & strCpDesc
            If thisdoc.HinName Then thisdoc.plb.land = thisdoc.plb.land & "X" & mm2c(ThisDoc.Comp.Dimens.H1.max)
            thisdoc.plb.land = thisdoc.plb.land & "-"
            thisdoc.plb.land = thisdoc.plb.land & strCent
            thisdoc.plb.land = thisdoc.plb.land & thisdoc.eSufx

            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)

        End If

        Dim SCRad As Double = ThisDoc.Proc.Setting.CornerRad
        Dim StkIdx As Integer = 0

        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
        LandPatrn.Warn.HasRndRect = False
        ' set pad shapes and pad stack name depending on whether rounding is allowed.

        If SCRad > 0 Then
            LandPatrn.Warn.HasRndRect = True
            LandPatrn.PadStacks(StkIdx).Sym = Shape.RndRect.sym
        ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then ' don't care about C1
            LandPatrn.PadStacks(StkIdx).Sym = Shape.Sqr.sym
        Else
            LandPatrn.PadStacks(StkIdx).Sym = Shape.Rect.sym
        End If

        ' The smaller pad dimension is always passed first. The 90 degree rotation restores the
        ' orientation when X1 is not the smaller one.
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            CreateSMPadstack(StkIdx, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, _
                            False, SCRad, 0, False)
        Else
            CreateSMPadstack(StkIdx, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, _
                            False, SCRad, 90, False)
        End If

        ' Following code copies info derived from component and land pattern to
        ' land pattern reference object           
        ReDim LandPatrn.LandRef.Stacks(StkIdx)
        LandPatrn.LandRef.Stacks(StkIdx).Pins = "dflt"
        LandPatrn.LandRef.Stacks(StkIdx).Name = LandPatrn.PadStacks(StkIdx).Name
        LandPatrn.LandRef.Stacks(StkIdx).Sym = LandPatrn.PadStacks(StkIdx).Sym

        ' create the array of pins that will drive the view...
        For k = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(k).iStk = 0  ' all pins are from pin stack 0
        Next

        ' now we can load the pinstacks and construction pins into the library reference object

        ' the landref object info is used in the PCB Library Builder
        ' load the remainder of the landref fields

        LandPatrn.LandRef.SWVer = Form1.VersionNum
        ' The build date uses the current culture's short date format.
        LandPatrn.LandRef.BldDate = Now.ToShortDateString

        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2


        ' Existing stack names are kept when in single mode or when KeepStacks is set. Stacks are
        ' matched on their Pins field, and the first match wins.
        If (ThisDoc.LandRef.Stacks IsNot Nothing) _
            AndAlso (MultiPtOpt.PartInSingleMode _
            Or (Not MultiPtOpt.PartInSingleMode And MultiPtOpt.KeepStacks)) Then
            For j = 0 To UBound(LandPatrn.LandRef.Stacks)
                For k = 0 To UBound(ThisDoc.LandRef.Stacks)
                    If (LandPatrn.LandRef.Stacks(j).Pins = ThisDoc.LandRef.Stacks(k).Pins) Then
                        LandPatrn.LandRef.Stacks(j).Name = ThisDoc.LandRef.Stacks(k).Name
                        Exit For
                    End If
                Next
            Next
            If MultiPtOpt.PartInSingleMode Then VerifyLP()

        End If

        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    Private Sub UpdateSCArt()

        ' landpatrn is always rebuilt after reset.  This ensures that
        ' erased Artwork structure no problem.

        ' draw an outline if requested
        If ThisDoc.Draft.BdyOtl > 0 Then Add3DOtl()
        If ThisDoc.Draft.CyLn > 0 Then AddCY(ThisDoc.Draft.XonCY)

        CreateAsyOtl()
        AddSilk()
        AddSCGoalsTop()
        AddSCCompTop()
        AddSCCompFront()
        AddSCCompSide()
        AddLandDimens()
        ThisDoc.Comp.ErrCode = 0

    End Sub

End Module
