' Computes a four-pad, corner-placed land pattern from a component's span and inner-spacing
' tolerances, then builds its pad stack, library name, artwork layers and dimension lines.
' CalcOsc_CC derives nominals, ranges and land sizes into ThisDoc.Comp and the module-level
' LandPatrn, places the four pins, and then calls UpdateCCLayout. UpdateCCLayout clears the old
' artwork and runs UpdateCCPins before UpdateCCArt, whose final step, AddCCLandDimens, reads the
' pin 1 location and pad halves set earlier. All steps share ThisDoc, LandPatrn and the scratch
' variable ValueToRound. ThisDoc.Comp.ErrCode moves from NoData to ArrayDimension to None, so it
' shows how far the calculation got if it stops early.
Imports LP_Misc

Partial Module ModuleOSCCalc

    Dim TTh As Double = 0.2
    ''' <summary>
    ''' Set once at module initialization from TTh, so it is 0.1 and does not follow later changes
    ''' to TTh.
    ''' </summary>
    Dim TTh2 As Double = TTh / 2

    Public Sub CalcOsc_CC()

        ' A fresh land pattern is created on every call, so no dimensions or warnings carry over
        ' from a previous run.
        LandPatrn = New LPCore.Data.Structures.sLandPat

        '   test that one of the dimens is non-zero? Test of L1.nom is made in the Gomet Wizard.
        ThisDoc.Comp.ErrCode = CalcError.NoData

        ' The four-side-flat style gets the "CF" prefix and every other style gets "CC";
        ' UpdateCCPins and UpdateCCArt make the same two-way split.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.FourSideFlat Then
            ThisDoc.Comp.LandPrefix = CompType.OSC & "CF"
        Else
            ThisDoc.Comp.LandPrefix = CompType.OSC & "CC"
        End If
        ThisDoc.Comp.LogicFamily = CompType.OSC

        ' Toe and heel goals are copied into Outside and Inside so the Zmax and Gmin calls below
        ' use the toe goal on the outer span and the heel goal on the inner gap.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Toe
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Heel

        ThisDoc.Comp.Misc.Polarized = True

        ' Zero means the value was never set, so defaults are applied only then and values already
        ' chosen are kept.
        If ThisDoc.Comp.Pins.Pin1Loc = 0 Then
            ThisDoc.Comp.Pins.Pin1Loc = 1
        End If
        If ThisDoc.Comp.Pins.PinOrder = 0 Then
            ThisDoc.Comp.Pins.PinOrder = PinOrder.CCW
        End If

        ThisDoc.Comp.Pins.A = 0
        ThisDoc.Comp.Pins.B = 2
        ' Four corner pins, as ExtractOSCComp fixes for body styles 0 and 4; this style has no
        ' pin count box.
        ThisDoc.Comp.Pins.SigPos = 4

        ' Height comes from the maximum body height and is also used for VE.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        ' Each nominal is the midpoint and each range is the full spread; for example L1 from 3.0
        ' to 3.4 gives nom 3.2 and range 0.4.
        ThisDoc.Comp.Dimens.L1.nom = (ThisDoc.Comp.Dimens.L1.min + ThisDoc.Comp.Dimens.L1.max) / 2
        ThisDoc.Comp.Dimens.L1.range = ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.L1.min

        ThisDoc.Comp.Dimens.S1.nom = (ThisDoc.Comp.Dimens.S1.min + ThisDoc.Comp.Dimens.S1.max) / 2
        ThisDoc.Comp.Dimens.S1.range = ThisDoc.Comp.Dimens.S1.max - ThisDoc.Comp.Dimens.S1.min

        ' Terminal length T1 is half the difference between span and gap, with half the span range
        ' as tolerance; L1 3.2/0.4 and S1 nom 1.1 give T1 nom 1.05, min 0.85, max 1.25.
        ThisDoc.Comp.Dimens.T1.range = ThisDoc.Comp.Dimens.L1.range / 2
        ThisDoc.Comp.Dimens.T1.nom = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.S1.nom) / 2
        ThisDoc.Comp.Dimens.T1.min = ThisDoc.Comp.Dimens.T1.nom - ThisDoc.Comp.Dimens.T1.range
        ThisDoc.Comp.Dimens.T1.max = ThisDoc.Comp.Dimens.T1.nom + ThisDoc.Comp.Dimens.T1.range

        ThisDoc.Comp.Dimens.L2.nom = (ThisDoc.Comp.Dimens.L2.min + ThisDoc.Comp.Dimens.L2.max) / 2
        ThisDoc.Comp.Dimens.L2.range = ThisDoc.Comp.Dimens.L2.max - ThisDoc.Comp.Dimens.L2.min

        ThisDoc.Comp.Dimens.S2.nom = (ThisDoc.Comp.Dimens.S2.min + ThisDoc.Comp.Dimens.S2.max) / 2
        ThisDoc.Comp.Dimens.S2.range = ThisDoc.Comp.Dimens.S2.max - ThisDoc.Comp.Dimens.S2.min

        ' W1 is derived from L2 and S2 in the same way that T1 is derived from L1 and S1.
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.L2.range / 2
        ThisDoc.Comp.Dimens.W1.nom = (ThisDoc.Comp.Dimens.L2.nom - ThisDoc.Comp.Dimens.S2.nom) / 2
        ThisDoc.Comp.Dimens.W1.min = ThisDoc.Comp.Dimens.W1.nom - ThisDoc.Comp.Dimens.W1.range
        ThisDoc.Comp.Dimens.W1.max = ThisDoc.Comp.Dimens.W1.nom + ThisDoc.Comp.Dimens.W1.range

        ThisDoc.Comp.Dimens.A.nom = ThisDoc.Comp.Dimens.L1.nom
        ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.L1.max

        ThisDoc.Comp.Dimens.B.nom = ThisDoc.Comp.Dimens.L2.nom
        ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.L2.max

        Dim tolS As Double
        Dim tol As Double
        ' The gap uses the maximum inner spacing and the heel goal, while the span below uses the
        ' minimum outer span and the toe goal, each with its own tolerance taken from that
        ' dimension's range.
        tolS = Calculations.CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.G1min = Calculations.CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, tolS)

        tol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.Z1max = Calculations.CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, tol)
        LandPatrn.Warn.TrimSide = False
        LandPatrn.Warn.Trim4G = False

        '   Test that the G1 dimension exceeds Trimit spacing rules
        If ThisDoc.Rule.minG > LandPatrn.Dimens.G1min Then
            LandPatrn.Dimens.G1min = ThisDoc.Rule.minG + ThisDoc.Proc.Setting.XYrnd / 2
            LandPatrn.Warn.Trim4G = True
        End If

        tolS = Calculations.CalculateTol(ThisDoc.Comp.Dimens.S2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.G2min = Calculations.CalculateGmin(ThisDoc.Comp.Dimens.S2.max, ThisDoc.Proc.Goal.Inside, tolS)
        tol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.L2.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.Z2max = Calculations.CalculateZmax(ThisDoc.Comp.Dimens.L2.min, ThisDoc.Proc.Goal.Outside, tol)

        '   Test that the G2 dimension exceeds Trimit spacing rules
        If ThisDoc.Rule.minG > LandPatrn.Dimens.G2min Then
            LandPatrn.Dimens.G2min = ThisDoc.Rule.minG + ThisDoc.Proc.Setting.XYrnd / 2
            LandPatrn.Warn.Trim4G = True
        End If

        ' Pad length Y1 is half of span minus gap, and centre distance C1 is their mean; for
        ' example Z1max 3.6 and G1min 0.8 give Y1 1.4 and C1 2.2.
        ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G1min) / 2
        LandPatrn.Dimens.Y1 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G1min) / 2
        LandPatrn.Dimens.C1 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)

        ' G1min and Z1max are rebuilt from the rounded C1 and Y1 so that the gap and span stay
        ' consistent with the pad that is actually drawn.
        ValueToRound = (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.G1min = Rounding.Round5(ValueToRound)

        ValueToRound = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1)
        LandPatrn.Dimens.Z1max = Rounding.Round5(ValueToRound)

        ValueToRound = (LandPatrn.Dimens.Z2max - LandPatrn.Dimens.G2min) / 2
        LandPatrn.Dimens.X1 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        ValueToRound = (LandPatrn.Dimens.Z2max + LandPatrn.Dimens.G2min) / 2
        LandPatrn.Dimens.C2 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)

        ' These halves are used later for the dimension points in AddCCLandDimens.
        LandPatrn.Dimens.halfC1 = Rounding.Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfX1 = Rounding.Round5(LandPatrn.Dimens.X1 / 2)
        LandPatrn.Dimens.halfY1 = Rounding.Round5(LandPatrn.Dimens.Y1 / 2)

        ' The second axis is reconciled the same way, from the rounded C2 and X1.
        ValueToRound = (LandPatrn.Dimens.C2 - LandPatrn.Dimens.X1)
        LandPatrn.Dimens.G2min = Rounding.Round5(ValueToRound)

        ValueToRound = (LandPatrn.Dimens.C2 + LandPatrn.Dimens.X1)
        LandPatrn.Dimens.Z2max = Rounding.Round5(ValueToRound)

        LandPatrn.Dimens.Gmin = LandPatrn.Dimens.G1min
        LandPatrn.Dimens.GXmin = LandPatrn.Dimens.G2min

        ' The courtyard covers whichever is larger, the body maximum or the land span, plus the
        ' courtyard excess on both sides, and is rounded up to the courtyard grid; for example
        ' A.max 3.4, Z1max 3.6 and CYX 0.25 give 4.1 before rounding.
        If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max + 2 * (ThisDoc.Proc.Goal.CYX)
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * (ThisDoc.Proc.Goal.CYX)
        End If
        LandPatrn.Dimens.V1 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        If ThisDoc.Comp.Dimens.B.max > LandPatrn.Dimens.Z2max Then
            ValueToRound = ThisDoc.Comp.Dimens.B.max + 2 * (ThisDoc.Proc.Goal.CYX)
        Else
            ValueToRound = LandPatrn.Dimens.Z2max + 2 * (ThisDoc.Proc.Goal.CYX)
        End If
        LandPatrn.Dimens.V2 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        tol = Calculations.CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        ' The achieved toe and heel are worked back from the rounded pad edges; C1+Y1 is the outer
        ' edge-to-edge span and C1-Y1 is the inner gap, each compared with the lead limit after
        ' tolerance, and each max is the min plus half that tolerance.
        LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + tol)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + tol / 2

        tolS = Calculations.CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - tolS - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + tolS / 2

        ' The achieved goals are kept to 0.01 resolution.
        LandPatrn.Dimens.Toe.min = Rounding.RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = Rounding.RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = Rounding.RoundOff(LandPatrn.Dimens.Heel.min, 0.01)

        LandPatrn.Dimens.Heel.max = Rounding.RoundOff(LandPatrn.Dimens.Heel.max, 0.01)

        Dim PinRot As Integer
        ' Pads wider in X than in Y are rotated 90 degrees; equal sizes give 0.
        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
            PinRot = 90
        Else
            PinRot = 0
        End If

        ' The error code is moved on before the pin array is built, so a failure from here on
        ' reports an array problem and not missing data.
        ThisDoc.Comp.ErrCode = CalcError.ArrayDimension
        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Calculations.CreateShowStr(ThisDoc.Comp.Pins))

        Dim HW As Double
        Dim HL As Double
        ' Pins sit at plus or minus half of each centre distance, so the pad centres form a C1 by
        ' C2 rectangle around the origin.
        HW = Rounding.Round5(LandPatrn.Dimens.C1 / 2)
        HL = Rounding.Round5(LandPatrn.Dimens.C2 / 2)
        Dim i As Integer
        i = 1
        ' Pin 1 is top left, then bottom left, bottom right and top right, which is
        ' counter-clockwise around the body; Pin is indexed from 1 here.
        ThisDoc.Comp.Pins.Pin(i).Loc.X = -HW
        ThisDoc.Comp.Pins.Pin(i).Loc.Y = HL : ThisDoc.Comp.Pins.Pin(i).Rot = PinRot
        i = i + 1
        ThisDoc.Comp.Pins.Pin(i).Loc.X = -HW
        ThisDoc.Comp.Pins.Pin(i).Loc.Y = -HL : ThisDoc.Comp.Pins.Pin(i).Rot = PinRot
        i = i + 1
        ThisDoc.Comp.Pins.Pin(i).Loc.X = HW
        ThisDoc.Comp.Pins.Pin(i).Loc.Y = -HL : ThisDoc.Comp.Pins.Pin(i).Rot = PinRot
        i = i + 1
        ThisDoc.Comp.Pins.Pin(i).Loc.X = HW
        ThisDoc.Comp.Pins.Pin(i).Loc.Y = HL : ThisDoc.Comp.Pins.Pin(i).Rot = PinRot
        '   Move all Signal pins to the Total array
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos

        ' Pin numbers are assigned after all four locations and the total count are in place.
        Calculations.AssignPinNo()

        'and for all families this is it

        '   Child LandPat view
        UpdateCCLayout()

        ' Set main dialog's LP Creation flag to CSequence.Update when routine completes Unit,Family dll.
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    Public Sub UpdateCCLayout()

        ' Earlier artwork, goals, body drawing and dimension points are dropped so that each
        ' rebuild starts empty; AddCCLandDimens later grows DimPts again from nothing.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing


        ' Pins must run first because UpdateCCArt draws around the pad stack, name and dimensions
        ' that this call sets.
        UpdateCCPins()

        UpdateCCArt()

    End Sub

    Private Sub UpdateCCPins()

        Dim Cradius As Double
        Dim StNo As Integer
        Dim i As Integer

        Dim NumSigPins As String
        Dim NumPins As String
        Dim PinPitch As String
        Dim PinL As String
        Dim PinW As String
        Dim PinLoc As String
        Dim PinPos As String

        ' This branch builds the human-readable description and the land pattern name; the
        ' description lists L2 as length and L1 as width, while the name puts L1 first and L2
        ' second.
        If PCBL.comp = "" Then
            ' if no ADO
            NumSigPins = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            NumPins = ThisDoc.Comp.Pins.Ttl.ToString("0")
            PinPitch = Utilities.mm2c(ThisDoc.Comp.Dimens.Pitch)
            PinLoc = ThisDoc.Comp.Pins.SigPos.ToString("0")
            PinPos = ThisDoc.Comp.Pins.TtlPos.ToString("0")
            PinL = Utilities.mm2c(ThisDoc.Comp.Dimens.L1.nom)
            PinW = Utilities.mm2c(ThisDoc.Comp.Dimens.L2.nom)

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.FourSideFlat Then
                ThisDoc.plb.desc = Family.Osc.CFDesc & ";"
            Else
                ThisDoc.plb.desc = Family.Osc.CCDesc & ";"
            End If

            ' The description continues as "<pin count> pin," followed by length, width and
            ' maximum height, each formatted by mm2UnitDesc.
            ThisDoc.plb.desc = ThisDoc.plb.desc & ThisDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
            ThisDoc.plb.desc = ThisDoc.plb.desc & Utilities.mm2UnitDesc(ThisDoc.Comp.Dimens.L2.nom) & " L X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & Utilities.mm2UnitDesc(ThisDoc.Comp.Dimens.L1.nom) & " W X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & Utilities.mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H"       ' H
            ' The name is the prefix, L1 and L2 nominals joined by "X", an optional height, then
            ' "-", the signal pin count and the suffix.
            ThisDoc.plb.land = ThisDoc.Comp.LandPrefix
            ThisDoc.plb.land = ThisDoc.plb.land & PinL
            ThisDoc.plb.land = ThisDoc.plb.land & "X" & PinW
            If ThisDoc.HinName Then
                ThisDoc.plb.land = ThisDoc.plb.land & "X" & Utilities.mm2c(ThisDoc.Comp.Dimens.H1.max)
            End If
            ThisDoc.plb.land = ThisDoc.plb.land & "-"
            ThisDoc.plb.land = ThisDoc.plb.land & PinLoc
            ThisDoc.plb.land = ThisDoc.plb.land & ThisDoc.eSufx

            ' attribute text
            Utilities.AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        Cradius = ThisDoc.Proc.Setting.CornerRad
        StNo = 0
        ' A single pad stack at index 0 serves all four pads.
        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)

        ' A nonzero corner radius always gives a rounded rectangle, even when X1 equals Y1; a
        ' square is chosen only for sharp corners with equal sides.
        If Cradius > 0 Then
            LandPatrn.PadStacks(StNo).Sym = Shape.RndRect.sym
        ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
            LandPatrn.PadStacks(StNo).Sym = Shape.Sqr.sym
        Else
            LandPatrn.PadStacks(StNo).Sym = Shape.Rect.sym
        End If

        ' Defined with the larger dimension as x
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            Artwork.CreateSMPadstack(StNo, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, Cradius, 0, False)
        Else
            Artwork.CreateSMPadstack(StNo, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, Cradius, 90, False)
        End If

        ' The reference keeps one stack, named "dflt" under Pins, and every entry of
        ' LandPatrn.Pins is pointed at stack 0.
        ReDim LandPatrn.LandRef.Stacks(StNo)
        LandPatrn.LandRef.Stacks(StNo).Pins = "dflt"
        LandPatrn.LandRef.Stacks(StNo).Name = LandPatrn.PadStacks(StNo).Name
        LandPatrn.LandRef.Stacks(StNo).Sym = LandPatrn.PadStacks(StNo).Sym
        For StNo = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(StNo).iStk = 0
        Next StNo

        ' Library record information
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        ' The condition reduces to single-part mode or KeepStacks; names are then copied from the
        ' first earlier stack whose Pins text matches, and an unmatched stack keeps the name from
        ' CreateSMPadstack.
        If ThisDoc.LandRef.Stacks IsNot Nothing AndAlso _
            (MultiPtOpt.PartInSingleMode Or (Not MultiPtOpt.PartInSingleMode And MultiPtOpt.KeepStacks)) Then

            'Stacks still need names
            '   Which names?  Names are used only in the PTF file
            '   Are not used to assign pad names
            '   See ManageStacks.AddStack
            For StNo = 0 To UBound(LandPatrn.LandRef.Stacks)
                For i = 0 To UBound(ThisDoc.LandRef.Stacks)
                    If LandPatrn.LandRef.Stacks(StNo).Pins = ThisDoc.LandRef.Stacks(i).Pins Then
                        LandPatrn.LandRef.Stacks(StNo).Name = ThisDoc.LandRef.Stacks(i).Name
                        Exit For
                    End If
                Next i
            Next StNo

            ' Verification runs only in single-part mode, after the stack names have been settled.
            If MultiPtOpt.PartInSingleMode Then
                Verify.VerifyLP()
            End If
        End If

        ' PLB information
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

#Region "Smd Layers"
    Private Sub UpdateCCArt()

        ' Zero values for the outline, courtyard line or silk text height switch off those layers.
        If ThisDoc.Draft.BdyOtl > 0 Then
            Add3DOtl()
        End If

        If ThisDoc.Draft.CyLn > 0 Then
            Artwork.AddCY(ThisDoc.Draft.XonCY)
        End If

        CreateAsyOtl()

        AddCCSilk()

        If ThisDoc.Draft.SilkTxt.H > 0 Then
            Artwork.AddSilkText(SilkRef.size.W, SilkRef.size.H)
        End If

        ' The top-view goals and body drawing follow the same CF/CC split as the prefix, while the
        ' front and side views are shared.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.FourSideFlat Then
            AddCFGoals()
            AddCFCompTop()
        Else
            AddCCGoals()
            AddCCCompTop()
        End If

        AddCCCompFront()
        AddCCCompSide()

        ' !!!!!!!!!! Last off layer
        AddCCLandDimens()

        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    Private Sub AddCCLandDimens()

        Dim DimPtX As Double
        Dim DimPtY As Double
        Dim DimArtIndx As Integer
        ' LayerIndex is zero based index in artworks

        DimPtX = ThisDoc.Comp.Pins.Pin(1).Loc.X
        ' Pin 1 is at (-C1/2, C2/2), so this gives the Y of the outer edge of the top and bottom
        ' pads; for example C2 2.0 and X1 0.8 give -1.4.
        DimPtY = (-ThisDoc.Comp.Pins.Pin(1).Loc.Y) - LandPatrn.Dimens.halfX1

        ' Each entry is stored at the index returned by Artwork.GetDimArtSize, and ReDim Preserve
        ' extends DimPts to that index while keeping the entries already added.
        DimArtIndx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtIndx)
        LandPatrn.DimPts(DimArtIndx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(DimArtIndx).View = DimMod.Top
        LandPatrn.DimPts(DimArtIndx).PtA.X = DimPtX
        ' C1 runs from pin 1's centre X to the mirrored X on the right, along the top pad edge
        ' (1.4 in the example), and is placed beyond the courtyard line on the V2 side.
        LandPatrn.DimPts(DimArtIndx).PtA.Y = -DimPtY
        LandPatrn.DimPts(DimArtIndx).PtB.X = -DimPtX
        LandPatrn.DimPts(DimArtIndx).PtB.Y = -DimPtY
        LandPatrn.DimPts(DimArtIndx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(DimArtIndx).Offset = DimMod.Dn
        LandPatrn.DimPts(DimArtIndx).Extend = DimMod.Rt
        LandPatrn.DimPts(DimArtIndx).Orient = DimMod.H
        LandPatrn.DimPts(DimArtIndx).Value = "C1"

        ' Y spans the left pads from their left edge across one pad length Y1, drawn along the
        ' bottom pad edge at the negated offset.
        DimPtX = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        DimArtIndx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtIndx)
        LandPatrn.DimPts(DimArtIndx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(DimArtIndx).View = DimMod.Top
        LandPatrn.DimPts(DimArtIndx).PtA.X = DimPtX
        LandPatrn.DimPts(DimArtIndx).PtA.Y = DimPtY
        LandPatrn.DimPts(DimArtIndx).PtB.X = DimPtX + LandPatrn.Dimens.Y1
        LandPatrn.DimPts(DimArtIndx).PtB.Y = DimPtY
        LandPatrn.DimPts(DimArtIndx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(DimArtIndx).Offset = DimMod.Up
        LandPatrn.DimPts(DimArtIndx).Extend = DimMod.Lt
        LandPatrn.DimPts(DimArtIndx).Orient = DimMod.H
        LandPatrn.DimPts(DimArtIndx).Value = "Y"

        ' X runs up the left pad edge from the bottom pad's outer edge through one pad width X1,
        ' which in the example is -1.4 to -0.6 and marks pin 2's height.
        DimPtY = (-ThisDoc.Comp.Pins.Pin(1).Loc.Y) - LandPatrn.Dimens.halfX1
        Dim TDimSpace As Double = LandPatrn.Dimens.X1
        DimPtX = ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfY1
        DimArtIndx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtIndx)
        LandPatrn.DimPts(DimArtIndx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(DimArtIndx).View = DimMod.Top
        LandPatrn.DimPts(DimArtIndx).PtA.X = DimPtX
        LandPatrn.DimPts(DimArtIndx).PtA.Y = DimPtY
        LandPatrn.DimPts(DimArtIndx).PtB.X = DimPtX
        LandPatrn.DimPts(DimArtIndx).PtB.Y = DimPtY + TDimSpace
        LandPatrn.DimPts(DimArtIndx).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(DimArtIndx).Offset = DimMod.Lt
        LandPatrn.DimPts(DimArtIndx).Extend = DimMod.UpLt
        LandPatrn.DimPts(DimArtIndx).Orient = DimMod.V
        LandPatrn.DimPts(DimArtIndx).Value = "X"

        ' C2 is drawn at the outer edge of the right-hand pads, from the bottom pad centre to the
        ' top pad centre, which is a C2 length apart.
        DimPtX = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1) / 2
        DimArtIndx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(DimArtIndx)
        LandPatrn.DimPts(DimArtIndx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(DimArtIndx).View = DimMod.Top
        LandPatrn.DimPts(DimArtIndx).PtA.X = DimPtX
        LandPatrn.DimPts(DimArtIndx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
        LandPatrn.DimPts(DimArtIndx).PtB.X = DimPtX
        LandPatrn.DimPts(DimArtIndx).PtB.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y
        LandPatrn.DimPts(DimArtIndx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(DimArtIndx).Offset = DimMod.Rt
        LandPatrn.DimPts(DimArtIndx).Extend = DimMod.DnRt
        LandPatrn.DimPts(DimArtIndx).Orient = DimMod.V
        LandPatrn.DimPts(DimArtIndx).Value = "C2"

    End Sub

#End Region

End Module
