' Builds a plated through-hole land pattern for a round, TO-style body whose leads sit on a circle
' around the body center. CalculateTh_TOCyl forces fixed component options and derives nominal and
' half dimensions. It sizes the round lands, places pin 1 one Pitch from the rotation center and
' steps each further pin by 360/SigPos around it. It then works out the courtyard, the silkscreen
' size and, for polarized parts, the four tab corners and the quadrant the tab points into.
' UpdateTh_TOCylLayout clears the drawing lists, builds padstacks and names in UpdatePins, and
' draws every layer and view in UpdateArt. The drawing routines read module fields that only
' CalculateTh_TOCyl sets (Tab, Corners, Rot, TabQuadrent, the Sides values, Flange, Hat, SilkRef),
' so the calculation must run before the layout.
Imports LPCore.Data
Imports LPCore.Data.Structures
Imports LPWControlLibrary.Utilities
Imports LP_Misc
Imports LP_Misc.Rounding

Module ModuleTh_TOCyl
    ''' <summary>
    ''' Tab holds the polarization tab's width (X) and height (Y), which CalculateTh_TOCyl fixes at
    ''' 1.0 by 0.8. BoardTh is the fixed 2.0 offset placed under the body in the front and side
    ''' views and added into VE. ThisFablvl holds the fabrication level used for land sizing, and
    ''' StepAngle is the angle between neighbouring pins. Before rotation, Corners holds the tab
    ''' corners in the order inner-top, outer-top, outer-bottom, inner-bottom; afterwards it holds
    ''' them turned to the polarization angle.
    ''' </summary>
    Dim Tab As LPCore.Data.Structures.sLoc, BoardTh As Double = 2.0, ValueToRound As Double, ThisFablvl As Integer, StepAngle As Single, Corners() As LPCore.Data.Structures.sLoc
    ''' <summary>
    ''' SidesFL and SidesFR are the X of the nominal body's left and right edges, and SidesST and
    ''' SidesSB are the Y of its top and bottom edges, all about OriginOffset. Rot is 180 minus
    ''' PolAngle, the angle the tab is turned through. Flange is a fixed 0.75 flange thickness in
    ''' the side views, and Hat is the cap height left above it. TabQuadrent is 0 to 3 for a
    ''' polarized part and -1 otherwise, a value that matches no Select Case branch in the view
    ''' routines.
    ''' </summary>
    Dim SidesFL As Double, SidesFR As Double, SidesST As Double, SidesSB As Double, Rot As Double, Flange As Double, Hat As Double, TabQuadrent As Integer
    ''' <summary>
    ''' SilkRef.size.W is the body width chosen by the silkscreen mapping. AssyRef is sized in
    ''' CreateTOCylAsyOtl and then passed to the assembly text routine.
    ''' </summary>
    Dim SilkRef As LPCore.Data.Structures.sRect, AssyRef As LPCore.Data.Structures.sRect

    ''' <summary>
    ''' Main entry point. It fills ThisDoc.Comp and a new LandPatrn, places the pins on a circle,
    ''' sets up the shared tab geometry and finally draws everything through UpdateTh_TOCylLayout.
    ''' </summary>
    Public Sub CalculateTh_TOCyl()
        ' These options are forced for this package type whatever the document held before: plated
        ' holes, hole shape 0, fit 1, pin polarity 0 and pin 1 location 1.
        ThisDoc.Comp.Misc.Plate = True
        ThisDoc.Proc.Setting.HoleShape = 0
        ThisDoc.Comp.Misc.Fit = 1
        ThisDoc.Comp.Pins.PinPol = 0
        ThisDoc.Comp.Pins.Pin1Loc = 1
        ' A fresh structure discards the lands, artwork and dimension lists left by any earlier
        ' run.
        LandPatrn = New LPCore.Data.Structures.sLandPat

        Calculations.ClearWarnings()
        ThisDoc.Comp.LandPrefix = CompType.TOtl
        ThisDoc.Comp.LogicFamily = CompType.TOtl
        ' VE is first set here from H1.max and K.min, then replaced with BoardTh plus H1.max once
        ' the courtyard is known.
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max

        ' Start as far off as possible
        LandPatrn.Dimens.VE = Round5(LandPatrn.Dimens.H + ThisDoc.Comp.Dimens.K.min)

        'Calculate dimension halfs and noms, if necessary
        ThisDoc.Comp.Dimens.A.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.A.max, ThisDoc.Comp.Dimens.A.min)
        ' A, B and d2 get nominal and half values from their min and max. Later code uses A as the
        ' outer diameter that the courtyard, silk and tab are built on, B as the diameter of the
        ' raised part drawn above the flange, and d2 as the lead diameter.
        ThisDoc.Comp.Dimens.A.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.A.nom)
        ThisDoc.Comp.Dimens.B.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.B.max, ThisDoc.Comp.Dimens.B.min)
        ThisDoc.Comp.Dimens.B.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.B.nom)
        ThisDoc.Comp.Dimens.d2.nom = Calculations.CalcNom(ThisDoc.Comp.Dimens.d2.max, ThisDoc.Comp.Dimens.d2.min)
        ThisDoc.Comp.Dimens.d2.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.d2.nom)
        ' H1 and K only get halves, and these come from H1.max and K.min rather than from a
        ' nominal.
        ThisDoc.Comp.Dimens.H1.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.H1.max)
        ThisDoc.Comp.Dimens.K.half = Calculations.CalcHalf(ThisDoc.Comp.Dimens.K.min)

        ' ErrCode records the stage in progress (20 land sizes, 280 pin numbers, 290 body
        ' location). It is reset to 0 only after the layout has been drawn.
        ThisDoc.Comp.ErrCode = 20 'Calculate Pad sizes
        Dim i As Integer, LndSize As New LPCore.Data.Structures.sLoc
        ' The lead's maximum diameter is the land-sizing input, given as equal X and Y so the
        ' resulting land is round or has equal sides.
        LndSize.X = ThisDoc.Comp.Dimens.d2.max
        LndSize.Y = LndSize.X
        ' Fabrication level 4 hands the choice to Calculations.CalcPthScale, with ThisFablvl and
        ' the lead size. Any other level is copied straight into ThisFablvl.
        If ThisDoc.Proc.iFabLvl = 4 Then Calculations.CalcPthScale(ThisFablvl, LndSize) Else ThisFablvl = ThisDoc.Proc.iFabLvl
        ' Hole shape is set to 0 again right before CalcPthLands. That call fills
        ' LandPatrn.Dimens, including X1, DX1 and the thermal values UpdatePins reads.
        ThisDoc.Proc.Setting.HoleShape = 0
        Calculations.CalcPthLands(LndSize)
        ' Y1 copies X1 so every land has equal width and height. The halves feed corner-radius
        ' trimming and the land dimension points.
        LandPatrn.Dimens.Y1 = LandPatrn.Dimens.X1
        LandPatrn.Dimens.halfX1 = Calculations.CalcHalf(LandPatrn.Dimens.X1)
        LandPatrn.Dimens.halfY1 = Calculations.CalcHalf(LandPatrn.Dimens.Y1)
        ' C1 records Pitch, which in this package is the radius of the pin circle, not the spacing
        ' between neighbouring pins.
        LandPatrn.Dimens.C1 = ThisDoc.Comp.Dimens.Pitch
        LandPatrn.Dimens.halfC1 = Calculations.CalcHalf(LandPatrn.Dimens.C1)

        'Calculate pad locations
        'Create pin locations array based on pins per side
        Calculations.CreateShowArray(ThisDoc.Comp.Pins, Calculations.CreateShowStr(ThisDoc.Comp.Pins))
        ' StepAngle splits a full turn equally, for example SigPos 8 gives 45 degrees and SigPos 3
        ' gives 120.
        StepAngle = 360.0 / ThisDoc.Comp.Pins.SigPos
        ' The rotation center always has Y 0; only its X depends on the origin setting.
        LandPatrn.OriginOffset.Y = 0.0
        i = 1
        ' Origin 0 puts the rotation center at (0,0) and pin 1 at (-Pitch,0). Any other value puts
        ' pin 1 at (0,0) and the center at (Pitch,0). Either way every pin lies Pitch from
        ' OriginOffset; with Pitch 2.54 and Origin 1 the center is (2.54,0).
        If ThisDoc.Proc.Setting.Origin = 0 Then
            ThisDoc.Comp.Pins.Pin(i).Loc.X = -ThisDoc.Comp.Dimens.Pitch
            LandPatrn.OriginOffset.X = 0.0
        Else
            ThisDoc.Comp.Pins.Pin(i).Loc.X = 0.0
            LandPatrn.OriginOffset.X = ThisDoc.Comp.Dimens.Pitch
        End If
        Dim SigLoc As LPCore.Data.Structures.sLoc, C1 As LPCore.Data.Structures.sCirc
        ' SigLoc starts at pin 1, and each pass of the loop rotates the previous pin's location by
        ' StepAngle. Pin i therefore ends (i-1) times StepAngle around the circle from pin 1; with
        ' four pins that is 90, 180 and 270 degrees.
        SigLoc.X = ThisDoc.Comp.Pins.Pin(i).Loc.X : SigLoc.Y = ThisDoc.Comp.Pins.Pin(i).Loc.Y
        ThisDoc.Comp.Pins.Pin(i).Rot = 0
        ' Every pin gets rotation 0, the drill size DX1 from CalcPthLands and a plated hole.
        ThisDoc.Comp.Pins.Pin(i).Hole.DX = LandPatrn.Dimens.DX1
        ThisDoc.Comp.Pins.Pin(i).Hole.Plate = True
        For i = 2 To ThisDoc.Comp.Pins.SigPos
            SigLoc = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, SigLoc, StepAngle)
            ThisDoc.Comp.Pins.Pin(i).Loc.X = SigLoc.X : ThisDoc.Comp.Pins.Pin(i).Loc.Y = SigLoc.Y
            ThisDoc.Comp.Pins.Pin(i).Rot = 0
            ThisDoc.Comp.Pins.Pin(i).Hole.DX = LandPatrn.Dimens.DX1
            ThisDoc.Comp.Pins.Pin(i).Hole.Plate = True
        Next i

        ' No extra positions are added, so the total equals the signal count.
        ThisDoc.Comp.Pins.TtlPos = ThisDoc.Comp.Pins.SigPos
        ' The tab size is fixed here rather than read from the component data. It drives the tab
        ' outline, the goals, the silk and the courtyard size.
        Tab.X = 1.0 : Tab.Y = 0.8

        'Get max radial dimension
        Select Case ThisDoc.Draft.SilkMap
            ' SilkMap 0 sizes the silkscreen from A.max, 2 from A.min, and any other value from
            ' A.nom.
            Case 0 : SilkRef.size.W = ThisDoc.Comp.Dimens.A.max
            Case 2 : SilkRef.size.W = ThisDoc.Comp.Dimens.A.min
            Case Else : SilkRef.size.W = ThisDoc.Comp.Dimens.A.nom
        End Select

        ' R1 is the silkscreen circle diameter: the chosen width rounded up to the SilkRnd grid,
        ' so the circle is never smaller than that width.
        LandPatrn.Dimens.R1 = RoundUp(SilkRef.size.W, ThisDoc.Draft.SilkRnd)

        ' Courtyard diameter is the maximum body width, plus one tab width, plus the courtyard
        ' excess on both sides, rounded up to CyRnd. With A.max 9.4, Tab.X 1.0 and CYX 0.25 this
        ' is 9.4 + 1.0 + 0.5 = 10.9, which stays 10.9 on a 0.1 grid.
        ValueToRound = ThisDoc.Comp.Dimens.A.max + Tab.X + 2.0 * ThisDoc.Proc.FabLvl.CYX
        LandPatrn.Dimens.V1 = RoundUp(ValueToRound, ThisDoc.Draft.CyRnd)
        ' Both courtyard sizes and both extents take the same value, V1.
        LandPatrn.Dimens.V2 = LandPatrn.Dimens.V1
        LandPatrn.Xtents.W = LandPatrn.Dimens.V1 : LandPatrn.Xtents.H = LandPatrn.Dimens.V2
        LandPatrn.Dimens.H = ThisDoc.Comp.Dimens.H1.max
        ' VE now uses the fixed BoardTh instead of K.min, so H1.max 5.0 gives 7.0.
        LandPatrn.Dimens.VE = Round5(BoardTh + LandPatrn.Dimens.H)

        LandPatrn.Dimens.halfR1 = Calculations.CalcHalf(LandPatrn.Dimens.R1)

        ThisDoc.Comp.ErrCode = 280 'Assign pin numbers
        ' Pin numbers are assigned only after every pin location is final.
        Calculations.AssignPinNo()

        ThisDoc.Comp.ErrCode = 290 'Calculate Component location
        ' Corners always gets four fresh entries. They stay at their defaults for an unpolarized
        ' part, where TabQuadrent stays -1 and no view draws a tab.
        ReDim Corners(3)
        TabQuadrent = -1
        If ThisDoc.Comp.Misc.Polarized Then
            ' Rot turns the tab from the +X side, where it is built, to its final place. PolAngle
            ' 0 gives 180, the side where pin 1 lies when Origin is 0, and PolAngle 45 gives 135.
            Rot = Round5(180 - ThisDoc.Comp.Misc.PolAngle)

            ' C1 only carries the angle Calculations.ASin returns for the nominal diameter and the
            ' tab height, which places the tab's inner corners on the body.
            C1.D = ThisDoc.Comp.Dimens.A.nom
            C1.Sweep = Calculations.ASin(ThisDoc.Comp.Dimens.A.nom, Tab.Y)
            ' The tab is first built on the +X side. The body edge point (center X plus A.half) is
            ' rotated back by that angle, and then its Y is forced to the tab's top edge, half of
            ' Tab.Y above the center.
            SigLoc.X = Round5(LandPatrn.OriginOffset.X + ThisDoc.Comp.Dimens.A.half)
            SigLoc.Y = Round5(LandPatrn.OriginOffset.Y)
            Corners(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, SigLoc, -CSng(C1.Sweep))
            Corners(0).Y = Round5(LandPatrn.OriginOffset.Y + Tab.Y / 2.0)
            ' Corners 1 and 2 are one Tab.X further out, and corners 2 and 3 are Tab.Y lower. This
            ' gives a Tab.X by Tab.Y rectangle; for example, an inner X of 4.0 gives an outer X of
            ' 5.0, with Y running from +0.4 to -0.4.
            Corners(1).X = Round5(Corners(0).X + Tab.X)
            Corners(1).Y = Corners(0).Y
            Corners(2).X = Corners(1).X
            Corners(2).Y = Round5(Corners(0).Y - Tab.Y)
            Corners(3).X = Corners(0).X
            Corners(3).Y = Corners(2).Y
            ' All four corners are turned by Rot about the rotation center. The goal and component
            ' outlines start from this rotated Corners(1), and the side views compare these
            ' rotated coordinates with the body edges.
            Corners(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Corners(0), CSng(Rot))
            Corners(1) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Corners(1), CSng(Rot))
            Corners(2) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Corners(2), CSng(Rot))
            Corners(3) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Corners(3), CSng(Rot))

            ' The quadrant is taken from PolAngle so the side views know which wall the tab
            ' crosses. Non-negative angles below 90 give 0, 90 to 180 give 1, below 270 give 2,
            ' and the rest give 3. Negative angles map the other way: -45 gives 3, -100 gives 2,
            ' -180 gives 1 and -300 gives 0.
            If ThisDoc.Comp.Misc.PolAngle >= 0 Then
                If ThisDoc.Comp.Misc.PolAngle < 90 Then TabQuadrent = 0 _
                    Else If ThisDoc.Comp.Misc.PolAngle <= 180 Then TabQuadrent = 1 _
                    Else If ThisDoc.Comp.Misc.PolAngle < 270 Then TabQuadrent = 2 Else TabQuadrent = 3
            Else
                If ThisDoc.Comp.Misc.PolAngle > -90 Then TabQuadrent = 3 _
                    Else If ThisDoc.Comp.Misc.PolAngle > -180 Then TabQuadrent = 2 _
                    Else If ThisDoc.Comp.Misc.PolAngle > -270 Then TabQuadrent = 1 Else TabQuadrent = 0
            End If
        End If
        ' These are the edges of the nominal body's bounding box about OriginOffset. With origin X
        ' 0 and A.nom 8, left is -4 and right 4, and top is 4 and bottom -4. The side views
        ' compare tab corners with these to see how far the tab sticks out.
        SidesFL = Round5(LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.A.half)
        SidesFR = Round5(SidesFL + ThisDoc.Comp.Dimens.A.nom)
        SidesST = Round5(LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.A.half)
        SidesSB = Round5(SidesST - ThisDoc.Comp.Dimens.A.nom)

        ' Flange thickness is fixed. Hat is what remains of H1.max above the standoff K.min and
        ' the flange, for example 5.0 - 0.75 - 0.5 = 3.75.
        Flange = 0.75
        Hat = Round5(ThisDoc.Comp.Dimens.H1.max - Flange - ThisDoc.Comp.Dimens.K.min)

        ' This runs last because the layout reads every field set above.
        UpdateTh_TOCylLayout()
        ThisDoc.Comp.ErrCode = 0
    End Sub


    ''' <summary>
    ''' Rebuilds pins and artwork from the current ThisDoc and the module fields, so it can be rerun
    ''' without redoing CalculateTh_TOCyl.
    ''' </summary>
    Sub UpdateTh_TOCylLayout()
        'This is designed to take the current ThisDoc.Comp.Misc.Fit and apply it
        'to the layout.
        LandPatrn.Artworks = Nothing
        ' With these lists emptied, a rerun builds artwork, goals, component outlines and
        ' dimension points anew instead of adding to the old ones.
        LandPatrn.Goals = Nothing
        LandPatrn.Comp = Nothing
        LandPatrn.DimPts = Nothing

        ' Padstacks and the pattern name are set before any artwork is drawn.
        UpdatePins()

        UpdateArt()
    End Sub

    ''' <summary>
    ''' Builds the name in this order: prefix, pitch followed by "P", nominal body width, an
    ''' optional "X" and height, "R" for reversed pin order, a dash, the pin counts and the document
    ''' suffix. ShowType 1 gives "SigPos_SigTtl", 2 gives "SigTtl_SigPos", and anything else gives
    ''' SigPos alone; for example SigPos 3, SigTtl 4 and ShowType 2 give "4_3".
    ''' </summary>
    Private Function GenerateLandPatternName(ByRef CurrentDoc As Globals.aDoc) As String
        Dim tstr As String, sfx As String
        ' Format "0" writes the counts as whole numbers with no decimals.
        Dim SigTtl As String = CurrentDoc.Comp.Pins.SigTtl.ToString("0")
        Dim SigPos As String = CurrentDoc.Comp.Pins.SigPos.ToString("0")

        tstr = CurrentDoc.Comp.LandPrefix
        tstr += mm2c(CurrentDoc.Comp.Dimens.Pitch) + "P"
        tstr += mm2c(CurrentDoc.Comp.Dimens.A.nom)
        ' The height is added only when the document asks for it in the name.
        If CurrentDoc.HinName Then tstr += "X" + mm2c(CurrentDoc.Comp.Dimens.H1.max)

        If CurrentDoc.Comp.Pins.PinOrder = 0 Then sfx = "R" Else sfx = ""
        ' PinOrder 0 marks reversed pin order, the same case that adds "(w/reversed pins)" to the
        ' description.
        If CurrentDoc.Comp.Pins.PinOrder = 0 Then tstr += "R"
        tstr += "-"

        Select Case CurrentDoc.Comp.Pins.ShowType
            Case Is = 1
                tstr += SigPos + "_" + SigTtl
            Case Is = 2
                tstr += SigTtl + "_" + SigPos
            Case Else
                tstr += SigPos
        End Select
        tstr += CurrentDoc.fSufx

        GenerateLandPatternName = tstr
    End Function

    Private Sub UpdatePins()
        ' The description, land name and attributes are generated only when PCBL.comp is empty.
        ' Otherwise the existing plb.desc and plb.land are kept and copied onto the pattern at the
        ' end.
        If PCBL.comp = "" Then
            ThisDoc.plb.desc = CompType.TOtl + ",cylindrical,"
            ThisDoc.plb.desc += mm2UnitDesc(ThisDoc.Comp.Dimens.Pitch) + " pitch;"
            ThisDoc.plb.desc += ThisDoc.Comp.Pins.SigPos.ToString("0") + " pin,"
            ThisDoc.plb.desc += mm2UnitDesc(ThisDoc.Comp.Dimens.A.nom) + " W X "
            ThisDoc.plb.desc += mm2UnitDesc(ThisDoc.Comp.Dimens.H1.max) + " H body"

            If ThisDoc.Comp.Pins.PinOrder = 0 Then _
                ThisDoc.plb.desc += " (w/reversed pins)"
            ThisDoc.plb.land = GenerateLandPatternName(ThisDoc)
            AsgnAttribs(ThisDoc.Attribs, LandPatrn.Dimens.H, ThisDoc.plb.desc)
        End If

        ' The corner radius may not exceed half the land width. For example, CornerRad 0.5 on an
        ' X1 of 0.8 is trimmed to 0.4 and flagged with TrimRadius.
        Dim CornerR As Double = ThisDoc.Proc.Setting.CornerRad
        If CornerR > LandPatrn.Dimens.halfX1 Then
            LandPatrn.Warn.TrimRadius = True
            CornerR = LandPatrn.Dimens.halfX1
        Else
            LandPatrn.Warn.TrimRadius = False
        End If

        Dim i As Integer, NStk As Integer = 0
        ' The padstack list is rebuilt on every call, and index 0 is the default stack.
        LandPatrn.PadStacks = New System.Collections.Generic.List(Of LPCore.Data.Structures.sPadstack)
        LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
        ' The through-hole definition starts from the calculated land dimensions and then gets the
        ' trimmed radius, the mask size and the plating flag.
        Dim SigTh As LPCore.Data.Structures.sThruHole = Artwork.Copy2ThisStack(LandPatrn.Dimens)
        SigTh.CornerRad = CornerR
        ' The mask opening grows by SolderMaskX on each side, so X 1.6 with 0.05 gives 1.7, and Y
        ' takes the same value.
        SigTh.MX = SigTh.X + 2 * ThisDoc.Proc.Setting.SolderMaskX
        SigTh.MY = SigTh.MX
        SigTh.Plate = ThisDoc.Comp.Misc.Plate
        SigTh.APY = LandPatrn.Dimens.APX1
        ' The thermal diameters reuse the X values for Y, matching lands whose width equals their
        ' height.
        SigTh.ThIDX = LandPatrn.Dimens.ThIDX1 : SigTh.ThIDY = LandPatrn.Dimens.ThIDX1
        SigTh.ThODX = LandPatrn.Dimens.ThODX1 : SigTh.ThODY = LandPatrn.Dimens.ThODX1
        SigTh.SpokeW = LandPatrn.Dimens.SpokeW1
        SigTh.Plate = ThisDoc.Comp.Misc.Plate
        ' HasRndRect is cleared here and set again only if either stack gets the rounded-rectangle
        ' symbol.
        LandPatrn.Warn.HasRndRect = False
        ' PadShape 0 gives circular lands. Any other value gives a rounded rectangle when the
        ' radius is positive, and a square otherwise.
        If ThisDoc.Proc.Setting.PadShape = 0 Then
            LandPatrn.PadStacks(NStk).Sym = Shape.Circ.sym
        Else
            If CornerR > 0.0 Then
                LandPatrn.Warn.HasRndRect = True
                LandPatrn.PadStacks(NStk).Sym = Shape.RndRect.sym
            Else
                LandPatrn.PadStacks(NStk).Sym = Shape.Sqr.sym
            End If
        End If

        ' Stack NStk is created from SigTh. LandRef then copies the name and symbol the stack ends
        ' up with.
        Artwork.CreateTHPadstack(NStk, SigTh, 0)

        ReDim LandPatrn.LandRef.Stacks(NStk)
        LandPatrn.LandRef.Stacks(NStk).Pins = "dflt"
        LandPatrn.LandRef.Stacks(NStk).Name = LandPatrn.PadStacks(NStk).Name
        LandPatrn.LandRef.Stacks(NStk).Sym = LandPatrn.PadStacks(NStk).Sym
        ' Every pin, index 0 included, first points at stack 0.
        For i = 0 To UBound(LandPatrn.Pins)
            LandPatrn.Pins(i).iStk = 0
        Next i

        ' A second stack is made only when pin 1's shape differs from the other lands. It has the
        ' same dimensions and only its symbol differs.
        If ThisDoc.Proc.Setting.Pin1Shape <> ThisDoc.Proc.Setting.PadShape Then
            NStk = NStk + 1
            LandPatrn.PadStacks.Add(New LPCore.Data.Structures.sPadstack)
            If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
                LandPatrn.PadStacks(NStk).Sym = Shape.Circ.sym
            Else
                If CornerR > 0.0 Then
                    LandPatrn.Warn.HasRndRect = True
                    LandPatrn.PadStacks(NStk).Sym = Shape.RndRect.sym
                Else
                    LandPatrn.PadStacks(NStk).Sym = Shape.Sqr.sym
                End If
            End If


            Artwork.CreateTHPadstack(NStk, SigTh, 0)

            ' NStk is 1 here, so the entry at index 1, which the drawing code treats as pin 1,
            ' switches to the new stack.
            LandPatrn.Pins(NStk).iStk = NStk
            ReDim Preserve LandPatrn.LandRef.Stacks(NStk)
            LandPatrn.LandRef.Stacks(NStk).Pins = "pin_1"
            LandPatrn.LandRef.Stacks(NStk).Name = LandPatrn.PadStacks(NStk).Name
            LandPatrn.LandRef.Stacks(NStk).Sym = LandPatrn.PadStacks(NStk).Sym
        End If

        ' The reference block records the program version, the build date as a short date string,
        ' and the key sizes C1, X1, V1 and V2.
        LandPatrn.LandRef.SWVer = Form1.VersionNum
        LandPatrn.LandRef.BldDate = System.DateTime.Now().ToShortDateString
        LandPatrn.LandRef.C1 = LandPatrn.Dimens.C1
        LandPatrn.LandRef.X1 = LandPatrn.Dimens.X1
        LandPatrn.LandRef.V1 = LandPatrn.Dimens.V1
        LandPatrn.LandRef.V2 = LandPatrn.Dimens.V2
        ' Stack names are gathered only after every stack and its LandRef entry exist.
        Calculations.RetreiveStackNames()

        ' The plb names, whether generated above or kept from before, become the pattern's names.
        LandPatrn.plbComp = ThisDoc.plb.comp
        LandPatrn.Name = ThisDoc.plb.land
        LandPatrn.plbBld = ThisDoc.plb.bld
    End Sub

    Private Sub UpdateArt()
        ' Artwork is drawn only for this calculation type, while the pad-to-pad check runs in any
        ' case. Optional layers are drawn only when their line width or text height is positive.
        ' The assembly outline always runs because it sets AssyRef, which the assembly text call
        ' right after it reads.
        If CalcType = CompType.TH_TOCyl Then
            If ThisDoc.Draft.BdyOtl > 0.0 Then AddTOCyl3DOtl()
            If ThisDoc.Draft.CyLn > 0.0 Then AddCY()
            CreateTOCylAsyOtl()
            If ThisDoc.Draft.AssyTxt.Hmax > 0.0 Then Artwork.AddAsyText(AssyRef.size.W, AssyRef.size.H)
            AddTOCylGoals()
            If ThisDoc.Draft.SilkLn > 0.0 Then AddTOCylSilk()
            If ThisDoc.Draft.SilkTxt.H > 0.0 Then Artwork.AddSilkText(SilkRef.size.W, SilkRef.size.H)
            AddTOCylCompTop()
            AddTOCylCompFront()
            AddTOCylCompSide()
            AddLandDimens()
        End If

        ' The pad-to-pad check runs after all lands and artwork exist.
        Calculations.ChkPads2Pads()
        ThisDoc.Comp.ErrCode = 0 : Exit Sub
    End Sub

    ''' <summary>
    ''' Draws the maximum body outline as a circle and adds an "Amax" width dimension across it in
    ''' the top view.
    ''' </summary>
    Private Sub AddTOCyl3DOtl()
        Dim i As Integer, Circ1 As LPCore.Data.Structures.sCirc
        Circ1.D = ThisDoc.Comp.Dimens.A.max
        Circ1.R = Calculations.CalcHalf(Circ1.D)

        ' The value from GetArtworkSize becomes the new upper bound, so the array grows by one and
        ' the new item goes into the last slot. The same pattern is used for every artwork, goal,
        ' component and dimension list below.
        i = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(i)
        LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.Otl, LandPatrn.OriginOffset, Globals.DimMod.Top, Circ1, ThisDoc.Draft.BdyOtl, "", False)

        i = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.Otl : LandPatrn.DimPts(i).View = "T"
        LandPatrn.DimPts(i).PtA.X = LandPatrn.OriginOffset.X - Circ1.R
        LandPatrn.DimPts(i).PtA.Y = LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + Circ1.D
        LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
        ' Align places the dimension half the courtyard size plus half the line width from the
        ' center. For example, V2 10.9 and BdyOtl 0.1 give 5.5.
        LandPatrn.DimPts(i).Align = LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0
        LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn : LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt : LandPatrn.DimPts(i).Orient = Globals.DimMod.H : LandPatrn.DimPts(i).Value = "Amax"
    End Sub

    Private Sub AddTOCylGoals()
        'Make the "goal" for the solder technicians who will place parts
        '1) Make solder mask goal
        '2) Add goals for plated pads
        '3) Add goals for mounting holes
        Dim Cnt As Integer, Circ1 As LPCore.Data.Structures.sCirc, i As Integer
        Dim Pin1Loc As LPCore.Data.Structures.sLoc, SigRect As LPCore.Data.Structures.sRect
        SigRect.size.H = ThisDoc.Comp.Dimens.d2.nom : SigRect.size.W = ThisDoc.Comp.Dimens.d2.nom
        ' The loop starts at 1, and each shown pin gets a circular goal of the nominal lead
        ' diameter.
        For i = 1 To UBound(LandPatrn.Pins)
            If LandPatrn.Pins(i).bShow Then
                Pin1Loc.X = LandPatrn.Pins(i).Loc.X : Pin1Loc.Y = LandPatrn.Pins(i).Loc.Y
                Artwork.CreateGoals(Pin1Loc, Shape.Circ.sym, SigRect.size, 0)
            End If
        Next i

        ' An unpolarized part gets a single body goal circle of nominal width.
        If Not ThisDoc.Comp.Misc.Polarized Then
            Pin1Loc.X = LandPatrn.OriginOffset.X : Pin1Loc.Y = LandPatrn.OriginOffset.Y
            SigRect.size.H = ThisDoc.Comp.Dimens.A.nom : SigRect.size.W = ThisDoc.Comp.Dimens.A.nom
            Artwork.CreateGoals(Pin1Loc, Shape.Circ.sym, SigRect.size, 0)
        Else 'polarized
            ' A polarized part gets one closed outline of body plus tab, starting at the rotated
            ' Corners(1). It goes down by Tab.Y, in by Tab.X, then along an arc of body diameter
            ' from Sweep through 360 - 2 * Sweep, so a Sweep of 6 leaves a 12-degree gap. The
            ' segments are given in the tab's unrotated frame, and 360 - Rot is passed to
            ' CreatePoly.
            Circ1.D = ThisDoc.Comp.Dimens.A.nom
            Circ1.Sweep = Calculations.ASin(ThisDoc.Comp.Dimens.A.nom, Tab.Y)
            Dim Lines1(2) As LPCore.Data.Structures.sPlySgmnt
            Lines1(0).Type = Shape.Line.Name
            Lines1(0).Line.Endpoint.X = 0.0 : Lines1(0).Line.Endpoint.Y = -Tab.Y
            Lines1(1).Type = Shape.Line.Name
            Lines1(1).Line.Endpoint.X = -Tab.X : Lines1(1).Line.Endpoint.Y = Lines1(0).Line.Endpoint.Y
            Lines1(2).Type = Shape.Circ.Name
            Lines1(2).Circ.D = Circ1.D
            Lines1(2).Circ.StartAngle = Circ1.Sweep
            Lines1(2).Circ.Sweep = 360.0 - (2.0 * Circ1.Sweep)

            Cnt = Artwork.AddGoalArt()
            ReDim Preserve LandPatrn.Goals(Cnt)
            LandPatrn.Goals(Cnt) = Artwork.CreatePoly(LPCore.LayerNumber.Goal, Corners(1), Globals.DimMod.Top, Lines1, 0.0, 360.0 - Rot, True, "", False)
        End If
    End Sub

    Private Sub CreateTOCylAsyOtl()
        Dim i As Integer, Cnt As Integer, Circ1 As LPCore.Data.Structures.sCirc, d As Double, p As LPCore.Data.Structures.sLoc
        Dim SigRect As LPCore.Data.Structures.sRect

        'Set assembly outline
        Dim tstr As String
        ' AssyMap 0 uses maximum sizes, 2 minimum sizes, and any other value nominal sizes. tstr
        ' holds the matching resource text that is appended to the "A" dimension label.
        Select Case ThisDoc.Draft.AssyMap
            Case 0
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.max : AssyRef.size.H = ThisDoc.Comp.Dimens.B.max
                tstr = My.Resources.String_max
            Case 2
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.min : AssyRef.size.H = ThisDoc.Comp.Dimens.B.min
                tstr = My.Resources.String_min
            Case Else
                AssyRef.size.W = ThisDoc.Comp.Dimens.A.nom : AssyRef.size.H = ThisDoc.Comp.Dimens.B.nom
                tstr = My.Resources.String_nom
        End Select
        ' Assembly sizes are rounded off, not up, to the AssyRnd grid.
        AssyRef.size.W = Rounding.RoundOff(AssyRef.size.W, ThisDoc.Draft.AssyRnd)
        AssyRef.size.H = Rounding.RoundOff(AssyRef.size.H, ThisDoc.Draft.AssyRnd)
        AssyRef.size.halfW = Calculations.CalcHalf(AssyRef.size.W)
        AssyRef.size.halfH = Calculations.CalcHalf(AssyRef.size.H)

        If ThisDoc.Draft.AsyLn > 0.0 Then

            'ASSYOTLLyr
            Circ1.D = AssyRef.size.H
            ' The first assembly circle takes its diameter from AssyRef.size.H, which is based on
            ' B.
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, LandPatrn.OriginOffset, Globals.DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)

            Circ1.D = AssyRef.size.W
            'COMPLyr
            If Not ThisDoc.Comp.Misc.Polarized Then
                ' An unpolarized part gets a plain circle of assembly width on the component
                ' layer.
                i = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.Comp, LandPatrn.OriginOffset, Globals.DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)
            Else 'polarized


                ' A polarized part gets its tab drawn as three assembly lines plus a circle, using
                ' the same construction as the tab corners in CalculateTh_TOCyl.
                Dim Lines1(3) As LPCore.Data.Structures.sLoc
                Rot = Round5(180 - ThisDoc.Comp.Misc.PolAngle)
                'CompLyr
                'Notice that here, P1/A1/X1/Y1 defines the pin not the pad.So, the width of A1 is the
                'distance between the outside edges of pad 2 (diametrically opposed from pad 1) and
                'the inside edge of pad 1.  Assume that pad2 overhangs the same amount as pad1.
                Circ1.D = AssyRef.size.W
                Circ1.R = Calculations.CalcHalf(Circ1.D)
                Circ1.Sweep = Calculations.ASin(AssyRef.size.W, Tab.Y)
                p.X = Round5((LandPatrn.OriginOffset.X + Circ1.R))
                p.Y = Round5(LandPatrn.OriginOffset.Y)
                'tab.x is the width of the Polarization tab, when reduced to a square or rectangle
                'v1/2 - A/2 is the centerline to centerline distance between little circle (pad1) and R1 (A/2)
                d = Calculations.CalcHalf(LandPatrn.Dimens.V1 - AssyRef.size.W)
                If d > Tab.X Then d = Tab.X
                Lines1(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, p, -CSng(Circ1.Sweep))
                Lines1(0).Y = Round5(LandPatrn.OriginOffset.Y + Tab.Y / 2.0)
                ' The outer side is pulled in by half the line width, so the drawn stroke ends at
                ' d. For example 3.95 + 1.0 - 0.05 gives 4.9.
                Lines1(1).X = Round5((Lines1(0).X) + d - ThisDoc.Draft.AsyLn / 2.0) : Lines1(1).Y = Lines1(0).Y
                Lines1(2).X = Lines1(1).X
                Lines1(2).Y = Round5((Lines1(0).Y - Tab.Y))
                Lines1(3).X = (Lines1(0).X) : Lines1(3).Y = Lines1(2).Y
                ' These corners are turned by Rot about the center, as Corners were.
                Lines1(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(0), CSng(Rot))
                Lines1(1) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(1), CSng(Rot))
                Lines1(2) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(2), CSng(Rot))
                Lines1(3) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(3), CSng(Rot))

                ' CreateLine takes a start point and a relative vector, so p is reused as the
                ' vector for each edge in turn. The edges run 0 to 1, 1 to 2 and 2 to 3, and the
                ' inner side is left open against the body circle.
                p.X = Round5(Lines1(1).X - Lines1(0).X)
                p.Y = Round5(Lines1(1).Y - Lines1(0).Y)

                'Left Line
                i = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Lines1(0), Globals.DimMod.Top, p, ThisDoc.Draft.AsyLn, "")

                p.X = Round5(Lines1(2).X - Lines1(1).X)
                p.Y = Round5(Lines1(2).Y - Lines1(1).Y)

                'bottom line
                i = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Lines1(1), Globals.DimMod.Top, p, ThisDoc.Draft.AsyLn, "")

                p.X = Round5(Lines1(3).X - Lines1(2).X) : p.Y = Round5(Lines1(3).Y - Lines1(2).Y)
                'right line
                i = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.ADT, Lines1(2), Globals.DimMod.Top, p, ThisDoc.Draft.AsyLn, "")

                ' A body circle of assembly width, with start and sweep zeroed, closes the
                ' outline.
                p.X = LandPatrn.OriginOffset.X : p.Y = LandPatrn.OriginOffset.Y
                Circ1.D = AssyRef.size.W : d = Calculations.ASin(AssyRef.size.W, Tab.Y)
                Circ1.Sweep = 0.0 : Circ1.StartAngle = 0.0
                'Circ section
                i = Artwork.GetArtworkSize()
                ReDim Preserve LandPatrn.Artworks(i)
                LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, p, Globals.DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)

            End If
            ' LandsOnAssembly 2 adds land outlines of size X1 for shown pins. Pin 1 follows
            ' Pin1Shape only when MountStyle is 0, and the other pins follow PadShape; in both
            ' cases 0 means circle and any other value a square.
            If ThisDoc.Proc.Setting.LandsOnAssembly = 2 Then
                SigRect.size.H = LandPatrn.Dimens.X1 : SigRect.size.W = LandPatrn.Dimens.X1
                Circ1.D = LandPatrn.Dimens.X1
                For i = 1 To UBound(LandPatrn.Pins)
                    If LandPatrn.Pins(i).bShow Then
                        p.X = LandPatrn.Pins(i).Loc.X : p.Y = LandPatrn.Pins(i).Loc.Y
                        Cnt = Artwork.GetArtworkSize()
                        ReDim Preserve LandPatrn.Artworks(Cnt)

                        If ((i = 1) And (ThisDoc.Comp.Misc.MountStyle = 0)) Then
                            If ThisDoc.Proc.Setting.Pin1Shape = 0 Then
                                LandPatrn.Artworks(Cnt) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, p, Globals.DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)
                            Else
                                LandPatrn.Artworks(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.ADT, p, Globals.DimMod.Top, SigRect, ThisDoc.Draft.AsyLn, "", False)
                            End If
                        ElseIf i > 1 Then
                            If ThisDoc.Proc.Setting.PadShape = 0 Then
                                LandPatrn.Artworks(Cnt) = Artwork.CreateCircle(LPCore.LayerNumber.ADT, p, Globals.DimMod.Top, Circ1, ThisDoc.Draft.AsyLn, "", False)
                            Else
                                LandPatrn.Artworks(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.ADT, p, Globals.DimMod.Top, SigRect, ThisDoc.Draft.AsyLn, "", False)
                            End If
                        End If
                    End If
                Next i
            End If
            ' A horizontal dimension across the assembly width is labelled "A" plus the mapping
            ' text.
            i = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(i)
            LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.ADT : LandPatrn.DimPts(i).View = Globals.DimMod.Top
            LandPatrn.DimPts(i).PtA.X = LandPatrn.OriginOffset.X - AssyRef.size.halfW
            LandPatrn.DimPts(i).PtA.Y = LandPatrn.OriginOffset.Y
            LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + AssyRef.size.W
            LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
            LandPatrn.DimPts(i).Align = LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V2 + ThisDoc.Draft.AsyLn) / 2.0
            LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn : LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt : LandPatrn.DimPts(i).Orient = Globals.DimMod.H : LandPatrn.DimPts(i).Value = "A" + tstr
        End If
    End Sub

    Private Sub AddTOCylSilk()
        'There is no way we should EVER want to add silk inside the notch
        Dim i As Integer, Circ1 As LPCore.Data.Structures.sCirc, d As Double, Lines1(3) As LPCore.Data.Structures.sLoc, p As LPCore.Data.Structures.sLoc

        'SILKLyr

        Circ1.D = LandPatrn.Dimens.R1 : Circ1.R = LandPatrn.Dimens.halfR1
        ' An unpolarized part gets a single silk circle of diameter R1.
        If Not ThisDoc.Comp.Misc.Polarized Then
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.SST, LandPatrn.OriginOffset, Globals.DimMod.Top, Circ1, ThisDoc.Draft.SilkLn, "", False)
        Else 'polarized


            'Notice that here, P1/A1/X1/Y1 defines the pin not the pad.So, the width of A1 is the
            'distance between the outside edges of pad 2 (diametrically opposed from pad 1) and
            'the inside edge of pad 1.  Assume that pad2 overhangs the same amount as pad1.

            Rot = Round5(180 - ThisDoc.Comp.Misc.PolAngle)

            ' A polarized part gets the same tab construction as the assembly outline, built here
            ' on R1, the SilkRef width and the silk line width.
            Circ1.Sweep = Calculations.ASin(Circ1.D, Tab.Y)
            p.X = Round5(LandPatrn.OriginOffset.X + Circ1.R)
            p.Y = Round5(LandPatrn.OriginOffset.Y)
            'tab.x is the width of the Polarization tab, when reduced to a square or rectangle
            'v1/2 - A/2 is the centerline to centerline distance between little circle (pad1) and R1 (A/2)
            d = Calculations.CalcHalf(LandPatrn.Dimens.V1 - SilkRef.size.W)
            ' With V1 10.9 and a SilkRef width of 9.4, d is 0.75, below the Tab.X cap.
            If d > Tab.X Then d = Tab.X
            Lines1(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, p, -CSng(Circ1.Sweep))
            Lines1(0).Y = Round5(LandPatrn.OriginOffset.Y + Tab.Y / 2.0)
            ' Half the silk line width is removed so the stroke ends at d.
            Lines1(1).X = Round5((Lines1(0).X) + d - ThisDoc.Draft.SilkLn / 2.0) : Lines1(1).Y = Lines1(0).Y
            Lines1(2).X = Lines1(1).X
            Lines1(2).Y = Round5((Lines1(0).Y - Tab.Y))
            Lines1(3).X = (Lines1(0).X) : Lines1(3).Y = Lines1(2).Y
            Lines1(0) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(0), CSng(Rot))
            Lines1(1) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(1), CSng(Rot))
            Lines1(2) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(2), CSng(Rot))
            Lines1(3) = Calculations.RotateLocWithOrigin(LandPatrn.OriginOffset, Lines1(3), CSng(Rot))

            p.X = Round5(Lines1(1).X - Lines1(0).X)
            p.Y = Round5(Lines1(1).Y - Lines1(0).Y)

            'Left Line
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.SST, Lines1(0), Globals.DimMod.Top, p, ThisDoc.Draft.SilkLn, "")

            p.X = Round5(Lines1(2).X - Lines1(1).X)
            p.Y = Round5(Lines1(2).Y - Lines1(1).Y)

            'bottom line
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.SST, Lines1(1), Globals.DimMod.Top, p, ThisDoc.Draft.SilkLn, "")

            p.X = Round5(Lines1(3).X - Lines1(2).X) : p.Y = Round5(Lines1(3).Y - Lines1(2).Y)
            'right line
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            LandPatrn.Artworks(i) = Artwork.CreateLine(LPCore.LayerNumber.SST, Lines1(2), Globals.DimMod.Top, p, ThisDoc.Draft.SilkLn, "")

            p.X = LandPatrn.OriginOffset.X : p.Y = LandPatrn.OriginOffset.Y
            d = Calculations.ASin(Circ1.D, Tab.Y)
            Circ1.Sweep = 0.0 : Circ1.StartAngle = 0.0
            'Circ section
            i = Artwork.GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(i)
            ' A circle of diameter R1 at the center completes the polarized silk outline.
            LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.SST, p, Globals.DimMod.Top, Circ1, ThisDoc.Draft.SilkLn, "", False)

        End If
        'TSTAMPLyr
        i = Artwork.GetDimArtSize()
        ' The "R" dimension spans the silk diameter R1, aligned by the body outline width.
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.SST : LandPatrn.DimPts(i).View = Globals.DimMod.Top
        LandPatrn.DimPts(i).PtA.X = LandPatrn.OriginOffset.X - LandPatrn.Dimens.halfR1 : LandPatrn.DimPts(i).PtA.Y = LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + LandPatrn.Dimens.R1 : LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
        LandPatrn.DimPts(i).Align = LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V2 + ThisDoc.Draft.BdyOtl) / 2.0
        LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn : LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt : LandPatrn.DimPts(i).Orient = Globals.DimMod.H : LandPatrn.DimPts(i).Value = "R"
    End Sub

    ''' <summary>
    ''' Top view of the part: a circle of the B diameter, a circle for each shown lead, and the body
    ''' outline. It also adds pitch and polarization-angle dimensions.
    ''' </summary>
    Private Sub AddTOCylCompTop()
        Dim i As Integer, Cnt As Integer, CY As LPCore.Data.Structures.sCirc, TextOffset As Single
        ' The B-diameter circle is drawn first, centered on the rotation center.
        CY.D = ThisDoc.Comp.Dimens.B.nom

        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreateCircle(LPCore.LayerNumber.Comp, LandPatrn.OriginOffset, Globals.DimMod.Top, CY, 0.0, "", False)

        'Now draw body.
        Dim SLocP As LPCore.Data.Structures.sLoc
        SLocP.X = 2 * (ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1) : SLocP.Y = 0.0
        Dim Pin1Loc As LPCore.Data.Structures.sLoc
        Pin1Loc.X = LandPatrn.OriginOffset.X - SLocP.X / 2.0 : Pin1Loc.Y = LandPatrn.OriginOffset.Y
        SLocP.Y = SLocP.X : SLocP.X = 0.0 : Pin1Loc.X = LandPatrn.OriginOffset.X : Pin1Loc.Y = LandPatrn.OriginOffset.Y - SLocP.Y / 2.0

        CY.D = ThisDoc.Comp.Dimens.d2.nom
        ' Lead circles of nominal diameter are drawn only for shown pins.
        For i = 1 To UBound(LandPatrn.Pins)
            Pin1Loc.X = LandPatrn.Pins(i).Loc.X : Pin1Loc.Y = LandPatrn.Pins(i).Loc.Y
            If LandPatrn.Pins(i).bShow Then
                Cnt = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Cnt)
                LandPatrn.Comp(Cnt) = Artwork.CreateCircle(LPCore.LayerNumber.Comp, Pin1Loc, Globals.DimMod.Top, CY, 0.0, "", False)
            End If
        Next i

        CY.D = ThisDoc.Comp.Dimens.A.nom
        ' An unpolarized part gets a plain body circle and a "P" dimension from pin 1's X to the
        ' center. Dimension Y values are negated, and the d2.half offset starts the dimension at
        ' the lead's edge.
        If Not ThisDoc.Comp.Misc.Polarized Then
            Cnt = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(Cnt)
            LandPatrn.Comp(Cnt) = Artwork.CreateCircle(LPCore.LayerNumber.Comp, LandPatrn.OriginOffset, Globals.DimMod.Top, CY, 0.0, "", False)

            Cnt = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Cnt)
            LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Top
            LandPatrn.DimPts(Cnt).PtA.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
            LandPatrn.DimPts(Cnt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
            LandPatrn.DimPts(Cnt).PtB.X = LandPatrn.OriginOffset.X : LandPatrn.DimPts(Cnt).PtB.Y = -LandPatrn.OriginOffset.Y
            LandPatrn.DimPts(Cnt).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0
            LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Up : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.H : LandPatrn.DimPts(Cnt).Value = "P"
            i = 0
        Else 'polarized
            ' A polarized part gets the same body-plus-tab outline as its placement goal, built on
            ' the nominal width.
            CY.Sweep = Calculations.ASin(ThisDoc.Comp.Dimens.A.nom, Tab.Y)
            Dim Lines1(2) As LPCore.Data.Structures.sPlySgmnt
            Lines1(0).Type = Shape.Line.Name
            Lines1(0).Line.Endpoint.X = 0.0 : Lines1(0).Line.Endpoint.Y = -Tab.Y
            Lines1(1).Type = Shape.Line.Name
            Lines1(1).Line.Endpoint.X = -Tab.X : Lines1(1).Line.Endpoint.Y = Lines1(0).Line.Endpoint.Y
            Lines1(2).Type = Shape.Circ.Name
            Lines1(2).Circ.D = CY.D
            Lines1(2).Circ.StartAngle = CY.Sweep
            Lines1(2).Circ.Sweep = 360.0 - (2.0 * CY.Sweep)

            Cnt = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(Cnt)
            LandPatrn.Comp(Cnt) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, Corners(1), Globals.DimMod.Top, Lines1, 0.0, 360.0 - Rot, True, "", False)
            ' Angle text sits half the courtyard size plus half its line width out.
            TextOffset = CSng((LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0)

            Cnt = Artwork.GetDimArtSize()
            ReDim Preserve LandPatrn.DimPts(Cnt)
            LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = "T"
            LandPatrn.DimPts(Cnt).Origin.X = CSng(LandPatrn.OriginOffset.X) : LandPatrn.DimPts(Cnt).Origin.Y = CSng(LandPatrn.OriginOffset.Y)
            ' The angular "a" dimension starts from 180 degrees. Negative PolAngle starts at 180 +
            ' PolAngle and sweeps -PolAngle (-30 gives 150 and 30); a positive PolAngle sweeps
            ' from 180 by PolAngle (45 covers 180 to 225). Its two radii, pin 1's outer edge and
            ' the tab's outer edge, swap between the branches.
            If ThisDoc.Comp.Misc.PolAngle < 0 Then
                LandPatrn.DimPts(Cnt).PtB.X = ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(Cnt).PtA.X = ThisDoc.Comp.Dimens.A.half + Tab.X
                LandPatrn.DimPts(Cnt).StartAngle = 180 + ThisDoc.Comp.Misc.PolAngle
                LandPatrn.DimPts(Cnt).Sweep = -ThisDoc.Comp.Misc.PolAngle
                LandPatrn.DimPts(Cnt).Align = TextOffset
                LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Up : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.A : LandPatrn.DimPts(Cnt).ForceOut = False : LandPatrn.DimPts(Cnt).Value = "a"
                Cnt = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(Cnt)
                LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Top

                LandPatrn.DimPts(Cnt).PtA.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
                LandPatrn.DimPts(Cnt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y - ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(Cnt).PtB.X = LandPatrn.OriginOffset.X : LandPatrn.DimPts(Cnt).PtB.Y = -LandPatrn.OriginOffset.Y
                LandPatrn.DimPts(Cnt).Align = -LandPatrn.OriginOffset.Y - (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0
                LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Up : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.H : LandPatrn.DimPts(Cnt).Value = "P"
                ' For negative angles the pitch dimension goes below the center (negative Align,
                ' Up offset). The positive branch instead uses +d2.half and a positive Align with
                ' a Dn offset.
                i = 0
            Else
                LandPatrn.DimPts(Cnt).PtA.X = ThisDoc.Comp.Dimens.Pitch + ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(Cnt).PtB.X = ThisDoc.Comp.Dimens.A.half + Tab.X
                LandPatrn.DimPts(Cnt).StartAngle = 180
                LandPatrn.DimPts(Cnt).Sweep = ThisDoc.Comp.Misc.PolAngle
                LandPatrn.DimPts(Cnt).Align = TextOffset
                LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Up : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.A : LandPatrn.DimPts(Cnt).ForceOut = False : LandPatrn.DimPts(Cnt).Value = "a"
                Cnt = Artwork.GetDimArtSize()
                ReDim Preserve LandPatrn.DimPts(Cnt)
                LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Top
                LandPatrn.DimPts(Cnt).PtA.X = ThisDoc.Comp.Pins.Pin(1).Loc.X
                LandPatrn.DimPts(Cnt).PtA.Y = -ThisDoc.Comp.Pins.Pin(1).Loc.Y + ThisDoc.Comp.Dimens.d2.half
                LandPatrn.DimPts(Cnt).PtB.X = LandPatrn.OriginOffset.X : LandPatrn.DimPts(Cnt).PtB.Y = -LandPatrn.OriginOffset.Y
                LandPatrn.DimPts(Cnt).Align = LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V1 + ThisDoc.Draft.BdyOtl) / 2.0
                LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Dn : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.H : LandPatrn.DimPts(Cnt).Value = "P"
                i = 1
            End If

        End If
    End Sub

    ''' <summary>
    ''' Front view: X runs across the part and Y runs up, with the board surface line at BoardTh. It
    ''' draws the cap, the flange, any tab piece, the leads and the A, K and H dimensions.
    ''' </summary>
    Private Sub AddTOCylCompFront()
        Dim Cnt As Integer, p As LPCore.Data.Structures.sLoc, SLocP As LPCore.Data.Structures.sLoc, CompRect As LPCore.Data.Structures.sRect
        Dim OriginX As Double, Y As Double, TextOffset As Double

        ' OriginX starts at the body's right edge and moves out to the tab's outer X when the tab
        ' crosses the right side. It becomes the start of the K dimension.
        OriginX = LandPatrn.OriginOffset.X + ThisDoc.Comp.Dimens.A.half
        ' The cap outline starts at the left edge of B, on top of the flange.
        p.Y = BoardTh + ThisDoc.Comp.Dimens.K.min + Flange
        Dim i As Integer, j As Integer
        p.X = LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.B.half

        Dim GndPins As ArrayList, BtmLn1() As LPCore.Data.Structures.sPlySgmnt, Z As Double
        'Generate main channel
        ReDim BtmLn1(4) : Z = 2.0 * Flange
        ' The segments are relative to p: up by Hat - Flange, a rounded corner of radius Flange,
        ' across to B.nom - Flange at height Hat, a corner, then down to 0 at B.nom. The top
        ' reaches BoardTh + H1.max, for example 2 + 0.5 + 0.75 + 3.75 = 7.0.
        BtmLn1(0).Type = Shape.Line.Name : BtmLn1(0).Line.Endpoint.Y = Hat - Flange : BtmLn1(0).Line.Endpoint.X = 0.0
        BtmLn1(1).Type = Shape.Circ.Name : BtmLn1(1).Circ.D = Z : BtmLn1(1).Circ.StartAngle = 180.0 : BtmLn1(1).Circ.Sweep = 90.0
        BtmLn1(2).Type = Shape.Line.Name : BtmLn1(2).Line.Endpoint.Y = Hat : BtmLn1(2).Line.Endpoint.X = ThisDoc.Comp.Dimens.B.nom - Flange
        BtmLn1(3).Type = Shape.Circ.Name : BtmLn1(3).Circ.D = Z : BtmLn1(3).Circ.StartAngle = 270.0 : BtmLn1(3).Circ.Sweep = 90.0
        BtmLn1(4).Type = Shape.Line.Name : BtmLn1(4).Line.Endpoint.Y = 0.0 : BtmLn1(4).Line.Endpoint.X = ThisDoc.Comp.Dimens.B.nom

        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, BtmLn1, 0.0, 0.0, False, "", False)

        ' The flange is an A.nom wide, Flange high rectangle resting on the standoff, spanning
        ' BoardTh + K.min up to that plus Flange.
        CompRect.size.W = ThisDoc.Comp.Dimens.A.nom : CompRect.size.H = Flange
        CompRect.size.halfW = CompRect.size.W / 2.0 : CompRect.size.halfH = CompRect.size.H / 2.0

        p.X = LandPatrn.OriginOffset.X : p.Y = BoardTh + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfH
        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
        ' A polarized part adds a Flange-high rectangle at flange level wherever the rotated tab
        ' extends past the body in X. Quadrant 0 checks the left wall and 1 the right wall; 2 and
        ' 3 draw two pieces from the corners. Each piece in 2 and 3 is added twice, once with the
        ' last CreateRect argument True and once with False.
        If ThisDoc.Comp.Misc.Polarized Then
            CompRect.size.H = Flange : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H)
            p.Y = BoardTh + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfH
            Select Case TabQuadrent
                Case 0
                    'Left Wall
                    CompRect.size.W = Round5(SidesFL - Corners(1).X)
                    If CompRect.size.W > 0.0 Then
                        CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
                        p.X = SidesFL - CompRect.size.halfW
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                    End If
                Case 1
                    'right wall
                    CompRect.size.W = Round5((Corners(2).X - SidesFR))
                    If CompRect.size.W > 0.0 Then
                        CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
                        p.X = SidesFR + CompRect.size.halfW
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                        ' OriginX moves out so the K dimension starts at the tab's outer edge.
                        If Corners(2).X > OriginX Then OriginX = Corners(2).X
                    End If
                Case 2
                    CompRect.size.W = Round5(Corners(2).X - Corners(3).X) : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
                    If (CompRect.size.W > 0.0) AndAlso (Corners(2).X > OriginX) Then OriginX = Corners(2).X
                    p.X = Corners(2).X - CompRect.size.halfW
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                    'Make the rest of the segment
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                    CompRect.size.W = Round5(Corners(1).X - Corners(2).X) : If (CompRect.size.W > 0.0) AndAlso (Corners(1).X > OriginX) Then OriginX = Corners(1).X
                    CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : p.X = Corners(1).X - CompRect.size.halfW
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                Case 3
                    CompRect.size.W = Round5(Corners(0).X - Corners(1).X)
                    CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
                    p.X = Corners(0).X - CompRect.size.halfW
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)

                    CompRect.size.W = Round5(Corners(1).X - Corners(2).X)
                    CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
                    p.X = Corners(1).X - CompRect.size.halfW
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
            End Select
        End If


        'Gull Wing Section
        p.X = LandPatrn.OriginOffset.X - LandPatrn.Dimens.V1 / 2.0 : p.Y = BoardTh
        ' A line V1 long, centered on the part, is drawn at height BoardTh.
        SLocP.X = LandPatrn.Dimens.V1 : SLocP.Y = 0.0
        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreateLine(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, SLocP, 0.0, "H")
        ''''CREATE GROUND LEAD for top, if necessary

        GndPins = New ArrayList : For i = 1 To UBound(LandPatrn.Pins) : GndPins.Add(LandPatrn.Pins(i).Loc.Y) : Next i
        ' GndPins holds every pin's Y from index 1 onward, sorted ascending. Leads are d2.nom wide
        ' and BoardTh + K.min tall, centered at half that height, so they span 0 up to the
        ' standoff. Pins with Y above the center are added here, before the support block, and the
        ' rest after it.
        GndPins.Sort() : CompRect.size.W = ThisDoc.Comp.Dimens.d2.nom : CompRect.size.H = BoardTh + ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = CompRect.size.halfH
        For i = 0 To GndPins.Count - 1

            Y = CDbl(GndPins(i))
            If Y > LandPatrn.OriginOffset.Y Then
                For j = 1 To UBound(LandPatrn.Pins)
                    ' Exact equality matches because GndPins holds copies of these same values.
                    ' When several pins share a Y, each of them matches once for every entry with
                    ' that Y, so it is added more than once.
                    If (LandPatrn.Pins(j).Loc.Y = Y) AndAlso (LandPatrn.Pins(j).bShow) Then
                        p.X = LandPatrn.Pins(j).Loc.X
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                    End If
                Next j
            End If
        Next i

        'Now draw in "ground leads." These are the support.  Like extra wide.
        If (ThisDoc.Comp.Dimens.K.min > 0.0) And (ThisDoc.Comp.Dimens.K.min < 0.55) Then
            ' The support block is drawn only when 0 < K.min < 0.55 and the width 2 * (Pitch - X1)
            ' exceeds 0.5. For example, Pitch 2.54 and X1 1.6 give 1.88, so a block 1.88 wide and
            ' K.min tall sits on BoardTh.
            CompRect.size.W = 2 * (ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1)
            If CompRect.size.W > 0.5 Then
                CompRect.size.H = ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H)
                p.X = LandPatrn.OriginOffset.X : p.Y = BoardTh + CompRect.size.halfH
                Cnt = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Cnt)
                LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                Cnt = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Cnt)
                LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
            End If
        End If

        ' The lead size is set again because the support block reused CompRect.
        CompRect.size.W = ThisDoc.Comp.Dimens.d2.nom : CompRect.size.H = BoardTh + ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = CompRect.size.halfH
        For i = 0 To GndPins.Count - 1
            Y = CDbl(GndPins(i))
            If Y <= LandPatrn.OriginOffset.Y Then
                For j = 1 To UBound(LandPatrn.Pins)
                    If (LandPatrn.Pins(j).Loc.Y = Y) AndAlso (LandPatrn.Pins(j).bShow) Then
                        p.X = LandPatrn.Pins(j).Loc.X
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", True)
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Front, CompRect, 0.0, "", False)
                    End If
                Next j
            End If
        Next i

        ' Dimension Y values are negated. "A" lies at the top of the flange, for example -(2 + 0.5
        ' + 0.75) = -3.25, with Align at -(BoardTh + H1.max).
        Y = -BoardTh - ThisDoc.Comp.Dimens.K.min - Flange
        Cnt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Cnt)
        LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Front
        LandPatrn.DimPts(Cnt).PtA.X = LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.A.half : LandPatrn.DimPts(Cnt).PtA.Y = Y
        LandPatrn.DimPts(Cnt).PtB.X = LandPatrn.OriginOffset.X + ThisDoc.Comp.Dimens.A.half : LandPatrn.DimPts(Cnt).PtB.Y = Y
        LandPatrn.DimPts(Cnt).Align = -BoardTh - ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Up : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.H : LandPatrn.DimPts(Cnt).Value = "A"

        ' The "K" dimension runs from OriginX across the standoff height, with its text just right
        ' of the courtyard.
        TextOffset = LandPatrn.OriginOffset.X + (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0
        Cnt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Cnt)
        LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Front
        LandPatrn.DimPts(Cnt).PtA.X = OriginX : LandPatrn.DimPts(Cnt).PtA.Y = -BoardTh - ThisDoc.Comp.Dimens.K.min
        LandPatrn.DimPts(Cnt).PtB.X = TextOffset : LandPatrn.DimPts(Cnt).PtB.Y = LandPatrn.DimPts(Cnt).PtA.Y + ThisDoc.Comp.Dimens.K.min
        LandPatrn.DimPts(Cnt).Align = TextOffset
        LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.DnRt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.V : LandPatrn.DimPts(Cnt).Value = "K"
        ' The "H" dimension starts at the cap's left wall (B edge plus Flange) and spans H1.max,
        ' with its text just left of the courtyard.
        TextOffset = LandPatrn.OriginOffset.X - (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0
        Cnt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Cnt)
        LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Front
        LandPatrn.DimPts(Cnt).PtA.X = LandPatrn.OriginOffset.X - ThisDoc.Comp.Dimens.B.half + Flange
        LandPatrn.DimPts(Cnt).PtA.Y = -BoardTh - ThisDoc.Comp.Dimens.H1.max
        LandPatrn.DimPts(Cnt).PtB.X = TextOffset : LandPatrn.DimPts(Cnt).PtB.Y = LandPatrn.DimPts(Cnt).PtA.Y + ThisDoc.Comp.Dimens.H1.max

        LandPatrn.DimPts(Cnt).Align = TextOffset
        LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Lt : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.DnLt : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.V : LandPatrn.DimPts(Cnt).Value = "H"
    End Sub

    ''' <summary>
    ''' Side view that mirrors the front view with axes swapped: X is height above zero and Y runs
    ''' across the part. The tab pieces follow the corners' Y values, and the view adds the "d" and
    ''' "B" dimensions.
    ''' </summary>
    Private Sub AddTOCylCompSide()
        Dim Cnt As Integer, p As LPCore.Data.Structures.sLoc, SLocP As LPCore.Data.Structures.sLoc, CompRect As LPCore.Data.Structures.sRect
        Dim OriginY As Double

        'CompLyr
        p.X = BoardTh + ThisDoc.Comp.Dimens.K.min + Flange
        ' The cap outline starts at the top edge of B, on top of the flange.
        p.Y = LandPatrn.OriginOffset.Y + ThisDoc.Comp.Dimens.B.half

        Dim i As Integer, j As Integer
        Dim GndPins As ArrayList, BtmLn1() As LPCore.Data.Structures.sPlySgmnt, Z As Double
        'Generate main channel
        ReDim BtmLn1(4) : Z = 2.0 * Flange
        ' The segments are relative to p: out by Hat - Flange, a corner, across to -B.nom + Flange
        ' at Hat, a corner, then back to 0 at -B.nom.
        BtmLn1(0).Type = Shape.Line.Name : BtmLn1(0).Line.Endpoint.X = Hat - Flange : BtmLn1(0).Line.Endpoint.Y = 0.0
        BtmLn1(1).Type = Shape.Circ.Name : BtmLn1(1).Circ.D = Z : BtmLn1(1).Circ.StartAngle = 270.0 : BtmLn1(1).Circ.Sweep = 90.0
        BtmLn1(2).Type = Shape.Line.Name : BtmLn1(2).Line.Endpoint.X = Hat : BtmLn1(2).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.B.nom + Flange
        BtmLn1(3).Type = Shape.Circ.Name : BtmLn1(3).Circ.D = Z : BtmLn1(3).Circ.StartAngle = 0.0 : BtmLn1(3).Circ.Sweep = 90.0
        BtmLn1(4).Type = Shape.Line.Name : BtmLn1(4).Line.Endpoint.X = 0.0 : BtmLn1(4).Line.Endpoint.Y = -ThisDoc.Comp.Dimens.B.nom

        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreatePoly(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, BtmLn1, 0.0, 0.0, False, "", False)

        ' The flange here is A.nom tall and Flange wide, sitting on the standoff.
        CompRect.size.H = ThisDoc.Comp.Dimens.A.nom : CompRect.size.W = Flange
        CompRect.size.halfW = CompRect.size.W / 2.0 : CompRect.size.halfH = CompRect.size.H / 2.0

        p.Y = LandPatrn.OriginOffset.Y : p.X = BoardTh + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfW
        Cnt = Artwork.GetCompArtSize()
        ReDim Preserve LandPatrn.Comp(Cnt)
        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
        ' The tab pieces depend on the quadrant: 1 extends above the top edge, 2 below the bottom
        ' edge, and 3 and 0 give two pieces each from the corner Y values. The pieces in 3 and 0
        ' are added twice with True then False.
        If ThisDoc.Comp.Misc.Polarized Then
            CompRect.size.W = Flange : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W)
            p.X = BoardTh + ThisDoc.Comp.Dimens.K.min + CompRect.size.halfW
            Select Case TabQuadrent
                Case 1
                    'Left Wall
                    CompRect.size.H = Round5(Corners(1).Y - SidesST) : If CompRect.size.H > 0.0 Then
                        CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H)
                        p.Y = SidesST + CompRect.size.halfH
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    End If
                Case 2
                    'Left Wall
                    CompRect.size.H = Round5(SidesSB - Corners(2).Y) : If CompRect.size.H > 0.0 Then
                        CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H)
                        p.Y = SidesSB - CompRect.size.halfH
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    End If
                Case 3
                    CompRect.size.H = Round5(Corners(3).Y - Corners(2).Y) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = Corners(2).Y + CompRect.size.halfH
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                    'Make the rest of the segment
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    CompRect.size.H = Round5(Corners(2).Y - Corners(1).Y) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = Corners(1).Y + CompRect.size.halfH
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                Case 0
                    CompRect.size.H = Round5(Corners(1).Y - Corners(0).Y) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = Corners(0).Y + CompRect.size.halfH
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    CompRect.size.H = Round5(Corners(2).Y - Corners(1).Y) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.Y = Corners(1).Y + CompRect.size.halfH
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                    Cnt = Artwork.GetCompArtSize()
                    ReDim Preserve LandPatrn.Comp(Cnt)
                    LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
            End Select
        End If


        'Gull Wing Section
        If ThisDoc.Comp.Dimens.K.min > 0.0 Then
            ' Unlike the front view, this line is drawn only when K.min is positive.
            p.Y = LandPatrn.OriginOffset.Y - LandPatrn.Dimens.V1 / 2.0 : p.X = BoardTh
            SLocP.Y = LandPatrn.Dimens.V1 : SLocP.X = 0.0
            Cnt = Artwork.GetCompArtSize()
            ReDim Preserve LandPatrn.Comp(Cnt)
            LandPatrn.Comp(Cnt) = Artwork.CreateLine(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, SLocP, 0.0, "H")
        End If
        ''''CREATE GROUND LEAD for top, if necessary
        GndPins = New ArrayList : For i = 1 To UBound(LandPatrn.Pins) : GndPins.Add(LandPatrn.Pins(i).Loc.X) : Next i
        ' This view sorts the pins' X values and compares them with OriginOffset.X, so pin X acts
        ' as depth here. Leads are d2.nom across and BoardTh + K.min high.
        GndPins.Sort() : CompRect.size.H = ThisDoc.Comp.Dimens.d2.nom : CompRect.size.W = BoardTh + ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.X = CompRect.size.halfW
        For i = 0 To GndPins.Count - 1
            OriginY = CDbl(GndPins(i))
            If OriginY > LandPatrn.OriginOffset.X Then
                For j = 1 To UBound(LandPatrn.Pins)
                    If (LandPatrn.Pins(j).Loc.X = OriginY) AndAlso (LandPatrn.Pins(j).bShow) Then
                        p.Y = LandPatrn.Pins(j).Loc.Y
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    End If
                Next j
            End If
        Next i

        'Now draw in "ground leads." These are the support.  Like extra wide.
        If (ThisDoc.Comp.Dimens.K.min > 0.0) And (ThisDoc.Comp.Dimens.K.min < 0.55) Then
            ' Same support-block rule as the front view: 0 < K.min < 0.55 and a gap over 0.5.
            CompRect.size.H = 2 * (ThisDoc.Comp.Dimens.Pitch - LandPatrn.Dimens.X1)
            If CompRect.size.H > 0.5 Then
                CompRect.size.W = ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H)
                p.Y = LandPatrn.OriginOffset.Y : p.X = BoardTh + CompRect.size.halfW
                Cnt = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Cnt)
                LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                Cnt = Artwork.GetCompArtSize()
                ReDim Preserve LandPatrn.Comp(Cnt)
                LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
            End If
        End If

        ' The lead size is set again because the support block reused CompRect.
        CompRect.size.H = ThisDoc.Comp.Dimens.d2.nom : CompRect.size.W = BoardTh + ThisDoc.Comp.Dimens.K.min : CompRect.size.halfW = Calculations.CalcHalf(CompRect.size.W) : CompRect.size.halfH = Calculations.CalcHalf(CompRect.size.H) : p.X = CompRect.size.halfW
        For i = 0 To GndPins.Count - 1
            OriginY = CDbl(GndPins(i))
            If OriginY <= LandPatrn.OriginOffset.X Then
                For j = 1 To UBound(LandPatrn.Pins)
                    If (LandPatrn.Pins(j).Loc.X = OriginY) AndAlso (LandPatrn.Pins(j).bShow) Then
                        p.Y = LandPatrn.Pins(j).Loc.Y
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", True)
                        Cnt = Artwork.GetCompArtSize()
                        ReDim Preserve LandPatrn.Comp(Cnt)
                        LandPatrn.Comp(Cnt) = Artwork.CreateRect(LPCore.LayerNumber.Comp, p, Globals.DimMod.Side, CompRect, 0.0, "", False)
                    End If
                Next j
            End If
        Next i

        ' The "d" dimension spans the lead diameter at X 0 and is forced outside.
        Cnt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Cnt)
        LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Side
        LandPatrn.DimPts(Cnt).PtA.X = 0 : LandPatrn.DimPts(Cnt).PtA.Y = -LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.d2.half
        LandPatrn.DimPts(Cnt).PtB.X = LandPatrn.DimPts(Cnt).PtA.X : LandPatrn.DimPts(Cnt).PtB.Y = LandPatrn.DimPts(Cnt).PtA.Y + ThisDoc.Comp.Dimens.d2.nom
        LandPatrn.DimPts(Cnt).Align = LandPatrn.DimPts(Cnt).PtA.X : LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Lt : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.UpLt : LandPatrn.DimPts(Cnt).ForceOut = True : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.V : LandPatrn.DimPts(Cnt).Value = "d"
        ' The "B" dimension sits at BoardTh + H1.max - Flange and spans B.nom.
        OriginY = BoardTh + ThisDoc.Comp.Dimens.H1.max - Flange
        Cnt = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(Cnt)
        LandPatrn.DimPts(Cnt).iLyr = LPCore.LayerNumber.Comp : LandPatrn.DimPts(Cnt).View = Globals.DimMod.Side
        LandPatrn.DimPts(Cnt).PtA.X = OriginY : LandPatrn.DimPts(Cnt).PtA.Y = -LandPatrn.OriginOffset.Y - ThisDoc.Comp.Dimens.B.half
        LandPatrn.DimPts(Cnt).PtB.X = OriginY : LandPatrn.DimPts(Cnt).PtB.Y = LandPatrn.DimPts(Cnt).PtA.Y + ThisDoc.Comp.Dimens.B.nom
        LandPatrn.DimPts(Cnt).Align = BoardTh + ThisDoc.Comp.Dimens.H1.max : LandPatrn.DimPts(Cnt).Offset = Globals.DimMod.Rt : LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.DnRt
        ' A polarized tab in quadrant 2 or 3 sends the extension up-right instead of down-right.
        If ThisDoc.Comp.Misc.Polarized Then If TabQuadrent > 1 Then LandPatrn.DimPts(Cnt).Extend = Globals.DimMod.UpRt
        LandPatrn.DimPts(Cnt).ForceOut = False : LandPatrn.DimPts(Cnt).Orient = Globals.DimMod.V : LandPatrn.DimPts(Cnt).Value = "B"
    End Sub

    ''' <summary>
    ''' Adds the "X" dimension, a vertical span of X1 across pin 1's land, with its text just left
    ''' of the courtyard. For Pin1Shape 1 the span shifts left by half the width, onto the square's
    ''' edge.
    ''' </summary>
    Private Sub AddLandDimens()
        Dim i As Integer
        i = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = 0 : LandPatrn.DimPts(i).View = Globals.DimMod.Top
        LandPatrn.DimPts(i).PtA.X = LandPatrn.Pins(1).Loc.X
        If ThisDoc.Proc.Setting.Pin1Shape = 1 Then LandPatrn.DimPts(i).PtA.X -= LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(i).PtA.Y = LandPatrn.Pins(1).Loc.Y - LandPatrn.Dimens.halfX1
        LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X
        LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y + LandPatrn.Dimens.X1
        LandPatrn.DimPts(i).Align = LandPatrn.OriginOffset.X - (LandPatrn.Dimens.V1 + ThisDoc.Draft.CyLn) / 2.0
        LandPatrn.DimPts(i).Offset = Globals.DimMod.Lt : LandPatrn.DimPts(i).Extend = Globals.DimMod.DnLt : LandPatrn.DimPts(i).Orient = Globals.DimMod.V : LandPatrn.DimPts(i).Value = "X"
    End Sub

    ''' <summary>
    ''' Draws the courtyard as a circle of diameter V1, adds a "V" dimension across it, and adds the
    ''' centroid when XonCY is set.
    ''' </summary>
    Private Sub AddCY()
        Dim i As Integer, TmpD As Double, Circ1 As LPCore.Data.Structures.sCirc
        TmpD = ThisDoc.Draft.CyLn / 2.0
        Dim p As New LPCore.Data.Structures.sLoc
        p.X = LandPatrn.OriginOffset.X : p.Y = LandPatrn.OriginOffset.Y

        Dim TmpRect As New LPCore.Data.Structures.sRect
        ' TmpRect only supplies the half width at which the V dimension starts.
        TmpRect.size.W = LandPatrn.Dimens.V1 : TmpRect.size.halfW = TmpRect.size.W / 2.0
        TmpRect.size.H = LandPatrn.Dimens.V1 : TmpRect.size.halfH = TmpRect.size.H / 2.0
        'Set CY line Display

        i = Artwork.GetArtworkSize()
        ReDim Preserve LandPatrn.Artworks(i)
        Circ1.D = LandPatrn.Dimens.V1
        LandPatrn.Artworks(i) = Artwork.CreateCircle(LPCore.LayerNumber.CY, LandPatrn.OriginOffset, Globals.DimMod.Top, Circ1, ThisDoc.Draft.CyLn, "", False)
        ' The courtyard circle's entity representation type is set to 1.
        LandPatrn.Artworks(i).eEntityRepresentationType = 1

        i = Artwork.GetDimArtSize()
        ReDim Preserve LandPatrn.DimPts(i)
        LandPatrn.DimPts(i).iLyr = LPCore.LayerNumber.CY : LandPatrn.DimPts(i).View = Globals.DimMod.Top
        LandPatrn.DimPts(i).PtA.X = LandPatrn.OriginOffset.X - TmpRect.size.halfW : LandPatrn.DimPts(i).PtA.Y = LandPatrn.OriginOffset.Y
        LandPatrn.DimPts(i).PtB.X = LandPatrn.DimPts(i).PtA.X + TmpRect.size.W : LandPatrn.DimPts(i).PtB.Y = LandPatrn.DimPts(i).PtA.Y
        ' The dimension sits half the courtyard size plus half its line width from the center.
        LandPatrn.DimPts(i).Align = LandPatrn.OriginOffset.Y + (LandPatrn.Dimens.V2 + ThisDoc.Draft.CyLn) / 2.0
        LandPatrn.DimPts(i).Offset = Globals.DimMod.Dn : LandPatrn.DimPts(i).Extend = Globals.DimMod.Lt : LandPatrn.DimPts(i).Orient = Globals.DimMod.H : LandPatrn.DimPts(i).Value = "V"

        ' The centroid marker is added only when the document asks for it on the courtyard layer.
        If ThisDoc.Draft.XonCY Then Artwork.AddCentroid()
    End Sub

End Module
