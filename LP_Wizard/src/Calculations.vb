' Turns the wizard's component description in ThisDoc into land-pattern data in LandPatrn and
' checks the result. Calculate fixes the draft corner radius and then runs the routine for the
' current CalcType. AssignPinNo copies and renumbers pins starting from Pin1Loc, and CreateShowStr
' and CreateShowArray convert per-pin show flags to and from run-length strings. The tolerance
' helpers and the plated-hole routines size lands, holes and thermal reliefs; CalcPthScale fills
' zero FabLvl settings that CalcPthLands and CalcPthMtg then read. ChkPads2Pads grows each pad by
' the minimum gap and tests every pair with the circle and rectangle intersection routines, which
' share results through the module-level IntrSect. The trig wrappers take and return degrees and
' shadow some System.Math names, so radian calls here are written as Math.Sin and Math.Tan.
Imports System.Math
Imports LP_Misc.Rounding
Imports LP_Wizard.Utilities
Imports LPCore.Data.Structures

Module Calculations
    ''' <summary>
    ''' Shared result slot. ChkCirc2Circ and ChkCirc2Line clear its Valid flags and then write into
    ''' it, so a caller must read it right after the call, before another check overwrites it.
    ''' </summary>
    Public IntrSect As sIntrsect
    ''' <summary>
    ''' Resets each warning flag to False, the minimum-ring text to empty and the three error flags.
    ''' The checks elsewhere in this module only ever set these flags to True, so each run starts
    ''' clean.
    ''' </summary>
    Public Sub ClearWarnings()
        LandPatrn.Warn.PadShapeChanged = False
        LandPatrn.Warn.Trim4Body = False
        LandPatrn.Warn.Trim4Crnr = False
        LandPatrn.Warn.Trim4D = False
        LandPatrn.Warn.Trim4Obl = False
        LandPatrn.Warn.Trim4Tab = False
        LandPatrn.Warn.Trim4G = False
        LandPatrn.Warn.TrimPphy = False
        LandPatrn.Warn.TrimSide = False
        LandPatrn.Warn.Trim4G = False
        LandPatrn.Warn.MtdHeightMin = False
        LandPatrn.Warn.MtdHeightMax = False
        LandPatrn.Warn.MinRing = ""
        LandPatrn.Warn.HasRndRect = False
        LandPatrn.Warn.HasDRect = False
        LandPatrn.Warn.TabWeb = False
        LandPatrn.Err.PadSpace = False
        LandPatrn.Err.ZeroPad = False
        LandPatrn.Err.ImpossibleDim = False
    End Sub

    ''' <summary>
    ''' Picks the corner radius for rounded shapes, then runs the calculation for the component
    ''' family. A setting below 0.1 is replaced by a floor: 0.1 in millimetre or micrometre
    ''' documents and mil2mm(4) otherwise. Any larger setting is used as it is.
    ''' </summary>
    Public Sub Calculate()
        If ThisDoc.Proc.Setting.CornerRadius < 0.1 Then
            If ((ThisDoc.Unit = iUnit.Milimeters) Or (ThisDoc.Unit = iUnit.Micrometers)) Then
                ThisDoc.Draft.CyRnd = 0.1 'min radius 0.1mm
            Else
                ThisDoc.Draft.CyRnd = mil2mm(4)
            End If
        Else
            ThisDoc.Draft.CyRnd = ThisDoc.Proc.Setting.CornerRadius
        End If

        ' A CalcType that has no case here leaves LandPatrn untouched.
        Select Case CalcType
            Case CompType.BGA, CompType.CGA, CompType.LGA
                Calculate_GA()
            Case CompType.CHPArray
                CalcCHPA()
            Case CompType.OSC
                ' Body styles 2 and 3 share CalcOsc_JL. Any style outside 0 to 3 is treated like
                ' style 0.
                Select Case ThisDoc.Comp.Misc.BodyStyle
                    Case 0
                        CalcOsc_CC()
                    Case 1
                        CalcOsc_SC()
                    Case 2
                        CalcOsc_JL()
                    Case 3
                        CalcOsc_JL()
                    Case Else
                        CalcOsc_CC()
                End Select
            Case CompType.TOtl
                CalculateTO()
            Case CompType.CAE, CompType.XTL, CompType.CHP, CompType.MLD, CompType.MLF
                Calc2Pins()
            Case CompType.DFN
                CalculateDFN()
            Case CompType.DIOSV
                CalcDIOSV()
            Case CompType.CQFP, CompType.LCC, CompType.PLC, CompType.QFP, CompType.QFN
                CalculateQuad()
            Case CompType.CFP, CompType.SO, CompType.SOD, CompType.SOJ, CompType.SON, CompType.SOT23, CompType.SOT143, CompType.SOT223, CompType.SODFL, CompType.SOTFL
                CalculateDual()
            Case CompType.Axial
                CalcAxial()
            Case CompType.DIP, CompType.SIP, CompType.DIPS, CompType.TH_OSC
                Calc_IP()
            Case CompType.HDR, CompType.GEN, CompType.SHDR, CompType.DIN, CompType.DSUB, CompType.RJ, CompType.SMA, CompType.USB
                CalcHeader()
            Case CompType.SMTConnector
                CalcSMTConnector()
            Case CompType.MTG, CompType.TestPt, CompType.Wire
                CalcWire()
            Case CompType.PGA
                CalculatePGA()
            Case CompType.Radial
                CalcRadial()
            Case CompType.TH_TO220
                CalculateTh_TO220()
            Case CompType.TH_TOCyl
                CalculateTh_TOCyl()
        End Select
    End Sub

    ''' <summary>
    ''' Run-length encodes the bShow flags of pins 1 to SigPos as space-separated counts, which
    ''' always begin with a run of shown pins. For example, flags True, True, False, True give "2 1
    ''' 1", and False, False, True give "0 2 1", where the leading zero marks an empty first shown
    ''' run. CreateShowArray reverses this, and ReparsePinString sums the counts back to SigPos.
    ''' </summary>
    Public Function CreateShowStr(ByRef Pins As sPins) As String
        Dim ShowStr As String = ""
        Dim i, j As Integer
        Try
            ' Index 0 is not used, so the array must reach index SigPos. When it is missing or too
            ' short, the plain count SigPos is returned instead of a run list.
            If Pins.Pin Is Nothing OrElse (Pins.SigPos + 1) > Pins.Pin.Length Then
                Return Pins.SigPos.ToString()
            End If
            ' first find what the first bShow value is
            If Pins.SigPos >= 1 Then
                ' The toggle starts from pin 1's flag, and "0 " is prefixed when pin 1 is hidden,
                ' so the first count always means shown pins. With SigPos 0 nothing is encoded and
                ' the result is empty.
                Dim bShowValue As Boolean = Pins.Pin(1).bShow
                If Not bShowValue Then ShowStr = "0 "
                i = 1
                While i <= Pins.SigPos
                    'now note teh number of time this bShowValue occurs
                    j = 0
                    ' Counts one run. The bound check stops before reading past SigPos, and the
                    ' flag flips after each run, so the counts alternate shown, hidden, shown.
                    While Pins.Pin(i).bShow = bShowValue
                        j += 1
                        i += 1
                        If i > Pins.SigPos Then Exit While
                    End While
                    ShowStr &= j.ToString & " "
                    bShowValue = Not bShowValue
                End While
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return ShowStr.Trim
    End Function

    ''' <summary>
    ''' Totals the run counts of a show string, which equals the pin count it encodes: "2 1 1" gives
    ''' 4, and an empty or null string gives 0. Each token goes through CInt, so every
    ''' space-separated piece must be numeric text.
    ''' </summary>
    Public Function ReparsePinString(ByVal PinString As String) As Integer
        Dim iTotal As Integer = 0
        If Not String.IsNullOrEmpty(PinString) Then
            Dim Pins As String() = PinString.Trim.Split(" "c)
            For Each pin As String In Pins
                iTotal += CInt(pin)
            Next
        End If
        Return iTotal
    End Function

    ''' <summary>
    ''' Rebuilds Pins.Pin from a run-length show string made by CreateShowStr. It sizes the array to
    ''' indexes 0 through the total count and fills bShow from pin 1 on. "0 2 1" gives pins 1 and 2
    ''' hidden and pin 3 shown; "2 1" gives pins 1 and 2 shown and pin 3 hidden. The string must be
    ''' non-empty, because its first token is read.
    ''' </summary>
    Public Sub CreateShowArray(ByRef Pins As sPins, ByVal PinString As String)
        Dim i, j, PinCount As Integer
        Dim NoShow As Boolean
        Dim Sizes As String()
        If Not String.IsNullOrEmpty(PinString) Then
            Sizes = PinString.Trim.Split(" "c)
            For Each size As String In Sizes
                PinCount += CInt(size)
            Next
        End If
        ReDim Pins.Pin(PinCount)
        ' i is still 0 here, so pin 0, which lies outside every run, is set hidden.
        Pins.Pin(i).bShow = False
        ' A leading 0 means the first real run is hidden, so the loop starts at the second token
        ' with the flag False; otherwise it starts at the first token with the flag True. Despite
        ' its name, NoShow holds the bShow value that gets written.
        If CInt(Sizes(0)) = 0 Then NoShow = False : j = 1 Else NoShow = True : j = 0
        i = 0
        For x As Integer = j To UBound(Sizes)
            For y As Integer = 1 To CInt(Sizes(x))
                i += 1
                Pins.Pin(i).bShow = NoShow
            Next
            NoShow = Not NoShow
        Next
    End Sub

    ''' <summary>
    ''' Builds LandPatrn.Pins from the component's signal pins so that land 1 is the component pin
    ''' at Pin1Loc. It then numbers the lands and records the mapping both ways in Map. Devices with
    ''' more than two signal positions, or with PinPol 0, take the general path. The rest take the
    ''' two-pin path, which keeps pin order and may swap names for polarity.
    ''' </summary>
    Public Sub AssignPinNo()
        ' Re-dimensioning to TtlPos drops lands from any earlier run and leaves room at SigPos + 1
        ' for a thermal tab. Index 0 is not filled.
        ReDim LandPatrn.Pins(ThisDoc.Comp.Pins.TtlPos) 'reset it just in case
        Dim i, X As Integer
        Dim PinNo As Integer
        Try
            If ThisDoc.Comp.Pins.SigPos > 2 Or ThisDoc.Comp.Pins.PinPol = 0 Then
                X = 1
                'the following will be true since the dialog box will ensure that all <default> pins other the
                'pin 1 will be shown and this could be a reverse order.
                i = ThisDoc.Comp.Pins.Pin1Loc
                Copy2LP(ThisDoc.Comp.Pins.Pin(i), LandPatrn.Pins(X))
                ' ShowType 0 forces every land to be shown. Otherwise the component flag is kept,
                ' and it is written back to the component pin so both sides agree.
                If ThisDoc.Comp.Pins.ShowType = 0 Then LandPatrn.Pins(X).bShow = True Else LandPatrn.Pins(X).bShow = ThisDoc.Comp.Pins.Pin(i).bShow
                LandPatrn.Pins(X).Map = i
                ThisDoc.Comp.Pins.Pin(i).Map = X
                ThisDoc.Comp.Pins.Pin(i).bShow = LandPatrn.Pins(X).bShow
                ' Pins before Pin1Loc are walked downward. With PinOrder 1 they fill the top land
                ' numbers going down, and the pins after Pin1Loc then fill from land 2 up, which
                ' rotates the order: SigPos 6 and Pin1Loc 3 give lands 1 to 6 from component pins
                ' 3, 4, 5, 6, 1, 2. With any other PinOrder both directions swap, and the same
                ' case gives 3, 2, 1, 6, 5, 4.
                If i > 1 Then  ' if pin1 loc  > 1 then
                    If ThisDoc.Comp.Pins.PinOrder = 1 Then
                        ' start with max pin and reverse loop to 2
                        X = ThisDoc.Comp.Pins.SigPos
                        PinNo = -1
                    Else
                        X = 2 : PinNo = 1
                    End If
                    For i = ThisDoc.Comp.Pins.Pin1Loc - 1 To 1 Step -1
                        Copy2LP(ThisDoc.Comp.Pins.Pin(i), LandPatrn.Pins(X))
                        If ThisDoc.Comp.Pins.ShowType = 0 Then LandPatrn.Pins(X).bShow = True Else LandPatrn.Pins(X).bShow = ThisDoc.Comp.Pins.Pin(i).bShow
                        LandPatrn.Pins(X).Map = i
                        ThisDoc.Comp.Pins.Pin(i).Map = X
                        ThisDoc.Comp.Pins.Pin(i).bShow = LandPatrn.Pins(X).bShow
                        X += PinNo
                    Next
                End If
                'PRB0040334 - Make sure IsoTemp Socket come out correct
                'the last loop read the pin list in reverse order fill the start of sigpin array starting with last map pin
                'this loop read the remaining pins and adds it to end of the sigpin array
                If ThisDoc.Comp.Pins.Pin1Loc < ThisDoc.Comp.Pins.SigPos Then
                    ' This loop fills the land slots the first loop left, working from the
                    ' opposite end, so every land from 1 to SigPos receives exactly one component
                    ' pin.
                    If ThisDoc.Comp.Pins.PinOrder = 1 Then
                        X = 2 : PinNo = 1
                    Else
                        X = ThisDoc.Comp.Pins.SigPos : PinNo = -1
                    End If
                    For i = ThisDoc.Comp.Pins.Pin1Loc + 1 To ThisDoc.Comp.Pins.SigPos
                        Copy2LP(ThisDoc.Comp.Pins.Pin(i), LandPatrn.Pins(X))
                        If ThisDoc.Comp.Pins.ShowType = 0 Then LandPatrn.Pins(X).bShow = True Else LandPatrn.Pins(X).bShow = ThisDoc.Comp.Pins.Pin(i).bShow
                        LandPatrn.Pins(X).Map = i
                        ThisDoc.Comp.Pins.Pin(i).Map = X
                        ThisDoc.Comp.Pins.Pin(i).bShow = LandPatrn.Pins(X).bShow
                        X += PinNo
                    Next
                End If

                ' Names lands 1, 2, 3 in land order. ShowType 1 leaves hidden lands unnamed with
                ' iShow 1, so they do not use up a number. ShowType 2 still numbers hidden lands
                ' but marks them iShow 2. Any other type shows all lands. SigTtl counts the lands
                ' that end up shown, which is all of them in the last case.
                X = 1
                ThisDoc.Comp.Pins.SigTtl = 0
                For i = 1 To ThisDoc.Comp.Pins.SigPos
                    LandPatrn.Pins(i).Name = X.ToString
                    Select Case ThisDoc.Comp.Pins.ShowType
                        Case 1  'show omited pins.
                            If LandPatrn.Pins(i).bShow Then
                                LandPatrn.Pins(i).iShow = 0
                                ThisDoc.Comp.Pins.SigTtl += 1
                            Else
                                LandPatrn.Pins(i).Name = Nothing
                                LandPatrn.Pins(i).iShow = 1
                            End If
                        Case 2  'show omitted pins as paddle. X=2
                            If LandPatrn.Pins(i).bShow Then
                                LandPatrn.Pins(i).iShow = 0
                                ThisDoc.Comp.Pins.SigTtl += 1
                            Else : LandPatrn.Pins(i).iShow = 2
                            End If
                        Case Else           'ignore/hide omitted pins. X = 0
                            LandPatrn.Pins(i).iShow = 0
                            ThisDoc.Comp.Pins.SigTtl += 1
                    End Select

                    If LandPatrn.Pins(i).Name <> Nothing Then
                        ' Pin1Loc is overwritten with the component index of the first land that
                        ' received a name. That is the land at index 1 unless ShowType 1 hid it,
                        ' and a second call starts from this new value.
                        If X = 1 Then ThisDoc.Comp.Pins.Pin1Loc = LandPatrn.Pins(i).Map
                        X += 1
                    End If
                Next
                ThisDoc.Comp.Pins.Ttl = ThisDoc.Comp.Pins.SigTtl
                '*****************************************************************************************
                ' here we deal with the other pins (not signal pins)
                '*****************************************************************************************
                'this is a thermal pad but its not included as part of sigpins since it has not signal
                'if the TO252 has a thermal tab it is included into the sigpins though pad is wider
                If ThisDoc.Comp.Misc.hasThermalTab Or CalcType = CompType.TOtl Then
                    ThisDoc.Comp.Pins.Ttl += 1
                    i = ThisDoc.Comp.Pins.SigPos + 1
                    LandPatrn.Pins(i).Loc.X = ThisDoc.Comp.Pins.Pin(i).Loc.X
                    LandPatrn.Pins(i).Loc.Y = ThisDoc.Comp.Pins.Pin(i).Loc.Y
                    LandPatrn.Pins(i).Name = X.ToString("0")
                    LandPatrn.Pins(i).Rot = ThisDoc.Comp.Pins.Pin(i).Rot
                    LandPatrn.Pins(i).bShow = True
                End If

                ' *****************************************************************************************

                Exit Sub  '***** don't remove, this Exit Sub is correct *****
            Else
                'sets pin 1 and 2 if its only a 2 pin physical device
                For X = 1 To 2  'VTT-687 consider polarity reversal
                    ' Two-pin path: lands keep component order and Map is the identity. A hidden
                    ' land takes ShowType as its iShow.
                    Copy2LP(ThisDoc.Comp.Pins.Pin(X), LandPatrn.Pins(X))
                    If ThisDoc.Comp.Pins.ShowType = 0 Then LandPatrn.Pins(X).bShow = True Else LandPatrn.Pins(X).bShow = ThisDoc.Comp.Pins.Pin(X).bShow
                    LandPatrn.Pins(X).Map = X
                    If LandPatrn.Pins(X).bShow Then LandPatrn.Pins(X).iShow = 0 Else LandPatrn.Pins(X).iShow = ThisDoc.Comp.Pins.ShowType
                Next
                ' Names are swapped only when pin 1's name is not numeric and PinPol is not 1.
                ' Numeric names always keep their order.
                If Not IsNumeric(ThisDoc.Comp.Pins.Pin(1).Name) Then
                    If ThisDoc.Comp.Pins.PinPol = 1 Then
                        LandPatrn.Pins(1).Name = ThisDoc.Comp.Pins.Pin(1).Name
                        LandPatrn.Pins(2).Name = ThisDoc.Comp.Pins.Pin(2).Name
                    Else
                        LandPatrn.Pins(1).Name = ThisDoc.Comp.Pins.Pin(2).Name
                        LandPatrn.Pins(2).Name = ThisDoc.Comp.Pins.Pin(1).Name
                    End If
                Else
                    LandPatrn.Pins(1).Name = ThisDoc.Comp.Pins.Pin(1).Name
                    LandPatrn.Pins(2).Name = ThisDoc.Comp.Pins.Pin(2).Name
                End If
            End If
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies only position, rotation and hole data. Name, Map and the show fields of the land are
    ''' left for the caller to set.
    ''' </summary>
    Public Sub Copy2LP(ByVal ThisPin As sPin, ByRef LPpin As sPin)
        'fixes the visual studio bug when you copy next 5 lines have values in it.
        LPpin.Loc.X = ThisPin.Loc.X
        LPpin.Loc.Y = ThisPin.Loc.Y
        LPpin.Rot = ThisPin.Rot
        LPpin.Hole.DX = ThisPin.Hole.DX
        LPpin.Hole.DY = ThisPin.Hole.DY
        LPpin.Hole.Plate = ThisPin.Hole.Plate
    End Sub

    ''' <summary>
    ''' Carries padstack names from the document's stored land reference over to the newly built
    ''' pattern. Each new stack entry takes the name of the first stored entry with an equal Pins
    ''' value. Every padstack that had the new entry's name is renamed too, so pin-to-stack links
    ''' stay consistent. Nothing happens when the document has no stored stacks.
    ''' </summary>
    Public Sub RetreiveStackNames()
        Dim i, j, k As Integer

        If ThisDoc.LandRef.Stacks Is Nothing Then Exit Sub
        ' And binds before Or, so this runs in single-part mode, or in multi-part mode only when
        ' KeepStacks is set.
        If MultiPtOpt.PartInSingleMode Or Not MultiPtOpt.PartInSingleMode And MultiPtOpt.KeepStacks Then
            For i = 0 To UBound(LandPatrn.LandRef.Stacks)
                For j = 0 To UBound(ThisDoc.LandRef.Stacks)
                    If LandPatrn.LandRef.Stacks(i).Pins = ThisDoc.LandRef.Stacks(j).Pins Then
                        For k = 0 To LandPatrn.PadStacks.Count - 1
                            If LandPatrn.PadStacks(k).Name = LandPatrn.LandRef.Stacks(i).Name Then
                                LandPatrn.PadStacks(k).Name = ThisDoc.LandRef.Stacks(j).Name
                            End If
                        Next
                        LandPatrn.LandRef.Stacks(i).Name = ThisDoc.LandRef.Stacks(j).Name
                        Exit For
                    End If
                Next
            Next

            ' Every fiducial takes the stored fiducial stack name, but only when one was stored
            ' and the pattern has fiducials.
            If ThisDoc.LandRef.FidName <> "" And LandPatrn.Fiducials Is Nothing = False Then
                For i = 0 To UBound(LandPatrn.Fiducials)
                    LandPatrn.Fiducials(i).StkName = ThisDoc.LandRef.FidName
                Next
            End If

            ' Verification runs only in single-part mode.
            If MultiPtOpt.PartInSingleMode = True Then Verify.VerifyLP()
        End If
    End Sub

    ''' <summary>
    ''' Sets Warn.TabWeb when the solder-mask web between the tab opening and a pad opening is below
    ''' SMWebMin. Gap is the body span minus the tab opening, and the web is half of what remains
    ''' after one pad opening. For example, C1 6, Y1 3 and SolderMaskY 0.05 give a 3.1 tab and a 2.9
    ''' gap; X2 2 with SmaskT 0.05 then gives a 2.1 opening and a 0.4 web. The quad check repeats
    ''' this with C2 and Y2, keeping the same tab width. The flag is only set here and is cleared by
    ''' ClearWarnings.
    ''' </summary>
    Public Sub ChkLand2TabWeb(ByVal quad As Boolean)
        Dim CompIdth, Tab, Minimum, Gap As Double
        Dim ptLoc As sLoc

        With LandPatrn
            'Check Web between pads- heatsink type
            CompIdth = .Dimens.C1
            Tab = Round5(.Dimens.Y1 + ThisDoc.Proc.Setting.SolderMaskY * 2)
            Gap = Round5(CompIdth - Tab)

            ptLoc.X = Round5(.Dimens.X2 + ThisDoc.Draft.SmaskT * 2)
            Minimum = Round5((Gap - ptLoc.X) / 2)
            If Minimum < ThisDoc.Rule.SMWebMin Then .Warn.TabWeb = True : Exit Sub

            If quad = True Then
                CompIdth = .Dimens.C2
                Gap = Round5(CompIdth - Tab)
                ptLoc.Y = Round5(.Dimens.Y2 + ThisDoc.Draft.SmaskT * 2)
                Minimum = Round5((Gap - ptLoc.Y) / 2)
                If Minimum < ThisDoc.Rule.SMWebMin Then .Warn.TabWeb = True : Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Result of GetArcData: the square bounding the full circle, and the arc's end point.
    ''' </summary>
    Public Structure sArcData
        Dim Rect As Drawing.RectangleF
        Dim EndPt As sLoc
    End Structure

    ''' <summary>
    ''' Treats StartPt as a point on a circle of diameter Dia, at StartAngle degrees from its
    ''' centre. It recovers the centre, then rotates the start offset by Sweep degrees to get the
    ''' end point, computed as start plus the rotated offset minus the original offset. For example,
    ''' StartPt (1, 0), Dia 2, StartAngle 0 and Sweep 90 give centre (0, 0), rectangle (-1, -1, 2,
    ''' 2) and end (0, 1).
    ''' </summary>
    Public Function GetArcData(ByVal StartPt As sLoc, ByVal Dia As Double, ByVal StartAngle As Double, ByVal Sweep As Double) As sArcData
        Dim adj, opp, Angle As Double
        Dim Center, EndPt, tPt As sLoc
        'EndPt here is start pt relative to ctr.
        Dim ArcData As sArcData

        adj = Dia / 2
        Angle = D2R(StartAngle)
        ' Unqualified Cos is System.Math.Cos and takes radians, while Sin in this module takes
        ' degrees, hence the explicit Math.Sin on the next line.
        opp = adj * Cos(Angle)
        adj = adj * Math.Sin(Angle)
        Center.X = Round5(StartPt.X - opp)
        Center.Y = Round5(StartPt.Y - adj)

        ArcData.Rect.X = Round5(Center.X - Dia / 2)
        ArcData.Rect.Y = Round5(Center.Y - Dia / 2)
        ArcData.Rect.Width = Dia
        ArcData.Rect.Height = Dia
        EndPt.X = Round5(opp - StartPt.X)
        EndPt.Y = Round5(adj - StartPt.Y)
        tPt.X = opp
        tPt.Y = adj
        tPt = RotateLoc(tPt, Sweep)
        ArcData.EndPt.X = Round5(tPt.X - EndPt.X)
        ArcData.EndPt.Y = Round5(tPt.Y - EndPt.Y)

        Return ArcData
    End Function

    ''' <summary>
    ''' Same centre calculation as GetArcData, without the rectangle or end point. StartPt (0, 1),
    ''' Dia 2 and StartAngle 90 give (0, 0).
    ''' </summary>
    Public Function FindCtrArc(ByVal StartPt As sLoc, ByVal Dia As Double, ByVal StartAngle As Double) As sLoc
        Dim adj, opp, Angle As Double
        Dim Center As sLoc
        adj = Dia / 2
        Angle = D2R(StartAngle)
        opp = adj * Cos(Angle)
        adj = adj * Math.Sin(Angle)
        Center.X = Round5(StartPt.X - opp)
        Center.Y = Round5(StartPt.Y - adj)

        Return Center
    End Function

    ''' <summary>
    ''' Returns EndAngle minus StartAngle, in degrees, for two points on Circ. Each angle comes from
    ''' the arcsine of the point's vertical offset over Circ.R and is then moved into its quadrant.
    ''' The result is not normalised and may be negative: for a unit circle at the origin, start (1,
    ''' 0) and end (0, 1) give 90, while start (0, 1) and end (1, 0) give -90. Circ.R must be set
    ''' and non-zero.
    ''' </summary>
    Public Function FindArcSweep(ByVal StartPt As sLoc, ByVal EndPt As sLoc, ByVal Circ As sCirc) As Double
        Dim Adjcent As Double
        Dim StartAngle, EndAngle As Double

        Adjcent = StartPt.Y - Circ.Loc.Y
        StartAngle = ASin(Circ.R, Adjcent)
        Adjcent = EndPt.Y - Circ.Loc.Y
        EndAngle = ASin(Circ.R, Adjcent)

        ' ASin gives -90 to 90. Below and right of the centre, 360 is added, so -45 becomes 315.
        ' Left of the centre the angle is reflected, so 30 becomes 150 and -30 becomes 210.
        If StartPt.X > Circ.Loc.X And StartPt.Y < Circ.Loc.Y Then
            StartAngle += 360
        ElseIf StartPt.X < Circ.Loc.X And StartPt.Y < Circ.Loc.Y Then
            StartAngle = 180 - StartAngle
        ElseIf StartPt.X < Circ.Loc.X And StartPt.Y > Circ.Loc.Y Then
            StartAngle = 180 - StartAngle
        End If

        If EndPt.X > Circ.Loc.X And EndPt.Y < Circ.Loc.Y Then
            EndAngle += 360
        ElseIf EndPt.X < Circ.Loc.X And EndPt.Y < Circ.Loc.Y Then
            EndAngle = 180 - EndAngle
        ElseIf EndPt.X < Circ.Loc.X And EndPt.Y > Circ.Loc.Y Then
            EndAngle = 180 - EndAngle
        End If
        'find sweep angle
        Return EndAngle - StartAngle

    End Function

    ''' <summary>
    ''' Circumference from the diameter, cut to the Sweep fraction when Sweep is positive. A zero or
    ''' negative Sweep yields the full circle. D 2 with Sweep 90 gives about 1.5708.
    ''' </summary>
    Public Function ArcLength(ByVal Circ As sCirc) As Double
        Dim Length As Double

        Length = Circ.D * Math.PI  ' calaculate the length for the full circle
        If Circ.Sweep > 0 Then Length = Length * Circ.Sweep / 360 'reduce to compute sweep angle

        Return Length
    End Function

    ''' <summary>
    ''' Rotates Loc by Sweep degrees in the positive angle direction about Origin: it shifts to the
    ''' origin, applies the rotation matrix and shifts back. Origin (1, 1), point (2, 1) and 90 give
    ''' (1, 2).
    ''' </summary>
    Public Function RotateLocWithOrigin(ByVal Origin As sLoc, ByVal Loc As sLoc, ByVal Sweep As Single) As sLoc
        Dim NewLoc, tLoc As sLoc
        tLoc.X = Round5(Loc.X - Origin.X)
        tLoc.Y = Round5(Loc.Y - Origin.Y)

        NewLoc.X = Cos(D2R(Sweep)) * tLoc.X - Math.Sin(D2R(Sweep)) * tLoc.Y
        NewLoc.Y = Math.Sin(D2R(Sweep)) * tLoc.X + Cos(D2R(Sweep)) * tLoc.Y

        NewLoc.X = Round5(NewLoc.X + Origin.X)
        NewLoc.Y = Round5(NewLoc.Y + Origin.Y)
        Return NewLoc
    End Function

    ''' <summary>
    ''' Same rotation, about (0, 0), with no rounding applied.
    ''' </summary>
    Public Function RotateLoc(ByVal Loc As sLoc, ByVal Sweep As Double) As sLoc
        Dim NewLoc As sLoc

        NewLoc.X = Cos(D2R(Sweep)) * Loc.X - Math.Sin(D2R(Sweep)) * Loc.Y
        NewLoc.Y = Math.Sin(D2R(Sweep)) * Loc.X + Cos(D2R(Sweep)) * Loc.Y

        Return NewLoc
    End Function

    Public Function D2R(ByVal Angle As Double) As Double
        Dim Radian As Double
        Try
            Radian = Angle * Math.PI / 180
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Radian
    End Function

    ''' <summary>
    ''' The argument order is adj (the x offset) first, the reverse of Math.Atan2. The result is in
    ''' degrees from -180 to 180, so ATan2(0, 1) is 90.
    ''' </summary>
    Public Function ATan2(ByVal adj As Double, ByVal opp As Double) As Double
        Dim Angle As Double
        Try
            Angle = Math.Atan2(opp, adj) * 180 / Math.PI
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Angle
    End Function

    ''' <summary>
    ''' Cotangent of an angle in degrees. At 0, the Double division gives Infinity.
    ''' </summary>
    Public Function CoTan(ByVal Angle As Double) As Double
        Dim Opp As Double
        Try
            Opp = 1 / Math.Tan(Angle * Math.PI / 180)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Opp
    End Function

    ''' <summary>
    ''' Degree-based tangent. It shadows Math.Tan inside this module, so radian calls here use
    ''' Math.Tan explicitly.
    ''' </summary>
    Public Function Tan(ByVal Angle As Double) As Double
        Dim Opp As Double
        Try
            Opp = Math.Tan(Angle * Math.PI / 180)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Opp
    End Function

    ''' <summary>
    ''' Degree-based sine that shadows Math.Sin within this module; Sin(30) is 0.5.
    ''' </summary>
    Public Function Sin(ByVal Angle As Double) As Double
        Dim Height As Double
        Try
            Height = Math.Sin(Angle * Math.PI / 180)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Height
    End Function

    ''' <summary>
    ''' Degree-based cosine; Cosin(60) is 0.5.
    ''' </summary>
    Public Function Cosin(ByVal Angle As Double) As Double
        Dim Adj As Double
        Try
            Adj = Math.Cos(Angle * Math.PI / 180)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Adj
    End Function

    ''' <summary>
    ''' Angle in degrees whose sine is opp / hyp. A ratio whose size exceeds 1 gives NaN from
    ''' Math.Asin.
    ''' </summary>
    Public Function ASin(ByVal hyp As Double, ByVal opp As Double) As Double
        Dim Angle As Double
        Try
            Angle = Math.Asin(opp / hyp) * (180 / Math.PI)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Angle
    End Function

    ''' <summary>
    ''' Angle in degrees whose cosine is adj / hyp, so ACos(2, 1) is 60.
    ''' </summary>
    Public Function ACos(ByVal hyp As Double, ByVal adj As Double) As Double
        Dim Angle As Double
        Try
            Angle = Math.Acos(adj / hyp) * (180 / Math.PI)
        Catch ex As Exception
            ReportExceptionCatched(ex)
        End Try
        Return Angle
    End Function

    ''' <summary>
    ''' Derives the gap between terminals (S1) from the body length spec L and the terminal length
    ''' spec T. S1 nominal is Lnom minus 2 Tnom. Its spread is the root of Lrange squared plus twice
    ''' Trange squared, halved and placed on either side. L 1.5 to 1.7 and T 0.2 to 0.3 give S1
    ''' nominal 1.1 and spread about 0.1225, so limits near 0.9775 and 1.2225 before RoundOff to
    ''' 0.01. Each half field is half of the nominal, not of the range.
    ''' </summary>
    Public Function CalcS(ByVal L As sSpec, ByVal T As sSpec) As sCompDimens
        Dim C2E As sCompDimens
        Dim E As Double
        C2E.L1.nom = (L.min + L.max) / 2
        C2E.L1.range = L.max - L.min
        C2E.L1.half = CalcHalf(C2E.L1.nom)
        C2E.T1.nom = (T.min + T.max) / 2
        C2E.T1.range = T.max - T.min
        C2E.T1.half = CalcHalf(C2E.T1.nom)
        E = Sqrt((C2E.L1.range) ^ 2 + 2 * (C2E.T1.range) ^ 2)
        E = E / 2
        C2E.S1.nom = (L.max - 2 * T.min + (L.min - 2 * T.max)) / 2
        C2E.S1.min = RoundOff(C2E.S1.nom - E, 0.01)
        C2E.S1.max = RoundOff(C2E.S1.nom + E, 0.01)
        C2E.S1.range = C2E.S1.max - C2E.S1.min
        C2E.S1.half = CalcHalf(C2E.S1.nom)
        Return C2E
    End Function

    ''' <summary>
    ''' Root-sum-square of the part range with twice each of the fabrication and assembly
    ''' tolerances. For 0.2, 0.05 and 0.025 this is the root of 0.0525, about 0.229.
    ''' </summary>
    Public Function CalculateTol(ByVal Range As Double, ByVal FabTol As Double, ByVal AsyTol As Double) As Double
        Return Sqrt(Range ^ 2 + (2 * FabTol) ^ 2 + (2 * AsyTol) ^ 2)
    End Function

    ''' <summary>
    ''' Smallest inner land gap: Smax 1.22, Goal 0.1 and Tol 0.23 give 0.79.
    ''' </summary>
    Public Function CalculateGmin(ByVal Smax As Double, ByVal Goal As Double, ByVal Tol As Double) As Double
        Return Round5(Smax - 2 * Goal - Tol)
    End Function

    ''' <summary>
    ''' Largest outer land span: Lmin 1.5, Goal 0.35 and Tol 0.23 give 2.43.
    ''' </summary>
    Public Function CalculateZmax(ByVal Lmin As Double, ByVal Goal As Double, ByVal Tol As Double) As Double
        Return Round5(Lmin + 2 * Goal + Tol)
    End Function

    ''' <summary>
    ''' Land width from Wmin plus two goals and the tolerance. It is rounded by RoundOff to the Xrnd
    ''' step instead of by Round5.
    ''' </summary>
    Public Function CalculateXref(ByVal Wmin As Double, ByVal Goal As Double, ByVal Tol As Double, ByVal Xrnd As Double) As Double
        Dim Result As Double
        Result = Wmin + 2 * Goal + Tol
        Return RoundOff(Result, Xrnd)
    End Function

    Public Function CalcRange(ByVal max As Double, ByVal min As Double) As Double
        Return Round5(max - min)
    End Function

    Public Function CalcNom(ByVal max As Double, ByVal min As Double) As Double
        Return Round5((max + min) / 2)
    End Function

    Public Function CalcHalf(ByVal num As Double) As Double
        Return Round5(num / 2)
    End Function

    ''' <summary>
    ''' Half the root of range1 squared plus twice range2 squared: 0.2 and 0.05 give about 0.1118.
    ''' </summary>
    Public Function CalcRMS(ByVal range1 As Double, ByVal range2 As Double) As Double
        Return Round5(Sqrt(range1 ^ 2 + (2 * range2) ^ 2) / 2)
    End Function

    ''' <summary>
    ''' Sizes the plated-hole land from the lead. The hole is the lead plus HoleOvrLead, and the pad
    ''' is the hole plus FabAllow and two annular rings. The thermal inner diameter is the hole plus
    ''' ThrmlIDOvrHole, and the outer is that plus ThrmlODOvrID, which also sets the anti-pad. This
    ''' reads the same FabLvl fields that CalcPthScale fills when they are zero. For example, lead
    ''' 0.5, offset 0.2, FabAllow 0.4 and AnnRng 0.05 give hole 0.7 and pad 1.2.
    ''' </summary>
    Public Sub CalcPthLands(ByVal Lead As sLoc)
        Dim HoleMax, DimPad1, ThIDPad1 As Double

        ' A positive Y marks a rectangular lead, so its diagonal from GetLeadMax stands in for the
        ' diameter; 0.3 by 0.4 becomes 0.5.
        If Lead.Y > 0 Then
            Lead.X = GetLeadMax(Lead)
        End If
        HoleMax = Lead.X + ThisDoc.Proc.FabLvl.HoleOvrLead
        'Round it off and Keep the Diameter 1 for second land
        LandPatrn.Dimens.DX1 = RoundOff(HoleMax, ThisDoc.Proc.Setting.XYrnd)
        DimPad1 = LandPatrn.Dimens.DX1 + ThisDoc.Proc.FabLvl.FabAllow + 2 * ThisDoc.Proc.FabLvl.AnnRng
        LandPatrn.Dimens.X1 = RoundOff(DimPad1, ThisDoc.Proc.Setting.XYrnd)
        ' NOTE- the function CalcTh_TOCyl returns a value of ThrmlODia1 + ThrmlIDia1
        'this is not set in this calc, but is calculated later.
        LandPatrn.Dimens.IPX1 = LandPatrn.Dimens.X1

        'Calc the Thermal Relief ID
        ThIDPad1 = LandPatrn.Dimens.DX1 + ThisDoc.Proc.FabLvl.ThrmlIDOvrHole
        LandPatrn.Dimens.ThIDX1 = RoundOff(ThIDPad1, ThisDoc.Proc.Setting.XYrnd)
        'Calc the Thermal Relief OD
        ThIDPad1 = LandPatrn.Dimens.ThIDX1 + ThisDoc.Proc.FabLvl.ThrmlODOvrID
        LandPatrn.Dimens.ThODX1 = RoundOff(ThIDPad1, ThisDoc.Proc.Setting.XYrnd)
        LandPatrn.Dimens.APX1 = LandPatrn.Dimens.ThODX1

        'Fix Rules 3.1 and 3.2
        HoleMax = 0.01 * (ThisDoc.Proc.FabLvl.ThrmlSpokePct * LandPatrn.Dimens.X1) / 4
        LandPatrn.Dimens.SpokeW1 = CalcSpokeW(HoleMax)
    End Sub

    ''' <summary>
    ''' Rounds a width with RoundUp to a step: Inch_n_2_mm_n(0.001) in inch or mil documents, or
    ''' 0.05 otherwise. Spoke widths and mounting-hole sizes therefore sit on that grid.
    ''' </summary>
    Private Function CalcSpokeW(ByVal SpokeW As Double) As Double
        Dim Minimum As Double
        'Fix Rules 3.1 and 3.2
        Select Case ThisDoc.Unit
            Case iUnit.Inches, iUnit.Mils
                Minimum = Inch_n_2_mm_n(0.001)
            Case Else
                Minimum = 0.05
        End Select

        Return RoundUp(SpokeW, Minimum)
    End Function

    ''' <summary>
    ''' Fills any zero process setting with a default derived from the lead, so the later land
    ''' routines have values to use. A zero annular ring becomes 0.05 and a zero CYX becomes 0.25. A
    ''' zero HoleOvrLead becomes 0.2 for LeadShp 0 or for DIP and SIP parts, and 0.15 otherwise; the
    ''' user suffix is reset as well. Settings that are already non-zero are kept.
    ''' </summary>
    Public Sub CalcPthScale(ByVal ThisFablvl As Integer, ByVal Lead As sLoc)
        Dim BRdPct As Double
        Dim ThIDPad, ThODPad, MinCirc, DimPad1, HoleMax As Double

        If ThisDoc.Proc.FabLvl.AnnRng = 0.0 Then ThisDoc.Proc.FabLvl.AnnRng = 0.05
        If ThisDoc.Proc.FabLvl.CYX = 0.0 Then ThisDoc.Proc.FabLvl.CYX = 0.25
        If Lead.Y > 0 Then
            Lead.X = GetLeadMax(Lead)
        End If

        If ThisDoc.Proc.FabLvl.HoleOvrLead = 0 Then
            ThisFablvl = 1
            ThisDoc.Proc.FabLvl.UsrSfx = DfltPref.Glbl.fSufx(4)
            If ThisDoc.Comp.Misc.LeadShp = 0 Then
                ThisDoc.Proc.FabLvl.HoleOvrLead = 0.2
            Else
                If CalcType = CompType.DIP Or CalcType = CompType.SIP Then
                    ThisDoc.Proc.FabLvl.HoleOvrLead = 0.2
                Else
                    ThisDoc.Proc.FabLvl.HoleOvrLead = 0.15
                End If
            End If
        End If

        HoleMax = Lead.X + ThisDoc.Proc.FabLvl.HoleOvrLead
        'Round it off and Keep the Diameter 1 for second land
        MinCirc = RoundOff(HoleMax, ThisDoc.Proc.Setting.XYrnd)
        ' A zero FabAllow is set from a target pad: 1.55 times the hole for leads up to 0.45, and
        ' 1.5 times above that. The pad is at least hole plus 0.5 when the rounded growth is 0.5
        ' or less, and the two annular rings are then taken out. For example, lead 0.5 with offset
        ' 0.2 gives hole 0.7; 1.5 × 0.7 = 1.05 is a growth of only 0.35, so the pad is 1.2; less
        ' 0.1 for rings, FabAllow becomes 0.4.
        If ThisDoc.Proc.FabLvl.FabAllow = 0 Then
            If Lead.X <= 0.45 Then
                BRdPct = RoundUp(1.55 * MinCirc, ThisDoc.Proc.Setting.XYrnd) - MinCirc
                If BRdPct <= 0.5 Then
                    DimPad1 = MinCirc + 0.5
                Else
                    DimPad1 = RoundOff(1.55 * MinCirc, ThisDoc.Proc.Setting.XYrnd)
                End If
            Else
                BRdPct = RoundUp(1.5 * MinCirc, ThisDoc.Proc.Setting.XYrnd) - MinCirc
                If BRdPct <= 0.5 Then
                    DimPad1 = MinCirc + 0.5
                Else
                    DimPad1 = RoundOff(1.5 * MinCirc, ThisDoc.Proc.Setting.XYrnd)
                End If
            End If
            DimPad1 = DimPad1 - 2 * ThisDoc.Proc.FabLvl.AnnRng
            ThisDoc.Proc.FabLvl.FabAllow = Round5(DimPad1 - MinCirc)
        Else
            DimPad1 = MinCirc + ThisDoc.Proc.FabLvl.FabAllow
            DimPad1 = Round5(DimPad1)
        End If
        'Here We Set the Thermal Relief

        'Calc ID Thermal Ring, maximum
        BRdPct = MinCirc + 0.5
        ' Thermal defaults: the inner diameter is the hole plus 0.5, and the outer is 0.7 plus 1.1
        ' times the hole, rounded up. For hole 0.7 that gives 1.2, and 1.47 raised to 1.5 on a
        ' 0.05 grid. They are stored only as offsets, and only when the offsets are zero: here 0.5
        ' and 0.3.
        ThIDPad = RoundOff(BRdPct, ThisDoc.Proc.Setting.XYrnd)
        'Calc OD Thermal Ring, maximum
        BRdPct = 0.7 + 1.1 * MinCirc
        ThODPad = RoundUp(BRdPct, ThisDoc.Proc.Setting.XYrnd)

        'if ID offset not set use default + solder mask
        If ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = 0 Then
            BRdPct = Round5(ThIDPad - MinCirc)
            ThisDoc.Proc.FabLvl.ThrmlIDOvrHole = BRdPct
        End If
        'if OD offset not set use default min clearance to thermal pad
        If ThisDoc.Proc.FabLvl.ThrmlODOvrID = 0 Then
            BRdPct = Round5(ThODPad - ThIDPad)
            ThisDoc.Proc.FabLvl.ThrmlODOvrID = BRdPct
        End If
        'set to default if not set
        If ThisDoc.Proc.FabLvl.ThrmlSpokePct = 0 Then
            ' A zero spoke percent is derived from a spoke width chosen by hole size, 0.4 up to
            ' 0.6, as four spokes over the full pad diameter. For example, 4 times 0.4 over 1.2 is
            ' 1.33, stored as 133.
            If MinCirc < 1.35 Then
                ThIDPad = 0.4
            ElseIf MinCirc < 2.3 Then
                ThIDPad = 0.45
            ElseIf MinCirc < 3.3 Then
                ThIDPad = 0.5
            ElseIf MinCirc < 4.3 Then
                ThIDPad = 0.55
            Else
                ThIDPad = 0.6
            End If
            BRdPct = (4 * ThIDPad) / (DimPad1 + 2 * ThisDoc.Proc.FabLvl.AnnRng)
            ThisDoc.Proc.FabLvl.ThrmlSpokePct = CInt(Math.Round(100 * BRdPct, 0, MidpointRounding.AwayFromZero)) 'VB 2013 bug, where 0.5 always round down, 0.606 will round up to 0. 0.505 will round up to 1
        End If
    End Sub

    ''' <summary>
    ''' Sizes a mounting hole's pad, thermal rings and anti-pad. It stores them all for the main
    ''' stack (Type 0), or only the anti-pad and hole for kit 1 or 2. HoleD is first put on the
    ''' CalcSpokeW grid. Fabrication level 4 uses the same multipliers and 0.5 minimum growth as
    ''' CalcPthScale, with the 0.45 threshold applied to HoleD less HoleOvrLead. Other levels use
    ''' the FabLvl offsets directly. HoleD 3.2 at level 4 gives pad 4.8, inner ring 3.7, an outer
    ''' ring from 4.22 rounded up, and spoke 0.5.
    ''' </summary>
    Public Sub CalcPthMtg(ByVal ThisFablvl As Integer, ByVal HoleD As Double, ByVal Type As Integer)
        Dim MinCirc, Fab, ThIDPad, SpokeW, DimPad As Double
        HoleD = CalcSpokeW(HoleD)

        Fab = HoleD - ThisDoc.Proc.FabLvl.HoleOvrLead
        If ThisFablvl = 4 Then
            If Fab <= (0.45) Then 'VTT-14 changes for fablvl 4
                MinCirc = RoundUp(1.55 * HoleD, ThisDoc.Proc.Setting.XYrnd) - HoleD
                If MinCirc <= 0.5 Then
                    DimPad = HoleD + 0.5
                Else
                    DimPad = RoundOff(1.55 * HoleD, ThisDoc.Proc.Setting.XYrnd)
                End If
            Else
                MinCirc = RoundUp(1.5 * HoleD, ThisDoc.Proc.Setting.XYrnd) - HoleD
                If MinCirc <= 0.5 Then
                    DimPad = HoleD + 0.5
                Else
                    DimPad = RoundOff(1.5 * HoleD, ThisDoc.Proc.Setting.XYrnd)
                End If
            End If
            Fab = Round5(DimPad - 2 * ThisDoc.Proc.FabLvl.AnnRng - HoleD)


            'Calc OD Thermal Ring, maximum
            ThIDPad = 0.7 + 1.1 * HoleD
            MinCirc = RoundUp(ThIDPad, ThisDoc.Proc.Setting.XYrnd)

            'Calc ID Thermal Ring, maximum. Making sure a 0.5 gap by 1st have it both side, thats the max will need
            ThIDPad = HoleD + 0.5
            ThIDPad = RoundOff(ThIDPad, ThisDoc.Proc.Setting.XYrnd)
        Else
            Fab = ThisDoc.Proc.FabLvl.FabAllow
            DimPad = HoleD + Fab + 2 * ThisDoc.Proc.FabLvl.AnnRng
            DimPad = RoundOff(DimPad, ThisDoc.Proc.Setting.XYrnd)

            ThIDPad = HoleD + ThisDoc.Proc.FabLvl.ThrmlIDOvrHole
            ThIDPad = RoundOff(ThIDPad, ThisDoc.Proc.Setting.XYrnd)

            MinCirc = ThIDPad + ThisDoc.Proc.FabLvl.ThrmlODOvrID
            MinCirc = RoundUp(MinCirc, ThisDoc.Proc.Setting.XYrnd)
        End If

        ' Spoke width steps up with hole size: below 1.35 it is 0.4, each bracket up to 4.3 adds
        ' 0.05, and beyond that it is 0.6.
        If HoleD < 1.35 Then
            SpokeW = 0.4
        ElseIf HoleD < 2.3 Then
            SpokeW = 0.45
        ElseIf HoleD < 3.3 Then
            SpokeW = 0.5
        ElseIf HoleD < 4.3 Then
            SpokeW = 0.55
        Else
            SpokeW = 0.6
        End If

        ' The outer thermal diameter doubles as the anti-pad size for every type.
        Select Case Type
            Case 0  'Main padstack
                LandPatrn.Dimens.MX1 = DimPad
                LandPatrn.Dimens.MAPX1 = MinCirc
                LandPatrn.Dimens.MDX1 = HoleD
                LandPatrn.Dimens.MThIDX1 = ThIDPad
                LandPatrn.Dimens.MThODX1 = MinCirc
                LandPatrn.Dimens.MSpokeW1 = CalcSpokeW(SpokeW)
            Case 1  'Kit 1
                LandPatrn.Dimens.KAPX1 = MinCirc
                LandPatrn.Dimens.KDX1 = HoleD
            Case 2  'Kit 2
                LandPatrn.Dimens.KAPX2 = MinCirc
                LandPatrn.Dimens.KDX2 = HoleD
        End Select
    End Sub

    Public Structure sLead
        Dim Round As Double
        Dim Slot As Boolean
    End Structure

    ''' <summary>
    ''' Diagonal of a rectangular lead, used as its effective round size; 0.3 by 0.4 gives 0.5.
    ''' </summary>
    Public Function GetLeadMax(ByVal lead As sLoc) As Double
        Dim result As Double
        result = Sqrt(lead.X ^ 2 + lead.Y ^ 2)
        result = Round5(result)
        Return result
    End Function

    ''' <summary>
    ''' True only when y is strictly larger than x; equal sizes give False.
    ''' </summary>
    Public Function CanPadBeO(ByVal x As Double, ByVal y As Double) As Boolean
        Dim result As Boolean = False
        If y > x Then
            Return True
        End If
        Return result
    End Function

    ''' <summary>
    ''' True when y is more than half of x. For example, x 1 with y 0.6 passes here but not in
    ''' CanPadBeO.
    ''' </summary>
    Public Function CanPadBeD(ByVal x As Double, ByVal y As Double) As Boolean
        Dim result As Boolean = False
        If y > x / 2 Then
            Return True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Shrinks the nominal body sizes A and B by the tangent of a fixed 10 degree angle times half
    ''' of H1.max less K.min. H1.max 2.0 and K.min 0.2 take about 0.159 off each.
    ''' </summary>
    Public Function BodyAtK(ByVal Dimens As sCompDimens) As sLoc
        Dim Angl As Integer = 10
        Dim angle, dim2 As Double
        Dim value As New sLoc
        angle = Angl * (Math.PI / 180)
        dim2 = Math.Tan(angle) * ((Dimens.H1.max - Dimens.K.min) / 2)
        value.X = Round5(Dimens.A.nom - dim2)
        value.Y = Round5(Dimens.B.nom - dim2)
        Return value
    End Function

    ''' <summary>
    ''' Looks up a size string among those AddAnsi lists. Any other string, including "1/2" from
    ''' that list, falls to the 0.5 default.
    ''' </summary>
    Public Function ANSILead(ByVal strSize As String) As Double
        Select Case strSize
            Case "0" : Return 0.06
            Case "1" : Return 0.073
            Case "2" : Return 0.086
            Case "3" : Return 0.099
            Case "4" : Return 0.112
            Case "6" : Return 0.138
            Case "8" : Return 0.164
            Case "10" : Return 0.19
            Case "12" : Return 0.216
            Case "1/4" : Return 0.25
            Case "5/16" : Return 0.3125
            Case "3/8" : Return 0.375
            Case "7/16" : Return 0.4375
            Case Else : Return 0.5
        End Select
    End Function

    Public Function MetricLead(ByVal strSize As String) As Double
        ' Drops every "M" and parses the rest, so "M2.5" gives 2.5. Text that is not numeric after
        ' that makes CDbl raise.
        Return CDbl(strSize.Replace("M", ""))
    End Function

    ''' <summary>
    ''' Lists the size strings that MetricLead parses.
    ''' </summary>
    Public Sub AddMetric(ByRef CboBx As Windows.Forms.ComboBox)
        CboBx.Items.Add("M1")
        CboBx.Items.Add("M1.1")
        CboBx.Items.Add("M1.2")
        CboBx.Items.Add("M1.4")
        CboBx.Items.Add("M1.6")
        CboBx.Items.Add("M1.7")
        CboBx.Items.Add("M1.8")
        CboBx.Items.Add("M2")
        CboBx.Items.Add("M2.2")
        CboBx.Items.Add("M2.3")
        CboBx.Items.Add("M2.5")
        CboBx.Items.Add("M2.6")
        CboBx.Items.Add("M3")
        CboBx.Items.Add("M3.5")
        CboBx.Items.Add("M4")
        CboBx.Items.Add("M4.5")
        CboBx.Items.Add("M5")
        CboBx.Items.Add("M6")
        CboBx.Items.Add("M7")
        CboBx.Items.Add("M8")
        CboBx.Items.Add("M10")
        CboBx.Items.Add("M12")
        CboBx.Items.Add("M14")
    End Sub

    ''' <summary>
    ''' Lists the size strings that ANSILead maps.
    ''' </summary>
    Public Sub AddAnsi(ByRef CboBx As Windows.Forms.ComboBox)
        CboBx.Items.Add("0")
        CboBx.Items.Add("1")
        CboBx.Items.Add("2")
        CboBx.Items.Add("3")
        CboBx.Items.Add("4")
        CboBx.Items.Add("6")
        CboBx.Items.Add("8")
        CboBx.Items.Add("10")
        CboBx.Items.Add("12")
        CboBx.Items.Add("1/4")
        CboBx.Items.Add("5/16")
        CboBx.Items.Add("3/8")
        CboBx.Items.Add("7/16")
        CboBx.Items.Add("1/2")
    End Sub

    ''' <summary>
    ''' Lists gauges 10 to 40 as text; WireSize also accepts 41 to 44.
    ''' </summary>
    Public Sub AddGuage(ByRef CboBx As Windows.Forms.ComboBox)
        Dim i As Integer
        For i = 10 To 40
            CboBx.Items.Add(i.ToString("0"))
        Next
    End Sub

    ''' <summary>
    ''' Returns the slop for the bracket that holds the hole size, or slop plus fit when FitIndex is
    ''' 2. Hole 3.0 falls in the bracket above 2.9464, giving 0.004, or 0.0205 with fit. The bracket
    ''' ending at 4.9784 has no lower test, so it also catches a zero or negative hole, which skips
    ''' the first bracket.
    ''' </summary>
    Public Function FitSlop(ByVal hole As Double, ByVal FitIndex As Integer) As Double
        Dim fitValue, Fit, Slop As Double

        If hole > 0 And hole <= 1.9304 Then
            Slop = 0.004 : Fit = 0.008
        ElseIf hole > 1.9304 And hole <= 2.2606 Then
            Slop = 0.003 : Fit = 0.008
        ElseIf hole > 2.2606 And hole <= 2.6416 Then
            Slop = 0.003 : Fit = 0.01
        ElseIf hole > 2.6416 And hole <= 2.9464 Then
            Slop = 0.005 : Fit = 0.011
        ElseIf hole > 2.9464 And hole <= 3.3274 Then
            Slop = 0.004 : Fit = 0.0165
        ElseIf hole > 3.3274 And hole <= 3.6576 Then
            Slop = 0.004 : Fit = 0.011
        ElseIf hole > 3.6576 And hole <= 4.3053 Then
            Slop = 0.006 : Fit = 0.0115
        ElseIf hole <= 4.9784 Then
            Slop = 0.006 : Fit = 0.013
        ElseIf hole > 4.9784 And hole <= 5.6134 Then
            Slop = 0.006 : Fit = 0.011
        ElseIf hole > 5.6134 And hole <= 6.5278 Then
            Slop = 0.005 : Fit = 0.012
        ElseIf hole > 6.5278 And hole <= 8.2042 Then
            Slop = 0.007 : Fit = 0.017
        ElseIf hole > 8.2042 And hole <= 9.8044 Then
            Slop = 0.011 : Fit = 0.0195
        ElseIf hole > 9.8044 And hole <= 11.50874 Then
            Slop = 0.011 : Fit = 0.022
        Else
            Slop = 0.016 : Fit = 0.0312
        End If
        If FitIndex = 2 Then
            fitValue = Round5(Slop + Fit)
        Else : fitValue = Slop
        End If

        Return fitValue
    End Function

    ''' <summary>
    ''' Looks up a gauge from 10 to 44. Any other gauge returns -1, so callers must treat a negative
    ''' result as meaning no size.
    ''' </summary>
    Public Function WireSize(ByVal Gauge As Integer) As Double
        Dim MMsize As Double
        Select Case Gauge
            Case 10 : MMsize = 0.1018
            Case 11 : MMsize = 0.0907
            Case 12 : MMsize = 0.0808
            Case 13 : MMsize = 0.0719
            Case 14 : MMsize = 0.064
            Case 15 : MMsize = 0.057
            Case 16 : MMsize = 0.0508
            Case 17 : MMsize = 0.0452
            Case 18 : MMsize = 0.0403
            Case 19 : MMsize = 0.0358
            Case 20 : MMsize = 0.0319
            Case 21 : MMsize = 0.0284
            Case 22 : MMsize = 0.0253
            Case 23 : MMsize = 0.0225
            Case 24 : MMsize = 0.0201
            Case 25 : MMsize = 0.0179
            Case 26 : MMsize = 0.0159
            Case 27 : MMsize = 0.0141
            Case 28 : MMsize = 0.0126
            Case 29 : MMsize = 0.0112
            Case 30 : MMsize = 0.01
            Case 31 : MMsize = 0.0089
            Case 32 : MMsize = 0.0079
            Case 33 : MMsize = 0.007
            Case 34 : MMsize = 0.0063
            Case 35 : MMsize = 0.0056
            Case 36 : MMsize = 0.005
            Case 37 : MMsize = 0.0044
            Case 38 : MMsize = 0.0039
            Case 39 : MMsize = 0.0035
            Case 40 : MMsize = 0.0031
            Case 41 : MMsize = 0.0028
            Case 42 : MMsize = 0.00249
            Case 43 : MMsize = 0.00222
            Case 44 : MMsize = 0.00198
            Case Else
                Return -1 'error
        End Select
        Return MMsize
    End Function

    ''' <summary>
    ''' Marks every pair of lands whose spacing is under Rule.minG. Each pad is enlarged by minG in
    ''' diameter, or in width and height, which adds minG/2 on every side. Two enlarged pads
    ''' therefore overlap exactly when the real gap is under minG. Each overlap adds a marker point
    ''' to ErrArt and sets Err.PadSpace; ErrArt is cleared first so markers do not pile up across
    ''' runs. Lands start at index 1, and each needs a valid iStk.
    ''' </summary>
    Public Sub ChkPads2Pads()
        Dim Idx As Integer = 0
        LandPatrn.ErrArt = Nothing
        Dim ptLoc1, ptLoc2, tLoc As sLoc
        Dim istk1 As Integer
        Dim istk2 As Integer
        Dim Circ1, Circ2 As sCirc
        Dim Rect1, Rect2, TabRect As sRect
        For i As Integer = 1 To UBound(LandPatrn.Pins) - 1
            For j As Integer = i + 1 To UBound(LandPatrn.Pins)
                ptLoc1.X = LandPatrn.Pins(i).Loc.X
                ptLoc1.Y = LandPatrn.Pins(i).Loc.Y
                istk1 = LandPatrn.Pins(i).iStk
                ptLoc2.X = LandPatrn.Pins(j).Loc.X
                ptLoc2.Y = LandPatrn.Pins(j).Loc.Y
                istk2 = LandPatrn.Pins(j).iStk
                tLoc.Valid = False

                ' Circle against circle goes through ChkCirc2Circ, whose result comes back in
                ' IntrSect rather than as a return value.
                If LandPatrn.PadStacks(istk1).Sym = Shape.Circ.sym Then
                    Circ1.D = Round5(GetPadCirc(istk1) + ThisDoc.Rule.minG)
                    Circ1.Loc.X = ptLoc1.X
                    Circ1.Loc.Y = ptLoc1.Y
                    If LandPatrn.PadStacks(istk2).Sym = Shape.Circ.sym Then
                        Circ2.D = Round5(GetPadCirc(istk2) + ThisDoc.Rule.minG)
                        Circ2.Loc.X = ptLoc2.X
                        Circ2.Loc.Y = ptLoc2.Y
                        ChkCirc2Circ(Circ1, Circ2)
                        tLoc = IntrSect.Pt
                    Else
                        Rect2.size = GetPadRect(istk2)
                        Rect2.size.W = Round5(Rect2.size.W + ThisDoc.Rule.minG)
                        Rect2.size.H = Round5(Rect2.size.H + ThisDoc.Rule.minG)
                        Rect2.Loc.X = ptLoc2.X
                        Rect2.Loc.Y = ptLoc2.Y
                        tLoc = ChkCirc2Rect(Circ1, Rect2)
                    End If
                Else
                    Rect1.size = GetPadRect(istk1)
                    Rect1.size.W = Round5(Rect1.size.W + ThisDoc.Rule.minG)
                    Rect1.size.H = Round5(Rect1.size.H + ThisDoc.Rule.minG)
                    Rect1.Loc.X = ptLoc1.X
                    Rect1.Loc.Y = ptLoc1.Y
                    ' When land i is a rectangle and land j a circle, Circ1 is reused for land j
                    ' so that ChkCirc2Rect can take the circle first.
                    If LandPatrn.PadStacks(istk2).Sym = Shape.Circ.sym Then
                        Circ1.D = Round5(GetPadCirc(istk2) + ThisDoc.Rule.minG)
                        Circ1.Loc.X = ptLoc2.X
                        Circ1.Loc.Y = ptLoc2.Y
                        tLoc = ChkCirc2Rect(Circ1, Rect1)
                    Else
                        Rect2.size = GetPadRect(istk2)
                        Rect2.size.W = Round5(Rect2.size.W + ThisDoc.Rule.minG)
                        Rect2.size.H = Round5(Rect2.size.H + ThisDoc.Rule.minG)
                        Rect2.Loc.X = ptLoc2.X
                        Rect2.Loc.Y = ptLoc2.Y
                        tLoc = ChkRectRect(Rect1, Rect2)
                    End If
                End If

                If tLoc.Valid Then
                    ReDim Preserve LandPatrn.ErrArt(Idx)
                    LandPatrn.ErrArt(Idx).X = tLoc.X
                    LandPatrn.ErrArt(Idx).Y = tLoc.Y
                    Idx += 1
                    LandPatrn.Err.PadSpace = True
                End If
            Next

            ' After all partners of land i, land i is also checked against the first tab art on
            ' layer 0, placed relative to the last land; the loop stops at that art. Circ1 or
            ' Rect1 still describes land i here, because the branch is chosen by istk1.
            If LandPatrn.TabStackArt IsNot Nothing Then
                For j As Integer = 0 To UBound(LandPatrn.TabStackArt)
                    If LandPatrn.TabStackArt(j).iLyr = 0 Then
                        TabRect.size = LandPatrn.TabStackArt(j).Rect.size
                        TabRect.size.W = Round5(TabRect.size.W + ThisDoc.Rule.minG)
                        TabRect.size.H = Round5(TabRect.size.H + ThisDoc.Rule.minG)
                        TabRect.Loc.X = Round5(LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.X + LandPatrn.TabStackArt(j).Origin.X)
                        TabRect.Loc.Y = Round5(LandPatrn.Pins(UBound(LandPatrn.Pins)).Loc.Y + LandPatrn.TabStackArt(j).Origin.Y)
                        If LandPatrn.PadStacks(istk1).Sym = Shape.Circ.sym Then
                            tLoc = ChkCirc2Rect(Circ1, TabRect)
                        Else
                            tLoc = ChkRectRect(Rect1, TabRect)
                        End If
                        Exit For 'VTT-40
                    End If
                Next
                If tLoc.Valid Then
                    ReDim Preserve LandPatrn.ErrArt(Idx)
                    LandPatrn.ErrArt(Idx).X = tLoc.X
                    LandPatrn.ErrArt(Idx).Y = tLoc.Y
                    Idx += 1
                    LandPatrn.Err.PadSpace = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Largest layer-0 circle in the stack, starting from the hole diameter. A stack with no such
    ''' circle reports its hole size.
    ''' </summary>
    Public Function GetPadCirc(ByVal istk As Integer) As Double
        Dim Circ As Double = LandPatrn.PadStacks(istk).Hole.DX
        For Each Art As sArt In LandPatrn.PadStacks(istk).iArt
            If Art.Type = Shape.Circ.Name And Art.iLyr = 0 Then
                If Art.Circ.D > Circ Then Circ = Art.Circ.D
            End If
        Next
        Return Circ
    End Function

    ''' <summary>
    ''' Size of the first layer-0 art in the stack, taken from its rectangle. A stack with none
    ''' returns a zero size.
    ''' </summary>
    Public Function GetPadRect(ByVal istk As Integer) As sSize
        Dim Size As sSize
        For Each Art As sArt In LandPatrn.PadStacks(istk).iArt
            If Art.iLyr = 0 Then
                Size = Art.Rect.size
                Exit For
            End If
        Next
        Return Size
    End Function

    ''' <summary>
    ''' Orders a line's ends so Startpoint has the smaller X, or the smaller Y for a vertical line.
    ''' Each Valid flag moves with its point.
    ''' </summary>
    Public Sub OrderPoints(ByRef Line As sLine)
        Dim te As Double
        Dim tv As Boolean
        If Line.Startpoint.X > Line.Endpoint.X Then
            te = Line.Endpoint.X : tv = Line.Endpoint.Valid
            Line.Endpoint.X = Line.Startpoint.X : Line.Endpoint.Valid = Line.Startpoint.Valid
            Line.Startpoint.X = te : Line.Startpoint.Valid = tv
            te = Line.Endpoint.Y
            Line.Endpoint.Y = Line.Startpoint.Y
            Line.Startpoint.Y = te
        ElseIf Line.Startpoint.X = Line.Endpoint.X Then
            If Line.Startpoint.Y > Line.Endpoint.Y Then
                te = Line.Endpoint.Y
                Line.Endpoint.Y = Line.Startpoint.Y
                Line.Startpoint.Y = te
                tv = Line.Endpoint.Valid : Line.Endpoint.Valid = Line.Startpoint.Valid
                Line.Startpoint.Valid = tv
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pt is the summary point: a chord midpoint or a contained centre. Pt1 and Pt2 are the
    ''' individual crossings.
    ''' </summary>
    Public Structure sIntrsect
        Dim Pt As sLoc
        Dim Pt1 As sLoc
        Dim Pt2 As sLoc
    End Structure

    ''' <summary>
    ''' Tests two circles and leaves the result in IntrSect. When the centres are at the radius sum
    ''' or farther apart, the circles are separate and all flags stay False. When one circle lies
    ''' inside the other, Pt is the smaller circle's centre. Otherwise Pt1 and Pt2 are the
    ''' crossings, found on the larger circle (circ2 when the radii are equal), and Pt is their
    ''' midpoint. Unit circles at (0, 0) and (1.5, 0) give crossings (0.75, ±0.661) and Pt (0.75,
    ''' 0).
    ''' </summary>
    Public Sub ChkCirc2Circ(ByVal circ1 As sCirc, ByVal circ2 As sCirc)
        Dim sep1, sep2, dx, dy, PtA, hyp, PtD, PtBR As Double

        circ1.R = circ1.D / 2
        circ2.R = circ2.D / 2
        dx = Round5(circ2.Loc.X - circ1.Loc.X)
        dy = Round5(circ2.Loc.Y - circ1.Loc.Y)
        hyp = Sqrt(Round5(dx ^ 2 + dy ^ 2))
        'calculate the distance from the first center to the center line
        If circ1.R > circ2.R Then
            ' sep1 is the distance from the larger centre to the common chord, (d squared + R
            ' squared − r squared) / 2d. When circ2 is larger, dx and dy are negated so the
            ' direction still runs from the larger centre to the smaller.
            sep1 = Round5(hyp ^ 2 - circ2.R ^ 2 + circ1.R ^ 2) / (2 * hyp)
            sep2 = Round5(circ1.R - circ2.R)
        Else
            sep1 = Round5(hyp ^ 2 + circ2.R ^ 2 - circ1.R ^ 2) / (2 * hyp)
            sep2 = Round5(circ2.R - circ1.R)
            dx = -dx : dy = -dy
        End If
        PtD = Round5(circ1.R + circ2.R)
        IntrSect.Pt.Valid = False
        IntrSect.Pt1.Valid = False
        IntrSect.Pt2.Valid = False

        If hyp >= PtD Then Exit Sub 'Circles are seperate
        IntrSect.Pt.Valid = True
        If hyp < sep2 Then
            'One Circle within the other
            If circ2.R > circ1.R Then
                IntrSect.Pt.X = circ1.Loc.X
                IntrSect.Pt.Y = circ1.Loc.Y
            Else
                IntrSect.Pt.X = circ2.Loc.X
                IntrSect.Pt.Y = circ2.Loc.Y
            End If
            Exit Sub 'One circle within other
        End If

        IntrSect.Pt1.Valid = True
        IntrSect.Pt2.Valid = True
        'Circles touching or intersecting
        PtA = ATan2(dx, dy)
        Dim PtBX, PtBY, r As Double
        If circ1.R > circ2.R Then
            r = circ1.R : PtBX = circ1.Loc.X : PtBY = circ1.Loc.Y
        Else
            r = circ2.R : PtBX = circ2.Loc.X : PtBY = circ2.Loc.Y
        End If

        ' The angle at the larger centre between the centre line and each crossing is the
        ' arccosine of sep1 over R. In the example it is about 41.4 degrees on either side of 180;
        ' Cosin and Sin take these degrees.
        PtBR = ACos(r, sep1)
        IntrSect.Pt1.X = Round5(PtBX + r * Cosin(PtA + PtBR))
        IntrSect.Pt1.Y = Round5(PtBY + r * Sin(PtA + PtBR))
        IntrSect.Pt2.X = Round5(PtBX + r * Cosin(PtA - PtBR))
        IntrSect.Pt2.Y = Round5(PtBY + r * Sin(PtA - PtBR))


        IntrSect.Pt.X = Round5(IntrSect.Pt1.X + IntrSect.Pt2.X) / 2
        IntrSect.Pt.Y = Round5(IntrSect.Pt1.Y + IntrSect.Pt2.Y) / 2


    End Sub

    ''' <summary>
    ''' Finds where a circle meets a segment and writes the result to IntrSect. Coordinates are
    ''' shifted so the circle centre is the origin, then converted by mm2m to whole Long units. The
    ''' origin-circle line formula then gives two crossings from the discriminant r² dr² − D², with
    ''' D = x1 y2 − x2 y1. Each crossing is kept only if Check2Points finds it on the segment, and
    ''' Pt is set valid only when both are. A segment ending inside the circle therefore leaves Pt
    ''' invalid. The caller must set circ.R.
    ''' </summary>
    Public Sub ChkCirc2Line(ByVal circ As sCirc, ByVal line As sLine, ByVal ApplyOffset As Boolean)
        IntrSect.Pt.Valid = False : IntrSect.Pt1.Valid = False : IntrSect.Pt2.Valid = False
        Dim c As Long = mm2m(circ.Loc.X)
        Dim d As Long = mm2m(circ.Loc.Y)
        Dim r As Long = mm2m(circ.R)
        Dim x1 As Long = mm2m(line.Startpoint.X) - c
        Dim y1 As Long = mm2m(line.Startpoint.Y) - d
        Dim x2 As Long = mm2m(line.Endpoint.X) - c
        Dim y2 As Long = mm2m(line.Endpoint.Y) - d
        Dim line0 As sLine
        ' line0 keeps the shifted segment in its original direction for the on-segment checks,
        ' before the ends are reordered below.
        line0.Startpoint.X = m2mm(x1) : line0.Startpoint.Y = m2mm(y1)
        line0.Endpoint.X = m2mm(x2) : line0.Endpoint.Y = m2mm(y2)

        Dim t As Long 'temp
        If x1 = x2 Then
            'vertical line
            If y1 > y2 Then t = y1 : y1 = y2 : y2 = t
        Else
            If x1 > x2 Then t = x1 : x1 = x2 : x2 = t : t = y1 : y1 = y2 : y2 = t
        End If

        Dim nx As Long = x2 - x1
        Dim ny As Long = y2 - y1
        Dim d0 As Long = x1 * y2 - x2 * y1

        Dim dr As Long = Sqrt(Round5(nx ^ 2 + ny ^ 2))
        Dim d1 As Long = r ^ 2 * dr ^ 2 - d0 ^ 2

        ' A negative discriminant means the infinite line misses the circle, and IntrSect stays
        ' invalid. At zero the two crossings coincide.
        If d1 >= 0 Then 'Line Intersects Circle
            Dim xi1, yi1, xi2 As Integer
            Dim d2 As Long = dr ^ 2
            Dim d3 As Long = d0 * ny
            Dim d4 As Long = -d0 * nx
            Dim k As Integer
            If ny < 0 Then k = -1 Else k = 1
            Dim k1 As Long = System.Math.Abs(ny)

            If d1 < 0 Then
                IntrSect.Pt.X = m2mm(CLng((d3 + k * nx) / d2))
                IntrSect.Pt.Y = m2mm(CLng((d4 + k1) / d2))
            Else
                Dim dr1 As Long = Round5(Sqrt(d1))
                xi1 = (d3 + k * nx * dr1) / d2
                yi1 = (d4 + k1 * dr1) / d2
                IntrSect.Pt1.X = m2mm(xi1) : IntrSect.Pt1.Y = m2mm(yi1)
                IntrSect.Pt1.Valid = Check2Points(line0, IntrSect.Pt1)

                xi2 = (d3 - k * nx * dr1) / d2
                yi1 = (d4 - k1 * dr1) / d2
                IntrSect.Pt2.X = m2mm(xi2) : IntrSect.Pt2.Y = m2mm(yi1)
                IntrSect.Pt2.Valid = Check2Points(line0, IntrSect.Pt2)
                If IntrSect.Pt1.Valid And IntrSect.Pt2.Valid Then
                    IntrSect.Pt.Valid = True
                    IntrSect.Pt.X = Round5((IntrSect.Pt1.X + IntrSect.Pt2.X) / 2)
                    IntrSect.Pt.Y = Round5((IntrSect.Pt1.Y + IntrSect.Pt2.Y) / 2)
                End If
            End If
            ' With ApplyOffset the results are moved back by the circle centre; without it they
            ' stay relative to the centre.
            If ApplyOffset Then
                IntrSect.Pt.X = Round5(IntrSect.Pt.X + circ.Loc.X)
                IntrSect.Pt.Y = Round5(IntrSect.Pt.Y + circ.Loc.Y)
                IntrSect.Pt1.X = Round5(IntrSect.Pt1.X + circ.Loc.X)
                IntrSect.Pt1.Y = Round5(IntrSect.Pt1.Y + circ.Loc.Y)
                IntrSect.Pt2.X = Round5(IntrSect.Pt2.X + circ.Loc.X)
                IntrSect.Pt2.Y = Round5(IntrSect.Pt2.Y + circ.Loc.Y)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-precision form of ChkCirc2Line that always moves results back by the circle centre.
    ''' It treats a discriminant below 0.01 as tangent, writing a single point into Pt without
    ''' marking it valid. circ.R must be set by the caller.
    ''' </summary>
    Public Sub oChkCirc2Line(ByVal circ As sCirc, ByVal line As sLine)
        IntrSect.Pt.Valid = False : IntrSect.Pt1.Valid = False : IntrSect.Pt2.Valid = False
        Dim TrnspV As sLoc
        Dim Ln As sLine
        Dim d0, dx, dy, h, TrnspH, dr, d1 As Double
        TrnspV.X = circ.Loc.X : TrnspV.Y = circ.Loc.Y
        Ln.Startpoint.X = Round5(line.Startpoint.X - TrnspV.X)
        Ln.Startpoint.Y = Round5(line.Startpoint.Y - TrnspV.Y)
        Ln.Endpoint.X = Round5(line.Endpoint.X - TrnspV.X)
        Ln.Endpoint.Y = Round5(line.Endpoint.Y - TrnspV.Y)
        If Ln.Startpoint.X = Ln.Endpoint.X Then 'a vertical line
            If Ln.Startpoint.Y > Ln.Endpoint.Y Then h = Ln.Startpoint.Y : Ln.Startpoint.Y = Ln.Endpoint.Y : Ln.Endpoint.Y = h
        ElseIf Ln.Startpoint.X > Ln.Endpoint.X Then
            TrnspH = Ln.Startpoint.X : Ln.Startpoint.X = Ln.Endpoint.X : Ln.Endpoint.X = TrnspH
            h = Ln.Startpoint.Y : Ln.Startpoint.Y = Ln.Endpoint.Y : Ln.Endpoint.Y = h
        End If

        dx = Ln.Endpoint.X - Ln.Startpoint.X : dy = Ln.Endpoint.Y - Ln.Startpoint.Y
        d0 = Round5(Ln.Startpoint.X * Ln.Endpoint.Y - Ln.Endpoint.X * Ln.Startpoint.Y)
        dr = Sqrt(Round5(dx ^ 2 + dy ^ 2))
        d1 = Round5(circ.R ^ 2 * dr ^ 2 - d0 ^ 2)

        If d1 >= 0 Then 'Line Intersects Circle
            Dim d2, d3, d4, yi1, xi1, dr1, xi2 As Double
            Dim K As Integer
            d2 = dr ^ 2 : d3 = d0 * dy : d4 = -d0 * dx
            If dy < 0 Then K = -1 Else K = 1
            h = Math.Abs(dy)

            If d1 < 0.01 Then
                IntrSect.Pt.X = Round5((d3 + K * dx) / d2)
                IntrSect.Pt.Y = Round5((d4 + h) / d2)
            Else
                dr1 = Round5(Math.Sqrt(d1))
                xi1 = Round5((d3 + K * dx * dr1) / d2)
                yi1 = Round5((d4 + h * dr1) / d2)
                IntrSect.Pt1.X = xi1 : IntrSect.Pt1.Y = yi1
                IntrSect.Pt1.Valid = Check2Points(Ln, IntrSect.Pt1)
                xi2 = Round5((d3 - K * dx * dr1) / d2)
                yi1 = Round5((d4 - h * dr1) / d2)
                IntrSect.Pt2.X = xi2 : IntrSect.Pt2.Y = yi1
                IntrSect.Pt2.Valid = Check2Points(Ln, IntrSect.Pt2)
                If IntrSect.Pt1.Valid And IntrSect.Pt2.Valid Then
                    IntrSect.Pt.Valid = True
                    IntrSect.Pt.X = Round5((IntrSect.Pt1.X + IntrSect.Pt2.X) / 2)
                    IntrSect.Pt.Y = Round5((IntrSect.Pt1.Y + IntrSect.Pt2.Y) / 2)
                End If
            End If
            IntrSect.Pt.X = Round5(IntrSect.Pt.X + TrnspV.X)
            IntrSect.Pt.Y = Round5(IntrSect.Pt.Y + TrnspV.Y)
            IntrSect.Pt1.X = Round5(IntrSect.Pt1.X + TrnspV.X)
            IntrSect.Pt1.Y = Round5(IntrSect.Pt1.Y + TrnspV.Y)
            IntrSect.Pt2.X = Round5(IntrSect.Pt2.X + TrnspV.X)
            IntrSect.Pt2.Y = Round5(IntrSect.Pt2.Y + TrnspV.Y)
        End If
    End Sub

    ''' <summary>
    ''' Returns a valid point when a circle and a rectangle overlap, trying three tests in turn. A
    ''' circle centre inside the rectangle, edges included, returns the centre. A rectangle corner
    ''' strictly inside the circle returns that corner. Otherwise, the first side whose two
    ''' crossings both fall on it returns the chord midpoint from ChkCirc2Line. The corner test
    ''' covers sides that end inside the circle, which the side test alone would miss. Half sizes
    ''' and the radius are filled here because Rect2Line and ChkCirc2Line read them.
    ''' </summary>
    Public Function ChkCirc2Rect(ByVal circ As sCirc, ByVal rect As sRect) As sLoc
        Dim ptX, ptY, dx, dy, hyp As Double
        Dim Line As sLine
        Dim IntPt As sLoc
        IntPt.Valid = False
        circ.R = circ.D / 2
        rect.size.halfW = rect.size.W / 2
        rect.size.halfH = rect.size.H / 2
        IntPt.X = circ.Loc.X : IntPt.Y = circ.Loc.Y

        ' First check if the circle if inside the rectangle
        ' If it is all we need to do is set intpt.valid=true
        If CheckPoint1(rect.Loc.X - rect.size.halfW, rect.Loc.X + rect.size.halfW, IntPt.X) And
        CheckPoint1(rect.Loc.Y - rect.size.halfH, rect.Loc.Y + rect.size.halfH, IntPt.Y) Then
            IntPt.Valid = True : Return IntPt
        End If
        ' if we are here the circle is not inside the rectangle so check points.
        For i As Integer = 1 To 4
            Select Case i
                Case 1
                    ptX = Round5(rect.Loc.X - rect.size.halfW)
                    ptY = Round5(rect.Loc.Y + rect.size.halfH)
                Case 2
                    ptX = Round5(rect.Loc.X - rect.size.halfW)
                    ptY = Round5(rect.Loc.Y - rect.size.halfH)
                Case 3
                    ptX = Round5(rect.Loc.X + rect.size.halfW)
                    ptY = Round5(rect.Loc.Y - rect.size.halfH)
                Case 4
                    ptX = Round5(rect.Loc.X + rect.size.halfW)
                    ptY = Round5(rect.Loc.Y + rect.size.halfH)
            End Select
            dx = Round5(ptX - circ.Loc.X)
            dy = Round5(ptY - circ.Loc.Y)
            hyp = Sqrt(Round5(Math.Pow(dx, 2) + Math.Pow(dy, 2)))
            If hyp < circ.R Then
                IntPt.Valid = True : IntPt.X = ptX : IntPt.Y = ptY : Return IntPt
            End If
        Next

        For i As Integer = 1 To 4
            Line = Rect2Line(i, rect)
            ChkCirc2Line(circ, Line, True)
            If IntrSect.Pt.Valid Then
                IntPt.Valid = IntrSect.Pt.Valid : IntPt.X = IntrSect.Pt.X : IntPt.Y = IntrSect.Pt.Y : Exit For
            End If
        Next
        Return IntPt
    End Function

    ''' <summary>
    ''' Returns a valid point when two rectangles overlap. Both are passed ByRef, so their halfW and
    ''' halfH are written back to the caller. First, if the narrower rectangle's centre falls within
    ''' the wider one's span on both axes, that point is returned. Next, a corner of rect1 strictly
    ''' inside rect2 is returned. Last, rectangles that share a centre line are compared edge to
    ''' edge. Unaligned rectangles that pass none of these tests come back not valid.
    ''' </summary>
    Public Function ChkRectRect(ByRef rect1 As sRect, ByRef rect2 As sRect) As sLoc 'VTT-22
        Dim X As Boolean
        Dim Y As Boolean
        Dim f As sLoc
        Dim Best As Double = ThisDoc.Rule.minG / 2
        f.Valid = False
        rect1.size.halfW = rect1.size.W / 2
        rect1.size.halfH = rect1.size.H / 2
        rect2.size.halfW = rect2.size.W / 2
        rect2.size.halfH = rect2.size.H / 2


        If rect1.size.W > rect2.size.W Then
            f.X = rect2.Loc.X
            X = CheckPoint1(rect1.Loc.X - rect1.size.halfW, rect1.Loc.X + rect1.size.halfW, f.X)
        Else
            f.X = rect1.Loc.X
            X = CheckPoint1(rect2.Loc.X - rect2.size.halfW, rect2.Loc.X + rect2.size.halfW, f.X)
        End If
        If rect1.size.H > rect2.size.H Then
            f.Y = rect2.Loc.Y
            Y = CheckPoint1(rect1.Loc.Y - rect1.size.halfH, rect1.Loc.Y + rect1.size.halfH, f.Y)
        Else
            f.Y = rect1.Loc.Y
            Y = CheckPoint1(rect2.Loc.Y - rect2.size.halfH, rect2.Loc.Y + rect2.size.halfH, f.Y)
        End If


        If X And Y Then
            f.Valid = True
        Else
            Dim pts(3) As sLoc
            pts(0).X = Round5(rect1.Loc.X - rect1.size.halfW)
            pts(0).Y = Round5(rect1.Loc.Y - rect1.size.halfH)
            pts(1).X = pts(0).X
            pts(1).Y = Round5(rect1.Loc.Y + rect1.size.halfH)
            pts(2).X = Round5(rect1.Loc.X + rect1.size.halfW)
            pts(2).Y = pts(1).Y
            pts(3).X = pts(2).X
            pts(3).Y = pts(0).Y
            Dim line1 As sLine = Rect2Line(1, rect2)
            Dim line2 As sLine = Rect2Line(2, rect2)
            For i As Integer = 0 To 3
                X = CheckPoint2(line1.Startpoint.Y, line1.Endpoint.Y, pts(i).Y)
                Y = CheckPoint2(line2.Startpoint.X, line2.Endpoint.X, pts(i).X)
                If X And Y Then
                    f.X = pts(i).X : f.Y = pts(i).Y : f.Valid = True
                    Return f
                End If
            Next

            ' Side by side on one Y: they overlap when the right rectangle's left edge is left of
            ' the other's right edge, and the point is midway between those edges. For example,
            ' rect1 1 by 1 at (0, 0) and rect2 1.5 by 1 at (1.2, 0) have edges at 0.5 and 0.45, so
            ' they overlap at (0.475, 0).
            If rect2.Loc.Y = rect1.Loc.Y Then 'Check here for rect is pin facing
                If rect2.Loc.X > rect1.Loc.X Then
                    line1 = Rect2Line(3, rect1)
                    line2 = Rect2Line(1, rect2)
                ElseIf rect2.Loc.X < rect1.Loc.X Then
                    line1 = Rect2Line(3, rect2)
                    line2 = Rect2Line(1, rect1)
                End If
                If line2.Startpoint.X < line1.Endpoint.X Then f.Valid = True
                f.X = (line2.Startpoint.X + line1.Endpoint.X) / 2
                f.Y = rect1.Loc.Y
                Return f
            End If
            ' Stacked on one X: the same test is made between the larger-Y edge of the lower
            ' rectangle and the smaller-Y edge of the upper one.
            If rect2.Loc.X = rect1.Loc.X Then 'Check here for rect is pad side
                If rect2.Loc.Y > rect1.Loc.Y Then
                    line1 = Rect2Line(2, rect1)
                    line2 = Rect2Line(4, rect2)
                ElseIf rect2.Loc.Y < rect1.Loc.Y Then
                    line1 = Rect2Line(2, rect2)
                    line2 = Rect2Line(4, rect1)
                End If
                If line2.Startpoint.Y < line1.Endpoint.Y Then f.Valid = True
                f.Y = (line2.Startpoint.Y + line1.Endpoint.Y) / 2
                f.X = rect1.Loc.X
                Return f
            End If
        End If
        Return f
    End Function

    ''' <summary>
    ''' Returns one side of a rectangle from its centre and half sizes; halfW and halfH must be
    ''' filled. Side 1 is the smaller-X side, 2 the larger-Y side, 3 the larger-X side and 4 the
    ''' smaller-Y side. Each runs from the smaller to the larger coordinate. Any other number
    ''' returns an all-zero line.
    ''' </summary>
    Public Function Rect2Line(ByVal iSide As Integer, ByVal Rect As sRect) As sLine
        Dim Ln, Ln1, tLoc As sLine
        tLoc.Startpoint.X = Round5(Rect.Loc.X - Rect.size.halfW)
        tLoc.Endpoint.X = Round5(Rect.Loc.X + Rect.size.halfW)
        Ln1.Startpoint.Y = Round5(Rect.Loc.Y - Rect.size.halfH)
        Ln1.Endpoint.Y = Round5(Rect.Loc.Y + Rect.size.halfH)
        Select Case iSide
            Case 1
                Ln.Startpoint.X = tLoc.Startpoint.X : Ln.Startpoint.Y = Ln1.Startpoint.Y
                Ln.Endpoint.X = tLoc.Startpoint.X : Ln.Endpoint.Y = Ln1.Endpoint.Y
            Case 2
                Ln.Startpoint.X = tLoc.Startpoint.X : Ln.Startpoint.Y = Ln1.Endpoint.Y
                Ln.Endpoint.X = tLoc.Endpoint.X : Ln.Endpoint.Y = Ln1.Endpoint.Y
            Case 3
                Ln.Startpoint.X = tLoc.Endpoint.X : Ln.Startpoint.Y = Ln1.Startpoint.Y
                Ln.Endpoint.X = tLoc.Endpoint.X : Ln.Endpoint.Y = Ln1.Endpoint.Y
            Case 4
                Ln.Startpoint.X = tLoc.Startpoint.X : Ln.Startpoint.Y = Ln1.Startpoint.Y
                Ln.Endpoint.X = tLoc.Endpoint.X : Ln.Endpoint.Y = Ln1.Startpoint.Y
        End Select
        Return Ln
    End Function

    ''' <summary>
    ''' Accepts a point as lying on the segment when two things hold. Its ATan2 direction from the
    ''' start must equal the segment's direction exactly. It must also lie within the segment's box,
    ''' ends included.
    ''' </summary>
    Private Function Check2Points(ByVal line As sLine, ByVal Int As sLoc) As Boolean
        Dim TrnsH, TrnsV, A, B As Double
        Dim f As Boolean
        TrnsH = Round5(line.Endpoint.X - line.Startpoint.X)
        TrnsV = Round5(line.Endpoint.Y - line.Startpoint.Y)
        A = ATan2(TrnsH, TrnsV)
        TrnsH = Round5(Int.X - line.Startpoint.X)
        TrnsV = Round5(Int.Y - line.Startpoint.Y)
        B = ATan2(TrnsH, TrnsV)
        f = False
        If A = B Then
            Dim x, y As Boolean
            x = CheckPoint1(line.Startpoint.X, line.Endpoint.X, Int.X)
            y = CheckPoint1(line.Startpoint.Y, line.Endpoint.Y, Int.Y)
            If x And y Then
                f = True
            End If
        End If
        Return f
    End Function

    ''' <summary>
    ''' True when Pt lies between Pt1 and Pt2 in either order, ends included, so (2, 1, 1) is True.
    ''' </summary>
    Private Function CheckPoint1(ByVal Pt1 As Double, ByVal Pt2 As Double, ByVal Pt As Double) As Boolean
        Dim b As Boolean = False
        If Pt2 > Pt1 Then
            If Pt >= Pt1 And Pt <= Pt2 Then b = True
        Else
            If Pt >= Pt2 And Pt <= Pt1 Then b = True
        End If
        Return b
    End Function

    ''' <summary>
    ''' Same as CheckPoint1 but with the ends excluded, so (2, 1, 1) is False.
    ''' </summary>
    Public Function CheckPoint2(ByVal Pt1 As Double, ByVal Pt2 As Double, ByVal Pt As Double) As Boolean
        Dim b As Boolean = False
        If Pt2 > Pt1 Then
            If Pt > Pt1 And Pt < Pt2 Then b = True
        Else
            If Pt > Pt2 And Pt < Pt1 Then b = True
        End If
        Return b
    End Function
End Module
