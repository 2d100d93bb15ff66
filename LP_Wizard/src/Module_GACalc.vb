Option Strict Off
Option Explicit On

Imports LPCore
Imports LPCore.Data.Structures
Imports LP_Misc

''' <summary>
''' Grid-array land pattern calculation. Calculate_GA computes the values, Assign_GAPinNo copies the
''' pins, and Update_GALayout builds the pads, artwork and dimensions. Module fields carry state
''' between these calls, so they must run in that order.
''' </summary>
Module Module_GACalc
    Private BallSweep As Double
    ''' <summary>
    ''' Angle in degrees used both for K.min and for the drawn ball arcs, so changing it changes
    ''' both.
    ''' </summary>
    Private BallAng As Double = 55
    ''' <summary>
    ''' Shared scratch value; every use assigns it before reading.
    ''' </summary>
    Private ValueToRound As Double
    Private polsize As Double
    ''' <summary>
    ''' SilkRef is set in Calculate_GA and read by UpdateArt when the silk text is placed.
    ''' </summary>
    Private SilkRef As sRect
    Private AssyRef As sRect
    Public Sub Calculate_GA()

        'Current settings. By default, MC on LP_ConstNum will create [CSP\BGA] 
        ThisDoc.Comp.LandPrefix = ThisDoc.Calctype
        ThisDoc.Comp.LogicFamily = ThisDoc.Calctype

        'Different for CGA and BGA
        ' find the nominal part size in both directions
        ThisDoc.Comp.Dimens.A.nom = CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)     'find the nominal part size in width direction
        ThisDoc.Comp.Dimens.B.nom = CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)     'find the nominal part size in length direction
        ThisDoc.Comp.Dimens.A.half = CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.half = CalcHalf(ThisDoc.Comp.Dimens.B.nom)

        ValueToRound = 2 * ThisDoc.Proc.Setting.XYrnd
        ' CornerRadius is twice XYrnd, and it is later used as the rounding step for C1 and C2.
        ' Changing one changes the other.
        ThisDoc.Proc.Setting.CornerRadius = Rounding.Round5(ValueToRound)        'Corner radius

        ThisDoc.Proc.iEnv = 0 'Set Enveloppe to Nominal/Typ.

        ' Because Calculate_GA forces Pin1Loc to 1, CreateAsyOtl always takes its top-left case on
        ' this path.
        ThisDoc.Comp.Pins.PinOrder = 1 'Force A1 Numbering pattern   [CSP \BGA]
        ThisDoc.Comp.Pins.Pin1Loc = 1       'Force Pin 1 position [CSP \BGA]

        ' Everything below writes into this fresh structure.
        LandPatrn = New sLandPat 'Do a reset

        ClearWarnings() 'Clear any warning message


        Dim temppitch As Double
        Dim numalpha As Integer
        Dim alphanum As Integer
        Dim PinNoCnter As Integer
        Dim Row As Integer
        Dim Col As Integer
        Dim Pin1X As Double
        Dim Pin1Y As Double


        Dim PinVal As String
        'The following generates the Level B data

        'Calculate Row positions for Pin 1 , 2 ...
        'based on Centreline placement

        If ThisDoc.Calctype = CompType.LGA Then
            ' LGA only pitch (no ball placement)
            ThisDoc.Comp.Dimens.K.min = 0.1 'Make sure to have a K for plotting purpose
            ' Fiducials are never placed for LGA, because UpdatePins checks this flag.
            ThisDoc.Comp.Misc.Fid = False
        ElseIf ThisDoc.Calctype = CompType.BGA Then
            ' K dimensions (i.e. Solder joints, clearance between ball and bearing surface/PCB)
            Dim tmp As Double = Math.Sin(D2R(90 - BallAng))
            Dim halfball As Double = ThisDoc.Comp.Dimens.Ball.nom / 2.0#        'get the ball radius
            ThisDoc.Comp.Dimens.K.min = halfball + halfball * tmp
            'Get the complementory ball angle and ball sweep angle
            BallSweep = 360.0# - 2.0# * BallAng
        End If

        ThisDoc.Comp.Pins.PinPol = 0            'Force Vertical numbering pattern [CSP\BGA]

        'Calculate the height of the lead and enveloppe
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        ' For LGA this adds the fixed 0.1 K.
        LandPatrn.Dimens.VE = ThisDoc.Comp.Dimens.H1.max + ThisDoc.Comp.Dimens.K.min

        'Calculate the pad's size limited by the pitch
        If ThisDoc.Comp.Dimens.PitchRow < ThisDoc.Comp.Dimens.PitchCol Then
            ' The tighter of the two pitches limits the pad, because the same X1 is used in both
            ' directions.
            temppitch = ThisDoc.Comp.Dimens.PitchRow
        Else
            temppitch = ThisDoc.Comp.Dimens.PitchCol
        End If

        'calculate the pad's size depending on 'LEAD_VARIATION'
        Dim Adjust As Double = ThisDoc.Comp.Dimens.Ball.nom * (0.01 * ThisDoc.Proc.Setting.BallAdj)
        ' BallAdj is a percentage of the nominal ball. For example, a 0.50 ball with BallAdj 20
        ' gives Adjust 0.10 and a nominal land of 0.60 before rounding.
        LandPatrn.Dimens.MatlCond.nom = RoundOff(ThisDoc.Comp.Dimens.Ball.nom + Adjust, ThisDoc.Proc.Setting.XYrnd)

        'BGA uses nominal value + extra (input percentage of ball size by user)
        If CalcType = CompType.CGA Then
            LandPatrn.Dimens.MatlCond.max = LandPatrn.Dimens.MatlCond.nom + 2 * ThisDoc.Proc.Setting.LandVar.plus
        Else '[BGA,LGA]
            LandPatrn.Dimens.MatlCond.max = LandPatrn.Dimens.MatlCond.nom + ThisDoc.Proc.Setting.LandVar.plus
        End If

        ' LandVar.minus is added, so a negative value shrinks the land. Only MatlCond.max feeds X1
        ' below.
        LandPatrn.Dimens.MatlCond.min = LandPatrn.Dimens.MatlCond.nom + ThisDoc.Proc.Setting.LandVar.minus

        'determine the Land Pad size based on the rule box input deleting prior the rounding value
        ValueToRound = LandPatrn.Dimens.MatlCond.max
        LandPatrn.Dimens.X1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        'determine if physical pad size too large to fit pitch
        If temppitch - LandPatrn.Dimens.X1 < ThisDoc.Rule.minG Then
            ' The pad is trimmed whenever the gap to its neighbour at the tighter pitch falls
            ' below minG. For example, pitch 0.5 and minG 0.2 limit X1 to about 0.3 before
            ' rounding.
            LandPatrn.Warn.TrimPphy = True
            ValueToRound = temppitch - ThisDoc.Rule.minG        'force minimum gap size
            LandPatrn.Dimens.X1 = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd) 'then round
        Else
            LandPatrn.Warn.TrimPphy = False
        End If

        If LandPatrn.Dimens.X1 <= 0 Then
            ' A pad that would be zero or negative is forced to 0.01 and flagged as an error. The
            ' trim warning is cleared because the error already covers it.
            LandPatrn.Dimens.X1 = 0.01        'cannot be zero or negative, keep space between PADs
            LandPatrn.Err.ZeroPad = True    ' Set true
            LandPatrn.Warn.TrimPphy = False    ' true here but not needed to show the warning in this case
        End If

        ' Lands are symmetric, so Y1 always equals X1.
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1

        'determines the physical width or length gap (Gmin & Gmax)
        '---------------------------------------------------------------
        ValueToRound = temppitch - LandPatrn.Dimens.X1
        ' The gap is measured at the tighter pitch.
        LandPatrn.Dimens.G1min = Round5(ValueToRound)
        LandPatrn.Dimens.GXmin = LandPatrn.Dimens.G1min

        'calculate the courtyard dimensions of C1 and C2
        ValueToRound = ThisDoc.Comp.Dimens.PitchCol * (ThisDoc.Comp.Pins.Col - 1)
        ' C1 is the centre-to-centre span of the outer columns. For example, 10 columns at 0.8
        ' give 7.2. A single column gives 0.
        LandPatrn.Dimens.C1 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)

        ValueToRound = ThisDoc.Comp.Dimens.PitchRow * (ThisDoc.Comp.Pins.Row - 1)
        LandPatrn.Dimens.C2 = RoundOff(ValueToRound, ThisDoc.Proc.Setting.CornerRadius)
        LandPatrn.Dimens.halfC1 = CalcHalf(LandPatrn.Dimens.C1)
        LandPatrn.Dimens.halfC2 = CalcHalf(LandPatrn.Dimens.C2)
        LandPatrn.Dimens.halfX1 = CalcHalf(LandPatrn.Dimens.X1)


        'Select Package size to use for Silk screen reference
        Select Case ThisDoc.Draft.SilkMap
            ' 0 selects maximum, 2 minimum, and any other value nominal. CreateAsyOtl uses the
            ' same mapping for AssyMap.
            Case 0 'Package Max Size
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max

            Case 2 'Package Min Size
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min

            Case Else 'Package Nominal Size (case 1 & others)
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom

        End Select

        'The following generates the Level C data
        '-----------------------------------------
        Dim tmpsmyh As Double        'Y height value or square of side value for Milimeter or Mils respectively

        'we add the silkscreen line and ...
        'the nominal width or the courtyard and the diagonal
        tmpsmyh = ThisDoc.Draft.SilkLn + 2 * ThisDoc.Rule.Silk2Pad
        ' R1 = C1 + X1 + silk line + 2·Silk2Pad, and it is never less than the reference body
        ' width. For example, 7.2 + 0.45 + 0.12 + 0.2 = 7.97, which becomes 8.0 against an 8.0
        ' body, before RoundUp.
        LandPatrn.Dimens.R1 = LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1 + tmpsmyh

        If LandPatrn.Dimens.R1 < SilkRef.size.W Then
            ValueToRound = SilkRef.size.W
        Else
            ValueToRound = LandPatrn.Dimens.R1
        End If

        LandPatrn.Dimens.R1 = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

        '----------------------------------------------------------------
        '   Calculate SilkScreen Height (R2) based on the R1 rule
        '   R2 = C2+X1+SYH+2*SY2PAD, where SYH = Silk line width
        LandPatrn.Dimens.R2 = LandPatrn.Dimens.C2 + LandPatrn.Dimens.X1 + tmpsmyh

        If LandPatrn.Dimens.R2 < SilkRef.size.H Then
            ValueToRound = SilkRef.size.H
        Else
            ValueToRound = LandPatrn.Dimens.R2
        End If

        LandPatrn.Dimens.R2 = RoundUp(ValueToRound, ThisDoc.Draft.SilkRnd)

        '----------------------------------------------------------------
        '   The courtyard placement should be at least greater or equal
        '   to the package MAX size
        ValueToRound = ThisDoc.Comp.Dimens.A.max + 2.0# * ThisDoc.Proc.Setting.CYX
        ' The courtyard starts from the maximum body plus CYX on each side. UpdateArt later
        ' enlarges it to the silkscreen size, but only when a silk line is drawn.
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        ValueToRound = ThisDoc.Comp.Dimens.B.max + 2.0# * ThisDoc.Proc.Setting.CYX
        LandPatrn.Dimens.V2 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)

        '----------------------------------------------------------------
        '   All Patterns place the Pin 1 at the center of the part
        '   Calculate the center of the Row one and col. one pad which will
        '     be used to calculate the position of the other pins
        ' X Form Pin-1


        Pin1X = -((ThisDoc.Comp.Pins.Col - 1) * ThisDoc.Comp.Dimens.PitchCol) / 2.0#
        ' The grid is centred on the origin with pin 1 at the top left. For example, 10 columns at
        ' 0.8 pitch put the first column at X = −3.6, and 8 rows at 1.0 put the first row at Y =
        ' +3.5.
        Pin1Y = (((ThisDoc.Comp.Pins.Row - 1) * ThisDoc.Comp.Dimens.PitchRow) / 2.0#)

        '-------------------------------------------------------------
        'Pin Numbering
        'Set the prefix, suffix and number loop for all cases first
        'Set the base Alpha.
        CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))

        numalpha = 0
        alphanum = 0
        PinNoCnter = 1

        ' If pin 1 is number 1 then we should revere the col loop until we get to the 
        ' same col but without reversing the row loop.

        If ThisDoc.Comp.Pins.AlphaNum = 1 Then         'numbering scheme depends on last row is A1 etc.

            ' With AlphaNum = 1, letters follow the columns and the number is the row. Otherwise
            ' letters follow the rows and the number is the column. Neither loop resizes Pins.Pin,
            ' so it must already hold Row·Col entries from index 1.
            For Row = 1 To ThisDoc.Comp.Pins.Row
                ' Both counters restart on every row because here the letters index the columns.
                numalpha = 0
                alphanum = 0
                For Col = 1 To ThisDoc.Comp.Pins.Col
                    'set the prefix for each A## to AA100, AA99 ... instead of A100, B99.
                    numalpha = numalpha + 1
                    ' numalpha runs 1 to 20 and wraps, and each wrap steps alphanum. The first 20
                    ' labels therefore use str_GAAlpha(0) as prefix, and the 21st starts again at
                    ' str_GAAlpha(1) with prefix str_GAAlpha(1).
                    If numalpha > 20 Then
                        numalpha = 1
                        alphanum = alphanum + 1
                    End If

                    PinVal = str_GAAlpha(alphanum) + str_GAAlpha(numalpha) ' PinVal & Row added

                    ' The name is the column letters followed by the row number, for example A1 to
                    ' T1 across row 1.
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Name = PinVal & Row.ToString()

                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.X = Pin1X
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.Y = Pin1Y
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).iStk = 0
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Rot = 0
                    PinNoCnter = PinNoCnter + 1

                    ' Pins are stored row by row, from the top row down and left to right within a
                    ' row. Each step is passed through Round5 so repeated pitch additions do not
                    ' drift. The dimension code depends on this order: Pin(Col) is the right end
                    ' of the top row, and Pin(SigPos) is the last pin written.
                    Pin1X = Rounding.Round5(Pin1X + ThisDoc.Comp.Dimens.PitchCol)

                Next Col
                Pin1X = -(Rounding.Round5(((ThisDoc.Comp.Pins.Col - 1) * ThisDoc.Comp.Dimens.PitchCol) / 2.0#))
                Pin1Y = Rounding.Round5(Pin1Y - ThisDoc.Comp.Dimens.PitchRow)

            Next Row
        Else

            numalpha = 0
            alphanum = 0

            For Row = 1 To ThisDoc.Comp.Pins.Row
                'set the prefix for each A## to AA100, AA99 ... instead of A100, B99.
                numalpha = numalpha + 1
                If numalpha > 20 Then
                    numalpha = 1
                    alphanum = alphanum + 1
                End If

                PinVal = str_GAAlpha(alphanum) + str_GAAlpha(numalpha)

                For Col = 1 To ThisDoc.Comp.Pins.Col

                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Name = PinVal & Col.ToString

                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.X = Pin1X
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.Y = Pin1Y
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).iStk = 0
                    ThisDoc.Comp.Pins.Pin(PinNoCnter).Rot = 0

                    PinNoCnter = PinNoCnter + 1
                    Pin1X = Rounding.Round5(Pin1X + ThisDoc.Comp.Dimens.PitchCol)

                Next Col
                Pin1X = -(Rounding.Round5(((ThisDoc.Comp.Pins.Col - 1) * ThisDoc.Comp.Dimens.PitchCol) / 2.0#))
                Pin1Y = Rounding.Round5(Pin1Y - ThisDoc.Comp.Dimens.PitchRow)
            Next Row
        End If

        'Check if thermal tab is selected and show it if it is. Use position variable counter PinNoCnter
        PinNoCnter = ThisDoc.Comp.Pins.SigPos
        ' The tab always takes index SigPos + 1, whatever the loop counter reached. TtlPos is then
        ' SigPos or SigPos + 1.
        If ThisDoc.Comp.Misc.hasThermalTab Then        'shield or thermal tab
            PinNoCnter = PinNoCnter + 1

            ' Preserve keeps the signal pins already written while adding the tab slot.
            ReDim Preserve ThisDoc.Comp.Pins.Pin(PinNoCnter)   'set where the last pad will start
            ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.X = 0    'set the x loc. at the centroid
            ThisDoc.Comp.Pins.Pin(PinNoCnter).Loc.Y = 0    'set the y loc

            ThisDoc.Comp.Pins.Pin(PinNoCnter).iStk = 2    'set as the shield pad
            ThisDoc.Comp.Pins.Pin(PinNoCnter).Rot = 0       'no rotation for centered terminal
        End If

        ThisDoc.Comp.Pins.TtlPos = PinNoCnter

        Assign_GAPinNo()        'Create a Landpattern()
        Update_GALayout()        'Update the Thumbnail view, XY coor. & pads type

    End Sub
    ''' <summary>
    ''' Copies the signal pins and the optional tab from ThisDoc into LandPatrn and counts the
    ''' visible ones.
    ''' </summary>
    Public Sub Assign_GAPinNo()

        Dim PinCntr As Integer
        Dim PinShow As Integer
        ' Slots run from 0 to TtlPos, but the loops fill only from index 1. Index 0 keeps default
        ' values.
        ReDim LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos)

        'Generate the Landpattern Data Structure for pins
        Try 'copy to landpatrn
            For PinCntr = 1 To ThisDoc.Comp.Pins.SigPos       'didn't change with ALIGN pins for now
                LandPatrn.Pins(PinCntr).loc.X = ThisDoc.Comp.Pins.Pin(PinCntr).Loc.X
                LandPatrn.Pins(PinCntr).loc.Y = ThisDoc.Comp.Pins.Pin(PinCntr).Loc.Y
                LandPatrn.Pins(PinCntr).Rot = ThisDoc.Comp.Pins.Pin(PinCntr).Rot

                LandPatrn.Pins(PinCntr).bShow = ThisDoc.Comp.Pins.Pin(PinCntr).bShow 'Status used for selected pin to be show
                ' iShow is the inverse of bShow: 1 for hidden and 0 for shown.
                If LandPatrn.Pins(PinCntr).bShow = False Then
                    LandPatrn.Pins(PinCntr).iShow = 1
                Else
                    LandPatrn.Pins(PinCntr).iShow = 0
                End If
                LandPatrn.Pins(PinCntr).Name = ThisDoc.Comp.Pins.Pin(PinCntr).Name
                LandPatrn.Pins(PinCntr).Map = PinCntr
            Next PinCntr

            'find the single pad size about the centroid
            PinShow = 1
            ThisDoc.Comp.Pins.SigTtl = 0
            For PinCntr = 1 To ThisDoc.Comp.Pins.SigPos       'didn't change with ALIGN pins for now
                ' Only the first pass sees PinShow = 1, so pin 1 alone gets iStk 1 and every other
                ' pin gets 0. After the loop PinShow equals SigPos + 1, and the thermal tab below
                ' uses that as its name.
                If PinShow = 1 Then
                    LandPatrn.Pins(PinCntr).iStk = 1
                Else
                    LandPatrn.Pins(PinCntr).iStk = 0
                End If

                PinShow = PinShow + 1

                If LandPatrn.Pins(PinCntr).bShow Then ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigTtl + 1

            Next PinCntr
            ' SigTtl counts only shown pins, so the name and description report visible pins. The
            ' tab adds one to Ttl but not to SigTtl.
            ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.SigTtl        'Total pins includes thermal tab only

            If ThisDoc.Comp.Misc.hasThermalTab Then
                ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.Ttl + 1
                'add the Shield info
                PinCntr = ThisDoc.Comp.Pins.SigPos + 1
                LandPatrn.Pins(PinCntr).loc.X = ThisDoc.Comp.Pins.Pin(PinCntr).Loc.X
                LandPatrn.Pins(PinCntr).loc.Y = ThisDoc.Comp.Pins.Pin(PinCntr).Loc.Y
                LandPatrn.Pins(PinCntr).Name = PinShow.ToString("0")
                LandPatrn.Pins(PinCntr).iStk = ThisDoc.Comp.Pins.Pin(PinCntr).iStk   'IStk = 2
                LandPatrn.Pins(PinCntr).Rot = ThisDoc.Comp.Pins.Pin(PinCntr).Rot
                LandPatrn.Pins(PinCntr).bShow = True
            End If
        Catch ex As Exception
            ' The exception is reported and not rethrown, so LandPatrn.Pins may be left partly
            ' filled.
            ReportExceptionCatched(ex)
        End Try

    End Sub


    Public Sub Update_GALayout()

        ' Later steps grow these arrays with ReDim Preserve. Clearing them first stops a
        ' recalculation from appending onto the previous drawing.
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        ' UpdatePins runs first because the artwork reads R1, R2 and pin 1 from LandPatrn.
        ' Fiducials are placed from R1 and R2 there.
        UpdatePins()
        UpdateArt()

    End Sub

    'Create the Land Pattern Name
    Private Function GenerateLandPatternName(ByRef CurrentDoc As aDoc) As String

        ' The name reads prefix, visible pin count, termination letter, column pitch, an optional
        ' X and row pitch, then P, columns X rows, _, body A X B, then optional height, R and
        ' suffix. Height is H1.max·100 with no decimals, so 1.2 gives 120.
        Dim ColCnt As String
        Dim RowCnt As String

        Dim ColPtchfmt As String
        Dim RowPtchfmt As String

        RowPtchfmt = mm2c(CurrentDoc.Comp.Dimens.PitchRow)    'convert the Row Pitch to mm & then to Character for metric and inches.
        ColPtchfmt = mm2c(CurrentDoc.Comp.Dimens.PitchCol)    'convert the Column Pitch to mm & then to Character for metric and inches.

        RowCnt = CurrentDoc.Comp.Pins.Row.ToString("0")        'generate the Number of Rows as characters
        ColCnt = CurrentDoc.Comp.Pins.Col.ToString("0")        'generate the Number of Columns as characters

        GenerateLandPatternName = ""            'Clear the Land pattern text first

        With CurrentDoc
            If CompType.CGA = CurrentDoc.Calctype Then
                'The name has its own algorithm
                Dim mySGA As New CGA_Namings()
                Dim TrmnType As String

                If CurrentDoc.Comp.Misc.LeadShp = 0 Then
                    TrmnType = "C" 'Col. Column
                Else
                    TrmnType = "S" 'staggering
                End If

                ' CGA names always carry the height, whereas the other types add it only when
                ' HinName is set.
                GenerateLandPatternName = mySGA.LandPatternName(CurrentDoc.Comp.Pins.SigTtl, TrmnType, ColPtchfmt, ColCnt, RowCnt, mm2c(CurrentDoc.Comp.Dimens.A.nom), mm2c(CurrentDoc.Comp.Dimens.B.nom), RoundOff(100 * CurrentDoc.Comp.Dimens.H1.max, 1).ToString("0"))
            Else
                'Set a constant first
                'IPC - 7351B pg 4-3, start with a P for the QFP, change to C for a Leadless

                '-------------------------------------------------------------------
                'PREFIX:
                GenerateLandPatternName = CurrentDoc.Comp.LandPrefix

                'Insert the pin count in the land pattern text
                GenerateLandPatternName = GenerateLandPatternName & CurrentDoc.Comp.Pins.SigTtl.ToString("0")

                'Set the type of Termination C(olumn one) or S(taggered)
                Select Case CurrentDoc.Calctype
                    Case CompType.LGA
                        If CurrentDoc.Comp.Misc.LeadShp = 0 Then
                            GenerateLandPatternName = GenerateLandPatternName & "C" 'Col. Column
                        Else
                            GenerateLandPatternName = GenerateLandPatternName & "S" 'staggering
                        End If
                    Case Else
                        If CurrentDoc.Comp.Misc.BGABallType = 0 Then
                            GenerateLandPatternName = GenerateLandPatternName & "C"
                        Else
                            GenerateLandPatternName = GenerateLandPatternName & "N"
                        End If
                End Select

                'add ball pitch value
                GenerateLandPatternName = GenerateLandPatternName & ColPtchfmt


                'Add the Row Pitch only for a rectangular shape
                '-----------------------------------------------
                If CurrentDoc.Comp.Dimens.PitchRow <> CurrentDoc.Comp.Dimens.PitchCol Then
                    ' The name compares the raw pitches, while the description compares the
                    ' formatted ones. Pitches that differ below the formatting resolution
                    ' therefore add the row pitch to the name only.
                    GenerateLandPatternName = GenerateLandPatternName & "X" & RowPtchfmt
                End If

                'Insert the Column and Row counts
                '--------------------------------
                GenerateLandPatternName = GenerateLandPatternName & "P" 'pitch
                GenerateLandPatternName = GenerateLandPatternName & ColCnt & "X" & RowCnt


                'Add the package size
                '---------------------
                GenerateLandPatternName = GenerateLandPatternName & "_" & mm2c(CurrentDoc.Comp.Dimens.A.nom)
                GenerateLandPatternName = GenerateLandPatternName & "X" & mm2c(CurrentDoc.Comp.Dimens.B.nom)

                If CurrentDoc.HinName Then 'add Height
                    GenerateLandPatternName = GenerateLandPatternName & "X" & RoundOff(100 * CurrentDoc.Comp.Dimens.H1.max, 1).ToString("0")
                End If

                If CurrentDoc.Comp.Pins.AlphaNum = 1 Then
                    GenerateLandPatternName = GenerateLandPatternName & "R"
                End If

                If CurrentDoc.iEnv = 3 Then
                    GenerateLandPatternName = GenerateLandPatternName & CurrentDoc.eSufx
                End If

            End If
        End With

    End Function

    Private Sub UpdatePins()

        ' Name and description are rebuilt only while PCBL.comp is empty; otherwise the stored plb
        ' text is kept.
        Dim locn As Integer

        'Update PL
        If PCBL.comp = "" Then
            Dim pins As String
            Dim Row As String
            Dim Col As String
            Dim PitchCo As String
            Dim pitchro As String

            pins = ThisDoc.Comp.Pins.SigTtl.ToString("0")
            pitchro = mm2c(ThisDoc.Comp.Dimens.PitchRow)
            PitchCo = mm2c(ThisDoc.Comp.Dimens.PitchCol)
            Row = ThisDoc.Comp.Pins.Row.ToString("0")
            Col = ThisDoc.Comp.Pins.Col.ToString("0")

            'Redo the Column, Row and pad sizes

            ThisDoc.plb.desc = ThisDoc.Comp.LandPrefix

            ThisDoc.plb.desc = ThisDoc.plb.desc & "," & mm2UnitDesc(ThisDoc.Comp.Dimens.PitchCol)

            ' The description can read, for example, "BGA,<pitch> pitch,square;100 pin,10 columns
            ' X 10 rows,<A> X <B> X <H> H".
            If pitchro = PitchCo Then
                ThisDoc.plb.desc = ThisDoc.plb.desc & " pitch"
            Else
                ThisDoc.plb.desc = ThisDoc.plb.desc & "  col. pitch X "
                ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.PitchRow) & " row pitch"
            End If

            If ThisDoc.Comp.Dimens.A.nom = ThisDoc.Comp.Dimens.B.nom Then
                ThisDoc.plb.desc = ThisDoc.plb.desc & ",square;"
            Else
                ThisDoc.plb.desc = ThisDoc.plb.desc & ",rect.;"
            End If

            ThisDoc.plb.desc = ThisDoc.plb.desc & pins & " pin,"
            ThisDoc.plb.desc = ThisDoc.plb.desc & Col & " columns X "

            ThisDoc.plb.desc = ThisDoc.plb.desc & Row & " rows,"

            ThisDoc.plb.desc = ThisDoc.plb.desc & mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom)
            ThisDoc.plb.desc = ThisDoc.plb.desc & " X " & mm2UnitDesc(ThisDoc.Comp.Dimens.B.nom)

            ThisDoc.plb.desc = ThisDoc.plb.desc & " X " & mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) & " H"
            If ThisDoc.Comp.Misc.hasThermalTab = True Or ThisDoc.Comp.Pins.AlphaNum = 1 Then

                ThisDoc.plb.desc = ThisDoc.plb.desc & " (w/"

                If ThisDoc.Comp.Misc.hasThermalTab = True Then
                    ThisDoc.plb.desc = ThisDoc.plb.desc & "thermal tab,"
                End If

                If ThisDoc.Comp.Pins.AlphaNum = 1 Then
                    ThisDoc.plb.desc = ThisDoc.plb.desc & "reversed pins"
                End If

                ' With only the tab present the text ends in a comma, which is removed, giving "
                ' (w/thermal tab)".
                If ThisDoc.plb.desc.EndsWith(",") Then
                    locn = ThisDoc.plb.desc.LastIndexOf(",")
                    ThisDoc.plb.desc = ThisDoc.plb.desc.Remove(locn, 1)
                End If

                ThisDoc.plb.desc = ThisDoc.plb.desc & ")"
            End If

            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)

            'Save the name of pattern here
            If CompType.CGA <> ThisDoc.Calctype Then
                ' CGA patterns skip AsgnAttribs.
                AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
            End If

        End If

        locn = 0
        LandPatrn.PadStacks = New List(Of sPadstack)
        LandPatrn.PadStacks.Add(New sPadstack())

        'Update pad stack
        'Update the LandPattern() - Pin Structure

        'Set the pad shape to circle or Square
        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA
                If ThisDoc.Comp.Misc.LeadShp = 1 Then
                    ' For CGA and LGA, LeadShp 1 gives square pads. BGA lands are always round.
                    LandPatrn.PadStacks(locn).Sym = Shape.Sqr.sym

                Else
                    LandPatrn.PadStacks(locn).Sym = Shape.Circ.sym 'Set the PAD to be circular
                End If
            Case Else 'BGA
                LandPatrn.PadStacks(locn).Sym = Shape.Circ.sym 'Set the PAD to be circular
        End Select

        ' One X1 by X1 stack serves every pin.
        CreateSMPadstack(locn, LandPatrn.Dimens.X1, LandPatrn.Dimens.X1, False, 0.0#, 0, False)

        ReDim LandPatrn.LandRef.Stacks(locn)
        LandPatrn.LandRef.Stacks(locn).Pins = "dflt"
        LandPatrn.LandRef.Stacks(locn).Name = LandPatrn.PadStacks(locn).Name
        LandPatrn.LandRef.Stacks(locn).Sym = LandPatrn.PadStacks(locn).Sym

        'Make sure iStk is always assigned to 0
        For locn = 0 To UBound(LandPatrn.Pins)
            ' This runs after Assign_GAPinNo, so it overwrites the iStk values set there,
            ' including the tab's 2. Every pin then refers to PadStacks(0).
            LandPatrn.Pins(locn).iStk = 0
        Next locn

        If ThisDoc.Comp.Misc.Fid Then
            Dim FiducialKpOutMask As Double
            Dim Fld As sLoc

            FiducialKpOutMask = (UsrPref.Draft.SilkLn + 2.0# * UsrPref.Rule.Silk2Pad) + UsrPref.Fiducial.KpOut
            ValueToRound = -1 * ((LandPatrn.Dimens.R1 + FiducialKpOutMask) / 2)
            ' Two fiducials are placed: the first at the lower left outside R1 and R2, then its
            ' mirror through the origin at the upper right. The offset reads UsrPref, not ThisDoc.
            Fld.X = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            ValueToRound = -1 * ((LandPatrn.Dimens.R2 + FiducialKpOutMask) / 2)
            Fld.Y = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

            locn = 0
            ReDim LandPatrn.Fiducials(locn)
            AddFiducial(locn, Fld)
            'Mirror it on the other side
            Fld.X = -Fld.X
            Fld.Y = -Fld.Y
            '----------------
            locn = 1
            AddFiducial(locn, Fld)

            LandPatrn.LandRef.FidName = LandPatrn.Fiducials(0).StkName
            'Set the fiducial stack up here

        Else
            ThisDoc.Comp.Misc.Fid = False
            LandPatrn.Fiducials = Nothing
        End If

        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = Now.ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.Y1 = LandPatrn.Dimens.Y1
        LandPatrn.LandRef.X2 = LandPatrn.Dimens.X2
        LandPatrn.LandRef.Y2 = LandPatrn.Dimens.Y2
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2

        'Save the Padstack assignement for the csv exports
        RetreiveStackNames()

        'Update the name of the Component in csv
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld

    End Sub

    Private Sub UpdateArt()

        ' polsize is 1.0 for metric units, otherwise 1.27 mm (0.05 in). It sizes the silk polarity
        ' triangle and its fit test.
        If ThisDoc.Unit = iUnit.Milimeters Or ThisDoc.Unit = iUnit.Micrometers Then
            polsize = 1.0#             ' 1mm
        Else
            polsize = 1.27             ' .05
        End If

        If ThisDoc.Draft.BdyOtl > 0.0# Then 'Package outline
            Add3DOtl()
        End If

        ' CreateAsyOtl sets AssyRef, so it must run before AddAsyText. When no assembly line is
        ' drawn, AssyRef keeps its earlier value.
        If ThisDoc.Draft.AsyLn > 0.0# Then 'Assembly Outline
            CreateAsyOtl()
        End If

        If ThisDoc.Draft.AssyTxt.Hmax > 0.0# Then '==Create the Assembly Text
            AddAsyText(AssyRef.size.W, AssyRef.size.H)
        End If

        AddGoals() 'Create a set of goals for the pattern

        If 0 < ThisDoc.Draft.SilkTxt.H Then '== Create the Silkscreen Text 
            AddSilkText(SilkRef.size.W, SilkRef.size.H)
        End If

        If 0.0# < ThisDoc.Draft.SilkLn Then '== Create the silkscreen
            If ThisDoc.Comp.Misc.hasThermalTab = True Then
            Else
                Add_GANoTab()
            End If

            ' This must come before Xtents is taken from V1 and V2 below. With SilkLn at 0 the
            ' courtyard stays at body max + 2·CYX even if R1 is larger.
            If LandPatrn.Dimens.V1 <= LandPatrn.Dimens.R1 Then
                LandPatrn.Dimens.V1 = LandPatrn.Dimens.R1
            End If
            If LandPatrn.Dimens.V2 <= LandPatrn.Dimens.R2 Then
                LandPatrn.Dimens.V2 = LandPatrn.Dimens.R2
            End If
        End If

        'Add the courtyard here
        If ThisDoc.Draft.CyLn > 0.0# Then        'place the courtyard
            AddCY(ThisDoc.Draft.XonCY)
        End If

        ' Extents use the final V1 and V2, after any silkscreen enlargement.
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1
        LandPatrn.Xtents.H = LandPatrn.Dimens.V2

        AddCompFront()
        AddCompSide()
        AddCompTop()
        AddLandDimens()
        ThisDoc.Comp.ErrCode = 0
    End Sub

    Private Sub AddLandDimens()
        Dim idimx As Integer
        Dim tmp1 As Double

        ' The C1 dimension runs along the top edge of the first-row pads, from pin 1 to Pin(Col).
        Dim TmpOffset As Double = (LandPatrn.Pins(1).loc.Y + (LandPatrn.Dimens.X1 / 2.0#))

        idimx = Artwork.GetDimArtSize()        ' add one new element
        ReDim Preserve LandPatrn.DimPts(idimx)
        LandPatrn.DimPts(idimx).iLyr = 0
        LandPatrn.DimPts(idimx).View = DimMod.Top
        LandPatrn.DimPts(idimx).PtA.X = LandPatrn.Pins(1).loc.X
        LandPatrn.DimPts(idimx).PtA.Y = TmpOffset
        LandPatrn.DimPts(idimx).PtB.X = LandPatrn.Pins(ThisDoc.Comp.Pins.Col).loc.X
        LandPatrn.DimPts(idimx).PtB.Y = TmpOffset
        LandPatrn.DimPts(idimx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(idimx).Offset = DimMod.Dn
        LandPatrn.DimPts(idimx).Extend = DimMod.Lt
        LandPatrn.DimPts(idimx).Orient = DimMod.H
        LandPatrn.DimPts(idimx).Value = "C1"

        'Top view C2
        tmp1 = LandPatrn.Pins(ThisDoc.Comp.Pins.Col).loc.X + (LandPatrn.Dimens.X1 / 2.0#)

        idimx = Artwork.GetDimArtSize()        ' add one new element
        ReDim Preserve LandPatrn.DimPts(idimx)
        LandPatrn.DimPts(idimx).iLyr = 0
        LandPatrn.DimPts(idimx).View = DimMod.Top
        LandPatrn.DimPts(idimx).PtA.X = tmp1
        ' This spans from the last pin's row up to row 1, which relies on the row-by-row fill
        ' order.
        LandPatrn.DimPts(idimx).PtA.Y = LandPatrn.Pins(ThisDoc.Comp.Pins.SigPos).loc.Y
        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = LandPatrn.Pins(1).loc.Y
        LandPatrn.DimPts(idimx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(idimx).Offset = DimMod.Up
        LandPatrn.DimPts(idimx).Extend = DimMod.DnRt
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        LandPatrn.DimPts(idimx).Value = "C2"

        'X section
        TmpOffset = LandPatrn.Dimens.X1 / 2.0#
        ' The X dimension sits a quarter pad left of the first column and spans ±X1/2 about
        ' −Pin(1).Y, which is the bottom row for a centred grid.
        tmp1 = LandPatrn.Pins(1).loc.X - (TmpOffset / 2.0)
        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)
        LandPatrn.DimPts(idimx).iLyr = 0
        LandPatrn.DimPts(idimx).View = DimMod.Top
        LandPatrn.DimPts(idimx).PtA.X = tmp1
        LandPatrn.DimPts(idimx).PtA.Y = -(LandPatrn.Pins(1).loc.Y) - (TmpOffset)
        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = -(LandPatrn.Pins(1).loc.Y) + (TmpOffset)
        LandPatrn.DimPts(idimx).Align = -((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0#)
        LandPatrn.DimPts(idimx).Offset = DimMod.Lt
        LandPatrn.DimPts(idimx).Extend = DimMod.DnLt
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        LandPatrn.DimPts(idimx).Value = "X"

        '***********  Thermal tab  ****************
        If ThisDoc.Comp.Misc.hasThermalTab Then
            ' With a tab, the pad dimension becomes X1 so it is distinct from X2 and Y2.
            LandPatrn.DimPts(idimx).Value = LandPatrn.DimPts(idimx).Value & "1"
            tmp1 = LandPatrn.Dimens.X2 / 2.0#
            TmpOffset = LandPatrn.Dimens.Y2 / 2.0#

            idimx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idimx)
            LandPatrn.DimPts(idimx).iLyr = 0
            LandPatrn.DimPts(idimx).View = DimMod.Top
            LandPatrn.DimPts(idimx).PtA.X = -tmp1
            LandPatrn.DimPts(idimx).PtA.Y = TmpOffset
            LandPatrn.DimPts(idimx).PtB.X = tmp1
            LandPatrn.DimPts(idimx).PtB.Y = TmpOffset
            LandPatrn.DimPts(idimx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(idimx).Offset = DimMod.Dn
            LandPatrn.DimPts(idimx).Extend = DimMod.Lt
            LandPatrn.DimPts(idimx).Orient = DimMod.H
            LandPatrn.DimPts(idimx).Value = "X2"

            tmp1 = LandPatrn.Dimens.X2 / 2.0#
            TmpOffset = -(LandPatrn.Dimens.Y2 / 2.0#)

            idimx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idimx)
            LandPatrn.DimPts(idimx).iLyr = 0
            LandPatrn.DimPts(idimx).View = DimMod.Top
            LandPatrn.DimPts(idimx).PtA.X = tmp1
            LandPatrn.DimPts(idimx).PtA.Y = TmpOffset
            LandPatrn.DimPts(idimx).PtB.X = tmp1
            LandPatrn.DimPts(idimx).PtB.Y = TmpOffset + LandPatrn.Dimens.Y2
            LandPatrn.DimPts(idimx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(idimx).Offset = DimMod.Rt
            LandPatrn.DimPts(idimx).Extend = DimMod.DnRt
            LandPatrn.DimPts(idimx).Orient = DimMod.V
            LandPatrn.DimPts(idimx).Value = "Y2"
        End If
        '***********  Thermal tab  ****************

    End Sub

    Private Sub Add3DOtl()
        'Add the 3D outline on the Top view only
        Dim fldA As sLoc
        Dim SzAB As sRect

        If ThisDoc.Draft.BdyOtl > 0.0# Then     'add package outline
            'Add the Body outline (pkg) - Milimiters

            fldA.X = 0.0# 'Center about its own centroid
            fldA.Y = 0.0#

            SzAB.size.W = ThisDoc.Comp.Dimens.A.nom
            SzAB.size.H = ThisDoc.Comp.Dimens.B.nom

            Dim tmpx As Integer = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(tmpx)

            LandPatrn.Artworks(tmpx) = Artwork.CreateRect(LayerNumber.Otl, fldA, "T", SzAB, ThisDoc.Draft.BdyOtl, "", False)

            'Add dimensions
            tmpx = Artwork.GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(tmpx)
            LandPatrn.DimPts(tmpx).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(tmpx).View = "T"
            LandPatrn.DimPts(tmpx).PtA.X = -SzAB.size.W / 2.0#
            LandPatrn.DimPts(tmpx).PtA.Y = -SzAB.size.H / 2.0#
            LandPatrn.DimPts(tmpx).PtB.X = -LandPatrn.DimPts(tmpx).PtA.X
            LandPatrn.DimPts(tmpx).PtB.Y = LandPatrn.DimPts(tmpx).PtA.Y
            LandPatrn.DimPts(tmpx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0#)
            LandPatrn.DimPts(tmpx).Offset = DimMod.Up
            LandPatrn.DimPts(tmpx).Extend = DimMod.Lt
            LandPatrn.DimPts(tmpx).Orient = DimMod.H
            LandPatrn.DimPts(tmpx).Value = "Amax"

            tmpx = Artwork.GetDimArtSize()

            ReDim Preserve LandPatrn.DimPts(tmpx)
            LandPatrn.DimPts(tmpx).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(tmpx).View = "T"
            LandPatrn.DimPts(tmpx).PtA.X = SzAB.size.W / 2.0#
            LandPatrn.DimPts(tmpx).PtA.Y = -SzAB.size.H / 2.0#
            LandPatrn.DimPts(tmpx).PtB.X = LandPatrn.DimPts(tmpx).PtA.X
            LandPatrn.DimPts(tmpx).PtB.Y = -LandPatrn.DimPts(tmpx).PtA.Y
            LandPatrn.DimPts(tmpx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0#
            LandPatrn.DimPts(tmpx).Offset = DimMod.Up
            LandPatrn.DimPts(tmpx).Extend = DimMod.DnRt
            LandPatrn.DimPts(tmpx).Orient = DimMod.V
            LandPatrn.DimPts(tmpx).Value = "Bmax"

        End If

    End Sub

    'Add the goals
    Private Sub AddGoals()

        ' Goals use nominal ball size at each shown pin. Square CGA and LGA leads use Rect.sym
        ' here, while their pads use Sqr.sym.
        Dim i As Integer
        Dim fldA As sLoc
        Dim SzAB As sRect

        'Add the pads goals
        For i = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(i).bShow = True Then
                'Diameter here
                fldA.X = ThisDoc.Comp.Pins.Pin(i).Loc.X
                fldA.Y = ThisDoc.Comp.Pins.Pin(i).Loc.Y
                SzAB.size.W = ThisDoc.Comp.Dimens.Ball.nom
                SzAB.size.H = ThisDoc.Comp.Dimens.Ball.nom
                Select Case ThisDoc.Calctype
                    Case CompType.CGA, CompType.LGA
                        If ThisDoc.Comp.Misc.LeadShp = 1 Then
                            Artwork.CreateGoals(fldA, Shape.Rect.sym, SzAB.size, 0)
                        Else
                            Artwork.CreateGoals(fldA, Shape.Circ.sym, SzAB.size, 0)
                        End If
                    Case Else 'BGA
                        Artwork.CreateGoals(fldA, Shape.Circ.sym, SzAB.size, 0)
                End Select
            End If
        Next  'if only select show then do this for selected pin(s)

        If ThisDoc.Comp.Misc.hasThermalTab Then
            fldA.X = 0.0#
            fldA.Y = 0.0#
            SzAB.size.W = ThisDoc.Comp.Dimens.TabW.max
            SzAB.size.H = ThisDoc.Comp.Dimens.TabT.max

            ' ADD RECTANGLE here for thermal tab (only works for the BGA type)
            Artwork.CreateGoals(fldA, Shape.Rect.sym, SzAB.size, 0)
        End If


    End Sub

    Private Sub AddCompTop()
        Dim idimx As Integer
        Dim fldA As sLoc
        Dim SzAB As sRect
        Dim CbtAB(1) As sPlySgmnt


        '   TOP VIEW
        'Use the ball dimension to draw the part outline

        fldA.X = 0.0# 'Center about its own centroid
        fldA.Y = 0.0#

        SzAB.size.W = ThisDoc.Comp.Dimens.A.nom
        SzAB.size.halfW = SzAB.size.W / 2.0#
        SzAB.size.H = ThisDoc.Comp.Dimens.B.nom
        SzAB.size.halfH = SzAB.size.H / 2.0#

        idimx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idimx)

        LandPatrn.Comp(idimx) = Artwork.CreateRect(LayerNumber.Comp, fldA, DimMod.Top, SzAB, 0.0#, "", False)

        'Add the Component pin1 location
        fldA.X = -SzAB.size.halfW
        fldA.Y = SzAB.size.halfH

        ' The pin-1 corner mark is 2.0 when both body sides exceed 7.0, otherwise a third of the
        ' smaller side. For example, a 6 × 5 body gives about 1.667.
        If SzAB.size.H > 7.0# And SzAB.size.W > 7.0# Then
            SzAB.size.H = 2.0#
        Else
            If SzAB.size.H > SzAB.size.W Then
                SzAB.size.H = SzAB.size.W
            End If
            ' 1/3 of the size
            SzAB.size.H = SzAB.size.H / 3.0#
        End If
        SzAB.size.halfH = SzAB.size.H / 2.0#

        ' The mark is inset half its size from the top-left corner. Its two segments run down and
        ' right by the full size.
        fldA.X = fldA.X + SzAB.size.halfH
        fldA.Y = fldA.Y - SzAB.size.halfH

        CbtAB(0).Type = Shape.Line.Name

        CbtAB(0).Line.Endpoint.X = 0.0#
        CbtAB(0).Line.Endpoint.Y = -SzAB.size.H
        CbtAB(1).Type = Shape.Line.Name

        CbtAB(1).Line.Endpoint.X = SzAB.size.H
        CbtAB(1).Line.Endpoint.Y = 0.0#

        idimx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idimx)

        LandPatrn.Comp(idimx) = Artwork.CreatePoly(LayerNumber.Comp, fldA, DimMod.Top, CbtAB, 0.0#, 0.0#, True, "", False)

    End Sub

    Private Sub AddCompFront()
        Dim Stmp As Double
        Dim idimx As Integer
        Dim tmp1 As Double
        Dim btl As Double
        Dim btw As Double
        Dim PinCntr As Integer
        Dim Circ As sCirc
        Dim fldA As sLoc
        Dim SzAB As sRect

        '   SIDE VIEW (Front View)
        btl = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        ' btw is half the column span, so balls are drawn from −btw in PitchCol steps. Only the
        ' front row is shown.
        btw = ThisDoc.Comp.Dimens.PitchCol * (ThisDoc.Comp.Pins.Col - 1) / 2.0#

        fldA.X = 0.0# 'Center about its own centroid
        fldA.Y = ThisDoc.Comp.Dimens.K.min + (btl / 2.0#)

        SzAB.size.W = ThisDoc.Comp.Dimens.A.nom
        SzAB.size.H = btl

        idimx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idimx)
        LandPatrn.Comp(idimx) = Artwork.CreateRect(LayerNumber.Comp, fldA, DimMod.Front, SzAB, 0.0#, "", False)

        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA

                'use the pad dimension
                SzAB.size.W = ThisDoc.Comp.Dimens.Ball.nom  'pad size
                SzAB.size.H = ThisDoc.Comp.Dimens.K.min      'Add complent calculation for K in opposite view

                fldA.Y = ThisDoc.Comp.Dimens.K.min / 2.0#
                fldA.X = -btw

                For PinCntr = 1 To ThisDoc.Comp.Pins.Col
                    idimx = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(idimx)
                    LandPatrn.Comp(idimx) = Artwork.CreateRect(LayerNumber.Comp, fldA, DimMod.Front, SzAB, 0.0#, "", False)

                    fldA.X = fldA.X + ThisDoc.Comp.Dimens.PitchCol
                Next

                'K dimension for CGA only
                If ThisDoc.Calctype = CompType.CGA Then
                    idimx = Artwork.GetDimArtSize()
                    ReDim Preserve LandPatrn.DimPts(idimx)
                    LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
                    LandPatrn.DimPts(idimx).View = DimMod.Front
                    LandPatrn.DimPts(idimx).PtA.X = ThisDoc.Comp.Dimens.A.half
                    LandPatrn.DimPts(idimx).PtA.Y = -ThisDoc.Comp.Dimens.K.min
                    LandPatrn.DimPts(idimx).PtB.X = LandPatrn.Dimens.halfC1 + LandPatrn.Dimens.halfX1
                    LandPatrn.DimPts(idimx).PtB.Y = 0
                    LandPatrn.DimPts(idimx).Align = ThisDoc.Comp.Dimens.A.half
                    LandPatrn.DimPts(idimx).Offset = DimMod.Rt
                    LandPatrn.DimPts(idimx).Extend = DimMod.DnRt
                    LandPatrn.DimPts(idimx).Orient = DimMod.V
                    LandPatrn.DimPts(idimx).Value = "K"
                End If
            Case Else '[BGA]
                Circ.D = ThisDoc.Comp.Dimens.Ball.nom
                ' The arc starts at 270° − BallAng and sweeps −BallSweep, which is 215° and −250°
                ' for a 55° angle. The part left open is the flat seated on the board.
                Circ.StartAngle = 270.0# - BallAng
                Circ.Sweep = -BallSweep

                fldA.Y = ThisDoc.Comp.Dimens.Ball.nom / 2.0#
                fldA.X = -btw
                For PinCntr = 1 To ThisDoc.Comp.Pins.Col

                    idimx = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(idimx)
                    LandPatrn.Comp(idimx) = Artwork.CreateCircle(LayerNumber.Comp, fldA, DimMod.Front, Circ, 0.0#, "", False)

                    fldA.X = fldA.X + ThisDoc.Comp.Dimens.PitchCol
                Next
        End Select

        'Draw the dimensionning line for the package
        tmp1 = ThisDoc.Comp.Dimens.A.nom / 2.0#
        ' PtA.Y works out to −(H1.max − 0.1) − 0.1, which is −H1.max.
        Stmp = ThisDoc.Comp.Dimens.H1.max - 0.1

        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)

        LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idimx).View = "F"
        LandPatrn.DimPts(idimx).PtA.X = -tmp1
        LandPatrn.DimPts(idimx).PtA.Y = -Stmp - 0.1
        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = -Stmp - 0.1
        LandPatrn.DimPts(idimx).Align = -ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(idimx).Offset = DimMod.Up
        LandPatrn.DimPts(idimx).Extend = DimMod.Rt
        LandPatrn.DimPts(idimx).Orient = DimMod.H
        LandPatrn.DimPts(idimx).Value = "A"

        'Add the package height
        '-----------------------
        tmp1 = -ThisDoc.Comp.Dimens.A.nom / 2.0#
        Stmp = ThisDoc.Comp.Dimens.H1.max

        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)

        LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idimx).View = DimMod.Front
        LandPatrn.DimPts(idimx).PtA.X = tmp1
        LandPatrn.DimPts(idimx).Align = tmp1

        LandPatrn.DimPts(idimx).PtA.Y = -Stmp

        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA
                ' For CGA and LGA the height line ends at the first pad's outer edge. For BGA it
                ' ends 0.1 left of the first ball centre.
                tmp1 = -btw - (ThisDoc.Comp.Dimens.Ball.nom / 2.0#) 'Pad/2
            Case Else
                tmp1 = -btw - 0.1
        End Select

        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = 0
        LandPatrn.DimPts(idimx).Offset = DimMod.Lt
        LandPatrn.DimPts(idimx).Extend = DimMod.UpLt
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        LandPatrn.DimPts(idimx).Value = "H"

        '-----------------------
        'Add the column pitch
        '-----------------------
        If ThisDoc.Comp.Pins.Col >= 2 Then
            ' Drawn only with at least two columns, because it spans the first pitch.
            tmp1 = -btw
            Stmp = 0

            idimx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idimx)

            LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(idimx).View = DimMod.Front
            LandPatrn.DimPts(idimx).PtA.X = tmp1
            LandPatrn.DimPts(idimx).PtA.Y = Stmp
            LandPatrn.DimPts(idimx).PtB.X = tmp1 + ThisDoc.Comp.Dimens.PitchCol
            LandPatrn.DimPts(idimx).PtB.Y = Stmp
            LandPatrn.DimPts(idimx).Align = Stmp
            LandPatrn.DimPts(idimx).Offset = DimMod.Dn
            LandPatrn.DimPts(idimx).Extend = DimMod.Rt
            LandPatrn.DimPts(idimx).Orient = DimMod.H
            LandPatrn.DimPts(idimx).Value = "Pcol"
        End If

    End Sub

    ''' <summary>
    ''' Draws the side view along B with one ball or lead per row.
    ''' </summary>
    Private Sub AddCompSide()
        Dim Stmp As Double
        Dim idimx As Integer
        Dim tmp1 As Double
        Dim btl As Double
        Dim btw As Double
        Dim PinCntr As Integer
        Dim Circ As sCirc
        Dim fldA As sLoc
        Dim SzAB As sRect

        '   SIDE VIEW
        btl = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        btw = ThisDoc.Comp.Dimens.PitchRow * (ThisDoc.Comp.Pins.Row - 1) / 2.0#

        ' This view is turned: X is height above the board and Y runs along B.
        fldA.X = ThisDoc.Comp.Dimens.K.min + (btl / 2.0#)
        fldA.Y = 0

        SzAB.size.W = btl
        SzAB.size.H = ThisDoc.Comp.Dimens.B.nom

        idimx = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(idimx)
        LandPatrn.Comp(idimx) = Artwork.CreateRect(LayerNumber.Comp, fldA, DimMod.Side, SzAB, 0.0#, "", False)

        'Add the leads
        '-------------
        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA

                SzAB.size.H = ThisDoc.Comp.Dimens.Ball.nom
                SzAB.size.W = ThisDoc.Comp.Dimens.K.min
                fldA.Y = btw
                fldA.X = ThisDoc.Comp.Dimens.K.min / 2.0#

                For PinCntr = 1 To ThisDoc.Comp.Pins.Row
                    idimx = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(idimx)
                    LandPatrn.Comp(idimx) = Artwork.CreateRect(LayerNumber.Comp, fldA, DimMod.Side, SzAB, 0.0#, "", False)
                    fldA.Y = fldA.Y - ThisDoc.Comp.Dimens.PitchRow
                Next
            Case Else
                Circ.D = ThisDoc.Comp.Dimens.Ball.nom
                Circ.StartAngle = -BallAng
                Circ.Sweep = -BallSweep

                fldA.Y = btw
                fldA.X = ThisDoc.Comp.Dimens.Ball.nom / 2.0#
                For PinCntr = 1 To ThisDoc.Comp.Pins.Row
                    idimx = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(idimx)
                    LandPatrn.Comp(idimx) = Artwork.CreateCircle(LayerNumber.Comp, fldA, DimMod.Side, Circ, 0.0#, "", False)
                    fldA.Y = fldA.Y - ThisDoc.Comp.Dimens.PitchRow
                Next
        End Select

        'add the package Length dimension
        tmp1 = ThisDoc.Comp.Dimens.H1.max
        Stmp = ThisDoc.Comp.Dimens.B.nom / 2.0#

        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)

        LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idimx).View = DimMod.Side
        LandPatrn.DimPts(idimx).PtA.X = tmp1
        LandPatrn.DimPts(idimx).PtA.Y = -Stmp
        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = Stmp
        LandPatrn.DimPts(idimx).Align = ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(idimx).Offset = DimMod.Rt
        LandPatrn.DimPts(idimx).Extend = DimMod.UpRt
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        LandPatrn.DimPts(idimx).Value = "B"

        '-----------------------
        'Add the row pitch
        '-----------------------
        If ThisDoc.Comp.Pins.Row >= 2 Then
            tmp1 = 0

            idimx = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(idimx)

            LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(idimx).View = DimMod.Side
            LandPatrn.DimPts(idimx).PtA.X = tmp1
            ' −Pin(1).Y is the bottom row for a centred grid, and the dimension spans one pitch
            ' upward from it.
            LandPatrn.DimPts(idimx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(idimx).PtB.X = tmp1
            LandPatrn.DimPts(idimx).PtB.Y = LandPatrn.DimPts(idimx).PtA.Y + ThisDoc.Comp.Dimens.PitchRow
            LandPatrn.DimPts(idimx).Align = tmp1
            LandPatrn.DimPts(idimx).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(idimx).Extend = DimMod.DnLt
            LandPatrn.DimPts(idimx).Orient = DimMod.V
            LandPatrn.DimPts(idimx).Value = "Prow"
        End If

        'Add the Lead height or Ball height
        '-----------------------------------
        tmp1 = 0
        Stmp = ThisDoc.Comp.Dimens.Ball.nom / 2.0#

        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)

        LandPatrn.DimPts(idimx).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(idimx).View = DimMod.Side

        LandPatrn.DimPts(idimx).PtA.X = tmp1
        ' The ball or lead dimension is centred on the last row at −btw.
        LandPatrn.DimPts(idimx).PtA.Y = -btw - Stmp
        LandPatrn.DimPts(idimx).PtB.X = tmp1
        LandPatrn.DimPts(idimx).PtB.Y = -btw + Stmp
        LandPatrn.DimPts(idimx).Align = tmp1
        LandPatrn.DimPts(idimx).Offset = DimMod.Lt
        LandPatrn.DimPts(idimx).Extend = DimMod.UpLt
        LandPatrn.DimPts(idimx).ForceOut = True
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        Select Case ThisDoc.Calctype
            Case CompType.CGA, CompType.LGA
                LandPatrn.DimPts(idimx).Value = "Lead"
            Case Else
                LandPatrn.DimPts(idimx).Value = "Ball"
        End Select

    End Sub

    Private Sub Add_GANoTab()
        'Add silkscreen top

        LandPatrn.Warn.SilkOtl = False

        Dim tmp1 As Double
        Dim DiagR1R2 As Double

        Dim FldA As sLoc
        Dim SzAB As sRect

        FldA.X = 0.0#
        FldA.Y = 0.0#
        SzAB.size.W = LandPatrn.Dimens.R1
        SzAB.size.H = LandPatrn.Dimens.R2

        Dim tmpx As Integer = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(tmpx)

        LandPatrn.Artworks(tmpx) = Artwork.CreateRect(LayerNumber.SST, FldA, "T", SzAB, ThisDoc.Draft.SilkLn, "", False)

        tmp1 = Math.Sqrt((LandPatrn.Dimens.C1 ^ 2) + (LandPatrn.Dimens.C2 ^ 2))
        DiagR1R2 = Math.Sqrt((LandPatrn.Dimens.R1 ^ 2) + (LandPatrn.Dimens.R2 ^ 2))
        ' The polarity triangle is drawn only when the pad-array diagonal plus one pad fits inside
        ' the silk diagonal less 2·polsize. For example, C1 = C2 = 7.2 and X1 = 0.45 give about
        ' 10.63. With R1 = R2 = 8 the limit is about 11.31 − 2 = 9.31, so no triangle is drawn.
        If (tmp1 + LandPatrn.Dimens.X1) > (DiagR1R2 - (2.0# * polsize)) Then
            'No polarity mark then
        Else
            'Draw the polarity triangle
            FldA.X = -LandPatrn.Dimens.R1 / 2.0#
            FldA.Y = LandPatrn.Dimens.R2 / 2.0#
            Artwork.CreatePolTriangle(LayerNumber.SST, FldA, 0.0#, polsize)

        End If
        AddSilkDims()

        'Add post assembly dot
        'Draw extra dot (post assy. dot far enough on its own)
        AddPostAssyDot()
    End Sub

    Private Sub AddSilkDims()
        Dim idimx As Integer
        'Draw the silkscreen Top (R1) dimensionning line
        If LandPatrn.Dimens.R1 <> 0.0# Then
            ' The R1 dimension is drawn only when R1 exceeds the silk line width. R2 has no such
            ' test.
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
                idimx = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(idimx)
                LandPatrn.DimPts(idimx).iLyr = LayerNumber.SST
                LandPatrn.DimPts(idimx).View = "T"
                LandPatrn.DimPts(idimx).PtA.X = -LandPatrn.Dimens.R1 / 2.0#
                LandPatrn.DimPts(idimx).PtA.Y = -LandPatrn.Dimens.R2 / 2.0#
                LandPatrn.DimPts(idimx).PtB.X = -LandPatrn.DimPts(idimx).PtA.X
                LandPatrn.DimPts(idimx).PtB.Y = LandPatrn.DimPts(idimx).PtA.Y
                LandPatrn.DimPts(idimx).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2.0#)
                LandPatrn.DimPts(idimx).Offset = DimMod.Up
                LandPatrn.DimPts(idimx).Extend = DimMod.Lt
                LandPatrn.DimPts(idimx).Orient = DimMod.H
                LandPatrn.DimPts(idimx).Value = "R1"
            End If
        End If

        If LandPatrn.Dimens.R2 = 0.0# Then Return

        idimx = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(idimx)
        LandPatrn.DimPts(idimx).iLyr = LayerNumber.SST
        LandPatrn.DimPts(idimx).View = "T"
        LandPatrn.DimPts(idimx).PtA.X = LandPatrn.Dimens.R1 / 2.0#
        LandPatrn.DimPts(idimx).PtA.Y = -LandPatrn.Dimens.R2 / 2.0#
        LandPatrn.DimPts(idimx).PtB.X = LandPatrn.DimPts(idimx).PtA.X
        LandPatrn.DimPts(idimx).PtB.Y = -LandPatrn.DimPts(idimx).PtA.Y
        LandPatrn.DimPts(idimx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2.0#
        LandPatrn.DimPts(idimx).Offset = DimMod.Up
        LandPatrn.DimPts(idimx).Extend = DimMod.DnRt
        LandPatrn.DimPts(idimx).Orient = DimMod.V
        LandPatrn.DimPts(idimx).Value = "R2"

    End Sub

    Private Sub AddPostAssyDot()
        Dim CrcAB As sCirc
        Dim idimx As Integer
        Dim tmpdiff As Double
        Dim pol As Double
        Dim FldA As sLoc ' We create the needed structure

        ' The dot diameter is 0.254 for inch and mil units, otherwise 0.25.
        If ThisDoc.Unit >= iUnit.Inches Then
            tmpdiff = 0.127
        Else
            tmpdiff = 0.5 * 0.25
        End If
        CrcAB.D = tmpdiff * 2.0#

        pol = (ThisDoc.Draft.SilkLn / 2.0#) + ThisDoc.Rule.Silk2Pad + CrcAB.D

        ValueToRound = (-1 * (LandPatrn.Dimens.R1 / 2.0#)) - pol
        FldA.X = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
        ValueToRound = LandPatrn.Pins(1).loc.Y
        FldA.Y = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)

        idimx = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(idimx)

        LandPatrn.Artworks(idimx) = Artwork.CreateCircle(LayerNumber.SST, FldA, "T", CrcAB, CrcAB.D, "", False)
    End Sub

    Private Sub CreateAsyOtl()
        Dim CornerDeflt As Double = 0.25 'mm - Usually the package corner's cheat sheet
        Dim PinSmap As String  'Assy map text
        Dim itmp4 As Integer
        Dim jtmp4 As Integer
        Dim AssyPinSize As Double
        Dim halfR1R2 As Double
        Dim halfAssyH As Double

        Dim fldA As sLoc 'We create the needed structure
        Dim SzAB As sRect

        ' string for assy arrow
        Dim SPinName As String = "A" ' A String
        Dim SPinNameMap As String = "B"



        'Generate the alpha character based on the selection
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                PinSmap = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                PinSmap = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                PinSmap = My.Resources.String_nom
        End Select
        SPinName = SPinName & PinSmap
        SPinNameMap = SPinNameMap & PinSmap

        ' The assembly outline and its dimensions use the size after AssyRnd rounding.
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)

        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)

        If ThisDoc.Draft.AsyLn > 0.0# Then 'Assembly Outline

            fldA.X = 0.0#
            fldA.Y = 0.0#

            SzAB.size.W = AssyRef.size.W
            SzAB.size.H = AssyRef.size.H

            itmp4 = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(itmp4)
            LandPatrn.Artworks(itmp4) = Artwork.CreateRect(LayerNumber.ADT, fldA, "T", SzAB, ThisDoc.Draft.AsyLn, "", False)

            'Add the dimensions
            itmp4 = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(itmp4)

            LandPatrn.DimPts(itmp4).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(itmp4).View = "T"
            LandPatrn.DimPts(itmp4).PtA.X = -SzAB.size.W / 2.0#
            LandPatrn.DimPts(itmp4).PtA.Y = -SzAB.size.H / 2.0#
            LandPatrn.DimPts(itmp4).PtB.X = -LandPatrn.DimPts(itmp4).PtA.X
            LandPatrn.DimPts(itmp4).PtB.Y = LandPatrn.DimPts(itmp4).PtA.Y
            LandPatrn.DimPts(itmp4).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2.0#)
            LandPatrn.DimPts(itmp4).Offset = DimMod.Up
            LandPatrn.DimPts(itmp4).Extend = DimMod.Lt
            LandPatrn.DimPts(itmp4).Orient = DimMod.H
            LandPatrn.DimPts(itmp4).Value = SPinName


            itmp4 = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(itmp4)

            LandPatrn.DimPts(itmp4).iLyr = LayerNumber.ADT
            LandPatrn.DimPts(itmp4).View = "T"
            LandPatrn.DimPts(itmp4).PtA.X = SzAB.size.W / 2.0#
            LandPatrn.DimPts(itmp4).PtA.Y = -SzAB.size.H / 2.0#
            LandPatrn.DimPts(itmp4).PtB.X = LandPatrn.DimPts(itmp4).PtA.X
            LandPatrn.DimPts(itmp4).PtB.Y = -LandPatrn.DimPts(itmp4).PtA.Y
            LandPatrn.DimPts(itmp4).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2.0#
            LandPatrn.DimPts(itmp4).Offset = DimMod.Up
            LandPatrn.DimPts(itmp4).Extend = DimMod.DnRt
            LandPatrn.DimPts(itmp4).Orient = DimMod.V
            LandPatrn.DimPts(itmp4).Value = SPinNameMap

            '*************     Create the Pin 1 / Centroid Marker   ***********

            'Pin 1 fails for +1/2 cols on asymmetrical patterns.
            'Assume for now CSP/BGA is always symmetrical
            itmp4 = 1
            'Handle the size of the triangle marquer
            If ((AssyRef.size.W) < 1.0#) Or ((AssyRef.size.H) < 1.0#) Then
                ' The marker is 1.0 unless either side is under 1.0, in which case it takes the
                ' smaller side.
                If (AssyRef.size.W) < (AssyRef.size.H) Then
                    AssyPinSize = AssyRef.size.W  'assign the smallest value
                Else
                    AssyPinSize = AssyRef.size.H
                End If
            Else 'regular size for the pattern
                AssyPinSize = 1.0#
            End If

            halfR1R2 = AssyRef.size.halfW
            halfR1R2 = RoundOff(halfR1R2, ThisDoc.Proc.Setting.XYrnd)

            halfAssyH = AssyRef.size.halfH
            halfAssyH = RoundOff(halfAssyH, ThisDoc.Proc.Setting.XYrnd)

            'Halfway for pad 1 to number of pads in Col. (pin 14 ..
            'example) pin 27 on 14 pins is pin one)
            '   Set bigger triangle 
            jtmp4 = CInt(ThisDoc.Comp.Pins.SigPos / 2.0#)

            'if pin 1 is less
            Select Case ThisDoc.Comp.Pins.Pin1Loc
                ' jtmp4 is CInt(SigPos / 2), which rounds to even, so 5 pins give 2. Cases are
                ' tested in order, so with SigPos = 1 the top-left case wins.
                Case 1 'top left corner
                    fldA.X = -halfR1R2
                    fldA.Y = halfAssyH
                    Artwork.CreatePolTriangle(LayerNumber.ADT, fldA, 0.0#, AssyPinSize)

                Case jtmp4 ' bottom left corner
                    fldA.X = -halfR1R2
                    fldA.Y = -halfAssyH
                    Artwork.CreatePolTriangle(LayerNumber.ADT, fldA, 270.0#, AssyPinSize)

                Case jtmp4 + 1 'bottom right corner
                    fldA.X = halfR1R2
                    fldA.Y = -halfAssyH
                    Artwork.CreatePolTriangle(LayerNumber.ADT, fldA, 180.0#, AssyPinSize)

                Case ThisDoc.Comp.Pins.SigPos 'top right corner
                    fldA.X = halfR1R2
                    fldA.Y = halfAssyH
                    Artwork.CreatePolTriangle(LayerNumber.ADT, fldA, 90.0#, AssyPinSize)
            End Select
        End If
    End Sub

    Public Function AsgnBGAProc(ByVal Dflt As Boolean, ByVal TermType As Integer) As Integer
        'Return a procedure based on the BGA ball diameter
        'This is needed as BGA coming from 3 different sources
        Dim i As Integer

        Dim j As Integer
        Dim Top As Integer

        ' BallType selects which procedure table is searched.
        j = ThisDoc.Comp.Misc.BGABallType
        If Dflt Then
            ' The search returns the first entry whose BallSize is not above the ball. When no
            ' entry matches, For leaves i at Top + 1 and the check below returns the last index.
            ' An empty table gives Top = −1 and a result of −1.
            Top = UBound(DfltPref.Calc.BGA.proc(j).Proc)
            For i = 0 To Top
                If ThisDoc.Comp.Dimens.Ball.nom >= DfltPref.Calc.BGA.proc(j).Proc(i).BallSize Then
                    Exit For
                End If
            Next
        Else
            Top = UBound(UsrPref.Calc.BGA.proc(j).Proc)
            For i = 0 To Top
                If ThisDoc.Comp.Dimens.Ball.nom >= UsrPref.Calc.BGA.proc(j).Proc(i).BallSize Then
                    Exit For
                End If
            Next
        End If

        'Make sure if the size is out of range of the table the
        '   bigger ball dimension is consider.
        If i > Top Then
            Return Top
        End If

        Return i
    End Function

    Public Function AsgnCGAProc(ByVal Dflt As Boolean) As Integer
        'Return a procedure based on the CGA column diameter
        Dim i As Integer

        Dim j As Integer
        Dim Top As Integer

        ' CGA always uses table 0.
        j = 0 'no shield in CGA
        If Dflt Then
            Top = UBound(DfltPref.Calc.CGA.proc(j).Proc)
            For i = 0 To Top
                If ThisDoc.Comp.Dimens.Ball.nom >= DfltPref.Calc.CGA.proc(j).Proc(i).BallSize Then
                    Exit For
                End If
            Next
        Else
            Top = UBound(UsrPref.Calc.CGA.proc(j).Proc)
            For i = 0 To Top
                If ThisDoc.Comp.Dimens.Ball.nom >= UsrPref.Calc.CGA.proc(j).Proc(i).BallSize Then
                    Exit For
                End If
            Next
        End If

        'Make sure if the size is out of range of the table the
        '   bigger ball dimension is consider.
        If i > Top Then
            Return Top
        End If

        Return i
    End Function

    ' Returns the 0 based index procArray proc#
    Public Function FindBallSize(ByRef procArray() As sProc, ByVal BallNominalValue As Double) As Integer

        ' FindIndex follows the same first-match rule as the loops above.
        FindBallSize = Array.FindIndex(Of sProc)(procArray, Function(procValue As sProc) BallNominalValue >= procValue.BallSize)

        ' An empty array returns UBound, which is −1.
        If FindBallSize = -1 Then   'procArray do NOT contain larger ball, simply take biggest one
            FindBallSize = UBound(procArray)
        End If

    End Function

End Module
