' Finishes a dual-row land pattern whose pin positions already exist. It writes the description
' and pattern name, settles pad width and gap, builds the padstack list and binds each pin to a
' stack. The work runs in a fixed order through shared state: ThisDoc supplies the component,
' process settings and rules, while LandPatrn collects dimensions, warnings, padstacks, the
' LandRef record and the pins. Stack 0 is the default pad on every call, and stacks for pin 1, the
' SOT143 wide pin, the SOT223 tab or a thermal tab are appended after it, each with a matching
' LandRef.Stacks entry. Pins are then pointed at stacks by their position, take that stack's
' rotation, and the final name is copied onto LandPatrn.
Option Strict Off
Option Explicit On

Imports System.math
Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc
Imports LP_Wizard.Globals
Imports LP_Wizard.Artwork
Imports LP_Wizard.SharedFunctions
Imports LP_Wizard.ModuleSupport
Imports LP_Wizard.Utilities
Imports LP_Wizard.Calculations


Partial Module ModuleDualCalc


    ''' <summary>
    ''' Relies on LandPatrn.Pins, Dimens.Y1, C1, X2, Pin1Y and TabY having been set beforehand,
    ''' since it only reads them or adjusts them in place.
    ''' </summary>
    Private Sub UpdatePins()

        'given a requested Gap and Landwidth, calculate the land pattern coordinates

        Dim LastIn As Integer
        Dim iThermalPad As Boolean
        Dim j, i, n As Integer
        Dim Lead1, Stacks As Integer
        Dim TtlPins As String
        Dim SigPins As String
        Dim TtlPos As String
        Dim SigPos As String
        Dim ChamferPin As Integer
        Dim PinFill As Integer
        Dim Curve As Double
        Dim tempTtl As String
        Dim halfeY3 As Double
        Dim IndexB As Integer
        Dim EaPin As Integer


        ' Description and name text are built only when PCBL.comp is empty; otherwise plb.desc and
        ' plb.land keep whatever they already hold, and the thermal suffix near the end is still
        ' appended.
        If PCBL.comp = "" Then
            ' Counts are formatted as whole numbers. Note the pairing: TtlPins takes Pins.SigTtl
            ' and the local SigPos takes Pins.TtlPos, and it is these locals that feed the name
            ' below.
            TtlPins = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            TtlPos = ThisDoc.Comp.Pins.Ttl.ToString("0")
            SigPins = ThisDoc.Comp.Pins.SigPos.ToString("0")
            SigPos = ThisDoc.Comp.Pins.TtlPos.ToString("0")
            ThisDoc.plb.desc = ThisDoc.Comp.LandPrefix
            ' SOD descriptions skip the pitch and pin count and go straight to the body size after
            ' the prefix and a semicolon.
            If ThisDoc.Calctype = CompType.SOD Then
                ThisDoc.plb.desc = ThisDoc.plb.desc & ";"
            Else
                ThisDoc.plb.desc = ThisDoc.plb.desc & "," & mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) & " pitch;"

                ThisDoc.plb.desc = ThisDoc.plb.desc & ThisDoc.Comp.Pins.SigTtl.ToString("0") & " pin,"
            End If
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) & " W X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.B.nom) & " L X "
            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H body"
            ' The parenthesised note is added only if at least one of pullback leads, thermal tab
            ' or reversed pin order applies, so an empty "(w/)" cannot occur.
            If ThisDoc.Comp.Misc.hasThermalTab Or ThisDoc.Comp.Misc.PullBack Or ThisDoc.Comp.Pins.PinOrder = 0 Then
                ThisDoc.plb.desc = ThisDoc.plb.desc & " (w/"
                If ThisDoc.Comp.Misc.PullBack Then ThisDoc.plb.desc = ThisDoc.plb.desc & "pullback leads,"
                If ThisDoc.Comp.Misc.hasThermalTab Then ThisDoc.plb.desc = ThisDoc.plb.desc & "thermal tab,"
                If ThisDoc.Comp.Pins.PinOrder = 0 Then ThisDoc.plb.desc = ThisDoc.plb.desc & "reversed pins"
                ' Each flag text except the last ends in a comma. For example, pullback plus
                ' thermal tab gives "(w/pullback leads,thermal tab," and the trailing comma is cut
                ' before ")" is added.
                If ThisDoc.plb.desc.EndsWith(",") Then
                    n = ThisDoc.plb.desc.LastIndexOf(",")
                    ThisDoc.plb.desc = ThisDoc.plb.desc.Remove(n, 1)
                End If
                ThisDoc.plb.desc = ThisDoc.plb.desc & ")"
            End If

            ' The name is built as prefix, then pitch with "P" (not for SOD), then body size, an
            ' optional height, an optional "R", a dash and the pin count, then eSufx.
            ThisDoc.plb.land = ThisDoc.Comp.LandPrefix
            If ThisDoc.Calctype <> CompType.SOD Then
                ThisDoc.plb.land = ThisDoc.plb.land & mm2c(ThisDoc.Comp.Dimens.Pitch) & "P"
            End If
            If ThisDoc.Calctype = CompType.SON Then
                ThisDoc.plb.land = ThisDoc.plb.land & mm2c(ThisDoc.Comp.Dimens.A.nom) & "X" & mm2c(ThisDoc.Comp.Dimens.B.nom)
            ElseIf ThisDoc.Calctype = CompType.SOD Then
                ThisDoc.plb.land = ThisDoc.plb.land & mm2d(ThisDoc.Comp.Dimens.L1.nom) & mm2d(ThisDoc.Comp.Dimens.B.nom)
            Else
                ThisDoc.plb.land = ThisDoc.plb.land & mm2c(ThisDoc.Comp.Dimens.L1.nom)
            End If
            ' Height is added to the name only when HinName is set, using the maximum body height.
            If ThisDoc.HinName Then ThisDoc.plb.land = ThisDoc.plb.land & "X" & mm2c(ThisDoc.Comp.Dimens.H1.max)
            If ThisDoc.Calctype <> CompType.SOD Then
                ' PinOrder 0 marks reversed numbering, shown by "R" just before the dash.
                If ThisDoc.Comp.Pins.PinOrder = 0 Then
                    tempTtl = "R"
                    ThisDoc.plb.land = ThisDoc.plb.land & "R"
                Else
                    tempTtl = ""
                End If
                ThisDoc.plb.land = ThisDoc.plb.land & "-"
                ' SOT23 and SOTFL show only the total count; other types let ShowType pick the
                ' order of the two counts around an underscore.
                If ThisDoc.Calctype = CompType.SOT23 Or ThisDoc.Calctype = CompType.SOTFL Then
                    ThisDoc.plb.land = ThisDoc.plb.land & TtlPins
                Else
                    Select Case ThisDoc.Comp.Pins.ShowType
                        Case 1
                            ThisDoc.plb.land = ThisDoc.plb.land & SigPos & "_" & TtlPins
                        Case 2
                            ThisDoc.plb.land = ThisDoc.plb.land & TtlPins & "_" & SigPos
                        Case Else
                            ThisDoc.plb.land = ThisDoc.plb.land & SigPos
                    End Select
                End If
            End If
            ' eSufx is appended on every path through this block, including SOD.
            ThisDoc.plb.land = ThisDoc.plb.land & ThisDoc.eSufx

            ' The finished description is handed to the document attributes together with the
            ' pattern's H dimension.
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        ' Each branch below fixes the pad width X1 and the minimum gap GXmin between neighbouring
        ' pads in a row, where GXmin is pitch minus pad width.
        If ThisDoc.Calctype = CompType.SOD Then
            ' The component lead width minimum goes through the side goal, SideTol and the XY
            ' rounding step.
            LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
            LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
            LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)
        ElseIf ThisDoc.Calctype = CompType.SOT143 Then
            ' Looks for the first land pin whose Map equals PinPol and takes it as the wide pin.
            ' If none matches, SOT143FatPin keeps its previous value.
            For i = 1 To UBound(LandPatrn.Pins)
                If LandPatrn.Pins(i).Map = ThisDoc.Comp.Pins.PinPol Then
                    SOT143FatPin = i
                    Exit For
                End If
            Next i
            ' Both widths come from the same side goal. X1 is for the normal leads and X2 is for
            ' the wide lead.
            LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)

            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
            LandPatrn.Dimens.X2 = CalculateXref(ThisDoc.Comp.Dimens.W2.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)
            LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
            ' Algebraically the offset plus both half widths equals twice halfX2, so the gap is
            ' about pitch minus X2. Each pass trims both widths by one XYrnd step, which raises
            ' the gap, until it reaches Rule.minG.
            Do
                SOT143FatPinOffset = Round5(LandPatrn.Dimens.halfX2 - LandPatrn.Dimens.halfX1)
                ' Example: pitch 1.9, halfX2 0.5 and halfX1 0.3 give offset 0.2 and gap 1.9 - 0.2
                ' - 0.5 - 0.3 = 0.9.
                spc = Round5(ThisDoc.Comp.Dimens.Pitch - SOT143FatPinOffset - LandPatrn.Dimens.halfX2 - LandPatrn.Dimens.halfX1)
                ' Leaves the loop with no trim when the first computed gap already meets the rule.
                ' TrimSide is raised only when at least one trim happens.
                If spc >= ThisDoc.Rule.minG Then Exit Do
                LandPatrn.Warn.TrimSide = True
                LandPatrn.Dimens.X1 = Round5(LandPatrn.Dimens.X1 - ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
                LandPatrn.Dimens.X2 = Round5(LandPatrn.Dimens.X2 - ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Dimens.halfX2 = Round5(LandPatrn.Dimens.X2 / 2)
            Loop
            ' The wide pin is moved toward Y = 0 by the offset, whatever side it sits on. This
            ' keeps its far edge where a normal width pad's edge would be: Y + halfX1 before and Y
            ' - offset + halfX2 after.
            If LandPatrn.Pins(SOT143FatPin).Loc.Y > 0 Then
                SOT143FatPinOffset = -SOT143FatPinOffset
            End If
            LandPatrn.Pins(SOT143FatPin).Loc.Y = LandPatrn.Pins(SOT143FatPin).Loc.Y + SOT143FatPinOffset
            ' For SOT143 the reported gap is the loop's final spacing, not pitch minus X1.
            LandPatrn.Dimens.GXmin = spc
            LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)
        Else
            ' The show string is compared literally. When it matches either six-flag pattern, the
            ' clearance check below uses twice the pitch.
            tempTtl = CreateShowStr(ThisDoc.Comp.Pins)
            ' ValueToRound is the spacing X1 must leave at least minG of. Example: pitch 0.65 with
            ' X1 0.5 and minG 0.2 leaves 0.15, which is too small.
            If tempTtl = "1 1 1 1 1 1" Or tempTtl = "0 1 1 1 1 1 1" Then ValueToRound = 2 * ThisDoc.Comp.Dimens.Pitch Else ValueToRound = ThisDoc.Comp.Dimens.Pitch
            LandPatrn.Dimens.X1 = CalculateXref(ThisDoc.Comp.Dimens.W1.min, ThisDoc.Proc.Goal.Side, SideTol, ThisDoc.Proc.Setting.XYrnd)
            ' When too close, X1 becomes spacing minus minG, rounded down to the XY step. In the
            ' example that is 0.65 - 0.2 = 0.45, and TrimSide is set.
            If ValueToRound - LandPatrn.Dimens.X1 < ThisDoc.Rule.minG Then
                ValueToRound = ValueToRound - ThisDoc.Rule.minG
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            Else
                LandPatrn.Warn.TrimSide = False
            End If
            LandPatrn.Dimens.halfX1 = Round5(LandPatrn.Dimens.X1 / 2)
            ' GXmin is still pitch minus X1 even when the doubled spacing was used for the check.
            LandPatrn.Dimens.GXmin = ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1
            LandPatrn.Dimens.GXmin = RoundOff(LandPatrn.Dimens.GXmin, 0.01)
        End If

        'Test for changes to the DFLT & Pin1 Shapes during Landpattern construction
        If LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.PadShape = 0 Then
            'Change the dflt pad symbol if autotrim pad symbol is used
            DfltSym = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape)
        Else
            ' Rect is promoted below: to RndRect when a corner radius is set, otherwise to Sqr
            ' when the pad is as wide as it is long.
            DfltSym = GetSymFromShape(ThisDoc.Proc.Setting.PadShape)
        End If
        ' The same promotion is applied to the pin 1 symbol next. Both compare X1 with Y1 exactly.
        If DfltSym = Shape.Rect.sym Then
            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                DfltSym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                DfltSym = Shape.Sqr.sym
            End If
        End If

        ' ErrCode is set to 330 on every call, whatever the shape outcome.
        ThisDoc.Comp.ErrCode = 330 'Pad Shape Changes during Calculations
        'Test for changes to the DFLT & Pin1 Shapes during Landpattern construction
        If LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.Pin1Shape = 0 Then
            'Change the dflt pad symbol if autotrim pad symbol is used
            Pin1Sym = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape)
        Else
            Pin1Sym = GetSymFromShape(ThisDoc.Proc.Setting.Pin1Shape)
        End If
        If Pin1Sym = Shape.Rect.sym Then
            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                Pin1Sym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                Pin1Sym = Shape.Sqr.sym
            End If
        End If

        ' The radius is clamped to half the pad width so corners cannot overlap, for example 0.3
        ' with halfX1 0.2 becomes 0.2. This writes back into the process settings, so later calls
        ' see the clamped value.
        If ThisDoc.Proc.Setting.CornerRad > LandPatrn.Dimens.halfX1 Then
            ThisDoc.Proc.Setting.CornerRad = LandPatrn.Dimens.halfX1
            ' TrimRadius is raised unless both the pad and pin 1 shapes are 0; with both at 0 it
            ' is raised only when AutoTrimShape is 0 and a shape change took place.
            If Not (ThisDoc.Proc.Setting.PadShape = 0 And ThisDoc.Proc.Setting.Pin1Shape = 0) Then LandPatrn.Warn.TrimRadius = True
            If ThisDoc.Proc.Setting.AutoTrimShape = 0 And LandPatrn.Warn.PadShapeChanged Then LandPatrn.Warn.TrimRadius = True
        End If

        ' Curve must be read after the clamp so every stack built below uses the clamped radius.
        ' The thermal tab branch later replaces it with the tab radius.
        Curve = ThisDoc.Proc.Setting.CornerRad

        If LandPatrn.Pins(1).Loc.X = LandPatrn.Dimens.halfC1 Then
            LastIn = 0
        Else
            LastIn = 1
        End If

        ' The stack list is rebuilt from scratch on each call, with the default pad at index 0,
        ' and any tab artwork from an earlier run is dropped.
        LandPatrn.PadStacks = New List(Of sPadstack)
        LandPatrn.PadStacks.Add(New sPadstack)
        LandPatrn.TabStackArt = Nothing
        LandPatrn.PadStacks(0).Sym = DfltSym

        ' The shorter side is passed first. A pad longer in Y1 than in X1 gets rotation 0,
        ' otherwise it is flagged and rotated 90; for example X1 0.6 with Y1 1.5 gives rotation 0.
        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
            'Create dflt padstack with y1 as the length
            CreateSMPadstack(0, LandPatrn.Dimens.X1, LandPatrn.Dimens.Y1, False, Curve, 0, True)
        Else
            'Create dflt padstack with y1 as the length
            CreateSMPadstack(0, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X1, True, Curve, 90, True)
        End If

        ' All stack indices start at 0, so any pin not given a dedicated stack below uses the
        ' default pad.
        Lead1 = 0
        LastIn = 0
        PinFill = 0
        Stacks = 0
        ' LandRef.Stacks is kept sized to the highest stack index with ReDim Preserve, and entry 0
        ' is labelled "dflt".
        ReDim LandPatrn.LandRef.Stacks(Stacks)
        LandPatrn.LandRef.Stacks(Stacks).Pins = "dflt"
        LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(Stacks).Name
        LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(Stacks).Sym
        ' SOT143 needs extra stacks only when pin 1 differs in shape from the default or the wide
        ' and normal widths differ.
        If ThisDoc.Calctype = CompType.SOT143 Then
            If Not (Pin1Sym = DfltSym And LandPatrn.Dimens.X1 = LandPatrn.Dimens.X2) Then
                Stacks = Stacks + 1
                Lead1 = Stacks
                ' When pin 1 is itself the wide pin, a single stack with the pin 1 symbol, width
                ' X2 and length Pin1Y serves both roles. Stacks is 1 here, so its label reads
                ' "pin_1".
                If ThisDoc.Comp.Pins.Pin1Loc = ThisDoc.Comp.Pins.PinPol Then
                    'Create fatpin stack with Pin1 shape and dimensions
                    LandPatrn.PadStacks.Add(New sPadstack)
                    LandPatrn.PadStacks(Stacks).Sym = Pin1Sym
                    If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X2 Then
                        'Create dflt padstack with y1 as the length
                        CreateSMPadstack(Stacks, LandPatrn.Dimens.X2, Pin1Y, False, Curve, 0, True)
                    Else
                        'Create dflt padstack with y1 as the length
                        CreateSMPadstack(Stacks, Pin1Y, LandPatrn.Dimens.X2, True, Curve, 90, True)
                    End If

                    'Assign Fat pin Pad Stack
                    LandPatrn.Pins(SOT143FatPin).iStk = Stacks
                    ' The LandRef array is enlarged to the new index before the entry is written,
                    ' so earlier entries survive.
                    ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
                    LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_" & Stacks.ToString
                    LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(Stacks).Name
                    LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(Stacks).Sym
                Else
                    'Create fatpin stack with x1 shape and trimmed dimensions
                    If LandPatrn.Dimens.X1 <> LandPatrn.Dimens.X2 Then
                        ' Wide stack at index 1 with the default symbol, labelled with the wide
                        ' pin's number.
                        LandPatrn.PadStacks.Add(New sPadstack)
                        LandPatrn.PadStacks(Stacks).Sym = DfltSym
                        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X2 Then
                            'Create dflt padstack with y1 as the length
                            CreateSMPadstack(Stacks, LandPatrn.Dimens.X2, Pin1Y, False, Curve, 0, True)
                        Else
                            'Create dflt padstack with y1 as the length
                            CreateSMPadstack(Stacks, Pin1Y, LandPatrn.Dimens.X2, True, Curve, 90, True)
                        End If
                        'Assign Fat pin Pad Stack
                        LandPatrn.Pins(SOT143FatPin).iStk = Stacks
                        ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
                        ' Unlike the branch above, the label uses the wide pin index rather than
                        ' the stack index.
                        LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_" & CStr(SOT143FatPin)
                        LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(Stacks).Name
                        LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(Stacks).Sym
                    End If
                    'create thin pin stack with fat pin width and y1 length
                    If Pin1Sym <> DfltSym Then
                        ' Stacks is re-read from the list count, so the pin 1 stack lands at 1 or
                        ' 2 depending on whether a wide stack was added just above.
                        Stacks = LandPatrn.PadStacks.Count
                        LandPatrn.PadStacks.Add(New sPadstack)
                        LandPatrn.PadStacks(Stacks).Sym = Pin1Sym
                        If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X2 Then
                            'Create dflt padstack with y1 as the length
                            CreateSMPadstack(Stacks, LandPatrn.Dimens.X2, Pin1Y, False, Curve, 0, True)
                        Else
                            'Create dflt padstack with y1 as the length
                            CreateSMPadstack(Stacks, Pin1Y, LandPatrn.Dimens.X2, True, Curve, 90, True)
                        End If
                        'Assign Pin1 Pad Stack
                        LandPatrn.Pins(1).iStk = Stacks
                        ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
                        LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_1"
                        LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(Stacks).Name
                        LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(Stacks).Sym
                    End If
                End If
            End If
        Else 'IF NOT SOT143 Then
            ' Outside SOT143, pin 1 gets its own stack when its symbol differs or its length Pin1Y
            ' differs from Y1.
            If Not (Pin1Sym = DfltSym And LandPatrn.Dimens.Y1 = Pin1Y) Then
                ' Lead1 equals the list count, which is 1 here because only the default stack
                ' exists at this point.
                Lead1 = LandPatrn.PadStacks.Count
                LandPatrn.PadStacks.Add(New sPadstack)
                ' Half the length difference, with Round5 applied before the halving. Pin1Y 1.7
                ' and Y1 1.5 give 0.1.
                halfeY3 = Round5(Pin1Y - LandPatrn.Dimens.Y1) / 2
                'Freeze Pin1 at pad y1
                If LandPatrn.Pins(1).Loc.X > 0 Then
                    ' Pin 1 moves toward X = 0 by that half difference on either side, so its
                    ' outer edge stays level with the other pads and the extra length grows
                    ' inward.
                    LandPatrn.Pins(1).Loc.X = LandPatrn.Pins(1).Loc.X - halfeY3
                Else
                    LandPatrn.Pins(1).Loc.X = LandPatrn.Pins(1).Loc.X + halfeY3
                End If
                LandPatrn.PadStacks(Lead1).Sym = Pin1Sym
                If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X1 Then
                    'Create Pin1 padstack with y1 as the length
                    CreateSMPadstack(Lead1, LandPatrn.Dimens.X1, Pin1Y, False, Curve, 0, True)
                Else
                    'Create Pin1 padstack with y1 as the length
                    CreateSMPadstack(Lead1, Pin1Y, LandPatrn.Dimens.X1, True, Curve, 90, True)
                End If
                ' Stacks becomes 1, matching Lead1, so the LandRef entry lines up with the new
                ' stack.
                Stacks = Stacks + 1
                ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
                LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_1"
                LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(Lead1).Name
                LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(Lead1).Sym
            End If
        End If


        ' The SOT223 tab stack is appended after any pin 1 stack. ChamferPin records its index for
        ' the pin loop below.
        If ThisDoc.Calctype = CompType.SOT223 Then
            ChamferPin = LandPatrn.PadStacks.Count
            LandPatrn.PadStacks.Add(New sPadstack)
            'Create tab dimensioned padstack
            If ThisDoc.Proc.Setting.CornerRad > 0 Then
                'Turn the TtlPin into a a radii padstack
                'Create dflt padstack with y1 as the length
                LandPatrn.PadStacks(ChamferPin).Sym = Shape.RndRect.sym
                LandPatrn.Warn.HasRndRect = True
            ElseIf LandPatrn.Dimens.X2 = LandPatrn.Dimens.Y1 Then
                'Turn the TtlPin into a square padstack
                'Create dflt padstack with y1 as the length
                LandPatrn.PadStacks(ChamferPin).Sym = Shape.Sqr.sym
            Else
                'Create dflt padstack with y1 as the length
                LandPatrn.PadStacks(ChamferPin).Sym = Shape.Rect.sym
            End If
            ' Same shorter-side-first rule as the pads, but the final argument is False here,
            ' unlike the default and pin 1 stacks.
            If LandPatrn.Dimens.Y1 > LandPatrn.Dimens.X2 Then
                'Create dflt padstack with y1 as the length
                CreateSMPadstack(ChamferPin, LandPatrn.Dimens.X2, LandPatrn.Dimens.Y1, False, Curve, 0, False)
            Else
                'Create dflt padstack with y1 as the length
                CreateSMPadstack(ChamferPin, LandPatrn.Dimens.Y1, LandPatrn.Dimens.X2, True, Curve, 90, False)
            End If
            Stacks = Stacks + 1
            ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
            ' The label names the land pin that the component's last pin maps to.
            LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_" & LandPatrn.Pins(ThisDoc.Comp.Pins.Pin(UBound(LandPatrn.Pins)).Map).Name
            LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(ChamferPin).Name
            LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(ChamferPin).Sym
        ElseIf ThisDoc.Comp.Misc.hasThermalTab Then
            'Test if any bounding restrictions on Chamfered Rectangle tabs are violated
            ChkLand2TabWeb(False) 'Tab replaces outboard pins
            ' The thermal tab stack is appended after any pin 1 stack. It is sized by X2 and TabY
            ' rather than the pad dimensions.
            ChamferPin = LandPatrn.PadStacks.Count
            LandPatrn.PadStacks.Add(New sPadstack)
            ' The tab's own nominal radius replaces the pad corner radius for this stack only.
            Curve = ThisDoc.Comp.Dimens.TabR.nom
            ' A positive TabF selects the chamfered tab. The corner index then follows where pin 1
            ' sits.
            If ThisDoc.Comp.Dimens.TabF.nom > 0 Then
                ' Select Case takes the first matching case, so pin 1 at position 1, B, B+1 or
                ' SigPos gives corner 0, 1, 2 or 3. For example, Pin1Loc equal to B+1 gives 2.
                Select Case ThisDoc.Comp.Pins.Pin1Loc
                    Case 1
                        i = 0
                    Case ThisDoc.Comp.Pins.B
                        i = 1
                    Case ThisDoc.Comp.Pins.B + 1
                        i = 2
                    Case ThisDoc.Comp.Pins.SigPos
                        i = 3
                    Case Else
                        i = -1
                End Select
                ' Pin 1 at any other position gives no chamfer, so a plain square or rectangle tab
                ' is made even though TabF is set.
                If i < 0 Then
                    If LandPatrn.Dimens.X2 = TabY Then
                        LandPatrn.PadStacks(ChamferPin).Sym = Shape.Sqr.sym
                    Else
                        LandPatrn.PadStacks(ChamferPin).Sym = Shape.Rect.sym
                    End If

                    ' Tab stacks take rotation 90 when TabY exceeds X2, and 0 otherwise.
                    If TabY > LandPatrn.Dimens.X2 Then
                        CreateSMTabstack(UBound(LandPatrn.Pins), ChamferPin, LandPatrn.Dimens.X2, TabY, Curve, 90)
                    Else
                        CreateSMTabstack(UBound(LandPatrn.Pins), ChamferPin, TabY, LandPatrn.Dimens.X2, Curve, 0)
                    End If
                Else
                    ' Chamfered tabs use the polyline symbol and always pass TabY before X2 with
                    ' rotation 0.
                    LandPatrn.PadStacks(ChamferPin).Sym = Shape.PolyLn.sym
                    CreateChamferTabstack(UBound(LandPatrn.Pins), ChamferPin, TabY, LandPatrn.Dimens.X2, ChamferSide, i, Curve, 0)
                End If
            Else
                If LandPatrn.Dimens.X2 = TabY Then
                    'Turn the TtlPin into a square padstack
                    'Create dflt padstack with y1 as the length
                    LandPatrn.PadStacks(ChamferPin).Sym = Shape.Sqr.sym
                Else
                    'Create dflt padstack with y1 as the length
                    LandPatrn.PadStacks(ChamferPin).Sym = Shape.Rect.sym
                End If
                If TabY > LandPatrn.Dimens.X2 Then
                    'Create dflt padstack with y1 as the length
                    CreateSMTabstack(UBound(LandPatrn.Pins), ChamferPin, LandPatrn.Dimens.X2, TabY, Curve, 90)
                Else
                    'Create dflt padstack with y1 as the length
                    CreateSMTabstack(UBound(LandPatrn.Pins), ChamferPin, TabY, LandPatrn.Dimens.X2, Curve, 0)
                End If
            End If
            Stacks = Stacks + 1
            ReDim Preserve LandPatrn.LandRef.Stacks(Stacks)
            ' The tab's LandRef label uses the name of the land pin at index TtlPos.
            LandPatrn.LandRef.Stacks(Stacks).Pins = "pin_" & LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos).Name
            LandPatrn.LandRef.Stacks(Stacks).Name = LandPatrn.PadStacks(ChamferPin).Name
            LandPatrn.LandRef.Stacks(Stacks).Sym = LandPatrn.PadStacks(ChamferPin).Sym
        End If

        ' iThermalPad is set if any of the pad, pin 1 or auto-trim shape settings equals 2. It
        ' only affects rotation below.
        If ThisDoc.Proc.Setting.PadShape = 2 Or ThisDoc.Proc.Setting.Pin1Shape = 2 Or ThisDoc.Proc.Setting.AutoTrimShape = 2 Then
            iThermalPad = True
        Else
            iThermalPad = False
        End If
        ' IndexB is the highest pin index. Pins are numbered from 1 in both loops.
        IndexB = UBound(LandPatrn.Pins)
        If Globals.CalcType <> CompType.SOT143 Then
            ' SOT143 skips this loop, so only its wide pin and pin 1 received stacks above and the
            ' rest keep their current iStk. The tests run in order and compare coordinates
            ' exactly.
            For EaPin = 1 To IndexB
                If EaPin = 1 Then
                    LandPatrn.Pins(EaPin).iStk = Lead1
                ElseIf LandPatrn.Pins(EaPin).Loc.X = 0 And LandPatrn.Pins(EaPin).Loc.Y = 0 Then
                    ' A pin at the origin is the centre tab. ChamferPin is 0 when no tab stack was
                    ' made, so such a pin then uses the default pad.
                    LandPatrn.Pins(EaPin).iStk = ChamferPin
                ElseIf EaPin = UBound(LandPatrn.Pins) And ThisDoc.Calctype = CompType.SOT223 Then
                    ' For SOT223 the tab stack goes to the land pin mapped from the component's
                    ' last pin, which may be a different index than EaPin.
                    LandPatrn.Pins(ThisDoc.Comp.Pins.Pin(IndexB).Map).iStk = ChamferPin
                ElseIf LandPatrn.Pins(EaPin).Loc.X = -LandPatrn.Dimens.halfC1 Then
                    ' LastIn and PinFill are both 0 here, so both rows use the default pad. Pins
                    ' matching none of these tests keep their existing iStk.
                    LandPatrn.Pins(EaPin).iStk = LastIn
                ElseIf LandPatrn.Pins(EaPin).Loc.X = LandPatrn.Dimens.halfC1 Then
                    LandPatrn.Pins(EaPin).iStk = PinFill
                End If
            Next EaPin
        End If

        'Make sure UnTrimmed stack rotation matches the corresponding Pin rotation
        'Corect UnTrimmed stack rotation if required
        For EaPin = 1 To IndexB
            ' Every pin takes the rotation of the stack it now points to. This runs for SOT143
            ' too.
            LandPatrn.Pins(EaPin).Rot = LandPatrn.PadStacks(LandPatrn.Pins(EaPin).iStk).Rot
            ' Pins on the positive X side get an extra turn when iThermalPad is set: 90 becomes
            ' 180 and 0 becomes 180. In the ElseIf chain that follows, And binds tighter than Or,
            ' so any other pin off the origin keeps the copied rotation.
            If LandPatrn.Pins(EaPin).Loc.X > 0 And iThermalPad Then
                If LandPatrn.Pins(EaPin).Rot > 0 Then
                    LandPatrn.Pins(EaPin).Rot = LandPatrn.Pins(EaPin).Rot + 90
                Else
                    LandPatrn.Pins(EaPin).Rot = LandPatrn.Pins(EaPin).Rot + 180
                End If
            ElseIf LandPatrn.Pins(EaPin).Loc.X <> 0 Or LandPatrn.Pins(EaPin).Loc.Y <> 0 Or EaPin = UBound(LandPatrn.Pins) And ThisDoc.Calctype = CompType.SOT223 Then
            ElseIf LandPatrn.Pins(EaPin).Loc.Y <> 0 Then
                If LandPatrn.Pins(EaPin).Rot > 0 Then
                    LandPatrn.Pins(EaPin).Rot = LandPatrn.Pins(EaPin).Rot - 90
                End If
            End If
            ' The final rotation is written back to the component pin found through Map, keeping
            ' the component and the land pattern in step.
            ThisDoc.Comp.Pins.Pin(LandPatrn.Pins(EaPin).Map).Rot = LandPatrn.Pins(EaPin).Rot
        Next EaPin

        ' LandRef receives a snapshot of the final dimensions, taken after any trimming above.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        ' The build date is stored as a short date string in the current culture's format.
        LandPatrn.LandRef.BldDate = Now.ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        'Record Y2 landTime values
        Select Case ThisDoc.Calctype
            ' X2 and Y2 are recorded only for SO and SON (tab sized or pin 1 length) and for
            ' SOT223 (X2 only). Other types leave those LandRef fields as they are.
            Case CompType.SO, CompType.SON
                If ThisDoc.Comp.Misc.hasThermalTab Then
                    LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
                    'Update the land height
                    LandPatrn.Dimens.Y2 = TabY
                Else
                    ' Without a tab, Y2 is set to pin 1's length so LandRef carries it.
                    LandPatrn.Dimens.Y2 = Pin1Y
                End If
                LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
            Case CompType.SOT223
                LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        End Select

        ' Called only after every stack is built and every pin has its stack index.
        Call RetreiveStackNames()

        'Update Land Pattern name to include the bottom thermal pad if nec
        If ThisDoc.Comp.Misc.hasThermalTab And ThisDoc.Comp.Misc.addThermalToLandPatternName Then
            'inset the thermal pattern name with the SigPos+1 thermal width/length
            j = LandPatrn.Pins(ThisDoc.Comp.Pins.SigPos + 1).iStk
            ' The stack of pin SigPos + 1 is taken as the thermal pad, and its stack name is
            ' appended to the land name, after eSufx.
            ThisDoc.plb.land = ThisDoc.plb.land & LandPatrn.PadStacks(j).Name
        End If
        ' The document's component, land and build names are copied onto LandPatrn last, so the
        ' name includes any thermal suffix.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub
End Module
