' Builds a two-pin through-hole land pattern for axial-lead parts (capacitor, diode, fuse,
' inductor and resistor families), lying flat or standing up, and then draws its artwork.
' CalcAxial turns the part's min/max sizes into lead-forming values, pitch, pad gap, courtyard
' size and pin locations, stores them in LandPatrn and ThisDoc, and ends by calling
' UpdateAxLayout. UpdateAxLayout clears the old layout and rebuilds padstacks through
' UpdateAxPins. UpdateAxArt then adds courtyard, body outline, goals, assembly, silkscreen, three
' component views and dimensions. Module fields carry Standoff, LenThruBoard, AssyRef, SilkRef and
' scratch values between these steps, so CalcAxial must run before any drawing routine.
Imports LP_Misc.Rounding

Module ModuleAxialCalc

    ' Private variable to hold value to be rounded for goal
    Private ValueToRound As Double

    ''' <summary>
    ''' Board thickness in mm. It is the through-board part of a standing part's leg length, and the
    ''' base from which the front and side views stack the standoff and the body.
    ''' </summary>
    Private BoardTh As Double = 2 'mm
    ''' <summary>
    ''' Gap between the board and the body or lead bend. CalcAxial overwrites it on every mount
    ''' path, and AddAxCompFront and AddAxCompSide read what it leaves, so those views only match
    ''' the land pattern after CalcAxial has run.
    ''' </summary>
    Private Standoff As Double = 0.4 'mm
    ''' <summary>
    ''' Lead length counted through and below the board. Both mount branches of CalcAxial set it.
    ''' The front view sizes the straight lead under a standing part from it, and the side view
    ''' places the standing body after it.
    ''' </summary>
    Private LenThruBoard As Double

    ''' <summary>
    ''' Scratch lengths reused by unrelated routines for clearances, lead splits and outline
    ''' offsets. Read each one only after the routine at hand has assigned it; nothing stored here
    ''' is meant to reach the next routine.
    ''' </summary>
    Private n As Double
    Private x As Double
    Private y As Double

    ''' <summary>
    ''' Fabrication level used for the minimum-gap rule in CalcAxial. It is copied from the process
    ''' setting, or handed to CalcPthScale when that setting is the proportional level.
    ''' </summary>
    Private ThisFablvl As Integer

    ''' <summary>
    ''' Body rectangle chosen by AddAxSilk from the silk mapping. UpdateAxArt passes its size to
    ''' AddSilkText, so AddAxSilk has to run first in every layout pass.
    ''' </summary>
    Private SilkRef As LPCore.Data.Structures.sRect
    ''' <summary>
    ''' Body rectangle chosen by CreateAxAsyOtl from the assembly mapping and rounded to the
    ''' assembly grid. AddAsyText reads its size right after. It is set before the line-width check,
    ''' so it holds a size even when no assembly lines are drawn.
    ''' </summary>
    Private AssyRef As LPCore.Data.Structures.sRect

    '''<summary>Calculate Axial Landpatterns</summary>
    Public Sub CalcAxial()
        ' Runs in a fixed order: family defaults, nominal and half sizes, hole and pad sizing,
        ' lead forming, pitch and gap, C1 rounding, courtyard, pins, then the drawing pass. Each
        ' stage reads what the stage before wrote into ThisDoc and LandPatrn, so the stages can't
        ' be reordered freely.
        Dim BodyDia As Double
        Dim MinDftDia As Double
        ' Reference location handed to the through-hole sizing routines; only X carries a size.
        Dim ThRefA As LPCore.Data.Structures.sLoc

        ' Initialize values
        ThisDoc.Comp.Misc.LeadShp = LeadShp.Round
        ThisDoc.Proc.Setting.HoleShape = HoleShape.Round
        ThisDoc.Comp.Misc.Plate = True
        ThisDoc.Comp.Misc.Fit = Fit.Norm
        LandPatrn = New LPCore.Data.Structures.sLandPat

        ClearWarnings()

        ' LandPrefix picks the family. Only diodes keep a user-chosen polarity orientation, which
        ' defaults to Left when none is set; every other family resets it. A prefix not listed
        ' here falls through to the resistor family.
        Select Case ThisDoc.Comp.LandPrefix
            Case Family.CapNP.AxID
                ThisDoc.Comp.LogicFamily = Family.Logic.Cap
                ThisDoc.Comp.Family = Family.CapNP.Desc
                ThisDoc.Comp.Misc.Polarized = False
                ThisDoc.Comp.Pins.PinPol = PolOrient.None
            Case Family.CapP.AxID
                ThisDoc.Comp.LogicFamily = Family.Logic.Cap
                ThisDoc.Comp.Family = Family.CapP.Desc
                ThisDoc.Comp.Misc.Polarized = True
                ThisDoc.Comp.Pins.PinPol = PolOrient.None
            Case Family.Dio.AxID
                ThisDoc.Comp.LogicFamily = Family.Logic.Dio
                ThisDoc.Comp.Family = Family.Dio.Desc
                ThisDoc.Comp.Misc.Polarized = True
                If ThisDoc.Comp.Pins.PinPol = PolOrient.None Then ThisDoc.Comp.Pins.PinPol = PolOrient.Left
            Case Family.Fuse.AxID
                ThisDoc.Comp.LogicFamily = Family.Logic.Fuse
                ThisDoc.Comp.Family = Family.Fuse.Desc
                ThisDoc.Comp.Misc.Polarized = False
                ThisDoc.Comp.Pins.PinPol = PolOrient.None
            Case Family.Ind.AxID
                ThisDoc.Comp.LogicFamily = Family.Logic.Ind
                ThisDoc.Comp.Family = Family.Ind.Desc
                ThisDoc.Comp.Misc.Polarized = False
                ThisDoc.Comp.Pins.PinPol = 0
            Case Else
                ThisDoc.Comp.LogicFamily = Family.Logic.Res
                ThisDoc.Comp.Family = Family.Res.Desc
                ThisDoc.Comp.Misc.Polarized = False
                ThisDoc.Comp.Pins.PinPol = 0
        End Select

        ' Pin 1 location is fixed to 1. The placement further down puts pin 1 on the negative X
        ' side and pin 2 on the positive side.
        ThisDoc.Comp.Pins.Pin1Loc = 1

        ' Nominal sizes come from min/max for body length L1, body diameter D1 and lead diameter
        ' d2. Later code reads nominal, half or max values, not the raw tolerance range.
        ThisDoc.Comp.Dimens.L1.nom = CalcNom(ThisDoc.Comp.Dimens.L1.min, ThisDoc.Comp.Dimens.L1.max)
        ThisDoc.Comp.Dimens.D1.nom = CalcNom(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Comp.Dimens.D1.max)
        ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Comp.Dimens.d2.max)

        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.D1.half = CalcHalf(ThisDoc.Comp.Dimens.D1.nom)
        ThisDoc.Comp.Dimens.d2.half = CalcHalf(ThisDoc.Comp.Dimens.d2.nom)

        ' A round body has a single size, so height H1 and thickness T1 are copied from the
        ' diameter range. Code further down that reads H1 or T1 then works for either body style.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            ThisDoc.Comp.Dimens.H1.max = ThisDoc.Comp.Dimens.D1.max
            ThisDoc.Comp.Dimens.T1.max = ThisDoc.Comp.Dimens.D1.max
            ThisDoc.Comp.Dimens.T1.min = ThisDoc.Comp.Dimens.D1.min
        End If

        ' T1.nom and T1.half have to come after the round-body copy above, or a round part would
        ' keep stale thickness values. H1.half comes from H1.max because H1 is only ever used as a
        ' maximum.
        ThisDoc.Comp.Dimens.T1.nom = CalcNom(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Comp.Dimens.T1.max)

        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
        ThisDoc.Comp.Dimens.H1.half = CalcHalf(ThisDoc.Comp.Dimens.H1.max)

        ' Determine lead hole dia.
        ThRefA.X = ThisDoc.Comp.Dimens.d2.max
        ' X was just set to the maximum lead diameter, so hole sizing starts from the largest lead
        ' allowed. Y stays zero because the lead shape was forced to round above.
        ThRefA.Y = 0

        ' With the proportional fab level, CalcPthScale receives ThisFablvl and the reference
        ' location. Otherwise the chosen level is copied as is.
        If ThisDoc.Proc.iFabLvl = PthFabLevel.Prop Then
            CalcPthScale(ThisFablvl, ThRefA)
        Else
            ThisFablvl = ThisDoc.Proc.iFabLvl
        End If

        ' CalcPthLands follows in either case. The gap, courtyard and padstack math below all read
        ' LandPatrn.Dimens.X1 and DX1, so they have to be set by the time this call returns.
        CalcPthLands(ThRefA)

        ' Bullseye
        If ThisDoc.Comp.Dimens.d2.nom >= 1.25 Then
            BodyDia = ThisDoc.Comp.Dimens.d2.nom * 2

            Select Case ThisDoc.Proc.iFabLvl
                Case PthFabLevel.Most
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 4.5
                Case PthFabLevel.Least
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 3.5
                Case Else
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 4
            End Select
        ElseIf ThisDoc.Comp.Dimens.d2.nom >= 0.8 Then
            ' Middle lead-size band: 0.8 mm up to but not including 1.25 mm.
            BodyDia = ThisDoc.Comp.Dimens.d2.nom * 1.5

            Select Case ThisDoc.Proc.iFabLvl
                Case PthFabLevel.Most
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 4
                Case PthFabLevel.Least
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 3
                Case Else
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 3.5
            End Select
        Else
            BodyDia = ThisDoc.Comp.Dimens.d2.nom

            Select Case ThisDoc.Proc.iFabLvl
                Case PthFabLevel.Most
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 3.5
                Case PthFabLevel.Least
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 2.5
                Case Else
                    MinDftDia = ThisDoc.Comp.Dimens.d2.nom * 3
            End Select
        End If

        ' Subtracting the bend part leaves the default straight lead length before the bend.
        ' Example: d2.nom 0.8 at the default level gives 0.8×3.5 − 0.8×1.5 = 2.8 − 1.2 = 1.6
        ' before Round5.
        MinDftDia = Round5(MinDftDia - BodyDia)

        ' The 0.8 mm floor applies at every fab level. Example: d2.nom 0.5 at Least gives 1.25 −
        ' 0.5 = 0.75, which is raised to 0.8.
        If MinDftDia < 0.8 Then MinDftDia = 0.8  'Keeps the landpattern smaller in the pitch direction

        ' LdLen starts at this default. The branches below replace it when a minimum lead spacing
        ' M is given.
        ThisDoc.Proc.FabLvl.LdLen = MinDftDia

        ' M.min = 0 means no lead spacing was supplied. The default bend radius then stands and
        ' LdLen keeps the default straight length.
        If ThisDoc.Comp.Dimens.M.min = 0 Then
            ThisDoc.Proc.FabLvl.BndRad = BodyDia

        ElseIf ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then
            ' Try not to exceed MinDftDia on the lead
            n = (ThisDoc.Comp.Dimens.M.min - ThisDoc.Comp.Dimens.L1.max - ThisDoc.Comp.Dimens.d2.nom) / 2

            ' Lying flat, n is the room on each side between the body end and the lead center:
            ' (M.min − L1.max − d2.nom)/2. A negative n leaves no room to form, so the bend and
            ' lead length both become 0. If n exceeds the default bend plus lead, the bend stays
            ' at default and the straight lead takes the rest. Otherwise n is split between them
            ' in the default ratio.
            If n < 0 Then
                ThisDoc.Proc.FabLvl.LdLen = 0
                ThisDoc.Proc.FabLvl.BndRad = 0

            ElseIf n > BodyDia + MinDftDia Then
                ' Example: n = 4 with BodyDia 1.2 and MinDftDia 1.6 gives BndRad 1.2 and LdLen
                ' 2.8. In this branch and the split below, LdLen + BndRad equals n, so the pitch
                ' later rebuilt from them comes back to M.min before rounding and height clamping.
                ThisDoc.Proc.FabLvl.BndRad = BodyDia
                ThisDoc.Proc.FabLvl.LdLen = n - ThisDoc.Proc.FabLvl.BndRad

            Else
                ' Proportional split. Example: M.min 12, L1.max 6.5, d2.nom 0.8 gives n = 2.35,
                ' which is under 1.2 + 1.6. So BndRad = 2.35×1.2/2.8 ≈ 1.01 and LdLen =
                ' 2.35×1.6/2.8 ≈ 1.34.
                ThisDoc.Proc.FabLvl.BndRad = n * (BodyDia / (BodyDia + MinDftDia))
                ThisDoc.Proc.FabLvl.LdLen = n * (1 - (BodyDia / (BodyDia + MinDftDia)))
            End If

        Else
            ' Size according to Mcs
            n = (ThisDoc.Comp.Dimens.M.min - ThisDoc.Comp.Dimens.d2.nom) / 2
            ' Standing, n is half the lead-center spacing less half a lead. That is the bend
            ' radius that puts the two leads M.min apart, since the standing pitch is 2×BndRad +
            ' d2.nom. It is capped at the default bend radius.
            If n < BodyDia Then ThisDoc.Proc.FabLvl.BndRad = n Else ThisDoc.Proc.FabLvl.BndRad = BodyDia

            ' The bend is then raised to at least a quarter of (body size − lead diameter), using
            ' D1.nom for round bodies and H1.max for rectangular ones. Example: D1.nom 2.5 and
            ' d2.nom 0.6 give a floor of 0.475, so a 0.6 bend stands.
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then n = (ThisDoc.Comp.Dimens.D1.nom - ThisDoc.Comp.Dimens.d2.nom) / 4 _
            Else n = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.d2.nom) / 4

            If ThisDoc.Proc.FabLvl.BndRad < n Then ThisDoc.Proc.FabLvl.BndRad = n
        End If

        ' Both forming values are rounded here, before the height and pitch math uses them, so the
        ' drawn leads and the computed pitch agree.
        ThisDoc.Proc.FabLvl.LdLen = Round5(ThisDoc.Proc.FabLvl.LdLen)
        ThisDoc.Proc.FabLvl.BndRad = Round5(ThisDoc.Proc.FabLvl.BndRad)

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then
            ' A positive h2.max is used as the mounted height of the body top. If it exceeds the
            ' body height, the difference becomes the standoff. Otherwise the height is H1.max and
            ' the standoff is 0.
            If ThisDoc.Comp.Dimens.h2.max > 0 Then
                If ThisDoc.Comp.Dimens.h2.max > ThisDoc.Comp.Dimens.H1.max Then
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.h2.max
                    Standoff = ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
                Else
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
                    Standoff = 0
                End If

                ' Let the toe stand out for lead dimension (as needed)
                n = Standoff + ((ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.d2.nom + ThisDoc.Proc.FabLvl.HoleOvrLead) / 2)
                ' The bend radius is capped at n = Standoff + (H1.max − d2.nom + HoleOvrLead)/2,
                ' so a larger standoff allows a larger bend.
                If ThisDoc.Proc.FabLvl.BndRad > n Then ThisDoc.Proc.FabLvl.BndRad = n
            Else
                ' Limit the bend radius if needed
                n = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.d2.nom + ThisDoc.Proc.FabLvl.HoleOvrLead) / 2

                ' Without h2 the roles swap: the bend radius is kept, and the body is lifted by
                ' however much the bend exceeds n. Example: H1.max 2.5, d2.nom 0.6 and HoleOvrLead
                ' 0.2 give n = 1.05. With BndRad 1.2 the standoff becomes 0.15 and H becomes 2.65.
                If ThisDoc.Proc.FabLvl.BndRad > n Then Standoff = ThisDoc.Proc.FabLvl.BndRad - n _
                Else Standoff = 0
                ' and adjust H1 to fall within the bend radius
                LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max + Standoff
            End If

            ' n is whichever cap the branch above computed. The leg length is the board thickness
            ' plus the part of n that the bend does not cover. With the numbers above, 2 + 1.05 −
            ' 1.2 = 1.85.
            LenThruBoard = BoardTh + n - ThisDoc.Proc.FabLvl.BndRad

            ' Pitch spans the body length, both straight leads and bends, plus one lead diameter
            ' (half at each end to reach the lead centers). With M.min given and no clamp, this
            ' returns M.min before rounding. A larger M.min then replaces it before RoundOff.
            ThisDoc.Comp.Dimens.Pitch = ThisDoc.Comp.Dimens.L1.max + (2 * (ThisDoc.Proc.FabLvl.LdLen + ThisDoc.Proc.FabLvl.BndRad)) + ThisDoc.Comp.Dimens.d2.nom
            ' If Mcs is smaller than footprint
            If ThisDoc.Comp.Dimens.M.min > ThisDoc.Comp.Dimens.Pitch Then ThisDoc.Comp.Dimens.Pitch = ThisDoc.Comp.Dimens.M.min
            ' Pitch is rounded with the corner-radius setting as the grid argument, the same
            ' argument C1 uses further down.
            ThisDoc.Comp.Dimens.Pitch = RoundOff(ThisDoc.Comp.Dimens.Pitch, ThisDoc.Proc.Setting.CornerRadius)

            ' Starting gap between pad edges is the pitch minus one pad width. It is raised to at
            ' least Rule.minG after the branch, then rebuilt from the rounded C1.
            LandPatrn.Dimens.G1min = Round5(ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1)

            ' Clearance between lead end and adjacent copper
            n = ThisDoc.Rule.minG

        Else
            ' Standing: the leg goes straight through the board, so its length is just the board
            ' thickness, and the body starts from a fixed 0.4 mm standoff.
            LenThruBoard = BoardTh
            Standoff = 0.4

            ' What is the longest thing that can stand out there?
            n = Standoff + ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Proc.FabLvl.LdLen + ThisDoc.Proc.FabLvl.BndRad + ThisDoc.Comp.Dimens.d2.max
            ' n, assigned just above, is the default standing height: standoff + body length +
            ' straight lead + bend + maximum lead diameter. If h2.max asks for more, the extra is
            ' added to the straight lead and H becomes h2.max.
            If ThisDoc.Comp.Dimens.h2.max > 0 Then
                If n < ThisDoc.Comp.Dimens.h2.max Then
                    ThisDoc.Proc.FabLvl.LdLen = ThisDoc.Proc.FabLvl.LdLen + (ThisDoc.Comp.Dimens.h2.max - n)
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.h2.max

                Else
                    ' If h2.max is lower, the lead is re-formed to fit, and n becomes the height
                    ' left above the body: h2.max − L1.nom − d2.nom. A negative n clears the
                    ' standoff, lead and bend. Enough room for the default bend, default lead and
                    ' standoff keeps the default bend and gives the rest to the lead. Otherwise
                    ' the standoff shrinks first, and n is split between bend and lead in the
                    ' default ratio only when the standoff would go negative.
                    n = ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.d2.nom
                    If n < 0 Then
                        Standoff = 0
                        ThisDoc.Proc.FabLvl.LdLen = 0
                        ThisDoc.Proc.FabLvl.BndRad = 0

                    ElseIf n > BodyDia + MinDftDia + Standoff Then
                        ' Example: h2.max 10, L1.nom 6 and d2.nom 0.6 at the default level give n
                        ' = 3.4, which is above 0.6 + 1.2 + 0.4. So the bend stays 0.6 and LdLen =
                        ' 3.4 − 0.4 − 0.6 = 2.4.
                        ThisDoc.Proc.FabLvl.BndRad = BodyDia
                        ThisDoc.Proc.FabLvl.LdLen = n - Standoff - BodyDia

                    Else
                        ' The standoff takes whatever n leaves over the default bend and lead.
                        ' Bend and lead keep their current values unless this goes negative.
                        Standoff = n - (BodyDia + MinDftDia)
                        If Standoff < 0 Then
                            Standoff = 0
                            ThisDoc.Proc.FabLvl.BndRad = n * (BodyDia / (BodyDia + MinDftDia))
                            ThisDoc.Proc.FabLvl.LdLen = n * (1 - (BodyDia / (BodyDia + MinDftDia)))
                        End If
                    End If

                    ' H is rebuilt from the adjusted parts, using d2.nom rather than the d2.max of
                    ' the default height, so it can differ slightly from h2.max.
                    LandPatrn.Dimens.H = Standoff + ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Proc.FabLvl.LdLen + ThisDoc.Proc.FabLvl.BndRad + ThisDoc.Comp.Dimens.d2.nom
                End If

            Else
                ' No height limit was given, so H is the default standing height computed above.
                LandPatrn.Dimens.H = n
            End If

            ' H is rounded here because VE and the drawing routines read it as it stands.
            LandPatrn.Dimens.H = Round5(LandPatrn.Dimens.H)

            ' Standing pitch is the lead-center spacing the bend produces, 2×BndRad + d2.nom,
            ' raised to M.min when that is larger. Example: BndRad 0.6 and d2.nom 0.6 give 1.8, so
            ' an M.min of 2.54 takes over.
            ThisDoc.Comp.Dimens.Pitch = (2 * ThisDoc.Proc.FabLvl.BndRad) + ThisDoc.Comp.Dimens.d2.nom
            If ThisDoc.Comp.Dimens.Pitch < ThisDoc.Comp.Dimens.M.min Then ThisDoc.Comp.Dimens.Pitch = ThisDoc.Comp.Dimens.M.min

            ' Clearance between board and adjacent copper
            n = (ThisDoc.Comp.Dimens.H1.max + LandPatrn.Dimens.X1) / 2

            ' The other candidate center spacing is (H1.max + X1)/2, half the body height plus
            ' half a pad. The larger of it and the pitch, less X1, is the starting gap. Example:
            ' H1.max 2.5 and X1 1.6 give 2.05, which replaces a 1.8 pitch, so G1min starts at
            ' 0.45.
            If ThisDoc.Comp.Dimens.Pitch > n Then
                LandPatrn.Dimens.G1min = ThisDoc.Comp.Dimens.Pitch

            Else
                LandPatrn.Dimens.G1min = n
            End If

            ' Calculate G1
            LandPatrn.Dimens.G1min -= LandPatrn.Dimens.X1

            ' Minimum gap by fab level. The user level takes Rule.minG directly. Otherwise Most
            ' uses 0.4, Least 0.2 and any other level 0.3 mm, each raised to Rule.minG when that
            ' is larger. The lying-flat branch sets n to Rule.minG instead.
            If ThisFablvl = PthFabLevel.User Then
                n = ThisDoc.Rule.minG

            Else
                Select Case ThisFablvl
                    Case PthFabLevel.Most
                        n = 0.4 'mm

                    Case PthFabLevel.Least
                        n = 0.2 'mm

                    Case Else
                        n = 0.3 'mm

                End Select

                If n < ThisDoc.Rule.minG Then n = ThisDoc.Rule.minG ' mm
            End If
        End If

        ' VE stacks the height above the board on the leg length. The standing side view draws its
        ' lead up to VE.
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H + LenThruBoard

        ' Gap floor applied to both mount styles, using the n each branch left behind.
        If LandPatrn.Dimens.G1min < n Then LandPatrn.Dimens.G1min = n

        ' Round at least as far as C1
        LandPatrn.Dimens.C1 = RoundOff(LandPatrn.Dimens.G1min + LandPatrn.Dimens.X1, ThisDoc.Proc.Setting.CornerRadius)

        ' If rounding puts the pads too close, then round up
        If LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1 < LandPatrn.Dimens.G1min _
        Then LandPatrn.Dimens.C1 = RoundUp(LandPatrn.Dimens.G1min + LandPatrn.Dimens.X1, ThisDoc.Proc.Setting.CornerRadius)

        ' Reorient values for output
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
        ' C1 was just rounded with RoundOff and, if that pulled the pads closer than G1min, redone
        ' with RoundUp. Gap and outer span are then recomputed from it, so they match the pad
        ' centers exactly: gap = C1 − X1, span = C1 + X1. Example: C1 10.16 and X1 1.6 give 8.56
        ' and 11.76.
        LandPatrn.Dimens.G1min = Round5(LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1)
        LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)

        ' MtdHeightMin flags a requested mounted height that the computed H exceeds. With h2.max
        ' unset (0) the warning is not raised.
        If ThisDoc.Comp.Dimens.h2.max > 0 And ThisDoc.Comp.Dimens.h2.max < LandPatrn.Dimens.H Then
            LandPatrn.Warn.MtdHeightMin = True
        End If

        ' Standing parts taller than 15 mm raise MtdHeightMax.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            If LandPatrn.Dimens.H > 15 Then LandPatrn.Warn.MtdHeightMax = True
        End If

        ' Courtyard length V1. Lying flat, it is the outer pad span plus courtyard excess on both
        ' sides. Standing, it is C1 + X1/2 + 2×CYX plus the larger of the body's half height and
        ' half a pad. Example: C1 2.54, X1 1.6, CYX 0.25 and H1.half 1.25 give 2.54 + 0.8 + 0.5 +
        ' 1.25 = 5.09 before rounding.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.FabLvl.CYX

        Else
            ValueToRound = LandPatrn.Dimens.C1 + LandPatrn.Dimens.halfX1 + (2 * ThisDoc.Proc.FabLvl.CYX)

            ' Set H higher than it is for component placement
            If ThisDoc.Comp.Dimens.H1.half > LandPatrn.Dimens.halfX1 Then ValueToRound += ThisDoc.Comp.Dimens.H1.half _
            Else ValueToRound += LandPatrn.Dimens.halfX1

        End If
        ' V1 is rounded up to the courtyard grid, so it never ends up smaller than the raw value.
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' Courtyard width V2 is the wider of the body thickness and the pad, plus excess on both
        ' sides, rounded up. Example: T1.max 2.5, X1 1.6 and CYX 0.25 give 3.0.
        ValueToRound = ThisDoc.Comp.Dimens.T1.max + 2 * ThisDoc.Proc.FabLvl.CYX
        n = LandPatrn.Dimens.X1 + 2 * ThisDoc.Proc.FabLvl.CYX
        If n > ValueToRound Then ValueToRound = n
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' The pattern extents equal the courtyard, V1 wide and V2 high.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        ' Calculate half dimensions
        LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
        LandPatrn.Dimens.halfV1 = Round5(LandPatrn.Dimens.V1 / 2)
        LandPatrn.Dimens.halfV2 = Round5(LandPatrn.Dimens.V2 / 2)
        LandPatrn.Dimens.halfDX1 = Round5(LandPatrn.Dimens.DX1 / 2)

        ' Pads are as tall as they are wide (round, square or rounded square), so Y1 copies X1.
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
        LandPatrn.Dimens.halfY1 = LandPatrn.Dimens.halfX1

        ' Assign pin locations.
        ThisDoc.Comp.Pins.SigPos = 2
        ' There are two signal pins and no extra positions. ReDim to index 2 gives indices 0 to 2,
        ' and only 1 and 2 are filled, so pin numbers index the array directly.
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
        ReDim ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos)

        ' Pin #1 is diode cathode.

        ThisDoc.Comp.Pins.Pin(1).Loc.X = -LandPatrn.Dimens.halfC1
        ' Pin 1 sits at −C1/2 and pin 2 at +C1/2, symmetric about the origin. The drawing routines
        ' rely on this; for example, a standing body is drawn around +halfC1.
        ThisDoc.Comp.Pins.Pin(2).Loc.X = LandPatrn.Dimens.halfC1

        ThisDoc.Comp.Pins.Pin(1).Loc.Y = 0
        ' Both pins are shown and get the same plated hole of diameter DX1.
        ThisDoc.Comp.Pins.Pin(1).bShow = True
        ThisDoc.Comp.Pins.Pin(1).Hole.DX = LandPatrn.Dimens.DX1
        ThisDoc.Comp.Pins.Pin(1).Hole.Plate = True

        ThisDoc.Comp.Pins.Pin(2).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(2).bShow = True
        ThisDoc.Comp.Pins.Pin(2).Hole.DX = LandPatrn.Dimens.DX1
        ThisDoc.Comp.Pins.Pin(2).Hole.Plate = True

        ' Diodes name pin 1 C and pin 2 A; every other family uses 1 and 2.
        If ThisDoc.Comp.LogicFamily = Family.Logic.Dio Then
            ThisDoc.Comp.Pins.Pin(1).Name = "C"
            ThisDoc.Comp.Pins.Pin(2).Name = "A"

        Else
            ' non-polarized will have a readable pin 1
            If Not ThisDoc.Comp.Misc.Polarized Then
                ' Matching Pin1Shape to PadShape makes UpdateAxPins build a single padstack for
                ' both pins.
                ThisDoc.Proc.Setting.Pin1Shape = ThisDoc.Proc.Setting.PadShape

            End If

            ThisDoc.Comp.Pins.Pin(1).Name = "1"
            ThisDoc.Comp.Pins.Pin(2).Name = "2"
        End If

        ' AssignPinNo and UpdateAxLayout come last because they read the pins and sizes set above.
        AssignPinNo()

        UpdateAxLayout()

        ' The error code is cleared only after the whole layout pass has returned.
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    '''<summary>Update Axial Layout</summary>
    Public Sub UpdateAxLayout()

        ' The four artwork collections are set to Nothing because the drawing routines append with
        ' ReDim Preserve; clearing them keeps shapes from a previous pass from being carried over.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        ' UpdateAxPins sets the pattern name and padstacks before UpdateAxArt draws. Both read
        ' LandPatrn.Pins and the sizes CalcAxial stored.
        UpdateAxPins()
        UpdateAxArt()

    End Sub

    '''<summary>Generate Landpattern Name</summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String

        ' The name is built by appending to the function's own name, which VB returns. Its parts
        ' are: prefix, R or D for body style, V when standing, C1, then W and the lead diameter, L
        ' and the body length. Round bodies add D and the diameter. Rectangular bodies add T and
        ' the thickness, plus H and the height when HinName is set. The document suffix comes
        ' last.
        GenerateLandPatternName = CurrentDoc.Comp.LandPrefix

        If CurrentDoc.Comp.Misc.BodyStyle = BodyStyle.Rect Then GenerateLandPatternName &= "R" _
        Else GenerateLandPatternName &= "D"

        If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Then GenerateLandPatternName &= "V"

        ' C1 comes from LandPatrn, not from CurrentDoc, so the land pattern has to be computed
        ' before the name.
        GenerateLandPatternName &= mm2c(LandPatrn.Dimens.C1)
        GenerateLandPatternName &= "W" & mm2c(CurrentDoc.Comp.Dimens.d2.nom)
        GenerateLandPatternName &= "L" & mm2c(CurrentDoc.Comp.Dimens.L1.nom)

        If CurrentDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            GenerateLandPatternName &= "D" & mm2c(CurrentDoc.Comp.Dimens.D1.nom)
        Else
            GenerateLandPatternName &= "T" & mm2c(CurrentDoc.Comp.Dimens.T1.nom)

            ' Height appears in the name only for rectangular bodies, and only when HinName is
            ' set.
            If CurrentDoc.HinName Then
                GenerateLandPatternName &= "H" & mm2c(CurrentDoc.Comp.Dimens.H1.max)
            End If

        End If

        GenerateLandPatternName &= CurrentDoc.fSufx

    End Function

    '''<summary>Update Axial Pins</summary>
    Private Sub UpdateAxPins()

        ' Fills in the name and description if needed, then builds one padstack shared by every
        ' pin, plus a second one for pin 1 when its shape differs.
        Dim padsz As Double

        'Create Top Side Padstacks
        Dim iPns As Integer
        Dim padstk As LPCore.Data.Structures.sThruHole
        Dim stakpin As Integer

        ' Verify landpattern name and padstack names
        If PCBL.comp = "" Then

            ' Description and land name are generated only when PCBL.comp is empty. Otherwise the
            ' existing ThisDoc.plb values are left alone and copied into LandPatrn at the end. The
            ' description lists family and style, then, after a semicolon, C1, lead diameter, body
            ' length, and either diameter or thickness and height.
            ThisDoc.plb.desc = ThisDoc.Comp.Family & ",Axial"

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect Then _
                ThisDoc.plb.desc &= ",Rect. Body"
            If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then _
                ThisDoc.plb.desc &= ",Vertical Mount"
            ThisDoc.plb.desc &= ";"
            ThisDoc.plb.desc &= mm2UnitDesc(LandPatrn.Dimens.C1) & " C X "
            ThisDoc.plb.desc &= mm2UnitDesc(ThisDoc.Comp.Dimens.d2.nom) & " W "
            ThisDoc.plb.desc &= mm2UnitDesc(ThisDoc.Comp.Dimens.L1.nom) & " L X "

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                ThisDoc.plb.desc &= mm2UnitDesc(ThisDoc.Comp.Dimens.D1.nom) & " Dia"
            Else
                ' Rectangular body
                ThisDoc.plb.desc &= mm2UnitDesc(ThisDoc.Comp.Dimens.T1.nom) & " T X "
                ThisDoc.plb.desc &= mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H"
            End If

            ' The name uses the C1 just computed, so it changes whenever rounding moves C1.
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)

            ' AsgnAttribs receives the computed height H along with the description.
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)

        End If

        ' The corner radius can't exceed half the pad. A larger setting is trimmed to halfX1 and
        ' TrimRadius warns. Example: a radius of 1.0 with X1 1.6 becomes 0.8.
        padsz = ThisDoc.Proc.Setting.CornerRad
        If padsz > LandPatrn.Dimens.halfX1 Then
            LandPatrn.Warn.TrimRadius = True
            padsz = LandPatrn.Dimens.halfX1
        Else
            LandPatrn.Warn.TrimRadius = False
        End If

        ' Only need to check pin dimensions
        iPns = 0

        ' Padstack 0 is the default for every pin. Its template padstk holds hole, pad, mask and
        ' the other per-layer sizes from LandPatrn.Dimens, with X and Y equal throughout.
        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack())

        With padstk.Hole
            .DX = LandPatrn.Dimens.DX1
            .DY = LandPatrn.Dimens.DX1
        End With

        padstk.X = LandPatrn.Dimens.X1
        padstk.Y = LandPatrn.Dimens.X1
        padstk.CornerRad = padsz
        ' Mask is the pad grown by the mask setting on each side. Example: X1 1.6 with SolderMaskX
        ' 0.05 gives 1.7.
        padstk.MX = padstk.X + (2 * ThisDoc.Proc.Setting.SolderMaskX)
        padstk.MY = padstk.Y + (2 * ThisDoc.Proc.Setting.SolderMaskY)
        padstk.APX = LandPatrn.Dimens.APX1
        padstk.APY = LandPatrn.Dimens.APX1
        padstk.ThIDX = LandPatrn.Dimens.ThIDX1
        padstk.ThIDY = LandPatrn.Dimens.ThIDX1
        padstk.ThODX = LandPatrn.Dimens.ThODX1
        padstk.ThODY = LandPatrn.Dimens.ThODX1
        padstk.SpokeW = LandPatrn.Dimens.SpokeW1
        padstk.Plate = ThisDoc.Comp.Misc.Plate

        ' HasRndRect is cleared first, so it ends up true only if one of the stacks below picks
        ' the rounded-rectangle symbol.
        LandPatrn.Warn.HasRndRect = False

        ' Symbol choice: a Round pad shape gives a circle. Other shapes give a rounded rectangle
        ' when the trimmed radius is above zero, or a square otherwise.
        If ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
            LandPatrn.PadStacks(iPns).Sym = Shape.Circ.sym

        ElseIf padsz > 0 Then
            LandPatrn.Warn.HasRndRect = True
            LandPatrn.PadStacks(iPns).Sym = Shape.RndRect.sym

        Else
            LandPatrn.PadStacks(iPns).Sym = Shape.Sqr.sym

        End If
        ' CreateTHPadstack builds stack iPns on the top layer from the template. It has to come
        ' before the LandRef entry, which copies back the stack's name and symbol.
        CreateTHPadstack(iPns, padstk, LayerNumber.Top)

        ' LandRef.Stacks is recreated with one entry, so entries from an earlier pass don't
        ' remain.
        ReDim LandPatrn.LandRef.Stacks(iPns)

        LandPatrn.LandRef.Stacks(iPns).Pins = "dflt"
        LandPatrn.LandRef.Stacks(iPns).Name = LandPatrn.PadStacks(iPns).Name
        LandPatrn.LandRef.Stacks(iPns).Sym = LandPatrn.PadStacks(iPns).Sym
        ' Every pin starts on stack 0; only pin 1 is moved to stack 1 further down, and only when
        ' its shape differs.
        For stakpin = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(stakpin).iStk = 0
        Next

        ' A second padstack is made only when Pin1Shape differs from PadShape. It uses the same
        ' template sizes and its own symbol, and LandRef.Stacks grows to match with pin_1 as its
        ' pin list.
        If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.PadShape Then

            iPns += 1

            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack())

            If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Round Then
                LandPatrn.PadStacks(iPns).Sym = Shape.Circ.sym

            ElseIf padsz > 0 Then
                LandPatrn.Warn.HasRndRect = True
                LandPatrn.PadStacks(iPns).Sym = Shape.RndRect.sym

            Else
                LandPatrn.PadStacks(iPns).Sym = Shape.Sqr.sym

            End If
            CreateTHPadstack(iPns, padstk, LayerNumber.Top)

            ' iPns is 1 here, and LandPatrn.Pins index 1 is pin 1, so this moves pin 1 to the new
            ' stack.
            LandPatrn.Pins(iPns).iStk = iPns

            With LandPatrn.LandRef
                ReDim Preserve .Stacks(iPns)

                .Stacks(iPns).Pins = "pin_1"
                .Stacks(iPns).Name = LandPatrn.PadStacks(iPns).Name
                .Stacks(iPns).Sym = LandPatrn.PadStacks(iPns).Sym
            End With
        End If

        'Reference Values
        With LandPatrn.LandRef
            ' Reference values record the key land sizes for the pattern; RetreiveStackNames runs
            ' inside the same With block.
            .SWVer = Form1.VersionNum
            .BldDate = Now.ToShortDateString
            .C1 = LandPatrn.Dimens.C1
            .X1 = LandPatrn.Dimens.X1
            .DX1 = LandPatrn.Dimens.DX1
            .SpokeW1 = LandPatrn.Dimens.SpokeW1
            .V1 = LandPatrn.Dimens.V1
            .V2 = LandPatrn.Dimens.V2

            RetreiveStackNames()
        End With

        ' Set PLB values
        LandPatrn.plbComp = ThisDoc.plb.comp
        ' The plb component, land name and build values are copied to LandPatrn whether or not
        ' they were generated above.
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    '''<summary>Update Axial Artwork</summary>
    Private Sub UpdateAxArt()

        ' 3D outline
        If ThisDoc.Draft.BdyOtl > 0 Then AddAx3DOtl()

        ' Documentation symbol
        If ThisDoc.Draft.CyLn > 0 Then AddAxCY()

        ' Goals
        AddAxGoals()

        ' 2D Assembly Outline
        CreateAxAsyOtl()

        ' Assembly Text
        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)

        ' Silkscreen Outline
        LandPatrn.Warn.SilkOtl = False
        ' R1, R2 and the SilkOtl warning are reset before AddAxSilk, so a silk line width of 0
        ' leaves them at 0 with no warning. Two pairs must stay in order: AddAxSilk before
        ' AddSilkText (SilkRef), and CreateAxAsyOtl before AddAsyText (AssyRef).
        LandPatrn.Dimens.R1 = 0
        LandPatrn.Dimens.R2 = 0

        ' Each routine appends to LandPatrn.Artworks, Comp or DimPts, so the call order here is
        ' also the order of the shapes in those arrays.
        If ThisDoc.Draft.SilkLn > 0 Then AddAxSilk()

        ' Silkscreen Text
        If ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(SilkRef.size.W, SilkRef.size.H)

        ' Readable component outline
        AddAxCompTop()

        ' Front view
        AddAxCompFront()

        ' Side view
        AddAxCompSide()

        ' Top Dimensions
        AddLandDimens()

        ' The error code is cleared once every drawing routine has returned.
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    '''<summary>add top dimensions for land</summary>
    Private Sub AddLandDimens()

        ' Adds two top-view dimensions on layer 0: C between the pad centers, drawn along the
        ' pads' top edge, and X across pin 1's pad height.
        Dim DimPtHalfC1 As Double
        Dim DimPtHalfX1 As Double
        Dim iDimPt As Integer

        DimPtHalfC1 = LandPatrn.Dimens.C1 / 2
        DimPtHalfX1 = LandPatrn.Dimens.X1 / 2

        ' GetDimArtSize gives the index for the new entry, and ReDim Preserve grows DimPts to hold
        ' it while keeping earlier dimensions.
        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = 0
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = -DimPtHalfC1
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPtHalfX1
        LandPatrn.DimPts(iDimPt).PtB.X = DimPtHalfC1
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPtHalfX1

        ' Align is half the courtyard width plus half its line width, (V2 + CyLn)/2.
        LandPatrn.DimPts(iDimPt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Dn
        LandPatrn.DimPts(iDimPt).Extend = DimMod.Rt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.H
        LandPatrn.DimPts(iDimPt).Value = "C"

        ' When pin 1 is rectangular, the X dimension is placed at the pad's outer edge (−Z1max/2);
        ' otherwise at its center line (−C1/2). Example: C1 10.16 and X1 1.6 give −5.88 versus
        ' −5.08.
        If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect Then DimPtHalfC1 = -LandPatrn.Dimens.Z1max / 2 _
        Else DimPtHalfC1 = -LandPatrn.Dimens.C1 / 2
        DimPtHalfX1 = -LandPatrn.Dimens.X1 / 2

        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = 0
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPtHalfC1
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPtHalfX1

        LandPatrn.DimPts(iDimPt).PtB.X = DimPtHalfC1
        ' PtB is PtA moved up by X1, so the dimension spans the full pad from −X1/2 to +X1/2.
        LandPatrn.DimPts(iDimPt).PtB.Y = LandPatrn.DimPts(iDimPt).PtA.Y + LandPatrn.Dimens.X1

        LandPatrn.DimPts(iDimPt).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Lt
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnLt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = "X"

    End Sub

    '''<summary>add CY elements</summary>
    Private Sub AddAxCY()

        'V1 refers to the length of the CY, the opposite of a Bottom Termination Component's V1.
        'V2 refers to the width of the CY, the opposite of a Bottom Termination Component's V2.

        ' Declare variables
        Dim iArt As Integer
        Dim i As Integer
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim pnt As LPCore.Data.Structures.sLoc
        Dim LinePts() As LPCore.Data.Structures.sPlySgmnt
        Dim DimPtBeg As LPCore.Data.Structures.sLoc
        Dim DimPtEnd As LPCore.Data.Structures.sLoc
        Dim DimPt2Beg As LPCore.Data.Structures.sLoc
        Dim DimPt2End As LPCore.Data.Structures.sLoc
        Dim DimPtTxt As LPCore.Data.Structures.sLoc
        Dim iDimPt As Integer

        ' ArtRef holds the plain V1 × V2 courtyard, which only the rectangular fallback uses.
        ArtRef.size.W = LandPatrn.Dimens.V1
        ArtRef.size.H = LandPatrn.Dimens.V2

        ' A lying part whose body is thicker than the pad gets a 12-segment outline: full V2
        ' height over the body and a narrower band, X1 + 2×CYX high, over the pads. A standing
        ' part with such a body gets a 7-segment outline. Every other case gets a plain V1 × V2
        ' rectangle.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz And ThisDoc.Comp.Dimens.T1.nom > LandPatrn.Dimens.X1 Then

            ReDim LinePts(11)

            ' n is the band height, y is the notch depth (V2 − n)/2 from each long side, and x is
            ' half the body length plus excess. Example: V2 3.0, X1 1.6, CYX 0.25 and L1.max 6.5
            ' give n 2.1, y 0.45 and x 3.5.
            ValueToRound = LandPatrn.Dimens.X1 + 2 * ThisDoc.Proc.FabLvl.CYX
            n = Round5(ValueToRound)
            ValueToRound = (LandPatrn.Dimens.V2 - n) / 2
            y = Round5(ValueToRound)
            ValueToRound = ThisDoc.Comp.Dimens.L1.max / 2 + ThisDoc.Proc.FabLvl.CYX
            x = Round5(ValueToRound)

            ' The start point is the top-left corner of the body section. Segment endpoints are
            ' offsets from it, which is why the last one returns to (0, 0).
            pnt.X = -x 'mm
            pnt.Y = LandPatrn.Dimens.V2 / 2 'mm

            For i = 0 To UBound(LinePts)
                LinePts(i).Type = Shape.Line.Name
            Next

            ' Trace: across the body top, down y, out to +V1/2, down the band, back to the body,
            ' down to the bottom, across, up to the band, out to −V1/2, up the band, back to the
            ' start column, up to the start.
            LinePts(0).Line.Endpoint.X = 2 * x
            LinePts(0).Line.Endpoint.Y = 0

            LinePts(1).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
            LinePts(1).Line.Endpoint.Y = -y

            LinePts(2).Line.Endpoint.X = LandPatrn.Dimens.V1 / 2 + x
            LinePts(2).Line.Endpoint.Y = LinePts(1).Line.Endpoint.Y

            LinePts(3).Line.Endpoint.X = LinePts(2).Line.Endpoint.X
            LinePts(3).Line.Endpoint.Y = -LandPatrn.Dimens.V2 + y

            LinePts(4).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
            LinePts(4).Line.Endpoint.Y = LinePts(3).Line.Endpoint.Y

            LinePts(5).Line.Endpoint.X = LinePts(4).Line.Endpoint.X
            LinePts(5).Line.Endpoint.Y = -LandPatrn.Dimens.V2

            LinePts(6).Line.Endpoint.X = 0
            LinePts(6).Line.Endpoint.Y = LinePts(5).Line.Endpoint.Y

            LinePts(7).Line.Endpoint.X = LinePts(6).Line.Endpoint.X
            LinePts(7).Line.Endpoint.Y = LinePts(4).Line.Endpoint.Y

            LinePts(8).Line.Endpoint.X = LinePts(2).Line.Endpoint.X - LandPatrn.Dimens.V1
            LinePts(8).Line.Endpoint.Y = LinePts(7).Line.Endpoint.Y

            LinePts(9).Line.Endpoint.X = LinePts(8).Line.Endpoint.X
            LinePts(9).Line.Endpoint.Y = LinePts(1).Line.Endpoint.Y

            LinePts(10).Line.Endpoint.X = 0
            LinePts(10).Line.Endpoint.Y = LinePts(9).Line.Endpoint.Y

            LinePts(11).Line.Endpoint.X = 0
            LinePts(11).Line.Endpoint.Y = 0

            ' The outline is passed as closed (True) and drawn at the courtyard line width.
            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.CY, _
                                                  pnt, _
                                                  DimMod.Top, _
                                                  LinePts, _
                                                  ThisDoc.Draft.CyLn, _
                                                  0, True, _
                                                  "", False)

            ' The V1 dimension runs along the band's lower edge (−n/2) over the full courtyard
            ' length; V2 is measured vertically at the body's right end, x.
            DimPtBeg.Y = -n / 2
            DimPtEnd.Y = DimPtBeg.Y

            DimPtBeg.X = -LandPatrn.Dimens.halfV1
            DimPtEnd.X = LandPatrn.Dimens.halfV1

            DimPt2Beg.X = x
            DimPt2Beg.Y = -LandPatrn.Dimens.halfV2
            DimPt2End.X = x
            DimPt2End.Y = LandPatrn.Dimens.halfV2

            DimPtTxt.X = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2

        ElseIf ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert And ThisDoc.Comp.Dimens.T1.nom > LandPatrn.Dimens.X1 Then
            ' Rotated outline

            pnt.X = -(LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfX1 + ThisDoc.Proc.FabLvl.CYX)
            ' For the rotated outline the start is the top-left corner of the band around pin 1's
            ' pad: pin 1's outer pad edge less excess in X, and half a pad plus excess in Y.
            pnt.Y = LandPatrn.Dimens.halfX1 + ThisDoc.Proc.FabLvl.CYX

            ' x is the band length, V1 less the body's H1.max and its two excesses. y is how far
            ' half the body thickness rises above the band top. Segments go out along the band, up
            ' to the body top (T1/2 + CYX), across to V1, down V2, back to x, down to the band
            ' bottom, and back to the start column; the closed flag joins the rest.
            x = LandPatrn.Dimens.V1 - ThisDoc.Comp.Dimens.H1.max - (2 * ThisDoc.Proc.FabLvl.CYX)
            y = ThisDoc.Comp.Dimens.T1.nom / 2 - pnt.Y

            ReDim LinePts(6)

            For i = 0 To 6
                LinePts(i).Type = Shape.Line.Name
            Next

            LinePts(0).Line.Endpoint.X = Round5(x)
            LinePts(0).Line.Endpoint.Y = 0

            LinePts(1).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
            LinePts(1).Line.Endpoint.Y = y + ThisDoc.Proc.FabLvl.CYX

            LinePts(2).Line.Endpoint.X = LandPatrn.Dimens.V1
            LinePts(2).Line.Endpoint.Y = LinePts(1).Line.Endpoint.Y

            LinePts(3).Line.Endpoint.X = LinePts(2).Line.Endpoint.X
            LinePts(3).Line.Endpoint.Y = LinePts(2).Line.Endpoint.Y - LandPatrn.Dimens.V2

            LinePts(4).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
            LinePts(4).Line.Endpoint.Y = LinePts(3).Line.Endpoint.Y

            LinePts(5).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
            LinePts(5).Line.Endpoint.Y = -LandPatrn.Dimens.X1 - (2 * ThisDoc.Proc.FabLvl.CYX)

            LinePts(6).Line.Endpoint.X = 0
            LinePts(6).Line.Endpoint.Y = LinePts(5).Line.Endpoint.Y

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.CY, _
                                                  pnt, _
                                                  "T", _
                                                  LinePts, _
                                                  ThisDoc.Draft.CyLn, _
                                                  0, True, _
                                                  "", False)

            ' V1 is measured from pin 1's side of the outline to V1 further along, and V2 at that
            ' far end.
            DimPtBeg.X = pnt.X
            DimPtBeg.Y = -pnt.Y
            DimPtEnd.X = DimPtBeg.X + LandPatrn.Dimens.V1
            DimPtEnd.Y = -LandPatrn.Dimens.halfV2

            DimPt2Beg.X = DimPtEnd.X
            DimPt2Beg.Y = -LandPatrn.Dimens.halfV2
            DimPt2End.X = DimPtEnd.X
            DimPt2End.Y = LandPatrn.Dimens.halfV2

            DimPtTxt.X = DimPtEnd.X + ThisDoc.Draft.CyLn

        Else
            ' Basic rectangular CY
            pnt.X = 0
            ' Fallback: a V1 × V2 rectangle centered at the origin, with V1 measured along its
            ' bottom edge and V2 along its right edge.
            pnt.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.CY, _
                                                  pnt, _
                                                  "T", _
                                                  ArtRef, _
                                                  ThisDoc.Draft.CyLn, _
                                                  "", False)

            ' Dimension
            DimPtBeg.X = -LandPatrn.Dimens.halfV1
            DimPtBeg.Y = -LandPatrn.Dimens.halfV2
            DimPtEnd.X = LandPatrn.Dimens.halfV1
            DimPtEnd.Y = -LandPatrn.Dimens.halfV2

            DimPt2Beg.X = LandPatrn.Dimens.halfV1
            DimPt2Beg.Y = -LandPatrn.Dimens.halfV2
            DimPt2End.X = LandPatrn.Dimens.halfV1
            DimPt2End.Y = LandPatrn.Dimens.halfV2

            DimPtTxt.X = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        End If

        ' Both courtyard dimensions go on the CY layer. The V1 entry is placed below the
        ' courtyard; the V2 entry uses the X each branch chose in DimPtTxt.
        iDimPt = GetDimArtSize()

        'V1
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.CY
        LandPatrn.DimPts(iDimPt).View = DimMod.Top
        LandPatrn.DimPts(iDimPt).PtA.X = DimPtBeg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPtBeg.Y
        LandPatrn.DimPts(iDimPt).PtB.X = DimPtEnd.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPtEnd.Y

        LandPatrn.DimPts(iDimPt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
        LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.H
        LandPatrn.DimPts(iDimPt).Value = "V1"

        'V2
        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.CY
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPt2Beg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPt2Beg.Y

        LandPatrn.DimPts(iDimPt).PtB.X = DimPt2End.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPt2End.Y

        LandPatrn.DimPts(iDimPt).Align = DimPtTxt.X
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = "V2"

        ' The centroid mark is added only when XonCY is set.
        If ThisDoc.Draft.XonCY Then AddCentroid()

    End Sub

    ''' <summary>
    ''' Draws the body's maximum-size outline on the Otl layer, with dimensions. Lying flat, it is
    ''' an L1.max × T1.max rectangle at the origin. Standing, it is an H1.max × T1.max rectangle or
    ''' a D1.max circle centered on pin 2 (+halfC1).
    ''' </summary>
    Private Sub AddAx3DOtl()
        Dim iArt As Integer
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim ArtRadius As LPCore.Data.Structures.sCirc
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim DimLabelW As String
        Dim DimLabelH As String
        Dim DimPtBeg As LPCore.Data.Structures.sLoc
        Dim DimPtEnd As LPCore.Data.Structures.sLoc
        Dim DimPt2Beg As LPCore.Data.Structures.sLoc
        Dim DimPt2End As LPCore.Data.Structures.sLoc
        Dim DimPtTxt As LPCore.Data.Structures.sLoc
        Dim iDimPt As Integer

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            aPinCenter.X = 0
            aPinCenter.Y = 0

            ArtRef.size.W = ThisDoc.Comp.Dimens.L1.max
            ArtRef.size.H = ThisDoc.Comp.Dimens.T1.max

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.Otl, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  ArtRef, _
                                                  ThisDoc.Draft.BdyOtl, _
                                                  "", False)

            ' The height label is Tmax for rectangular bodies and Dmax for round ones; the width
            ' label is Lmax.
            DimLabelW = "Lmax"
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect _
            Then DimLabelH = "Tmax" _
            Else DimLabelH = "Dmax"

            DimPtBeg.X = -ThisDoc.Comp.Dimens.L1.half
            DimPtBeg.Y = -ThisDoc.Comp.Dimens.T1.half
            DimPtEnd.X = ThisDoc.Comp.Dimens.L1.half
            DimPtEnd.Y = DimPtBeg.Y
            DimPt2Beg.X = DimPtEnd.X
            DimPt2Beg.Y = DimPtBeg.Y
            DimPt2End.X = DimPtEnd.X
            DimPt2End.Y = -DimPtBeg.Y
            DimPtTxt.X = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2

        Else
            ' Standing shapes are centered on pin 2, where the body sits over its lead.
            aPinCenter.X = LandPatrn.Dimens.halfC1
            aPinCenter.Y = 0

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect Then

                ArtRef.size.W = ThisDoc.Comp.Dimens.H1.max
                ArtRef.size.H = ThisDoc.Comp.Dimens.T1.max

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.Otl, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      ArtRef, _
                                                      ThisDoc.Draft.BdyOtl, _
                                                      "", False)

                DimLabelW = "Hmax"

                DimLabelH = "Tmax"

                ' For the standing rectangle, the width dimension runs along its bottom edge and
                ' the height dimension up its right edge.
                DimPtBeg.Y = -ArtRef.size.H / 2
                DimPtEnd.Y = DimPtBeg.Y
                DimPt2Beg.X = LandPatrn.Dimens.halfC1 + (ArtRef.size.W / 2)
                DimPt2End.X = DimPt2Beg.X

            Else
                ' Cylindrical body
                ArtRef.size.W = ThisDoc.Comp.Dimens.D1.max
                ArtRef.size.H = ThisDoc.Comp.Dimens.D1.max
                ArtRadius.D = ThisDoc.Comp.Dimens.D1.max

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.Otl, _
                                                        aPinCenter, _
                                                        DimMod.Top, _
                                                        ArtRadius, _
                                                        ThisDoc.Draft.BdyOtl, _
                                                        "", False)

                ' A round standing body has no width dimension (empty label), only Dmax drawn
                ' vertically through the circle center.
                DimLabelW = ""
                DimLabelH = "Dmax"
                DimPtBeg.Y = 0
                DimPtEnd.Y = 0
                DimPt2Beg.X = LandPatrn.Dimens.halfC1
                DimPt2End.X = LandPatrn.Dimens.halfC1
            End If

            ' Shared by both standing shapes: the width span is the outline's extent around pin 2,
            ' and the height span is its full height.
            DimPtBeg.X = LandPatrn.Dimens.halfC1 - (ArtRef.size.W / 2)
            DimPtEnd.X = LandPatrn.Dimens.halfC1 + (ArtRef.size.W / 2)
            DimPt2Beg.Y = -ArtRef.size.H / 2
            DimPt2End.Y = ArtRef.size.H / 2
            DimPtTxt.X = LandPatrn.Dimens.halfC1 + ((ArtRef.size.W + ThisDoc.Draft.CyLn) / 2)

        End If

        ' The width dimension is skipped when its label is empty; the height dimension is added in
        ' every case.
        If Not DimLabelW = "" Then

            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)
            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(iDimPt).View = DimMod.Top
            LandPatrn.DimPts(iDimPt).PtA.X = DimPtBeg.X
            LandPatrn.DimPts(iDimPt).PtA.Y = DimPtBeg.Y
            LandPatrn.DimPts(iDimPt).PtB.X = DimPtEnd.X
            LandPatrn.DimPts(iDimPt).PtB.Y = DimPtEnd.Y

            ' Width dimension sits below the outline, at a negative Align of half V2 plus half the
            ' outline line width.
            LandPatrn.DimPts(iDimPt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
            LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.H
            LandPatrn.DimPts(iDimPt).Value = DimLabelW

        End If

        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPt2Beg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPt2Beg.Y

        LandPatrn.DimPts(iDimPt).PtB.X = DimPt2End.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPt2End.Y

        LandPatrn.DimPts(iDimPt).Align = DimPtTxt.X
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = DimLabelH

    End Sub

    '''<summary>Create Axial Assembly Outline</summary>
    Private Sub CreateAxAsyOtl()

        ' Builds the assembly-layer drawing: a body outline sized by AssyMap, optional pad
        ' outlines, a diode band or capacitor plus mark, lead reference lines, and width and
        ' height dimensions whose labels join the letter and a max/min/nom suffix.
        Dim iArt As Integer
        Dim i As Integer
        Dim stakpin As Integer
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim ArtRadius As LPCore.Data.Structures.sCirc
        Dim MarkLen As Double
        Dim BodyDrft As Double
        Dim aEndPnt As LPCore.Data.Structures.sLoc
        Dim aHorzPnt As LPCore.Data.Structures.sLoc
        Dim aVertPnt As LPCore.Data.Structures.sLoc
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim DimPtBeg As LPCore.Data.Structures.sLoc
        Dim DimPtEnd As LPCore.Data.Structures.sLoc
        Dim DimPt2Beg As LPCore.Data.Structures.sLoc
        Dim DimPt2End As LPCore.Data.Structures.sLoc
        Dim iDimPt As Integer
        Dim DimLabelDim As String
        Dim DimLabelW As String = ""
        Dim DimLabelLetter As String = ""

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            ' AssyMap picks max, min or nominal body sizes, with any other value meaning nominal;
            ' the label suffix comes from resources to match.
            Select Case ThisDoc.Draft.AssyMap
                Case AsyMapTo.Max
                    AssyRef.size.W = ThisDoc.Comp.Dimens.L1.max
                    AssyRef.size.H = ThisDoc.Comp.Dimens.T1.max
                    DimLabelDim = My.Resources.String_max

                Case AsyMapTo.Min
                    AssyRef.size.W = ThisDoc.Comp.Dimens.L1.min
                    AssyRef.size.H = ThisDoc.Comp.Dimens.T1.min
                    DimLabelDim = My.Resources.String_min

                Case Else
                    AssyRef.size.W = ThisDoc.Comp.Dimens.L1.nom
                    AssyRef.size.H = ThisDoc.Comp.Dimens.T1.nom
                    DimLabelDim = My.Resources.String_nom

            End Select

            AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
            AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
            AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
            AssyRef.size.halfH = CalcHalf(AssyRef.size.H)

            ' With no assembly line width, nothing is drawn, including the dimensions; AssyRef is
            ' already set by this point.
            If Not ThisDoc.Draft.AsyLn > 0 Then Exit Sub

            ' Create Assembly lines around solder lands
            ' Set Radius for rounded end interior of line
            ArtRadius.D = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
            ' Verify rectangle length for CreateRect function
            ArtRef.size.H = ArtRadius.D
            ' Pad outlines use one size, X1 less one line width, both as the circle diameter and
            ' as the square side.
            ArtRef.size.W = ArtRadius.D

            ' With lands on assembly set to outline, each pad gets the same outline on both ADT
            ' and ADB. Pin 1 follows Pin1Shape and pin 2 follows PadShape; only Rect gives a
            ' square.
            If ThisDoc.Proc.Setting.LandsOnAssembly = LndOnAsy.outline Then

                For stakpin = 1 To 2

                    aPinCenter.X = LandPatrn.Pins(stakpin).Loc.X
                    aPinCenter.Y = LandPatrn.Pins(stakpin).Loc.Y

                    If stakpin = 1 Then i = ThisDoc.Proc.Setting.Pin1Shape _
                    Else i = ThisDoc.Proc.Setting.PadShape

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    If i = PadShape.Rect Then
                        LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, _
                                                              aPinCenter, _
                                                              DimMod.Top, _
                                                              ArtRef, _
                                                              ThisDoc.Draft.AsyLn, _
                                                              "", False)
                    Else
                        LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, _
                                                                aPinCenter, _
                                                                DimMod.Top, _
                                                                ArtRadius, _
                                                                ThisDoc.Draft.AsyLn, _
                                                                "", False)
                    End If

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    If i = PadShape.Rect Then
                        ' Corners needed for silk2pad
                        LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADB, _
                                                              aPinCenter, _
                                                              DimMod.Top, _
                                                              ArtRef, _
                                                              ThisDoc.Draft.AsyLn, _
                                                              "", False)
                    Else
                        LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADB, _
                                                                aPinCenter, _
                                                                DimMod.Top, _
                                                                ArtRadius, _
                                                                ThisDoc.Draft.AsyLn, _
                                                                "", False)
                    End If
                Next

            End If

            ' The body outline is centered at the origin at the rounded assembly size.
            aPinCenter.X = 0
            aPinCenter.Y = 0

            ' Draw Assembly Outline
            ArtRef.size.W = AssyRef.size.W
            ArtRef.size.H = AssyRef.size.H

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  ArtRef, _
                                                  ThisDoc.Draft.AsyLn, _
                                                  "", False)

            ' Add polarity indicator
            If ThisDoc.Comp.LogicFamily = Family.Logic.Dio Then
                ' The diode band starts one line width inside the outline edge: the pin 1 end by
                ' default, the pin 2 end for PolOrient.Right.
                x = Round5(ArtRef.size.W / 2 - ThisDoc.Draft.AsyLn)

                If ArtRef.size.W > 1.2 Then
                    ' Band width is 30 mil in inch or mil units, otherwise 0.8 mm. Bodies 1.2 mm
                    ' long or shorter use 67% of the body length instead.
                    If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then MarkLen = mil2mm(30) _
                    Else MarkLen = 0.8

                Else
                    MarkLen = ArtRef.size.W * 0.67

                End If

                Select Case ThisDoc.Comp.Pins.PinPol
                    Case PolOrient.Right 'A,A
                        aPinCenter.X = x

                        n = -ThisDoc.Draft.AsyLn

                    Case Else
                        aPinCenter.X = -x
                        n = ThisDoc.Draft.AsyLn

                End Select

                stakpin = CInt(MarkLen / ThisDoc.Draft.AsyLn) - 1 'Use this as a counter

                aPinCenter.Y = -ArtRef.size.H / 2

                aEndPnt.Y = ArtRef.size.H
                aEndPnt.X = 0

                For i = 0 To stakpin

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          aEndPnt, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "")

                    aPinCenter.X += n
                Next
            ElseIf ThisDoc.Comp.LogicFamily = Family.Logic.Cap And ThisDoc.Comp.Misc.Polarized Then
                ' Plus mark
                If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then MarkLen = _
                mil2mm(50) Else MarkLen = 1

                ' Plus mark: the nominal arm is 50 mil or 1 mm, cut to the body height less four
                ' line widths, and drawn only if it is still longer than four line widths; n keeps
                ' the uncut length. Example: body 2.0 and AsyLn 0.1 give a limit of 1.6, so 1 mm
                ' stays, and 1 > 0.4 passes.
                n = MarkLen
                y = 4 * ThisDoc.Draft.AsyLn
                BodyDrft = ArtRef.size.H - y
                If MarkLen > BodyDrft _
                Then MarkLen = Round5(BodyDrft)

                ' The horizontal arm starts two line widths in from the left edge, and the
                ' vertical arm crosses its middle. A shortened mark is centered on the axis. A
                ' full one hangs from two line widths below the body top, with the horizontal arm
                ' across its middle. PolOrient.Right mirrors both to the right end.
                If MarkLen > y Then
                    ' Define X limits - then check Y limits
                    aHorzPnt.X = -(ArtRef.size.W / 2) + (2 * ThisDoc.Draft.AsyLn)

                    ' Define Y limits
                    aVertPnt.X = aHorzPnt.X + (MarkLen / 2)

                    If MarkLen < n Then
                        aVertPnt.Y = MarkLen / 2
                        aHorzPnt.Y = aVertPnt.Y - (MarkLen / 2)
                    Else
                        aVertPnt.Y = (ArtRef.size.H / 2) - (2 * ThisDoc.Draft.AsyLn)
                        aHorzPnt.Y = aVertPnt.Y - (MarkLen / 2)
                    End If

                    x = Round5(MarkLen)
                    y = -x

                    Select Case ThisDoc.Comp.Pins.PinPol
                        Case PolOrient.Right
                            aHorzPnt.X = -aHorzPnt.X
                            aVertPnt.X = -aVertPnt.X
                            x = -x

                    End Select

                    'Create Vertical Line first
                    aPinCenter.X = Round5(aVertPnt.X)
                    aPinCenter.Y = Round5(aVertPnt.Y)

                    aEndPnt.X = 0
                    aEndPnt.Y = y

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          aEndPnt, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "")

                    ' Create Horizontal Line second
                    aPinCenter.X = Round5(aHorzPnt.X)
                    aPinCenter.Y = Round5(aHorzPnt.Y)

                    aEndPnt.X = x
                    aEndPnt.Y = 0

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          aEndPnt, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "")
                End If
            End If

            ' Draw Reference Mark
            aPinCenter.X = -LandPatrn.Dimens.halfC1
            ' Lead reference lines run from each pad center to the body end. Example: C1 10 with a
            ' 6 mm body gives lines from −5 to −3 and from 5 to 3.
            aPinCenter.Y = 0

            ValueToRound = LandPatrn.Dimens.halfC1 - AssyRef.size.halfW
            aEndPnt.X = Round5(ValueToRound)
            aEndPnt.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  aEndPnt, _
                                                  ThisDoc.Draft.AsyLn, _
                                                  "")

            ' Reverse Direction
            aPinCenter.X = LandPatrn.Dimens.halfC1
            aPinCenter.Y = 0
            ' The end offset is negated for the right side, so both lines point toward the body.
            aEndPnt.X = -aEndPnt.X
            aEndPnt.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  aEndPnt, _
                                                  ThisDoc.Draft.AsyLn, _
                                                  "")

            ' Prepare Dimension Values
            DimPtBeg.X = -AssyRef.size.halfW
            ' Width dimension along the bottom edge and height dimension up the right edge,
            ' labelled L and T or D.
            DimPtBeg.Y = -AssyRef.size.halfH
            DimPtEnd.X = -DimPtBeg.X
            DimPtEnd.Y = DimPtBeg.Y
            DimPt2Beg.X = AssyRef.size.halfW
            DimPt2Beg.Y = -AssyRef.size.halfH
            DimPt2End.X = DimPt2Beg.X
            DimPt2End.Y = -DimPt2Beg.Y
            DimLabelW = "L"

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect _
            Then DimLabelLetter = "T" _
            Else DimLabelLetter = "D"

        Else
            ' Standup assembly layout

            aPinCenter.X = LandPatrn.Pins(2).Loc.X
            ' Standing: the body is drawn around pin 2.
            aPinCenter.Y = 0

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                ' Cylindrical Body

                Select Case ThisDoc.Draft.AssyMap
                    Case AsyMapTo.Max
                        AssyRef.size.W = ThisDoc.Comp.Dimens.D1.max
                        DimLabelDim = My.Resources.String_max

                    Case AsyMapTo.Min
                        AssyRef.size.W = ThisDoc.Comp.Dimens.D1.min
                        DimLabelDim = My.Resources.String_min

                    Case Else
                        AssyRef.size.W = ThisDoc.Comp.Dimens.D1.nom
                        DimLabelDim = My.Resources.String_nom

                End Select

                AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
                AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

                ' A round body is a circle, so its height copies the rounded width, which is also
                ' the circle diameter.
                AssyRef.size.H = AssyRef.size.W
                ArtRadius.D = AssyRef.size.W

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, _
                                                        aPinCenter, _
                                                        DimMod.Top, _
                                                        ArtRadius, _
                                                        ThisDoc.Draft.AsyLn, _
                                                        "", False)
            Else

                ' A rectangular standing body uses H1.max for its width under every mapping; only
                ' the thickness follows AssyMap.
                Select Case ThisDoc.Draft.AssyMap
                    Case AsyMapTo.Max
                        AssyRef.size.W = ThisDoc.Comp.Dimens.H1.max
                        AssyRef.size.H = ThisDoc.Comp.Dimens.T1.max
                        DimLabelDim = My.Resources.String_max

                    Case AsyMapTo.Min
                        AssyRef.size.W = ThisDoc.Comp.Dimens.H1.max
                        AssyRef.size.H = ThisDoc.Comp.Dimens.T1.min
                        DimLabelDim = My.Resources.String_min

                    Case Else
                        AssyRef.size.W = ThisDoc.Comp.Dimens.H1.max
                        AssyRef.size.H = ThisDoc.Comp.Dimens.T1.nom
                        DimLabelDim = My.Resources.String_nom

                End Select

                AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
                AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

                ArtRef.size.W = AssyRef.size.W
                ArtRef.size.H = AssyRef.size.H

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      ArtRef, _
                                                      ThisDoc.Draft.AsyLn, _
                                                      "", False)
            End If

            ' Halves are taken after rounding, so the dimensions match the drawn outline.
            AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
            AssyRef.size.halfH = CalcHalf(AssyRef.size.H)

            ' As in the lying case, no line width means no pad outlines, reference line or
            ' dimensions.
            If Not ThisDoc.Draft.AsyLn > 0 Then Exit Sub

            ' Create Assembly lines around solder lands
            ' Set Radius for rounded end interior of line
            ArtRadius.D = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
            ' Verify rectangle length for CreateRect function
            ArtRef.size.H = ArtRadius.D
            ArtRef.size.W = ArtRadius.D

            ' Pin 1's pad outline is drawn on both ADT and ADB; pin 2's is drawn only on ADB.
            If ThisDoc.Proc.Setting.LandsOnAssembly = LndOnAsy.outline Then
                ' Only one refers to the first pin
                stakpin = 1

                aPinCenter.X = LandPatrn.Pins(stakpin).Loc.X
                aPinCenter.Y = LandPatrn.Pins(stakpin).Loc.Y

                i = ThisDoc.Proc.Setting.Pin1Shape

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                If i = PadShape.Rect Then
                    LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADT, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          ArtRef, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "", False)
                Else
                    LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADT, _
                                                            aPinCenter, _
                                                            DimMod.Top, _
                                                            ArtRadius, _
                                                            ThisDoc.Draft.AsyLn, _
                                                            "", False)
                End If

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                If i = PadShape.Rect Then
                    LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADB, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          ArtRef, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "", False)
                Else
                    LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADB, _
                                                            aPinCenter, _
                                                            DimMod.Top, _
                                                            ArtRadius, _
                                                            ThisDoc.Draft.AsyLn, _
                                                            "", False)
                End If

                ' Pin 2's bottom outline follows PadShape.
                aPinCenter.X = LandPatrn.Pins(2).Loc.X

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
                    LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.ADB, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          ArtRef, _
                                                          ThisDoc.Draft.AsyLn, _
                                                          "", False)
                Else
                    LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.ADB, _
                                                            aPinCenter, _
                                                            DimMod.Top, _
                                                            ArtRadius, _
                                                            ThisDoc.Draft.AsyLn, _
                                                            "", False)
                End If

            End If

            ' A reference line runs from pin 2's center across C1 to pin 1's center.
            aPinCenter.X = LandPatrn.Dimens.halfC1
            aPinCenter.Y = 0

            aEndPnt.X = -LandPatrn.Dimens.C1
            aEndPnt.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.ADT, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  aEndPnt, _
                                                  ThisDoc.Draft.AsyLn, _
                                                  "")

            ' Prepare Dimension Values
            DimPtBeg.X = LandPatrn.Dimens.halfC1 - AssyRef.size.halfW
            DimPtBeg.Y = -AssyRef.size.halfH
            DimPtEnd.X = LandPatrn.Dimens.halfC1 + AssyRef.size.halfW
            DimPtEnd.Y = DimPtBeg.Y

            ' Rectangular bodies get an Hmax width dimension. Round ones get none, and their
            ' height dimension runs through pin 2's center.
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect Then

                DimLabelW = "Hmax"

                DimLabelLetter = "T"

                DimPt2Beg.X = LandPatrn.Dimens.halfC1 + AssyRef.size.halfW

            Else

                DimLabelLetter = "D"

                DimPt2Beg.X = LandPatrn.Dimens.halfC1

            End If

            DimPt2Beg.Y = -AssyRef.size.halfH
            DimPt2End.X = DimPt2Beg.X
            DimPt2End.Y = -DimPt2Beg.Y

        End If

        ' Print Dimension
        If Not DimLabelW = "" Then

            ' The width dimension is placed below the outline, like the courtyard's V1.
            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)
            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(iDimPt).View = DimMod.Top
            LandPatrn.DimPts(iDimPt).PtA.X = DimPtBeg.X
            LandPatrn.DimPts(iDimPt).PtA.Y = DimPtBeg.Y
            LandPatrn.DimPts(iDimPt).PtB.X = DimPtEnd.X
            LandPatrn.DimPts(iDimPt).PtB.Y = DimPtEnd.Y

            LandPatrn.DimPts(iDimPt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
            LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.H
            LandPatrn.DimPts(iDimPt).Value = DimLabelW
        End If

        iDimPt = GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(iDimPt)

        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.ADT
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPt2Beg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPt2Beg.Y

        LandPatrn.DimPts(iDimPt).PtB.X = DimPt2End.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPt2End.Y

        ' Height dimension Align differs by case. Standing rectangular uses (aPinCenter.X + V1 +
        ' CyLn)/2, with aPinCenter.X left at halfC1 by the reference line. Standing round uses
        ' D1.nom. Lying flat uses half the courtyard length plus half its line width.
        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect _
            Then LandPatrn.DimPts(iDimPt).Align = (aPinCenter.X + LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2 _
            Else LandPatrn.DimPts(iDimPt).Align = ThisDoc.Comp.Dimens.D1.nom
        Else
            LandPatrn.DimPts(iDimPt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        End If

        LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = DimLabelLetter & DimLabelDim

    End Sub

    ''' <summary>
    ''' Adds placement goals through CreateGoals. The body goal is a nominal rectangle at the origin
    ''' when lying flat, or a D1.nom circle or H1.max × T1.nom rectangle on pin 2 when standing.
    ''' Then each pin gets a lead-diameter circle.
    ''' </summary>
    Private Sub AddAxGoals()

        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim GoalDim As String

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            aPinCenter.X = 0
            aPinCenter.Y = 0

            ArtRef.size.H = ThisDoc.Comp.Dimens.T1.nom
            ArtRef.size.W = ThisDoc.Comp.Dimens.L1.nom

            GoalDim = Shape.Rect.sym

        Else
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                ArtRef.size.W = ThisDoc.Comp.Dimens.D1.nom
                aPinCenter.X = LandPatrn.Pins(2).Loc.X
                aPinCenter.Y = LandPatrn.Pins(2).Loc.Y
                GoalDim = Shape.Circ.sym

            Else
                aPinCenter.X = LandPatrn.Pins(2).Loc.X
                aPinCenter.Y = LandPatrn.Pins(2).Loc.Y
                ArtRef.size.H = ThisDoc.Comp.Dimens.T1.nom
                ArtRef.size.W = ThisDoc.Comp.Dimens.H1.max
                GoalDim = Shape.Rect.sym
            End If
        End If

        CreateGoals(aPinCenter, GoalDim, ArtRef.size, 0)

        ' Only the width is set for the lead circles; each is centered on its pin location.
        ArtRef.size.W = ThisDoc.Comp.Dimens.d2.nom

        aPinCenter.X = LandPatrn.Pins(1).Loc.X
        aPinCenter.Y = LandPatrn.Pins(1).Loc.Y

        CreateGoals(aPinCenter, Shape.Circ.sym, ArtRef.size, 0)

        aPinCenter.X = LandPatrn.Pins(2).Loc.X
        aPinCenter.Y = LandPatrn.Pins(2).Loc.Y

        CreateGoals(aPinCenter, Shape.Circ.sym, ArtRef.size, 0)

    End Sub

    ''' <summary>
    ''' Draws the readable top view on the Comp layer, with dimensions. Lying flat: the nominal body
    ''' plus each lead from the body end to the pad center with a rounded end, then it returns
    ''' early. Standing: the body around pin 2 with an opening for the lead, then the lead drawn
    ''' from pin 1 to pin 2.
    ''' </summary>
    Private Sub AddAxCompTop()

        Dim iArt As Integer
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim aPolygon() As LPCore.Data.Structures.sPlySgmnt
        Dim ArtRadius As LPCore.Data.Structures.sCirc
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim hypot As Double
        Dim adj As Double
        Dim iDimPt As Integer
        Dim i As Integer

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then
            aPinCenter.X = 0
            aPinCenter.Y = 0
            ArtRef.size.H = ThisDoc.Comp.Dimens.T1.nom
            ArtRef.size.W = ThisDoc.Comp.Dimens.L1.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Top,
                                              ArtRef,
                                              0, "", False)

            ' The lead outline starts at the left body end on the lead's lower edge (−d2/2). It
            ' runs out adj = (C1 − L1.nom)/2 to the pad center, turns through a 180° arc of the
            ' lead diameter, and the last offset (0, d2) returns to the start column on the upper
            ' edge. Example: C1 10 and L1.nom 6 give adj 2.
            hypot = ThisDoc.Comp.Dimens.d2.nom / 2
            adj = (LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.L1.nom) / 2

            aPinCenter.X = -ThisDoc.Comp.Dimens.L1.nom / 2
            aPinCenter.Y = -hypot

            ReDim aPolygon(2)

            aPolygon(0).Type = Shape.Line.Name
            aPolygon(0).Line.Endpoint.X = -adj
            aPolygon(0).Line.Endpoint.Y = 0

            aPolygon(1).Type = Shape.Circ.Name
            aPolygon(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
            aPolygon(1).Circ.StartAngle = 90
            aPolygon(1).Circ.Sweep = 180

            aPolygon(2).Type = Shape.Line.Name
            aPolygon(2).Line.Endpoint.X = 0
            aPolygon(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp, aPinCenter, DimMod.Top, aPolygon, 0, 0, False, "", False)

            ' The right lead mirrors the left: start X negated, run +adj, and the arc swept the
            ' other way.
            aPinCenter.X = -aPinCenter.X
            aPolygon(0).Type = Shape.Line.Name
            aPolygon(0).Line.Endpoint.X = adj
            aPolygon(1).Circ.StartAngle = 90
            aPolygon(1).Circ.Sweep = -180

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)
            LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp, aPinCenter, DimMod.Top, aPolygon, 0, 0, False, "", False)

            ' Returning here keeps the standing-only shapes below off a lying part.
            Exit Sub
        End If

        ' Standing round body: a D1.nom circle on pin 2 with an opening for the lead. ASin of the
        ' radius and the lead half-width gives the start angle, and the sweep 360 − 2×that angle
        ' leaves twice that angle open. Subtracting 180 puts the opening at 180°, on the −X side
        ' toward pin 1.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            ArtRadius.D = ThisDoc.Comp.Dimens.D1.nom
            hypot = ThisDoc.Comp.Dimens.D1.nom / 2
            adj = ThisDoc.Comp.Dimens.d2.nom / 2
            ArtRadius.StartAngle = ASin(hypot, adj)
            ArtRadius.Sweep = 360 - 2 * ArtRadius.StartAngle
            ArtRadius.StartAngle = ArtRadius.StartAngle - 180

            aPinCenter.X = LandPatrn.Dimens.C1 / 2
            aPinCenter.Y = 0

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateCircle(LayerNumber.Comp,
                                                aPinCenter,
                                                DimMod.Top,
                                                ArtRadius,
                                                0, "", False)

            'Create Dimension string for Cylndrical Body
            adj = LandPatrn.Dimens.halfC1
            ' The D dimension runs vertically through pin 2's center across the full diameter.
            hypot = ThisDoc.Comp.Dimens.D1.half
            iDimPt = GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(iDimPt)
            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Top
            LandPatrn.DimPts(iDimPt).PtA.X = adj
            LandPatrn.DimPts(iDimPt).PtA.Y = -hypot
            LandPatrn.DimPts(iDimPt).PtB.X = adj
            LandPatrn.DimPts(iDimPt).PtB.Y = hypot

            LandPatrn.DimPts(iDimPt).Align = adj + ThisDoc.Comp.Dimens.D1.half
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt + DimMod.Rt
            LandPatrn.DimPts(iDimPt).Extend = DimMod.UpRt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.V
            LandPatrn.DimPts(iDimPt).Value = "D"
        Else
            ' Readable parts with prizm bodies are just a bit harder

            aPinCenter.X = LandPatrn.Pins(2).Loc.X - ThisDoc.Comp.Dimens.H1.max / 2 'The left side of its top side view
            ' Rectangular standing body: an open five-segment outline starting on the left side at
            ' the lead's lower edge. It drops (T1 − d2)/2 to the bottom, runs across H1.max,
            ' climbs to the top, comes back, and descends to +d2/2. That leaves a lead-wide gap in
            ' the side facing pin 1. Example: T1 2.5 and d2 0.6 give a first drop of 0.95.
            aPinCenter.Y = -ThisDoc.Comp.Dimens.d2.nom / 2

            ReDim aPolygon(4)

            For i = 0 To 4
                aPolygon(i).Type = Shape.Line.Name
            Next

            hypot = (ThisDoc.Comp.Dimens.T1.nom - ThisDoc.Comp.Dimens.d2.nom) / 2
            aPolygon(0).Line.Endpoint.X = 0
            aPolygon(0).Line.Endpoint.Y = -hypot

            aPolygon(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.H1.max
            aPolygon(1).Line.Endpoint.Y = -hypot

            hypot = ThisDoc.Comp.Dimens.T1.nom - hypot

            aPolygon(2).Line.Endpoint.X = aPolygon(1).Line.Endpoint.X
            aPolygon(2).Line.Endpoint.Y = hypot

            aPolygon(3).Line.Endpoint.X = 0
            aPolygon(3).Line.Endpoint.Y = hypot

            aPolygon(4).Line.Endpoint.X = 0
            aPolygon(4).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Top,
                                              aPolygon, 0, 0, False, "", False)

            ' Dimension T
            iDimPt = GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(iDimPt)

            ' The T dimension runs up the body's right side, at halfC1 plus half the height.
            adj = LandPatrn.Dimens.halfC1 + ThisDoc.Comp.Dimens.H1.half
            hypot = ThisDoc.Comp.Dimens.T1.half

            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Top
            LandPatrn.DimPts(iDimPt).PtA.X = adj
            LandPatrn.DimPts(iDimPt).PtA.Y = -hypot
            LandPatrn.DimPts(iDimPt).PtB.X = adj
            LandPatrn.DimPts(iDimPt).PtB.Y = hypot

            LandPatrn.DimPts(iDimPt).Align = adj
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt
            LandPatrn.DimPts(iDimPt).Extend = DimMod.UpRt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.V
            LandPatrn.DimPts(iDimPt).Value = "T"

            ' Dimension H
            adj = LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.H1.half
            ' The H dimension runs along the top edge from the body's left side across H1.max.
            hypot = ThisDoc.Comp.Dimens.T1.half

            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)

            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Top
            LandPatrn.DimPts(iDimPt).PtA.X = adj
            LandPatrn.DimPts(iDimPt).PtA.Y = hypot
            LandPatrn.DimPts(iDimPt).PtB.X = adj + ThisDoc.Comp.Dimens.H1.max
            LandPatrn.DimPts(iDimPt).PtB.Y = hypot

            LandPatrn.DimPts(iDimPt).Align = hypot
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Dn
            LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.H
            LandPatrn.DimPts(iDimPt).Value = "H"
        End If


        ' Create the readable pin.
        adj = LandPatrn.Dimens.C1
        ' The readable lead is a closed capsule one lead diameter wide, from pin 1 to pin 2. It
        ' runs C1 along the lower edge, takes a half circle at pin 2, comes back along the upper
        ' edge, and takes a half circle at pin 1.
        hypot = ThisDoc.Comp.Dimens.d2.nom / 2
        aPinCenter.X = LandPatrn.Pins(1).Loc.X
        aPinCenter.Y = -hypot

        ' Draw the arc as two line segments and a circle section.
        ReDim aPolygon(3)

        aPolygon(0).Type = Shape.Line.Name
        aPolygon(0).Line.Endpoint.X = adj
        aPolygon(0).Line.Endpoint.Y = 0

        aPolygon(1).Type = Shape.Circ.Name
        aPolygon(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
        aPolygon(1).Circ.StartAngle = 90
        aPolygon(1).Circ.Sweep = -180

        aPolygon(2).Type = Shape.Line.Name
        aPolygon(2).Line.Endpoint.X = 0
        aPolygon(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

        aPolygon(3).Type = Shape.Circ.Name
        aPolygon(3).Circ.D = ThisDoc.Comp.Dimens.d2.nom
        aPolygon(3).Circ.StartAngle = -90
        aPolygon(3).Circ.Sweep = -180

        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)

        LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                          aPinCenter,
                                          DimMod.Top,
                                          aPolygon,
                                          0,
                                          0, True, "", False)

    End Sub

    ''' <summary>
    ''' Draws the front view on the Comp layer: the body above the board, its leads down through the
    ''' board, L, h and M dimensions, and a line at height BoardTh across the pads. Heights stack
    ''' BoardTh, Standoff and the body, so this view depends on the module values CalcAxial left.
    ''' </summary>
    Private Sub AddAxCompFront()

        Dim iArt As Integer
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim hypot As Double
        Dim adj As Double
        Dim br As LPCore.Data.Structures.sRect
        Dim mcsNeeded As Double
        Dim aPolygon() As LPCore.Data.Structures.sPlySgmnt
        Dim olFrift As Double
        Dim halfBodyH As Double
        Dim iDimPt As Integer
        Dim pnt As LPCore.Data.Structures.sLoc

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            ' Body rectangle is L1.max long and as tall as D1.nom or H1.max, centered at BoardTh +
            ' Standoff + half its height.
            br.size.W = ThisDoc.Comp.Dimens.L1.max

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then _
                br.size.H = ThisDoc.Comp.Dimens.D1.nom _
            Else _
                br.size.H = ThisDoc.Comp.Dimens.H1.max

            hypot = br.size.W / 2
            halfBodyH = br.size.H / 2
            olFrift = halfBodyH

            aPinCenter.X = 0
            aPinCenter.Y = BoardTh + Standoff + olFrift

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp, _
                                  aPinCenter, _
                              DimMod.Front, br, 0, "", False)

            ' A bend radius of 0 means no formed bend. Each leg runs straight up from Y 0 at the
            ' body end with a fixed arc of radius d2.nom, and M reaches half a lead past the body
            ' end.
            If ThisDoc.Proc.FabLvl.BndRad = 0 Then
                ' draw a vertical line from maximum dims and the side outline

                aPinCenter.X = -hypot
                aPinCenter.Y = 0

                ReDim aPolygon(3)

                aPolygon(0).Type = Shape.Line.Name
                aPolygon(0).Line.Endpoint.X = 0
                aPolygon(0).Line.Endpoint.Y = BoardTh + Standoff + olFrift + ThisDoc.Comp.Dimens.d2.half

                aPolygon(1).Type = Shape.Circ.Name
                aPolygon(1).Circ.D = 2 * ThisDoc.Comp.Dimens.d2.nom
                aPolygon(1).Circ.StartAngle = 270
                aPolygon(1).Circ.Sweep = -90

                aPolygon(2).Type = Shape.Line.Name
                aPolygon(2).Line.Endpoint.X = -ThisDoc.Comp.Dimens.d2.nom
                aPolygon(2).Line.Endpoint.Y = 0

                aPolygon(3).Type = Shape.Line.Name
                aPolygon(3).Line.Endpoint.X = 0
                aPolygon(3).Line.Endpoint.Y = 0

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)

                ' Draw the right legs
                aPinCenter.X = -aPinCenter.X
                aPolygon(1).Circ.StartAngle = 270
                aPolygon(1).Circ.Sweep = 90
                aPolygon(2).Line.Endpoint.X = -aPolygon(2).Line.Endpoint.X

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)

                ' Half of M for unformed leads: half the body length plus half a lead.
                mcsNeeded = hypot + ThisDoc.Comp.Dimens.d2.half

            Else
                ' Bent leads

                aPinCenter.X = -hypot
                ' Formed leads start at the body end on the lead's lower edge. They run LdLen out,
                ' bend 90° with radius BndRad, drop to Y 0 (offset −aPinCenter.Y), cross one lead
                ' diameter and climb back. The outer arc of radius BndRad + d2.nom then closes on
                ' the upper edge.
                aPinCenter.Y = aPinCenter.Y - ThisDoc.Comp.Dimens.d2.half

                ReDim aPolygon(6)

                aPolygon(0).Type = Shape.Line.Name
                aPolygon(0).Line.Endpoint.X = -ThisDoc.Proc.FabLvl.LdLen
                aPolygon(0).Line.Endpoint.Y = 0

                aPolygon(1).Type = Shape.Circ.Name
                aPolygon(1).Circ.D = 2 * ThisDoc.Proc.FabLvl.BndRad
                aPolygon(1).Circ.StartAngle = 270
                aPolygon(1).Circ.Sweep = -90

                aPolygon(2).Type = Shape.Line.Name
                aPolygon(2).Line.Endpoint.X = aPolygon(0).Line.Endpoint.X - ThisDoc.Proc.FabLvl.BndRad
                aPolygon(2).Line.Endpoint.Y = -aPinCenter.Y

                aPolygon(3).Type = Shape.Line.Name
                aPolygon(3).Line.Endpoint.X = aPolygon(2).Line.Endpoint.X - ThisDoc.Comp.Dimens.d2.nom
                aPolygon(3).Line.Endpoint.Y = aPolygon(2).Line.Endpoint.Y

                aPolygon(4).Type = Shape.Line.Name
                aPolygon(4).Line.Endpoint.X = aPolygon(3).Line.Endpoint.X
                aPolygon(4).Line.Endpoint.Y = -ThisDoc.Proc.FabLvl.BndRad

                aPolygon(5).Type = Shape.Circ.Name
                aPolygon(5).Circ.D = 2 * (ThisDoc.Proc.FabLvl.BndRad + ThisDoc.Comp.Dimens.d2.nom)
                aPolygon(5).Circ.StartAngle = 180
                aPolygon(5).Circ.Sweep = 90

                aPolygon(6).Type = Shape.Line.Name
                aPolygon(6).Line.Endpoint.X = 0
                aPolygon(6).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)

                ' Draw the right legs
                aPinCenter.X = -aPinCenter.X

                ' The right leg mirrors every X offset and flips both arcs.
                aPolygon(0).Line.Endpoint.X = -aPolygon(0).Line.Endpoint.X
                aPolygon(1).Circ.StartAngle = 270
                aPolygon(1).Circ.Sweep = 90
                aPolygon(2).Line.Endpoint.X = -aPolygon(2).Line.Endpoint.X
                aPolygon(3).Line.Endpoint.X = -aPolygon(3).Line.Endpoint.X
                aPolygon(4).Line.Endpoint.X = -aPolygon(4).Line.Endpoint.X
                aPolygon(5).Circ.StartAngle = 0
                aPolygon(5).Circ.Sweep = -90

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)

                ' Define M minimum
                mcsNeeded = hypot + ThisDoc.Proc.FabLvl.BndRad + ThisDoc.Proc.FabLvl.LdLen + ThisDoc.Comp.Dimens.d2.half

            End If

            ' Add Dimension Text here
            ' L max

            adj = hypot
            ' The L dimension runs across the body top. Dimension Y values are given negated, as
            ' −olFrift.
            olFrift = BoardTh + Standoff + br.size.H

            iDimPt = GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(iDimPt)

            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Front
            LandPatrn.DimPts(iDimPt).PtA.X = -adj
            LandPatrn.DimPts(iDimPt).PtA.Y = -olFrift
            LandPatrn.DimPts(iDimPt).PtB.X = adj
            LandPatrn.DimPts(iDimPt).PtB.Y = -olFrift

            LandPatrn.DimPts(iDimPt).Align = -olFrift
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
            LandPatrn.DimPts(iDimPt).Extend = DimMod.Rt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.H
            LandPatrn.DimPts(iDimPt).Value = "L"

            ' H

            olFrift = BoardTh + Standoff + br.size.H
            ' The h dimension runs from the body top down to the board at −BoardTh, placed just
            ' outside pin 1's lead.
            adj = -LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.d2.half

            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)
            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Front
            LandPatrn.DimPts(iDimPt).PtA.X = -hypot
            LandPatrn.DimPts(iDimPt).PtA.Y = -olFrift
            LandPatrn.DimPts(iDimPt).PtB.X = adj
            LandPatrn.DimPts(iDimPt).PtB.Y = -BoardTh

            LandPatrn.DimPts(iDimPt).Align = adj
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Extend = DimMod.DnLt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.V
            LandPatrn.DimPts(iDimPt).Value = "h"

        Else

            ' Lead through the board
            br.size.W = ThisDoc.Comp.Dimens.d2.nom
            ' Standing: the straight lead under the body is d2 wide and LenThruBoard + Standoff
            ' tall, centered on pin 2 so it spans from Y 0 upward.
            br.size.H = LenThruBoard + Standoff

            aPinCenter.X = LandPatrn.Pins(2).Loc.X
            aPinCenter.Y = br.size.H / 2

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Front,
                                              br, 0, "", False)

            ' Component body
            aPinCenter.Y = Standoff + LenThruBoard + ThisDoc.Comp.Dimens.L1.nom / 2

            ' The body rectangle stands on the lead: L1.nom tall, as wide as D1.nom or H1.max,
            ' with its center at Standoff + LenThruBoard + L1.nom/2.
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                br.size.W = ThisDoc.Comp.Dimens.D1.nom
            Else
                br.size.W = ThisDoc.Comp.Dimens.H1.max
            End If

            br.size.H = ThisDoc.Comp.Dimens.L1.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Front,
                                              br, 0, "", False)

            ' Without a formed bend, the return lead goes from pin 1 straight up to the body top,
            ' across C1, and around arcs of radius d2.nom, closing back on itself.
            If ThisDoc.Proc.FabLvl.BndRad = 0 Then

                aPinCenter.X = -LandPatrn.Dimens.halfC1 + ThisDoc.Comp.Dimens.d2.half
                aPinCenter.Y = 0

                ReDim aPolygon(6)

                aPolygon(0).Type = Shape.Line.Name
                aPolygon(0).Line.Endpoint.X = 0
                aPolygon(0).Line.Endpoint.Y = BoardTh + Standoff + br.size.H

                aPolygon(1).Type = Shape.Line.Name
                aPolygon(1).Line.Endpoint.X = LandPatrn.Dimens.C1
                aPolygon(1).Line.Endpoint.Y = aPolygon(0).Line.Endpoint.Y

                aPolygon(2).Type = Shape.Circ.Name
                aPolygon(2).Circ.D = 2 * ThisDoc.Comp.Dimens.d2.nom
                aPolygon(2).Circ.StartAngle = 0
                aPolygon(2).Circ.Sweep = -90

                aPolygon(3).Type = Shape.Line.Name
                aPolygon(3).Line.Endpoint.X = 0
                aPolygon(3).Line.Endpoint.Y = aPolygon(1).Line.Endpoint.Y + ThisDoc.Comp.Dimens.d2.nom

                aPolygon(4).Type = Shape.Circ.Name
                aPolygon(4).Circ.D = 2 * ThisDoc.Comp.Dimens.d2.nom
                aPolygon(4).Circ.StartAngle = 270
                aPolygon(4).Circ.Sweep = -90

                aPolygon(5).Type = Shape.Line.Name
                aPolygon(5).Line.Endpoint.X = -ThisDoc.Comp.Dimens.d2.nom
                aPolygon(5).Line.Endpoint.Y = 0

                aPolygon(6).Type = Shape.Line.Name
                aPolygon(6).Line.Endpoint.X = 0
                aPolygon(6).Line.Endpoint.Y = 0

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)

            Else
                ' Bent return lead

                aPinCenter.X = aPinCenter.X + ThisDoc.Comp.Dimens.d2.half
                ' With a bend, the return lead starts at pin 2's lead edge at body-top height and
                ' rises LdLen. It arcs over with outer radius d2.nom + BndRad, crosses toward pin
                ' 1 and arcs down, then drops to Y 0. It steps one lead diameter in and climbs
                ' back along the inner edge, using arcs of radius BndRad.
                aPinCenter.Y = LenThruBoard + Standoff + ThisDoc.Comp.Dimens.L1.nom

                ReDim aPolygon(10)

                aPolygon(0).Type = Shape.Line.Name
                aPolygon(0).Line.Endpoint.X = 0
                aPolygon(0).Line.Endpoint.Y = ThisDoc.Proc.FabLvl.LdLen

                adj = ThisDoc.Comp.Dimens.d2.nom + ThisDoc.Proc.FabLvl.BndRad

                aPolygon(1).Type = Shape.Circ.Name
                aPolygon(1).Circ.D = 2 * adj
                aPolygon(1).Circ.StartAngle = 0
                aPolygon(1).Circ.Sweep = -90

                aPolygon(2).Type = Shape.Line.Name
                aPolygon(2).Line.Endpoint.X = -LandPatrn.Dimens.C1 + ThisDoc.Proc.FabLvl.BndRad
                aPolygon(2).Line.Endpoint.Y = ThisDoc.Proc.FabLvl.LdLen + adj

                aPolygon(3).Type = Shape.Circ.Name
                aPolygon(3).Circ.D = aPolygon(1).Circ.D
                aPolygon(3).Circ.StartAngle = 270
                aPolygon(3).Circ.Sweep = -90

                aPolygon(4).Type = Shape.Line.Name
                aPolygon(4).Line.Endpoint.X = -LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.d2.nom
                aPolygon(4).Line.Endpoint.Y = -(ThisDoc.Comp.Dimens.L1.nom + LenThruBoard + Standoff)

                aPolygon(5).Type = Shape.Line.Name
                aPolygon(5).Line.Endpoint.X = -LandPatrn.Dimens.C1
                aPolygon(5).Line.Endpoint.Y = aPolygon(4).Line.Endpoint.Y

                aPolygon(6).Type = Shape.Line.Name
                aPolygon(6).Line.Endpoint.X = -LandPatrn.Dimens.C1
                aPolygon(6).Line.Endpoint.Y = aPolygon(0).Line.Endpoint.Y

                aPolygon(7).Type = Shape.Circ.Name
                aPolygon(7).Circ.D = 2 * ThisDoc.Proc.FabLvl.BndRad
                aPolygon(7).Circ.StartAngle = 180
                aPolygon(7).Circ.Sweep = 90

                aPolygon(8).Type = Shape.Line.Name
                aPolygon(8).Line.Endpoint.X = -ThisDoc.Proc.FabLvl.BndRad - ThisDoc.Comp.Dimens.d2.nom
                aPolygon(8).Line.Endpoint.Y = aPolygon(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.d2.nom

                aPolygon(9).Type = Shape.Circ.Name
                aPolygon(9).Circ.D = aPolygon(7).Circ.D
                aPolygon(9).Circ.StartAngle = 270
                aPolygon(9).Circ.Sweep = 90

                aPolygon(10).Type = Shape.Line.Name
                aPolygon(10).Line.Endpoint.X = -ThisDoc.Comp.Dimens.d2.nom
                aPolygon(10).Line.Endpoint.Y = 0

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Front,
                                                  aPolygon,
                                                  0,
                                                  0, True, "", False)
            End If

            ' h dimension
            mcsNeeded = LandPatrn.Dimens.halfC1
            ' For a standing part the h dimension runs from BoardTh + H down to the board. Its top
            ' point is shifted by half a lead, or by BndRad when there is a bend. mcsNeeded is
            ' halfC1, so the M dimension shows C1.
            olFrift = BoardTh + LandPatrn.Dimens.H

            adj = -LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.d2.half

            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)
            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Front
            If ThisDoc.Proc.FabLvl.BndRad = 0 _
            Then LandPatrn.DimPts(iDimPt).PtA.X = adj + ThisDoc.Comp.Dimens.d2.half _
            Else LandPatrn.DimPts(iDimPt).PtA.X = adj + ThisDoc.Proc.FabLvl.BndRad

            LandPatrn.DimPts(iDimPt).PtA.Y = -olFrift
            LandPatrn.DimPts(iDimPt).PtB.X = adj
            LandPatrn.DimPts(iDimPt).PtB.Y = -BoardTh

            LandPatrn.DimPts(iDimPt).Align = adj
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Extend = DimMod.DnLt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.V
            LandPatrn.DimPts(iDimPt).Value = "h"
        End If

        ' M
        adj = -mcsNeeded
        ' The M dimension spans ±mcsNeeded at Y 0.
        olFrift = 0

        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iDimPt).View = DimMod.Front
        LandPatrn.DimPts(iDimPt).PtA.X = adj
        LandPatrn.DimPts(iDimPt).PtA.Y = -olFrift
        LandPatrn.DimPts(iDimPt).PtB.X = -adj
        LandPatrn.DimPts(iDimPt).PtB.Y = -olFrift

        LandPatrn.DimPts(iDimPt).Align = -olFrift
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Dn
        LandPatrn.DimPts(iDimPt).Extend = DimMod.Rt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.H
        LandPatrn.DimPts(iDimPt).Value = "M"

        ' Draw the standoff
        aPinCenter.X = -LandPatrn.Dimens.Z1max / 2
        ' The line at height BoardTh spans the outer pad extent Z1max, centered on the origin.
        aPinCenter.Y = BoardTh

        pnt.X = LandPatrn.Dimens.Z1max
        pnt.Y = 0

        iArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iArt)

        LandPatrn.Comp(iArt) = CreateLine(LayerNumber.Comp,
                                          aPinCenter,
                                          DimMod.Front,
                                          pnt,
                                          0, "H")

    End Sub

    ''' <summary>
    ''' Draws the side view on the Comp layer, with height along X. Lying flat, it shows the body
    ''' cross-section from BoardTh + Standoff and the lead up to the body center. Standing, it shows
    ''' the body as two slabs either side of the lead, with the lead up to VE. Both add a d
    ''' dimension across the lead at X 0.
    ''' </summary>
    Private Sub AddAxCompSide()

        Dim iArt As Integer
        Dim i As Integer
        Dim ArtRadius As LPCore.Data.Structures.sCirc
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim hypot As Double
        Dim adj As Double
        Dim rectRef As LPCore.Data.Structures.sRect
        Dim aPolygon() As LPCore.Data.Structures.sPlySgmnt
        Dim iDimPt As Integer

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                ' Round cross-section: a D1.nom circle with a lead-width opening on the board
                ' side, using the same angle method as the standing top view.
                ArtRadius.D = ThisDoc.Comp.Dimens.D1.nom
                hypot = ThisDoc.Comp.Dimens.D1.half
                adj = ThisDoc.Comp.Dimens.d2.half
                ArtRadius.StartAngle = ASin(hypot, adj)
                ArtRadius.Sweep = 360 - 2 * ArtRadius.StartAngle
                ArtRadius.StartAngle = ArtRadius.StartAngle - 180

                ' The circle center sits half a diameter above BoardTh + Standoff.
                aPinCenter.X = BoardTh + Standoff + ThisDoc.Comp.Dimens.D1.half
                aPinCenter.Y = 0

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreateCircle(LayerNumber.Comp,
                                                    aPinCenter,
                                                    DimMod.Side,
                                                    ArtRadius,
                                                    0, "", False)

                ' Add Dimension Text Here
                adj = BoardTh + Standoff + ThisDoc.Comp.Dimens.D1.half
                hypot = ThisDoc.Comp.Dimens.D1.half

                iDimPt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iDimPt)
                LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iDimPt).View = DimMod.Side
                LandPatrn.DimPts(iDimPt).PtA.X = adj
                LandPatrn.DimPts(iDimPt).PtA.Y = -hypot
                LandPatrn.DimPts(iDimPt).PtB.X = adj
                LandPatrn.DimPts(iDimPt).PtB.Y = hypot

                LandPatrn.DimPts(iDimPt).Align = adj + ThisDoc.Comp.Dimens.D1.half
                LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt
                LandPatrn.DimPts(iDimPt).Extend = DimMod.UpRt
                LandPatrn.DimPts(iDimPt).Orient = DimMod.V
                LandPatrn.DimPts(iDimPt).Value = "D"

            Else
                ' Prizm body outline
                aPinCenter.X = BoardTh + Standoff
                ' Rectangular cross-section: the same open five-segment outline as the standing
                ' top view, with H1.max along X starting at BoardTh + Standoff, leaving a
                ' lead-wide gap on the board side.
                aPinCenter.Y = -ThisDoc.Comp.Dimens.d2.nom / 2

                ReDim aPolygon(4)

                For i = 0 To 4
                    aPolygon(i).Type = Shape.Line.Name
                Next

                hypot = (ThisDoc.Comp.Dimens.T1.nom - ThisDoc.Comp.Dimens.d2.nom) / 2
                aPolygon(0).Line.Endpoint.X = 0
                aPolygon(0).Line.Endpoint.Y = -hypot

                aPolygon(1).Line.Endpoint.X = ThisDoc.Comp.Dimens.H1.max
                aPolygon(1).Line.Endpoint.Y = -hypot

                hypot = ThisDoc.Comp.Dimens.T1.nom - hypot

                aPolygon(2).Line.Endpoint.X = aPolygon(1).Line.Endpoint.X
                aPolygon(2).Line.Endpoint.Y = hypot

                aPolygon(3).Line.Endpoint.X = 0
                aPolygon(3).Line.Endpoint.Y = hypot

                aPolygon(4).Line.Endpoint.X = 0
                aPolygon(4).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

                iArt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(iArt)

                LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                                  aPinCenter,
                                                  DimMod.Side,
                                                  aPolygon,
                                                  0,
                                                  0, False, "", False)

                'Create Dimension text for Prizm Body
                adj = BoardTh + Standoff + ThisDoc.Comp.Dimens.H1.max
                hypot = ThisDoc.Comp.Dimens.T1.half

                iDimPt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iDimPt)
                LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iDimPt).View = DimMod.Side
                LandPatrn.DimPts(iDimPt).PtA.X = adj
                LandPatrn.DimPts(iDimPt).PtA.Y = -hypot
                LandPatrn.DimPts(iDimPt).PtB.X = adj
                LandPatrn.DimPts(iDimPt).PtB.Y = hypot

                LandPatrn.DimPts(iDimPt).Align = adj
                LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt
                LandPatrn.DimPts(iDimPt).Extend = DimMod.UpRt
                LandPatrn.DimPts(iDimPt).Orient = DimMod.V
                LandPatrn.DimPts(iDimPt).Value = "T"

                ' Dimension H
                adj = BoardTh + Standoff
                hypot = ThisDoc.Comp.Dimens.T1.half

                iDimPt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(iDimPt)
                LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(iDimPt).View = DimMod.Side
                LandPatrn.DimPts(iDimPt).PtA.X = adj
                LandPatrn.DimPts(iDimPt).PtA.Y = hypot
                LandPatrn.DimPts(iDimPt).PtB.X = adj + ThisDoc.Comp.Dimens.H1.max
                LandPatrn.DimPts(iDimPt).PtB.Y = hypot

                LandPatrn.DimPts(iDimPt).Align = hypot
                LandPatrn.DimPts(iDimPt).Offset = DimMod.Dn
                LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
                LandPatrn.DimPts(iDimPt).Orient = DimMod.H
                LandPatrn.DimPts(iDimPt).Value = "H"
            End If

            'Create Vertical Separations
            aPinCenter.X = 0
            aPinCenter.Y = -ThisDoc.Comp.Dimens.d2.half
            ' The lead runs from X 0 to the body's center height as a closed capsule with a
            ' rounded end of diameter d2.nom.
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then _
            n = ThisDoc.Comp.Dimens.D1.nom _
            Else n = ThisDoc.Comp.Dimens.H1.max

            adj = BoardTh + Standoff + (n / 2)

            ReDim aPolygon(2)

            aPolygon(0).Type = Shape.Line.Name
            aPolygon(0).Line.Endpoint.X = adj
            aPolygon(0).Line.Endpoint.Y = 0

            aPolygon(1).Type = Shape.Circ.Name
            aPolygon(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
            aPolygon(1).Circ.StartAngle = 90
            aPolygon(1).Circ.Sweep = -180

            aPolygon(2).Type = Shape.Line.Name
            aPolygon(2).Line.Endpoint.X = 0
            aPolygon(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Side,
                                              aPolygon, 0, 0, True, "", False)
        Else


            ' Create Standup Component rectangle

            ' Verify measurment of body thickness
            If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then _
            rectRef.size.H = (ThisDoc.Comp.Dimens.D1.nom - ThisDoc.Comp.Dimens.d2.nom) / 2 _
            Else rectRef.size.H = (ThisDoc.Comp.Dimens.T1.nom - ThisDoc.Comp.Dimens.d2.nom) / 2

            ' Standing: the lead splits the body into two slabs of thickness (D1 or T1 − d2)/2.
            ' Each is centered ±(d2 + slab)/2 off the axis, so its inner edge meets the lead.
            ' Example: D1 2.5 and d2 0.6 give a slab of 0.95, centers at ±0.775 and inner edges at
            ' ±0.3.
            rectRef.size.W = ThisDoc.Comp.Dimens.L1.nom

            hypot = (ThisDoc.Comp.Dimens.d2.nom + rectRef.size.H) / 2

            ' Create Rectangles
            aPinCenter.X = LenThruBoard + Standoff + (ThisDoc.Comp.Dimens.L1.nom / 2)
            ' The slabs start at LenThruBoard + Standoff along X and run L1.nom.
            aPinCenter.Y = hypot

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Side,
                                              rectRef, 0, "", False)

            aPinCenter.Y = -hypot

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreateRect(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Side,
                                              rectRef, 0, "", False)

            ' Create Vertical Separations
            aPinCenter.X = 0
            aPinCenter.Y = -ThisDoc.Comp.Dimens.d2.nom / 2

            ' The lead runs from X 0, and its rounded end finishes at VE.
            adj = LandPatrn.Dimens.VE - (ThisDoc.Comp.Dimens.d2.nom / 2)
            ReDim aPolygon(2)

            aPolygon(0).Type = Shape.Line.Name
            aPolygon(0).Line.Endpoint.X = adj
            aPolygon(0).Line.Endpoint.Y = 0

            aPolygon(1).Type = Shape.Circ.Name
            aPolygon(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
            aPolygon(1).Circ.StartAngle = 90
            aPolygon(1).Circ.Sweep = -180

            aPolygon(2).Type = Shape.Line.Name
            aPolygon(2).Line.Endpoint.X = 0
            aPolygon(2).Line.Endpoint.Y = ThisDoc.Comp.Dimens.d2.nom

            iArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iArt)

            LandPatrn.Comp(iArt) = CreatePoly(LayerNumber.Comp,
                                              aPinCenter,
                                              DimMod.Side,
                                              aPolygon, 0, 0, True, "", False)

            ' Add Dimension Information
            'L
            adj = BoardTh + Standoff
            ' The L dimension runs along the body's upper edge from BoardTh + Standoff.
            hypot = ThisDoc.Comp.Dimens.T1.half

            iDimPt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iDimPt)

            LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(iDimPt).View = DimMod.Side
            LandPatrn.DimPts(iDimPt).PtA.X = adj
            LandPatrn.DimPts(iDimPt).PtA.Y = hypot
            LandPatrn.DimPts(iDimPt).PtB.X = adj + ThisDoc.Comp.Dimens.L1.nom
            LandPatrn.DimPts(iDimPt).PtB.Y = hypot

            LandPatrn.DimPts(iDimPt).Align = hypot
            LandPatrn.DimPts(iDimPt).Offset = DimMod.Dn
            LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
            LandPatrn.DimPts(iDimPt).Orient = DimMod.H
            LandPatrn.DimPts(iDimPt).Value = "L"
        End If

        ' The d dimension runs across the lead at X 0.
        adj = 0
        hypot = ThisDoc.Comp.Dimens.d2.half

        iDimPt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iDimPt)
        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(iDimPt).View = DimMod.Side
        LandPatrn.DimPts(iDimPt).PtA.X = adj
        LandPatrn.DimPts(iDimPt).PtA.Y = -hypot
        LandPatrn.DimPts(iDimPt).PtB.X = adj
        LandPatrn.DimPts(iDimPt).PtB.Y = hypot

        LandPatrn.DimPts(iDimPt).Align = adj
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Lt + DimMod.Lt
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnLt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = "d"

    End Sub

    '''<summary>Create Axial Silkscreen Outline</summary>
    Private Sub AddAxSilk()

        ' Draws the silkscreen outline, polarity marks and R1/R2 dimensions, sized by SilkMap and
        ' kept clear of pads by SilkLn and Silk2Pad. Cases: lying flat; standing round body wider
        ' than the pad; standing rectangular body thicker than the pad; otherwise a short line
        ' between the pads. A case that won't fit jumps to NoSilk. The local n hides the module
        ' field of the same name.
        Dim iArt As Integer
        Dim ArtLen As Double
        Dim ArtRadius As LPCore.Data.Structures.sCirc
        Dim aPinCenter As LPCore.Data.Structures.sLoc
        Dim n As Double
        Dim m As Double
        Dim ArtRef As LPCore.Data.Structures.sRect
        Dim MinSpace As Double
        Dim aEndPnt As LPCore.Data.Structures.sLoc
        Dim aHorzPnt As LPCore.Data.Structures.sLoc
        Dim aVertPnt As LPCore.Data.Structures.sLoc
        Dim i As Integer
        Dim stakpin As Integer
        Dim LinePts() As LPCore.Data.Structures.sPlySgmnt
        Dim DimPtBeg As LPCore.Data.Structures.sLoc
        Dim DimPtEnd As LPCore.Data.Structures.sLoc
        Dim DimPt2Beg As LPCore.Data.Structures.sLoc
        Dim DimPt2End As LPCore.Data.Structures.sLoc
        Dim iDimPt As Integer
        Dim DimLabel1 As String = ""
        Dim DimLabel2 As String = ""
        Dim F1 As Double
        Dim F2 As Double

        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Horiz Then

            Select Case ThisDoc.Draft.SilkMap
                Case AsyMapTo.Max
                    SilkRef.size.W = ThisDoc.Comp.Dimens.L1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.max

                Case AsyMapTo.Min
                    SilkRef.size.W = ThisDoc.Comp.Dimens.L1.min
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.min

                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.L1.nom
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.nom

            End Select

            ' R1 is the silk length rounded to SilkRnd, then cut down to fit the pad gap less one
            ' line and two silk-to-pad clearances. Example: G1min 8, SilkLn 0.2 and Silk2Pad 0.2
            ' give a limit of 7.4.
            ValueToRound = SilkRef.size.W
            LandPatrn.Dimens.R1 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)

            ' Check silk-pad space
            m = LandPatrn.Dimens.G1min - (ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad))
            If LandPatrn.Dimens.R1 > m Then
                ValueToRound = m
                LandPatrn.Dimens.R1 = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
            End If

            ' Check minimum length for X
            m = 4 * ThisDoc.Draft.SilkLn

            ' Both sides must be at least four line widths or the outline is dropped; with SilkLn
            ' 0.2 that is 0.8.
            If LandPatrn.Dimens.R1 < m Then GoTo NoSilk

            ValueToRound = SilkRef.size.H
            LandPatrn.Dimens.R2 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)

            ' Check minimum length for perpendicular mark
            If LandPatrn.Dimens.R2 < m Then GoTo NoSilk

            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
            LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

            ArtRef.size.W = LandPatrn.Dimens.R1
            ArtRef.size.H = LandPatrn.Dimens.R2

            aPinCenter.X = 0
            aPinCenter.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.SST, _
                                                  aPinCenter, _
                                                  DimMod.Top, _
                                                  ArtRef, _
                                                  ThisDoc.Draft.SilkLn, _
                                                  "", False)
            ' Lead lines from each body end toward the pads are drawn only if the remaining gap n,
            ' rounded down, is at least 2×(SilkLn + Silk2Pad); each line is n/2 long. Example:
            ' G1min 8, R1 5, SilkLn 0.2 and Silk2Pad 0.2 give n 2.4, so lines of 1.2 run from ±2.5
            ' to ±3.7.
            m = 2 * (ThisDoc.Draft.SilkLn + ThisDoc.Rule.Silk2Pad)

            ValueToRound = LandPatrn.Dimens.G1min - (LandPatrn.Dimens.R1 + ThisDoc.Draft.SilkLn _
                                                     + (2 * ThisDoc.Rule.Silk2Pad))
            n = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
            If Not n < m Then

                aEndPnt.X = CalcHalf(n)
                aEndPnt.Y = 0

                aPinCenter.X = LandPatrn.Dimens.halfR1
                aPinCenter.Y = 0

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      aEndPnt, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "")

                aPinCenter.X = -aPinCenter.X
                aEndPnt.X = -aEndPnt.X

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      aEndPnt, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "")
            End If

            DimPtBeg.X = -LandPatrn.Dimens.halfR1
            DimPtBeg.Y = -LandPatrn.Dimens.halfR2
            DimPtEnd.X = -DimPtBeg.X
            DimPtEnd.Y = DimPtBeg.Y
            DimPt2Beg.X = LandPatrn.Dimens.halfR1
            DimPt2Beg.Y = -LandPatrn.Dimens.halfR2
            DimPt2End.X = DimPt2Beg.X
            DimPt2End.Y = -DimPt2Beg.Y

            DimLabel1 = "R1"
            DimLabel2 = "R2"

            ' F2 places the diode band one line width inside the outline edge. F1 is the band
            ' width, chosen the same way as in the assembly drawing.
            F2 = Round5(LandPatrn.Dimens.halfR1 - ThisDoc.Draft.SilkLn)

            If ThisDoc.Comp.LogicFamily = Family.Logic.Dio Then

                If LandPatrn.Dimens.R1 > 1.2 Then

                    If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then F1 = mil2mm(30) _
                    Else F1 = 0.8

                Else
                    F1 = LandPatrn.Dimens.R1 * 0.67

                End If

                Select Case ThisDoc.Comp.Pins.PinPol
                    Case PolOrient.Right 'A,A
                        aPinCenter.X = F2

                        n = -ThisDoc.Draft.SilkLn

                    Case Else
                        aPinCenter.X = -F2
                        n = ThisDoc.Draft.SilkLn

                End Select

                ' Band lines are one SilkLn apart across F1. Example: F1 0.8 with SilkLn 0.15
                ' gives CInt(5.33) − 1 = 4, so five lines.
                stakpin = CInt(F1 / ThisDoc.Draft.SilkLn) - 1 'Use this as a counter

                aPinCenter.Y = -LandPatrn.Dimens.halfR2
                aEndPnt.Y = LandPatrn.Dimens.R2
                aEndPnt.X = 0

                For i = 0 To stakpin

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)

                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                          aPinCenter, _
                                                          DimMod.Top, _
                                                          aEndPnt, _
                                                          ThisDoc.Draft.SilkLn, _
                                                          "")

                    aPinCenter.X = aPinCenter.X + n
                Next
            ElseIf ThisDoc.Comp.LogicFamily = Family.Logic.Cap And ThisDoc.Comp.Misc.Polarized Then

                ' The plus mark is sized and placed like the assembly one, using SilkLn and the
                ' silk rectangle.
                If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then F1 = mil2mm(50) _
                Else F1 = 1

                n = F1
                MinSpace = 4 * ThisDoc.Draft.SilkLn
                m = ArtRef.size.H - MinSpace

                If F1 > m Then F1 = Round5(m)

                If F1 > MinSpace Then
                    ' Horizontal Line then check Vertical Line clearance
                    aHorzPnt.X = -(ArtRef.size.W / 2) + (2 * ThisDoc.Draft.SilkLn)
                    aVertPnt.X = aHorzPnt.X + (F1 / 2)

                    If F1 < n Then
                        aVertPnt.Y = F1 / 2
                        aHorzPnt.Y = aVertPnt.Y - (F1 / 2)
                    Else
                        aVertPnt.Y = (ArtRef.size.H / 2) - (2 * ThisDoc.Draft.SilkLn)
                        aHorzPnt.Y = aVertPnt.Y - (F1 / 2)
                    End If

                    ArtLen = Round5(F1)
                    n = -ArtLen

                    Select Case ThisDoc.Comp.Pins.PinPol
                        Case PolOrient.Right
                            aHorzPnt.X = -aHorzPnt.X
                            aVertPnt.X = -aVertPnt.X
                            ArtLen = -ArtLen
                    End Select

                    ' Create Vertical Line first
                    aPinCenter.X = Round5(aVertPnt.X)
                    aPinCenter.Y = Round5(aVertPnt.Y)

                    aEndPnt.X = 0
                    aEndPnt.Y = n

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)
                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, aPinCenter, DimMod.Top, aEndPnt, ThisDoc.Draft.SilkLn,
                                                          "")

                    ' Create Horizontal Line

                    aPinCenter.X = Round5(aHorzPnt.X)
                    aPinCenter.Y = Round5(aHorzPnt.Y)

                    aEndPnt.X = ArtLen
                    aEndPnt.Y = 0

                    iArt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iArt)
                    LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, aPinCenter, DimMod.Top, aEndPnt, ThisDoc.Draft.SilkLn,
                                                          "")
                End If
            End If

        ElseIf ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert And ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round And _
            ThisDoc.Comp.Dimens.D1.nom > LandPatrn.Dimens.X1 Then

            Select Case ThisDoc.Draft.SilkMap
                Case AsyMapTo.Max
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.max

                Case AsyMapTo.Min
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.min

                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.nom

            End Select

            ' Standing round: a circle on pin 2. m is the clearance needed, one line plus two
            ' silk-to-pad gaps. F2 is the pad's size across: X1 for round pads, the diagonal √2·X1
            ' otherwise. When the body exceeds the pad by less than m, the circle grows to F2 + m;
            ' otherwise it follows the body. Example: a square X1 1.6 pad, SilkLn 0.2 and Silk2Pad
            ' 0.2 turn a 2.0 body into about 2.86 before RoundUp.
            SilkRef.size.H = SilkRef.size.W

            ' Check silk-pad space
            m = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad)

            If ThisDoc.Proc.Setting.PadShape = PadShape.Round _
            Then F2 = LandPatrn.Dimens.X1 _
            Else F2 = Math.Sqrt(2 * (LandPatrn.Dimens.X1 ^ 2))

            n = SilkRef.size.W - LandPatrn.Dimens.X1

            If m > n Then ValueToRound = F2 + m _
            Else ValueToRound = SilkRef.size.W
            LandPatrn.Dimens.R1 = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
            LandPatrn.Dimens.R2 = 0

            ' A circle wider than the courtyard V2 is dropped.
            If LandPatrn.Dimens.R1 > LandPatrn.Dimens.V2 Then GoTo NoSilk

            ' Create circle
            ArtRadius.D = LandPatrn.Dimens.R1
            ArtRadius.R = CalcHalf(ArtRadius.D)

            ' Check maximum length for X
            m = LandPatrn.Dimens.C1 - LandPatrn.Dimens.halfX1 - ThisDoc.Rule.Silk2Pad - (ThisDoc.Draft.SilkLn / 2)

            ' Cut off circle if needed
            If ArtRadius.R > m Then
                ' m is the farthest the circle may reach toward pin 1: C1 − halfX1 − Silk2Pad −
                ' SilkLn/2. If the radius exceeds it, the circle gets an opening facing pin 1,
                ' with a half-angle from ATan2 of the radius and n = halfX1 + SilkLn + Silk2Pad.
                n = LandPatrn.Dimens.halfX1 + ThisDoc.Draft.SilkLn + ThisDoc.Rule.Silk2Pad

                ArtRadius.StartAngle = ATan2(ArtRadius.R, n)
                ArtRadius.Sweep = 360 - 2 * ArtRadius.StartAngle
                ArtRadius.StartAngle = ArtRadius.StartAngle - 180
            End If

            aPinCenter.X = LandPatrn.Dimens.halfC1
            aPinCenter.Y = 0

            iArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArt)

            LandPatrn.Artworks(iArt) = CreateCircle(LayerNumber.SST, _
                                                    aPinCenter, _
                                                    DimMod.Top, _
                                                    ArtRadius, _
                                                    ThisDoc.Draft.SilkLn, _
                                                    "", False)

            ' A lead line from the circle edge toward pin 1 is added when the leftover reach, m −
            ' R rounded down, exceeds two line widths.
            ValueToRound = m - ArtRadius.R
            n = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
            If n > (2 * ThisDoc.Draft.SilkLn) Then

                aPinCenter.X = LandPatrn.Dimens.halfC1 - ArtRadius.R
                aPinCenter.Y = 0

                aEndPnt.X = -n
                aEndPnt.Y = 0

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      aEndPnt, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "")

            End If

            DimPt2Beg.X = LandPatrn.Dimens.halfC1
            DimPt2Beg.Y = -LandPatrn.Dimens.halfR1
            DimPt2End.X = DimPt2Beg.X
            DimPt2End.Y = -DimPt2Beg.Y

            DimLabel1 = ""
            DimLabel2 = "R"

        ElseIf ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert And ThisDoc.Comp.Misc.BodyStyle = _
                BodyStyle.Rect And _
            ThisDoc.Comp.Dimens.T1.nom > LandPatrn.Dimens.X1 Then

            ' R1 is horizontal
            ' R2 is vertical
            Select Case ThisDoc.Draft.SilkMap
                Case AsyMapTo.Max
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.max

                Case AsyMapTo.Min
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.min

                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.T1.nom

            End Select

            ' Check silk-pad space
            m = ThisDoc.Draft.SilkLn + (2 * ThisDoc.Rule.Silk2Pad)

            ' Is width smaller than pad span
            F2 = SilkRef.size.W - LandPatrn.Dimens.X1
            ' Standing rectangular: R1 along X comes from H1.max, R2 from T1 per SilkMap. Each
            ' grows to X1 + m when the body exceeds the pad by less than m, then rounds up.
            ' Example: X1 1.6, m 0.6 and T1 2.0 leave 0.4 < 0.6, so R2 becomes 2.2.
            MinSpace = SilkRef.size.H - LandPatrn.Dimens.X1
            If m > F2 Then ValueToRound = LandPatrn.Dimens.X1 + m Else ValueToRound = SilkRef.size.W
            LandPatrn.Dimens.R1 = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

            If m > MinSpace Then ValueToRound = LandPatrn.Dimens.X1 + m Else ValueToRound = SilkRef.size.H
            LandPatrn.Dimens.R2 = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

            LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)

            LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)

            ' A rectangle taller than the courtyard V2 is dropped.
            If LandPatrn.Dimens.R2 > LandPatrn.Dimens.V2 Then GoTo NoSilk

            ' Check maximum length for X
            m = LandPatrn.Dimens.C1 - LandPatrn.Dimens.halfX1 - ThisDoc.Rule.Silk2Pad - (ThisDoc.Draft.SilkLn / 2)

            ' Cut off the side if needed
            F2 = LandPatrn.Dimens.halfR1

            ' When the rectangle's half length reaches past m toward pin 1, its left side is
            ' opened around the lead. n is how much side to keep at top and bottom: halfR2 less
            ' the lead clearance. If that exceeds two lines, five segments keep both stubs;
            ' otherwise a three-segment U drops that side. Example: halfR2 1.1, halfX1 0.8, SilkLn
            ' 0.2 and Silk2Pad 0.2 give MinSpace 1.1 and n 0, so the U is used.
            If F2 > m Then
                MinSpace = LandPatrn.Dimens.halfX1 + (ThisDoc.Draft.SilkLn / 2) + ThisDoc.Rule.Silk2Pad
                ValueToRound = LandPatrn.Dimens.halfR2 - MinSpace
                n = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

                If n > (2 * ThisDoc.Draft.SilkLn) Then
                    ReDim LinePts(4)

                    aPinCenter.X = LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfR1
                    ' The start is partway up the left side. Offsets run down n, across R1, up R2,
                    ' back across, and down n, leaving the middle of the left side open.
                    aPinCenter.Y = -LandPatrn.Dimens.halfR2 + n

                    For i = 0 To UBound(LinePts)
                        LinePts(i).Type = Shape.Line.Name
                    Next

                    LinePts(0).Line.Endpoint.X = 0
                    LinePts(0).Line.Endpoint.Y = -n

                    LinePts(1).Line.Endpoint.X = LandPatrn.Dimens.R1
                    LinePts(1).Line.Endpoint.Y = LinePts(0).Line.Endpoint.Y

                    LinePts(2).Line.Endpoint.X = LinePts(1).Line.Endpoint.X
                    LinePts(2).Line.Endpoint.Y = LinePts(0).Line.Endpoint.Y + LandPatrn.Dimens.R2

                    LinePts(3).Line.Endpoint.X = 0
                    LinePts(3).Line.Endpoint.Y = LinePts(2).Line.Endpoint.Y

                    LinePts(4).Line.Endpoint.X = 0
                    LinePts(4).Line.Endpoint.Y = LinePts(3).Line.Endpoint.Y - n

                Else
                    ReDim LinePts(2)

                    aPinCenter.X = LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfR1
                    aPinCenter.Y = -LandPatrn.Dimens.halfR2

                    For i = 0 To UBound(LinePts)
                        LinePts(i).Type = Shape.Line.Name
                    Next

                    LinePts(0).Line.Endpoint.X = LandPatrn.Dimens.R1
                    LinePts(0).Line.Endpoint.Y = 0

                    LinePts(1).Line.Endpoint.X = LinePts(0).Line.Endpoint.X
                    LinePts(1).Line.Endpoint.Y = LinePts(0).Line.Endpoint.Y + LandPatrn.Dimens.R2

                    LinePts(2).Line.Endpoint.X = 0
                    LinePts(2).Line.Endpoint.Y = LinePts(1).Line.Endpoint.Y

                End If

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreatePoly(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      LinePts, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      0, False, "", False)
            Else
                ' Otherwise a closed R1 × R2 rectangle is drawn on pin 2.
                aPinCenter.X = LandPatrn.Dimens.halfC1
                aPinCenter.Y = 0

                ArtRef.size.W = LandPatrn.Dimens.R1
                ArtRef.size.H = LandPatrn.Dimens.R2

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateRect(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      ArtRef, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "", False)
            End If

            ' A lead line runs from the rectangle's left edge toward pin 1, with length m − halfR1
            ' rounded down, drawn only if it is longer than two line widths.
            ValueToRound = m - F2
            n = RoundDown(ValueToRound, ThisDoc.Draft.SilkRnd)
            If n > (2 * ThisDoc.Draft.SilkLn) Then

                aPinCenter.X = LandPatrn.Dimens.halfC1 - F2
                aPinCenter.Y = 0
                aEndPnt.X = -n
                aEndPnt.Y = 0

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      aEndPnt, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "")

            End If

            DimPtBeg.X = LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfR1
            DimPtBeg.Y = -LandPatrn.Dimens.halfR2
            DimPtEnd.X = LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfR1
            DimPtEnd.Y = DimPtBeg.Y
            DimPt2Beg.X = LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfR1
            DimPt2Beg.Y = -LandPatrn.Dimens.halfR2
            DimPt2End.X = DimPt2Beg.X
            DimPt2End.Y = -DimPt2Beg.Y

            DimLabel1 = "R1"
            DimLabel2 = "R2"

        Else
            ' Just the polarity mark

            ValueToRound = 4 * ThisDoc.Draft.SilkLn
            LandPatrn.Dimens.R1 = RoundOff(ValueToRound, ThisDoc.Draft.SilkRnd)
            m = LandPatrn.Dimens.R1 + (2 * ThisDoc.Rule.Silk2Pad)

            If LandPatrn.Dimens.G1min > m Then
                LandPatrn.Dimens.R2 = 0
                LandPatrn.Dimens.halfR1 = Round5(LandPatrn.Dimens.R1 / 2)
                aPinCenter.X = -LandPatrn.Dimens.halfR1
                aPinCenter.Y = 0
                aEndPnt.X = LandPatrn.Dimens.R1
                aEndPnt.Y = 0

                iArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iArt)

                LandPatrn.Artworks(iArt) = CreateLine(LayerNumber.SST, _
                                                      aPinCenter, _
                                                      DimMod.Top, _
                                                      aEndPnt, _
                                                      ThisDoc.Draft.SilkLn, _
                                                      "")

                DimPtBeg.X = -LandPatrn.Dimens.halfR1
                DimPtBeg.Y = 0
                DimPtEnd.X = LandPatrn.Dimens.halfR1
                DimPtEnd.Y = DimPtBeg.Y
                DimLabel1 = "R1"
                DimLabel2 = ""

            Else
                GoTo NoSilk 'It isn't going to fit
            End If
        End If

        ' The R1 dimension runs along the bottom edge; it is skipped when the case set no label,
        ' as in the standing round case.
        If DimLabel1 = "" Then GoTo NoDim1

        iDimPt = GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(iDimPt)

        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.SST
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPtBeg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPtBeg.Y
        LandPatrn.DimPts(iDimPt).PtB.X = DimPtEnd.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPtEnd.Y


        LandPatrn.DimPts(iDimPt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iDimPt).Offset = DimMod.Up
        LandPatrn.DimPts(iDimPt).Extend = DimMod.Lt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.H
        LandPatrn.DimPts(iDimPt).Value = DimLabel1

' Jump target that skips the R1 dimension.
NoDim1:
        ' The R2 dimension is vertical. Standing parts align it past pin 2 by half the silk width;
        ' lying ones align it at the courtyard's end.
        If DimLabel2 = "" Then Exit Sub

        iDimPt = GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(iDimPt)

        LandPatrn.DimPts(iDimPt).iLyr = LayerNumber.SST
        LandPatrn.DimPts(iDimPt).View = DimMod.Top

        LandPatrn.DimPts(iDimPt).PtA.X = DimPt2Beg.X
        LandPatrn.DimPts(iDimPt).PtA.Y = DimPt2Beg.Y
        LandPatrn.DimPts(iDimPt).PtB.X = DimPt2End.X
        LandPatrn.DimPts(iDimPt).PtB.Y = DimPt2End.Y


        If ThisDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
            LandPatrn.DimPts(iDimPt).Align = LandPatrn.Dimens.halfC1 + ThisDoc.Proc.Setting.CYX + LandPatrn.Dimens.halfR1
        Else
            LandPatrn.DimPts(iDimPt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        End If

        LandPatrn.DimPts(iDimPt).Offset = DimMod.Rt
        LandPatrn.DimPts(iDimPt).Extend = DimMod.DnRt
        LandPatrn.DimPts(iDimPt).Orient = DimMod.V
        LandPatrn.DimPts(iDimPt).Value = DimLabel2

        ' Normal completion leaves here, before the NoSilk block.
        Exit Sub

' Reached by GoTo when the silk won't fit: SilkOtl is set and the half sizes are cleared, while R1
' and R2 keep the values computed before the jump.
NoSilk:
        LandPatrn.Warn.SilkOtl = True
        LandPatrn.Dimens.halfR1 = 0
        LandPatrn.Dimens.halfR2 = 0

    End Sub

End Module
