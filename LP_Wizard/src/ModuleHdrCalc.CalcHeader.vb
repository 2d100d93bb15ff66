' Builds a plated through-hole land pattern for header-style connectors from the current document
' and the module-level CalcType. First it resets the shared state, then fills in the pin grid,
' pitches and shell size for the fixed connector families, or derives nominal values for the
' generic case. Next it has CalcPthLands size the pads from the lead dimension. It then places the
' pins: the four USB pins are set by hand here, and OrderHdrPins places the pins for every other
' type. The bottom-left reference pin becomes the anchor for the body, the mounting holes and the
' key holes, and each of these grows a bounding box through SetMinMax. The courtyard size and
' offset come from that box, then AssignHdrPinNo and UpdateHdrLayout run with the final origin
' offset.
Option Strict Off
Option Explicit On
Imports System.Math
Imports LP_Misc.Rounding
Imports LPCore.Data.Structures
Partial Module ModuleHdrCalc

    ''' <summary>
    ''' Takes no arguments and returns nothing. Results land in LandPatrn, ThisDoc.Comp and
    ''' module-level values such as RefPin, BodyOffset, CYOffset and the row and column positions.
    ''' The order of steps matters: pad size X1 exists only after CalcPthLands, and the
    ''' reference-pin search needs the pin locations that OrderHdrPins or the USB block produce.
    ''' </summary>
    Public Sub CalcHeader()
        ' X carries the lead dimension that goes to CalcPthScale and CalcPthLands. Y stays zero
        ' except in the generic branch, where a nonzero LeadShp copies X into it.
        Dim LeadLength As sLoc
        ' Center of one mounting or key hole, taken relative to LandPatrn.OriginOffset, so that
        ' its corners can be compared with the pad box.
        Dim PkgRefPin As sLoc
        ' Holds the low (left and bottom) corner of the package bounding box. It starts at the
        ' outermost pad edges and is passed with every corner point to SetMinMax.
        Dim PkgExtent As sLoc
        ' Holds the high (right and top) corner of the same bounding box, despite its name. The
        ' courtyard width is PkgCenter minus PkgExtent.
        Dim PkgCenter As sLoc
        ' Scratch point holding the body, hole or key corner currently being fed to SetMinMax.
        Dim PA As sLoc
        ' Reused for two purposes: first the X gap between header pads, later the width of the
        ' bounding box.
        Dim DimX As Double
        ' Reused the same way: first the Y gap between header pads, later the height of the
        ' bounding box.
        Dim DimY As Double
        ' Half-size margin added around a point. It holds half a pad, half a hole or a key radius,
        ' and later half the courtyard offset.
        Dim DistX As Double
        Dim Dist As Double
        Dim I As Integer
        Dim pad As Integer
        ' One-based index of the mounting or key hole being filled. The arrays are grown to this
        ' index, so slot 0 stays unused.
        Dim PathStart As Integer
        ' Sign, +1 or -1, applied to the courtyard offset in each axis.
        Dim ExtentFix As Integer


        ' Reset on every call so that the PTH hole calculation run later by this routine sees a
        ' non-elongated hole.
        ThisDoc.Proc.Setting.HoleShape = 0      '0=not elongated, 1=in X pattern, 2=in Y pattern  using this for PTH calc

        ' Every pattern built here is plated and tagged as a PTH connector, whatever CalcType is.
        ThisDoc.Comp.Misc.Plate = True
        ThisDoc.Comp.Pins.PinPol = 0               'PinPol is not set in older cells but used in drawing module.
        ThisDoc.Comp.LogicFamily = CompType.PTHConnector
        ' Only the DSUB and RJ branches below give OriginAdj.X a nonzero value, so every other
        ' type keeps zero.
        OriginAdj.X = 0
        OriginAdj.Y = 0

        ' A fresh land pattern, so pads, mounting holes and keys from a previous run cannot carry
        ' over into the ReDim Preserve growth further down.
        LandPatrn = New sLandPat
        ClearWarnings()
        ' Courtyard rounding step: 0.1 in millimetre and micrometre documents, otherwise the value
        ' that CurUnit_n_2_mm_n returns for the current unit.
        Select Case ThisDoc.Unit
            Case iUnit.Milimeters
                ThisDoc.Draft.CyRnd = 0.1
            Case iUnit.Micrometers
                ThisDoc.Draft.CyRnd = 0.1
            Case Else
                ThisDoc.Draft.CyRnd = CurUnit_n_2_mm_n(2, 3)
        End Select

        ' The fixed connector families take their geometry from tables in this routine. Every
        ' other type, HDR included, derives nominal values from the min/max inputs instead.
        Select Case CalcType

            ' For these families the body size is treated as exact. A and B lose their tolerance,
            ' so the outline and the body offsets below depend on the nominal value alone.
            Case CompType.DSUB, CompType.RJ, CompType.SHDR, CompType.USB, CompType.DIN, CompType.GEN, CompType.SMA
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.B.nom
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.B.nom
                ThisDoc.Comp.Misc.LeadShp = 0


                ' At fab level 4, LeadLength.X is d2.nom less a fixed 0.2, then adjusted by
                ' CalcPthScale. At other levels it subtracts the level's HoleOvrLead, so d2.nom
                ' 1.0 with HoleOvrLead 0.25 gives 0.75.
                If ThisDoc.Proc.iFabLvl = 4 Then
                    LeadLength.X = ThisDoc.Comp.Dimens.d2.nom - 0.2
                    CalcPthScale(ThisDoc.Proc.iFabLvl, LeadLength)
                Else
                    LeadLength.X = ThisDoc.Comp.Dimens.d2.nom - ThisDoc.Proc.FabLvl.HoleOvrLead
                End If

                Select Case CalcType
                    Case CompType.DSUB
                        ' SigTtl keeps the original position count, because the angled-DSUB step
                        ' further down may decrement SigPos and still tests SigTtl.
                        ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigPos
                        ' Bit 0 of MountStyle selects the table. Clear means the two- or three-row
                        ' layouts. Set means the case that the later pinout comment calls angled.
                        If (ThisDoc.Comp.Misc.MountStyle And 1) = 0 Then
                            ThisDoc.Comp.Pins.OsPin = -1
                            ' Each size sets the column pitch, the row × column grid and the shell
                            ' outline. The grid always has one cell more than the pin count: 9
                            ' gives 2×5=10, 50 gives 3×17=51. A SigPos value not listed leaves the
                            ' previous grid untouched.
                            Select Case ThisDoc.Comp.Pins.SigPos
                                Case 9
                                    ThisDoc.Comp.Dimens.PitchCol = 2.7432
                                    ThisDoc.Comp.Pins.Row = 2
                                    ThisDoc.Comp.Pins.Col = 5
                                    If ThisDoc.Comp.Pins.PinOrder = 11 Then
                                        OriginAdj.X = 0
                                    Else
                                        OriginAdj.X = 0
                                    End If
                                    Shell.size.W = 16.9
                                    Shell.size.H = 7.9
                                Case 15
                                    ThisDoc.Comp.Dimens.PitchCol = 2.7686
                                    ThisDoc.Comp.Pins.Row = 2
                                    ThisDoc.Comp.Pins.Col = 8
                                    If ThisDoc.Comp.Pins.PinOrder = 11 Then
                                        OriginAdj.X = 0
                                    Else
                                        OriginAdj.X = 0
                                    End If
                                    Shell.size.W = 25.3
                                    Shell.size.H = 7.9
                                Case 25
                                    ThisDoc.Comp.Dimens.PitchCol = 2.7686
                                    ThisDoc.Comp.Pins.Row = 2
                                    ThisDoc.Comp.Pins.Col = 13
                                    If ThisDoc.Comp.Pins.PinOrder = 11 Then
                                        OriginAdj.X = 0
                                    Else
                                        OriginAdj.X = 0
                                    End If
                                    Shell.size.W = 38.9
                                    Shell.size.H = 7.9
                                Case 37
                                    ThisDoc.Comp.Dimens.PitchCol = 2.7686
                                    ThisDoc.Comp.Pins.Row = 2
                                    ThisDoc.Comp.Pins.Col = 19
                                    If ThisDoc.Comp.Pins.PinOrder = 11 Then
                                        OriginAdj.X = 0
                                    Else
                                        OriginAdj.X = 0
                                    End If
                                    Shell.size.W = 55.4
                                    Shell.size.H = 7.9
                                Case 50
                                    ThisDoc.Comp.Dimens.PitchCol = 2.7686
                                    ThisDoc.Comp.Pins.Row = 3
                                    ThisDoc.Comp.Pins.Col = 17
                                    If ThisDoc.Comp.Pins.PinOrder = 11 Then
                                        OriginAdj.X = 0
                                    Else
                                        OriginAdj.X = 0
                                    End If
                                    Shell.size.W = 52.8
                                    Shell.size.H = 10.9
                            End Select
                            ' Every size in this table shares the same row pitch. W1.nom is half
                            ' the column pitch, 2.7686/2 = 1.3843, and it is written positive
                            ' here.
                            ThisDoc.Comp.Dimens.PitchRow = 2.8448
                            ThisDoc.Comp.Dimens.W1.nom = ThisDoc.Comp.Dimens.PitchCol / 2
                        Else
                            ' Layouts with three or four rows and a 2.54 row pitch. Here W1.nom is
                            ' negative half the column pitch, and OriginAdj.X is minus a quarter
                            ' of it: 2.286/4 = 0.5715 and 2.413/4 = 0.60325. The 78 size returns
                            ' to OsPin -1 and a positive W1.
                            Select Case ThisDoc.Comp.Pins.SigPos
                                ' For 15 positions the 3×5 grid has no spare cell. Sizes 26, 44
                                ' and 62 have 27, 45 and 63 cells, which the later pinout step
                                ' reduces by one pin.
                                Case 15
                                    ThisDoc.Comp.Pins.Row = 3
                                    ThisDoc.Comp.Pins.Col = 5
                                    ThisDoc.Comp.Pins.OsPin = 0
                                    ThisDoc.Comp.Dimens.PitchRow = 2.54
                                    ThisDoc.Comp.Dimens.PitchCol = 2.286
                                    ThisDoc.Comp.Dimens.W1.nom = -ThisDoc.Comp.Dimens.PitchCol / 2
                                    OriginAdj.X = -0.5715
                                    Shell.size.W = 16.9
                                    Shell.size.H = 7.9
                                Case 26
                                    ThisDoc.Comp.Pins.Row = 3
                                    ThisDoc.Comp.Pins.Col = 9
                                    ThisDoc.Comp.Pins.OsPin = 0
                                    ThisDoc.Comp.Dimens.PitchRow = 2.54
                                    ThisDoc.Comp.Dimens.PitchCol = 2.286
                                    ThisDoc.Comp.Dimens.W1.nom = -ThisDoc.Comp.Dimens.PitchCol / 2
                                    OriginAdj.X = -0.5715
                                    Shell.size.W = 24.7
                                    Shell.size.H = 7.9
                                Case 44
                                    ThisDoc.Comp.Pins.Row = 3
                                    ThisDoc.Comp.Pins.Col = 15
                                    ThisDoc.Comp.Pins.OsPin = 0
                                    ThisDoc.Comp.Dimens.PitchRow = 2.54
                                    ThisDoc.Comp.Dimens.PitchCol = 2.286
                                    ThisDoc.Comp.Dimens.W1.nom = -ThisDoc.Comp.Dimens.PitchCol / 2
                                    OriginAdj.X = -0.5715
                                    Shell.size.W = 38.9
                                    Shell.size.H = 7.9
                                Case 62
                                    ThisDoc.Comp.Pins.Row = 3
                                    ThisDoc.Comp.Pins.Col = 21
                                    ThisDoc.Comp.Pins.OsPin = 0
                                    ThisDoc.Comp.Dimens.PitchRow = 2.54
                                    ThisDoc.Comp.Dimens.PitchCol = 2.413
                                    ThisDoc.Comp.Dimens.W1.nom = -ThisDoc.Comp.Dimens.PitchCol / 2
                                    OriginAdj.X = -0.60325
                                    Shell.size.W = 55.4
                                    Shell.size.H = 7.9
                                Case 78
                                    ThisDoc.Comp.Pins.Row = 4
                                    ThisDoc.Comp.Pins.Col = 20
                                    ThisDoc.Comp.Pins.OsPin = -1
                                    ThisDoc.Comp.Dimens.PitchRow = 2.54
                                    ThisDoc.Comp.Dimens.PitchCol = 2.413
                                    ThisDoc.Comp.Dimens.W1.nom = ThisDoc.Comp.Dimens.PitchCol / 2
                                    OriginAdj.X = 0
                                    Shell.size.W = 52.2
                                    Shell.size.H = 10.9
                            End Select
                        End If
                        ' The shell halves are computed once, after either table has set the size.
                        Shell.size.halfH = CalcHalf(Shell.size.H)
                        Shell.size.halfW = CalcHalf(Shell.size.W)

                    Case CompType.RJ
                        ' RJ uses a square 2.54 grid. W1.nom is half the pitch, 1.27, and its own
                        ' half, 0.635, becomes OriginAdj.X. Mounting and key holes get pattern 1,
                        ' and the mounting holes are plated.
                        ThisDoc.Comp.Dimens.PitchRow = 2.54
                        ThisDoc.Comp.Dimens.PitchCol = ThisDoc.Comp.Dimens.PitchRow
                        ThisDoc.Comp.Dimens.W1.nom = CalcHalf(ThisDoc.Comp.Dimens.PitchCol)
                        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
                        ThisDoc.Comp.Pins.OsPin = 0
                        ThisDoc.Comp.Pins.Mpatrn = 1
                        ThisDoc.Comp.Misc.MPlate = True
                        ThisDoc.Comp.Pins.Kpatrn = 1
                        OriginAdj.X = ThisDoc.Comp.Dimens.W1.half
                        ' Even position counts choose a 2-row grid of SigPos/2 columns. Counts of
                        ' 4 and 8 use PinOrder 4, and counts of 2, 6 and 10 use PinOrder 7. Odd
                        ' counts match a case with no body, so Row and Col keep their earlier
                        ' values.
                        Select Case ThisDoc.Comp.Pins.SigPos
                            Case 2
                                ThisDoc.Comp.Pins.PinOrder = 7
                                ThisDoc.Comp.Pins.Row = 2
                                ThisDoc.Comp.Pins.Col = 1
                            Case 4
                                ThisDoc.Comp.Pins.PinOrder = 4
                                ThisDoc.Comp.Pins.Row = 2
                                ThisDoc.Comp.Pins.Col = 2
                            Case 6
                                ThisDoc.Comp.Pins.PinOrder = 7
                                ThisDoc.Comp.Pins.Row = 2
                                ThisDoc.Comp.Pins.Col = 3
                            Case 8
                                ThisDoc.Comp.Pins.PinOrder = 4
                                ThisDoc.Comp.Pins.Row = 2
                                ThisDoc.Comp.Pins.Col = 4
                                OriginAdj.X = ThisDoc.Comp.Dimens.W1.half
                            Case 10
                                ThisDoc.Comp.Pins.PinOrder = 7
                                ThisDoc.Comp.Pins.Row = 2
                                ThisDoc.Comp.Pins.Col = 5
                            Case 3, 5, 7, 9
                        End Select

                    Case CompType.SHDR
                        ' A zero key diameter means the polarity-key block later in this routine
                        ' is skipped for SHDR.
                        ThisDoc.Comp.Dimens.Kd1.nom = 0
                        ThisDoc.Comp.LandPrefix = CompType.SHDR

                    Case CompType.USB
                        ' Forced to 4 because the USB pin block below places exactly four pins and
                        ' sizes the pin array from SigPos.
                        ThisDoc.Comp.Pins.SigPos = 4
                        ThisDoc.Comp.Dimens.MB.nom = 0
                        ThisDoc.Comp.Misc.MPlate = True
                End Select

            ' Generic and HDR path. Zeroing Md, Kd1 and Kd2 means these types never get mounting
            ' or key holes. The nominal sizes come from CalcNom of each min/max pair.
            Case Else
                ThisDoc.Comp.Pins.OsPin = 0
                ThisDoc.Comp.LandPrefix = ThisDoc.Calctype
                ThisDoc.Comp.Dimens.Md.nom = 0
                ThisDoc.Comp.Dimens.Kd1.nom = 0
                ThisDoc.Comp.Dimens.Kd2.nom = 0
                ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.min, ThisDoc.Comp.Dimens.A.max)
                ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.min, ThisDoc.Comp.Dimens.B.max)
                ThisDoc.Comp.Dimens.T1.nom = CalcNom(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Comp.Dimens.T1.max)
                ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Comp.Dimens.W1.max)

                ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Comp.Dimens.d2.max)
                ' The largest lead dimension is used, so the pads are sized for the worst-case
                ' part.
                LeadLength.X = ThisDoc.Comp.Dimens.d2.max

                ' LeadShp 0 leaves Y at zero. Any other value copies X into Y for CalcPthLands.
                If ThisDoc.Comp.Misc.LeadShp = 0 Then
                    LeadLength.Y = 0
                Else
                    LeadLength.Y = LeadLength.X
                End If

                ' Only fab level 4 rescales the lead here. Other levels pass d2.max through
                ' unchanged.
                If ThisDoc.Proc.iFabLvl = 4 Then
                    CalcPthScale(ThisDoc.Proc.iFabLvl, LeadLength)
                End If
        End Select

        'set lands and pin location
        CalcPthLands(LeadLength)

        ' The halves are computed after the branch, because the generic path has just changed A,
        ' B, T1, W1 and d2 nominal values.
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.d2.half = CalcHalf(ThisDoc.Comp.Dimens.d2.nom)

        ' For HDR only, the gap left between pads is checked in both directions, and the smaller
        ' gap is compared with the minimum gap rule.
        If CalcType = CompType.HDR Then

            DimX = Round5(ThisDoc.Comp.Dimens.PitchRow - LandPatrn.Dimens.X1) 'leave gap between pads for PCB Traces
            DimY = Round5(ThisDoc.Comp.Dimens.PitchCol - LandPatrn.Dimens.X1)
            If DimX < DimY Then
                Dist = DimX
            Else
                Dist = DimY
            End If

            ' The pad shrinks by exactly the shortfall. Example: pitch 2.54 and X1 1.8 leave a gap
            ' of 0.74. With minG 0.8 the shortfall is 0.06, so 1.74 goes to RoundDown with the
            ' XYrnd step and the TrimSide warning is raised.
            If Dist < ThisDoc.Rule.minG Then
                ValueToRound = LandPatrn.Dimens.X1 - (ThisDoc.Rule.minG - Dist)
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            End If
        End If

        'Single pad PTH components where all the pins are the same. For example connectors.
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
        ' Pads are square (Y1 = X1). The G1min and G2min values below are the pad-to-pad gaps
        ' after any trimming: column or row pitch minus X1.
        LandPatrn.Dimens.halfX1 = LandPatrn.Dimens.X1 / 2
        LandPatrn.Dimens.G2min = Round5(ThisDoc.Comp.Dimens.PitchRow - LandPatrn.Dimens.X1)
        LandPatrn.Dimens.G1min = Round5(ThisDoc.Comp.Dimens.PitchCol - LandPatrn.Dimens.X1)

        'set pin number order and logic
        Select Case CalcType


            ' USB pins are placed by hand rather than through OrderHdrPins. The pin array is
            ' redimensioned to SigPos, which is 4, and pins 1–4 get the pad's DX1 hole, plating
            ' and visibility.
            Case CompType.USB   'This USB is set up as part I had to use the core bidi pin from the package current version. 

                ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
                ReDim ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos)
                For I = 1 To 4
                    ' Appends the pin index to whatever Name already holds.
                    ThisDoc.Comp.Pins.Pin(I).Name = ThisDoc.Comp.Pins.Pin(I).Name & I.ToString
                    ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                    ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                    ThisDoc.Comp.Pins.Pin(I).bShow = True
                    ThisDoc.Comp.Pins.Pin(I).iShow = 0
                Next I

                ThisDoc.Comp.Pins.Mpatrn = 1

                ' Body style 0 is four pins in a line with a 7 span. Any other style is a 2×2
                ' square with spans of 2. The reference pin index is the one that ends up leftmost
                ' in the bottom row: pin 1 for the line, pin 3 for the square.
                If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                    LandPatrn.Dimens.C1 = 7D
                    LandPatrn.Dimens.C2 = 0D
                    iRefPin = 1
                Else
                    LandPatrn.Dimens.C1 = 2D
                    LandPatrn.Dimens.C2 = 2D
                    iRefPin = 3
                End If
                LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
                LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)

                I = 1

                ' With Origin setting 0 the pattern is centered on (0,0). The line gets X =
                ' -halfC1, -1, 1, halfC1, all on Y 0, so the top row and bottom row coincide.
                If ThisDoc.Proc.Setting.Origin = 0 Then
                    LandPatrn.OriginOffset.X = 0
                    LandPatrn.OriginOffset.Y = 0
                    If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = -LandPatrn.Dimens.halfC1
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = 0
                        LeftPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                        TopRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                        BotRowY = TopRowY
                        RefPin.X = LeftPosX
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = -1.0
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = 1.0
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = LandPatrn.Dimens.halfC1
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                        RightPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                    Else
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = LandPatrn.Dimens.halfC1
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = LandPatrn.Dimens.halfC2
                        RightPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                        TopRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = -LandPatrn.Dimens.halfC1
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                        LeftPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                        RefPin.X = LeftPosX
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = LeftPosX
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = -LandPatrn.Dimens.halfC2
                        BotRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                        I = I + 1
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = RightPosX
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = BotRowY
                    End If
                ElseIf ThisDoc.Comp.Misc.BodyStyle = 0 Then
                    LandPatrn.OriginOffset.X = LandPatrn.Dimens.halfC1
                    LandPatrn.OriginOffset.Y = 0
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 0
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = 0
                    LeftPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                    TopRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                    BotRowY = TopRowY
                    RefPin.X = LeftPosX
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 2.5
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 4.5
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = LandPatrn.Dimens.C1
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                    RightPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                Else
                    ' For the square, pin 1 is the origin and the others lie at -C1 and -C2, so
                    ' the center lies half a span to the left and below. halfC1 serves for Y as
                    ' well, since C1 and C2 are both 2 here.
                    LandPatrn.OriginOffset.X = -LandPatrn.Dimens.halfC1
                    LandPatrn.OriginOffset.Y = -LandPatrn.Dimens.halfC1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 0
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = 0
                    RightPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                    TopRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = -LandPatrn.Dimens.C1
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = TopRowY
                    LeftPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
                    RefPin.X = LeftPosX
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = LeftPosX
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = -LandPatrn.Dimens.C2
                    BotRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
                    I = I + 1
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = RightPosX
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = BotRowY
                End If

                ' For the in-line body, BotRowY equals TopRowY, so the reference pin is the
                ' leftmost pin in the only row.
                RefPin.Y = BotRowY


            Case Else    'here the CalcType is CompType..element(not USB) 
                ' The reference-pin search below compares against the module-level BotRowY as it
                ' stands after this call.
                OrderHdrPins()  'this function reorders the pins into the proper order
                ' For angled DSUB of 26, 44 or 62 positions, the last pin slot is dropped, and
                ' SigPos and TtlPos are reduced by one. The test reads SigTtl because SigPos is
                ' the value being decremented.
                If CalcType = CompType.DSUB AndAlso (ThisDoc.Comp.Misc.MountStyle And 1) = 1 Then
                    'engineering decided to change the pinout of angled DSUB connector 
                    If ThisDoc.Comp.Pins.SigTtl = 26 Or ThisDoc.Comp.Pins.SigTtl = 44 Or ThisDoc.Comp.Pins.SigTtl = 62 Then
                        ReDim Preserve ThisDoc.Comp.Pins.Pin(UBound(ThisDoc.Comp.Pins.Pin) - 1)
                        ThisDoc.Comp.Pins.SigPos = ThisDoc.Comp.Pins.SigPos - 1
                        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
                    End If
                End If
                ' Negative infinity marks "no pin found yet". The first pin whose Y equals BotRowY
                ' exactly becomes the reference, and a later pin replaces it only if it lies
                ' further left, so ties keep the lower index. If no pin matches, RefPin.X stays at
                ' negative infinity and iRefPin stays 1.
                RefPin.X = Double.NegativeInfinity
                iRefPin = 1
                For I = 1 To ThisDoc.Comp.Pins.SigPos
                    If ThisDoc.Comp.Pins.Pin(I).Loc.Y = BotRowY And (Double.IsNegativeInfinity(RefPin.X) Or ThisDoc.Comp.Pins.Pin(I).Loc.X < RefPin.X) Then
                        RefPin.X = ThisDoc.Comp.Pins.Pin(I).Loc.X 'leftmost pin
                        iRefPin = I
                    End If
                Next I
                RefPin.Y = BotRowY 'bottom row pin
        End Select

        'Package Outline
        LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)
        ' Z1max and Z2max are the outer pad-to-pad extents: the center span plus one pad. For
        ' example, C1 7 with X1 1.5 gives 8.5.
        LandPatrn.Dimens.Z2max = Round5(LandPatrn.Dimens.C2 + LandPatrn.Dimens.X1)

        Select Case CalcType

            ' For the connector families the courtyard comes from a bounding box. The box starts
            ' at the pad rows and grows with the body, the mounting holes and the key holes. HDR
            ' uses the simpler formula in the next case.
            Case CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                ' Half a pad pushes the box from the pad centers out to the pad edges. Both
                ' corners are shifted by OriginOffset so that they share the frame of the later
                ' hole corners.
                DistX = LandPatrn.Dimens.halfX1

                PkgCenter.X = RightPosX - LandPatrn.OriginOffset.X + DistX
                PkgCenter.Y = TopRowY - LandPatrn.OriginOffset.Y + DistX


                PkgExtent.X = LeftPosX - LandPatrn.OriginOffset.X - DistX
                PkgExtent.Y = BotRowY - LandPatrn.OriginOffset.Y - DistX

                'Package Body
                If ThisDoc.Comp.Dimens.A.nom > 0 Then
                    ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
                    ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

                    If ThisDoc.Comp.Dimens.BaMissing Then
                        ThisDoc.Comp.Dimens.Ba.nom = Round5(LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.A.half - RefPin.X)
                    End If

                    If ThisDoc.Comp.Dimens.AbMissing Then
                        ThisDoc.Comp.Dimens.Ab.nom = Round5(LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.B.half - RefPin.Y)
                    End If

                    ' PA is the body's lower-left corner, and BodyOffset is its center. Both
                    ' corners then go to SetMinMax.
                    PA.X = Round5(RefPin.X + ThisDoc.Comp.Dimens.Ba.nom - LandPatrn.OriginOffset.X)
                    PA.Y = Round5(RefPin.Y + ThisDoc.Comp.Dimens.Ab.nom - LandPatrn.OriginOffset.Y)
                    BodyOffset.X = Round5(PA.X + ThisDoc.Comp.Dimens.A.half)
                    BodyOffset.Y = Round5(PA.Y + ThisDoc.Comp.Dimens.B.half)

                    SetMinMax(PA, PkgExtent, PkgCenter)

                    ' Adds the full body size to get the upper-right corner.
                    PA.X = PA.X + ThisDoc.Comp.Dimens.A.nom
                    PA.Y = PA.Y + ThisDoc.Comp.Dimens.B.nom
                    SetMinMax(PA, PkgExtent, PkgCenter)
                End If

                ' Outline for Silk screen
                LandPatrn.Dimens.R1 = RoundUp(ThisDoc.Comp.Dimens.A.nom, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.R2 = RoundUp(ThisDoc.Comp.Dimens.B.nom, ThisDoc.Draft.SilkRnd)

                ThisDoc.Comp.Dimens.Ba.half = CalcHalf(ThisDoc.Comp.Dimens.Ba.nom)
                ThisDoc.Comp.Dimens.Ab.half = CalcHalf(ThisDoc.Comp.Dimens.Ab.nom)

                'Mounting holes
                If ThisDoc.Comp.Dimens.Md.nom > 0 Then
                    ThisDoc.Comp.Dimens.MA.half = CalcHalf(ThisDoc.Comp.Dimens.MA.nom)
                    ThisDoc.Comp.Dimens.MB.half = CalcHalf(ThisDoc.Comp.Dimens.MB.nom)

                    If ThisDoc.Comp.Dimens.Ma1Missing Then
                        ThisDoc.Comp.Dimens.M1a.nom = Round5(LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.MA.half - RefPin.X)
                    End If

                    If ThisDoc.Comp.Dimens.Mb1Missing Then
                        Select Case ThisDoc.Comp.Pins.Mpatrn
                            Case 2
                                ThisDoc.Comp.Dimens.M1b.nom = Round5(LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.MB.half - RefPin.Y)
                            Case Else
                                ThisDoc.Comp.Dimens.M1b.nom = Round5(LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.MB.half - RefPin.Y)
                        End Select
                    End If

                    ' Runs before MX1 and MDX1 are read below, with 0 selecting the mounting-hole
                    ' case.
                    CalcPthMtg(ThisDoc.Proc.iFabLvl, ThisDoc.Comp.Dimens.Md.nom, 0)
                    PathStart = 1

                    ' The first hole goes in slot 1, positioned from the reference pin by M1a and
                    ' M1b.
                    ReDim Preserve LandPatrn.Mtg(PathStart)
                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                    LandPatrn.Mtg(PathStart).Loc.X = Round5(RefPin.X + ThisDoc.Comp.Dimens.M1a.nom)
                    LandPatrn.Mtg(PathStart).Loc.Y = Round5(RefPin.Y + ThisDoc.Comp.Dimens.M1b.nom)
                    LandPatrn.Mtg(PathStart).bShow = True
                    LandPatrn.Mtg(PathStart).iShow = 0

                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                    pad = PathStart + 1
                    ' A plated hole extends the box by half its pad size MX1. An unplated hole
                    ' uses half its drill MDX1.
                    If ThisDoc.Comp.Misc.MPlate Then
                        DistX = LandPatrn.Dimens.MX1 / 2
                    Else
                        DistX = LandPatrn.Dimens.MDX1 / 2
                    End If
                    PkgRefPin.X = LandPatrn.Mtg(PathStart).Loc.X - LandPatrn.OriginOffset.X
                    PkgRefPin.Y = LandPatrn.Mtg(PathStart).Loc.Y - LandPatrn.OriginOffset.Y
                    PA.X = PkgRefPin.X - DistX
                    PA.Y = PkgRefPin.Y - DistX

                    SetMinMax(PA, PkgExtent, PkgCenter)

                    PA.X = PkgRefPin.X + DistX
                    PA.Y = PkgRefPin.Y + DistX
                    SetMinMax(PA, PkgExtent, PkgCenter)

                    ' DSUB pattern 1 builds a rectangle: M2 lies MB above M1, M3 lies MA to the
                    ' right, and M4 sits at M3's X and M2's Y. Any other pattern adds only M3's
                    ' horizontal partner, in slot 2.
                    Select Case CalcType
                        Case CompType.DSUB
                            PathStart = PathStart + 1

                            Select Case ThisDoc.Comp.Pins.Mpatrn
                                Case 1
                                    ReDim Preserve LandPatrn.Mtg(4)
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).Loc.X = LandPatrn.Mtg(1).Loc.X
                                    LandPatrn.Mtg(PathStart).Loc.Y = Round5(LandPatrn.Mtg(1).Loc.Y + ThisDoc.Comp.Dimens.MB.nom)
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate

                                    PathStart = PathStart + 1
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                    LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(1).Loc.Y
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate

                                    PathStart = PathStart + 1
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).Loc.X = LandPatrn.Mtg(3).Loc.X
                                    LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(2).Loc.Y
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                                Case Else
                                    ReDim Preserve LandPatrn.Mtg(PathStart)
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                    LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(1).Loc.Y
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                            End Select

                            'precede to calculate the package outline based on the additional mounting holes
                            PkgRefPin.X = Round5(LandPatrn.Mtg(PathStart).Loc.X - LandPatrn.OriginOffset.X)
                            PkgRefPin.Y = Round5(LandPatrn.Mtg(PathStart).Loc.Y - LandPatrn.OriginOffset.Y)

                            PA.X = Round5(PkgRefPin.X - DistX)
                            PA.Y = Round5(PkgRefPin.Y - DistX)
                            SetMinMax(PA, PkgExtent, PkgCenter)

                            PA.X = Round5(PkgRefPin.X + DistX)
                            PA.Y = Round5(PkgRefPin.Y + DistX)
                            SetMinMax(PA, PkgExtent, PkgCenter)

                        Case Else
                            ' One extra hole for patterns 1–4: 1 goes right by MA, 2 goes right by
                            ' MA and down by MB, 3 goes up by MB, 4 goes right and up. Pattern 5
                            ' builds the same four-hole rectangle as DSUB. Pattern 0 leaves M1
                            ' alone.
                            Select Case ThisDoc.Comp.Pins.Mpatrn
                                Case 1, 2, 3, 4
                                    PathStart = PathStart + 1
                                    ReDim Preserve LandPatrn.Mtg(PathStart)
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                                    Select Case ThisDoc.Comp.Pins.Mpatrn
                                        Case 1
                                            LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                            LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(1).Loc.Y
                                        Case 2
                                            LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                            LandPatrn.Mtg(PathStart).Loc.Y = Round5(LandPatrn.Mtg(1).Loc.Y - ThisDoc.Comp.Dimens.MB.nom)
                                        Case 3
                                            LandPatrn.Mtg(PathStart).Loc.X = LandPatrn.Mtg(1).Loc.X
                                            LandPatrn.Mtg(PathStart).Loc.Y = Round5(LandPatrn.Mtg(1).Loc.Y + ThisDoc.Comp.Dimens.MB.nom)
                                        Case 4
                                            LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                            LandPatrn.Mtg(PathStart).Loc.Y = Round5(LandPatrn.Mtg(1).Loc.Y + ThisDoc.Comp.Dimens.MB.nom)
                                    End Select
                                Case 5
                                    ReDim Preserve LandPatrn.Mtg(4)
                                    PathStart = PathStart + 1
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                                    LandPatrn.Mtg(PathStart).Loc.X = LandPatrn.Mtg(1).Loc.X
                                    LandPatrn.Mtg(PathStart).Loc.Y = Round5(LandPatrn.Mtg(1).Loc.Y + ThisDoc.Comp.Dimens.MB.nom)

                                    PathStart = PathStart + 1
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                                    LandPatrn.Mtg(PathStart).Loc.X = Round5(LandPatrn.Mtg(1).Loc.X + ThisDoc.Comp.Dimens.MA.nom)
                                    LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(1).Loc.Y

                                    PathStart = PathStart + 1
                                    LandPatrn.Mtg(PathStart).Name = "M" & PathStart.ToString
                                    LandPatrn.Mtg(PathStart).bShow = True
                                    LandPatrn.Mtg(PathStart).iShow = 0
                                    LandPatrn.Mtg(PathStart).Hole.Plate = ThisDoc.Comp.Misc.MPlate
                                    LandPatrn.Mtg(PathStart).Loc.X = LandPatrn.Mtg(3).Loc.X
                                    LandPatrn.Mtg(PathStart).Loc.Y = LandPatrn.Mtg(2).Loc.Y
                            End Select
                            PkgRefPin.X = LandPatrn.Mtg(PathStart).Loc.X
                            PkgRefPin.Y = LandPatrn.Mtg(PathStart).Loc.Y
                            ' With pattern 0 nothing is added. A pattern above 5 leaves PathStart
                            ' at 1, so M1's corners are fed again, and they already lie inside the
                            ' box.
                            If ThisDoc.Comp.Pins.Mpatrn > 0 Then
                                PkgRefPin.X = PkgRefPin.X - LandPatrn.OriginOffset.X
                                PkgRefPin.Y = PkgRefPin.Y - LandPatrn.OriginOffset.Y
                                PA.X = PkgRefPin.X - DistX
                                PA.Y = PkgRefPin.Y - DistX
                                SetMinMax(PA, PkgExtent, PkgCenter)

                                PA.X = PkgRefPin.X + DistX
                                PA.Y = PkgRefPin.Y + DistX
                                SetMinMax(PA, PkgExtent, PkgCenter)
                            End If
                    End Select
                End If

                ' Polarity Key
                If ThisDoc.Comp.Dimens.Kd1.nom > 0 Then
                    ThisDoc.Comp.Dimens.KA.half = CalcHalf(ThisDoc.Comp.Dimens.KA.nom)
                    ThisDoc.Comp.Dimens.KB.half = CalcHalf(ThisDoc.Comp.Dimens.KB.nom)

                    If ThisDoc.Comp.Dimens.Ka1Missing Then
                        ThisDoc.Comp.Dimens.K1a.nom = Round5(LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.KA.half - RefPin.X)
                    End If

                    If ThisDoc.Comp.Dimens.Kb1Missing Then
                        Select Case ThisDoc.Comp.Pins.Kpatrn
                            Case 2
                                ThisDoc.Comp.Dimens.K1b.nom = Round5(LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.KB.half - RefPin.Y)
                            Case Else
                                ThisDoc.Comp.Dimens.K1b.nom = Round5(LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.KB.half - RefPin.Y)
                        End Select
                    End If

                    ' Case 1 selects the first key hole. The call comes before KDX1 is read below.
                    CalcPthMtg(ThisDoc.Proc.iFabLvl, ThisDoc.Comp.Dimens.Kd1.nom, 1)
                    PathStart = 1
                    ReDim Preserve LandPatrn.Key(PathStart)
                    LandPatrn.Key(PathStart).Name = "K" & PathStart.ToString
                    LandPatrn.Key(PathStart).Loc.X = RefPin.X + ThisDoc.Comp.Dimens.K1a.nom
                    LandPatrn.Key(PathStart).Loc.Y = RefPin.Y + ThisDoc.Comp.Dimens.K1b.nom
                    LandPatrn.Key(PathStart).bShow = True
                    LandPatrn.Key(PathStart).iShow = 0
                    LandPatrn.Key(PathStart).Hole.Plate = False

                    DistX = LandPatrn.Dimens.KDX1 / 2
                    PkgRefPin.X = LandPatrn.Key(PathStart).Loc.X - LandPatrn.OriginOffset.X
                    PkgRefPin.Y = LandPatrn.Key(PathStart).Loc.Y - LandPatrn.OriginOffset.Y
                    PA.X = PkgRefPin.X - DistX
                    PA.Y = PkgRefPin.Y - DistX

                    SetMinMax(PA, PkgExtent, PkgCenter)

                    PA.X = PkgRefPin.X + DistX
                    PA.Y = PkgRefPin.Y + DistX
                    SetMinMax(PA, PkgExtent, PkgCenter)

                    ' A second key of diameter Kd2 goes relative to K1 by KA and KB, following the
                    ' same four Kpatrn directions as the mounting holes. Its box margin is half of
                    ' KDX2.
                    If ThisDoc.Comp.Dimens.Kd2.nom > 0 Then
                        CalcPthMtg(ThisDoc.Proc.iFabLvl, ThisDoc.Comp.Dimens.Kd2.nom, 2)
                        PathStart = PathStart + 1
                        ReDim Preserve LandPatrn.Key(PathStart)
                        LandPatrn.Key(PathStart).Name = "K" & PathStart.ToString
                        LandPatrn.Key(PathStart).bShow = True
                        LandPatrn.Key(PathStart).iShow = 0
                        LandPatrn.Key(PathStart).Hole.Plate = False
                        Select Case ThisDoc.Comp.Pins.Kpatrn
                            Case 1
                                LandPatrn.Key(PathStart).Loc.X = Round5(LandPatrn.Key(1).Loc.X + ThisDoc.Comp.Dimens.KA.nom)
                                LandPatrn.Key(PathStart).Loc.Y = LandPatrn.Key(1).Loc.Y
                            Case 2
                                LandPatrn.Key(PathStart).Loc.X = Round5(LandPatrn.Key(1).Loc.X + ThisDoc.Comp.Dimens.KA.nom)
                                LandPatrn.Key(PathStart).Loc.Y = Round5(LandPatrn.Key(1).Loc.Y - ThisDoc.Comp.Dimens.KB.nom)
                            Case 3
                                LandPatrn.Key(PathStart).Loc.X = LandPatrn.Key(1).Loc.X
                                LandPatrn.Key(PathStart).Loc.Y = Round5(LandPatrn.Key(1).Loc.Y + ThisDoc.Comp.Dimens.KB.nom)
                            Case 4
                                LandPatrn.Key(PathStart).Loc.X = Round5(LandPatrn.Key(1).Loc.X + ThisDoc.Comp.Dimens.KA.nom)
                                LandPatrn.Key(PathStart).Loc.Y = Round5(LandPatrn.Key(1).Loc.Y + ThisDoc.Comp.Dimens.KB.nom)
                        End Select

                        DistX = LandPatrn.Dimens.KDX2 / 2
                        PkgRefPin.X = LandPatrn.Key(PathStart).Loc.X - LandPatrn.OriginOffset.X
                        PkgRefPin.Y = LandPatrn.Key(PathStart).Loc.Y - LandPatrn.OriginOffset.Y
                        PA.X = PkgRefPin.X - DistX
                        PA.Y = PkgRefPin.Y - DistX
                        SetMinMax(PA, PkgExtent, PkgCenter)

                        PA.X = PkgRefPin.X + DistX
                        PA.Y = PkgRefPin.Y + DistX
                        SetMinMax(PA, PkgExtent, PkgCenter)
                    End If
                End If

                ' The bounding box width and height, from the low corner to the high corner.
                DimX = PkgCenter.X - PkgExtent.X
                DimY = PkgCenter.Y - PkgExtent.Y
                'Package Outline width and Length

                If DimX - PkgCenter.X > 0 Then
                    ExtentFix = 1
                Else
                    ExtentFix = -1
                End If
                ' Courtyard width: the box width plus the courtyard excess CYX on both sides,
                ' passed to RoundUp with CyRnd. For example, width 20 with CYX 0.5 gives 21 before
                ' rounding.
                ValueToRound = DimX + 2.0 * ThisDoc.Proc.FabLvl.CYX
                LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
                ' Half the difference of the absolute edges, signed by ExtentFix. Example: low -12
                ' and high 8 give Round5(8-12)/2 = -2 with sign +1, so CYOffset.X = -2, the center
                ' of the box.
                DistX = Round5(Abs(PkgCenter.X) - Abs(PkgExtent.X)) / 2
                CYOffset.X = ExtentFix * DistX
                ' Same sign rule for Y: +1 when the bottom edge lies below zero.
                If DimY - PkgCenter.Y > 0 Then
                    ExtentFix = 1
                Else
                    ExtentFix = -1
                End If
                ValueToRound = DimY + 2.0 * ThisDoc.Proc.FabLvl.CYX
                LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
                DistX = Round5(Abs(PkgCenter.Y) - Abs(PkgExtent.Y)) / 2
                CYOffset.Y = ExtentFix * DistX
                ' The height comes from H1.max with no extra VE. The extents mirror the courtyard
                ' V1 and V2.
                LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
                LandPatrn.Dimens.VE = 0
                LandPatrn.Xtents.W = LandPatrn.Dimens.V1
                LandPatrn.Xtents.H = LandPatrn.Dimens.V2
            ' HDR courtyard width uses whichever is larger, A.max or the pad extent Z1max, plus
            ' CYX on each side. Example: A.max 10, Z1max 11.2 and CYX 0.25 give 11.7 before
            ' RoundUp.
            Case CompType.HDR
                BodyOffset.X = LandPatrn.OriginOffset.X
                If (ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max) Then
                    ValueToRound = ThisDoc.Comp.Dimens.A.max
                Else
                    ValueToRound = LandPatrn.Dimens.Z1max
                End If
                ValueToRound = ValueToRound + 2.0 * ThisDoc.Proc.FabLvl.CYX
                LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

                If ThisDoc.Comp.Misc.MountStyle = 0 Then 'Vertical Centered
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.A.nom
                    ' Courtyard depth stacks the pad span, less half a pad, with the W1, T1 and
                    ' H1.max offsets and both courtyard margins.
                    ValueToRound = LandPatrn.Dimens.Z2max - (LandPatrn.Dimens.X1 / 2) + ThisDoc.Comp.Dimens.W1.nom + ThisDoc.Comp.Dimens.T1.nom + ThisDoc.Comp.Dimens.H1.max + (2.0 * ThisDoc.Proc.FabLvl.CYX)
                    LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
                    ' Z2max - X1 is the row-center span, so the body center lies half that span
                    ' below the origin, then W1 and half of T1 further down.
                    BodyOffset.Y = LandPatrn.OriginOffset.Y - ((LandPatrn.Dimens.Z2max - LandPatrn.Dimens.X1) / 2) - ThisDoc.Comp.Dimens.W1.nom - (ThisDoc.Comp.Dimens.T1.nom / 2)
                    ' The origin's Y is moved by CYX plus half the difference between the pad
                    ' extent and the courtyard depth, then rounded with Round5.
                    LandPatrn.OriginOffset.Y = Round5(LandPatrn.OriginOffset.Y + ThisDoc.Proc.FabLvl.CYX + ((LandPatrn.Dimens.Z2max - LandPatrn.Dimens.V2) / 2))
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.B.max
                    LandPatrn.Dimens.VE = LandPatrn.Dimens.H + ThisDoc.Comp.Dimens.h2.max
                Else
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.T1.nom + ThisDoc.Comp.Dimens.H1.max
                    ' For any other mount style, the depth is the body B plus both margins, and
                    ' the body stays on the origin's Y.
                    ValueToRound = ThisDoc.Comp.Dimens.B.nom + 2.0 * ThisDoc.Proc.FabLvl.CYX
                    LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
                    BodyOffset.Y = LandPatrn.OriginOffset.Y
                    LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.T1.max
                    LandPatrn.Dimens.VE = LandPatrn.Dimens.H + ThisDoc.Comp.Dimens.h2.max
                End If
        End Select

        'reassign pin numbers 
        AssignHdrPinNo()

        'run critical dimensions models
        LPOriginOffset.X = LandPatrn.OriginOffset.X
        LPOriginOffset.Y = LandPatrn.OriginOffset.Y
        UpdateHdrLayout()
        ThisDoc.Comp.ErrCode = 0

    End Sub

End Module
