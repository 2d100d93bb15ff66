' Computes a through-hole TO-style land pattern from the component dimensions in ThisDoc and
' stores the result in LandPatrn and the pin array. CalculateTh_TO220 derives nominal and half
' values and sizes the lead pads. It then takes one of two paths chosen by MountStyle: with 0 it
' adds a separate tab pad with its own mounting hole as an extra pin, otherwise only lead pads are
' placed and the body rests on the board. Both paths track the pattern's minimum and maximum
' corners to set the origin, silk and courtyard, then number the pins and call
' UpdateTh_TO220Layout to rebuild pads and artwork. The module fields carry state between these
' steps, and the name and description builders read Package and LandPatrn, so they need a prior
' calculation.
Partial Module ModuleTh_TOCalc

    ''' <summary>
    ''' Body widths A and B reduced by the 10-degree lead tilt over the height range; both branches
    ''' of CalculateTh_TO220 set them.
    ''' </summary>
    Private AatK As Double
    Private BatK As Double
    ''' <summary>
    ''' Scratch value shared by each rounding step; it only holds meaning right after it is
    ''' assigned.
    ''' </summary>
    Private ValueToRound As Double
    Private LastPinIsEven As Boolean
    ''' <summary>
    ''' Tab thickness: 0.33 of the maximum body height H1, capped at 1.27.
    ''' </summary>
    Private TabTh As Double
    Private BodyTh As Double
    Private ThisFablvl As Integer
    ''' <summary>
    ''' Half the distance from the body's left edge to the tab's right edge on the tab path; used to
    ''' place pad C2.
    ''' </summary>
    Private TtlBodyLen2 As Double
    ''' <summary>
    ''' Board thickness added to the part height to give the VE height.
    ''' </summary>
    Private BoardTh As Double = 2
    ''' <summary>
    ''' Left body edge and the tab's left and right edges, as X positions measured from the first
    ''' lead column.
    ''' </summary>
    Private BodyLt As Double
    Private TabLt As Double
    Private TabRt As Double
    ''' <summary>
    ''' Package size, used both by the calculation and by the name and description builders.
    ''' </summary>
    Private Package As LPCore.Data.Structures.sRect
    ''' <summary>
    ''' Range in X between body and tab, less two lead thicknesses, where lead centres may fall;
    ''' only the non-tab path fills it.
    ''' </summary>
    Private LeadWindow As LPCore.Data.Structures.sRect
    Private SilkRef As LPCore.Data.Structures.sRect
    Private AssyRef As LPCore.Data.Structures.sRect

    ''' <summary>
    ''' Runs the whole calculation for one part: dimension setup, lead pad sizing, one of the two
    ''' mounting paths, then numbering and layout. Each run overwrites LandPatrn and the pin
    ''' positions.
    ''' </summary>
    Public Sub CalculateTh_TO220()
        Dim CompSize As LPCore.Data.Structures.sLoc                     'Determine the fab sizes
        Dim I As Integer                                                                    'Counters
        Dim Bsh As Double
        Dim Xsh As Double
        Dim CompCenter As LPCore.Data.Structures.sLoc                   'x,y offset of the pins
        Dim MountPt9oClk As LPCore.Data.Structures.sLoc
        Dim PinCtr As LPCore.Data.Structures.sLoc

        ' Fixed settings for this family: plated holes, HoleShape 0, Fit 1; PinPol is cleared
        ' again after ClearWarnings.
        ThisDoc.Comp.Misc.Plate = True
        ThisDoc.Proc.Setting.HoleShape = 0
        ThisDoc.Comp.Misc.Fit = 1
        ThisDoc.Comp.Pins.PinPol = 0
        ' A fresh land pattern, so no values from an earlier part carry over.
        LandPatrn = New LPCore.Data.Structures.sLandPat
        ClearWarnings()                         'Reset the warning flags
        ThisDoc.Comp.Pins.PinPol = 0
        ' Example: H1.max 3.0 gives 0.99; H1.max 4.5 gives 1.485, capped to 1.27.
        TabTh = 0.33 * ThisDoc.Comp.Dimens.H1.max
        If TabTh > 1.27 Then
            TabTh = 1.27
        End If
        ThisDoc.Comp.LandPrefix = CompType.TOTL         'Assign land prefix based on group
        ThisDoc.Comp.LogicFamily = CompType.TOTL
        ' H starts as the maximum body height; the non-tab path replaces it later, and VE is
        ' recomputed from it after the branches.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.Dimens.VE = LandPatrn.Dimens.H
        ' Fills the nom and half values each later step reads; L1 and S1 use their given nominal,
        ' the others derive nom from max and min. The T2 and B ranges feed the tab pad tolerance
        ' sum.
        ThisDoc.Comp.Dimens.L1.half = CalcHalf(ThisDoc.Comp.Dimens.L1.nom)
        ThisDoc.Comp.Dimens.S1.half = CalcHalf(ThisDoc.Comp.Dimens.S1.nom)
        ThisDoc.Comp.Dimens.T1.nom = CalcNom(ThisDoc.Comp.Dimens.T1.max, ThisDoc.Comp.Dimens.T1.min)
        ThisDoc.Comp.Dimens.T1.half = CalcHalf(ThisDoc.Comp.Dimens.T1.nom)
        ThisDoc.Comp.Dimens.W1.nom = CalcNom(ThisDoc.Comp.Dimens.W1.max, ThisDoc.Comp.Dimens.W1.min)
        ThisDoc.Comp.Dimens.W1.half = CalcHalf(ThisDoc.Comp.Dimens.W1.nom)
        ThisDoc.Comp.Dimens.T2.nom = CalcNom(ThisDoc.Comp.Dimens.T2.max, ThisDoc.Comp.Dimens.T2.min)
        ThisDoc.Comp.Dimens.T2.half = CalcHalf(ThisDoc.Comp.Dimens.T2.nom)
        ThisDoc.Comp.Dimens.T2.range = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.T2.max - ThisDoc.Comp.Dimens.T2.min)
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)
        ThisDoc.Comp.Dimens.B.range = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.B.max - ThisDoc.Comp.Dimens.B.min)
        ' K and H1 are halved from their min and max limits, not from a nominal.
        ThisDoc.Comp.Dimens.K.half = CalcHalf(ThisDoc.Comp.Dimens.K.min)
        ThisDoc.Comp.Dimens.H1.half = CalcHalf(ThisDoc.Comp.Dimens.H1.max)
        ThisDoc.Comp.Dimens.M.nom = CalcNom(ThisDoc.Comp.Dimens.M.max, ThisDoc.Comp.Dimens.M.min)
        ThisDoc.Comp.Dimens.M.half = CalcHalf(ThisDoc.Comp.Dimens.M.nom)
        ThisDoc.Comp.Dimens.d2.nom = CalcNom(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Comp.Dimens.d2.min)
        ThisDoc.Comp.Dimens.d2.half = CalcHalf(ThisDoc.Comp.Dimens.d2.nom)
        ' ErrCode marks the stage reached (20, 280, 290) and is reset to 0 only after the layout
        ' update returns, so a failure leaves the last stage value.
        ThisDoc.Comp.ErrCode = 20
        ' Lead size for pad and hole sizing: T1.max by W1.max.
        CompSize.X = ThisDoc.Comp.Dimens.T1.max
        CompSize.Y = ThisDoc.Comp.Dimens.W1.max
        'determine the land ptrn
        If ThisDoc.Proc.iFabLvl = 4 Then                    'Check for auto fab level
            CalcPthScale(ThisFablvl, CompSize)              'by package size only
        Else
            ThisFablvl = ThisDoc.Proc.iFabLvl                                                       'Otherwise use min body dims
        End If
        ThisDoc.Proc.Setting.HoleShape = 0
        ' Sizes the lead pads from CompSize; X1 and DX1 are read from LandPatrn below.
        CalcPthLands(CompSize)
        ' Lead pads get equal sides.
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
        LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)         'this value is used to calculate origins
        LandPatrn.Dimens.halfY1 = CalcHalf(LandPatrn.Dimens.Y1)
        ' Lead tilt angle, converted to radians for Math.Tan: 10 * pi / 180 = 0.1745, whose
        ' tangent is about 0.176.
        Dim TabRot As Double = 10                            'Assume lead 10 degree from verticle
        TabRot *= (1.0# * Math.PI) / 180.0#
        ' MountStyle 0 builds the tab pad path; any other value takes the Else path with no tab
        ' pad.
        If ThisDoc.Comp.Misc.MountStyle = 0 Then                'No offset from end of pin
            ' Tilt offset over the height above K: H1.max 4.4 and K.min 1.2 give (2.2 - 0.6) *
            ' 0.176 = 0.28, subtracted from A and B.
            Dim s As Double = ThisDoc.Comp.Dimens.H1.half - ThisDoc.Comp.Dimens.K.half
            s = Math.Tan(TabRot) * s
            AatK = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.A.nom - s)
            BatK = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.B.nom - s)
            ThisDoc.Comp.Misc.hasThermalTab = True
            ' Tab pad width along Y is the maximum body width A, rounded up to the XY grid.
            LandPatrn.Dimens.X2 = LP_Misc.Rounding.RoundUp(ThisDoc.Comp.Dimens.A.max, ThisDoc.Proc.Setting.XYrnd)
            ' Root-sum-square of the T2 and B tolerance ranges: ranges 0.2 and 0.3 give sqrt(0.13)
            ' = 0.36, so T2.nom 6.5 and B.nom 9 make Y2 about 15.86 before rounding.
            Dim hyp As Double = Math.Sqrt((ThisDoc.Comp.Dimens.T2.range ^ 2) + (ThisDoc.Comp.Dimens.B.range ^ 2))
            ValueToRound = ThisDoc.Comp.Dimens.T2.nom + ThisDoc.Comp.Dimens.B.nom + hyp
            LandPatrn.Dimens.Y2 = LP_Misc.Rounding.RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Dimens.halfX2 = CalcHalf(LandPatrn.Dimens.X2)     'this value is used to calculate origins
            LandPatrn.Dimens.halfY2 = CalcHalf(LandPatrn.Dimens.Y2)
            ' Sizes the mounting hole from d2.nom; this runs before the tab pin reads MDX1.
            CalcPthMtg(ThisDoc.Proc.iFabLvl, ThisDoc.Comp.Dimens.d2.nom, 0)
            CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))    'Create string for lead show type
            With PinCtr
                .Y = 0.0#       'Get start point for leads
            End With
            ' Default origin is mid-row: pin 1 sits at Y 0 and later pins step down by Pitch, so
            ' the offset is minus half the row length.
            LandPatrn.OriginOffset.Y = -CalcHalf(ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.SigPos - 1))    'Calculate the pin origin
            ' For an odd pin count with Origin setting 0, the row is shifted up so the middle pin
            ' sits on Y 0 and no offset is needed; three pins at 2.54 pitch land at 2.54, 0 and
            ' -2.54.
            If Not (nIsEven(ThisDoc.Comp.Pins.SigPos)) Then
                If ThisDoc.Proc.Setting.Origin = 0 Then
                    PinCtr.Y = CalcHalf(ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.SigPos - 1))          'OK to use pin center
                    LandPatrn.OriginOffset.Y = 0.0#
                End If
            End If
            With CompCenter
                ' CompCenter and MountPt9oClk serve as the minimum and maximum corners of the
                ' pattern; here they start at the body width A around the row centre.
                .Y = LP_Misc.Rounding.Round5(LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.A.half)
                MountPt9oClk.Y = LP_Misc.Rounding.Round5(LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.A.half)
            End With
            ' Minimum X starts at the left edge of the first lead pad; a negative stagger S1 moves
            ' it further left and shortens C1 by the same amount.
            CompCenter.X = -LandPatrn.Dimens.halfX1        'Locate center of single pad or first lead
            If ThisDoc.Comp.Dimens.S1.nom < 0.0# Then
                CompCenter.X = LP_Misc.Rounding.Round5(CompCenter.X + ThisDoc.Comp.Dimens.S1.nom)        'negative notched
                LandPatrn.Dimens.C1 = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Comp.Dimens.S1.nom)
            Else    'well no offset and not notched
                LandPatrn.Dimens.C1 = ThisDoc.Comp.Dimens.L1.nom
            End If
            LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
            ' Tab right edge, tab left edge and body left edge are chained from C1: TabRt = C1 +
            ' M, TabLt = TabRt - T2, BodyLt = TabLt - B.
            TabRt = LP_Misc.Rounding.Round5(LandPatrn.Dimens.C1 + ThisDoc.Comp.Dimens.M.nom)
            TabLt = LP_Misc.Rounding.Round5(TabRt - ThisDoc.Comp.Dimens.T2.nom)
            BodyLt = LP_Misc.Rounding.Round5(TabLt - ThisDoc.Comp.Dimens.B.nom)
            ' Half of T2 + B: with M 3, T2 1.3 and B 9 this is 5.15, and C2 becomes about 2.15
            ' after the sign flip.
            TtlBodyLen2 = CalcHalf(TabRt - BodyLt)
            Package.size.W = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.B.nom + ThisDoc.Comp.Dimens.T2.nom)
            Package.size.halfW = CalcHalf(Package.size.W)
            Package.size.H = ThisDoc.Comp.Dimens.A.nom
            Package.size.halfH = CalcHalf(Package.size.H)
            LandPatrn.Dimens.C2 = -LP_Misc.Rounding.RoundOff(ThisDoc.Comp.Dimens.M.nom - TtlBodyLen2, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)
            ' Odd pins sit in column X 0 and even pins in column S1, giving a staggered row when
            ' S1 is nonzero; each pin steps Pitch further down in Y.
            For I = 1 To ThisDoc.Comp.Pins.SigPos
                If Not nIsEven(I) Then
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 0.0#
                Else
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = ThisDoc.Comp.Dimens.S1.nom
                End If
                ThisDoc.Comp.Pins.Pin(I).Loc.Y = PinCtr.Y
                ThisDoc.Comp.Pins.Pin(I).Rot = 0
                ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                PinCtr.Y = LP_Misc.Rounding.Round5(PinCtr.Y - ThisDoc.Comp.Dimens.Pitch)
            Next
            ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
            ' Midpoint of first and last pins, where the tab is centred; Round5 is applied to the
            ' sum before dividing by 2. Pins at 0 and -5.08 give -2.54.
            PinCtr.Y = LP_Misc.Rounding.Round5(ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos).Loc.Y + _
                            ThisDoc.Comp.Pins.Pin(1).Loc.Y) / 2         'Y value is pin center
            ThisDoc.Comp.Pins.TtlPos = I                                'increment pos counter to add tab
            ThisDoc.Comp.Misc.hasThermalTab = True
            ReDim Preserve ThisDoc.Comp.Pins.Pin(I)                                 'reserve space for tab
            ' The tab is turned 90 degrees when X2 exceeds Y2, otherwise left at 0.
            If LandPatrn.Dimens.X2 > LandPatrn.Dimens.Y2 Then                       'Now rotate the tab
                ThisDoc.Comp.Pins.Pin(I).Rot = 90
            Else
                ThisDoc.Comp.Pins.Pin(I).Rot = 0
            End If
            ThisDoc.Comp.Pins.Pin(I).Loc.Y = PinCtr.Y
            ThisDoc.Comp.Pins.Pin(I).Loc.X = LandPatrn.Dimens.C1
            ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.MDX1                    'locate mounting tab
            ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
            ' Widens the Y extents when the tab pad reaches past the body width, measured as
            ' halfX2 on each side of the tab centre.
            Xsh = LP_Misc.Rounding.Round5(ThisDoc.Comp.Pins.Pin(I).Loc.Y - LandPatrn.Dimens.halfX2)         'need the outer edge
            If Xsh < CompCenter.Y Then CompCenter.Y = Xsh
            Xsh = LP_Misc.Rounding.Round5(ThisDoc.Comp.Pins.Pin(I).Loc.Y + LandPatrn.Dimens.halfX2)
            If Xsh > MountPt9oClk.Y Then MountPt9oClk.Y = Xsh
            ' Maximum X is the body centre, (TabRt + BodyLt) / 2, plus half the tab pad length Y2.
            MountPt9oClk.X = LP_Misc.Rounding.Round5((TabRt - (TabRt - BodyLt) / 2) + (LandPatrn.Dimens.halfY2))
            ' Clearance from pad edge to silk centre line; applied here to three of the four
            ' extents.
            Bsh = ThisDoc.Rule.Silk2Pad + (ThisDoc.Draft.SilkLn / 2)
            CompCenter.Y = CompCenter.Y - Bsh
            MountPt9oClk.Y = MountPt9oClk.Y + Bsh
            MountPt9oClk.X = MountPt9oClk.X + Bsh
            ' Origin X is the middle of the extents when the minimum is negative and the maximum
            ' positive: 12 and -1 give (12 - 1) / 2 = 5.5.
            LandPatrn.OriginOffset.X = LP_Misc.Rounding.Round5(Math.Abs(MountPt9oClk.X) - Math.Abs(CompCenter.X)) / 2
            ' SilkMap picks which body width (max, min or nominal) the silk reference uses; its
            ' width is H1.max in every case.
            Select Case ThisDoc.Draft.SilkMap
                Case 0
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.max
                Case 2
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.min
                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.nom
            End Select
            ' Silk outline around the tab pad, with clearance and line width on both sides: Y2
            ' 15.86 with Silk2Pad 0.2 and SilkLn 0.12 gives 16.38 before rounding up to SilkRnd.
            ' R1 comes from Y2 and R2 from X2.
            Bsh = 2 * ThisDoc.Rule.Silk2Pad + ThisDoc.Draft.SilkLn
            ValueToRound = LandPatrn.Dimens.Y2 + Bsh  'pad extents and round up per draft rules
            LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
            ValueToRound = LandPatrn.Dimens.X2 + Bsh  'pad extents and round up per draft rules
            LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)
            'Now for the courtyard under the part
            ValueToRound = (MountPt9oClk.X - CompCenter.X) + (2 * ThisDoc.Proc.FabLvl.CYX)
            ' Courtyard spans the extents plus CYX on each side, rounded up to CyRnd; Xtents
            ' copies it.
            LandPatrn.Dimens.V1 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            ValueToRound = (MountPt9oClk.Y - CompCenter.Y) + (2 * ThisDoc.Proc.FabLvl.CYX)
            LandPatrn.Dimens.V2 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            LandPatrn.Xtents.W = LandPatrn.Dimens.V1
            LandPatrn.Xtents.H = LandPatrn.Dimens.V2
            ' Recomputed after the If from LandPatrn.Dimens.H, which on this path still holds
            ' H1.max.
            LandPatrn.Dimens.VE = ThisDoc.Comp.Dimens.H1.max + BoardTh
        Else                                                                'true if no mtg pin so direct to ckt bd
            ' Body rests on the board: no tab pad, and the tilt offset uses the full half height.
            ThisDoc.Comp.Misc.hasThermalTab = False
            ' With H1.max 4.4 the offset is 2.2 * 0.176 = 0.39.
            Dim s As Double = ThisDoc.Comp.Dimens.H1.half
            s = Math.Tan(TabRot) * s
            AatK = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.A.nom - s)
            BatK = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.B.nom - s)
            CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))    'Create string for lead show type
            With PinCtr
                .Y = 0.0#       'Get start point for leads
            End With
            LandPatrn.OriginOffset.Y = -CalcHalf(ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.SigPos - 1))    'Calculate the pin origin
            If Not (nIsEven(ThisDoc.Comp.Pins.SigPos)) Then
                If ThisDoc.Proc.Setting.Origin = 0 Then
                    PinCtr.Y = CalcHalf(ThisDoc.Comp.Dimens.Pitch * (ThisDoc.Comp.Pins.SigPos - 1))          'OK to use pin center
                    LandPatrn.OriginOffset.Y = 0.0#
                End If
            End If
            With CompCenter
                .Y = LP_Misc.Rounding.Round5(LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.A.half)
                MountPt9oClk.Y = LP_Misc.Rounding.Round5(LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.A.half)
            End With
            ' Minimum X, maximum X and C1 start from the lead columns: a negative S1 puts the even
            ' column left of 0 and the far end at L1 + S1.
            If ThisDoc.Comp.Dimens.S1.nom < 0.0# Then   'Negative lead
                CompCenter.X = ThisDoc.Comp.Dimens.S1.nom
                MountPt9oClk.X = ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Comp.Dimens.S1.nom
                LandPatrn.Dimens.C1 = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.L1.nom + ThisDoc.Comp.Dimens.S1.nom)
            Else
                CompCenter.X = 0.0#
                MountPt9oClk.X = ThisDoc.Comp.Dimens.L1.nom
                LandPatrn.Dimens.C1 = ThisDoc.Comp.Dimens.L1.nom
            End If
            TabRt = MountPt9oClk.X
            ' Minimum X then moves to the left edge of the lead pad.
            CompCenter.X = LP_Misc.Rounding.Round5(CompCenter.X - LandPatrn.Dimens.halfX1)              'Locate center of single pad or first lead
            LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
            TabRt = MountPt9oClk.X                              ' set the tab right side
            ' The tab spans TabTh left from TabRt and the body spans H1.max left from TabRt, so
            ' BodyTh is the body height less the tab.
            TabLt = LP_Misc.Rounding.Round5(TabRt - TabTh)      ' position tab left side
            BodyLt = LP_Misc.Rounding.Round5(TabRt - ThisDoc.Comp.Dimens.H1.max)    ' assume tab is within max boady height
            BodyTh = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.H1.max - TabTh)    ' so remaining height is offset from center
            ' Lead window runs from BodyLt + 2 * T1 up to TabLt: L1 3, S1 0, H1.max 4.4 (TabTh
            ' 1.27) and T1 0.5 give TabLt 1.73, BodyLt -1.4, width 2.13, Wmin -0.4 and centre
            ' 0.665.
            LeadWindow.size.W = LP_Misc.Rounding.Round5(TabLt - (BodyLt + (2.0# * ThisDoc.Comp.Dimens.T1.nom))) 'lead window is area beteen tab and package less 2x T1
            LeadWindow.size.halfW = CalcHalf(LeadWindow.size.W)
            LeadWindow.size.Wmax = TabLt
            LeadWindow.size.Wmin = LP_Misc.Rounding.Round5(LeadWindow.size.Wmax - LeadWindow.size.W)        'establish max/min bounds of lead window
            LeadWindow.Loc.X = CalcHalf(LeadWindow.size.Wmin + LeadWindow.size.Wmax) 'locate center of window
            Package.size.W = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.H1.max)                        'package is same dims as H1
            Package.size.halfW = CalcHalf(Package.size.W)
            Package.size.H = ThisDoc.Comp.Dimens.A.nom
            Package.size.halfH = CalcHalf(Package.size.H)
            ' Window centre becomes 0 when column 0 lies strictly inside the window, becomes S1
            ' when only S1 does, and keeps its computed value when both lie outside. In the
            ' example above both 0 and S1 are inside, giving 0.
            If (ThisDoc.Comp.Dimens.S1.nom > LeadWindow.size.Wmin And ThisDoc.Comp.Dimens.S1.nom < LeadWindow.size.Wmax) And _
               (0.0# > LeadWindow.size.Wmin And 0.0# < LeadWindow.size.Wmax) Then
                'no offeset of first pin, and H1 <= K.half and nomial lead ctrln is no: buts in K area
                LeadWindow.Loc.X = 0.0#                     '1st pin ctrln = 0.0
            ElseIf ((ThisDoc.Comp.Dimens.S1.nom < LeadWindow.size.Wmin Or ThisDoc.Comp.Dimens.S1.nom > LeadWindow.size.Wmax) And _
                    (0.0# < LeadWindow.size.Wmin Or 0.0# > LeadWindow.size.Wmax)) Then
                'Offset of first pin, and H1 > K.half and compon lead not outsize k area
            ElseIf (0.0# > LeadWindow.size.Wmin And 0.0# < LeadWindow.size.Wmax) Then
                'no offeset of first pin, and H1 <= K.half which means the 1st pin will be inside the tab
                LeadWindow.Loc.X = 0.0#                     'locate pin 1 at tab center
            Else
                LeadWindow.Loc.X = ThisDoc.Comp.Dimens.S1.nom       'for all other cases center the lead window
            End If
            ' Same staggered placement as the tab path; each pad's right edge also pushes the
            ' maximum X outward.
            For I = 1 To ThisDoc.Comp.Pins.SigPos
                If Not nIsEven(I) Then
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = 0.0#
                Else
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = ThisDoc.Comp.Dimens.S1.nom
                End If
                Xsh = ThisDoc.Comp.Pins.Pin(I).Loc.X + LandPatrn.Dimens.halfX1
                If Xsh > MountPt9oClk.X Then MountPt9oClk.X = Xsh
                ThisDoc.Comp.Pins.Pin(I).Loc.Y = PinCtr.Y
                ThisDoc.Comp.Pins.Pin(I).Rot = 0
                ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                PinCtr.Y = LP_Misc.Rounding.Round5(PinCtr.Y - ThisDoc.Comp.Dimens.Pitch)
            Next
            ' Minimum X extends to the body's left edge when the body reaches past the pads.
            If BodyLt < CompCenter.X Then CompCenter.X = BodyLt
            ' No tab pin here, so the pin total equals the signal pin count.
            ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
            LandPatrn.OriginOffset.X = LP_Misc.Rounding.Round5(Math.Abs(MountPt9oClk.X) - Math.Abs(CompCenter.X)) / 2
            Select Case ThisDoc.Draft.SilkMap
                Case 0
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.max
                Case 2
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.min
                Case Else
                    SilkRef.size.W = ThisDoc.Comp.Dimens.H1.max
                    SilkRef.size.H = ThisDoc.Comp.Dimens.A.nom
            End Select
            ' Silk here follows the body reference size rather than the pad extents.
            LandPatrn.Dimens.R1 = LP_Misc.Rounding.RoundUp(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
            LandPatrn.Dimens.R2 = LP_Misc.Rounding.RoundUp(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
            'Now for the courtyard under the part
            ValueToRound = (MountPt9oClk.X - CompCenter.X) + (2 * ThisDoc.Proc.FabLvl.CYX)
            LandPatrn.Dimens.V1 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            ValueToRound = (MountPt9oClk.Y - CompCenter.Y) + (2 * ThisDoc.Proc.FabLvl.CYX)
            LandPatrn.Dimens.V2 = LP_Misc.Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
            LandPatrn.Xtents.W = LandPatrn.Dimens.V1
            LandPatrn.Xtents.H = LandPatrn.Dimens.V2
            ' Height becomes K.min + B.max + T2.max, replacing the H1.max set at the start.
            LandPatrn.Dimens.H = LP_Misc.Rounding.Round5(ThisDoc.Comp.Dimens.K.min + ThisDoc.Comp.Dimens.B.max + ThisDoc.Comp.Dimens.T2.max)
        End If
        ' VE adds board thickness to H from whichever path ran.
        LandPatrn.Dimens.VE = LP_Misc.Rounding.Round5(BoardTh + LandPatrn.Dimens.H)
        LandPatrn.Dimens.halfR1 = CalcHalf(LandPatrn.Dimens.R1)
        LandPatrn.Dimens.halfR2 = CalcHalf(LandPatrn.Dimens.R2)
        ThisDoc.Comp.ErrCode = 280
        ' Numbering runs after all pins, including any tab pin, are placed.
        AssignPinNo()
        ThisDoc.Comp.ErrCode = 290
        UpdateTh_TO220Layout()
        ThisDoc.Comp.ErrCode = 0

    End Sub

    ''' <summary>
    ''' Rebuilds pads and then outlines from the current LandPatrn and pin array, so it can be rerun
    ''' without recalculating dimensions.
    ''' </summary>
    Public Sub UpdateTh_TO220Layout()

        ' Setting these to Nothing drops output from a previous update so the rebuild starts
        ' empty.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing                                           'reset the goal flags
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdatePins()                          ' UpdatePin routine adds pad array
        UpdateArt()                         'Sizes and locates the assy outline, silk, and courtyard outlines

    End Sub
    ''' <summary>
    ''' Builds the name from the last CalculateTh_TO220 results: prefix, pitch with P, package W X
    ''' H, an optional X height when HinName is set, R for PinOrder 0, a dash, the pin count text,
    ''' then fSufx.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String
        Dim Suffix As String
        Dim SigPinCnt As String
        Dim SigPinPos As String

        SigPinCnt = ThisDoc.Comp.Pins.SigTtl.ToString("0")
        SigPinPos = ThisDoc.Comp.Pins.SigPos.ToString("0")
        GenerateLandPatternName = ThisDoc.Comp.LandPrefix
        GenerateLandPatternName &= Utilities.mm2c(ThisDoc.Comp.Dimens.Pitch) & "P"
        GenerateLandPatternName &= Utilities.mm2c(Package.size.W)
        GenerateLandPatternName &= "X" & Utilities.mm2c(Package.size.H)                                                        'Start building the description string
        If ThisDoc.HinName Then
            GenerateLandPatternName &= "X" & Utilities.mm2c(LandPatrn.Dimens.H)
        End If
        If ThisDoc.Comp.Pins.PinOrder = 0 Then
            Suffix = "R"
        Else
            Suffix = ""
        End If
        If ThisDoc.Comp.Pins.PinOrder = 0 Then
            GenerateLandPatternName &= "R"
        End If
        GenerateLandPatternName &= "-"
        ' ShowType 1 gives position count then total, 2 the reverse, with an underscore between;
        ' any other value gives the position count alone. SigPos 3 and SigTtl 3 with ShowType 1
        ' give 3_3.
        Select Case ThisDoc.Comp.Pins.ShowType
            Case 1
                GenerateLandPatternName &= SigPinPos & "_" & SigPinCnt
            Case 2
                GenerateLandPatternName &= SigPinCnt & "_" & SigPinPos
            Case Else
                GenerateLandPatternName &= SigPinPos
        End Select
        GenerateLandPatternName &= ThisDoc.fSufx
    End Function
    ''' <summary>
    ''' Description text: family, flange mount, pitch, signal pin total, then body length, width and
    ''' height; length is Package.size.W, which is B + T2 on the tab path and H1.max otherwise.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As Globals.aDoc) As String

        GenerateLandPatternDescryption = CompType.TOTL & ",flange mount,"
        GenerateLandPatternDescryption &= Utilities.mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) & " pitch;"
        GenerateLandPatternDescryption &= ThisDoc.Comp.Pins.SigTtl.ToString("0") & " pin,"
        GenerateLandPatternDescryption &= Utilities.mm2UnitDesc(Package.size.W) & " L X "
        GenerateLandPatternDescryption &= Utilities.mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) & " W X "
        GenerateLandPatternDescryption &= Utilities.mm2UnitDesc(LandPatrn.Dimens.H) & " H body"
        ' PinOrder 0 also adds the R to the name in GenerateLandPatternName.
        If ThisDoc.Comp.Pins.PinOrder = 0 Then
            GenerateLandPatternDescryption &= " (w/reversed pins)"
        End If
    End Function


End Module
