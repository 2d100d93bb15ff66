' Builds the text description of a connector or header land pattern, then builds its through-hole
' padstacks. These are a default pin stack, an optional separate pin 1 stack, and optional
' mounting-hole and keyway stacks, each recorded in LandPatrn.LandRef.Stacks. All work goes
' through module-level state (ThisDoc, LandPatrn, CalcType, PCBL), so LandPatrn.Dimens, Pins, Mtg
' and Key must already be filled before UpdateHdrPins runs. Keep-out artwork made by
' Artwork.CreateTHPadstack is found by comparing CountArtworks before and after the call.
' MoveKeepout then moves it onto hole locations, and CopyKeepout repeats it there.
#Region " Imports "

Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

#End Region

Partial Module ModuleHdrCalc

#Region " Common Variables "

#End Region

#Region " Calculations "

#Region " Description Support Procedures "

    ''' <summary>
    ''' Picks a text layout by CalcType and joins parts with "," and ";". A CalcType not listed
    ''' below returns the empty string.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByVal CurrentDoc As aDoc) As String
        Dim str As String = ""

        Select Case CalcType
            Case CompType.DSUB
                str = Components.GetDescByCompType(CalcType) & ","
                ' For DSUB, MountStyle is read as bit flags: value 1 adds " high density," and
                ' value 2 selects vertical. For example, MountStyle 3 gives ", high
                ' density,vertical".
                If (CurrentDoc.Comp.Misc.MountStyle And 1) > 0 Then str = str & " high density,"
                If (CurrentDoc.Comp.Misc.MountStyle And 2) = 0 Then
                    str = str & "right angle"
                Else
                    str = str & "vertical"
                End If
                str = str & ","
                ' PinOrder 8 gives "plug"; every other value gives "recept.".
                If CurrentDoc.Comp.Pins.PinOrder = 8 Then
                    str = str & "plug"
                Else
                    str = str & "recept."
                End If
                str = str & ";"
                ' DSUB and RJ report SigPos as the pin count, while GEN, DIN, SMA and the headers
                ' report SigTtl.
                str = str & CurrentDoc.Comp.Pins.SigPos.ToString
                str = str & " pin"
                str = str & "," & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " L X "
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " W X "
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"

            ' GEN, DIN and SMA get only the base description here. RJ writes its mount style and
            ' pin count inside its own branch.
            Case CompType.GEN, CompType.DIN, CompType.RJ, CompType.SMA
                Select Case CalcType
                    Case CompType.GEN
                        str = Components.GetDescByCompType(CalcType)
                    Case CompType.DIN
                        str = Components.GetDescByCompType(CalcType)
                    Case CompType.RJ
                        str = Components.GetDescByCompType(CalcType) & ","
                        ' RJ tests for RtAngle and falls back to vertical, whereas the shared
                        ' branch below tests for Vert and falls back to right angle. A MountStyle
                        ' that is neither value therefore reads differently in the two paths.
                        If CurrentDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then
                            str = str & "right angle"
                        Else
                            str = str & "vertical"
                        End If
                        str = str & ","
                        str = str & "recept."
                        str = str & ";" & (CurrentDoc.Comp.Pins.SigPos) & " pin,"
                    Case CompType.SMA
                        str = Components.GetDescByCompType(CalcType)
                End Select
                ' RJ has written its mount style and pin count above.
                If CalcType <> CompType.RJ Then
                    str = str & ","
                    If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
                        str = str & "vertical"
                    Else
                        str = str & "right angle"
                    End If
                    str = str & ";"
                    ' The pin count ends with a comma, so the dimensions that follow join it with
                    ' no space.
                    str = str & CurrentDoc.Comp.Pins.SigTtl.ToString & " pins,"
                End If
                ' Length and width appear only when A.nom is positive; height is always added.
                ' With A.nom = 0 the text ends like ";8 pins,<H1 max> H".
                If CurrentDoc.Comp.Dimens.A.nom > 0 Then
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " L X "
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " W X "
                End If
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"

            Case CompType.HDR, CompType.SHDR
                If CalcType = CompType.HDR Then
                    str = Components.GetDescByCompType(CompType.HDR) & ","
                Else
                    str = Components.GetDescByCompType(CompType.SHDR) & ","
                End If
                If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Then str = str & "vertical," Else str = str & "right angle,"
                ' A single pitch is shown when row and column pitch are equal and positive, or
                ' when only one of them is positive. Different positive pitches show both, e.g.
                ' 2.0 and 2.54 give "<2.0> row pitch X <2.54> pitch". When neither is positive no
                ' pitch text is added and ";" follows the mount style directly.
                If (CurrentDoc.Comp.Dimens.PitchRow = CurrentDoc.Comp.Dimens.PitchCol And CurrentDoc.Comp.Dimens.PitchRow > 0) Or (CurrentDoc.Comp.Dimens.PitchRow > 0 And CurrentDoc.Comp.Dimens.PitchCol = 0) Then
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchRow)
                    str = str & " pitch"
                ElseIf CurrentDoc.Comp.Dimens.PitchRow = 0 And CurrentDoc.Comp.Dimens.PitchCol > 0 Then
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchCol)
                    str = str & " pitch"
                ElseIf CurrentDoc.Comp.Dimens.PitchRow > 0 And CurrentDoc.Comp.Dimens.PitchCol > 0 Then
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchRow)
                    str = str & " row pitch X " & mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchCol) & " pitch"
                End If
                str = str & ";"
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.d2.nom) & " lead width,"
                str = str & CurrentDoc.Comp.Pins.SigTtl.ToString & " pins,"
                ' Row 1 gives "1 row", Row 2 gives "2 rows"; the pins-per-row count is pluralised
                ' the same way.
                str = str & CurrentDoc.Comp.Pins.Row.ToString & " row"
                If CurrentDoc.Comp.Pins.Row > 1 Then str = str & "s"
                str = str & ","

                str = str & CurrentDoc.Comp.Pins.Col.ToString & " pin"
                If CurrentDoc.Comp.Pins.Col > 1 Then str = str & "s"
                str = str & " per row,"

                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " L X "
                ' The width value is T1 for HDR and B for SHDR.
                If CalcType = CompType.HDR Then
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.T1.nom)
                Else
                    str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom)
                End If
                str = str & " W X "
                ' Height is written only when HinName is set; otherwise nothing appears between "
                ' W X " and " H body". Vertical parts and every SHDR use T1.nom + H1.max, while a
                ' right-angle HDR uses B.nom.
                If CurrentDoc.HinName Then
                    If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Or CalcType = CompType.SHDR Then
                        str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.T1.nom + CurrentDoc.Comp.Dimens.H1.max)
                    Else
                        str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom)
                    End If
                End If
                str = str & " H body"


            Case CompType.USB
                ' BodyStyle 0 selects USBA and any other value USBB. USB reports B as length and A
                ' as width, the reverse of DSUB.
                If CurrentDoc.Comp.Misc.BodyStyle = 0 Then
                    str = CompType.USBA
                Else
                    str = CompType.USBB
                End If
                str = str & ";right angle recept.,"
                str = str & CurrentDoc.Comp.Pins.SigPos & " pin"
                str = str & "," & mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " L X "
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " W X "
                str = str & mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"

        End Select

        Return str

    End Function

#End Region

#Region " Calculations Support Procedures "

    ''' <summary>
    ''' Rebuilds LandPatrn.PadStacks and LandRef.Stacks from scratch on each call. Stack indices are
    ''' assigned in this fixed order: 0 is the default pin stack, then optionally pin 1, then the
    ''' mounting hole, then one or two keyway stacks. Each pin, mounting hole and key stores its
    ''' stack index in iStk.
    ''' </summary>
    Private Sub UpdateHdrPins()


        ' The description is generated before AsgnAttribs because that call stores the new
        ' description text. When PCBL.comp is not empty, plb.desc and plb.land keep their existing
        ' values.
        If PCBL.comp = "" Then 'we are calculating land_pattern skip it for the sub changes
            ThisDoc.plb.desc = GenerateLandPatternDescryption(ThisDoc)
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            Utilities.AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)

        End If

        ' The corner radius decides below between a rounded-rectangle and a square symbol for
        ' non-round pads.
        Dim roundR As Double = ThisDoc.Proc.Setting.CornerRad
        Dim iStack As Integer = 0

        'calculate padstack size and add padstacks
        'pads
        LandPatrn.PadStacks = New List(Of sPadstack)
        ' Index 0 is the default pin padstack that every pin starts on.
        LandPatrn.PadStacks.Add(New sPadstack)

        Dim oldCntrt, newCntrt, i As Integer

        'pin 1 then others
        Dim THstack As sThruHole = Artwork.Copy2ThisStack(LandPatrn.Dimens)

        ' The mask opening is the pad plus the mask expansion on both sides. For example, X = 1.5
        ' with SolderMaskX = 0.05 gives MX = 1.6.
        THstack.CornerRad = roundR
        THstack.MX = THstack.X + 2 * ThisDoc.Proc.Setting.SolderMaskX
        THstack.MY = THstack.Y + 2 * ThisDoc.Proc.Setting.SolderMaskY
        THstack.Plate = ThisDoc.Comp.Misc.Plate
        ' A Round setting gives a circle. Otherwise a positive corner radius gives a rounded
        ' rectangle, and zero gives a square.
        If ThisDoc.Proc.Setting.PadShape = PadShape.Round Then
            LandPatrn.PadStacks.Item(iStack).Sym = Shape.Circ.sym
        ElseIf roundR > 0 Then
            LandPatrn.PadStacks.Item(iStack).Sym = Shape.RndRect.sym
        Else
            LandPatrn.PadStacks.Item(iStack).Sym = Shape.Sqr.sym
        End If
        ' The Name copied into LandRef below is read from the padstack after this call has run.
        Artwork.CreateTHPadstack(iStack, THstack, 0)

        ' ReDim without Preserve discards any entries left from an earlier call, leaving exactly
        ' one entry.
        ReDim LandPatrn.LandRef.Stacks(iStack) 'INITIALIZE the padstack array for LPW references
        LandPatrn.LandRef.Stacks(iStack).Pins = "dflt"
        LandPatrn.LandRef.Stacks(iStack).Name = LandPatrn.PadStacks(iStack).Name
        LandPatrn.LandRef.Stacks(iStack).Sym = LandPatrn.PadStacks(iStack).Sym

        ' Every pin is first pointed at stack 0; pin 1 may be reassigned just below.
        For i = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(i).iStk = 0
        Next i

        ' The pin 1 stack reuses THstack unchanged, so only its symbol differs from the default
        ' stack. At this point iStack is always 1.
        If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.PadShape Then 'there is a unique pin 1 padstack
            iStack += 1
            LandPatrn.PadStacks.Add(New sPadstack)
            If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Round Then
                LandPatrn.PadStacks.Item(iStack).Sym = Shape.Circ.sym
            ElseIf roundR > 0 Then
                LandPatrn.PadStacks.Item(iStack).Sym = Shape.RndRect.sym
            Else
                LandPatrn.PadStacks.Item(iStack).Sym = Shape.Sqr.sym
            End If
            Artwork.CreateTHPadstack(iStack, THstack, 0)

            ' Because iStack is 1 here, this assigns the new stack to LandPatrn.Pins(1).
            LandPatrn.Pins(iStack).iStk = iStack
            ReDim Preserve LandPatrn.LandRef.Stacks(iStack)
            LandPatrn.LandRef.Stacks(iStack).Pins = "pin_1"
            LandPatrn.LandRef.Stacks(iStack).Name = LandPatrn.PadStacks(iStack).Name
            LandPatrn.LandRef.Stacks(iStack).Sym = LandPatrn.PadStacks(iStack).Sym
        End If

        'mounting holes
        If ThisDoc.Comp.Dimens.Md.nom > 0 Then
            ' A mounting-hole stack is added only for a positive mounting drill. Its index is 1 or
            ' 2, depending on whether a pin 1 stack was added.
            iStack += 1
            LandPatrn.PadStacks.Add(New sPadstack)

            ReDim Preserve LandPatrn.LandRef.Stacks(iStack)

            ' Resetting THstack clears every pin-stack field so none carries into the mounting
            ' stack. The drill and anti-pad are then made square from MDX1 and MAPX1.
            THstack = Nothing
            THstack.Hole.DX = LandPatrn.Dimens.MDX1
            THstack.Hole.DY = LandPatrn.Dimens.MDX1

            THstack.APX = LandPatrn.Dimens.MAPX1
            THstack.APY = LandPatrn.Dimens.MAPX1

            THstack.Plate = ThisDoc.Comp.Misc.MPlate
            ' A plated mounting hole takes pad, inner pad, thermal and spoke sizes from the M*
            ' dimensions.
            If THstack.Plate Then
                THstack.X = LandPatrn.Dimens.MX1
                THstack.Y = LandPatrn.Dimens.MX1

                THstack.IPX = LandPatrn.Dimens.MIPX1
                THstack.IPY = LandPatrn.Dimens.MIPY1

                THstack.ThIDX = LandPatrn.Dimens.MThIDX1
                THstack.ThIDY = LandPatrn.Dimens.MThIDX1

                THstack.ThODX = LandPatrn.Dimens.MThODX1
                THstack.ThODY = LandPatrn.Dimens.MThODX1

                THstack.SpokeW = LandPatrn.Dimens.MSpokeW1

                THstack.MX = THstack.X + 2 * ThisDoc.Proc.Setting.SolderMaskX
                THstack.MY = THstack.Y + 2 * ThisDoc.Proc.Setting.SolderMaskY
            Else
                ' An unplated hole gets a nominal pad of half the drill, rounded down and capped.
                ' The cap is 1 in millimetre or micrometre units and CurUnit_n_2_mm_n(50, 3)
                ' otherwise. The result is also written back to Dimens.MX1. For example, MDX1 =
                ' 3.2 in millimetres gives n ≈ 1.6, so MX1 = 1.
                n = Rounding.RoundDown(LandPatrn.Dimens.MDX1 / 2, ThisDoc.Proc.Setting.XYrnd) 'am_X = am_DX/2-2*mask
                Select Case ThisDoc.Unit
                    Case iUnit.Milimeters, iUnit.Micrometers
                        If n > 1 Then LandPatrn.Dimens.MX1 = 1 Else LandPatrn.Dimens.MX1 = n
                    Case Else
                        If n > CurUnit_n_2_mm_n(50, 3) Then LandPatrn.Dimens.MX1 = CurUnit_n_2_mm_n(50, 3) Else LandPatrn.Dimens.MX1 = n
                End Select

                THstack.X = LandPatrn.Dimens.MX1
                THstack.Y = THstack.X

                THstack.IPX = THstack.X
                THstack.IPY = THstack.X

                ' The mask of an unplated hole equals the drill diameter.
                THstack.MX = LandPatrn.Dimens.MDX1
                THstack.MY = LandPatrn.Dimens.MDX1
            End If

            LandPatrn.PadStacks.Item(iStack).Sym = Shape.Circ.sym
            ' Counting artworks before and after padstack creation shows whether CreateTHPadstack
            ' appended a keep-out pair. If so, that pair sits at indices newCntrt - 1 and
            ' newCntrt.
            oldCntrt = CountArtworks()
            Artwork.CreateTHPadstack(iStack, THstack, 0)
            newCntrt = CountArtworks()

            LandPatrn.LandRef.Stacks(iStack).Pins = "M1"
            LandPatrn.LandRef.Stacks(iStack).Name = LandPatrn.PadStacks(iStack).Name
            LandPatrn.LandRef.Stacks(iStack).Sym = LandPatrn.PadStacks(iStack).Sym

            Dim NumberOfHoles As Integer

            ' The pattern code only adds a suffix to the "M1" label. DSUB uses Mpatrn 1 for "-4"
            ' and otherwise "-2". Other types use 0 for no suffix, 5 for "-4", and any other value
            ' for "-2".
            Select Case CalcType
                Case CompType.DSUB
                    If ThisDoc.Comp.Pins.Mpatrn = 1 Then
                        NumberOfHoles = 4
                        With LandPatrn
                            .LandRef.Stacks(iStack).Pins = .LandRef.Stacks(iStack).Pins & "-4"
                        End With

                    Else
                        NumberOfHoles = 2
                        With LandPatrn
                            .LandRef.Stacks(iStack).Pins = .LandRef.Stacks(iStack).Pins & "-2"
                        End With
                    End If
                Case Else
                    If ThisDoc.Comp.Pins.Mpatrn = 0 Then
                        NumberOfHoles = 1
                    ElseIf ThisDoc.Comp.Pins.Mpatrn = 5 Then
                        NumberOfHoles = 4
                        With LandPatrn
                            .LandRef.Stacks(iStack).Pins = .LandRef.Stacks(iStack).Pins & "-4"
                        End With
                    Else
                        NumberOfHoles = 2
                        With LandPatrn
                            .LandRef.Stacks(iStack).Pins = .LandRef.Stacks(iStack).Pins & "-2"
                        End With

                    End If
            End Select

            ' The loop starts at 1, so Mtg(0) is never touched. The first hole moves the keep-out
            ' pair onto its location, and each later hole gets a new pair copied from the artwork
            ' at newCntrt.
            For i = 1 To UBound(LandPatrn.Mtg)

                LandPatrn.Mtg(i).iStk = iStack
                LandPatrn.Mtg(i).Hole.DX = THstack.Hole.DX
                LandPatrn.Mtg(i).Hole.Plate = THstack.Plate
                If newCntrt - oldCntrt = 2 And LastArtworkType() = "K" Then 'old and new counter are both the keep out artwork from THPadstack
                    If i = 1 Then
                        MoveKeepout(newCntrt - 1, LandPatrn.Mtg(i).Loc)
                        MoveKeepout(newCntrt, LandPatrn.Mtg(i).Loc)
                    Else
                        ' CopyKeepout appends after newCntrt, so newCntrt keeps pointing at the
                        ' same artwork on later passes through the loop.
                        CopyKeepout(newCntrt, LandPatrn.Mtg(i).Loc)
                    End If
                End If
            Next i

        End If

        'key way hole
        If ThisDoc.Comp.Dimens.Kd1.nom > 0 Then 'add the KeyWay
            ' The keyway stack is always unplated. Its pad is half the drill, rounded down and
            ' capped exactly as for unplated mounting holes, and its mask equals the drill.
            iStack += 1
            LandPatrn.PadStacks.Add(New sPadstack)

            ReDim Preserve LandPatrn.LandRef.Stacks(iStack)
            THstack = Nothing
            THstack.Plate = False
            n = Rounding.RoundDown(LandPatrn.Dimens.KDX1 / 2, ThisDoc.Proc.Setting.XYrnd)
            Select Case ThisDoc.Unit
                Case iUnit.Milimeters, iUnit.Micrometers
                    If n > 1 Then THstack.X = 1 Else THstack.X = n
                Case Else
                    If n > CurUnit_n_2_mm_n(50, 3) Then THstack.X = CurUnit_n_2_mm_n(50, 3) Else THstack.X = n
            End Select

            THstack.Y = THstack.X
            THstack.Hole.DX = LandPatrn.Dimens.KDX1
            THstack.Hole.DY = LandPatrn.Dimens.KDX1
            THstack.APX = LandPatrn.Dimens.KAPX1
            THstack.APY = LandPatrn.Dimens.KAPX1
            THstack.IPX = THstack.X
            THstack.IPY = THstack.X
            THstack.MX = LandPatrn.Dimens.KDX1
            THstack.MY = LandPatrn.Dimens.KDX1

            LandPatrn.PadStacks.Item(iStack).Sym = Shape.Circ.sym
            oldCntrt = CountArtworks()
            Artwork.CreateTHPadstack(iStack, THstack, 0)
            newCntrt = CountArtworks()

            LandPatrn.LandRef.Stacks(iStack).Pins = "K1"
            LandPatrn.LandRef.Stacks(iStack).Name = LandPatrn.PadStacks(iStack).Name
            LandPatrn.LandRef.Stacks(iStack).Sym = LandPatrn.PadStacks(iStack).Sym

            ' Three layouts are handled. With Kd2 = 0 there is one key. When Kd2 equals Kd1, two
            ' keys share this stack and the label becomes "K1-2". Otherwise a second stack "K2" is
            ' built from the KDX2 and KAPX2 dimensions.
            i = 1
            If ThisDoc.Comp.Dimens.Kd2.nom = 0 Then
                LandPatrn.Key(i).Hole.Plate = False
                LandPatrn.Key(i).iStk = iStack
                LandPatrn.Key(i).Hole.DX = THstack.Hole.DX
                If newCntrt - oldCntrt = 2 And LastArtworkType() = "K" Then 'old and new counter are both the keep out artwork from THPadstack
                    MoveKeepout(newCntrt - 1, LandPatrn.Key(i).Loc)
                    MoveKeepout(newCntrt, LandPatrn.Key(i).Loc)
                End If

            ElseIf ThisDoc.Comp.Dimens.Kd2.nom = ThisDoc.Comp.Dimens.Kd1.nom Then
                With LandPatrn
                    .LandRef.Stacks(iStack).Pins = .LandRef.Stacks(iStack).Pins & "-2"
                End With

                LandPatrn.Key(i).iStk = iStack
                LandPatrn.Key(i).Hole.DX = THstack.Hole.DX
                LandPatrn.Key(i).Hole.Plate = False
                If newCntrt - oldCntrt = 2 And LastArtworkType() = "K" Then 'old and new counter are both the keep out artwork from THPadstack
                    ' Copying first appends the new pair at the end, so newCntrt - 1 and newCntrt
                    ' still name the original pair that is then moved onto Key(2).
                    CopyKeepout(newCntrt, LandPatrn.Key(i).Loc)
                    i += 1
                    LandPatrn.Key(i).iStk = iStack
                    LandPatrn.Key(i).Hole.DX = THstack.Hole.DX
                    LandPatrn.Key(i).Hole.Plate = False
                    MoveKeepout(newCntrt - 1, LandPatrn.Key(i).Loc)
                    MoveKeepout(newCntrt, LandPatrn.Key(i).Loc)
                    LandPatrn.Key(i).Hole.Plate = False
                End If

            Else
                LandPatrn.Key(i).iStk = iStack
                LandPatrn.Key(i).Hole.DX = THstack.Hole.DX
                If newCntrt - oldCntrt = 2 And LastArtworkType() = "K" Then 'old and new counter are both the keep out artwork from THPadstack
                    MoveKeepout(newCntrt - 1, LandPatrn.Key(i).Loc)
                    MoveKeepout(newCntrt, LandPatrn.Key(i).Loc)
                    LandPatrn.Key(i).Hole.Plate = False
                End If

                ' THstack is reused here without a reset. Every size field is overwritten from the
                ' KDX2 and KAPX2 dimensions, and Plate is set to False again.
                iStack += 1
                i += 1
                LandPatrn.PadStacks.Add(New sPadstack)
                ReDim Preserve LandPatrn.LandRef.Stacks(iStack)
                n = Rounding.RoundDown(LandPatrn.Dimens.KDX2 / 2, ThisDoc.Proc.Setting.XYrnd)
                Select Case ThisDoc.Unit
                    Case iUnit.Milimeters, iUnit.Micrometers
                        If n > 1 Then THstack.X = 1 Else THstack.X = n
                    Case Else
                        If n > CurUnit_n_2_mm_n(50, 3) Then THstack.X = CurUnit_n_2_mm_n(50, 3) Else THstack.X = n
                End Select

                THstack.Y = THstack.X
                THstack.Hole.DX = LandPatrn.Dimens.KDX2
                THstack.Hole.DY = LandPatrn.Dimens.KDX2
                THstack.APX = LandPatrn.Dimens.KAPX2
                THstack.APY = LandPatrn.Dimens.KAPX2
                THstack.IPX = THstack.X
                THstack.IPY = THstack.X
                THstack.MX = LandPatrn.Dimens.KDX2
                THstack.MY = LandPatrn.Dimens.KDX2
                THstack.Plate = False

                LandPatrn.PadStacks.Item(iStack).Sym = Shape.Circ.sym
                oldCntrt = CountArtworks()
                Artwork.CreateTHPadstack(iStack, THstack, 0)
                newCntrt = CountArtworks()

                LandPatrn.LandRef.Stacks(iStack).Pins = "K2"
                LandPatrn.LandRef.Stacks(iStack).Name = LandPatrn.PadStacks(iStack).Name
                LandPatrn.LandRef.Stacks(iStack).Sym = LandPatrn.PadStacks(iStack).Sym

                LandPatrn.Key(i).iStk = iStack
                LandPatrn.Key(i).Hole.DX = THstack.Hole.DX
                LandPatrn.Key(i).Hole.Plate = False
                If newCntrt - oldCntrt = 2 And LastArtworkType() = "K" Then 'old and new counter are both the keep out artwork from THPadstack
                    MoveKeepout(newCntrt - 1, LandPatrn.Key(i).Loc)
                    MoveKeepout(newCntrt, LandPatrn.Key(i).Loc)
                End If
            End If
        End If

        ' The build date is the current date in the short date format of the current culture.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString

        ' The land reference keeps copies of these dimensions alongside the stack list built
        ' above.
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.DX1 = LandPatrn.Dimens.DX1
        LandPatrn.LandRef.SpokeW1 = LandPatrn.Dimens.SpokeW1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        'saves the padstack names for the LPW references
        Calculations.RetreiveStackNames()

        ' plb.land is refreshed only when PCBL.comp was empty at the start of this method.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    ''' <summary>
    ''' Returns the upper bound, not the count: -1 when there is no array and 0 for one element. The
    ''' difference between two calls still equals the number of artworks appended.
    ''' </summary>
    Private Function CountArtworks() As Integer


        If LandPatrn.Artworks IsNot Nothing Then CountArtworks = UBound(LandPatrn.Artworks) Else CountArtworks = -1

    End Function

    ''' <summary>
    ''' Returns the type of the most recently appended artwork, or "" when there are no artworks
    ''' yet.
    ''' </summary>
    Private Function LastArtworkType() As String


        If LandPatrn.Artworks IsNot Nothing Then
            Dim i As Integer
            i = UBound(LandPatrn.Artworks)
            Return (LandPatrn.Artworks(i).ArtType)
        Else
            Return ("")
        End If
    End Function

    ''' <summary>
    ''' Only the origin changes; the shape, layer and size of artwork i stay as CreateTHPadstack
    ''' made them.
    ''' </summary>
    Private Sub MoveKeepout(ByVal i As Integer, ByVal Loc As sLoc)
        With LandPatrn.Artworks(i)
            .Origin.X = Loc.X
            .Origin.Y = Loc.Y
        End With
    End Sub

    ''' <summary>
    ''' Only the diameter of artwork i is copied. Each call appends two circles at Origin, one on
    ''' the top keep-out layer and one on the inner keep-out layer, as CreateTHPadstack makes them.
    ''' </summary>
    Private Sub CopyKeepout(ByVal i As Integer, ByVal Origin As sLoc)
        Dim Circ As sCirc
        With Circ
            .D = LandPatrn.Artworks(i).Circ.D
        End With
        ' The result is used as the new upper bound and as the index written, so it must be one
        ' past the current last index or an existing artwork is overwritten.
        Dim newI As Integer = Artwork.GetArtworkSize()

        ReDim Preserve LandPatrn.Artworks(newI)
        LandPatrn.Artworks(newI) = Artwork.CreateCircle(LayerNumber.KT, Origin, "T", Circ, 0, "K", True)
        newI = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(newI)
        LandPatrn.Artworks(newI) = Artwork.CreateCircle(LayerNumber.KI, Origin, "T", Circ, 0, "K", True)

    End Sub

#End Region

#End Region

End Module
