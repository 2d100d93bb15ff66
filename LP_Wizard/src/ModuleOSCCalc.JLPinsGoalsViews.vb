' Builds the land pattern for a J-lead or L-bend oscillator from the component data in
' ThisDoc.Comp, writing the results into LandPatrn. UpdateJLPins makes the description and land
' name, chooses pad symbols, creates one or two surface-mount pad stacks and assigns them to pins
' by their X position. UpdateJLArt then adds the top and front artwork: goal rectangles, silk,
' component outlines, leads and the dimension points labelled L, A, H and TC. AddJLGoals and
' AddJLCompTop read the Map, bShow and Loc values of LandPatrn.Pins, so those must already be
' filled when they run. The drawing routines grow the Comp and DimPts arrays by one slot per item,
' at the index returned by GetCompArtSize or GetDimArtSize.
Imports LPCore
Imports LPCore.Data.Structures

Partial Module ModuleOSCCalc

    ''' <summary>
    ''' Fills pad stacks, per-pin stack indexes and LandRef data. Pin 1 may get its own stack; every
    ''' other pin lying exactly on the left or right pad column gets stack 0.
    ''' </summary>
    Private Sub UpdateJLPins()

        Dim Rslt As Integer, HalfDim As Double, Toe As Double
        Dim J As Integer, K As Integer, iPad As Integer, iRMod As Integer, Land1 As String, Land2 As String
        Dim pSgl As String, pGnd As String, sSgl As String, sGnd As String

        ' Description, land name and attributes are rebuilt only when PCBL.comp is empty;
        ' otherwise the existing ThisDoc.plb text is kept.
        If PCBL.comp = "" Then
            pSgl = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            pGnd = ThisDoc.Comp.Pins.Ttl.ToString("0")
            sSgl = ThisDoc.Comp.Pins.SigPos.ToString("0")
            sGnd = ThisDoc.Comp.Pins.TtlPos.ToString("0")
            ' BodyStyle 2 selects the J-lead family text; any other value selects the L-bend text.
            ' AddJLCompFront and AddJLCompSide branch on the same value.
            If ThisDoc.Comp.Misc.BodyStyle = 2 Then
                ThisDoc.plb.desc = Family.Osc.JDesc
            Else
                ThisDoc.plb.desc = Family.Osc.LDesc
            End If
            ThisDoc.plb.desc = ThisDoc.plb.desc & ";"
            ' The description reads "family;pitch pitch;N pin,B L X A W X H1max H", so B is given
            ' as the length and A as the width, while the land name below lists A before B.
            ThisDoc.plb.desc = ThisDoc.plb.desc &
                               mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) & " pitch;"
            ThisDoc.plb.desc = ThisDoc.plb.desc & ThisDoc.Comp.Pins.SigPos.ToString("0") & " pin,"
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.B.nom) & " L X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) & " W X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H"
            ThisDoc.plb.land = ThisDoc.Comp.LandPrefix
            ' The name is LandPrefix, pitch, "P", A, "X", B, then "X" and H1.max only when hinName
            ' is set, then "-", the SigPos pin count and eSufx.
            ThisDoc.plb.land = ThisDoc.plb.land & mm2c(ThisDoc.Comp.Dimens.Pitch) & "P"
            ThisDoc.plb.land = ThisDoc.plb.land & mm2c(ThisDoc.Comp.Dimens.A.nom)
            ThisDoc.plb.land = ThisDoc.plb.land & "X" & mm2c(ThisDoc.Comp.Dimens.B.nom)
            If ThisDoc.hinName Then ThisDoc.plb.land = ThisDoc.plb.land & "X" & mm2c(ThisDoc.Comp.Dimens.H1.max)
            ThisDoc.plb.land = ThisDoc.plb.land & "-"
            ThisDoc.plb.land = ThisDoc.plb.land & sSgl
            ThisDoc.plb.land = ThisDoc.plb.land & ThisDoc.eSufx
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        ' Pins are sorted into the left or right column by comparing their X exactly with plus or
        ' minus C1/2.
        HalfDim = LandPatrn.Dimens.C1 / 2

        'set pad symbols that may be a slot size (Oblong Capsule) if compatible with pad size
        If LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.PadShape = 0 Then
            Land1 = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape) 'pad shape
        Else
            Land1 = GetSymFromShape(ThisDoc.Proc.Setting.PadShape) 'pad settings shape
        End If
        ' Toe is set only for oblong pads and stays 0 for any other shape.
        If Land1 = Shape.Oblong.sym Then
            Toe = LandPatrn.Dimens.X1 / 2
        ElseIf Land1 = Shape.Rect.sym Then
            ' A corner radius turns a rectangle into a rounded rectangle before the square test
            ' runs, so a square pad with a radius is drawn rounded.
            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                Land1 = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                Land1 = Shape.Sqr.sym
            End If
        End If

        'get pin 1 Pad Stack
        If LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.Pin1Shape = 0 Then
            Land2 = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape) 'pad shape
        Else
            Land2 = GetSymFromShape(ThisDoc.Proc.Setting.Pin1Shape) 'pad settings shape
        End If
        If Land2 = Shape.Oblong.sym Then
            Toe = LandPatrn.Dimens.X1 / 2
        ElseIf Land2 = Shape.Rect.sym Then
            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                Land2 = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                Land2 = Shape.Sqr.sym
            End If
        End If
        'reflect pad 1 - assumed #1,5
        If LandPatrn.Pins(1).Loc.X = LandPatrn.Dimens.C1 / 2 Then Rslt = 0 Else Rslt = 1

        'Define Pad Shape Stacks
        LandPatrn.PadStacks = New List(Of sPadstack)
        ' Stack 0 holds the standard pad used by all pins other than pin 1.
        LandPatrn.PadStacks.Add(New sPadstack)
        LandPatrn.PadStacks(0).Sym = Land1
        ' The narrow side is always passed first. For example, X1=0.6 and Y1=1.8 give (0.6, 1.8,
        ' False, 0°), while X1=1.8 and Y1=0.6 give (0.6, 1.8, True, 90°).
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            Call CreateSMPadstack(0, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, Toe, 0, False)
        Else
            Call CreateSMPadstack(0, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, Toe, 90, False)
        End If
        ' iPad and iRMod are both 0, so both columns share stack 0. K stays 0 unless pin 1 gets a
        ' separate stack.
        iPad = 0
        iRMod = 0
        K = 0
        J = 0
        ' LandRef.Stacks mirrors PadStacks: entry 0 is "dflt", and entry 1, if present, is
        ' "pin_1".
        ReDim LandPatrn.LandRef.Stacks(J)
        LandPatrn.LandRef.Stacks(J).Pins = "dflt" 'standard pads
        LandPatrn.LandRef.Stacks(J).name = LandPatrn.PadStacks(0).name
        LandPatrn.LandRef.Stacks(J).Sym = LandPatrn.PadStacks(0).Sym
        ' A second stack is made only when the pin-1 symbol differs. K then becomes 1, because the
        ' list held one stack.
        If Land2 <> Land1 Then
            K = LandPatrn.PadStacks.Count
            LandPatrn.PadStacks.Add(New sPadstack)
            LandPatrn.PadStacks(K).Sym = Land2
            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                Call CreateSMPadstack(K, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, Toe, 0, False)
            Else
                Call CreateSMPadstack(K, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, Toe, 90, False)
            End If
            J = J + 1
            ReDim Preserve LandPatrn.LandRef.Stacks(J)
            LandPatrn.LandRef.Stacks(J).Pins = "pin_1" 'custom pads
            LandPatrn.LandRef.Stacks(J).name = LandPatrn.PadStacks(K).name
            LandPatrn.LandRef.Stacks(J).Sym = LandPatrn.PadStacks(K).Sym
        End If

        'Apply Pad Stack to correct pin(s)
        For J = 1 To UBound(LandPatrn.Pins)
            If J = 1 Then
                LandPatrn.Pins(J).iStk = K
            ElseIf J = UBound(LandPatrn.Pins) Then
                If LandPatrn.Pins(J).Loc.X = -HalfDim Then
                    LandPatrn.Pins(J).iStk = iPad
                ElseIf LandPatrn.Pins(J).Loc.X = HalfDim Then
                    LandPatrn.Pins(J).iStk = iRMod
                End If
            Else
                If LandPatrn.Pins(J).Loc.X = -HalfDim Then
                    LandPatrn.Pins(J).iStk = iPad
                ElseIf LandPatrn.Pins(J).Loc.X = HalfDim Then
                    LandPatrn.Pins(J).iStk = iRMod
                End If
            End If
        Next J

        ' LandRef records the build version, the date and the pad and span dimensions used.
        With LandPatrn.LandRef
            .SWVer = Form1.VersionNum
            .BldDate = Now.ToShortDateString
            .C1 = LandPatrn.Dimens.C1
            .X1 = LandPatrn.Dimens.X1
            .Y1 = LandPatrn.Dimens.Y1
            .X2 = LandPatrn.Dimens.X2
            .Y2 = LandPatrn.Dimens.Y2
            .V1 = LandPatrn.Dimens.V1
            .V2 = LandPatrn.Dimens.V2
        End With
        ' Stack names are fetched only after all stacks exist and every pin has its index. The
        ' pattern then takes its names from ThisDoc.plb.
        RetreiveStackNames()
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    ''' <summary>
    ''' Adds the drawing content in a fixed order. The optional body outline and centre cylinder
    ''' come first, depending on the Draft settings; then assembly outline, goals, silk, the front,
    ''' side and top component views, and land dimensions. The error code is cleared at the end.
    ''' </summary>
    Private Sub UpdateJLArt()

        'LandPatrn.Pins and LandPatrn.Goals
        'Add Top & Btm l Body Outline (pin-1 indicator)
        If ThisDoc.Draft.BdyOtl > 0 Then Call Add3DOtl()
        'Add Top & Btm Cylinder at Center
        If ThisDoc.Draft.CyLn > 0 Then Call AddCY(ThisDoc.Draft.XonCY)

        ' The assembly outline is created before the goals, silk and views are added.
        Call CreateAsyOtl()

        ' Goal rectangles are placed at the lead toes, derived from the pin positions.
        Call AddJLGoals()

        'LandPatrn.Silk
        Call AddSilk()

        'LandPatrn.Comp front view
        Call AddJLCompFront()

        'LandPatrn.Comp side view
        Call AddJLCompSide()

        'LandPatrn.Comp top view
        Call AddJLCompTop()

        'LandPatrn.DimPts
        Call AddLandDimens()

        'Update pin and drawing
        ThisDoc.Comp.ErrCode = 0   'no error at this point

    End Sub

    ''' <summary>
    ''' Creates the goal artwork: one body rectangle plus one toe rectangle for each shown pin.
    ''' </summary>
    Private Sub AddJLGoals()

        Dim PinLoc As sLoc, J As Integer, GDim As sRect, K As Integer, ToeOff As Double

        PinLoc.X = 0
        PinLoc.Y = 0
        K = 0
        ' ReDim Preserve to index 0 leaves Goals with a single slot, which then holds the A.nom by
        ' B.nom body rectangle.
        ReDim Preserve LandPatrn.Goals(K)
        LandPatrn.Goals(K).View = "T"
        LandPatrn.Goals(K).Type = Shape.Rect.name
        LandPatrn.Goals(K).iLyr = LayerNumber.Goal
        LandPatrn.Goals(K).Rect.size.W = ThisDoc.Comp.Dimens.A.nom
        LandPatrn.Goals(K).Rect.size.H = ThisDoc.Comp.Dimens.B.nom
        ' ToeOff is the X of each toe-goal centre. For example, L1=5 and T1=1 give ToeOff=2, so
        ' the goals sit at X=-2 and X=+2.
        ToeOff = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2
        GDim.size.H = ThisDoc.Comp.Dimens.W1.nom
        GDim.size.W = ThisDoc.Comp.Dimens.T1.nom
        For J = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(J).bShow Then
                ' Mapped pins 1 to B go in the left column. Any other map value, including 0, goes
                ' in the right column.
                If LandPatrn.Pins(J).Map > 0 And LandPatrn.Pins(J).Map < ThisDoc.Comp.Pins.B + 1 Then
                    PinLoc.X = -ToeOff
                    PinLoc.Y = LandPatrn.Pins(J).Loc.Y
                Else
                    PinLoc.X = ToeOff
                    PinLoc.Y = LandPatrn.Pins(J).Loc.Y
                End If
                ' Each toe goal is T1 wide and W1 tall, centred at PinLoc.
                Call CreateGoals(PinLoc, Shape.Rect.sym, GDim.size, 0)
            End If
        Next J

    End Sub

    ''' <summary>
    ''' Draws the top view: the body rectangle, an AatK by BatK rectangle, one rectangle per shown
    ''' lead, and the horizontal L dimension across the lead tips.
    ''' </summary>
    Private Sub AddJLCompTop()

        Dim PinLoc As sLoc, ToeRct As sRect, TrimPly(8) As sPlySgmnt, Ofst As Double
        Dim Lp As Integer, Rslt As Integer, TopRef As Double, BtmRef As Double
        Dim HIdx As Double

        PinLoc.X = 0
        PinLoc.Y = 0
        ToeRct.size.W = ThisDoc.Comp.Dimens.A.nom
        ToeRct.size.H = ThisDoc.Comp.Dimens.B.nom

        ' Each shape is appended by growing Comp to the index returned by GetCompArtSize and
        ' filling that slot.
        Rslt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Rslt)
        LandPatrn.Comp(Rslt) = CreateRect(LayerNumber.Comp, PinLoc, DimMod.Top, ToeRct, 0, "", False)

        'base and pad 1 and last pad toe
        ToeRct.size.W = AatK
        ToeRct.size.H = BatK
        Rslt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Rslt)
        LandPatrn.Comp(Rslt) = CreateRect(LayerNumber.Comp, PinLoc, DimMod.Top, ToeRct, 0, "", False)

        'toe to X1 front outline
        ToeRct.size.H = ThisDoc.Comp.Dimens.W1.nom
        ' The lead rectangle spans from the body edge out to the lead tip. For example, A=3 and
        ' L1=5 give a width of 1 and Ofst=2, so the rectangle covers X=1.5 to 2.5.
        ToeRct.size.W = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.A.nom) / 2
        Ofst = (ThisDoc.Comp.Dimens.A.nom + ToeRct.size.W) / 2
        ' TopRef and BtmRef start at pin B's Y and are raised to the largest Y found in the left
        ' and right columns.
        TopRef = ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.B).Loc.Y  'set to last pin edge
        BtmRef = TopRef
        For Lp = 1 To ThisDoc.Comp.Pins.SigPos
            If LandPatrn.Pins(Lp).bShow Then
                ' Y comes from the component pin selected by Map, not from LandPatrn.Pins(Lp).Loc.
                ' This loop assumes LandPatrn.Pins has at least SigPos entries.
                PinLoc.Y = ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(Lp).Map).Loc.Y
                If LandPatrn.Pins(Lp).Map > 0 And LandPatrn.Pins(Lp).Map < ThisDoc.Comp.Pins.B + 1 Then
                    PinLoc.X = -Ofst
                    'check for max Y ref
                    If PinLoc.Y > TopRef Then TopRef = PinLoc.Y
                Else
                    PinLoc.X = Ofst
                    'check for max Y ref
                    If PinLoc.Y > BtmRef Then BtmRef = PinLoc.Y
                End If
                Rslt = GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Rslt)
                LandPatrn.Comp(Rslt) = CreateRect(LayerNumber.Comp, PinLoc, DimMod.Top, ToeRct, 0, "", False)
            End If
        Next Lp
        'Add Body Top Centered rectangle & Top & Btm X1 line
        Ofst = ThisDoc.Comp.Dimens.L1.nom / 2
        ' The L dimension spans -L1/2 to +L1/2. Its ends sit half a lead width beyond the highest
        ' pin Y of each side, with the sign reversed.
        HIdx = ThisDoc.Comp.Dimens.W1.nom / 2
        Rslt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Rslt)
        LandPatrn.DimPts(Rslt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Rslt).View = DimMod.Top
        LandPatrn.DimPts(Rslt).PtA.X = -Ofst
        LandPatrn.DimPts(Rslt).PtA.Y = -TopRef - HIdx
        LandPatrn.DimPts(Rslt).PtB.X = Ofst
        LandPatrn.DimPts(Rslt).PtB.Y = -BtmRef - HIdx
        ' The dimension line is aligned using half of the sum of V2 and the cylinder setting.
        LandPatrn.DimPts(Rslt).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(Rslt).Offset = DimMod.Up
        LandPatrn.DimPts(Rslt).Extend = DimMod.Lt
        LandPatrn.DimPts(Rslt).Orient = DimMod.H
        LandPatrn.DimPts(Rslt).Value = "L"

    End Sub

    ''' <summary>
    ''' Draws the front view: a base rectangle, a seven-segment body polygon, two mirrored leads,
    ''' and the A, H and TC dimensions.
    ''' </summary>
    Private Sub AddJLCompFront()

        Dim FrontBdy As sRect, PinLoc As sLoc, FrontOtl(6) As sPlySgmnt, Lp As Integer, Rslt As Integer
        Dim Idx As Double, HIdx As Double

        'Definiton Coordinates
        FrontBdy.size.W = LandPatrn.Dimens.X2
        ' The base rectangle is 0.1 + K.min tall and centred at half that height, so it spans Y=0
        ' up to its full height.
        FrontBdy.size.H = 0.1 + ThisDoc.Comp.Dimens.K.min
        PinLoc.X = 0
        PinLoc.Y = FrontBdy.size.H / 2
        Rslt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Rslt)
        LandPatrn.Comp(Rslt) = CreateRect(LayerNumber.Comp, PinLoc, DimMod.Front, FrontBdy, 0, "T", False)

        ' The polygon starts at (-AatK/2, K.min), and all seven segments are lines.
        PinLoc.X = -AatK / 2
        PinLoc.Y = ThisDoc.Comp.Dimens.K.min
        For Lp = 0 To 6
            FrontOtl(Lp).Type = Shape.Line.name
        Next Lp
        ' Segments 0 and 1 share one X, with segment 1 adding TTh to the Y. Segment 3 adds AatK to
        ' the X of segment 2. Segments 4 to 6 subtract segment 0's offsets again, so the shape is
        ' built symmetrically.
        FrontOtl(0).Line.Endpoint.X = -(ThisDoc.Comp.Dimens.A.nom - AatK) / 2
        FrontOtl(0).Line.Endpoint.Y = (ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min) / 2 - TTh2
        FrontOtl(1).Line.Endpoint.X = FrontOtl(0).Line.Endpoint.X
        FrontOtl(1).Line.Endpoint.Y = FrontOtl(0).Line.Endpoint.Y + TTh
        FrontOtl(2).Line.Endpoint.X = -FrontOtl(1).Line.Endpoint.X + FrontOtl(0).Line.Endpoint.X
        FrontOtl(2).Line.Endpoint.Y = FrontOtl(1).Line.Endpoint.Y + FrontOtl(0).Line.Endpoint.Y
        FrontOtl(3).Line.Endpoint.X = FrontOtl(2).Line.Endpoint.X + AatK
        FrontOtl(3).Line.Endpoint.Y = FrontOtl(2).Line.Endpoint.Y
        FrontOtl(4).Line.Endpoint.X = FrontOtl(3).Line.Endpoint.X - FrontOtl(0).Line.Endpoint.X
        FrontOtl(4).Line.Endpoint.Y = FrontOtl(3).Line.Endpoint.Y - FrontOtl(0).Line.Endpoint.Y
        FrontOtl(5).Line.Endpoint.X = FrontOtl(4).Line.Endpoint.X
        FrontOtl(5).Line.Endpoint.Y = FrontOtl(4).Line.Endpoint.Y - TTh
        FrontOtl(6).Line.Endpoint.X = FrontOtl(3).Line.Endpoint.X
        FrontOtl(6).Line.Endpoint.Y = FrontOtl(5).Line.Endpoint.Y - FrontOtl(0).Line.Endpoint.Y

        'Body to Toe
        FrontBdy.size.H = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + TTh2
        ' The FrontBdy height set just above is not drawn. It is reused later as HIdx for the A
        ' dimension.
        Rslt = GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Rslt)
        LandPatrn.Comp(Rslt) = CreatePoly(LayerNumber.Comp, PinLoc, DimMod.Front, FrontOtl, 0, 0, True, "", False)

        'Add Leads
        PinLoc.X = -ThisDoc.Comp.Dimens.A.nom / 2
        ' Leads start at X=-A/2 and are then mirrored to +A/2. The True flag on the second call
        ' marks the right-hand lead.
        PinLoc.Y = (ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min) / 2 + TTh
        If ThisDoc.Comp.Misc.BodyStyle = 2 Then
            Call AddJLead(PinLoc, PinLoc.Y, 0, False, DimMod.Front)
            PinLoc.X = -PinLoc.X
            Call AddJLead(PinLoc, PinLoc.Y, 0, True, DimMod.Front)
        Else
            Call AddLBend(PinLoc, PinLoc.Y, 0, False, DimMod.Front)
            PinLoc.X = -PinLoc.X
            Call AddLBend(PinLoc, PinLoc.Y, 0, True, DimMod.Front)
        End If

        'Height
        HIdx = FrontBdy.size.H
        ' The A dimension spans the full A.nom width, drawn below the body at -(HIdx + TTh2).
        Idx = ThisDoc.Comp.Dimens.A.nom / 2
        Rslt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Rslt)
        LandPatrn.DimPts(Rslt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Rslt).View = "F"
        LandPatrn.DimPts(Rslt).PtA.X = -Idx
        LandPatrn.DimPts(Rslt).PtA.Y = -HIdx - TTh2
        LandPatrn.DimPts(Rslt).PtB.X = Idx
        LandPatrn.DimPts(Rslt).PtB.Y = -HIdx - TTh2
        LandPatrn.DimPts(Rslt).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Rslt).Offset = DimMod.Up
        LandPatrn.DimPts(Rslt).Extend = DimMod.Rt
        LandPatrn.DimPts(Rslt).Orient = DimMod.H
        LandPatrn.DimPts(Rslt).Value = "A"

        'Stand Off
        Idx = AatK / 2
        ' The H dimension runs vertically from Y=-H1.max to 0. Its X end differs by style: J leads
        ' use -(L1-T1)/2 - TTh, and L bends use -L1/2.
        HIdx = ThisDoc.Comp.Dimens.H1.max
        Rslt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Rslt)
        LandPatrn.DimPts(Rslt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Rslt).View = DimMod.Front
        LandPatrn.DimPts(Rslt).PtA.X = -Idx
        LandPatrn.DimPts(Rslt).PtA.Y = -HIdx
        If ThisDoc.Comp.Misc.BodyStyle = 2 Then
            Idx = -(ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2 - TTh
        Else
            Idx = -ThisDoc.Comp.Dimens.L1.nom / 2  'L: Lead
        End If
        LandPatrn.DimPts(Rslt).PtB.X = Idx
        LandPatrn.DimPts(Rslt).PtB.Y = 0
        LandPatrn.DimPts(Rslt).Align = -ThisDoc.Comp.Dimens.L1.nom / 2
        LandPatrn.DimPts(Rslt).Offset = DimMod.Lt
        LandPatrn.DimPts(Rslt).Extend = DimMod.UpLt
        LandPatrn.DimPts(Rslt).Orient = DimMod.V
        LandPatrn.DimPts(Rslt).Value = "H"

        'Toe
        Idx = (ThisDoc.Comp.Dimens.L1.nom - ThisDoc.Comp.Dimens.T1.nom) / 2   'Lt + T1/2
        ' The TC dimension joins the two toe centres at ±(L1-T1)/2 on the Y=0 line, offset
        ' downward.
        HIdx = 0
        Rslt = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Rslt)
        LandPatrn.DimPts(Rslt).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(Rslt).View = DimMod.Front
        LandPatrn.DimPts(Rslt).PtA.X = -Idx
        LandPatrn.DimPts(Rslt).PtA.Y = HIdx
        LandPatrn.DimPts(Rslt).PtB.X = Idx
        LandPatrn.DimPts(Rslt).PtB.Y = HIdx
        LandPatrn.DimPts(Rslt).Align = 0
        LandPatrn.DimPts(Rslt).Offset = DimMod.Dn
        LandPatrn.DimPts(Rslt).Extend = DimMod.Rt
        LandPatrn.DimPts(Rslt).Orient = DimMod.H
        LandPatrn.DimPts(Rslt).Value = "TC"

    End Sub

End Module
