' Computes a land pattern for a surface-mount diode or LED array with its pins in two mirrored
' columns, and then builds all of its drawing data. CalcDIOSV derives tolerances, the land size
' X1, spacing from ChpArrayCalc, fillet goals and pin locations into ThisDoc and LandPatrn. It
' then calls AssignDIOSVPinNo to map land numbers onto those locations, and UpdateDIOSVLayout to
' regenerate pad stacks, names and artwork. The drawing routines share module fields: PadExtentsB
' is set during the calculation and read when placing silkscreen, and polsize is set in UpdateArt
' from the unit. The layout steps therefore give meaningful output only after CalcDIOSV has filled
' LandPatrn.Dimens and the pin locations.
Imports LPCore.Data.Structures

Module ModuleDIOSVCalc
    ''' <summary>
    ''' Set by UpdateArt to 1 for millimetre or micrometre documents and to 1.27 otherwise;
    ''' Add2SideSilk compares multiples of it against G1min, R2 and the bracket gap.
    ''' </summary>
    Private polsize As Double
    ''' <summary>
    ''' Scratch value that several routines use to hold an expression before it is rounded; nothing
    ''' relies on it keeping a value between calls.
    ''' </summary>
    Private ValueToRound As Double
    ''' <summary>
    ''' Copied from ChpCalc.extentsB in CalcDIOSV and read by Add2SideSilk, so the silk brackets are
    ''' placed from the land extents computed in the same run.
    ''' </summary>
    Private PadExtentsB As Double
    ''' <summary>
    ''' Body rectangle picked by SilkMap (max, min or nominal L1 by L2); Add2SideSilk rounds it to
    ''' SilkRnd to get R1 and R2.
    ''' </summary>
    Private SilkRef As sRect
    ''' <summary>
    ''' Assembly outline rectangle picked by AssyMap and rounded to AssyRnd; its half sizes also
    ''' place and limit the polarity triangle.
    ''' </summary>
    Private AssyRef As sRect

    ''' <summary>
    ''' Runs the whole calculation. It replaces LandPatrn with a new instance, which discards
    ''' earlier land data, then derives component and land dimensions, places the component pins,
    ''' and hands off to AssignDIOSVPinNo and UpdateDIOSVLayout. ErrCode is set to a new marker
    ''' before each stage and cleared to 0 only after the layout finishes, so an exception leaves
    ''' behind the marker of the stage that was running.
    ''' </summary>
    Public Sub CalcDIOSV()
        LandPatrn = New sLandPat()
        ThisDoc.Comp.Family = Components.GetDescByCompType(CompType.DIOSV)
        ' Removes the space after each comma in the family text; GenerateLandPatternDescryption
        ' later appends its own comma-separated fields to this text.
        ThisDoc.Comp.Family = ThisDoc.Comp.Family.Replace(", ", ",")
        Dim CalcDims As sCompDimens
        Dim iPin, iPin2 As Integer
        Dim STol, xLoc, yLoc As Double
        Dim ChpCalc As ChpArrayCalc
        Dim LTol, WTol, MaxX1 As Double

        ' An LED prefix switches the logic family to Led and swaps the Diode wording in the family
        ' text for the LED wording; every other prefix is treated as Dio.
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.Logic.Led
                ThisDoc.Comp.LogicFamily = Family.Logic.Led
                ThisDoc.Comp.Family = ThisDoc.Comp.Family.Replace(My.Resources.Diode, My.Resources.LED)
            Case Else
                ThisDoc.Comp.LogicFamily = Family.Logic.Dio
        End Select

        ThisDoc.Comp.Misc.Polarized = True
        ' Pins are split evenly into two columns, so B is the number of rows. CInt rounds halves
        ' to even, so SigPos 4 gives 2, and an odd SigPos of 3 or 5 also gives 2.
        ThisDoc.Comp.Pins.B = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        ' The land height H, and VE with it, both take the maximum body height H1.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        ' CalcS works from L1 and T1 together. Its nominal and range values replace those of L1
        ' and T1, and all four S1 values come from it, so any S1 already held in ThisDoc is
        ' overwritten here.
        CalcDims = Calculations.CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)
        ThisDoc.Comp.Dimens.L1.nom = CalcDims.L1.nom
        ThisDoc.Comp.Dimens.L1.range = CalcDims.L1.range
        ThisDoc.Comp.Dimens.T1.nom = CalcDims.T1.nom
        ThisDoc.Comp.Dimens.T1.range = CalcDims.T1.range
        ThisDoc.Comp.Dimens.S1.min = CalcDims.S1.min
        ThisDoc.Comp.Dimens.S1.nom = CalcDims.S1.nom
        ThisDoc.Comp.Dimens.S1.max = CalcDims.S1.max
        ThisDoc.Comp.Dimens.S1.range = CalcDims.S1.range

        ' W1 gets its nominal, range and half from its min and max. L1 and L2 get halves of their
        ' nominals, which the drawing routines use as body edges.
        ThisDoc.Comp.Dimens.W1.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.W1.range = Calculations.CalcRange(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.W1.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.L2.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.L2.max, ThisDoc.Comp.Dimens.L2.min)
        ThisDoc.Comp.Dimens.L1.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.L2.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.L2.nom)

        ' The Outside and Inside goals are taken from Toe and Heel; ChpCalc.Ref below reads them
        ' under these names.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel

        ' Each tolerance combines one dimension range with the fabrication and assembly settings.
        ' LTol widens the outer extent, STol narrows the inner gap and WTol widens X1, and the
        ' same three values are reused for the achieved Toe, Heel and Side.
        STol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LTol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        WTol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)

        ' X1 is the smallest lead width plus one side goal on each side plus the width tolerance.
        ' For example, W1.min 0.30 with Side 0.05 and WTol 0.02 gives 0.42 before rounding to
        ' XYrnd.
        ValueToRound = ThisDoc.Comp.Dimens.W1.min + 2 * ThisDoc.Proc.Goal.Side + WTol
        LandPatrn.Dimens.X1 = LP_Misc.Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        Calculations.ClearWarnings()
        ' X1 is limited only when there are more than two rows, so that lands in neighbouring rows
        ' keep the minimum gap minG. With pitch 0.50 and minG 0.20, MaxX1 is 0.30, so an X1 of
        ' 0.42 becomes 0.30 rounded down, and TrimSide is flagged.
        If ThisDoc.Comp.Pins.B > 2 Then
            ThisDoc.Comp.ErrCode = 120
            MaxX1 = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Rule.minG
            If MaxX1 < LandPatrn.Dimens.X1 Then
                ThisDoc.Comp.ErrCode = 121
                ValueToRound = MaxX1
                LandPatrn.Dimens.X1 = LP_Misc.Rounding.RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            End If
        End If
        ' halfX1 is taken after any trimming, so the corner radius cap and the later dimensions
        ' all see the final land size.
        LandPatrn.Dimens.halfX1 = Calculations.CalcHalf(LandPatrn.Dimens.X1)

        ChpCalc = New ChpArrayCalc()
        ThisDoc.Comp.Dimens.W2.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)
        ThisDoc.Comp.Dimens.W2.range = Calculations.CalcRange(ThisDoc.Comp.Dimens.W2.max, ThisDoc.Comp.Dimens.W2.min)
        ' The corner radius setting is capped at half of X1, and the capped value is written back
        ' into ThisDoc, so it stays in effect for later runs. For example, X1 0.30 caps a radius
        ' of 0.20 at 0.15.
        If LandPatrn.Dimens.halfX1 < ThisDoc.Proc.Setting.CornerRad Then
            ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
        End If

        ' ChpArrayCalc receives the pitch, the rounding steps, the minimum gap, the row count and
        ' the fixed X1. Ref.g1 is the largest body gap less two heel goals and STol, and Ref.z1 is
        ' the smallest overall length plus two toe goals and LTol.
        ChpCalc.pitchB = ThisDoc.Comp.Dimens.Pitch
        ChpCalc.cRnd = ThisDoc.Proc.Setting.CornerRadius
        ChpCalc.xyRnd = ThisDoc.Proc.Setting.XYrnd
        ChpCalc.minSpcG = ThisDoc.Rule.minG
        ChpCalc.pinsB = ThisDoc.Comp.Pins.B
        ChpCalc.x = LandPatrn.Dimens.X1
        ChpCalc.Ref.g1 = ThisDoc.Comp.Dimens.S1.max - 2 * ThisDoc.Proc.Goal.Inside - STol
        ChpCalc.Ref.z1 = ThisDoc.Comp.Dimens.L1.min + 2 * ThisDoc.Proc.Goal.Outside + LTol
        ' CalcBasic2 yields the centre spacing c1, the land length y1, the final g1 and z1, a trim
        ' flag, gmin and extentsB, all copied out below.
        ChpCalc.CalcBasic2()

        LandPatrn.Warn.PadShapeChanged = ChpCalc.Basic.trim
        PadExtentsB = ChpCalc.extentsB
        LandPatrn.Dimens.C1 = ChpCalc.Basic.c1
        LandPatrn.Dimens.Y1 = ChpCalc.Basic.y1
        LandPatrn.Dimens.G1min = ChpCalc.Basic.g1
        LandPatrn.Dimens.Z1max = ChpCalc.Basic.z1
        LandPatrn.Dimens.Gmin = ChpCalc.gmin
        ' GXmin is the space left between lands in adjacent rows, pitch minus X1, rounded to 0.01;
        ' with pitch 0.50 and X1 0.30 it is 0.20.
        LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
        LandPatrn.Dimens.GXmin = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.GXmin, 0.01)

        ThisDoc.Comp.ErrCode = 240
        ' V1 takes whichever is larger, the maximum body length L1 or the outer land extent Z1max,
        ' adds CYX at both ends and rounds up to CyRnd; V2 does the same from L2.max. Both become
        ' the pattern extents, and dimension lines are aligned just outside them.
        If ThisDoc.Comp.Dimens.L1.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.L1.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V1 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        ValueToRound = ThisDoc.Comp.Dimens.L2.max + 2 * ThisDoc.Proc.Goal.CYX
        LandPatrn.Dimens.V2 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        LandPatrn.Dimens.halfY1 = Calculations.CalcHalf(LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.halfC1 = Calculations.CalcHalf(LandPatrn.Dimens.C1)

        ThisDoc.Comp.ErrCode = 250
        ' Achieved fillets are recomputed from the final lands, where C1 + Y1 is the outer land
        ' extent and C1 - Y1 the inner gap. For example, C1 2.0 and Y1 0.8 give 2.8 and 1.2; with
        ' L1.min 2.4 and LTol 0.1, Toe.min is (2.8 - 2.5)/2 = 0.15 and Toe.max is 0.20.
        LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + LTol)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + LTol / 2
        ' Heel works from the inner gap: S1.max 1.5 with STol 0.1 gives (1.4 - 1.2)/2 = 0.10 as
        ' the minimum. Each maximum adds half of its own tolerance to the minimum.
        LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - STol - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + STol / 2
        ' Side compares X1 with the widest lead. X1 0.42 against W1.min 0.30 plus WTol 0.02 gives
        ' 0.05 minimum and 0.06 maximum.
        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + WTol)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + WTol / 2

        ThisDoc.Comp.ErrCode = 260
        ' Rounding to 0.01 happens only after both bounds are computed, so each maximum is built
        ' from the unrounded minimum.
        LandPatrn.Dimens.Toe.min = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = LP_Misc.Rounding.RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ThisDoc.Comp.ErrCode = 270
        ' The pin show array is rebuilt from the show string that CreateShowStr derives from the
        ' same pin set.
        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Calculations.CreateShowStr(ThisDoc.Comp.Pins))
        ThisDoc.Comp.ErrCode = 280
        ThisDoc.Comp.ErrCode = 290

        ' Odd pins go in the left column at -C1/2 and even pins in the right column at +C1/2, with
        ' each pair sharing a row. The first row starts at (B-1)*Pitch/2, and each row steps down
        ' one pitch, so the rows sit about y = 0. For example, B 2 with pitch 0.5 gives rows at
        ' 0.25 and -0.25 before Round5.
        xLoc = -LandPatrn.Dimens.halfC1
        yLoc = LP_Misc.Rounding.Round5((ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch / 2)
        ' Each pass writes both Pin(iPin) and Pin(iPin + 1), so SigPos is expected to be even.
        For iPin = 1 To ThisDoc.Comp.Pins.SigPos Step 2
            ThisDoc.Comp.Pins.Pin(iPin).Loc.X = xLoc
            ThisDoc.Comp.Pins.Pin(iPin).Loc.Y = yLoc
            ThisDoc.Comp.Pins.Pin(iPin).Rot = 0
            ThisDoc.Comp.Pins.Pin(iPin).iStk = 0
            ThisDoc.Comp.Pins.Pin(iPin).Name = iPin.ToString()
            iPin2 = iPin + 1
            ThisDoc.Comp.Pins.Pin(iPin2).Loc.X = -xLoc
            ThisDoc.Comp.Pins.Pin(iPin2).Loc.Y = yLoc
            ThisDoc.Comp.Pins.Pin(iPin2).iStk = 0
            ThisDoc.Comp.Pins.Pin(iPin2).Rot = 0
            ThisDoc.Comp.Pins.Pin(iPin2).Name = iPin2.ToString()
            yLoc = LP_Misc.Rounding.Round5(yLoc - ThisDoc.Comp.Dimens.Pitch)
        Next

        ' The total, signal and position counts all equal SigPos because every position carries a
        ' signal pin. Pin1Loc copies PinOrder, which the pin mapping and the polarity marks also
        ' read.
        iPin = ThisDoc.Comp.Pins.SigPos
        ThisDoc.Comp.Pins.TtlPos = iPin
        ThisDoc.Comp.Pins.SigTtl = iPin
        ThisDoc.Comp.Pins.ShowType = 0
        ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.PinOrder

        ThisDoc.Comp.ErrCode = 310
        ' Pin numbering has to follow placement because the mapping copies the component pin
        ' locations; the layout then reads LandPatrn.Pins.
        AssignDIOSVPinNo()
        ThisDoc.Comp.ErrCode = 380
        UpdateDIOSVLayout()
        ThisDoc.Comp.ErrCode = 0
    End Sub

    ''' <summary>
    ''' Builds LandPatrn.Pins from index 1 to PinCount. Each land takes the location, stack and
    ''' rotation of the component pin named by its Map, but keeps its own number as its name. With
    ''' PinOrder 2 the rows are reversed: for PinCount 4, lands 1 and 2 map to pins 3 and 4 and
    ''' lands 3 and 4 to pins 1 and 2, so land 1 sits in the bottom row. Any other order maps each
    ''' land to the pin with the same number.
    ''' </summary>
    Public Sub AssignDIOSVPinNo()
        Dim i As Integer
        ' UBound gives the highest index of the pin array, which is used from 1, so index 0 of the
        ' new array keeps its default values.
        Dim PinCount As Integer = UBound(ThisDoc.Comp.Pins.Pin, 1)
        ReDim LandPatrn.Pins(PinCount)

        If ThisDoc.Comp.Pins.PinOrder = 2 Then
            ' Odd land i is paired with pin PinCount - i, the odd pin of the mirrored row, and its
            ' partner land takes the next pin.
            For i = 1 To PinCount Step 2
                LandPatrn.Pins(i).Map = PinCount - i
                LandPatrn.Pins(i + 1).Map = LandPatrn.Pins(i).Map + 1
            Next
        Else
            For i = 1 To PinCount
                LandPatrn.Pins(i).Map = i
            Next
        End If

        For i = 1 To PinCount
            LandPatrn.Pins(i).bShow = True
            LandPatrn.Pins(i).iShow = 0
            LandPatrn.Pins(i).Loc.X = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.X
            LandPatrn.Pins(i).Loc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Loc.Y
            LandPatrn.Pins(i).Name = i.ToString()
            LandPatrn.Pins(i).iStk = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).iStk
            LandPatrn.Pins(i).Rot = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(i).Map).Rot
        Next
    End Sub

    ''' <summary>
    ''' Sets the artwork, goal, component and dimension arrays to Nothing, then rebuilds the pad
    ''' stack and names, then the artwork. It reads LandPatrn.Dimens, LandPatrn.Pins and
    ''' PadExtentsB, so it depends on CalcDIOSV and AssignDIOSVPinNo having run first.
    ''' </summary>
    Public Sub UpdateDIOSVLayout()
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing
        UpdatePins()
        UpdateArt()
    End Sub

    ''' <summary>
    ''' Builds the land name from the prefix and "SC", then the pitch plus "P" when the pitch is
    ''' positive, then L1 nominal "X" L2 nominal. It adds "X" and H1 max when HinName is set, and
    ''' "R" for reversed pin order, then "-", the position count and eSufx. For example, reversed
    ''' order with four positions ends the name with "R-4" before the suffix.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
        Dim LandName, L1Str, L2Str, PitchStr, SigStr As String
        Dim TtlStr As String = CurrentDoc.Comp.Pins.Ttl.ToString("0")
        PitchStr = Utilities.mm2c(CurrentDoc.Comp.Dimens.Pitch)
        SigStr = CurrentDoc.Comp.Pins.SigPos.ToString("0")
        Dim TtlPosStr As String = CurrentDoc.Comp.Pins.TtlPos.ToString("0")
        L1Str = Utilities.mm2c(CurrentDoc.Comp.Dimens.L1.nom)
        L2Str = Utilities.mm2c(CurrentDoc.Comp.Dimens.L2.nom)

        LandName = CurrentDoc.Comp.LandPrefix & "SC"
        If CurrentDoc.Comp.Dimens.Pitch > 0 Then
            LandName = LandName & PitchStr & "P"
        End If
        LandName &= L1Str
        LandName = LandName & "X" & L2Str
        If CurrentDoc.HinName Then
            LandName = LandName & "X" & Utilities.mm2c(CurrentDoc.Comp.Dimens.H1.max)
        End If
        If CurrentDoc.Comp.Pins.PinOrder = 2 Then
            LandName &= "R"
        End If
        LandName &= "-"
        LandName &= TtlPosStr
        LandName &= CurrentDoc.eSufx
        Return LandName
    End Function

    ''' <summary>
    ''' Builds the description from the family text, the pitch when it is positive, and the signal
    ''' pin count. It then adds L1 nominal labelled W, L2 nominal labelled L and H1 max labelled H,
    ''' and a reversed-pins note when PinOrder is 2.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As aDoc) As String
        Dim Desc As String = CurrentDoc.Comp.Family
        If CurrentDoc.Comp.Dimens.Pitch > 0 Then
            Desc = Desc & "," & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.Pitch) & " pitch"
        End If
        Desc &= ";"
        Desc = Desc & CurrentDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
        Desc = Desc & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.L1.nom) & " W X "
        Desc = Desc & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.L2.nom) & " L X "
        Desc = Desc & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"
        If CurrentDoc.Comp.Pins.PinOrder = 2 Then
            Desc &= " (w/reversed pins)"
        End If
        Return Desc
    End Function

    Private Sub UpdatePins()
        ' The description, the name and the attributes are regenerated only when PCBL.comp is
        ' empty; otherwise the existing plb values are kept, and they are still copied into
        ' LandPatrn at the end.
        If PCBL.comp = "" Then
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            Utilities.AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        ' One pad stack at index 0 serves every land. A positive corner radius gives a rounded
        ' rectangle; otherwise equal X1 and Y1 give a square, and anything else gives a rectangle.
        Dim CornerR As Double = ThisDoc.Proc.Setting.CornerRad
        Dim iStk As Integer = 0
        LandPatrn.PadStacks = New List(Of sPadstack)
        LandPatrn.PadStacks.Add(New sPadstack())
        If CornerR > 0 Then
            LandPatrn.PadStacks(iStk).Sym = Shape.RndRect.sym
        ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
            LandPatrn.PadStacks(iStk).Sym = Shape.Sqr.sym
        Else
            LandPatrn.PadStacks(iStk).Sym = Shape.Rect.sym
        End If

        ' When CalcType is not DIOSV, the stack is built with its smaller side first and rotated
        ' 90 when X1 is at least Y1. For DIOSV it always takes X1 then Y1 with no rotation.
        If CalcType <> "DIOSV" Then
            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                Artwork.CreateSMPadstack(iStk, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, CornerR, 0, False)
            Else
                Artwork.CreateSMPadstack(iStk, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, CornerR, 90, False)
            End If
        Else
            Artwork.CreateSMPadstack(iStk, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, CornerR, 0, False)
        End If

        ' LandRef records a single stack entry that applies to the default pins, copying its name
        ' and symbol from the stack just created.
        ReDim LandPatrn.LandRef.Stacks(iStk)
        LandPatrn.LandRef.Stacks(iStk).Pins = "dflt"
        LandPatrn.LandRef.Stacks(iStk).Name = LandPatrn.PadStacks(iStk).Name
        LandPatrn.LandRef.Stacks(iStk).Sym = LandPatrn.PadStacks(iStk).Sym

        ' Every land, including the unused index 0, is pointed at stack 0.
        For iStk = 0 To UBound(LandPatrn.Pins, 1)
            LandPatrn.Pins(iStk).iStk = 0
        Next

        ' The land reference also keeps the program version, the build date text and the main land
        ' dimensions alongside the stack data.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString()
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        Calculations.RetreiveStackNames()
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld
    End Sub

    ''' <summary>
    ''' Draws in a fixed order: body outline, AddCY artwork, assembly outline, assembly text,
    ''' silkscreen, silk text, goal artwork, land dimensions, then the top, front and side component
    ''' views. Each optional part is skipped when its line width or text height is zero.
    ''' </summary>
    Private Sub UpdateArt()
        ' polsize follows the document unit, 1 for metric units and 1.27 for the rest, and is read
        ' later by Add2SideSilk.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            polsize = 1
        Else
            polsize = 1.27
        End If

        If ThisDoc.Draft.BdyOtl > 0 Then
            Add3DOtl()
        End If
        If ThisDoc.Draft.CyLn > 0 Then
            Artwork.AddCY(ThisDoc.Draft.XonCY)
        End If
        CreateAsyOtl()
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then
            Artwork.AddAsyText(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Comp.Dimens.L2.nom)
        End If
        Add2SideSilk()
        If ThisDoc.Draft.SilkTxt.H > 0 Then
            Artwork.AddSilkText(ThisDoc.Comp.Dimens.L1.nom, ThisDoc.Comp.Dimens.L2.nom)
        End If
        AddGoals()
        AddLandDimens()
        AddCompTop()
        AddCompFront()
        AddCompSide()
        ThisDoc.Comp.ErrCode = 0
    End Sub

    ''' <summary>
    ''' Draws a rectangle of the maximum body size, centred at the origin, on the outline layer. It
    ''' then adds two dimensions: L1max along the bottom edge and L2max along the right edge, each
    ''' aligned half a line width beyond the V2 or V1 extent. For example, V2 2.0 with BdyOtl 0.1
    ''' puts the horizontal dimension at -1.05.
    ''' </summary>
    Private Sub Add3DOtl()
        Dim idx As Integer
        Dim Center As sLoc
        Center.X = 0
        Center.Y = 0
        Dim Body As sRect
        Body.size.W = ThisDoc.Comp.Dimens.L1.max
        Body.size.H = ThisDoc.Comp.Dimens.L2.max

        idx = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(idx)
        LandPatrn.Artworks(idx) = Artwork.CreateRect(LayerNumber.Otl, Center, "T", Body, ThisDoc.Draft.BdyOtl, "", False)

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(idx).View = "T"
        ' PtB mirrors PtA in x, so the dimension spans the full body width along the bottom edge.
        LandPatrn.DimPts(idx).PtA.X = -Body.size.W / 2
        LandPatrn.DimPts(idx).PtA.Y = -Body.size.H / 2
        LandPatrn.DimPts(idx).PtB.X = -LandPatrn.DimPts(idx).PtA.X
        LandPatrn.DimPts(idx).PtB.Y = LandPatrn.DimPts(idx).PtA.Y
        LandPatrn.DimPts(idx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
        LandPatrn.DimPts(idx).Offset = DimMod.Up
        LandPatrn.DimPts(idx).Extend = DimMod.Lt
        LandPatrn.DimPts(idx).Orient = DimMod.H
        LandPatrn.DimPts(idx).Value = "L1max"

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(idx).View = "T"
        LandPatrn.DimPts(idx).PtA.X = Body.size.W / 2
        LandPatrn.DimPts(idx).PtA.Y = -Body.size.H / 2
        LandPatrn.DimPts(idx).PtB.X = LandPatrn.DimPts(idx).PtA.X
        LandPatrn.DimPts(idx).PtB.Y = -LandPatrn.DimPts(idx).PtA.Y
        LandPatrn.DimPts(idx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(idx).Offset = DimMod.Up
        LandPatrn.DimPts(idx).Extend = DimMod.DnRt
        LandPatrn.DimPts(idx).Orient = DimMod.V
        LandPatrn.DimPts(idx).Value = "L2max"
    End Sub

    Private Sub CreateAsyOtl()
        Dim idx As Integer
        Dim TriSize As Double
        Dim Loc As sLoc
        Dim halfW, halfH As Double
        Dim Rot As Integer
        Dim Sufx, L2Str As String
        Dim L1Str As String = "L1"
        L2Str = "L2"

        ' AssyMap 0 draws the maximum body, 2 the minimum and any other value the nominal, and the
        ' matching resource suffix is appended to the L1 and L2 labels. AssyRef is sized even when
        ' AsyLn is zero and nothing is drawn.
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.L1.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.L2.max
                Sufx = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.L1.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.L2.min
                Sufx = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.L1.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.L2.nom
                Sufx = My.Resources.String_nom
        End Select
        L1Str &= Sufx
        L2Str &= Sufx

        AssyRef.size.W = LP_Misc.Rounding.RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = LP_Misc.Rounding.RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = Calculations.CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = Calculations.CalcHalf(AssyRef.size.H)

        If ThisDoc.Draft.AsyLn > 0 Then
            Loc.X = 0
            Loc.Y = 0
            idx = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(idx)
            LandPatrn.Artworks(idx) = Artwork.CreateRect(LayerNumber.ADT, Loc, "T", AssyRef, ThisDoc.Draft.AsyLn, "", False)

            idx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idx)
            LandPatrn.DimPts(idx).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(idx).View = "T"
            LandPatrn.DimPts(idx).PtA.X = -AssyRef.size.halfW
            ' The dimension points are pushed out by half the outline width so they reach the
            ' outer edge of the drawn line, not its centre.
            LandPatrn.DimPts(idx).PtA.Y = -AssyRef.size.halfH - ThisDoc.Draft.AsyLn / 2
            LandPatrn.DimPts(idx).PtB.X = -LandPatrn.DimPts(idx).PtA.X
            LandPatrn.DimPts(idx).PtB.Y = LandPatrn.DimPts(idx).PtA.Y
            LandPatrn.DimPts(idx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
            LandPatrn.DimPts(idx).Offset = DimMod.Up
            LandPatrn.DimPts(idx).Extend = DimMod.Lt
            LandPatrn.DimPts(idx).Orient = DimMod.H
            LandPatrn.DimPts(idx).Value = L1Str

            idx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idx)
            LandPatrn.DimPts(idx).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(idx).View = "T"
            LandPatrn.DimPts(idx).PtA.X = AssyRef.size.halfW + ThisDoc.Draft.AsyLn / 2
            LandPatrn.DimPts(idx).PtA.Y = -AssyRef.size.halfH
            LandPatrn.DimPts(idx).PtB.X = LandPatrn.DimPts(idx).PtA.X
            LandPatrn.DimPts(idx).PtB.Y = -LandPatrn.DimPts(idx).PtA.Y
            LandPatrn.DimPts(idx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
            LandPatrn.DimPts(idx).Offset = DimMod.Up
            LandPatrn.DimPts(idx).Extend = DimMod.DnRt
            LandPatrn.DimPts(idx).Orient = DimMod.V
            LandPatrn.DimPts(idx).Value = L2Str

            halfW = AssyRef.size.halfW
            halfH = AssyRef.size.halfH
            ' The polarity triangle is 1.27 for inch-based units and 1 otherwise, reduced to the
            ' smaller half size when the body is too small. A 1.6 by 0.8 body in millimetres has
            ' half sizes 0.8 and 0.4, so the triangle becomes 0.4.
            If ThisDoc.Unit >= iUnit.Inches Then
                TriSize = 1.27
            Else
                TriSize = 1
            End If
            If AssyRef.size.halfW < TriSize Or AssyRef.size.halfH < TriSize Then
                If AssyRef.size.halfW < AssyRef.size.halfH Then
                    TriSize = AssyRef.size.halfW
                Else
                    TriSize = AssyRef.size.halfH
                End If
            End If
            ' The triangle marks the corner where land 1 ends up, matching AssignDIOSVPinNo:
            ' bottom left, rotated 270, for reversed order, and top left otherwise.
            If ThisDoc.Comp.Pins.PinOrder = 2 Then
                Loc.X = -halfW
                Loc.Y = -halfH
                Rot = 270
            Else
                Loc.X = -halfW
                Loc.Y = halfH
                Rot = 0
            End If
            Artwork.CreatePolTriangle(LayerNumber.ADT, Loc, Rot, TriSize)
        End If
    End Sub

    ''' <summary>
    ''' Adds three top-view dimensions using component pin 1, which sits at the left of the top row.
    ''' C runs between the two column centres at the top edge of that row. X is the vertical extent
    ''' X1 of a land and Y its horizontal extent Y1, both measured on the bottom-left land: because
    ''' the rows are centred, -Pin(1).Y is the bottom row's centre.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim idx As Integer
        Dim xPt As Double
        ' yPt is the top edge of the first row, the pin centre plus half of X1.
        Dim yPt As Double = ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1
        xPt = ThisDoc.Comp.Pins.Pin(1).Loc.X

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = 0
        LandPatrn.DimPts(idx).View = DimMod.Top
        LandPatrn.DimPts(idx).PtA.X = xPt
        LandPatrn.DimPts(idx).PtA.Y = yPt
        LandPatrn.DimPts(idx).PtB.X = -xPt
        LandPatrn.DimPts(idx).PtB.Y = yPt
        LandPatrn.DimPts(idx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(idx).Offset = DimMod.Dn
        LandPatrn.DimPts(idx).Extend = DimMod.Rt
        LandPatrn.DimPts(idx).Orient = DimMod.H
        LandPatrn.DimPts(idx).Value = "C"

        xPt = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = 0
        LandPatrn.DimPts(idx).View = DimMod.Top
        LandPatrn.DimPts(idx).PtA.X = xPt
        LandPatrn.DimPts(idx).PtA.Y = -yPt
        LandPatrn.DimPts(idx).PtB.X = xPt
        LandPatrn.DimPts(idx).PtB.Y = -yPt + LandPatrn.Dimens.X1
        LandPatrn.DimPts(idx).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(idx).Offset = DimMod.Lt
        LandPatrn.DimPts(idx).Extend = DimMod.UpLt
        LandPatrn.DimPts(idx).Orient = DimMod.V
        LandPatrn.DimPts(idx).Value = "X"

        yPt = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - LandPatrn.Dimens.halfX1
        xPt = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = 0
        LandPatrn.DimPts(idx).View = DimMod.Top
        LandPatrn.DimPts(idx).PtA.X = xPt
        LandPatrn.DimPts(idx).PtA.Y = yPt
        LandPatrn.DimPts(idx).PtB.X = xPt + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(idx).PtB.Y = yPt
        LandPatrn.DimPts(idx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(idx).Offset = DimMod.Up
        LandPatrn.DimPts(idx).Extend = DimMod.Lt
        LandPatrn.DimPts(idx).Orient = DimMod.H
        LandPatrn.DimPts(idx).Value = "Y"
    End Sub

    ''' <summary>
    ''' Draws the top view of the body on the component layer. It places a lead outline at both body
    ''' edges for each pin and straight body edges between neighbouring rows. It adds lead feet T1
    ''' wide and end caps that close the outline above the first row and below the last, then the T
    ''' dimension.
    ''' </summary>
    Private Sub AddCompTop()
        Dim Angle, idx As Integer
        Dim halfC1, halfC2 As Double
        Dim i As Integer
        Dim LineEnd As sLoc
        Dim Gap As Double
        Dim Origin As sLoc
        Origin.X = 0
        Origin.Y = 0
        ValueToRound = LandPatrn.Dimens.C1 / 2
        halfC1 = LP_Misc.Rounding.Round5(ValueToRound)
        ValueToRound = LandPatrn.Dimens.C2 / 2
        halfC2 = LP_Misc.Rounding.Round5(ValueToRound)
        Dim BodyW, EndGap As Double
        Dim Rot As Integer
        Dim Segs() As sPlySgmnt
        Dim halfL1 As Double = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim halfL2 As Double = ThisDoc.Comp.Dimens.L2.nom / 2

        ' The lead outline drops W1/6, follows a 120 degree arc, then ends at -W1. With the arc
        ' angles in degrees, the arc's chord is D·sin60 = 2·W1/3, so W1 0.3 gives a 0.05 drop and
        ' a 0.2 chord, and the final line ends at -0.3.
        ReDim Segs(2)
        Segs(0).Type = Shape.Line.Name
        Segs(1).Type = Shape.Circ.Name
        Segs(2).Type = Shape.Line.Name
        Segs(0).Line.Endpoint.X = 0
        Segs(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        Angle = 60
        Segs(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(Angle)
        Segs(1).Circ.StartAngle = 0 - Angle
        Segs(1).Circ.Sweep = 2 * Angle
        Segs(2).Line.Endpoint.X = 0
        Segs(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        LineEnd.X = 0
        LineEnd.Y = -ThisDoc.Comp.Dimens.W1.nom

        ' Left copies start at the lead top (y + W1/2) unrotated, and right copies start at the
        ' lead bottom rotated 180, so both trace the same outline mirrored. Pins sharing a row
        ' produce copies at the same y.
        For i = 1 To ThisDoc.Comp.Pins.SigPos
            Origin.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = halfL1
            Rot = 180
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
            Origin.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = -halfL1
            Rot = 0
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
        Next

        ' Gap is the body edge between leads of neighbouring rows, pitch minus W1. Pitch 0.5 with
        ' W1 0.3 leaves 0.2, drawn downward on both sides for each of the B-1 gaps.
        Gap = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        Origin.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        For i = 1 To ThisDoc.Comp.Pins.B - 1
            Origin.X = -halfL1
            LineEnd.X = 0
            LineEnd.Y = -Gap
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateLine(LayerNumber.Comp, Origin, DimMod.Top, LineEnd, 0, "")
            Origin.X = halfL1
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateLine(LayerNumber.Comp, Origin, DimMod.Top, LineEnd, 0, "")
            Origin.Y = Origin.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        ' The second polyline is an open box T1 wide and W1 tall, drawn inward from each body edge
        ' as the lead foot.
        ReDim Segs(2)
        For i = 0 To 2
            Segs(i).Type = Shape.Line.Name
        Next
        Segs(0).Line.Endpoint.Y = 0
        Segs(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Segs(2).Line.Endpoint.X = 0
        Segs(2).Line.Endpoint.Y = Segs(1).Line.Endpoint.Y
        Segs(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Segs(1).Line.Endpoint.X = Segs(0).Line.Endpoint.X

        For i = 1 To ThisDoc.Comp.Pins.SigPos
            Origin.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = -halfL1
            Rot = 0
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, Rot, False, "H", False)
            Origin.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = halfL1
            Rot = 180
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, Rot, False, "H", False)
        Next

        ' Gap is reused as the span from the top of the first lead to the bottom of the last, and
        ' EndGap is what L2 leaves at each end. For example, B 2, pitch 0.5, W1 0.3 and L2 1.2
        ' give a span of 0.8 and caps of 0.2 starting at ±0.4.
        BodyW = ThisDoc.Comp.Dimens.L1.nom
        Gap = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        EndGap = (ThisDoc.Comp.Dimens.L2.nom - Gap) / 2
        halfL2 = Gap / 2

        ReDim Segs(2)
        Origin.X = -halfL1
        Origin.Y = halfL2
        Segs(0).Type = Shape.Line.Name
        Segs(1).Type = Shape.Line.Name
        Segs(2).Type = Shape.Line.Name
        Segs(0).Line.Endpoint.X = 0
        Segs(0).Line.Endpoint.Y = EndGap
        Segs(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
        Segs(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Segs(2).Line.Endpoint.Y = 0
        idx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idx)
        LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, 0, False, "", False)

        Origin.Y = -halfL2
        ' The bottom cap reuses the top cap segments with their vertical steps negated, starting
        ' from -halfL2.
        Segs(0).Line.Endpoint.Y = -Segs(0).Line.Endpoint.Y
        Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
        idx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idx)
        LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Top, Segs, 0, 0, False, "", False)

        ' halfL1 becomes the left body edge, so the T dimension spans the foot at the top of the
        ' lead span.
        halfL1 = -ThisDoc.Comp.Dimens.L1.nom / 2

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idx).View = DimMod.Top
        LandPatrn.DimPts(idx).PtA.X = halfL1
        LandPatrn.DimPts(idx).PtA.Y = halfL2
        LandPatrn.DimPts(idx).PtB.X = halfL1 + ThisDoc.Comp.Dimens.T1.nom
        LandPatrn.DimPts(idx).PtB.Y = halfL2
        LandPatrn.DimPts(idx).Align = LandPatrn.Dimens.V2 / 2
        LandPatrn.DimPts(idx).Offset = DimMod.Dn
        LandPatrn.DimPts(idx).Extend = DimMod.Rt
        LandPatrn.DimPts(idx).Orient = DimMod.H
        LandPatrn.DimPts(idx).Value = "T"
    End Sub

    ''' <summary>
    ''' Draws the front view with the body resting on the base line, then adds the L1 and H
    ''' dimensions. An LED gets a base slab of half H1.max, capped at 0.4, with a rounded dome above
    ''' it narrowed by T1 on each side; any other part is one H1.max by L1 rectangle.
    ''' </summary>
    Private Sub AddCompFront()
        Dim idx As Integer
        Dim Origin As sLoc
        Dim Body As sRect
        Dim Segs() As sPlySgmnt
        Dim Edge, Base As Double

        If ThisDoc.Comp.LandPrefix = Family.Logic.Led Then
            ' For example, H1.max 0.6 gives a 0.3 base and a 0.3 dome, whose corner radius Edge is
            ' the smaller of 0.15 and 0.2, that is 0.15.
            Body.size.H = ThisDoc.Comp.Dimens.H1.max / 2
            If Body.size.H > 0.4 Then
                Body.size.H = 0.4
            End If
            Body.size.W = ThisDoc.Comp.Dimens.L1.nom
            Base = Body.size.H
            Origin.X = 0
            Origin.Y = Base / 2
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Front, Body, 0, "", False)

            Body.size.H = ThisDoc.Comp.Dimens.H1.max - Body.size.H
            Body.size.W = ThisDoc.Comp.Dimens.L1.nom - 2 * ThisDoc.Comp.Dimens.T1.nom
            Body.size.halfH = Body.size.H / 2
            Body.size.halfW = Body.size.W / 2
            Edge = Body.size.halfH
            If Edge > 0.2 Then
                Edge = 0.2
            End If

            ' The dome path rises on the left, turns through a quarter arc, crosses the top, turns
            ' through a second quarter arc and drops back down. Its endpoints are relative to
            ' Origin at the dome's left foot on top of the base.
            ReDim Segs(4)
            Segs(0).Type = Shape.Line.Name
            Segs(0).Line.Endpoint.X = 0
            Segs(0).Line.Endpoint.Y = LP_Misc.Rounding.Round5(Body.size.H - Edge)
            Segs(1).Type = Shape.Circ.Name
            Segs(1).Circ.D = 2 * Edge
            Segs(1).Circ.StartAngle = 180
            Segs(1).Circ.Sweep = 90
            Segs(2).Type = Shape.Line.Name
            Segs(2).Line.Endpoint.X = Body.size.W - Edge
            Segs(2).Line.Endpoint.Y = Body.size.H
            Segs(3).Type = Shape.Circ.Name
            Segs(3).Circ.D = Segs(1).Circ.D
            Segs(3).Circ.StartAngle = 270
            Segs(3).Circ.Sweep = 90
            Segs(4).Type = Shape.Line.Name
            Segs(4).Line.Endpoint.X = Body.size.W
            Segs(4).Line.Endpoint.Y = 0

            Origin.X = -Body.size.halfW
            Origin.Y = Base
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Front, Segs, 0, 0, False, "", False)
            ' Edge is reused as the x where the H dimension starts: half the dome width less the
            ' corner radius.
            Edge = Body.size.halfW - Edge
        Else
            Body.size.H = ThisDoc.Comp.Dimens.H1.max
            Body.size.W = ThisDoc.Comp.Dimens.L1.nom
            Origin.X = 0
            Origin.Y = Body.size.H / 2
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Front, Body, 0, "", False)
            Base = ThisDoc.Comp.Dimens.H1.max
            ' For a plain body, Edge equals half of L1, so both points of the H dimension lie on
            ' the left body edge.
            Edge = ThisDoc.Comp.Dimens.L1.half
        End If

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idx).View = "F"
        LandPatrn.DimPts(idx).PtA.X = -ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(idx).PtA.Y = -Base
        LandPatrn.DimPts(idx).PtB.X = ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(idx).PtB.Y = -Base
        LandPatrn.DimPts(idx).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(idx).Offset = DimMod.Up
        LandPatrn.DimPts(idx).Extend = DimMod.Rt
        LandPatrn.DimPts(idx).Orient = DimMod.H
        LandPatrn.DimPts(idx).Value = "L1"

        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idx).View = DimMod.Front
        LandPatrn.DimPts(idx).PtA.X = -Edge
        LandPatrn.DimPts(idx).PtA.Y = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(idx).PtB.X = -ThisDoc.Comp.Dimens.L1.half
        LandPatrn.DimPts(idx).PtB.Y = 0
        LandPatrn.DimPts(idx).Align = LandPatrn.DimPts(idx).PtB.X
        LandPatrn.DimPts(idx).Offset = DimMod.Lt
        LandPatrn.DimPts(idx).Extend = DimMod.UpLt
        LandPatrn.DimPts(idx).Orient = DimMod.V
        LandPatrn.DimPts(idx).Value = "H"
    End Sub

    ''' <summary>
    ''' Draws the side view, with height along x and length along y. An LED gets a base half of
    ''' H1.max, capped at 0.4, with a rounded lens per row; any other part is one H1.max by L2
    ''' rectangle. Then, per row, it adds a lead rectangle W1 tall and a filled inner rectangle two
    ''' thirds of W1 tall, followed by the L2, pitch and W dimensions.
    ''' </summary>
    Private Sub AddCompSide()
        Dim idx As Integer
        Dim bTmp As Boolean = False
        Dim i As Integer
        Dim Origin As sLoc
        Dim Body As sRect
        Dim Segs() As sPlySgmnt
        Dim Wid, Half As Double

        If ThisDoc.Comp.LandPrefix = Family.Logic.Led Then
            Body.size.W = ThisDoc.Comp.Dimens.H1.max / 2
            If Body.size.W > 0.4 Then
                Body.size.W = 0.4
            End If
            Body.size.H = ThisDoc.Comp.Dimens.L2.nom
            Wid = Body.size.W
            Origin.X = Wid / 2
            Origin.Y = 0
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Side, Body, 0, "", False)

            Body.size.W = ThisDoc.Comp.Dimens.H1.max - Body.size.W
            Body.size.H = ThisDoc.Comp.Dimens.W1.nom
            Body.size.halfH = Body.size.H / 2
            Body.size.halfW = Body.size.W / 2
            Half = Body.size.halfH
            If Half > 0.2 Then
                Half = 0.2
            End If

            ReDim Segs(4)
            Segs(0).Type = Shape.Line.Name
            Segs(0).Line.Endpoint.X = LP_Misc.Rounding.Round5(Body.size.W - Half)
            Segs(0).Line.Endpoint.Y = 0
            Segs(1).Type = Shape.Circ.Name
            Segs(1).Circ.D = 2 * Half
            Segs(1).Circ.StartAngle = 270
            Segs(1).Circ.Sweep = 90
            Segs(2).Type = Shape.Line.Name
            Segs(2).Line.Endpoint.X = Body.size.W
            Segs(2).Line.Endpoint.Y = -Body.size.H + Half
            Segs(3).Type = Shape.Circ.Name
            Segs(3).Circ.D = Segs(1).Circ.D
            Segs(3).Circ.StartAngle = 0
            Segs(3).Circ.Sweep = 90
            Segs(4).Type = Shape.Line.Name
            Segs(4).Line.Endpoint.X = 0
            Segs(4).Line.Endpoint.Y = -Body.size.H

            Origin.X = Wid
            ' Each lens starts at the top of its row's lead and steps down one pitch per row, for
            ' B rows in all.
            Origin.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y + ThisDoc.Comp.Dimens.W1.half
            For i = 1 To ThisDoc.Comp.Pins.B
                idx = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(idx)
                LandPatrn.Comp(idx) = Artwork.CreatePoly(LayerNumber.Comp, Origin, DimMod.Side, Segs, 0, 0, False, "", False)
                Origin.Y = Origin.Y - ThisDoc.Comp.Dimens.Pitch
            Next
            Half = Body.size.halfH - Wid
        Else
            Body.size.W = ThisDoc.Comp.Dimens.H1.max
            Body.size.H = ThisDoc.Comp.Dimens.L2.nom
            Origin.X = Body.size.W / 2
            Origin.Y = 0
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Side, Body, 0, "", False)
            Wid = ThisDoc.Comp.Dimens.H1.max
            Half = ThisDoc.Comp.Dimens.L2.half
        End If

        ' Lead rectangles take Wid, which is the LED base height or the full body height, so on an
        ' LED they cover only the base.
        Body.size.W = Wid
        Body.size.H = ThisDoc.Comp.Dimens.W1.nom
        Origin.X = Body.size.W / 2
        Origin.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y
        For i = 1 To ThisDoc.Comp.Pins.B
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Side, Body, 0, "", False)
            Origin.Y = Origin.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        Body.size.H = 2 * ThisDoc.Comp.Dimens.W1.nom / 3
        Origin.X = Body.size.W / 2
        Origin.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y
        For i = 1 To ThisDoc.Comp.Pins.B
            idx = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(idx)
            LandPatrn.Comp(idx) = Artwork.CreateRect(LayerNumber.Comp, Origin, DimMod.Side, Body, 0, "", True)
            Origin.Y = Origin.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        Half = ThisDoc.Comp.Dimens.L2.nom / 2
        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idx).View = DimMod.Side
        LandPatrn.DimPts(idx).PtA.X = Wid
        LandPatrn.DimPts(idx).PtA.Y = -Half
        LandPatrn.DimPts(idx).PtB.X = Wid
        LandPatrn.DimPts(idx).PtB.Y = Half
        LandPatrn.DimPts(idx).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(idx).Offset = DimMod.Rt
        LandPatrn.DimPts(idx).Extend = DimMod.UpRt
        LandPatrn.DimPts(idx).Orient = DimMod.V
        LandPatrn.DimPts(idx).Value = "L2"

        ' A pitch dimension needs at least two rows; it runs from the bottom row centre up one
        ' pitch and is forced outside.
        If ThisDoc.Comp.Pins.B > 1 Then
            Wid = 0
            idx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idx)
            LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(idx).View = DimMod.Side
            LandPatrn.DimPts(idx).PtA.X = Wid
            LandPatrn.DimPts(idx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(idx).PtB.X = Wid
            LandPatrn.DimPts(idx).PtB.Y = LandPatrn.DimPts(idx).PtA.Y + ThisDoc.Comp.Dimens.Pitch
            LandPatrn.DimPts(idx).Align = Wid
            LandPatrn.DimPts(idx).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(idx).Extend = DimMod.DnLt
            LandPatrn.DimPts(idx).Orient = DimMod.V
            LandPatrn.DimPts(idx).ForceOut = True
            LandPatrn.DimPts(idx).Value = "P"
        End If

        Wid = 0
        ' W spans one lead, centred on the bottom row, half of W1 either side.
        Half = ThisDoc.Comp.Dimens.W1.half
        idx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idx)
        LandPatrn.DimPts(idx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idx).View = DimMod.Side
        LandPatrn.DimPts(idx).PtA.X = Wid
        LandPatrn.DimPts(idx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - Half
        LandPatrn.DimPts(idx).PtB.X = Wid
        LandPatrn.DimPts(idx).PtB.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y + Half
        LandPatrn.DimPts(idx).Align = Wid
        LandPatrn.DimPts(idx).Offset = DimMod.Lt
        LandPatrn.DimPts(idx).Extend = DimMod.UpLt
        LandPatrn.DimPts(idx).ForceOut = True
        LandPatrn.DimPts(idx).Orient = DimMod.V
        LandPatrn.DimPts(idx).Value = "W"
    End Sub

    ''' <summary>
    ''' Repeats the lead, inter-lead, foot and end-cap geometry of AddCompTop on the goal layer,
    ''' appending through AddGoalArt, without the T dimension. The two routines compute the same
    ''' shapes independently, so the goal artwork matches the top view only while both are changed
    ''' together.
    ''' </summary>
    Private Sub AddGoals()
        Dim Angle, idx As Integer
        Dim halfC1, halfC2 As Double
        Dim i As Integer
        Dim LineEnd As sLoc
        Dim Gap As Double
        Dim Origin As sLoc
        Origin.X = 0
        Origin.Y = 0
        ValueToRound = LandPatrn.Dimens.C1 / 2
        halfC1 = LP_Misc.Rounding.Round5(ValueToRound)
        ValueToRound = LandPatrn.Dimens.C2 / 2
        halfC2 = LP_Misc.Rounding.Round5(ValueToRound)
        Dim BodyW, EndGap As Double
        Dim Rot As Integer
        Dim Segs() As sPlySgmnt
        Dim halfL1 As Double = ThisDoc.Comp.Dimens.L1.nom / 2
        Dim halfL2 As Double = ThisDoc.Comp.Dimens.L2.nom / 2

        ReDim Segs(2)
        Segs(0).Type = Shape.Line.Name
        Segs(1).Type = Shape.Circ.Name
        Segs(2).Type = Shape.Line.Name
        Segs(0).Line.Endpoint.X = 0
        Segs(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom / 6
        Angle = 60
        Segs(1).Circ.D = 2 * ThisDoc.Comp.Dimens.W1.nom / 3 / Calculations.Sin(Angle)
        Segs(1).Circ.StartAngle = 0 - Angle
        Segs(1).Circ.Sweep = 2 * Angle
        Segs(2).Line.Endpoint.X = 0
        Segs(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        LineEnd.X = 0
        LineEnd.Y = -ThisDoc.Comp.Dimens.W1.nom

        For i = 1 To ThisDoc.Comp.Pins.SigPos
            Origin.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = -halfL1
            Rot = 0
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
            Origin.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = halfL1
            Rot = 180
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
        Next

        Gap = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Comp.Dimens.W1.nom
        Origin.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
        For i = 1 To ThisDoc.Comp.Pins.B - 1
            Origin.X = -halfL1
            LineEnd.X = 0
            LineEnd.Y = -Gap
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreateLine(LayerNumber.Goal, Origin, DimMod.Top, LineEnd, 0, "")
            Origin.X = halfL1
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreateLine(LayerNumber.Goal, Origin, DimMod.Top, LineEnd, 0, "")
            Origin.Y = Origin.Y - ThisDoc.Comp.Dimens.Pitch
        Next

        ReDim Segs(2)
        For i = 0 To 2
            Segs(i).Type = Shape.Line.Name
        Next
        Segs(0).Line.Endpoint.Y = 0
        Segs(1).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.W1.nom
        Segs(2).Line.Endpoint.X = 0
        Segs(2).Line.Endpoint.Y = Segs(1).Line.Endpoint.Y
        Segs(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.T1.nom
        Segs(1).Line.Endpoint.X = Segs(0).Line.Endpoint.X

        For i = 1 To ThisDoc.Comp.Pins.SigPos
            Origin.Y = LandPatrn.Pins(i).Loc.Y + ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = -halfL1
            Rot = 0
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
            Origin.Y = LandPatrn.Pins(i).Loc.Y - ThisDoc.Comp.Dimens.W1.nom / 2
            Origin.X = halfL1
            Rot = 180
            idx = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(idx)
            LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, Rot, False, "", False)
        Next

        BodyW = ThisDoc.Comp.Dimens.L1.nom
        Gap = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.W1.nom
        EndGap = (ThisDoc.Comp.Dimens.L2.nom - Gap) / 2
        halfL2 = Gap / 2

        ReDim Segs(2)
        Origin.X = -halfL1
        Origin.Y = halfL2
        Segs(0).Type = Shape.Line.Name
        Segs(1).Type = Shape.Line.Name
        Segs(2).Type = Shape.Line.Name
        Segs(0).Line.Endpoint.X = 0
        Segs(0).Line.Endpoint.Y = EndGap
        Segs(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
        Segs(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.L1.nom
        Segs(2).Line.Endpoint.Y = 0
        idx = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(idx)
        LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, 0, False, "", False)

        Origin.Y = -halfL2
        Segs(0).Line.Endpoint.Y = -Segs(0).Line.Endpoint.Y
        Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
        idx = Artwork.AddGoalArt()
        ReDim Preserve LandPatrn.Goals(idx)
        LandPatrn.Goals(idx) = Artwork.CreatePoly(LayerNumber.Goal, Origin, DimMod.Top, Segs, 0, 0, False, "", False)
    End Sub

    ''' <summary>
    ''' Picks the silk reference size by SilkMap, as CreateAsyOtl does. Only when SilkLn is positive
    ''' does it draw one of three forms: a full rectangle when the rounded width clears the outer
    ''' lands, brackets above and below the land rows when there is room, or a mark between the land
    ''' columns. When nothing fits, SilkOtl is flagged and R1 and R2 are zero.
    ''' </summary>
    Private Sub Add2SideSilk()
        LandPatrn.Warn.SilkOtl = False
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0

        Select Case ThisDoc.Draft.SilkMap
            Case 0
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.max
            Case 2
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.min
            Case Else
                SilkRef.size.W = ThisDoc.Comp.Dimens.L1.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.L2.nom
        End Select

        Dim idx, j As Integer
        Dim Gap As Double
        Dim Origin As sLoc
        Dim LineEnd() As sLoc
        Dim PolMode As Integer
        Dim Ext As Double
        Dim Rect As sRect

        If ThisDoc.Draft.SilkLn > 0 Then
            LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
            Dim Segs() As sPlySgmnt
            ' Clear is one line width plus the silk-to-pad rule on both sides. Ext is the land
            ' extent plus Clear, rounded up to SilkRnd, and Gap is the height R2 leaves beyond it:
            ' R2 2.0 with Ext 1.2 gives 0.8.
            Dim Clear As Double = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
            Ext = LP_Misc.Rounding.RoundUp(PadExtentsB + Clear, ThisDoc.Draft.SilkRnd)
            Gap = LandPatrn.Dimens.R2 - Ext

            ' A full rectangle is used when the rounded silk width reaches the outer land extent
            ' Z1max plus Clear.
            If LandPatrn.Dimens.R1 >= LandPatrn.Dimens.Z1max + Clear Then
                Origin.X = 0
                Origin.Y = 0
                Rect.size.W = LandPatrn.Dimens.R1
                Rect.size.H = LandPatrn.Dimens.R2
                idx = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = Artwork.CreateRect(LayerNumber.SST, Origin, "T", Rect, ThisDoc.Draft.SilkLn, "", False)
            ElseIf Gap > ThisDoc.Draft.SilkLn Then
                LandPatrn.Warn.SilkOtl = False
                Clear = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
                ' Each bracket starts at the left edge at Ext/2, rises Gap/2, crosses R1 and drops
                ' back, so its legs end at R2/2. With Ext 1.2 and Gap 0.8, they run from 0.6 to
                ' 1.0.
                Origin.X = -LandPatrn.Dimens.R1 / 2
                Origin.Y = Ext / 2
                ReDim Segs(2)
                For j = 0 To 2
                    Segs(j).Type = Shape.Line.Name
                Next
                Segs(0).Line.Endpoint.X = 0
                Segs(0).Line.Endpoint.Y = Gap / 2
                Segs(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                Segs(1).Line.Endpoint.Y = Segs(0).Line.Endpoint.Y
                Segs(2).Line.Endpoint.X = Segs(1).Line.Endpoint.X
                Segs(2).Line.Endpoint.Y = Segs(1).Line.Endpoint.Y - Segs(0).Line.Endpoint.Y
                idx = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = Artwork.CreatePoly(LayerNumber.SST, Origin, "T", Segs, ThisDoc.Draft.SilkLn, 0, False, "", False)

                ' The lower bracket is the upper one mirrored about y = 0.
                Origin.Y = -Origin.Y
                Segs(0).Line.Endpoint.Y = -Segs(0).Line.Endpoint.Y
                Segs(1).Line.Endpoint.Y = -Segs(1).Line.Endpoint.Y
                Segs(2).Line.Endpoint.Y = -Segs(2).Line.Endpoint.Y
                idx = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(idx)
                LandPatrn.Artworks(idx) = Artwork.CreatePoly(LayerNumber.SST, Origin, "T", Segs, ThisDoc.Draft.SilkLn, 0, False, "", False)

                ' PolMode is 0 when both G1min and R2 leave room for several polsize steps, and 1
                ' when only the bracket gap exceeds twice polsize.
                If LandPatrn.Dimens.G1min > 3 * polsize And LandPatrn.Dimens.R2 > 4 * polsize Then
                    PolMode = 0
                ElseIf Gap > 2 * polsize Then
                    PolMode = 1
                End If
            Else
                ' Marks between the columns: a rectangle needs G1min to exceed two pad clearances
                ' plus three line widths, and its width is G1min less one clearance and two line
                ' widths.
                Origin.X = 0
                Origin.Y = 0
                LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                Ext = LandPatrn.Dimens.R2 / 2
                Ext = LP_Misc.Rounding.RoundOff(Ext, ThisDoc.Draft.SilkRnd / 2)
                Clear = 2 * ThisDoc.Rule.Silk2Pad + 3 * ThisDoc.Draft.SilkLn
                Clear = LP_Misc.Rounding.RoundUp(Clear, ThisDoc.Draft.SilkRnd)
                If LandPatrn.Dimens.G1min > Clear Then
                    Clear = ThisDoc.Rule.Silk2Pad + 2 * ThisDoc.Draft.SilkLn
                    Gap = LandPatrn.Dimens.G1min - Clear
                    LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundOff(Gap, ThisDoc.Draft.SilkRnd / 2)
                    Rect.size.W = LandPatrn.Dimens.R1
                    Rect.size.H = LandPatrn.Dimens.R2
                    idx = Artwork.GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(idx)
                    LandPatrn.Artworks(idx) = Artwork.CreateRect(LayerNumber.SST, Origin, "T", Rect, ThisDoc.Draft.SilkLn, "", False)
                Else
                    Clear = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
                    Clear = LP_Misc.Rounding.RoundUp(Clear, ThisDoc.Draft.SilkRnd)
                    ' With less room, a single centre line of length R2 is drawn if G1min still
                    ' covers both clearances and one line width. R1 is set to the line width for
                    ' the dimensions.
                    If LandPatrn.Dimens.G1min >= Clear Then
                        Origin.X = 0
                        Origin.Y = -Ext
                        LandPatrn.Dimens.R1 = ThisDoc.Draft.SilkLn
                        ReDim LineEnd(0)
                        LineEnd(0).X = Origin.X
                        LineEnd(0).Y = LandPatrn.Dimens.R2
                        idx = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(idx)
                        LandPatrn.Artworks(idx) = Artwork.CreateLine(LayerNumber.SST, Origin, "T", LineEnd(0), ThisDoc.Draft.SilkLn, "")
                    Else
                        ' Without room for any mark, the warning is raised and both sizes are
                        ' zeroed, so no silk dimensions follow.
                        LandPatrn.Warn.SilkOtl = True
                        LandPatrn.Dimens.R1 = 0
                        LandPatrn.Dimens.R2 = 0
                    End If
                End If
            End If

            ' Halves are taken from the final sizes before the dimensions and the polarity dot are
            ' added.
            LandPatrn.Dimens.halfR1 = Calculations.CalcHalf(LandPatrn.Dimens.R1)
            LandPatrn.Dimens.halfR2 = Calculations.CalcHalf(LandPatrn.Dimens.R2)
            Add2SideSilkDims()
            Add2SideAssyDot()
        End If
    End Sub

    ''' <summary>
    ''' Adds the R1 and R2 silk dimensions, each only when its size is nonzero, aligned half a line
    ''' width beyond the V2 or V1 extent.
    ''' </summary>
    Private Sub Add2SideSilkDims()
        Dim idx As Integer

        If LandPatrn.Dimens.R1 <> 0 Then
            idx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idx)
            LandPatrn.DimPts(idx).iLyr = LayerNumber.SST
            LandPatrn.DimPts(idx).View = "T"
            LandPatrn.DimPts(idx).PtA.X = -LandPatrn.Dimens.halfR1
            LandPatrn.DimPts(idx).PtA.Y = -LandPatrn.Dimens.halfR2 - ThisDoc.Draft.SilkLn / 2
            LandPatrn.DimPts(idx).PtB.X = -LandPatrn.DimPts(idx).PtA.X
            LandPatrn.DimPts(idx).PtB.Y = LandPatrn.DimPts(idx).PtA.Y
            LandPatrn.DimPts(idx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
            LandPatrn.DimPts(idx).Offset = DimMod.Up
            LandPatrn.DimPts(idx).Extend = DimMod.Lt
            LandPatrn.DimPts(idx).Orient = DimMod.H
            LandPatrn.DimPts(idx).Value = "R1"
        End If

        If LandPatrn.Dimens.R2 <> 0 Then
            idx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idx)
            LandPatrn.DimPts(idx).iLyr = LayerNumber.SST
            LandPatrn.DimPts(idx).View = "T"
            LandPatrn.DimPts(idx).PtA.X = LandPatrn.Dimens.halfR1
            ' The vertical dimension moves out by half a line width only when the outline is wider
            ' than the line. For the single centre line R1 equals SilkLn, so halfR1 stays below
            ' SilkLn and no shift is applied.
            If LandPatrn.DimPts(idx).PtA.X > ThisDoc.Draft.SilkLn Then
                LandPatrn.DimPts(idx).PtA.X += ThisDoc.Draft.SilkLn / 2
            End If
            LandPatrn.DimPts(idx).PtA.Y = -LandPatrn.Dimens.halfR2
            LandPatrn.DimPts(idx).PtB.X = LandPatrn.DimPts(idx).PtA.X
            LandPatrn.DimPts(idx).PtB.Y = -LandPatrn.DimPts(idx).PtA.Y
            LandPatrn.DimPts(idx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
            LandPatrn.DimPts(idx).Offset = DimMod.Up
            LandPatrn.DimPts(idx).Extend = DimMod.DnRt
            LandPatrn.DimPts(idx).Orient = DimMod.V
            LandPatrn.DimPts(idx).Value = "R2"
        End If
    End Sub

    ''' <summary>
    ''' Places a polarity dot outside the body next to land 1. Its x is half of L1 plus the
    ''' silk-to-pad rule and the dot diameter, rounded up to XYrnd and negated. Its y is the top
    ''' edge of pin 1 plus the same clearance, flipped to the bottom for reversed order, as the
    ''' assembly triangle is. The dot radius is 0.127 for inch units and 0.125 otherwise.
    ''' </summary>
    Private Sub Add2SideAssyDot()
        Dim idx As Integer
        Dim Dot As sCirc
        Dim DotR As Double
        If ThisDoc.Unit >= iUnit.Inches Then
            DotR = 0.127
        Else
            DotR = 0.125
        End If
        Dot.D = 2 * DotR
        Dim HalfPins As Integer
        Dim Loc As sLoc
        Dim halfR1 As Double = LandPatrn.Dimens.R1 / 2
        halfR1 = LP_Misc.Rounding.RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)
        Dim halfR2 As Double = LandPatrn.Dimens.R2 / 2
        halfR2 = LP_Misc.Rounding.RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)
        HalfPins = CInt(ThisDoc.Comp.Pins.SigPos / 2)
        halfR1 = LandPatrn.Dimens.R1 / 2
        halfR1 = LP_Misc.Rounding.RoundOff(halfR1, ThisDoc.Draft.SilkRnd / 2)
        halfR2 = LandPatrn.Dimens.R2 / 2
        halfR2 = LP_Misc.Rounding.RoundOff(halfR2, ThisDoc.Draft.SilkRnd / 2)

        Dim Clear As Double = ThisDoc.Rule.Silk2Pad + Dot.D
        Dim xExt As Double = ThisDoc.Comp.Dimens.L1.half + Clear
        ' For example, L1.half 0.8, Silk2Pad 0.2 and a 0.25 dot give 1.25 before rounding up,
        ' placing the dot at about -1.25.
        Loc.X = -LP_Misc.Rounding.RoundUp(xExt, ThisDoc.Proc.Setting.XYrnd)
        Dim yExt As Double = ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1 + Clear
        If ThisDoc.Comp.Pins.PinOrder = 2 Then
            Loc.Y = -yExt
        Else
            Loc.Y = yExt
        End If
        Dot.D = 2 * DotR

        idx = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(idx)
        ' The dot is drawn as a circle whose line width equals its diameter.
        LandPatrn.Artworks(idx) = Artwork.CreateCircle(LayerNumber.SST, Loc, "T", Dot, Dot.D, "", False)
    End Sub

    ''' <summary>
    ''' Returns 0 when the nominal L1, the Round5 midpoint of its min and max, is below 1.6, and 1
    ''' otherwise. For example, L1 from 1.4 to 1.6 gives 1.5 and returns 0, while L1 from 1.6 to 1.8
    ''' gives 1.7 and returns 1.
    ''' </summary>
    Public Function AsgnDIOSVProc() As Integer
        Dim L1Nom As Double = LP_Misc.Rounding.Round5((ThisDoc.Comp.Dimens.L1.min + ThisDoc.Comp.Dimens.L1.max) / 2)
        If L1Nom < 1.6 Then
            Return 0
        End If
        Return 1
    End Function

End Module
