' Computes the land pattern for a J-lead or L-lead oscillator package whose pins sit in two facing
' columns, then draws its goal outlines. CalcOsc_JL derives nominal values and tolerance ranges,
' turns heel, toe and side goals into pad gap, outer extent, width, length and center spacing,
' applies rule-based trims, sets the courtyard and places the pins. It then calls UpdateJLLayout,
' which clears the artwork arrays and rebuilds pins and art. AddSCGoalsTop reads CornerPins, pin
' locations and dimensions that CalcOsc_JL fills, so its drawing only makes sense after that
' calculation has run.
Imports LPCore.Data.Structures
Imports LP_Misc

Partial Module ModuleOSCCalc
    ''' <summary>
    ''' Nominal B minus the same slope offset used for AatK. Both are computed in the trigonometry
    ''' step of CalcOsc_JL and rounded to 0.001.
    ''' </summary>
    Private BatK As Double
    Private AatK As Double
    ''' <summary>
    ''' Draws goal shapes in four passes: a lead outline per pin (or a straight line for a hidden
    ''' pin), lines across the gaps between adjacent leads in both columns, tab outlines for shown
    ''' pins, and the two body caps. Each goal gets its index from Artwork.AddGoalArt, and Goals is
    ''' grown to that index with ReDim Preserve before it is assigned, so earlier goals are kept.
    ''' </summary>
    Private Sub AddSCGoalsTop()
        ' - - Private variables - -
        Dim TelePin As Integer
        Dim cntA As Integer, cntB As Integer
        Dim GoalNum As Integer
        Dim PinLoc As sLoc, LineLoc As sLoc
        Dim L1Over2 As Double, L2Over2 As Double
        Dim L1P1Nm As Double
        Dim PadExtents As Double
        Dim Z1Over2 As Double, Z2Over2 As Double
        Dim Rotation As Integer
        Dim Teles() As sPlySgmnt
        Dim GoalTeles() As sPlySgmnt ' holds the boundary of the IC
        Dim angle As Integer
        Dim LineLen As Double
        '
        PinLoc.X = 0
        PinLoc.Y = 0


        ' Half of the land center spacing C1, snapped with Round5. Z2Over2 does the same with C2.
        ValueToRound = Globals.LandPatrn.Dimens.C1 / 2
        Z1Over2 = Rounding.Round5(ValueToRound)

        ValueToRound = Globals.LandPatrn.Dimens.C2 / 2
        Z2Over2 = Rounding.Round5(ValueToRound)


        'these formulas not correct
        L1Over2 = Globals.ThisDoc.Comp.Dimens.L1.nom / 2
        L2Over2 = Globals.ThisDoc.Comp.Dimens.L2.nom / 2

        '  TelePin = 2 + 3 + Telescoping line (corner lead) + NumPerSide on this side
        ReDim Teles(2)
        ' Lead outline relative to PinLoc: a line down W1/6, then an arc, then a line ending W1
        ' below the start. This gives a shape exactly one lead width tall.
        Teles(0).Type = Globals.Shape.Line.Name


        Teles(1).Type = Globals.Shape.Circ.Name
        Teles(2).Type = Globals.Shape.Line.Name

        Teles(0).Line.Endpoint.X = 0
        Teles(0).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom / 6

        angle = 60
        ' The arc diameter is two thirds of W1 divided by Calculations.Sin of the angle.
        ' StartAngle -angle and Sweep 2*angle make it run from -60 to +60.
        Teles(1).Circ.D = (2 * Globals.ThisDoc.Comp.Dimens.W1.nom / 3) / Calculations.Sin(angle)
        Teles(1).Circ.StartAngle = -angle
        Teles(1).Circ.Sweep = 2 * angle
        Teles(2).Line.Endpoint.X = 0
        Teles(2).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom

        ' End offset for the plain line drawn in place of a hidden pin's outline. It spans the
        ' same W1 height as the full shape.
        LineLoc.X = 0
        LineLoc.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom

        '  Basic Pin 1


        For TelePin = 1 To Globals.ThisDoc.Comp.Pins.SigPos
            ' Pins whose Map lies in CornerPins(0)..CornerPins(1) form the first column. They
            ' start at the pad's top edge on the left with no rotation. The rest start at the
            ' bottom edge on the right, rotated 180, which mirrors the same shape. For example,
            ' with SigPos 8, maps 1-4 go left and 5-8 go right.
            If Globals.LandPatrn.Pins(TelePin).Map >= CornerPins(0) And Globals.LandPatrn.Pins(TelePin).Map <= CornerPins(1) Then
                PinLoc.Y = Globals.LandPatrn.Pins(TelePin).Loc.Y + Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                PinLoc.X = -L1Over2
                Rotation = 0
            Else
                PinLoc.Y = Globals.LandPatrn.Pins(TelePin).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                PinLoc.X = L1Over2
                Rotation = 180
            End If
            ' AddGoalArt must run first because its return value is the slot that the ReDim
            ' Preserve and the assignment below both use.
            GoalNum = Artwork.AddGoalArt()
            ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
            If Globals.LandPatrn.Pins(TelePin).bShow = True Then
                Globals.LandPatrn.Goals(GoalNum) = Artwork.CreatePoly(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, Teles, 0, Rotation, False, "", False)
            Else
                Globals.LandPatrn.Goals(GoalNum) = Artwork.CreateLine(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, LineLoc, 0, "")
            End If
        Next

        ' Clear gap between neighbouring leads. For example, pitch 1.27 and W1 0.5 give 0.77.
        L1P1Nm = Globals.ThisDoc.Comp.Dimens.Pitch - Globals.ThisDoc.Comp.Dimens.W1.nom

        ' Starts at the bottom edge of pin 1 and steps down one pitch per pass. This covers the
        ' B-1 gaps of a column, and each gap gets a vertical line of length L1P1Nm at both -L1/2
        ' and +L1/2.
        PinLoc.Y = Globals.ThisDoc.Comp.Pins.Pin(1).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
        For cntB = 1 To Globals.ThisDoc.Comp.Pins.B - 1
            PinLoc.X = -L1Over2
            LineLoc.X = 0
            LineLoc.Y = -L1P1Nm

            GoalNum = Artwork.AddGoalArt()
            ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
            Globals.LandPatrn.Goals(GoalNum) = Artwork.CreateLine(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, LineLoc, 0, "")

            PinLoc.X = L1Over2

            GoalNum = Artwork.AddGoalArt()
            ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
            Globals.LandPatrn.Goals(GoalNum) = Artwork.CreateLine(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, LineLoc, 0, "")

            PinLoc.Y = PinLoc.Y - Globals.ThisDoc.Comp.Dimens.Pitch
        Next


        'Last set
        ' goals for the tabs on the bottom
        ReDim Teles(2)
        ' Teles is re-dimensioned without Preserve, so the arc entries are dropped. All three
        ' segments become lines: out T1, down W1, and back to x = 0, forming an open rectangle for
        ' the tab.
        For cntA = 0 To 2
            Teles(cntA).Type = Globals.Shape.Line.Name
        Next

        Teles(0).Line.Endpoint.Y = 0
        Teles(1).Line.Endpoint.Y = -Globals.ThisDoc.Comp.Dimens.W1.nom
        Teles(2).Line.Endpoint.X = 0
        Teles(2).Line.Endpoint.Y = Teles(1).Line.Endpoint.Y
        Teles(0).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.T1.nom
        Teles(1).Line.Endpoint.X = Teles(0).Line.Endpoint.X

        ' Only shown pins get a tab. The column test and the rotation match the first pin loop, so
        ' each tab sits at the same anchor as its lead outline.
        For TelePin = 1 To Globals.ThisDoc.Comp.Pins.SigPos
            If Globals.LandPatrn.Pins(TelePin).bShow = True Then
                If Globals.LandPatrn.Pins(TelePin).Map >= CornerPins(0) And Globals.LandPatrn.Pins(TelePin).Map <= CornerPins(1) Then
                    PinLoc.Y = Globals.LandPatrn.Pins(TelePin).Loc.Y + Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = -L1Over2
                    Rotation = 0
                Else
                    PinLoc.Y = Globals.LandPatrn.Pins(TelePin).Loc.Y - Globals.ThisDoc.Comp.Dimens.W1.nom / 2
                    PinLoc.X = L1Over2
                    Rotation = 180
                End If
                GoalNum = Artwork.AddGoalArt()
                ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
                Globals.LandPatrn.Goals(GoalNum) = Artwork.CreatePoly(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, Teles, 0, Rotation, False, "", False)
            End If
        Next
        'W1.Nom is to make room for pin 1 tab
        'ThisDoc.Comp.Pins.B-1)*ThisDoc.Comp.Pins.Pitch+ThisDoc.Comp.Dimens.W1.Nom is holding all of the columns of pins mins one margin, plus the top/bottom pin's width
        'Body W2/L2 Goals


        GoalTeles = New sPlySgmnt(2) {}

        LineLen = Globals.ThisDoc.Comp.Dimens.L1.nom
        ' Length of a column of leads: (B-1) pitches plus one lead width. For example, B 4, pitch
        ' 1.27 and W1 0.5 give 4.31. L2Over2 is then reused as the distance from the outer lead
        ' edge to the body end; with L2 5.0 that is 0.345.
        PadExtents = (Globals.ThisDoc.Comp.Pins.B - 1) * Globals.ThisDoc.Comp.Dimens.Pitch + Globals.ThisDoc.Comp.Dimens.W1.nom
        L2Over2 = (Globals.ThisDoc.Comp.Dimens.L2.nom - PadExtents) / 2
        LineLoc.Y = PadExtents / 2

        ' Body cap relative to the left end of the lead row: up by L2Over2, across L1, and back
        ' down to the row's edge.
        GoalTeles(0).Type = Globals.Shape.Line.Name
        GoalTeles(1).Type = Globals.Shape.Line.Name
        GoalTeles(2).Type = Globals.Shape.Line.Name

        GoalTeles(0).Line.Endpoint.X = 0
        GoalTeles(0).Line.Endpoint.Y = L2Over2
        GoalTeles(1).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.L1.nom
        GoalTeles(1).Line.Endpoint.Y = GoalTeles(0).Line.Endpoint.Y
        GoalTeles(2).Line.Endpoint.X = Globals.ThisDoc.Comp.Dimens.L1.nom
        GoalTeles(2).Line.Endpoint.Y = 0

        ' The first cap is anchored at x = -L1/2 on the top edge of the lead span.
        PinLoc.X = -L1Over2
        PinLoc.Y = LineLoc.Y

        ' left


        GoalNum = Artwork.AddGoalArt()
        ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
        Globals.LandPatrn.Goals(GoalNum) = Artwork.CreatePoly(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, GoalTeles, 0, 0, False, "", False)

        ' bottom....just copies position of the top tele


        PinLoc.Y = -LineLoc.Y
        ' Negating the Y endpoints flips the cap so that it hangs below -PadExtents/2. The X
        ' endpoints are unchanged, so the bottom cap matches the top one.
        GoalTeles(0).Line.Endpoint.Y = -GoalTeles(0).Line.Endpoint.Y
        GoalTeles(1).Line.Endpoint.Y = GoalTeles(0).Line.Endpoint.Y

        GoalNum = Artwork.AddGoalArt()
        ReDim Preserve Globals.LandPatrn.Goals(GoalNum)
        Globals.LandPatrn.Goals(GoalNum) = Artwork.CreatePoly(LayerNumber.Goal, PinLoc, Globals.DimMod.Top, GoalTeles, 0, 0, False, "", False)


    End Sub

    ' J1 through J12
    Public Sub CalcOsc_JL()
        ' - - PRIVATE VARIABLES - -
        Dim Rotation As Integer
        ' The method works in fixed order: nominals and ranges, then tolerance-based G1min, Z1max
        ' and X1, then rule trims, then rounded Y1 and C1, from which G1min and Z1max are
        ' recomputed, then courtyard, fillets and pin placement. Each later section reads values
        ' written by earlier ones.
        Dim PkgIsWider As Boolean
        Dim VarAvg As Double
        Dim tempNum2 As Double
        Dim Alpha As Double
        Dim HalfTan As Double
        Dim Z1max As Double
        Dim cnt As Integer
        Dim tempSO As Globals.sCompDimens
        Dim C1 As Double
        Dim Y1 As Double
        Dim G1min As Double
        Dim S1 As Double
        '

        LandPatrn = New sLandPat


        ThisDoc.Comp.Pins.PinPol = 0


        ' The body height is taken before tolerances, and the VE height copies it.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max ' this is before tolerances are taken into consideration
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H


        ' The nominals for body dimensions A and B are the midpoints of their min and max.
        ThisDoc.Comp.Dimens.A.nom = (ThisDoc.Comp.Dimens.A.max + ThisDoc.Comp.Dimens.A.min) / 2
        ThisDoc.Comp.Dimens.B.nom = (ThisDoc.Comp.Dimens.B.max + ThisDoc.Comp.Dimens.B.min) / 2


        ' Pins per column, i.e. half of the signal pins.
        ThisDoc.Comp.Pins.B = ThisDoc.Comp.Pins.SigPos / 2


        ' First and last pin of each column. For example, SigPos 8 gives 1, 4, 5 and 8.
        ' AddSCGoalsTop uses the first pair to decide which column a pin belongs to.
        ReDim CornerPins(3)
        CornerPins(0) = 1
        CornerPins(1) = ThisDoc.Comp.Pins.B
        CornerPins(2) = CornerPins(1) + 1
        CornerPins(3) = ThisDoc.Comp.Pins.SigPos
        ' ErrCode is raised before each section and reset to 0 only after the layout update
        ' finishes. A nonzero value after a failure therefore marks the last section that was
        ' entered.
        ThisDoc.Comp.ErrCode = 10
        ThisDoc.Comp.LandPrefix = Globals.CompType.OSC
        ' BodyStyle 2 gives the J suffix, and further down it also selects K.min = T1.nom. Every
        ' other style is treated as L.
        If ThisDoc.Comp.Misc.BodyStyle = 2 Then
            ThisDoc.Comp.LandPrefix = ThisDoc.Comp.LandPrefix & "J"
        Else
            ThisDoc.Comp.LandPrefix = ThisDoc.Comp.LandPrefix & "L"
        End If
        ThisDoc.Comp.LogicFamily = Globals.CompType.SOJ
        ThisDoc.Comp.Family = "SO J-Lead"

        ' Z1max is later built from the Outside goal, which here takes the heel value. G1min is
        ' built from the Inside goal, which takes the toe value.
        ThisDoc.Proc.Goal.Outside = ThisDoc.Proc.Goal.Heel
        ThisDoc.Proc.Goal.Inside = ThisDoc.Proc.Goal.Toe

        ThisDoc.Comp.Misc.Polarized = True
        ' When no pin 1 location is set, pin 1 location and pin order both default to 1.
        If ThisDoc.Comp.Pins.Pin1Loc = 0 Then
            ThisDoc.Comp.Pins.Pin1Loc = 1
            ThisDoc.Comp.Pins.PinOrder = 1
        End If
        ' Lead foot length T1 is the overall span L1 minus TC at each limit. CalcS then supplies
        ' the nominals and ranges for L1, T1 and the inner span S1.
        ThisDoc.Comp.Dimens.T1.min = ThisDoc.Comp.Dimens.L1.min - ThisDoc.Comp.Dimens.TC.nom
        ThisDoc.Comp.Dimens.T1.max = ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.TC.nom
        'This was changed on 6-28-02 for the angular JL
        ThisDoc.Comp.Dimens.TC.half = Rounding.Round5(ThisDoc.Comp.Dimens.TC.nom / 2)
        ThisDoc.Comp.ErrCode = 20

        tempSO = Calculations.CalcS(ThisDoc.Comp.Dimens.L1, ThisDoc.Comp.Dimens.T1)

        ThisDoc.Comp.Dimens.L1.nom = tempSO.L1.nom
        ThisDoc.Comp.Dimens.L1.range = tempSO.L1.range
        ThisDoc.Comp.Dimens.T1.nom = tempSO.T1.nom
        ThisDoc.Comp.Dimens.T1.range = tempSO.T1.range
        ThisDoc.Comp.Dimens.S1.min = tempSO.S1.min
        ThisDoc.Comp.Dimens.S1.nom = tempSO.S1.nom
        ThisDoc.Comp.Dimens.S1.max = tempSO.S1.max
        ThisDoc.Comp.Dimens.S1.range = tempSO.S1.range
        ' - - W1 SECTION - -

        ThisDoc.Comp.ErrCode = 30

        ThisDoc.Comp.Dimens.W1.nom = (ThisDoc.Comp.Dimens.W1.min + ThisDoc.Comp.Dimens.W1.max) / 2
        ThisDoc.Comp.Dimens.W1.range = ThisDoc.Comp.Dimens.W1.max - ThisDoc.Comp.Dimens.W1.min
        ThisDoc.Comp.Dimens.W2.nom = (ThisDoc.Comp.Dimens.W2.min + ThisDoc.Comp.Dimens.W2.max) / 2
        ThisDoc.Comp.Dimens.W2.range = ThisDoc.Comp.Dimens.W2.max - ThisDoc.Comp.Dimens.W2.min

        ' - - G1 SECTION - -

        ThisDoc.Comp.ErrCode = 40

        ' Each land dimension starts from a combined tolerance built from the part range,
        ' fabrication tolerance and assembly tolerance. Gap uses S1.max with the inside goal,
        ' outer extent uses L1.min with the outside goal, and width uses W1.min with the side
        ' goal, rounded to XYrnd.
        S1 = Calculations.CalculateTol(ThisDoc.Comp.Dimens.S1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        G1min = Calculations.CalculateGmin(ThisDoc.Comp.Dimens.S1.max, ThisDoc.Proc.Goal.Inside, S1)
        LandPatrn.Dimens.G1min = G1min

        ' - - Z1 SECTION - -

        ThisDoc.Comp.ErrCode = 50

        Dim tempZ1 As Double
        tempZ1 = Calculations.CalculateTol(ThisDoc.Comp.Dimens.L1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        Z1max = Calculations.CalculateZmax(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Proc.Goal.Outside, tempZ1)
        LandPatrn.Dimens.Z1max = Z1max

        ' - - X1 SECTION - -

        ThisDoc.Comp.ErrCode = 60

        Dim tempX1 As Double
        Dim tempX2 As Double
        Dim X1new As Double
        tempX1 = Calculations.CalculateTol(ThisDoc.Comp.Dimens.W1.range, ThisDoc.Proc.Setting.FabricationTolerance, ThisDoc.Proc.Setting.AsyTol)
        X1new = Calculations.CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, tempX1, ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.X1 = X1new

        ThisDoc.Comp.ErrCode = 70

        ' - - CHECK FOR PAD INTERSECTION - -
        ' pad extent at A

        tempX2 = ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) + LandPatrn.Dimens.X1

        ' All trim warnings start false. Only the checks below can set them.
        LandPatrn.Warn.TrimSide = False
        LandPatrn.Warn.Trim4G = False
        LandPatrn.Warn.Trim4Tab = False
        LandPatrn.Warn.Trim4Obl = False
        LandPatrn.Warn.Trim4D = False
        LandPatrn.Warn.Trim4Body = False
        ThisDoc.Comp.ErrCode = 80


        ' Modified for case 4322, on a J-lead K = T, on a L-lead works out the same
        If ThisDoc.Comp.Misc.BodyStyle = 2 Then
            ThisDoc.Comp.Dimens.K.min = ThisDoc.Comp.Dimens.T1.nom
        Else
            ThisDoc.Comp.Dimens.K.min = TTh
        End If

        ' When the rule's minimum gap exceeds the computed gap, the gap becomes minG plus half the
        ' XYrnd step. For example, 0.2 and 0.05 give 0.225.
        If ThisDoc.Rule.minG > LandPatrn.Dimens.G1min Then
            LandPatrn.Dimens.G1min = ThisDoc.Rule.minG + ThisDoc.Proc.Setting.XYrnd / 2
            LandPatrn.Warn.Trim4G = True
        End If

        ' When neighbouring pads would leave less than minG between them, X1 is cut to pitch minus
        ' minG, rounded down to the XYrnd grid. For example, pitch 1.27 and minG 0.2 give at most
        ' 1.07.
        If ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1 < ThisDoc.Rule.minG Then ' shorts end to end

            ValueToRound = ThisDoc.Comp.Dimens.Pitch - ThisDoc.Rule.minG
            LandPatrn.Dimens.X1 = Rounding.RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Warn.TrimSide = True
        End If

        ThisDoc.Comp.ErrCode = 90


        ' - - TRIGONOMETRY - -

        Alpha = 10
        Alpha = Alpha * 0.017453292519943295 ' convert to radians
        ' The offset is tan(10 degrees) times half of (H1.max - K.min). It is subtracted from the
        ' A and B nominals to give AatK and BatK.
        HalfTan = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2
        HalfTan = Math.Tan(Alpha) * HalfTan

        ValueToRound = ThisDoc.Comp.Dimens.A.nom - HalfTan
        AatK = Rounding.RoundOff(ValueToRound, 0.001)

        ValueToRound = ThisDoc.Comp.Dimens.B.nom - HalfTan
        BatK = Rounding.RoundOff(ValueToRound, 0.001)

        ' - - Y1 SECTION - -

        ThisDoc.Comp.ErrCode = 110

        ' Pad length is half the span between outer extent and gap. For example, Z1max 6.0 and
        ' G1min 3.0 give Y1 = 1.5 and C1 = 4.5.
        ValueToRound = (LandPatrn.Dimens.Z1max - LandPatrn.Dimens.G1min) / 2
        Y1 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.Y1 = Y1

        ' - - C1 SECTION - -

        ThisDoc.Comp.ErrCode = 120

        ValueToRound = (LandPatrn.Dimens.Z1max + LandPatrn.Dimens.G1min) / 2
        ' C1 is rounded to the CornerRadius step, not XYrnd.
        C1 = Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)
        LandPatrn.Dimens.C1 = C1

        ' - - G1min SECTION - -

        ThisDoc.Comp.ErrCode = 130

        ' G1min and Z1max are recomputed from the rounded C1 and Y1, so the reported values match
        ' the pads as drawn rather than the pre-rounding estimates.
        G1min = LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1
        LandPatrn.Dimens.G1min = Rounding.RoundOff(G1min, 0.01)
        LandPatrn.Dimens.Gmin = LandPatrn.Dimens.G1min
        ' Gap between adjacent pads in one column.
        LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
        LandPatrn.Dimens.GXmin = Rounding.RoundOff(LandPatrn.Dimens.GXmin, 0.01)

        ' - - Z1max SECTION - -

        Z1max = LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1
        LandPatrn.Dimens.Z1max = Rounding.RoundOff(Z1max, 0.01)

        ' maybe keep the round squares but we'd have to do all of the checks on everything
        If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
            ' A rectangular pad that fails CanPadBeO becomes oblong. X1 and Y1 do not change
            ' between the two blocks, so the pin 1 check gives the same result.
            LandPatrn.Warn.Trim4Obl = Not (Calculations.CanPadBeO(LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1))
            LandPatrn.Warn.PadShapeChanged = LandPatrn.Warn.Trim4Obl
            If LandPatrn.Warn.PadShapeChanged = True Then ThisDoc.Proc.Setting.PadShape = PadShape.Oblong
        End If
        If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect Then
            LandPatrn.Warn.Trim4Obl = Not (Calculations.CanPadBeO(LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1))
            LandPatrn.Warn.PadShapeChanged = LandPatrn.Warn.Trim4Obl
            If LandPatrn.Warn.PadShapeChanged = True Then ThisDoc.Proc.Setting.Pin1Shape = PadShape.Oblong
        End If

        ' Half sizes are snapped with Round5. halfC1 becomes the column X offset during pin
        ' placement.
        LandPatrn.Dimens.halfC1 = Rounding.Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfX1 = Rounding.Round5(LandPatrn.Dimens.X1 / 2)
        LandPatrn.Dimens.halfY1 = Rounding.Round5(LandPatrn.Dimens.Y1 / 2)

        ' - - V1 SECTION - -

        ThisDoc.Comp.ErrCode = 140

        ' Courtyard width adds CYX on each side of the larger of body A.max and pad extent Z1max,
        ' then rounds up to CyRnd.
        If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V1 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' - - V2 SECTION - -
        ValueToRound = ThisDoc.Comp.Dimens.B.max + 2 * ThisDoc.Proc.Goal.CYX
        LandPatrn.Dimens.V2 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        tempX2 = LandPatrn.Dimens.Y2 + 2 * ThisDoc.Proc.Goal.CYX

        ' V2 is widened when Y2 plus the courtyard margin exceeds the body-based value.
        If LandPatrn.Dimens.V2 < tempX2 Then
            LandPatrn.Dimens.V2 = Rounding.RoundUp(tempX2, ThisDoc.Draft.CyRnd)
        End If
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        ' Column span measured with the final pad width X1 instead of lead width.
        PadExtentsB = (ThisDoc.Comp.Pins.B - 1) * ThisDoc.Comp.Dimens.Pitch + LandPatrn.Dimens.X1
        ThisDoc.Comp.ErrCode = 150

        ' The heel fillet is half the difference between the pad extent C1+Y1 and L1.min plus its
        ' tolerance. The max adds half the tolerance. For example, C1 4.5, Y1 1.5, L1.min 5.2 and
        ' tolerance 0.2 give 0.3 to 0.4. Toe and side fillets follow the same pattern with the
        ' inner gap and the pad width.
        LandPatrn.Dimens.Heel.min = (C1 + Y1 - (ThisDoc.Comp.Dimens.L1.min + tempZ1)) / 2
        LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + tempZ1 / 2


        LandPatrn.Dimens.Toe.min = (ThisDoc.Comp.Dimens.S1.max - S1 - (C1 - Y1)) / 2
        LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + S1 / 2


        LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + tempX1)) / 2
        LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + tempX1 / 2
        ThisDoc.Comp.ErrCode = 160


        LandPatrn.Dimens.Toe.min = Rounding.RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = Rounding.RoundOff(LandPatrn.Dimens.Toe.max, 0.01)
        LandPatrn.Dimens.Heel.min = Rounding.RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = Rounding.RoundOff(LandPatrn.Dimens.Heel.max, 0.01)
        LandPatrn.Dimens.Side.min = Rounding.RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = Rounding.RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ' PART 4

        ThisDoc.Comp.ErrCode = 170

        tempX2 = ThisDoc.Comp.Dimens.Pitch

        ' Pads are rotated 90 when wider (X1) than long (Y1).
        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then Rotation = 90 Else Rotation = 0

        tempNum2 = -tempX2
        Dim ColSpace As Double

        ' The first column sits at -C1/2 and the second at +C1/2.
        VarAvg = -Rounding.Round5(LandPatrn.Dimens.halfC1)
        ThisDoc.Comp.ErrCode = 180

        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Calculations.CreateShowStr(ThisDoc.Comp.Pins))

        ' ColSpace starts at half the column length and drops one pitch per pass. Pin cnt takes
        ' +ColSpace on the left and pin B+cnt takes -ColSpace on the right. For example, B 4 and
        ' pitch 1.27 put pin 1 at y 1.905, pin 4 at -1.905, pin 5 at -1.905 and pin 8 at 1.905, so
        ' the numbering runs down the left column and up the right.
        ColSpace = Rounding.Round5(((ThisDoc.Comp.Pins.B - 1) * tempX2) / 2)
        'You need to offset them by the colspace
        For cnt = 1 To ThisDoc.Comp.Pins.B
            ThisDoc.Comp.Pins.Pin(cnt).Loc.X = VarAvg
            ThisDoc.Comp.Pins.Pin(cnt).Loc.Y = ColSpace
            ThisDoc.Comp.Pins.Pin(cnt).Rot = Rotation

            ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + cnt).Loc.X = -VarAvg
            ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + cnt).Loc.Y = -ColSpace
            ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B + cnt).Rot = Rotation
            ColSpace = Rounding.Round5(ColSpace - tempX2)
        Next
        ' The total position count is set before AssignPinNo runs.
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
        ThisDoc.Comp.ErrCode = 190
        Calculations.AssignPinNo()
        ThisDoc.Comp.ErrCode = 270

        UpdateJLLayout()
        ThisDoc.Comp.ErrCode = 0

    End Sub


    ''' <summary>
    ''' The artwork, goal, component and dimension-point arrays are cleared first. Pins and art are
    ''' then rebuilt from empty arrays instead of extending arrays left by a previous calculation.
    ''' </summary>
    Public Sub UpdateJLLayout()

        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdateJLPins()

        UpdateJLArt()

    End Sub

End Module
