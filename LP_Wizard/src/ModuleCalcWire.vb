' Computes a single-pin through-hole land pattern for a mounting hole, a test point or a wire,
' chosen by ThisDoc.Calctype, and builds its padstacks, drawing layers and dimension markers in
' the shared LandPatrn. CalcWire normalizes the component dimensions for the chosen type, sizes
' the land, keep-out and courtyard, places pin 1 at the origin and rings any satellite vias around
' it. It then calls UpdateWireLayout, which clears the drawing collections and runs UpdateWirePins
' to name the pattern and create the padstacks. UpdateWireArt follows and draws the silk,
' assembly, courtyard, component and dimension art. Module fields carry scratch values and
' reference sizes between these steps, so the calls must run in this order.
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Module ModuleCalcWire

    ''' <summary>
    ''' Scratch value for the next rounding call, shared by CalcWire and UpdateWirePins; each use
    ''' assigns it before reading it, so nothing carries over between uses.
    ''' </summary>
    Private ValueToRound As Double

    ''' <summary>
    ''' Fabrication level for this run: copied from ThisDoc.Proc.iFabLvl, or handed to CalcPthScale
    ''' together with the lead size when that level is 4.
    ''' </summary>
    Private ThisFablvl As Integer

    ''' <summary>
    ''' Reference outline sizes: CreateSilkOtl fills SilkRef from the silk mapping, and CreateAsyOtl
    ''' fills AssyRef, whose width and height UpdateWireArt then passes to AddAsyText.
    ''' </summary>
    Private SilkRef, AssyRef As sRect

    ''' <summary>
    ''' Entry point. Works entirely on the shared ThisDoc and LandPatrn. It rewrites several
    ''' ThisDoc.Comp dimensions for the selected type, so values entered as ranges may be collapsed
    ''' to their nominal value, and it leaves ErrCode at None once the pattern and its art are
    ''' built.
    ''' </summary>
    Public Sub CalcWire()
        Dim LeadSize, L1 As sLoc
        Dim iCnt, iInnerCnt As Integer
        Dim CalcAngle As Double
        Dim CalcThickVal, ThickVal As Double
        Dim sComp As String

        'Set the flag to the default value
        ThisDoc.Proc.Setting.HoleShape = 0

        ' pin 1 is round
        ThisDoc.Comp.Pins.PinPol = 0
        ' A new sLandPat replaces the previous result, so every dimension, pin and warning below
        ' starts from the type's defaults rather than from the last calculation.
        LandPatrn = New sLandPat
        ClearWarnings()

        'Determine the smallest rounding factor to use.
        Select Case ThisDoc.Unit
            ' CyRnd is the grid that the courtyard sizes V1 and V2 are rounded up to. It is a
            ' fixed 0.1 for millimeters and micrometers; otherwise it is the value
            ' CurUnit_n_2_mm_n returns for 2.0 in the current unit.
            Case iUnit.Milimeters, iUnit.Micrometers
                ThisDoc.Draft.CyRnd = 0.1
            Case Else
                ThisDoc.Draft.CyRnd = CurUnit_n_2_mm_n(2.0, 3)
        End Select

        sComp = ThisDoc.Calctype

        ' Each branch sets the land prefix and logic family and fills LeadSize, the lead envelope
        ' passed to the land calculations; a Calctype matching none of the cases leaves LeadSize
        ' at zero and the prefix unchanged.
        Select Case sComp
            Case CompType.MTG
                ThisDoc.Comp.LandPrefix = ThisDoc.Calctype
                ThisDoc.Comp.LogicFamily = ThisDoc.Calctype
                ThisDoc.Comp.Misc.LeadShp = LeadShp.Round
                ThisDoc.Proc.Setting.PadShape = PadShape.Round
                ' Mounting hardware has no tolerance range here: A, B, D1 and d2 all have min and
                ' max forced to their nominal, and B takes A's nominal, so the body is treated as
                ' a circle of diameter A.
                ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.B.nom = ThisDoc.Comp.Dimens.A.nom
                ThisDoc.Comp.Dimens.D1.max = ThisDoc.Comp.Dimens.D1.nom
                ThisDoc.Comp.Dimens.D1.min = ThisDoc.Comp.Dimens.D1.nom
                ThisDoc.Comp.Dimens.d2.max = ThisDoc.Comp.Dimens.d2.nom
                ThisDoc.Comp.Dimens.d2.min = ThisDoc.Comp.Dimens.d2.nom

                ' A round lead is described by its diameter in X, with Y left at 0.
                LeadSize.X = ThisDoc.Comp.Dimens.d2.max
                LeadSize.Y = 0
            Case CompType.TestPt

                ' Test points use fixed prefix and family strings, so any value typed for them is
                ' overwritten on each run.
                ThisDoc.Comp.LandPrefix = "TP"
                ThisDoc.Comp.LogicFamily = "TPT"

                ' plated..puts vias on the lands
                ThisDoc.Comp.Misc.Plate = True

                ' Zeroing SatVia.No here keeps the via ring at the end of this method, and the via
                ' padstack in UpdateWirePins, out of test point patterns.
                ThisDoc.Comp.Misc.Fit = Fit.Tight
                ThisDoc.Comp.Misc.SatVia.No = 0

                Select Case ThisDoc.Comp.Misc.BodyStyle
                    ' Round body: the nominal and half of D1 are computed first, because A's range
                    ' and B's nominal are then taken from D1, making the body outline a circle of
                    ' diameter D1.
                    Case BodyStyle.Round
                        ThisDoc.Comp.Dimens.D1.nom = CalcNom(ThisDoc.Comp.Dimens.D1.min, ThisDoc.Comp.Dimens.D1.max)
                        ThisDoc.Comp.Dimens.D1.half = CalcHalf(ThisDoc.Comp.Dimens.D1.nom)
                        ThisDoc.Comp.Dimens.A.max = ThisDoc.Comp.Dimens.D1.max
                        ThisDoc.Comp.Dimens.A.min = ThisDoc.Comp.Dimens.D1.min
                        ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.A.min
                        ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.A.max
                        ThisDoc.Comp.Dimens.B.nom = ThisDoc.Comp.Dimens.D1.nom
                        ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Comp.Dimens.d2.max)
                        LeadSize.X = ThisDoc.Comp.Dimens.d2.max
                        ' LeadSize.Y is 0 for a round lead and repeats X for a non-round one, so
                        ' the pair describes either a diameter or a square of that side.
                        If (ThisDoc.Comp.Misc.LeadShp = LeadShp.Round) Then
                            LeadSize.Y = 0
                        Else
                            LeadSize.Y = LeadSize.X
                        End If
                    ' Rectangular body: B, T1, W1 and d2 get nominals and halves, and the lead
                    ' envelope is the rectangle T1.max by W1.max; A is not mirrored into B here,
                    ' unlike the other body styles.
                    Case BodyStyle.Rect
                        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.min, ThisDoc.Comp.Dimens.B.max)
                        ThisDoc.Comp.Dimens.T1.nom = CalcNom(ThisDoc.Comp.Dimens.T1.min, ThisDoc.Comp.Dimens.T1.max)
                        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Comp.Dimens.W1.max)
                        ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Comp.Dimens.d2.max)

                        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
                        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
                        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)

                        LeadSize.X = ThisDoc.Comp.Dimens.T1.max
                        LeadSize.Y = ThisDoc.Comp.Dimens.W1.max
                    ' Any other body style, such as square, is sized from A alone: B copies A's
                    ' range and nominal, and the lead is sized from d2 as in the round case.
                    Case Else
                        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.min, ThisDoc.Comp.Dimens.A.max)
                        ThisDoc.Comp.Dimens.B.min = ThisDoc.Comp.Dimens.A.min
                        ThisDoc.Comp.Dimens.B.max = ThisDoc.Comp.Dimens.A.max
                        ThisDoc.Comp.Dimens.B.nom = ThisDoc.Comp.Dimens.A.nom
                        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
                        ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.min, ThisDoc.Comp.Dimens.d2.max)
                        LeadSize.X = ThisDoc.Comp.Dimens.d2.max
                        If (ThisDoc.Comp.Misc.LeadShp = LeadShp.Round) Then
                            LeadSize.Y = 0
                        Else
                            LeadSize.Y = LeadSize.X
                        End If
                End Select
            ' Wires are always a round lead in a round body with a plated hole and no vias; the
            ' wire diameter d2 has its tolerance removed, so the lead size is its nominal.
            Case CompType.Wire
                ThisDoc.Comp.LandPrefix = "PAD"
                ThisDoc.Comp.LogicFamily = ThisDoc.Comp.LandPrefix
                ThisDoc.Comp.Dimens.d2.max = ThisDoc.Comp.Dimens.d2.nom
                ThisDoc.Comp.Dimens.d2.min = ThisDoc.Comp.Dimens.d2.nom
                ThisDoc.Comp.Misc.LeadShp = LeadShp.Round
                ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round

                ' plated..puts vias on the lands
                ThisDoc.Comp.Misc.Plate = True

                ' Clearing H1.max keeps the height suffix out of the wire's land pattern name in
                ' GenerateLandPatternName.
                ThisDoc.Comp.Dimens.H1.max = 0
                ThisDoc.Comp.Misc.Fit = Fit.Tight
                ThisDoc.Comp.Misc.SatVia.No = 0

                LeadSize.X = ThisDoc.Comp.Dimens.d2.max
                LeadSize.Y = 0

        End Select

        'Calculate the nominal values. Use this data in place of the above for thin/thick calcs
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.min, ThisDoc.Comp.Dimens.A.max)
        ' A.nom was just recomputed from A.min and A.max for every type; for mounting holes both
        ' arguments are the same value, because the branch above forced them to the nominal.
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.d2.half = CalcHalf(ThisDoc.Comp.Dimens.d2.nom)

        ' At fabrication level 4, CalcPthScale receives ThisFablvl and the lead size; for any
        ' other level the document's level is copied as is.
        If ThisDoc.Proc.iFabLvl = 4 Then
            CalcPthScale(ThisFablvl, LeadSize)
        Else
            ThisFablvl = ThisDoc.Proc.iFabLvl
        End If

        'Calculate pth pad and hole locations.
        CalcPthLands(LeadSize)

        ' Mounting holes override the generic land. The hole diameter is the nominal hole, the
        ' associated pad APX1 is the hole plus the thermal ID and OD allowances, and X1 is derived
        ' below from the head. For the other types, X1, DX1 and APX1 keep the values left after
        ' CalcPthLands.
        If ThisDoc.Calctype = CompType.MTG Then
            LandPatrn.Dimens.DX1 = ThisDoc.Comp.Dimens.Hole.nom
            LandPatrn.Dimens.ThODX1 = 0
            'if pin count is 1 then just set pad size to maximux boresize + ID defect
            LandPatrn.Dimens.APX1 = LandPatrn.Dimens.DX1 + ThisDoc.Proc.FabLvl.ThrmlIDOvrHole + ThisDoc.Proc.FabLvl.ThrmlODOvrID

            ' When a head or washer diameter D1 is given, the land covers it plus the fabrication
            ' tolerance, rounded to the XYrnd grid.
            If ThisDoc.Comp.Dimens.D1.nom > 0 Then
                ValueToRound = ThisDoc.Comp.Dimens.D1.nom + ThisDoc.Proc.Setting.FabricationTolerance
                LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                ' Minimum ring check: the head must reach at least one annular ring beyond the
                ' hole on each side. With DX1 3.2 and AnnRng 0.5 the limit is 4.2, so a D1 of 4.0
                ' stores 4.2, converted to the current unit, as the MinRing warning.
                CalcThickVal = LandPatrn.Dimens.DX1 + 2 * ThisDoc.Proc.FabLvl.AnnRng
                If ThisDoc.Comp.Dimens.D1.nom < CalcThickVal Then
                    LandPatrn.Warn.MinRing = mm_n_2CurUnit_str(CalcThickVal, ThisDoc.Unit)
                End If
                ' With vias, the land must also span two via holes and three annular rings per
                ' side. DX1 3.2, via hole 0.3 and AnnRng 0.2 give 3.2 + 0.6 + 1.2 = 5.0, so an X1
                ' of 5.0 or less sets the warning, replacing any earlier MinRing text.
                If (ThisDoc.Comp.Misc.SatVia.No > 0) Then
                    CalcThickVal = LandPatrn.Dimens.DX1 + (2 * ThisDoc.Comp.Misc.SatVia.Hole + 6 * ThisDoc.Proc.FabLvl.AnnRng)
                    If (LandPatrn.Dimens.X1 <= CalcThickVal) Then
                        LandPatrn.Warn.MinRing = mm_n_2CurUnit_str(CalcThickVal, ThisDoc.Unit)
                    End If
                End If

            ElseIf Not ThisDoc.Comp.Misc.Plate Then
                ' Non-plated hole with no head diameter: the land is half the hole diameter
                ' rounded down, capped at 1.0 in metric units or at the converted 50.0 otherwise.
                ' A 3.2 hole gives 1.6 before the cap, so 1.0 in metric.
                CalcThickVal = RoundDown(LandPatrn.Dimens.DX1 / 2, ThisDoc.Proc.Setting.XYrnd)
                Select Case ThisDoc.Unit
                    Case iUnit.Milimeters, iUnit.Micrometers
                        If CalcThickVal > 1.0 Then
                            LandPatrn.Dimens.X1 = 1.0
                        Else
                            LandPatrn.Dimens.X1 = CalcThickVal
                        End If
                    Case Else
                        If CalcThickVal > CurUnit_n_2_mm_n(50.0, 3) Then
                            LandPatrn.Dimens.X1 = CurUnit_n_2_mm_n(50.0, 3)
                        Else
                            LandPatrn.Dimens.X1 = CalcThickVal
                        End If
                End Select
            End If
            ' Floor for every mounting hole branch, including a plated hole without D1, whose X1
            ' is not set in this block: X1 is never left smaller than one XYrnd step.
            If (LandPatrn.Dimens.X1 < ThisDoc.Proc.Setting.XYrnd) Then
                LandPatrn.Dimens.X1 = ThisDoc.Proc.Setting.XYrnd
            End If
        End If

        'Set the Y and iPy value equal to X
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
        LandPatrn.Dimens.IPX1 = LandPatrn.Dimens.X1
        LandPatrn.Dimens.IPY1 = LandPatrn.Dimens.X1

        'The KO is a separate case since it is not a physical layer.
        If ThisDoc.Comp.Dimens.K1a.nom > 0 And (ThisDoc.Comp.Dimens.K1a.nom > LandPatrn.Dimens.APX1) Then
            ' The keep-out uses K1a.nom only when it is positive and larger than the associated
            ' pad; otherwise it falls back to APX1, so KOX1 is never smaller than APX1.
            LandPatrn.Dimens.KOX1 = ThisDoc.Comp.Dimens.K1a.nom
        Else
            LandPatrn.Dimens.KOX1 = LandPatrn.Dimens.APX1
        End If

        ' V1 is the courtyard width: the largest of A.max, APX1, X1 and KOX1, plus the courtyard
        ' excess CYX on both sides, rounded up to CyRnd. For A.max 0, APX1 3.9, X1 6.0 and CYX
        ' 0.25, this is 6.0 + 0.5 = 6.5.
        If (ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.APX1) Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max
        Else
            ValueToRound = LandPatrn.Dimens.APX1
        End If

        If (LandPatrn.Dimens.X1 > ValueToRound) Then
            ValueToRound = LandPatrn.Dimens.X1
        End If

        ' KOX1 can only exceed the running maximum when it came from K1a.nom, since otherwise it
        ' equals APX1, so reading K1a.nom here takes the same value.
        If (LandPatrn.Dimens.KOX1 > ValueToRound) Then
            ValueToRound = ThisDoc.Comp.Dimens.K1a.nom
        End If

        ValueToRound = ValueToRound + 2 * ThisDoc.Proc.FabLvl.CYX
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' V2, the courtyard height, repeats the V1 steps with B.max in place of A.max.
        If (ThisDoc.Comp.Dimens.B.max > LandPatrn.Dimens.APX1) Then
            ValueToRound = ThisDoc.Comp.Dimens.B.max
        Else
            ValueToRound = LandPatrn.Dimens.APX1
        End If

        If (LandPatrn.Dimens.X1 > ValueToRound) Then
            ValueToRound = LandPatrn.Dimens.X1
        End If

        If (LandPatrn.Dimens.KOX1 > ValueToRound) Then
            ValueToRound = ThisDoc.Comp.Dimens.K1a.nom
        End If

        ValueToRound = ValueToRound + 2 * ThisDoc.Proc.FabLvl.CYX
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' The pattern has no height or vertical extent values, and its origin sits on pin 1 at
        ' 0,0; AddRectCY centers the courtyard on this offset.
        LandPatrn.Dimens.H = 0
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H

        LandPatrn.OriginOffset.X = 0
        LandPatrn.OriginOffset.Y = 0

        ' Half the land width, used by AddLandDimens to place the X dimension.
        LandPatrn.Dimens.halfX1 = LandPatrn.Dimens.X1 / 2


        'first break out and calculate number of pins
        iCnt = 1

        'Redim the pins array to the max number of pins
        ReDim ThisDoc.Comp.Pins.Pin(iCnt)

        ' ReDim Pin(1) creates slots 0 and 1; only slot 1 is filled, so the single pin is numbered
        ' and named 1 and slot 0 keeps default values.
        ThisDoc.Comp.Pins.Pin(iCnt).Loc.X = 0
        ThisDoc.Comp.Pins.Pin(iCnt).Loc.Y = 0
        ThisDoc.Comp.Pins.Pin(iCnt).Map = iCnt
        ThisDoc.Comp.Pins.Pin(iCnt).Rot = 0
        ThisDoc.Comp.Pins.Pin(iCnt).Name = CStr(iCnt)
        ThisDoc.Comp.Pins.Pin(iCnt).Hole.DX = LandPatrn.Dimens.DX1

        ThisDoc.Comp.Pins.Pin(iCnt).Hole.Plate = ThisDoc.Comp.Misc.Plate
        ThisDoc.Comp.Pins.Pin(iCnt).bShow = True
        ThisDoc.Comp.Pins.Pin(iCnt).iShow = 0

        ' LandPatrn.Pins mirrors the component pin; the via ring below extends only this array, so
        ' ThisDoc.Comp.Pins keeps a single pin.
        ReDim LandPatrn.Pins(iCnt)
        LandPatrn.Pins(iCnt).Loc.X = ThisDoc.Comp.Pins.Pin(iCnt).Loc.X
        LandPatrn.Pins(iCnt).Loc.Y = ThisDoc.Comp.Pins.Pin(iCnt).Loc.Y
        LandPatrn.Pins(iCnt).Map = ThisDoc.Comp.Pins.Pin(iCnt).Map
        LandPatrn.Pins(iCnt).Rot = ThisDoc.Comp.Pins.Pin(iCnt).Rot
        LandPatrn.Pins(iCnt).Name = ThisDoc.Comp.Pins.Pin(iCnt).Name
        LandPatrn.Pins(iCnt).Hole.DX = LandPatrn.Dimens.DX1
        LandPatrn.Pins(iCnt).Hole.Plate = ThisDoc.Comp.Pins.Pin(iCnt).Hole.Plate
        LandPatrn.Pins(iCnt).bShow = ThisDoc.Comp.Pins.Pin(iCnt).bShow
        LandPatrn.Pins(iCnt).iShow = ThisDoc.Comp.Pins.Pin(iCnt).iShow

        'now add in the vias
        If ThisDoc.Comp.Misc.SatVia.No > 0 Then
            ' ThickVal is the mean of the hole and land diameters plus the user offset, so half of
            ' it is the radius at the middle of the annular ring. Hole 3.2 and land 6.0 with no
            ' offset give 4.6, putting the vias 2.3 from the center, subject to Round5.
            ThickVal = Round5(((LandPatrn.Dimens.DX1 + LandPatrn.Dimens.X1) / 2) + ThisDoc.Comp.Misc.SatVia.Offset)
            'now calculate the increment of the angle base on spokes
            CalcAngle = 360 / ThisDoc.Comp.Misc.SatVia.No
            ' Vias go at equal angles: 8 vias give a 45 degree step, iInnerCnt of 9, and array
            ' slots 2 to 9 named VIA1 to VIA8, while slot 1 stays the main pin.
            iInnerCnt = ThisDoc.Comp.Misc.SatVia.No + 1
            ReDim Preserve LandPatrn.Pins(iInnerCnt)
            ' The first via sits on the positive Y axis, and each later one is L1 passed through
            ' RotateLoc with the fixed angle step.
            L1.X = 0
            L1.Y = ThickVal / 2
            For iCnt = 2 To iInnerCnt

                LandPatrn.Pins(iCnt).Loc.X = Round5(L1.X)
                LandPatrn.Pins(iCnt).Loc.Y = Round5(L1.Y)
                LandPatrn.Pins(iCnt).Rot = 0
                LandPatrn.Pins(iCnt).Name = "VIA" & iCnt - 1
                LandPatrn.Pins(iCnt).Hole.DX = ThisDoc.Comp.Misc.SatVia.Hole
                LandPatrn.Pins(iCnt).Hole.Plate = True
                LandPatrn.Pins(iCnt).bShow = True
                LandPatrn.Pins(iCnt).iShow = 0
                ' Stack index 1 is the via padstack that UpdateWirePins creates when SatVia.No is
                ' positive.
                LandPatrn.Pins(iCnt).iStk = 1

                ' shift the angle
                L1 = RotateLoc(L1, CalcAngle)
            Next
        End If
        ' Must follow the via placement, because UpdateWirePins reads Pins(2).Loc.Y to check that
        ' the via ring fits inside the courtyard.
        UpdateWireLayout()

        ' ErrCode is also set at the end of UpdateWireArt, so it is None after either entry point
        ' finishes.
        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    ''' <summary>
    ''' Converts a hardware size to a lead diameter for the given body style: ANSI sizes go through
    ''' ANSILead and an inch conversion, metric sizes through MetricLead, and user-defined sizes are
    ''' numeric hardware codes.
    ''' </summary>
    Public Function MtgLead(ByVal iType As Integer, ByVal strSize As String, ByVal iunit As Integer) As Double
        Select Case iType
            Case BodyStyle.ANSI
                Return Inch_n_2_mm_n(ANSILead(strSize))
            Case BodyStyle.Metric
                Return MetricLead(strSize)
            Case BodyStyle.UsrDef
                ' A user-defined size stores a hardware code; u2mm turns it into a number, which
                ' is formatted as text and parsed again in the given unit. A non-numeric size
                ' reaches no Return, so the function yields the Double default of 0, the same as
                ' an unknown style.
                If IsNumeric(strSize) Then
                    'all unified are usingf the hardware code...need convert to metric to calc thick
                    ' Convert from hardware back to the current unit of measure
                    strSize = CStr(u2mm(CInt(strSize), 5))
                    Return CurUnit_str_2_mm_n(strSize, iunit)
                End If
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Rebuilds the pattern's outputs from the dimensions in LandPatrn: pins and padstacks first,
    ''' then artwork.
    ''' </summary>
    Public Sub UpdateWireLayout()

        ' Discards the previous artwork, goal, component and dimension entries before
        ' UpdateWirePins and UpdateWireArt add new ones.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing

        LandPatrn.DimPts = Nothing
        ' UpdateWirePins may enlarge V1 and V2 for a via ring, and UpdateWireArt sizes the
        ' courtyard and places every dimension from V1 and V2, so the pins must come first.
        UpdateWirePins()
        UpdateWireArt()

    End Sub

    ''' <summary>
    ''' Builds the readable description of the pattern by appending comma-separated phrases for the
    ''' component type; an unmatched Calctype returns an empty string.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As aDoc) As String
        Dim tmpStr As String = ""
        Dim tmpDbl As Double
        Select Case CurrentDoc.Calctype
            Case CompType.MTG
                tmpStr = "Mounting hole "

                ' Body styles 2 and 3 quote the hardware size text as entered; any other style
                ' with a nonempty size treats it as a numeric hardware code.
                If CurrentDoc.Comp.Misc.BodyStyle = 2 Then
                    tmpStr &= "for ANSI size " & CurrentDoc.Comp.Misc.HdwrSize & ","
                ElseIf CurrentDoc.Comp.Misc.BodyStyle = 3 Then
                    tmpStr &= "for Metric size " & CurrentDoc.Comp.Misc.HdwrSize & ","
                ElseIf CurrentDoc.Comp.Misc.HdwrSize <> "" Then
                    'Convert hardware to unit of measure and add in the sufix
                    If IsNumeric(CurrentDoc.Comp.Misc.HdwrSize) Then
                        ' The code is divided by 100000 and passed to mm_n_2CurUnit_str with the
                        ' document unit, so 320000 becomes 3.2 before conversion. A unit suffix
                        ' follows, with mm for millimeters and for any unit not listed.
                        tmpStr &= "for size "
                        tmpDbl = CInt(CurrentDoc.Comp.Misc.HdwrSize) / 100000
                        tmpStr &= mm_n_2CurUnit_str(tmpDbl, CurrentDoc.Unit)
                        Select Case CurrentDoc.Unit
                            Case iUnit.Micrometers
                                tmpStr &= " microns,"
                            Case iUnit.Inches
                                tmpStr &= " inches,"
                            Case iUnit.Mils
                                tmpStr &= " mils,"
                            Case Else
                                tmpStr &= " mm,"
                        End Select
                    End If
                End If

                ' Mount style and fit add phrases only for the listed values; other values add
                ' nothing.
                If (CurrentDoc.Comp.Misc.MountStyle = MountStyle.ScrewHd) Then
                    tmpStr &= "pan head,"
                ElseIf (CurrentDoc.Comp.Misc.MountStyle = MountStyle.FlatWashr) Then
                    tmpStr &= "with flat washer,"
                End If

                If (CurrentDoc.Comp.Misc.Fit = Fit.Tight) Then
                    tmpStr &= "tight fitting,"
                ElseIf (CurrentDoc.Comp.Misc.Fit = Fit.Loose) Then
                    tmpStr &= "loose fitting,"
                End If

                ' Produces either plated; or non-plated;, closing the hardware part with a
                ' semicolon.
                If Not CurrentDoc.Comp.Misc.Plate Then
                    tmpStr &= "non-"
                End If
                tmpStr &= "plated;"

                ' The hole and land diameters are written from the stored values with a fixed mm
                ' suffix, independent of the document unit, for example 3.2mm dia. hole,6mm land.
                tmpStr &= LandPatrn.Dimens.DX1.ToString & "mm dia. hole,"
                tmpStr &= LandPatrn.Dimens.IPX1.ToString & "mm land"

                If (CurrentDoc.Comp.Misc.SatVia.No > 0) Then
                    tmpStr &= ",with " & CurrentDoc.Comp.Misc.SatVia.No.ToString & " vias"
                End If

            Case CompType.TestPt

                ' Family is prepended without a separator, followed by the lead and body sizes in
                ' the form mm2UnitDesc gives them.
                tmpStr = CurrentDoc.Comp.Family & "Test Point;"

                Select Case CurrentDoc.Comp.Misc.BodyStyle
                    ' Rectangular leads read W1 by T1 and the body reads B by A; the H body height
                    ' added after the Select completes the size chain.
                    Case BodyStyle.Rect
                        tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.W1.nom) & " W X "
                        tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.T1.nom) & " T lead width,"
                        tmpStr &= "rectangular,"
                        tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " L X "
                        tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " W X "
                    ' Round and square bodies describe the lead by d2. A round body is then given
                    ' by D1 and a square one by A, while other styles add only the lead.
                    Case Else
                        tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.d2.nom) & " lead width,"
                        Select Case CurrentDoc.Comp.Misc.BodyStyle
                            Case BodyStyle.Round
                                tmpStr &= "round,"
                                tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.D1.nom) & " Dia X "
                            Case BodyStyle.Square
                                tmpStr &= "square,"
                                tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " W X "
                        End Select
                End Select

                tmpStr &= mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H body"

            Case CompType.Wire
                ' Wire gauge appears only when positive, and the diameter d2 always follows the
                ' semicolon.
                tmpStr = CurrentDoc.Comp.Family & "Wire"
                If CurrentDoc.Comp.Misc.WireGa > 0 Then
                    tmpStr &= "," & CurrentDoc.Comp.Misc.WireGa.ToString & " guage"
                End If
                tmpStr &= ";" & mm2UnitDesc(CurrentDoc.Comp.Dimens.d2.nom) & " diameter"

        End Select

        Return tmpStr
    End Function


    ''' <summary>
    ''' Builds the land pattern name from LandPrefix plus type-specific letter codes, with each size
    ''' written by mm2c, then the optional height and the user suffix.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String
        Dim tmpStr As String

        tmpStr = CurrentDoc.Comp.LandPrefix

        Select Case CurrentDoc.Calctype
            Case CompType.MTG
                ' Mounting holes: N for non-plated, then P, the land size when X1 is positive, and
                ' H with the hole diameter. A positive via count appends V and the count;
                ' otherwise a non-plated hole appends Z and the associated pad size. With 8 vias,
                ' a plated hole reads prefix, P, land, H, hole, V8.
                If (CurrentDoc.Comp.Misc.Plate = False) Then
                    tmpStr &= "N"
                End If
                tmpStr &= "P"

                If LandPatrn.Dimens.X1 > 0 Then
                    tmpStr &= mm2c(LandPatrn.Dimens.X1)
                End If

                tmpStr &= "H" & mm2c(LandPatrn.Dimens.DX1)
                If (CurrentDoc.Comp.Misc.SatVia.No > 0) Then
                    tmpStr &= "V" & CurrentDoc.Comp.Misc.SatVia.No.ToString
                ElseIf (Not CurrentDoc.Comp.Misc.Plate) Then
                    tmpStr &= "Z" & mm2c(LandPatrn.Dimens.APX1)
                End If
            ' Test points: R for a rectangular lead or a square body and C for a round one, each
            ' size preceded by its letter code; other body styles add nothing after the prefix.
            Case CompType.TestPt
                Select Case CurrentDoc.Comp.Misc.BodyStyle
                    Case BodyStyle.Rect
                        tmpStr &= "R"
                        tmpStr &= "W" & mm2c(CurrentDoc.Comp.Dimens.W1.nom)
                        tmpStr &= "X" & mm2c(CurrentDoc.Comp.Dimens.T1.nom)
                        tmpStr &= "L" & mm2c(CurrentDoc.Comp.Dimens.B.nom)
                        tmpStr &= "T" & mm2c(CurrentDoc.Comp.Dimens.A.nom)
                    Case Else
                        Select Case CurrentDoc.Comp.Misc.BodyStyle
                            Case BodyStyle.Round
                                tmpStr &= "C"
                                tmpStr &= "W" & mm2c(CurrentDoc.Comp.Dimens.d2.nom)
                                tmpStr &= "D" & mm2c(CurrentDoc.Comp.Dimens.D1.nom)
                            Case BodyStyle.Square
                                tmpStr &= "R"
                                tmpStr &= "W" & mm2c(CurrentDoc.Comp.Dimens.d2.nom)
                                tmpStr &= "L" & mm2c(CurrentDoc.Comp.Dimens.A.nom)
                        End Select
                End Select
            ' Wires append only the nominal wire diameter to the PAD prefix.
            Case CompType.Wire
                tmpStr &= mm2c(CurrentDoc.Comp.Dimens.d2.nom)
        End Select

        'Add the height to the name
        If CurrentDoc.HinName And CurrentDoc.Comp.Dimens.H1.max > 0 Then
            ' Height is added only when the document asks for it and H1.max is positive; CalcWire
            ' clears H1.max for wires, so a wire calculated there does not carry it.
            tmpStr &= "H" & mm2c(CurrentDoc.Comp.Dimens.H1.max)
        End If

        'Add in the user defined suffix
        tmpStr &= CurrentDoc.fSufx

        Return tmpStr
    End Function


    ''' <summary>
    ''' Creates the padstacks and the land reference record: stack 0 for the main pin and, when vias
    ''' exist, stack 1 for all vias. It then copies pattern dimensions, version and date into
    ''' LandRef and the name text into LandPatrn.
    ''' </summary>
    Private Sub UpdateWirePins()

        ' A description and name are generated only when PCBL.comp is empty; otherwise ThisDoc.plb
        ' keeps its existing text, which is still copied to LandPatrn at the end.
        If (PCBL.comp = "") Then

            'Create the descriptions and land pattern name
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)

            'Asgn to attributes string, too
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        Dim stkcnt As Integer = 0

        'Create the pins
        LandPatrn.PadStacks = New List(Of sPadstack)
        ' The padstack list is rebuilt on each call; index 0 is the main pin's stack, matching
        ' iStk 0 on pin 1.
        LandPatrn.PadStacks.Add(New sPadstack)

        'Do the pads
        Dim ThisThPadstack As sThruHole = Copy2ThisStack(LandPatrn.Dimens)

        ' The solder mask opening exceeds the land by SolderMaskX and SolderMaskY on each side: a
        ' 6.0 land with 0.05 gives 6.1.
        ThisThPadstack.CornerRad = ThisDoc.Proc.Setting.CornerRad
        ThisThPadstack.MX = ThisThPadstack.X + (2 * ThisDoc.Proc.Setting.SolderMaskX)
        ThisThPadstack.MY = ThisThPadstack.Y + (2 * ThisDoc.Proc.Setting.SolderMaskY)

        ThisThPadstack.Plate = ThisDoc.Comp.Misc.Plate

        ' The round pad setting gives a circle; otherwise a positive corner radius gives a rounded
        ' rectangle and a zero radius gives a square.
        If ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
            LandPatrn.PadStacks(stkcnt).Sym = Shape.Circ.sym
        ElseIf ThisDoc.Proc.Setting.CornerRad > 0 Then
            LandPatrn.PadStacks(stkcnt).Sym = Shape.RndRect.sym
        Else
            LandPatrn.PadStacks(stkcnt).Sym = Shape.Sqr.sym
        End If

        ' Only mounting holes carry a keep-out on the pad stack.
        If CalcType = CompType.MTG Then
            ThisThPadstack.KOX = LandPatrn.Dimens.KOX1
            ThisThPadstack.ThODX = 0
        Else
            ThisThPadstack.KOX = 0
        End If
        CreateTHPadstack(stkcnt, ThisThPadstack, 0)

        ' LandRef.Stacks lists the stacks by pin group, with dflt for the main pin; its name and
        ' symbol are read after CreateTHPadstack has run for that index.
        ReDim LandPatrn.LandRef.Stacks(stkcnt)
        LandPatrn.LandRef.Stacks(stkcnt).Pins = "dflt"
        LandPatrn.LandRef.Stacks(stkcnt).Name = LandPatrn.PadStacks(stkcnt).Name
        LandPatrn.LandRef.Stacks(stkcnt).Sym = LandPatrn.PadStacks(stkcnt).Sym

        LandPatrn.Pins(1).iStk = 0

        ' The via stack reuses ThisThPadstack, so fields not reassigned here, such as CornerRad
        ' and KOX, keep the main pad's values.
        If ThisDoc.Comp.Misc.SatVia.No > 0 Then

            stkcnt = 1

            LandPatrn.PadStacks.Add(New sPadstack)

            ' Via land size: before rounding, the test is 0.55 × hole > 0.5. Holes above about
            ' 0.91 get a land of 1.55 × hole, so a 1.0 hole gives 1.55; smaller holes get hole +
            ' 0.5, so a 0.3 hole gives 0.8. Both are then put on the XYrnd grid.
            Dim CalcVal As Double = RoundUp(1.55 * ThisDoc.Comp.Misc.SatVia.Hole, ThisDoc.Proc.Setting.XYrnd) - ThisDoc.Comp.Misc.SatVia.Hole
            If CalcVal > 0.5 Then
                ThisThPadstack.X = RoundOff(1.55 * ThisDoc.Comp.Misc.SatVia.Hole, ThisDoc.Proc.Setting.XYrnd)
            Else
                ThisThPadstack.X = RoundUp(ThisDoc.Comp.Misc.SatVia.Hole + 0.5, ThisDoc.Proc.Setting.XYrnd)
            End If

            ThisThPadstack.Hole.DX = ThisDoc.Comp.Misc.SatVia.Hole
            ThisThPadstack.Hole.DY = ThisThPadstack.Hole.DX

            ' The via land is square-sized, and its mask opening and inner pads equal the land, so
            ' vias get no solder mask expansion.
            ThisThPadstack.Y = ThisThPadstack.X
            ThisThPadstack.MX = ThisThPadstack.X
            ThisThPadstack.MY = ThisThPadstack.X
            ThisThPadstack.IPX = ThisThPadstack.X
            ThisThPadstack.IPY = ThisThPadstack.Y

            ' The via's associated pad is 0.7 + 1.1 × hole rounded up, 1.03 before rounding for a
            ' 0.3 hole; its thermal inner diameter below is hole + 0.5 rounded, 0.8 for the same
            ' hole.
            ValueToRound = 0.7 + (1.1 * ThisDoc.Comp.Misc.SatVia.Hole)
            ThisThPadstack.ThODX = 0
            ThisThPadstack.APX = RoundUp(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

            ValueToRound = ThisDoc.Comp.Misc.SatVia.Hole + 0.5
            ThisThPadstack.ThIDX = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

            'Special case....want to use standard spacing for this one. Allows spoke
            ' width to remain within some sort of bounds....not skinny as hell
            Select Case ThisDoc.Unit
                ' Spoke width is a fixed 0.4 in metric units; otherwise it is the via hole plus 15
                ' mil, passed through Round5.
                Case iUnit.Milimeters, iUnit.Micrometers
                    ThisThPadstack.SpokeW = 0.4
                Case Else
                    ThisThPadstack.SpokeW = Round5(ThisDoc.Comp.Misc.SatVia.Hole + mil2mm(15))
            End Select

            'Set the assoc pad the same as this one
            ThisThPadstack.APY = ThisThPadstack.APX

            ThisThPadstack.Plate = True
            LandPatrn.PadStacks(stkcnt).Sym = Shape.Circ.sym

            CreateTHPadstack(stkcnt, ThisThPadstack, 0)

            ' The via stack's name is set after CreateTHPadstack, from v plus the land size and h
            ' plus the hole size, and this is the name LandRef copies.
            LandPatrn.PadStacks(stkcnt).Name = "v" & mm2c(ThisThPadstack.X) & "h" & mm2c(ThisThPadstack.Hole.DX)

            ' The via group lists each via index, so 4 vias give via_1_2_3_4.
            ReDim Preserve LandPatrn.LandRef.Stacks(stkcnt)
            LandPatrn.LandRef.Stacks(stkcnt).Pins = "via"
            For index As Integer = 1 To ThisDoc.Comp.Misc.SatVia.No
                LandPatrn.LandRef.Stacks(stkcnt).Pins &= "_" & index.ToString
            Next

            LandPatrn.LandRef.Stacks(stkcnt).Name = LandPatrn.PadStacks(stkcnt).Name
            LandPatrn.LandRef.Stacks(stkcnt).Sym = LandPatrn.PadStacks(stkcnt).Sym

            'So...here is the problem. if the vias a pad size is too large, it can overlap the Y of the pad
            ' and effectively remove some of the space between lands (well I should say there may be this problem...
            ' at this point I have no idea how big that sucker is. It may a big as X
            ValueToRound = (2 * (LandPatrn.Pins(2).Loc.Y + ThisDoc.Proc.FabLvl.CYX)) + ThisThPadstack.X
            ' Across opposite vias, the ring spans twice the via radius plus one via land, and CYX
            ' is added on both sides. Via radius 2.3, CYX 0.25 and a 0.8 land give 2 × 2.55 + 0.8
            ' = 5.9, rounded up to CyRnd. Only a larger result replaces V1, and V2 then takes the
            ' same value, making the courtyard square.
            CalcVal = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            If (CalcVal > LandPatrn.Dimens.V1) Then
                LandPatrn.Dimens.V1 = CalcVal
                LandPatrn.Dimens.V2 = LandPatrn.Dimens.V1
            End If
        End If

        ' LandRef records the build's version number and today's date in short date form.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString

        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1

        ' The hole diameter and spoke width go to LandRef only for mounting holes.
        If (ThisDoc.Calctype = CompType.MTG) Then
            LandPatrn.LandRef.DX1 = LandPatrn.Dimens.DX1
            LandPatrn.LandRef.SpokeW1 = LandPatrn.Dimens.SpokeW1
        End If

        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        ' Runs after both stacks exist and after the via stack has received its name.
        RetreiveStackNames()

        'Copy pcb text
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    ''' <summary>
    ''' Draws every layer of artwork in a fixed order. CreateAsyOtl must precede AddAsyText because
    ''' it sets the AssyRef size passed to it, and the courtyard and dimension markers read V1 and
    ''' V2 as UpdateWirePins left them.
    ''' </summary>
    Private Sub UpdateWireArt()

        ' Silk outlines are drawn only around test point bodies; mounting holes and wires get
        ' reference text at most.
        If ThisDoc.Calctype = CompType.TestPt Then
            CreateSilkOtl()
        End If

        If ThisDoc.Draft.SilkTxt.H > 0 Then
            AddSilkText()
        End If

        ' The extents equal the courtyard width and height.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        If (ThisDoc.Draft.BdyOtl > 0) Then
            Add3DOtl()
        End If

        CreateAsyOtl()

        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then
            AddAsyText(AssyRef.size.W, AssyRef.size.H)
        End If

        AddGoals()

        ' Courtyard shape: always round for mounting holes, round for round test point bodies and
        ' round wire pads, and rectangular otherwise; nothing is drawn when CyLn is 0.
        If (ThisDoc.Draft.CyLn > 0) Then
            Select Case ThisDoc.Calctype
                Case CompType.MTG
                    AddRoundCY()
                Case CompType.TestPt
                    If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                        AddRoundCY()
                    Else
                        AddRectCY(False)
                    End If
                Case CompType.Wire
                    If ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
                        AddRoundCY()
                    Else
                        AddCY(False)
                    End If
            End Select
        End If

        'Add inthe artowrk actuall dimesions
        Select Case ThisDoc.Calctype
            ' Component art and its dimension markers depend on the type; an unmatched Calctype
            ' adds none.
            Case CompType.MTG
                AddMtgComp()
            Case CompType.TestPt
                AddTPComp()
            Case CompType.Wire
                AddWireComp()

        End Select


        ' The X land dimension is added last for every type.
        AddLandDimens()

        ThisDoc.Comp.ErrCode = CalcError.None

    End Sub

    ''' <summary>
    ''' Draws the wire as a circle of its diameter on the component layer and adds a d dimension
    ''' across it; comp1 is never assigned, so both sit at the origin.
    ''' </summary>
    Private Sub AddWireComp()
        Dim iCnt As Integer

        'For now...no silk screen.....lets show the wire
        Dim compC As sCirc
        Dim comp1 As sLoc
        Dim comp1s As sRect

        comp1s.size.W = ThisDoc.Comp.Dimens.d2.max
        comp1s.size.H = ThisDoc.Comp.Dimens.d2.max
        compC.D = ThisDoc.Comp.Dimens.d2.max

        iCnt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iCnt)
        LandPatrn.Comp(iCnt) = CreateCircle(LPCore.LayerNumber.Comp, comp1, DimMod.Top, compC, 0, "", False)

        comp1s.size.halfW = comp1s.size.W / 2
        comp1s.size.halfH = comp1s.size.H / 2

        'Add the component dimension
        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iCnt).View = DimMod.Top
        LandPatrn.DimPts(iCnt).PtA.X = comp1.X - comp1s.size.halfW
        LandPatrn.DimPts(iCnt).PtA.Y = 0
        LandPatrn.DimPts(iCnt).PtB.X = comp1.X + comp1s.size.halfW
        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
        ' The dimension line sits half the courtyard height plus half its line width below center:
        ' V2 6.5 and CyLn 0.05 give -3.275.
        LandPatrn.DimPts(iCnt).Align = -comp1.Y - ((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
        LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
        LandPatrn.DimPts(iCnt).Orient = DimMod.H
        LandPatrn.DimPts(iCnt).Value = "d"

    End Sub

    ''' <summary>
    ''' Draws a mounting hardware outline: an optional head circle of diameter A with a D dimension,
    ''' then the lead d2 as a circle or square with a vertical d dimension, and goal markers for the
    ''' lead.
    ''' </summary>
    Private Sub AddMtgComp()
        Dim iCnt As Integer

        Dim CompName As String = ""

        Dim compC As sCirc
        Dim comp1 As sLoc
        Dim comp1s As sRect

        ' The head is drawn only when D1 is given, and then the lead is labeled H; without a head,
        ' the lead keeps an empty label.
        If ThisDoc.Comp.Dimens.D1.nom > 0 Then
            'Add the minor and major diam
            comp1.X = 0
            comp1.Y = 0
            comp1s.size.W = ThisDoc.Comp.Dimens.A.nom
            comp1s.size.H = ThisDoc.Comp.Dimens.A.nom
            compC.D = ThisDoc.Comp.Dimens.A.nom
            comp1s.size.halfW = comp1s.size.W / 2
            comp1s.size.halfH = comp1s.size.H / 2
            compC.R = compC.D / 2

            iCnt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCnt)
            LandPatrn.Comp(iCnt) = CreateCircle(LPCore.LayerNumber.Comp, comp1, DimMod.Top, compC, 0, "", False)

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
            LandPatrn.DimPts(iCnt).PtA.Y = 0
            LandPatrn.DimPts(iCnt).PtB.X = comp1s.size.halfW
            LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y

            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
            LandPatrn.DimPts(iCnt).Extend = DimMod.Rt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "D"
            CompName = "H"

        End If

        comp1s.size.W = ThisDoc.Comp.Dimens.d2.nom
        comp1s.size.H = ThisDoc.Comp.Dimens.d2.nom
        compC.D = ThisDoc.Comp.Dimens.d2.nom

        comp1s.size.halfW = comp1s.size.W / 2
        comp1s.size.halfH = comp1s.size.H / 2
        compC.R = compC.D / 2

        iCnt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iCnt)
        If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
            LandPatrn.Comp(iCnt) = CreateCircle(LPCore.LayerNumber.Comp, comp1, DimMod.Top, compC, 0, CompName, False)
        Else
            LandPatrn.Comp(iCnt) = CreateRect(LPCore.LayerNumber.Comp, comp1, DimMod.Top, comp1s, 0, CompName, False)
        End If

        'Add the component dimension
        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iCnt).View = DimMod.Top
        ' The lead dimension runs vertically through the center and is placed left of the
        ' courtyard by half of V1 plus half the courtyard line.
        LandPatrn.DimPts(iCnt).PtA.X = 0
        LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH
        LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
        LandPatrn.DimPts(iCnt).PtB.Y = comp1s.size.halfH
        LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iCnt).Offset = DimMod.Lt
        LandPatrn.DimPts(iCnt).Extend = DimMod.UpLt
        LandPatrn.DimPts(iCnt).Orient = DimMod.V
        LandPatrn.DimPts(iCnt).Value = "d"

        If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
            CreateGoals(comp1, Shape.Circ.sym, comp1s.size, 0)
        Else
            CreateGoals(comp1, Shape.Rect.sym, comp1s.size, 0)
        End If

    End Sub

    ''' <summary>
    ''' Draws a test point. The lead is either T1 by W1 rectangular or a d2 round or square shape,
    ''' with its dimensions. The body is either a D1 circle or an A by B rectangle, with its width
    ''' dimension, and a note explains the H label.
    ''' </summary>
    Private Sub AddTPComp()
        Dim iCnt As Integer
        Dim compC As sCirc
        Dim comp1 As sLoc
        Dim comp1s As sRect

        comp1.X = 0
        comp1.Y = 0

        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Rect Then
            comp1s.size.W = ThisDoc.Comp.Dimens.T1.nom
            comp1s.size.H = ThisDoc.Comp.Dimens.W1.nom
            comp1s.size.halfH = comp1s.size.H / 2
            comp1s.size.halfW = comp1s.size.W / 2

            iCnt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCnt)
            LandPatrn.Comp(iCnt) = CreateRect(LPCore.LayerNumber.Comp, comp1, DimMod.Top, comp1s, 0, "H", False)

            'Add the component dimension
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            ' B is dimensioned vertically at the body's right edge, x = A/2, spanning -B/2 to B/2,
            ' and is placed right of the courtyard.
            LandPatrn.DimPts(iCnt).PtA.X = ThisDoc.Comp.Dimens.A.nom / 2
            LandPatrn.DimPts(iCnt).PtA.Y = -ThisDoc.Comp.Dimens.B.nom / 2
            LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
            LandPatrn.DimPts(iCnt).PtB.Y = -LandPatrn.DimPts(iCnt).PtA.Y
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Rt
            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "B"

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
            ' When T1 equals A, the T dimension is placed on the top body edge at y = B/2 instead
            ' of on the lead's bottom edge.
            If ThisDoc.Comp.Dimens.T1.nom = ThisDoc.Comp.Dimens.A.nom Then
                LandPatrn.DimPts(iCnt).PtA.Y = ThisDoc.Comp.Dimens.B.nom / 2
            Else
                LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH
            End If
            LandPatrn.DimPts(iCnt).PtB.X = comp1s.size.halfW
            LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(iCnt).Offset = DimMod.Dn
            LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "T"

            'Add the component dimension
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            ' W runs vertically along the lead's left edge.
            LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
            LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH
            LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
            LandPatrn.DimPts(iCnt).PtB.Y = comp1s.size.halfH
            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Lt
            LandPatrn.DimPts(iCnt).Extend = DimMod.UpLt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "W"
        Else
            ' Round or square lead of diameter d2; its d dimension runs through the center for a
            ' round lead and along the left edge for a square one.
            comp1s.size.W = ThisDoc.Comp.Dimens.d2.nom
            comp1s.size.H = ThisDoc.Comp.Dimens.d2.nom
            compC.D = ThisDoc.Comp.Dimens.d2.nom

            comp1s.size.halfW = comp1s.size.W / 2
            comp1s.size.halfH = comp1s.size.H / 2
            compC.R = compC.D / 2

            iCnt = GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(iCnt)
            If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
                LandPatrn.Comp(iCnt) = CreateCircle(LPCore.LayerNumber.Comp, comp1, DimMod.Top, compC, 0, "", False)
            Else
                LandPatrn.Comp(iCnt) = CreateRect(LPCore.LayerNumber.Comp, comp1, DimMod.Top, comp1s, 0, "", False)
            End If

            'Add the component dimension
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            If ThisDoc.Comp.Misc.LeadShp = LeadShp.Round Then
                LandPatrn.DimPts(iCnt).PtA.X = 0
            Else
                LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
            End If
            LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH
            LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
            LandPatrn.DimPts(iCnt).PtB.Y = comp1s.size.halfH
            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Lt
            LandPatrn.DimPts(iCnt).Extend = DimMod.UpLt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "d"
        End If

        ' The body is a D1 circle for a round body and an A by B rectangle otherwise; both sets of
        ' sizes are prepared, and only the matching one is used.
        compC.D = ThisDoc.Comp.Dimens.D1.nom
        comp1s.size.W = ThisDoc.Comp.Dimens.A.nom
        comp1s.size.H = ThisDoc.Comp.Dimens.B.nom

        comp1s.size.halfW = comp1s.size.W / 2
        comp1s.size.halfH = comp1s.size.H / 2
        compC.R = compC.D / 2

        iCnt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(iCnt)
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            LandPatrn.Comp(iCnt) = CreateCircle(LPCore.LayerNumber.Comp, comp1, DimMod.Top, compC, 0, "", False)
        Else
            LandPatrn.Comp(iCnt) = CreateRect(LPCore.LayerNumber.Comp, comp1, DimMod.Top, comp1s, 0, "", False)
        End If

        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.DimPts(iCnt).View = DimMod.Top
        LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
        ' The horizontal body dimension crosses the circle's center for a round body and the
        ' rectangle's bottom edge otherwise, labeled D or A accordingly.
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            LandPatrn.DimPts(iCnt).PtA.Y = 0
        Else
            LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH
        End If
        LandPatrn.DimPts(iCnt).PtB.X = comp1s.size.halfW
        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
        LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
        LandPatrn.DimPts(iCnt).Extend = DimMod.Rt
        LandPatrn.DimPts(iCnt).Orient = DimMod.H
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            LandPatrn.DimPts(iCnt).Value = "D"
        Else
            LandPatrn.DimPts(iCnt).Value = "A"
        End If

        ' The H = Height note is placed at the courtyard's top-left corner, offset by half the
        ' courtyard line.
        iCnt = GetCmntArtSize()
        ReDim Preserve LandPatrn.Cmnts(iCnt)
        LandPatrn.Cmnts(iCnt).iLyr = LPCore.LayerNumber.Comp
        LandPatrn.Cmnts(iCnt).View = DimMod.Top
        LandPatrn.Cmnts(iCnt).Origin.X = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.Cmnts(iCnt).Origin.Y = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.Cmnts(iCnt).Justify = DimMod.Lt
        LandPatrn.Cmnts(iCnt).Align = DimMod.Dn
        LandPatrn.Cmnts(iCnt).Value = "H = Height"

    End Sub


    ''' <summary>
    ''' Adds the X dimension across the land on layer 0. For a rectangular pad the points sit on the
    ''' land's bottom edge, otherwise on the center line, and the line is placed below the
    ''' courtyard.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim iCnt As Integer


        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = 0
        LandPatrn.DimPts(iCnt).View = DimMod.Top
        LandPatrn.DimPts(iCnt).PtA.X = -LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(iCnt).PtA.Y = 0
        If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
            LandPatrn.DimPts(iCnt).PtA.Y -= LandPatrn.Dimens.halfX1
        End If
        LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y

        LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)

        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
        LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
        LandPatrn.DimPts(iCnt).Orient = DimMod.H
        LandPatrn.DimPts(iCnt).Value = "X"

    End Sub

    ''' <summary>
    ''' Draws the body outline on the outline layer with line width BdyOtl and dimensions it: a
    ''' circle whenever a diameter is set, otherwise a square of side A.max.
    ''' </summary>
    Private Sub Add3DOtl()
        Dim iCnt As Integer
        Dim compC As sCirc
        Dim comp1 As sLoc
        Dim comp1s As sRect

        comp1.X = 0
        comp1.Y = 0

        Select Case ThisDoc.Calctype
            ' Mounting holes outline the head D1.max when a head exists and the lead d2.max
            ' otherwise.
            Case CompType.MTG
                If ThisDoc.Comp.Dimens.D1.nom > 0 Then
                    compC.D = ThisDoc.Comp.Dimens.D1.max
                Else
                    compC.D = ThisDoc.Comp.Dimens.d2.max
                End If
            Case CompType.TestPt
                If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                    compC.D = ThisDoc.Comp.Dimens.A.max

                Else

                    ' A non-round test point body sets D to 0 so the square branch below is taken;
                    ' its width and height both come from A.max.
                    compC.D = 0
                    comp1s.size.W = ThisDoc.Comp.Dimens.A.max
                    comp1s.size.H = ThisDoc.Comp.Dimens.A.max

                End If
            Case CompType.Wire
                compC.D = ThisDoc.Comp.Dimens.d2.max
        End Select

        comp1s.size.halfW = comp1s.size.W / 2
        comp1s.size.halfH = comp1s.size.H / 2
        compC.R = compC.D / 2

        iCnt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iCnt)
        If compC.D > 0 Then
            LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.Otl, comp1, "T", compC, ThisDoc.Draft.BdyOtl, "", False)

            'Add the component dimension
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Otl
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -compC.R
            LandPatrn.DimPts(iCnt).PtA.Y = 0
            LandPatrn.DimPts(iCnt).PtB.X = compC.R
            LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
            LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H

            ' Circle labels: Dnom or dnom for mounting holes, depending on whether a head exists,
            ' Dnom for test points and d for wires.
            Select Case ThisDoc.Calctype
                Case CompType.MTG
                    If ThisDoc.Comp.Dimens.D1.nom > 0 Then
                        LandPatrn.DimPts(iCnt).Value = "Dnom"
                    Else
                        LandPatrn.DimPts(iCnt).Value = "dnom"
                    End If
                Case CompType.TestPt
                    LandPatrn.DimPts(iCnt).Value = "Dnom"
                Case CompType.Wire
                    LandPatrn.DimPts(iCnt).Value = "d"
            End Select

        Else
            LandPatrn.Artworks(iCnt) = CreateRect(LPCore.LayerNumber.Otl, comp1, "T", comp1s, ThisDoc.Draft.BdyOtl, "", False)

            'Add the component dimension (use the max value)
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.Otl
            LandPatrn.DimPts(iCnt).View = DimMod.Top
            LandPatrn.DimPts(iCnt).PtA.X = -comp1s.size.halfW
            ' The rectangle's dimension points sit on the outer edge of the outline stroke, half
            ' its width below the body edge, and the line is placed by half of V2 plus BdyOtl.
            LandPatrn.DimPts(iCnt).PtA.Y = -comp1s.size.halfH - (ThisDoc.Draft.BdyOtl / 2)
            LandPatrn.DimPts(iCnt).PtB.X = comp1s.size.halfW
            LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
            LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
            LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
            LandPatrn.DimPts(iCnt).Orient = DimMod.H
            LandPatrn.DimPts(iCnt).Value = "Amax"
        End If

    End Sub

    ''' <summary>
    ''' Places goal markers at the origin according to the lead shape: a d2 circle for round leads,
    ''' a W1 square for square leads and a T1 by W1 rectangle for any other shape.
    ''' </summary>
    Private Sub AddGoals()
        Dim comp1 As sLoc
        Dim comp1s As sRect

        Select Case ThisDoc.Comp.Misc.LeadShp
            Case LeadShp.Round
                comp1s.size.H = ThisDoc.Comp.Dimens.d2.nom
                comp1s.size.W = comp1s.size.H
                CreateGoals(comp1, Shape.Circ.sym, comp1s.size, 0)
            Case LeadShp.Square
                comp1s.size.H = ThisDoc.Comp.Dimens.W1.nom
                comp1s.size.W = comp1s.size.H
                CreateGoals(comp1, Shape.Rect.sym, comp1s.size, 0)
            Case Else
                comp1s.size.H = ThisDoc.Comp.Dimens.W1.nom
                comp1s.size.W = ThisDoc.Comp.Dimens.T1.nom
                CreateGoals(comp1, Shape.Rect.sym, comp1s.size, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Sets AssyRef from the assembly mapping, rounded to AssyRnd, and when AsyLn is positive draws
    ''' the assembly outline and its dimension. AssyRef is set even when no outline is drawn, since
    ''' UpdateWireArt passes it to AddAsyText.
    ''' </summary>
    Private Sub CreateAsyOtl()
        Dim iCnt As Integer
        Dim AssyRefOutline As sCirc
        Dim comp1 As sLoc
        Dim AssyRefOutline1 As sRect
        Dim dimStr, strName As String

        ' The max, min or nominal values of A and B give the reference width and height, and
        ' strName is the matching resource text appended to dimension labels.
        Select Case ThisDoc.Draft.AssyMap ' I don't think the draft record is the right place to put this.  It should probably be in the page layout record.
            Case AsyMapTo.Max
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                strName = My.Resources.String_max
            Case AsyMapTo.Min
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                strName = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                strName = My.Resources.String_nom
        End Select

        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

        ' Add the Assymbly Outline
        If ThisDoc.Draft.AsyLn > 0 Then

            comp1.X = 0
            comp1.Y = 0

            ' Mounting holes and test points always add one artwork slot here; wires add theirs
            ' only inside their own branch.
            If ThisDoc.Calctype <> CompType.Wire Then
                iCnt = GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(iCnt)
            End If
            Select Case ThisDoc.Calctype
                ' Mounting holes draw a circle of the reference width on both the top and bottom
                ' assembly layers, labeled D plus strName; when that width is 0, the circle uses
                ' the hole diameter and the label Hole.
                Case CompType.MTG
                    If (AssyRef.size.W > 0) Then
                        AssyRefOutline.D = AssyRef.size.W
                        dimStr = "D" & strName
                    Else
                        AssyRefOutline.D = LandPatrn.Dimens.DX1
                        dimStr = "Hole"
                    End If
                    AssyRefOutline.R = AssyRefOutline.D / 2
                    LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.ADT, comp1, DimMod.Top, AssyRefOutline, ThisDoc.Draft.AsyLn, "", False)
                    iCnt = GetArtworkSize()
                    ReDim Preserve LandPatrn.Artworks(iCnt)
                    LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.ADB, comp1, DimMod.Top, AssyRefOutline, ThisDoc.Draft.AsyLn, "", False)

                Case CompType.TestPt

                    ' Test points: round bodies get a circle of the reference width; other bodies
                    ' get a square with both sides set to the reference width.
                    If (ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round) Then
                        AssyRefOutline.D = AssyRef.size.W
                        AssyRefOutline.R = AssyRefOutline.D / 2
                        LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.ADT, comp1, DimMod.Top, AssyRefOutline, ThisDoc.Draft.AsyLn, "", False)
                    Else
                        AssyRefOutline1.size.H = AssyRef.size.W
                        AssyRefOutline1.size.halfH = AssyRefOutline1.size.H / 2
                        AssyRefOutline1.size.W = AssyRef.size.W
                        AssyRefOutline1.size.halfW = AssyRefOutline1.size.W / 2
                        LandPatrn.Artworks(iCnt) = CreateRect(LPCore.LayerNumber.ADT, comp1, DimMod.Top, AssyRefOutline1, ThisDoc.Draft.AsyLn, "", False)
                    End If

                    dimStr = "D" & strName
                ' Wires outline the land X1 rather than a body, and only when LandsOnAssembly is
                ' 2: a rectangle for rectangular pads and a circle otherwise. The X dimension is
                ' added either way.
                Case CompType.Wire

                    AssyRefOutline1.size.H = LandPatrn.Dimens.X1
                    AssyRefOutline1.size.halfH = AssyRefOutline1.size.H / 2
                    AssyRefOutline1.size.W = LandPatrn.Dimens.X1
                    AssyRefOutline1.size.halfW = AssyRefOutline1.size.W / 2
                    AssyRefOutline.D = LandPatrn.Dimens.X1
                    AssyRefOutline.R = AssyRefOutline.D / 2

                    If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                        iCnt = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(iCnt)
                        If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
                            LandPatrn.Artworks(iCnt) = CreateRect(LPCore.LayerNumber.ADT, comp1, DimMod.Top, AssyRefOutline1, ThisDoc.Draft.AsyLn, "", False)
                        Else
                            LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.ADT, comp1, DimMod.Top, AssyRefOutline, ThisDoc.Draft.AsyLn, "", False)
                        End If

                    End If
                    dimStr = "X"
            End Select

            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            'setup the dimension marker
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.ADT

            ' Mounting holes and round bodies, which includes every wire calculated by CalcWire,
            ' get a horizontal dimension across the circle's diameter; other bodies get one along
            ' the outline's bottom edge.
            If ThisDoc.Calctype = CompType.MTG Or ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
                LandPatrn.DimPts(iCnt).View = DimMod.Top
                'In this case treat the assembly outline as the mounting hole
                LandPatrn.DimPts(iCnt).PtA.X = -AssyRefOutline.R
                LandPatrn.DimPts(iCnt).PtA.Y = 0
                LandPatrn.DimPts(iCnt).PtB.X = AssyRefOutline.R
                LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
                LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
                LandPatrn.DimPts(iCnt).Offset = DimMod.Up
                LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
                LandPatrn.DimPts(iCnt).Orient = DimMod.H
                LandPatrn.DimPts(iCnt).Value = dimStr
            Else
                LandPatrn.DimPts(iCnt).View = DimMod.Top
                LandPatrn.DimPts(iCnt).PtA.X = -AssyRefOutline1.size.halfW
                LandPatrn.DimPts(iCnt).PtA.Y = -AssyRefOutline1.size.halfH - (ThisDoc.Draft.AsyLn / 2)
                LandPatrn.DimPts(iCnt).PtB.X = AssyRefOutline1.size.halfW
                LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
                LandPatrn.DimPts(iCnt).Align = -((LandPatrn.Dimens.V2 + (ThisDoc.Draft.BdyOtl)) / 2)
                LandPatrn.DimPts(iCnt).Offset = DimMod.Up
                LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
                LandPatrn.DimPts(iCnt).Orient = DimMod.H
                LandPatrn.DimPts(iCnt).Value = "A" & strName
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the silk outline for a test point body and a dimension marker for it; the marker is
    ''' added only when the outline call reports no warning.
    ''' </summary>
    Private Sub CreateSilkOtl()
        Dim iCnt As Integer
        Dim silkOffset As Double
        Dim comp1, comp2, comp3 As sLoc
        Dim compC As sCirc
        Dim comp1s As sRect

        'Add in the twice the tolorance that is expressed on the layer
        silkOffset = Round5(2 * (ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn))
        comp1.X = 0
        comp1.Y = 0
        comp2.X = 0
        comp2.Y = 0

        'Add Silk Screen
        If ThisDoc.Comp.Misc.BodyStyle = BodyStyle.Round Then
            ' Round bodies use the D1 value chosen by the silk mapping, rounded to SilkRnd, and
            ' the outline is a full 360 degree arc at the origin.
            Select Case ThisDoc.Draft.SilkMap ' Again, I don't think these options should be associated with the draft record.
                Case AsyMapTo.Max
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.max
                Case AsyMapTo.Min
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.min
                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.D1.nom
            End Select

            If (ThisDoc.Draft.SilkLn > 0) Then
                LandPatrn.Dimens.R1 = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
                LandPatrn.Dimens.R2 = 0
                LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
                compC.R = LandPatrn.Dimens.halfR1
                compC.D = LandPatrn.Dimens.R1
                compC.StartAngle = 0
                compC.Sweep = 360
                compC.Loc.X = 0
                compC.Loc.Y = 0
                ' CreateArc's result is stored as the silk outline warning, and a dimension is
                ' added only when it is False.
                LandPatrn.Warn.SilkOtl = CreateArc(compC)

                If (Not LandPatrn.Warn.SilkOtl) Then
                    ' Add the dimension marker
                    iCnt = GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(iCnt)
                    LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.SST
                    LandPatrn.DimPts(iCnt).View = DimMod.Top
                    LandPatrn.DimPts(iCnt).PtA.X = ThisDoc.Draft.SilkLn
                    LandPatrn.DimPts(iCnt).PtA.Y = -LandPatrn.Dimens.halfR1
                    LandPatrn.DimPts(iCnt).PtB.X = ThisDoc.Draft.SilkLn
                    LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.Dimens.halfR1
                    LandPatrn.DimPts(iCnt).Align = ((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
                    LandPatrn.DimPts(iCnt).Offset = DimMod.Rt
                    LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
                    LandPatrn.DimPts(iCnt).Orient = DimMod.V
                    LandPatrn.DimPts(iCnt).Value = "R"
                End If
            End If
        Else
            ' Other bodies take A and B from the silk mapping as width and height.
            Select Case ThisDoc.Draft.SilkMap
                Case AsyMapTo.Max
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
                Case AsyMapTo.Min
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                    SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
            End Select

            ' The outline is skipped with a warning when both sides are smaller than the land plus
            ' silkOffset, which is twice the pad clearance plus the line width. With X1 1.5,
            ' Silk2Pad 0.2 and SilkLn 0.12, silkOffset is 0.64, so a 2.0 by 2.0 body is skipped
            ' while a 2.0 by 2.5 body is drawn.
            If (ThisDoc.Draft.SilkLn > 0) Then
                comp1s.size.H = RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
                comp1s.size.W = RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)

                'Only draw the outline if the silk screen is larger than the pin
                If ((comp1s.size.W < (LandPatrn.Dimens.X1 + silkOffset)) And (comp1s.size.H < (LandPatrn.Dimens.X1 + silkOffset))) Then
                    LandPatrn.Warn.SilkOtl = True
                Else
                    comp1s.size.halfW = CalcHalf(comp1s.size.W)
                    comp1s.size.halfH = CalcHalf(comp1s.size.H)
                    ' R1 and R2 record the drawn width and height for the dimension labels.
                    LandPatrn.Dimens.R1 = comp1s.size.W
                    LandPatrn.Dimens.R2 = comp1s.size.H
                    LandPatrn.Dimens.halfR2 = LandPatrn.Dimens.R2 / 2
                    LandPatrn.Dimens.halfR1 = LandPatrn.Dimens.R1 / 2

                    comp3.X = 0
                    comp3.Y = 0
                    ' CreateGenericSilkLines returns the warning state; dimensions follow only
                    ' when it is False.
                    LandPatrn.Warn.SilkOtl = CreateGenericSilkLines(comp3, comp1s, comp1, comp2, 0, 0)

                    If (Not LandPatrn.Warn.SilkOtl) Then
                        ' Add the dimension marker
                        iCnt = GetDimArtSize()
                        ReDim Preserve LandPatrn.DimPts(iCnt)
                        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.SST
                        LandPatrn.DimPts(iCnt).View = DimMod.Top
                        LandPatrn.DimPts(iCnt).PtA.X = -LandPatrn.Dimens.halfR1
                        LandPatrn.DimPts(iCnt).PtA.Y = -LandPatrn.Dimens.halfR2 - (ThisDoc.Draft.SilkLn / 2)
                        LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.Dimens.halfR1
                        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
                        LandPatrn.DimPts(iCnt).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
                        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
                        LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
                        LandPatrn.DimPts(iCnt).Orient = DimMod.H
                        LandPatrn.DimPts(iCnt).Value = "R"

                        ' A non-square outline relabels the first dimension R1 and adds R2
                        ' vertically along the right edge, offset by half the silk line; a square
                        ' outline keeps a single R.
                        If comp1s.size.H <> comp1s.size.W Then
                            'both can not be identicle
                            LandPatrn.DimPts(iCnt).Value &= "1"

                            'Now part 2
                            iCnt = GetDimArtSize()
                            ReDim Preserve LandPatrn.DimPts(iCnt)
                            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.SST
                            LandPatrn.DimPts(iCnt).View = DimMod.Top
                            LandPatrn.DimPts(iCnt).PtA.X = LandPatrn.Dimens.halfR1 + ThisDoc.Draft.SilkLn / 2
                            LandPatrn.DimPts(iCnt).PtA.Y = -LandPatrn.Dimens.halfR2
                            LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
                            LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.Dimens.halfR2
                            LandPatrn.DimPts(iCnt).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
                            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
                            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
                            LandPatrn.DimPts(iCnt).Orient = DimMod.V
                            LandPatrn.DimPts(iCnt).Value = "R2"
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Places the reference designator strRefDes at the origin on the top silk layer.
    ''' </summary>
    Private Sub AddSilkText()
        Dim comp1 As sLoc
        Dim SilkSize As Double

        ' Stroke width is Ratio percent of the text height: height 1.0 with ratio 10 gives 0.1
        ' before Round5.
        SilkSize = ThisDoc.Draft.SilkTxt.Ratio * ThisDoc.Draft.SilkTxt.H / 100
        SilkSize = Round5(SilkSize)

        comp1.X = 0
        comp1.Y = 0

        If ThisDoc.Draft.SilkTxt.H > 0 Then
            Dim iCnt As Integer = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iCnt)
            LandPatrn.Artworks(iCnt) = CreateText(LPCore.LayerNumber.SST, comp1, "T", ThisDoc.Draft.SilkTxt.H, SilkSize, 0, strRefDes)
        End If
    End Sub

    ''' <summary>
    ''' Draws a round courtyard of diameter V1 on the courtyard layer and a horizontal V dimension
    ''' across it, one line width below center.
    ''' </summary>
    Private Sub AddRoundCY()
        Dim iCnt As Integer
        Dim compC As sCirc
        Dim comp1 As sLoc

        compC.D = LandPatrn.Dimens.V1
        compC.R = compC.D / 2

        iCnt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iCnt)
        LandPatrn.Artworks(iCnt) = CreateCircle(LPCore.LayerNumber.CY, comp1, DimMod.Top, compC, ThisDoc.Draft.CyLn, "", False)

        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.CY
        LandPatrn.DimPts(iCnt).View = "T"
        LandPatrn.DimPts(iCnt).PtA.X = -compC.R
        LandPatrn.DimPts(iCnt).PtA.Y = -ThisDoc.Draft.CyLn
        LandPatrn.DimPts(iCnt).PtB.X = compC.R
        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
        LandPatrn.DimPts(iCnt).Align = -comp1.Y - ((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
        LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
        LandPatrn.DimPts(iCnt).Orient = DimMod.H
        LandPatrn.DimPts(iCnt).Value = "V"
    End Sub

    ''' <summary>
    ''' Draws a rectangular V1 by V2 courtyard around OriginOffset and a V dimension along its
    ''' bottom edge; a non-square courtyard gets V1 and V2 dimensions instead. XonCY also adds a
    ''' centroid, which the single caller here does not request.
    ''' </summary>
    Private Sub AddRectCY(ByVal XonCY As Boolean)
        Dim iCnt As Integer
        Dim comp1 As sLoc
        Dim comp1s As sRect
        Dim Offset As Double

        ' An offset of half the courtyard line puts the dimension points on the outer edge of the
        ' stroke: V2 6.5 and CyLn 0.05 give a bottom at -3.275.
        Offset = ThisDoc.Draft.CyLn / 2
        comp1.X = LandPatrn.OriginOffset.X
        comp1.Y = LandPatrn.OriginOffset.Y
        comp1s.size.W = LandPatrn.Dimens.V1
        comp1s.size.halfW = comp1s.size.W / 2
        comp1s.size.H = LandPatrn.Dimens.V2
        comp1s.size.halfH = comp1s.size.H / 2

        iCnt = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(iCnt)
        LandPatrn.Artworks(iCnt) = CreateRect(LPCore.LayerNumber.CY, comp1, "T", comp1s, ThisDoc.Draft.CyLn, "", False)

        iCnt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(iCnt)
        LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.CY
        LandPatrn.DimPts(iCnt).View = "T"
        LandPatrn.DimPts(iCnt).PtA.X = comp1.X - comp1s.size.halfW
        LandPatrn.DimPts(iCnt).PtA.Y = -comp1.Y - comp1s.size.halfH - Offset
        LandPatrn.DimPts(iCnt).PtB.X = comp1.X + comp1s.size.halfW
        LandPatrn.DimPts(iCnt).PtB.Y = LandPatrn.DimPts(iCnt).PtA.Y
        LandPatrn.DimPts(iCnt).Align = -comp1.Y - ((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(iCnt).Offset = DimMod.Up
        LandPatrn.DimPts(iCnt).Extend = DimMod.Lt
        LandPatrn.DimPts(iCnt).Orient = DimMod.H
        LandPatrn.DimPts(iCnt).Value = "V"

        ' Width and height differ, so the first label becomes V1 and a vertical V2 follows along
        ' the right edge.
        If (comp1s.size.H <> comp1s.size.W) Then
            'both can not be identicle
            LandPatrn.DimPts(iCnt).Value &= "1"

            'Now part 2
            iCnt = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(iCnt)
            LandPatrn.DimPts(iCnt).iLyr = LPCore.LayerNumber.CY
            LandPatrn.DimPts(iCnt).View = "T"
            LandPatrn.DimPts(iCnt).PtA.X = comp1.X + comp1s.size.halfW + Offset
            LandPatrn.DimPts(iCnt).PtA.Y = -comp1.Y - comp1s.size.halfH
            LandPatrn.DimPts(iCnt).PtB.X = LandPatrn.DimPts(iCnt).PtA.X
            LandPatrn.DimPts(iCnt).PtB.Y = -comp1.Y + comp1s.size.halfH
            LandPatrn.DimPts(iCnt).Align = comp1.X + ((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2)
            LandPatrn.DimPts(iCnt).Offset = DimMod.Up
            LandPatrn.DimPts(iCnt).Extend = DimMod.DnRt
            LandPatrn.DimPts(iCnt).Orient = DimMod.V
            LandPatrn.DimPts(iCnt).Value = "V2"
        End If

        comp1.X = 0
        comp1.Y = 0

        If XonCY Then
            AddCentroid()
        End If

    End Sub
End Module
