Option Strict Off
Option Explicit On

Imports System.Math
Imports LP_Misc
Imports LP_Wizard.Calculations
Imports LPCore.Data

Partial Module ModuleQuadCalc

    ' ----------------------------------------------
    ' SUB:          CalcCorner
    ' 
    ' Inputs:       none
    ' 
    ' Outputs:      Sets the land pattern dimensions from the best corner fit
    '               (C1, Y1, G1min, Z1max, C2, G2min, Z2max), the trim warnings,
    '               the half values, the courtyard extents (V1, V2, W, H),
    '               the toe, heel and side fillets, the pin locations and
    '               rotations, and the pad symbols.
    '
    ' Calls:        LP.CalcCorner, CanPadBeO, AssignPinNo, GetSymFromShape.
    ' ----------------------------------------------
    Public Sub CalcCorner()

        Dim VPin, HPin, altNePin, altNwPin As Integer

        Dim Temp As Integer

        Dim C2 As Double            ' X location of the current pad.
        Dim G2 As Double            ' Y location of the current pad.
        Dim dPitch As Double
        Dim negPitch As Double
        Dim Index As Integer
        Dim IsOblRect As Boolean

        ' The default corner radius is half the pad width X1, which gives fully rounded (oblong)
        ' pad ends. The checks below can override it, and the pad-shape check runs last, so it
        ' wins over the pin 1 setting.
        LP.cornerRad = LandPatrn.Dimens.halfX1

        If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect Then
            For Index = 0 To UBound(CornerPins)
                If ThisDoc.Comp.Pins.Pin1Loc = CornerPins(Index) Then
                    LP.cornerRad = ThisDoc.Proc.Setting.CornerRad
                    Exit For
                End If
            Next
        End If

        If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
            LP.cornerRad = ThisDoc.Proc.Setting.CornerRad
        ElseIf ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
            LP.cornerRad = 0
        End If

        LP.CalcCorner()

        ' With automatic pad shapes, switch to custom trimmed shapes and recalculate
        ' the corner when the pads can't be oblong.
		If (ThisDoc.Proc.Setting.PadShape = PadShape.Oblong Or ThisDoc.Proc.Setting.Pin1Shape = PadShape.Oblong) Then
			' This rewrites the document's shape settings to Custom, and the change persists.
			' Later runs will no longer see Auto, and the Auto tests below are false after it.
			LandPatrn.Warn.Trim4Obl = Not CanPadBeO(LP.x, LP.Best.y)
			If LandPatrn.Warn.Trim4Obl Then
				ThisDoc.Proc.Setting.PadShape = PadShape.Rect
				ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect
				LP.cornerRad = ThisDoc.Proc.Setting.CornerRad
				LP.CalcCorner()
			End If
		End If

        ' These results are copied only after the last LP.CalcCorner, so they reflect any
        ' recalculation with the trimmed shape.
        LandPatrn.Dimens.C1 = LP.Best.c1
        LandPatrn.Dimens.Y1 = LP.Best.y
        LandPatrn.Dimens.G1min = LP.Best.g1
        LandPatrn.Dimens.Z1max = LP.Best.z1
        LandPatrn.Dimens.C2 = LP.Best.c2
        LandPatrn.Dimens.G2min = LP.Best.g2
        LandPatrn.Dimens.Z2max = LP.Best.z2

        LandPatrn.Warn.Trim4G = LP.Basic.trim
        LandPatrn.Warn.Trim4Body = LP.Body.trim
        LandPatrn.Warn.Trim4Tab = LP.Tab.trim
        LandPatrn.Warn.Trim4Crnr = LP.Corner.trim

        LandPatrn.Dimens.Gmin = LP.gmin
        LandPatrn.Dimens.Gtmin = LP.gtmin
        LandPatrn.Dimens.GYmin = LP.gy

        'Set lists of components which are half of the lead values 
        LandPatrn.Dimens.halfC1 = Rounding.Round5(LandPatrn.Dimens.C1 / 2)
        LandPatrn.Dimens.halfC2 = Rounding.Round5(LandPatrn.Dimens.C2 / 2)
        LandPatrn.Dimens.halfY1 = Rounding.Round5(LandPatrn.Dimens.Y1 / 2)

        ' Half of the X2 component.
        LandPatrn.Dimens.halfX2 = Rounding.Round5(LandPatrn.Dimens.X2 / 2)
        ' Half of the Y2 component.
        LandPatrn.Dimens.halfY2 = Rounding.Round5(LandPatrn.Dimens.Y2 / 2)

        ' Gap between neighbouring pads of a row.
        LandPatrn.Dimens.GXmin = LandPatrn.Dimens.Pitch - LandPatrn.Dimens.X1
        ' This is the spacing between pads in a row; for example, pitch 0.5 and X1 0.3 give 0.2.
        LandPatrn.Dimens.GXmin = Rounding.RoundOff(LandPatrn.Dimens.GXmin, 0.01)


        '--------------------------------------------------
        ' Courtyard size - calculate V1 & V2
        '--------------------------------------------------
        ThisDoc.Comp.ErrCode = 240

        ' The courtyard spans whichever is larger, the body or the pad span, plus the courtyard
        ' excess on both sides. For example, Z1max 5.6 with CYX 0.25 gives 6.1 before rounding up
        ' to CyRnd.
        If ThisDoc.Comp.Dimens.A.max > LandPatrn.Dimens.Z1max Then
            ValueToRound = ThisDoc.Comp.Dimens.A.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z1max + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V1 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        If ThisDoc.Comp.Dimens.B.max > LandPatrn.Dimens.Z2max Then
            ValueToRound = ThisDoc.Comp.Dimens.B.max + 2 * ThisDoc.Proc.Goal.CYX
        Else
            ValueToRound = LandPatrn.Dimens.Z2max + 2 * ThisDoc.Proc.Goal.CYX
        End If
        LandPatrn.Dimens.V2 = Rounding.RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ' This is the X Width of what would be the Courtyard.  The Courtyard itself may not be set at this point
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1

        ' This is the Y Height of what would be the Courtyard.  The Courtyard itself may not be set at this point
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        ThisDoc.Comp.ErrCode = 250
        ' Calculate the toe, heel and side fillets.
        Select Case ThisDoc.Calctype
            Case CompType.PLC
                ThisDoc.Comp.ErrCode = 251

                ' C1 + Y1 is the outer pad span and C1 - Y1 the inner gap. For example, C1 5.0 and
                ' Y1 0.6 with L1.min 5.0 and OutsideTol 0.2 give a heel of (5.6 - 5.2) / 2 = 0.2.
                ' Each max adds half of its tolerance to the min.
                LandPatrn.Dimens.Heel.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + OutsideTol)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + OutsideTol / 2
                LandPatrn.Dimens.Toe.min = (ThisDoc.Comp.Dimens.S1.max - InsideTol - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + InsideTol / 2
                LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
                LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + SideTol / 2

            Case Else
                ThisDoc.Comp.ErrCode = 252
                ' Otherwise toe and heel are swapped relative to the equations above:
                LandPatrn.Dimens.Toe.min = (LandPatrn.Dimens.C1 + LandPatrn.Dimens.Y1 - (ThisDoc.Comp.Dimens.L1.min + OutsideTol)) / 2
                LandPatrn.Dimens.Toe.max = LandPatrn.Dimens.Toe.min + OutsideTol / 2
                LandPatrn.Dimens.Heel.min = (ThisDoc.Comp.Dimens.S1.max - InsideTol - (LandPatrn.Dimens.C1 - LandPatrn.Dimens.Y1)) / 2
                LandPatrn.Dimens.Heel.max = LandPatrn.Dimens.Heel.min + InsideTol / 2
                ' Sides are the same for QFN and PLC
                LandPatrn.Dimens.Side.min = (LandPatrn.Dimens.X1 - (ThisDoc.Comp.Dimens.W1.min + SideTol)) / 2
                LandPatrn.Dimens.Side.max = LandPatrn.Dimens.Side.min + SideTol / 2
        End Select

        ThisDoc.Comp.ErrCode = 260

        ' Rounding happens after both branches so either package type reports fillets on the 0.01
        ' grid.
        LandPatrn.Dimens.Toe.min = Rounding.RoundOff(LandPatrn.Dimens.Toe.min, 0.01)
        LandPatrn.Dimens.Toe.max = Rounding.RoundOff(LandPatrn.Dimens.Toe.max, 0.01)

        LandPatrn.Dimens.Heel.min = Rounding.RoundOff(LandPatrn.Dimens.Heel.min, 0.01)
        LandPatrn.Dimens.Heel.max = Rounding.RoundOff(LandPatrn.Dimens.Heel.max, 0.01)

        LandPatrn.Dimens.Side.min = Rounding.RoundOff(LandPatrn.Dimens.Side.min, 0.01)
        LandPatrn.Dimens.Side.max = Rounding.RoundOff(LandPatrn.Dimens.Side.max, 0.01)

        ThisDoc.Comp.ErrCode = 280
        dPitch = LandPatrn.Dimens.Pitch

        ThisDoc.Comp.ErrCode = 290
        negPitch = -dPitch

        ' Calculate the pin locations of the first row and of the opposite row.
        c2 = -LandPatrn.Dimens.halfC1
        ' The row starts at (B - 1) * pitch / 2 so it is centred on zero. For example, B 8 at
        ' pitch 0.5 runs from 1.75 down to -1.75. Each step is re-rounded so pitch steps don't
        ' drift.
        g2 = Rounding.Round5((ThisDoc.Comp.Pins.B - 1) * dPitch / 2)

        ' Pads wider than they are long get a 90 degree base rotation.
        If LandPatrn.Dimens.X1 > LandPatrn.Dimens.Y1 Then
            Temp = 90
        Else
            Temp = 0
        End If

        ' A value of 2 in any of the three shape settings turns on the per-row rotations below
        ' instead of the 0/90 swap.
        If ThisDoc.Proc.Setting.PadShape = 2 Or ThisDoc.Proc.Setting.Pin1Shape = 2 Or ThisDoc.Proc.Setting.AutoTrimShape = 2 Then
            IsOblRect = True
        Else
            IsOblRect = False
        End If

        'Row1
        For VPin = 1 To ThisDoc.Comp.Pins.B
            ' Pins 1 to B run down the row at -halfC1. Pin B + A + n is the point mirror of pin n,
            ' so numbering continues round the package. The pin array must already reach index 2 *
            ' (A + B).
            ThisDoc.Comp.Pins.Pin(VPin).Loc.X = c2
            ThisDoc.Comp.Pins.Pin(VPin).Loc.Y = g2
            ThisDoc.Comp.Pins.Pin(VPin).iStk = 0
            ThisDoc.Comp.Pins.Pin(VPin).Rot = Temp
            altNePin = ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + VPin
            ThisDoc.Comp.Pins.Pin(altNePin).Loc.X = -c2
            ThisDoc.Comp.Pins.Pin(altNePin).Loc.Y = -g2
            ThisDoc.Comp.Pins.Pin(altNePin).iStk = 0
            ThisDoc.Comp.Pins.Pin(altNePin).Rot = Temp
            If IsOblRect Then
                ' The mirrored row turns 180 degrees so an asymmetric pad faces the other way.
                ThisDoc.Comp.Pins.Pin(altNePin).Rot += 180
            End If
            g2 = Rounding.Round5(g2 - dPitch)
        Next VPin

        ' Calculate the left and right side pads

        c2 = -Rounding.Round5((ThisDoc.Comp.Pins.A - 1) * dPitch / 2)
        g2 = -LandPatrn.Dimens.halfC2
        For HPin = 1 To ThisDoc.Comp.Pins.A
            altNwPin = ThisDoc.Comp.Pins.B + HPin
            ThisDoc.Comp.Pins.Pin(altNwPin).Loc.X = c2
            ThisDoc.Comp.Pins.Pin(altNwPin).Loc.Y = g2
            ThisDoc.Comp.Pins.Pin(altNwPin).Rot = Temp
            If IsOblRect Then
                ' The left row is rotated 270 degrees
                ThisDoc.Comp.Pins.Pin(altNwPin).Rot += 270
            Else
                ' Without oblong/rect shapes, these rows just swap 0 and 90 because they run
                ' across the other rows.
                If ThisDoc.Comp.Pins.Pin(altNwPin).Rot < 90 Then
                    ThisDoc.Comp.Pins.Pin(altNwPin).Rot += 90
                Else
                    ThisDoc.Comp.Pins.Pin(altNwPin).Rot -= 90
                End If
            End If
            ThisDoc.Comp.Pins.Pin(altNwPin).iStk = 0
            altNwPin = 2 * ThisDoc.Comp.Pins.B + ThisDoc.Comp.Pins.A + HPin
            ThisDoc.Comp.Pins.Pin(altNwPin).Loc.X = -c2
            ThisDoc.Comp.Pins.Pin(altNwPin).Loc.Y = -g2
            ThisDoc.Comp.Pins.Pin(altNwPin).Rot = Temp

            If IsOblRect Then
                ThisDoc.Comp.Pins.Pin(altNwPin).Rot += 90
            Else
                If ThisDoc.Comp.Pins.Pin(altNwPin).Rot < 90 Then
                    ThisDoc.Comp.Pins.Pin(altNwPin).Rot += 90
                Else
                    ThisDoc.Comp.Pins.Pin(altNwPin).Rot -= 90
                End If
            End If

            ThisDoc.Comp.Pins.Pin(altNwPin).iStk = 0
            c2 = Rounding.Round5(c2 + dPitch)
        Next HPin

        ' The thermal tab pin.
        Temp = ThisDoc.Comp.Pins.SigPos
        ThisDoc.Comp.ErrCode = 300
        If ThisDoc.Comp.Misc.hasThermalTab Then
            Temp = Temp + 1
            ReDim Preserve ThisDoc.Comp.Pins.Pin(Temp)
            ' Index is reused here as the thermal pad rotation: 90 when the pad is taller than it
            ' is wide.
            If LandPatrn.Dimens.Y2 > LandPatrn.Dimens.X2 Then
                Index = 90
            Else
                Index = 0
            End If

            ThisDoc.Comp.Pins.Pin(Temp).Loc.X = 0
            ThisDoc.Comp.Pins.Pin(Temp).Loc.Y = 0
            ThisDoc.Comp.Pins.Pin(Temp).Rot = Index
        End If

        ThisDoc.Comp.Pins.TtlPos = Temp
        ThisDoc.Comp.ErrCode = 310

        ' Pin numbers are assigned only after TtlPos includes the thermal pad.
        AssignPinNo()
        ' This is cleared once before both symbol checks so that either of them can set it.
        LandPatrn.Warn.HasRndRect = False
        ' When an automatic shape was changed, the symbol follows the trim shape instead of the
        ' pad-shape setting.
        If LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.PadShape = PadShape.Oblong Then
            DfltSym = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape)
        Else
            DfltSym = GetSymFromShape(ThisDoc.Proc.Setting.PadShape)
        End If

        ' A plain rectangle becomes a rounded rectangle whenever a corner radius is in use.
        ' Without a radius, it becomes a square only on exact equality of X1 and Y1.
        If DfltSym = Shape.Rect.sym Then
            If LP.cornerRad > 0 Then
                LandPatrn.Warn.HasRndRect = True
                DfltSym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                DfltSym = Shape.Sqr.sym
            End If
        End If

        ThisDoc.Comp.ErrCode = 330
        If (LandPatrn.Warn.PadShapeChanged And ThisDoc.Proc.Setting.Pin1Shape = PadShape.Oblong) Then
            Pin1Sym = GetSymFromShape(ThisDoc.Proc.Setting.AutoTrimShape)
        Else
            Pin1Sym = GetSymFromShape(ThisDoc.Proc.Setting.Pin1Shape)
        End If

        If Pin1Sym = Shape.Rect.sym Then
            If LP.cornerRad > 0 Then
                LandPatrn.Warn.HasRndRect = True
                Pin1Sym = Shape.RndRect.sym
            ElseIf LandPatrn.Dimens.X1 = LandPatrn.Dimens.Y1 Then
                Pin1Sym = Shape.Sqr.sym
            End If
        End If

    End Sub


    ' ----------------------------------------------
    ' FUNC:         CalcGy4Rect
    ' 
    ' Purpose:      For 2 rectangular pads, calculate the gy-dimension,
    '               the distance between the corner of Pad A and
    '               the corner of Pad B.
    '
    ' Inputs:       coordinates of the "outer" corner of Padset A
    '               coordinates of the "inner" corner of Padset B
    ' 
    ' Calls:        none.
    ' ----------------------------------------------
    Public Function CalcGy4Rect(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double) As Double

        Dim d, e As Double

        ' This is the straight-line distance between the two corners; for example, offsets 0.3 and
        ' 0.4 give 0.5.
        d = Bx - Ax
        e = Ay - By

        CalcGy4Rect = Sqrt(d ^ 2 + e ^ 2)

    End Function

    ' ----------------------------------------------
    ' FUNC:         CalcGy4Obl
    ' 
    ' Inputs:       none
    ' 
    ' Calls:        none.
    ' ----------------------------------------------
    Public Function CalcGy4Obl() As Double

        Dim LowY2a, LowY2b, LowX1a, LowX1b As Double
        Dim dY1Ax, dX1Ay As Double    ' up-down/left-right axis values

        ' Find edges of pads A, B:

        LowY2a = LandPatrn.Dimens.Pitch * (ThisDoc.Comp.Pins.A - 1) / 2

        LowX1a = LandPatrn.Dimens.Pitch * (ThisDoc.Comp.Pins.B - 1) / 2

        ' Half of the inner gap plus half the pad width places the centre of the pad's rounded
        ' end.
        LowY2b = (LandPatrn.Dimens.G2min + LandPatrn.Dimens.X1) / 2

        LowX1b = (LandPatrn.Dimens.G1min + LandPatrn.Dimens.X1) / 2

        dY1Ax = LowX1b - LowY2a

        dX1Ay = LowY2b - LowX1a

        ' Subtracting X1 removes the two end radii (X1 / 2 each), leaving the edge-to-edge gap.
        ' For example, offsets 0.3 and 0.4 with X1 0.3 give 0.5 - 0.3 = 0.2.
        CalcGy4Obl = Sqrt(dY1Ax ^ 2 + dX1Ay ^ 2) - LandPatrn.Dimens.X1

    End Function

    ' ----------------------------------------------
    ' SUB:          UpdateQuadLayout
    ' 
    ' Purpose:      Clears the artworks, goals, component and dimension
    '               points of the land pattern, then updates pins and artwork.
    ' 
    ' Inputs:       none.
    '
    ' Calls:        UpdatePins, UpdateArt.
    ' ----------------------------------------------
    Public Sub UpdateQuadLayout()

        ' These are cleared first so the pins and artwork are rebuilt from empty lists.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        UpdatePins()
        UpdateArt()

    End Sub


    ' ----------------------------------------------
    ' FUNC:        GenerateLandPatternName
    ' 
    ' Purpose:     generates the land pattern's name
    '              from its characteristics.
    '
    ' Inputs:      CurrentDoc - the document to name.
    '
    ' Outputs:     returns the land pattern name.
    '
    ' Calls:        mm2c.
    ' ----------------------------------------------

    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String
        Dim NewName As String
        Dim sigPinsStr As String
        Dim ttlPinsStr As String
        Dim sigPosStr As String
        Dim ttlPosStr As String
        Dim reversePinName As String

        ' The "0" format writes whole numbers with no separators.
        sigPinsStr = CurrentDoc.Comp.Pins.SigTtl.ToString("0")
        ttlPinsStr = CurrentDoc.Comp.Pins.Ttl.ToString("0")
        sigPosStr = CurrentDoc.Comp.Pins.SigPos.ToString("0")
        ttlPosStr = CurrentDoc.Comp.Pins.TtlPos.ToString("0")

        ' Prefix of the land pattern.
        NewName = CurrentDoc.Comp.LandPrefix

        ' Pitch, then body size.
        NewName = NewName & Utilities.mm2c(LandPatrn.Dimens.Pitch) & "P"

        ' QFN names use the body size A x B, while others use the lead spans L1 x L2.
        If CurrentDoc.Calctype = CompType.QFN Then
            NewName = NewName & Utilities.mm2c(CurrentDoc.Comp.Dimens.A.nom)
            NewName = NewName & "X" & Utilities.mm2c(CurrentDoc.Comp.Dimens.B.nom)
        Else
            NewName = NewName & Utilities.mm2c(CurrentDoc.Comp.Dimens.L1.nom)
            NewName = NewName & "X" & Utilities.mm2c(CurrentDoc.Comp.Dimens.L2.nom)
        End If

        ' Include height after the body size if requested
        If CurrentDoc.HinName = True Then
            NewName = NewName & "X" & Utilities.mm2c(CurrentDoc.Comp.Dimens.H1.max)
        End If


        ' A pin order of 0 means the pins are reversed.
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then
            reversePinName = "R"
        Else
            reversePinName = ""
        End If

        ' Reversed pin order adds "R" right after the size, before the dash.
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then
            NewName = NewName & "R"
        End If

        NewName = NewName & "-"

        ' Append the pin counts according to the show type.
        Select Case CurrentDoc.Comp.Pins.ShowType
            ' Show type 1 gives total positions then signal pins, so 33 positions with 32 signal
            ' pins gives "33_32". Show type 2 reverses the order.
            Case 1
                NewName = NewName & ttlPosStr & "_" & sigPinsStr

            Case 2
                NewName = NewName & sigPinsStr & "_" & ttlPosStr

            Case Else
                NewName = NewName & ttlPosStr
        End Select

        NewName = NewName & CurrentDoc.eSufx

        ' If the component has a thermal tab that is to be named,
        '   append the name of the thermal pad's pad stack.
        If CurrentDoc.Comp.Misc.hasThermalTab = True And _
            CurrentDoc.Comp.Misc.addThermalToLandPatternName = True Then

            ' The thermal pad is looked up at SigPos + 1, the index where CalcCorner appends it.
            Dim BestPadStack As Integer = LandPatrn.Pins(1 + CurrentDoc.Comp.Pins.SigPos).iStk
            NewName = NewName & LandPatrn.PadStacks(BestPadStack).Name

        End If

        GenerateLandPatternName = NewName

    End Function


    ' ----------------------------------------------
    ' FUNC:        GenerateLandPatternDescryption
    ' 
    ' Purpose:     generates the land pattern's Description
    '              from its characteristics.
    '
    ' Inputs:      CurrentDoc - the document to describe.
    '
    ' Outputs:     returns the land pattern Description.
    '
    ' Calls:        mm2UnitDesc.
    ' ----------------------------------------------

    Private Function GenerateLandPatternDescryption(ByRef CurrentDoc As Globals.aDoc) As String
        Dim NewName As String
        Dim addStr As String
        Dim lastCommaOffset As Integer

        ' Prefix of the land pattern.
        NewName = CurrentDoc.Comp.LandPrefix & ","

        ' Write the Pitch to the Description.
        NewName = NewName & Utilities.mm2UnitDesc(LandPatrn.Dimens.Pitch) & " pitch,"

        ' The shape word compares nominal body sizes exactly, so any difference reads as "rect.".
        If CurrentDoc.Comp.Dimens.A.nom = CurrentDoc.Comp.Dimens.B.nom Then
            NewName = NewName & "square"
        Else
            NewName = NewName & "rect."
        End If

        ' Determine whether pin 1 is on the short dimension.
        If CurrentDoc.Calctype = CompType.QFN Then
            ' Equal body sides never get the pin 1 note. Otherwise, the note depends on pin 1's
            ' coordinate exactly matching the half row spacing of the relevant axis.
            Dim isY1Long As Boolean
            isY1Long = False
            If CurrentDoc.Comp.Dimens.A.nom < CurrentDoc.Comp.Dimens.B.nom Then
                If Abs(LandPatrn.Pins(1).Loc.Y) = LandPatrn.Dimens.halfC2 Then
                    isY1Long = True
                End If

            ElseIf CurrentDoc.Comp.Dimens.A.nom > CurrentDoc.Comp.Dimens.B.nom Then
                If Abs(LandPatrn.Pins(1).Loc.X) = LandPatrn.Dimens.halfC1 Then
                    isY1Long = True
                End If
            End If

            If isY1Long Then
                NewName = NewName & ",pin 1 on short dimension"
            End If
        End If

        ' The semicolon separates the package shape part from the pin count and body size part.
        NewName = NewName & ";"

        ' Determine the Signal Pin Total and write to Description.
        NewName = NewName & CurrentDoc.Comp.Pins.SigTtl.ToString("0") & " pin,"

        ' Determine the Body Dimens and write to Description.
        NewName = NewName & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " L X "
        NewName = NewName & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " W X "
        NewName = NewName & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H body"

        addStr = ""

        ' The bracketed list is added only when at least one of the three features is present.
        If CurrentDoc.Comp.Misc.hasThermalTab = True Or _
           CurrentDoc.Comp.Misc.PullBack = True Or _
                     CurrentDoc.Comp.Pins.PinOrder = 0 Then


            ' List pull back leads, thermal tab and reversed pins.
            addStr = " (w/"

            If CurrentDoc.Comp.Misc.PullBack = True Then
                addStr = addStr & "pullback leads,"
            End If

            If CurrentDoc.Comp.Misc.hasThermalTab = True Then
                addStr = addStr & "thermal tab,"
            End If

            ' A pin order of 0 means the pins are reversed.
            If CurrentDoc.Comp.Pins.PinOrder = 0 Then
                addStr = addStr & "reversed pins"
            End If

            ' Without reversed pins, the list ends in a comma. That comma is removed, so
            ' "(w/thermal tab," becomes "(w/thermal tab)".
            If addStr.EndsWith(",") Then
                lastCommaOffset = addStr.LastIndexOf(",")
                addStr = addStr.Remove(lastCommaOffset, 1)

            End If

            addStr = addStr & ")"

        End If

        NewName = NewName & addStr

        Return NewName

    End Function


End Module
