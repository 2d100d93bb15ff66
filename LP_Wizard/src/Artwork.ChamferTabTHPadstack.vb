' Builds padstack artwork for a land pattern. CreateChamferTabstack makes a chamfered surface pad
' with copper, solder-mask and paste-mask shapes, and splits a large paste opening into a grid of
' tabs. CreateTHPadstack makes round, square, rectangular or rounded-rectangle through-hole stacks
' with inner, mask and assembly layers. Both write into the shared LandPatrn record at padstack
' index iStk and compose its Name from shape symbols and mm2c-formatted sizes, adding suffixes for
' mask swell, paste tabs, chamfer and radius, so the name tracks the geometry. The chamfer routine
' puts most of its shapes in LandPatrn.TabStackArt, while the through-hole routine rebuilds the
' padstack's iArt list from empty on each call.
Option Strict Off
Option Explicit On
Imports LPCore
Imports LP_Misc.Rounding
Imports System.Math
Partial Module Artwork

    ' Create bare chamfered Tab Stack
    Public Sub CreateChamferTabstack(ByVal iPin As Integer, ByVal iStk As Integer, ByVal x As Double, ByVal y As Double, ByVal ChamferSide As Double, ByVal fLoc As Integer, ByVal CornerRad As Double, ByVal Rot As Integer)
        ' Chamfered surface pad: x and y are the copper size, ChamferSide is the length of the cut
        ' edge, fLoc selects the name suffix bl, br, ur or ul (1, 2, 3, anything else), and
        ' CornerRad is a rounding radius. Copper and solder-mask chamfers are appended to
        ' LandPatrn.TabStackArt tagged with iPin. The paste layer gets either one opening or a
        ' grid of rectangular tabs.
        Dim RestoreVal As Data.Structures.sArt
        Dim SmaskS As Double
        Dim c As Data.Structures.sCirc
        Dim AsyS As Double
        Dim Stk As String
        Dim Sym As String, Nam As String
        Dim a As Double, i As Integer, iArtSize As Integer
        Dim j As Integer, xx As Double
        Dim iXCount As Integer, iYCount As Integer
        Dim np As Integer
        Dim r As Data.Structures.sRect
        Dim L As Data.Structures.sLoc
        Dim PminH As Double, PminV As Double
        Dim MplusH As Double
        Dim AsyH As Double
        Dim TaperS As Double
        Dim s As String
        Dim s_2 As String, s_3 As String, TempP As Double, iXstep As Double, iYstep As Double
        Dim PstartXfab As Double, PstartYfab As Double

        ' a is HalfSide scaled by cot(22.5), and the solder-mask chamfer below converts it back
        ' with tan(22.5). Example: ChamferSide 0.4 gives HalfSide 0.2 and a about 0.483 before
        ' Round5.
        Dim HalfSide As Double = Round5(ChamferSide / 2)
        a = Round5(HalfSide * Calculations.CoTan(22.5))

        ' Keep orignal pad size
        Dim xo As Double = y, yo As Double = x
        ' xo takes y and yo takes x, so every size built from xo and yo follows that order,
        ' including the base name size and the copper rectangle.
        Dim Pxo As Double, Pyo As Double

        ' change pad if chamfered or oblong (original in mask already includes enlargement)
        Pyo = Round5(y + 2 * ThisDoc.Draft.SmaskT)
        Pxo = Round5(x + 2 * ThisDoc.Draft.SmaskT)
        ' 3/16/18 zero chamfer swells too much on smd stacks
        If ThisDoc.Draft.SmaskT > 0 Then
            ' Since cot and tan of the same angle multiply to 1, a zero swell would give back
            ' 2*HalfSide; adding SmaskT to a widens the cut by 2*SmaskT*tan(22.5), about
            ' 0.83*SmaskT. Example: ChamferSide 0.4 and SmaskT 0.05 give 2*(0.483+0.05)*0.414,
            ' about 0.441.
            SmaskS = Round5(2 * ((a + ThisDoc.Draft.SmaskT) * Calculations.Tan(22.5)))
        Else
            SmaskS = ChamferSide
        End If
        ' Keeps a negative chamfer value from reaching CreateTabChamfer.
        If SmaskS < 0 Then SmaskS = 0

        AsyS = Round5(y - ThisDoc.Draft.AsyLn)
        AsyH = Round5(x - ThisDoc.Draft.AsyLn)
        ' An upper bound of -1 leaves the module-level Artworks array with no elements before this
        ' stack's art is built.
        ReDim LandPatrn.Artworks(-1) : ' cleanup
        LandPatrn.PadStacks(iStk).Rot = Rot ' zero on padstack exists routine
        ' Base name size: one value for a square pad, otherwise both values joined by the shape
        ' separator.
        If xo = yo Then
            s_2 = mm2c(yo)
        Else
            s_2 = mm2c(xo) + Shape.Separator.sym + mm2c(yo)
        End If
        ' The padstack is named as a polyline shape, and Sym is kept as the base symbol that later
        ' suffix checks compare against.
        s = Shape.PolyLn.Name : Sym = Shape.PolyLn.sym
        Nam = s
        Stk = Sym
        LandPatrn.PadStacks(iStk).Name = Sym & s_2
        L.X = 0
        L.Y = 0
        ' Reference shape for the padstack's iArt list. It is a ChamferSide square when the
        ' chamfer exceeds the corner radius, otherwise a circle of diameter 2*CornerRad; with both
        ' zero the circle branch runs with diameter 0.
        If ChamferSide > CornerRad Then
            r.size.W = ChamferSide
            r.size.H = ChamferSide
            RestoreVal = CreateRect(LayerNumber.Top, L, "T", r, 0, "", True)
            RestoreVal.Type = Shape.Sqr.Name
        Else
            c.D = CornerRad * 2
            RestoreVal = CreateCircle(LayerNumber.Top, L, "T", c, 0, "", True)
            RestoreVal.Type = Shape.Circ.Name
        End If
        'pad type for swell calculation
        If LandPatrn.PadStacks(iStk).iArt Is Nothing Then LandPatrn.PadStacks(iStk).iArt = New List(Of Data.Structures.sArt)
        LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
        ' add soldermask and paste mask layers
        ' leave these padstacks in place to test if there are animals still using them.

        r.size.W = xo
        r.size.H = yo
        ' GetTabStackArtSize serves as the index of the new slot, so ReDim Preserve grows
        ' TabStackArt by one and the shape lands at the end. Each later append here repeats these
        ' same three steps.
        iArtSize = GetTabStackArtSize()
        ReDim Preserve LandPatrn.TabStackArt(iArtSize)
        ' Copper chamfer on the top layer at the origin, xo wide and yo high, with the unmodified
        ' ChamferSide and CornerRad.
        LandPatrn.TabStackArt(iArtSize) = CreateTabChamfer(LayerNumber.Top, L, DimMod.Top, r, 0.01, ChamferSide, fLoc, CornerRad, True)
        LandPatrn.TabStackArt(iArtSize).iPin = iPin

        ' add soldermask chamfer
        If Pyo = Pxo Then
            s_3 = mm2c(Pxo)
        Else
            s_3 = mm2c(Pyo) + Shape.Separator.sym + mm2c(Pxo)
        End If
        ' Stk is reset to the same polyline symbol as Sym, so only a size change adds the mask
        ' suffix. With SmaskT 0 the name is unchanged; with SmaskT 0.05 it gains m plus the grown
        ' size.
        Nam = Shape.PolyLn.Name : Stk = Shape.PolyLn.sym


        ' change padstack name because of soldermask swell
        If Stk <> Sym Or s_3 <> s_2 Then
            LandPatrn.PadStacks(iStk).Name &= "m"
            If Stk <> Sym Then LandPatrn.PadStacks(iStk).Name &= Stk
            LandPatrn.PadStacks(iStk).Name &= s_3
        End If
        ' Solder-mask chamfer: the grown outline and the grown chamfer SmaskS, with the same
        ' corner and radius as the copper.
        r.size.W = Pyo
        r.size.H = Pxo
        iArtSize = GetTabStackArtSize()
        ReDim Preserve LandPatrn.TabStackArt(iArtSize)
        LandPatrn.TabStackArt(iArtSize) = CreateTabChamfer(LayerNumber.SMT, L, DimMod.Top, r, 0.01, SmaskS, fLoc, CornerRad, True)
        LandPatrn.TabStackArt(iArtSize).iPin = iPin

        ' *** check if a tabstack is needed ***
        ' pmask enlarged by at least the solder mask enlargement
        MplusH = Quadratic(xo, yo, ThisDoc.Draft.PmaskT)
        ' check pmask tolerance against asy spec
        PminH = Round5(xo - MplusH)
        PminV = Round5(yo - MplusH)

        ' need to recalculate pmask if pads too small ***

        ' *** check minimum size and determine number of tabs ***
        Dim TotalOblong As Double
        ' Both branches give the reduction itself up to rounding (xo - PminH is about MplusH); the
        ' comparison only picks which rounded value is used.
        If PminH > PminV Then
            TotalOblong = xo - PminH
        Else
            TotalOblong = yo - PminV
        End If
        ' if the swell comes back zero, do not generate artwork. 
        ' also results in a problem if the pad height or width = swell  2011-02-09
        If TotalOblong < 0.15 Then
            np = 1
        Else
            Dim Mtab, Ptab As Double
            Mtab = 4 : Ptab = 2.25 ' metal width and spacing limits
            ' On each axis, a side up to 4 gets one tab, and a longer side gets (side - 0.5) /
            ' 2.25 rounded down. Example: a 10 by 3 pad gives 9.5/2.25 = 4.2, so 4 columns and 1
            ' row, np = 4, and the paste is arrayed.
            If xo <= Mtab Then
                iXCount = 1 ' only create one tab
            Else
                ' round down to nearest tab
                iXCount = RoundDown((xo - 0.5) / Ptab, 1)
            End If
            If yo <= Mtab Then
                iYCount = 1
            Else
                iYCount = RoundDown((yo - 0.5) / Ptab, 1)
            End If
            np = iXCount * iYCount
        End If

        ' if number of pads > 1 array those buggers ***
        If np > 1 Then

            ' The removed length is split into iXCount+1 equal gaps, and the remaining paste
            ' length is split evenly among the tabs; both are snapped to 0.02. Example: xo 10 with
            ' PminH 8 and four columns gives a gap of 0.4, a tab of 2.0 and a pitch of 2.4.
            TempP = (xo - PminH) / (iXCount + 1)
            iXstep = RoundOff(TempP, 0.02)
            TempP = (yo - PminV) / (iYCount + 1)
            iYstep = RoundOff(TempP, 0.02)

            ' recalc PminH/V off wider pad
            PminH = RoundOff(PminH / iXCount, 0.02)
            PminV = RoundOff(PminV / iYCount, 0.02)

            PstartXfab = PminH + iXstep
            PstartYfab = PminV + iYstep

            ' The tab suffix uses the square symbol when the per-tab width and height match,
            ' otherwise the rectangle symbol, and follows p and the tab count.
            If PminH = PminV Then
                Nam = Shape.Sqr.Name : Stk = Shape.Sqr.sym : s_3 = mm2c(PminV)
            Else
                Nam = Shape.Rect.Name : Stk = Shape.Rect.sym : s_3 = mm2c(PminH) + Shape.Separator.sym + mm2c(PminV)
            End If
            LandPatrn.PadStacks(iStk).Name &= "p" & np.ToString & Stk & s_3
            r.size.W = PminH : r.size.H = PminV

            ' 5/20/11 -reset Np for by hand count
            np = 0

            ' With Rot 0, rows run along Y and columns along X, using the sizes as computed.
            If Rot = 0 Then
                r.size.W = PminH
                r.size.H = PminV
                ' start at lower left corner evaluate x first
                xx = PminH * (iXCount - 1) / 2 + iXstep * (iXCount - 1) / 2
                ' The first centre sits half the centre-to-centre span left of and below the
                ' origin, so the grid is centred. In the example, -(2.0*3/2 + 0.4*3/2) = -3.6
                ' gives centres -3.6, -1.2, 1.2 and 3.6, leaving 0.4 between the outer tab edges
                ' and the pad edges at ±5.
                L.X = -Round5(xx)
                xx = PminV * (iYCount - 1) / 2 + iYstep * (iYCount - 1) / 2
                L.Y = -Round5(xx)
                For i = 1 To iYCount
                    For j = 1 To iXCount
                        iArtSize = GetTabStackArtSize()
                        ReDim Preserve LandPatrn.TabStackArt(iArtSize)
                        LandPatrn.TabStackArt(iArtSize) = CreateRect(LayerNumber.PMT, L, "T", r, 0.01, "", True)
                        LandPatrn.TabStackArt(iArtSize).iPin = iPin
                        ' Each tab advances X by one pitch, and np counts the tabs actually
                        ' placed.
                        L.X = Round5(L.X + PstartXfab)
                        np = np + 1
                    Next
                    ' re-init X, increment Y
                    xx = PminH * (iXCount - 1) / 2 + iXstep * (iXCount - 1) / 2
                    ' X returns to the first column and Y steps up by one row pitch.
                    L.X = -Round5(xx)
                    L.Y = Round5(L.Y + PstartYfab)
                Next i
            Else
                ' Any non-zero Rot transposes the grid. Tab width and height swap, the column
                ' count and pitch drive Y, and the row count and pitch drive X, so the outer loop
                ' runs once per original column and the inner loop steps X by the row pitch.
                r.size.H = PminH
                r.size.W = PminV
                ' start at lower left corner evaluate x first
                xx = PminH * (iXCount - 1) / 2 + iXstep * (iXCount - 1) / 2
                L.Y = -Round5(xx)
                xx = PminV * (iYCount - 1) / 2 + iYstep * (iYCount - 1) / 2
                L.X = -Round5(xx)
                For i = 1 To iXCount
                    For j = 1 To iYCount
                        iArtSize = GetTabStackArtSize()
                        ReDim Preserve LandPatrn.TabStackArt(iArtSize)
                        LandPatrn.TabStackArt(iArtSize) = CreateRect(LayerNumber.PMT, L, "T", r, 0.01, "", True)
                        LandPatrn.TabStackArt(iArtSize).iPin = iPin
                        L.X = Round5(L.X + PstartYfab)
                        np = np + 1
                    Next
                    ' re-init X, increment Y
                    xx = PminV * (iYCount - 1) / 2 + iYstep * (iYCount - 1) / 2
                    L.X = -Round5(xx)
                    L.Y = Round5(L.Y + PstartXfab)
                Next i
            End If
        Else
            ' change padstack name because of paste mask swell
            If PminH = PminV Then
                s_3 = mm2c(PminV)
                Nam = Shape.Sqr.Name : Stk = Shape.Sqr.sym
            Else
                s_3 = mm2c(PminH) + Shape.Separator.sym + mm2c(PminV)
                Nam = Shape.Rect.Name : Stk = Shape.Rect.sym
            End If

            ' As with the mask suffix, p plus the opening size is appended only when the symbol or
            ' the size differs from the base pad.
            If Stk <> Sym Or s_3 <> s_2 Then
                LandPatrn.PadStacks(iStk).Name &= "p"
                If Stk <> Sym Then LandPatrn.PadStacks(iStk).Name &= Stk
                LandPatrn.PadStacks(iStk).Name &= s_3
            End If

            TaperS = Round5(2 * ((a + ThisDoc.Draft.SmaskT) * Calculations.Tan(22.5)))
            If TaperS < 0 Then TaperS = 0
            ' Single paste opening at the origin, PminH by PminV, with no chamfer and no corner
            ' radius.
            r.size.W = PminH
            r.size.H = PminV
            iArtSize = GetTabStackArtSize()
            ReDim Preserve LandPatrn.TabStackArt(iArtSize)
            LandPatrn.TabStackArt(iArtSize) = CreateTabChamfer(LayerNumber.PMT, L, DimMod.Top, r, 0.01, 0, fLoc, 0, True)
            LandPatrn.TabStackArt(iArtSize).iPin = iPin

        End If
        ' Suffixes are appended in a fixed order: c, the fLoc corner code, the chamfer size, then
        ' r and the radius. Example: fLoc 2 with ChamferSide 0.3 and CornerRad 0.1 adds c, br,
        ' mm2c(0.3), r, mm2c(0.1).
        If ChamferSide > 0 Then         'switched over to cornerradius - 06/09
            LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "c"
            Select Case fLoc
                Case 1
                    LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "bl"
                Case 2
                    LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "br"
                Case 3
                    LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "ur"
                Case Else
                    LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "ul"
            End Select
            LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & mm2c(ChamferSide)
        End If
        'Add radius -  06/09
        If CornerRad > 0 Then LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & "r" & mm2c(CornerRad)
    End Sub

    ''' <summary>
    ''' Through-hole padstack built from PTH. The pad shape follows the padstack's existing Sym
    ''' (circle, oblong, or otherwise rectangular), and art is added for the top, inner and both
    ''' solder-mask layers, plus assembly layers when enabled. The string that AddInnerLyrs returns
    ''' is appended to the name at fabrication levels 3 and 4.
    ''' </summary>
    Public Sub CreateTHPadstack(ByVal iStk As Integer, ByVal PTH As Data.Structures.sThruHole, ByVal Rot As Integer)
        Dim s As String
        Dim c As Data.Structures.sCirc
        Dim iArtSize As Integer
        Dim Creepage As Double
        Dim L As Data.Structures.sLoc
        Dim r As Data.Structures.sRect
        Dim RestoreVal As Data.Structures.sArt
        Dim str, Stk, SolderMaskSwell, PasteMaskSwell, MaskName, MaskSize As String
        Dim Shp As LayerNumber, slop As Double = 0.0001   ' need this guy to keep pads from aliasing with lpib.
        Creepage = 0.01


        L.X = 0 : L.Y = 0
        ' if the pad stack arts have already been established dimension should be validated. otherwise all mods will be lost. Keep consistent.
        If LandPatrn.PadStacks(iStk).iArt Is Nothing Then
            LandPatrn.PadStacks(iStk).iArt = New List(Of Data.Structures.sArt)
        Else
            ' Clearing instead of appending lets repeated calls for the same index replace the art
            ' rather than stack duplicates.
            LandPatrn.PadStacks(iStk).iArt.Clear()
        End If
        LandPatrn.PadStacks(iStk).Rot = Rot
        Stk = LandPatrn.PadStacks(iStk).Sym
        Shp = LayerNumber.Top

        ' Round pad name: the symbol, the pad diameter, the hole marker (hn when unplated) and the
        ' hole diameter.
        If LandPatrn.PadStacks(iStk).Sym = Shape.Circ.sym Then
            str = Shape.Circ.Name
            s = mm2c(PTH.X)
            LandPatrn.PadStacks(iStk).Name = Stk : ' only add lead inches 2/5 this gets bumped later, if necessary in sort routine
            If PTH.Plate = False Then
                LandPatrn.PadStacks(iStk).Name &= s & "hn" & mm2c(PTH.Hole.DX)
            Else
                LandPatrn.PadStacks(iStk).Name &= s & Shape.Hole.sym
                If PTH.Plate = False Then LandPatrn.PadStacks(iStk).Name &= "n"
                LandPatrn.PadStacks(iStk).Name &= mm2c(PTH.Hole.DX)
            End If
            c.D = PTH.X : c.Sweep = 0 : c.StartAngle = 0
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))
            ' make creepage for pads in the top signal layer
            SolderMaskSwell = AddInnerLyrs(L, PTH, iStk)
            Shp = LayerNumber.InrP
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))

            Shp = LayerNumber.SMT
            ' PasteMaskSwell starts equal to Stk, so for round pads only a mask diameter that
            ' formats differently from the pad adds m and the mask size, and only for plated
            ' holes.
            PasteMaskSwell = Stk
            MaskSize = mm2c(PTH.MX)
            If PTH.Plate = True Then
                If PasteMaskSwell <> Stk Or MaskSize <> s Then
                    LandPatrn.PadStacks(iStk).Name &= "m"
                    If PasteMaskSwell <> Stk Then LandPatrn.PadStacks(iStk).Name &= PasteMaskSwell
                    LandPatrn.PadStacks(iStk).Name = LandPatrn.PadStacks(iStk).Name & MaskSize
                End If
                If (PTH.Plate = True And (ThisDoc.Proc.iFabLvl = 4 Or ThisDoc.Proc.iFabLvl = 3)) Then
                    LandPatrn.PadStacks(iStk).Name &= SolderMaskSwell
                End If
            End If

            ' Mask circles of diameter MX go on both solder-mask layers only when MX is positive.
            If PTH.MX > 0 Then
                c.D = PTH.MX
                LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))
                Shp = LayerNumber.SMB
                LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))
            End If

            ' Full-size assembly copies on the top and bottom assembly layers need both a positive
            ' AsyLn and a LandsOnAssembly setting of 1.
            If ThisDoc.Draft.AsyLn > 0 And ThisDoc.Proc.Setting.LandsOnAssembly = 1 Then '(r/6=CHP1010)
                Shp = LayerNumber.ADT
                c.D = PTH.X
                LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))
                Shp = LayerNumber.ADB
                LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(Shp, L, "T", c, 0, "", True))
            End If

        ElseIf LandPatrn.PadStacks(iStk).Sym = Shape.Oblong.sym Then

        Else
            Shp = LayerNumber.Top
            ' Cornerradius - 06/09
            If PTH.CornerRad > 0 Then
                LandPatrn.Warn.HasRndRect = True
                str = Shape.RndRect.Name
                Stk = Shape.RndRect.sym
                s = mm2c(PTH.X)
                If PTH.CornerRad > PTH.X / 2 Then PTH.CornerRad = PTH.X / 2
                If Stk = Shape.RndRect.sym Then
                    LandPatrn.Warn.HasRndRect = True
                    If PTH.X = PTH.Y Then LandPatrn.PadStacks(iStk).Name = Shape.Sqr.sym Else LandPatrn.PadStacks(iStk).Name = Shape.Rect.sym
                    LandPatrn.PadStacks(iStk).Name &= s & Shape.Rect.sym & mm2c(PTH.CornerRad)
                Else
                    LandPatrn.PadStacks(iStk).Name = Stk & s
                End If
            ElseIf PTH.X = PTH.Y Then
                str = Shape.Sqr.Name
                Stk = Shape.Sqr.sym
                s = mm2c(PTH.X)
                LandPatrn.PadStacks(iStk).Name = Stk & s
            Else
                str = Shape.Rect.Name
                Stk = Shape.Rect.sym
                s = mm2c(PTH.Y) & Shape.Separator.sym & mm2c(PTH.X)
                LandPatrn.PadStacks(iStk).Name = Stk & s
            End If

            ' Every non-round shape then gets the hole marker and the hole diameter.
            LandPatrn.PadStacks(iStk).Name &= Shape.Hole.sym & mm2c(PTH.Hole.DX)

            ' The copper rectangle is Y wide and X high on the top and inner layers and carries
            ' the clamped radius. Sym is reset from the art type so it matches the shape actually
            ' drawn.
            r.size.W = PTH.Y
            r.size.H = PTH.X
            RestoreVal = CreateRect(Shp, L, "T", r, PTH.CornerRad, "", True)
            RestoreVal.Type = str
            LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
            LandPatrn.PadStacks(iStk).Sym = GetShapeSym(RestoreVal.Type)
            SolderMaskSwell = AddInnerLyrs(L, PTH, iStk)
            Shp = LayerNumber.InrP
            RestoreVal = CreateRect(Shp, L, "T", r, PTH.CornerRad, "", True)
            RestoreVal.Type = str
            LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
            LandPatrn.PadStacks(iStk).Sym = GetShapeSym(RestoreVal.Type)
            Shp = LayerNumber.SMT
            ' The mask shape follows the pad: a rounded rectangle when the pad is rounded, a
            ' square when MY equals MX, otherwise a rectangle of MY by MX.
            If PTH.CornerRad > 0 Then
                MaskName = Shape.RndRect.Name
                PasteMaskSwell = Shape.RndRect.sym
                MaskSize = mm2c(PTH.MX)
            Else
                If PTH.MY = PTH.MX Then
                    MaskName = Shape.Sqr.Name
                    PasteMaskSwell = Shape.Sqr.sym
                    MaskSize = mm2c(PTH.MX)
                Else
                    MaskName = Shape.Rect.Name
                    PasteMaskSwell = Shape.Rect.sym
                    MaskSize = mm2c(PTH.MY) & Shape.Separator.sym & mm2c(PTH.MX)
                End If
            End If
            ' This check runs for plated and unplated holes alike, and a mask shape that differs
            ' from the pad also adds its symbol.
            If PasteMaskSwell <> Stk Or MaskSize <> s Then
                LandPatrn.PadStacks(iStk).Name &= "m"
                If PasteMaskSwell <> Stk Then LandPatrn.PadStacks(iStk).Name &= PasteMaskSwell
                LandPatrn.PadStacks(iStk).Name &= MaskSize
            End If
            If ThisDoc.Proc.iFabLvl = 4 Or ThisDoc.Proc.iFabLvl = 3 Then LandPatrn.PadStacks(iStk).Name &= SolderMaskSwell

            ' Mask art on top and bottom needs both mask dimensions to be positive.
            If PTH.MX > 0 And PTH.MY > 0 Then
                r.size.W = PTH.MY
                r.size.H = PTH.MX
                RestoreVal = CreateRect(Shp, L, "T", r, PTH.CornerRad, "", True)
                RestoreVal.Type = MaskName
                LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
                Shp = LayerNumber.SMB
                RestoreVal = CreateRect(Shp, L, "T", r, PTH.CornerRad, "", True)
                RestoreVal.Type = MaskName
                LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
            End If
            ' Assembly rectangles drop the corner radius and are typed square or rectangle from
            ' the pad size alone.
            If ThisDoc.Draft.AsyLn > 0 And ThisDoc.Proc.Setting.LandsOnAssembly = 1 Then '(r/6=CHP1010)
                Shp = LayerNumber.ADT
                If PTH.Y = PTH.X Then str = Shape.Sqr.Name Else str = Shape.Rect.Name
                r.size.W = PTH.Y
                r.size.H = PTH.X
                RestoreVal = CreateRect(Shp, L, "T", r, 0, "", True)
                RestoreVal.Type = str
                LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
                Shp = LayerNumber.ADB
                RestoreVal = CreateRect(Shp, L, "T", r, 0, "", True)
                RestoreVal.Type = str
                LandPatrn.PadStacks(iStk).iArt.Add(RestoreVal)
            End If
        End If
        ' Hole data is copied for every shape branch, including the oblong symbol, which adds no
        ' art here.
        LandPatrn.PadStacks(iStk).Hole.DX = PTH.Hole.DX
        LandPatrn.PadStacks(iStk).Hole.Plate = PTH.Plate
        ' For an unplated hole wider than its pad, relief circles go to the KT and KI keep-out
        ' layers in LandPatrn.Artworks. They use KOX when it is set, else APX.
        If PTH.Plate = False And PTH.X < PTH.Hole.DX Then
            'right now adding NPTH relief for pads smaller than the hole on the key-out layer.
            If PTH.KOX > 0 Then c.D = PTH.KOX Else c.D = PTH.APX
            ' Each relief circle is appended to LandPatrn.Artworks with GetArtworkSize as the new
            ' slot index, one per layer, passing K where the pad art passes an empty string.
            c.Sweep = 0 : c.StartAngle = 0
            iArtSize = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArtSize)
            LandPatrn.Artworks(iArtSize) = CreateCircle(LayerNumber.KT, L, "T", c, 0, "K", True)
            iArtSize = GetArtworkSize()
            ReDim Preserve LandPatrn.Artworks(iArtSize)
            LandPatrn.Artworks(iArtSize) = CreateCircle(LayerNumber.KI, L, "T", c, 0, "K", True)
        End If
    End Sub

End Module
