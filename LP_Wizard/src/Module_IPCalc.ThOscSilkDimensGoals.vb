' Adds drafting artwork to the shared LandPatrn structure: a through-hole oscillator silkscreen
' outline with R1/R2 dimensions, land dimensions X and C (plus C2 for oscillators), a maximum-size
' body outline with Amax/Bmax dimensions, and goal shapes on the goal layer. The silkscreen, land
' and body routines read component data from ThisDoc and append to LandPatrn.Artworks or
' LandPatrn.DimPts, asking GetArtworkSize or GetDimArtSize for the next index and growing the
' array with ReDim Preserve before filling that slot. AddGoals instead resets LandPatrn.Goals to a
' single body goal and hands per-pin goals to CreateGoals. Dimension placement reads
' LandPatrn.Dimens values such as V1, V2, halfX1 and halfC1 without computing them, so they must
' be filled before these routines run. The oscillator silkscreen and the oscillator goal draw the
' same seven-segment outline with three rounded corners of fixed 2.54 diameter; they differ in
' size source, rounding and line width.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Math
Imports LP_Misc
Imports LPWControlLib
Imports LPCore

Partial Module Module_IPCalc

    ''' <summary>
    ''' Size source for the oscillator silkscreen, filled by AddTh_OscSilk from the A and B
    ''' dimensions picked by the SilkMap setting; being module level, its values remain after the
    ''' call returns.
    ''' </summary>
    Dim SilkRef As Data.Structures.sRect

    ''' <summary>
    ''' Builds the oscillator silkscreen in three stages: choose and round the outline size into
    ''' R1/R2, draw one closed polyline from the top-left corner, then add the R1 width and R2
    ''' height dimensions on the same silkscreen layer.
    ''' </summary>
    Private Sub AddTh_OscSilk()
        'Purpose: Generates through-hole oscillator silkscreen. Populates the
        '         LandPatrn_UDT structure.

        'Get silkscreen corner based on silkscreen reference.
        Select Case ThisDoc.Draft.SilkMap
            Case AsyMapTo.Max
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.max
            Case AsyMapTo.Min
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.min
            Case Else 'By default, nominal used.
                SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
                SilkRef.size.H = ThisDoc.Comp.Dimens.B.nom
        End Select
        'Calculate dimensions.
        LandPatrn.Dimens.R1 = Rounding.RoundOff(SilkRef.size.W, ThisDoc.Draft.SilkRnd)
        LandPatrn.Dimens.R2 = Rounding.RoundOff(SilkRef.size.H, ThisDoc.Draft.SilkRnd)
        ' R1 and R2 are the sizes rounded by RoundOff with the SilkRnd step; they drive both the
        ' outline and the dimension points, and their halves give the corner coordinates of an
        ' outline centred on the origin.
        LandPatrn.Dimens.halfR1 = Calculations.CalcHalf(LandPatrn.Dimens.R1)
        LandPatrn.Dimens.halfR2 = Calculations.CalcHalf(LandPatrn.Dimens.R2)

        'Create silkscreen.

        'Declare local variables.
        Dim eSilk As Data.Structures.sRect
        Dim eCirc As Data.Structures.sCirc
        Dim eLoc As Data.Structures.sLoc
        Dim AddNew_Idx As Integer                 'Index for a new artwork element.
        Dim PolySegment() As Data.Structures.sPlySgmnt

        'Set eCirc info.
        eCirc.D = 2.54
        ' Corner arcs use a fixed 2.54 diameter whatever the body size, so R is 1.27 and each
        ' rounded corner takes 1.27 off both adjoining edges.
        eCirc.R = Calculations.CalcHalf(eCirc.D)

        'Set eSilk info.
        eSilk.size.W = LandPatrn.Dimens.R1
        eSilk.size.H = LandPatrn.Dimens.R2
        eSilk.size.halfW = Calculations.CalcHalf(eSilk.size.W)
        eSilk.size.halfH = Calculations.CalcHalf(eSilk.size.H)

        'Calculate best starting point
        eLoc.X = -eSilk.size.halfW
        ' Start at the top-left corner (-halfW, halfH); the segment endpoints below are offsets
        ' from this corner with Y negative downward, which is why the last segment returns to
        ' (0,0) to close the outline.
        eLoc.Y = eSilk.size.halfH

        'Populate PolySegments.
        ReDim PolySegment(7 - 1)
        ' Seven segments trace the outline clockwise: top edge, top-right arc, right edge,
        ' bottom-right arc, bottom edge, bottom-left arc, left edge; the top-left corner stays
        ' square because no arc precedes the closing line. Example before Round5 with W=10, H=8,
        ' R=1.27: line to (8.73,0), arc to (10,-1.27), line to (10,-6.73), arc to (8.73,-8), line
        ' to (1.27,-8), arc to (0,-6.73), line to (0,0).
        PolySegment(0).Type = Shape.Line.Name
        PolySegment(0).Line.Endpoint.X = Rounding.Round5(eSilk.size.W - eCirc.R)
        PolySegment(0).Line.Endpoint.Y = 0

        ' Each arc is a 90-degree quarter circle; the start angles 270, 0 and 90 step round as the
        ' outline turns each rounded corner.
        PolySegment(1).Type = Shape.Circ.Name
        PolySegment(1).Circ.D = eCirc.D 'Diameter
        PolySegment(1).Circ.StartAngle = 270 'StartAngle
        PolySegment(1).Circ.Sweep = 90

        PolySegment(2).Type = Shape.Line.Name
        ' Only the inner edge ends W - R and H - R pass through Round5; the full W and H and the R
        ' offset are used as they stand.
        PolySegment(2).Line.Endpoint.X = eSilk.size.W
        PolySegment(2).Line.Endpoint.Y = -Rounding.Round5(eSilk.size.H - eCirc.R)

        PolySegment(3).Type = Shape.Circ.Name
        PolySegment(3).Circ.D = eCirc.D 'Diameter
        PolySegment(3).Circ.StartAngle = 0 'StartAngle
        PolySegment(3).Circ.Sweep = 90

        PolySegment(4).Type = Shape.Line.Name
        PolySegment(4).Line.Endpoint.X = eCirc.R
        PolySegment(4).Line.Endpoint.Y = -eSilk.size.H

        PolySegment(5).Type = Shape.Circ.Name
        PolySegment(5).Circ.D = eCirc.D 'Diameter
        PolySegment(5).Circ.StartAngle = 90 'StartAngle
        PolySegment(5).Circ.Sweep = 90

        PolySegment(6).Type = Shape.Line.Name
        PolySegment(6).Line.Endpoint.X = 0
        PolySegment(6).Line.Endpoint.Y = 0


        'Get index.
        AddNew_Idx = GetArtworkSize()
        'Increment array.
        ReDim Preserve LandPatrn.Artworks(AddNew_Idx)
        'Assign properties.
        LandPatrn.Artworks(AddNew_Idx) = CreatePoly(LayerNumber.SST, eLoc, DimMod.Top, PolySegment, _
                                                    ThisDoc.Draft.SilkLn, 0, True, "", False)

        'First dimension, R1.
        AddNew_Idx = GetDimArtSize()
        ' GetDimArtSize gives the index for the new dimension; ReDim Preserve makes it the upper
        ' bound while keeping existing entries, so the slot exists before its fields are set.
        ' Every dimension in this module repeats this pattern.
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)
        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.SST
        LandPatrn.DimPts(AddNew_Idx).View = "T"
        LandPatrn.DimPts(AddNew_Idx).PtA.X = -eSilk.size.halfW
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = -eSilk.size.halfH
        LandPatrn.DimPts(AddNew_Idx).PtB.X = -LandPatrn.DimPts(AddNew_Idx).PtA.X
        ' PtB sits R above PtA rather than on the same bottom edge; example halfH=4, R=1.27 gives
        ' PtA.Y=-4 and PtB.Y=-2.73.
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y + eCirc.R
        ' Alignment is half of V2 plus the silkscreen line width, negated so it is opposite in
        ' sign to the R2 alignment below.
        LandPatrn.DimPts(AddNew_Idx).Align = -Calculations.CalcHalf(LandPatrn.Dimens.V2 + ThisDoc.Draft.SilkLn)
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Up
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.Lt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.H
        LandPatrn.DimPts(AddNew_Idx).Value = "R1"

        'Second dimension, R2.
        AddNew_Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)
        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.SST
        LandPatrn.DimPts(AddNew_Idx).View = "T"
        ' R2 is measured on the vertical line R in from the right edge, from the bottom (-halfH)
        ' to the top (+halfH); example W=10 gives X = 5 - 1.27 = 3.73.
        LandPatrn.DimPts(AddNew_Idx).PtA.X = eSilk.size.halfW - eCirc.R
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = -eSilk.size.halfH
        LandPatrn.DimPts(AddNew_Idx).PtB.X = LandPatrn.DimPts(AddNew_Idx).PtA.X
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = -LandPatrn.DimPts(AddNew_Idx).PtA.Y
        LandPatrn.DimPts(AddNew_Idx).Align = Calculations.CalcHalf(LandPatrn.Dimens.V1 + ThisDoc.Draft.SilkLn)
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Up
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.DnRt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.V
        LandPatrn.DimPts(AddNew_Idx).Value = "R2"

    End Sub

    ''' <summary>
    ''' Adds the land dimensions in order: X across the pin 1 pad, then, unless the type is SIP, a
    ''' horizontal C across the rows, and for through-hole oscillators a vertical C2 between corner
    ''' pins. Positions come from ThisDoc.Comp.Pins.Pin(1) and CornerPins, which must be filled
    ''' beforehand.
    ''' </summary>
    Private Sub AddLandDimens()
        'Purpose: Populates the LandPatrn_UDT structure with dimension 
        '         information for lands.

        'Declare local variables.
        Dim AddNew_Idx As Integer     'Index for dimension additions.

        '********************************************************
        '***  ADD FIRST LEAD DIMENSION to LandPatrn_UDT.
        '********************************************************

        'Increment array.
        AddNew_Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)

        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(AddNew_Idx).View = DimMod.Top
        LandPatrn.DimPts(AddNew_Idx).PtA.X = _
            ThisDoc.Comp.Pins.Pin(1).Loc.X - LandPatrn.Dimens.halfX1
        ' Pin 1's Y is negated for the base Y; for a rectangular pad it drops a further halfX1 to
        ' the pad's lower edge, while other shapes keep the centre line.
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y
        ' Map = 1 selects the Pin1Shape setting for the shape test; any other Map value uses the
        ' general PadShape setting.
        If ThisDoc.Comp.Pins.Pin(1).Map = 1 Then
            If ThisDoc.Proc.Setting.Pin1Shape = PadShape.Rect Then 'Rectangular first pad.
                LandPatrn.DimPts(AddNew_Idx).PtA.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y - LandPatrn.Dimens.halfX1
            End If
        Else
            If ThisDoc.Proc.Setting.PadShape = PadShape.Rect Then
                LandPatrn.DimPts(AddNew_Idx).PtA.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y - LandPatrn.Dimens.halfX1
            End If
        End If
        ' PtA and PtB span pin 1's X plus and minus halfX1 at the same Y, so the label X measures
        ' the pad width; example pin X=-3.81, halfX1=0.8 gives -4.61 to -3.01.
        LandPatrn.DimPts(AddNew_Idx).PtB.X = _
            ThisDoc.Comp.Pins.Pin(1).Loc.X + LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y
        ' Alignment pairs V2 with the CyLn line width, while the silkscreen R1 dimension pairs it
        ' with SilkLn.
        LandPatrn.DimPts(AddNew_Idx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Up
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.Lt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.H
        LandPatrn.DimPts(AddNew_Idx).Value = "X"


        '********************************************************
        '***  ADD C-VALUES DIMENSION TO LandPatrn_UDT.
        '********************************************************

        If CalcType = CompType.SIP Then Exit Sub ' No C-dimensions for SIPs.

        'Increment array.
        AddNew_Idx = GetDimArtSize()
        ' Reached only for non-SIP types, since the exit above leaves X as the sole land dimension
        ' for SIPs.
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)

        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.Top
        LandPatrn.DimPts(AddNew_Idx).View = DimMod.Top
        ' C spans -halfC1 to +halfC1, centred on the origin, at pin 1's Y plus halfX1.
        LandPatrn.DimPts(AddNew_Idx).PtA.X = -LandPatrn.Dimens.halfC1
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = _
            ThisDoc.Comp.Pins.Pin(1).Loc.Y + LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(AddNew_Idx).PtB.X = LandPatrn.Dimens.halfC1
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y
        ' Positive alignment and a downward offset place C opposite the X dimension, whose
        ' alignment has the same magnitude negated.
        LandPatrn.DimPts(AddNew_Idx).Align = (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Dn
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.Lt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.H

        ' For oscillators the horizontal dimension is labelled C1 and a vertical C2 follows; every
        ' other type labels it C and stops.
        If CalcType = CompType.TH_OSC Then
            LandPatrn.DimPts(AddNew_Idx).Value = "C1"
            '********************************************************
            '***  ADD SECOND C-VALUE DIMENSION TO LandPatrn_UDT.
            '********************************************************
            'Increment array.
            AddNew_Idx = GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(AddNew_Idx)

            LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.Top
            LandPatrn.DimPts(AddNew_Idx).View = DimMod.Top
            ' C2 stands halfX1 outside the left column's centre line (-halfC1) and runs between
            ' the Y values of CornerPins(1) and CornerPins(0), so both corner pins must be set
            ' before this call.
            LandPatrn.DimPts(AddNew_Idx).PtA.X = -LandPatrn.Dimens.halfC1 - LandPatrn.Dimens.halfX1
            LandPatrn.DimPts(AddNew_Idx).PtA.Y = _
                CornerPins(1).Y
            LandPatrn.DimPts(AddNew_Idx).PtB.X = LandPatrn.DimPts(AddNew_Idx).PtA.X
            LandPatrn.DimPts(AddNew_Idx).PtB.Y = _
                CornerPins(0).Y
            ' Vertical dimensions align on V1, horizontal ones on V2.
            LandPatrn.DimPts(AddNew_Idx).Align = -(LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2
            LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Lt
            LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.Lt
            LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.V
            LandPatrn.DimPts(AddNew_Idx).Value = "C2"
        Else
            LandPatrn.DimPts(AddNew_Idx).Value = "C"
        End If

    End Sub

    ''' <summary>
    ''' Draws the maximum body rectangle, A.max by B.max centred on the origin, on the outline
    ''' layer, then dimensions its bottom edge as Amax and its right edge as Bmax; unlike the
    ''' silkscreen it ignores SilkMap and rounding.
    ''' </summary>
    Private Sub Add3DOtl()
        'Purpose: Generates the 3-Dimension body outline on the Top View. This procedure
        '         is to be called when there are special views called out in the
        '         Standard.
        '         A maximum body is based on the component dimensions.

        'Declare local variables.
        Dim AddNew_Idx As Integer            'Index for new artwork element.
        Dim eLoc As Data.Structures.sLoc
        Dim eSize As Data.Structures.sRect  'Holds the size of the body.

        'Get best starting point.
        eLoc.X = 0
        eLoc.Y = 0

        ' Max values are used unconditionally, so the outline shows the largest body the
        ' tolerances allow.
        eSize.size.W = ThisDoc.Comp.Dimens.A.max
        eSize.size.H = ThisDoc.Comp.Dimens.B.max

        '******************************************************
        'ADD BODY OUTLINE TO LandPatrn_UDT.
        '******************************************************

        'Get index.
        AddNew_Idx = GetArtworkSize()
        'Increment array.
        ReDim Preserve LandPatrn.Artworks(AddNew_Idx)
        'Assign properties.
        LandPatrn.Artworks(AddNew_Idx) = CreateRect(LayerNumber.Otl, eLoc, "T", _
                                                    eSize, ThisDoc.Draft.BdyOtl, "", False)

        '******************************************************
        'ADD DIMENSIONS TO LandPatrn_UDT.
        '******************************************************

        'Add A maximum dimension.
        AddNew_Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)
        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(AddNew_Idx).View = "T"
        ' Amax runs along the bottom edge; example A.max=10, B.max=8 gives (-5,-4) to (5,-4).
        LandPatrn.DimPts(AddNew_Idx).PtA.X = -eSize.size.W / 2
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = -eSize.size.H / 2
        LandPatrn.DimPts(AddNew_Idx).PtB.X = -LandPatrn.DimPts(AddNew_Idx).PtA.X
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = LandPatrn.DimPts(AddNew_Idx).PtA.Y
        ' Alignment adds the BdyOtl line width to V2 and halves the sum.
        LandPatrn.DimPts(AddNew_Idx).Align = -(LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Up
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.Lt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.H
        LandPatrn.DimPts(AddNew_Idx).Value = "Amax"

        'Add B maximum dimension.
        AddNew_Idx = GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(AddNew_Idx)
        LandPatrn.DimPts(AddNew_Idx).iLyr = LayerNumber.Otl
        LandPatrn.DimPts(AddNew_Idx).View = "T"
        ' Bmax runs up the right edge from (W/2, -H/2) to (W/2, H/2), aligned on V1 like the other
        ' vertical dimensions.
        LandPatrn.DimPts(AddNew_Idx).PtA.X = eSize.size.W / 2
        LandPatrn.DimPts(AddNew_Idx).PtA.Y = -eSize.size.H / 2
        LandPatrn.DimPts(AddNew_Idx).PtB.X = LandPatrn.DimPts(AddNew_Idx).PtA.X
        LandPatrn.DimPts(AddNew_Idx).PtB.Y = -LandPatrn.DimPts(AddNew_Idx).PtA.Y
        LandPatrn.DimPts(AddNew_Idx).Align = (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2
        LandPatrn.DimPts(AddNew_Idx).Offset = DimMod.Up
        LandPatrn.DimPts(AddNew_Idx).Extend = DimMod.DnRt
        LandPatrn.DimPts(AddNew_Idx).Orient = DimMod.V
        LandPatrn.DimPts(AddNew_Idx).Value = "Bmax"
    End Sub

    ''' <summary>
    ''' Rebuilds the goal layer: slot 0 of LandPatrn.Goals gets a body goal (the oscillator outline
    ''' for TH_OSC, a nominal A by B rectangle otherwise), then CreateGoals is called for each shown
    ''' pin with a size Gd and an X offset g3 chosen by component type.
    ''' </summary>
    Private Sub AddGoals()


        'Purpose: Creates artwork on the GoalPosts layer. Goals are defined in
        '         the LandPatrn_UDT array.


        'Set array to proper size.
        Dim AddNew_Idx As Integer = 0

        ' ReDim Preserve to upper bound 0 keeps only element 0, so goals beyond the first from an
        ' earlier run are dropped before slot 0 is overwritten.
        ReDim Preserve LandPatrn.Goals(AddNew_Idx)

        'Dimensions
        Dim i As Integer
        Dim g1 As Data.Structures.sLoc
        Dim Gd As Data.Structures.sRect
        ' X distance from the origin given to each pin goal for DIP, DIPS and TH_OSC types.
        Dim g3 As Double
        Dim eCirc As Data.Structures.sCirc
        Dim PolySegment() As Data.Structures.sPlySgmnt

        'Create goals based on CalcType.
        Select Case ThisDoc.Calctype
            Case CompType.TH_OSC
                'In the case of a through-hole oscillator, a goal following
                'the body outline is generated.

                '**************************************************************
                'Generate body outline goal.
                '**************************************************************
                Gd.size.W = ThisDoc.Comp.Dimens.A.nom
                ' Same seven-segment shape as the silkscreen, but sized from nominal A and B with
                ' no SilkRnd rounding, and later drawn with line width 0.
                Gd.size.H = ThisDoc.Comp.Dimens.B.nom
                Gd.size.halfW = Calculations.CalcHalf(Gd.size.W)
                Gd.size.halfH = Calculations.CalcHalf(Gd.size.H)
                eCirc.D = 2.54
                eCirc.R = Calculations.CalcHalf(eCirc.D)

                'Calculate best starting point.
                g1.X = -Gd.size.halfW
                g1.Y = Gd.size.halfH

                ReDim PolySegment(7 - 1)
                PolySegment(0).Type = Shape.Line.Name
                PolySegment(0).Line.Endpoint.X = Rounding.Round5(Gd.size.W - eCirc.R)
                PolySegment(0).Line.Endpoint.Y = 0

                PolySegment(1).Type = Shape.Circ.Name
                PolySegment(1).Circ.D = eCirc.D 'Diameter
                PolySegment(1).Circ.StartAngle = 270 'StartAngle
                PolySegment(1).Circ.Sweep = 90

                PolySegment(2).Type = Shape.Line.Name
                PolySegment(2).Line.Endpoint.X = Gd.size.W
                PolySegment(2).Line.Endpoint.Y = -Rounding.Round5(Gd.size.H - eCirc.R)

                PolySegment(3).Type = Shape.Circ.Name
                PolySegment(3).Circ.D = eCirc.D 'Diameter
                PolySegment(3).Circ.StartAngle = 0 'StartAngle
                PolySegment(3).Circ.Sweep = 90

                PolySegment(4).Type = Shape.Line.Name
                PolySegment(4).Line.Endpoint.X = eCirc.R
                PolySegment(4).Line.Endpoint.Y = -Gd.size.H

                PolySegment(5).Type = Shape.Circ.Name
                PolySegment(5).Circ.D = eCirc.D 'Diameter
                PolySegment(5).Circ.StartAngle = 90 'StartAngle
                PolySegment(5).Circ.Sweep = 90

                PolySegment(6).Type = Shape.Line.Name
                PolySegment(6).Line.Endpoint.X = 0
                PolySegment(6).Line.Endpoint.Y = 0
                '*************************************************************
                'End body outline goal generation.
                '*************************************************************

                LandPatrn.Goals(AddNew_Idx) = CreatePoly(LayerNumber.Goal, _
                               g1, DimMod.Top, PolySegment, 0, 0, True, "", False)

                'Dimensions for goals at corners.
                Gd.size.H = ThisDoc.Comp.Dimens.d2.nom
                ' Oscillator pin goals are squares of side d2.nom, placed at g3 = TC.half from the
                ' origin.
                Gd.size.W = Gd.size.H
                Gd.size.halfH = Calculations.CalcHalf(Gd.size.H)
                Gd.size.halfW = Calculations.CalcHalf(Gd.size.W)
                g3 = ThisDoc.Comp.Dimens.TC.half 'Permitted to create goals beyond original.
            Case Else
                ' The body goal here is a nominal A by B rectangle whose fields are set directly
                ' rather than through CreatePoly or CreateRect.
                g1.X = 0
                g1.Y = 0
                LandPatrn.Goals(AddNew_Idx).View = "T"
                LandPatrn.Goals(AddNew_Idx).Type = Shape.Rect.Name
                LandPatrn.Goals(AddNew_Idx).iLyr = LayerNumber.Goal
                LandPatrn.Goals(AddNew_Idx).Rect.size.W = ThisDoc.Comp.Dimens.A.nom
                LandPatrn.Goals(AddNew_Idx).Rect.size.H = ThisDoc.Comp.Dimens.B.nom

                'Lead and no-lead packages have rectangular goalposts.
                Select Case ThisDoc.Calctype
                    ' For DIPS the pin goal size follows the lead shape: round leads give a d2
                    ' square (drawn as a circle later), square leads a W1 square, any other shape
                    ' W1 high by T1 wide.
                    Case CompType.DIPS 'No-lead packages; dimensions based on lead dimensions.
                        Select Case ThisDoc.Comp.Misc.LeadShp
                            Case LeadShp.Round
                                Gd.size.H = ThisDoc.Comp.Dimens.d2.nom
                                Gd.size.W = Gd.size.H
                            Case LeadShp.Square
                                Gd.size.H = ThisDoc.Comp.Dimens.W1.nom
                                Gd.size.W = Gd.size.H
                            Case Else
                                Gd.size.H = ThisDoc.Comp.Dimens.W1.nom
                                Gd.size.W = ThisDoc.Comp.Dimens.T1.nom
                        End Select
                        Gd.size.halfH = Gd.size.H / 2
                        Gd.size.halfW = Gd.size.W / 2
                        g3 = ThisDoc.Comp.Dimens.TC.half
                    Case Else 'Leaded package.
                        ' Other types use W1 by T1; only DIP takes TC.half as g3, the rest take
                        ' minus half the W1 height.
                        Gd.size.H = ThisDoc.Comp.Dimens.W1.nom
                        Gd.size.halfH = Gd.size.H / 2
                        Gd.size.W = ThisDoc.Comp.Dimens.T1.nom
                        Gd.size.halfW = Gd.size.W / 2
                        If ThisDoc.Calctype = CompType.DIP Then 'Through-hole.
                            g3 = ThisDoc.Comp.Dimens.TC.half
                        Else
                            g3 = -Gd.size.halfH 'Dual-row leaded packages.
                        End If
                End Select
        End Select

        'Add a goal at each shown pin, positioned based on CalcType.
        For i = 1 To UBound(LandPatrn.Pins)
            ' Index 0 of LandPatrn.Pins is skipped, and only pins with bShow set get a goal.
            With LandPatrn.Pins(i)
                If .bShow Then
                    g1.Y = .Loc.Y
                    ' For DIP, DIPS and TH_OSC the goal X snaps to plus or minus g3 by the pin's
                    ' side; example g3=3.81, pin X=-3.81 gives -3.81, and a pin at X=0 counts as
                    ' the right side and gets +3.81. For other types g1.X keeps the 0 set before
                    ' the loop.
                    If ThisDoc.Calctype = CompType.DIP Or ThisDoc.Calctype = CompType.DIPS Or ThisDoc.Calctype = CompType.TH_OSC Then
                        If .Loc.X < 0 Then
                            g1.X = -g3
                        Else
                            g1.X = g3
                        End If
                    End If
                    ' Round leads give circular goals and every other shape rectangular ones, both
                    ' using Gd.size; the lead shape decides this for oscillators too.
                    Select Case ThisDoc.Comp.Misc.LeadShp
                        Case LeadShp.Round
                            CreateGoals(g1, Shape.Circ.sym, Gd.size, 0)
                        Case Else
                            CreateGoals(g1, Shape.Rect.sym, Gd.size, 0)
                    End Select
                End If
            End With
        Next
    End Sub

End Module
