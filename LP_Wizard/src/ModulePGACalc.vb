' Computes a through-hole land pattern for a pin grid array package and fills the shared LandPatrn
' structure with its dimensions, pins, padstacks, drawing artwork and dimension points.
' CalculatePGA is the entry point. It derives nominals and the land size from ThisDoc.Comp, places
' every pin on a centred grid, then calls AssignPGAPinNo and UpdatePGALayout in that order.
' UpdatePGALayout clears the drawing arrays and runs UpdatePins (name, description, padstacks)
' before UpdateArt, which appends each outline, marker and dimension in turn. Module fields carry
' state between these steps: SilkRef is set in CalculatePGA and read in UpdateArt, AssyRef is set
' in CreateAsyOtl and read right after it, and polsize is set at the top of UpdateArt for
' AddPGASilk.
Imports LPCore
Imports LP_Misc.Rounding

Module ModulePGACalc
    ''' <summary>
    ''' Scratch value passed to the rounding helpers; each method reassigns it before use, so it
    ''' holds nothing meaningful between calls.
    ''' </summary>
    Private ValueToRound As Double
    ''' <summary>
    ''' Size handed to CreatePolTriangle and used as a clearance in AddPGASilk; UpdateArt sets it to
    ''' 1 for millimetre and micrometre units and to 1.27 for the rest, before AddPGASilk runs.
    ''' </summary>
    Private polsize As Double
    ''' <summary>
    ''' Fabrication level for the through-hole land: passed to CalcPthScale for the Prop level,
    ''' otherwise copied from Proc.iFabLvl.
    ''' </summary>
    Private ThisFablvl As Integer
    ''' <summary>
    ''' Body size the silkscreen outline must at least cover, chosen by Draft.SilkMap in
    ''' CalculatePGA and later passed to AddSilkText by UpdateArt.
    ''' </summary>
    Private SilkRef As LPCore.Data.Structures.sRect
    ''' <summary>
    ''' Rounded body size for the assembly outline; CreateAsyOtl fills it and UpdateArt passes it to
    ''' AddAsyText straight after, so that call order must stay.
    ''' </summary>
    Private AssyRef As LPCore.Data.Structures.sRect

    ''' <summary>
    ''' Fills component defaults and all land pattern dimensions, then places every pin.
    ''' Comp.Pins.Row, Col, both pitches and the min/max body and lead dimensions must be set
    ''' beforehand. Comp.Pins.Pin must hold at least Row × Col entries from index 1, since pins are
    ''' written row by row starting at PinNo 1.
    ''' </summary>
    Public Sub CalculatePGA()
        Dim nwe As Double
        Dim nsn As Double

        With ThisDoc
            ' Land prefix and logic family both take the calculation type; the prefix starts the
            ' generated land name and description.
            .Comp.LandPrefix = .Calctype
            .Comp.LogicFamily = .Calctype
            ' Every pin is plated, with a round hole and no polarity, whatever the earlier
            ' settings were.
            .Comp.Misc.Plate = True
            .Comp.Misc.Fit = Fit.Norm
            .Proc.Setting.HoleShape = HoleShape.Round
            .Comp.Pins.PinPol = PolOrient.None
            ' Everything written into LandPatrn below starts from this empty structure, so values
            ' from a previous package do not carry over.
            LandPatrn = New LPCore.Data.Structures.sLandPat ' Reset all elements of LandPatrn 
            ' Warnings are cleared before the gap check below, which may set TrimSide.
            ClearWarnings()
            '
            ' ---------------------------------------
            ' Calculate Nominals and half values from Min and Max Values
            .Comp.Dimens.A.nom = CalcNom(.Comp.Dimens.A.min, .Comp.Dimens.A.max)
            .Comp.Dimens.B.nom = CalcNom(.Comp.Dimens.B.min, .Comp.Dimens.B.max)
            'Then d2 nominal and d2 Half
            .Comp.Dimens.d2.nom = CalcNom(.Comp.Dimens.d2.min, .Comp.Dimens.d2.max)
            ' The shoulder width of the lead is taken as 1.5 times the nominal lead diameter, e.g.
            ' a d2 of 0.46 gives a W2 of 0.69; the front and side views draw each lead this wide.
            .Comp.Dimens.W2.nom = 1.5 * .Comp.Dimens.d2.nom
            ' Then Caculat the Half Dimen (Width/lenght) from the already computed nominals
            .Comp.Dimens.A.half = CalcHalf(.Comp.Dimens.A.nom)
            .Comp.Dimens.B.half = CalcHalf(.Comp.Dimens.B.nom)
            .Comp.Dimens.W2.half = CalcHalf(.Comp.Dimens.W2.nom)
            .Comp.Dimens.d2.half = CalcHalf(.Comp.Dimens.d2.nom)

        End With
        '
        ' Nominal d2 taken as K limit for PGA-
        With ThisDoc
            .Comp.Dimens.K.min = .Comp.Dimens.d2.nom
            ' The lead length below the body is fixed at 2.0 here, whatever was entered; VE and
            ' the front and side lead figures all depend on it.
            .Comp.Dimens.h2.max = 2.0
            .Comp.Pins.PinOrder = 1
            .Comp.Pins.Pin1Loc = 1
            Dim ThisLoc As LPCore.Data.Structures.sLoc
            ' The lead reference for the land calculation is the maximum lead diameter on X, with
            ' Y unused at 0.
            ThisLoc.X = .Comp.Dimens.d2.max
            .Comp.Misc.LeadShp = 0
            ThisLoc.Y = 0.0
            ' Leaded foot-print need the following line 
            If .Proc.iFabLvl = PthFabLevel.Prop Then
                CalcPthScale(ThisFablvl, ThisLoc)
            Else
                ThisFablvl = .Proc.iFabLvl
            End If
            ' X1 and DX1, read below, are taken from LandPatrn after this call; the gap check and
            ' every pin's hole size depend on them.
            CalcPthLands(ThisLoc)


            ' Gaps between neighbouring lands along each pitch. Example: a pitch of 2.54 on both
            ' axes and an X1 of 2.3 give a gap of 0.24 each way.
            nwe = Round5(.Comp.Dimens.PitchRow - LandPatrn.Dimens.X1)
            nsn = Round5(.Comp.Dimens.PitchCol - LandPatrn.Dimens.X1)
            Dim gsmallest As Double
            If nwe < nsn Then gsmallest = nwe Else gsmallest = nsn
            ' When the smaller gap is below the minimum rule, the land shrinks by the shortfall
            ' and the trim warning is set. Example: a gap of 0.24 against a minG of 0.5 gives 2.3
            ' − 0.26 = 2.04 before rounding with the XY resolution.
            If gsmallest < .Rule.minG Then
                ValueToRound = LandPatrn.Dimens.X1 - (.Rule.minG - gsmallest)
                LandPatrn.Dimens.X1 = RoundDown(ValueToRound, .Proc.Setting.XYrnd)
                LandPatrn.Warn.TrimSide = True
            End If
            ' Lands are square or round, so Y1 copies X1, including any trim just applied.
            LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
            LandPatrn.Dimens.halfX1 = LandPatrn.Dimens.X1 / 2
            '
            ' --------------------------------
            ' Calculate G1min and G2min for PGA
            LandPatrn.Dimens.G2min = Round5(.Comp.Dimens.PitchRow - LandPatrn.Dimens.X1)
            LandPatrn.Dimens.G1min = Round5(.Comp.Dimens.PitchCol - LandPatrn.Dimens.X1)
            ' Changed Gmin to the smallest G from 1 or 2.
            If LandPatrn.Dimens.G1min < LandPatrn.Dimens.G2min Then
                LandPatrn.Dimens.GXmin = LandPatrn.Dimens.G1min
            Else
                LandPatrn.Dimens.GXmin = LandPatrn.Dimens.G2min
            End If

            '------- set H and VE heights
            LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
            LandPatrn.Dimens.VE = LandPatrn.Dimens.H + ThisDoc.Comp.Dimens.h2.max
            ' ------ add halfC1 and  halfC2
            ValueToRound = .Comp.Dimens.PitchCol * (.Comp.Pins.Col - 1)
            LandPatrn.Dimens.C1 = Round5(ValueToRound)
            ValueToRound = .Comp.Dimens.PitchRow * (.Comp.Pins.Row - 1)
            LandPatrn.Dimens.C2 = Round5(ValueToRound)
            LandPatrn.Dimens.halfC1 = Round5(LandPatrn.Dimens.C1 / 2)
            LandPatrn.Dimens.halfC2 = Round5(LandPatrn.Dimens.C2 / 2)
            ' Added Z1max for use in anaylsis model
            LandPatrn.Dimens.Z1max = Round5(LandPatrn.Dimens.C1 + LandPatrn.Dimens.X1)
            LandPatrn.Dimens.Z2max = Round5(LandPatrn.Dimens.C2 + LandPatrn.Dimens.X1)
            LandPatrn.Warn.SilkOtl = False
            LandPatrn.Dimens.R1 = 0.0
            LandPatrn.Dimens.R2 = 0.0
            ' SilkMap picks the maximum or minimum body size; any other setting falls back to the
            ' nominal size.
            Select Case .Draft.SilkMap
                Case AsyMapTo.Max
                    SilkRef.size.W = .Comp.Dimens.A.max
                    SilkRef.size.H = .Comp.Dimens.B.max
                Case AsyMapTo.Min
                    SilkRef.size.W = .Comp.Dimens.A.min
                    SilkRef.size.H = .Comp.Dimens.B.min
                Case Else
                    SilkRef.size.W = .Comp.Dimens.A.nom
                    SilkRef.size.H = .Comp.Dimens.B.nom
            End Select
            ' The silk outline clears the land field by the silk line width plus twice the
            ' silk-to-pad rule, and is never smaller than the chosen body size. Example: Z1max
            ' 24.86, SilkLn 0.2 and Silk2Pad 0.2 give 25.46; a body width of 27 wins, and the
            ' result is rounded up with SilkRnd.
            Dim tmp As Double = .Draft.SilkLn + 2 * .Rule.Silk2Pad
            LandPatrn.Dimens.R1 = LandPatrn.Dimens.Z1max + tmp
            If LandPatrn.Dimens.R1 < SilkRef.size.W Then ValueToRound = SilkRef.size.W _
            Else ValueToRound = LandPatrn.Dimens.R1
            LandPatrn.Dimens.R1 = RoundUp(ValueToRound, .Draft.SilkRnd)
            LandPatrn.Dimens.R2 = LandPatrn.Dimens.Z2max + tmp
            If LandPatrn.Dimens.R2 < SilkRef.size.H Then ValueToRound = SilkRef.size.H _
            Else ValueToRound = LandPatrn.Dimens.R2
            LandPatrn.Dimens.R2 = RoundUp(ValueToRound, .Draft.SilkRnd)
            ' we ensure that Assembly Outline is larger than Silkscreen outline, and that both are rounded to Silk Resolution.
            ' We must check all 4 sides:
            '           With Part Body -> Assembly Outline 
            '           With Silkscreen Outline-> Assembly Outline
            ValueToRound = .Comp.Dimens.A.max + 2 * .Proc.FabLvl.CYX
            If ValueToRound <= LandPatrn.Dimens.R1 Then ValueToRound = LandPatrn.Dimens.R1 + 2 * .Proc.FabLvl.CYX
            LandPatrn.Dimens.V1 = RoundUp(ValueToRound, .Draft.CyRnd)
            ValueToRound = .Comp.Dimens.B.max + 2 * .Proc.FabLvl.CYX
            If ValueToRound <= LandPatrn.Dimens.R2 Then ValueToRound = LandPatrn.Dimens.R2 + 2 * .Proc.FabLvl.CYX
            LandPatrn.Dimens.V2 = RoundUp(ValueToRound, .Draft.CyRnd)
            ' The drawing extents equal the courtyard size V1 × V2.
            LandPatrn.Xtents.W = LandPatrn.Dimens.V1
            LandPatrn.Xtents.H = LandPatrn.Dimens.V2
            '
            ' -----------------------------------------------
            ' -- Finally assign and display pin locations  --
            ' -----------------------------------------------
            '       set first pin location

            Dim x As Double = -((.Comp.Pins.Col - 1) * .Comp.Dimens.PitchCol) / 2
            Dim y As Double = ((.Comp.Pins.Row - 1) * .Comp.Dimens.PitchRow) / 2
            Dim PinNo As Integer
            Dim c As String
            ' The show array is built from the pin set before names and locations are written;
            ' AssignPGAPinNo later reads each pin's bShow flag.
            CreateShowArray(ThisDoc.Comp.Pins, CreateShowStr(ThisDoc.Comp.Pins))

            '       Define Pin locations and kickout scheme
            Dim j As Integer = 0
            Dim k As Integer = 0
            PinNo = 1
            Dim p As Integer
            Dim pp As Integer
            ' With AlphaNum 1 the letter prefix follows the column and the number is the row;
            ' otherwise letters follow the row and the number is the column. In both cases j
            ' counts from 1 to 20 and then restarts at 1 while k advances, so position 21 becomes
            ' k = 1, j = 1 and takes a two-part prefix from str_GAAlpha.
            If .Comp.Pins.AlphaNum = 1 Then
                For p = 1 To .Comp.Pins.Row
                    ' j and k reset for each row, so every row restarts its column letters.
                    j = 0
                    k = 0
                    ' Change to LR Start
                    For pp = 1 To .Comp.Pins.Col
                        j = j + 1
                        If j > 20 Then
                            j = 1
                            k = k + 1
                        End If
                        c = str_GAAlpha(k) + str_GAAlpha(j)
                        ' Example: column 2 of row 3 gets str_GAAlpha(0) & str_GAAlpha(2) followed
                        ' by 3.
                        .Comp.Pins.Pin(PinNo).Name = c & p.ToString
                        .Comp.Pins.Pin(PinNo).Loc.X = x
                        .Comp.Pins.Pin(PinNo).Loc.Y = y
                        .Comp.Pins.Pin(PinNo).iStk = 0
                        .Comp.Pins.Pin(PinNo).Rot = 0
                        ' Every hole takes DX1 from the land calculation, so all pins share one
                        ' plated hole size.
                        .Comp.Pins.Pin(PinNo).Hole.DX = LandPatrn.Dimens.DX1
                        .Comp.Pins.Pin(PinNo).Hole.Plate = True
                        PinNo = PinNo + 1
                        x = x + .Comp.Dimens.PitchCol
                    Next pp
                    ' x returns to the first column for the next row; this equals the starting x
                    ' computed above.
                    x = ((.Comp.Pins.Col - 1) * .Comp.Dimens.PitchCol) / -2
                    y = y - .Comp.Dimens.PitchRow
                Next p
            Else
                ' Here j and k are set once and advance per row, so each row gets its own letter
                ' prefix.
                j = 0
                k = 0
                For p = 1 To .Comp.Pins.Row
                    j = j + 1
                    If j > 20 Then
                        j = 1
                        k = k + 1
                    End If
                    c = str_GAAlpha(k) + str_GAAlpha(j)
                    For pp = 1 To .Comp.Pins.Col
                        ' Example: column 4 of row 2 gets the prefix for j = 2 followed by 4.
                        .Comp.Pins.Pin(PinNo).Name = c & pp.ToString
                        .Comp.Pins.Pin(PinNo).Loc.X = x
                        .Comp.Pins.Pin(PinNo).Loc.Y = y
                        .Comp.Pins.Pin(PinNo).iStk = 0
                        .Comp.Pins.Pin(PinNo).Rot = 0
                        .Comp.Pins.Pin(PinNo).Hole.DX = LandPatrn.Dimens.DX1
                        .Comp.Pins.Pin(PinNo).Hole.Plate = True
                        PinNo = PinNo + 1
                        x = x + .Comp.Dimens.PitchCol
                    Next pp
                    x = ((.Comp.Pins.Col - 1) * .Comp.Dimens.PitchCol) / -2
                    y = y - .Comp.Dimens.PitchRow
                Next p
            End If

            ' add the loc w/w/o kop option
            .Comp.Pins.TtlPos = .Comp.Pins.SigPos
        End With
        ' Pins must be named and placed before they are copied into LandPatrn and before the
        ' layout is rebuilt from them.
        Call AssignPGAPinNo()
        Call UpdatePGALayout()
    End Sub
    ' Subroutine to map the Pin location and the number once the pin location has been calculated
    ' ------------------------------------------------------------------------------------------------
    Public Sub AssignPGAPinNo()

        ' Copies pins 1 to SigPos into LandPatrn.Pins. The array is sized to TtlPos, so index 0 is
        ' never filled here. Each pin records its map number, and iShow is 1 when the pin is
        ' hidden and 0 when shown. Any exception is reported and not rethrown, so LandPatrn may be
        ' left partly filled.
        ReDim LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos)
        Dim p As Integer
        Dim StkNo As Integer
        Try
            For p = 1 To ThisDoc.Comp.Pins.SigPos
                Call Copy2LP(ThisDoc.Comp.Pins.Pin(p), LandPatrn.Pins(p)) ' add copy to LP,
                LandPatrn.Pins(p).bShow = ThisDoc.Comp.Pins.Pin(p).bShow
                If Not LandPatrn.Pins(p).bShow Then LandPatrn.Pins(p).iShow = 1 Else LandPatrn.Pins(p).iShow = 0
                LandPatrn.Pins(p).Name = ThisDoc.Comp.Pins.Pin(p).Name
                ' We keep the Actial Map Pin Number
                LandPatrn.Pins(p).Map = p
                ThisDoc.Comp.Pins.Pin(p).Map = p
            Next
            '
            ' Associate a padstack by Pin number
            StkNo = 1
            ThisDoc.Comp.Pins.SigTtl = 0
            For p = 1 To ThisDoc.Comp.Pins.SigPos
                ' need to check ShowArray But generally all True
                ' other wise use redim preserve
                If StkNo = 1 Then
                    LandPatrn.Pins(p).iStk = 1
                Else
                    LandPatrn.Pins(p).iStk = 0
                End If
                ' StkNo only counts up, so only pin 1 gets stack 1; UpdatePins later resets every
                ' pin's stack.
                StkNo += 1
                If LandPatrn.Pins(p).bShow Then
                    ThisDoc.Comp.Pins.SigTtl = ThisDoc.Comp.Pins.SigTtl + 1
                End If
            Next
            ' Ttl counts only shown pins, while TtlPos and SigPos count every grid position.
            ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.SigTtl
        Catch ex As Exception
            Utilities.ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the artwork, goal, component and dimension arrays so the appenders in UpdateArt start
    ''' fresh. It then builds pins and padstacks before the artwork that reads them.
    ''' </summary>
    Public Sub UpdatePGALayout()
        LandPatrn.Artworks = Nothing
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        Call UpdatePins()
        Call UpdateArt()
    End Sub
    ''' <summary>
    ''' Builds the land name from the prefix, shown pin count, column pitch, column and row counts,
    ''' nominal body size, optional height and suffix. Height is 100 × H1.max rounded with a step of
    ''' 1, so 3.52 gives H352. Example: prefix PGA with 100 shown pins in 10 columns and 10 rows
    ''' gives PGA100P, then the formatted pitch, C10R10, and L and X with the formatted body sizes.
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String
        '       Page 86 of IPC-SM-782 Land Naming GENiusST
        Dim Descrpn As String
        Dim sRow As String
        Dim sCol As String
        Dim sPng As String
        Dim sPo2 As String
        sPng = Utilities.mm2c(CurrentDoc.Comp.Dimens.PitchRow)
        sPo2 = Utilities.mm2c(CurrentDoc.Comp.Dimens.PitchCol)
        sRow = CurrentDoc.Comp.Pins.Row.ToString("0")
        sCol = CurrentDoc.Comp.Pins.Col.ToString("0")
        Descrpn = CurrentDoc.Comp.LandPrefix
        Descrpn = Descrpn & CurrentDoc.Comp.Pins.SigTtl.ToString("0") & "P"
        Descrpn = Descrpn & sPo2
        ' Pitches are compared as numbers here, unlike the description, which compares their
        ' formatted text.
        If CurrentDoc.Comp.Dimens.PitchRow <> CurrentDoc.Comp.Dimens.PitchCol Then _
        Descrpn = Descrpn & "X" & sPng
        Descrpn = Descrpn & "C" & sCol
        Descrpn = Descrpn & "R" & sRow
        Descrpn = Descrpn & "L" & Utilities.mm2c(CurrentDoc.Comp.Dimens.A.nom)
        Descrpn = Descrpn & "X" & Utilities.mm2c(CurrentDoc.Comp.Dimens.B.nom)
        If CurrentDoc.HinName Then _
            Descrpn = Descrpn & "H" & RoundOff(100 * (CurrentDoc.Comp.Dimens.H1.max), 1.0).ToString("0")
        ' The trailing R is added for alphabetic pin numbering, before the document suffix.
        If CurrentDoc.Comp.Pins.AlphaNum = PinNumber.Alpha Then Descrpn = Descrpn & "R"
        Descrpn = Descrpn & CurrentDoc.fSufx
        Return Descrpn
    End Function
    ''' <summary>
    ''' Builds the readable description: prefix, pitch text, square or rect. shape, shown pin count,
    ''' column and row counts, nominal width and length and maximum height. Equal pitches give a
    ''' single pitch phrase, while unequal ones list the column pitch and then the row pitch.
    ''' </summary>
    Private Function GenerateLandPatternDescryption(ByVal CurrentDoc As aDoc) As String
        Dim Descrpn As String
        Dim sPcn As String
        Dim sPng As String
        Dim sPo2 As String
        Dim sRow As String
        Dim sCol As String
        sPcn = CurrentDoc.Comp.Pins.SigTtl.ToString("0")
        sPng = Utilities.mm2c(CurrentDoc.Comp.Dimens.PitchRow)
        sPo2 = Utilities.mm2c(CurrentDoc.Comp.Dimens.PitchCol)
        sRow = CurrentDoc.Comp.Pins.Row.ToString("0")
        sCol = CurrentDoc.Comp.Pins.Col.ToString("0")
        Descrpn = CurrentDoc.Comp.LandPrefix
        Descrpn = Descrpn & "," & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchCol)
        ' Pitches count as equal when their mm2c text matches, so two values that format alike
        ' give the single pitch phrase.
        If sPng = sPo2 Then
            Descrpn = Descrpn & " pitch"
        Else
            Descrpn = Descrpn & "  col. pitch" & " X "
            Descrpn = Descrpn & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.PitchRow) & " row pitch"
        End If
        ' The body counts as square only when the nominal width and length are exactly equal.
        If CurrentDoc.Comp.Dimens.A.nom = CurrentDoc.Comp.Dimens.B.nom Then
            Descrpn = Descrpn & ",square;"
        Else
            Descrpn = Descrpn & ",rect.;"
        End If
        Descrpn = Descrpn & sPcn & " pin,"
        Descrpn = Descrpn & sCol & " columns X "
        Descrpn = Descrpn & sRow & " rows,"
        Descrpn = Descrpn & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.A.nom) & " W"
        Descrpn = Descrpn & " X " & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.B.nom) & " L"
        Descrpn = Descrpn & " X " & Utilities.mm2UnitDesc(CurrentDoc.Comp.Dimens.H1.max) & " H"
        ' AlphaNum 1 is the case where CalculatePGA puts letters on columns and numbers on rows.
        If CurrentDoc.Comp.Pins.AlphaNum = 1 Then Descrpn = Descrpn & " (w/reversed pins)"
        Return Descrpn
    End Function
    ''' <summary>
    ''' Sets the name and description, builds stack 0 for all pins and, when Pin1Shape differs from
    ''' PadShape, stack 1 for pin 1 alone. It also fills the LandRef cross-reference fields. It must
    ''' run after AssignPGAPinNo, since it overwrites every pin's iStk.
    ''' </summary>
    Private Sub UpdatePins()
        Dim i As Integer
        Dim StkCount As Integer
        Dim ThisStck As LPCore.Data.Structures.sThruHole
        With ThisDoc

            '       Construct the Land Pattern file name
            '._______________________________________________________
            If PCBL.comp = "" Then
                .plb.desc = GenerateLandPatternDescryption(ThisDoc)
                .plb.land = GenerateLandPatternName(ThisDoc)
                'smd add H
                Call Utilities.AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, .plb.desc)
            End If


            StkCount = 0 ' assign Standard Size Pads a StackNo of Zero
            ' A fresh list on each call, so stack indices begin at 0 for the default pad.
            LandPatrn.PadStacks = New List(Of LPCore.Data.Structures.sPadstack)()
            ' Add Initial Pad as stack 0 Default
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)

            ' Fist create a dummy ThruHole ThisStack to access the properties
            ThisStck = Artwork.Copy2ThisStack(LandPatrn.Dimens)
            ThisStck.CornerRad = .Proc.Setting.CornerRad
            ' The mask opening adds the solder mask expansion on both sides, e.g. a 2.0 land with
            ' 0.05 expansion gives 2.1.
            ThisStck.MX = ThisStck.X + 2 * .Proc.Setting.SolderMaskX
            ThisStck.MY = ThisStck.Y + 2 * .Proc.Setting.SolderMaskY
            ThisStck.Plate = .Comp.Misc.Plate
            ' Fist Default stack Set to Standard Size Pads at Stk=1
            If .Proc.Setting.PadShape = 0 Then
                LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.Circ.sym
            ElseIf .Proc.Setting.CornerRad > 0 Then
                LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.RndRect.sym
            Else
                LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.Sqr.sym
            End If
            Call Artwork.CreateTHPadstack(StkCount, ThisStck, 0)
            ReDim LandPatrn.LandRef.Stacks(StkCount)
            LandPatrn.LandRef.Stacks(StkCount).Pins = "dflt"
            LandPatrn.LandRef.Stacks(StkCount).Name = LandPatrn.PadStacks(StkCount).Name
            LandPatrn.LandRef.Stacks(StkCount).Sym = LandPatrn.PadStacks(StkCount).Sym
            ' solder masks used if StkNo = 0
            For i = 0 To UBound(LandPatrn.Pins)
                LandPatrn.Pins(i).iStk = 0
            Next
            ' If Pin1 is different from GndSpoke then add a new padstack
            If .Proc.Setting.Pin1Shape <> .Proc.Setting.PadShape Then
                ' The pin 1 stack reuses ThisStck, so it differs from stack 0 only in shape.
                ' LandRef.Stacks grows with ReDim Preserve so the dflt entry is kept.
                StkCount = StkCount + 1
                LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
                If .Proc.Setting.Pin1Shape = 0 Then
                    LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.Circ.sym
                ElseIf .Proc.Setting.CornerRad > 0 Then
                    LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.RndRect.sym
                Else
                    LandPatrn.PadStacks(StkCount).Sym = Globals.Shape.Sqr.sym
                End If
                ' Need to see if solder mask is need for this padstack
                Call Artwork.CreateTHPadstack(StkCount, ThisStck, 0)
                ' Next we see if pin 1 is not at an array location and thus needs its own padstack
                ' If first pin location is at array location(isGnd) and pin1 differs, then assign to n=1 else 0
                LandPatrn.Pins(1).iStk = StkCount

                ReDim Preserve LandPatrn.LandRef.Stacks(StkCount)
                LandPatrn.LandRef.Stacks(StkCount).Pins = "pin_1"
                LandPatrn.LandRef.Stacks(StkCount).Name = LandPatrn.PadStacks(StkCount).Name
                LandPatrn.LandRef.Stacks(StkCount).Sym = LandPatrn.PadStacks(StkCount).Sym
            End If
            ' Set LandPatrn Sw revisino BldDate etc. numbers
            LandPatrn.LandRef.SWVer = Form1.VersionNum
            ' The build date is taken from the local clock on each run.
            LandPatrn.LandRef.BldDate = Now.ToShortDateString
            ' ------------------------------------------------------------------
            ' Added element refernces to correlate later with Calculation
            ' Is not being used to copy the dimensions, only for crossreference
            ' -----------------------------------------------------------------
            ' Add Dimension reference to LP Root Element

            LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
            ' Add Dimension reference to LP Root Element
            LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
            LandPatrn.LandRef.DX1 = LandPatrn.Dimens.DX1
            LandPatrn.LandRef.SpokeW1 = LandPatrn.Dimens.SpokeW1
            LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
            LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2
            '       Sets the Pin Names 
            '_____________________________________________
            Calculations.RetreiveStackNames()

            ' The land name and the component and build fields are copied from ThisDoc.plb whether
            ' they were just generated or already set.
            LandPatrn.plbComp = ThisDoc.plb.comp
            LandPatrn.Name = ThisDoc.plb.land
            LandPatrn.plbBld = ThisDoc.plb.bld
        End With
    End Sub
    ''' <summary>
    ''' Appends all drawing layers in a fixed order. polsize is set first because AddPGASilk reads
    ''' it. CreateAsyOtl must come before AddAsyText because it sets AssyRef, and the silk text
    ''' reads SilkRef from CalculatePGA. The error code is cleared only after every layer has been
    ''' appended.
    ''' </summary>
    Private Sub UpdateArt()
        With ThisDoc
            If .Unit = Globals.iUnit.Milimeters Or .Unit = Globals.iUnit.Micrometers Then
                polsize = 1
            Else
                polsize = 1.27
            End If
            '           Create 3D Body Outline
            '
            If .Draft.BdyOtl > 0 Then Call Add3DOtl()
            '           Create CY 
            '
            If .Draft.CyLn > 0 Then Call Artwork.AddCY(.Draft.XonCY)
            'add goals
            Call AddGoals()
            '           Create Assembly Outline 
            CreateAsyOtl()
            If .Draft.AssyTxt.Hmax > 0 Then Call Artwork.AddAsyText(AssyRef.size.W, AssyRef.size.H)
            '           Create Silk OutLine
            '
            If .Draft.SilkLn > 0 Then Call AddPGASilk()
            '           Add Silk Screen Text if h
            '_______________________________________________
            If .Draft.SilkTxt.H > 0# Then Call Artwork.AddSilkText(SilkRef.size.W, SilkRef.size.H)
            '           Create Component Top
            '      
            Call AddCompTop()
            '           Create Component Front
            '_______________________________________________
            Call AddCompFront()
            '           Create Component Side
            Call AddCompSide()
            '           Pattern Detailed Landpattern Dimensions
            Call AddLandDimens()
            '_______________________________________________
            ' Clear Current Component Error Code
            .Comp.ErrCode = 0
        End With
    End Sub
    ''' <summary>
    ''' Adds one horizontal X dimension across the land of the leftmost column, from x − halfX1 to x
    ''' + halfX1. It is aligned below by half of V2 plus the courtyard line width.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim cl As Integer
        Dim x, y As Double
        '    Add pin XY coordinates to DImPt
        '
        If ThisDoc.Proc.Setting.Pin1Shape = 1 Then y = -LandPatrn.Dimens.Z1max / 2 Else y = -LandPatrn.Dimens.C2 / 2
        x = -LandPatrn.Dimens.halfC1
        ' Each append asks Artwork for the next index, grows the array to that upper bound with
        ' ReDim Preserve and fills the new slot; every drawing method here follows this pattern.
        cl = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(cl)
        LandPatrn.DimPts(cl).iLyr = LayerNumber.Top
        LandPatrn.DimPts(cl).View = "T"
        LandPatrn.DimPts(cl).PtA.X = x - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(cl).PtA.Y = y
        LandPatrn.DimPts(cl).PtB.X = x + LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(cl).PtB.Y = y
        LandPatrn.DimPts(cl).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2)
        LandPatrn.DimPts(cl).Offset = DimMod.Up : LandPatrn.DimPts(cl).Extend = DimMod.Lt
        LandPatrn.DimPts(cl).Orient = DimMod.H
        LandPatrn.DimPts(cl).Value = "X"

    End Sub
    '   Procedure to Add body outlines from Lead Length to CY Layer
    '_______________________________________________________________________________________________________
    Private Sub Add3DOtl()
        Dim cl As Integer
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref3 As New LPCore.Data.Structures.sRect
        ' Draws the nominal body rectangle centred on the origin on the outline layer, then a
        ' horizontal dimension along its bottom edge and a vertical one along its right edge. The
        ' check repeats the one in UpdateArt.
        If ThisDoc.Draft.BdyOtl > 0.0 Then
            ref1.X = 0
            ref1.Y = 0
            ref3.size.W = ThisDoc.Comp.Dimens.A.nom
            ref3.size.H = ThisDoc.Comp.Dimens.B.nom
            cl = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(cl)
            LandPatrn.Artworks(cl) = Artwork.CreateRect(LayerNumber.Otl, ref1, "T", ref3, ThisDoc.Draft.BdyOtl, "", False)
            '
            '    Add Body Outlie Length Dimensions to DimPts Lyr 14
            '
            cl = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(cl)
            LandPatrn.DimPts(cl).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(cl).View = "T"
            ' The points run from (−W/2, −H/2) to (W/2, −H/2) along the bottom edge, and the align
            ' value places the dimension below by half of V2 plus the line width.
            LandPatrn.DimPts(cl).PtA.X = -ref3.size.W / 2
            LandPatrn.DimPts(cl).PtA.Y = -ref3.size.H / 2
            LandPatrn.DimPts(cl).PtB.X = -LandPatrn.DimPts(cl).PtA.X
            LandPatrn.DimPts(cl).PtB.Y = LandPatrn.DimPts(cl).PtA.Y
            LandPatrn.DimPts(cl).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2)
            LandPatrn.DimPts(cl).Offset = DimMod.Up
            LandPatrn.DimPts(cl).Extend = DimMod.Lt
            LandPatrn.DimPts(cl).Orient = DimMod.H
            LandPatrn.DimPts(cl).Value = "Amax"
            cl = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(cl)
            LandPatrn.DimPts(cl).iLyr = LayerNumber.Otl
            LandPatrn.DimPts(cl).View = "T"
            LandPatrn.DimPts(cl).PtA.X = ref3.size.W / 2
            LandPatrn.DimPts(cl).PtA.Y = -ref3.size.H / 2
            LandPatrn.DimPts(cl).PtB.X = LandPatrn.DimPts(cl).PtA.X
            LandPatrn.DimPts(cl).PtB.Y = -LandPatrn.DimPts(cl).PtA.Y
            LandPatrn.DimPts(cl).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
            LandPatrn.DimPts(cl).Offset = DimMod.Up
            LandPatrn.DimPts(cl).Extend = DimMod.DnRt
            LandPatrn.DimPts(cl).Orient = DimMod.V
            LandPatrn.DimPts(cl).Value = "Bmax"
        End If
    End Sub
    '   Procedure to ADD Goals
    Private Sub AddGoals()
        Dim cl As Integer
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref3 As New LPCore.Data.Structures.sRect
        ' Adds one circular goal of the nominal lead diameter at each shown pin. Locations come
        ' from ThisDoc while the show flag comes from LandPatrn; the indices match because
        ' AssignPGAPinNo copies pin p to slot p.
        For cl = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(cl).bShow Then
                ref1.X = ThisDoc.Comp.Pins.Pin(cl).Loc.X
                ref1.Y = ThisDoc.Comp.Pins.Pin(cl).Loc.Y
                ref3.size.W = ThisDoc.Comp.Dimens.d2.nom
                ref3.size.H = ThisDoc.Comp.Dimens.d2.nom
                Call Artwork.CreateGoals(ref1, Globals.Shape.Circ.sym, ref3.size, 0)
            End If
        Next
    End Sub
    '   Procedure to ADD Component Outlines to Lyr 21
    Private Sub AddCompTop()
        Dim cl As Integer
        ' Set references for Start Location (0,0) and Inital Outline (part rect outline)
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref3 As New LPCore.Data.Structures.sRect
        ' Add Part Outline to Layer 21 Top
        ref1.X = 0.0
        ref1.Y = 0.0
        ref3.size.W = ThisDoc.Comp.Dimens.A.nom
        ref3.size.halfW = ref3.size.W / 2
        ref3.size.H = ThisDoc.Comp.Dimens.B.nom
        ref3.size.halfH = ref3.size.H / 2
        cl = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(cl)
        LandPatrn.Comp(cl) = Artwork.CreateRect(LayerNumber.Comp, ref1, DimMod.Top, ref3, 0.0, "", False)
        ' Add Polarization marker (triangle) to Layer 21 from Top
        ref1.X = -ref3.size.halfW
        ref1.Y = ref3.size.halfH
        ' The pin 1 marker is 2.0 when both sides exceed 7.0, else a third of the shorter side.
        ' Example: a 5 × 6 body gives 5 / 3 ≈ 1.67, and a 10 × 10 body gives 2.0.
        If ref3.size.H > 7.0 And ref3.size.W > 7.0 Then
            ref3.size.H = 2.0
        Else
            If ref3.size.H > ref3.size.W Then ref3.size.H = ref3.size.W
            ref3.size.H = ref3.size.H / 3
        End If
        ref3.size.halfH = ref3.size.H / 2
        ' The start point moves inward from the top-left corner by half the marker size on each
        ' axis.
        ref1.X = ref1.X + ref3.size.halfH
        ref1.Y = ref1.Y - ref3.size.halfH
        Dim PlyArray(1) As LPCore.Data.Structures.sPlySgmnt
        ' Define the 2 Triamplgle Sectors with Lines
        PlyArray(0).Type = Globals.Shape.Line.Name
        PlyArray(0).Line.Endpoint.X = 0.0
        PlyArray(0).Line.Endpoint.Y = -ref3.size.H
        PlyArray(1).Type = Globals.Shape.Line.Name
        PlyArray(1).Line.Endpoint.X = ref3.size.H
        PlyArray(1).Line.Endpoint.Y = 0.0

        cl = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(cl)
        LandPatrn.Comp(cl) = Artwork.CreatePoly(LayerNumber.Comp, ref1, DimMod.Top, PlyArray, 0, 0, True, "", False)
    End Sub
    '   Procedure to ADD Component Front View Outlines to Lyr 21
    Private Sub AddCompFront()
        Dim cl As Integer
        Dim x As Integer
        Dim cObst As Integer
        ' Add Standoff to DimPts
        ' Set references for Start Location
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref3 As New LPCore.Data.Structures.sRect
        ' Define Inital Outline 
        ref3.size.W = ThisDoc.Comp.Dimens.A.nom
        ref3.size.halfW = ref3.size.W / 2
        ref3.size.H = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        ref3.size.halfH = ref3.size.H / 2
        ref1.X = 0.0
        ref1.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + ref3.size.halfH
        cl = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(cl)
        LandPatrn.Comp(cl) = Artwork.CreateRect(LayerNumber.Comp, ref1, DimMod.Front, ref3, 0.0, "", False)
        ' Add Component Height Dimens (H2 and H1)to DimPts
        Dim SndLn As Double
        ' The A dimension spans the nominal width at y = −(h2.max + H1.max).
        SndLn = ThisDoc.Comp.Dimens.A.nom / 2
        Dim LyrLn As Double
        LyrLn = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
        cl = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(cl)
        LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(cl).View = "F"
        LandPatrn.DimPts(cl).PtA.X = -SndLn
        LandPatrn.DimPts(cl).PtA.Y = LyrLn
        LandPatrn.DimPts(cl).PtB.X = SndLn
        LandPatrn.DimPts(cl).PtB.Y = LyrLn
        LandPatrn.DimPts(cl).Align = LyrLn
        LandPatrn.DimPts(cl).Offset = DimMod.Up
        LandPatrn.DimPts(cl).Extend = DimMod.Rt
        LandPatrn.DimPts(cl).Orient = DimMod.H
        LandPatrn.DimPts(cl).Value = "A"
        ' Add H Dimension 
        SndLn = -ThisDoc.Comp.Dimens.A.nom / 2
        LyrLn = -ThisDoc.Comp.Dimens.h2.max - ThisDoc.Comp.Dimens.H1.max
        cl = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(cl)
        LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(cl).View = DimMod.Front
        LandPatrn.DimPts(cl).PtA.X = SndLn
        LandPatrn.DimPts(cl).PtA.Y = LyrLn
        LandPatrn.DimPts(cl).PtB.X = -LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.W2.half
        LandPatrn.DimPts(cl).PtB.Y = LandPatrn.DimPts(cl).PtA.Y + ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(cl).Align = SndLn
        LandPatrn.DimPts(cl).Offset = DimMod.Lt
        LandPatrn.DimPts(cl).Extend = DimMod.UpLt
        LandPatrn.DimPts(cl).Orient = DimMod.V
        LandPatrn.DimPts(cl).Value = "H"
        ' Set the location for 1st Pad in Row
        ref1.Y = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
        ref1.X = -LandPatrn.Dimens.halfC1 - ThisDoc.Comp.Dimens.W2.half
        ' Now Define the Figure Symbol for the Pad
        ' 7 Line segments and 1 circle
        ' As pad placement is symetrical about the y-axis then we only do half the missing pins.
        Dim PlyArray(6) As LPCore.Data.Structures.sPlySgmnt
        ' There are seven segments, all lines except index 3. That one is a half-circle arc of
        ' diameter d2.nom that starts at 180 with a −180 sweep and forms the rounded lead tip.
        For x = 0 To UBound(PlyArray)
            PlyArray(x).Type = Globals.Shape.Line.Name
        Next
        PlyArray(3).Type = Globals.Shape.Circ.Name

        ' Need to know which pads to map into a figure, so use ShowStr array created earlier
        ' For every column in The First Row Column, plot shape and use Counter shifting by Pitch as we go

        For cObst = 1 To ThisDoc.Comp.Pins.Col
            '       Using Figure Symbold.ThisDoc.Comp.Dimens.d2.nom
            PlyArray(0).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.K.min
            PlyArray(0).Line.Endpoint.X = 0.0
            PlyArray(1).Line.Endpoint.Y = PlyArray(0).Line.Endpoint.Y
            ' The endpoints depend only on the document dimensions, so each column gets the same
            ' figure and only ref1 moves. The inward step is (W2 − d2) / 2 on each side, so the
            ' narrow part sits centred in the W2 shoulder, ending at W2.
            PlyArray(1).Line.Endpoint.X = PlyArray(0).Line.Endpoint.X + (ThisDoc.Comp.Dimens.W2.nom - ThisDoc.Comp.Dimens.d2.nom) / 2
            PlyArray(2).Line.Endpoint.Y = PlyArray(0).Line.Endpoint.Y - ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.d2.half
            PlyArray(2).Line.Endpoint.X = PlyArray(1).Line.Endpoint.X
            PlyArray(3).Circ.D = ThisDoc.Comp.Dimens.d2.nom
            PlyArray(3).Circ.StartAngle = 180
            PlyArray(3).Circ.Sweep = -180
            PlyArray(4).Line.Endpoint.Y = PlyArray(0).Line.Endpoint.Y
            PlyArray(4).Line.Endpoint.X = PlyArray(2).Line.Endpoint.X + ThisDoc.Comp.Dimens.d2.nom
            PlyArray(5).Line.Endpoint.Y = PlyArray(4).Line.Endpoint.Y
            PlyArray(5).Line.Endpoint.X = ThisDoc.Comp.Dimens.W2.nom
            PlyArray(6).Line.Endpoint.Y = 0.0
            PlyArray(6).Line.Endpoint.X = PlyArray(5).Line.Endpoint.X
            cl = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(cl)
            LandPatrn.Comp(cl) = Artwork.CreatePoly(LayerNumber.Comp, ref1, DimMod.Front, PlyArray, 0, 0, False, "", False)
            ref1.X += ThisDoc.Comp.Dimens.PitchCol
        Next cObst
        ' Determine if we should add the Pitch Dimens for Pitch Col
        If ThisDoc.Comp.Pins.Col >= 2 Then
            SndLn = -LandPatrn.Dimens.halfC1
            cl = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(cl)
            LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(cl).View = DimMod.Front
            LandPatrn.DimPts(cl).PtA.X = SndLn
            LandPatrn.DimPts(cl).PtA.Y = 0.0
            LandPatrn.DimPts(cl).PtB.X = SndLn + ThisDoc.Comp.Dimens.PitchCol
            LandPatrn.DimPts(cl).PtB.Y = 0.0
            LandPatrn.DimPts(cl).Align = 0.0
            LandPatrn.DimPts(cl).Offset = DimMod.Dn
            LandPatrn.DimPts(cl).Extend = DimMod.Rt
            LandPatrn.DimPts(cl).Orient = DimMod.H
            LandPatrn.DimPts(cl).Value = "Pcol"
        End If
    End Sub
    '   Procedure to ADD Component Side View Outlines to Lyr 21
    Private Sub AddCompSide()
        Dim cl As Integer
        Dim cObst As Integer
        Dim TblX As Double
        TblX = ThisDoc.Comp.Dimens.T1.nom
        Dim TblXhalf As Double
        TblXhalf = TblX / 2
        ' Set references for Start Location and Inital Outline
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref3 As New LPCore.Data.Structures.sRect

        ' Define Inital Outline 
        ref3.size.W = ThisDoc.Comp.Dimens.H1.max - ThisDoc.Comp.Dimens.K.min
        ref3.size.halfW = ref3.size.W / 2
        ref3.size.H = ThisDoc.Comp.Dimens.B.nom
        ref1.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min + ref3.size.halfW
        ref1.Y = 0.0
        cl = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(cl)
        LandPatrn.Comp(cl) = Artwork.CreateRect(LayerNumber.Comp, ref1, DimMod.Side, ref3, 0.0, "", False)
        ' From here ref3.size.H holds the lead shoulder width W2, used for the inward step in each
        ' lead figure.
        ref3.size.H = ThisDoc.Comp.Dimens.W2.nom
        ref3.size.halfH = ref3.size.H / 2
        ' Set the location for 1st Pad in Row
        ref1.X = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.K.min
        ' The first lead figure starts at the top shoulder of the first row, and each row steps
        ' down by PitchRow, matching the pin y order.
        ref1.Y = LandPatrn.Dimens.halfC2 + ThisDoc.Comp.Dimens.W2.half
        ' Now Define the Figure Symbol for the Pad
        ' 7 Line segments and 1 circle
        ' As pad placement is symetrical about the y-axis then we only do half the missing pins.
        Dim PlyArray(6) As LPCore.Data.Structures.sPlySgmnt

        For cl = 0 To UBound(PlyArray)
            PlyArray(cl).Type = Globals.Shape.Line.Name
        Next
        PlyArray(3).Type = Globals.Shape.Circ.Name

        ' Need to know which pads to map into a figure, so use ShowStr array created earlier
        ' For every row in The First Column, plot shape and use Counter shifting by Pitch as we go

        For cObst = 1 To ThisDoc.Comp.Pins.Row
            '       Using Figure Symbold.ThisDoc.Comp.Dimens.d2.nom
            PlyArray(0).Line.Endpoint.X = -ThisDoc.Comp.Dimens.K.min
            PlyArray(0).Line.Endpoint.Y = 0.0
            PlyArray(1).Line.Endpoint.X = PlyArray(0).Line.Endpoint.X
            PlyArray(1).Line.Endpoint.Y = PlyArray(0).Line.Endpoint.Y - (ref3.size.H - ThisDoc.Comp.Dimens.d2.nom) / 2
            PlyArray(2).Line.Endpoint.X = PlyArray(0).Line.Endpoint.X - ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.d2.half
            PlyArray(2).Line.Endpoint.Y = PlyArray(1).Line.Endpoint.Y
            PlyArray(3).Circ.D = ThisDoc.Comp.Dimens.d2.nom
            ' The arc starts at 270 for this turned view; index 3 also carries a line endpoint one
            ' diameter further down.
            PlyArray(3).Circ.StartAngle = 270
            PlyArray(3).Circ.Sweep = -180
            PlyArray(3).Line.Endpoint.X = PlyArray(2).Line.Endpoint.X
            PlyArray(3).Line.Endpoint.Y = PlyArray(2).Line.Endpoint.Y - ThisDoc.Comp.Dimens.d2.nom
            PlyArray(4).Line.Endpoint.X = PlyArray(0).Line.Endpoint.X
            PlyArray(4).Line.Endpoint.Y = PlyArray(3).Line.Endpoint.Y
            PlyArray(5).Line.Endpoint.X = PlyArray(4).Line.Endpoint.X
            PlyArray(5).Line.Endpoint.Y = -ref3.size.H
            PlyArray(6).Line.Endpoint.X = 0.0
            PlyArray(6).Line.Endpoint.Y = PlyArray(5).Line.Endpoint.Y
            cl = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(cl)
            LandPatrn.Comp(cl) = Artwork.CreatePoly(LayerNumber.Comp, ref1, DimMod.Side, PlyArray, 0, 0, False, "", False)
            ref1.Y = ref1.Y - ThisDoc.Comp.Dimens.PitchRow
        Next cObst
        '    Add Pitch Row Dimensions
        '
        Dim LyrLn, SndLn As Double
        ' B is dimensioned vertically across the nominal length at x = h2.max + H1.max.
        LyrLn = ThisDoc.Comp.Dimens.h2.max + ThisDoc.Comp.Dimens.H1.max
        SndLn = ThisDoc.Comp.Dimens.B.nom / 2
        cl = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(cl)
        LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(cl).View = DimMod.Side
        LandPatrn.DimPts(cl).PtA.X = LyrLn
        LandPatrn.DimPts(cl).PtA.Y = -SndLn
        LandPatrn.DimPts(cl).PtB.X = LyrLn
        LandPatrn.DimPts(cl).PtB.Y = SndLn
        LandPatrn.DimPts(cl).Align = LyrLn
        LandPatrn.DimPts(cl).Offset = DimMod.Rt
        LandPatrn.DimPts(cl).Extend = DimMod.UpRt
        LandPatrn.DimPts(cl).Orient = DimMod.V
        LandPatrn.DimPts(cl).Value = "B"
        ' The row-pitch dimension is added only when there are at least 2 rows. It spans one row
        ' pitch, starting at the mirror of pin 1's y.
        If ThisDoc.Comp.Pins.Row >= 2 Then
            ' Example: 4 rows at 2.54 put pin 1 at y 3.81, so the dimension runs from −3.81 to
            ' −1.27.
            LyrLn = 0
            cl = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(cl)
            LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
            LandPatrn.DimPts(cl).View = DimMod.Side
            LandPatrn.DimPts(cl).PtA.X = LyrLn
            LandPatrn.DimPts(cl).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
            LandPatrn.DimPts(cl).PtB.X = LyrLn
            LandPatrn.DimPts(cl).PtB.Y = LandPatrn.DimPts(cl).PtA.Y + ThisDoc.Comp.Dimens.PitchRow
            LandPatrn.DimPts(cl).Align = LyrLn
            LandPatrn.DimPts(cl).Offset = DimMod.Lt + DimMod.Lt
            LandPatrn.DimPts(cl).Extend = DimMod.DnLt
            LandPatrn.DimPts(cl).ForceOut = True
            LandPatrn.DimPts(cl).Orient = DimMod.V
            LandPatrn.DimPts(cl).Value = "Prow"
        End If
        'Add d Dimension 
        SndLn = ThisDoc.Comp.Dimens.d2.nom / 2
        cl = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(cl)
        LandPatrn.DimPts(cl).iLyr = LayerNumber.Comp
        LandPatrn.DimPts(cl).View = DimMod.Side
        LandPatrn.DimPts(cl).PtA.X = ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(cl).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - SndLn
        LandPatrn.DimPts(cl).PtB.X = ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(cl).PtB.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y + SndLn
        LandPatrn.DimPts(cl).Align = 0
        LandPatrn.DimPts(cl).Offset = DimMod.Lt
        LandPatrn.DimPts(cl).Extend = DimMod.UpLt
        LandPatrn.DimPts(cl).ForceOut = True
        LandPatrn.DimPts(cl).Orient = DimMod.V
        LandPatrn.DimPts(cl).Value = "d"
    End Sub
    '   Procedure to Add Silkscreen
    '_______________________________________________________________________________________________________
    Private Sub AddPGASilk()
        Dim cl As Integer
        Dim Rrad As Double
        Dim tmp As Double
        ' Add Silkscreen Ref outline to Lyr 9
        Dim ref1 As New LPCore.Data.Structures.sLoc
        Dim ref2 As New LPCore.Data.Structures.sLoc
        ' Draws the R1 × R2 silk outline centred on the origin with the silk line width.
        ref1.X = 0.0
        ref1.Y = 0.0
        ref2.X = LandPatrn.Dimens.R1
        ref2.Y = LandPatrn.Dimens.R2
        Dim ref3 As New LPCore.Data.Structures.sRect
        ref3.size.W = ref2.X
        ref3.size.H = ref2.Y
        cl = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(cl)
        LandPatrn.Artworks(cl) = Artwork.CreateRect(LayerNumber.SST, ref1, "T", ref3, ThisDoc.Draft.SilkLn, "", False)
        ' Redefine Srd to test if silk need adjust to not interfer with Pin 1 
        Rrad = Math.Sqrt(LandPatrn.Dimens.C1 ^ 2 + LandPatrn.Dimens.C2 ^ 2)
        tmp = Math.Sqrt(LandPatrn.Dimens.R1 ^ 2 + LandPatrn.Dimens.R2 ^ 2)
        Dim Srad As Double
        If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
            Srad = LandPatrn.Dimens.X1
        Else
            Srad = Math.Sqrt(LandPatrn.Dimens.X1 ^ 2 + LandPatrn.Dimens.X1 ^ 2)
        End If
        Srad = Round5(Srad)
        If Rrad + Srad > tmp - (2 * polsize) Then GoTo PostSilk
        'create polarity Triangle on silk AT Top Left
        ref1.X = -LandPatrn.Dimens.R1 / 2
        ref1.Y = LandPatrn.Dimens.R2 / 2
        Call Artwork.CreatePolTriangle(LayerNumber.SST, ref1, 0, polsize)
PostSilk:
        ' Silk dimensions and the pin 1 dot are added whether or not the triangle was drawn.
        Call AddSilkDims()
        Call AddPostAssyDot()
    End Sub
    '   Procedure to Add Silkscreen Outline Dimensions
    '_______________________________________________________________________________________________________
    Private Sub AddSilkDims()

        '       Btw as a Check Later ensure that any silkoutlines are larger than pad field.
        '           instead of adding a checking statement tio paddims, we shall just check
        '           that silklines are larger than pt1 - pt5.
        Dim cl As Integer
        ' R1 is dimensioned only when it is non-zero and larger than the silk line width; R2 only
        ' needs to be non-zero. Each is aligned at half the courtyard size plus the line width.
        If LandPatrn.Dimens.R1 <> 0.0 Then
            If LandPatrn.Dimens.R1 > ThisDoc.Draft.SilkLn Then
                cl = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(cl)
                LandPatrn.DimPts(cl).iLyr = LayerNumber.SST
                LandPatrn.DimPts(cl).View = "T"
                LandPatrn.DimPts(cl).PtA.X = -LandPatrn.Dimens.R1 / 2
                LandPatrn.DimPts(cl).PtA.Y = -LandPatrn.Dimens.R2 / 2
                LandPatrn.DimPts(cl).PtB.X = -LandPatrn.DimPts(cl).PtA.X
                LandPatrn.DimPts(cl).PtB.Y = LandPatrn.DimPts(cl).PtA.Y
                LandPatrn.DimPts(cl).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn) / 2)
                LandPatrn.DimPts(cl).Offset = DimMod.Up
                LandPatrn.DimPts(cl).Extend = DimMod.Lt
                LandPatrn.DimPts(cl).Orient = DimMod.H
                LandPatrn.DimPts(cl).Value = "R1"
            End If
        End If
        If LandPatrn.Dimens.R2 <> 0.0 Then
            cl = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(cl)
            LandPatrn.DimPts(cl).iLyr = LayerNumber.SST
            LandPatrn.DimPts(cl).View = "T"
            LandPatrn.DimPts(cl).PtA.X = LandPatrn.Dimens.R1 / 2
            LandPatrn.DimPts(cl).PtA.Y = -LandPatrn.Dimens.R2 / 2
            LandPatrn.DimPts(cl).PtB.X = LandPatrn.DimPts(cl).PtA.X
            LandPatrn.DimPts(cl).PtB.Y = -LandPatrn.DimPts(cl).PtA.Y
            LandPatrn.DimPts(cl).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn) / 2
            LandPatrn.DimPts(cl).Offset = DimMod.Up
            LandPatrn.DimPts(cl).Extend = DimMod.DnRt
            LandPatrn.DimPts(cl).Orient = DimMod.V
            LandPatrn.DimPts(cl).Value = "R2"
        End If
    End Sub
    '   Procedure to Add Ending dot to Silkscreen Layer
    Private Sub AddPostAssyDot()
        ' This dot is reached only through AddPGASilk, so it exists only when the silk line width
        ' is positive.
        Dim CenterD As New LPCore.Data.Structures.sCirc
        Dim CenterLoc As New LPCore.Data.Structures.sLoc
        Dim dotDia As Double
        Dim MinSilkOffset As Double
        ' Define circle outline
        ' Calculate the Minimum Silkscreen radius to avoid the
        ' Silkscreen outline and clearance checks
        ' Different approach for placing the Pin1 circle identifier 
        ' Also apply maximum and minimum y locus location to avoid
        ' overlaping or floating too far from the pin1 location
        If ThisDoc.Unit >= iUnit.Inches Then  ' the pin-1 dot radius is .127 for inches and mils and .125 for the metric units
            ' The dot diameter is 0.254 for inch and mil units, and 0.25 otherwise.
            dotDia = 0.127 * 2
        Else
            dotDia = 0.125 * 2
        End If
        CenterD.D = dotDia
        ' The dot sits left of the silk outline by half the line width, the silk-to-pad rule and
        ' one dot diameter, level with pin 1. Example: SilkLn 0.2, Silk2Pad 0.2 and a 0.25 dot
        ' give 0.55, so with R1 = 27 the x is −14.05 before rounding down with the XY resolution.
        MinSilkOffset = ThisDoc.Draft.SilkLn / 2 + ThisDoc.Rule.Silk2Pad + CenterD.D

        With CenterLoc
            ValueToRound = (-LandPatrn.Dimens.R1 / 2 - MinSilkOffset)
            .X = RoundDown(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            ' Pin 1's y comes from LandPatrn.Pins, so AssignPGAPinNo must have run first.
            ValueToRound = LandPatrn.Pins(1).Loc.Y
            .Y = RoundOff(ValueToRound, ThisDoc.Proc.Setting.XYrnd)
            Dim cl As Integer = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(cl)
            LandPatrn.Artworks(cl) = Artwork.CreateCircle(LayerNumber.SST, CenterLoc, "T", CenterD, CenterD.D, "", False)
        End With
        '
    End Sub

    '   Procedure to create an offset Assembly Outline Based on R1 and R2 Min Case
    Private Sub CreateAsyOtl()
        Dim cl As Integer
        Dim MATO As Double = 0.25
        Dim ApinCt As Integer
        Dim AminSd As Double
        Dim AhfsdW As Double
        Dim AhfsdL As Double
        Dim MntxtLoc As New LPCore.Data.Structures.sLoc
        Dim M As String

        ' AssyMap picks the maximum, minimum or nominal body size, and M is the matching resource
        ' text appended to the A and B labels.
        Select Case ThisDoc.Draft.AssyMap
            Case AsyMapTo.Max
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                M = My.Resources.Resources.String_max
            Case AsyMapTo.Min
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                M = My.Resources.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom
                AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                M = My.Resources.Resources.String_nom
        End Select

        ' Added consideration for RoundOff
        AssyRef.size.W = RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = CalcHalf(AssyRef.size.H)
        ' The outline, its dimensions and the pin 1 triangle are drawn only for a positive
        ' assembly line width.
        If ThisDoc.Draft.AsyLn > 0.0 Then
            With MntxtLoc
                .X = 0
                .Y = 0
                cl = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(cl)
                LandPatrn.Artworks(cl) = Artwork.CreateRect(LayerNumber.ADT, MntxtLoc, "T", _
                AssyRef, ThisDoc.Draft.AsyLn, "", False)
                cl = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(cl)
                LandPatrn.DimPts(cl).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(cl).View = "T"
                LandPatrn.DimPts(cl).PtA.X = -AssyRef.size.halfW
                LandPatrn.DimPts(cl).PtA.Y = -AssyRef.size.halfH
                LandPatrn.DimPts(cl).PtB.X = -LandPatrn.DimPts(cl).PtA.X
                LandPatrn.DimPts(cl).PtB.Y = LandPatrn.DimPts(cl).PtA.Y
                LandPatrn.DimPts(cl).Align = -((LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2)
                LandPatrn.DimPts(cl).Offset = DimMod.Up
                LandPatrn.DimPts(cl).Extend = DimMod.Lt
                LandPatrn.DimPts(cl).Orient = DimMod.H
                LandPatrn.DimPts(cl).Value = "A" & M
                '
                '       Add Assembly Outline Height (W) to DimPts Lyr 11
                '___________________________________________________________
                cl = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(cl)
                LandPatrn.DimPts(cl).iLyr = LayerNumber.ADT
                LandPatrn.DimPts(cl).View = "T"
                LandPatrn.DimPts(cl).PtA.X = AssyRef.size.halfW
                LandPatrn.DimPts(cl).PtA.Y = -AssyRef.size.halfH
                LandPatrn.DimPts(cl).PtB.X = LandPatrn.DimPts(cl).PtA.X
                LandPatrn.DimPts(cl).PtB.Y = -LandPatrn.DimPts(cl).PtA.Y
                LandPatrn.DimPts(cl).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.AsyLn) / 2
                LandPatrn.DimPts(cl).Offset = DimMod.Up
                LandPatrn.DimPts(cl).Extend = DimMod.DnRt
                LandPatrn.DimPts(cl).Orient = DimMod.V
                LandPatrn.DimPts(cl).Value = "B" & M
                ' The triangle size is 1 unless a side is under 1; then it is the shorter side.
                ' Example: a 0.8 × 1.6 outline gives 0.8.
                AminSd = 1
                If AssyRef.size.W < 1 Or AssyRef.size.H < 1 Then
                    If AssyRef.size.W < AssyRef.size.H Then AminSd = AssyRef.size.W Else AminSd = AssyRef.size.H
                Else
                    AminSd = 1
                End If
                AhfsdW = CalcHalf(RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd))
                AhfsdL = CalcHalf(RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd))
                ApinCt = ThisDoc.Comp.Pins.SigPos / 2
                ' The triangle is placed at the top-left corner of the assembly outline, reusing
                ' MntxtLoc after the rectangle used it as its centre.
                .X = -AhfsdW
                .Y = AhfsdL
                Call Artwork.CreatePolTriangle(LayerNumber.ADT, MntxtLoc, 0.0, AminSd)

            End With

        End If

    End Sub
End Module
