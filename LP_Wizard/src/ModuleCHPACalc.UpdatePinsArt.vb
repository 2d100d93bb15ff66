' Builds a chip-array land pattern from the current document. UpdatePins sets the description, the
' padstacks and which stack each pin uses, and UpdateArt then draws the outlines, silkscreen,
' views and dimensions. Both work on ThisDoc and LandPatrn, and the body style picks the branch in
' each. Styles 3 and 4 are handled as four-sided, style 2 has a separate corner-pad stack, and the
' rest share one stack. Artwork and dimension entries are added by growing LandPatrn.Artworks and
' LandPatrn.DimPts to the index the size helpers return.
Imports LPCore.Data.Structures
Imports LP_Misc.Rounding

Partial Module ModuleCHPACalc ' Rev 6.1

    ''' <summary>
    ''' Builds the text from Globals.ThisDoc, not from the CurrentDoc argument, as comma- and
    ''' semicolon-separated fields: family, component-type description, pitch, pin count, then
    ''' nominal width, nominal length and maximum height. Example: body style 4 with Pins.A = 4 and
    ''' Pins.B = 2 gives the count field "4 pin X 2 pin,".
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As aDoc) As String

        Dim s As String

        s = Globals.ThisDoc.Comp.Family & ","
        s = s & Globals.Components.GetDescByCompType(CompType.CHPArray) & "," ' Rev 14.1	' Rev 14.0
        s = s & mm2UnitDesc(Globals.ThisDoc.Comp.Dimens.Pitch) & " pitch;" ' Rev 17
        ' Rev 16
        If Globals.ThisDoc.Comp.Misc.BodyStyle = 3 Or Globals.ThisDoc.Comp.Misc.BodyStyle = 4 Then ' Rev 17.2
            ' Body styles 3 and 4 give the pin count as A by B; every other style gives the single
            ' SigPos count.
            s = s & Globals.ThisDoc.Comp.Pins.A.ToString("0") & " pin X " & Globals.ThisDoc.Comp.Pins.B.ToString("0") & " pin,"
        Else ' Rev 16
            s = s & Globals.ThisDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
        End If ' Rev 17.2
        ' Width and length use nominal values while height uses the maximum, and each is passed
        ' through mm2UnitDesc for display.
        s = s & mm2UnitDesc(Globals.ThisDoc.Comp.Dimens.L1.nom) & " W X "
        s = s & mm2UnitDesc(Globals.ThisDoc.Comp.Dimens.L2.nom) & " L X "
        s = s & mm2UnitDesc(Globals.ThisDoc.Comp.Dimens.H1.max) & " H"
        ' PinOrder 0 adds the reversed-pins suffix; any other value leaves the text as it is.
        If Globals.ThisDoc.Comp.Pins.PinOrder = 0 Then
            s = s & " (w/reversed pins)"
        End If ' Rev 14.2

        Return s
    End Function
    ''' <summary>
    ''' Rebuilds LandPatrn.PadStacks and LandPatrn.LandRef.Stacks for the body style and points each
    ''' pin's iStk at its stack index. It then copies the land dimensions and names into LandRef.
    ''' Stack 0 is always the default stack for all pins, and a second stack is added only for the
    ''' pins whose lands differ.
    ''' </summary>
    Private Sub UpdatePins() ' Rev 14.2

        Dim ipin, ipad As Integer ' Rev 14.2

        ' The description, land name and attributes are regenerated only when PCBL.comp is empty;
        ' otherwise the existing plb values are kept and copied into LandPatrn at the end.
        If PCBL.comp = "" Then
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)   ' Rev 10 ' Rev 16.6
        End If

        Dim polrad As Double ' Rev 14.2
        ' A positive corner radius selects the rounded-rectangle symbol for every stack below and
        ' is passed on to CreateSMPadstack.
        polrad = ThisDoc.Proc.Setting.CornerRad

        Select Case Globals.ThisDoc.Comp.Misc.BodyStyle ' Rev 16.5C2
            ' Four-sided bodies also copy C2 into LandRef, and their first padstack is created
            ' with the last CreateSMPadstack argument True, where every other call passes False.
            Case 3, 4
                LandPatrn.LandRef.C2 = LandPatrn.Dimens.C2

                ipad = 0
                LandPatrn.PadStacks = New List(Of sPadstack)     ' Rev 3.1.16.11
                LandPatrn.PadStacks.Add(New sPadstack)
                ' Symbol choice: rounded rectangle whenever polrad > 0; otherwise square when X1
                ' equals Y1 and plain rectangle when it does not.
                If polrad > 0 Then ' Rev 7.1
                    LandPatrn.PadStacks(ipad).Sym = Shape.RndRect.sym ' Rev 11.4.2 ' Rev 12.1
                Else ' Rev 9
                    If LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Sqr.sym ' Rev 11.4.2 ' Rev 12.1
                    Else ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Rect.sym ' Rev 11.4.2 ' Rev 12.1
                    End If ' Rev 12.1
                End If ' Rev 7.1
                ' CreateSMPadstack receives the smaller land side first. When Y1 > X1 is false the
                ' sides are swapped, the flag is True and the rotation is 90. Example: X1 = 0.6
                ' and Y1 = 0.4 give (0.4, 0.6, True, 90).
                If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then ' Rev 1.3
                    CreateSMPadstack(0, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, polrad, 0, True) ' Rev 3.1.16.11 ' Rev 7.1 ' Rev 14.1
                Else
                    CreateSMPadstack(0, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, polrad, 90, True) ' Rev 3.1.16.11 ' Rev 7.1 ' Rev 10 ' Rev 14.1
                End If

                ' LandRef.Stacks is reset to a single entry that maps the "dflt" pin set to stack
                ' 0 and copies its name and symbol.
                ReDim LandPatrn.LandRef.Stacks(0)
                LandPatrn.LandRef.Stacks(ipad).Pins = "dflt"
                LandPatrn.LandRef.Stacks(ipad).Name = LandPatrn.PadStacks(ipad).Name
                LandPatrn.LandRef.Stacks(ipad).Sym = LandPatrn.PadStacks(ipad).Sym

                ' Every pin, including index 0, starts on stack 0 before any special pins are
                ' moved.
                For ipin = 0 To UBound(LandPatrn.Pins)
                    LandPatrn.Pins(ipin).iStk = 0
                Next
                ' When PinsAreEqual is false, pin 1 and pin B + 2 get their own stack sized from
                ' X2 and Y2. Example: Pins.B = 3 gives ipin = 5 and the stack label "pin_1_5".
                ' ipad is 1 here, so Pins(ipad) is pin 1.
                If Not PinsAreEqual Then
                    ipad = 1
                    LandPatrn.PadStacks.Add(New sPadstack)
                    ipin = ThisDoc.Comp.Pins.B + 2
                    LandPatrn.Pins(ipad).iStk = ipad
                    LandPatrn.Pins(ipin).iStk = ipad
                    If polrad > 0 Then ' Rev 7.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.RndRect.sym ' Rev 11.4.2 ' Rev 12.1
                    Else ' Rev 9
                        If LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then ' Rev 12.1
                            LandPatrn.PadStacks(ipad).Sym = Shape.Sqr.sym ' Rev 11.4.2 ' Rev 12.1
                        Else ' Rev 12.1
                            LandPatrn.PadStacks(ipad).Sym = Shape.Rect.sym ' Rev 11.4.2 ' Rev 12.1
                        End If ' Rev 12.1
                    End If ' Rev 7.1
                    ' For this stack the rotation is 90 when Y2 > X2 and 0 otherwise, the opposite
                    ' pairing to stack 0, and the smaller side is still passed first.
                    If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then ' Rev 1.3
                        CreateSMPadstack(ipad, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y2, False, polrad, 90, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 8 ' Rev 10	' Rev 16.4
                    Else
                        CreateSMPadstack(ipad, LandPatrn.Dimens.Y2, LandPatrn.Dimens.X2, True, polrad, 0, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 8 ' Rev 10	' Rev 16.4
                    End If
                    LandPatrn.Pins(ipad).iStk = 1
                    LandPatrn.Pins(ipin).iStk = 1

                    ' ReDim Preserve keeps entry 0 and adds entry 1 for the pin list named below.
                    ReDim Preserve LandPatrn.LandRef.Stacks(ipad) ' Rev 14.1
                    LandPatrn.LandRef.Stacks(ipad).Pins = "pin_1_" & ipin.ToString
                    LandPatrn.LandRef.Stacks(ipad).Name = LandPatrn.PadStacks(ipad).Name
                    LandPatrn.LandRef.Stacks(ipad).Sym = LandPatrn.PadStacks(ipad).Sym
                End If
            ' Body style 2 has one default stack, plus a second stack for the four corner pins
            ' when X2 differs from X1.
            Case 2
                ipad = 0
                LandPatrn.PadStacks = New List(Of sPadstack)     ' Rev 3.1.16.11
                LandPatrn.PadStacks.Add(New sPadstack)
                If polrad > 0 Then ' Rev 7.1
                    LandPatrn.PadStacks(ipad).Sym = Shape.RndRect.sym ' Rev 11.4.2 ' Rev 12.1
                Else ' Rev 9
                    If LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Sqr.sym ' Rev 11.4.2 ' Rev 12.1
                    Else ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Rect.sym ' Rev 11.4.2 ' Rev 12.1
                    End If ' Rev 12.1
                End If ' Rev 7.1
                If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then ' Rev 1.3
                    CreateSMPadstack(ipad, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, polrad, 0, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                Else
                    CreateSMPadstack(ipad, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, polrad, 90, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                End If

                ReDim LandPatrn.LandRef.Stacks(ipad)
                LandPatrn.LandRef.Stacks(ipad).Pins = "dflt"
                LandPatrn.LandRef.Stacks(ipad).Name = LandPatrn.PadStacks(ipad).Name
                LandPatrn.LandRef.Stacks(ipad).Sym = LandPatrn.PadStacks(ipad).Sym

                For ipin = 0 To UBound(LandPatrn.Pins)
                    LandPatrn.Pins(ipin).iStk = 0
                Next

                ' The corner stack is X2 by the shared Y1, so only a different X2 needs a separate
                ' stack; equal widths leave the corner pins on stack 0.
                If LandPatrn.Dimens.X2 <> LandPatrn.Dimens.X1 Then
                    ipad = ipad + 1
                    LandPatrn.PadStacks.Add(New sPadstack)
                    If polrad > 0 Then ' Rev 7.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.RndRect.sym ' Rev 11.4.2 ' Rev 12.1
                    Else ' Rev 9
                        ' Square is chosen when X2 equals Y1, which matches the X2-by-Y1 size of
                        ' this stack.
                        If LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y1 Then ' Rev 12.1
                            LandPatrn.PadStacks(ipad).Sym = Shape.Sqr.sym ' Rev 11.4.2 ' Rev 12.1
                        Else ' Rev 12.1
                            LandPatrn.PadStacks(ipad).Sym = Shape.Rect.sym ' Rev 11.4.2 ' Rev 12.1
                        End If ' Rev 12.1
                    End If ' Rev 7.1
                    If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X2 Then ' Rev 1.3
                        CreateSMPadstack(ipad, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y1, False, polrad, 0, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                    Else
                        CreateSMPadstack(ipad, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X2, True, polrad, 90, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                    End If
                    ' The four pins at the CornerPins indices move to the corner stack; the label
                    ' is "pin_1_" followed by CornerPins(1) to CornerPins(3).
                    LandPatrn.Pins(CornerPins(0)).iStk = ipad
                    LandPatrn.Pins(CornerPins(1)).iStk = ipad
                    LandPatrn.Pins(CornerPins(2)).iStk = ipad
                    LandPatrn.Pins(CornerPins(3)).iStk = ipad

                    ReDim Preserve LandPatrn.LandRef.Stacks(ipad)
                    LandPatrn.LandRef.Stacks(ipad).Pins = "pin_1_" & CornerPins(1).ToString & "_" & CornerPins(2).ToString & "_" & CornerPins(3).ToString
                    LandPatrn.LandRef.Stacks(ipad).Name = LandPatrn.PadStacks(ipad).Name
                    LandPatrn.LandRef.Stacks(ipad).Sym = LandPatrn.PadStacks(ipad).Sym
                End If

            ' All other body styles use one default stack for every pin.
            Case Else
                ipad = 0
                LandPatrn.PadStacks = New List(Of sPadstack)     ' Rev 3.1.16.11
                LandPatrn.PadStacks.Add(New sPadstack)
                If polrad > 0 Then ' Rev 7.1
                    LandPatrn.PadStacks(ipad).Sym = Shape.RndRect.sym ' Rev 11.4.2 ' Rev 12.1
                Else ' Rev 9
                    If LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Sqr.sym ' Rev 11.4.2 ' Rev 12.1
                    Else ' Rev 12.1
                        LandPatrn.PadStacks(ipad).Sym = Shape.Rect.sym ' Rev 11.4.2 ' Rev 12.1
                    End If ' Rev 12.1
                End If ' Rev 7.1
                If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then ' Rev 1.3
                    CreateSMPadstack(ipad, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, polrad, 0, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                Else
                    CreateSMPadstack(ipad, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, polrad, 90, False) ' Rev 3.1.16.11 ' Rev 5 ' Rev 7.1 ' Rev 8 ' Rev 10	' Rev 16.4
                End If

                ' A new one-element array (upper bound ipad = 0) replaces any earlier stack list.
                LandPatrn.LandRef.Stacks = New LPCore.Data.Structures.sStack(ipad) {}      ' Rev 3.1.16.11
                LandPatrn.LandRef.Stacks(ipad).Pins = "dflt"
                LandPatrn.LandRef.Stacks(ipad).Name = LandPatrn.PadStacks(ipad).Name
                LandPatrn.LandRef.Stacks(ipad).Sym = LandPatrn.PadStacks(ipad).Sym

                ' ipad is reused as the loop counter here; nothing after the Select reads it.
                For ipad = 0 To UBound(LandPatrn.Pins)
                    LandPatrn.Pins(ipad).iStk = 0
                Next

        End Select

        ' Build metadata is stamped on every update: the program version and the current date in
        ' short format.
        LandPatrn.LandRef.SWVer = Form1.VersionNum ' Rev 12.2.5
        LandPatrn.LandRef.BldDate = Now.ToShortDateString ' Rev 12.2.5

        ' LandRef receives the land dimensions after the branch has built the stacks, so both come
        ' from the same LandPatrn.Dimens values.
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        ' Rev 16.2 Begins
        RetreiveStackNames()
        ' Rev 16.2 Ends

        ' Rev 14.0 Begins ' Rev 14.1
        LandPatrn.plbComp = ThisDoc.plb.comp
        ' Name comes from plb.land, which is freshly generated only when PCBL.comp was empty
        ' above.
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld
        ' Rev 14.0 Ends

    End Sub
    ''' <summary>
    ''' Draws all non-land artwork in a fixed order. It adds the optional body outline and
    ''' courtyard, then the assembly outline, assembly text, silkscreen and its text. It finishes
    ''' with the body-style top views, the front and side views and the land dimensions, then clears
    ''' ErrCode.
    ''' </summary>
    Private Sub UpdateArt()

        ' polsize is 1 for millimetre and micrometre units and 1.27 for all others.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            polsize = 1
        Else
            polsize = 1.27
        End If

        ' Each optional layer is drawn only when its line width or text height is positive; zero
        ' turns it off.
        If ThisDoc.Draft.BdyOtl > 0 Then ' Rev 16.7
            Add3DOtl() ' Rev 11.4
        End If ' Rev 16.7
        If ThisDoc.Draft.CyLn > 0 Then AddCY(ThisDoc.Draft.XonCY) ' Rev 17 ' Rev 17.6

        ' CreateAsyOtl always runs because it sets AssyRef. AddAsyText reads AssyRef's width and
        ' height next, even when the assembly outline line is off.
        CreateAsyOtl()	' Rev 13.0

        If ThisDoc.Draft.AssyTxt.Hmax > 0 Then ' Rev 16.7
            AddAsyText(AssyRef.size.W, AssyRef.size.H) ' Rev 11.2 ' Rev 13.0
        End If ' Rev 16.7

        ' The silk outline warning and R1 and R2 are cleared before the silk routines run.
        LandPatrn.Warn.SilkOtl = False ' Rev 11.2
        LandPatrn.Dimens.R1 = 0 ' Rev 14.1
        LandPatrn.Dimens.R2 = 0 ' Rev 14.1

        ' Styles 3 and 4 get silkscreen on four sides; all other styles get it on two.
        Select Case ThisDoc.Comp.Misc.BodyStyle
            Case 3, 4
                Add4SideSilk() ' Rev 11.4 ' Rev 11.4.2

            Case Else
                Add2SideSilk() ' Rev 11.4.2

        End Select

        ' SilkRef.size is read only after the silk outline calls above have run.
        If ThisDoc.Draft.SilkTxt.H > 0 Then ' Rev 16.7
            AddSilkText(SilkRef.size.W, SilkRef.size.H) ' Rev 11.4 ' Rev 11.4.2
        End If ' Rev 17.3

        ' Each body style has its own top-view pair: 4 uses the 4F routines, 3 the 4V, 2 the 2X, 1
        ' the 2V, and any other value the 2F.
        Select Case ThisDoc.Comp.Misc.BodyStyle ' Rev 16.5C2
            Case 4
                Add4FCompTop()
                Add4FGoalsTop()

            Case 3
                Add4VCompTop()
                Add4VGoalsTop()

            Case 2
                Add2XCompTop()
                Add2XGoalsTop()

            Case 1
                Add2VCompTop()
                Add2VGoalsTop()

            Case Else
                Add2FCompTop() ' Rev 7.1
                Add2FGoalsTop()

        End Select
        ' Front and side views and the land dimensions are added for every body style.
        AddCHPACompFront() ' Rev 16.5C2
        AddCHPACompSide() ' Rev 16.5C2

        AddLandDimens() ' Rev 12.2.5

        ' ErrCode is set to 0 only after every call above has returned.
        ThisDoc.Comp.ErrCode = 0

    End Sub
    ''' <summary>
    ''' Adds the body outline on the Otl layer as a rectangle of maximum L1 by maximum L2 centred at
    ''' the origin, with two dimensions labelled "L1max" and "L2max".
    ''' </summary>
    Private Sub Add3DOtl()

        Dim inx As Integer
        Dim PtxView As New sLoc ' Rev 12.2.5
        Dim RectSize As New sRect ' Rev 12.2.5

        PtxView.X = 0 ' Rev 12.2.5
        PtxView.Y = 0 ' Rev 12.2.5
        RectSize.size.W = ThisDoc.Comp.Dimens.L1.max
        RectSize.size.H = ThisDoc.Comp.Dimens.L2.max

        ' The index from GetArtworkSize becomes the new upper bound, so the rectangle is stored as
        ' the last element.
        inx = GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(inx)
        LandPatrn.Artworks(inx) = CreateRect(LayerNumber.Otl, PtxView, "T", RectSize, ThisDoc.Draft.BdyOtl, "", False)    ' Rev 14.0 ' Rev 14.1 ' Rev 17

        ' Dimension to device size top
        inx = GetDimArtSize

        ReDim Preserve LandPatrn.DimPts(inx)
        LandPatrn.DimPts(inx).iLyr = LayerNumber.Otl ' Rev 14.0 ' Rev 14.1
        LandPatrn.DimPts(inx).View = "T" ' Rev 5	' Rev 7 ' Rev 10
        ' The horizontal dimension runs along the bottom edge. Example: L1.max = 3.2 and L2.max =
        ' 1.6 give PtA (-1.6, -0.8) and PtB (1.6, -0.8).
        LandPatrn.DimPts(inx).PtA.X = -RectSize.size.W / 2 ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtA.Y = -RectSize.size.H / 2 ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtB.X = -LandPatrn.DimPts(inx).PtA.X ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtB.Y = LandPatrn.DimPts(inx).PtA.Y ' Rev 12.2.5
        ' Align is minus half of V2 plus the outline width. Example: V2 = 2 and BdyOtl = 0.1 give
        ' -1.05.
        LandPatrn.DimPts(inx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2	' Rev 7 ' Rev 8.3 ' Rev 10
        LandPatrn.DimPts(inx).Offset = DimMod.Up
        LandPatrn.DimPts(inx).Extend = DimMod.Lt ' Rev 8.2
        LandPatrn.DimPts(inx).Orient = DimMod.H
        LandPatrn.DimPts(inx).Value = "L1max"

        inx = GetDimArtSize

        ReDim Preserve LandPatrn.DimPts(inx)
        LandPatrn.DimPts(inx).iLyr = LayerNumber.Otl ' Rev 14.0 ' Rev 17
        LandPatrn.DimPts(inx).View = "T" ' Rev 5	' Rev 7 ' Rev 10
        ' The vertical dimension runs up the right edge, from (W/2, -H/2) to (W/2, H/2), and is
        ' placed at half of V1 plus the outline width.
        LandPatrn.DimPts(inx).PtA.X = RectSize.size.W / 2 ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtA.Y = -RectSize.size.H / 2 ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtB.X = LandPatrn.DimPts(inx).PtA.X ' Rev 12.2.5
        LandPatrn.DimPts(inx).PtB.Y = -LandPatrn.DimPts(inx).PtA.Y ' Rev 12.2.5
        LandPatrn.DimPts(inx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2	' Rev 8.3
        LandPatrn.DimPts(inx).Offset = DimMod.Up
        LandPatrn.DimPts(inx).Extend = DimMod.DnRt ' Rev 8.2
        LandPatrn.DimPts(inx).Orient = DimMod.V
        LandPatrn.DimPts(inx).Value = "L2max"

    End Sub
    ''' <summary>
    ''' Sizes AssyRef from the body limits chosen by AssyMap. When the assembly line width is
    ''' positive, it also draws the outline, its two dimensions, a pin-1 triangle and, optionally,
    ''' outlines of the lands.
    ''' </summary>
    Private Sub CreateAsyOtl()

        Dim inx, ipin, ipadst As Integer
        Dim PtxView As New sLoc ' Rev 12.2.5
        Dim RectSize As New sRect ' Rev 12.2.5
        Dim PolRot As Integer

        Dim Limit, X1s, Y1s As String
        Y1s = "L1" ' Rev 14.1
        X1s = "L2" ' Rev 14.1
        ' AssyMap 0 uses maximum body dimensions, 2 uses minimum, and any other value uses
        ' nominal; Limit supplies the matching label suffix from the resources.
        Select Case ThisDoc.Draft.AssyMap ' Rev 16.7
            Case 0
                AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.L1.max
                AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.L2.max
                Limit = My.Resources.String_max
            Case 2
                AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.L1.min
                AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.L2.min
                Limit = My.Resources.String_min
            Case Else
                AssyRef.size.W = Globals.ThisDoc.Comp.Dimens.L1.nom
                AssyRef.size.H = Globals.ThisDoc.Comp.Dimens.L2.nom
                Limit = My.Resources.String_nom
        End Select
        ' Y1s carries the L1 label used on the horizontal dimension, and X1s the L2 label used on
        ' the vertical one.
        Y1s = Y1s + Limit
        X1s = X1s + Limit
        ' Sizes are rounded with AssyRnd before halving, so the outline, the dimensions and the
        ' marker positions all use the rounded values.
        AssyRef.size.W = RoundOff(AssyRef.size.W, Globals.ThisDoc.Draft.AssyRnd) ' Rev 14.2
        AssyRef.size.H = RoundOff(AssyRef.size.H, Globals.ThisDoc.Draft.AssyRnd) ' Rev 14.2
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W) ' Rev 7.4 ' Rev 10
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H) ' Rev 7.4 ' Rev 10

        ' With AsyLn at zero, only AssyRef is set; no outline, dimension or marker is drawn.
        If Globals.ThisDoc.Draft.AsyLn > 0 Then ' Rev 17
            PtxView.X = 0 ' Rev 12.2.5
            PtxView.Y = 0 ' Rev 12.2.5

            inx = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(inx)
            LandPatrn.Artworks(inx) = CreateRect(LayerNumber.ADT, PtxView, "T", AssyRef, Globals.ThisDoc.Draft.AsyLn, "", False) ' Rev 10 ' Rev 12 ' Rev 14.0 ' Rev 14.1 ' Rev 17

            ' Dimension to device size top
            inx = GetDimArtSize

            ReDim Preserve LandPatrn.DimPts(inx)
            LandPatrn.DimPts(inx).iLyr = LayerNumber.ADT ' Rev 14.0 ' Rev 14.1
            LandPatrn.DimPts(inx).View = "T" ' Rev 5 ' Rev 7 ' Rev 10
            LandPatrn.DimPts(inx).PtA.X = -AssyRef.size.halfW ' Rev 12.2 ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtA.Y = -AssyRef.size.halfH ' Rev 12.2 ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtB.X = -LandPatrn.DimPts(inx).PtA.X ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtB.Y = LandPatrn.DimPts(inx).PtA.Y ' Rev 12.2.5
            LandPatrn.DimPts(inx).Align = -(LandPatrn.Dimens.V2 + Globals.ThisDoc.Draft.AsyLn) / 2	' Rev 7 ' Rev 8.3 ' Rev 10
            LandPatrn.DimPts(inx).Offset = DimMod.Up
            LandPatrn.DimPts(inx).Extend = DimMod.Lt ' Rev 8.2
            LandPatrn.DimPts(inx).Orient = DimMod.H
            LandPatrn.DimPts(inx).Value = Y1s ' Rev 7 ' Rev 12

            inx = GetDimArtSize

            ReDim Preserve LandPatrn.DimPts(inx)
            LandPatrn.DimPts(inx).iLyr = LayerNumber.ADT ' Rev 14.0 ' Rev 14.1
            LandPatrn.DimPts(inx).View = "T" ' Rev 5 ' Rev 7 ' Rev 10
            LandPatrn.DimPts(inx).PtA.X = AssyRef.size.halfW ' Rev 12.2 ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtA.Y = -AssyRef.size.halfH ' Rev 12.2 ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtB.X = LandPatrn.DimPts(inx).PtA.X ' Rev 12.2.5
            LandPatrn.DimPts(inx).PtB.Y = -LandPatrn.DimPts(inx).PtA.Y ' Rev 12.2.5
            LandPatrn.DimPts(inx).Align = (LandPatrn.Dimens.V1 + Globals.ThisDoc.Draft.AsyLn) / 2	' Rev 8.3	' Rev 17
            LandPatrn.DimPts(inx).Offset = DimMod.Up
            LandPatrn.DimPts(inx).Extend = DimMod.DnRt ' Rev 8.2
            LandPatrn.DimPts(inx).Orient = DimMod.V
            LandPatrn.DimPts(inx).Value = X1s ' Rev 7 ' Rev 12

            Dim toler As Double
            Dim lx, ly As Double
            lx = AssyRef.size.halfW ' Rev 7.4 ' Rev 10
            ly = AssyRef.size.halfH ' Rev 7.4 ' Rev 10
            ' Inch and mil units use 1.27 as the starting marker size, and the others use 1.
            If (ThisDoc.Unit >= iUnit.Inches) Then 'RevB ' Rev 10
                toler = 1.27 'RevB ' Rev 10
            Else 'RevB ' Rev 10
                toler = 1 'RevB ' Rev 10
            End If 'RevB ' Rev 10
            ' The marker size is capped by the smaller body side. Example: in millimetres, W = 0.8
            ' and H = 1.6 start with toler = 1; W is below it, so toler becomes 0.8.
            If AssyRef.size.W < toler Or AssyRef.size.H < toler Then
                If AssyRef.size.W < AssyRef.size.H Then
                    toler = AssyRef.size.W
                Else
                    toler = AssyRef.size.H
                End If
            End If
            ' For styles 2, 3 and 4 the triangle goes at the top-left corner with no rotation and
            ' is drawn inside the branch. The call after the Select then draws it again at the
            ' same point.
            Select Case ThisDoc.Comp.Misc.BodyStyle ' Rev 16.5C2
                Case 3, 4
                    PtxView.X = -lx
                    PtxView.Y = ly
                    PolRot = 0
                    CreatePolTriangle(LayerNumber.ADT, PtxView, 0, toler) ' Rev 7.3 ' Rev 10 ' Rev 14.0	' Rev 14.2
                Case 2
                    PtxView.X = -lx ' Rev 7.4 ' Rev 10
                    PtxView.Y = ly ' Rev 7.4 ' Rev 10
                    PolRot = 0
                    CreatePolTriangle(LayerNumber.ADT, PtxView, 0, toler) ' Rev 7.3 ' Rev 10 ' Rev 14.0	' Rev 14.2
                Case Else
                    ' Other styles place the marker at the corner matching Pin1Loc, rotated 0,
                    ' 270, 180 or 90 degrees for CornerPins(0) to CornerPins(3). If Pin1Loc
                    ' matches none of them, PtxView stays at the origin and PolRot at 0.
                    Select Case ThisDoc.Comp.Pins.Pin1Loc ' Rev 5 ' Rev 8.3
                        Case CornerPins(0) ' Rev 7.4 ' Rev 10
                            PtxView.X = -lx ' Rev 7.4 ' Rev 10
                            PtxView.Y = ly ' Rev 7.4 ' Rev 10
                            PolRot = 0
                        Case CornerPins(1)
                            PtxView.X = -lx
                            PtxView.Y = -ly
                            PolRot = 270
                        Case CornerPins(2)
                            PtxView.X = lx
                            PtxView.Y = -ly
                            PolRot = 180
                        Case CornerPins(3)
                            PtxView.X = lx
                            PtxView.Y = ly
                            PolRot = 90
                    End Select
            End Select
            CreatePolTriangle(LayerNumber.ADT, PtxView, PolRot, toler) ' Rev 7.3 ' Rev 10 ' Rev 14.0	' Rev 14.2
            ' LandsOnAssembly = 2 adds an outline of each shown land on the assembly layer.
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then ' Rev 14.0
                ' Each land outline takes its width from Y1 and its height from X1, each reduced
                ' by the assembly line width.
                RectSize.size.W = LandPatrn.Dimens.Y1 - Globals.ThisDoc.Draft.AsyLn ' Rev 7.2 ' Rev 8 ' Rev 8.3 ' Rev 10 ' Rev 17
                RectSize.size.H = LandPatrn.Dimens.X1 - Globals.ThisDoc.Draft.AsyLn ' Rev 7.2 ' Rev 8 ' Rev 8.3 ' Rev 10 ' Rev 17
                ' The loop starts at index 1, so Pins(0) gets no outline; index 1 is treated as
                ' pin 1 when the shape is chosen.
                For ipin = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(ipin).bShow Then ' Rev 14.3
                        PtxView.X = LandPatrn.Pins(ipin).Loc.X ' Rev 7.2 ' Rev 8 ' Rev 8.3 ' Rev 10	' Rev 14.1
                        PtxView.Y = LandPatrn.Pins(ipin).Loc.Y ' Rev 7.2 ' Rev 8 ' Rev 8.3 ' Rev 10	' Rev 14.1
                        If ipin = 1 Then ' Rev 14.2
                            ipadst = ThisDoc.Proc.Setting.Pin1Shape ' Rev 14.2
                        Else ' Rev 14.2
                            ipadst = ThisDoc.Proc.Setting.PadShape ' Rev 14.2
                        End If ' Rev 14.2
                        inx = GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(inx)
                        ' Shape setting 1 draws a rectangle; any other value draws an oblong
                        ' turned by the pin's rotation.
                        If ipadst = 1 Then ' Rev 14.2
                            LandPatrn.Artworks(inx) = CreateRect(LayerNumber.ADT, PtxView, DimMod.Top, RectSize, Globals.ThisDoc.Draft.AsyLn, "", False) ' Rev 10 ' Rev 14.0 ' Rev 14.1 ' Rev 17 ' Rev 14.2
                        Else
                            LandPatrn.Artworks(inx) = CreateObl(LayerNumber.ADT, PtxView, DimMod.Top, RectSize, Globals.ThisDoc.Draft.AsyLn, LandPatrn.Pins(ipin).Rot) ' Rev 10 ' Rev 14.0 ' Rev 14.1 ' Rev 14.2 ' Rev 17
                        End If
                    End If
                Next

            End If
        End If

    End Sub

End Module
