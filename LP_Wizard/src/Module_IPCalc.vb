' Computes the through-hole land pattern for dual-in-line, coplanar dual-in-line, single-in-line
' and through-hole oscillator parts, then builds its padstacks, name and drawings. Calc_IP derives
' nominal lead and body sizes from the min/max values on ThisDoc.Comp, sizes the plated lands,
' places the pins on a grid centred on the origin and computes the courtyard. It then calls
' Update_IPLayout. That clears the old artwork and runs UpdatePins, which makes the padstacks and
' pattern name, and then UpdateArt, which draws the outlines, silkscreen and courtyard. The module
' fields carry intermediate values between these steps, and Calc_IP fills LandPatrn before the
' update runs.
Imports LP_Wizard.Globals
Imports LP_Wizard.Artwork
Imports LPCore.Data.Structures

Imports LP_Misc.Rounding

Partial Module Module_IPCalc
    ''' <summary>
    ''' Corner pin locations recorded while pins are placed: 0 is the first and 1 the last pin of
    ''' the first row, 2 and 3 the same ends of the second row; the courtyard width is taken from 0
    ''' and 1.
    ''' </summary>
    Private CornerPins(3) As sLoc
    ''' <summary>
    ''' Assumed board thickness; round, rectangular and oscillator leads get a maximum protrusion h2
    ''' of BoardTh + 0.5, that is 2.5.
    ''' </summary>
    Private BoardTh As Double = 2.0
    ''' <summary>
    ''' Body width and length used for the pattern: nominal A and B for DIPS and oscillators,
    ''' otherwise the values returned by BodyAtK.
    ''' </summary>
    Private AatK As Double
    Private BatK As Double
    ''' <summary>
    ''' Shared scratch value that each rounding step fills before rounding it, so every use sets it
    ''' first.
    ''' </summary>
    Private ValueToRound As Double
    Private n As Double
    Private x As Double
    Private y As Double
    ''' <summary>
    ''' Fabrication level: copied from the document unless the document level is 4, in which case it
    ''' is handed to CalcPthScale along with the lead section.
    ''' </summary>
    Private ThisFablvl As Integer
    Private polsize As Double
    Private CornerPinW As Double
    ''' <summary>
    ''' Assembly outline reference whose size is passed to AddAsyText.
    ''' </summary>
    Private AssyRef As sRect

#Region "DIP, DIPS, SIP, Thru-Hole Oscillator Calculations"
    ''' <summary>
    ''' Calculates the pattern for the current IP-family part from ThisDoc.Comp, stores the results
    ''' in a new LandPatrn and then updates the layout.
    ''' </summary>
    Public Sub Calc_IP()
        Dim ThisBodyDim As SLoc
        Dim n As Integer
        Dim RowSpan As Double
        Dim RowA1 As Double
        Dim ColSpan As Double

        ' Plated holes, hole shape 0, fit 1 and pin polarity 0 are forced for every IP part,
        ' whatever was set before.
        ThisDoc.Comp.Misc.Plate = True
        ThisDoc.Proc.Setting.HoleShape = 0
        ThisDoc.Comp.Misc.Fit = 1
        ThisDoc.Comp.Pins.PinPol = 0

        ' A new sLandPat discards the results of any earlier calculation, so every
        ' LandPatrn.Dimens value below is derived afresh.
        LandPatrn = New sLandPat
        ClearWarnings()
        With ThisDoc.Comp
            'Part terminal dimensioning ------------------------------------------------

            .Dimens.T1.nom = CalcNom(.Dimens.T1.min, .Dimens.T1.max)
            ' Lead span is the row spacing TC plus the nominal lead thickness; for example, TC
            ' 7.62 and T1 0.25 give 7.87.
            .Dimens.L1.nom = Round5(.Dimens.TC.nom + .Dimens.T1.nom)   'lead span
            .Dimens.W1.nom = CalcNom(.Dimens.W1.min, .Dimens.W1.max)
            .Dimens.A.nom = CalcNom(.Dimens.A.min, .Dimens.A.max)
            .Dimens.B.nom = CalcNom(.Dimens.B.min, .Dimens.B.max)
            .Dimens.d2.nom = CalcNom(.Dimens.d2.min, .Dimens.d2.max)

            .Dimens.TC.half = CalcHalf(.Dimens.TC.nom)
            .Dimens.L1.half = CalcHalf(.Dimens.L1.nom)
            .Dimens.W1.half = CalcHalf(.Dimens.W1.nom)
            .Dimens.T1.half = CalcHalf(.Dimens.T1.nom)
            .Dimens.W1.half = CalcHalf(.Dimens.W1.nom)
            .Dimens.A.half = CalcHalf(.Dimens.A.nom)
            .Dimens.B.half = CalcHalf(.Dimens.B.nom)
            .Dimens.d2.half = CalcHalf(.Dimens.d2.nom)

            ' W2 is the nominal lead width plus 0.9; for example, W1 0.46 gives 1.36.
            .Dimens.W2.nom = Round5(.Dimens.W1.nom + 0.9)
            .Dimens.W2.half = CalcHalf(.Dimens.W2.nom)

            Select Case ThisDoc.calctype

                Case CompType.DIPS  'Dual-in-line DIP Coplanar
                    .LandPrefix = ThisDoc.calctype
                    .LogicFamily = ThisDoc.calctype
                    AatK = .Dimens.A.nom
                    BatK = .Dimens.B.nom

                    ' Lead shape chooses the lead section passed to land sizing: round uses
                    ' diameter d2 with Y 0, square uses W1 for both sides, and anything else uses
                    ' T1 by W1.
                    Select Case ThisDoc.Comp.Misc.LeadShp
                        Case 0  'round lead
                            ThisBodyDim.X = .Dimens.d2.max
                            ThisBodyDim.Y = 0.0
                            ' Round and rectangular leads get a protrusion limit of BoardTh + 0.5;
                            ' the square case keeps whatever h2.max already held.
                            .Dimens.h2.max = BoardTh + 0.5
                        Case 1  'square lead
                            ThisBodyDim.X = .Dimens.W1.max
                            ThisBodyDim.Y = ThisBodyDim.X
                        Case Else   '0 round 1 square
                            ThisBodyDim.X = .Dimens.T1.max
                            ThisBodyDim.Y = .Dimens.W1.max
                            .Dimens.h2.max = BoardTh + 0.5
                    End Select
                Case CompType.TH_OSC
                    .LandPrefix = CompType.OSC
                    .LogicFamily = CompType.OSC
                    AatK = .Dimens.A.nom
                    BatK = .Dimens.B.nom
                    ThisBodyDim.X = .Dimens.d2.max
                    ThisBodyDim.Y = 0.0
                    .Dimens.h2.max = BoardTh + 0.5

                Case Else
                    .LandPrefix = ThisDoc.calctype
                    .LogicFamily = ThisDoc.calctype
                    ' DIP and SIP take their body size from BodyAtK and are forced to lead shape
                    ' 3, so their lead section is always T1.max by W1.max; h2.max is not set on
                    ' this path.
                    ThisBodyDim = BodyAtK(.Dimens)
                    AatK = ThisBodyDim.X
                    BatK = ThisBodyDim.Y
                    ThisDoc.Comp.Misc.LeadShp = 3
                    ThisBodyDim.X = .Dimens.T1.max
                    ThisBodyDim.Y = .Dimens.W1.max
            End Select

            .Dimens.h2.half = .Dimens.h2.max / 2   'verify lead overhang/underhang

            ' Fabrication level 4 lets CalcPthScale work from the lead section; any other level is
            ' used as given.
            If ThisDoc.Proc.iFabLvl = 4 Then
                CalcPthScale(ThisFablvl, ThisBodyDim)
            Else
                ThisFablvl = ThisDoc.Proc.iFabLvl
            End If

            'Calculate land pattern dimensions

            ThisDoc.Proc.Setting.HoleShape = 0  'force plated hole with round Pin 1 and others for IP pkg
            ' The land size X1 read below is the one CalcPthLands leaves in LandPatrn.
            CalcPthLands(ThisBodyDim)

            'verify that G2min not less than the user-specified spacing threshold for assumed trim
            RowSpan = Round5(.Dimens.Pitch - LandPatrn.Dimens.X1)
            ' If the copper gap between neighbouring lands is below minG, the land shrinks by the
            ' shortfall and is rounded down. For example, pitch 2.54, X1 1.80 and minG 0.80 give a
            ' gap of 0.74, so X1 becomes 1.74 before rounding, and TrimSide is flagged.
            If RowSpan < ThisDoc.Rule.minG Then
                ValueToRound = LandPatrn.Dimens.X1 - (ThisDoc.Rule.minG - RowSpan)
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            End If
            ' Y1 copies X1, so each land is as long as it is wide.
            LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1

            CreateShowArray(.Pins, CreateShowStr(.Pins))

            ' ErrCode is set to a stage number before each later step and cleared to 0 at the end,
            ' so a nonzero value left behind shows the last stage entered.
            .ErrCode = 140

            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
            LandPatrn.Dimens.halfY1 = Round5(LandPatrn.Dimens.Y1 / 2)

            LandPatrn.Dimens.H = .Dimens.H1.max
            ' VE is the body height plus the lead protrusion below the board.
            LandPatrn.Dimens.VE = LandPatrn.Dimens.H + .Dimens.h2.max
            LandPatrn.Dimens.GXmin = .Dimens.Pitch - LandPatrn.Dimens.X1
            LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)

            If ThisDoc.calctype = CompType.SIP Then
                'assume a single row SIP
                'row - 1
                .Pins.B = .Pins.SigPos  'pins per row

                ' The single row is centred on the origin along Y. For example, 8 pins at 2.54
                ' pitch start at (7 × 2.54)/2 = 8.89, and each next pin is one pitch lower, ending
                ' at -8.89.
                RowA1 = Round5(((.Pins.B - 1) * .Dimens.Pitch) / 2)  'row A coordinate
                ColSpan = 0.0    'Column spacing

                ' Every SIP pin lies in one column at X = 0, with rotation 0 and a plated hole of
                ' size DX1.
                For n = 1 To .Pins.B
                    If n = 1 Then
                        CornerPins(0).X = ColSpan
                        CornerPins(0).Y = RowA1
                    ElseIf n = .Pins.B Then
                        CornerPins(1).X = ColSpan
                        CornerPins(1).Y = RowA1
                    End If
                    .Pins.Pin(n).Loc.X = ColSpan
                    .Pins.Pin(n).Loc.Y = RowA1
                    .Pins.Pin(n).Rot = 0

                    .Pins.Pin(n).Hole.DX = LandPatrn.Dimens.DX1
                    .Pins.Pin(n).Hole.Plate = True
                    RowA1 = Round5(RowA1 - .Dimens.Pitch)
                Next n

                LandPatrn.Dimens.G2min = Round5(.Dimens.Pitch - LandPatrn.Dimens.X1)

                'courtyard height
                LandPatrn.Dimens.Z1max = LandPatrn.Dimens.X1
                ' With one row, the courtyard height is the larger of body width A.max and land
                ' size X1, plus the courtyard excess CYX on each side, rounded up to CyRnd.
                If .Dimens.A.max > LandPatrn.Dimens.Z1max Then
                    ValueToRound = .Dimens.A.max
                Else
                    ValueToRound = LandPatrn.Dimens.Z1max
                End If
                ValueToRound = ValueToRound + 2 * ThisDoc.Proc.FabLvl.CYX
                LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            Else
                'normal DIP, DIPS or thru-hole oscillators 
                LandPatrn.Dimens.C1 = .Dimens.TC.nom
                LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
                LandPatrn.Dimens.G1min = Round5(LandPatrn.Dimens.C1 - LandPatrn.Dimens.X1)
                LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)

                'row - 1
                .Pins.B = CInt(.Pins.SigPos / 2) 'pins per row

                RowA1 = Round5(((.Pins.B - 1) * .Dimens.Pitch) / 2)  'row A coordinate
                ' Row 1 lies at X = -C1/2, and row 2 is mirrored at +C1/2.
                ColSpan = -LandPatrn.Dimens.halfC1    'Column spacing (X value)

                For n = 1 To .Pins.B
                    If n = 1 Then
                        CornerPins(0).X = ColSpan
                        CornerPins(0).Y = RowA1
                    ElseIf n = .Pins.B Then
                        CornerPins(1).X = ColSpan
                        CornerPins(1).Y = RowA1
                    End If
                    .Pins.Pin(n).Loc.X = ColSpan
                    .Pins.Pin(n).Loc.Y = RowA1
                    .Pins.Pin(n).Rot = 0

                    .Pins.Pin(n).Hole.DX = LandPatrn.Dimens.DX1
                    .Pins.Pin(n).Hole.Plate = True

                    ' CornerPins 2 and 3 take row 2's X at the Y of pin 1 and pin B, so the four
                    ' corners outline the grid.
                    If n = 1 Then
                        CornerPins(2).X = -ColSpan
                        CornerPins(2).Y = RowA1
                    ElseIf n = .Pins.B Then
                        CornerPins(3).X = -ColSpan
                        CornerPins(3).Y = RowA1
                    End If


                    'row - 2
                    .Pins.Pin(.Pins.B + n).Loc.X = -ColSpan  'Column spacing (X value)
                    .Pins.Pin(.Pins.B + n).Loc.Y = -RowA1    'row A coordinate
                    .Pins.Pin(.Pins.B + n).Rot = 0

                    .Pins.Pin(.Pins.B + n).Hole.DX = LandPatrn.Dimens.DX1
                    .Pins.Pin(.Pins.B + n).Hole.Plate = True

                    RowA1 = Round5(RowA1 - .Dimens.Pitch)   'next row

                Next n

                'courtyard height
                If .Dimens.A.max > LandPatrn.Dimens.Z1max Then
                    ' Courtyard height is the larger of body width A.max and the outer land span
                    ' Z1max, plus CYX on both sides, rounded up to CyRnd.
                    ValueToRound = .Dimens.A.max
                Else
                    ValueToRound = LandPatrn.Dimens.Z1max
                End If

                ValueToRound = ValueToRound + 2 * ThisDoc.Proc.FabLvl.CYX
                LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            End If

            'courtyard width
            LandPatrn.Dimens.C2 = Round5(CornerPins(0).Y - CornerPins(1).Y)
            LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)

            ' Z2max adds one land size to that span to reach the outer land edges; courtyard
            ' length V2 is the larger of this and body length B.max, plus CYX on each side,
            ' rounded up.
            ValueToRound = .Dimens.Pitch * (.Pins.B - 1) + LandPatrn.Dimens.X1
            LandPatrn.Dimens.Z2max = Round5(ValueToRound)
            If .Dimens.B.max > LandPatrn.Dimens.Z2max Then
                ValueToRound = .Dimens.B.max
            Else
                ValueToRound = LandPatrn.Dimens.Z2max
            End If
            ValueToRound = ValueToRound + 2 * ThisDoc.Proc.FabLvl.CYX
            LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)


            'Assign Pin Numbers to appropriate land locations
            .Pins.TtlPos = .Pins.SigPos
            ' Pin numbers are assigned after the locations are set and before the layout update,
            ' which reads LandPatrn.Pins.
            .ErrCode = 180
            AssignPinNo()

            .ErrCode = 200
            Update_IPLayout()

            .ErrCode = 0

        End With
    End Sub
    ''' <summary>
    ''' Clears the previous artwork, goals, component drawing and dimension points, then runs
    ''' UpdatePins and UpdateArt in that order.
    ''' </summary>
    Public Sub Update_IPLayout()
        ' Init variables


        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdatePins()
        UpdateArt()
    End Sub
    ''' <summary>
    ''' Builds the pattern name from letter tags, each followed by a value converted with mm2c:
    ''' prefix, span (TC, or body width A for SIP), W and lead size, P pitch, L body length,
    ''' optional H height, Q pin counts, R for pin order 0, and the document suffix.
    ''' </summary>
    Private Function GetLandPatternName(ByRef CurrentDoc As aDoc) As String

        Dim StrX, StrY As String
        Dim X1, X2, LandName, PinMthd As String

        ' StrY holds the total signal count and X2 the total position count; both feed the Q
        ' field.
        StrY = CurrentDoc.Comp.Pins.SigTtl.ToString("0")
        StrX = CurrentDoc.Comp.Pins.Ttl.ToString("0")

        'strX is now for signal pads led
        X1 = CurrentDoc.Comp.Pins.SigPos.ToString("0")

        'Y is for total pads
        X2 = CurrentDoc.Comp.Pins.TtlPos.ToString("0")

        LandName = CurrentDoc.Comp.LandPrefix

        If CalcType <> CompType.SIP Then
            LandName = LandName & mm2c(CurrentDoc.Comp.Dimens.TC.nom)
        Else
            LandName = LandName & mm2c(CurrentDoc.Comp.Dimens.A.nom)
        End If

        LandName = LandName & "W"

        Select Case CurrentDoc.calctype

            'this uses the width of the body at half height
            'up to 4.0 mm and uses the distance to the
            'leads at half height if outside tolerance.
            Case COMPTYPE.TH_OSC
                ' An oscillator is named by its lead diameter d2, and so is a socket for a round
                ' lead. Every other type is named by the lead width W1.
                LandName = LandName & mm2c(CurrentDoc.Comp.Dimens.d2.nom)
            Case Else
                If CurrentDoc.Comp.Misc.LeadShp = LeadShp.Round Then LandName = LandName & mm2c(CurrentDoc.Comp.Dimens.d2.nom) Else LandName = LandName & mm2c(CurrentDoc.Comp.Dimens.W1.nom)

        End Select

        LandName = LandName & "P" & mm2c(CurrentDoc.Comp.Dimens.Pitch)

        LandName = LandName & "L" & mm2c(CurrentDoc.Comp.Dimens.B.nom)

        If CurrentDoc.HinName = True Then LandName = LandName & "H" & mm2c(CurrentDoc.Comp.Dimens.H1.max)

        If CurrentDoc.Comp.Pins.PinOrder = 0 Then
            PinMthd = "R"
        Else
            PinMthd = ""
        End If

        LandName = LandName & "Q"
        ' ShowType 1 writes the position count, an underscore and the signal count; 2 writes them
        ' the other way round; any other value writes the position count alone.
        Select Case CurrentDoc.Comp.Pins.ShowType
            Case 1   '6 - 3
                LandName = LandName & X2 & "_" & StrY
            Case 2 '3 - 6
                LandName = LandName & StrY & "_" & X2
            Case Else '9
                LandName = LandName & X2
        End Select

        If CurrentDoc.Comp.Pins.PinOrder = 0 Then LandName = LandName & "R"

        LandName = LandName & CurrentDoc.fSufx

        Return LandName

    End Function
    ''' <summary>
    ''' Builds the padstacks and assigns one to each pin; when no component name is set, it also
    ''' fills in the description, pattern name and attributes.
    ''' </summary>
    Private Sub UpdatePins()
        Dim ThisHole As sThruHole    'instance of Padstack Structure
        Dim ThisStack As Integer
        Dim p1stkno As Integer
        Dim botstkno As Integer
        Dim topstkno As Integer
        Dim CornerRad As Double

        Dim Pin1pol As Integer
        'Update Land Pattern name for netlist for Altium also

        If PCBL.comp = "" Then
            ThisDoc.plb.desc = ThisDoc.Comp.LandPrefix & ","
            If ThisDoc.Calctype <> CompType.SIP Then _
                ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.TC.nom) & " lead span,"
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) & " pitch;"
            ThisDoc.plb.desc = ThisDoc.plb.desc & ThisDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) & " W X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.B.nom) & " L X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H body"
            ThisDoc.plb.land = GetLandPatternName(ThisDoc)
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        CornerRad = ThisDoc.Proc.Setting.CornerRad

        If LandPatrn.Pins(1).Loc.X = LandPatrn.Dimens.halfC1 Then
            Pin1pol = 0
        Else
            Pin1pol = 1
        End If
        With ThisDoc.Proc.Setting
            topstkno = 0
            botstkno = 0
            p1stkno = 0
            'create the 3 lowest numbered stacks starting with the full size circular pad
            LandPatrn.PadStacks = New List(Of sPadstack)
            LandPatrn.PadStacks.Add(New sPadstack)
            ThisStack = 0
            ThisHole = Copy2ThisStack(LandPatrn.Dimens)
            'include the body, placement, etc outlines if CYAFlag = true
            ThisHole.CornerRad = CornerRad

            ' The solder mask opening exceeds the land by SolderMaskX on each side; for example, a
            ' 1.6 land with 0.05 gives 1.7.
            ThisHole.MX = ThisHole.X + (2 * .SolderMaskX)
            ThisHole.MY = ThisHole.Y + (2 * .SolderMaskY)

            ThisHole.Plate = ThisDoc.Comp.Misc.Plate
            ' PadShape 0 selects a circle; any other value selects a rounded rectangle when
            ' CornerRad is positive, otherwise a square.
            If .PadShape = 0 Then
                LandPatrn.PadStacks(ThisStack).Sym = Shape.Circ.sym
            Else
                If CornerRad > 0.0 Then
                    LandPatrn.PadStacks(ThisStack).Sym = Shape.RndRect.sym
                Else
                    LandPatrn.PadStacks(ThisStack).Sym = Shape.Sqr.sym
                End If
            End If
            CreateTHPadstack(ThisStack, ThisHole, 0)
            ReDim LandPatrn.LandRef.Stacks(ThisStack)
            LandPatrn.LandRef.Stacks(ThisStack).Pins = "dflt"
            LandPatrn.LandRef.Stacks(ThisStack).Name = LandPatrn.PadStacks(0).Name
            LandPatrn.LandRef.Stacks(ThisStack).Sym = LandPatrn.PadStacks(0).Sym

            'create new Pin 1 stack unique to Pin 1 only
            If .Pin1Shape <> .PadShape Then
                p1stkno = LandPatrn.PadStacks.Count()
                LandPatrn.PadStacks.Add(New sPadstack)
                If .Pin1Shape = 0 Then
                    LandPatrn.PadStacks(p1stkno).Sym = Shape.Circ.sym
                Else
                    If CornerRad > 0.0 Then
                        LandPatrn.PadStacks(p1stkno).Sym = Shape.RndRect.sym
                    Else
                        LandPatrn.PadStacks(p1stkno).Sym = Shape.Sqr.sym
                    End If
                End If
                CreateTHPadstack(p1stkno, ThisHole, 0)

                ThisStack = ThisStack + 1
                ReDim Preserve LandPatrn.LandRef.Stacks(ThisStack)
                LandPatrn.LandRef.Stacks(ThisStack).Pins = "pin_1"
                LandPatrn.LandRef.Stacks(ThisStack).Name = LandPatrn.PadStacks(p1stkno).Name
                LandPatrn.LandRef.Stacks(ThisStack).Sym = LandPatrn.PadStacks(p1stkno).Sym
            End If

            ' Pin 1 gets p1stkno. topstkno and botstkno both stay 0, so other pins whose
            ' coordinate matches ±halfC1 get stack 0: Orient 0 compares X, and other values except
            ' 2 compare Y. Unmatched pins, or any pin when Orient is 2, keep their current iStk.
            For ThisStack = 1 To UBound(LandPatrn.Pins)
                If ThisStack = 1 Then
                    LandPatrn.Pins(ThisStack).iStk = p1stkno
                Else
                    Select Case ThisDoc.Proc.Setting.Orient
                        Case 2  'Pin 2 = square
                            'nothing needed since circular pin decided above
                        Case 0   'bottom
                            If LandPatrn.Pins(ThisStack).Loc.X = -LandPatrn.Dimens.halfC1 Then
                                LandPatrn.Pins(ThisStack).iStk = botstkno
                            ElseIf LandPatrn.Pins(ThisStack).Loc.X = LandPatrn.Dimens.halfC1 Then
                                LandPatrn.Pins(ThisStack).iStk = topstkno
                            End If
                        Case Else
                            If LandPatrn.Pins(ThisStack).Loc.Y = -LandPatrn.Dimens.halfC1 Then
                                LandPatrn.Pins(ThisStack).iStk = botstkno
                            ElseIf LandPatrn.Pins(ThisStack).Loc.Y = LandPatrn.Dimens.halfC1 Then
                                LandPatrn.Pins(ThisStack).iStk = topstkno
                            End If
                    End Select
                End If
            Next
            ' LandRef records the program version, build date and the main land and courtyard
            ' sizes.
            With LandPatrn.LandRef
                .SWVer = Form1.VersionNum
                .BldDate = Now.ToShortDateString
                .C1 = LandPatrn.Dimens.C1
                .X1 = LandPatrn.Dimens.X1
                .Y1 = LandPatrn.Dimens.Y1
                .V1 = LandPatrn.Dimens.V1
                .V2 = LandPatrn.Dimens.V2
            End With

            RetreiveStackNames()

            LandPatrn.plbComp = ThisDoc.plb.comp
            LandPatrn.Name = ThisDoc.plb.land
            LandPatrn.plbBld = ThisDoc.plb.bld

        End With
    End Sub
    ''' <summary>
    ''' Draws the body outline, goals and dimensions, then the assembly outline, text, silkscreen
    ''' and views for the part type, then the silk text and courtyard; each optional layer is drawn
    ''' only when its line width or text height is positive.
    ''' </summary>
    Private Sub UpdateArt()

        ' polsize is 1.0 for millimetre or micrometre documents and 1.27 otherwise.
        If ThisDoc.Unit = LP_Wizard.Globals.iUnit.Milimeters Or ThisDoc.Unit = LP_Wizard.Globals.iUnit.Micrometers Then
            polsize = 1.0
        Else
            polsize = 1.27
        End If
        With ThisDoc.Draft

            If .BdyOtl > 0.0 Then Add3DOtl()

            AddGoals()
            AddLandDimens()

            LandPatrn.Warn.SilkOtl = False

            ' R1, R2 and the silk outline warning are reset before the drawing routines run.
            LandPatrn.Dimens.R1 = 0.0
            LandPatrn.Dimens.R2 = 0.0
            Select Case ThisDoc.Calctype
                Case CompType.DIP

                    ' The assembly outline is created before the assembly text, which is sized
                    ' from AssyRef.
                    CreateDipAsyOtl()

                    If .AssyTxt.Hmax > 0.0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
                    If .SilkLn > 0.0 Then AddDipSilk()

                    AddDipCompTop()
                    AddDipCompFront()
                    AddDipCompSide()

                Case CompType.DIPS

                    CreateDipsAsyOtl()

                    If .AssyTxt.Hmax > 0.0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
                    If .SilkLn > 0.0 Then AddDipsSilk()

                    AddDipsCompTop()
                    AddDipsCompFront()
                    AddDipsCompSide()

                Case CompType.SIP

                    CreateSipAsyOtl()

                    If .AssyTxt.Hmax > 0.0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
                    If .SilkLn > 0.0 Then AddSipSilk()

                    AddSipCompTop()
                    AddSipCompFront()
                    AddSipCompSide()

                Case CompType.TH_OSC

                    CreateTh_OSCAsyOtl()

                    If .AssyTxt.Hmax > 0.0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)
                    If .SilkLn > 0.0 Then AddTh_OscSilk()

                    AddTh_OscCompTop()
                    AddTh_OscCompFront()
                    AddTh_OscCompSide()
            End Select

            If .SilkTxt.H > 0.0 Then AddSilkText(SilkRef.size.W, SilkRef.size.H)
            If .CyLn > 0.0 Then AddCY(.XonCY)
        End With

        ThisDoc.Comp.ErrCode = 0
        ' Pattern extents are the courtyard sizes: V1 across and V2 along.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

    End Sub
#End Region
End Module
