' Builds the pad, fiducial and drafting data for a quad package's land pattern from the dimensions
' already computed into Globals.ThisDoc and Globals.LandPatrn. UpdatePins rebuilds the padstack
' list with a default land, an optional separate pin 1 land and an optional thermal tab stack. It
' lists these in LandRef.Stacks, gives every pin a stack index, adds fiducials and copies the
' final dimensions and names into LandRef. UpdateArt draws outlines, goals, component views,
' silkscreen and text, choosing LCC or generic routines by Calctype. It ends with AddLandDimens,
' which appends labelled dimension records to DimPts.
Option Strict Off
Option Explicit On
Imports LP_Misc
Imports LPCore.Data.Structures
Imports LPCore.Data.Constants

Partial Module ModuleQuadCalc

    ''' <summary>
    ''' Rebuilds all padstacks and stack references from scratch on each call; stack indexes are
    ''' positions in PadStacks, so DfltIndx is always 0, while Pin1Indx and TabIndx follow in
    ''' creation order.
    ''' </summary>
    Private Sub UpdatePins()
        Dim N As Integer
        Dim HalfLandGap As sLoc
        Dim HalfFidOffSet As sLoc
        Dim PinFile As Integer
        Dim CornerRt As Double
        Dim DfltIndx As Integer
        Dim Pin1Indx As Integer
        Dim TabIndx As Integer
        Dim iCornerPin As Integer
        Dim HalfLandPitch As sLoc
        Dim ReduceSide As Double
        Dim Ck4Corner As Double
        CalcCorner()
		
		CornerRt = Globals.ThisDoc.Proc.Setting.CornerRad
		' HalfLandPitch.X is half the span between the first and last of A pins, e.g. A = 10 and
		' Pitch = 0.5 give 9 * 0.5 / 2 = 2.25; HalfLandGap.Y does the same for B pins.
		HalfLandPitch.X = (Globals.ThisDoc.Comp.Pins.A - 1) * Globals.LandPatrn.Dimens.Pitch / 2
        HalfLandPitch.Y = Globals.LandPatrn.Dimens.halfC2
		HalfLandGap.X = Globals.LandPatrn.Dimens.halfC1
        HalfLandGap.Y = (Globals.ThisDoc.Comp.Pins.B - 1) * Globals.LandPatrn.Dimens.Pitch / 2
		
        ' Finds which side pin 1 sits on: 3 when its X lies strictly inside ±HalfLandGap.X with Y
        ' > 0, 2 for the same X band with Y < 0, 1 when Y is inside ±HalfLandPitch.Y with X < 0,
        ' otherwise 0.
        If (Globals.LandPatrn.Pins(1).Loc.X > -HalfLandGap.X And Globals.LandPatrn.Pins(1).Loc.X < HalfLandGap.X And Globals.LandPatrn.Pins(1).Loc.Y > 0) Then
            iCornerPin = 3
        ElseIf (Globals.LandPatrn.Pins(1).Loc.X > -HalfLandGap.X And Globals.LandPatrn.Pins(1).Loc.X < HalfLandGap.X And Globals.LandPatrn.Pins(1).Loc.Y < 0) Then
            iCornerPin = 2
        ElseIf (Globals.LandPatrn.Pins(1).Loc.Y > -HalfLandPitch.Y And Globals.LandPatrn.Pins(1).Loc.Y < HalfLandPitch.Y And Globals.LandPatrn.Pins(1).Loc.X < 0) Then
            iCornerPin = 1
        Else
            iCornerPin = 0
        End If
        'Add Padstacks
        Globals.LandPatrn.PadStacks = New List(Of sPadstack)
        Globals.LandPatrn.PadStacks.Add(New sPadstack())
        Globals.LandPatrn.TabStackArt = Nothing

        PinFile = 0
        Globals.LandPatrn.PadStacks(PinFile).Sym = DfltSym
        ' The longer of X1 and Y1 decides orientation; when X1 is longer the sizes are passed
        ' swapped with the flag set and a 90 degree rotation.
        If Globals.LandPatrn.Dimens.Y1 > Globals.LandPatrn.Dimens.X1 Then
            Artwork.CreateSMPadstack(0, Globals.LandPatrn.Dimens.X1, Globals.LandPatrn.Dimens.Y1, False, CornerRt, 0, True)
        Else
            Artwork.CreateSMPadstack(0, Globals.LandPatrn.Dimens.Y1, Globals.LandPatrn.Dimens.X1, True, CornerRt, 90, True)
        End If

        DfltIndx = PinFile
        Pin1Indx = PinFile
        'Assign Global Stacks
        ReDim Globals.LandPatrn.LandRef.Stacks(PinFile)
        Globals.LandPatrn.LandRef.Stacks(PinFile).Pins = "dflt"
        Globals.LandPatrn.LandRef.Stacks(PinFile).Name = Globals.LandPatrn.PadStacks(PinFile).Name
        Globals.LandPatrn.LandRef.Stacks(PinFile).Sym = Globals.LandPatrn.PadStacks(PinFile).Sym
        ' Ck4Corner holds pin 1's land length; it differs from Y1 only when the LCC branch below
        ' lengthens pin 1, and that triggers a separate pin 1 stack.
        Ck4Corner = Globals.LandPatrn.Dimens.Y1

        ' The eight points are the inner and outer ends of the four pin rows, mixing the gap and
        ' pitch half values.
        If Globals.ThisDoc.Calctype = Globals.CompType.LCC Then
            N = 7
            Dim PolyPointArray(N) As sLoc
            PolyPointArray(0).X = -HalfLandGap.X
            PolyPointArray(0).Y = HalfLandGap.Y
            PolyPointArray(1).X = -HalfLandGap.X
            PolyPointArray(1).Y = -HalfLandGap.Y
            PolyPointArray(2).X = -HalfLandPitch.X
            PolyPointArray(2).Y = -HalfLandPitch.Y
            PolyPointArray(3).X = HalfLandPitch.X
            PolyPointArray(3).Y = -HalfLandPitch.Y
            PolyPointArray(4).X = HalfLandGap.X
            PolyPointArray(4).Y = -HalfLandGap.Y
            PolyPointArray(5).X = HalfLandGap.X
            PolyPointArray(5).Y = HalfLandGap.Y
            PolyPointArray(6).X = HalfLandPitch.X
            PolyPointArray(6).Y = HalfLandPitch.Y
            PolyPointArray(7).X = -HalfLandPitch.X
            PolyPointArray(7).Y = HalfLandPitch.Y

            ' Exact comparison against each point; when nothing matches, the loop runs to
            ' completion and PinFile ends at N + 1 = 8.
            For PinFile = 0 To N
                If Globals.LandPatrn.Pins(1).Loc.X = PolyPointArray(PinFile).X And Globals.LandPatrn.Pins(1).Loc.Y = PolyPointArray(PinFile).Y Then Exit For
            Next

            If PinFile > N Then

                ' Pin 1 is not on one of these points, so its land is lengthened by T2 minus T1,
                ' e.g. Y1 = 1.0 with T2 - T1 = 0.3 gives Y2 = 1.3 and ReduceSide = 0.15 before
                ' rounding.
                ValueToRound = Globals.LandPatrn.Dimens.Y1 + (Globals.ThisDoc.Comp.Dimens.T2.nom - Globals.ThisDoc.Comp.Dimens.T1.nom)
                Globals.LandPatrn.Dimens.Y2 = Rounding.RoundOff(ValueToRound, Globals.ThisDoc.Proc.Setting.XYrnd)
                Ck4Corner = Globals.LandPatrn.Dimens.Y2
                ValueToRound = (Globals.LandPatrn.Dimens.Y2 - Globals.LandPatrn.Dimens.Y1) / 2
                ReduceSide = Rounding.RoundOff(ValueToRound, Globals.ThisDoc.Proc.Setting.XYrnd)
                ' The body does not use the loop counter; the first branch that matches pin 1's
                ' side moves its centre toward the origin by ReduceSide, so the outer end stays
                ' put and the extra length grows inward.
                For PinFile = 0 To N
                    If Globals.LandPatrn.Pins(1).Loc.X = -HalfLandGap.X Then
                        Globals.LandPatrn.Pins(1).Loc.X += ReduceSide
                        Exit For
                    ElseIf Globals.LandPatrn.Pins(1).Loc.X = HalfLandGap.X Then
                        Globals.LandPatrn.Pins(1).Loc.X -= ReduceSide
                        Exit For
                    ElseIf Globals.LandPatrn.Pins(1).Loc.Y = -HalfLandPitch.Y Then
                        Globals.LandPatrn.Pins(1).Loc.Y += ReduceSide
                        Exit For
                    ElseIf Globals.LandPatrn.Pins(1).Loc.Y = HalfLandPitch.Y Then
                        Globals.LandPatrn.Pins(1).Loc.Y -= ReduceSide
                        Exit For
                    End If
                Next
            End If

        End If
        ' PinFile now counts entries in LandRef.Stacks, which already holds the default entry at
        ' 0.
        PinFile = 0

        ' A separate pin 1 land is added only when its symbol differs from the default or its
        ' length changed; otherwise pin 1 keeps index 0.
        If Pin1Sym <> DfltSym Or Ck4Corner <> Globals.LandPatrn.Dimens.Y1 Then
            'Change Pin 1 Pad Shape-------------------------
            Pin1Indx = Globals.LandPatrn.PadStacks.Count
            Globals.LandPatrn.PadStacks.Add(New sPadstack())
            Globals.LandPatrn.PadStacks(Pin1Indx).Sym = Pin1Sym
            'create the land
            If iCornerPin < 2 Then
                If Ck4Corner > Globals.LandPatrn.Dimens.X1 Then
                    Artwork.CreateSMPadstack(Pin1Indx, Globals.LandPatrn.Dimens.X1, Ck4Corner, False, CornerRt, 0, True)
                Else
                    Artwork.CreateSMPadstack(Pin1Indx, Ck4Corner, Globals.LandPatrn.Dimens.X1, False, CornerRt, 90, True)
                End If
            Else
                If Globals.LandPatrn.Dimens.Y1 > Globals.LandPatrn.Dimens.X1 Then
                    Artwork.CreateSMPadstack(Pin1Indx, Globals.LandPatrn.Dimens.X1, Ck4Corner, True, CornerRt, 90, True)
                Else
                    Artwork.CreateSMPadstack(Pin1Indx, Ck4Corner, Globals.LandPatrn.Dimens.X1, True, CornerRt, 0, True)
                End If
            End If
            ' ReDim Preserve grows the stack table by one and keeps the default entry.
            PinFile = PinFile + 1
            ReDim Preserve Globals.LandPatrn.LandRef.Stacks(PinFile)
            Globals.LandPatrn.LandRef.Stacks(PinFile).Pins = "pin_1"
            Globals.LandPatrn.LandRef.Stacks(PinFile).Name = Globals.LandPatrn.PadStacks(Pin1Indx).Name
            Globals.LandPatrn.LandRef.Stacks(PinFile).Sym = Globals.LandPatrn.PadStacks(Pin1Indx).Sym
        End If

        ' ChkLand2TabWeb runs before the tab stack is built, so the stack uses X2 and Y2 as they
        ' stand after that call.
        If Globals.ThisDoc.Comp.Misc.hasThermalTab = True Then
            'Add Tab Padstack
            Call Calculations.ChkLand2TabWeb(True)
            TabIndx = Globals.LandPatrn.PadStacks.Count
            Globals.LandPatrn.PadStacks.Add(New sPadstack())
            ' From here CornerRt is the tab's TabR radius, no longer the land corner radius from
            ' the process settings.
            CornerRt = Globals.ThisDoc.Comp.Dimens.TabR.nom
            'default is SMD (for now)
            If Globals.ThisDoc.Comp.Dimens.TabF.nom > 0 Then
                If Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLT Or Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTL Then
                    N = 0
                ElseIf Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsLB Or Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBL Then
                    N = 1
                ElseIf Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsBR Or Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRB Then
                    N = 2
                ElseIf Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsRT Or Globals.ThisDoc.Comp.Pins.Pin1Loc = CornerPinsTR Then
                    N = 3
                Else
                    N = -1
                End If
                If N < 0 Then
                    If Globals.LandPatrn.Dimens.Y2 > Globals.LandPatrn.Dimens.X2 Then
                        Artwork.CreateSMTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.X2, Globals.LandPatrn.Dimens.Y2, CornerRt, 90)
                    Else
                        Artwork.CreateSMTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.Y2, Globals.LandPatrn.Dimens.X2, CornerRt, 0)
                    End If
                Else
                    Artwork.CreateChamferTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.Y2, Globals.LandPatrn.Dimens.X2, ChamferSide, N, CornerRt, 0)
                End If
            ElseIf Globals.ThisDoc.Comp.Dimens.TabR.nom > 0 Then
                Artwork.CreateChamferTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.Y2, Globals.LandPatrn.Dimens.X2, ChamferSide, N, CornerRt, 0)
            ElseIf Globals.LandPatrn.Dimens.Y2 > Globals.LandPatrn.Dimens.X2 Then
                Artwork.CreateSMTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.X2, Globals.LandPatrn.Dimens.Y2, CornerRt, 90)
            Else
                Artwork.CreateSMTabstack(UBound(Globals.LandPatrn.Pins), TabIndx, Globals.LandPatrn.Dimens.Y2, Globals.LandPatrn.Dimens.X2, CornerRt, 0)
            End If
            PinFile = PinFile + 1
            'Assign Global Stacks
            ReDim Preserve Globals.LandPatrn.LandRef.Stacks(PinFile)
            ' The tab stack entry is keyed to the name of the pin at position TtlPos.
            Globals.LandPatrn.LandRef.Stacks(PinFile).Pins = "pin_" & Globals.LandPatrn.Pins(Globals.ThisDoc.Comp.Pins.TtlPos).Name
            Globals.LandPatrn.LandRef.Stacks(PinFile).Name = Globals.LandPatrn.PadStacks(TabIndx).Name
            Globals.LandPatrn.LandRef.Stacks(PinFile).Sym = Globals.LandPatrn.PadStacks(TabIndx).Sym
        End If
        'Assign Land Stacks-------------------------------
        For PinFile = 1 To UBound(Globals.LandPatrn.Pins)
            If Globals.LandPatrn.Pins(PinFile).Loc.X = 0 And Globals.LandPatrn.Pins(PinFile).Loc.Y = 0 Then
                Globals.LandPatrn.Pins(PinFile).iStk = TabIndx
            ElseIf PinFile = 1 Then
                Globals.LandPatrn.Pins(PinFile).iStk = Pin1Indx
            Else
                Globals.LandPatrn.Pins(PinFile).iStk = DfltIndx
            End If
        Next
        'Add Fiducials-----------------------------------
        If Globals.ThisDoc.Comp.Misc.Fid Then
            HalfFidOffSet.X = -Rounding.RoundDown(Globals.LandPatrn.Dimens.halfC1, Globals.ThisDoc.Proc.Setting.XYrnd)
            HalfFidOffSet.Y = -Rounding.RoundDown(Globals.LandPatrn.Dimens.halfC2, Globals.ThisDoc.Proc.Setting.XYrnd)
            PinFile = 0
            ReDim Globals.LandPatrn.Fiducials(PinFile)
            Artwork.AddFiducial(PinFile, HalfFidOffSet)
            HalfFidOffSet.X = -HalfFidOffSet.X
            HalfFidOffSet.Y = -HalfFidOffSet.Y
            PinFile = 1
            Artwork.AddFiducial(PinFile, HalfFidOffSet)
            Globals.LandPatrn.LandRef.FidName = Globals.LandPatrn.Fiducials(0).StkName
        Else
            ' Without fiducials the array is cleared so no stale entries remain from an earlier
            ' run.
            Globals.ThisDoc.Comp.Misc.Fid = False
            Globals.LandPatrn.Fiducials = Nothing
        End If
		
		' Copies the final version, build date and land values into LandRef.
		Globals.LandPatrn.LandRef.SWVer = Form1.VersionNum
		Globals.LandPatrn.LandRef.BldDate = Now.ToShortDateString
		Globals.LandPatrn.LandRef.C1 = Globals.LandPatrn.Dimens.C1
		Globals.LandPatrn.LandRef.C2 = Globals.LandPatrn.Dimens.C2
		Globals.LandPatrn.LandRef.X1 = Globals.LandPatrn.Dimens.X1
		Globals.LandPatrn.LandRef.Y1 = Globals.LandPatrn.Dimens.Y1
		Globals.LandPatrn.LandRef.V1 = Globals.LandPatrn.Dimens.V1
		Globals.LandPatrn.LandRef.V2 = Globals.LandPatrn.Dimens.V2
        With Globals.ThisDoc
            Select Case .Calctype
                ' X2 and Y2 are copied only for QFP and QFN with a thermal tab; in every other
                ' case the LandRef values are left as they were.
                Case Globals.CompType.QFP, Globals.CompType.QFN
                    If Globals.ThisDoc.Comp.Misc.hasThermalTab Then
						Globals.LandPatrn.LandRef.X2 = Globals.LandPatrn.Dimens.X2
						Globals.LandPatrn.LandRef.Y2 = Globals.LandPatrn.Dimens.Y2
                    End If
            End Select
            Calculations.RetreiveStackNames()

            ' The description, land name and attributes are generated only when PCBL.comp is
            ' empty; otherwise the existing plb values are kept.
            If Globals.PCBL.comp = "" Then
                .plb.desc = GenerateLandPatternDescryption(Globals.ThisDoc)
                .plb.land = GenerateLandPatternName(Globals.ThisDoc)
                Call Utilities.AsgnAttribs(Globals.ThisDoc.Attribs, Globals.LandPatrn.Dimens.H, Globals.ThisDoc.plb.desc)
            End If
            ' These copies happen in either case, so LandPatrn always takes its names from
            ' ThisDoc.plb.
            Globals.LandPatrn.plbComp = Globals.ThisDoc.plb.comp
            Globals.LandPatrn.Name = Globals.ThisDoc.plb.land
            Globals.LandPatrn.plbBld = Globals.ThisDoc.plb.bld
        End With
    End Sub

    ''' <summary>
    ''' Adds all drafting art for the current pattern; each optional layer is drawn only when its
    ''' line or text size is above zero.
    ''' </summary>
    Private Sub UpdateArt()
        With Globals.ThisDoc.Draft
            If .BdyOtl > 0 Then Call Add3DOtl()
            If .CyLn > 0 Then Artwork.AddCY(.XonCY)
        End With
        Call CreateAsyOtl()
        If Globals.ThisDoc.Draft.AssyTxt.Hmax > 0 Then Call Artwork.AddAsyText(Globals.ThisDoc.Comp.Dimens.A.nom, Globals.ThisDoc.Comp.Dimens.B.nom)
        ' LCC packages use their own goal and view routines; every other type uses the generic
        ' quad ones.
        Select Case Globals.ThisDoc.Calctype
            Case Globals.CompType.LCC
                AddLCCGoals()
                AddLCCCompTop()
                AddLCCCompFront()
                AddLCCCompSide()
            Case Else
                AddGoals()
                AddQCompTop()
                AddQCompFront()
                AddQCompSide()
        End Select
        ' The silk warning and R1 and R2 are cleared before any silk routine runs.
        Globals.LandPatrn.Warn.SilkOtl = False
		Globals.LandPatrn.Dimens.R1 = 0
		Globals.LandPatrn.Dimens.R2 = 0
        ' Picks the body size that silk text is scaled to, using maximum, minimum or, by default,
        ' nominal A and B.
        Select Case Globals.ThisDoc.Draft.SilkMap
            Case AsyMapTo.Max
                SilkRef.size.W = Globals.ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = Globals.ThisDoc.Comp.Dimens.B.max
            Case AsyMapTo.Min
                SilkRef.size.W = Globals.ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = Globals.ThisDoc.Comp.Dimens.B.min
            Case Else
                SilkRef.size.W = Globals.ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = Globals.ThisDoc.Comp.Dimens.B.nom
        End Select
        ' LCC and QFN share one silk routine; other types choose by whether a thermal tab exists.
        If Globals.ThisDoc.Draft.SilkLn > 0 Then
            Select Case Globals.ThisDoc.Calctype
                Case Globals.CompType.LCC, Globals.CompType.QFN
                    Call AddQfnSilk()
                Case Else
                    If Globals.ThisDoc.Comp.Misc.hasThermalTab Then Call AddSilkWithTab() Else Call AddSilkNoTab()
            End Select
        End If
        If Globals.ThisDoc.Draft.SilkTxt.H > 0 Then Call Artwork.AddSilkText(SilkRef.size.W, SilkRef.size.H)
		Call AddLandDimens()
        ' ErrCode is reset only after every drawing step above has completed.
        Globals.ThisDoc.Comp.ErrCode = 0
    End Sub

    ''' <summary>
    ''' Appends one dimension record per labelled value (C1, X, Y, C2, plus X2 and Y2 with a tab);
    ''' each record's endpoints are taken from ThisDoc.Comp.Pins.Pin locations and land half sizes.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim i As Integer
        Dim iR As Integer
        iR = Globals.ThisDoc.Comp.Pins.B
        'C1 (use pins 1 & Running#/2)
        Dim LnXPos As Double = Globals.ThisDoc.Comp.Pins.Pin(1).Loc.X
        Dim LnYPos As Double = Globals.ThisDoc.Comp.Pins.Pin(iR).Loc.Y - Globals.LandPatrn.Dimens.halfX1
        ' GetDimArtSize supplies the index for the new record and ReDim Preserve makes it the
        ' upper bound, keeping every earlier dimension.
        i = Artwork.GetDimArtSize()
        ReDim Preserve Globals.LandPatrn.DimPts(i)
        Globals.LandPatrn.DimPts(i).iLyr = 0
        Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
        Globals.LandPatrn.DimPts(i).PtA.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtA.Y = -LnYPos
        Globals.LandPatrn.DimPts(i).PtB.X = -LnXPos
        Globals.LandPatrn.DimPts(i).PtB.Y = -LnYPos
        ' Align is half the sum of V2 and the courtyard line width, with the sign giving the side
        ' it sits on.
        Globals.LandPatrn.DimPts(i).Align = (Globals.LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.CyLn) / 2
        Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn
        If Globals.ThisDoc.Comp.Misc.hasThermalTab = True Then Globals.LandPatrn.DimPts(i).Offset += Globals.DimMod.Dn 'force higher to allow 2nd goal
        Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.Rt
        Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.H
        Globals.LandPatrn.DimPts(i).Value = "C1"
        ' The X dimension starts at the TR corner pin's X minus half of X1 and runs across the
        ' full X1, on a line set from that pin's Y and half of Y1.
        LnXPos = Globals.ThisDoc.Comp.Pins.Pin(CornerPinsTR).Loc.X - Globals.LandPatrn.Dimens.halfX1
        LnYPos = -Globals.ThisDoc.Comp.Pins.Pin(CornerPinsTR).Loc.Y - Globals.LandPatrn.Dimens.halfY1
        'X, Y1
        i = Artwork.GetDimArtSize()
        ReDim Preserve Globals.LandPatrn.DimPts(i)
        Globals.LandPatrn.DimPts(i).iLyr = 0
        Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
        Globals.LandPatrn.DimPts(i).PtA.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtA.Y = LnYPos
        Globals.LandPatrn.DimPts(i).PtB.X = LnXPos + Globals.LandPatrn.Dimens.X1
        Globals.LandPatrn.DimPts(i).PtB.Y = LnYPos
        Globals.LandPatrn.DimPts(i).Align = -(Globals.LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.CyLn) / 2
        Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Up
        Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt
        Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.H
        Globals.LandPatrn.DimPts(i).Value = "X"
        ' With a thermal tab the label becomes X1 so it is told apart from the tab's X2.
        If Globals.ThisDoc.Comp.Misc.hasThermalTab = True Then Globals.LandPatrn.DimPts(i).Value &= "1"
        ' LnYPos keeps the value computed for the X dimension, so the Y dimension starts on the
        ' same line and rises by Y1.
        LnXPos = Globals.ThisDoc.Comp.Pins.Pin(CornerPinsTL).Loc.X - Globals.LandPatrn.Dimens.halfX1
        'Y1
        i = Artwork.GetDimArtSize()
        ReDim Preserve Globals.LandPatrn.DimPts(i)
        Globals.LandPatrn.DimPts(i).iLyr = 0
        Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
        Globals.LandPatrn.DimPts(i).PtA.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtA.Y = LnYPos
        Globals.LandPatrn.DimPts(i).PtB.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtB.Y = LnYPos + Globals.LandPatrn.Dimens.Y1
        Globals.LandPatrn.DimPts(i).Align = -(Globals.LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.CyLn) / 2
        Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Lt
        Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.UpLt
        Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.V
        Globals.LandPatrn.DimPts(i).Value = "Y"
        ' For LCC the label also says that pin 1 uses Y2, since its land may have been lengthened
        ' in UpdatePins.
        Select Case Globals.ThisDoc.Calctype
            Case Globals.CompType.LCC
                Globals.LandPatrn.DimPts(i).Value &= "1 (typ) Y2 is pin 1"
                Globals.LandPatrn.DimPts(i).ForceOut = True
            Case Globals.CompType.QFN
                If Globals.ThisDoc.Comp.Misc.hasThermalTab = True Then Globals.LandPatrn.DimPts(i).Value &= "1"
        End Select
        'C2 (use pins Running#b/2 + 1 & Running#)
        iR = Globals.ThisDoc.Comp.Pins.B + Globals.ThisDoc.Comp.Pins.A
        LnXPos = Globals.ThisDoc.Comp.Pins.Pin(iR).Loc.X + Globals.LandPatrn.Dimens.halfX1
        LnYPos = Globals.LandPatrn.Dimens.halfC2
		'C2
        i = Artwork.GetDimArtSize()
        ReDim Preserve Globals.LandPatrn.DimPts(i)
        Globals.LandPatrn.DimPts(i).iLyr = 0
        Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
        Globals.LandPatrn.DimPts(i).PtA.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtA.Y = -LnYPos
        Globals.LandPatrn.DimPts(i).PtB.X = LnXPos
        Globals.LandPatrn.DimPts(i).PtB.Y = LnYPos
        Globals.LandPatrn.DimPts(i).Align = (Globals.LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.CyLn) / 2
        Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Rt
        ' As for C1, a thermal tab doubles the offset so this dimension clears the tab's.
        If Globals.ThisDoc.Comp.Misc.hasThermalTab = True Then Globals.LandPatrn.DimPts(i).Offset += Globals.DimMod.Rt
        Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.UpRt
        Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.V
        Globals.LandPatrn.DimPts(i).Value = "C2"
		'X2,Y2
        If (Globals.ThisDoc.Comp.Misc.hasThermalTab = True) Then
            LnXPos = Globals.LandPatrn.Dimens.halfX2
            LnYPos = -Globals.LandPatrn.Dimens.halfY2
            'X2
            i = Artwork.GetDimArtSize()
            ReDim Preserve Globals.LandPatrn.DimPts(i)
            Globals.LandPatrn.DimPts(i).iLyr = 0
            Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
            Globals.LandPatrn.DimPts(i).PtA.X = -LnXPos
            Globals.LandPatrn.DimPts(i).PtA.Y = -LnYPos
            Globals.LandPatrn.DimPts(i).PtB.X = LnXPos
            Globals.LandPatrn.DimPts(i).PtB.Y = -LnYPos
            Globals.LandPatrn.DimPts(i).Align = (Globals.LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.CyLn) / 2
            Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn
            Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt
            Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.H
            Globals.LandPatrn.DimPts(i).Value = "X2"
            'Y2
            LnXPos = Globals.LandPatrn.Dimens.halfX2
            i = Artwork.GetDimArtSize()
            ReDim Preserve Globals.LandPatrn.DimPts(i)
            Globals.LandPatrn.DimPts(i).iLyr = 0
            Globals.LandPatrn.DimPts(i).View = Globals.DimMod.Top
            Globals.LandPatrn.DimPts(i).PtA.X = LnXPos
            Globals.LandPatrn.DimPts(i).PtA.Y = LnYPos
            Globals.LandPatrn.DimPts(i).PtB.X = LnXPos
            ' Y2 runs from minus half Y2, held in LnYPos, up to plus half Y2.
            Globals.LandPatrn.DimPts(i).PtB.Y = Globals.LandPatrn.Dimens.halfY2
            Globals.LandPatrn.DimPts(i).Align = (Globals.LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.CyLn) / 2
            Globals.LandPatrn.DimPts(i).Offset = Globals.DimMod.Rt
            Globals.LandPatrn.DimPts(i).Extend = Globals.DimMod.DnRt
            Globals.LandPatrn.DimPts(i).Orient = Globals.DimMod.V
            Globals.LandPatrn.DimPts(i).Value = "Y2"
        End If
    End Sub
End Module
