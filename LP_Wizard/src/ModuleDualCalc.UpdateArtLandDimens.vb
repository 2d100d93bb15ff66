' Builds the drawing artwork for a two-row land pattern, then appends dimension records to
' LandPatrn.DimPts. UpdateArt drives the work in this order: it sets polsize from the document
' unit and adds the optional body outline, courtyard and goal art. It then chooses which body size
' the silk follows, draws either SOD art or assembly and silk art, and draws the component views
' for the package type. Last, it calls AddSOT143LandDimens or AddLandDimens. Both dimension
' routines follow one pattern: take a slot index from GetDimArtSize, grow DimPts with ReDim
' Preserve so earlier records survive, then fill that record's end points, Align, Offset, Extend,
' Orient and label. All state comes from and goes to the LpwGlobals document and land-pattern
' objects, plus module-level fields such as polsize, SilkRef, AssyRef and halfTabY.
Imports System.Math
Imports LpwGlobals = LP_Wizard.Globals
Imports LPCore.Data.Structures

Partial Module ModuleDualCalc
    'globals

    Private Sub UpdateArt()
        ' Metric documents (millimetres or micrometres) get polsize 1.0; every other unit gets
        ' 1.27.
        If LpwGlobals.ThisDoc.Unit = LpwGlobals.iUnit.Milimeters Or LpwGlobals.ThisDoc.Unit = LpwGlobals.iUnit.Micrometers Then
            polsize = 1.0
        Else
            polsize = 1.27
        End If

        ' Each optional layer is gated on a positive draft setting, so a zero or negative
        ' body-outline value skips the 3D outline, and the courtyard below works the same way.
        If LpwGlobals.ThisDoc.Draft.BdyOtl > 0 Then
            Add3DOtl()
        End If

        If LpwGlobals.ThisDoc.Draft.CyLn > 0 Then
            AddCY(LpwGlobals.ThisDoc.Draft.XonCY)
        End If

        AddGoals()

        ' The silk-outline warning and R1/R2 are reset before drawing so values from an earlier
        ' run cannot carry over; 0.0 marks a value that was not returned.
        LpwGlobals.LandPatrn.Warn.SilkOtl = False
        LpwGlobals.LandPatrn.Dimens.R1 = 0.0  ' value used to indicate val not returned
        LpwGlobals.LandPatrn.Dimens.R2 = 0.0  ' value used to indicate val not returned

        'map the silk screen columns
        Select Case LpwGlobals.ThisDoc.Draft.SilkMap
            ' SilkMap 0 selects the maximum body A and B and 2 selects the minimum; any other
            ' value, including 1 or an out-of-range number, falls through to nominal.
            Case 0 ' silk follows package max body size...
                SilkRef.size.W = LpwGlobals.ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = LpwGlobals.ThisDoc.Comp.Dimens.B.max
            Case 2 'silk follows package min body size...
                SilkRef.size.W = LpwGlobals.ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = LpwGlobals.ThisDoc.Comp.Dimens.B.min
            Case Else ' silk follows package nom body size...
                SilkRef.size.W = LpwGlobals.ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = LpwGlobals.ThisDoc.Comp.Dimens.B.nom
        End Select

        ' SOD packages take their own path through AddSOD and get no assembly outline, assembly
        ' text, silk outline or silk text from this method.
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SOD Then
            AddSOD()
        Else
            CreateAsyOtl()

            ' Assembly text is sized from AssyRef, which is read only after CreateAsyOtl has run;
            ' a zero Hmax turns the text off.
            If LpwGlobals.ThisDoc.Draft.AssyTxt.Hmax > 0 Then AddAsyText(AssyRef.size.W, AssyRef.size.H)

            ' The silk outline is skipped when the line width is zero; otherwise the thermal-tab
            ' flag picks between the two outline shapes.
            If LpwGlobals.ThisDoc.Draft.SilkLn > 0 Then
                If LpwGlobals.ThisDoc.Comp.Misc.hasThermalTab Then
                    AddSoWithTab()
                Else
                    AddSoNoTab()
                End If
            End If

            ' Silk text always uses nominal body A and B, not the SilkMap choice made above.
            If LpwGlobals.ThisDoc.Draft.SilkTxt.H > 0 Then AddSilkText(LpwGlobals.ThisDoc.Comp.Dimens.A.nom, LpwGlobals.ThisDoc.Comp.Dimens.B.nom)
        End If


        ' SOT143 and SOTFL have their own view routines (SOTFL keeps the generic top view); every
        ' other type, SOD included, uses the generic SO top, side and front set.
        Select Case LpwGlobals.ThisDoc.Calctype
            Case LpwGlobals.CompType.SOT143
                AddSOT143CompTop()
                AddSOT143CompSide()
                AddSOCompFront()
            Case LpwGlobals.CompType.SOTFL
                AddSOCompTop()
                AddSO_FLCompFront()
                AddSO_FLCompSide()
            Case Else
                AddSOCompTop()
                AddSOCompSide()
                AddSOCompFront()
        End Select

        ' Only SOT143 uses the dedicated dimension layout; SOT223, SON, SOD and all other types go
        ' through AddLandDimens.
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SOT143 Then
            AddSOT143LandDimens()
        Else
            AddLandDimens()
        End If

        LpwGlobals.ThisDoc.Comp.ErrCode = 0
    End Sub

    ''' <summary>
    ''' Adds top-view dimensions on layer 0: C (lead span), X (pad width), Y (pad length), and for
    ''' SOT223 or thermal-tab parts an X2 and possibly a Y2. The loop finds the extremes of the
    ''' shown pad rows, and these become the Y positions of the C and X dimensions.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim i As Integer
        Dim PinLoc As sLoc, xloc As Double, yloc As Double

        Dim hspan As Double

        Dim BtmPin As Double

        ' Both row extremes start at the Y of the pin indexed by Pins.B, so the loop moves them
        ' only if a shown pad lies further out.
        i = LpwGlobals.ThisDoc.Comp.Pins.B ' get pin_n closest to bottom of ddl
        xloc = LpwGlobals.ThisDoc.Comp.Pins.Pin(i).Loc.Y
        yloc = xloc

        ' BtmPin starts at pin 1's Y and ends as the smallest negated Y among the shown left-side
        ' pads.
        BtmPin = LpwGlobals.ThisDoc.Comp.Pins.Pin(1).Loc.Y
        ' Each pad's Y is negated before comparing. Left-side pads (X < 0) update BtmPin and xloc,
        ' pads at X >= 0 update yloc, and pads with bShow False are ignored.
        For i = 1 To LpwGlobals.ThisDoc.Comp.Pins.SigPos
            If LpwGlobals.LandPatrn.Pins(i).bShow = True Then
                PinLoc.Y = LpwGlobals.LandPatrn.Pins(i).Loc.Y
                If LpwGlobals.LandPatrn.Pins(i).Loc.X < 0 Then
                    PinLoc.X = -hspan
                    If (-PinLoc.Y) < BtmPin Then BtmPin = -PinLoc.Y
                    If (-PinLoc.Y) > xloc Then xloc = -PinLoc.Y
                Else
                    PinLoc.X = hspan
                    If (-PinLoc.Y) > yloc Then yloc = -PinLoc.Y
                End If
            End If
        Next

        ' hspan now holds pin 1's X, one end of the C dimension, and -hspan is the other end. The
        ' next two lines push both row extremes out by halfX1 so C is drawn beyond the pad ends.
        hspan = LpwGlobals.ThisDoc.Comp.Pins.Pin(1).Loc.X

        'draw lead span left
        xloc = xloc + LpwGlobals.LandPatrn.Dimens.halfX1
        yloc = yloc + LpwGlobals.LandPatrn.Dimens.halfX1
        ' GetDimArtSize supplies the index of the new record, and ReDim Preserve grows DimPts to
        ' that upper bound while keeping earlier records; every dimension below repeats this step
        ' before filling its slot.
        i = GetDimArtSize()
        ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
        LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
        LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
        LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc
        LpwGlobals.LandPatrn.DimPts(i).PtB.X = 0 - hspan
        ' For SOT223 the right end of C sits at halfX2 in Y instead of at the right-row extreme.
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SOT223 Then
            LpwGlobals.LandPatrn.DimPts(i).PtB.Y = LpwGlobals.LandPatrn.Dimens.halfX2
        Else
            LpwGlobals.LandPatrn.DimPts(i).PtB.Y = yloc
        End If

        ' In this file Align is positive for dimensions offset Dn or Rt and negative for those
        ' offset Up or Lt. Its magnitude is half the sum of a V spacing and the courtyard line
        ' width.
        LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V2 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
        LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Dn
        LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.Rt
        LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.H
        LpwGlobals.LandPatrn.DimPts(i).Value = "C"

        ' BtmPin moves down by halfX1 so the X dimension starts at that edge and runs over X1. For
        ' example, BtmPin 1.0 with halfX1 0.3 and X1 0.6 gives PtA.Y 0.7 and PtB.Y 1.3.
        BtmPin = BtmPin - LpwGlobals.LandPatrn.Dimens.halfX1
        'X dimension
        hspan = LpwGlobals.ThisDoc.Comp.Pins.Pin(1).Loc.X - (LpwGlobals.LandPatrn.Dimens.Y1 / 2.0)

        ' The X dimension stands vertically at Pin(1).X - Y1/2. With pin 1 at X -2.0 and Y1 1.0,
        ' hspan is -2.5.
        i = GetDimArtSize()
        ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
        LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
        LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
        LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtA.Y = BtmPin

        LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtB.Y = BtmPin + LpwGlobals.LandPatrn.Dimens.X1
        LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
        LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
        LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnLt
        LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
        LpwGlobals.LandPatrn.DimPts(i).Value = "X"
        ' SOT223 labels this dimension X1 to set it apart from its X2 dimension.
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SOT223 Then
            LpwGlobals.LandPatrn.DimPts(i).Value += "1"
        End If

        ' hspan is recomputed to the same value. The Y dimension then runs from hspan to hspan +
        ' Y1 at BtmPin, which is -2.5 to -1.5 for the numbers above.
        hspan = LpwGlobals.ThisDoc.Comp.Pins.Pin(1).Loc.X - (LpwGlobals.LandPatrn.Dimens.Y1 / 2.0)

        'toe overlap #2
        i = GetDimArtSize()
        ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
        LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
        LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
        LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtA.Y = BtmPin
        LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan + LpwGlobals.LandPatrn.Dimens.Y1
        LpwGlobals.LandPatrn.DimPts(i).PtB.Y = LpwGlobals.LandPatrn.DimPts(i).PtA.Y
        LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V2 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
        LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Up
        LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.Lt
        LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.H
        LpwGlobals.LandPatrn.DimPts(i).Value = "Y"

        ' For SON without a thermal tab the label gets a suffix. When Pin1Loc is 1, the Y
        ' dimension also moves to the mirrored pad at -yloc: hspan -2.5 with Y1 1.0 becomes 1.5,
        ' so the span runs from 1.5 to 2.5.
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SON And Not LpwGlobals.ThisDoc.Comp.Misc.hasThermalTab Then
            If LpwGlobals.ThisDoc.Comp.Pins.Pin1Loc = 1 Then
                'move the y2 dimesion froup to pin 1 on top left
                hspan = -hspan - LpwGlobals.LandPatrn.Dimens.Y1
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -yloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan + LpwGlobals.LandPatrn.Dimens.Y1
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -yloc
            End If
            ' The suffix is appended whether or not the dimension was moved.
            LpwGlobals.LandPatrn.DimPts(i).Value += "1 (typ) Y2 is pin 1"
        End If

        'Y dimension
        If LpwGlobals.ThisDoc.Calctype = LpwGlobals.CompType.SOT223 Then
            ' For SOT223, hspan is negated to the opposite side and a vertical X2 dimension spans
            ' -X2/2 to X2/2 there, centred on Y = 0.
            hspan = -hspan
            yloc = -(LpwGlobals.LandPatrn.Dimens.X2 / 2.0)
            i = GetDimArtSize()
            ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
            LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
            LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
            LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
            LpwGlobals.LandPatrn.DimPts(i).PtA.Y = yloc
            LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
            LpwGlobals.LandPatrn.DimPts(i).PtB.Y = yloc + LpwGlobals.LandPatrn.Dimens.X2
            LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
            LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Rt
            LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnRt
            LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
            LpwGlobals.LandPatrn.DimPts(i).Value = "X2"
        Else
            ' Other packages add tab dimensions only when the part has a thermal tab; without one,
            ' nothing more is added.
            If LpwGlobals.ThisDoc.Comp.Misc.hasThermalTab Then
                ' The tab width dimension runs across from -halfX2 to halfX2 at Y = -halfTabY and
                ' is offset up.
                hspan = LpwGlobals.LandPatrn.Dimens.halfX2
                yloc = halfTabY

                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -yloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -yloc
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V2 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Up
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.Rt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.H
                LpwGlobals.LandPatrn.DimPts(i).Value = "X2"

                ' The tab height dimension stands at X = halfX2 and spans -halfTabY to halfTabY,
                ' so its lower end meets the right end of the X2 dimension.
                hspan = LpwGlobals.LandPatrn.Dimens.halfX2
                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -yloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = halfTabY
                LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Rt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnRt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "Y2"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the SOT143 top-view dimensions: vertical pad widths X1 and X2 placed by pin 1's
    ''' quadrant, then a C span and a Y pad length. hspan is halfC1 + halfY1 and xloc is (Pitch +
    ''' X1)/2, so Pitch 1.9 with X1 0.6 gives xloc 1.25.
    ''' </summary>
    Private Sub AddSOT143LandDimens()
        Dim i As Integer
        Dim hspan As Double, xloc As Double

        hspan = LpwGlobals.LandPatrn.Dimens.halfC1 + LpwGlobals.LandPatrn.Dimens.halfY1
        xloc = (LpwGlobals.ThisDoc.Comp.Dimens.Pitch + LpwGlobals.LandPatrn.Dimens.X1) / 2.0

        ' Pin 1's quadrant picks one of four layouts. A Y above 0 puts X2 at the -xloc end, and Y
        ' at or below 0 puts it at the +xloc end. Pin 1 on the left (X < 0) keeps both X1 and X2
        ' on the left at -hspan; otherwise X2 moves right to hspan and X1 stays left.
        If LpwGlobals.LandPatrn.Pins(1).Loc.X < 0 Then
            If LpwGlobals.LandPatrn.Pins(1).Loc.Y > 0 Then
                'draw toe overlap on left top
                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -xloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -xloc + LpwGlobals.LandPatrn.Dimens.X2
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X2"

                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                ' X1 ends at +xloc and starts X1 below it; xloc 1.25 with X1 0.6 gives 0.65 to
                ' 1.25.
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc - LpwGlobals.LandPatrn.Dimens.X1
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X1"


            Else
                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                ' With pin 1 at or below Y = 0, X2 is measured down from +xloc and X1 up from
                ' -xloc.
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc - LpwGlobals.LandPatrn.Dimens.X2
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X2"

                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -xloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -xloc + LpwGlobals.LandPatrn.Dimens.X1
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.UpLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X1"
            End If
        Else
            ' Pin 1 on the right (X >= 0) with Y above 0: X2 stands on the right starting at
            ' -xloc, and X1 stays on the left ending at +xloc.
            If LpwGlobals.LandPatrn.Pins(1).Loc.Y > 0 Then
                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -xloc
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -xloc + LpwGlobals.LandPatrn.Dimens.X2
                LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Rt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.UpRt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X2"

                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc - LpwGlobals.LandPatrn.Dimens.X1
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X1"
            Else
                ' Pin 1 on the right at or below Y = 0: X2 on the right and X1 on the left both
                ' end at +xloc.
                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc - LpwGlobals.LandPatrn.Dimens.X2
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
                LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Rt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnRt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X2"

                i = GetDimArtSize()
                ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
                LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
                LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
                LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc - LpwGlobals.LandPatrn.Dimens.X1
                LpwGlobals.LandPatrn.DimPts(i).PtB.X = -hspan
                LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
                LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V1 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
                LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Lt
                LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.DnLt
                LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.V
                LpwGlobals.LandPatrn.DimPts(i).Value = "X1"

            End If
        End If

        ' C spans the pad centres from -halfC1 to halfC1 at Y = xloc, offset down; halfC1 1.1
        ' gives a 2.2 span.
        hspan = LpwGlobals.LandPatrn.Dimens.halfC1
        i = GetDimArtSize()
        ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
        LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
        LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
        LpwGlobals.LandPatrn.DimPts(i).PtA.X = -hspan
        LpwGlobals.LandPatrn.DimPts(i).PtA.Y = xloc
        LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtB.Y = xloc
        LpwGlobals.LandPatrn.DimPts(i).Align = (LpwGlobals.LandPatrn.Dimens.V2 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
        LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Dn
        LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.Rt
        LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.H
        LpwGlobals.LandPatrn.DimPts(i).Value = "C"

        ' Y runs along the right pad from halfC1 - halfY1 over Y1 at Y = -xloc; halfC1 1.1, halfY1
        ' 0.5 and Y1 1.0 give 0.6 to 1.6.
        hspan = LpwGlobals.LandPatrn.Dimens.halfC1 - LpwGlobals.LandPatrn.Dimens.halfY1
        i = GetDimArtSize()
        ReDim Preserve LpwGlobals.LandPatrn.DimPts(i)
        LpwGlobals.LandPatrn.DimPts(i).iLyr = 0
        LpwGlobals.LandPatrn.DimPts(i).View = DimMod.Top
        LpwGlobals.LandPatrn.DimPts(i).PtA.X = hspan
        LpwGlobals.LandPatrn.DimPts(i).PtA.Y = -xloc
        LpwGlobals.LandPatrn.DimPts(i).PtB.X = hspan + LpwGlobals.LandPatrn.Dimens.Y1
        LpwGlobals.LandPatrn.DimPts(i).PtB.Y = -xloc
        LpwGlobals.LandPatrn.DimPts(i).Align = -(LpwGlobals.LandPatrn.Dimens.V2 + LpwGlobals.ThisDoc.Draft.CyLn) / 2.0
        LpwGlobals.LandPatrn.DimPts(i).Offset = DimMod.Up
        LpwGlobals.LandPatrn.DimPts(i).Extend = DimMod.Lt
        LpwGlobals.LandPatrn.DimPts(i).Orient = DimMod.H
        LpwGlobals.LandPatrn.DimPts(i).Value = "Y"

    End Sub

End Module
