' Builds the complete two-pin land pattern for a radial through-hole part (capacitor, fuse,
' inductor or LED) from the dimensions in ThisDoc.Comp, and writes the results into the shared
' LandPatrn structure. CalcRadial sorts the part by LandPrefix and derives nominal dimensions, pad
' and hole sizes, lead bend geometry, body corner radius, courtyard extents and pin positions,
' then calls UpdateRadLayout. UpdateRadLayout clears the art collections and rebuilds them in a
' fixed order: padstacks first, then assembly, body outline, courtyard, goal, the three component
' views and silkscreen art. Module-level fields carry the bend geometry, corner radius, board
' thickness and reference rectangles from the calculation into the drawing routines, so
' UpdateRadLayout depends on an earlier CalcRadial. The scratch fields n, x and y are overwritten
' by almost every routine here.
Imports System.Math
Imports LPCore
Imports LP_Misc.Rounding
Imports LP_Wizard.Globals

Module ModuleRadialCalc

    ''' <summary>
    ''' Fixed board thickness. CalcRadial copies it into LenThruBoard, and AddRadCompFront also uses
    ''' it directly as the Y of the board line. Changing it moves the lead lengths, the vertical
    ''' extent VE and every through-board drawing together.
    ''' </summary>
    Private BoardTh As Double = 2.0#
    ''' <summary>
    ''' Scratch accumulator for the courtyard sums in CalcRadial before RoundUp is applied. It
    ''' carries no meaning from one call to the next.
    ''' </summary>
    Private ValueToRound As Double

    'Working variables
    Private LenThruBoard, n, x, y As Double
    ''' <summary>
    ''' Receives the fab level for the pad and hole calculation. It is passed to CalcPthScale when
    ''' iFabLvl is 4; otherwise it is set straight from iFabLvl.
    ''' </summary>
    Private ThisFablvl As Integer
    ''' <summary>
    ''' Lead bend state, written by CalcRadial and read later by AddRadCompFront and DrawRadLead.
    ''' BendAngle 0 means straight leads. 90 means a square bend with a straight run of LeadLen. A
    ''' value in between means a shallow bend with no straight run. LeadExt lifts the bend above the
    ''' board.
    ''' </summary>
    Private BendRad, BendAngle, LeadLen, LeadExt As Double
    ''' <summary>
    ''' Corner radius used by every rectangular outline in the module: assembly, body outline, goal,
    ''' the top, front and side views, and silk. A value of 0 selects square corners. Only
    ''' CalcRadial assigns it.
    ''' </summary>
    Private BodyCornerRad As Double


    ''' <summary>
    ''' Body size as drawn on the silk and assembly layers, picked by SilkMap and AssyMap. It is
    ''' kept at module level so that UpdateRadArt can size the silk and assembly text after the
    ''' outline routines have filled these rectangles.
    ''' </summary>
    Private SilkRef, AssyRef As LPCore.Data.Structures.sRect

    ''' <summary>
    ''' Entry point. It derives every land pattern dimension from ThisDoc.Comp and ends by drawing
    ''' through UpdateRadLayout. It also writes back into the component: K.min may be raised, M.nom
    ''' and h2.nom are computed, BodyStyle may switch to 1, A, B and W1 are overwritten for round
    ''' bodies, and the pin count, names and locations are replaced. The fields it sets (BendAngle,
    ''' LeadLen, LeadExt, BodyCornerRad, LenThruBoard) remain valid for later UpdateRadLayout calls.
    ''' </summary>
    Public Sub CalcRadial()
        With ThisDoc.Comp

            ' Lead shape and hole shape are reset to 0 first. The Select below sets LeadShp again
            ' for each family, and only the LED case ends with 1.
            .Misc.LeadShp = 0
            ThisDoc.Proc.Setting.HoleShape = 0
            .Misc.Plate = True  'ALL radial and power have plated holes
            .Misc.Fit = 1       'Fit is always wide for radial and power devices

            ' Because LandPatrn is replaced here, every LandPatrn value read later in this routine
            ' comes either from this routine or from the pad and hole calls made below.
            LandPatrn = New LPCore.Data.Structures.sLandPat 'Allocate and clear all structures for this land pattern

            Calculations.ClearWarnings()

            ' LandPrefix picks the family, and any prefix not listed falls into the non-polarized
            ' capacitor case. PinPol is forced to 0 for every family except LEDs.
            Select Case .LandPrefix
                Case Family.CapP.RadID        '"RCAP"  'Polarized capacitor
                    .LogicFamily = Family.Logic.Cap
                    .Family = Family.CapP.Desc    '"Radial capacitor"
                    .Misc.Polarized = True
                    .Pins.PinPol = 0
                    .Misc.LeadShp = 0
                Case Family.Fuse.RadID  '"RFUS"  'Fuse
                    .LogicFamily = Family.Logic.Fuse
                    .Family = Family.Fuse.Desc  '"Radial fuse"
                    .Misc.Polarized = False
                    .Pins.PinPol = 0
                    .Misc.LeadShp = 0
                Case Family.Ind.RadID   '"RIND"  'Inductor
                    .LogicFamily = Family.Logic.Ind
                    .Family = Family.Ind.Desc   '"Radial inductor"
                    .Misc.Polarized = False
                    .Pins.PinPol = 0
                    .Misc.LeadShp = 0
                Case Family.Led.RadID   '"RLED" 'LED
                    .LogicFamily = Family.Logic.Led
                    .Family = Family.Led.Desc  '"Radial LED"
                    .Misc.Polarized = True
                    ' An LED keeps any nonzero PinPol already chosen, and only 0 becomes 1. A
                    ' PinPol of 2 later mirrors both the assembly and the silk polarity markers to
                    ' the other side.
                    If .Pins.PinPol = 0 Then .Pins.PinPol = 1
                    .Misc.LeadShp = 1       'LEDs have rectangular leads
                Case Else
                    .LogicFamily = Family.Logic.Cap
                    .Family = Family.CapNP.Desc   '"Radial capacitor" 'Assume it is a non-polar capacitor
                    .Misc.Polarized = False
                    .Pins.PinPol = 0
                    .Misc.LeadShp = 0
            End Select

            'Pin 1 set to "left"
            .Pins.Pin1Loc = 1

            'Calculate the nominal value for each of the dimensions
            .Dimens.L1.nom = CalcNom(.Dimens.L1.min, .Dimens.L1.max)
            .Dimens.d2.nom = CalcNom(.Dimens.d2.min, .Dimens.d2.max)
            'calculate half values
            .Dimens.L1.half = CalcHalf(.Dimens.L1.nom)
            .Dimens.d2.half = CalcHalf(.Dimens.d2.nom)
            'Also for center radial leads the default is a round lead
            If .Misc.BodyStyle = 0 Then
                ' Round bodies (BodyStyle 0) take their A and B limits from D1, so later code that
                ' reads A or B for a round part gets the diameter values. W1.nom is forced to 0,
                ' which puts both pins on the X axis.
                .Dimens.D1.nom = CalcNom(.Dimens.D1.min, .Dimens.D1.max)
                .Dimens.A.min = .Dimens.D1.min
                .Dimens.A.max = .Dimens.D1.max
                .Dimens.B.min = .Dimens.D1.min
                .Dimens.B.max = .Dimens.D1.max
                .Dimens.W1.nom = 0.0#
            End If
            ' A.nom and B.nom are computed after the round-body copy above, so for a round part
            ' they are built from the same D1 limits as D1.nom.
            .Dimens.A.nom = CalcNom(.Dimens.A.min, .Dimens.A.max)
            .Dimens.B.nom = CalcNom(.Dimens.B.min, .Dimens.B.max)
            .Dimens.H1.nom = CalcNom(.Dimens.H1.max, .Dimens.H1.max)
            'calculate half values
            .Dimens.A.half = CalcHalf(.Dimens.A.nom)
            .Dimens.B.half = CalcHalf(.Dimens.B.nom)
            .Dimens.D1.half = CalcHalf(.Dimens.D1.nom)
            .Dimens.H1.half = CalcHalf(.Dimens.H1.nom)
            .Dimens.W1.half = CalcHalf(.Dimens.W1.nom)


            'Determine the land pattern
            'Calculations (for Pad/Drill)
            Dim PthTmp As LPCore.Data.Structures.sLoc  'The holesize and pad signature for the PTH pad - passed to the Hole and pad stack
            ' PthTmp.X carries the largest lead size. Y stays 0 for round leads and is set equal
            ' to X for rectangular (LED) leads, so the two cases differ only in Y when passed on
            ' to the pad and hole routines.
            PthTmp.X = .Dimens.d2.max
            If .Misc.LeadShp = 0 Then
                PthTmp.Y = 0.0#
            Else
                PthTmp.Y = PthTmp.X 'rect pin is oversized by a filet
            End If
            'Decide which fab level to use in making the pad/holesize
            If ThisDoc.Proc.iFabLvl = 4 Then CalcPthScale(ThisFablvl, PthTmp) Else ThisFablvl = ThisDoc.Proc.iFabLvl
            ' Runs after the fab level is settled. It must come before C1 is checked against X1
            ' below, because X1 and DX1 are not assigned anywhere in this module.
            CalcPthLands(PthTmp)

            'Length thru board is fixed
            LenThruBoard = BoardTh


            'Dimensions for the Physical device symbol
            If .LandPrefix = Family.Led.RadID And .Misc.BodyStyle = 0 Then
                'center radial LED body has the cathode mark on the flat
                x = .Dimens.D1.nom * Cosin(30.0#)
            Else
                x = .Dimens.A.nom
            End If

            'Determine length of the device med lead
            'the min is three times the lead size (90 deg)
            'the max is 1/2 the diff between the longest device
            'and the shortest land ( go down 45 deg from parallel then 90 deg to make the ends flush)
            n = x - 3.0# * .Dimens.d2.nom

            'lead length can't go past the end of the device body
            If .Dimens.L1.nom > n Then
                ' M.nom is L1.nom capped at x − 3·d2.nom. Example: A.nom 8.0 and d2.nom 0.6 give a
                ' cap of 6.2, so an L1.nom of 5.0 is kept and an L1.nom of 7.0 becomes 6.2.
                .Dimens.M.nom = n
            Else
                .Dimens.M.nom = .Dimens.L1.nom
            End If
            ' C1 starts from the uncapped L1.nom. Only M.nom carries the cap, and the difference
            ' between C1 and M.nom drives the bend calculation below.
            LandPatrn.Dimens.C1 = .Dimens.L1.nom

            'make sure the land pattern is long enough
            n = LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1
            ' Keeps C1 − X1 at or above minG. Example: X1 1.6, minG 0.2 and C1 1.7 give 0.1, which
            ' is too small, so C1 grows to Round5(1.8). M.nom is not changed, so the growth
            ' lengthens EndLen.
            If n < ThisDoc.Rule.minG Then
                LandPatrn.Dimens.C1 = Round5(LandPatrn.Dimens.X1 + ThisDoc.Rule.minG)
            End If

            'bend radius is 1.5 * the nominal lead diameter
            BendRad = 1.5 * .Dimens.d2.nom

            'EndLen is the length from the pin center to the end of the device lead
            Dim EndLen, BendOfs, BendX, MinK As Double
            ' EndLen = (C1 − M.nom)/2 picks one of three lead shapes. Above 3·d2.nom it gives a
            ' 90° bend with a straight run. A positive value up to 3·d2.nom gives a shallow bend.
            ' Zero or less gives straight leads.
            EndLen = (LandPatrn.Dimens.C1 - .Dimens.M.nom) / 2.0#
            n = 3.0# * .Dimens.d2.nom

            If EndLen > n Then
                'we have length for a 90 deg bend
                LeadLen = Round5(EndLen - n)
                ' Worked case: d2.nom 0.5, C1 7.5 and M.nom 2.5 give EndLen 2.5 and n 1.5. That
                ' makes LeadLen Round5(1.0), and MinK = n + d2.nom = 2.0 after rounding to two
                ' decimals.
                MinK = Math.Round(n + .Dimens.d2.nom, 2, MidpointRounding.AwayFromZero)
                'Bend angle of 90 deg
                BendAngle = 90
                ' A K.min below MinK is raised to MinK, and the lead leaves the board with no
                ' extra straight section (LeadExt 0). A larger K.min is kept, and the surplus
                ' becomes LeadExt. With MinK 2.0, a K.min of 1.0 becomes 2.0, while 3.0 stays and
                ' gives LeadExt 1.0. This changes the component's own K.min.
                If .Dimens.K.min < MinK Then
                    'if there are no constraints on L3 then place the bend point flush with the bottom of the device
                    .Dimens.K.min = MinK
                    LeadExt = 0
                Else
                    'else we have another constraint, either max of L3 or min of lead ext
                    LeadExt = .Dimens.K.min - MinK
                End If
            ElseIf EndLen > 0.0# Then
                'else we have length for a long bend
                LeadLen = 0.0#

                ' For a shallow bend, the shortfall n − EndLen is split between two arcs of radius
                ' BendRad. Example, ignoring Round5: d2.nom 0.6 and EndLen 1.5 give n 1.8, BendOfs
                ' 0.15 and BendRad 0.9.
                BendOfs = Round5(n - EndLen) / 2.0#

                ' BendX is the other leg of a right triangle whose hypotenuse is BendRad and whose
                ' side is BendOfs. EndLen > 0 keeps n − EndLen under 3·d2.nom, so BendOfs stays
                ' under 1.5·d2.nom = BendRad and the root's argument is positive before rounding.
                ' Continuing the example gives sqrt(0.81 − 0.0225) ≈ 0.887.
                BendX = Sqrt(Round5(BendRad ^ 2 - BendOfs ^ 2))

                ' The bend angle comes from Calculations.ATan2 of the two legs and is used as the
                ' arc sweep in DrawRadLead. Continuing the example, MinK = Round(2·0.887 + 0.6, 2)
                ' = 2.37.
                BendAngle = Calculations.ATan2(BendOfs, BendX)   'bend angle
                MinK = Math.Round(2.0# * BendX + .Dimens.d2.nom, 2, MidpointRounding.AwayFromZero)

                'if there are no constraints on L3 then place the bend point flush with the bottom of the device
                If .Dimens.K.min < MinK Then
                    ' Same K.min and LeadExt rule as the 90° case, using the MinK of the shallow
                    ' bend.
                    .Dimens.K.min = MinK
                    LeadExt = 0
                Else
                    LeadExt = .Dimens.K.min - MinK
                End If
            Else
                '(end lead is so small the length from the pin center to the other side is m or less)
                LeadLen = 0.0#
                ' With BendAngle 0, AddRadCompFront skips DrawRadLead and draws plain rectangles
                ' from the board up to the body.
                BendAngle = 0.0#
                LeadExt = 0.0#
            End If

            ' h2.nom uses K.min after the bend logic, so it shrinks whenever K.min was raised
            ' above.
            .Dimens.h2.nom = .Dimens.H1.max - .Dimens.K.min

            'Set H to maximum value
            LandPatrn.Dimens.H = .Dimens.H1.max

            'Vertical extents of the land pattern is the max component height + thickness of board
            LandPatrn.Dimens.VE = .Dimens.H1.max + LenThruBoard

            'The lead corners may be changed for hand solder parts
            'only the outer ends of the leads are ever rounded or chamferd, ac-2du leads do not have the first few mm covered in plastic
            'thus they are always sharp, also the ends of power devices are sharp.
            If .Misc.BodyStyle = 1 Or (.LandPrefix = Family.Led.RadID And .Misc.BodyStyle = 0) Then
                'Square corners
                BodyCornerRad = 0.0#
            Else
                'Radiused or chamfered corners
                x = Round5((.Dimens.B.nom - (2.0# * .Dimens.d2.half)) / 2.0#)
                'Dimension should be a little larger than the radial leads
                BodyCornerRad = .Dimens.d2.nom
                ' The corner radius starts at d2.nom and is limited to x = Round5((B.nom −
                ' 2·d2.half)/2). Example: B.nom 1.2 with d2.nom 0.5 and d2.half 0.25 gives x 0.35,
                ' so the radius drops from 0.5 to 0.35.
                If BodyCornerRad > x Then
                    ' When no room is left (x ≤ 0.001), the radius becomes 0 and BodyStyle is
                    ' switched to 1. From here on, every BodyStyle test in this module, including
                    ' those in the drawing routines and for a part entered as round, treats the
                    ' part as a square-cornered rectangle.
                    If x <= 0.001 Then
                        x = 0.0#
                        .Misc.BodyStyle = 1
                    End If
                    BodyCornerRad = x
                End If
            End If

            ' These half values are computed again further down from the same final C1 and X1, so
            ' both copies agree.
            LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2.0#)
            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2.0#)
            ' G1min and Z1max are C1 − X1 and C1 + X1 after the minG rule. Example: C1 5.0 and X1
            ' 1.6 give 3.4 and 6.6.
            LandPatrn.Dimens.G1min = Round5(LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1)
            LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)


            'Set V1 and V2 to be the same size
            ValueToRound = LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1
            ' Width sum: the larger of C1 + X1 and A.max, plus CYX on each side, rounded up to
            ' CyRnd. Example: C1 5.0, X1 1.6, A.max 8.0 and CYX 0.25 give 8.0 + 0.5 = 8.5 before
            ' RoundUp.
            If ValueToRound < .Dimens.A.max Then
                ValueToRound = .Dimens.A.max
            End If
            'Add cal values to the land pattern
            ValueToRound = ValueToRound + (2 * ThisDoc.Proc.FabLvl.CYX)
            LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

            ' Round bodies get V2 = V1, and AddRadCY depends on that equality to draw a circular
            ' courtyard. Rectangular bodies use the larger of B.max and X1, padded and rounded in
            ' the same way as V1.
            If .Misc.BodyStyle = 0 Then
                LandPatrn.Dimens.V2 = LandPatrn.Dimens.V1
            Else
                ValueToRound = .Dimens.B.max
                If ValueToRound < LandPatrn.Dimens.X1 Then
                    ValueToRound = LandPatrn.Dimens.X1
                End If
                'Add cal values to the land pattern
                ValueToRound = ValueToRound + (2 * ThisDoc.Proc.FabLvl.CYX)
                LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            End If

            LandPatrn.Xtents.W = LandPatrn.Dimens.V1
            LandPatrn.Xtents.H = LandPatrn.Dimens.V2    'Square corners of the land pattern

            'Calculate those common values needed for drawing
            LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2.0#)
            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2.0#)
            LandPatrn.Dimens.halfV1 = Round5(LandPatrn.Dimens.V1 / 2.0#)
            LandPatrn.Dimens.halfV2 = Round5(LandPatrn.Dimens.V2 / 2.0#)
            LandPatrn.Dimens.halfDX1 = Round5(LandPatrn.Dimens.DX1 / 2.0#)

            ' Y1 copies X1, and halfY1 copies halfX1. AddPostAssyDot later reads halfY1 to place
            ' the fallback polarity dot.
            LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
            LandPatrn.Dimens.halfY1 = LandPatrn.Dimens.halfX1

            'Use the default for the number of pins and total positions
            .Pins.SigPos = 2            'All radial components have two signal pins
            ' SigPos 2 sizes the pin array. ReDim Pin(2) gives indices 0 to 2, and only 1 and 2
            ' are filled below.
            .Pins.TtlPos = .Pins.SigPos 'Total positions is the same as signal positions

            'Dimension the pin array to the signal pin positions
            ReDim .Pins.Pin(.Pins.SigPos)

            'Pin centers for a radial leaded device
            .Pins.Pin(1).Loc.X = -LandPatrn.Dimens.halfC1
            ' The pins sit at (−halfC1, W1.nom) and (halfC1, −W1.nom), point-symmetric about the
            ' origin. For round bodies W1.nom is 0, so both pins lie on the X axis.
            .Pins.Pin(2).Loc.X = LandPatrn.Dimens.halfC1
            .Pins.Pin(1).Loc.Y = .Dimens.W1.nom
            .Pins.Pin(1).bShow = True
            .Pins.Pin(1).Hole.DX = LandPatrn.Dimens.DX1
            .Pins.Pin(1).Hole.Plate = True
            .Pins.Pin(2).Loc.Y = -.Dimens.W1.nom
            .Pins.Pin(2).bShow = True
            .Pins.Pin(2).Hole.DX = LandPatrn.Dimens.DX1
            .Pins.Pin(2).Hole.Plate = True

            'If polarized then pin 1 is the cathode on LEDs and pin2 is + on all other devices
            If .LogicFamily = Family.Logic.Led Then
                .Pins.Pin(1).Name = "C"
                .Pins.Pin(2).Name = "A"
            Else
                ' For non-polarized parts the pin-1 pad shape is forced to the normal pad shape.
                ' UpdateRadPins then builds only the single shared padstack.
                If .Misc.Polarized = False Then ThisDoc.Proc.Setting.Pin1Shape = ThisDoc.Proc.Setting.PadShape
                .Pins.Pin(1).Name = "1"
                .Pins.Pin(2).Name = "2"
            End If

            'All radial components are discrete, so that each pin is a unique symbol
            AssignPinNo()

            ' Drawing comes last, after the pins are numbered. It reads the module fields set
            ' above and the final LandPatrn dimensions.
            UpdateRadLayout()

            .ErrCode = 0    'Calculations were OK
        End With

    End Sub


    ''' <summary>
    ''' Rebuilds all pads and artwork from the current LandPatrn dimensions and the module fields
    ''' left by CalcRadial, without recalculating anything. Calling it before any CalcRadial leaves
    ''' BendAngle, LeadLen, LeadExt, BodyCornerRad and LenThruBoard at their initial values.
    ''' Padstacks are built before any artwork.
    ''' </summary>
    Public Sub UpdateRadLayout()

        'Initialize the structures needed for all land patterns
        LandPatrn.Artworks = Nothing
        ' Clearing these arrays first keeps art from an earlier layout out of the rebuilt arrays.
        ' Each drawing routine then grows them again with ReDim Preserve.
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        ' Pins and padstacks come first; the artwork routines then read LandPatrn.Pins locations
        ' and the dimensions set during the pad step.
        UpdateRadPins()
        UpdateRadArt()
    End Sub

    ''' <summary>
    ''' Builds the readable description. It is the family and ",Radial", plus ",Rect. Body" for
    ''' non-round bodies, then ";" and the C1 and d2.nom values. After that come either D1.nom and
    ''' H1.max, or A.nom, B.nom and H1.max. Each number is formatted by mm2UnitDesc and tagged C, W,
    ''' Dia, L, T or H.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As aDoc) As String
        With ThisDoc
            Dim desc As String
            desc = .Comp.Family & ",Radial"
            If .Comp.Misc.BodyStyle <> 0 Then desc &= ",Rect. Body"
            desc &= ";"
            desc &= mm2UnitDesc(LandPatrn.Dimens.C1) & " C X "
            desc &= mm2UnitDesc(.Comp.Dimens.d2.nom) & " W "

            If .Comp.Misc.BodyStyle = 0 Then
                desc &= mm2UnitDesc(.Comp.Dimens.D1.nom) & " Dia X "
                desc &= mm2UnitDesc(.Comp.Dimens.H1.max) & " H"
            Else
                desc &= mm2UnitDesc(.Comp.Dimens.A.nom) & " L X "
                desc &= mm2UnitDesc(.Comp.Dimens.B.nom) & " T X "
                desc &= mm2UnitDesc(.Comp.Dimens.H1.max) & " H"
            End If

            Return desc
        End With
    End Function

    ''' <summary>
    ''' Builds the land pattern name. It is LandPrefix, then a body letter (D for BodyStyle 0, R
    ''' otherwise), then C1, then W plus d2.nom, then D plus D1.nom or L and T fields, each number
    ''' converted by mm2c. An H field is added only when HinName is set, and fSufx comes last. Parts
    ''' with equal prefix, values and suffix therefore get identical names.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
        With ThisDoc
            Dim LandName As String

            'R??  "RCAP"  Radial can be RCAPNP or RCAPP, RFUS, RIND or RLED
            'Pkgtype
            LandName = .Comp.LandPrefix
            'Body Style
            'RW or RA (rect)
            If .Comp.Misc.BodyStyle = 0 Then
                LandName &= "D"
            Else
                LandName &= "R"
            End If
            'Dimensions
            'RWCXXXXXDYYYYYYHZZ or  RWCXXXXXLAAAAATBBBBBHZZ (round or rect)
            LandName &= mm2c(LandPatrn.Dimens.C1)
            LandName &= "W" & mm2c(.Comp.Dimens.d2.nom)
            If .Comp.Misc.BodyStyle = 0 Then
                LandName &= "D" & mm2c(.Comp.Dimens.D1.nom)
            Else
                LandName &= "L" & mm2c(.Comp.Dimens.A.nom)
                LandName &= "T" & mm2c(.Comp.Dimens.B.nom)
            End If

            If .HinName Then LandName &= "H" & mm2c(.Comp.Dimens.H1.max)
            LandName &= .fSufx 'Add the device name suffix

            Return LandName
        End With
    End Function

    ''' <summary>
    ''' Builds padstack 0, shared by all pins, and also padstack 1 for pin 1 alone when Pin1Shape
    ''' differs from PadShape. It then fills the reference block and copies the plb names into
    ''' LandPatrn. The pad corner radius is limited to halfX1, and the solder mask grows each pad on
    ''' both sides of each axis.
    ''' </summary>
    Private Sub UpdateRadPins()
        Dim CornerRad As Double
        Dim PadNo As Integer


        ' Description, name and attributes are regenerated only when PCBL.comp is empty. Otherwise
        ' the existing plb.desc and plb.land are kept as they are.
        If PCBL.comp = "" Then
            'If this is not an update then generate a default landpattern description and name
            'Build the description
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            'Build the Land Pattern name
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)

            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        CornerRad = ThisDoc.Proc.Setting.CornerRad

        ' Example: a CornerRad of 1.0 with halfX1 0.8 is cut to 0.8 and sets TrimRadius. A
        ' CornerRad of 0.5 stays unchanged and clears the flag.
        If CornerRad > LandPatrn.Dimens.halfX1 Then
            'Rounded corner is too large
            LandPatrn.Warn.TrimRadius = True
            CornerRad = LandPatrn.Dimens.halfX1
        Else
            LandPatrn.Warn.TrimRadius = False
        End If

        PadNo = 0

        LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)


        ' PinDx starts from LandPatrn.Dimens through Copy2ThisStack. The same PinDx sizes both
        ' stacks, so the pin-1 stack differs from stack 0 only in its symbol.
        Dim PinDx As LPCore.Data.Structures.sThruHole = Copy2ThisStack(LandPatrn.Dimens)

        PinDx.CornerRad = CornerRad
        ' The mask opening grows each axis by the mask expansion on both sides. Example: X 1.6
        ' with SolderMaskX 0.05 gives MX 1.7.
        PinDx.MX = PinDx.X + 2.0# * ThisDoc.Proc.Setting.SolderMaskX
        PinDx.MY = PinDx.Y + 2.0# * ThisDoc.Proc.Setting.SolderMaskY
        PinDx.Plate = ThisDoc.Comp.Misc.Plate

        LandPatrn.Warn.HasRndRect = False

        'First create the pad stack object for those pins 2 - thru n
        If ThisDoc.Proc.Setting.PadShape = 0 Then
            ' Symbol choice: PadShape 0 gives a circle. Otherwise a positive trimmed radius gives
            ' a rounded rectangle and sets HasRndRect, a positive setting whose trimmed value is
            ' not positive also gives a rounded rectangle without the flag, and anything else is
            ' square.
            LandPatrn.PadStacks(PadNo).Sym = Shape.Circ.sym
        ElseIf CornerRad > 0.0# Then
            LandPatrn.Warn.HasRndRect = True 'Set flag used for generating comments
            LandPatrn.PadStacks(PadNo).Sym = Shape.RndRect.sym
        ElseIf ThisDoc.Proc.Setting.CornerRad > 0.0# Then
            'Round rectangle
            LandPatrn.PadStacks(PadNo).Sym = Shape.RndRect.sym
        Else
            LandPatrn.PadStacks(PadNo).Sym = Shape.Sqr.sym
        End If

        'Create the padstack
        CreateTHPadstack(PadNo, PinDx, 0)

        'The first stack in the array is used only for groups of pins that do not require separate padstacks
        ReDim LandPatrn.LandRef.Stacks(PadNo)
        ' Stack 0 is tagged "dflt" in the reference block. Every LandPatrn pin, index 0 included,
        ' points to it until pin 1 is reassigned below.
        LandPatrn.LandRef.Stacks(PadNo).Pins = "dflt"
        LandPatrn.LandRef.Stacks(PadNo).Name = LandPatrn.PadStacks(PadNo).Name
        LandPatrn.LandRef.Stacks(PadNo).Sym = LandPatrn.PadStacks(PadNo).Sym

        'Set all pin objects to use this stack
        For n As Integer = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(n).iStk = 0
        Next

        ' A second stack exists only when pin 1's shape differs, and CalcRadial prevents that for
        ' non-polarized parts. PadNo then equals 1, so LandPatrn.Pins(1) moves to stack 1. The
        ' reference array is grown with Preserve so the "dflt" entry survives.
        If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.PadShape Then
            'Add another stack object for pin1
            PadNo += 1
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
            If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
                LandPatrn.PadStacks(PadNo).Sym = Shape.Circ.sym
            ElseIf CornerRad > 0.0# Then
                LandPatrn.Warn.HasRndRect = True 'Set flag used for generating comments
                LandPatrn.PadStacks(PadNo).Sym = Shape.RndRect.sym
            ElseIf ThisDoc.Proc.Setting.CornerRad > 0.0# Then
                LandPatrn.PadStacks(PadNo).Sym = Shape.RndRect.sym
            Else
                LandPatrn.PadStacks(PadNo).Sym = Shape.Sqr.sym
            End If

            'Create the padstack
            CreateTHPadstack(PadNo, PinDx, 0)

            'Assign pin
            LandPatrn.Pins(PadNo).iStk = PadNo

            'This stack is used for pin 1 alone
            ReDim Preserve LandPatrn.LandRef.Stacks(PadNo)
            LandPatrn.LandRef.Stacks(PadNo).Pins = "pin_1"
            LandPatrn.LandRef.Stacks(PadNo).Name = LandPatrn.PadStacks(PadNo).Name
            LandPatrn.LandRef.Stacks(PadNo).Sym = LandPatrn.PadStacks(PadNo).Sym
        End If

        'Build the reference block
        'Initialize all reference block variables to default values
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        ' BldDate uses the short date format of the current culture, so the stored text depends on
        ' the machine's regional settings.
        LandPatrn.LandRef.BldDate = Now.ToShortDateString

        ' The reference block copies the final dimensions. It must be filled after the stacks are
        ' built and after CalcRadial's last change to C1.
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.DX1 = LandPatrn.Dimens.DX1
        LandPatrn.LandRef.SpokeW1 = LandPatrn.Dimens.SpokeW1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        RetreiveStackNames()

        ' The plb names are copied last, after they may have been regenerated at the top of this
        ' routine.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld
    End Sub

    ''' <summary>
    ''' Draws every art group in a fixed order. CreateRadAsyOtl must run before AddAsyText, and
    ''' AddRadSilk before AddSilkText, because those text calls size the text from AssyRef and
    ''' SilkRef, which the outline routines fill. The body outline, courtyard and each text are
    ''' skipped when their line width or text height is 0 or less.
    ''' </summary>
    Private Sub UpdateRadArt()

        AddLandDimens()

        'Draw assembly outline as primary object
        CreateRadAsyOtl()
        'Add the assembly annotation
        If ThisDoc.Draft.AssyTxt.Hmax > 0.0# Then
            AddAsyText(AssyRef.size.W, AssyRef.size.H)
        End If

        'Draw Component primary objects
        If ThisDoc.Draft.BdyOtl > 0.0# Then
            AddRadRnd3DOtl()
        End If

        If ThisDoc.Draft.CyLn > 0.0# Then
            AddRadCY()
        End If

        'Add goal layer
        AddRadGoals()

        'Add top view
        AddRadCompTop()

        'Add to front view
        AddRadCompFront()

        'Add to side view
        AddRadCompSide()

        'Draw silkscreen outlines
        LandPatrn.Warn.SilkOtl = False   'Reset flag
        'Silkscreen and Assembly dimensions are initialized to zero
        LandPatrn.Dimens.R1 = 0.0#
        ' R1 and R2 are reset so that, when AddRadSilk exits early because SilkLn is 0 or less,
        ' they stay 0 instead of keeping values from an earlier layout.
        LandPatrn.Dimens.R2 = 0.0#
        AddRadSilk()
        If ThisDoc.Draft.SilkTxt.H > 0.0# Then
            AddSilkText(SilkRef.size.W, SilkRef.size.H)
        End If

        ' ErrCode is also cleared here, so a redraw run on its own reports success too.
        ThisDoc.Comp.ErrCode = 0
    End Sub

    ''' <summary>
    ''' Adds two top-view dimension records. The first, "C", runs horizontally between the pin
    ''' centers, aligned half of V2 plus CyLn below. The second, "X", runs vertically across pin 1.
    ''' Each record is appended by growing DimPts to the index returned by GetDimArtSize and filling
    ''' that slot.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim nDim As Integer
        Dim PinRefX, PinRefY As Double

        nDim = GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(nDim)
        LandPatrn.DimPts(nDim).iLyr = 0
        LandPatrn.DimPts(nDim).View = DimMod.Top

        'C is horizontal distance from pin 1 center top pin 2 center
        'centerline of lead to centerline of lead
        LandPatrn.DimPts(nDim).PtA.X = -LandPatrn.Dimens.halfC1
        ' Dimension points use the negated pin Y. Adding halfX1 shifts both ends of the C
        ' dimension by the same amount off the pin row.
        LandPatrn.DimPts(nDim).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(nDim).PtB.X = LandPatrn.Dimens.halfC1
        LandPatrn.DimPts(nDim).PtB.Y = -ThisDoc.Comp.Pins.Pin(2).Loc.Y + LandPatrn.Dimens.halfX1
        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(nDim).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2.0#
        LandPatrn.DimPts(nDim).Offset = DimMod.Dn
        LandPatrn.DimPts(nDim).Extend = DimMod.Rt
        LandPatrn.DimPts(nDim).Orient = DimMod.H
        LandPatrn.DimPts(nDim).Value = "C"

        ' With Pin1Shape 1, the X dimension sits at −Z1max/2, which is −(halfC1 + halfX1) apart
        ' from rounding; otherwise it sits at pin 1's center. Example: C1 5.0 and X1 1.6 give −3.3
        ' versus −2.5.
        If ThisDoc.Proc.Setting.Pin1Shape = 1 Then
            PinRefX = -LandPatrn.Dimens.Z1max / 2.0#
        Else
            PinRefX = -LandPatrn.Dimens.halfC1
        End If
        PinRefY = -ThisDoc.Comp.Pins.Pin(1).Loc.Y

        'X is the horizontal length of the lead (from end look)
        nDim = GetDimArtSize()

        ReDim Preserve LandPatrn.DimPts(nDim)
        LandPatrn.DimPts(nDim).iLyr = 0
        LandPatrn.DimPts(nDim).View = DimMod.Top

        LandPatrn.DimPts(nDim).PtA.X = PinRefX
        LandPatrn.DimPts(nDim).PtA.Y = PinRefY - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(nDim).PtB.X = PinRefX
        LandPatrn.DimPts(nDim).PtB.Y = PinRefY + LandPatrn.Dimens.halfX1
        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(nDim).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0#)
        LandPatrn.DimPts(nDim).Offset = DimMod.Lt
        LandPatrn.DimPts(nDim).Extend = DimMod.DnLt
        LandPatrn.DimPts(nDim).Orient = DimMod.V
        LandPatrn.DimPts(nDim).Value = "X"
    End Sub

    ''' <summary>
    ''' Draws the courtyard. A round body whose V1 equals V2 gets a circle of diameter V1 at the
    ''' origin, a "V1" dimension and, if XonCY is set, a centroid mark. Every other case goes to
    ''' AddCY with XonCY. CalcRadial sets V2 = V1 whenever BodyStyle is 0, so the inner AddCY call
    ''' is reached only if V1 or V2 changed after that.
    ''' </summary>
    Private Sub AddRadCY()
        Dim nArt As Integer
        Dim CYCirc As LPCore.Data.Structures.sCirc
        Dim Loc As LPCore.Data.Structures.sLoc

        'Draw Center Circle as primary object
        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Radial Component
            If LandPatrn.Dimens.V1 = LandPatrn.Dimens.V2 Then
                'Full round CY
                CYCirc.D = LandPatrn.Dimens.V1
                CYCirc.R = CYCirc.D / 2.0#
                Loc.X = 0.0#
                Loc.Y = 0.0#

                nArt = GetArtworkSize()

                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateCircle(LayerNumber.CY, Loc, "T", CYCirc, ThisDoc.Draft.CyLn, "", False)

                'Add diameter dimension
                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.CY
                LandPatrn.DimPts(nArt).View = "T"
                ' The V1 dimension is vertical at X = CyLn and spans −R to +R of the courtyard
                ' circle.
                LandPatrn.DimPts(nArt).PtA.X = ThisDoc.Draft.CyLn
                LandPatrn.DimPts(nArt).PtA.Y = -CYCirc.R
                LandPatrn.DimPts(nArt).PtB.X = LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
                LandPatrn.DimPts(nArt).Align = -Loc.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0#
                LandPatrn.DimPts(nArt).Offset = DimMod.DnRt
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "V1"

                If ThisDoc.Draft.XonCY Then
                    AddCentroid()
                End If
            Else
                AddCY(ThisDoc.Draft.XonCY)
            End If
        Else
            AddCY(ThisDoc.Draft.XonCY)
        End If
    End Sub

    ''' <summary>
    ''' Draws the body outline on the Otl layer at maximum size. A round body gets a D1.max circle
    ''' with a "Dmax" dimension. A square-cornered rectangle goes through Add3DOtl with "Amax" and
    ''' "Bmax" labels. A rounded rectangle gets an eight-segment outline plus its own "Amax" and
    ''' "Bmax" dimensions.
    ''' </summary>
    Private Sub AddRadRnd3DOtl()
        Dim nArt As Integer
        Dim CirZ As LPCore.Data.Structures.sCirc
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim BdyRect As LPCore.Data.Structures.sRect

        'Draw Center Circle as primary object
        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Radial
            CirZ.D = ThisDoc.Comp.Dimens.D1.max
            CirZ.R = CirZ.D / 2.0#

            nArt = GetArtworkSize()

            ReDim Preserve LandPatrn.Artworks(nArt)
            ' Loc is a structure that is never assigned in this branch, so it keeps its zero
            ' default and the circle is centered on the origin.
            LandPatrn.Artworks(nArt) = CreateCircle(LayerNumber.Otl, Loc, DimMod.Top, CirZ, ThisDoc.Draft.BdyOtl, "", False)

            'Add diameter dimension
            nArt = GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(nArt)
            LandPatrn.DimPts(nArt).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(nArt).View = DimMod.Top
            LandPatrn.DimPts(nArt).PtA.X = -CirZ.R
            LandPatrn.DimPts(nArt).PtA.Y = -ThisDoc.Draft.BdyOtl
            LandPatrn.DimPts(nArt).PtB.X = CirZ.R
            LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y
            'set any miscellaneous values to adjust the offset and extend lines of the dimension
            LandPatrn.DimPts(nArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0#)
            LandPatrn.DimPts(nArt).Offset = DimMod.Up
            LandPatrn.DimPts(nArt).Extend = DimMod.Lt
            LandPatrn.DimPts(nArt).Orient = DimMod.H
            LandPatrn.DimPts(nArt).Value = "Dmax"

        Else
            'Generate a rounded rectangle on the top view
            BdyRect.size.H = ThisDoc.Comp.Dimens.B.max
            BdyRect.size.halfH = BdyRect.size.H / 2.0#
            BdyRect.size.W = ThisDoc.Comp.Dimens.A.max
            BdyRect.size.halfW = BdyRect.size.W / 2.0#

            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)

            If BodyCornerRad = 0.0# Then
                'No radius corners, just a square outline
                Add3DOtl(BdyRect, "Amax", "Bmax")
            Else
                'Draw the outline with rounded corners
                Dim Poly(7) As LPCore.Data.Structures.sPlySgmnt

                ' Rounded outline: four quarter arcs of diameter 2r (start angles 90, 0, 270 and
                ' 180, each sweeping −90) alternate with four lines. Read as offsets from Loc =
                ' (halfW − r, −halfH), the line ends fall at (halfW, halfH − r), (−halfW + r,
                ' halfH), (−halfW, −halfH + r) and back at Loc. Example: A.max 6, B.max 4 and r
                ' 0.5 give (3, 1.5), (−2.5, 2), (−3, −1.5) and (2.5, −2).
                Poly(0).Type = Shape.Circ.Name
                Poly(0).Circ.D = 2.0# * BodyCornerRad
                Poly(0).Circ.StartAngle = 90.0#
                Poly(0).Circ.Sweep = -90.0#
                Poly(1).Type = Shape.Line.Name
                Poly(1).Line.Endpoint.X = BodyCornerRad
                Poly(1).Line.Endpoint.Y = BdyRect.size.H - BodyCornerRad
                Poly(2).Type = Shape.Circ.Name
                Poly(2).Circ.D = Poly(0).Circ.D
                Poly(2).Circ.StartAngle = 0.0#
                Poly(2).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(3).Type = Shape.Line.Name
                Poly(3).Line.Endpoint.X = (-BdyRect.size.W) + Poly(0).Circ.D
                Poly(3).Line.Endpoint.Y = BdyRect.size.H
                Poly(4).Type = Shape.Circ.Name
                Poly(4).Circ.D = Poly(0).Circ.D
                Poly(4).Circ.StartAngle = 270.0#
                Poly(4).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(5).Type = Shape.Line.Name
                Poly(5).Line.Endpoint.X = Poly(3).Line.Endpoint.X - BodyCornerRad
                Poly(5).Line.Endpoint.Y = BodyCornerRad
                Poly(6).Type = Shape.Circ.Name
                Poly(6).Circ.D = Poly(0).Circ.D
                Poly(6).Circ.StartAngle = 180.0#
                Poly(6).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(7).Type = Shape.Line.Name
                Poly(7).Line.Endpoint.X = 0.0#
                Poly(7).Line.Endpoint.Y = 0.0#

                Loc.X = BdyRect.size.halfW - BodyCornerRad
                Loc.Y = -(ThisDoc.Comp.Dimens.B.max / 2.0#)
                LandPatrn.Artworks(nArt) = CreatePoly(LayerNumber.Otl, Loc, DimMod.Top, Poly, ThisDoc.Draft.BdyOtl, 0.0#, True, "", False)

                nArt = GetDimArtSize()

                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.Otl
                LandPatrn.DimPts(nArt).View = "T"
                ' The Amax dimension spans the full width at Y = −halfH + BodyCornerRad, the
                ' height where the straight side edges of the rounded outline begin.
                LandPatrn.DimPts(nArt).PtA.X = -BdyRect.size.halfW
                LandPatrn.DimPts(nArt).PtA.Y = (-BdyRect.size.halfH) + BodyCornerRad
                LandPatrn.DimPts(nArt).PtB.X = -LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y
                'set any miscellaneous values to adjust the offset and extend lines of the dimension
                LandPatrn.DimPts(nArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0#)
                LandPatrn.DimPts(nArt).Offset = DimMod.Up
                LandPatrn.DimPts(nArt).Extend = DimMod.Lt
                LandPatrn.DimPts(nArt).Orient = DimMod.H
                LandPatrn.DimPts(nArt).Value = "Amax"

                nArt = GetDimArtSize()

                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.Otl
                LandPatrn.DimPts(nArt).View = "T"
                ' The Bmax dimension sits at X = halfW − BodyCornerRad, where the straight top and
                ' bottom edges end.
                LandPatrn.DimPts(nArt).PtA.X = BdyRect.size.halfW - BodyCornerRad
                LandPatrn.DimPts(nArt).PtA.Y = -BdyRect.size.halfH
                LandPatrn.DimPts(nArt).PtB.X = LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
                'set any miscellaneous values to adjust the offset and extend lines of the dimension
                LandPatrn.DimPts(nArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0#
                LandPatrn.DimPts(nArt).Offset = DimMod.Up
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "Bmax"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the assembly layer and fills AssyRef. Body size comes from AssyMap (0 max, 2 min,
    ''' otherwise nominal). Then come the outline with its dimensions, extension lines to pins that
    ''' lie outside the body, a plus-shaped polarity marker for polarized parts, and, optionally,
    ''' land outlines. AssyRef is set before any early exit, so the assembly text is still sized
    ''' when AsyLn is 0 or less.
    ''' </summary>
    Private Sub CreateRadAsyOtl()
        Dim Asy As LPCore.Data.Structures.sCirc
        Dim Loc, ptA As LPCore.Data.Structures.sLoc
        Dim BodyRect, GapRect, LandsRect As LPCore.Data.Structures.sRect
        Dim nArt As Integer, Dx As Double = 0.0#
        Dim PadShp, PinNo As Integer
        Dim AsyDimenVal As String

        Select Case ThisDoc.Draft.AssyMap
            Case 0  '"High"
                ' For every body style the width is first taken from D1 at the mapped size, and
                ' the suffix comes from resources. Rectangular bodies overwrite both the width and
                ' the suffix below from A and B.
                AssyRef.size.W = ThisDoc.Comp.Dimens.D1.max
                AsyDimenVal = My.Resources.String_max
            Case 2  '"Low"
                AssyRef.size.W = ThisDoc.Comp.Dimens.D1.min
                AsyDimenVal = My.Resources.String_min
            Case Else   '"Nom"
                AssyRef.size.W = ThisDoc.Comp.Dimens.D1.nom
                AsyDimenVal = My.Resources.String_nom
        End Select

        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Radial
            AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
            AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        Else
            'Rectangular Radial
            Select Case ThisDoc.Draft.AssyMap
                Case 0  '"High"
                    AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                    AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                    AsyDimenVal = My.Resources.String_max
                Case 2  '"Low"
                    AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                    AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                    AsyDimenVal = My.Resources.String_min
                Case Else   '"Nom"
                    AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                    AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                    AsyDimenVal = My.Resources.String_nom
            End Select

            AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
            AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        End If
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)

        ' An AsyLn of 0 or less skips all assembly drawing, including the land outlines at the
        ' end, but AssyRef is already filled.
        If ThisDoc.Draft.AsyLn <= 0.0# Then GoTo Exit_CreateRadAsyOtl

        'Draw the assembly outline
        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Radial leaded device
            Asy.D = AssyRef.size.W
            Asy.R = CalcHalf(Asy.D)

            BodyRect.size.W = Asy.D


            Loc.X = 0.0#
            Loc.Y = 0.0#

            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)
            LandPatrn.Artworks(nArt) = CreateCircle(LayerNumber.ADT, Loc, DimMod.Top, Asy, ThisDoc.Draft.AsyLn, "", False)

            nArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(nArt)
            LandPatrn.DimPts(nArt).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(nArt).View = "T"
            ' The diameter dimension is vertical at X = AsyLn, runs from −R to +R, and its label
            ' is "D" plus the map suffix.
            LandPatrn.DimPts(nArt).PtA.X = ThisDoc.Draft.AsyLn
            LandPatrn.DimPts(nArt).PtA.Y = -Asy.R
            LandPatrn.DimPts(nArt).PtB.X = LandPatrn.DimPts(nArt).PtA.X
            LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
            LandPatrn.DimPts(nArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2.0#
            LandPatrn.DimPts(nArt).Offset = DimMod.Up
            LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
            LandPatrn.DimPts(nArt).Orient = DimMod.V
            LandPatrn.DimPts(nArt).Value = "D" & AsyDimenVal
        Else
            BodyRect.size.H = AssyRef.size.H
            BodyRect.size.halfH = AssyRef.size.halfH
            BodyRect.size.W = AssyRef.size.W
            BodyRect.size.halfW = AssyRef.size.halfW

            'Allocate space for the rectangular object
            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)

            If BodyCornerRad = 0.0# Then
                'No radius corners, just a square outline
                Loc.X = 0.0#
                Loc.Y = 0.0#
                LandPatrn.Artworks(nArt) = CreateRect(LayerNumber.ADT, Loc, DimMod.Top, BodyRect, ThisDoc.Draft.AsyLn, "", False)

                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(nArt).View = DimMod.Top
                LandPatrn.DimPts(nArt).PtA.X = (-BodyRect.size.halfW)
                LandPatrn.DimPts(nArt).PtA.Y = (-BodyRect.size.halfH) - ThisDoc.Draft.BdyOtl
                LandPatrn.DimPts(nArt).PtB.X = -LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y
                LandPatrn.DimPts(nArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2.0#)
                LandPatrn.DimPts(nArt).Offset = DimMod.Up
                LandPatrn.DimPts(nArt).Extend = DimMod.Lt
                LandPatrn.DimPts(nArt).Orient = DimMod.H
                LandPatrn.DimPts(nArt).Value = "A" & AsyDimenVal

                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(nArt).View = DimMod.Top
                LandPatrn.DimPts(nArt).PtA.X = BodyRect.size.halfW
                LandPatrn.DimPts(nArt).PtA.Y = (-BodyRect.size.halfH) - ThisDoc.Draft.BdyOtl
                LandPatrn.DimPts(nArt).PtB.X = LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
                LandPatrn.DimPts(nArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2.0#
                LandPatrn.DimPts(nArt).Offset = DimMod.Rt
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "B" & AsyDimenVal
            Else
                'Draw the assembly outline with rounded corners
                Dim Poly(7) As LPCore.Data.Structures.sPlySgmnt

                Poly(0).Type = Shape.Circ.Name
                Poly(0).Circ.D = 2.0# * BodyCornerRad
                Poly(0).Circ.StartAngle = 90.0#
                Poly(0).Circ.Sweep = -90.0#
                Poly(1).Type = Shape.Line.Name
                Poly(1).Line.Endpoint.X = BodyCornerRad
                Poly(1).Line.Endpoint.Y = BodyRect.size.H - BodyCornerRad
                Poly(2).Type = Shape.Circ.Name
                Poly(2).Circ.D = Poly(0).Circ.D
                Poly(2).Circ.StartAngle = 0.0#
                Poly(2).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(3).Type = Shape.Line.Name
                Poly(3).Line.Endpoint.X = (-BodyRect.size.W) + Poly(0).Circ.D
                Poly(3).Line.Endpoint.Y = BodyRect.size.H
                Poly(4).Type = Shape.Circ.Name
                Poly(4).Circ.D = Poly(0).Circ.D
                Poly(4).Circ.StartAngle = 270.0#
                Poly(4).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(5).Type = Shape.Line.Name
                Poly(5).Line.Endpoint.X = Poly(3).Line.Endpoint.X - BodyCornerRad
                Poly(5).Line.Endpoint.Y = BodyCornerRad
                Poly(6).Type = Shape.Circ.Name
                Poly(6).Circ.D = Poly(0).Circ.D
                Poly(6).Circ.StartAngle = 180.0#
                Poly(6).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(7).Type = Shape.Line.Name
                Poly(7).Line.Endpoint.X = 0.0#
                Poly(7).Line.Endpoint.Y = 0.0#

                ' Same eight-segment rounded outline as the body outline, here sized from AssyRef
                ' and anchored at (halfW − BodyCornerRad, −halfH).
                Loc.X = BodyRect.size.halfW - BodyCornerRad
                Loc.Y = -AssyRef.size.halfH

                LandPatrn.Artworks(nArt) = CreatePoly(LayerNumber.ADT, Loc, DimMod.Top, Poly, ThisDoc.Draft.AsyLn, 0.0#, True, "", False)

                nArt = GetDimArtSize()
                'A Dimension Left
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(nArt).View = "T"
                LandPatrn.DimPts(nArt).PtA.X = -BodyRect.size.halfW
                LandPatrn.DimPts(nArt).PtA.Y = (-BodyRect.size.halfH) + BodyCornerRad
                LandPatrn.DimPts(nArt).PtB.X = -LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y
                LandPatrn.DimPts(nArt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2.0#)
                LandPatrn.DimPts(nArt).Offset = DimMod.Up
                LandPatrn.DimPts(nArt).Extend = DimMod.Lt
                LandPatrn.DimPts(nArt).Orient = DimMod.H
                LandPatrn.DimPts(nArt).Value = "A" & AsyDimenVal

                nArt = GetDimArtSize()
                'B Dimension Right
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(nArt).View = "T"
                LandPatrn.DimPts(nArt).PtA.X = BodyRect.size.halfW - BodyCornerRad
                LandPatrn.DimPts(nArt).PtA.Y = -BodyRect.size.halfH
                LandPatrn.DimPts(nArt).PtB.X = LandPatrn.DimPts(nArt).PtA.X
                LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
                LandPatrn.DimPts(nArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2.0#
                LandPatrn.DimPts(nArt).Offset = DimMod.Up
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "B" & AsyDimenVal
            End If
        End If

        ' Extension lines join each pin to the outline when the pins lie outside the body.
        ' Example: C1 7.5 and a width of 5.0 give x = 1.25, so each line runs 1.25 inward from
        ' ±3.75 to ±2.5 at its own pin's Y.
        If LandPatrn.Dimens.C1 > AssyRef.size.W Then
            'Draw an extension line to the device center to known the device location
            x = Round5((LandPatrn.Dimens.C1 - AssyRef.size.W) / 2.0#)

            'Add line for pin 1, from center of device
            ptA.X = x
            ptA.Y = 0.0#
            Loc.X = (-LandPatrn.Dimens.halfC1)
            Loc.Y = ThisDoc.Comp.Dimens.W1.nom
            If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 And ThisDoc.Comp.Pins.PinPol = 1 Then
                ptA.X += Dx
            End If
            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)
            LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.ADT, Loc, DimMod.Top, ptA, ThisDoc.Draft.AsyLn, "")

            'Add line for pin 2, from center of device
            Loc.X = -Loc.X
            Loc.Y = -Loc.Y
            ptA.X = -x
            If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 And ThisDoc.Comp.Pins.PinPol = 2 Then
                ptA.X -= Dx
            End If
            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)
            LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.ADT, Loc, DimMod.Top, ptA, ThisDoc.Draft.AsyLn, "")
        End If

        'Draw a marker showing the polarity of the device
        If ThisDoc.Comp.Misc.Polarized Then
            ' The polarity marker is a plus of size MarkSize. It is placed at the center of the
            ' first of three candidate windows (PolWin 0, 1, 2) whose free width and height both
            ' reach MarkWin. A chosen center that is not left of −HalfMark is moved next to pin 1
            ' instead.
            Dim PolFound As Boolean
            Dim LeadOfs As Double = Abs(ThisDoc.Comp.Dimens.W1.nom)
            Dim MarkSize, HalfMark, MarkWin As Double
            Dim PolWin(3) As sPolWindow

            If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then
                'If inch or mil units then use a 50 mil marker
                MarkSize = mil2mm(50.0#)
            Else
                'else use 1mm
                MarkSize = 1.0#
            End If
            ' MarkWin is MarkSize + AsyLn/2 + AsyLn. Example: a 1 mm marker with AsyLn 0.1 gives
            ' Round5(1.15).
            MarkWin = Round5(MarkSize + ThisDoc.Draft.AsyLn / 2.0# + ThisDoc.Draft.AsyLn)

            'Shrink the marker to the room inside the body
            If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                ' For a round body, sqrt(halfW²/2) = halfW/√2 is the coordinate of the circle's
                ' 45° point, and halfX1 is taken off that. Example: halfW 2.5 and halfX1 0.8 leave
                ' 1.768 − 0.8 ≈ 0.97. That is below a MarkWin of 1.15, so MarkWin drops to about
                ' 0.97 and MarkSize to about 0.82.
                y = Sqrt(AssyRef.size.halfW ^ 2 / 2.0#) - LandPatrn.Dimens.halfX1
                If MarkWin > y Then
                    MarkWin = y
                    MarkSize = Round5(MarkWin - ThisDoc.Draft.AsyLn / 2.0# - ThisDoc.Draft.AsyLn)
                End If
            Else
                ' Rectangular body: the room is half of what remains after X1 vertically and after
                ' 2·X1 horizontally, each less two line widths. MarkWin shrinks to the smaller of
                ' the two only when it exceeds both.
                y = (AssyRef.size.H - LandPatrn.Dimens.X1) / 2.0# - 2.0# * ThisDoc.Draft.AsyLn
                x = (AssyRef.size.W - 2.0# * LandPatrn.Dimens.X1) / 2.0# - 2.0# * ThisDoc.Draft.AsyLn
                If MarkWin > x And MarkWin > y Then
                    If x < y Then
                        MarkWin = x
                    Else
                        MarkWin = y
                    End If
                    MarkSize = Round5(MarkWin - ThisDoc.Draft.AsyLn / 2.0# - ThisDoc.Draft.AsyLn)
                End If
            End If

            'The marker is too small to be drawn
            If MarkSize < 2.0# * ThisDoc.Draft.AsyLn Then GoTo Exit_CreateRadAsyOtl
            ' This point is reached only when MarkSize is at least 2·AsyLn. The jump just above,
            ' when taken, also skips the assembly land outlines drawn at the end of the routine.
            HalfMark = MarkSize / 2.0#

            'Gap between the lands
            GapRect.size.W = Round5(LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1 - 3.0# * ThisDoc.Draft.AsyLn)
            ' Example: C1 5.0, X1 1.6 and AsyLn 0.1 give a GapRect of 3.1 × 1.9 and a LandsRect
            ' width of 6.9. The LandsRect height adds twice the absolute W1.nom to GapRect's
            ' height.
            GapRect.size.halfW = GapRect.size.W / 2.0#
            GapRect.size.H = Round5(LandPatrn.Dimens.X1 + 3.0# * ThisDoc.Draft.AsyLn)
            GapRect.size.halfH = GapRect.size.H / 2.0#
            'Extents over both lands
            LandsRect.size.W = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1 + 3.0# * ThisDoc.Draft.AsyLn)
            LandsRect.size.halfW = LandsRect.size.W / 2.0#
            LandsRect.size.H = Round5(2.0# * LeadOfs + GapRect.size.H)
            LandsRect.size.halfH = LandsRect.size.H / 2.0#

            ' Windows are set up case by case: W1.nom 0 with a round or a rectangular body, W1.nom
            ' nonzero with room beside the lands, LandsRect at least as tall as the body, or the
            ' final fallback. Across these cases PolWin(0) lies near the left body edge, PolWin(1)
            ' in a band above LandsRect or the gap, and PolWin(2) in the gap or beside the lands.
            If ThisDoc.Comp.Dimens.W1.nom = 0.0# Then
                If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                    ' Unless both pad shapes are circles, the half diagonal sqrt(n² + y²) replaces
                    ' (C1 + X1)/2 as the reach of the lands. Example: C1 5.0 and X1 1.6 give n 3.3
                    ' and y 0.8, so the width becomes about 6.79 plus 3·AsyLn instead of 6.6 plus
                    ' 3·AsyLn.
                    If Not (ThisDoc.Proc.Setting.PadShape = 0 And ThisDoc.Proc.Setting.Pin1Shape = 0) Then
                        'Square lands reach further out at their corners
                        n = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1) / 2.0#
                        y = LandPatrn.Dimens.X1 / 2.0#
                        x = 2.0# * Sqrt(n ^ 2 + y ^ 2)
                        LandsRect.size.W = Round5(x + 3.0# * ThisDoc.Draft.AsyLn)
                        LandsRect.size.halfW = LandsRect.size.W / 2.0#
                    End If
                    ' When neither room test passes and GapRect is at least as tall as the body
                    ' width, the routine exits with no marker and no land outlines. When neither
                    ' passes and GapRect is shorter, setup continues below.
                    If GapRect.size.W > AssyRef.size.W Or LandsRect.size.W < AssyRef.size.W Then
                        'There is room beside or between the lands
                    ElseIf GapRect.size.H >= AssyRef.size.W Then
                        GoTo Exit_CreateRadAsyOtl
                    End If
                    x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                    ' PolWin(0)'s width is half of what the body width, less one line, leaves
                    ' beside LandsRect. Example: body 8.0, AsyLn 0.1 and LandsRect 6.9 give (7.9 −
                    ' 6.9)/2 = 0.5.
                    PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                    PolWin(0).Window.Y = MarkWin
                    PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Loc.Y = 0.0#
                    PolWin(2).Window.X = x
                    PolWin(2).Window.Y = MarkWin
                    ' When the body is wider than the gap, PolWin(2) is narrowed to the gap and
                    ' centered just inside pin 1's land. A band above the lands is also tried: its
                    ' width is the circle's half chord at height LandsRect.halfH + MarkWin, taken
                    ' only when that height is inside the radius.
                    If x > GapRect.size.W Then
                        PolWin(2).Window.X = GapRect.size.W
                        PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                        y = LandsRect.size.halfH + MarkWin
                        If AssyRef.size.halfW > y Then
                            x = Sqrt(AssyRef.size.halfW ^ 2 - y ^ 2) - ThisDoc.Draft.AsyLn
                            PolWin(1).Window.X = x
                            PolWin(1).Window.Y = MarkWin
                            PolWin(1).Loc.X = -x + HalfMark
                            PolWin(1).Loc.Y = LandsRect.size.halfH + HalfMark
                        End If
                    Else
                        PolWin(2).Loc.X = PolWin(0).Loc.X
                    End If
                    PolWin(2).Loc.Y = 0.0#
                ElseIf GapRect.size.W > AssyRef.size.W Or LandsRect.size.W < AssyRef.size.W And GapRect.size.H < AssyRef.size.H Then
                    x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                    PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                    PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 3.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Loc.Y = 0.0#
                    PolWin(2).Window.X = x
                    PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                    If x > GapRect.size.W Then
                        PolWin(2).Window.X = GapRect.size.W
                        PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                    Else
                        PolWin(2).Loc.X = PolWin(0).Loc.X
                    End If
                    PolWin(2).Loc.Y = 0.0#
                    PolWin(1).Window.X = x
                    PolWin(1).Window.Y = AssyRef.size.halfH - LandsRect.size.halfH - ThisDoc.Draft.AsyLn
                    PolWin(1).Loc.X = PolWin(0).Loc.X
                    PolWin(1).Loc.Y = LandsRect.size.halfH + HalfMark
                ElseIf GapRect.size.H < AssyRef.size.H Then
                    ' Square-cornered rectangle with no side room: only the gap window (2) and the
                    ' band above the lands (1) are offered. The band is used only when half the
                    ' rounded height difference is at least one line width.
                    If BodyCornerRad = 0.0# Then
                        x = AssyRef.size.W - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(2).Window.X = x
                        PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        If x > GapRect.size.W Then
                            PolWin(2).Window.X = GapRect.size.W
                            PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                        Else
                            PolWin(2).Loc.X = -AssyRef.size.halfW + HalfMark + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn
                        End If
                        PolWin(2).Loc.Y = 0.0#
                        y = RoundOff(AssyRef.size.H - GapRect.size.H, ThisDoc.Proc.Setting.XYrnd) / 2.0#
                        If y >= ThisDoc.Draft.AsyLn Then
                            PolWin(1).Window.X = x
                            PolWin(1).Window.Y = AssyRef.size.halfH - LandsRect.size.halfH - ThisDoc.Draft.AsyLn
                            PolWin(1).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                            PolWin(1).Loc.Y = LandsRect.size.halfH + HalfMark
                        End If
                    Else
                        ' Rounded corners: a left strip is also offered, and the band above is
                        ' kept only when half the rounded height difference reaches BodyCornerRad.
                        x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                        PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                        PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.Y = 0.0#
                        PolWin(2).Window.X = x
                        PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        If x > GapRect.size.W Then
                            PolWin(2).Window.X = GapRect.size.W
                            PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                        Else
                            PolWin(2).Loc.X = PolWin(0).Loc.X
                        End If
                        PolWin(2).Loc.Y = 0.0#
                        y = RoundOff(AssyRef.size.H - GapRect.size.H, ThisDoc.Proc.Setting.XYrnd) / 2.0#
                        If y >= BodyCornerRad Then
                            PolWin(1).Window.X = x
                            PolWin(1).Window.Y = AssyRef.size.halfH - LandsRect.size.halfH - ThisDoc.Draft.AsyLn
                            PolWin(1).Loc.X = PolWin(0).Loc.X
                            PolWin(1).Loc.Y = LandsRect.size.halfH + HalfMark
                        End If
                    End If
                Else
                    ' GapRect here is not shorter than the body. x = 4·AsyLn is the gap width
                    ' needed; with side room too, windows 0 and 2 are set as in the other cases.
                    ' Without side room, PolWin(2) alone is used, confined to half the gap and
                    ' moved against the top edge when its height is under MarkWin.
                    x = 2.0# * (ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn)
                    If GapRect.size.W > x And LandsRect.size.W < AssyRef.size.W Then
                        x = AssyRef.size.W - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                        PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.Y = 0.0#
                        PolWin(2).Window.X = x
                        PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        If x > GapRect.size.W Then
                            PolWin(2).Window.X = GapRect.size.W
                            PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                        Else
                            PolWin(2).Loc.X = PolWin(0).Loc.X
                        End If
                        PolWin(2).Loc.Y = 0.0#
                    ElseIf GapRect.size.W > x Then
                        x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                        PolWin(2).Window.X = x
                        PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn - Abs(2.0# * ThisDoc.Comp.Dimens.W1.nom)
                        PolWin(2).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                        If PolWin(2).Window.Y < MarkWin Then
                            PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                            PolWin(2).Loc.Y = AssyRef.size.halfH - HalfMark - 2.0# * ThisDoc.Draft.AsyLn
                        End If
                        If x > GapRect.size.halfW Then
                            PolWin(2).Window.X = GapRect.size.halfW
                            PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                        Else
                            PolWin(2).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                        End If
                    End If
                End If
            ElseIf GapRect.size.W > AssyRef.size.W Or LandsRect.size.W < AssyRef.size.W And LandsRect.size.H < AssyRef.size.halfH Then
                ' Pins offset in Y (W1.nom ≠ 0) with side room: windows shift by W1.nom. PolWin(1)
                ' goes to the −Y side of the gap when "body wider than C1" and "W1.nom > 0" are
                ' both true or both false, and to the +Y side otherwise, offset by LeadOfs.
                x = AssyRef.size.W - 2.0# * ThisDoc.Draft.AsyLn
                PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                PolWin(0).Window.Y = ThisDoc.Comp.Dimens.W1.nom + AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                PolWin(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                PolWin(2).Window.X = x
                PolWin(2).Window.Y = ThisDoc.Comp.Dimens.W1.nom + AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                If x > GapRect.size.W Then
                    PolWin(2).Window.X = GapRect.size.W
                    PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                Else
                    PolWin(2).Loc.X = PolWin(0).Loc.X
                End If
                PolWin(2).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                PolWin(1).Window.X = x
                PolWin(1).Loc.X = PolWin(0).Loc.X
                PolWin(1).Window.Y = LeadOfs + AssyRef.size.halfH - GapRect.size.halfH - ThisDoc.Draft.AsyLn
                If BodyRect.size.W > LandPatrn.Dimens.C1 Then
                    If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                        PolWin(1).Loc.Y = -GapRect.size.halfH - HalfMark + LeadOfs
                    Else
                        PolWin(1).Loc.Y = GapRect.size.halfH + HalfMark - LeadOfs
                    End If
                ElseIf ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                    PolWin(1).Loc.Y = GapRect.size.halfH + HalfMark - LeadOfs
                Else
                    PolWin(1).Loc.Y = -GapRect.size.halfH - HalfMark + LeadOfs
                End If
            ElseIf LandsRect.size.H >= AssyRef.size.H Then
                ' LandsRect is at least as tall as the body. The sub-cases differ by square
                ' corners, a body wider than LandsRect, or neither. A window shifted by W1.nom
                ' that ends up shorter than MarkWin is moved against the top edge at full height.
                If BodyCornerRad = 0.0# Then
                    x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                    PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                    PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn - Abs(2.0# * ThisDoc.Comp.Dimens.W1.nom)
                    PolWin(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                    If PolWin(0).Window.Y < MarkWin Then
                        PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.Y = AssyRef.size.halfH - HalfMark - 2.0# * ThisDoc.Draft.AsyLn
                    End If
                    PolWin(2).Window.X = x
                    PolWin(2).Window.Y = PolWin(0).Window.Y
                    If x > GapRect.size.halfW Then
                        PolWin(2).Window.X = GapRect.size.W
                        PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                    Else
                        PolWin(2).Loc.X = PolWin(0).Loc.X
                    End If
                    PolWin(2).Loc.Y = PolWin(0).Loc.Y
                    PolWin(1).Window.X = x
                    PolWin(1).Loc.X = PolWin(0).Loc.X
                    PolWin(1).Window.Y = LeadOfs + AssyRef.size.halfH - GapRect.size.halfH - ThisDoc.Draft.AsyLn
                    If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                        PolWin(1).Loc.Y = -GapRect.size.halfH - HalfMark + LeadOfs
                    Else
                        PolWin(1).Loc.Y = GapRect.size.halfH + HalfMark - LeadOfs
                    End If
                ElseIf AssyRef.size.W > LandsRect.size.W Then
                    x = AssyRef.size.W - ThisDoc.Draft.AsyLn
                    PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                    PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn - Abs(2.0# * ThisDoc.Comp.Dimens.W1.nom)
                    PolWin(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                    If PolWin(0).Window.Y < MarkWin Then
                        PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(0).Loc.Y = AssyRef.size.halfH - HalfMark - 2.0# * ThisDoc.Draft.AsyLn
                    End If
                    PolWin(2).Window.X = x
                    PolWin(2).Window.Y = PolWin(0).Window.Y
                    If x > GapRect.size.halfW Then
                        PolWin(2).Window.X = GapRect.size.W
                        PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                    Else
                        PolWin(2).Loc.X = PolWin(0).Loc.X
                    End If
                    PolWin(2).Loc.Y = PolWin(0).Loc.Y
                    PolWin(1).Window.X = x
                    PolWin(1).Loc.X = PolWin(0).Loc.X
                    PolWin(1).Window.Y = LeadOfs + AssyRef.size.halfH - GapRect.size.halfH - ThisDoc.Draft.AsyLn
                    If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                        PolWin(1).Loc.Y = -GapRect.size.halfH - HalfMark + LeadOfs
                    Else
                        PolWin(1).Loc.Y = GapRect.size.halfH + HalfMark - LeadOfs
                    End If
                Else
                    ' Body no wider than LandsRect: only PolWin(2) is offered. Its Y is set from
                    ' LeadOfs or from the top edge, then flipped when W1.nom is negative.
                    x = AssyRef.size.W - 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(2).Window.X = x
                    PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn - Abs(2.0# * ThisDoc.Comp.Dimens.W1.nom)
                    PolWin(2).Loc.Y = LeadOfs
                    If PolWin(2).Window.Y < MarkWin Then
                        PolWin(2).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                        PolWin(2).Loc.Y = AssyRef.size.halfH - HalfMark - 2.0# * ThisDoc.Draft.AsyLn
                    End If
                    If ThisDoc.Comp.Dimens.W1.nom < 0.0# Then
                        PolWin(2).Loc.Y = -PolWin(2).Loc.Y
                    End If
                    If x > GapRect.size.halfW Then
                        PolWin(2).Window.X = GapRect.size.halfW
                        PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                    Else
                        PolWin(2).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                    End If
                End If
            Else
                ' Fallback: LandsRect is shorter than the body, so PolWin(1) is the band between
                ' the top of LandsRect and the top edge of the body.
                x = AssyRef.size.W - 2.0# * ThisDoc.Draft.AsyLn
                PolWin(0).Window.X = (x - LandsRect.size.W) / 2.0#
                PolWin(0).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn - Abs(2.0# * ThisDoc.Comp.Dimens.W1.nom)
                PolWin(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom
                If PolWin(0).Window.Y < MarkWin Then
                    PolWin(0).Window.Y = AssyRef.size.H - 2.0# * ThisDoc.Draft.AsyLn
                    PolWin(0).Loc.Y = AssyRef.size.halfH - HalfMark - 2.0# * ThisDoc.Draft.AsyLn
                End If
                PolWin(2).Window.X = x
                PolWin(2).Window.Y = PolWin(0).Window.Y
                If x > GapRect.size.W Then
                    PolWin(2).Window.X = GapRect.size.W
                    PolWin(2).Loc.X = -LandPatrn.Dimens.halfC1 + HalfMark + LandPatrn.Dimens.halfX1 + ThisDoc.Draft.AsyLn + ThisDoc.Draft.AsyLn / 2.0#
                Else
                    PolWin(2).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                End If
                PolWin(2).Loc.Y = PolWin(0).Loc.Y
                PolWin(1).Window.X = x
                PolWin(1).Window.Y = AssyRef.size.halfH - LandsRect.size.halfH - ThisDoc.Draft.AsyLn
                PolWin(1).Loc.X = -AssyRef.size.halfW + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                PolWin(1).Loc.Y = LandsRect.size.halfH + HalfMark
            End If

            'Use the first window that is large enough for the marker
            PolFound = False
            n = MarkWin / 2.0#
            ' Windows are tested in the order 0, 1, 2, and the first with both extents at least
            ' MarkWin gives the marker center (x, y). An entry that was never filled has zero
            ' extents, and MarkWin is positive at this point, so such an entry never qualifies.
            If Not (PolWin(0).Window.X < MarkWin Or PolWin(0).Window.Y < MarkWin) Then
                PolFound = True
                x = PolWin(0).Loc.X
                y = PolWin(0).Loc.Y
            ElseIf Not (PolWin(1).Window.X < MarkWin Or PolWin(1).Window.Y < MarkWin) Then
                PolFound = True
                x = PolWin(1).Loc.X
                y = PolWin(1).Loc.Y
            ElseIf Not (PolWin(2).Window.X < MarkWin Or PolWin(2).Window.Y < MarkWin) Then
                PolFound = True
                x = PolWin(2).Loc.X
                y = PolWin(2).Loc.Y
            End If

            ' Any center at X ≥ −HalfMark is replaced by a spot beside pin 1: X = −halfC1 and |Y|
            ' = halfX1 + HalfMark + 2·AsyLn, shifted by W1.nom. Example: halfX1 0.8, HalfMark 0.5
            ' and AsyLn 0.1 give 1.5 before the shift.
            If x >= -HalfMark Then
                'Place the marker next to pin 1
                PolFound = True
                x = -LandPatrn.Dimens.halfC1
                y = LandPatrn.Dimens.halfX1 + HalfMark + 2.0# * ThisDoc.Draft.AsyLn
                If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                    y = -y + ThisDoc.Comp.Dimens.W1.nom
                Else
                    y -= ThisDoc.Comp.Dimens.W1.nom
                End If
            End If

            ' The horizontal stroke starts HalfMark left of the center and runs MarkSize; the
            ' vertical stroke starts HalfMark below the center. With Pin1Loc 2 or PinPol 2 the
            ' plus is mirrored in X, and also in Y when W1.nom is nonzero.
            If PolFound Then
                'Horizontal line of the plus sign
                Loc.X = Round5(x - HalfMark)
                Loc.Y = Round5(y)
                ptA.X = MarkSize
                ptA.Y = 0.0#
                If ThisDoc.Comp.Pins.Pin1Loc = 2 Or ThisDoc.Comp.Pins.PinPol = 2 Then
                    Loc.X = -Loc.X
                    ptA.X = -ptA.X
                    If ThisDoc.Comp.Dimens.W1.nom <> 0.0# Then
                        Loc.Y = -Loc.Y
                    End If
                End If
                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.ADT, Loc, DimMod.Top, ptA, ThisDoc.Draft.AsyLn, "")

                'Vertical line of the plus sign
                Loc.X = Round5(x)
                Loc.Y = Round5(y - HalfMark)
                ptA.X = 0.0#
                ptA.Y = MarkSize
                If ThisDoc.Comp.Pins.Pin1Loc = 2 Or ThisDoc.Comp.Pins.PinPol = 2 Then
                    Loc.X = -Loc.X
                    If ThisDoc.Comp.Dimens.W1.nom <> 0.0# Then
                        Loc.Y = -Loc.Y
                        ptA.Y = -ptA.Y
                    End If
                End If
                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.ADT, Loc, DimMod.Top, ptA, ThisDoc.Draft.AsyLn, "")
            End If
        End If

        '************************************************************************************************
        ' Draw the lands as an outline on the assembly layer
        '..........................................
        Asy.D = LandPatrn.Dimens.X1 - ThisDoc.Draft.AsyLn
        BodyRect.size.H = Asy.D
        BodyRect.size.W = Asy.D
        ' Land outlines use X1 − AsyLn as both circle diameter and square side, and are drawn only
        ' when LandsOnAssembly is 2. Pin 1 uses Pin1Shape and pin 2 uses PadShape; shape 1 is
        ' drawn as a square and any other value as a circle.
        If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
            For PinNo = 1 To 2
                Loc.X = LandPatrn.Pins(PinNo).Loc.X
                Loc.Y = LandPatrn.Pins(PinNo).Loc.Y

                If PinNo = 1 Then
                    PadShp = ThisDoc.Proc.Setting.Pin1Shape
                Else
                    PadShp = ThisDoc.Proc.Setting.PadShape
                End If

                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                If PadShp = 1 Then
                    LandPatrn.Artworks(nArt) = CreateRect(LayerNumber.ADT, Loc, DimMod.Top, BodyRect, ThisDoc.Draft.AsyLn, "", False)
                Else
                    LandPatrn.Artworks(nArt) = CreateCircle(LayerNumber.ADT, Loc, DimMod.Top, Asy, ThisDoc.Draft.AsyLn, "", False)
                End If

                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                If PadShp = 1 Then
                    LandPatrn.Artworks(nArt) = CreateRect(LayerNumber.ADT, Loc, DimMod.Top, BodyRect, ThisDoc.Draft.AsyLn, "", False)
                Else
                    LandPatrn.Artworks(nArt) = CreateCircle(LayerNumber.ADT, Loc, DimMod.Top, Asy, ThisDoc.Draft.AsyLn, "", False)
                End If
            Next
        End If

        nArt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(nArt)

Exit_CreateRadAsyOtl:
    End Sub

    ''' <summary>
    ''' Builds the goal layer. Goals(0) is the nominal body: a D1.nom circle, or an A.nom × B.nom
    ''' rectangle with BodyCornerRad corners. CreateGoals then adds one goal per pin, sized as a
    ''' d2.nom square at each LandPatrn pin location, with a circle symbol for round leads and a
    ''' rectangle symbol for LeadShp 1.
    ''' </summary>
    Private Sub AddRadGoals()
        Dim nArt As Integer
        Dim SolBdy As LPCore.Data.Structures.sCirc
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim SolRect As LPCore.Data.Structures.sRect
        Dim PinSym As String

        'The "goal" marker and the goal layer
        nArt = 0

        ' Goals restarts at index 0 on every layout. Only slot 0 is filled in this routine; the
        ' per-pin goals come from CreateGoals.
        ReDim Preserve LandPatrn.Goals(nArt)

        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Center Lead
            SolBdy.D = ThisDoc.Comp.Dimens.D1.nom
            Loc.X = 0.0#
            Loc.Y = 0.0#

            LandPatrn.Goals(nArt) = CreateCircle(LayerNumber.Goal, Loc, DimMod.Top, SolBdy, 0.0#, "", False)
        Else
            SolRect.size.H = ThisDoc.Comp.Dimens.B.nom
            SolRect.size.halfH = SolRect.size.H / 2.0#
            SolRect.size.W = ThisDoc.Comp.Dimens.A.nom
            SolRect.size.halfW = SolRect.size.W / 2.0#

            If BodyCornerRad = 0.0# Then
                'No radius corners, just a square outline
                Loc.X = 0.0#
                Loc.Y = 0.0#
                LandPatrn.Goals(nArt) = CreateRect(LayerNumber.Goal, Loc, DimMod.Top, SolRect, 0.0#, "", False)
            Else
                'Draw the outline with rounded corners
                Loc.X = SolRect.size.halfW - BodyCornerRad
                ' The anchor (halfW − r, −B.half) matches the other rounded outlines. B.half comes
                ' from CalcHalf of B.nom in CalcRadial, the same value that sets SolRect's height.
                Loc.Y = -ThisDoc.Comp.Dimens.B.half
                Dim Poly(7) As LPCore.Data.Structures.sPlySgmnt

                Poly(0).Type = Shape.Circ.Name
                Poly(0).Circ.D = 2.0# * BodyCornerRad
                Poly(0).Circ.StartAngle = 90.0#
                Poly(0).Circ.Sweep = -90.0#
                Poly(1).Type = Shape.Line.Name
                Poly(1).Line.Endpoint.X = BodyCornerRad
                Poly(1).Line.Endpoint.Y = SolRect.size.H - BodyCornerRad
                Poly(2).Type = Shape.Circ.Name
                Poly(2).Circ.D = Poly(0).Circ.D
                Poly(2).Circ.StartAngle = 0.0#
                Poly(2).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(3).Type = Shape.Line.Name
                Poly(3).Line.Endpoint.X = (-SolRect.size.W) + Poly(0).Circ.D
                Poly(3).Line.Endpoint.Y = SolRect.size.H
                Poly(4).Type = Shape.Circ.Name
                Poly(4).Circ.D = Poly(0).Circ.D
                Poly(4).Circ.StartAngle = 270.0#
                Poly(4).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(5).Type = Shape.Line.Name
                Poly(5).Line.Endpoint.X = Poly(3).Line.Endpoint.X - BodyCornerRad
                Poly(5).Line.Endpoint.Y = BodyCornerRad
                Poly(6).Type = Shape.Circ.Name
                Poly(6).Circ.D = Poly(0).Circ.D
                Poly(6).Circ.StartAngle = 180.0#
                Poly(6).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(7).Type = Shape.Line.Name
                Poly(7).Line.Endpoint.X = 0.0#
                Poly(7).Line.Endpoint.Y = 0.0#

                LandPatrn.Goals(nArt) = CreatePoly(LayerNumber.Goal, Loc, DimMod.Top, Poly, 0.0#, 0.0#, True, "", False)
            End If
        End If

        If ThisDoc.Comp.Misc.LeadShp = 0 Then
            PinSym = Shape.Circ.sym
        Else
            PinSym = Shape.Rect.sym
        End If

        'Size both the goals for pin 1 and pin 2
        'make the goal a square of the lead dimension
        SolRect.size.W = ThisDoc.Comp.Dimens.d2.nom
        SolRect.size.H = SolRect.size.W

        'Goal for each pin for radial devices
        Loc.X = LandPatrn.Pins(1).Loc.X
        Loc.Y = LandPatrn.Pins(1).Loc.Y
        CreateGoals(Loc, PinSym, SolRect.size, 0)

        Loc.X = LandPatrn.Pins(2).Loc.X
        Loc.Y = LandPatrn.Pins(2).Loc.Y
        CreateGoals(Loc, PinSym, SolRect.size, 0)
    End Sub

    ''' <summary>
    ''' Top view on the Comp layer: the nominal body outline, plus lead stubs drawn from the body
    ''' edge to each pin when the pins lie outside the body. When the pins are inside but within one
    ''' lead size of the edge, short arcs of lead width bridge to the body instead.
    ''' </summary>
    Private Sub AddRadCompTop()
        Dim CompArtSz As Integer
        Dim CompCirc As LPCore.Data.Structures.sCirc
        Dim CompRect As LPCore.Data.Structures.sRect
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim y1 As Double


        ' The slot reserved here is filled by the body outline, and the stubs or arcs append
        ' further slots.
        CompArtSz = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompArtSz)

        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'Round Radial
            CompCirc.D = ThisDoc.Comp.Dimens.D1.nom
            CompCirc.R = CompCirc.D / 2.0#

            ' Loc is still zero at this point, so the circle is centered on the origin.
            LandPatrn.Comp(CompArtSz) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Top, CompCirc, 0.0#, "", False)

            'Handle body goes outside the pin width
            Dim Chord As Double = Sqrt(CompCirc.R ^ 2 - ThisDoc.Comp.Dimens.d2.half ^ 2)
            ' n is the sagitta of the body circle over a chord one lead wide: R − sqrt(R² −
            ' d2.half²). Example: D1.nom 5.0 and d2.half 0.25 give 2.5 − 2.4875 = 0.0125.
            n = CompCirc.R - Chord

            If LandPatrn.Dimens.C1 > ThisDoc.Comp.Dimens.D1.nom Then
                Loc.X = ThisDoc.Comp.Dimens.D1.half - n
                Loc.Y = LandPatrn.Pins(2).Loc.Y + ThisDoc.Comp.Dimens.d2.half

                ' The stub runs y1 = n + (C1 − D1.nom)/2 along the top edge of pin 2's lead, turns
                ' through a half circle of lead diameter, and returns along the lower edge.
                ' Example: C1 7.5 and D1.nom 5.0 with n 0.0125 give y1 ≈ 1.26.
                y1 = n + ((LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.D1.nom) / 2.0#)
                Dim Poly(2) As LPCore.Data.Structures.sPlySgmnt

                Poly(0).Type = Shape.Line.Name
                Poly(0).Line.Endpoint.X = y1
                Poly(0).Line.Endpoint.Y = 0.0#
                Poly(1).Type = Shape.Circ.Name
                Poly(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
                Poly(1).Circ.StartAngle = 270.0#
                Poly(1).Circ.Sweep = 180.0#
                Poly(2).Type = Shape.Line.Name
                Poly(2).Line.Endpoint.X = 0.0#
                Poly(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.d2.nom

                CompArtSz = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(CompArtSz)
                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Poly, 0, 0.0#, False, "", False)

                ' Pin 1's stub starts at the mirrored X and at the lower edge of its lead. It
                ' reuses the same segments, with 180.0 passed where pin 2's call passed 0.0.
                Loc.X = -Loc.X
                Loc.Y = LandPatrn.Pins(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
                CompArtSz = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(CompArtSz)
                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Poly, 0, 180.0#, False, "", False)
            Else
                'Check if device does not fit in the footprint
                If LandPatrn.Dimens.C1 + ThisDoc.Comp.Dimens.d2.nom > ThisDoc.Comp.Dimens.A.nom Then
                    'Draw arc with width the same as the lead to bridge the gap
                    CompCirc.D = ThisDoc.Comp.Dimens.d2.nom
                    CompCirc.R = CompCirc.D / 2.0#
                    ' For a round body A.nom equals D1.nom, since A was copied from D1 in
                    ' CalcRadial. y1 is the pin-to-edge distance less half the sagitta. The
                    ' lead-diameter arc sweeps 2·ATan2(y1, y) and is centered on 0° for pin 2 and
                    ' 180° for pin 1.
                    y1 = (ThisDoc.Comp.Dimens.D1.nom - LandPatrn.Dimens.C1 - n) / 2
                    y = Sqrt(CompCirc.R ^ 2 - y1 ^ 2)
                    CompCirc.Sweep = 2.0# * Calculations.ATan2(y1, y)
                    CompCirc.StartAngle = 360.0# - CompCirc.Sweep / 2.0#

                    Loc.X = LandPatrn.Dimens.halfC1
                    Loc.Y = LandPatrn.Pins(2).Loc.Y
                    CompArtSz = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(CompArtSz)
                    LandPatrn.Comp(CompArtSz) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Top, CompCirc, 0.0#, "", False)

                    Loc.X = -Loc.X
                    Loc.Y = LandPatrn.Pins(1).Loc.Y
                    CompCirc.StartAngle = 180.0# - CompCirc.Sweep / 2.0#
                    CompArtSz = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(CompArtSz)
                    LandPatrn.Comp(CompArtSz) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Top, CompCirc, 0.0#, "", False)
                End If
            End If
        Else
            'Rectangle device
            CompRect.size.H = ThisDoc.Comp.Dimens.B.nom
            CompRect.size.halfH = CompRect.size.H / 2.0#
            CompRect.size.W = ThisDoc.Comp.Dimens.A.nom
            CompRect.size.halfW = CompRect.size.W / 2.0#

            If BodyCornerRad = 0.0# Then
                'No radius corners, just a square outline
                Loc.X = 0.0#
                Loc.Y = 0.0#
                ' CompArtSz still holds the slot reserved at the top of the routine, so a
                ' square-cornered body fills it directly.
                LandPatrn.Comp(CompArtSz) = CreateRect(LayerNumber.Comp, Loc, DimMod.Top, CompRect, 0.0#, "", False)
            Else
                Loc.X = CompRect.size.halfW - BodyCornerRad
                Loc.Y = -ThisDoc.Comp.Dimens.B.half
                'Draw the outline with rounded corners

                Dim Poly(7) As LPCore.Data.Structures.sPlySgmnt
                Poly(0).Type = Shape.Circ.Name
                Poly(0).Circ.D = 2.0# * BodyCornerRad
                Poly(0).Circ.StartAngle = 90.0#
                Poly(0).Circ.Sweep = -90.0#
                Poly(1).Type = Shape.Line.Name
                Poly(1).Line.Endpoint.X = BodyCornerRad
                Poly(1).Line.Endpoint.Y = CompRect.size.H - BodyCornerRad
                Poly(2).Type = Shape.Circ.Name
                Poly(2).Circ.D = Poly(0).Circ.D
                Poly(2).Circ.StartAngle = 0.0#
                Poly(2).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(3).Type = Shape.Line.Name
                Poly(3).Line.Endpoint.X = (-CompRect.size.W) + Poly(0).Circ.D
                Poly(3).Line.Endpoint.Y = CompRect.size.H
                Poly(4).Type = Shape.Circ.Name
                Poly(4).Circ.D = Poly(0).Circ.D
                Poly(4).Circ.StartAngle = 270.0#
                Poly(4).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(5).Type = Shape.Line.Name
                Poly(5).Line.Endpoint.X = Poly(3).Line.Endpoint.X - BodyCornerRad
                Poly(5).Line.Endpoint.Y = BodyCornerRad
                Poly(6).Type = Shape.Circ.Name
                Poly(6).Circ.D = Poly(0).Circ.D
                Poly(6).Circ.StartAngle = 180.0#
                Poly(6).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(7).Type = Shape.Line.Name
                Poly(7).Line.Endpoint.X = 0.0#
                Poly(7).Line.Endpoint.Y = 0.0#

                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Poly, 0.0#, 0.0#, True, "", False)
            End If

            ' Same stub and bridge logic as the round branch, using A.nom in place of D1.nom and
            ' with no sagitta term, because the body edge is straight.
            If LandPatrn.Dimens.C1 > ThisDoc.Comp.Dimens.A.nom Then
                'Draw an outline to represent the actual body width of the device
                Loc.X = ThisDoc.Comp.Dimens.A.half
                Loc.Y = LandPatrn.Pins(2).Loc.Y + ThisDoc.Comp.Dimens.d2.half

                y1 = (LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.A.nom) / 2.0#
                Dim Poly(2) As LPCore.Data.Structures.sPlySgmnt

                Poly(0).Type = Shape.Line.Name
                Poly(0).Line.Endpoint.X = y1
                Poly(0).Line.Endpoint.Y = 0.0#
                Poly(1).Type = Shape.Circ.Name
                Poly(1).Circ.D = ThisDoc.Comp.Dimens.d2.nom
                Poly(1).Circ.StartAngle = 270.0#
                Poly(1).Circ.Sweep = 180.0#
                Poly(2).Type = Shape.Line.Name
                Poly(2).Line.Endpoint.X = 0.0#
                Poly(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.d2.nom

                CompArtSz = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(CompArtSz)
                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Poly, 0, 0.0#, False, "", False)

                Loc.X = -Loc.X
                Loc.Y = LandPatrn.Pins(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
                CompArtSz = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(CompArtSz)
                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Top, Poly, 0, 180.0#, False, "", False)
            Else
                'Check if device does not fit in the footprint
                If LandPatrn.Dimens.C1 + ThisDoc.Comp.Dimens.d2.nom > ThisDoc.Comp.Dimens.A.nom Then
                    'Draw arc with width the same as the lead to bridge the gap
                    CompCirc.D = ThisDoc.Comp.Dimens.d2.nom
                    CompCirc.R = CompCirc.D / 2.0#
                    y1 = (ThisDoc.Comp.Dimens.A.nom - LandPatrn.Dimens.C1) / 2.0
                    y = Sqrt(CompCirc.R ^ 2 - y1 ^ 2)
                    CompCirc.Sweep = 2.0# * Calculations.ATan2(y1, y)
                    CompCirc.StartAngle = 360.0# - CompCirc.Sweep / 2.0#

                    Loc.X = LandPatrn.Dimens.halfC1
                    Loc.Y = LandPatrn.Pins(2).Loc.Y
                    CompArtSz = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(CompArtSz)
                    LandPatrn.Comp(CompArtSz) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Top, CompCirc, 0.0#, "", False)

                    Loc.X = -Loc.X
                    Loc.Y = LandPatrn.Pins(1).Loc.Y
                    CompCirc.StartAngle = 180.0# - CompCirc.Sweep / 2.0#
                    CompArtSz = GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(CompArtSz)
                    LandPatrn.Comp(CompArtSz) = CreateCircle(LayerNumber.Comp, Loc, DimMod.Top, CompCirc, 0.0#, "", False)
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Front view on the Comp layer. The body is drawn from LenThruBoard + K.min, with a height of
    ''' H1.max − K.min. The leads are bent through DrawRadLead or drawn straight. Round LEDs get a
    ''' base rectangle and a domed top, BodyStyle 1 a plain rectangle, and anything else the rounded
    ''' eight-segment outline. Dimensions A (rectangular only), K, H and L and a board line are then
    ''' added.
    ''' </summary>
    Private Sub AddRadCompFront()
        Dim CompArtSz As Integer
        Dim Loc, ptA As LPCore.Data.Structures.sLoc
        Dim CompRect As LPCore.Data.Structures.sRect
        Dim Pol() As LPCore.Data.Structures.sPlySgmnt


        'Draw primary Component Front view object
        CompRect.size.H = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        CompRect.size.halfH = CompRect.size.H / 2.0#
        CompRect.size.W = ThisDoc.Comp.Dimens.A.nom
        CompRect.size.halfW = CompRect.size.W / 2.0#

        CompArtSz = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompArtSz)

        If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 Then
            'center radial LED body has the cathode mark on the flat
            Dim x1 As Double = ThisDoc.Comp.Dimens.D1.half * Cosin(30.0#)
            CompRect.size.H = ThisDoc.Comp.Dimens.d2.max
            CompRect.size.halfH = CompRect.size.H / 2.0#
            CompRect.size.W = ThisDoc.Comp.Dimens.D1.nom
            CompRect.size.halfW = CompRect.size.W / 2.0#
            Loc.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfH

            CompArtSz = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(CompArtSz)

            LandPatrn.Comp(CompArtSz) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, CompRect, 0.0#, "", False)

            Loc.X = -x1
            Loc.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.H

            ReDim Pol(2)
            Pol(0).Type = Shape.Line.Name
            Pol(0).Line.Endpoint.X = 0.0#
            Pol(0).Line.Endpoint.Y = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min - CompRect.size.H - x1
            Pol(1).Type = Shape.Circ.Name
            Pol(1).Circ.D = 2.0# * x1
            Pol(1).Circ.StartAngle = 180.0#
            Pol(1).Circ.Sweep = 180.0#
            Pol(2).Type = Shape.Line.Name
            Pol(2).Line.Endpoint.X = Pol(1).Circ.D
            Pol(2).Line.Endpoint.Y = 0.0#

            CompArtSz = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(CompArtSz)

            LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Front, Pol, 0, 0.0#, True, "", False)
        Else
            If ThisDoc.Comp.Misc.BodyStyle = 1 Then
                'Square body
                Loc.X = 0.0#
                Loc.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfH
                LandPatrn.Comp(CompArtSz) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, CompRect, 0.0#, "", False)
            Else
                ' Rounded outline anchored at the body's lower edge (LenThruBoard + K.min), with
                ' the same segment pattern as in the top view.
                Loc.X = CompRect.size.halfW - BodyCornerRad
                Loc.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min

                ReDim Pol(7)
                Pol(0).Type = Shape.Circ.Name
                Pol(0).Circ.D = 2.0# * BodyCornerRad
                Pol(0).Circ.StartAngle = 90.0#
                Pol(0).Circ.Sweep = -90.0#
                Pol(1).Type = Shape.Line.Name
                Pol(1).Line.Endpoint.X = BodyCornerRad
                Pol(1).Line.Endpoint.Y = CompRect.size.H - BodyCornerRad
                Pol(2).Type = Shape.Circ.Name
                Pol(2).Circ.D = Pol(0).Circ.D
                Pol(2).Circ.StartAngle = 0.0#
                Pol(2).Circ.Sweep = Pol(0).Circ.Sweep
                Pol(3).Type = Shape.Line.Name
                Pol(3).Line.Endpoint.X = (-CompRect.size.W) + Pol(0).Circ.D
                Pol(3).Line.Endpoint.Y = CompRect.size.H
                Pol(4).Type = Shape.Circ.Name
                Pol(4).Circ.D = Pol(0).Circ.D
                Pol(4).Circ.StartAngle = 270.0#
                Pol(4).Circ.Sweep = Pol(0).Circ.Sweep
                Pol(5).Type = Shape.Line.Name
                Pol(5).Line.Endpoint.X = Pol(3).Line.Endpoint.X - BodyCornerRad
                Pol(5).Line.Endpoint.Y = BodyCornerRad
                Pol(6).Type = Shape.Circ.Name
                Pol(6).Circ.D = Pol(0).Circ.D
                Pol(6).Circ.StartAngle = 180.0#
                Pol(6).Circ.Sweep = Pol(0).Circ.Sweep
                Pol(7).Type = Shape.Line.Name
                Pol(7).Line.Endpoint.X = 0.0#
                Pol(7).Line.Endpoint.Y = 0.0#

                LandPatrn.Comp(CompArtSz) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Front, Pol, 0, 0.0#, True, "", False)
            End If
        End If

        'Draw the Left lead
        Loc.X = -LandPatrn.Dimens.halfC1
        'Define the lead by creating an object with the dimensions of the thru board
        If BendAngle > 0.0# Then
            ' Bent leads start half a lead size in from pin 1's center (−halfC1 + d2.half) at Y 0.
            ' The right lead is drawn at the mirrored X with Mirror set.
            Loc.Y = 0.0#
            Loc.X = Loc.X + ThisDoc.Comp.Dimens.d2.half
            'Lead has a bend radius
            y = LenThruBoard + LeadExt

            'Draw left lead
            DrawRadLead(Loc, 0, False)

            'Draw right lead
            Loc.X = -Loc.X
            DrawRadLead(Loc, 0, True)
        Else
            'Lead is straight
            CompRect.size.H = LenThruBoard + ThisDoc.Comp.Dimens.K.min
            CompRect.size.W = ThisDoc.Comp.Dimens.d2.nom  'The end of the lead is the lead diameter
            ' Straight leads are rectangles d2.nom wide that reach from Y 0 to the body bottom,
            ' centered at half that height. Example: LenThruBoard 2.0 and K.min 3.0 give a lead
            ' 5.0 tall centered at 2.5.
            Loc.Y = CompRect.size.H / 2.0#

            CompArtSz = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(CompArtSz)
            LandPatrn.Comp(CompArtSz) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, CompRect, 0.0#, "", False)
            Loc.X = -Loc.X
            CompArtSz = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(CompArtSz)
            LandPatrn.Comp(CompArtSz) = CreateRect(LayerNumber.Comp, Loc, DimMod.Front, CompRect, 0.0#, "", False)
        End If

        If ThisDoc.Comp.Misc.BodyStyle <> 0 Then
            'Add A Dimension (only for rectangular radials)
            n = -LenThruBoard - ThisDoc.Comp.Dimens.H1.max
            ' Dimension points in this view use the negated Y of the art: n is the negated body
            ' top. The A dimension moves by BodyCornerRad on rounded bodies so it lands on the
            ' straight sides.
            If ThisDoc.Comp.Misc.BodyStyle = 1 Then
                y = n
            Else
                y = n + BodyCornerRad
            End If

            CompArtSz = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(CompArtSz)
            LandPatrn.DimPts(CompArtSz).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(CompArtSz).View = DimMod.Front
            LandPatrn.DimPts(CompArtSz).PtA.X = -ThisDoc.Comp.Dimens.A.half
            LandPatrn.DimPts(CompArtSz).PtA.Y = y
            LandPatrn.DimPts(CompArtSz).PtB.X = -LandPatrn.DimPts(CompArtSz).PtA.X
            LandPatrn.DimPts(CompArtSz).PtB.Y = LandPatrn.DimPts(CompArtSz).PtA.Y
            'set any miscellaneous values to adjust the offset and extend lines of the dimension
            LandPatrn.DimPts(CompArtSz).Align = n
            LandPatrn.DimPts(CompArtSz).Offset = DimMod.Up
            LandPatrn.DimPts(CompArtSz).Extend = DimMod.Rt
            LandPatrn.DimPts(CompArtSz).Orient = DimMod.H
            LandPatrn.DimPts(CompArtSz).Value = "A"
        End If

        ' The K dimension runs from the body bottom, at an X inset by BodyCornerRad on rounded
        ' bodies, to the board line at X = V1/2.
        If ThisDoc.Comp.Misc.BodyStyle = 1 Then
            x = ThisDoc.Comp.Dimens.A.half
        Else
            x = ThisDoc.Comp.Dimens.A.half - BodyCornerRad
        End If
        'K dim
        CompArtSz = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSz)
        LandPatrn.DimPts(CompArtSz).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(CompArtSz).View = DimMod.Front
        LandPatrn.DimPts(CompArtSz).PtA.X = x
        LandPatrn.DimPts(CompArtSz).PtA.Y = -LenThruBoard - ThisDoc.Comp.Dimens.K.min
        LandPatrn.DimPts(CompArtSz).PtB.X = LandPatrn.Dimens.V1 / 2.0#
        LandPatrn.DimPts(CompArtSz).PtB.Y = -LenThruBoard
        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(CompArtSz).Align = LandPatrn.DimPts(CompArtSz).PtB.X
        LandPatrn.DimPts(CompArtSz).Offset = DimMod.Rt
        LandPatrn.DimPts(CompArtSz).Extend = DimMod.UpRt
        LandPatrn.DimPts(CompArtSz).Orient = DimMod.V
        LandPatrn.DimPts(CompArtSz).Value = "K"

        'H dim
        If ThisDoc.Comp.Misc.BodyStyle = 1 Then
            x = -ThisDoc.Comp.Dimens.A.half
        ElseIf ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 Then
            x = 0.0#
        Else
            'This is the location of the left side of the body for the shortest device in the dimension
            x = -ThisDoc.Comp.Dimens.A.half + BodyCornerRad
        End If
        CompArtSz = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSz)
        LandPatrn.DimPts(CompArtSz).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(CompArtSz).View = DimMod.Front
        LandPatrn.DimPts(CompArtSz).PtA.X = x
        LandPatrn.DimPts(CompArtSz).PtA.Y = -LenThruBoard - ThisDoc.Comp.Dimens.H1.max

        x = LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfX1
        If ThisDoc.Comp.Dimens.A.half > x Then x = ThisDoc.Comp.Dimens.A.half
        LandPatrn.DimPts(CompArtSz).PtB.X = -x
        LandPatrn.DimPts(CompArtSz).PtB.Y = -LenThruBoard

        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(CompArtSz).Align = LandPatrn.DimPts(CompArtSz).PtB.X
        LandPatrn.DimPts(CompArtSz).Offset = DimMod.Lt
        LandPatrn.DimPts(CompArtSz).Extend = DimMod.UpLt
        LandPatrn.DimPts(CompArtSz).Orient = DimMod.V
        LandPatrn.DimPts(CompArtSz).Value = "H"

        'Add the board line
        Loc.X = -x
        Loc.Y = BoardTh
        ptA.X = 2.0# * x
        ptA.Y = 0.0#
        CompArtSz = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(CompArtSz)
        LandPatrn.Comp(CompArtSz) = CreateLine(LayerNumber.Comp, Loc, DimMod.Front, ptA, 0, "H")

        CompArtSz = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(CompArtSz)
        LandPatrn.DimPts(CompArtSz).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(CompArtSz).View = DimMod.Front
        ' The L dimension spans the two pin centers at Y 0.
        LandPatrn.DimPts(CompArtSz).PtA.X = -LandPatrn.Dimens.halfC1
        LandPatrn.DimPts(CompArtSz).PtA.Y = 0.0#
        LandPatrn.DimPts(CompArtSz).PtB.X = -LandPatrn.DimPts(CompArtSz).PtA.X
        LandPatrn.DimPts(CompArtSz).PtB.Y = LandPatrn.DimPts(CompArtSz).PtA.Y
        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(CompArtSz).Align = LandPatrn.DimPts(CompArtSz).PtA.Y
        LandPatrn.DimPts(CompArtSz).Offset = DimMod.Dn
        LandPatrn.DimPts(CompArtSz).Extend = DimMod.Rt
        LandPatrn.DimPts(CompArtSz).Orient = DimMod.H
        LandPatrn.DimPts(CompArtSz).Value = "L"

    End Sub

    ''' <summary>
    ''' Side view on the Comp layer, with X as the height axis. It draws the body B.nom wide (base
    ''' plus dome for round LEDs) and a lead bar at pin 1's Y. When W1.nom offsets the pins it adds
    ''' either a second bar or an outline of how far the leads spread. Dimensions D or B, d and, for
    ''' non-round bodies, W follow.
    ''' </summary>
    Private Sub AddRadCompSide()
        Dim LetNum, nArt As Integer
        Dim Loc As LPCore.Data.Structures.sLoc
        Dim CompRect As LPCore.Data.Structures.sRect
        Dim ArtLn() As LPCore.Data.Structures.sPlySgmnt

        CompRect.size.W = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        CompRect.size.halfW = CompRect.size.W / 2.0#
        CompRect.size.H = ThisDoc.Comp.Dimens.B.nom
        CompRect.size.halfH = CompRect.size.H / 2.0#

        nArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(nArt)

        If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 Then
            CompRect.size.W = ThisDoc.Comp.Dimens.d2.max
            CompRect.size.halfW = CompRect.size.W / 2.0#
            CompRect.size.H = ThisDoc.Comp.Dimens.D1.nom
            CompRect.size.halfH = CompRect.size.H / 2.0#
            Loc.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfW
            Loc.Y = 0.0#

            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)
            LandPatrn.Comp(nArt) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, CompRect, 0.0#, "", False)

            ' Same dome as in the front view, turned on its side: Z = D1.half·Cosin(30) is its
            ' radius.
            Dim Z As Double = ThisDoc.Comp.Dimens.D1.half * Cosin(30.0#)
            Loc.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.W
            Loc.Y = Z

            Dim Poly(2) As LPCore.Data.Structures.sPlySgmnt
            Poly(0).Type = Shape.Line.Name
            Poly(0).Line.Endpoint.X = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min - CompRect.size.W - Z
            Poly(0).Line.Endpoint.Y = 0.0#
            Poly(1).Type = Shape.Circ.Name
            Poly(1).Circ.D = 2.0# * Z
            Poly(1).Circ.StartAngle = 270.0#
            Poly(1).Circ.Sweep = 180.0#
            Poly(2).Type = Shape.Line.Name
            Poly(2).Line.Endpoint.X = 0.0#
            Poly(2).Line.Endpoint.Y = -Poly(1).Circ.D

            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)

            LandPatrn.Comp(nArt) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0.0#, True, "", False)
        Else
            If ThisDoc.Comp.Misc.BodyStyle = 1 Then
                'Square radial body
                Loc.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfW
                Loc.Y = 0.0#
                LandPatrn.Comp(nArt) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, CompRect, 0.0#, "", False)
            Else
                ' The rounded body is anchored at (LenThruBoard + K.min, −halfH + r). The arcs and
                ' line ends follow a different order from the top and front views because X is the
                ' height axis here.
                Loc.Y = -CompRect.size.halfH + BodyCornerRad
                Loc.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min
                Dim Poly(7) As LPCore.Data.Structures.sPlySgmnt

                Poly(0).Type = Shape.Circ.Name
                Poly(0).Circ.D = 2.0# * BodyCornerRad
                Poly(0).Circ.StartAngle = 180.0#
                Poly(0).Circ.Sweep = -90.0#
                Poly(1).Type = Shape.Line.Name

                Poly(1).Line.Endpoint.X = CompRect.size.W - BodyCornerRad
                Poly(1).Line.Endpoint.Y = -BodyCornerRad
                Poly(2).Type = Shape.Circ.Name
                Poly(2).Circ.D = Poly(0).Circ.D
                Poly(2).Circ.StartAngle = 90.0#
                Poly(2).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(3).Type = Shape.Line.Name
                Poly(3).Line.Endpoint.X = CompRect.size.W
                Poly(3).Line.Endpoint.Y = CompRect.size.H - Poly(0).Circ.D
                Poly(4).Type = Shape.Circ.Name
                Poly(4).Circ.D = Poly(0).Circ.D
                Poly(4).Circ.StartAngle = 0.0#
                Poly(4).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(5).Type = Shape.Line.Name
                Poly(5).Line.Endpoint.X = BodyCornerRad
                Poly(5).Line.Endpoint.Y = CompRect.size.H - BodyCornerRad
                Poly(6).Type = Shape.Circ.Name
                Poly(6).Circ.D = Poly(0).Circ.D
                Poly(6).Circ.StartAngle = 270.0#
                Poly(6).Circ.Sweep = Poly(0).Circ.Sweep
                Poly(7).Type = Shape.Line.Name
                Poly(7).Line.Endpoint.X = 0.0#
                Poly(7).Line.Endpoint.Y = 0.0#
                LandPatrn.Comp(nArt) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, Poly, 0, 0.0#, True, "", False)
            End If
        End If

        'Draw a lead to represent a radial body seeing through the board
        'Get the width and height of this lead
        CompRect.size.W = LenThruBoard + ThisDoc.Comp.Dimens.K.min
        CompRect.size.H = ThisDoc.Comp.Dimens.d2.nom
        ' The lead bar spans from 0 to the body bottom along X, is d2.nom wide, and sits at pin
        ' 1's Y.
        Loc.X = CompRect.size.W / 2.0#
        Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y
        nArt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(nArt)
        LandPatrn.Comp(nArt) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, CompRect, 0.0#, "", False)

        'Draw a lead showing the actual lead size to acknowlege the device does not fit in the footprint
        y = Abs(ThisDoc.Comp.Dimens.W1.nom)
        ' Pins offset by more than half a lead size get a separate bar for pin 2. A smaller
        ' nonzero offset instead draws a three-line outline that starts at pin 1's lead edge and
        ' reaches 2·|W1.nom| across. Example: W1.nom 0.1 with d2.half 0.25 gives an outline 0.2
        ' past that edge.
        If y > ThisDoc.Comp.Dimens.d2.half Then
            Loc.Y = ThisDoc.Comp.Pins.Pin(2).Loc.Y
            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)
            LandPatrn.Comp(nArt) = CreateRect(LayerNumber.Comp, Loc, DimMod.Side, CompRect, 0.0#, "", False)
        ElseIf ThisDoc.Comp.Dimens.W1.nom <> 0.0# Then
            ReDim ArtLn(2)
            For LetNum = 0 To 2
                ArtLn(LetNum).Type = Shape.Line.Name
            Next
            Loc.X = 0.0#
            y = 2.0# * y
            If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
                y = -y
            Else
                Loc.Y = ThisDoc.Comp.Pins.Pin(1).Loc.Y + ThisDoc.Comp.Dimens.d2.half
            End If
            ArtLn(0).Line.Endpoint.X = 0.0#        'First segment
            ArtLn(0).Line.Endpoint.Y = y
            ArtLn(1).Line.Endpoint.X = CompRect.size.W
            ArtLn(1).Line.Endpoint.Y = y
            ArtLn(2).Line.Endpoint.X = CompRect.size.W
            ArtLn(2).Line.Endpoint.Y = 0.0#

            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)
            LandPatrn.Comp(nArt) = CreatePoly(LayerNumber.Comp, Loc, DimMod.Side, ArtLn, 0.0#, 0.0#, True, "", False)
        End If

        ' n = LenThruBoard + H1.max. The D or B dimension is placed at n for square bodies, at n −
        ' BodyCornerRad for rounded ones, and one lead size above the body bottom for round LEDs.
        n = LenThruBoard + ThisDoc.Comp.Dimens.H1.max

        If ThisDoc.Comp.Misc.BodyStyle = 1 Then
            x = n
        ElseIf ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 Then
            x = LenThruBoard + ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.d2.nom
        Else
            x = n - BodyCornerRad
        End If

        nArt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(nArt)
        LandPatrn.DimPts(nArt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(nArt).View = DimMod.Side
        LandPatrn.DimPts(nArt).PtA.X = x
        LandPatrn.DimPts(nArt).PtA.Y = -ThisDoc.Comp.Dimens.B.half
        LandPatrn.DimPts(nArt).PtB.X = x
        LandPatrn.DimPts(nArt).PtB.Y = -LandPatrn.DimPts(nArt).PtA.Y
        'set any miscellaneous values to adjust the offset and extend lines of the dimension
        LandPatrn.DimPts(nArt).Align = n
        LandPatrn.DimPts(nArt).Offset = DimMod.Rt
        LandPatrn.DimPts(nArt).Extend = DimMod.UpRt
        LandPatrn.DimPts(nArt).Orient = DimMod.V
        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            LandPatrn.DimPts(nArt).Value = "D"
        Else
            LandPatrn.DimPts(nArt).Value = "B"
        End If
        x = 0.0#
        If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then  'For radial components ! means left of the pin center line
            'Add indication of center of the leads away from the center of the pin
            nArt = GetDimArtSize()
            ' For W1.nom > 0, the d dimension extends up-right, and W runs from pin 1's negated Y
            ' to the body bottom at Y 0. In the other branch, the extend direction depends on
            ' BodyStyle and W's two points are swapped.
            ReDim Preserve LandPatrn.DimPts(nArt)
            LandPatrn.DimPts(nArt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(nArt).View = DimMod.Side
            LandPatrn.DimPts(nArt).PtA.X = x
            ' The d dimension spans one lead size, starting at pin 1's negated Y minus d2.half,
            ' and ForceOut draws it outside.
            LandPatrn.DimPts(nArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
            LandPatrn.DimPts(nArt).PtB.X = x
            LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
            'set any miscellaneous values to adjust the offset and extend lines of the dimension
            LandPatrn.DimPts(nArt).Align = x
            LandPatrn.DimPts(nArt).Offset = DimMod.Lt
            LandPatrn.DimPts(nArt).Extend = DimMod.UpRt
            LandPatrn.DimPts(nArt).Orient = DimMod.V
            LandPatrn.DimPts(nArt).ForceOut = True
            LandPatrn.DimPts(nArt).Value = "d"

            If ThisDoc.Comp.Misc.BodyStyle <> 0 Then
                'Add W dimension
                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(nArt).View = DimMod.Side
                LandPatrn.DimPts(nArt).Align = x
                LandPatrn.DimPts(nArt).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(nArt).PtA.X = x
                LandPatrn.DimPts(nArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
                LandPatrn.DimPts(nArt).PtB.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min
                LandPatrn.DimPts(nArt).PtB.Y = 0.0#
                LandPatrn.DimPts(nArt).Extend = DimMod.DnLt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "W"
            End If
        Else
            nArt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(nArt)
            LandPatrn.DimPts(nArt).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(nArt).View = DimMod.Side
            LandPatrn.DimPts(nArt).PtA.X = x
            LandPatrn.DimPts(nArt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
            LandPatrn.DimPts(nArt).PtB.X = x
            LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.DimPts(nArt).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
            'set any miscellaneous values to adjust the offset and extend lines of the dimension
            LandPatrn.DimPts(nArt).Align = x
            LandPatrn.DimPts(nArt).Offset = DimMod.Lt
            LandPatrn.DimPts(nArt).Orient = DimMod.V
            LandPatrn.DimPts(nArt).ForceOut = True
            LandPatrn.DimPts(nArt).Value = "d"

            If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                'Extend line goes down
                LandPatrn.DimPts(nArt).Extend = DimMod.DnLt
            Else
                'Extend line goes up
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt

                'Add W dimension
                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.Comp
                LandPatrn.DimPts(nArt).View = DimMod.Side
                LandPatrn.DimPts(nArt).Align = x
                LandPatrn.DimPts(nArt).Offset = DimMod.Lt + DimMod.Lt
                LandPatrn.DimPts(nArt).PtB.X = x
                LandPatrn.DimPts(nArt).PtB.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
                LandPatrn.DimPts(nArt).PtA.X = LenThruBoard + ThisDoc.Comp.Dimens.K.min
                LandPatrn.DimPts(nArt).PtA.Y = 0.0#
                LandPatrn.DimPts(nArt).Extend = DimMod.UpLt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "W"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one bent lead as a closed polygon from Origin. Arc diameters are 2·d2.nom and
    ''' 4·d2.nom, so the two edges of the lead stay one lead size apart through each bend. With
    ''' LeadLen &gt; 0 the outline has eleven segments with quarter arcs and a straight run.
    ''' Otherwise it has nine segments, with arcs of BendAngle and no run. Mirror flips it for the
    ''' right lead.
    ''' </summary>
    Private Sub DrawRadLead(ByVal Origin As LPCore.Data.Structures.sLoc, ByVal Rot As Integer, ByVal Mirror As Boolean)
        Dim nArt As Integer
        Dim x1, y1, y2 As Double
        Dim CompPoly() As LPCore.Data.Structures.sPlySgmnt

        ' y2 and y1 are arc diameters (2·d2.nom and 4·d2.nom), and x1 is one lead size. BendRad
        ' from CalcRadial is not used in the drawing.
        y2 = 2.0# * ThisDoc.Comp.Dimens.d2.nom

        'The bend radius is 2 lead widths
        y1 = 4.0# * ThisDoc.Comp.Dimens.d2.nom
        'The X portion of the lead is one lead width
        x1 = ThisDoc.Comp.Dimens.d2.nom

        If LeadLen > 0.0# Then
            'Long lead
            ReDim CompPoly(10)

            ' The first segment rises LenThruBoard + LeadExt, so the LeadExt from CalcRadial lifts
            ' the bend above the board.
            CompPoly(0).Type = Shape.Line.Name
            CompPoly(0).Line.Endpoint.X = 0.0#
            CompPoly(0).Line.Endpoint.Y = LenThruBoard + LeadExt

            CompPoly(1).Type = Shape.Circ.Name
            CompPoly(1).Circ.D = y2
            CompPoly(1).Circ.StartAngle = 180.0#
            CompPoly(1).Circ.Sweep = 90.0#

            CompPoly(2).Type = Shape.Line.Name
            ' The straight run ends at X = d2.nom + LeadLen, one lead size higher than where the
            ' bend started.
            CompPoly(2).Line.Endpoint.X = x1 + LeadLen
            CompPoly(2).Line.Endpoint.Y = LenThruBoard + LeadExt + x1

            CompPoly(3).Type = Shape.Circ.Name
            CompPoly(3).Circ.D = y1
            CompPoly(3).Circ.StartAngle = 90.0#
            CompPoly(3).Circ.Sweep = -90.0#

            CompPoly(4).Type = Shape.Line.Name
            CompPoly(4).Line.Endpoint.X = CompPoly(2).Line.Endpoint.X + y2
            ' This segment ends at the body bottom (LenThruBoard + K.min), which ties the drawn
            ' lead height to the K.min that CalcRadial may have raised.
            CompPoly(4).Line.Endpoint.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min

            CompPoly(5).Type = Shape.Line.Name
            CompPoly(5).Line.Endpoint.X = CompPoly(4).Line.Endpoint.X - x1
            CompPoly(5).Line.Endpoint.Y = CompPoly(4).Line.Endpoint.Y

            CompPoly(6).Type = Shape.Line.Name
            CompPoly(6).Line.Endpoint.X = CompPoly(5).Line.Endpoint.X
            CompPoly(6).Line.Endpoint.Y = CompPoly(5).Line.Endpoint.Y - x1
            CompPoly(7).Type = Shape.Circ.Name
            CompPoly(7).Circ.D = y2
            CompPoly(7).Circ.StartAngle = 0.0#
            CompPoly(7).Circ.Sweep = 90.0#

            CompPoly(8).Type = Shape.Line.Name
            CompPoly(8).Line.Endpoint.X = x1
            CompPoly(8).Line.Endpoint.Y = CompPoly(2).Line.Endpoint.Y + x1

            CompPoly(9).Type = Shape.Circ.Name
            CompPoly(9).Circ.D = y1
            CompPoly(9).Circ.StartAngle = 270.0#
            CompPoly(9).Circ.Sweep = -90.0#
            CompPoly(10).Type = Shape.Line.Name
            CompPoly(10).Line.Endpoint.X = -x1
            CompPoly(10).Line.Endpoint.Y = 0.0#
            ' Mirroring negates every line end X and swaps each arc's start angle and sweep
            ' direction so the arcs bend the other way. The diameters stay unchanged.
            If Mirror Then
                'Lead on the right side are mirror images of those on the left
                'so mirror the leads around the center of each shape
                CompPoly(1).Circ.StartAngle = 0.0#
                CompPoly(1).Circ.Sweep = -90.0#

                CompPoly(2).Line.Endpoint.X = -CompPoly(2).Line.Endpoint.X
                CompPoly(3).Circ.StartAngle = 90.0#
                CompPoly(3).Circ.Sweep = 90.0#
                CompPoly(4).Line.Endpoint.X = -CompPoly(4).Line.Endpoint.X
                CompPoly(5).Line.Endpoint.X = -CompPoly(5).Line.Endpoint.X
                CompPoly(6).Line.Endpoint.X = -CompPoly(6).Line.Endpoint.X
                CompPoly(7).Circ.StartAngle = 180.0#
                CompPoly(7).Circ.Sweep = -90.0#

                CompPoly(8).Line.Endpoint.X = -CompPoly(8).Line.Endpoint.X
                CompPoly(9).Circ.StartAngle = 270.0#
                CompPoly(9).Circ.Sweep = 90.0#

                CompPoly(10).Line.Endpoint.X = -CompPoly(10).Line.Endpoint.X
            End If

            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)
            LandPatrn.Comp(nArt) = CreatePoly(LayerNumber.Comp, Origin, DimMod.Front, CompPoly, 0, 0.0#, True, "", False)
        Else
            'No straight lead
            ReDim CompPoly(8)

            CompPoly(0).Type = Shape.Line.Name
            CompPoly(0).Line.Endpoint.X = 0.0#
            CompPoly(0).Line.Endpoint.Y = LenThruBoard + LeadExt
            CompPoly(1).Type = Shape.Circ.Name
            CompPoly(1).Circ.D = y2
            CompPoly(1).Circ.StartAngle = 180.0#
            ' Shallow bend: both opening arcs sweep BendAngle instead of 90°, and there is no
            ' straight run between them.
            CompPoly(1).Circ.Sweep = BendAngle
            CompPoly(2).Type = Shape.Circ.Name
            CompPoly(2).Circ.D = y1
            CompPoly(2).Circ.StartAngle = BendAngle
            CompPoly(2).Circ.Sweep = -BendAngle
            CompPoly(3).Type = Shape.Line.Name
            ' The outline reaches X = (C1 − M.nom)/2, which is CalcRadial's EndLen, at the height
            ' of the body bottom.
            CompPoly(3).Line.Endpoint.X = (LandPatrn.Dimens.C1 - ThisDoc.Comp.Dimens.M.nom) / 2.0#
            CompPoly(3).Line.Endpoint.Y = LenThruBoard + ThisDoc.Comp.Dimens.K.min

            CompPoly(4).Type = Shape.Line.Name
            CompPoly(4).Line.Endpoint.X = CompPoly(3).Line.Endpoint.X - x1
            CompPoly(4).Line.Endpoint.Y = CompPoly(3).Line.Endpoint.Y
            CompPoly(5).Type = Shape.Line.Name
            CompPoly(5).Line.Endpoint.X = CompPoly(4).Line.Endpoint.X
            CompPoly(5).Line.Endpoint.Y = CompPoly(4).Line.Endpoint.Y - x1
            CompPoly(6).Type = Shape.Circ.Name
            CompPoly(6).Circ.D = y2
            CompPoly(6).Circ.StartAngle = 0.0#
            CompPoly(6).Circ.Sweep = BendAngle  'The angle of the sector
            CompPoly(7).Type = Shape.Circ.Name
            CompPoly(7).Circ.D = y1
            CompPoly(7).Circ.StartAngle = 180.0# + BendAngle
            CompPoly(7).Circ.Sweep = -BendAngle
            CompPoly(8).Type = Shape.Line.Name
            CompPoly(8).Line.Endpoint.X = -x1
            CompPoly(8).Line.Endpoint.Y = 0.0#

            If Mirror Then
                CompPoly(1).Circ.StartAngle = 0.0#
                CompPoly(1).Circ.Sweep = -BendAngle

                CompPoly(2).Circ.StartAngle = -BendAngle + 180.0#
                CompPoly(2).Circ.Sweep = BendAngle

                CompPoly(3).Line.Endpoint.X = -CompPoly(3).Line.Endpoint.X
                CompPoly(4).Line.Endpoint.X = -CompPoly(4).Line.Endpoint.X
                CompPoly(5).Line.Endpoint.X = -CompPoly(5).Line.Endpoint.X

                CompPoly(6).Circ.StartAngle = 180.0#
                CompPoly(6).Circ.Sweep = -BendAngle

                CompPoly(7).Circ.StartAngle = -BendAngle
                CompPoly(7).Circ.Sweep = BendAngle

                CompPoly(8).Line.Endpoint.X = -CompPoly(8).Line.Endpoint.X
            End If

            nArt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(nArt)
            LandPatrn.Comp(nArt) = CreatePoly(LayerNumber.Comp, Origin, DimMod.Front, CompPoly, 0.0#, 0.0#, True, "", False)
        End If

    End Sub

    ''' <summary>
    ''' Draws the silk body outline at the SilkMap size (0 max, 2 min, otherwise nominal) and sets
    ''' R1, R2 and SilkRef. A round body gets a full 360° arc from CreateArc; a rectangle goes
    ''' through CreateGenericSilkLines, with corner arcs added when BodyCornerRad &gt; 0. Dimensions
    ''' are added only when the returned SilkOtl flag is False. An SilkLn of 0 or less exits before
    ''' any drawing and also skips the polarity mark.
    ''' </summary>
    Private Sub AddRadSilk()
        Dim Loc1, ptA, Loc4, Dx1 As LPCore.Data.Structures.sLoc
        Dim Arc As LPCore.Data.Structures.sCirc
        Dim nArt As Integer
        Dim Rect2 As LPCore.Data.Structures.sRect
        Dim BdyRad, SilkOtlWidth As Double


        SilkOtlWidth = 2.0# * ThisDoc.Draft.SilkLn
        BdyRad = 0.0#
        Loc1.X = 0.0#
        Loc1.Y = 0.0#
        Dx1.X = 0.0#
        Dx1.Y = 0.0#

        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            Select Case ThisDoc.Draft.SilkMap
                Case 0  '"High"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.max
                Case 2  '"Low"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.min
                Case Else   '"Nom"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.nom
            End Select

            SilkRef.size.halfW = CalcHalf(SilkRef.size.W)
            ' For round bodies only W is mapped, and halfH copies halfW, so SilkRef is square.
            SilkRef.size.halfH = SilkRef.size.halfW

            If ThisDoc.Draft.SilkLn <= 0.0# Then GoTo Exit_AddRadSilk

            LandPatrn.Dimens.R1 = (RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd))
            LandPatrn.Dimens.R2 = 0.0#

            LandPatrn.Dimens.halfR1 = SilkRef.size.halfW
            Arc.R = LandPatrn.Dimens.halfR1
            Arc.D = LandPatrn.Dimens.R1
            Arc.StartAngle = 0.0#
            Arc.Sweep = 360.0#
            Arc.Loc.X = 0.0#
            Arc.Loc.Y = 0.0#
            LandPatrn.Warn.SilkOtl = CreateArc(Arc)
            If LandPatrn.Warn.SilkOtl = False Then
                nArt = GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(nArt)
                LandPatrn.DimPts(nArt).iLyr = LayerNumber.SST
                LandPatrn.DimPts(nArt).View = DimMod.Top
                LandPatrn.DimPts(nArt).PtA.X = ThisDoc.Draft.SilkLn
                LandPatrn.DimPts(nArt).PtA.Y = (-LandPatrn.Dimens.halfR1)
                LandPatrn.DimPts(nArt).PtB.X = ThisDoc.Draft.SilkLn
                LandPatrn.DimPts(nArt).PtB.Y = LandPatrn.Dimens.halfR1
                'set any miscellaneous values to adjust the offset and extend lines of the dimension
                LandPatrn.DimPts(nArt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0#
                LandPatrn.DimPts(nArt).Offset = DimMod.Rt
                LandPatrn.DimPts(nArt).Extend = DimMod.DnRt
                LandPatrn.DimPts(nArt).Orient = DimMod.V
                LandPatrn.DimPts(nArt).Value = "R"
            End If
        Else
            Select Case ThisDoc.Draft.SilkMap
                Case 0  '"High"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
                Case 2  '"Low"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
                Case Else   '"Nom"
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
            End Select
            SilkRef.size.halfW = CalcHalf(SilkRef.size.W)
            SilkRef.size.halfH = CalcHalf(SilkRef.size.H)

            If ThisDoc.Draft.SilkLn <= 0.0# Then GoTo Exit_AddRadSilk

            LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.halfR1 = SilkRef.size.halfW
            LandPatrn.Dimens.halfR2 = SilkRef.size.halfH

            Rect2.size.W = LandPatrn.Dimens.R1
            Rect2.size.H = LandPatrn.Dimens.R2
            Rect2.size.halfW = LandPatrn.Dimens.halfR1
            Rect2.size.halfH = LandPatrn.Dimens.halfR2

            Loc4.X = 0.0#
            Loc4.Y = 0.0#
            LandPatrn.Warn.SilkOtl = CreateGenericSilkLines(Loc4, Rect2, Loc1, Dx1, SilkOtlWidth, BodyCornerRad)

            If LandPatrn.Warn.SilkOtl = False Then
                If BodyCornerRad > 0.0# Then
                    ' Corner arcs are quarter arcs (sweep 90) of radius BodyCornerRad, centered r
                    ' inside each corner at (∓(halfR1 − r), ±(halfR2 − r)) in turn, with start
                    ' angles 180, 270, 0 and 90.
                    Arc.R = BodyCornerRad
                    Arc.D = 2.0# * Arc.R
                    Arc.StartAngle = 180.0#
                    Arc.Sweep = 90.0#
                    Arc.Loc.X = Round5(-LandPatrn.Dimens.halfR1 + BodyCornerRad)
                    Arc.Loc.Y = Round5(LandPatrn.Dimens.halfR2 - BodyCornerRad)
                    CreateArc(Arc)
                    Arc.StartAngle = 270.0#
                    Arc.Loc.X = Round5(LandPatrn.Dimens.halfR1 - BodyCornerRad)
                    CreateArc(Arc)
                    Arc.StartAngle = 0.0#
                    Arc.Loc.Y = Round5(-LandPatrn.Dimens.halfR2 + BodyCornerRad)
                    CreateArc(Arc)
                    Arc.StartAngle = 90.0#
                    Arc.Loc.X = Round5(-LandPatrn.Dimens.halfR1 + BodyCornerRad)
                    CreateArc(Arc)
                End If
                Loc4.X = 0.0#
                Loc4.Y = 0.0#
                AddGenericSilkDimens(Loc4, Rect2, Dx1, BodyCornerRad)
            End If
        End If

        If LandPatrn.Warn.SilkOtl = False Then
            'Draw horizontal segments that comes from the
            'side of the device, note these lines do not extend across the land pattern
            'to prevent this we look at the pin to pin measure and if there is
            'room for only two lines of equal length, then draw them
            'determine the length of each segment of the line
            x = (Round5(LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1 - (2.0# * ThisDoc.Rule.Silk2Pad) - ThisDoc.Draft.SilkLn) - LandPatrn.Dimens.R1) / 2.0#

            ' Each lead line has length x = (Round5(C1 − X1 − 2·Silk2Pad − SilkLn) − R1)/2, and
            ' lines are drawn only when x is longer than one SilkLn. Example: C1 10.0, X1 1.6,
            ' Silk2Pad 0.2, SilkLn 0.15 and R1 5.0 give x = 1.425. A line from the body edge at
            ' 2.5 then ends at 3.925, which is 0.275 (Silk2Pad + SilkLn/2) short of the land edge
            ' at 4.2.
            If x > ThisDoc.Draft.SilkLn Then
                Loc4.X = LandPatrn.Dimens.halfR1
                ' The first line runs from +halfR1 toward pin 2 at pin 2's Y (−W1.nom); the second
                ' mirrors it toward pin 1.
                Loc4.Y = (-ThisDoc.Comp.Dimens.W1.nom)

                'First segment, left side of top view
                ptA.X = x
                ptA.Y = 0.0#

                If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 And ThisDoc.Comp.Pins.PinPol = 2 Then
                    Loc4.X = Loc4.X - BdyRad
                    ptA.X = ptA.X + BdyRad
                End If

                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.SST, Loc4, DimMod.Top, ptA, ThisDoc.Draft.SilkLn, "")

                'First segment, Right side of top view
                Loc4.X = -LandPatrn.Dimens.halfR1
                Loc4.Y = -Loc4.Y
                ptA.X = -x

                If ThisDoc.Comp.LandPrefix = Family.Led.RadID And ThisDoc.Comp.Misc.BodyStyle = 0 And ThisDoc.Comp.Pins.PinPol = 1 Then
                    Loc4.X = Loc4.X + BdyRad
                    ptA.X = ptA.X - BdyRad
                End If
                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.SST, Loc4, DimMod.Top, ptA, ThisDoc.Draft.SilkLn, "")
            End If
        End If

        ' Reached only when SilkLn is greater than 0, after the outline and lead lines.
        If ThisDoc.Comp.Misc.Polarized Then AddRadSilkPolarity()
Exit_AddRadSilk:
    End Sub
    ''' <summary>
    ''' Places the silk polarity mark. Two candidate windows are built from the silk outline and
    ''' land geometry, then each is trimmed by SetPolarityWindowSize and turned into a center. A
    ''' window is used only if it is valid and at least as wide as the wider trimmed window and
    ''' MinLineStepY. The mark is a horizontal line plus a vertical stroke unless PinPol is 2. With
    ''' no usable window, AddPostAssyDot places a dot instead.
    ''' </summary>
    Private Sub AddRadSilkPolarity()
        Dim nArt, PolNo As Integer
        Dim ptA As LPCore.Data.Structures.sLoc
        Dim MinLineStepX, MinLineStepY, y2 As Double
        Dim LineStart As LPCore.Data.Structures.sLoc
        Dim StepBoardM, PolSize As Double
        Dim PolRect(1) As LPCore.Data.Structures.sRect
        Dim SignX As Integer
        Dim PolDir(1) As LPCore.Data.Structures.sLoc
        Dim y1 As Double
        ' PolWindx keeps the mark Silk2Pad plus half a silk line away from the pads. Example: 0.2
        ' + 0.075 = 0.275.
        Dim PolWindx As Double = Round5(ThisDoc.Rule.Silk2Pad + (ThisDoc.Draft.SilkLn / 2.0#))

        ' The minimum window size is three silk line widths. For PinPol 2 the minimum height
        ' passed on is a single line width, because only a line is drawn in that case.
        MinLineStepY = Round5(3.0# * ThisDoc.Draft.SilkLn)
        If ThisDoc.Comp.Pins.PinPol = 2 Then
            MinLineStepX = ThisDoc.Draft.SilkLn
        Else
            MinLineStepX = MinLineStepY
        End If

        If ThisDoc.Unit = iUnit.Inches Or ThisDoc.Unit = iUnit.Mils Then
            'If inch or mil units then use 50 mil step
            StepBoardM = mil2mm(50.0#)
        Else
            'else use 1mm
            StepBoardM = 1.0#
        End If
        PolSize = CalcHalf(StepBoardM)

        If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
            'Radial
            SignX = -1
        Else
            SignX = 1
        End If

        PolRect(0).Valid = False 'Invalidate both windows
        PolRect(1).Valid = False

        Dim LinLen As Double = MinLineStepY

        If ThisDoc.Comp.Misc.BodyStyle = 0 Then
            ' A round body whose lands reach inside the silk circle (C1 − X1 < R1). Window 0 first
            ' tries the strip between the circle and the outer edge of pin 1's land; if that is
            ' too narrow, it falls back to a spot above or below the lands.
            If LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1 < LandPatrn.Dimens.R1 Then
                'Radial Center Mounted
                'Start by looking for a polar marker along the center left
                PolRect(0).size.W = Round5(LandPatrn.Dimens.halfR1 - LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfX1 - (2.0# * PolWindx))

                ' Example: halfR1 4.0, halfC1 2.5, halfX1 0.8 and PolWindx 0.275 leave 4.0 − 2.5 −
                ' 0.8 − 0.55 = 0.15, less than a 1 mm step, so the above/below window is tried.
                If PolRect(0).size.W < StepBoardM Then
                    'A marker on the left is too small, Look for a marker on the top / below
                    y2 = LandPatrn.Dimens.halfX1 + StepBoardM + (2.0# * PolWindx)

                    ' y1 is the circle's half chord at height y2 = halfX1 + StepBoardM +
                    ' 2·PolWindx. Continuing the example, y2 = 2.35 gives sqrt(16 − 5.5225) ≈
                    ' 3.24, a window 2.24 wide starting at −3.24 + 0.55 ≈ −2.69. A negative value
                    ' under the root leaves the window invalid.
                    y1 = (LandPatrn.Dimens.halfR1 ^ 2) - (y2 ^ 2)
                    If y1 < 0.0# Then
                        PolRect(0).Valid = False
                    Else
                        y1 = Sqrt(y1)
                        PolRect(0).size.W = y1 - StepBoardM
                        PolRect(0).Loc.X = -y1 + (2.0# * PolWindx)
                        PolRect(0).size.H = StepBoardM

                        If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                            PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx
                            PolDir(0).Y = 1.0#  'Set a flag indicating pin is up
                        Else
                            PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom + LandPatrn.Dimens.halfX1 + PolWindx
                            PolDir(0).Y = -1.0#  'Set a flag indicating pin is down
                        End If
                        PolRect(0).Valid = True
                        PolDir(0).X = 0.0#
                    End If
                Else    'Valid side window
                    PolRect(0).Loc.X = -LandPatrn.Dimens.halfR1 + PolWindx
                    PolRect(0).size.H = Round5(LandPatrn.Dimens.halfR1 + ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx)
                    PolRect(0).Loc.Y = 0.0#
                    PolDir(0).Y = 0.0#
                    PolRect(0).Valid = True
                    PolDir(0).X = -1.0#      'Set a flag indicating pin is left of center
                End If
                'Look for a marker along the bottom right
                PolRect(1).size.W = 0.75# * Round5(LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.X1)
                PolRect(1).size.H = Round5(LandPatrn.Dimens.R1 - (6.0# * ThisDoc.Draft.SilkLn))
                PolRect(1).Loc.X = Round5(-LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfX1 + PolWindx)
                PolRect(1).Loc.Y = 0.0#      'Marker is top of the shortest device
                PolRect(1).Valid = True
                PolDir(1).X = -1.0#
                PolDir(1).Y = 0.0#
            Else
                'There is horizontal room to the left of the device for a polarity marker
                'Set up the small rect on the right of the device to provide a narrow area for the polarity marker for radial leads
                PolRect(1).size.W = 0.75 * LandPatrn.Dimens.R1
                PolRect(1).size.H = Round5(LandPatrn.Dimens.R1 - (6.0# * ThisDoc.Draft.SilkLn))
                PolRect(1).Loc.X = -LandPatrn.Dimens.halfR1 + PolWindx
                PolRect(1).Loc.Y = 0.0#      'Marker is right of the shortest device
                PolRect(1).Valid = True
                PolDir(1).X = -1.0#
                PolDir(1).Y = 0.0#

                'Set up the small rect on the left of the device to provide a narrow area for the polarity marker
                PolRect(0).size.W = Round5(LandPatrn.Dimens.V1 - LandPatrn.Dimens.R1 - PolWindx)
                PolRect(0).Loc.X = -LandPatrn.Dimens.halfC1
                PolRect(0).size.H = Round5(LandPatrn.Dimens.halfR1 + ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx)
                PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom + LandPatrn.Dimens.halfX1 + PolWindx
                PolDir(0).Y = -1.0#
                PolRect(0).Valid = True
                PolDir(0).X = 0.0#
            End If
        Else    'Rect Cornered
            'Radial
            If LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1 < LandPatrn.Dimens.R1 Then
                ' Rectangular silk uses the same two windows, with R2 and halfR2 for heights.
                ' Window 0's fallback spans the silk width and is offset from W1.nom on the side
                ' given by its sign.
                PolRect(0).size.W = Round5(LandPatrn.Dimens.halfR1 - LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfX1 - (2.0# * PolWindx))
                If PolRect(0).size.W < StepBoardM Then
                    PolRect(0).size.W = Round5(LandPatrn.Dimens.R1 - PolWindx)
                    PolRect(0).Loc.X = -LandPatrn.Dimens.halfR1 + PolWindx
                    PolRect(0).size.H = Round5(LandPatrn.Dimens.halfR2 + ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - (2.0# * PolWindx))
                    If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                        PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx
                        PolDir(0).Y = 1.0#
                    Else
                        PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom + LandPatrn.Dimens.halfX1 + PolWindx
                        PolDir(0).Y = -1.0#
                    End If
                Else
                    PolRect(0).Loc.X = -LandPatrn.Dimens.halfR1 + PolWindx
                    PolRect(0).size.H = Round5(LandPatrn.Dimens.halfR2 + ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - (2.0# * PolWindx))
                    PolRect(0).Loc.Y = 0.0#
                    PolDir(0).Y = 0.0#
                End If
                PolRect(0).Valid = True
                PolDir(0).X = -1.0#

                PolRect(1).size.W = 0.75 * Round5(LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.X1)
                PolRect(1).size.H = Round5(LandPatrn.Dimens.R2 - (6.0# * ThisDoc.Draft.SilkLn))
                PolRect(1).Loc.X = Round5(-LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfX1 + PolWindx)
                PolRect(1).Loc.Y = 0.0#      'Marker is top of the shortest device

                PolRect(1).Valid = True
                PolDir(1).X = -1.0#
                PolDir(1).Y = 0.0#
            Else
                PolRect(1).size.W = 0.75 * LandPatrn.Dimens.R1
                PolRect(1).size.H = Round5(LandPatrn.Dimens.R2 - (6.0# * ThisDoc.Draft.SilkLn))
                PolRect(1).Loc.X = -LandPatrn.Dimens.halfR1 + PolWindx
                PolRect(1).Loc.Y = 0.0#      'Marker is top of the shortest device
                PolRect(1).Valid = True
                PolDir(1).X = -1.0#
                PolDir(1).Y = 0.0#

                PolRect(0).size.W = Round5(LandPatrn.Dimens.V1 - LandPatrn.Dimens.R1 - PolWindx)
                PolRect(0).Loc.X = -LandPatrn.Dimens.halfC1
                PolRect(0).size.H = Round5(LandPatrn.Dimens.halfR2 + ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx)
                If ThisDoc.Comp.Dimens.W1.nom > 0.0# Then
                    PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom - LandPatrn.Dimens.halfX1 - PolWindx
                    PolDir(0).Y = 1.0#
                Else
                    PolRect(0).Loc.Y = ThisDoc.Comp.Dimens.W1.nom + LandPatrn.Dimens.halfX1 + PolWindx
                    PolDir(0).Y = -1.0#
                End If
                PolRect(0).Valid = True
                PolDir(0).X = 0.0#
            End If
        End If

        'Limit the pol window sizes
        If PolRect(0).Valid Then
            ' After trimming, a window flagged left (PolDir X < 0) moves right by half its width,
            ' and a window flagged up or down moves by half its width the other way. This turns
            ' the window's starting position into the mark center.
            SetPolarityWindowSize(PolRect(0), MinLineStepY, MinLineStepX, StepBoardM)
            If PolDir(0).X < 0.0# Then
                PolRect(0).Loc.X = PolRect(0).Loc.X + PolRect(0).size.halfW
            End If
            If PolDir(0).Y < 0.0# Then
                PolRect(0).Loc.Y = PolRect(0).Loc.Y + PolRect(0).size.halfW 'The polarity marker is in the upper left
            ElseIf PolDir(0).Y > 0.0# Then
                PolRect(0).Loc.Y = (PolRect(0).Loc.Y - PolRect(0).size.halfW) 'The polarity marker is in the lower left
            End If
            If PolRect(0).size.W > LinLen Then LinLen = PolRect(0).size.W
        End If

        If PolRect(1).Valid Then
            SetPolarityWindowSize(PolRect(1), MinLineStepY, MinLineStepX, StepBoardM)
            PolRect(1).Loc.X = PolRect(1).Loc.X + PolRect(1).size.halfW
            'Set the window size for path 2
            If PolRect(1).size.W > LinLen Then LinLen = PolRect(1).size.W
        End If

        ' PinPol 2 mirrors both candidate centers to the other side of the origin.
        If ThisDoc.Comp.Pins.PinPol = 2 Then
            PolRect(0).Loc.X = -PolRect(0).Loc.X
            PolRect(1).Loc.X = -PolRect(1).Loc.X
        End If

        'Use the first valid window that is wide enough for the marker
        PolNo = -1   'Set to invalid value
        ' Example: trimmed widths 1.0 and 0.8 with MinLineStepY 0.45 give LinLen 1.0, so window 0
        ' wins. Had window 0 been 0.8 wide and window 1 1.0, window 1 would be used.
        If PolRect(0).Valid And PolRect(0).size.W >= LinLen Then
            PolNo = 0
        ElseIf PolRect(1).Valid And PolRect(1).size.W >= LinLen Then
            PolNo = 1
        End If

        If PolNo >= 0 Then
            'Draw the polarity marker, find the narrow window to draw in
            LineStart.X = PolRect(PolNo).Loc.X - PolRect(PolNo).size.halfW
            LineStart.Y = PolRect(PolNo).Loc.Y
            ptA.X = PolRect(PolNo).size.W
            ptA.Y = 0.0#
            nArt = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(nArt)
            LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.SST, LineStart, "T", ptA, ThisDoc.Draft.SilkLn, "")

            LineStart.X = PolRect(PolNo).Loc.X
            'Draw the plus sign unless the polarity mark is a line
            If ThisDoc.Comp.Pins.PinPol <> 2 Then
                LineStart.X = PolRect(PolNo).Loc.X
                LineStart.Y = PolRect(PolNo).Loc.Y - PolRect(PolNo).size.halfH
                ptA.X = 0.0#
                ptA.Y = PolRect(PolNo).size.H
                nArt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(nArt)
                LandPatrn.Artworks(nArt) = CreateLine(LayerNumber.SST, LineStart, "T", ptA, ThisDoc.Draft.SilkLn, "")
            End If
        Else
            'No valid window for a polarity marker
            'Thus add a dot away from the device, and user will have to add the polarity sign in the printing / production process
            AddPostAssyDot()
        End If
    End Sub

    ''' <summary>
    ''' Trims a window toward a near-square mark. If both sides exceed their minimums, the height is
    ''' cut to MinSizeH for PinPol 2, or to at most PolSize otherwise. The width then becomes the
    ''' height when that height lies strictly between MinSizeH and PolSize, and is otherwise capped
    ''' at PolSize. If either side is at or below its minimum, the longer side is cut to the
    ''' shorter. Example: 2.2 × 3.0 with minimums 0.45 and PolSize 1.0 becomes 1.0 × 1.0; with
    ''' PinPol 2 and MinSizeH 0.15 it becomes 1.0 × 0.15.
    ''' </summary>
    Private Sub SetPolarityWindowSize(ByRef Rect As LPCore.Data.Structures.sRect, ByVal MinSizeW As Double, ByVal MinSizeH As Double, ByVal PolSize As Double)
        'Make the window as square as possible
        If Rect.size.W > MinSizeW And Rect.size.H > MinSizeH Then
            'If there is sufficient window of a compromise in width and height then set the extents to that window size
            If ThisDoc.Comp.Pins.PinPol = 2 Then
                'Polarity mark is a line, therefore allow as little room as possible
                Rect.size.H = MinSizeH
            Else
                If Rect.size.H > PolSize Then
                    Rect.size.H = PolSize
                End If
            End If

            If Rect.size.H > MinSizeH And Rect.size.H < PolSize Then
                Rect.size.W = Rect.size.H
            ElseIf Rect.size.W > PolSize Then
                Rect.size.W = PolSize
            End If
        ElseIf Rect.size.W > Rect.size.H Then
            'Height is the smallest extent
            Rect.size.W = Rect.size.H
        Else
            'Width is the smallest extent
            Rect.size.H = Rect.size.W
        End If

        ' Half sizes are refreshed here because callers center the window with halfW and halfH.
        Rect.size.halfW = CalcHalf(Rect.size.W)
        Rect.size.halfH = CalcHalf(Rect.size.H)
    End Sub

    ''' <summary>
    ''' Places a single silk dot outside the part. It goes beyond the farther of pin 1's land edge
    ''' and the silk outline, plus Silk2Pad and the dot diameter, on pin 1's side of the origin. The
    ''' position is rounded with RoundUp on the positive side and RoundDown on the negative side.
    ''' </summary>
    Private Sub AddPostAssyDot()
        Dim ArtWrkSize As Integer
        Dim SilkDot As LPCore.Data.Structures.sCirc
        Dim y2, Dia As Double
        Dim DotLoc As LPCore.Data.Structures.sLoc

        'Add a post assy dot
        If ThisDoc.Unit >= iUnit.Inches Then
            ' Dia is 5 mil expressed in mm (0.127) for any unit whose value is at least
            ' iUnit.Inches, and 0.125 mm otherwise; the dot's diameter is twice Dia.
            Dia = 5.0 * 2.54 / 100.0
        Else
            Dia = 0.125
        End If

        SilkDot.D = 2.0# * Dia
        y2 = ThisDoc.Rule.Silk2Pad + SilkDot.D
        DotLoc.Y = 0.0#
        Dim PadEx As Double

        ' Example: halfC1 2.5, halfY1 0.8, Silk2Pad 0.2 and a 0.25 dot give PadEx 3.75. A halfR1
        ' of 4.0 gives 4.45, which is larger, so the dot sits near −4.45 when pin 1 is on the
        ' left.
        PadEx = LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfY1 + y2
        Dim BdyEx As Double
        BdyEx = LandPatrn.Dimens.halfR1 + y2    'Find the amount the body exceeds Y2
        If BdyEx > PadEx Then PadEx = BdyEx

        If LandPatrn.Pins(1).Loc.X > 0.0# Then
            DotLoc.X = RoundUp(PadEx, ThisDoc.Proc.Setting.XYrnd)
        Else
            PadEx = -PadEx
            DotLoc.X = RoundDown(PadEx, ThisDoc.Proc.Setting.XYrnd)
        End If

        ArtWrkSize = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(ArtWrkSize)
        ' The dot sits at Y 0 and is drawn with a line width equal to its own diameter.
        LandPatrn.Artworks(ArtWrkSize) = CreateCircle(LayerNumber.SST, DotLoc, "T", SilkDot, SilkDot.D, "", False)

    End Sub

    ''' <summary>
    ''' Candidate marker placement for CreateRadAsyOtl. Loc is used as the center of the plus sign,
    ''' and Window holds the free width in X and the free height in Y. Both default to zero, so an
    ''' entry that is never filled cannot pass the MarkWin test.
    ''' </summary>
    Private Structure sPolWindow
        Dim Loc As LPCore.Data.Structures.sLoc   'Starting corner for this section
        Dim Window As LPCore.Data.Structures.sLoc
    End Structure

End Module
