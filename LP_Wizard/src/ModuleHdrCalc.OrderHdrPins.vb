Option Explicit On

Imports LPCore
Imports LP_Misc

Partial Module ModuleHdrCalc

    'outline origin adjustment to ctr of ea pin Col from core
    ''' <summary>
    ''' One entry of a drawing view: its position and whether any shown pin lies on it.
    ''' </summary>
    Structure sHdrPin
        Dim loc As Double
        Dim show As Boolean
    End Structure

    '****************************************************************************
    Private Sub SetMinMax(ByVal Loc As LPCore.Data.Structures.sLoc, ByRef Min As LPCore.Data.Structures.sLoc, ByRef max As LPCore.Data.Structures.sLoc)
        ' Expects Min and max already seeded from a point. ElseIf lets one coordinate move only
        ' one bound, which holds as long as Min stays at or below max.
        If Loc.X < Min.X Then
            Min.X = Loc.X
        ElseIf Loc.X > max.X Then
            max.X = Loc.X
        End If
        If Loc.Y < Min.Y Then
            Min.Y = Loc.Y
        ElseIf Loc.Y > max.Y Then
            max.Y = Loc.Y
        End If
    End Sub

    '****************************************************************************
    Private Sub OrderHdrPins() 'order calculation

        Dim X As Double        'X coor of pin location
        Dim Y As Double        'Y coor of pin location
        Dim nCols As Integer    'no. of colums 2 render
        Dim I As Integer
        Dim C As Integer
        Dim R As Integer
        Dim N As Integer        'multiplier
        Dim M As Integer        'no. of pin cols 2 render
        Dim Even As Boolean   'indicates row no is even
        Dim Inc As Integer      'innner increment value
        Dim Otr As Integer      'outer increment value
        Dim VctnPd As Double    'vetical centerline padange
        Dim HztlPd As Double    'horizont centerline padange
        Dim ColOffset As Double 'odd pin col physical ofset
        Dim IC As Integer
        Dim ic2 As Integer
        Dim pinnme As String

        ic2 = 0
        IC = 0

        'set no. of rows & cols to render
        nCols = ThisDoc.Comp.Pins.Col + ThisDoc.Comp.Pins.OsPin
        M = ThisDoc.Comp.Pins.Col

        'set last signal pin position
        ThisDoc.Comp.Pins.SigPos = 0
        'cycle through rows
        For R = 1 To ThisDoc.Comp.Pins.Row
            'is this an even row number
            If nIsEven(R) Then
                ' Even rows carry the OsPin extra pins and odd rows only Col, e.g. Row=3, Col=4,
                ' OsPin=1 gives 4+5+4 = 13. The total sizes Pin(), which is then used from index
                ' 1.
                ThisDoc.Comp.Pins.SigPos += nCols
            Else
                ThisDoc.Comp.Pins.SigPos += M
            End If
        Next
        'set total no. of pins
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
        'initialize pin array
        ReDim ThisDoc.Comp.Pins.Pin(ThisDoc.Comp.Pins.SigPos)

        'CODE FOR ALPHANUMERIC

        I = 1
        If ThisDoc.Comp.Pins.AlphaNum = 1 Then
            'populate pin names
            IC = 0
            IC2 = 0
            For R = 1 To ThisDoc.Comp.Pins.Row
                'is this an even row number
                IC = IC + 1
                If IC > 20 Then ' change to 26 if you want the entire alphabet. use straight 26.
                    IC = 1
                    IC2 = IC2 + 1
                End If

                ' Row prefix: IC counts rows 1 to 20, then wraps and advances IC2, so row 21 gets
                ' str_GAAlpha(1) behind str_GAAlpha(1). Every pin in the row starts with this same
                ' prefix.
                pinnme = Globals.str_GAAlpha(IC2) & Globals.str_GAAlpha(IC)

                If nIsEven(R) Then
                    N = nCols
                Else
                    'set multiplier for odd rows
                    N = M
                End If

                'increment across cols
                For C = 1 To N
                    ThisDoc.Comp.Pins.Pin(I).Name = pinnme
                    I += 1
                Next 'C
            Next
        Else
            'populate pin names
            For I = 1 To ThisDoc.Comp.Pins.SigPos
                ' Names start as Nothing so the later &= I.ToString leaves only the number, since
                ' VB string concatenation treats Nothing as empty.
                ThisDoc.Comp.Pins.Pin(I).Name = Nothing
            Next
        End If

        'determine pin padding
        LandPatrn.Dimens.C1 = Rounding.Round5((ThisDoc.Comp.Pins.Col - 1) * ThisDoc.Comp.Dimens.PitchCol)
        LandPatrn.Dimens.C2 = Rounding.Round5((ThisDoc.Comp.Pins.Row - 1) * ThisDoc.Comp.Dimens.PitchRow)
        ' Half spans put the pattern centre at 0,0, e.g. Col=10 at pitch 2.54 gives C1 = 22.86 and
        ' halfC1 = 11.43.
        LandPatrn.Dimens.halfC1 = LandPatrn.Dimens.C1 / 2
        LandPatrn.Dimens.halfC2 = LandPatrn.Dimens.C2 / 2
        'using pin order set origin and increment
        Select Case ThisDoc.Comp.Pins.PinOrder
            ' Otr sets the sign of each row step in Y, and Inc the sign of each column step in X.
            ' PinOrder -1 matches no case, so X, Y, Inc and Otr stay 0.
            Case 0, 2, 4, 9, 15, 19     'row >> Col, order alphanum
                Otr = 1
                Inc = 1
                ' OriginAdj.X is negated in the module field itself, not in a local copy, so the
                ' sign the left-start orders give it stays in place for the origin offset below.
                OriginAdj.X = -OriginAdj.X
                X = -LandPatrn.Dimens.halfC1 + OriginAdj.X
                Y = -LandPatrn.Dimens.halfC2
            Case 1, 5, 10, 12, 16   'row << Col, order reverse alphanum
                Otr = 1
                Inc = -1
                X = LandPatrn.Dimens.halfC1 + OriginAdj.X  'use right end ctr for orig
                Y = -LandPatrn.Dimens.halfC2
            Case 6, 11, 14, 18  'row << Col, order reverse alphanum
                Otr = -1
                Inc = -1
                X = LandPatrn.Dimens.halfC1 + OriginAdj.X  'use right end ctr for orig
                Y = LandPatrn.Dimens.halfC2
            Case 3, 7, 8, 13, 17        'row >> Col, order reverse alphanum
                Otr = -1
                Inc = 1
                OriginAdj.X = -OriginAdj.X
                X = -LandPatrn.Dimens.halfC1 + OriginAdj.X
                Y = LandPatrn.Dimens.halfC2
        End Select

        If ThisDoc.Proc.Setting.Origin = Origin.Centroid Then
            LandPatrn.OriginOffset.X = 0
            LandPatrn.OriginOffset.Y = 0
        Else
            ' With a corner origin the offset is the distance from the pattern centre to the start
            ' pin, e.g. Inc=1, halfC1=11.43, OriginAdj.X=0 gives 11.43. X and Y then reset so the
            ' start pin lands on 0,0.
            LandPatrn.OriginOffset.X = Rounding.Round5(Inc * LandPatrn.Dimens.halfC1 - OriginAdj.X)
            LandPatrn.OriginOffset.Y = Otr * LandPatrn.Dimens.halfC2
            X = 0
            Y = 0
        End If

        'initialize pin count
        I = 1
        'initialize column offset
        ColOffset = Nothing
        ' ColOffset is the X shift of even rows. Nothing makes it 0, so types not listed here,
        ' such as HDR, get no stagger.
        Select Case Globals.CalcType
            Case Globals.CompType.GEN, Globals.CompType.SHDR, Globals.CompType.DIN, Globals.CompType.DSUB, Globals.CompType.RJ, Globals.CompType.SMA, Globals.CompType.USB
                ColOffset = ThisDoc.Comp.Dimens.W1.nom
        End Select
        'signment pin locations base upon pin order
        Select Case ThisDoc.Comp.Pins.PinOrder
            'single row single pin pin order raw
            Case -1
                VctnPd = X
                HztlPd = Y
                ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                ThisDoc.Comp.Pins.Pin(I).Name &= I.ToString
                ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                ThisDoc.Comp.Pins.Pin(I).bShow = True
                '

            Case 2, 3, 4, 5, 6, 7     ' outer loop increments by col (Col mode)
                'switch Odd Col pin polarity
                Select Case ThisDoc.Comp.Pins.PinOrder
                    ' Orders 5 and 6 move the even-row stagger to the other side.
                    Case 5, 6
                        ColOffset = -ColOffset
                End Select
                '
                VctnPd = X
                ' The column loop runs to the larger count so both odd and even rows are covered.
                If M > nCols Then N = M Else N = nCols
                For C = 1 To N      'outer increment accross Cols
                    HztlPd = Y
                    For R = 1 To ThisDoc.Comp.Pins.Row
                        'determine if Even Col
                        Even = nIsEven(R)
                        If Even Then
                            ' A skipped row slot still advances HztlPd at the label but not I, so
                            ' row spacing holds while no pin number is used up.
                            If C > nCols Then GoTo skipcolincrement
                            ThisDoc.Comp.Pins.Pin(I).Loc.X = Rounding.Round5(VctnPd + ColOffset)
                        Else
                            If C > M Then GoTo skipcolincrement
                            ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                        End If
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                        ThisDoc.Comp.Pins.Pin(I).Name &= I.ToString
                        ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                        ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                        ThisDoc.Comp.Pins.Pin(I).bShow = True
                        '
                        I += 1
                        'increment down rows by physical val
skipcolincrement:       HztlPd = Rounding.Round5(HztlPd + Otr * ThisDoc.Comp.Dimens.PitchRow)
                    Next 'R
                    'increment accross cols by physical val
                    VctnPd = Rounding.Round5(VctnPd + Inc * ThisDoc.Comp.Dimens.PitchCol)
                Next 'C
            Case 0, 1, 8, 9, 10, 11   ' outer loop increments by row (Row mode)
                'switch odd column polarity
                Select Case ThisDoc.Comp.Pins.PinOrder
                    ' Orders 1, 10 and 11 move the even-row stagger to the other side.
                    Case 1, 10, 11
                        ColOffset = -ColOffset
                End Select

                HztlPd = Y
                For R = 1 To ThisDoc.Comp.Pins.Row
                    'determine if Even Row
                    Even = nIsEven(R)
                    If nIsEven(R) Then
                        N = nCols
                    Else
                        N = M
                    End If
                    'initial Pkg padding is orig (begin vertically center on the first column)
                    VctnPd = X
                    'cycle thru Cols
                    For C = 1 To N
                        'denotes left most pin on row when Rev=false
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                        'if Even row then denotes right most pin on row
                        If Even Then ThisDoc.Comp.Pins.Pin(I).Loc.X = Rounding.Round5(ThisDoc.Comp.Pins.Pin(I).Loc.X + ColOffset)
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                        'if alpahnum is false then renumber pins in seq
                        If ThisDoc.Comp.Pins.AlphaNum = 1 Then
                            ' Alphanumeric name is the row prefix plus the column number within
                            ' that row, not the running index I.
                            ThisDoc.Comp.Pins.Pin(I).Name &= C.ToString 'append Col val to end of row 'A'
                        Else
                            ThisDoc.Comp.Pins.Pin(I).Name = I.ToString
                        End If
                        ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                        ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                        ThisDoc.Comp.Pins.Pin(I).bShow = True
                        'increment across cols by physical val
                        VctnPd = Rounding.Round5(VctnPd + Inc * ThisDoc.Comp.Dimens.PitchCol)
                        I += 1
                    Next 'C
                    'increment down rows by physical val
                    HztlPd = Rounding.Round5(HztlPd + Otr * ThisDoc.Comp.Dimens.PitchRow)
                Next 'R
            ' Reached by orders 12 to 19 and any other value not listed above.
            Case Else

                'set offset values so that at the top of Col pin 1 is x-origin
                'set internal offset values
                Select Case ThisDoc.Comp.Pins.PinOrder
                    Case 12, 14, 16, 18
                        ColOffset = -ColOffset
                End Select
                '
                VctnPd = X
                HztlPd = Y
                'check for 2 row maj. Col pattern common to header std
                If ThisDoc.Comp.Pins.Row = 2 And ThisDoc.Comp.Pins.PinOrder < 16 Then
                    'pattern only applies to alternating pitch vert patterns
                    'render first col
                    For C = 1 To M
                        ' Two-row orders below 16: the first row holds M pins stepping by Inc.
                        ' Names here are plain indices and replace any row prefix.
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                        ThisDoc.Comp.Pins.Pin(I).Name = I.ToString
                        ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                        ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                        ThisDoc.Comp.Pins.Pin(I).bShow = True
                        VctnPd = Rounding.Round5(VctnPd + Inc * ThisDoc.Comp.Dimens.PitchCol)
                        I += 1
                    Next 'C 1st Col
                    'place vert offset
                    VctnPd = ThisDoc.Comp.Pins.Pin(I - 1).Loc.X
                    ' The second row starts under the last first-row pin and steps back with -Inc,
                    ' so numbering turns at the end like a U: pin M and pin M+1 sit one row apart,
                    ' shifted only by ColOffset.
                    HztlPd = Rounding.Round5(HztlPd + Otr * ThisDoc.Comp.Dimens.PitchRow)
                    'render second Col
                    For C = 1 To nCols
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = Rounding.Round5(VctnPd + ColOffset)
                        ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                        ThisDoc.Comp.Pins.Pin(I).Name = I.ToString
                        ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                        ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                        ThisDoc.Comp.Pins.Pin(I).bShow = True
                        VctnPd = Rounding.Round5(VctnPd + (-Inc) * ThisDoc.Comp.Dimens.PitchCol)
                        I += 1
                    Next 'C 2nd Col
                    ' Skips the general two-column walk below.
                    GoTo exitpinassign
                End If
                '
                For R = 1 To ThisDoc.Comp.Pins.Row
                    'determine if Even Row
                    Even = nIsEven(R)
                    ' General path: one pin per row down the first column, then one per row back
                    ' up the second, so this branch places 2 × Row pins.
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                    If Even Then
                        'denotes left most pin on row when Rev=false
                        ThisDoc.Comp.Pins.Pin(I).Loc.X = Rounding.Round5(ThisDoc.Comp.Pins.Pin(I).Loc.X + ColOffset)
                        'if Even row then denotes right most pin on row
                    End If
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                    ThisDoc.Comp.Pins.Pin(I).Name = I.ToString
                    ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                    ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                    ThisDoc.Comp.Pins.Pin(I).bShow = True
                    'increment down rows by physical val
                    HztlPd = Rounding.Round5(HztlPd + Otr * ThisDoc.Comp.Dimens.PitchRow)
                    I += 1
                Next 'R 1st Col
                '
                'place horiz offset
                VctnPd = Rounding.Round5(VctnPd + Inc * ThisDoc.Comp.Dimens.PitchCol) + ColOffset
                ' The second column starts level with the last pin placed and walks back with
                ' -Otr.
                HztlPd = ThisDoc.Comp.Pins.Pin(I - 1).Loc.Y ' to reset vertical position for 2nd col
                For R = 1 To ThisDoc.Comp.Pins.Row
                    'determine if Even Row
                    Even = nIsEven(R)
                    ThisDoc.Comp.Pins.Pin(I).Loc.X = VctnPd
                    'if Even row then denotes right most pin on row
                    If Even Then ThisDoc.Comp.Pins.Pin(I).Loc.X = Rounding.Round5(ThisDoc.Comp.Pins.Pin(I).Loc.X - ColOffset)
                    ThisDoc.Comp.Pins.Pin(I).Loc.Y = HztlPd
                    ThisDoc.Comp.Pins.Pin(I).Name = I.ToString
                    ThisDoc.Comp.Pins.Pin(I).Hole.DX = LandPatrn.Dimens.DX1
                    ThisDoc.Comp.Pins.Pin(I).Hole.Plate = True
                    ThisDoc.Comp.Pins.Pin(I).bShow = True
                    'increment down rows by physical val
                    HztlPd = Rounding.Round5(HztlPd + (-Otr) * ThisDoc.Comp.Dimens.PitchRow)
                    I += 1
                Next 'R 2nd Col
        End Select

exitpinassign:

        ' NegativeInfinity marks unset. The first pin seeds all four bounds, and with no pins all
        ' four keep NegativeInfinity.
        LeftPosX = System.Double.NegativeInfinity
        RightPosX = System.Double.NegativeInfinity
        TopRowY = System.Double.NegativeInfinity
        BotRowY = System.Double.NegativeInfinity
        For I = 1 To ThisDoc.Comp.Pins.SigPos
            ' TopRowY ends as the largest Y and BotRowY as the smallest.
            If TopRowY = System.Double.NegativeInfinity Or ThisDoc.Comp.Pins.Pin(I).Loc.Y > TopRowY Then
                TopRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
            End If
            If BotRowY = System.Double.NegativeInfinity Or ThisDoc.Comp.Pins.Pin(I).Loc.Y < BotRowY Then
                BotRowY = ThisDoc.Comp.Pins.Pin(I).Loc.Y
            End If
            If LeftPosX = System.Double.NegativeInfinity Or ThisDoc.Comp.Pins.Pin(I).Loc.X < LeftPosX Then
                LeftPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
            End If
            If RightPosX = System.Double.NegativeInfinity Or ThisDoc.Comp.Pins.Pin(I).Loc.X > RightPosX Then
                RightPosX = ThisDoc.Comp.Pins.Pin(I).Loc.X
            End If
        Next I

    End Sub
    ''' <summary>
    ''' Copies pin positions into LandPatrn, applies the show type, counts shown pins in SigTtl and
    ''' fills the side, front and top view tables.
    ''' </summary>
    Public Sub AssignHdrPinNo()

        Dim R As Integer
        Dim C As Integer
        Dim I As Integer
        Dim X As Double
        Dim Y As Double
        Dim MaxCnt As Integer
        Dim StartIdx As Integer

        ' TtlPos equals SigPos as set by OrderHdrPins, which also sets TopRowY and LeftPosX used
        ' below, so it must run first.
        MaxCnt = ThisDoc.Comp.Pins.TtlPos 'pin no + os pin
        ReDim LandPatrn.Pins(MaxCnt)

        Try
            ' A single-pin order copies only index 1 and is always shown.
            If ThisDoc.Comp.Pins.PinOrder = -1 Then 'single

                StartIdx = 1
                Calculations.Copy2LP(ThisDoc.Comp.Pins.Pin(StartIdx), LandPatrn.Pins(StartIdx))
                ThisDoc.Comp.Pins.SigTtl = 1
                LandPatrn.Pins(StartIdx).bShow = True
                LandPatrn.Pins(StartIdx).iShow = 0

                LandPatrn.Pins(StartIdx).Map = StartIdx
                LandPatrn.Pins(StartIdx).Name = ThisDoc.Comp.Pins.Pin(StartIdx).Name.ToString
            Else
                'copy pins as long as actvie pins
                For I = 1 To ThisDoc.Comp.Pins.SigPos
                    Calculations.Copy2LP(ThisDoc.Comp.Pins.Pin(I), LandPatrn.Pins(I))

                    'set bshow flag accordings to type of pin
                    If ThisDoc.Comp.Pins.ShowType = ShowType.Show Then
                        ' With no pattern every pin is shown, whatever its own flag.
                        LandPatrn.Pins(I).bShow = True
                    Else
                        LandPatrn.Pins(I).bShow = ThisDoc.Comp.Pins.Pin(I).bShow
                    End If

                    LandPatrn.Pins(I).Map = I
                Next

                C = 1
                ' SigTtl counts only pins left shown, and Ttl takes the same value.
                ThisDoc.Comp.Pins.SigTtl = 0
                For I = 1 To ThisDoc.Comp.Pins.SigPos
                    LandPatrn.Pins(I).Name = ThisDoc.Comp.Pins.Pin(I).Name.ToString
                    Select Case ThisDoc.Comp.Pins.ShowType
                        'pin active flag has to be defined based on another pin for Din Spec B (LP03)
                        Case ShowType.Delete
                            If LandPatrn.Pins(I).bShow Then
                                LandPatrn.Pins(I).iShow = ShowType.Show
                                ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigTtl + 1
                            Else
                                LandPatrn.Pins(I).iShow = ShowType.Delete
                                ' A hidden pin loses its name and hole here. In the BOTH_PAD case
                                ' below it keeps its name.
                                LandPatrn.Pins(I).Name = Nothing
                                LandPatrn.Pins(I).Hole.DX = 0
                                LandPatrn.Pins(I).Hole.DY = 0
                                LandPatrn.Pins(I).Hole.Plate = False
                            End If
                        Case ShowType.Hide
                            If LandPatrn.Pins(I).bShow Then
                                LandPatrn.Pins(I).iShow = ShowType.Show
                                ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigTtl + 1
                            Else
                                LandPatrn.Pins(I).iShow = ShowType.Hide
                                LandPatrn.Pins(I).Hole.DX = 0
                                LandPatrn.Pins(I).Hole.DY = 0
                                LandPatrn.Pins(I).Hole.Plate = False
                            End If
                        Case Else
                            LandPatrn.Pins(I).iShow = 0
                            ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigTtl + 1
                    End Select
                Next
            End If
            ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.SigTtl
            ReDim SideViewRows(ThisDoc.Comp.Pins.Row)
            ReDim FrontViewPos(ThisDoc.Comp.Pins.Col)
            ReDim TopViewPos(ThisDoc.Comp.Pins.Col)
            ' Rows are walked from the top down by PitchRow, so SideViewRows(1) is the highest
            ' row.
            Y = TopRowY
            For R = 1 To ThisDoc.Comp.Pins.Row
                SideViewRows(R).loc = Y
                SideViewRows(R).show = False
                For I = 1 To UBound(LandPatrn.Pins)
                    ' Pins are matched by exact Double equality, so a row is found only when
                    ' stepping by PitchRow from TopRowY through Round5 gives the same value as the
                    ' pin's rounded Y.
                    If LandPatrn.Pins(I).Loc.Y = Y And LandPatrn.Pins(I).bShow Then
                        SideViewRows(R).show = True
                        Exit For
                    End If
                Next I
                Y = Rounding.Round5(Y - ThisDoc.Comp.Dimens.PitchRow)
            Next R
            X = LeftPosX
            For C = 1 To ThisDoc.Comp.Pins.Col
                FrontViewPos(C).loc = X
                FrontViewPos(C).show = False
                'see if there is at least one pin show on this column
                For R = 1 To ThisDoc.Comp.Pins.Row
                    Y = TopRowY
                    For I = 1 To UBound(LandPatrn.Pins)
                        If LandPatrn.Pins(I).Loc.X = X And LandPatrn.Pins(I).bShow Then
                            FrontViewPos(C).show = True
                            Exit For
                        End If
                    Next I
                Next R
                X = Rounding.Round5(X + ThisDoc.Comp.Dimens.PitchCol)
            Next C
            X = LeftPosX
            For C = 1 To ThisDoc.Comp.Pins.Col
                Y = TopRowY
                TopViewPos(C).show = False
                'see if there is at least one pin show on this column
                For R = 1 To ThisDoc.Comp.Pins.Row
                    For I = 1 To UBound(LandPatrn.Pins)
                        If LandPatrn.Pins(I).Loc.X = X And LandPatrn.Pins(I).Loc.Y = Y And LandPatrn.Pins(I).bShow Then
                            TopViewPos(C).show = True
                            ' loc holds the Y of the topmost shown pin in the column. If a column
                            ' has none, loc keeps the 0 from ReDim.
                            TopViewPos(C).loc = Y
                            Exit For
                        End If
                    Next I
                    If TopViewPos(C).show Then Exit For
                    Y = Rounding.Round5(Y - ThisDoc.Comp.Dimens.PitchRow)
                Next R
                X = Rounding.Round5(X + ThisDoc.Comp.Dimens.PitchCol)
            Next C
        Catch ex As Exception
            ' An exception leaves the view tables and LandPatrn.Pins only partly filled.
            ReportExceptionCatched(ex)
        End Try
    End Sub

    '****************************************************************************
    Public Sub UpdateHdrLayout()

        ' Earlier artwork, goals and dimension points are dropped before rebuilding, and the
        ' origin offset is taken back from LPOriginOffset.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing
        LandPatrn.OriginOffset.X = LPOriginOffset.X
        LandPatrn.OriginOffset.Y = LPOriginOffset.Y

        UpdateHdrPins()

        ' Types not listed get no artwork call.
        Select Case Globals.CalcType
            Case Globals.CompType.GEN, Globals.CompType.SHDR, Globals.CompType.DIN, Globals.CompType.DSUB, Globals.CompType.RJ, Globals.CompType.SMA, Globals.CompType.USB
                UpdateGenericArt()
            Case Globals.CompType.HDR
                UpdateHdrArt()
        End Select

    End Sub

    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String

        GenerateLandPatternName = ""
        Select Case Globals.CalcType

            Case Globals.CompType.DSUB

                GenerateLandPatternName = "DB_"
                If (CurrentDoc.Comp.Misc.MountStyle And 1) > 0 Then
                    GenerateLandPatternName &= "HD_"
                End If
                If (CurrentDoc.Comp.Misc.MountStyle And 2) = 0 Then
                    GenerateLandPatternName &= "RA"
                Else
                    GenerateLandPatternName &= "V"
                End If
                GenerateLandPatternName &= "_"
                ' DSUB example: MountStyle=3 with order 8 and 15 pins gives "DB_HD_V_P-15". Bit 1
                ' adds HD_, and bit 2 picks V over RA.
                If CurrentDoc.Comp.Pins.PinOrder = 8 Then
                    GenerateLandPatternName &= "P"
                Else
                    GenerateLandPatternName &= "R"
                End If
                GenerateLandPatternName &= "-" & CurrentDoc.Comp.Pins.SigPos.ToString
            ' DIN and SMA match no inner case and return an empty name, as GEN does.
            Case Globals.CompType.GEN, Globals.CompType.DIN, Globals.CompType.RJ, Globals.CompType.SMA
                Select Case Globals.CalcType
                    Case Globals.CompType.GEN
                        GenerateLandPatternName = ""
                    Case Globals.CompType.RJ
                        GenerateLandPatternName = "RJ_"
                        ' RJ and USB read ThisDoc rather than CurrentDoc, so their names follow
                        ' the active document whichever doc is passed.
                        If ThisDoc.Comp.Misc.MountStyle = MountStyle.RtAngle Then
                            GenerateLandPatternName &= "RA"
                        Else
                            GenerateLandPatternName &= "V"
                        End If
                        GenerateLandPatternName &= "-" & ThisDoc.Comp.Pins.SigPos.ToString
                End Select
            Case Globals.CompType.HDR, Globals.CompType.SHDR
                '<lib prefix>+<mount style>+<pin count>+W+<pad spacing W>+P+<pad spacing P>[+_+<pad spacing P>]+_+<Row cnt>+X+<Col cnt>
                GenerateLandPatternName = CurrentDoc.Comp.LandPrefix
                If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Then
                    GenerateLandPatternName &= "V"
                Else
                    GenerateLandPatternName &= "RA"
                End If
                ' Uses SigTtl, the shown pin count, so AssignHdrPinNo must run before this.
                GenerateLandPatternName &= CurrentDoc.Comp.Pins.SigTtl.ToString
                GenerateLandPatternName &= "W" & mm2c(CurrentDoc.Comp.Dimens.d2.nom)
                GenerateLandPatternName &= "P" & mm2c(CurrentDoc.Comp.Dimens.PitchRow)
                ' Column pitch is added only when it differs from row pitch.
                If CurrentDoc.Comp.Dimens.PitchRow <> CurrentDoc.Comp.Dimens.PitchCol Then
                    GenerateLandPatternName &= "_" & mm2c(CurrentDoc.Comp.Dimens.PitchCol)
                End If
                GenerateLandPatternName &= "_" & CurrentDoc.Comp.Pins.Row.ToString
                GenerateLandPatternName &= "X" & CurrentDoc.Comp.Pins.Col.ToString & "_"
                GenerateLandPatternName &= mm2c(CurrentDoc.Comp.Dimens.A.nom) & "X"
                GenerateLandPatternName &= mm2c(CurrentDoc.Comp.Dimens.B.nom)
                ' The height term is T1.nom + H1.max for vertical mounts and SHDR, and B.nom again
                ' otherwise.
                If CurrentDoc.HinName Then
                    If CurrentDoc.Comp.Misc.MountStyle = MountStyle.Vert Or Globals.CalcType = Globals.CompType.SHDR Then
                        GenerateLandPatternName &= "X" & mm2c(CurrentDoc.Comp.Dimens.T1.nom + CurrentDoc.Comp.Dimens.H1.max)
                    Else
                        GenerateLandPatternName &= "X" & mm2c(CurrentDoc.Comp.Dimens.B.nom)
                    End If
                End If
                GenerateLandPatternName &= CurrentDoc.fSufx
            Case Globals.CompType.USB
                GenerateLandPatternName = "USB"
                If ThisDoc.Comp.Misc.BodyStyle = 0 Then
                    GenerateLandPatternName &= "A"
                Else
                    GenerateLandPatternName &= "B"
                End If
        End Select

    End Function

End Module
