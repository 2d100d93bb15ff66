' Builds the artwork for a plated through-hole pad stack that carries a rectangular tab, plus
' helpers that map shape codes, names and symbols, record goal outlines and create oblong and
' rectangle artwork. CreateTHTabstack places the tab copper and mask rectangles in
' LandPatrn.TabStackArt at the pin's position. It then rebuilds the pad stack's own art list
' around the origin, calling AddInnerLyrs for the inner plane and thermal, and adds the mask and
' assembly circles. Each step appends a code to the pad stack's Name, so the order of the steps
' fixes the name string. The routines read and write the shared LandPatrn and ThisDoc state.
Imports LPCore
Imports LP_Misc.Rounding

Partial Module Artwork

    Public Sub CreateTHTabstack(iPin As Integer, iStk As Integer, PTH As Data.Structures.sThruHole, TabRect As Data.Structures.sRect, Rot As Integer)
        Dim i As Integer
        Dim iLast As Integer = -1
        Dim RectName, RectSym As String
        Dim CircName As String
        Dim tmpSym, tmpName As String
        Dim Circ As Data.Structures.sCirc

        Dim iLayer As LayerNumber
        Dim Loc As New Data.Structures.sLoc
        Dim Rect As Data.Structures.sRect
        TabRect.size.halfW = CalcHalf(TabRect.size.W)
        TabRect.size.halfH = CalcHalf(TabRect.size.H)
        Dim w As Double = TabRect.size.W, H As Double = TabRect.size.H
        ' Mask opening grows by the mask expansion on every side, so a 2.0 x 1.0 tab with SmaskT
        ' 0.05 gives a 2.1 x 1.1 mask.
        Dim dW As Double = TabRect.size.W + 2 * ThisDoc.Draft.SmaskT,
            dH As Double = TabRect.size.H + 2 * ThisDoc.Draft.SmaskT
        Dim RectW As Double = TabRect.size.W - ThisDoc.Draft.AsyLn,
            RectH As Double = TabRect.size.H - ThisDoc.Draft.AsyLn, d2, LnSym As String
        iLayer = LayerNumber.Top
        ' A rounded tab encodes its name as rectangle symbol, size code, rectangle symbol, corner
        ' radius code, and raises the HasRndRect warning flag.
        If PTH.CornerRad > 0 Then
            RectName = Shape.RndRect.Name
            RectSym = Shape.RndRect.sym
            ' Equal sides use a single size code; otherwise width and height are joined by the
            ' separator symbol.
            If w = H Then
                CircName = mm2c(H)
            Else
                CircName = mm2c(w) & Shape.Separator.sym & mm2c(H)
            End If
            If RectSym = Shape.RndRect.sym Then
                LandPatrn.Warn.HasRndRect = True
                LandPatrn.PadStacks(iStk).Name = Shape.Rect.sym & CircName & Shape.Rect.sym & mm2c(PTH.CornerRad)
            Else
                LandPatrn.PadStacks(iStk).Name = RectSym & CircName
            End If
        Else
            If w = H Then
                RectName = Shape.Sqr.Name
                RectSym = Shape.Sqr.sym
                CircName = mm2c(H)
            Else
                RectName = Shape.Rect.Name
                RectSym = Shape.Rect.sym
                CircName = mm2c(w) & Shape.Separator.sym & mm2c(H)
            End If
            LandPatrn.PadStacks(iStk).Name = RectSym & CircName
        End If
        Rect.size.W = w
        Rect.size.H = H
        ' Rotation 90 swaps the sides, so a 2.0 x 1.0 tab is drawn 1.0 wide and 2.0 high.
        If Rot = 90 Then
            Rect.size.H = w
            Rect.size.W = H
        End If
        Rect.size.halfH = CalcHalf(Rect.size.H)
        Rect.size.halfW = CalcHalf(Rect.size.W)
        Loc.X = TabRect.Loc.X
        Loc.Y = TabRect.Loc.Y
        ' Clears any previous tab art before the copper and mask rectangles are added, one after
        ' the other.
        LandPatrn.TabStackArt = Nothing
        i = GetTabStackArtSize()
        ReDim Preserve LandPatrn.TabStackArt(i)
        ' Copper tab on the top layer: filled, outline width 0.1, with origin and size rounded by
        ' CreateRect.
        LandPatrn.TabStackArt(i) = CreateRect(iLayer, Loc, "T", Rect, 0.1, "", True)
        LandPatrn.TabStackArt(i).iPin = iPin
        ' The tab location is an offset from the pin, so it is converted to board coordinates: a
        ' pin at (5, 0) with a tab offset of (1.5, 0) puts the art at (6.5, 0).
        LandPatrn.TabStackArt(i).Rect.Loc.X = LandPatrn.Pins(iPin).Loc.X + LandPatrn.TabStackArt(i).Rect.Loc.X
        LandPatrn.TabStackArt(i).Rect.Loc.Y = LandPatrn.Pins(iPin).Loc.Y + LandPatrn.TabStackArt(i).Rect.Loc.Y
        iLayer = LayerNumber.SMT
        If PTH.CornerRad > 0 Then
            tmpName = Shape.RndRect.Name
            tmpSym = Shape.RndRect.sym
            If dW = dH Then
                LnSym = mm2c(dH)
            Else
                LnSym = mm2c(dW) & Shape.Separator.sym & mm2c(dH)
            End If
        Else
            If dW = dH Then
                tmpName = Shape.Sqr.Name
                tmpSym = Shape.Sqr.sym
                LnSym = mm2c(dH)
            Else
                tmpName = Shape.Rect.Name
                tmpSym = Shape.Rect.sym
                LnSym = mm2c(dW) & Shape.Separator.sym & mm2c(dH)
            End If
        End If
        ' Mask suffix: "m" is added only when the mask shape or size code differs from the
        ' copper's, and the shape symbol only when the shape differs. For example, a 2.0 square
        ' copper with a 2.1 square mask appends "m" plus the 2.1 code.
        If tmpSym <> RectSym Or LnSym <> CircName Then
            LandPatrn.PadStacks(iStk).Name &= "m"
            If tmpSym <> RectSym Then LandPatrn.PadStacks(iStk).Name &= tmpSym
            LandPatrn.PadStacks(iStk).Name &= LnSym
        End If
        Rect.size.W = dW
        Rect.size.H = dH
        If Rot = 90 Then
            Rect.size.H = dW
            Rect.size.W = dH
        End If

        Rect.size.halfH = CalcHalf(Rect.size.H)
        Rect.size.halfW = CalcHalf(Rect.size.W)
        i = GetTabStackArtSize()
        ReDim Preserve LandPatrn.TabStackArt(i)
        LandPatrn.TabStackArt(i) = CreateRect(iLayer, Loc, "T", Rect, 0.1, "", True)
        LandPatrn.TabStackArt(i).iPin = iPin
        LandPatrn.TabStackArt(i).Rect.Loc.X = LandPatrn.Pins(iPin).Loc.X + LandPatrn.TabStackArt(i).Rect.Loc.X
        LandPatrn.TabStackArt(i).Rect.Loc.Y = LandPatrn.Pins(iPin).Loc.Y + LandPatrn.TabStackArt(i).Rect.Loc.Y

        ' From here the art belongs to the pad stack and is placed relative to the stack origin,
        ' not the pin.
        Loc.X = 0
        Loc.Y = 0
        ' Creating or clearing the list ensures a repeated call replaces the stack's art instead
        ' of adding to it; AddInnerLyrs depends on this list existing.
        If LandPatrn.PadStacks(iStk).iArt Is Nothing Then
            LandPatrn.PadStacks(iStk).iArt = New List(Of Data.Structures.sArt)
        Else
            LandPatrn.PadStacks(iStk).iArt.Clear()
        End If
        ' With iLast at -1 this leaves Artworks as an empty array.
        ReDim LandPatrn.Artworks(iLast)
        LandPatrn.PadStacks(iStk).Rot = 0

        RectName = Shape.Circ.Name
        CircName = mm2c(PTH.X)
        ' Appends the land diameter and the drill diameter to the name.
        LandPatrn.PadStacks(iStk).Name &= Shape.Circ.sym & CircName & Shape.Hole.sym & mm2c(PTH.Hole.DX)

        iLayer = LayerNumber.Top
        ' Top copper is a filled square 0.508 larger than the drill, rounded up using the XYrnd
        ' setting; a 1.0 drill starts at 1.508 before rounding.
        Rect.size.W = RoundUp(PTH.Hole.DX + 0.508, ThisDoc.Proc.Setting.XYrnd)
        Rect.size.H = Rect.size.W
        LandPatrn.PadStacks(iStk).iArt.Add(CreateRect(iLayer, Loc, "T", Rect, 0, "", True))

        ' Adds the inner-plane art (antipad and optional thermal) and returns the thermal code,
        ' which is appended to the name only further down.
        d2 = AddInnerLyrs(Loc, PTH, iStk)
        iLayer = LayerNumber.InrP
        Circ.D = PTH.X
        LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(iLayer, Loc, "T", Circ, 0, "", True))

        iLayer = LayerNumber.SMT
        ' tmpSym is set equal to RectSym, so only a mask diameter whose code differs from the land
        ' diameter's adds the "m" suffix.
        tmpSym = RectSym
        LnSym = mm2c(PTH.MX)
        If tmpSym <> RectSym Or LnSym <> CircName Then
            LandPatrn.PadStacks(iStk).Name &= "m"
            If tmpSym <> RectSym Then LandPatrn.PadStacks(iStk).Name &= tmpSym
            LandPatrn.PadStacks(iStk).Name &= LnSym
        End If
        ' The thermal code is added to the name only for plated holes at fabrication level 3 or 4.
        If PTH.Plate And (ThisDoc.Proc.iFabLvl = 4 Or ThisDoc.Proc.iFabLvl = 3) Then
            LandPatrn.PadStacks(iStk).Name &= d2
        End If
        ' Mask circles are made on both sides only when a mask diameter is given; a zero MX leaves
        ' the stack without mask art.
        If PTH.MX > 0 Then
            Circ.D = PTH.MX
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(iLayer, Loc, "T", Circ, 0, "", True))
            iLayer = LayerNumber.SMB
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(iLayer, Loc, "T", Circ, 0, "", True))
        End If
        ' Assembly-drawing circles at the land diameter appear only when assembly lines have width
        ' and the LandsOnAssembly setting is 1.
        If ThisDoc.Draft.AsyLn > 0 And ThisDoc.Proc.Setting.LandsOnAssembly = 1 Then
            iLayer = LayerNumber.ADT
            Circ.D = PTH.X
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(iLayer, Loc, "T", Circ, 0, "", True))
            iLayer = LayerNumber.ADB
            LandPatrn.PadStacks(iStk).iArt.Add(CreateCircle(iLayer, Loc, "T", Circ, 0, "", True))
        End If

        LandPatrn.PadStacks(iStk).Hole.DX = PTH.Hole.DX
        LandPatrn.PadStacks(iStk).Hole.Plate = True
    End Sub
    ''' <summary>
    ''' Fills a through-hole record from LandPatrn.Dimens, copying each X1 value into both the X and
    ''' Y fields so the hole, land, plane, antipad and thermal sizes are equal in both axes.
    ''' </summary>
    Public Function Copy2ThisStack(Dimens As Data.Structures.sLandDimens) As Data.Structures.sThruHole
        With Copy2ThisStack
            .Hole.DX = LandPatrn.Dimens.DX1
            .Hole.DY = LandPatrn.Dimens.DX1
            .X = LandPatrn.Dimens.X1
            .Y = LandPatrn.Dimens.X1
            .IPX = LandPatrn.Dimens.IPX1
            .IPY = LandPatrn.Dimens.IPX1
            .APX = LandPatrn.Dimens.APX1
            .APY = LandPatrn.Dimens.APX1
            .ThIDX = LandPatrn.Dimens.ThIDX1
            .ThIDY = LandPatrn.Dimens.ThIDX1
            .ThODX = LandPatrn.Dimens.ThODX1
            .ThODY = LandPatrn.Dimens.ThODX1
            .SpokeW = LandPatrn.Dimens.SpokeW1
        End With
    End Function
    ''' <summary>
    ''' Adds one inner-plane circle to the pad stack's art list and returns a thermal code string,
    ''' or an empty string when no thermal OD is set.
    ''' </summary>
    Private Function AddInnerLyrs(origin As Data.Structures.sLoc, pth As Data.Structures.sThruHole, istk As Integer) As String
        Dim art As Data.Structures.sArt
        Dim Circ As Data.Structures.sCirc
        Dim iLayer As LayerNumber
        Dim strTh As String = ""
        iLayer = CInt(LayerNumber.InrP)
        ' An inner-plane diameter of zero falls back to the land diameter.
        If pth.IPX = 0 Then
            Circ.D = pth.X
        Else
            Circ.D = pth.IPX
        End If
        art = CreateCircle(iLayer, origin, "T", Circ, 0, "", True)
        art.Antipad = pth.APX
        ' A thermal is defined only when ThIDX is positive; with no OD given, both ID and OD take
        ' the land diameter.
        If pth.ThIDX > 0 Then
            If pth.ThODX = 0 Then
                art.Thrml.IDX = pth.X
                art.Thrml.ODX = pth.X
            Else
                art.Thrml.IDX = pth.ThIDX
                art.Thrml.ODX = pth.ThODX
            End If

            ' Thermals always use four spokes at 45 degrees.
            art.Thrml.NoSpokes = 4
            art.Thrml.SpokeAng = 45
            art.Thrml.SpokeW = pth.SpokeW
            ' Code format is "t", then ID, OD and spoke width joined by the separator symbol.
            If pth.ThODX > 0 Then
                strTh = "t"
                strTh &= mm2c(pth.ThIDX)
                strTh &= Shape.Separator.sym & mm2c(pth.ThODX)
                strTh &= Shape.Separator.sym & mm2c(pth.SpokeW)
            End If
        End If
        LandPatrn.PadStacks(istk).iArt.Add(art)
        AddInnerLyrs = strTh
    End Function
    ''' <summary>
    ''' Shape index 0 gives the oblong symbol, 2 the D-rectangle symbol, and every other value the
    ''' rectangle symbol.
    ''' </summary>
    Public Function GetSymFromShape(i As Integer) As String
        Select Case i
            Case 0
                GetSymFromShape = Shape.Oblong.sym
            Case 2
                GetSymFromShape = Shape.DRect.sym
            Case Else
                GetSymFromShape = Shape.Rect.sym
        End Select
    End Function
    ''' <summary>
    ''' Unrecognised names fall back to the rectangle symbol, and GetNameFromSym falls back to the
    ''' rectangle name in the same way.
    ''' </summary>
    Public Function GetSymFromName(name As String) As String
        Select Case name
            Case Shape.Circ.Name
                Return Shape.Circ.sym
            Case Shape.Oblong.Name
                Return Shape.Oblong.sym
            Case Shape.Sqr.Name
                Return Shape.Sqr.sym
            Case Shape.RndRect.Name
                Return Shape.RndRect.sym
            Case Shape.DRect.Name
                Return Shape.DRect.sym
            Case Else
                Return Shape.Rect.sym
        End Select
    End Function
    Public Function GetNameFromSym(name As String) As String
        Select Case name
            Case Shape.Circ.sym
                Return Shape.Circ.Name
            Case Shape.Oblong.sym
                Return Shape.Oblong.Name
            Case Shape.Sqr.sym
                Return Shape.Sqr.Name
            Case Shape.RndRect.sym
                Return Shape.RndRect.Name
            Case Shape.DRect.sym
                Return Shape.DRect.Name
            Case Else
                Return Shape.Rect.Name
        End Select
    End Function
    ''' <summary>
    ''' Appends one goal outline to LandPatrn.Goals on the goal layer, unfilled and viewed from the
    ''' top.
    ''' </summary>
    Public Sub CreateGoals(Origin As Data.Structures.sLoc, strShape As String, Size As Data.Structures.sSize, Rot As Integer)
        Dim i As Integer
        ' A Nothing array starts at index 0; otherwise the goal goes one past the current upper
        ' bound.
        If LandPatrn.Goals Is Nothing Then i = 0 Else i = UBound(LandPatrn.Goals) + 1
        ReDim Preserve LandPatrn.Goals(i)
        LandPatrn.Goals(i).Origin.X = Origin.X
        LandPatrn.Goals(i).Origin.Y = Origin.Y
        LandPatrn.Goals(i).View = "T"
        LandPatrn.Goals(i).iLyr = LayerNumber.Goal
        LandPatrn.Goals(i).ArtType = ""
        LandPatrn.Goals(i).Filled = False
        LandPatrn.Goals(i).Rot = Rot
        ' Only the circle and rectangle symbols set a type and size; any other symbol leaves the
        ' goal's Type and size unset.
        Select Case strShape
            Case Shape.Circ.sym
                LandPatrn.Goals(i).Type = Shape.Circ.Name
                ' A circle goal takes its diameter from Size.W.
                LandPatrn.Goals(i).Circ.D = Size.W
            Case Shape.Rect.sym
                If Size.H = Size.W Then
                    LandPatrn.Goals(i).Type = Shape.Sqr.Name
                Else
                    LandPatrn.Goals(i).Type = Shape.Rect.Name
                End If
                LandPatrn.Goals(i).Rect.size.W = Size.W
                LandPatrn.Goals(i).Rect.size.H = Size.H
        End Select
    End Sub
    ''' <summary>
    ''' Creates an oblong artwork object with the arcs facing out by default. The height is the smallest dimension.
    ''' </summary>
    ''' <param name="iLyr">The artwork layer identifier.</param>
    ''' <param name="Origin">Artwork origin coordinates.</param>
    ''' <param name="View">The artwork view.</param>
    ''' <param name="Rect">The oblong rectangle size data. The smallest dimension is used as height, the other as width.</param>
    ''' <param name="W">The width of artwork outline.</param>
    ''' <param name="Rot">Nonzero: rotate the artwork 90 degrees.</param>
    Public Function CreateObl(iLyr As LayerNumber, Origin As Data.Structures.sLoc, View As String, Rect As Data.Structures.sRect, W As Double, Rot As Integer) As Data.Structures.sArt
        Dim sgmts(3) As Data.Structures.sPlySgmnt
        Dim HW, QP As Double
        Dim d As Double
        ' Swapping ensures W is the long side and H the short one, so the arcs always have
        ' diameter H.
        If Rect.size.W < Rect.size.H Then
            d = Rect.size.H : Rect.size.H = Rect.size.W : Rect.size.W = d
        End If
        HW = Rect.size.W / 2    'Half width
        QP = Rect.size.H / 2    'Half height
        ' Origin moves to where the polyline starts. For a 3.0 x 1.0 oblong at rotation 0, HW is
        ' 1.5 and QP is 0.5, so X shifts by -1.0, Y by +0.5, and each straight edge is 2.0 long.
        If Rot = 0 Then
            Origin.X = Origin.X - HW + QP
            Origin.Y += QP
            sgmts(0).Type = Shape.Line.Name
            sgmts(0).Line.Endpoint.X = Rect.size.W - Rect.size.H
            sgmts(0).Line.Endpoint.Y = 0
            sgmts(1).Type = Shape.Circ.Name
            sgmts(1).Circ.D = Rect.size.H
            sgmts(1).Circ.Sweep = 180
            sgmts(1).Circ.StartAngle = -90
            sgmts(2).Type = Shape.Line.Name
            sgmts(2).Type = Shape.Line.Name
            sgmts(2).Line.Endpoint.X = 0
            sgmts(2).Line.Endpoint.Y = -Rect.size.H
            sgmts(3).Type = Shape.Circ.Name
            sgmts(3).Circ.D = sgmts(1).Circ.D
            sgmts(3).Circ.Sweep = sgmts(1).Circ.Sweep
            sgmts(3).Circ.StartAngle = -sgmts(1).Circ.StartAngle
        Else
            Origin.Y = Origin.Y + HW - QP
            Origin.X -= QP
            sgmts(0).Type = Shape.Line.Name
            sgmts(0).Line.Endpoint.X = 0
            sgmts(0).Line.Endpoint.Y = -Rect.size.W + Rect.size.H
            sgmts(1).Type = Shape.Circ.Name
            sgmts(1).Circ.D = Rect.size.H
            sgmts(1).Circ.Sweep = -180
            sgmts(1).Circ.StartAngle = 180
            sgmts(2).Type = Shape.Line.Name
            sgmts(2).Type = Shape.Line.Name
            sgmts(2).Line.Endpoint.X = Rect.size.H
            sgmts(2).Line.Endpoint.Y = 0
            sgmts(3).Type = Shape.Circ.Name
            sgmts(3).Circ.D = sgmts(1).Circ.D
            sgmts(3).Circ.Sweep = sgmts(1).Circ.Sweep
            sgmts(3).Circ.StartAngle = 0
        End If
        CreateObl = CreatePoly(iLyr, Origin, View, sgmts, W, 0, True, "", False)
    End Function
    Public Function CreateRect(iLyr As LayerNumber, Origin As Data.Structures.sLoc, View As String, Rect As Data.Structures.sRect,
                        Optional W As Double = 0, Optional ArtType As String = "", Optional Fill As Boolean = False) As Data.Structures.sArt
        CreateRect = New Data.Structures.sArt
        ' Origin, size and outline width are rounded with Round5 before storing, so the
        ' square-or-rectangle choice below compares the rounded sides.
        Origin.X = Round5(Origin.X) : Origin.Y = Round5(Origin.Y)
        Rect.size.W = Round5(Rect.size.W) : Rect.size.H = Round5(Rect.size.H)
        Try
            With CreateRect
                .iLyr = iLyr
                .Origin.X = Origin.X
                .Origin.Y = Origin.Y
                .View = View
                .size.W = Round5(W)
                .ArtType = ArtType
                .Filled = Fill
                If Rect.size.H = Rect.size.W Then
                    .Type = Shape.Sqr.Name
                Else
                    .Type = Shape.Rect.Name
                End If
                .Rect.size.H = Rect.size.H
                .Rect.size.W = Rect.size.W
                .Rect.size.halfH = CalcHalf(.Rect.size.H)
                .Rect.size.halfW = CalcHalf(.Rect.size.W)
            End With
        Catch exc As Exception
            ' On an exception the error is reported and the partly filled art is still returned.
            Utilities.ReportExceptionCatched(exc)
        End Try
    End Function

End Module
